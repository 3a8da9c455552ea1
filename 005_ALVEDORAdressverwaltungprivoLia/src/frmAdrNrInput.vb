' Modal dialog that asks for an address number and a remark and reports OK or Cancel to its
' caller. On load it opens the address database, reads the existing link remarks into the combo
' box, and then releases the shared recordset and connection. ShowAsDialog pre-fills the fields,
' blocks until the form closes, and turns the bOk flag into the returned DialogResult. The flag is
' set only by the OK button or by Enter in the remark box.
Imports ALVEDOR.Common.bnNETBasis

Friend Class frmAdrNrInput
    Inherits Basics.Controls.bnNETForm.clsBnNETForm

    ''' <summary>
    ''' Must be assigned before the form is shown, because the Load handler reads the database path
    ''' from it.
    ''' </summary>
    Public oClsAdress As clsAdress
    ''' <summary>
    ''' Stays False when the form is closed by Cancel or the window's close box, which yields
    ''' Cancel.
    ''' </summary>
    Private bOk As Boolean = False

#Region "bnNET Standard Functions"

    Private Sub frmAdrNrInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BemerkungenGet()
    End Sub


#End Region

#Region "bnNET Methods"

    Public Function ShowAsDialog() As System.Windows.Forms.DialogResult
        ' Opens in new-entry mode with both fields empty.
        Return ShowAsDialog(False, "", "")
    End Function

    Public Function ShowAsDialog(bEdit As Boolean, sAdrNrGes As String, sBemerkung As String) As System.Windows.Forms.DialogResult

        txtAdrNrA.Text = sAdrNrGes
        cboBemerkung.Text = sBemerkung

        ' In edit mode the address number is fixed, so only the remark can be changed.
        If bEdit = True Then
            txtAdrNrA.Enabled = False
        Else
            txtAdrNrA.Enabled = True
        End If

        ' Blocks until Close is called, and the form's own DialogResult is not used.
        ShowDialog()

        If bOk Then
            Return Windows.Forms.DialogResult.OK
        Else
            Return Windows.Forms.DialogResult.Cancel
        End If

    End Function

#End Region

#Region "Control Events"

    Private Sub txtAdrNrA_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAdrNrA.KeyPress
        'AusblendeNicht unterstützte Zeichen
        If Char.ToUpper(e.KeyChar) = "'" Or Char.ToUpper(e.KeyChar) = "#" Then
            ' Drops apostrophes and hash signs as they are typed; pasted text is not filtered.
            e.Handled = True
        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        bOk = True
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub txtAdrNrA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAdrNrA.KeyDown
        ' Enter moves on to the remark field instead of confirming.
        If e.KeyCode = Keys.Enter Then
            cboBemerkung.Focus()
        End If
    End Sub

    Private Sub frmAdrNrInput_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            Try
                Common.bnNETBasis.clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Verknuepfungen")
            Catch ex As Exception
                ' The error log is initialised and disposed around this single call.
                clsBnNETErrorLog.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                clsBnNETErrorLog.ErrorLog(ex, "Allgemeiner Fehler beim Anzeigen der Hilfe", ex.Message, MessageBoxIcon.Warning)
                clsBnNETErrorLog.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "Combo Events"

    Private Function BemerkungenGet() As Boolean

        Try
            If dbOpenAdress(oClsAdress.oFilePath.GetDBPfad) = False Then
                Return False
            End If

            If QueryVerknüpfungsBemerkungen() = False Then
                Return False
            End If

            cboBemerkung.Items.Clear()
            Dim sBemerkung As String = ""

            ' Starts True and is cleared by any record matching case-insensitively, so a stored
            ' "RECHNUNGSADRESSE" stops the default entry from being added a second time.
            Dim bRechnungsadresse As Boolean = True
            '-----------------------------------------------------------------------------------------------
            'Falls in der DB Server noch keine Rechnungsadresse als Bemerkung existiert, wird diese noch 
            'angezeigt
            '-----------------------------------------------------------------------------------------------
            For i As Integer = 0 To rsVerknüpfungsBemerkungen.RecordCount - 1
                sBemerkung = CStr(rsVerknüpfungsBemerkungen.Field("Bemerkung"))
                If sBemerkung.ToLower = "rechnungsadresse" Then
                    bRechnungsadresse = False
                End If
                'als erstes leeren EIntrag nicht mit aufnehmen
                If sBemerkung <> "" Then
                    cboBemerkung.Items.Add(CStr(rsVerknüpfungsBemerkungen.Field("Bemerkung")))
                End If
                rsVerknüpfungsBemerkungen.MoveNext()
            Next

            If bRechnungsadresse = True Then
                cboBemerkung.Items.Add("Rechnungsadresse")
            End If

            ' Sorting is switched on after the appended default, so that entry also ends up in
            ' alphabetical order.
            cboBemerkung.Sorted = True

            Return True

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Laden der Bemerkungen!")
            Return False
        Finally
            ' Runs on success, on an early return and on an error, so the connection is always
            ' released.
            rsVerknüpfungsBemerkungen = Nothing
            If dbAdressen IsNot Nothing Then
                dbAdressen.Dispose()
            End If
            dbAdressen = Nothing
        End Try

    End Function

#End Region

    Private Sub cboBemerkung_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboBemerkung.KeyDown
        ' Enter here confirms the dialog, just like the OK button.
        If e.KeyCode = Keys.Enter Then
            bOk = True
            Me.Close()
        End If
    End Sub
End Class
