' Shows the payment conditions table in a modal grid, lets the user edit or blank one condition at
' a time in detail fields, and hands the chosen condition number back to the caller. The caller
' assigns oKonditionen and calls ZahlungsKonditionenEdit, which fills the grid and opens the
' dialog. The Load handler then applies the user's rights and selects the start row. Grid row n +
' 1 holds condition number n, and loading, saving, deleting and preselecting all rely on that. The
' bLoad flag stops change tracking while code fills the fields, and Changed drives the save button
' and the save prompts shown before a row switch or a close.
Option Explicit On
Option Strict On

Imports ALVEDOR.Basics.bnNETDBConnect

Friend Class frmZahlungsKonditionenEdit

    ''' <summary>
    ''' Set to True only by OK or by a double-click on a data row, and cleared when a close is
    ''' aborted; after ShowDialog returns it tells ZahlungsKonditionenEdit whether to hand back the
    ''' selected number.
    ''' </summary>
    Private bOK As Boolean
    ''' <summary>
    ''' True while code, not the user, fills controls, so the change handlers skip marking the form
    ''' as changed; it starts True so the setup before Load cannot mark anything, and Load clears
    ''' it.
    ''' </summary>
    Private bLoad As Boolean = True
    ''' <summary>
    ''' Must be assigned by the caller before ZahlungsKonditionenEdit runs; it supplies Find,
    ''' indexed access, Count and Update, and FormClosing sets it to Nothing.
    ''' </summary>
    Public oKonditionen As bnNETAdrSrv.Konditionen

    Private _Changed As Boolean
    ''' <summary>
    ''' Keeps the save button enabled exactly while there are unsaved edits, because the setter
    ''' switches the button together with the flag.
    ''' </summary>
    Private Property Changed As Boolean
        Get
            Return _Changed
        End Get
        Set(ByVal value As Boolean)
            _Changed = value
            btnSave.Enabled = value

        End Set
    End Property

    ''' <summary>
    ''' Condition number passed to ZahlungsKonditionenEdit, kept so the Load handler, which runs
    ''' inside ShowDialog, can select the matching grid row; -1 means no preselection.
    ''' </summary>
    Private nOnLoadKonditionsNr As Integer = -1

    Public Sub New()

        InitializeComponent()
        ' Restores the stored form layout from the same registry section that FormClosing writes
        ' back with FormToRegistry.
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormFromRegistry(Me, "AdressVerwaltung")

        ' The two text columns stay hidden but still carry the invoice and offer texts, which
        ' SelChange copies into the detail text boxes.
        C1fgZahlungsKonditionen.Cols("TextRechnung").Visible = False
        C1fgZahlungsKonditionen.Cols("TextAngebot").Visible = False

        ' Sets the separator characters the grid uses when cell contents are copied to or pasted
        ' from text.
        C1fgZahlungsKonditionen.ClipSeparators = "|;"

        lblStatus.Font = New Drawing.Font(lblStatus.Font.FontFamily, 8) 'für längere Infos auf 8pt verkleinert
        ' Starts with no unsaved edits, which also disables the save button.
        Changed = False

    End Sub

    ''' <summary>
    ''' Loads all conditions, fills the grid and shows the dialog modally; on confirmation
    ''' nKonditionsNr receives the number from the detail field, otherwise it keeps its value.
    ''' Passing -1 opens with no row selected and empty detail fields. sErrSource is updated before
    ''' each step so that the error log names the step that failed.
    ''' </summary>
    Friend Shadows Sub ZahlungsKonditionenEdit(ByRef nKonditionsNr As Integer)

        Dim e As Integer
        Dim sErrSource As String = ""
        Dim sSkontoArt As String = ""

        bOK = False

        Try

            sErrSource = "Zahlungskonditionen laden"
            ' Find fills oKonditionen before its Count and items are read below.
            oKonditionen.Find()

            Dim nRow As Integer

            sErrSource = "Zahlungskonditionen anzeigen"
            With C1fgZahlungsKonditionen
                ' Keeps only the header row 0, so the first condition lands in row 1. Elsewhere
                ' the row index is taken as KonditionsNr + 1, which assumes the conditions arrive
                ' numbered from 0 in order, e.g. number 0 in row 1 and number 3 in row 4.
                .Rows.Count = 1
                ' Redraw stays off while the rows are added and is restored after the loop, so the
                ' grid repaints once.
                .Redraw = False
                For e = 0 To oKonditionen.Count - 1

                    ' Turns the stored SkontoArt code into the display text of the Art column;
                    ' SelChange and KonditionSave map the same texts back to combo indexes 0 to 2,
                    ' so the three mappings must stay identical.
                    Select Case oKonditionen(e).SkontoArt

                        Case -1 : sSkontoArt = ""
                        Case 0 : sSkontoArt = "in 'n' Tagen"
                        Case 1 : sSkontoArt = "am 'n'. des Monats"
                        Case 2 : sSkontoArt = "in 'n' Werktagen"

                    End Select

                    'Immer neue Zeile einfügen, wenn Daten gefunden wurden
                    'Neue leere Zeile hinzufügen
                    .Rows.Add()

                    'In die eingefügte Zeile aktuelle Kondition schreiben
                    nRow = .Rows.Count - 1
                    .SetData(nRow, .Cols("Nr").Index, oKonditionen(e).KonditionsNr)
                    .SetData(nRow, .Cols("KurzBezeichnung").Index, oKonditionen(e).SkontoKurzText)
                    .SetData(nRow, .Cols("Skonto").Index, oKonditionen(e).Skonto)
                    .SetData(nRow, .Cols("Tage").Index, oKonditionen(e).SkontoTage)
                    .SetData(nRow, .Cols("Netto").Index, oKonditionen(e).NettoTage)
                    .SetData(nRow, .Cols("Art").Index, sSkontoArt)
                    .SetData(nRow, .Cols("TextRechnung").Index, oKonditionen(e).SkontoText)
                    .SetData(nRow, .Cols("TextAngebot").Index, oKonditionen(e).SkontoTextAngebot)
                    .SetData(nRow, .Cols("NichtSkontoKA").Index, oKonditionen(e).NichtSkontoFaehigeKostenArten)
                    .SetData(nRow, .Cols("MahnSperre").Index, oKonditionen(e).MahnSperre)

                Next
                .Redraw = True
            End With

            sErrSource = "Details der aktuellen Zahlungskondition anzeigen"
            ' Stored here because the row itself is selected in the Load handler once ShowDialog
            ' starts.
            nOnLoadKonditionsNr = nKonditionsNr

            ' With -1 no grid row is selected and every detail field is emptied, so the user must
            ' pick a row before saving, deleting or confirming.
            If nKonditionsNr = -1 Then

                sErrSource = "Felder zurücksetzen"
                'Neue Kondition: Alle Felder zurücksetzen
                C1fgZahlungsKonditionen.Select(-1, -1)
                txtKonditionsNr.Text = ""
                txtSkontoPercent.Text = ""
                txtSkontoTage.Text = ""
                txtNettoTage.Text = ""
                cboSkontoArt.SelectedIndex = -1
                txtZahlungsBedRechnung.Text = ""
                txtZahlungsBedAngebot.Text = ""
                txtKurzBezeichnung.Text = ""
                chkMahnSperre.Checked = False

            End If

            sErrSource = "Form anzeigen"
            ' Blocks until the form closes; the OK button or a double-click sets bOK, and an
            ' aborted close clears it again.
            Me.ShowDialog()

            ' The number is read back from the detail field, which SelChange filled from the
            ' selected row.
            If bOK Then
                'Edit: Rückgabe Konditionsnummer
                nKonditionsNr = CInt(Me.txtKonditionsNr.Text)
            End If

        Catch ex As Exception
            ' Finishes the grid's initialization and repaints it before the error is logged and
            ' shown with the failed step from sErrSource.
            C1fgZahlungsKonditionen.EndInit()
            C1fgZahlungsKonditionen.Refresh()
            ErrorLog(ex, "Fehler beim Anzeigen der Zahlungskonditionen!" & vbCrLf & _
                        "Bei: " & sErrSource, enuLogType.Full, enuMessageType.MessageAndError, _
                        MessageBoxIcon.Error, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the current row's cells into the detail controls. bLoad is set during the copy so the
    ''' change handlers do not mark the form as changed, and the early exit ignores selection
    ''' changes raised while code is loading.
    ''' </summary>
    Private Sub C1fgZahlungsKonditionen_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgZahlungsKonditionen.SelChange

        If bLoad Then Exit Sub
        bLoad = True

        With C1fgZahlungsKonditionen
            txtKonditionsNr.Text = .GetData(.Row, .Cols("Nr").Index).ToString
            txtKurzBezeichnung.Text = .GetData(.Row, .Cols("KurzBezeichnung").Index).ToString
            txtSkontoPercent.Text = .GetData(.Row, .Cols("Skonto").Index).ToString
            txtSkontoTage.Text = .GetData(.Row, .Cols("Tage").Index).ToString
            txtNettoTage.Text = .GetData(.Row, .Cols("Netto").Index).ToString
            ' Maps the Art display text back to the combo index; an empty or unknown text clears
            ' the combo, so KonditionSave will then ask for a Skonto type.
            Select Case .GetData(.Row, .Cols("Art").Index).ToString
                Case ""
                    cboSkontoArt.SelectedIndex = -1
                Case "in 'n' Tagen"
                    cboSkontoArt.SelectedIndex = 0
                Case "am 'n'. des Monats"
                    cboSkontoArt.SelectedIndex = 1
                Case "in 'n' Werktagen"
                    cboSkontoArt.SelectedIndex = 2
                Case Else
                    cboSkontoArt.SelectedIndex = -1
            End Select
            txtZahlungsBedRechnung.Text = .GetData(.Row, .Cols("TextRechnung").Index).ToString
            txtZahlungsBedAngebot.Text = .GetData(.Row, .Cols("TextAngebot").Index).ToString
            txtNichtSkontoKA.Text = .GetData(.Row, .Cols("NichtSkontoKA").Index).ToString
            ' The MahnSperre column holds Boolean values written by the load loop, KonditionSave
            ' and KonditionDel.
            chkMahnSperre.Checked = CBool(.GetData(.Row, .Cols("MahnSperre").Index))

        End With

        bLoad = False

    End Sub

    ''' <summary>
    ''' Closing runs FormClosing, which asks about unsaved edits; bOK stays False, so the caller
    ''' gets no number.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        KonditionSave()

    End Sub

    ''' <summary>
    ''' Checks the selection and each numeric field in order and stops at the first failure, with
    ''' focus on the bad field. Only after every check passes does it write the condition through
    ''' oKonditionen.Update and refresh the grid row. On any failure Changed stays True, and the
    ''' closing handler relies on that to see that the save did not happen.
    ''' </summary>
    Private Sub KonditionSave()

        Dim neue_kondition As New bnNETAdrSrv.Kondition
        Dim nNewRowIndex As Integer

        If C1fgZahlungsKonditionen.Row = -1 Then
            MessageBox.Show("Bitte wählen sie eine Zahlungskondition aus!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'entry check:
        If txtSkontoPercent.Text = "" Then
            MessageBox.Show("Bitte geben Sie einen Wert für Skonto an!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSkontoPercent.Focus()
            txtSkontoPercent.SelectAll()
            Exit Sub
        End If

        If Not IsNumeric(txtSkontoPercent.Text) Then
            MessageBox.Show("Sie müssen einen numerischen Wert zwischen 0% und 100% für Skonto angeben!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSkontoPercent.Focus()
            txtSkontoPercent.SelectAll()
            Exit Sub
        End If

        ' The range is checked on the same unrounded value that CDbl below stores.
        ' For example, 2.5 is checked as 2.5 and saved as 2.5.
        If CDbl(txtSkontoPercent.Text) > 100 Or CDbl(txtSkontoPercent.Text) < 0 Then
            MessageBox.Show("Sie müssen einen numerischen Wert zwischen 0% und 100% für Skonto angeben!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSkontoPercent.Focus()
            txtSkontoPercent.SelectAll()
            Exit Sub
        End If

        If cboSkontoArt.SelectedIndex = -1 Then
            MessageBox.Show("Bitte wählen Sie eine Skonto-Art aus!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cboSkontoArt.Focus()
            Exit Sub
        End If

        If txtNettoTage.Text = "" Then
            MessageBox.Show("Bitte geben Sie einen Wert für Netto-Tage an!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNettoTage.Focus()
            txtNettoTage.SelectAll()
            Exit Sub
        End If

        ' CInt below rounds decimals, so a value such as 365.4 becomes 365 and passes, while 365.6
        ' becomes 366 and is rejected; the stored day count is the rounded value.
        If Not IsNumeric(txtNettoTage.Text) Then
            MessageBox.Show("Sie müssen einen numerischen Wert zwischen 0 und 365 für die Netto-Tage angeben!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNettoTage.Focus()
            txtNettoTage.SelectAll()
            Exit Sub
        End If

        If CInt(txtNettoTage.Text) > 365 Or CInt(txtNettoTage.Text) < 0 Then
            MessageBox.Show("Sie müssen einen numerischen Wert zwischen 0 und 365 für die Netto-Tage angeben!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNettoTage.Focus()
            txtNettoTage.SelectAll()
            Exit Sub
        End If

        If txtSkontoTage.Text = "" Then
            MessageBox.Show("Bitte geben Sie einen Wert für die Skonto-Tage an!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSkontoTage.Focus()
            txtSkontoTage.SelectAll()
            Exit Sub
        End If

        If Not IsNumeric(txtSkontoTage.Text) Then
            MessageBox.Show("Sie müssen einen numerischen Wert zwischen 0 und 365 für die Skonto-Tage angeben!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSkontoTage.Focus()
            txtSkontoTage.SelectAll()
            Exit Sub
        End If

        If CInt(txtSkontoTage.Text) > 365 Or CInt(txtSkontoTage.Text) < 0 Then
            MessageBox.Show("Sie müssen einen numerischen Wert zwischen 0 und 365 für die Skonto-Tage angeben!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSkontoTage.Focus()
            txtSkontoTage.SelectAll()
            Exit Sub
        End If

        'STRG+K-1379
        If txtZahlungsBedRechnung.Text.ToUpper.IndexOf("$GB") > -1 And txtZahlungsBedRechnung.Text.ToUpper.IndexOf("$RB") > -1 Then
            ' Reached when the invoice text contains both $GB and $RB; the check compares
            ' upper-cased text, so $gb or $Rb count as well.
            MessageBox.Show("Die Variablen $GB und $RB können nicht gleichzeitig in einer Zahlungskondition verwendet werden." & vbNewLine & _
                               "Weitere Informationen hierzu entnehmen Sie bitte der Hilfe.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtZahlungsBedRechnung.Focus()
            Exit Sub
        End If

        ' The offer text gets the same check on its own, so $GB in one text and $RB in the other
        ' is accepted.
        If txtZahlungsBedAngebot.Text.ToUpper.IndexOf("$GB") > -1 And txtZahlungsBedAngebot.Text.ToUpper.IndexOf("$RB") > -1 Then
            MessageBox.Show("Die Variablen $GB und $RB können nicht gleichzeitig in einer Zahlungskondition verwendet werden." & vbNewLine & _
                               "Weitere Informationen hierzu entnehmen Sie bitte der Hilfe.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtZahlungsBedAngebot.Focus()
            Exit Sub
        End If

        ' SkontoArt is stored as the combo index, which equals the codes 0 to 2 that the load loop
        ' maps to the Art texts.
        With neue_kondition
            .KonditionsNr = CInt(txtKonditionsNr.Text)
            .Skonto = CDbl(txtSkontoPercent.Text)
            .SkontoArt = cboSkontoArt.SelectedIndex
            .SkontoTage = CInt(txtSkontoTage.Text)
            .NettoTage = CInt(txtNettoTage.Text)
            .SkontoText = txtZahlungsBedRechnung.Text
            .SkontoTextAngebot = txtZahlungsBedAngebot.Text
            .SkontoKurzText = txtKurzBezeichnung.Text
            .NichtSkontoFaehigeKostenArten = txtNichtSkontoKA.Text
            .MahnSperre = chkMahnSperre.Checked
        End With

        ' Update receives the whole condition, keyed by the number from the detail field.
        oKonditionen.Update(neue_kondition)

        'Gewähltes Grid-Item aktualisieren

        nNewRowIndex = CInt(txtKonditionsNr.Text) + 1

        ' The target row comes from the condition number, not from the current grid row: number 3
        ' is written to row 4, matching the layout built by the load loop. The Nr column is left
        ' unchanged.
        With C1fgZahlungsKonditionen
            .SetData(nNewRowIndex, .Cols("KurzBezeichnung").Index, txtKurzBezeichnung.Text)

            .SetData(nNewRowIndex, .Cols("Skonto").Index, CDbl(txtSkontoPercent.Text))
            .SetData(nNewRowIndex, .Cols("Tage").Index, CInt(txtSkontoTage.Text))
            .SetData(nNewRowIndex, .Cols("Netto").Index, CInt(txtNettoTage.Text))
            ' The -1 case cannot be reached here, because the Skonto type check above rejects it.
            Select Case cboSkontoArt.SelectedIndex
                Case -1
                    .SetData(nNewRowIndex, .Cols("Art").Index, "")
                Case 0
                    .SetData(nNewRowIndex, .Cols("Art").Index, "in 'n' Tagen")
                Case 1
                    .SetData(nNewRowIndex, .Cols("Art").Index, "am 'n'. des Monats")
                Case 2
                    .SetData(nNewRowIndex, .Cols("Art").Index, "in 'n' Werktagen")
            End Select

            .SetData(nNewRowIndex, .Cols("TextRechnung").Index, txtZahlungsBedRechnung.Text)
            .SetData(nNewRowIndex, .Cols("TextAngebot").Index, txtZahlungsBedAngebot.Text)
            .SetData(nNewRowIndex, .Cols("NichtSkontoKA").Index, txtNichtSkontoKA.Text)
            .SetData(nNewRowIndex, .Cols("MahnSperre").Index, chkMahnSperre.Checked)
        End With

        ' The unsaved-edit state and the save button are reset only after a successful save.
        Changed = False

    End Sub

    ''' <summary>
    ''' Requires a selected row and then marks the result as confirmed; FormClosing can still cancel
    ''' the close and clear bOK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If C1fgZahlungsKonditionen.Row = -1 Then
            MessageBox.Show("Bitte wählen sie eine Zahlungskondition aus!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        bOK = True
        Me.Close()

    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click

        KonditionDel()

    End Sub

    ''' <summary>
    ''' Does not remove the row. It overwrites the selected condition through Update with zeroes,
    ''' empty texts, type Nichts and SkontoUmfang -1, then blanks the grid row and the detail
    ''' fields. The number itself stays, so a later save can fill the slot again.
    ''' </summary>
    Private Sub KonditionDel()

        Dim result As DialogResult
        Dim neue_kondition As New bnNETAdrSrv.Kondition
        Dim nNewRowIndex As Integer

        If C1fgZahlungsKonditionen.Row = -1 Then
            MessageBox.Show("Bitte wählen sie eine Zahlungskondition aus!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The number shown is the grid row minus one, matching the row = number + 1 layout; row 4
        ' asks about condition 3.
        result = MessageBox.Show("Werte der Zahlungskondition '" & (C1fgZahlungsKonditionen.Row - 1).ToString & "' wirklich löschen?", _
                                    APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If result = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        With neue_kondition
            .KonditionsNr = CInt(txtKonditionsNr.Text)
            .NettoTage = 0
            .NichtSkontoFaehigeKostenArten = ""
            .Skonto = 0
            .SkontoArt = ALVEDOR.Adressverwaltung.bnNETAdrSrv.Konditionen.enuSkontoArt.Nichts
            .SkontoTage = 0
            .SkontoText = ""
            .SkontoKurzText = ""
            .SkontoUmfang = -1
            .MahnSperre = False
        End With

        oKonditionen.Update(neue_kondition)

        'Gewähltes Grid-Item aktualisieren

        nNewRowIndex = C1fgZahlungsKonditionen.Row

        ' The current grid row is blanked here, which is the same condition as txtKonditionsNr as
        ' long as SelChange filled that field from this row.
        With C1fgZahlungsKonditionen
            .SetData(nNewRowIndex, .Cols("KurzBezeichnung").Index, "")
            .SetData(nNewRowIndex, .Cols("Skonto").Index, 0)
            .SetData(nNewRowIndex, .Cols("Tage").Index, 0)
            .SetData(nNewRowIndex, .Cols("Netto").Index, 0)
            .SetData(nNewRowIndex, .Cols("Art").Index, "")
            .SetData(nNewRowIndex, .Cols("TextRechnung").Index, "")
            .SetData(nNewRowIndex, .Cols("TextAngebot").Index, "")
            .SetData(nNewRowIndex, .Cols("NichtSkontoKA").Index, "")
            .SetData(nNewRowIndex, .Cols("MahnSperre").Index, False)
        End With

        ' Setting these fields fires their change handlers with bLoad False and marks the form as
        ' changed, which the reset of Changed below undoes.
        txtSkontoPercent.Text = "0"
        txtSkontoTage.Text = "0"
        txtNettoTage.Text = "0"
        txtZahlungsBedRechnung.Text = ""
        txtZahlungsBedAngebot.Text = ""
        txtKurzBezeichnung.Text = ""
        cboSkontoArt.SelectedIndex = -1
        chkMahnSperre.Checked = False

        Changed = False

    End Sub

    ''' <summary>
    ''' Shows the variable panel while a condition text has focus, and Leave hides it again;
    ''' clicking a variable label then pastes into the text of the open tab.
    ''' </summary>
    Private Sub txtZahlungsBedRechnung_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZahlungsBedRechnung.Enter

        pnlVariablenInfo.Visible = True

        lblStatus.Text = "Einfügen einer der Variablen an der aktuellen Textposition durch Anklicken"

    End Sub

    Private Sub txtZahlungsBedAngebot_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZahlungsBedAngebot.Enter

        pnlVariablenInfo.Visible = True

        lblStatus.Text = "Einfügen einer der Variablen an der aktuellen Textposition durch Anklicken"

    End Sub

    Private Sub txtZahlungsBedRechnung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZahlungsBedRechnung.Leave

        pnlVariablenInfo.Visible = False
        lblStatus.Text = ""

    End Sub

    Private Sub txtZahlungsBedAngebot_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZahlungsBedAngebot.Leave

        pnlVariablenInfo.Visible = False
        lblStatus.Text = ""

    End Sub

    ''' <summary>
    ''' Only the help button is handled; a failure to open help is logged through an error log that
    ''' is initialized just for this and disposed right after.
    ''' </summary>
    Private Sub frmZahlungsKonditionenEdit_bnButtonClicked(ByVal Button As ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked

        If Button = ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton.Hilfe Then
            Try
                'Anzeige Hilfe
                ALVEDOR.Common.bnNETBasis.clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Zahlungsvereinbarungen")

            Catch ex As Exception
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Allgemeiner Fehler beim Anzeigen der Hilfe", ex.Message, MessageBoxIcon.Exclamation)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Dispose()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' With unsaved edits the user can save, discard or stay. If saving fails validation, Changed
    ''' is still True, so the close is cancelled and bOK cleared just as with Cancel, and the caller
    ''' gets no number. Only a completed close stores the layout and releases oKonditionen.
    ''' </summary>
    Private Sub frmZahlungsKonditionenEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Changed Then
            Select Case MessageBox.Show("Die aktuelle Zahlungskondition wurde geändert." & vbNewLine & _
                                        "Sollen die Änderungen gespeichert werden?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    KonditionSave()
                    If Changed Then
                        e.Cancel = True
                        bOK = False
                        Exit Sub
                    End If
                Case Windows.Forms.DialogResult.No
                    Changed = False
                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
                    bOK = False
                    Exit Sub

            End Select
        End If
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormToRegistry(Me, "AdressVerwaltung")

        oKonditionen = Nothing

    End Sub

    ''' <summary>
    ''' Runs when ShowDialog opens the form: it applies the user's rights for right 250 and then
    ''' selects the start row.
    ''' </summary>
    Private Sub frmZahlungsKonditionenEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim sDbPath As String = ""

        Using oDbConnect As New DBConnect()
            oDbConnect.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)

            sDbPath = oDbConnect.GetDBPfad(DBArten.AdressVerwaltung)
        End Using

        ' Without rights the form hides and closes; read rights lock every input and the save and
        ' delete buttons; edit rights lock only deletion. Any other value leaves everything
        ' enabled.
        Select Case ALVEDOR.Common.bnNETBasis.clsBnNETUserRights.GetUserRights(250)
            Case ALVEDOR.Common.bnNETBasis.clsBnNETUserRights.EnuUserRights.KeinRecht

                Me.Visible = False
                MessageBox.Show("Sie haben nicht die erforderlichen Rechte, um die Konditionstabelle anzuzeigen!", "Konditionstabelle", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Close()

            Case ALVEDOR.Common.bnNETBasis.clsBnNETUserRights.EnuUserRights.LeseRecht
                btnDel.bnRechtVorhanden = False
                btnSave.bnRechtVorhanden = False
                txtSkontoPercent.ReadOnly = True
                cboSkontoArt.Enabled = False
                txtSkontoTage.ReadOnly = True
                txtNettoTage.ReadOnly = True
                txtZahlungsBedRechnung.ReadOnly = True
                txtZahlungsBedAngebot.ReadOnly = True
                txtKurzBezeichnung.ReadOnly = True
                chkMahnSperre.Enabled = False
                btnNichtSkontoKaEdit.Enabled = False

            Case ALVEDOR.Common.bnNETBasis.clsBnNETUserRights.EnuUserRights.EditRecht
                btnDel.bnRechtVorhanden = False

        End Select

        ' From here on, user edits mark the form as changed.
        bLoad = False

        If nOnLoadKonditionsNr = -1 Then
            bLoad = True
            C1fgZahlungsKonditionen.Row = -1 ' useless, but will raise SelChanged event
            bLoad = False
        Else
            ' Selecting row number + 1 with bLoad False raises SelChange, which fills the detail
            ' fields; condition 3 selects row 4.
            C1fgZahlungsKonditionen.Row = nOnLoadKonditionsNr + 1
        End If

    End Sub

    ''' <summary>
    ''' Row 0 is the header, so only a double-click on a data row confirms the selection and closes
    ''' the form.
    ''' </summary>
    Private Sub C1fgZahlungsKonditionen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgZahlungsKonditionen.DoubleClick

        If C1fgZahlungsKonditionen.Row < 1 Then Exit Sub

        bOK = True

        Me.Close()

    End Sub

    ''' <summary>
    ''' Passes the current text of the non-discountable cost type field to the selection form.
    ''' </summary>
    Private Sub btnNichtSkontoKaEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNichtSkontoKaEdit.Click

        Dim frmNichtSkontoKaS As New frmNichtSkontoKA
        frmNichtSkontoKaS.NichtSkontoKaEdit(txtNichtSkontoKA.Text)

    End Sub

    ''' <summary>
    ''' The status label shows the button's purpose only while the pointer is over it, and
    ''' MouseLeave clears it.
    ''' </summary>
    Private Sub btnNichtSkontoKaEdit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNichtSkontoKaEdit.MouseEnter

        lblStatus.Text = "Nicht skontofähige Kostenarten auswählen"

    End Sub

    Private Sub btnNichtSkontoKaEdit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNichtSkontoKaEdit.MouseLeave

        lblStatus.Text = ""

    End Sub

    ''' <summary>
    ''' This handler and the other change handlers below follow one rule: while bLoad is True the
    ''' code is filling fields, so nothing is marked as changed.
    ''' </summary>
    Private Sub txtSkontoPercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSkontoPercent.TextChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    Private Sub cboSkontoArt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSkontoArt.SelectedIndexChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    Private Sub txtSkontoTage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSkontoTage.TextChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    Private Sub txtNettoTage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNettoTage.TextChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    Private Sub txtZahlungsBedRechnung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZahlungsBedRechnung.TextChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    Private Sub txtZahlungsBedAngebot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZahlungsBedAngebot.TextChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    ''' <summary>
    ''' Runs before the grid moves to another row, so unsaved edits are not silently overwritten
    ''' when SelChange loads the new row. Yes saves, No discards, and Cancel keeps the current row.
    ''' </summary>
    Private Sub C1fgZahlungsKonditionen_BeforeSelChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles C1fgZahlungsKonditionen.BeforeSelChange
        If Changed Then
            Select Case MessageBox.Show("Die aktuelle Zahlungskondition wurde geändert." & vbNewLine & _
                                        "Sollen die Änderungen gespeichert werden?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    KonditionSave()
                Case Windows.Forms.DialogResult.No
                    Changed = False
                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True

            End Select
        End If
    End Sub

    Private Sub txtNichtSkontoKA_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtNichtSkontoKA.TextChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    Private Sub txtKurzBezeichnung_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtKurzBezeichnung.TextChanged

        If bLoad Then Exit Sub
        Changed = True

    End Sub

    ''' <summary>
    ''' One handler serves all variable labels: the first four characters of the clicked label's
    ''' caption are pasted at the caret of the invoice or offer text, depending on which tab is
    ''' open.
    ''' </summary>
    Private Sub lblSkontierfBetrag_Click(sender As System.Object, e As System.EventArgs) Handles lblSkontierfBetrag.Click, lblSkontoBetragMaterial.Click, lblRestforderung.Click, lblBruttoAbzglSkonto.Click, lblRestBetragAbzglSkonto.Click, lblRestBetrag.Click, lblSkontoProzent.Click, lblSkontoBetrag.Click, lblDatumNettotage.Click, lblDatumSkontotage.Click, lblGesamtBetrag.Click

        Dim sElement As String = Microsoft.VisualBasic.Left(CType(sender, Label).Text, 4)

        If tabZahlungsBed.SelectedTab.Name = tabZahlungsBedRechnung.Name Then
            txtZahlungsBedRechnung.Paste(sElement)
        Else
            txtZahlungsBedAngebot.Paste(sElement)
        End If


    End Sub

    ''' <summary>
    ''' Restores the hint while the panel is visible, because the cost type button's MouseLeave
    ''' clears the status label.
    ''' </summary>
    Private Sub txtZahlungsBedRechnung_MouseEnter(sender As Object, e As EventArgs) Handles txtZahlungsBedRechnung.MouseEnter
        If pnlVariablenInfo.Visible Then
            lblStatus.Text = "Einfügen einer der Variablen an der aktuellen Textposition durch Anklicken"
        End If
    End Sub

    Private Sub txtZahlungsBedAngebot_MouseEnter(sender As Object, e As EventArgs) Handles txtZahlungsBedAngebot.MouseEnter
        If pnlVariablenInfo.Visible Then
            lblStatus.Text = "Einfügen einer der Variablen an der aktuellen Textposition durch Anklicken"
        End If
    End Sub

    Private Sub chkMahnSperre_CheckedChanged(sender As Object, e As EventArgs) Handles chkMahnSperre.CheckedChanged
        If bLoad Then Exit Sub
        Changed = True
    End Sub

End Class
