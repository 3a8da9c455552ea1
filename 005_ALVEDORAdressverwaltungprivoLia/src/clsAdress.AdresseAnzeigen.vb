' Fills the address form from one Adresse object and keeps the form's side state in step with it.
' AddressShow writes the general fields, block status, note, street and post-box addresses, main
' contacts, user fields, debtor data, selections, bank data, audit labels and info board, with
' helper routines doing the repeated parts. Class fields such as nAnredeId, nOrtId, nBankId, the
' Selekt ids and the two tAnschrift slots keep the ids behind the shown texts, and the cached
' Selekts lists are loaded once and then reused. Further routines set button and field rights by
' address type and user rights, label the detail tabs with markers for empty or pending data, and
' reload only the data of the currently selected detail tab.
Imports ALVEDOR.Adressverwaltung
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Common.bnNETCommon


Partial Class clsAdress

    Implements IDisposable

#Region " Member Variablen"
    ' ---------------------------------------

#End Region

#Region " Member Functions und Subs"
    ' ---------------------------------------------------------------
    Friend Sub AddressShow(ByVal adresse2Show As Adresse)

        ' All controls below belong to oFrmPrivoLia. The unqualified names written here
        ' (nAnredeId, nBriefAnredeId, tAnschrift, nOrtId, nBankId) are class fields that hold the
        ' ids of the shown values next to their texts.
        With oFrmPrivoLia

            ' Nothing in this method sets bNoEvents back. It is still True on return.
            .bNoEvents = True

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            ' Anzeige Allgemein
            '--------------------------------------------------------------------------
            .cboAdressArt.SelectedIndex = adresse2Show.AdressArt
            .txtAdrNrA.Text = adresse2Show.AdrNrA
            .txtAdrNrN.Text = adresse2Show.AdrNrN.ToString()

            ' Only the first salutation entry is shown. With an empty list the combo text and
            ' nAnredeId are left as they were, so they still hold the values of the previously
            ' shown address.
            If adresse2Show.Anrede.Count > 0 Then
                .cboAnrede.Text = adresse2Show.Anrede.Item(0).Anrede
                nAnredeId = adresse2Show.Anrede.Item(0).AnredeID
            End If

            ' Letter salutations follow the same rule: the raw text of the first entry and its id,
            ' or nothing changed when the list is empty.
            If adresse2Show.Briefanrede.Count > 0 Then
                .cboBriefAnrede.Text = adresse2Show.Briefanrede.Item(0).BriefAnredeRaw
                nBriefAnredeId = adresse2Show.Briefanrede.Item(0).BriefAnredeID
            End If

            .txtVorname.Text = adresse2Show.Vorname
            .txtName.Text = adresse2Show.Name
            .txtZusatz.Text = adresse2Show.Zusatz


            ' SperrVermerk is both the combo index and the case selector. 0 and 1 keep the OK
            ' logic and both new-order menu items enabled, and differ only in color. 2 shows red
            ' and disables them. Any other value matches no case, so color and menu states from
            ' the previous address remain.
            .cboSperrVermerk.SelectedIndex = adresse2Show.SperrVermerk
            Select Case adresse2Show.SperrVermerk
                Case 0
                    .txtSperrVermerk.BackColor = System.Drawing.SystemColors.Control
                    ' The OK button's logic flag is touched only while the button is visible; a
                    ' hidden button keeps its earlier flag.
                    If .btnOk.Visible Then
                        .btnOk.bnLogikVorhanden = True
                    End If
                    .mnuPopUpAufträgeProjektNeu.Enabled = True
                    .mnuPopUpAufträgeRegieAuftragNeu.Enabled = True
                Case 1
                    .txtSperrVermerk.BackColor = System.Drawing.Color.Yellow
                    If .btnOk.Visible Then
                        .btnOk.bnLogikVorhanden = True
                    End If
                    .mnuPopUpAufträgeProjektNeu.Enabled = True
                    .mnuPopUpAufträgeRegieAuftragNeu.Enabled = True
                Case 2
                    .txtSperrVermerk.BackColor = System.Drawing.Color.Red
                    If .btnOk.Visible Then
                        .btnOk.bnLogikVorhanden = False
                    End If
                    .mnuPopUpAufträgeProjektNeu.Enabled = False
                    .mnuPopUpAufträgeRegieAuftragNeu.Enabled = False
            End Select
            .txtSperrVermerk.Text = adresse2Show.SperrVermerkText

            ' The note is loaded as RTF only when HinweisRtf begins with the RTF header. Otherwise
            ' the plain Hinweis text is shown, so a note without rich text still appears.
            If adresse2Show.HinweisRtf.StartsWith("{\rtf") Then
                .rtfHinweis.Rtf = adresse2Show.HinweisRtf
            Else
                .rtfHinweis.Text = adresse2Show.Hinweis
            End If
            '--------------------------------------------------------------------------

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            ' Anzeige Anschrift
            '--------------------------------------------------------------------------
            If adresse2Show.Strasse <> "" Then
                ' tAnschrift(0) holds the street address and tAnschrift(1) the post-box address.
                ' Both slots are filled whichever of the two the visible boxes show further down.
                tAnschrift(0).sStrasse = adresse2Show.Strasse
            Else
                tAnschrift(0).sStrasse = ""
            End If
            ' An OrtId of -1 means no place. The slot then gets id -1 and empty country, postcode
            ' and place. nOrtIndex is reset to -1 in both branches. Ort(0) is read without a count
            ' check, so the Ort collection must hold at least one entry.
            If adresse2Show.Ort(0).OrtId > -1 Then
                With tAnschrift(0)
                    .nOrtIndex = -1
                    .nOrtId = adresse2Show.Ort(0).OrtId
                    .sLand = adresse2Show.Ort(0).Land
                    .sPLZ = adresse2Show.Ort(0).PLZ
                    .sOrt = adresse2Show.Ort(0).Ort
                End With
            Else
                With tAnschrift(0)
                    .nOrtIndex = -1
                    .nOrtId = -1
                    .sLand = ""
                    .sPLZ = ""
                    .sOrt = ""
                End With
            End If

            If adresse2Show.StrassePstf <> "" Then
                tAnschrift(1).sStrasse = adresse2Show.StrassePstf
            Else
                tAnschrift(1).sStrasse = ""
            End If
            ' The post-box slot uses the same rule with OrtPstf(0), which must likewise exist.
            If adresse2Show.OrtPstf(0).OrtId > -1 Then
                With tAnschrift(1)
                    .nOrtIndex = -1
                    .nOrtId = adresse2Show.OrtPstf(0).OrtId
                    .sLand = adresse2Show.OrtPstf(0).Land
                    .sPLZ = adresse2Show.OrtPstf(0).PLZ
                    .sOrt = adresse2Show.OrtPstf(0).Ort
                End With
            Else
                With tAnschrift(1)
                    .nOrtIndex = -1
                    .nOrtId = -1
                    .sLand = ""
                    .sPLZ = ""
                    .sOrt = ""
                End With
            End If

            ' The visible boxes show the post box only when the street is empty and the post box
            ' is not. Example: street "" and post box set selects index 1 and takes nOrtId from
            ' OrtPstf. Both set or both empty falls to the street address at index 0.
            If adresse2Show.Strasse = "" And adresse2Show.StrassePstf <> "" Then
                .cboStrassePostfach.SelectedIndex = 1
                .txtStrassePostfach.Text = adresse2Show.StrassePstf
                .txtLand.Text = adresse2Show.OrtPstf(0).Land
                .cboPlz.Text = adresse2Show.OrtPstf(0).PLZ
                .cboOrt.Text = adresse2Show.OrtPstf(0).Ort
                nOrtId = adresse2Show.OrtPstf(0).OrtId
            Else
                .cboStrassePostfach.SelectedIndex = 0
                .txtStrassePostfach.Text = adresse2Show.Strasse
                .txtLand.Text = adresse2Show.Ort(0).Land
                .cboPlz.Text = adresse2Show.Ort(0).PLZ
                .cboOrt.Text = adresse2Show.Ort(0).Ort
                nOrtId = adresse2Show.Ort(0).OrtId
            End If
            '--------------------------------------------------------------------------

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            ' Anzeige Kontakte
            '--------------------------------------------------------------------------
            KontakteShow(adresse2Show, True)

            ' Each of the three main contacts is passed together with the full contact list, so
            ' its combo row can be found by id within that list.
            AddressShow_HauptKontakte(adresse2Show.Kontakte, adresse2Show.Kontakt1, .C1cboKontakt1, .txtKontakt1, .btnKontakt1)
            AddressShow_HauptKontakte(adresse2Show.Kontakte, adresse2Show.Kontakt2, .C1cboKontakt2, .txtKontakt2, .btnKontakt2)
            AddressShow_HauptKontakte(adresse2Show.Kontakte, adresse2Show.Kontakt3, .C1cboKontakt3, .txtKontakt3, .btnKontakt3)

            '--------------------------------------------------------------------------

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            ' Anzeige Benutzerfelder
            '--------------------------------------------------------------------------
            .cboBenutzerFeld1.Text = adresse2Show.BenutzerFeld1
            .cboBenutzerFeld2.Text = adresse2Show.BenutzerFeld2
            .cboBenutzerFeld3.Text = adresse2Show.BenutzerFeld3
            .cboBenutzerFeld4.Text = adresse2Show.BenutzerFeld4
            .cboBenutzerFeld5.Text = adresse2Show.BenutzerFeld5
            .txtRechnungsMail.Text = adresse2Show.RechnungsMail
            '--------------------------------------------------------------------------


            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            ' Anzeige Debitoren
            '--------------------------------------------------------------------------
            .txtUstId.Text = adresse2Show.UmsatzSteuerID
            .chkMwStPflicht.Checked = adresse2Show.MwStPflicht
            .chkMahnSperre.Checked = adresse2Show.MahnSperre
            .txtDebitKreditNr.Text = adresse2Show.DebitKreditNr.ToString()
            .txtEigeneKdNr.Text = adresse2Show.EigeneKundenNr
            ' Format with "c" shows the credit limit as currency in the current culture.
            .txtKreditLimit.Text = Format(adresse2Show.KreditLimit, "c")

            ' Credit-limit coloring: a limit of 0 or no unpaid amount keeps the window color.
            ' Otherwise the unpaid sum is compared with 95% of the limit. Example: limit 10000
            ' gives grenze5 9500. Unpaid 9000 stays window-colored, 9700 and exactly 10000 turn
            ' yellow, and 10500 turns red.
            If adresse2Show.KreditLimit.Equals(0) Then
                .txtKreditLimit.BackColor = System.Drawing.SystemColors.Window
            Else
                ' The unpaid invoices are looked up by AdrNrGes only when a limit is set, so
                ' addresses without a limit need no lookup.
                Dim summe_unbezahlt As Double = Me.RechnungenUnbezahlt(adresse2Show.AdrNrGes)
                If summe_unbezahlt.Equals(0) Then
                    .txtKreditLimit.BackColor = System.Drawing.SystemColors.Window
                Else
                    ' grenze5 is the limit less five percent of itself, i.e. the start of the
                    ' warning band.
                    Dim grenze5 As Double = adresse2Show.KreditLimit - adresse2Show.KreditLimit * (5 / 100)
                    If summe_unbezahlt < grenze5 Then
                        .txtKreditLimit.BackColor = System.Drawing.SystemColors.Window
                    ElseIf summe_unbezahlt >= grenze5 And summe_unbezahlt <= adresse2Show.KreditLimit Then
                        .txtKreditLimit.BackColor = System.Drawing.Color.Yellow
                    ElseIf summe_unbezahlt > adresse2Show.KreditLimit Then
                        .txtKreditLimit.BackColor = System.Drawing.Color.Red
                    End If
                End If
            End If
            .txtKST.Text = adresse2Show.KST

            ' A False result only affects the Selekt combo. Bank data, department, the
            ' created/changed labels and the info board are still shown for this address.
            AddressShow_Selekt(Selekts.enuSelektIndex.Selekt1, adresse2Show.Selekt1, oSelekt1, .cboSelekt1, nSelekt1Id)
            AddressShow_Selekt(Selekts.enuSelektIndex.Selekt2, adresse2Show.Selekt2, oSelekt2, .cboSelekt2, nSelekt2Id)

            If Not adresse2Show.IBAN.Length < 2 Then
                .txtIBAN.Text = Left(adresse2Show.IBAN, 2)
            End If
            .txtIBAN.Text = adresse2Show.IBAN
            ' The tooltips keep the account number behind the IBAN box and the BLZ behind the BIC
            ' box.
            .ToolTip1.SetToolTip(.txtIBAN, adresse2Show.KtoNr)
            ' The selection index is reset before any text is set, so no bank row from the
            ' previous address stays selected. Without a bank entry, BIC, tooltip and bank text
            ' are cleared and nBankId becomes -1.
            .cboBank.SelectedIndex = -1
            If adresse2Show.Bank.Count > 0 Then
                .txtBIC.Text = adresse2Show.Bank.Item(0).BIC
                .ToolTip1.SetToolTip(.txtBIC, adresse2Show.Bank.Item(0).BLZ)
                .cboBank.Text = adresse2Show.Bank.Item(0).Bank
                nBankId = adresse2Show.Bank.Item(0).BankID
            Else
                .txtBIC.Text = ""
                .ToolTip1.SetToolTip(.txtBIC, "")
                .cboBank.Text = ""
                nBankId = -1
            End If
            ' The department number is handed to the department combo as a string.
            .cboAbteilung.bnAbteilungsnummer = adresse2Show.AbteilungsNr.ToString()

            '--------------------------------------------------------------------------

            AddressShow_DatumBenutzer(adresse2Show)

            ' The info board is updated last. Errors there are caught inside, so they cannot stop
            ' the fields filled above.
            AktualisiereInfoBoard(adresse2Show.AdrNrGes)

        End With
    End Sub
    ' ---------------------------------------------------------------
    Private Sub AktualisiereInfoBoard(ByVal adresskürzel As String)
        ' Returns at once when the Infoboard setting is off.
        If Not Infoboard Then Return

        ' Any exception from the board is logged and swallowed. The error log is initialised with
        ' the application path, login and own base data, written with the context "Anzeige
        ' Infoboard", and disposed again on each failure.
        Try
            oFrmPrivoLia.AdressInfoBoard1.SetAdresskürzel(adresskürzel)
        Catch ex As Exception
            ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Init(AppPath, LoginInfo, EigeneGrundDaten)
            ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Anzeige Infoboard", ex.Message)
            ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Dispose()
        End Try
    End Sub
    ' ---------------------------------------------------------------
    Private Function AddressShow_Selekt(ByVal nSelektIndex As Selekts.enuSelektIndex, ByVal oAdrSelekt As Selekts, ByRef oSelekts As Selekts, ByRef cboSelekt As System.Windows.Forms.ComboBox, ByRef nSelektId As Integer) As Boolean
        ' The address's first Selekt entry is shown in the combo, and its id is written to
        ' nSelektId. An empty entry list clears the text and gives -1. An editable combo takes the
        ' text directly. A DropDownList combo can only select existing items, so the full list of
        ' choices is loaded once through Find, cached in oSelekts and copied into the items.
        ' Returns False only when that load fails.
        Dim nDummy As Integer

        cboSelekt.SelectedIndex = -1
        If oAdrSelekt.Count = 0 Then
            cboSelekt.Text = ""
            nSelektId = -1
        Else
            If cboSelekt.DropDownStyle <> ComboBoxStyle.DropDownList Then
                cboSelekt.Text = oAdrSelekt.Item(0).Selekt
            Else
                If oSelekts Is Nothing Then
                    oSelekts = New Selekts(oAdrSrv)
                    ' A failed lookup leaves the list unloaded, so the next call tries again.
                    If Not oSelekts.Find(nSelektIndex) Then
                        oSelekts = Nothing
                        Return False
                    End If
                    ' The items are rebuilt only on the first load. Later calls reuse the cached
                    ' list and the items already in the combo.
                    cboSelekt.Items.Clear()
                    For nDummy = 0 To oSelekts.Count - 1
                        cboSelekt.Items.Add(oSelekts.Item(nDummy).Selekt)
                    Next
                End If
                cboSelekt.SelectedItem = oAdrSelekt.Item(0).Selekt
            End If
            ' In both combo styles the id comes from the address's own entry, not from the combo's
            ' selection.
            nSelektId = oAdrSelekt.Item(0).SelektId
        End If
        Return True
    End Function
    ' ---------------------------------------------------------------
    Private Sub AddressShow_HauptKontakte(ByVal oAdrKontakte As Kontakte, ByVal oAdrHauptKontakt As Kontakte, ByRef C1cboHauptKontakt As C1.Win.C1List.C1Combo, ByRef txtHauptKontakt As System.Windows.Forms.TextBox, ByRef btnHauptKontakt As System.Windows.Forms.Button)
        ' All four outputs are cleared first, so a contact without data does not keep the previous
        ' address's selection, text or icon.
        C1cboHauptKontakt.SelectedIndex = -1
        C1cboHauptKontakt.ToolTip = ""
        txtHauptKontakt.Text = ""
        btnHauptKontakt.Image = Nothing
        ' A KontaktID of -1 marks an unset main contact, which is left with the cleared outputs.
        If Not oAdrKontakte Is Nothing And oAdrHauptKontakt.Item(0).KontaktID <> -1 Then
            ' IndexFromId turns the contact id into a row of the full list. The tooltip then
            ' repeats whatever text that row gives the combo.
            C1cboHauptKontakt.SelectedIndex = oAdrKontakte.IndexFromId(oAdrHauptKontakt.Item(0).KontaktID)
            C1cboHauptKontakt.ToolTip = C1cboHauptKontakt.Text
            txtHauptKontakt.Text = oAdrHauptKontakt.Item(0).Kontakt
            ' KontaktArt is used directly as the index into the imlKontakte image list.
            btnHauptKontakt.Image = oFrmPrivoLia.imlKontakte.Images(oAdrHauptKontakt.Item(0).KontaktArt)
        End If
    End Sub
    ' ---------------------------------------------------------------
    Private Sub AddressShow_DatumBenutzer(ByVal oAdr As Adresse)
        ' Each status label starts from a fixed prefix, and the date and user are appended only
        ' when they are not empty. Example: a set date and user "abc" give "Erfasst: <short date>
        ' (abc)", and both empty give just "Erfasst:". Dates are held as strings, converted with
        ' CDate and shown in the short culture format.
        With oFrmPrivoLia

            .stsInfoLblErfasst.Text = "Erfasst:"
            If oAdr.DatumErfasst <> "" Then .stsInfoLblErfasst.Text &= " " & CDate(oAdr.DatumErfasst).ToShortDateString
            If oAdr.UserErfasst <> "" Then .stsInfoLblErfasst.Text &= " " & "(" & oAdr.UserErfasst & ")"

            .stsInfoLblGeändert.Text = "Geändert:"
            If oAdr.DatumÄnderung <> "" Then .stsInfoLblGeändert.Text &= " " & CDate(oAdr.DatumÄnderung).ToShortDateString
            If oAdr.UserÄnderung <> "" Then .stsInfoLblGeändert.Text &= " " & "(" & oAdr.UserÄnderung & ")"

            .stsInfoLblLetzterZugriff.Text = "Letzter Zugriff:"
            If oAdr.DatumLetzterZugriff <> "" Then .stsInfoLblLetzterZugriff.Text &= " " & CDate(oAdr.DatumLetzterZugriff).ToShortDateString
            If oAdr.UserLetzterZugriff <> "" Then .stsInfoLblLetzterZugriff.Text &= " " & "(" & oAdr.UserLetzterZugriff & ")"
        End With
    End Sub
    ' ---------------------------------------------------------------
    Private Sub AdressShow_RechteSetzen(ByVal oAdr As Adresse)
        ' For Kunde or Lieferant addresses whose debtor/creditor rights are below ReadWrite, those
        ' rights decide. ReadOnly denies delete, and then either denies save (extended lock) or
        ' disables the master-data fields. Write enables them and allows save and copy but not
        ' delete. In every other case the fields are enabled and the general nUserRights set the
        ' buttons. btnNew is set only in that general branch.
        With oFrmPrivoLia

            If nDebitorenKreditorenRechte < clsBnNETUserRights.EnuUserRights.ReadWrite And (oAdr.AdressArt = clsEnum.enuAdressArt.Kunde Or oAdr.AdressArt = clsEnum.enuAdressArt.Lieferant) Then
                Select Case nDebitorenKreditorenRechte
                    Case clsBnNETUserRights.EnuUserRights.ReadOnly
                        .btnDel.bnRechtVorhanden = False
                        If DebitorenKreditorenSperreErweitert Then
                            .btnSave.bnRechtVorhanden = False
                        Else
                            .txtName.Enabled = False
                            .txtVorname.Enabled = False
                            .txtZusatz.Enabled = False
                            .cboStrassePostfach.Enabled = False
                            .txtStrassePostfach.Enabled = False
                            .txtLand.Enabled = False
                            .cboPlz.Enabled = False
                            .cboOrt.Enabled = False
                            .txtDebitKreditNr.Enabled = False
                            .cboAdressArt.Enabled = False
                            .txtKST.Enabled = False
                            .gbBankVerbindung.Enabled = False
                        End If
                    Case clsBnNETUserRights.EnuUserRights.Write
                        .btnDel.bnRechtVorhanden = False
                        .btnSave.bnRechtVorhanden = True
                        .btnCopy.bnRechtVorhanden = True
                        .txtName.Enabled = True
                        .txtVorname.Enabled = True
                        .txtZusatz.Enabled = True
                        .cboStrassePostfach.Enabled = True
                        .txtStrassePostfach.Enabled = True
                        .txtLand.Enabled = True
                        .cboPlz.Enabled = True
                        .cboOrt.Enabled = True
                        .txtDebitKreditNr.Enabled = True
                        .cboAdressArt.Enabled = True
                        .txtKST.Enabled = True
                        .gbBankVerbindung.Enabled = True
                End Select
            Else
                .txtName.Enabled = True
                .txtVorname.Enabled = True
                .txtZusatz.Enabled = True
                .cboStrassePostfach.Enabled = True
                .txtStrassePostfach.Enabled = True
                .txtLand.Enabled = True
                .cboPlz.Enabled = True
                .cboOrt.Enabled = True
                .txtDebitKreditNr.Enabled = True
                .cboAdressArt.Enabled = True
                .txtKST.Enabled = True
                .gbBankVerbindung.Enabled = True

                ' Only the values 1, 2 and 3 are handled. Any other value leaves all four buttons
                ' as they were.
                Select Case nUserRights

                    Case 1
                        ' Lesen
                        .btnCopy.bnRechtVorhanden = False
                        .btnDel.bnRechtVorhanden = False
                        .btnSave.bnRechtVorhanden = False
                        .btnNew.bnRechtVorhanden = False

                    Case 2
                        ' Ändern
                        .btnCopy.bnRechtVorhanden = True
                        .btnDel.bnRechtVorhanden = False
                        .btnSave.bnRechtVorhanden = True
                        .btnNew.bnRechtVorhanden = True

                    Case 3
                        ' Alles
                        .btnCopy.bnRechtVorhanden = True
                        .btnDel.bnRechtVorhanden = True
                        .btnSave.bnRechtVorhanden = True
                        .btnNew.bnRechtVorhanden = True

                End Select
            End If

        End With
    End Sub
    ' ---------------------------------------------------------------
    Private Sub RegisterBeschriftungSetzen(ByVal oAdr As Adresse)
        ' Each journal tab gets its base caption plus " Ø" when the matching check finds no
        ' records. The caption is reset first, so the marker never doubles up over repeated calls.
        With oFrmPrivoLia

            .tabDetailsPgRechnungsJournal.Text = TEXT_RECHNUNGEN
            If Not RechnungenVorhanden() Then
                .tabDetailsPgRechnungsJournal.Text = .tabDetailsPgRechnungsJournal.Text & " Ø"
            End If

            .tabDetailsPgAngebotsJournal.Text = TEXT_ANGEBOTE
            If Not AngeboteVorhanden() Then
                .tabDetailsPgAngebotsJournal.Text = .tabDetailsPgAngebotsJournal.Text & " Ø"
            End If

            .tabDetailsPgAuftragsJournal.Text = TEXT_AUFTRAEGE
            If Not AuftraegeVorhanden() Then
                .tabDetailsPgAuftragsJournal.Text = .tabDetailsPgAuftragsJournal.Text & " Ø"
            End If

            ' When workflow is in use, a workflow service is set up on each call and the address's
            ' activities are searched with status Alle. None gives "Aktivitäten Ø" in the default
            ' text color. Some give the base caption, with "*" added when a second search with
            ' status Abgelaufen on the same object also finds entries.
            If bUseWorkFlow Then
                Dim oWFLsrv = New WorkFlow.bnNETWFlowSrv.clsWorkFlowSrv

                oWFLsrv.Init(AppPath, LoginInfo, EigeneGrundDaten, DemoVersion)

                Dim oAktivitäten = New WorkFlow.bnNETWFlowSrv.Aktivitaeten(oWFLsrv)

                ' prüfen ob eine anstehende Aktivität vorhanden ist, dann müssen wir immer anzeigen
                oAktivitäten.Search(oAdr.AdrNrGes, 1, WorkFlow.bnNETWFlowSrv.clsWorkFlowSrv.enuStatus.Alle)
                If oAktivitäten.Count > 0 Then
                    .tabDetailsPgAktivitaeten.Text = TEXT_AKTIVITAETEN
                    ' prüfen ob eine anstehende Aktivität vorhanden ist, die bereits abgelaufen ist
                    oAktivitäten.Search(oAdr.AdrNrGes, 1, WorkFlow.bnNETWFlowSrv.clsWorkFlowSrv.enuStatus.Abgelaufen)
                    If oAktivitäten.Count > 0 Then
                        .tabDetailsPgAktivitaeten.Text = .tabDetailsPgAktivitaeten.Text & "*"
                    End If
                Else
                    .tabDetailsPgAktivitaeten.Text = "Aktivitäten Ø"
                    .tabDetailsPgAktivitaeten.ForeColor = System.Drawing.SystemColors.ControlText
                End If
            End If

            ' With special search off and the info board on, the info board tab is brought to the
            ' front. The control that had focus is remembered and refocused, so switching tabs
            ' does not take the cursor away. If that control is the address number box, its text
            ' is selected again.
            If Not bSpecialSearch And Infoboard Then
                If Not bSpecialSearch And Infoboard Then
                    Dim oLast As Control = Nothing
                    If .ActiveControl IsNot Nothing Then
                        oLast = .ActiveControl
                    End If
                    .tabDetails.SelectedTab = .tabInfoboard
                    If oLast IsNot Nothing Then
                        oLast.Focus()
                        If oLast.Name = .txtAdrNrA.Name Then
                            .txtAdrNrA.SelectAll()
                        End If
                    End If
                End If
            End If
            ' With maintenance records, the maintenance tab is brought forward only when special
            ' search is off, the maintenance setting is on and the info board is off, and it gets
            ' its plain caption. Without records, an already selected maintenance tab is swapped
            ' for the Infos tab with focus kept, and the caption gets " Ø".
            If WartungenVorhanden(oAdr.AdrNrGes) Then
                If Not bSpecialSearch And bWartungsRegister And Not Infoboard Then
                    Dim oLast As Control = Nothing
                    If .ActiveControl IsNot Nothing Then
                        oLast = .ActiveControl
                    End If
                    .tabDetails.SelectedTab = .tabDetailsPgWartung
                    If oLast IsNot Nothing Then
                        oLast.Focus()
                        If oLast.Name = .txtAdrNrA.Name Then
                            .txtAdrNrA.SelectAll()
                        End If
                    End If
                End If
                .tabDetailsPgWartung.Text = TEXT_WARTUNG
            Else
                If .tabDetails.SelectedTab.Name = .tabDetailsPgWartung.Name Then
                    If .ActiveControl IsNot Nothing Then
                        Dim oLast As Control
                        oLast = .ActiveControl
                        .tabDetails.SelectedTab = .tabDetailsPgInfos
                        oLast.Focus()
                        If oLast.Name = .txtAdrNrA.Name Then
                            .txtAdrNrA.SelectAll()
                        End If
                    End If
                End If
                .tabDetailsPgWartung.Text = "Wartung Ø"
            End If

            ' The payment-terms caption joins short codes with "/": ZK for a set payment term, NL
            ' for discounts, SP for special prices and SF for a positive special factor. Example:
            ' a set term and factor 1.5 give "Zahl.Vereinb. ZK/SF". With none, Trim drops the
            ' trailing space, leaving "Zahl.Vereinb.".
            Dim sTemp As String
            sTemp = ""
            If oAdr.ZahlungsKondition <> -1 Then
                sTemp = sTemp & "ZK"
            End If
            If NachlässeVorhanden() Then sTemp = sTemp & IIf(sTemp = "", "", "/").ToString & "NL"
            If SonderpreiseVorhanden() Then sTemp = sTemp & IIf(sTemp = "", "", "/").ToString & "SP"
            If oAdr.SonderFaktor > 0 Then sTemp = sTemp & IIf(sTemp = "", "", "/").ToString & "SF"
            .tabDetailsPgZahlungsVereinbarungen.Text = ("Zahl.Vereinb. " & sTemp).Trim
        End With
    End Sub
    ' ---------------------------------------------------------------
    Private Sub RegisterAktualisieren()

        With oFrmPrivoLia

            ' Only the selected tab's data is reloaded, matched by comparing page names. The
            ' invoice, offer and maintenance pages load only when the form's matching bShow flag
            ' is set. The payment-terms page branches again on its inner tab. The links page loads
            ' links, clears the tree selection, then loads distribution lists and the
            ' billing-address link in that order. Any other tab loads nothing.
            Select Case .tabDetails.SelectedTab.Name

                Case .tabDetailsPgAnsprechpartner.Name
                    ' Ansprechpartner
                    AnsprechpartnerGet()
                Case .tabDetailsPgRechnungsJournal.Name
                    ' Rechnungsjournal
                    If .bShowRechnungen Then
                        RechnungenGet()
                    End If
                Case .tabDetailsPgAngebotsJournal.Name
                    ' Angebotsjournal
                    If .bShowAngebote Then
                        AngeboteGet()
                    End If
                Case .tabDetailsPgAuftragsJournal.Name
                    ' Auftragsjournal
                    AuftraegeGet()
                Case .tabDetailsPgWartung.Name
                    ' Wartungen
                    If .bShowWartungsAnlagen Then
                        WartungGet()
                    End If
                Case .tabDetailsPgZahlungsVereinbarungen.Name
                    ' Zahlungsvereinbarungen

                    Select Case .tabZahlungsKonditionen.SelectedTab.Name

                        Case .tabZahlungsKonditionenPgNachlässe.Name
                            NachlässeGet()
                        Case .tabZahlungsKonditionenPgSonderPreise.Name
                            SonderPreiseGet()
                        Case .tabZahlungsKonditionenPgZahlungsKonditionen.Name
                            ZahlungsKonditionenGet()
                        Case .tabZahlungsKonditionenPgSonderFaktoren.Name
                            SonderFaktorenGet()

                    End Select
                Case .tabDetailsPgVerknüpfungen.Name
                    ' verknüpfungen der Adresse
                    VerknüpfungenGet()
                    .tvVerknuepfungen.SelectedNode = Nothing
                    AdressVerteilerGet()
                    RechnungsAdresseZu()
                Case .tabDetailsPgAktivitaeten.Name
                    ' Aktivitaeten
                    AktivitaetenGet()
            End Select

        End With
    End Sub

#End Region

End Class
