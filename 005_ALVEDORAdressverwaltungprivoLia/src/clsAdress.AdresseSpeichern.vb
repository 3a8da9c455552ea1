' Saves the address that is being edited on the form. First it checks the form input. Then it
' copies the street or PO box fields into tAnschrift and creates any place, selection, bank or
' user-field entry that does not exist yet. Next it adds or updates the address, and then stores
' the contact grid rows, the three main contacts, discounts, special prices, payment terms and the
' special factor. The order matters: new place and bank IDs must exist before AddressAdd or
' AddressUpdate runs, and the address must be saved before its contacts. The variable sc names the
' current step so the Catch block can report where a failure happened.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Classes

Partial Friend Class clsAdress
	Implements IDisposable

#Region " Class Varibales "

#End Region

#Region " Methods "

	''' <summary>
	''' Returns True only if every check and every save step succeeds. The first failure returns
	''' False right away, and steps that have already written data are not undone here.
	''' </summary>
	Friend Function AddressSave() As Boolean
		' Stays empty during validation, so an exception there is logged with an empty step name.
		Dim sc As String = ""
		Try

			' Textfelder Adressierung überprüfen
			If oFrmPrivoLia.txtAdrNrA.Text.Trim = "" Then
				' Validation failures return before the wait cursor is set and move the focus to
				' the field that needs fixing.
				MessageBox.Show("Die Adresse kann nicht gespeichert werden!" & vbCrLf & "Es wurde kein Adresskürzel eingegeben.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				oFrmPrivoLia.txtAdrNrA.Focus()
				Return False
			End If

			' Textfelder Adressierung überprüfen
			If oFrmPrivoLia.txtAdrNrA.Text.Trim.Contains("'") Then
				' The apostrophe check looks at the trimmed abbreviation, so a quote anywhere
				' inside it rejects the save.
				MessageBox.Show("Die Adresse kann nicht gespeichert werden!" & vbCrLf & "Das Adresskürzel darf kein Hochkomma enthalten.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				oFrmPrivoLia.txtAdrNrA.Focus()
				Return False
			End If

			' Bank Gültigkeit überprüfen:
			If Not oFrmPrivoLia.txtBIC.Text.Trim = "" Then 'Name muss vorhanden sein wenn BIC vorhanden ist
				' A bank name is required only when a BIC is entered; a bank name without a BIC is
				' accepted.
				If oFrmPrivoLia.cboBank.Text.Trim = "" Then
					MessageBox.Show("Bitte geben Sie den Namen der Bank ein.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					oFrmPrivoLia.cboBank.Focus()
					Return False
				End If
			End If

			' IBAN überprüfen
			If Not oFrmPrivoLia.txtIBAN.Text.Trim = "" Then
				' The trimmed IBAN must be at most one character shorter than its input mask. For
				' example, a 30-character mask needs at least 29 characters. CheckIBAN is called
				' only when the text is long enough, and when it fails this method shows no
				' message or focus change of its own.
				If oFrmPrivoLia.txtIBAN.Text.Trim.Length < oFrmPrivoLia.txtIBAN.Mask.Length - 1 Then
					MessageBox.Show("Bitte geben Sie die IBAN vollständig ein.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					oFrmPrivoLia.txtIBAN.Focus()
					Return False
				ElseIf Not CheckIBAN(oFrmPrivoLia.txtIBAN.Text) Then
					Return False
				End If
			End If

			' Rechnungsmail überprüfen
			If Not oFrmPrivoLia.txtRechnungsMail.Text.Trim = "" Then
				' The mail check gets the trimmed text and runs only when the field is not empty.
				If Not isEmail(oFrmPrivoLia.txtRechnungsMail.Text.Trim) Then
					MessageBox.Show("Bitte geben Sie eine gültige Mailadresse für den Rechnungsversand ein.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					oFrmPrivoLia.txtRechnungsMail.Focus()
					Return False
				End If
			End If

			'Rechnungsadressinhalt überprüfen
			If CheckDebitKreditNr(oFrmPrivoLia.txtDebitKreditNr.Text, oFrmPrivoLia.cboAdressArt.SelectedIndex) = False Then Return False

			' Pflichtfeldüberprüfung
            If Not oFrmPrivoLia.PflichtFelderGefüllt() Then
                ' Marks the empty required fields. The Else branch clears the marks left over from
                ' an earlier failed attempt.
                oFrmPrivoLia.NichtGefülltePflichtfelder()
                MessageBox.Show("Bitte geben Sie in die markierten Pflichtfelder einen Wert ein.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            Else
                oFrmPrivoLia.PflichtFelderZurücksetzen()
            End If


            ' Cursor anzeigen
            oFrmPrivoLia.Cursor = Cursors.WaitCursor

			' Anschrift aus Textfeldern übernehmen
			sc = "Anschrift aus Textfeldern übernehmen"
			' The combo's SelectedIndex picks the tAnschrift slot: 0 is the street address and 1
			' is the PO box, as the place types used below show. Only that slot is refreshed from
			' the text fields; the other slot keeps its earlier values.
			With tAnschrift(oFrmPrivoLia.cboStrassePostfach.SelectedIndex)
				sc = "Strasse/Postfach übernehmen" : .sStrasse = oFrmPrivoLia.txtStrassePostfach.Text
				sc = "Land übernehmen" : .sLand = oFrmPrivoLia.txtLand.Text
				sc = "PLZ übernehmen" : .sPLZ = oFrmPrivoLia.cboPlz.Text
				sc = "Ort übernehmen" : .sOrt = oFrmPrivoLia.cboOrt.Text
				sc = "OrtIndex übernehmen" : .nOrtIndex = nOrtIndex
				sc = "OrtId übernehmen" : .nOrtId = nOrtId
			End With

			' ggf. neuen Strassenort anlegen
			sc = "Ort prüfen"
			Dim iRet As Integer
			With tAnschrift(0)
				' An ID of -1 with a non-empty place means the typed place is not in the list yet.
				' OrtAdd returns the new ID, or -1, which aborts the save. Both slots are checked,
				' so a place entered earlier for the view that is not shown is created too.
				If .nOrtId = -1 And Not .sOrt = "" Then
					iRet = OrtAdd(.sLand, .sPLZ, .sOrt, bnNETAdrSrv.Ort.enuTyp.Strasse, oOrte, oFrmPrivoLia)
					If iRet = -1 Then Return False
					.nOrtId = iRet
				End If
			End With

			' ggf. neuen Postfachort anlegen
			sc = "Postfach prüfen"
			With tAnschrift(1)
				If .nOrtId = -1 And Not .sOrt = "" Then
					iRet = OrtAdd(.sLand, .sPLZ, .sOrt, bnNETAdrSrv.Ort.enuTyp.Postfach, oOrte, oFrmPrivoLia)
					If iRet = -1 Then Return False
					.nOrtId = iRet
				End If
			End With

			'OrtId übernehmen
			sc = "OrtId übernehmen"
			' Copies the ID of the visible slot back into nOrtId, so that AddressAdd or
			' AddressUpdate sees a place ID that may have just been created.
			nOrtId = tAnschrift(oFrmPrivoLia.cboStrassePostfach.SelectedIndex).nOrtId

			With oFrmPrivoLia
				.Cursor = Cursors.WaitCursor
				sc = "Selekts prüfen"
				' A selection typed but not found (ID -1) is added first. Only a result of -1 from
				' the add call aborts the save.
				If nSelekt1Id = -1 And Not .cboSelekt1.Text = "" Then
					sc = "Selekt1 hinzufügen"
					If Selekt1Add(.cboSelekt1.Text, oSelekt1, oFrmPrivoLia) = -1 Then Return False
				End If
				If nSelekt2Id = -1 And Not .cboSelekt2.Text = "" Then
					sc = "Selekt2 hinzufügen"
					If Selekt2Add(.cboSelekt2.Text, oSelekt2, oFrmPrivoLia) = -1 Then Return False
				End If
				' A bank name that is not in the list is added together with the BIC; False aborts
				' the save.
				If nBankId = -1 And Not .cboBank.Text = "" Then
					If BankAdd(.txtBIC.Text, .cboBank.Text) = False Then Return False
				End If

				'Falls Bank neu, in DB übertragen.
				'erste Bank ist die Hauptbank.
				Dim iNewPos As Integer
				' For a new address, a known bank gets its name and BIC written back to oBanken
				' whenever a BIC is entered.
				If bNew = True Then
					If Not .txtBIC.Text = "" And Not nBankId = -1 Then
						Dim oTmpBank As New bnNETAdrSrv.Bank
						oTmpBank.BankID = nBankId
						oTmpBank.Bank = .cboBank.Text
						oTmpBank.BIC = .txtBIC.Text
						oBanken.Update(oTmpBank)
					End If
				Else
					' For an existing address, the bank is updated only when the BIC differs from
					' the BIC of the first bank stored on the active address.
					If Not .txtBIC.Text = oAdressen(nActiveAddressIndex).Bank(0).BIC And Not nBankId = -1 Then
						Dim oTmpBank As New bnNETAdrSrv.Bank
						oTmpBank.BankID = nBankId
						oTmpBank.Bank = .cboBank.Text
                        oTmpBank.BIC = .txtBIC.Text
                        oBanken.Update(oTmpBank)
					End If
				End If

				'Benutzerfelder
				sc = "Benutzerfelder übernehmen"
				With .cboBenutzerFeld1
					' The lookup key is the control name without "cbo", for example
					' "BenutzerFeld1". When that entry converts to True, text that FindStringExact
					' does not find (result -1) is added to the list, so it can be chosen next
					' time.
					If CBool(oFrmPrivoLia.cCboBenutzerFelderFilled(.Name.Replace("cbo", String.Empty))) Then
						iNewPos = .FindStringExact(.Text)
						If iNewPos = -1 Then .Items.Add(.Text)
					End If
				End With
				With .cboBenutzerFeld2
					If CBool(oFrmPrivoLia.cCboBenutzerFelderFilled(.Name.Replace("cbo", String.Empty))) Then
						iNewPos = .FindStringExact(.Text)
						If iNewPos = -1 Then .Items.Add(.Text)
					End If
				End With
				With .cboBenutzerFeld3
					If CBool(oFrmPrivoLia.cCboBenutzerFelderFilled(.Name.Replace("cbo", String.Empty))) Then
						iNewPos = .FindStringExact(.Text)
						If iNewPos = -1 Then .Items.Add(.Text)
					End If
				End With
				With .cboBenutzerFeld4
					If CBool(oFrmPrivoLia.cCboBenutzerFelderFilled(.Name.Replace("cbo", String.Empty))) Then
						iNewPos = .FindStringExact(.Text)
						If iNewPos = -1 Then .Items.Add(.Text)
					End If
				End With
				With .cboBenutzerFeld5
					If CBool(oFrmPrivoLia.cCboBenutzerFelderFilled(.Name.Replace("cbo", String.Empty))) Then
						iNewPos = .FindStringExact(.Text)
						If iNewPos = -1 Then .Items.Add(.Text)
					End If
				End With

				' Runs only after the lookups above exist, so the saved address can refer to their
				' IDs.
				If bNew Then
					If AddressAdd() = False Then Return False
				Else
					If AddressUpdate() = False Then Return False
				End If
				'Adress und Kontaktdaten in Datenbank updaten.

				Dim iRow As Integer
				sc = "Kontakte speichern"
				With .C1fgKontakte
					' Starts at row 1 to skip the header row. A row is saved only if at least one
					' of Name, Kontakt or Bemerkung is not empty.
					For iRow = 1 To .Rows.Count - 1
						'Prüfen ob die Zeile leer ist
						sc = "Prüfen, ob Zeile leer ist"
						If Not .GetData(iRow, .Cols("Name").Index).ToString() = "" Or _
						 Not .GetData(iRow, .Cols("Kontakt").Index).ToString() = "" Or _
						 Not .GetData(iRow, .Cols("Bemerkung").Index).ToString() = "" Then
							sc = "Kontakt speichern"
							Dim nSignonIndex As Integer = CInt(.GetData(iRow, .Cols("KontaktArt").Index))
							Dim sKontakt As String = .GetData(iRow, .Cols("Kontakt").Index).ToString().Trim()
							' For contact kinds 0, 1 and 4, Replace turns every "+" into "00", not
							' only the leading one; for example "+41 1" becomes "0041 1". Any
							' main-contact text box whose combo points at this row is updated so
							' it shows the same text.
							If nSignonIndex = 0 Or nSignonIndex = 1 Or nSignonIndex = 4 Then
								If sKontakt.StartsWith("+") Then
									sKontakt = Replace(sKontakt, "+", "00")
									.SetData(iRow, .Cols("Kontakt").Index, sKontakt)
									If oFrmPrivoLia.C1cboKontakt1.SelectedIndex = CInt(.GetData(iRow, .Cols("Index").Index)) Then
										oFrmPrivoLia.txtKontakt1.Text = sKontakt
									End If
									If oFrmPrivoLia.C1cboKontakt2.SelectedIndex = CInt(.GetData(iRow, .Cols("Index").Index)) Then
										oFrmPrivoLia.txtKontakt2.Text = sKontakt
									End If
									If oFrmPrivoLia.C1cboKontakt3.SelectedIndex = CInt(.GetData(iRow, .Cols("Index").Index)) Then
										oFrmPrivoLia.txtKontakt3.Text = sKontakt
									End If
								End If

							End If
							' With no stored contact list, every row is saved as new (-1). The new
							' ID is then read from the last element of Kontakte, which assumes
							' KontaktSave appends the saved contact there.
							If oAdressen(nActiveAddressIndex).Kontakte Is Nothing Then

								'Avoid null Value -----------------------------
								sc = "Neuen Kontakt anlegen"
								Dim iTmpAnsprechpartnerId As Integer = CInt(.GetData(iRow, .Cols("AnsprechpartnerId").Index))
								' iTmpId keeps the contact person ID from before the call. If
								' KontaktSave changes iTmpAnsprechpartnerId, every grid row that
								' still has the old non-negative value is switched to the new one.
								Dim iTmpId As Integer = iTmpAnsprechpartnerId
								If Not KontaktSave(-1, _
												   .GetData(iRow, .Cols("Name").Index).ToString(), _
												   .GetData(iRow, .Cols("Kontakt").Index).ToString(), _
												   .GetData(iRow, .Cols("Bemerkung").Index).ToString(), _
												   CInt(.GetData(iRow, .Cols("KontaktArt").Index)), _
												   iTmpAnsprechpartnerId, _
												   CInt(.GetData(iRow, .Cols("KontaktArtTyp").Index))) Then Return False
								' Here the new id is read from the last entry of the stored list.
								.SetData(iRow, .Cols("ID").Index, oAdressen(nActiveAddressIndex).Kontakte(oAdressen(nActiveAddressIndex).Kontakte.Count - 1).KontaktID)

								'Neu -1 zu AnsprechpartnerId im Grid ... Wenn Neuzuordnung
								If iTmpId > -1 Then
									Dim i As Integer = 0
									For i = 1 To oFrmPrivoLia.C1fgKontakte.Rows.Count - 1
										If CInt(oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("AnsprechpartnerId").Index)) = iTmpId Then
											oFrmPrivoLia.C1fgKontakte.SetData(i, oFrmPrivoLia.C1fgKontakte.Cols("AnsprechpartnerId").Index, iTmpAnsprechpartnerId)
										End If
									Next
								End If

								'---------------------------------------------
							ElseIf CStr(.GetData(iRow, .Cols("ID").Index)) = "" Or CStr(.GetData(iRow, .Cols("ID").Index)) = "-1" Then
								' A blank ID or "-1" marks a row that was added in the grid; it is
								' saved the same way as in the branch above.
								sc = "Neuen Kontakt speichern"
								Dim iTmpAnsprechpartnerId As Integer = CInt(.GetData(iRow, .Cols("AnsprechpartnerId").Index))
								Dim iTmpId As Integer = iTmpAnsprechpartnerId
								If Not KontaktSave(-1, _
												   .GetData(iRow, .Cols("Name").Index).ToString(), _
												   .GetData(iRow, .Cols("Kontakt").Index).ToString(), _
												   .GetData(iRow, .Cols("Bemerkung").Index).ToString(), _
												   CInt(.GetData(iRow, .Cols("KontaktArt").Index)), _
												   iTmpAnsprechpartnerId, _
												   CInt(.GetData(iRow, .Cols("KontaktArtTyp").Index))) Then Return False
								.SetData(iRow, .Cols("ID").Index, oAdressen(nActiveAddressIndex).Kontakte(oAdressen(nActiveAddressIndex).Kontakte.Count - 1).KontaktID)

								'Neu -1 zu AnsprechpartnerId im Grid ... Wenn Neuzuordnung
								If iTmpId > -1 Then
									Dim i As Integer = 0
									For i = 1 To oFrmPrivoLia.C1fgKontakte.Rows.Count - 1
										If CInt(oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("AnsprechpartnerId").Index)) = iTmpId Then
											oFrmPrivoLia.C1fgKontakte.SetData(i, oFrmPrivoLia.C1fgKontakte.Cols("AnsprechpartnerId").Index, iTmpAnsprechpartnerId)
										End If
									Next
								End If

							Else
								' Rows with a real ID are updated under that ID.
								sc = "Bestehenden Kontakt aktualisieren"
								If Not KontaktSave(CInt(.GetData(iRow, .Cols("Id").Index)), _
												   .GetData(iRow, .Cols("Name").Index).ToString(), _
												   .GetData(iRow, .Cols("Kontakt").Index).ToString(), _
									   .GetData(iRow, .Cols("Bemerkung").Index).ToString(), _
									   CInt(.GetData(iRow, .Cols("KontaktArt").Index)), _
									   CInt(.GetData(iRow, .Cols("AnsprechpartnerId").Index)), _
									   CInt(.GetData(iRow, .Cols("KontaktArtTyp").Index))) Then Return False
							End If
						End If
					Next
				End With

				'Hauptkontakte Speichern
				Dim oTmpKontakte1 As New bnNETAdrSrv.Kontakte
				Dim oTmpKontakte2 As New bnNETAdrSrv.Kontakte
				Dim oTmpKontakte3 As New bnNETAdrSrv.Kontakte
				Dim nTmpRow As Integer
				Dim bRet As Boolean
				sc = "Hauptkontakte speichern"
				' Each main contact gets one new default entry. When its combo has a selection,
				' FindRow searches the Index column from row 1 for the selected index and takes
				' the ID from that row. With no selection, the default entry is passed unchanged.
				oTmpKontakte1.NewKontakt(0)
				If Not .C1cboKontakt1.SelectedIndex = -1 Then
					nTmpRow = .C1fgKontakte.FindRow(.C1cboKontakt1.SelectedIndex, 1, _
                        .C1fgKontakte.Cols("Index").Index, False)
					oTmpKontakte1(0).KontaktID = CInt(.C1fgKontakte.GetData(nTmpRow, .C1fgKontakte.Cols("ID").Index))
				End If
				oTmpKontakte2.NewKontakt(0)
				If Not .C1cboKontakt2.SelectedIndex = -1 Then
					nTmpRow = .C1fgKontakte.FindRow(.C1cboKontakt2.SelectedIndex, 1, _
                        .C1fgKontakte.Cols("Index").Index, False)
					oTmpKontakte2(0).KontaktID = CInt(.C1fgKontakte.GetData(nTmpRow, .C1fgKontakte.Cols("ID").Index))
				End If
				oTmpKontakte3.NewKontakt(0)
				If Not .C1cboKontakt3.SelectedIndex = -1 Then
					nTmpRow = .C1fgKontakte.FindRow(.C1cboKontakt3.SelectedIndex, 1, _
                        .C1fgKontakte.Cols("Index").Index, False)
					oTmpKontakte3(0).KontaktID = CInt(.C1fgKontakte.GetData(nTmpRow, .C1fgKontakte.Cols("ID").Index))
				End If
				' All three main contacts are written in one call for the active address, and
				' False aborts the save.
				bRet = oAdressen.UpdateHauptKontakte(nActiveAddressIndex, oTmpKontakte1, oTmpKontakte2, oTmpKontakte3)
				If bRet = False Then Return False

				'Nachlässe prüfen und speichern
				sc = "Nachlässe speichern"
				' The remaining save steps run one after another, and the first that fails stops
				' the rest.
				If Not NachlässeSave() Then Return False

				'Sonderpreise prüfen und speichern
				sc = "Sonderpreise speichern"
				If Not SonderPreiseSave() Then Return False

				'Zahlungskondition speichern
				sc = "Zahlungskondition speichern"
				' An empty condition number is saved as -1. Otherwise the text goes through CInt,
				' and non-numeric text throws an exception that the Catch block logs under this
				' step.
				If .txtKonditionsNr.Text = "" Then
					If Not ZahlungsKonditionSave(-1) Then Return False
				Else
					If Not ZahlungsKonditionSave(CInt(.txtKonditionsNr.Text)) Then Return False
				End If

				' Art des Sonderfaktors speichern
				sc = "Art des Sonderfaktoren speichern"
				If Not SonderFaktorSave() Then Return False

				'Limit formatieren
				sc = "Textbox Kreditlimit formatieren"
				' A limit of 0 or no unpaid amount leaves the box in the normal color. Otherwise
				' the warning threshold is 95% of the limit. For example, with a limit of 1000 the
				' threshold is 950: unpaid 900 stays normal, 950 to 1000 turns yellow, and
				' anything above 1000 turns red.
				If oAdressen.Item(nActiveAddressIndex).KreditLimit.Equals(0) Then
					.txtKreditLimit.BackColor = SystemColors.Window
				Else
					Dim d_unbezahlte_re_betrag As Double = RechnungenUnbezahlt(oAdressen.Item(nActiveAddressIndex).AdrNrGes)
					If d_unbezahlte_re_betrag.Equals(0) Then
						.txtKreditLimit.BackColor = SystemColors.Window
					Else
						Dim d_aktueller_wert_mind_5pro As Double = (oAdressen.Item(nActiveAddressIndex).KreditLimit - (oAdressen.Item(nActiveAddressIndex).KreditLimit * 0.05))
						If d_unbezahlte_re_betrag < d_aktueller_wert_mind_5pro Then
							.txtKreditLimit.BackColor = SystemColors.Window
						ElseIf d_unbezahlte_re_betrag >= d_aktueller_wert_mind_5pro _
						And d_unbezahlte_re_betrag <= oAdressen.Item(nActiveAddressIndex).KreditLimit Then
							.txtKreditLimit.BackColor = Color.Yellow
						ElseIf d_unbezahlte_re_betrag > oAdressen.Item(nActiveAddressIndex).KreditLimit Then
							.txtKreditLimit.BackColor = Color.Red
						End If
					End If
				End If

			End With

			' The changed flag is cleared only after every step has succeeded.
			AddressChanged = False

			Return True
		Catch ex As Exception
			' The log entry includes the step name from sc, so the message shows which stage
			' threw.
			ErrorLog(ex, "Fehler beim Speichern der Adresse!" & vbCrLf & "Bei: '" & sc & "'",
			enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
			Return False
		Finally
			' Runs on every exit, including early returns after the wait cursor was set, so the
			' cursor is always restored.
			oFrmPrivoLia.Cursor = Cursors.Default
		End Try

	End Function

#End Region

End Class
