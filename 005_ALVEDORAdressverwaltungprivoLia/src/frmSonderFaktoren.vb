' Edits the special factors stored for one address in a grid, with one row for each cost type. On
' load, user rights are applied first. GetKalkulationsDaten then adds a row for each cost type
' returned by the calculation service, and GetSonderFaktoren overlays the stored factors onto
' those rows, so this order is required. Editing, reset and set-all set Changed, which enables
' Save. Save deletes every stored factor for sAdrNrGes and then adds back the rows whose column 6
' is checked. Closing with unsaved changes asks whether to save, discard or stay.
Imports ALVEDOR.Basics

Friend Class frmSonderFaktoren
    Inherits Basics.Controls.bnNETForm.clsBnNETForm
    ''' <summary>
    ''' These three fields must be set before the form loads. Load reads oFrmPrivoLia, and
    ''' sAdrNrGes is the key for every find, delete and save.
    ''' </summary>
    Public oFrmPrivoLia As frmPrivoLia
    Public sAdrNrGes As String = ""
    Public oSonderFaktoren As bnNETAdrSrv.SonderFaktoren

    ''' <summary>
    ''' Backing field for Changed. Always assign through the property so the Save button stays in
    ''' step with it.
    ''' </summary>
    Private _Changed As Boolean

#Region "Properties"

    ''' <summary>
    ''' The setter also enables btnSave, so the button is enabled exactly while there are unsaved
    ''' edits.
    ''' </summary>
    Private Property Changed() As Boolean
        Get
            Return _Changed
        End Get
        Set(ByVal Value As Boolean)
            _Changed = Value
            btnSave.Enabled = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Restores the form's stored settings from the registry under "AdressVerwaltung". FormClosing
    ''' writes them back under the same key.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Common.bnNETBasis.clsBnNETRegistry.FormFromRegistry(Me, "AdressVerwaltung")
    End Sub

    Private Sub GetSonderFaktoren()
        Dim sFN As String = ""
        Dim iRow As Integer

        ' Starts clean, so Save stays disabled even when no stored factors are found.
        Changed = False

        Try
            sFN = "Sonderfaktoren ermitteln"
            ' If Find returns False, the grid keeps only the cost-type rows from
            ' GetKalkulationsDaten and all of them stay unchecked.
            If oSonderFaktoren.Find(sAdrNrGes) Then

                ' Batches the cell updates. The Catch block also calls EndInit and Refresh, so an
                ' error part-way through does not leave the grid stuck in init mode.
                C1fgSonderFaktoren.BeginInit()

                For iRow = 0 To oSonderFaktoren.Count - 1
                    sFN = "Spalte Kostenart füllen"
                    ' Each factor goes to the row that GetKalkulationsDaten added for its cost type.
                    Dim nRow As Integer = C1fgSonderFaktoren.FindRow(oSonderFaktoren.Item(iRow).KostenArt, 1, C1fgSonderFaktoren.Cols("KostenArt").Index, False, True, False)
                    ' Checks column 6 for this row. chkViewSelectedOnly filters on this column and
                    ' btnSave writes only rows where it is true.
                    C1fgSonderFaktoren.SetData(nRow, 6, True)
                    sFN = "Spalte Material füllen"
                    ' Turns the stored code 0 to 4 into the text shown in the grid. btnSave turns
                    ' these texts back into codes, so the two mappings must stay identical. Any
                    ' other code leaves the cell unchanged.
                    Select Case oSonderFaktoren.Item(iRow).Material
                        Case 0
                            C1fgSonderFaktoren.SetData(nRow, 7, "über Faktor")
                        Case 1
                            C1fgSonderFaktoren.SetData(nRow, 7, "Vk. Preis 1")
                        Case 2
                            C1fgSonderFaktoren.SetData(nRow, 7, "Vk. Preis 2")
                        Case 3
                            C1fgSonderFaktoren.SetData(nRow, 7, "Vk. Preis 3")
                        Case 4
                            C1fgSonderFaktoren.SetData(nRow, 7, "Brutto-Preis")
                    End Select
                    sFN = "Spalte Sonderfaktor füllen"
                    C1fgSonderFaktoren.SetData(nRow, 8, oSonderFaktoren.Item(iRow).SonderFaktor)
                    sFN = "Spalte Lohn füllen"
                    ' Lohn code 0 is shown as "Arbeitszeit" and 1 as "Vk.Montage". Other codes
                    ' leave the cell as it was.
                    Select Case oSonderFaktoren.Item(iRow).Lohn
                        Case 0
                            C1fgSonderFaktoren.SetData(nRow, 9, "Arbeitszeit")
                        Case 1
                            C1fgSonderFaktoren.SetData(nRow, 9, "Vk.Montage")
                    End Select
                Next

                C1fgSonderFaktoren.EndInit()
                C1fgSonderFaktoren.Refresh()
            End If
        Catch ex As Exception
            C1fgSonderFaktoren.EndInit()
            C1fgSonderFaktoren.Refresh()
            ' sFN holds the name of the last step that started, so the logged message shows which
            ' column was being filled when the error occurred.
            modErrorLog.ErrorLog(ex, "Fehler beim Ermitteln der Sonderfaktoren zur Adresse '" & sAdrNrGes & _
                                 "'!" & Chr(13) & Chr(10) & _
                                 "Bei: " & sFN, modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, _
                                 MessageBoxIcon.Error, Common.bnNETBasis.clsBnNETInit.LoginInfo, modMain.APP_NAME, modMain.sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' Only closes the form. The Closing handler then decides whether unsaved changes are saved,
    ''' discarded or block the close.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub chkViewSelectedOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkViewSelectedOnly.CheckedChanged

        Dim iRow As Integer

        ' Row 0 is the header, so both loops start at 1.
        With C1fgSonderFaktoren
            .BeginInit()
            If chkViewSelectedOnly.Checked = True Then
                For iRow = 1 To .Rows.Count - 1
                    ' An empty cell in column 6 converts to False, so with the filter on, rows
                    ' that were never checked are hidden.
                    .Rows(iRow).Visible = C1fgSonderFaktoren.Item(iRow, 6)
                Next iRow
            Else
                For iRow = 1 To .Rows.Count - 1
                    .Rows(iRow).Visible = True
                Next iRow
            End If
            .EndInit()
            .Refresh()
        End With

    End Sub

    Private Sub GetKalkulationsDaten()
        Dim sFN As String = ""
        Dim rsData As bnAxNETSdfSrv.clsBnAxNETSdfSrv
        Dim i As Integer
        Dim strValue As String = ""
        Dim sBuf() As String
        Dim Row As Integer
        Dim Rec() As String

        ' Creates the calculation service whose list of cost types provides the grid rows.
        rsData = New bnAxNETSdfSrv.clsBnAxNETSdfSrv

        Try

            sFN = "Schnittstelle zu Sonderfaktoren initialisieren"
            ' If Init fails, the method returns without a message and the grid stays without data
            ' rows. GetSonderFaktoren then has no rows to match against.
            If rsData.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modMain.DemoVersion) = False Then
                Exit Sub
            End If
            sFN = "Sonderfaktoren abfragen"
            strValue = rsData.GetSonderFaktoren
            ' An empty answer means no cost types, so no rows are added.
            If Not strValue = "" Then
                ' Records are separated by the three-character string "|~|" and fields by a single
                ' "|". For example, "A|B|C|D|E|~|F|G|H|I|J" gives two rows with five fields each.
                sBuf = Split(strValue, "|~|", , CompareMethod.Binary)
                sFN = "Sonderfaktoren auslesen"
                For i = 0 To sBuf.GetUpperBound(0)
                    With Me.C1fgSonderFaktoren
                        ' The row is added before the record is split. A record with fewer than
                        ' five fields throws, the error is logged, and this row stays partly
                        ' filled while the rows added before it remain.
                        .Rows.Add()
                        Row = .Rows.Count - 1
                        Rec = sBuf(i).Split("|".ToCharArray())
                        .SetData(Row, .Cols.Item("KostenArt").Index, Rec(0))
                        .SetData(Row, .Cols.Item("Bezeichnung").Index, Rec(1))
                        .SetData(Row, .Cols.Item("Material").Index, Rec(2))
                        .SetData(Row, .Cols.Item("MaterialFaktor").Index, Rec(3))
                        .SetData(Row, .Cols.Item("Lohn").Index, Rec(4))
                    End With
                Next i
            End If
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Ermitteln der Sonderfaktoren!" & Chr(13) & Chr(10) & _
                                 "Bei: " & sFN, modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, _
                                 MessageBoxIcon.Error, Common.bnNETBasis.clsBnNETInit.LoginInfo, modMain.APP_NAME, modMain.sLogFile)
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim i As Integer
        Dim sf As New bnNETAdrSrv.SonderFaktor

        ' Removing everything for the address first means that rows unchecked in the grid are
        ' dropped from storage, not just left as they were.
        oSonderFaktoren.Delete(sAdrNrGes)

        For i = 1 To C1fgSonderFaktoren.Rows.Count - 1
            ' An empty cell converts to False, so only rows the user checked are written.
            If CType(C1fgSonderFaktoren.GetData(i, 6), Boolean) = True Then
                With sf
                    .AdrNrGes = sAdrNrGes
                    ' Column 1 holds the cost type that GetKalkulationsDaten wrote, and it must
                    ' convert to Integer.
                    .KostenArt = CType(C1fgSonderFaktoren.GetData(i, 1), Integer)
                    .SonderFaktor = ToFaktor(C1fgSonderFaktoren.GetData(i, 8))
                    ' An empty Material cell is stored as code 0, the same code used for "über
                    ' Faktor".
                    If C1fgSonderFaktoren.GetData(i, 7) Is Nothing Then
                        .Material = 0
                    Else
                        ' The comparison ignores case. Any text that is not one of the five labels
                        ' also falls back to 0.
                        Select Case CStr(C1fgSonderFaktoren.GetData(i, 7)).ToLower
                            Case "über faktor"
                                .Material = 0
                            Case "vk. preis 1"
                                .Material = 1
                            Case "vk. preis 2"
                                .Material = 2
                            Case "vk. preis 3"
                                .Material = 3
                            Case "brutto-preis"
                                .Material = 4
                            Case Else
                                .Material = 0
                        End Select
                    End If
                    ' The Lohn cell maps the same way. Empty or unknown text becomes 0
                    ' ("Arbeitszeit").
                    If C1fgSonderFaktoren.GetData(i, 9) Is Nothing Then
                        .Lohn = 0
                    Else
                        Select Case CStr(C1fgSonderFaktoren.GetData(i, 9)).ToLower
                            Case "arbeitszeit"
                                .Lohn = 0
                            Case "vk.montage"
                                .Lohn = 1
                            Case Else
                                .Lohn = 0
                        End Select
                    End If
                End With
                oSonderFaktoren.Add(sf)
            End If
        Next

        ' Disables Save until the next edit.
        Changed = False

    End Sub

    ''' <summary>
    ''' Converts a grid cell to the stored factor. An empty cell gives 0, and text that cannot be
    ''' converted, such as "abc", throws InvalidCastException and also gives 0. Other exceptions,
    ''' such as an overflow, are not caught here.
    ''' </summary>
    Private Function ToFaktor(ByVal oValue As Object) As Double
        Try
            Return CType(oValue, Double)
        Catch ex As InvalidCastException
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Only the help button is handled. Errors from opening help go to a separate error log that is
    ''' initialised just before the log call and disposed right after it.
    ''' </summary>
    Private Sub frmSonderFaktoren_bnButtonClicked(ByVal Button As Basics.Controls.bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked

        Select Case Button

            Case Basics.Controls.bnNETForm.clsBnNETForm.enuButton.Hilfe
                Try
                    Common.bnNETBasis.clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Zahlungsvereinbarungen")
                Catch ex As Exception
                    bnNETBasis.clsBnNETErrorLog.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                    bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Allgemeiner Fehler beim Anzeigen der Hilfe", ex.Message, MessageBoxIcon.Exclamation)
                    bnNETBasis.clsBnNETErrorLog.Dispose()
                End Try
        End Select
    End Sub

    Private Sub frmSonderFaktoren_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Common.bnNETBasis.clsBnNETRegistry.FormToRegistry(Me, "AdressVerwaltung")
    End Sub

    Private Sub frmSonderFaktoren_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sDBPfad As String
        Dim lUserRights As Common.bnNETBasis.clsBnNETUserRights.EnuUserRights

        sDBPfad = oFrmPrivoLia.oClsAdress.oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.AdressVerwaltung)

        'Rechtesteuerung
        lUserRights = Common.bnNETBasis.clsBnNETUserRights.GetUserRights(160)
        ' Read-only right 160 only locks the grid. Read-only right 250 also withdraws the right to
        ' use Save. Change rights need no action.
        Select Case lUserRights
            Case Common.bnNETBasis.clsBnNETUserRights.EnuUserRights.bnLesen
                C1fgSonderFaktoren.AllowEditing = False
        End Select
        lUserRights = Common.bnNETBasis.clsBnNETUserRights.GetUserRights(250)
        Select Case lUserRights
            Case Common.bnNETBasis.clsBnNETUserRights.EnuUserRights.bnLesen
                C1fgSonderFaktoren.AllowEditing = False
                btnSave.bnRechtVorhanden = False
            Case Common.bnNETBasis.clsBnNETUserRights.EnuUserRights.bnChange
        End Select

        ' The rows must exist before GetSonderFaktoren looks them up with FindRow.
        GetKalkulationsDaten()
        GetSonderFaktoren()

        ' Loading counts as unchanged, so Save stays disabled until the user edits something.
        Changed = False
    End Sub

    Private Sub frmSonderFaktoren_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Changed = True Then
            ' Yes runs the same save as the button, No clears Changed so the form can close, and
            ' Cancel keeps the form open.
            Select Case MessageBox.Show("Die Sonderfaktoren zur Adresse wurden geändert." & vbCrLf & "Möchten Sie die Änderungen jetzt speichern?", _
                                        modMain.APP_NAME, MessageBoxButtons.YesNoCancel)
                Case Windows.Forms.DialogResult.Yes
                    ' Passing Nothing as the event arguments works because btnSave_Click never
                    ' reads e.
                    Call btnSave_Click(Me, Nothing)
                Case Windows.Forms.DialogResult.No
                    Changed = False
                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If

    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        With C1fgSonderFaktoren
            ' Clears only the cell contents from row 1 to the last row in four columns, keeping
            ' the header and any formatting. The cleared state counts as a change.
            .GetCellRange(1, .Cols("Selected").Index, .Rows.Count - 1, .Cols("Selected").Index).Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
            .GetCellRange(1, .Cols("SonderfaktorMaterial").Index, .Rows.Count - 1, .Cols("SonderfaktorMaterial").Index).Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
            .GetCellRange(1, .Cols("SonderfaktorMaterialFaktor").Index, .Rows.Count - 1, .Cols("SonderfaktorMaterialFaktor").Index).Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
            .GetCellRange(1, .Cols("SonderfaktorLohn").Index, .Rows.Count - 1, .Cols("SonderfaktorLohn").Index).Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
        End With

        Changed = True
    End Sub

    Private Sub btnSetAll_Click(sender As Object, e As EventArgs) Handles btnSetAll.Click
        Dim oFrm As New frmSonderFaktorenSetAll
        Dim lReturn As System.Windows.Forms.DialogResult
        Dim strMaterial As String = ""
        Dim strMaterialFaktor As String = ""
        Dim strLohn As String = ""

        ' Any result other than OK leaves the grid and Changed untouched.
        lReturn = oFrm.GetSonderfaktoren(strMaterial, strMaterialFaktor, strLohn)

        If lReturn = Windows.Forms.DialogResult.OK Then
            With C1fgSonderFaktoren
                Dim Range As New C1.Win.C1FlexGrid.CellRange
                Range.r1 = 1
                Range.r2 = .Rows.Count - 1
                Range.c1 = .Cols("Selected").Index
                Range.c2 = .Cols("Selected").Index
                ' Sets the Selected column to True in every data row, then writes the three values
                ' returned by the dialog down their columns. The values are stored as text.
                .SetData(Range, True)
                Range.c1 = .Cols("SonderfaktorMaterial").Index
                Range.c2 = .Cols("SonderfaktorMaterial").Index
                .SetData(Range, strMaterial)
                Range.c1 = .Cols("SonderfaktorMaterialFaktor").Index
                Range.c2 = .Cols("SonderfaktorMaterialFaktor").Index
                .SetData(Range, strMaterialFaktor)
                Range.c1 = .Cols("SonderfaktorLohn").Index
                Range.c2 = .Cols("SonderfaktorLohn").Index
                .SetData(Range, strLohn)
            End With
            Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Fires while the user edits a cell, which marks the form as changed and enables Save.
    ''' </summary>
    Private Sub C1fgSonderFaktoren_ChangeEdit(sender As Object, e As EventArgs) Handles C1fgSonderFaktoren.ChangeEdit
        Changed = True
    End Sub
End Class
