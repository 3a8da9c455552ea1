' Handles events on the address form for the contacts grid and its three quick-contact fields, the
' edit buttons for payment terms, special factors and notes, and the discount and special-price
' grids. Most handlers return early while bNoEvents is set, and many skip their work while
' oClsAdress.bSpecialSearch is set. Edits go back into oClsAdress by setting AddressChanged and a
' flag for each area, such as bNachlässeChanged or bSonderPreiseChanged. The contacts grid and the
' C1cboKontakt1-3 combos with txtKontakt1-3 are kept in step both ways, linked through the grid's
' Index column.
Imports System.Drawing.Imaging

Imports System.Runtime.InteropServices
Imports System.Data.OleDb

Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

Imports ALVEDOR.Connector

Imports ALVEDOR.Basics.Controls.bnNETForm

Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETCommon

Imports ALVEDOR.Adressverwaltung.privoLia.clsAdress

Partial Friend Class frmPrivoLia
	Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

	''' <summary>
	''' A right-click on a data row opens the contacts menu. Delete and "assign to contact person"
	''' and their separators are shown only for rows whose AnsprechpartnerId is -1; rows with an id
	''' of 0 or more hide them.
	''' </summary>
	Private Sub C1fgKontakte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1fgKontakte.MouseUp
		If oClsAdress.bSpecialSearch Then Exit Sub

		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			If oHitTestKontakte.Row > 0 Then
				Dim nAnsprechId As Integer = -1

				With C1fgKontakte
					' The id is read from the grid's current row, while the row test above uses
					' the hit-test info kept in oHitTestKontakte.
					nAnsprechId = CInt(.GetData(.Row, .Cols("AnsprechpartnerId").Index))

					If nAnsprechId > -1 Then 'Es ist ein Ansprechpartner
						mnuPopUpKontakteDel.Visible = False
						mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Visible = False

						mnuPopUpKontakteSeparator1.Visible = False
						mnuPopUpKontakteSeparator2.Visible = False
					Else
						mnuPopUpKontakteDel.Visible = True
						mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Visible = True

						mnuPopUpKontakteSeparator1.Visible = True
						mnuPopUpKontakteSeparator2.Visible = True
					End If
				End With

				mnuPopUpKontakte.Show(C1fgKontakte, New System.Drawing.Point(e.X, e.Y))
			End If
		End If
	End Sub

	Private Sub mnuPopUpKontakteNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopUpKontakteNew.Click
		oClsAdress.KontaktNew()
	End Sub

	Private Sub mnuPopUpKontakteDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopUpKontakteDel.Click
		oClsAdress.KontaktDel()
	End Sub

	''' <summary>
	''' Double-clicking the record selector or the KontaktArt column of a data row hands the contact
	''' text and its kind, cast to enuKontakte, to CallAddress. Clicks in other columns do nothing.
	''' </summary>
	Private Sub C1fgKontakte_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgKontakte.DoubleClick

		If bNoEvents Then Exit Sub

		With C1fgKontakte
			If (oHitTestKontakte.Column = C1fgKontakte.Cols("RecordSelector").Index Or oHitTestKontakte.Column = C1fgKontakte.Cols("KontaktArt").Index) And oHitTestKontakte.Row > 0 Then
				oClsAdress.CallAddress(.GetData(.Row, .Cols("Kontakt").Index).ToString, CType(CInt(.GetData(.Row, .Cols("KontaktArt").Index)), clsAdress.enuKontakte))
			End If
		End With
	End Sub

	''' <summary>
	''' Holds the open contact-kind window so its Closed event can be handled and the reference
	''' cleared.
	''' </summary>
	Private WithEvents oFrmKontaktArt As frmKontaktArt

	''' <summary>
	''' The KontaktArt button opens a non-modal picker for the clicked cell. The Bemerkung button
	''' opens the shared text editor on the current row's remark, and its result comes back through
	''' oKontaktBemerkungEditor_TextBearbeitet.
	''' </summary>
	Private Sub C1fgKontakte_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgKontakte.CellButtonClick
		If bNoEvents Then Exit Sub

		With C1fgKontakte
			If e.Col = .Cols("KontaktArt").Index Then
				oFrmKontaktArt = New frmKontaktArt(Me, C1fgKontakte, e.Row, e.Col)
				oFrmKontaktArt.Show()

			ElseIf e.Col = .Cols("Bemerkung").Index Then
				' Users with nUserRights of 0 or 1 may open the serial-info part of the editor; a
				' value of 2 or more turns it off.
				Dim bSerienInfoAufrufen As Boolean = CBool(IIf(oClsAdress.nUserRights <= 1, True, False))

				oKontaktBemerkungEditor.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
				oKontaktBemerkungEditor.TextEditor(True, "Bemerkung bearbeiten", CStr(.GetData(.Row, .Cols("Bemerkung").Index)), "AdressVerwaltung\KontaktBemerkung", bSerienInfoAufrufen)
			End If
		End With
	End Sub

	Private Sub oFrmKontaktArt_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles oFrmKontaktArt.Closed
		oFrmKontaktArt = Nothing
	End Sub

	''' <summary>
	''' Writes the edited remark into the grid's current row, so the row must not change while the
	''' editor is open. The address is marked as changed whether or not bSave is set.
	''' </summary>
	Private Sub oKontaktBemerkungEditor_TextBearbeitet(ByVal sText As String, ByVal bSave As Boolean) Handles oKontaktBemerkungEditor.TextBearbeitet
		oClsAdress.AddressChanged = True

		With C1fgKontakte
			.SetData(.Row, .Cols("Bemerkung").Index, sText)
		End With
	End Sub

	''' <summary>
	''' The MouseEnter and MouseLeave handlers below show a short help text in lblStatus while the
	''' pointer is over a button and clear it again when it leaves.
	''' </summary>
	Private Sub btnWord_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWord.MouseEnter
		lblStatus.Text = "Serienbrief zur ausgewählten Adresse schreiben"
	End Sub

	Private Sub btnWord_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWord.MouseLeave
		lblStatus.Text = ""
	End Sub

	Private Sub btnTextBausteineEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTextBausteineEdit.MouseEnter
		lblStatus.Text = "Kurzbrief zur ausgewählten Adresse erstellen"
	End Sub

	Private Sub btnTextBausteineEdit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTextBausteineEdit.MouseLeave
		lblStatus.Text = ""
	End Sub

	''' <summary>
	''' Opens the text-block editor on the note's RTF. With a new address or no active one (index
	''' -1) the overload without an address number is used. Otherwise the active address's AdrNrGes
	''' and the Standard maintenance type are passed.
	''' </summary>
	Private Sub btnEditHinweis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHinweis.Click
		Dim oTextBausteine As New Connector.Common.bnNetTextBausteine.clsbnnetTextBausteine()
		oTextBausteine.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)

		Dim bSerienInfoAufrufen As Boolean = CBool(IIf(oClsAdress.nUserRights <= 1, True, False))

		Dim sRtf As String = rtfHinweis.Rtf

		If oClsAdress.bNew Or oClsAdress.nActiveAddressIndex = -1 Then
			oTextBausteine.ShowEditor(True, sRtf, True, Connector.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart.Adresse, "", "Textbausteine bearbeiten", bSerienInfoAufrufen, "")
		Else
			oTextBausteine.ShowEditor(True, sRtf, True, Connector.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart.Adresse, oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes, Connector.Common.bnNetTextBausteine.clsbnnetTextBausteine.Wartungsarten.Standard, "", "Textbausteine bearbeiten", bSerienInfoAufrufen, "")
		End If

		' An empty result leaves the existing note untouched. Mono's RichTextBox raises no
		' TextChanged when Rtf is set, so the change is passed on as .NET's does.
		If sRtf <> "" Then rtfHinweis.Rtf = sRtf : Control_TextChanged(rtfHinweis, EventArgs.Empty)
	End Sub


	Private Sub btnEditHinweis_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditHinweis.MouseEnter
		lblStatus.Text = "Hinweis bearbeiten"
	End Sub
	Private Sub btnEditAnrede_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditAnrede.MouseEnter
		lblStatus.Text = "Anreden bearbeiten"
	End Sub
	Private Sub btnEditBriefAnrede_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditBriefAnrede.MouseEnter
		lblStatus.Text = "Briefanreden bearbeiten"
	End Sub
	Private Sub btnEditOrt_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditOrt.MouseEnter
		lblStatus.Text = "Orte bearbeiten"
	End Sub
	Private Sub btnEditBanken_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditBank.MouseEnter
		lblStatus.Text = "Banken bearbeiten"
	End Sub
	''' <summary>
	''' One shared MouseLeave handler clears the status text for all five edit buttons.
	''' </summary>
	Private Sub btnEdit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditAnrede.MouseLeave, btnEditBriefAnrede.MouseLeave, btnEditBank.MouseLeave, btnEditHinweis.MouseLeave, btnEditOrt.MouseLeave
		lblStatus.Text = ""
	End Sub

	''' <summary>
	''' An empty KonditionsNr field opens the payment-terms editor with index -1. Otherwise its
	''' number is used as the index into oClsAdress.oKonditionen.
	''' </summary>
	Private Sub btnEditZahlungsKonditionen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditZahlungsKonditionen.Click
		Dim nIndex As Integer

		If txtKonditionsNr.Text = "" Then
			nIndex = -1
		Else
			nIndex = CInt(txtKonditionsNr.Text)
		End If

		Dim oFrmZahlKondEdit As New frmZahlungsKonditionenEdit()
		oFrmZahlKondEdit.oKonditionen = oClsAdress.oKonditionen
		oFrmZahlKondEdit.ZahlungsKonditionenEdit(nIndex)

		' The fields stay untouched when the field was empty and nIndex is still -1 after the
		' editor returns.
		If txtKonditionsNr.Text = "" And nIndex = -1 Then Exit Sub

		' Choosing a different terms entry than the one stored on the active address marks both
		' the address and the terms as changed. For example, stored 3 and chosen 5 sets both
		' flags. This step needs a valid nActiveAddressIndex.
		If nIndex <> oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).ZahlungsKondition Then
			oClsAdress.AddressChanged = True
			oClsAdress.bZahlungsKonditionChanged = True
		End If

		' Copies the chosen terms into the display fields. SkontoArt becomes a descriptive text,
		' and KEINE shows as empty.
		With oClsAdress.oKonditionen(nIndex)
			txtKonditionsNr.Text = .KonditionsNr.ToString
			txtSkontoPercent.Text = .Skonto.ToString
			txtSkontoTage.Text = .SkontoTage.ToString
			txtNettoTage.Text = .NettoTage.ToString

			txtZahlungsBedRechnung.Text = .SkontoText
			txtZahlungsBedAngebot.Text = .SkontoTextAngebot

			Select Case .SkontoArt
				Case bnNetAdrClient.enuKonditionsArt.KEINE
					txtSkontoArt.Text = ""
				Case bnNetAdrClient.enuKonditionsArt.TAGE
					txtSkontoArt.Text = "zahlbar in 'n' Tagen"
				Case bnNetAdrClient.enuKonditionsArt.MONATSTAG
					txtSkontoArt.Text = "zahlbar am 'n'. des Monats"
				Case bnNetAdrClient.enuKonditionsArt.WERKTAGE
					txtSkontoArt.Text = "zahlbar in 'n' Werktagen"
			End Select

			chkZahlKondMahnSperre.Checked = .MahnSperre
		End With
	End Sub

	''' <summary>
	''' Opens the special-factors dialog modally. It gets this form, the shared oSonderFaktoren
	''' collection and the active address's AdrNrGes, so an active address is required.
	''' </summary>
	Private Sub btnEditSonderFaktoren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSonderFaktoren.Click
		Dim oFrmSondFakt As New frmSonderFaktoren

		With oFrmSondFakt
			.oFrmPrivoLia = Me

			.oSonderFaktoren = oClsAdress.oSonderFaktoren
			.sAdrNrGes = oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes

			.ShowDialog()
		End With
	End Sub


	''' <summary>
	''' For a new address with bLänderKennung set, an empty country field is filled with the default
	''' country code when it gets focus.
	''' </summary>
	Private Sub txtLand_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLand.Enter
		If oClsAdress.bNew Then
			If oClsAdress.bLänderKennung And txtLand.Text = "" Then
				txtLand.Text = oClsAdress.sLänderKennung
			End If
		End If
	End Sub

	''' <summary>
	''' When a town is left with an empty postcode, FillPLZs loads the matching postcodes and
	''' returns how many it found. One match is selected at once, several move focus to the postcode
	''' box so the user can pick, and zero leaves everything unchanged. This does not run in special
	''' search.
	''' </summary>
	Private Sub cboOrt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOrt.Leave
		If cboPlz.Text = "" And Not oClsAdress.bSpecialSearch Then
			Dim nFound As Integer
			Cursor = System.Windows.Forms.Cursors.WaitCursor
			nFound = FillPLZs()

			If nFound > 0 Then
				If nFound = 1 Then
					cboPlz.SelectedIndex = 0
				Else
					cboPlz.Focus()
				End If
			End If
			Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub

	''' <summary>
	''' Lets the text box work the lock-note combo. F4 toggles its list, and Up/Down move its
	''' selection by one without going past the ends: at index 0 Up does nothing, and at the last
	''' item Down does nothing. Focus stays in the text box.
	''' </summary>
	Private Sub txtSperrVermerk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSperrVermerk.KeyDown
		Select Case e.KeyCode
			Case System.Windows.Forms.Keys.F4
				cboSperrVermerk.DroppedDown = Not cboSperrVermerk.DroppedDown
				cboSperrVermerk.Focus()
				e.Handled = True

			Case System.Windows.Forms.Keys.Up
				If cboSperrVermerk.SelectedIndex > 0 Then
					cboSperrVermerk.SelectedIndex -= 1
				End If

				txtSperrVermerk.Focus()
				e.Handled = True

			Case System.Windows.Forms.Keys.Down
				If cboSperrVermerk.SelectedIndex < cboSperrVermerk.Items.Count - 1 Then
					cboSperrVermerk.SelectedIndex += 1
				End If

				txtSperrVermerk.Focus()
				e.Handled = True

		End Select
	End Sub
    ''' <summary>
    ''' In special search, Delete clears the address-type choice so that no address type is set for
    ''' the search.
    ''' </summary>
    Private Sub cboAdressArt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboAdressArt.KeyUp
        If oClsAdress.bSpecialSearch And e.KeyCode = System.Windows.Forms.Keys.Delete Then
            cboAdressArt.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Delete resets the department to oClsAdress.nDefaultAbteilungsNr.
    ''' </summary>
    Private Sub cboAbteilung_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboAbteilung.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Delete Then
            cboAbteilung.bnAbteilungsnummer = oClsAdress.nDefaultAbteilungsNr.ToString
        End If
    End Sub

    ''' <summary>
    ''' Typing a letter or digit sets the bank index to -1, and an open list is closed.
    ''' </summary>
    Private Sub cboBank_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboBank.KeyPress
        If Char.IsLetter(e.KeyChar) Or Char.IsNumber(e.KeyChar) Then
            If cboBank.Text = "" Then
                oClsAdress.nBankIndex = -1
            Else
                oClsAdress.nBankIndex = -1
            End If

            If cboBank.DroppedDown Then
                cboBank.DroppedDown = False
                cboBank.Cursor = Cursors.IBeam
            End If

        End If
    End Sub

	''' <summary>
	''' Typing into a quick-contact field with no contact selected first creates a new contact
	''' through KontaktNew, then selects the combo's last entry. txtKontakt2 and txtKontakt3 follow
	''' the same pattern.
	''' </summary>
	Private Sub txtKontakt1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKontakt1.KeyDown
		If bNoEvents Then Exit Sub

		If oClsAdress.bSpecialSearch Then Exit Sub

		If C1cboKontakt1.SelectedIndex = -1 Then
			oClsAdress.KontaktNew()
			C1cboKontakt1.SelectedIndex = C1cboKontakt1.ListCount - 1
		End If
	End Sub

	Private Sub txtKontakt2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKontakt2.KeyDown
		If bNoEvents Then Exit Sub

		If oClsAdress.bSpecialSearch Then Exit Sub

		If C1cboKontakt2.SelectedIndex = -1 Then
			oClsAdress.KontaktNew()
			C1cboKontakt2.SelectedIndex = C1cboKontakt2.ListCount - 1
		End If
	End Sub

	Private Sub txtKontakt3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKontakt3.KeyDown
		If bNoEvents Then Exit Sub

		' Tab or Enter jumps to the VAT id field and suppresses the key. This is checked before
		' the special-search exit, so it also works while searching.
		If e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter Then
			txtUstId.Focus()
			e.Handled = True
			e.SuppressKeyPress = True
		End If


		If oClsAdress.bSpecialSearch Then Exit Sub

		If C1cboKontakt3.SelectedIndex = -1 Then
			oClsAdress.KontaktNew()
            C1cboKontakt3.SelectedIndex = C1cboKontakt3.ListCount - 1
        End If
    End Sub

	''' <summary>
	''' Mirrors the text into the grid row whose Index cell equals the combo's SelectedIndex. For
	''' example, index 2 finds the row holding "2", searching from row 1 with a case-sensitive full
	''' match and no wrap. The address is marked as changed even when no contact is selected.
	''' </summary>
	Private Sub txtKontakt1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKontakt1.TextChanged
		If bNoEvents Then Exit Sub

		If C1cboKontakt1.SelectedIndex > -1 Then
			With C1fgKontakte
				.SetData(.FindRow(C1cboKontakt1.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index, txtKontakt1.Text)
			End With
		End If

		oClsAdress.AddressChanged = True
	End Sub

	Private Sub txtKontakt2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKontakt2.TextChanged
		If bNoEvents Then Exit Sub

		If C1cboKontakt2.SelectedIndex > -1 Then
			With C1fgKontakte
				.SetData(.FindRow(C1cboKontakt2.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index, txtKontakt2.Text)
			End With
		End If

		oClsAdress.AddressChanged = True
	End Sub

	Private Sub txtKontakt3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKontakt3.TextChanged
		If bNoEvents Then Exit Sub

		If C1cboKontakt3.SelectedIndex > -1 Then
			With C1fgKontakte
				.SetData(.FindRow(C1cboKontakt3.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index, txtKontakt3.Text)
			End With
		End If

		oClsAdress.AddressChanged = True
	End Sub

	''' <summary>
	''' While a cell is being edited the text comes from the editor, with line breaks removed so the
	''' contact stays on one line. Otherwise it comes from the cell. The text is cleaned before the
	''' special-search exit.
	''' </summary>
	Private Sub C1fgKontakte_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgKontakte.ChangeEdit
		If bNoEvents Then Exit Sub

		Dim sText As String

		If C1fgKontakte.Editor Is Nothing Then
			Dim oData As Object = C1fgKontakte.GetData(C1fgKontakte.Row, C1fgKontakte.Col)
			sText = CStr(oData)
		Else
			C1fgKontakte.Editor.Text = C1fgKontakte.Editor.Text.Replace(vbCrLf, "")
			sText = C1fgKontakte.Editor.Text
		End If

		If oClsAdress.bSpecialSearch Then Exit Sub
		oClsAdress.AddressChanged = True

		With C1fgKontakte
			Select Case .Col
				' A renamed contact updates its item in all three combos at the position given by
				' the row's Index cell. Each combo's selection is saved and set back around the
				' update, and the tooltips are refreshed from the new text.
				Case .Cols("Name").Index

					Dim nIndex As Integer = C1cboKontakt1.SelectedIndex
					C1cboKontakt1.SetAddItemData(CInt(.GetData(.Row, .Cols("Index").Index)), 0, sText)
					C1cboKontakt1.SelectedIndex = nIndex
					C1cboKontakt1.Refresh()

					nIndex = C1cboKontakt2.SelectedIndex
					C1cboKontakt2.SetAddItemData(CInt(.GetData(.Row, .Cols("Index").Index)), 0, sText)
					C1cboKontakt2.SelectedIndex = nIndex
					C1cboKontakt2.Refresh()

					nIndex = C1cboKontakt3.SelectedIndex
					C1cboKontakt3.SetAddItemData(CInt(.GetData(.Row, .Cols("Index").Index)), 0, sText)
					C1cboKontakt3.SelectedIndex = nIndex
					C1cboKontakt3.Refresh()

					C1cboKontakt1.ToolTip = C1cboKontakt1.Text
					C1cboKontakt2.ToolTip = C1cboKontakt2.Text
					C1cboKontakt3.ToolTip = C1cboKontakt3.Text

				' A changed contact value is pushed into whichever quick-contact text boxes
				' currently show that contact.
				Case .Cols("Kontakt").Index
					If C1cboKontakt1.SelectedIndex = CInt(.GetData(.Row, .Cols("Index").Index)) Then
						txtKontakt1.Text = sText
					End If

					If C1cboKontakt2.SelectedIndex = CInt(.GetData(.Row, .Cols("Index").Index)) Then
						txtKontakt2.Text = sText
					End If

					If C1cboKontakt3.SelectedIndex = CInt(.GetData(.Row, .Cols("Index").Index)) Then
						txtKontakt3.Text = sText
					End If
			End Select
		End With
	End Sub

	''' <summary>
	''' An empty credit limit becomes 0, and a numeric one is reformatted as currency in the current
	''' culture.
	''' </summary>
	Private Sub txtKreditLimit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKreditLimit.Leave
		If txtKreditLimit.Text = "" Then txtKreditLimit.Text = "0"
		If IsNumeric(txtKreditLimit.Text) Then
			txtKreditLimit.Text = Format(CDbl(txtKreditLimit.Text), "c")
		End If
	End Sub

	''' <summary>
	''' A non-numeric credit limit shows a warning and cancels leaving the field. In special search
	''' an empty field is accepted.
	''' </summary>
	Private Sub txtKreditLimit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKreditLimit.Validating
		If oClsAdress.bSpecialSearch And txtKreditLimit.Text = "" Then Exit Sub

		If Not IsNumeric(txtKreditLimit.Text) Then
			MessageBox.Show("Bitte geben sie eine gültige Zahl für das Kreditlimit ein!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			e.Cancel = True
		End If
	End Sub

#Region " Nachlässe "
	''' <summary>
	''' Key presses are passed to the shared C1FlexGrid_NewRow helper. The last argument says
	''' whether they come from the cell editor (True) or from the grid itself (False).
	''' </summary>
	Private Sub C1fgNachlässe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1fgNachlässe.KeyDown
		If bNoEvents Then Exit Sub
		C1FlexGrid_NewRow(C1fgNachlässe, e.KeyCode, False)
	End Sub

	Private Sub C1fgNachlässe_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles C1fgNachlässe.KeyDownEdit
		If bNoEvents Then Exit Sub
		C1FlexGrid_NewRow(C1fgNachlässe, e.KeyCode, True)
	End Sub

	''' <summary>
	''' The RabattGruppe button calls RabattGruppeGet only on a data row where both Katalog and
	''' RabattGruppe are still empty.
	''' </summary>
	Private Sub C1fgNachlässe_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgNachlässe.CellButtonClick
		With C1fgNachlässe
			If e.Row > 0 And e.Col = .Cols("RabattGruppe").Index Then
				If .GetData(e.Row, .Cols("Katalog").Index).ToString = "" And .GetData(e.Row, .Cols("RabattGruppe").Index).ToString = "" Then
					oClsAdress.RabattGruppeGet()
				End If
			End If
		End With
	End Sub

	''' <summary>
	''' ChangeEdit and CellChanged both mark the discounts and the address as changed, so typing and
	''' committed values are both caught.
	''' </summary>
	Private Sub C1fgNachlässe_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgNachlässe.ChangeEdit
		If bNoEvents Then Exit Sub
		oClsAdress.AddressChanged = True
		oClsAdress.bNachlässeChanged = True
	End Sub

	Private Sub C1fgNachlässe_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgNachlässe.CellChanged
		If bNoEvents Then Exit Sub
		oClsAdress.bNachlässeChanged = True
		oClsAdress.AddressChanged = True
	End Sub

	''' <summary>
	''' A right-click first makes the clicked row the current one, so that the popup menu acts on
	''' that row.
	''' </summary>
	Private Sub C1fgNachlässe_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1fgNachlässe.MouseUp
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			Dim oHitTestInfo As C1.Win.C1FlexGrid.HitTestInfo

			oHitTestInfo = C1fgNachlässe.HitTest(e.X, e.Y)

			If oHitTestInfo.Row > 0 Then
				C1fgNachlässe.Row = oHitTestInfo.Row
				bNoEvents = False
				mnuPopUp.Show(C1fgNachlässe, New System.Drawing.Point(e.X, e.Y))
			End If
		End If
	End Sub

	Private Sub txtGenerellerNachlass_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenerellerNachlass.Leave
		If bNoEvents Then Exit Sub

		' An empty general discount is set to "0,0", with a comma as the decimal separator.
		If txtGenerellerNachlass.Text.Length = 0 Then
			txtGenerellerNachlass.Text = "0,0"
		End If
	End Sub

	Private Sub txtGenerellerNachlass_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenerellerNachlass.TextChanged
		If bNoEvents Then Exit Sub
		oClsAdress.bGenerellerNachlassChanged = True
		oClsAdress.AddressChanged = True
	End Sub
#End Region

	Private Sub C1fgSonderPreise_CellChanged(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgSonderPreise.CellChanged
		If bNoEvents Then Exit Sub
		oClsAdress.AddressChanged = True
		oClsAdress.bSonderPreiseChanged = True
	End Sub

	Private Sub C1fgSonderPreise_ChangeEdit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1fgSonderPreise.ChangeEdit
		If bNoEvents Then Exit Sub
		oClsAdress.AddressChanged = True
		oClsAdress.bSonderPreiseChanged = True
	End Sub

	''' <summary>
	''' Unlike the discount grid, these key handlers are not blocked by bNoEvents and always pass
	''' False for the editor flag. Delete is marked as handled after the helper runs, so the grid
	''' does not act on it itself.
	''' </summary>
	Private Sub C1fgSonderPreise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1fgSonderPreise.KeyDown
		C1FlexGrid_NewRow(C1fgSonderPreise, e.KeyCode, False)

		If e.KeyCode = Keys.Delete Then
			e.Handled = True
		End If
	End Sub

	Private Sub C1fgSonderPreise_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles C1fgSonderPreise.KeyDownEdit
		C1FlexGrid_NewRow(C1fgSonderPreise, e.KeyCode, False)

		If e.KeyCode = Keys.Delete Then
			e.Handled = True
		End If
	End Sub

	Private Sub C1fgSonderPreise_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles C1fgSonderPreise.BeforeRowColChange

	End Sub

End Class
