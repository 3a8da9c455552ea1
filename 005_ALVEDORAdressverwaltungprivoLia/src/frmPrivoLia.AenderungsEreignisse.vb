' Tracks edits on the address form and keeps the shared oClsAdress state in step with its
' controls. Text edits, user-committed selections and check boxes set oClsAdress.AddressChanged.
' Typing into a lookup field clears its stored index and id to -1. A list selection stores the
' index again and looks up the id from the matching oClsAdress collection. bNoEvents is the shared
' switch that mutes most of this while code fills the controls, and Leave handlers create new
' salutations from free text that was never resolved to a list entry.
Imports ALVEDOR.Common.Controls.bnNETControls

Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region "all control events"
#Region "Text changed"
    ''' <summary>
    ''' Runs in two passes on the sender's Name. The first pass decides whether the edit counts as a
    ''' change to the address. The second pass throws away any resolved lookup index and id that the
    ''' new free text may no longer match. Nothing happens at all while bNoEvents is set, so code
    ''' that loads controls must raise that flag first.
    ''' </summary>
    Private Sub Control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtVorname.TextChanged, _
            txtName.TextChanged, _
            txtZusatz.TextChanged, _
            txtSperrVermerk.TextChanged, _
            cboAnrede.TextChanged, _
            txtStrassePostfach.TextChanged, _
            txtLand.TextChanged, _
            cboOrt.TextChanged, _
            cboPlz.TextChanged, _
            cboBriefAnrede.TextChanged, _
            txtDebitKreditNr.TextChanged, _
            txtEigeneKdNr.TextChanged, _
            txtUstId.TextChanged, _
            cboBenutzerFeld1.TextChanged, _
            cboBenutzerFeld2.TextChanged, _
            cboBenutzerFeld3.TextChanged, _
            cboBenutzerFeld4.TextChanged, _
            cboBenutzerFeld5.TextChanged, _
            txtKST.TextChanged, _
            txtBIC.TextChanged, _
            txtIBAN.TextChanged, _
            cboBank.TextChanged, _
            rtfHinweis.TextChanged, _
            txtRechnungsMail.TextChanged, _
            txtKreditLimit.TextChanged, _
            cboSelekt1.TextChanged, _
            cboSelekt2.TextChanged

        ' Also skips the id resets below, so programmatic loads keep the index and id they assign.
        If bNoEvents Then Exit Sub
        Select Case CType(sender, Control).Name
            Case txtSperrVermerk.Name, _
                cboAnrede.Name, _
                txtName.Name, _
                txtVorname.Name, _
                txtZusatz.Name, _
                txtStrassePostfach.Name, _
                txtLand.Name, _
                cboPlz.Name, _
                cboOrt.Name, _
                txtUstId.Name, _
                txtDebitKreditNr.Name, _
                txtEigeneKdNr.Name, _
                cboBriefAnrede.Name, _
                cboSelekt1.Name, _
                cboSelekt2.Name, _
                txtKST.Name, _
                cboBank.Name, _
                txtBIC.Name, _
                txtIBAN.Name, _
                cboBenutzerFeld1.Name, _
                cboBenutzerFeld2.Name, _
                cboBenutzerFeld3.Name, _
                cboBenutzerFeld4.Name, _
                cboBenutzerFeld5.Name, _
                txtRechnungsMail.Name
                ' Any edit in these plain fields flags the address as changed, even if the text
                ' ends up equal to the stored value.
                oClsAdress.AddressChanged = True
            Case rtfHinweis.Name
                ' The note counts only for an existing, active record, and only when its RTF
                ' differs from the stored HinweisRtf. Edits on a new record (bNew) or with no
                ' active address (-1) do not flag anything from here.
                If Not oClsAdress.bNew And Not oClsAdress.nActiveAddressIndex = -1 Then
                    If Not oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).HinweisRtf = rtfHinweis.Rtf Then
                        oClsAdress.AddressChanged = True
                    End If
                End If
            Case txtKreditLimit.Name
                If Not oClsAdress.bNew And Not oClsAdress.nActiveAddressIndex = -1 Then
                    ' Text that is not numeric, such as an empty box or "abc", never flags a
                    ' change. Numeric text is converted with CDbl under the current culture and
                    ' compared with the stored KreditLimit: a stored 5000 with text "5000" stays
                    ' unflagged, while "6000" flags it.
                    If IsNumeric(txtKreditLimit.Text) Then
                        If Not oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).KreditLimit.Equals(CDbl(txtKreditLimit.Text)) Then
                            oClsAdress.AddressChanged = True
                        End If
                    End If
                End If
        End Select

        Select Case CType(sender, Control).Name
            Case cboAnrede.Name
                ' Typing into the salutation box means the text may no longer match the list
                ' entry, so index and id become -1 until a selection or ComboBox_Leave resolves
                ' them again.
                If Not oClsAdress.nAnredeIndex = -1 Then oClsAdress.nAnredeIndex = -1
                If Not oClsAdress.nAnredeId = -1 Then oClsAdress.nAnredeId = -1
            Case cboBriefAnrede.Name
                If Not oClsAdress.nBriefAnredeIndex = -1 Then oClsAdress.nBriefAnredeIndex = -1
                If Not oClsAdress.nBriefAnredeId = -1 Then oClsAdress.nBriefAnredeId = -1
            ' Country, postcode and place all describe the same place entry, so editing any of
            ' them invalidates the resolved place.
            Case txtLand.Name
                If Not oClsAdress.nOrtIndex = -1 Then oClsAdress.nOrtIndex = -1
                If Not oClsAdress.nOrtId = -1 Then oClsAdress.nOrtId = -1

            Case cboPlz.Name
                If Not oClsAdress.nOrtIndex = -1 Then oClsAdress.nOrtIndex = -1
                If Not oClsAdress.nOrtId = -1 Then oClsAdress.nOrtId = -1
            Case cboOrt.Name
                If Not oClsAdress.nOrtIndex = -1 Then oClsAdress.nOrtIndex = -1
                If Not oClsAdress.nOrtId = -1 Then oClsAdress.nOrtId = -1
                ' Copies the place values just cleared (-1) into the address slot for the
                ' street/PO-box choice now shown, so that slot no longer points at the old place.
                With oClsAdress.tAnschrift(cboStrassePostfach.SelectedIndex)
                    .nOrtId = oClsAdress.nOrtId
                    .nOrtIndex = oClsAdress.nOrtIndex
                End With
            Case cboSelekt1.Name
                If Not oClsAdress.nSelekt1Index = -1 Then oClsAdress.nSelekt1Index = -1
                If Not oClsAdress.nSelekt1Id = -1 Then oClsAdress.nSelekt1Id = -1
            Case cboSelekt2.Name
                If Not oClsAdress.nSelekt2Index = -1 Then oClsAdress.nSelekt2Index = -1
                If Not oClsAdress.nSelekt2Id = -1 Then oClsAdress.nSelekt2Id = -1
            ' Editing the BIC invalidates the resolved bank in the same way as editing the bank
            ' name.
            Case cboBank.Name, _
                txtBIC.Name
                If Not oClsAdress.nBankIndex = -1 Then oClsAdress.nBankIndex = -1
                If Not oClsAdress.nBankId = -1 Then oClsAdress.nBankId = -1
        End Select
    End Sub
#End Region
#Region "Selection change committed"
    ''' <summary>
    ''' Fires only for a selection the user makes in the list, so it needs no bNoEvents check.
    ''' Loading code that sets SelectedIndex does not flag the address here.
    ''' </summary>
    Private Sub Control_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboOrt.SelectionChangeCommitted, _
            cboPlz.SelectionChangeCommitted, _
            cboAnrede.SelectionChangeCommitted, _
            cboBriefAnrede.SelectionChangeCommitted, _
            cboSelekt1.SelectionChangeCommitted, _
            cboSelekt2.SelectionChangeCommitted, _
            cboBank.SelectionChangeCommitted

        Select Case CType(sender, Control).Name
            Case cboPlz.Name, _
                cboOrt.Name, _
                cboAnrede.Name, _
                cboBriefAnrede.Name, _
                cboSelekt1.Name, _
                cboSelekt2.Name, _
                cboBank.Name, _
                cboAbteilung.Name
                oClsAdress.AddressChanged = True
        End Select
    End Sub
#End Region
#Region "Selected index changed"
    Private Sub Control_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboAnrede.SelectedIndexChanged, _
            cboAdressArt.SelectedIndexChanged, _
            cboSperrVermerk.SelectedIndexChanged, _
            cboStrassePostfach.SelectedIndexChanged, _
            cboOrt.SelectedIndexChanged, _
            cboBriefAnrede.SelectedIndexChanged, _
            cboSelekt1.SelectedIndexChanged, _
            cboSelekt2.SelectedIndexChanged, _
            cboAbteilung.SelectedIndexChanged, _
            cboBank.SelectedIndexChanged

        ' EventHandler fürs Festlegen der Adressart auf Deb/Kred/Interessent
        Select Case CType(sender, Control).Name
            ' Label and enabled states are updated before the bNoEvents check, so they also follow
            ' the address type when a record is loaded. Per the inline notes, index 0 is debtor, 1
            ' is creditor, 2 is prospect and 3 is calendar; -1 (nothing chosen) enables both
            ' number fields.
            Case cboAdressArt.Name
                Select Case cboAdressArt.SelectedIndex
                    Case -1
                        lblDebitKreditNr.Text = "Deb./Kred.-Nr."
                        txtDebitKreditNr.Enabled = True
                        txtEigeneKdNr.Enabled = True
                    Case 0 ' Debitor
                        lblDebitKreditNr.Text = "Debit-Nr."
                        txtDebitKreditNr.Enabled = True
                        txtEigeneKdNr.Enabled = False
                    Case 1 ' Kreditor
                        lblDebitKreditNr.Text = "Kredit-Nr."
                        txtDebitKreditNr.Enabled = True
                        txtEigeneKdNr.Enabled = True
                    Case 2 ' Interessent
                        lblDebitKreditNr.Text = "Debit-Nr."
                        txtDebitKreditNr.Enabled = False
                        txtEigeneKdNr.Enabled = False
                    Case 3 ' Kalender
                        lblDebitKreditNr.Text = "Debit-Nr."
                        txtDebitKreditNr.Enabled = False
                        txtEigeneKdNr.Enabled = False
                End Select
        End Select
        ' Everything below reacts to user edits only and is skipped during programmatic filling.
        If bNoEvents Then Exit Sub
        Select Case CType(sender, Control).Name
            Case cboAdressArt.Name, _
                cboSperrVermerk.Name, _
                cboStrassePostfach.Name
                oClsAdress.AddressChanged = True
            Case cboAbteilung.Name
                oClsAdress.AddressChanged = True
        End Select
        Select Case CType(sender, Control).Name
            Case cboAdressArt.Name
                ' Users with nDebitorenKreditorenRechte below 2 may not pick index 0 or 1 outside
                ' special search. The choice is reverted to 3 for a new address, or to the stored
                ' AdressArt of the active one. Setting SelectedIndex here raises this handler
                ' again for the new index.
                If oClsAdress.nDebitorenKreditorenRechte < 2 And oClsAdress.bSpecialSearch = False Then
                    If cboAdressArt.SelectedIndex = 0 Or cboAdressArt.SelectedIndex = 1 Then
                        MessageBox.Show("Sie haben nicht das Recht, eine Adresse mit der Adressart '" & _
                                        cboAdressArt.Text & "' zu speichern!" & vbCrLf & _
                                        "Die Adressart wird automatisch geändert.", _
                                        oClsAdress.oRessources.APP_NAME, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Exclamation)
                        If oClsAdress.bNew Then
                            cboAdressArt.SelectedIndex = 3
                        Else
                            cboAdressArt.SelectedIndex = oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdressArt
                        End If
                    End If
                End If
                ' For an existing, active address, the handler compares the selection with the
                ' stored AdressArt. Switching between Kunde and Lieferant in either direction asks
                ' whether the account number should be cleared, since the old number belongs to
                ' the other kind of account.
                If Not oClsAdress.bSpecialSearch And Not oClsAdress.bNew Then
                    If oClsAdress.nActiveAddressIndex > -1 Then
                        If cboAdressArt.SelectedIndex = clsEnum.enuAdressArt.Lieferant And oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdressArt = clsEnum.enuAdressArt.Kunde Then
                            Dim nAnswer As DialogResult
                            ' Prüfen, ob die Kreditorennummer zurückgesetzt werden soll
                            nAnswer = MessageBox.Show("Sie sind dabei, einen Kunden auf die Adressart Lieferant umzustellen." & vbCrLf & _
                                                        "Bitte beachten Sie dabei, dass Sie eine korrekte Kreditorennummer vergeben." & _
                                                        vbCrLf & "Soll die Kreditorennummer jetzt zurückgesetzt werden?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            ' Answering Yes empties the number, which raises TextChanged and flags
                            ' the address. Answering No puts focus on the old number so the user
                            ' can replace it.
                            If nAnswer = DialogResult.Yes Then
                                txtDebitKreditNr.Text = ""
                            Else
                                txtDebitKreditNr.Focus()
                                txtDebitKreditNr.SelectAll()
                            End If
                        End If
                        If cboAdressArt.SelectedIndex = clsEnum.enuAdressArt.Kunde And oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdressArt = clsEnum.enuAdressArt.Lieferant Then
                            Dim nAnswer As DialogResult
                            ' Prüfen, ob die Debitornummer zurückgesetzt werden soll
                            nAnswer = MessageBox.Show("Sie sind dabei, einen Lieferanten auf die Adressart Kunde umzustellen." & vbCrLf & _
                                                        "Bitte beachten Sie dabei, dass Sie eine korrekte Debitorennummer vergeben." & _
                                                        vbCrLf & "Soll die Debitorennummer jetzt zurückgesetzt werden?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If nAnswer = DialogResult.Yes Then
                                txtDebitKreditNr.Text = ""
                                txtDebitKreditNr.SelectAll()
                            Else
                                txtDebitKreditNr.Focus()
                            End If
                        End If
                    End If
                End If
            Case cboSperrVermerk.Name
                Select Case cboSperrVermerk.SelectedIndex
                    ' Each blocking level sets a colour on the note box and enables or disables OK
                    ' and the new-project/new-job menu items. At 0 or 1 everything is enabled and
                    ' only the colour differs (system control colour or yellow); at 2 everything
                    ' is disabled and the box turns red. btnOk is touched only while visible, so a
                    ' hidden OK button keeps its state.
                    Case 0 '"keine Sperre beim Anlegen von Aufträgen"
                        txtSperrVermerk.BackColor = SystemColors.Control
                        If btnOk.Visible = True Then btnOk.Enabled = True
                        mnuPopUpAufträgeProjektNeu.Enabled = True
                        mnuPopUpAufträgeRegieAuftragNeu.Enabled = True
                    Case 1 '"keine Sperre beim Anlegen von günstigen Aufträgen"
                        txtSperrVermerk.BackColor = Color.Yellow
                        If btnOk.Visible = True Then btnOk.Enabled = True
                        mnuPopUpAufträgeProjektNeu.Enabled = True
                        mnuPopUpAufträgeRegieAuftragNeu.Enabled = True
                    Case 2 '"Sperre beim Anlegen von Aufträgen"
                        txtSperrVermerk.BackColor = Color.Red
                        If btnOk.Visible = True Then btnOk.Enabled = False
                        mnuPopUpAufträgeProjektNeu.Enabled = False
                        mnuPopUpAufträgeRegieAuftragNeu.Enabled = False
                End Select
                txtSperrVermerk.Focus()
            ' Stores the chosen salutation's index and id. If it has a linked letter salutation
            ' (id > -1), that entry is preselected in cboBriefAnrede, and this handler runs again
            ' for cboBriefAnrede and stores its index and id.
            Case cboAnrede.Name
                ' Anrede
                oClsAdress.nAnredeIndex = cboAnrede.SelectedIndex
                If oClsAdress.nAnredeIndex = -1 Then
                    oClsAdress.nAnredeId = -1
                Else
                    oClsAdress.nAnredeId = oClsAdress.oAnreden(oClsAdress.nAnredeIndex).AnredeID
                    ' BriefAnredeId suchen
                    If oClsAdress.oAnreden(oClsAdress.nAnredeIndex).BriefAnredeID > -1 Then
                        cboBriefAnrede.SelectedIndex = oClsAdress.oBriefAnreden.IndexFromId(oClsAdress.oAnreden(oClsAdress.nAnredeIndex).BriefAnredeID)
                    End If
                End If
            ' tAnschrift holds two address slots that share one set of street, country, postcode
            ' and place controls. Switching the selection saves the visible values into the slot
            ' being left and loads the other slot into the controls.
            Case cboStrassePostfach.Name
                ' neue Anschriftenart gewählt
                ' Ort evtl. neu anlegen falls verändert
                If oClsAdress.nOrtId = -1 And cboOrt.Text.Length > 0 Then
                    If cboStrassePostfach.SelectedIndex = 0 Then
                        oClsAdress.OrtAdd(txtLand.Text, cboPlz.Text, cboOrt.Text, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort.enuTyp.CheckPostFach, oClsAdress.oOrte, Me)
                    Else
                        oClsAdress.OrtAdd(txtLand.Text, cboPlz.Text, cboOrt.Text, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort.enuTyp.Standardadresse, oClsAdress.oOrte, Me)
                    End If
                End If

                ' Selecting 0 means the controls still show slot 1, so slot 1 is saved and slot 0
                ' is loaded; the Else branch does the reverse. This only works for exactly two
                ' slots, 0 and 1.
                If cboStrassePostfach.SelectedIndex = 0 Then
                    ' Daten sichern
                    With oClsAdress.tAnschrift(1)
                        .sStrasse = txtStrassePostfach.Text
                        .sLand = txtLand.Text
                        .sPLZ = cboPlz.Text
                        .sOrt = cboOrt.Text
                        .nOrtIndex = oClsAdress.nOrtIndex
                        .nOrtId = oClsAdress.nOrtId
                    End With
                    ' Infos der anderen anzeigen
                    With oClsAdress.tAnschrift(0)
                        ' These assignments can raise Control_TextChanged, which clears
                        ' nOrtIndex/nOrtId. For that reason the slot's place index and id are
                        ' written back only after FillOrte and the index assignment. Moving those
                        ' lines above the text assignments would lose them.
                        txtStrassePostfach.Text = .sStrasse
                        txtLand.Text = .sLand
                        cboPlz.Text = .sPLZ
                        FillOrte()
                        cboOrt.SelectedIndex = .nOrtIndex
                        oClsAdress.nOrtIndex = .nOrtIndex
                        oClsAdress.nOrtId = .nOrtId
                        cboOrt.Text = .sOrt
                    End With
                Else
                    ' Daten sichern
                    With oClsAdress.tAnschrift(0)
                        .sStrasse = txtStrassePostfach.Text
                        .sLand = txtLand.Text
                        .sPLZ = cboPlz.Text
                        .sOrt = cboOrt.Text
                        .nOrtIndex = oClsAdress.nOrtIndex
                        .nOrtId = oClsAdress.nOrtId
                    End With
                    ' Infos der anderen anzeigen
                    With oClsAdress.tAnschrift(1)
                        txtStrassePostfach.Text = .sStrasse
                        txtLand.Text = .sLand
                        cboPlz.Text = .sPLZ
                        FillOrte()
                        cboOrt.SelectedIndex = .nOrtIndex
                        oClsAdress.nOrtIndex = .nOrtIndex
                        oClsAdress.nOrtId = .nOrtId
                        cboOrt.Text = .sOrt
                    End With
                End If
            ' Picking a place stores its index and OrtId, and writes them into the slot for the
            ' current street/PO-box choice. A cleared selection (-1) resets only the form-level
            ' id, not the slot.
            Case cboOrt.Name
                ' Ort
                oClsAdress.nOrtIndex = cboOrt.SelectedIndex
                If oClsAdress.nOrtIndex = -1 Then
                    oClsAdress.nOrtId = -1
                Else
                    oClsAdress.nOrtId = oClsAdress.oOrte(oClsAdress.nOrtIndex).OrtId
                    With oClsAdress.tAnschrift(cboStrassePostfach.SelectedIndex)
                        .nOrtId = oClsAdress.nOrtId
                        .nOrtIndex = oClsAdress.nOrtIndex
                    End With
                End If
            Case cboBriefAnrede.Name
                ' Briefanrede
                oClsAdress.nBriefAnredeIndex = cboBriefAnrede.SelectedIndex
                If oClsAdress.nBriefAnredeIndex = -1 Then
                    oClsAdress.nBriefAnredeId = -1
                Else
                    oClsAdress.nBriefAnredeId = oClsAdress.oBriefAnreden(oClsAdress.nBriefAnredeIndex).BriefAnredeID
                End If
            ' Same pattern as the salutation: the list index maps to the id of the entry at that
            ' position in the loaded collection, and -1 maps to -1.
            Case cboSelekt1.Name
                ' Selekt1
                oClsAdress.nSelekt1Index = cboSelekt1.SelectedIndex
                If oClsAdress.nSelekt1Index = -1 Then
                    oClsAdress.nSelekt1Id = -1
                Else
                    oClsAdress.nSelekt1Id = oClsAdress.oSelekt1(oClsAdress.nSelekt1Index).SelektId
                End If
            Case cboSelekt2.Name
                ' Selekt2
                oClsAdress.nSelekt2Index = cboSelekt2.SelectedIndex
                If oClsAdress.nSelekt2Index = -1 Then
                    oClsAdress.nSelekt2Id = -1
                Else
                    oClsAdress.nSelekt2Id = oClsAdress.oSelekt2(oClsAdress.nSelekt2Index).SelektId
                End If
            Case cboBank.Name
                ' Bank
                oClsAdress.nBankIndex = cboBank.SelectedIndex
                If oClsAdress.nBankIndex = -1 Then
                    oClsAdress.nBankId = -1
                Else
                    oClsAdress.nBankId = oClsAdress.oBanken(oClsAdress.nBankIndex).BankID
                End If
        End Select
    End Sub
#End Region
#Region "Selchange"
    ''' <summary>
    ''' The handler runs before the selection actually changes, so it uses WillChangeToIndex and not
    ''' the current index. It raises bNoEvents while it fills the matching contact text box and
    ''' button image, then lowers it again.
    ''' </summary>
    Private Sub Control_SelChange(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles C1cboKontakt2.SelectionChanging, _
            C1cboKontakt1.SelectionChanging, _
            C1cboKontakt3.SelectionChanging
        If bNoEvents Then Exit Sub
        oClsAdress.AddressChanged = True
        bNoEvents = True
        With C1fgKontakte
            Select Case CType(sender, Control).Name
                Case C1cboKontakt1.Name
                    ' Clearing the selection (-1) empties the text box and leaves the button image
                    ' as it was.
                    If C1cboKontakt1.WillChangeToIndex = -1 Then
                        txtKontakt1.Text = ""
                    Else
                        ' Finds the grid row whose "Index" column equals the pending index as
                        ' text, searching from row 1. The row's "Kontakt" value becomes the text,
                        ' and its "KontaktArt" value is the position of the image in imlKontakte.
                        txtKontakt1.Text = .GetData(.FindRow(C1cboKontakt1.WillChangeToIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index).ToString
                        btnKontakt1.Image = imlKontakte.Images(CInt(.GetData(.FindRow(C1cboKontakt1.WillChangeToIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("KontaktArt").Index)))
                    End If
                Case C1cboKontakt2.Name
                    If C1cboKontakt2.WillChangeToIndex = -1 Then
                        txtKontakt2.Text = ""
                    Else
                        txtKontakt2.Text = .GetData(.FindRow(C1cboKontakt2.WillChangeToIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index).ToString
                        btnKontakt2.Image = imlKontakte.Images(CInt(.GetData(.FindRow(C1cboKontakt2.WillChangeToIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("KontaktArt").Index)))
                    End If
                Case C1cboKontakt3.Name
                    If C1cboKontakt3.WillChangeToIndex = -1 Then
                        txtKontakt3.Text = ""
                    Else
                        txtKontakt3.Text = .GetData(.FindRow(C1cboKontakt3.WillChangeToIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("Kontakt").Index).ToString
                        btnKontakt3.Image = imlKontakte.Images(CInt(.GetData(.FindRow(C1cboKontakt3.WillChangeToIndex.ToString, 1, .Cols("Index").Index, True, True, False), .Cols("KontaktArt").Index)))
                    End If
            End Select
        End With
        bNoEvents = False

    End Sub
#End Region
#Region "Leave"
    ''' <summary>
    ''' On leaving a salutation box with text that never resolved to a list entry (id -1), a new
    ''' entry is created from that text. This is skipped entirely in special search.
    ''' </summary>
    Private Sub ComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAnrede.Leave, cboBriefAnrede.Leave
        If oClsAdress.bSpecialSearch = True Then Exit Sub
        Dim cmb As ComboBox = CType(sender, ComboBox)

        Select Case cmb.Name
            Case cboAnrede.Name
                ' Anrede
                If oClsAdress.nAnredeId = -1 And cboAnrede.Text.Length > 0 Then
                    ' AnredeAdd returns the new id, which is stored so the text counts as
                    ' resolved. The letter-salutation branch calls BriefanredeAdd without keeping
                    ' a returned value.
                    oClsAdress.nAnredeId = oClsAdress.AnredeAdd(cboAnrede.Text, oClsAdress.oAnreden, Me)
                End If
            Case cboBriefAnrede.Name
                ' Briefanrede
                If oClsAdress.nBriefAnredeId = -1 And cboBriefAnrede.Text.Length > 0 Then
                    oClsAdress.BriefanredeAdd(cboBriefAnrede.Text)
                End If
                ' The status text is cleared whenever focus leaves the letter-salutation box,
                ' whether or not an entry was added.
                lblStatus.Text = ""
        End Select
    End Sub
#End Region
#Region "KeyPress"
    ''' <summary>
    ''' Typing a letter or digit closes an open drop-down list and switches to the text cursor, so
    ''' the keystroke goes into the box as free text.
    ''' </summary>
    Private Sub ComboBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboAnrede.KeyPress, cboBriefAnrede.KeyPress, cboOrt.KeyPress, cboSelekt1.KeyPress, cboSelekt2.KeyPress
        Dim oCBO As ComboBox = CType(sender, ComboBox)
        If Char.IsLetter(e.KeyChar) Or Char.IsNumber(e.KeyChar) Then
            With oCBO
                If .DroppedDown Then
                    .DroppedDown = False
                    .Cursor = Cursors.IBeam
                End If
            End With
        End If
    End Sub
#End Region
#Region "CheckBox"
    ''' <summary>
    ''' Also bound to CheckedChanged of the VAT box. Either toggle flags the address as changed
    ''' unless bNoEvents is set.
    ''' </summary>
    Private Sub CheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMahnSperre.CheckStateChanged, chkMwStPflicht.CheckedChanged
        If bNoEvents Then Exit Sub
        oClsAdress.AddressChanged = True
    End Sub
#End Region
#End Region

End Class
