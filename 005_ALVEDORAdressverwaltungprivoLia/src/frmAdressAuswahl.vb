' Shows a list of addresses in a grid so the user can pick one in a modal dialog. ShowAsDialog
' fills the grid through AdressenAnzeigen and then blocks in ShowDialog. The OK button, the Enter
' key, or a double-click on a data row sets the result to OK and closes the form. Cancel closes it
' without setting a result. The help button opens the help topic, and any failure there is written
' to the error log.
Option Explicit On 
Option Strict On

Imports ALVEDOR.Common.bnNETBasis


Friend Class frmAdressAuswahl
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm


    Public Sub New()

        InitializeComponent()

        ' Sets the characters the grid uses between columns and rows when its content is copied to
        ' or pasted from the clipboard.
        C1fgAdressen.ClipSeparators = "|;"

    End Sub


    Public Function ShowAsDialog(ByVal oAdressen As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen) As DialogResult

        ' The grid must be filled first, because ShowDialog does not return until the form is
        ' closed.
        Call AdressenAnzeigen(oAdressen)
        Return ShowDialog()

    End Function


#Region "Private Mebers"


    Private Sub AdressenAnzeigen(ByVal oAdressen As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen)

        With Me.C1fgAdressen
            ' Keeps only the header row (row 0), so rows from an earlier call are dropped and data
            ' rows start at row 1.
            .Rows.Count = 1

            .BeginInit()

            For i As Integer = 0 To oAdressen.Count - 1
                .Rows.Add()
                Dim r As Integer = .Rows.Count - 1

                ' Stores the zero-based position in the collection, so grid row 3 holds address 2.
                .SetData(r, .Cols("Index").Index, i)
                .SetData(r, .Cols("AdrNrGes").Index, oAdressen(i).AdrNrGes)
                .SetData(r, .Cols("Name").Index, oAdressen(i).Name)
                .SetData(r, .Cols("Vorname").Index, oAdressen(i).Vorname)

                ' An OrtId greater than -1 on the first location means there is a street address.
                ' Otherwise, for example with OrtId -1, the post-box street and location are shown
                ' in the same columns.
                If oAdressen(i).Ort(0).OrtId > -1 Then
                    .SetData(r, .Cols("Strasse").Index, oAdressen(i).Strasse)
                    .SetData(r, .Cols("Land").Index, oAdressen(i).Ort(0).Land)
                    .SetData(r, .Cols("PLZ").Index, oAdressen(i).Ort(0).PLZ)
                    .SetData(r, .Cols("Ort").Index, oAdressen(i).Ort(0).Ort)
                Else
                    .SetData(r, .Cols("Strasse").Index, oAdressen(i).StrassePstf)
                    .SetData(r, .Cols("Land").Index, oAdressen(i).OrtPstf(0).Land)
                    .SetData(r, .Cols("PLZ").Index, oAdressen(i).OrtPstf(0).PLZ)
                    .SetData(r, .Cols("Ort").Index, oAdressen(i).OrtPstf(0).Ort)
                End If
            Next i

            .EndInit()
            .Refresh()
            .Row = 1

        End With

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Call Ok()

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Call Me.Close()

    End Sub

    Private Sub C1fgAdressen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgAdressen.DoubleClick

        ' MouseRow is 0 on the header and negative outside the rows, so only a double-click on a
        ' data row accepts.
        If Me.C1fgAdressen.MouseRow > 0 Then
            Call Ok()
        End If

    End Sub

    Private Sub C1fgAdressen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1fgAdressen.KeyDown

        If e.KeyCode = Keys.Enter Then
            Call Ok()
        End If

    End Sub

    Private Sub Ok()

        ' The result is set before closing so that ShowDialog returns OK. Closing without it, as
        ' Cancel does, returns Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Call Me.Close()

    End Sub

    Private Sub frmAdressAuswahl_bnButtonClicked(ByVal Button As ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked

        If Button = ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton.Hilfe Then
            Try
                Call clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Verknuepfungen")

            Catch ex As Exception
                ' The logger is initialised, used and disposed again for each failure.
                Call clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                Call clsBnNETErrorLog.ErrorLog(ex, "Allgemeiner Fehler beim Anzeigen der Hilfe", ex.Message, MessageBoxIcon.Exclamation)
                Call clsBnNETErrorLog.Dispose()
            End Try
        End If

    End Sub

#End Region

End Class
