' Routes the address form's button, menu and key events to the shared oClsAdress object, which
' holds the address list, the active index and the change flags. Every button click goes through
' Control_Click. It first guards unsaved new or changed addresses and missing selections, then
' dispatches on the sender's Name. Menu items reuse that path by passing the matching button as
' sender, so they get the same guards. Key handlers turn Enter and Tab into focus moves through
' the tab order. The IBAN handlers limit pasting and check the length when the field is left.
Partial Friend Class frmPrivoLia
	Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm
#Region " Window Events "
	Private Sub Control_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click, _
																						btnSearchSpecial.Click, _
																						btnOpListe.Click, _
																						btnTermine.Click, _
																						btnSave.Click, _
																						btnInfoText.Click, _
																						btnGeschichte.Click, _
																						btnArchiv.Click, _
																						btnReport.Click, _
																						btnErBuch.Click, _
																						btnArtikelStatistik.Click, _
																						btnCopy.Click, _
																						btnDel.Click, _
																						btnOk.Click, _
																						btnPrint.Click, _
																						btnClose.Click, _
																						btnExport.Click, _
																						btnKontakt1.Click, _
																						btnKontakt2.Click, _
																						btnKontakt3.Click, _
																						btnWord.Click, _
																						btnTextBausteineEdit.Click, _
																						btnEditAnrede.Click, _
																						btnEditBriefAnrede.Click, _
																						btnEditOrt.Click, _
																						btnEditBank.Click, _
																						btnMoveFirst.Click, _
																						btnMovePrevious.Click, _
																						btnMoveNext.Click, _
																						btnMoveLast.Click
		' While bNoEvents is set, clicks do nothing at all, not even the unsaved-address prompts
		' below.
		If Me.bNoEvents = True Then Exit Sub

		' A new address that has not been saved blocks every button except Save and Delete. Yes
		' saves it and No deletes it through AddressDel(False). If either call returns False, or
		' the user picks Cancel, the click is dropped. Otherwise the clicked action still runs
		' below.
		If Me.oClsAdress.bNew = True Then
			If CType(sender, System.Windows.Forms.Control).Name <> Me.btnSave.Name And _
				CType(sender, System.Windows.Forms.Control).Name <> Me.btnDel.Name Then
				Select Case MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & Constants.vbCrLf & _
																		"Soll die Adresse jetzt angelegt werden?", modMain.APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
					Case DialogResult.Yes
						If Me.oClsAdress.AddressSave = False Then Exit Sub
					Case DialogResult.No
						If Me.oClsAdress.AddressDel(False) = False Then Exit Sub
					Case DialogResult.Cancel
						Exit Sub
				End Select
			End If
		Else
			' An index of -1 means no address is selected. The buttons listed here need one, so
			' they warn, focus the search box and stop. New, search, print, close, export, the
			' edit dialogs and the move buttons fall through.
			If Me.oClsAdress.nActiveAddressIndex = -1 Then
				Select Case CType(sender, System.Windows.Forms.Control).Name
					Case Me.btnWord.Name, _
								Me.btnTextBausteineEdit.Name, _
								Me.btnKontakt1.Name, _
								Me.btnKontakt2.Name, _
								Me.btnKontakt3.Name, _
								Me.btnOk.Name, _
								Me.btnCopy.Name, _
								Me.btnSave.Name, _
								Me.btnDel.Name, _
								Me.btnInfoText.Name, _
								Me.btnGeschichte.Name, _
								Me.btnArchiv.Name, _
								Me.btnOpListe.Name, _
								Me.btnTermine.Name, _
								Me.btnArtikelStatistik.Name, _
								Me.btnReport.Name
						MessageBox.Show("Es ist keine Adresse ausgewählt." & Constants.vbCrLf & "Bitte wählen Sie eine Adresse aus oder legen Sie eine neue Adresse an!", modMain.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
						Me.txtSuche.Focus()
						Exit Sub
					Case Me.btnErBuch.Name
						MessageBox.Show("Es ist keine Adresse ausgewählt." & Constants.vbCrLf & "Bitte wählen Sie eine Adresse aus oder legen Sie eine neue Adresse an!", modMain.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
						Me.txtSuche.Focus()
						Exit Sub
				End Select
			Else
				' With an address selected, any button other than Save first checks for unsaved
				' edits. This happens only if the list exists, AddressChanged is set and the user
				' rights exceed 1. With rights of 1 or less, the flags stay set and the action
				' proceeds silently.
				If CType(sender, System.Windows.Forms.Control).Name <> Me.btnSave.Name Then
					If Me.oClsAdress.oAdressen Is Nothing = False Then
						If Me.oClsAdress.AddressChanged = True Then
							If Me.oClsAdress.nUserRights > 1 Then
								' The user is asked only when the Save button has both logic and
								' rights. Otherwise the edits are discarded without a prompt, as
								' in the Else branch.
								If Me.btnSave.bnLogikVorhanden = True And Me.btnSave.bnRechtVorhanden = True Then
									Select Case MessageBox.Show("Die aktuelle Adresse wurde geändert!" & Constants.vbCrLf & _
																							"Sollen die Änderungen jetzt gespeichert werden?", modMain.APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
										Case DialogResult.Yes
											If Me.oClsAdress.AddressSave = False Then Exit Sub
										Case DialogResult.No
											' Discarding clears all six change flags, then reloads
											' the active address from oAdressen to undo the edits
											' on screen. The reload is skipped when closing,
											' because the form is going away. A failed reload
											' cancels the click.
											Me.oClsAdress.AddressChanged = False
											Me.oClsAdress.bGenerellerNachlassChanged = False
											Me.oClsAdress.bNachlässeChanged = False
											Me.oClsAdress.bSonderPreiseChanged = False
											Me.oClsAdress.bZahlungsKonditionChanged = False
											Me.oClsAdress.bSonderFaktorChanged = False

											If CType(sender, System.Windows.Forms.Control).Name <> Me.btnClose.Name Then
												If Me.oClsAdress.AddressShow(Me.oClsAdress.oAdressen, Me.oClsAdress.nActiveAddressIndex, False) = False Then Exit Sub
											End If

										Case DialogResult.Cancel
											Exit Sub
									End Select
								Else
									Me.oClsAdress.AddressChanged = False
									Me.oClsAdress.bGenerellerNachlassChanged = False
									Me.oClsAdress.bNachlässeChanged = False
									Me.oClsAdress.bSonderPreiseChanged = False
									Me.oClsAdress.bZahlungsKonditionChanged = False
									Me.oClsAdress.bSonderFaktorChanged = False

									If CType(sender, System.Windows.Forms.Control).Name <> Me.btnClose.Name Then
										If Me.oClsAdress.AddressShow(Me.oClsAdress.oAdressen, Me.oClsAdress.nActiveAddressIndex, False) = False Then Exit Sub
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If

		' Dispatch compares control names, so each handled button needs a distinct Name. The
		' handlers reached here that index oAdressen with nActiveAddressIndex rely on the -1 guard
		' above having stopped them.
		Select Case CType(sender, System.Windows.Forms.Control).Name
			Case Me.btnWord.Name
				' WinWord
				Me.oClsAdress.ShowWord(Me.oClsAdress.oAdressen(Me.oClsAdress.nActiveAddressIndex).AdrNrGes)
			Case Me.btnTextBausteineEdit.Name
				' Textbausteine
				Me.oClsAdress.ShowTextBausteine()
			Case Me.btnEditAnrede.Name
				' Edit Anrede
				If Me.oClsAdress.nUserRights > 1 Then
					' The edit dialogs open only for rights above 1 and share this form's
					' oClsAdress. The wait cursor stays until the modal dialog closes.
					Me.Cursor = Cursors.WaitCursor
					Dim oFrmEdit As New frmEdit(frmEdit.enuEditIndex.editAnreden)
					oFrmEdit.oClsAdress = Me.oClsAdress
					oFrmEdit.ShowDialog()
					Me.Cursor = Cursors.Default
				End If
			Case Me.btnEditBriefAnrede.Name
				' Edit BriefAnrede
				If Me.oClsAdress.nUserRights > 1 Then
					Me.Cursor = Cursors.WaitCursor
					Dim oFrmEdit As New frmEdit(frmEdit.enuEditIndex.editBriefAnreden)
					oFrmEdit.oClsAdress = Me.oClsAdress
					oFrmEdit.ShowDialog()
					Me.Cursor = Cursors.Default
				End If
			Case Me.btnEditOrt.Name
				' Edit Ort
				If Me.oClsAdress.nUserRights > 1 Then
					Me.Cursor = Cursors.WaitCursor
					Dim oFrmEdit As New frmEdit(frmEdit.enuEditIndex.editOrte)
					oFrmEdit.oClsAdress = Me.oClsAdress
					oFrmEdit.ShowDialog()
					Me.Cursor = Cursors.Default
				End If
			Case Me.btnEditBank.Name
				' Edit Bank
				If Me.oClsAdress.nUserRights > 1 Then
					Me.Cursor = Cursors.WaitCursor
					Dim oFrmEdit As New frmEdit(frmEdit.enuEditIndex.editBanken)
					oFrmEdit.oClsAdress = Me.oClsAdress
					oFrmEdit.ShowDialog()
					Me.Cursor = Cursors.Default
				End If

			Case Me.btnKontakt1.Name
				' A combo index of -1 means no contact is chosen, and nothing happens. Otherwise
				' the grid is searched from row 1 in its "Index" column for the selected position
				' as text; picking the third entry searches "2". That row's Kontakt text and its
				' KontaktArt, cast to enuKontakte, go to CallAddress. The row lookup is done once
				' per value.
				If Me.C1cboKontakt1.SelectedIndex > -1 Then
					With C1fgKontakte
						Me.oClsAdress.CallAddress(.GetData(.FindRow(Me.C1cboKontakt1.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index).ToString, _
																			CType(.GetData(.FindRow(Me.C1cboKontakt1.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("KontaktArt").Index), _
																			clsAdress.enuKontakte))
					End With
				End If
			Case Me.btnKontakt2.Name
				If Me.C1cboKontakt2.SelectedIndex > -1 Then
					With C1fgKontakte
						Me.oClsAdress.CallAddress(.GetData(.FindRow(Me.C1cboKontakt2.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index).ToString, _
																			CType(.GetData(.FindRow(Me.C1cboKontakt2.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("KontaktArt").Index), _
																			clsAdress.enuKontakte))
					End With
				End If
			Case Me.btnKontakt3.Name
				If Me.C1cboKontakt3.SelectedIndex > -1 Then
					With C1fgKontakte
						Me.oClsAdress.CallAddress(.GetData(.FindRow(Me.C1cboKontakt3.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index).ToString, _
																			CType(.GetData(.FindRow(Me.C1cboKontakt3.SelectedIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("KontaktArt").Index), _
																			clsAdress.enuKontakte))
					End With
				End If
			Case Me.btnClose.Name
				Me.Close()
			Case Me.btnOk.Name
				' This repeats the selection check, because the guard above does not cover the
				' case where a new address was just saved or deleted.
				If Me.oClsAdress.nActiveAddressIndex = -1 Then
					MessageBox.Show("Bitte wählen Sie eine Adresse aus.", modMain.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Me.txtSuche.Focus()
					Exit Sub
				Else
					' A locked address cannot be taken over, whatever the credit state.
					If Me.oClsAdress.oAdressen(Me.oClsAdress.nActiveAddressIndex).SperrVermerk = ALVEDOR.Adressverwaltung.bnNETAdrSrv.enuSperrvermerk.Gesperrt Then
						MessageBox.Show("Die Adresse wurde gesperrt!" & Constants.vbCrLf & "Sie haben nicht die erforderlichen Rechte, um diese Adresse zu übernehmen.", modMain.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
						Exit Sub
					End If

					Dim antwort As DialogResult
					' The credit-limit box's back colour carries the credit state. Yellow means
					' the limit has been reached, and the user may confirm. Red means it has been
					' exceeded, and only a user with bSetKreditLimit may confirm; everyone else is
					' stopped. Any other colour counts as Yes.
					If Me.txtKreditLimit.BackColor.Equals(Color.Yellow) Then
						antwort = MessageBox.Show("Das Kreditlimit wurde erreicht!" & Constants.vbCrLf & "Soll die Adresse trotzdem übernommen werden?", modMain.APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
					ElseIf Me.txtKreditLimit.BackColor.Equals(Color.Red) Then
						If Me.bSetKreditLimit = True Then
							antwort = MessageBox.Show("Das Kreditlimit wurde überschritten!" & Constants.vbCrLf & "Soll die Adresse trotzdem übernommen werden?", modMain.APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
						Else
							MessageBox.Show("Das Kreditlimit wurde überschritten!" & Constants.vbCrLf & "Sie haben nicht die erforderlichen Rechte, um diese Adresse zu übernehmen.", modMain.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
							Exit Sub
						End If
					Else
						antwort = DialogResult.Yes
					End If

					If antwort = DialogResult.Yes Then
						' The address database is opened only for this update. It records the user
						' ID and the current time as the last access, then the connection is
						' disposed and the module field cleared.
						modSQL.dbOpenAdress(Me.oClsAdress.oFilePath.GetDBPfad())
						modSQL.UpdateLetzterZugriff(Me.oClsAdress.oAdressen(Me.oClsAdress.nActiveAddressIndex).AdrNrGes, Common.bnNETBasis.clsBnNETInit.BenutzerID, Now.ToString)
						modSQL.dbAdressen.Dispose()
						modSQL.dbAdressen = Nothing
						' Three events hand the chosen address to listeners: its number, the
						' address object, and the object together with _ansprechpartner.
						RaiseEvent Uebernahme(Me.oClsAdress.oAdressen(Me.oClsAdress.nActiveAddressIndex).AdrNrGes)
						RaiseEvent UebernahmeObjekt(Me.oClsAdress.oAdressen(Me.oClsAdress.nActiveAddressIndex))
						RaiseEvent UebernahmeAnsprechpartner(Me.oClsAdress.oAdressen(Me.oClsAdress.nActiveAddressIndex), Me._ansprechpartner)
						' DialogResult is set after the events (Mono closes a modal form as soon as it is set)
						' and before Close, so a modal caller reads OK.
						Me.DialogResult = DialogResult.OK
						Me.Close()
					End If
				End If

			Case Me.btnNew.Name
				Me.oClsAdress.AddressNew(True, True)
			Case Me.btnCopy.Name
				Me.oClsAdress.AddressCopy()

			Case Me.btnSave.Name
				Me.oClsAdress.AddressSave()
			Case Me.btnDel.Name
				Me.oClsAdress.AddressDel(False)

			Case Me.btnPrint.Name
				Me.oClsAdress.AddressPrint()
			Case Me.btnSearchSpecial.Name
				Me.oClsAdress.SpecialSearchOnOff(clsAdress.enuSearchOnOff.SearchOn)
			Case Me.btnInfoText.Name
				Me.oClsAdress.ShowInfoText()
			Case Me.btnTermine.Name
				Me.oClsAdress.ShowTermine(Me.oClsAdress.oAdressen(Me.oClsAdress.nActiveAddressIndex).AdrNrGes)
			Case Me.btnGeschichte.Name
				' History and article statistics only enable a timer rather than calling directly.
				' Whatever the timer's Tick handler does therefore runs after this click handler
				' has returned.
				Me.tmrShowGeschichte.Enabled = True
			Case Me.btnArchiv.Name
				Me.oClsAdress.ShowArchiv()
			Case Me.btnErBuch.Name
				Me.oClsAdress.ShowERBuch()
			Case Me.btnArtikelStatistik.Name
				Me.tmrShowArtikelStatistik.Enabled = True

			Case Me.btnReport.Name
				Me.oClsAdress.ShowReport()
			Case Me.btnExport.Name
				Me.oClsAdress.AddressExport()

			Case Me.btnMoveFirst.Name
				Me.oClsAdress.AddressMove(clsAdress.enuMoveType.MoveFirst)
			Case Me.btnMovePrevious.Name
				Me.oClsAdress.AddressMove(clsAdress.enuMoveType.MovePrevious)
			Case Me.btnMoveNext.Name
				Me.oClsAdress.AddressMove(clsAdress.enuMoveType.MoveNext)
			Case Me.btnMoveLast.Name
				Me.oClsAdress.AddressMove(clsAdress.enuMoveType.MoveLast)

			Case Me.btnOpListe.Name
				Me.oClsAdress.OpListe()
		End Select
	End Sub

	''' <summary>
	''' Most menu items call Control_Click with the matching button, so they get its unsaved-change
	''' and selection guards. Close, clipboard export and text search act directly and skip those
	''' guards. Menu Close in particular closes without the prompt that btnClose goes through.
	''' </summary>
	Private Sub MainMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileClose.Click, _
																				mnuFileDel.Click, _
																				mnuFileNew.Click, _
																				mnuFilePrint.Click, _
																				mnuFileSave.Click, _
																				mnuEditClipboard.Click, _
																				mnuEditCopy.Click, _
																				mnuEditSearchSpecial.Click, _
																				mnuEditTextrecherche.Click, _
																				mnuHelpHelp.Click, _
																				mnuHelpInfo.Click
		Select Case CType(sender, System.Windows.Forms.ToolStripMenuItem).Name
			Case Me.mnuFileNew.Name
				Me.Control_Click(Me.btnNew, e)
			Case Me.mnuFileDel.Name
				Me.Control_Click(Me.btnDel, e)
			Case Me.mnuFileSave.Name
				Me.Control_Click(Me.btnSave, e)
			Case Me.mnuFilePrint.Name
				Me.Control_Click(Me.btnPrint, e)
			Case Me.mnuFileClose.Name
				Me.Close()

			Case Me.mnuEditClipboard.Name
				Me.oClsAdress.Export2ClipBoard()
			Case Me.mnuEditCopy.Name
				Me.Control_Click(Me.btnCopy, e)
			Case Me.mnuEditSearchSpecial.Name
				Me.Control_Click(Me.btnSearchSpecial, e)
			Case Me.mnuEditTextrecherche.Name
				Me.oClsAdress.TextRecherche()

			Case Me.mnuHelpHelp.Name
				ShowHelp()
			Case Me.mnuHelpInfo.Name
				Dim oAssemblyInfo As New Common.bnNETBasis.clsBnNETAssemblyInfo
				' The info dialog is built from the executing assembly's metadata.
				oAssemblyInfo.ShowAssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly, "Erika Beispiel")
		End Select
	End Sub
#End Region


	Private Sub txtKontakt3_PreviewKeyDown(ByVal sender As Object, ByVal e As _
							System.Windows.Forms.PreviewKeyDownEventArgs) _
							Handles txtKontakt3.PreviewKeyDown
		' Tab and Enter are marked as input keys so that txtKontakt3 receives them in its key
		' events instead of the form using them for navigation.
		If e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter Then _
			e.IsInputKey = True
	End Sub

#Region " Key-Events "
	Private Sub Control_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
	Handles	chkMahnSperre.KeyPress, _
					chkMwStPflicht.KeyPress, _
					C1cboKontakt1.KeyPress, _
					C1cboKontakt2.KeyPress, _
					C1cboKontakt3.KeyPress, _
					cboAbteilung.KeyPress, _
					txtBIC.KeyPress, _
					txtDebitKreditNr.KeyPress, _
					txtEigeneKdNr.KeyPress, _
					txtKontakt1.KeyPress, _
					txtKontakt2.KeyPress, _
					txtKreditLimit.KeyPress, _
					txtKST.KeyPress, _
					txtLand.KeyPress, _
					txtName.KeyPress, _
					txtSperrVermerk.KeyPress, _
					txtStrassePostfach.KeyPress, _
					txtUstId.KeyPress, _
					txtVorname.KeyPress, _
					cboStrassePostfach.KeyPress

		' KeyChar 13 equals the numeric value of Keys.Enter. Enter is swallowed and focus moves to
		' the next tab stop, forward and including nested controls, wrapping after the last one.
		If Asc(e.KeyChar) = Keys.Enter Then e.Handled = True : Me.SelectNextControl(CType(sender, Windows.Forms.Control), True, True, True, True)
	End Sub

	Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
	Handles	cboAdressArt.KeyDown, _
					cboAnrede.KeyDown, _
					cboBank.KeyDown, _
					cboBriefAnrede.KeyDown, _
					cboOrt.KeyDown, _
					cboPlz.KeyDown, _
					cboSelekt1.KeyDown, _
					cboSelekt2.KeyDown, _
					rtfHinweis.KeyDown

		' In the note field, only a plain Enter moves focus, so Ctrl+Enter still reaches the rich
		' text box. In the other controls every Enter moves on. SuppressKeyPress stops the key
		' from reaching the control as a character.
		If CType(sender, Windows.Forms.Control).Name = Me.rtfHinweis.Name Then
			If e.KeyCode = Keys.Enter And Not e.Control Then e.Handled = True : e.SuppressKeyPress = True : Me.SelectNextControl(CType(sender, Windows.Forms.Control), True, True, True, True)
		Else
			If e.KeyCode = Keys.Enter Then e.Handled = True : e.SuppressKeyPress = True : Me.SelectNextControl(CType(sender, Windows.Forms.Control), True, True, True, True)
		End If
	End Sub

	Private Sub txtZusatz_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtZusatz.KeyDown
		' Tab or Enter in the address suffix jumps straight to the street/PO box combo rather than
		' following the tab order, and the key is suppressed.
		If e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter And Not e.Control Then
			Me.cboStrassePostfach.Focus()
			e.Handled = True : e.SuppressKeyPress = True
		End If
	End Sub

	Private Sub rtfHinweis_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfHinweis.TabIndexChanged

	End Sub

	Private Sub txtIBAN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIBAN.KeyDown
		' On Ctrl+V, clipboard text of at least two characters replaces the field with just its
		' first two characters, which are then selected. Shorter clipboard text leaves the field
		' untouched.
		If e.KeyCode = Keys.V And e.Control Then
			If Not System.Windows.Forms.Clipboard.GetText.Length < 2 Then
				Me.txtIBAN.Text = Microsoft.VisualBasic.Left(System.Windows.Forms.Clipboard.GetText, 2)
				Me.txtIBAN.SelectAll()
			End If
		End If
	End Sub

	Private Sub txtIBAN_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIBAN.Leave
		' A blank IBAN is accepted. Otherwise trimmed text shorter than the mask length minus one
		' triggers a warning and focus returns; with a 30-character mask, anything under 29
		' characters warns.
		If Not Me.txtIBAN.Text.Trim = "" Then
			If Me.txtIBAN.Text.Trim.Length < (Me.txtIBAN.Mask.Length - 1) Then
				MessageBox.Show("Bitte geben Sie die IBAN vollständig ein.", modMain.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Me.txtIBAN.Focus()
			End If
		End If
		' Bank data is completed from the trimmed IBAN every time the field is left, including
		' right after the incomplete-entry warning.
		Me.oClsAdress.BankdatenErgänzen(Me.txtIBAN.Text.Trim)
	End Sub
#End Region


End Class
