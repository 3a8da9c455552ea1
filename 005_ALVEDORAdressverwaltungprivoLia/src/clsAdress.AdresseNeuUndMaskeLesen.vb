' Puts the address form into new-address mode and later reads the form's contents back into a
' fresh address object. AddressNew unlocks the input fields, switches the buttons, saves the
' active address index and can clear indices and fields. It can also rebuild the contact grid and
' the three main-contact combos from the default contacts, either tStandardKontakte or a built-in
' Telefon/Fax/Mail trio. AddressDataGet reads the same controls and copies them into the first
' entry of a new Adressen collection, handing salutation, place, selects, bank and contact details
' to helper methods. The bNew flag set by AddressNew decides where AddressDataGet takes the
' address code from. The grid's Index column must match each combo item's position for the contact
' lookup to work.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

Partial Friend Class clsAdress
    Implements IDisposable
    '---Standardkontakte Objekt


    Friend Function AddressNew(ByVal bResetData As Boolean, ByVal bResetKontakte As Boolean) As Boolean
        Dim sErrorAt As String = ""
        With oFrmPrivoLia
            Try
                'Neu- bzw. Modification-Modus
                bNew = True
                .Cursor = Cursors.WaitCursor
                'Felder freischalten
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

                sErrorAt = "Schaltflächen umschalten"
                If Not ButtonsSwitch(enuSwitch.AddressNewOn) Then
                    .Cursor = Cursors.Default
                    Return False
                End If

                sErrorAt = "Aktive Adresse sichern"
                ' Saved before the optional reset below, so the backup holds the index that was
                ' active when this method was called.
                nActiveAddressIndexBackUp = nActiveAddressIndex

                If bResetData Then
                    'Indices zurücksetzen
                    sErrorAt = "Indices zurücksetzen"
                    If Not IndicesReset() Then
                        .Cursor = Cursors.Default
                        Return False
                    End If

                    sErrorAt = "Felder zurücksetzen"
                    If Not FieldsReset(False) Then
                        .Cursor = Cursors.Default
                        Return False
                    End If

                    'Suchen nach LänderKennung für Calling Phone Nr.
                    sErrorAt = "Setzen des Länderkürzels"
                    ' The country is prefilled only when the flag is set and the field is empty or
                    ' whitespace after FieldsReset has run. A country already in the field is
                    ' kept.
                    If bLänderKennung = True And String.IsNullOrWhiteSpace(.txtLand.Text) = True Then
                        .txtLand.Text = sLänderKennung
                    End If
                End If


                ' Runs whether or not the data was reset, so the mandatory-field marking is
                ' applied on every entry into new mode.
                Me.oFrmPrivoLia.PflichtFelderKennzeichnen()

                'Wenn die Berechtigung STR(Standard) ist, werden die Adressarten Lieferant und Kundeverboten
                'und auf Sonstige gesetzt
                If nDebitorenKreditorenRechte < 2 Then
                    ' The message reads .cboAdressArt.Text before the index is changed, so it
                    ' names the rejected type. For example, with rights 1 and index 0 selected,
                    ' the user sees that type's name and then index 3 is selected.
                    If .cboAdressArt.SelectedIndex = 0 Or .cboAdressArt.SelectedIndex = 1 Then
                        MessageBox.Show("Sie haben nicht das Recht, eine Adresse mit der Standard-Adressart '" & .cboAdressArt.Text & "' anzulegen." & vbNewLine & "Die Adressart wird auf 'Sonstige' geändert.", oRessources.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        .cboAdressArt.SelectedIndex = 3
                    End If
                End If

                ' Set for the programmatic control changes below. It is cleared again after the
                ' contact fill and once more in Finally, so an exception cannot leave it set.
                .bNoEvents = True

                sErrorAt = "Kreditlimit mit 0 vorbelegen"
                'Kreditlimit auf 0 vorbelegen (COMBIT Task 2150)
                .txtKreditLimit.Text = "0"

                '#################################################################################################
                'Standardkontakte eintragen
                '#################################################################################################
                If bResetKontakte Then
                    sErrorAt = "Standardkontakte in Liste eintragen"
                    ' The combos are emptied together with the grid so that item position i in
                    ' each combo matches the grid row whose Index column is i. AddressDataGet
                    ' relies on this when it maps a combo selection back to a grid row.
                    .C1cboKontakt1.ClearItems()
                    .C1cboKontakt2.ClearItems()
                    .C1cboKontakt3.ClearItems()

                    Dim nRow As Integer
                    With .C1fgKontakte
                        ' Rows.Count = 1 drops every data row and keeps only the first row, which
                        ' is why the lookups in AddressDataGet start searching at row 1.
                        .Enabled = False
                        .Rows.Count = 1
                        ' With no configured defaults, three fixed rows Telefon, Fax and Mail are
                        ' created with Index 0, 1 and 2. The same three names are added to each
                        ' combo in that order.
                        If nStandardKontakteCount = 0 Then
                            .Rows.Add()
                            nRow = .Rows.Count - 1
                            ' An ID of -1 marks a contact that is not stored yet. AddressDataGet
                            ' then takes the contact text from the text box instead of from a
                            ' stored contact.
                            .SetData(nRow, .Cols("ID").Index, -1)
                            .SetData(nRow, .Cols("Name").Index, "Telefon")
                            .SetData(nRow, .Cols("Kontakt").Index, "")
                            .SetData(nRow, .Cols("Bemerkung").Index, "")
                            .SetData(nRow, .Cols("KontaktArt").Index, Kontakt.enuKontaktArt.Telefon)
                            .SetData(nRow, .Cols("Index").Index, 0)
                            .SetData(nRow, .Cols("KontaktArtTyp").Index, -1)
                            .SetData(nRow, .Cols("AnsprechpartnerId").Index, -1)
                            oFrmPrivoLia.C1cboKontakt1.AddItem("Telefon")
                            oFrmPrivoLia.C1cboKontakt2.AddItem("Telefon")
                            oFrmPrivoLia.C1cboKontakt3.AddItem("Telefon")

                            .Rows.Add()
                            nRow = .Rows.Count - 1
                            .SetData(nRow, .Cols("ID").Index, -1)
                            .SetData(nRow, .Cols("Name").Index, "Fax")
                            .SetData(nRow, .Cols("Kontakt").Index, "")
                            .SetData(nRow, .Cols("Bemerkung").Index, "")
                            .SetData(nRow, .Cols("KontaktArt").Index, Kontakt.enuKontaktArt.Fax)
                            .SetData(nRow, .Cols("Index").Index, 1)
                            .SetData(nRow, .Cols("KontaktArtTyp").Index, -1)
                            .SetData(nRow, .Cols("AnsprechpartnerId").Index, -1)
                            oFrmPrivoLia.C1cboKontakt1.AddItem("Fax")
                            oFrmPrivoLia.C1cboKontakt2.AddItem("Fax")
                            oFrmPrivoLia.C1cboKontakt3.AddItem("Fax")

                            .Rows.Add()
                            nRow = .Rows.Count - 1
                            .SetData(nRow, .Cols("ID").Index, -1)
                            .SetData(nRow, .Cols("Name").Index, "Mail")
                            .SetData(nRow, .Cols("Kontakt").Index, "")
                            .SetData(nRow, .Cols("Bemerkung").Index, "")
                            .SetData(nRow, .Cols("KontaktArt").Index, Kontakt.enuKontaktArt.Mail)
                            .SetData(nRow, .Cols("Index").Index, 2)
                            .SetData(nRow, .Cols("KontaktArtTyp").Index, -1)
                            .SetData(nRow, .Cols("AnsprechpartnerId").Index, -1)
                            oFrmPrivoLia.C1cboKontakt1.AddItem("Mail")
                            oFrmPrivoLia.C1cboKontakt2.AddItem("Mail")
                            oFrmPrivoLia.C1cboKontakt3.AddItem("Mail")
                        Else
                            ' Each configured default i becomes one grid row with Index i and one
                            ' combo item at position i in each of the three combos, which keeps
                            ' grid and combos aligned.
                            For i As Integer = 0 To nStandardKontakteCount - 1
                                .Rows.Add()
                                nRow = .Rows.Count - 1
                                .SetData(nRow, .Cols("ID").Index, -1)
                                .SetData(nRow, .Cols("Name").Index, tStandardKontakte(i).sKontaktName)
                                .SetData(nRow, .Cols("Kontakt").Index, "")
                                .SetData(nRow, .Cols("Bemerkung").Index, "")
                                .SetData(nRow, .Cols("KontaktArt").Index, tStandardKontakte(i).nKontaktArt)
                                .SetData(nRow, .Cols("Index").Index, i)
                                .SetData(nRow, .Cols("KontaktArtTyp").Index, -1)
                                .SetData(nRow, .Cols("AnsprechpartnerId").Index, -1)
                                oFrmPrivoLia.C1cboKontakt1.AddItem(tStandardKontakte(i).sKontaktName)
                                oFrmPrivoLia.C1cboKontakt2.AddItem(tStandardKontakte(i).sKontaktName)
                                oFrmPrivoLia.C1cboKontakt3.AddItem(tStandardKontakte(i).sKontaktName)
                            Next
                        End If
                        .Enabled = True
                        nRow = .Rows.Count - 1
                        ' CStr of an empty cell gives "", so a last row without a KontaktArt is
                        ' filled with neutral values. Its Index is Rows.Count - 2, its zero-based
                        ' position among the data rows; for example, with 4 rows it gets Index 2.
                        If CStr(.GetData(nRow, .Cols("KontaktArt").Index)) = "" Then
                            .SetData(nRow, .Cols("ID").Index, -1)
                            .SetData(nRow, .Cols("KontaktArt").Index, 0)
                            .SetData(nRow, .Cols("Name").Index, "")
                            .SetData(nRow, .Cols("Kontakt").Index, "")
                            .SetData(nRow, .Cols("Bemerkung").Index, "")
                            .SetData(nRow, .Cols("Index").Index, .Rows.Count - 2)
                            .SetData(nRow, .Cols("KontaktArtTyp").Index, -1)
                            .SetData(nRow, .Cols("AnsprechpartnerId").Index, -1)
                        End If
                    End With
                    ' Cleared before the combo selections below are set, so those assignments are
                    ' not made while the suppression flag is on.
                    .bNoEvents = False

                    sErrorAt = "Standardkontakte in Hauptkontakteauswahl1 eintragen"
                    ' The built-in trio selects positions 0, 1 and 2, so the three main-contact
                    ' combos show Telefon, Fax and Mail. Configured defaults use nHauptKontakt1 to
                    ' nHauptKontakt3 instead.
                    If nStandardKontakteCount = 0 Then
                        .C1cboKontakt1.SelectedIndex = 0
                        .C1cboKontakt2.SelectedIndex = 1
                        .C1cboKontakt3.SelectedIndex = 2
                    Else
                        .C1cboKontakt1.SelectedIndex = nHauptKontakt1
                        .C1cboKontakt2.SelectedIndex = nHauptKontakt2
                        .C1cboKontakt3.SelectedIndex = nHauptKontakt3
                    End If
                End If

                ' Runs even when the contacts were not rebuilt, so the tooltips always show the
                ' current selection text.
                .C1cboKontakt1.ToolTip = .C1cboKontakt1.Text
                .C1cboKontakt2.ToolTip = .C1cboKontakt2.Text
                .C1cboKontakt3.ToolTip = .C1cboKontakt3.Text

                .bNoEvents = False

                '#################################################################################################

                sErrorAt = "Registerkarte Infos aktivieren"
                .tabDetails.SelectedIndex = 0

                sErrorAt = "Mauszeiger zurücksetzen"
                .Cursor = Cursors.Default
                sErrorAt = "Fokus auf Adresskürzel setzen"
                .txtAdrNrA.Focus()
                Return True
            Catch exc As Exception
                ' The message includes the last sErrorAt value, which names the step that was
                ' running when the exception occurred.
                ErrorLog(exc, "Fehler beim Anlegen einer neuen Adresse!" & vbNewLine & "Bei: '" & sErrorAt & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            Finally
                ' Also runs after the early Return False branches, so neither the flag nor the
                ' wait cursor stays set.
                .bNoEvents = False
                .Cursor = Cursors.Default
            End Try
        End With
    End Function

    ''' <summary>
    ''' Builds a new Adressen bound to oAdrSrv and holding one Adresse filled from the form. Returns
    ''' Nothing when the debtor/creditor number is not numeric, or when any step throws, for example
    ''' when CType fails on text that is not a number. bWithContacts chooses between resolving the
    ''' three main contacts and resetting their IDs to -1.
    ''' </summary>
    Private Function AddressDataGet(ByVal bWithContacts As Boolean) As Adressen
        Dim sErrorAt As String = ""

        Dim oAdressen As New Adressen(oAdrSrv)
        Try
            'NewAnschrift
            With oFrmPrivoLia
                ' The street/PO box box edits whichever tAnschrift slot the combo selects. For
                ' example, with index 1 selected, the text goes into tAnschrift(1) and later
                ' becomes .StrassePstf, while .Strasse keeps what tAnschrift(0) already held. A
                ' SelectedIndex of -1 is out of the array's range and ends in the Catch.
                With tAnschrift(.cboStrassePostfach.SelectedIndex)
                    sErrorAt = "Strasse/Postfach übernehmen"
                    .sStrasse = oFrmPrivoLia.txtStrassePostfach.Text
                    sErrorAt = "Land übernehmen"
                    .sLand = oFrmPrivoLia.txtLand.Text
                    sErrorAt = "PLZ übernehmen"
                    .sPLZ = oFrmPrivoLia.cboPlz.Text
                    sErrorAt = "Ort übernehmen"
                    .sOrt = oFrmPrivoLia.cboOrt.Text
                    sErrorAt = "OrtIndex übernehmen"
                    .nOrtIndex = nOrtIndex
                    sErrorAt = "OrtId übernehmen"
                    .nOrtId = nOrtId
                End With
                sErrorAt = "Adressobjekt erzeugen"
                oAdressen.NewAdresse()
                With oAdressen(0)
                    ' An existing address, when no special search is running, keeps the code of
                    ' the stored active address. A new address, or the case with no active
                    ' address, takes the trimmed text box value.
                    If bNew = False And nActiveAddressIndex > -1 And bSpecialSearch = False Then
                        sErrorAt = "Adresskürzel (alphanumerisch) aus Adresse übernehmen"
                        .AdrNrA = Me.oAdressen.Item(nActiveAddressIndex).AdrNrA
                    Else
                        sErrorAt = "Adresskürzel (alphanumerisch) übernehmen"
                        .AdrNrA = oFrmPrivoLia.txtAdrNrA.Text.Trim
                    End If

                    ' An empty numeric code is stored as -1. Text that is not a number makes CType
                    ' throw, and the method returns Nothing after logging.
                    If oFrmPrivoLia.txtAdrNrN.Text = "" Then
                        sErrorAt = "Adresskürzel (numerisch) nicht angegeben"
                        .AdrNrN = -1
                    Else
                        sErrorAt = "Adresskürzel (numerisch) übernehmen"
                        .AdrNrN = CType(oFrmPrivoLia.txtAdrNrN.Text, Integer)
                    End If

                    sErrorAt = "Anrede übernehmen"
                    AnredeDataGet(oAdressen(0))

                    sErrorAt = "Name übernehmen"
                    .Name = oFrmPrivoLia.txtName.Text
                    sErrorAt = "Vorname übernehmen"
                    .Vorname = oFrmPrivoLia.txtVorname.Text
                    sErrorAt = "Zusatz übernehmen"
                    .Zusatz = oFrmPrivoLia.txtZusatz.Text
                    sErrorAt = "Strasse übernehmen"
                    ' Both anschrift slots are written every time, so the entry that is not shown
                    ' in the form keeps its earlier value.
                    .Strasse = tAnschrift(0).sStrasse
                    sErrorAt = "Postfach übernehmen"
                    .StrassePstf = tAnschrift(1).sStrasse


                    sErrorAt = "Ort übernehmen"
                    OrtDataGet(oAdressen(0))
                    sErrorAt = "Zusatz übernehmen"
                    .Zusatz = oFrmPrivoLia.txtZusatz.Text

                    'Adreß-Properties und Selekts übernehmen
                    sErrorAt = "Sperrvermerk übernehmen"
                    ' The selected indices are stored as they are, so -1 passes through when
                    ' nothing is selected.
                    .SperrVermerk = oFrmPrivoLia.cboSperrVermerk.SelectedIndex
                    sErrorAt = "Sperrvermerk-Text übernehmen"
                    .SperrVermerkText = oFrmPrivoLia.txtSperrVermerk.Text
                    sErrorAt = "AdressArt übernehmen"
                    .AdressArt = oFrmPrivoLia.cboAdressArt.SelectedIndex
                    sErrorAt = "Hinweis übernehmen"
                    .HinweisRtf = oFrmPrivoLia.rtfHinweis.Rtf
                    sErrorAt = "Briefanrede übernehmen"
                    BriefAnredeDataGet(oAdressen(0))

                    sErrorAt = "UmsatzsteuerId übernehmen"
                    .UmsatzSteuerID = oFrmPrivoLia.txtUstId.Text

                    sErrorAt = "Mehrwertsteuer übernehmen"
                    .MwStPflicht = oFrmPrivoLia.chkMwStPflicht.Checked

                    If oFrmPrivoLia.txtDebitKreditNr.Text <> "" Then
                        ' Invalid text is caught here before the CType below can throw. The user
                        ' is told, the box gets focus and Nothing is returned without a log entry.
                        If Not IsNumeric(oFrmPrivoLia.txtDebitKreditNr.Text) Then
                            MessageBox.Show("Die Debitoren-/Kreditorennummer muss numerisch sein!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            oFrmPrivoLia.txtDebitKreditNr.Focus()
                            Return Nothing
                        End If
                    End If

                    ' An empty debtor/creditor number is stored as 0, unlike the numeric code,
                    ' which uses -1.
                    If oFrmPrivoLia.txtDebitKreditNr.Text = "" Then
                        sErrorAt = "Keine Debitoren-/Kreditorennummer angegeben"
                        .DebitKreditNr = 0
                    Else
                        sErrorAt = "Debitoren-/Kreditorennummer übernehmen"
                        .DebitKreditNr = CType(oFrmPrivoLia.txtDebitKreditNr.Text, Integer)
                    End If

                    sErrorAt = "Eigene Kundennummer übernehmen"
                    .EigeneKundenNr = oFrmPrivoLia.txtEigeneKdNr.Text

                    sErrorAt = "Kreditlimit übernehmen"
                    ' An empty limit becomes 0, matching the "0" that AddressNew puts into the
                    ' field for new addresses.
                    If oFrmPrivoLia.txtKreditLimit.Text = "" Then
                        .KreditLimit = 0
                    Else
                        .KreditLimit = CType(oFrmPrivoLia.txtKreditLimit.Text, Double)
                    End If

                    sErrorAt = "Kostenstelle übernehmen"
                    .KST = oFrmPrivoLia.txtKST.Text

                    sErrorAt = "Mahnsperre übernehmen"
                    .MahnSperre = oFrmPrivoLia.chkMahnSperre.Checked

                    sErrorAt = "Selekts übernehmen"
                    SelektDataGet(oAdressen(0))

                    sErrorAt = "Benutzerfeld1 übernehmen"
                    .BenutzerFeld1 = oFrmPrivoLia.cboBenutzerFeld1.Text
                    sErrorAt = "Benutzerfeld2 übernehmen"
                    .BenutzerFeld2 = oFrmPrivoLia.cboBenutzerFeld2.Text
                    sErrorAt = "Benutzerfeld3 übernehmen"
                    .BenutzerFeld3 = oFrmPrivoLia.cboBenutzerFeld3.Text
                    sErrorAt = "Benutzerfeld4 übernehmen"
                    .BenutzerFeld4 = oFrmPrivoLia.cboBenutzerFeld4.Text
                    sErrorAt = "Benutzerfeld5 übernehmen"
                    .BenutzerFeld5 = oFrmPrivoLia.cboBenutzerFeld5.Text
                    'Bankverbindung übernehmen

                    sErrorAt = "Bankverbindung übernehmen"
                    BankDataGet(oAdressen(0))
                    sErrorAt = "IBAN übernehmen"
                    ' All spaces are removed after trimming; for example, "AB12 3456 7890" is
                    ' stored as "AB1234567890".
                    .IBAN = oFrmPrivoLia.txtIBAN.Text.Trim.Replace(" ", "")

                    sErrorAt = "Abteilung übernehmen"
                    ' With no department selected, 0 is stored instead of reading the combo's
                    ' department number.
                    If oFrmPrivoLia.cboAbteilung.SelectedIndex = -1 Then
                        .AbteilungsNr = 0
                    Else
                        .AbteilungsNr = CType(oFrmPrivoLia.cboAbteilung.bnAbteilungsnummer, Integer)
                    End If

                    .RechnungsMail = oFrmPrivoLia.txtRechnungsMail.Text

                    'Es müssen alle Hauptkontakte in einem Rutsch übernommen werden, da Hauptkontakte
                    'sonst als Standartkontakte in die Liste eingehängt produziert werden
                    If Not bWithContacts Then
                        ' Without contacts, only the three main-contact IDs are set to -1, and
                        ' KontaktDataGet is not called.
                        sErrorAt = "Hauptkontakte zurücksetzen"
                        .Kontakt1(0).KontaktID = -1
                        .Kontakt2(0).KontaktID = -1
                        .Kontakt3(0).KontaktID = -1
                    Else
                        Dim nLookUpIndex As Integer

                        sErrorAt = "Kontakte auslesen"
                        If oFrmPrivoLia.C1cboKontakt1.SelectedIndex = -1 Then
                            sErrorAt = "Kein Kontakt1 angegeben"
                            .Kontakt1(0).KontaktID = -1
                            .Kontakt1(0).Kontakt = oFrmPrivoLia.txtKontakt1.Text.Replace(vbNewLine, "")
                        Else
                            ' Finds the grid row whose Index column equals the combo position,
                            ' searching from row 1. If that row's ID is -1, the contact is new and
                            ' the typed text, without line breaks, is used. Otherwise the stored
                            ' contact at the same position in the active address's Kontakte is
                            ' copied. For example, with Fax at position 1 in a fresh list, row
                            ' Index 1 has ID -1, so txtKontakt1's text is taken.
                            nLookUpIndex = oFrmPrivoLia.C1fgKontakte.FindRow(oFrmPrivoLia.C1cboKontakt1.SelectedIndex, 1, oFrmPrivoLia.C1fgKontakte.Cols("Index").Index, False)
                            If CInt(oFrmPrivoLia.C1fgKontakte.GetData(nLookUpIndex, oFrmPrivoLia.C1fgKontakte.Cols("ID").Index)) = -1 Then
                                sErrorAt = "Kontakt noch nicht gespeichert"
                                .Kontakt1(0).KontaktID = -1
                                .Kontakt1(0).Kontakt = oFrmPrivoLia.txtKontakt1.Text.Replace(vbNewLine, "")
                            Else
                                sErrorAt = "Kontakt1 übernehmen"
                                .Kontakt1(0) = Me.oAdressen(nActiveAddressIndex).Kontakte(oFrmPrivoLia.C1cboKontakt1.SelectedIndex)
                            End If
                        End If

                        ' Same lookup as for the first main contact, using the second combo and
                        ' txtKontakt2.
                        If oFrmPrivoLia.C1cboKontakt2.SelectedIndex = -1 Then
                            sErrorAt = "Kein Kontakt2 angegeben"
                            .Kontakt2(0).KontaktID = -1
                            .Kontakt2(0).Kontakt = oFrmPrivoLia.txtKontakt2.Text.Replace(vbNewLine, "")
                        Else
                            nLookUpIndex = oFrmPrivoLia.C1fgKontakte.FindRow(oFrmPrivoLia.C1cboKontakt2.SelectedIndex, 1, oFrmPrivoLia.C1fgKontakte.Cols("Index").Index, False)
                            If CInt(oFrmPrivoLia.C1fgKontakte.GetData(nLookUpIndex, oFrmPrivoLia.C1fgKontakte.Cols("ID").Index)) = -1 Then
                                sErrorAt = "Kontakt noch nicht gespeichert"
                                .Kontakt2(0).KontaktID = -1
                                .Kontakt2(0).Kontakt = oFrmPrivoLia.txtKontakt2.Text.Replace(vbNewLine, "")
                            Else
                                sErrorAt = "Kontakt2 übernehmen"
                                .Kontakt2(0) = Me.oAdressen(nActiveAddressIndex).Kontakte(oFrmPrivoLia.C1cboKontakt2.SelectedIndex)
                            End If
                        End If

                        ' Same lookup as for the first main contact, using the third combo and
                        ' txtKontakt3.
                        If oFrmPrivoLia.C1cboKontakt3.SelectedIndex = -1 Then
                            sErrorAt = "Kein Kontakt3 angegeben"
                            .Kontakt3(0).KontaktID = -1
                            .Kontakt3(0).Kontakt = oFrmPrivoLia.txtKontakt3.Text.Replace(vbNewLine, "")
                        Else
                            nLookUpIndex = oFrmPrivoLia.C1fgKontakte.FindRow(oFrmPrivoLia.C1cboKontakt3.SelectedIndex, 1, oFrmPrivoLia.C1fgKontakte.Cols("Index").Index, False)
                            If CInt(oFrmPrivoLia.C1fgKontakte.GetData(nLookUpIndex, oFrmPrivoLia.C1fgKontakte.Cols("ID").Index)) = -1 Then
                                sErrorAt = "Kontakt noch nicht gespeichert"
                                .Kontakt3(0).KontaktID = -1
                                .Kontakt3(0).Kontakt = oFrmPrivoLia.txtKontakt3.Text.Replace(vbNewLine, "")
                            Else
                                sErrorAt = "Kontakt3 übernehmen"
                                .Kontakt3(0) = Me.oAdressen(nActiveAddressIndex).Kontakte(oFrmPrivoLia.C1cboKontakt3.SelectedIndex)
                            End If

                        End If
                        sErrorAt = "Kontakte übernehmen"
                        ' Runs only after all three main contacts have been set on the address.
                        KontaktDataGet(oAdressen(0))
                    End If
                End With

            End With
            Return oAdressen
        Catch exc As Exception
            ' Any exception in the field copying ends here. The caller receives Nothing, just as
            ' it does on the numeric validation failure.
            ErrorLog(exc, "Fehler beim Auslesen der Adressdaten!" & vbNewLine & "Bei: '" & sErrorAt & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the salutation ID held in nBriefAnredeId and the combo text into the first
    ''' letter-salutation entry, and marks that entry with status Raw.
    ''' </summary>
    Private Sub BriefAnredeDataGet(ByRef oAdress As Adresse)
        With oAdress.Briefanrede(0)
            .BriefAnredeID = nBriefAnredeId
            .BriefAnredeRaw = oFrmPrivoLia.cboBriefAnrede.Text
            .Status = BriefAnrede.enuStatus.Raw
        End With
    End Sub
End Class
