' Copies the address form's input into an Adresse object and saves it as a new address. The
' DataGet helpers each fill element 0 of one sub-collection (salutation, places, selections, bank,
' contacts) from form controls and class fields. AddressAdd checks the short code, enforces the
' demo limit and, when no address is passed in, builds one with AddressDataGet. It then stamps
' creation data, determines the debtor/creditor number, optionally checks for duplicates, stores
' the address, appends and selects it in the grid, optionally transfers it via Address2VIS and
' resets the buttons. The calls share bAdresseHinzufügen, the form's bNoEvents,
' nActiveAddressIndex and bNew.
Imports bnNETBasics.Tools.psStringFunktionen
Imports ALVEDOR.Common.bnNETBasis
Imports bnNETAdrFrame.modFile
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

Partial Friend Class clsAdress
    Implements IDisposable
#Region "Member"

#End Region


    ''' <summary>
    ''' Writes into the existing first salutation entry in place. The ID comes from the class field
    ''' nAnredeId; when that is still -1 and an item is selected, the ID is looked up in oAnreden at
    ''' the same index as the combo and kept in nAnredeId. The text always comes from the combo, so
    ''' typed text is stored even without a matching ID.
    ''' </summary>
    Private Sub AnredeDataGet(ByRef oAdress As Adresse)
        Dim oAnrede As Anrede = oAdress.Anrede(0)
        If nAnredeId = -1 And oFrmPrivoLia.cboAnrede.SelectedIndex <> -1 Then
            nAnredeId = oAnreden(oFrmPrivoLia.cboAnrede.SelectedIndex).AnredeID
        End If
        oAnrede.AnredeID = nAnredeId
        oAnrede.Anrede = oFrmPrivoLia.cboAnrede.Text
        oAnrede.BriefAnredeID = -1
        oAnrede.Status = Anrede.enuStatus.Zusatz
        oAnrede = Nothing
    End Sub

    ''' <summary>
    ''' tAnschrift must hold at least two entries: entry 0 fills the standard place and entry 1
    ''' fills the PO box place, each tagged with its matching Typ.
    ''' </summary>
    Private Sub OrtDataGet(ByRef oAdress As Adresse)
        Dim oOrt As Ort = oAdress.Ort(0)
        oOrt.OrtId = tAnschrift(0).nOrtId
        oOrt.Land = tAnschrift(0).sLand
        oOrt.PLZ = tAnschrift(0).sPLZ
        oOrt.Ort = tAnschrift(0).sOrt
        oOrt.Typ = Ort.enuTyp.Standard
        oOrt = Nothing
        Dim oPstf As Ort = oAdress.OrtPstf(0)
        oPstf.OrtId = tAnschrift(1).nOrtId
        oPstf.Land = tAnschrift(1).sLand
        oPstf.PLZ = tAnschrift(1).sPLZ
        oPstf.Ort = tAnschrift(1).sOrt
        oPstf.Typ = Ort.enuTyp.Postfach
        oPstf = Nothing
    End Sub

    ''' <summary>
    ''' Both selection fields take their IDs from the class fields nSelekt1Id and nSelekt2Id and
    ''' their text from the combos, whether or not the text matches the ID.
    ''' </summary>
    Private Sub SelektDataGet(ByRef oAdress As Adresse)
        Dim oSelekt1 As Selekts = oAdress.Selekt1
        oSelekt1(0).SelektId = nSelekt1Id
        oSelekt1(0).Selekt = oFrmPrivoLia.cboSelekt1.Text
        oSelekt1(0).SelektIndex = Selekts.enuSelektIndex.Selekt1
        oSelekt1 = Nothing
        Dim oSelekt2 As Selekts = oAdress.Selekt2
        oSelekt2(0).SelektId = nSelekt2Id
        oSelekt2(0).Selekt = oFrmPrivoLia.cboSelekt2.Text
        oSelekt2(0).SelektIndex = Selekts.enuSelektIndex.Selekt2
        oSelekt2 = Nothing
    End Sub
    ''' <summary>
    ''' The bank ID comes from nBankId, while BIC and bank name come from the form's text controls.
    ''' </summary>
    Private Sub BankDataGet(ByRef oAdress As Adresse)
        Dim oBank As Bank = oAdress.Bank(0)
        oBank.BankID = nBankId
        oBank.BIC = oFrmPrivoLia.txtBIC.Text
        oBank.Bank = oFrmPrivoLia.cboBank.Text
        oBank = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the contact list from the grid, starting at row 1. A row is kept when Name, Kontakt
    ''' or Bemerkung is non-empty. n counts only kept rows, so contacts are packed without gaps: if
    ''' grid row 1 is empty and row 2 is filled, row 2 becomes contact 0.
    ''' </summary>
    Private Sub KontaktDataGet(ByRef oAdress As Adresse)

        Dim i, n As Integer
        n = 0

        Dim oKontakt As Kontakte = oAdress.Kontakte

        For i = 1 To oFrmPrivoLia.C1fgKontakte.Rows.Count - 1
            If oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("Name").Index).ToString <> "" Or _
                  oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("Kontakt").Index).ToString <> "" Or _
                  oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("Bemerkung").Index).ToString <> "" Then

                oKontakt.NewKontakt(n)
                With oKontakt(n)
                    .KontaktID = CInt(oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("ID").Index))
                    ' Line breaks are stripped from Name and Kontakt but kept in Bemerkung.
                    .Name = oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("Name").Index).ToString.Replace(vbCrLf, "")
                    .Kontakt = oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("Kontakt").Index).ToString.Replace(vbCrLf, "")
                    .Bemerkung = oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("Bemerkung").Index).ToString
                    .KontaktArt = CType(oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("KontaktArt").Index), Kontakt.enuKontaktArt)
                    .AnsprechpartnerID = CInt(oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("AnsprechpartnerId").Index))
                    .KontaktArtTyp = CType(oFrmPrivoLia.C1fgKontakte.GetData(i, oFrmPrivoLia.C1fgKontakte.Cols("KontaktArtTyp").Index), Kontakt.enuKontaktArtTyp)
                End With
                n += 1
            End If
        Next i
        oKontakt = Nothing
    End Sub

    ''' <summary>
    ''' Passing Nothing makes AddressAdd read the new address from the form.
    ''' </summary>
    Friend Function AddressAdd() As Boolean
        Return AddressAdd(Nothing)
    End Function
    ''' <summary>
    ''' Returns True only when every step succeeds. Because the parameter is ByRef, a caller that
    ''' passes Nothing gets back the collection built from the form. sActivity names the current
    ''' step so that the error log shows where a failure happened.
    ''' </summary>
    Friend Function AddressAdd(ByRef oNewAddress As Adressen) As Boolean
        Dim sActivity As String = ""
        Dim bEventsOff As Boolean = False

        Try
            bAdresseHinzufügen = True

            With oFrmPrivoLia

                ' The short code is required only for form input; Exit Function leaves the result
                ' at its default of False.
                If oNewAddress Is Nothing Then
                    sActivity = "Adresskürzel prüfen"
                    If .txtAdrNrA.Text = "" Then
                        MessageBox.Show("Bitte geben Sie ein Adresskürzel ein.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        .txtAdrNrA.Focus()
                        Exit Function
                    End If
                End If

                ' In the demo version the address table is queried, and 5 or more existing records
                ' block the new address. With 4 records it proceeds, so at most 5 can exist. The
                ' database is then closed.
                If DemoVersion Then
                    If dbOpenAdress(oFilePath.GetDBPfad(DBArten.Daten)) Then
                        If QueryAdressenTop6() Then
                            If rsAdressenTop6.RecordCount >= 5 Then
                                MessageBox.Show("Das Anlegen von mehr als 5 Adressen ist in der Demoversion nicht möglich!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Return False
                            End If
                        End If
                    End If
                    rsAdressenTop6 = Nothing
                    If Not dbAdressen Is Nothing Then
                        dbAdressen.CloseDatabase()
                    End If
                    dbAdressen = Nothing
                End If

                If oNewAddress Is Nothing Then
                    sActivity = "Adressdaten auslesen"
                    oNewAddress = AddressDataGet(True)
                    If oNewAddress Is Nothing Then
                        Return False
                    End If
                End If

                sActivity = "Datum und Benutzer festlegen"
                ' Creation and last-access fields get the current time and user, and the change
                ' fields are cleared because the address has never been edited.
                With oNewAddress(0)
                    .DatumErfasst = Now.ToString
                    .UserErfasst = clsBnNETInit.BenutzerID
                    .DatumLetzterZugriff = Now.ToString
                    .UserLetzterZugriff = clsBnNETInit.BenutzerID
                    .DatumÄnderung = ""
                    .UserÄnderung = ""
                    .FibuStatus = Adresse.enuFibuStatus.Demo
                End With

                sActivity = "Debitoren-/Kreditorennummer ermitteln"
                Dim nDebitKreditNr, nAdressArt As Integer
                ' The currently active address, if any, supplies the reference number and address
                ' type for DebitKreditNrErmitteln; -1 stands in for both when there is none. A
                ' result of -1 aborts the save.
                If oAdressen Is Nothing Or nActiveAddressIndex = -1 Then
                    nDebitKreditNr = -1
                    nAdressArt = -1
                Else
                    nDebitKreditNr = oAdressen(nActiveAddressIndex).DebitKreditNr
                    nAdressArt = oAdressen(nActiveAddressIndex).AdressArt
                End If
                oNewAddress(0).DebitKreditNr = DebitKreditNrErmitteln(oFrmPrivoLia.txtDebitKreditNr.Text, _
                                                                     nDebitKreditNr, _
                                                                     oNewAddress(0).AdressArt, _
                                                                     nAdressArt, _
                                                                     oNewAddress(0).AdrNrA, _
                                                                     oFilePath.GetDBPfad(DBArten.Daten), _
                                                                     bAlvedorIntern, _
                                                                     bNew)
                If oNewAddress(0).DebitKreditNr = -1 Then
                    Return False
                End If

                sActivity = "Prüfen, ob Adresse bereits angelegt ist"
                ' A street starting with "postfach", in any letter case, is treated as a PO box
                ' for the duplicate search. When a match is found the user must explicitly choose
                ' Yes, since the default button is No; any other answer cancels.
                If bDoublettenCheck Then
                    Dim bIsPostfach As Boolean
                    If oNewAddress(0).Strasse.ToLower.StartsWith("postfach") Then
                        bIsPostfach = True
                    Else
                        bIsPostfach = False
                    End If
                    Dim sResultAdress As String = ""
                    sAdressDbPath = oFilePath.GetDBPfad(DBArten.Daten)
                    If AdresseVorhanden(oNewAddress(0), _
                                        bIsPostfach, _
                                        sResultAdress) Then
                        Select Case MessageBox.Show("Die Adresse ist bereits als '" & sResultAdress & "' angelegt." & vbNewLine & _
                                                    "Soll diese Adresse trotzdem noch einmal neu angelegt werden?", _
                                                    APP_NAME, _
                                                    MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Question, _
                                                    MessageBoxDefaultButton.Button2)
                            Case DialogResult.Yes
                            Case Else
                                Return False
                        End Select
                    End If
                End If

                sActivity = "Adresse hinzufügen"
                ' The collection is created on first use. Add saves with CreateNewAddress, and a
                ' failure stops here before the form is touched.
                If oAdressen Is Nothing Then oAdressen = New Adressen(oAdrSrv)
                If Not oAdressen.Add(oNewAddress(0), Adressen.enuAddressSave.CreateNewAddress, True) Then Return False

                sActivity = "Kontakte zurücksetzen"
                ' Contacts are cleared on both the new object and the last entry of oAdressen,
                ' which relies on Add having appended the address at the end.
                oNewAddress(0).Kontakte = Nothing
                oAdressen(oAdressen.Count - 1).Kontakte = Nothing

                sActivity = "Adresskürzel anzeigen"
                ' The numbers are shown only after Add, so the form displays the values of the
                ' saved address.
                .txtAdrNrN.Text = oNewAddress(0).AdrNrN.ToString

                sActivity = "Debitoren-/Kreditorennummer anzeigen"
                .txtDebitKreditNr.Text = oNewAddress(0).DebitKreditNr.ToString


                sActivity = "Neue Adresse an Liste anhängen"
                ' bEventsOff records that events were switched off here, so the Finally block can
                ' switch them back on after an exception or an early return.
                .bNoEvents = True
                bEventsOff = True
                If Not AddressListFill(oNewAddress, .C1fgAdressen, enuFillType.Add) Then Return False
                .bNoEvents = True

                sActivity = "Index der aktiven Adresse übernehmen"
                ' Assumes one header row in front of the data rows: with the header plus three
                ' addresses, Count is 4, which gives index 2 for the row just appended.
                nActiveAddressIndex = .C1fgAdressen.Rows.Count - 2


                sActivity = "Adresse in Liste markieren"
                ' Searches the Index column from row 1 for the new index as text and makes that
                ' row current.
                .C1fgAdressen.Row = .C1fgAdressen.FindRow(CStr(nActiveAddressIndex), 1, .C1fgAdressen.Cols("Index").Index, True, True, False)
                .bNoEvents = False
                bEventsOff = False

                sActivity = "Neue Adresse an FiBu übertragen"
                ' Transfer happens only when nVIS is positive. A failed transfer returns False
                ' even though the address is already saved.
                If nVIS > 0 Then
                    If Not Address2VIS(oNewAddress(0), 1, oFilePath.GetDBPfad(DBArten.Daten)) Then Return False
                End If

                ' bNew was passed to DebitKreditNrErmitteln above and is cleared only after the
                ' address has been stored and listed.
                bNew = False

                sActivity = "Schaltflächen zurücksetzen"
                If Not ButtonsSwitch(enuSwitch.AddressNewOff) Then Return False

            End With

            Return True
        Catch ex As Exception
            ErrorLog(ex, _
                     "Fehler beim Hinzufügen der Adresse!" & vbNewLine & _
                     "Bei: '" & sActivity & "'", _
                     enuLogType.Full, _
                     enuMessageType.MessageOnly, _
                     MessageBoxIcon.Exclamation, _
                     clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            ' Runs on every exit, including early returns. It restores form events only if this
            ' call switched them off, and always clears the adding flag.
            If bEventsOff Then oFrmPrivoLia.bNoEvents = False
            bAdresseHinzufügen = False
        End Try

    End Function


    Public Function isEmail(ByVal email As String) As Boolean
        Static exp As New System.Text.RegularExpressions.Regex("^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$")
        Return exp.IsMatch(email)
    End Function

End Class
