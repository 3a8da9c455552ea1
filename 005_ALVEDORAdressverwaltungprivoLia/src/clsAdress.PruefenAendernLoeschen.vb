' Validates and saves edits to the active address, deletes addresses, and passes those changes on
' to an external bookkeeping (FiBu) interface chosen by nVIS (1, 2 or 3). AddressUpdate reads the
' form into a new address object and resolves its debtor/creditor number. It then stores the
' address through oAdressen, calls Address2VIS and refreshes the address grid. AddressDel either
' discards an unsaved new address or deletes an existing one, in this order: CheckIfAddressIsUsed,
' confirmation dialogs, then FiBu, the store, history data and the grid. The number and IBAN
' checks report problems in message boxes and move focus to the offending form field. The methods
' share the active address index, the bNew flag and the form's bNoEvents flag.
Imports Microsoft.VisualBasic.Strings
Imports System.Windows.Forms
Imports bnNetConnector
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis
Imports JOURNALVERWALTUNG
Imports ALVEDOR.Adressverwaltung.privoLia.clsEnum
Imports ALVEDOR.Adressverwaltung.bnNETAdrFrame
Imports ALVEDOR.Adressverwaltung.bnNETX
Imports bnNETArchivSrv
Imports ALVEDOR.Archiv.bnNETArchivSrv

Partial Friend Class clsAdress
    Implements IDisposable

    ''' <summary>
    ''' Validates a manually entered debtor (AdressArt 0) or creditor (1) number against the
    ''' automatic numbering settings. Returns True when the number may be saved, including when the
    ''' user answers a warning with Yes. Returns False after moving focus to the number field, so
    ''' the caller can stop saving.
    ''' </summary>
    Private Function CheckDebitKreditNr(debitKreditNr As String, adressArt As Integer) As Boolean

        ' Empty and "0" both mean no number was entered, so nothing is checked.
        If debitKreditNr = "" Then Return True
        If debitKreditNr = "0" Then Return True

        Select Case adressArt
            Case 0 'Kunde
                'Prüfen ob Debitorennummer eine fortlaufende Nummer ist
                If Not bDebitNrAutoValue Then Return True
                ' Checks apply only when automatic numbering is on and the number length mode is
                ' Fortlaufend; other modes accept any value.
                If nDebitNrLen <> enuDebitKreditNr.Fortlaufend Then Return True
                If Not IsNumeric(debitKreditNr) Then
                    If MessageBox.Show("Die Debitorennummer '" & debitKreditNr & "' ist keine fortlaufende Nummer!" & vbCrLf & vbCrLf & _
                                       "Möchten Sie die Adresse trotzdem speichern?" & vbCrLf & vbCrLf & _
                                       "Bitte beachten Sie, dass dann die automatische Vergabe der Debitorennummern unter Umständen nicht mehr richtig funktioniert!", _
                                       APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then Return True
                    oFrmPrivoLia.txtDebitKreditNr.Focus()
                    Return False
                End If

                ' Example: with a debtor start of 10000 and a creditor start of 70000 under
                ' automatic creditor numbering, the allowed range is 10000 to 69999, so 75000
                ' triggers the warning below.
                Dim tMinMax = GetDebitMinMax() 'Min- und Max-Wert für die Adressart ermitteln

                ' The empty Then branch lets an in-range number fall through to the final Return
                ' True.
                If CLng(debitKreditNr) >= tMinMax.minValue _
                    And CLng(debitKreditNr) <= tMinMax.maxValue Then
                Else
                    If MessageBox.Show("Die Debitorennummer '" & debitKreditNr & "' liegt nicht im Bereich der vorgegebenen Startnummer '" & lDebitNrStartValue.ToString & "'!" & vbCrLf & vbCrLf & _
                                       "Möchten Sie die Adresse trotzdem speichern?" & vbCrLf & vbCrLf & _
                                       "Bitte beachten Sie, dass dann die automatische Vergabe der Debitorennummern unter Umständen nicht mehr richtig funktioniert!", _
                                       APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then Return True
                    oFrmPrivoLia.txtDebitKreditNr.Focus()
                    Return False
                End If

            Case 1 ' Lieferant
                'Prüfen ob Kreditorennummer eine fortlaufende Nummer ist
                If Not bKreditNrAutoValue Then Return True
                ' Mirrors the customer case, using the creditor settings and GetKreditMinMax.
                If nKreditNrLen <> enuDebitKreditNr.Fortlaufend Then Return True
                If Not IsNumeric(debitKreditNr) Then
                    If MessageBox.Show("Die Kreditorennummer '" & debitKreditNr & "' ist keine fortlaufende Nummer!" & vbCrLf & vbCrLf & _
                                       "Möchten Sie die Adresse trotzdem speichern?" & vbCrLf & vbCrLf & _
                                       "Bitte beachten Sie, dass dann die automatische Vergabe der Debitorennummern unter Umständen nicht mehr richtig funktioniert!", _
                                       APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then Return True
                    oFrmPrivoLia.txtDebitKreditNr.Focus()
                    Return False
                End If

                Dim tMinMax = GetKreditMinMax() 'Min- und Max-Wert für die Adressart ermitteln

                ' A number of 0 skips the range check, so only non-zero numeric values are
                ' compared with the range.
                If IsNumeric(debitKreditNr) AndAlso CType(debitKreditNr, Long) <> 0 Then
                    If CLng(debitKreditNr) >= tMinMax.minValue _
                    And CLng(debitKreditNr) <= tMinMax.maxValue Then
                    Else
                        If MessageBox.Show("Die Kreditorennummer '" & debitKreditNr & "' liegt nicht im Bereich der vorgegebenen Startnummer '" & lKreditNrStartValue.ToString & "'!" & vbCrLf & vbCrLf & _
                                           "Möchten Sie die Adresse trotzdem speichern?" & vbCrLf & vbCrLf & _
                                           "Bitte beachten Sie, dass dann die automatische Vergabe der Kreditorennummern unter Umständen nicht mehr richtig funktioniert!", _
                                           APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then Return True
                        oFrmPrivoLia.txtDebitKreditNr.Focus()
                        Return False
                    End If
                End If


            ' Other address types carry no debtor or creditor number and are accepted.
            Case Else
                Return True
        End Select

        Return True

    End Function
    ''' <summary>
    ''' Builds the allowed range for automatically numbered debtor numbers. The lower bound is the
    ''' debtor start value. The upper bound stops just below the creditor start when creditor
    ''' numbers are also assigned and start higher, so the two ranges don't overlap. Otherwise it is
    ''' the largest number with as many digits as the start value.
    ''' </summary>
    Private Function GetDebitMinMax() As minMax

        'Min- und Max-Wert für die Adressart ermitteln

        Dim tMinMax As New minMax
        tMinMax.minValue = lDebitNrStartValue

        If Not bKreditNrAutoValue Then
            'Kredit-/Lieferantennummern werden nicht vergeben
            'somit enspricht der Max-Wert der größt möglichen nach der Debitoren-Startnummer
            tMinMax.maxValue = getMaxValue(lDebitNrStartValue)
        Else
            'Kredit-/Lieferantennummern werden vergeben
            'somit kann der Max-Wert nicht größer als die Kredit-Startnummer sein
            If lKreditNrStartValue > lDebitNrStartValue Then
                ' Example: debtor start 10000 and creditor start 70000 give the range 10000 to
                ' 69999.
                tMinMax.maxValue = lKreditNrStartValue - 1
            Else
                ' Example: debtor start 70000 and creditor start 10000 give 70000 to 99999, since
                ' the creditor range lies below.
                tMinMax.maxValue = getMaxValue(lDebitNrStartValue)
            End If
        End If

        Return tMinMax

    End Function

    ''' <summary>
    ''' Same construction as GetDebitMinMax with the roles swapped: the creditor range ends just
    ''' below the debtor start when debtor numbers are assigned and start higher.
    ''' </summary>
    Private Function GetKreditMinMax() As minMax

        'Min- und Max-Wert für die Adressart ermitteln

        Dim tMinMax As New minMax
        tMinMax.minValue = lKreditNrStartValue

        If Not bDebitNrAutoValue Then
            'Debitoren-Nummern werden nicht vergeben
            'somit enspricht der Max-Wert der größt möglichen nach der Kredit-Startnummer
            tMinMax.maxValue = getMaxValue(lKreditNrStartValue)
        Else
            'Debitoren-Nummern werden vergeben
            'somit kann der Max-Wert nicht größer als die Debitoren-Startnummer sein
            If lDebitNrStartValue > lKreditNrStartValue Then
                tMinMax.maxValue = lDebitNrStartValue - 1
            Else
                tMinMax.maxValue = getMaxValue(lKreditNrStartValue)
            End If
        End If

        Return tMinMax

    End Function


    ''' <summary>
    ''' Returns a string of nines as long as the decimal form of value, implicitly converted to
    ''' Long: 10000 has five digits and yields 99999, and 0 yields 9.
    ''' </summary>
    Private Function getMaxValue(value As Long) As Long

        Return StrDup(CStr(value).Length, "9")

    End Function

    ''' <summary>
    ''' Accepts an empty IBAN. Otherwise it validates the IBAN with the lazily created DTA object;
    ''' on failure it warns and focuses the IBAN field so the caller can stop saving.
    ''' </summary>
    Friend Function CheckIBAN(ibanNr As String) As Boolean

        If ibanNr = "" Then Return True

        ' The DTA object is created on first use and kept in _dta, where BankdatenErgänzen reuses
        ' it.
        If IsNothing(_dta) Then
            _dta = New sevSoft.DTA
        End If

        If _dta.CheckIBAN(ibanNr) Then
            Return True
        Else
            MessageBox.Show("Die eingegebene IBAN ist ungültig!" & vbCrLf &
                            "Bitte überprüfen Sie Ihre Eingabe.",
                            APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            oFrmPrivoLia.txtIBAN.Focus()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Fills the BIC and bank name fields from a valid IBAN. It cuts the national bank code out of
    ''' the IBAN and looks it up through the DTA object. Invalid IBANs and countries other than DE,
    ''' AT and CH leave the fields unchanged.
    ''' </summary>
    Friend Sub BankdatenErgänzen(ibanNr As String)
        If IsNothing(_dta) Then
            _dta = New sevSoft.DTA
        End If
        If _dta.CheckIBAN(ibanNr) Then
            Dim lKontonummer As String = ""
            ' The country prefix is read from the raw input, while the bank code is cut from the
            ' IBAN with its spaces removed.
            Select Case Left(ibanNr, 2).ToUpper
                Case "DE"
                    ' German IBANs hold an eight-digit bank code after the country code and two
                    ' check digits: "DE00 1234 5678 9012 3456 78" becomes "DE00123456789012345678"
                    ' and yields "12345678".
                    lKontonummer = ibanNr.Replace(" ", "").Substring(4, 8)
                Case "AT", "CH"
                    ' Austrian and Swiss IBANs hold a five-digit bank code at the same position.
                    lKontonummer = ibanNr.Replace(" ", "").Substring(4, 5)
                Case Else
                    Exit Sub
            End Select
            ' The fields are written only when the code exists and the resulting item reports
            ' itself valid.
            If _dta.BlzExists(lKontonummer) Then
                Dim Blz As New sevSoft.DTA.BlzItem(lKontonummer)
                With Blz
                    If .IsValid Then
                        oFrmPrivoLia.txtBIC.Text = .BIC
                        oFrmPrivoLia.cboBank.Text = .Name
                    End If
                End With
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows the open-items list of the active address in the configured FiBu interface. nVIS
    ''' selects VIS, SYSKA or SYSKAEuro, and any other value shows nothing.
    ''' </summary>
    Friend Sub OpListe()

        Dim sAktion As String = ""

        Try
            ' Only customers and suppliers have a debtor or creditor number to pass to the
            ' interface.
            If oAdressen(nActiveAddressIndex).AdressArt <> enuAdressArt.Kunde And oAdressen(nActiveAddressIndex).AdressArt <> enuAdressArt.Lieferant Then

                MessageBox.Show("Die OP-Liste kann nur für Kunden und Lieferanten angezeigt werden.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                If nVIS = 1 Then
                    sAktion = "OP-Liste anzeigen (vis)"
                    clsSysKa_VIS.VIS_ShowOps(oAdressen(nActiveAddressIndex).AdressArt, oAdressen(nActiveAddressIndex).DebitKreditNr.ToString)
                ElseIf nVIS = 2 Then
                    sAktion = "OP-Liste anzeigen (syska)"
                    clsSysKa_VIS.SYSKA_ShowOps(oAdressen(nActiveAddressIndex).AdressArt, oAdressen(nActiveAddressIndex).DebitKreditNr.ToString)
                ElseIf nVIS = 3 Then
                    sAktion = "OP-Liste anzeigen (syskaeuro)"
                    clsSysKa_VIS.SYSKAEuro_ShowOps(oAdressen(nActiveAddressIndex).AdressArt, oAdressen(nActiveAddressIndex).DebitKreditNr.ToString)
                End If

            End If

            ' Brings the address form back to the front after the external list was opened.
            oFrmPrivoLia.Activate()

        Catch ex As Exception

            ' sAktion names the interface that was being called, so the log shows which one
            ' failed.
            ErrorLog(ex, "Fehler beim Anzeigen der OP-Liste!" & vbNewLine & _
                          "Bei: '" & sAktion & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub


    ''' <summary>
    ''' Forwards an address change to the FiBu interface chosen by nVIS: nType -1 deletes, 0 updates
    ''' and 1 inserts. VIS receives the address number and database path, while the SYSKA variants
    ''' receive the address object. Returns the interface's result, True when nothing needed
    ''' sending, and False after logging an exception.
    ''' </summary>
    Friend Function Address2VIS(oNewAddress As Adresse, nType As Integer, sAdrDBPath As String) As Boolean

        Dim sAktion As String = ""

        Try

            sAktion = "Adressart prüfen"

            ' Addresses other than customers and suppliers are not sent and count as success.
            If oNewAddress.AdressArt = enuAdressArt.Kunde Or oNewAddress.AdressArt = enuAdressArt.Lieferant Then

                Select Case nType
                    Case -1
                        'Adresse löschen

                        If nVIS = 1 Then
                            sAktion = "Adresse aus FiBu löschen (vis)"
                            Return clsSysKa_VIS.VIS_Delete(oNewAddress.AdrNrGes, sAdrDBPath)
                        ElseIf nVIS = 2 Then
                            sAktion = "Adresse aus FiBu löschen (syska)"
                            Return clsSysKa_VIS.SYSKA_Delete(oNewAddress)
                        ElseIf nVIS = 3 Then
                            sAktion = "Adresse aus FiBu löschen (syskaeuro)"
                            Return clsSysKa_VIS.SYSKAEuro_Delete(oNewAddress)
                        End If

                    Case 0
                        'Adresse aktualisieren

                        If nVIS = 1 Then
                            sAktion = "Adresse in FiBu speichern"
                            Return clsSysKa_VIS.VIS_Edit(oNewAddress.AdrNrGes, sAdrDBPath)
                        ElseIf nVIS = 2 Then
                            sAktion = "Adresse in FiBu speichern (syska)"
                            Return clsSysKa_VIS.SYSKA_Edit(oNewAddress)
                        ElseIf nVIS = 3 Then
                            sAktion = "Adresse in FiBu speichern (syskaeuro)"
                            Return clsSysKa_VIS.SYSKAEuro_Edit(oNewAddress)
                        End If

                    Case 1
                        'Adresse hinzufügen

                        If nVIS = 1 Then
                            sAktion = "Adresse in FiBu anlegen"
                            Return clsSysKa_VIS.VIS_Insert(oNewAddress.AdrNrGes, sAdrDBPath)
                        ElseIf nVIS = 2 Then
                            sAktion = "Adresse in FiBu anlegen (syska)"
                            Return clsSysKa_VIS.SYSKA_Insert(oNewAddress)
                        ElseIf nVIS = 3 Then
                            sAktion = "Adresse in FiBu anlegen (syskaeuro)"
                            Return clsSysKa_VIS.SYSKAEuro_Insert(oNewAddress)
                        End If

                End Select

            End If

            ' Reached for other address types, for an nType outside -1 to 1, or for an nVIS
            ' outside 1 to 3.
            Return True

        Catch ex As Exception

            ErrorLog(ex, "Fehler beim Aktualisieren der FiBu!" & vbNewLine & _
                          "Bei: '" & sAktion & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Saves the edited active address. The steps run in order: read form data, stamp change and
    ''' access info, resolve the debtor/creditor number, store, send to FiBu, show the final number
    ''' and update the grid row. A failing step returns False and skips the rest.
    ''' </summary>
    Private Function AddressUpdate() As Boolean

        Dim sAktion As String = ""

        Try
            'Prüfen, ob Adresse neu angelegt wird
            'Wenn ja, dann AddresseUpdate abbrechen
            If bAdresseHinzufügen Then
                ' Saving an existing address while a new one is being added is treated as an
                ' error. The throw is caught below, so the log records this step and the current
                ' stack trace.
                sAktion = "Aktualisierungsvorgang während der Neuanlage einer Adresse!!!"
                Throw New Exception("### " & Environment.StackTrace & " ###")
            End If

            sAktion = "Adressobjekt erzeugen"

            sAktion = "Adressdaten auslesen"
            ' AddressDataGet returns an array whose first element holds the form's values, or
            ' Nothing when the form data could not be read.
            Dim oNewAddress = AddressDataGet(True)

            If oNewAddress Is Nothing Then Return False

            sAktion = "Datum und Benutzer übernehmen"
            With oNewAddress(0)
                .DatumÄnderung = Now.ToString
                .UserÄnderung = clsBnNETInit.BenutzerID

                .DatumLetzterZugriff = Now.ToString
                .UserLetzterZugriff = clsBnNETInit.BenutzerID

                ' FibuStatus and InfoText come from the stored address, not from the form. Any
                ' status other than Fibu is saved as NichtFibu.
                If oAdressen(nActiveAddressIndex).FibuStatus = Adresse.enuFibuStatus.Fibu Then
                    .FibuStatus = Adresse.enuFibuStatus.Fibu
                Else
                    .FibuStatus = Adresse.enuFibuStatus.NichtFibu
                End If

                .InfoText = oAdressen(nActiveAddressIndex).InfoText
            End With

            sAktion = "Debitoren-/Kreditorennummer ermitteln"
            Dim nDebitKreditNr_alt As Integer
            Dim nAdressArt_alt As Integer

            ' Without an active address, the previous number and type are passed on as -1.
            If oAdressen Is Nothing Or nActiveAddressIndex = -1 Then
                nDebitKreditNr_alt = -1
                nAdressArt_alt = -1
            Else
                nDebitKreditNr_alt = oAdressen(nActiveAddressIndex).DebitKreditNr
                nAdressArt_alt = oAdressen(nActiveAddressIndex).AdressArt
            End If

            ' DebitKreditNrErmitteln receives the entered text together with the previous number
            ' and type, so a change of either can be taken into account there. It returns -1 when
            ' the number is rejected.
            oNewAddress(0).DebitKreditNr = DebitKreditNrErmitteln(oFrmPrivoLia.txtDebitKreditNr.Text, nDebitKreditNr_alt, oNewAddress(0).AdressArt, nAdressArt_alt, oNewAddress(0).AdrNrA, oFilePath.GetDBPfad(DBArten.Adress), bAlvedorIntern, bNew)

            'Wenn Debitornummer falsch ist, dann wurde -1 übergeben und AddressUpdate wird abgebrochen
            If oNewAddress(0).DebitKreditNr = -1 Then Return False

            sAktion = "Adresse ändern"
            ' The FiBu interface is called only after the store accepted the change, so FiBu never
            ' receives edits that were not saved.
            If Not oAdressen.Update(oNewAddress(0), Adressen.enuAddressSave.Normal, True) Then Return False

            sAktion = "Adresse an FiBu übergeben"
            If nVIS > 0 Then
                If Not Address2VIS(oNewAddress(0), 0, oFilePath.GetDBPfad(DBArten.Adress)) Then Return False
            End If

            sAktion = "Debitoren-/Kreditorennummer anzeigen"
            ' The form's bNoEvents flag is set while the resolved number is written back and
            ' cleared right after, the same guard AddressDel uses around grid edits.
            oFrmPrivoLia.bNoEvents = True
            ' The shown value can differ from what was typed, since DebitKreditNrErmitteln may
            ' assign a number.
            oFrmPrivoLia.txtDebitKreditNr.Text = oNewAddress(0).DebitKreditNr.ToString
            oFrmPrivoLia.bNoEvents = False

            'Add: 19.08.2005
            sAktion = "Adressenliste aktualisieren"
            ' Only the row of the changed address is refreshed, using the Update fill type.
            If Not AddressListFill(oNewAddress,
                                   oFrmPrivoLia.C1fgAdressen,
                                   enuFillType.Update) Then Return False

            Return True

        Catch ex As Exception

            ErrorLog(ex, "Fehler beim Ändern der Adresse!" & vbNewLine & _
                          "Bei: '" & sAktion & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Deletes or discards the active address and refreshes the form afterwards.
    ''' </summary>
    Friend Function AddressDel(bListOnly As Boolean) As Boolean
        Return AddressDel(nActiveAddressIndex, True, bListOnly)
    End Function

    ''' <summary>
    ''' With bNew set, discards the unsaved new address and returns to the address shown before.
    ''' Otherwise deletes the address at nAddressIndex. bListOnly skips the usage check, the
    ''' confirmations and FiBu, and is passed on to oAdressen.Delete. bRefresh controls whether
    ''' another address is selected afterwards. Returns True also when the user cancels or the
    ''' address is in use, so False means a step failed.
    ''' </summary>
    Friend Function AddressDel(nAddressIndex As Integer, bRefresh As Boolean, bListOnly As Boolean) As Boolean

        Dim sAktion As String = ""
        ' Local copy of the form reference used throughout this method.
        Dim oFrmPrivoLia As frmPrivoLia = Me.oFrmPrivoLia

        If bNew Then
            Try
                ' The flag is cleared before the reset steps, so a failing step returns False with
                ' the flag already cleared.
                bNew = False

                sAktion = "Schaltflächen zurücksetzen"
                If Not ButtonsSwitch(enuSwitch.AddressNewOff) Then Return False

                sAktion = "Felder zurücksetzen"
                If Not FieldsReset(False) Then Return False

                '20.11.2003
                sAktion = "Zuletzt ausgewählte Adresse wieder anzeigen"

                ' nActiveAddressIndexBackUp holds the address that was active before the new one
                ' was started; -1 leaves the form empty.
                nActiveAddressIndex = nActiveAddressIndexBackUp

                If nActiveAddressIndex > -1 Then
                    With oFrmPrivoLia
                        ' Selects the grid row whose Index column matches the restored address,
                        ' searching from row 1.
                        .C1fgAdressen.Row = .C1fgAdressen.FindRow(nActiveAddressIndex, 1, .C1fgAdressen.Cols("Index").Index, True, True, False)

                        If Not AddressShow(oAdressen, nActiveAddressIndex, True) Then Return False
                    End With
                End If
                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Verwerfen der Adresse!" & vbNewLine & _
                              "Bei: '" & sAktion & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try
        Else
            Dim sNrGes As String = ""
            Dim bGeschichteLöschen As Boolean = False
            Try
                sAktion = "Adresskürzel ermitteln"

                sNrGes = oAdressen(nAddressIndex).AdrNrGes

                If Not bListOnly Then

                    ' A used address is not deleted. CheckIfAddressIsUsed has already shown the
                    ' reasons, and True is returned because the request was handled without error.
                    If CheckIfAddressIsUsed(oAdressen(nAddressIndex), False) Then Return True

                    'Sicherheitsabfrage Geschichtsdaten löschen
                    If GeschichtsdatenVorhanden(oAdressen(nAddressIndex).AdrNrGes) Then
                        ' Button2 makes No the default, so pressing Enter does not delete.
                        Select Case MessageBox.Show("Zur Adresse '" & sNrGes & "' sind noch Geschichtsdaten vorhanden!" _
                                                    & vbNewLine & "Wenn Sie diese Adresse löschen, werden die Geschichtsdaten zu dieser Adresse ebenfalls gelöscht!" _
                                                    & vbNewLine & "Möchten Sie die Adresse '" & sNrGes & "' wirklich löschen?",
                                APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                            Case DialogResult.Yes
                                ' History data is removed only after the FiBu delete and the
                                ' record delete below have completed.
                                bGeschichteLöschen = True
                            Case Else
                                Return True
                        End Select

                    Else
                        'Sicherheitsabfrage Adresse löschen
                        sAktion = "Sicherheitsabfrage"
                        Select Case MessageBox.Show("Möchten Sie die Adresse '" & sNrGes & "' wirklich löschen?", _
                                                    APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                            Case DialogResult.Yes
                                'löschen
                            Case Else
                                Return True
                        End Select
                    End If

                    'Löschen Adressdaten in FiBu 
                    sAktion = "Adresse über VIS löschen"
                    ' The FiBu copy is removed before the local record, so if the interface fails
                    ' the address stays in the store.
                    If nVIS > 0 Then
                        If Not Address2VIS(oAdressen(nAddressIndex), -1, oFilePath.GetDBPfad(DBArten.Adress)) Then Return False
                    End If

                End If

                sAktion = "Adresse aus Datenbank und/oder Arry löschen"
                ' bListOnly is passed to Delete unchanged; history data is deleted only after this
                ' call returns.
                oAdressen.Delete(nAddressIndex, bListOnly)

                If bGeschichteLöschen Then GeschichtsdatenLöschen(sNrGes)

                sAktion = "Adresse aus Liste löschen"
                Dim nActualCount As Integer
                Dim nRowIndex As Integer

                oFrmPrivoLia.bNoEvents = True
                ' Removes the grid row whose Index column holds the deleted index, with bNoEvents
                ' set until the index column has been renumbered.
                oFrmPrivoLia.C1fgAdressen.Rows.Remove(oFrmPrivoLia.C1fgAdressen.FindRow(nAddressIndex, 1, _
                                                          oFrmPrivoLia.C1fgAdressen.Cols("Index").Index, True, True, False))

                ' Row 0 is the header. Grid rows store positions in oAdressen, and those positions
                ' shift down after a delete. So each stored index above the deleted one is lowered
                ' by one: deleting index 3 turns 4 and 5 into 3 and 4.
                For nActualCount = 1 To oFrmPrivoLia.C1fgAdressen.Rows.Count - 1
                    nRowIndex = CInt(oFrmPrivoLia.C1fgAdressen.GetData(nActualCount, oFrmPrivoLia.C1fgAdressen.Cols("Index").Index))

                    If nRowIndex > nAddressIndex Then oFrmPrivoLia.C1fgAdressen.SetData(nActualCount, oFrmPrivoLia.C1fgAdressen.Cols("Index").Index, nRowIndex - 1)

                Next
                oFrmPrivoLia.bNoEvents = False

                If bRefresh Then
                    'Felder zurücksetzen und rechte Buttons deaktivieren falls keine Zeile mehr vorhanden ist
                    If oFrmPrivoLia.C1fgAdressen.Rows.Count = 1 Then

                        ' Only the header row remains, so no address is active and the fields are
                        ' cleared.
                        sAktion = "Keine Zeile mehr vorhanden"
                        nActiveAddressIndex = -1
                        FieldsReset(False)
                    Else

                        ' The active index was not changed, so after the shift it names the
                        ' address that followed the deleted one. When the selection sits on
                        ' the last row there is no successor, and the last row's index is taken
                        ' instead. When the index has no row, the selected row's index is taken.
                        If oFrmPrivoLia.C1fgAdressen.Row = oFrmPrivoLia.C1fgAdressen.Rows.Count - 1 Then


                            sAktion = "Vorhergehende Adresse anzeigen"
                            nActiveAddressIndex = CInt(oFrmPrivoLia.C1fgAdressen.GetData(oFrmPrivoLia.C1fgAdressen.Rows.Count - 1, _
                                                                                            oFrmPrivoLia.C1fgAdressen.Cols("Index").Index))

                        ElseIf oFrmPrivoLia.C1fgAdressen.FindRow(nActiveAddressIndex, 1, oFrmPrivoLia.C1fgAdressen.Cols("Index").Index, True, True, False) < 0 Then
                            nActiveAddressIndex = CInt(oFrmPrivoLia.C1fgAdressen.GetData(oFrmPrivoLia.C1fgAdressen.Row, _
                                                                                            oFrmPrivoLia.C1fgAdressen.Cols("Index").Index))
                        End If
                        sAktion = "Adresse anzeigen"
                        ' Shows the chosen address, then reselects its row so that grid selection
                        ' and active index agree.
                        AddressShow(oAdressen, nActiveAddressIndex, True)

                        oFrmPrivoLia.bNoEvents = True
                        sAktion = "Zeile setzen"
                        oFrmPrivoLia.C1fgAdressen.Row = oFrmPrivoLia.C1fgAdressen.FindRow(nActiveAddressIndex, 1, _
                                                           oFrmPrivoLia.C1fgAdressen.Cols("Index").Index, True, True, False)

                        oFrmPrivoLia.bNoEvents = False
                    End If
                End If
                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Löschen der Adresse '" & sNrGes & "'!" & vbNewLine & _
                              "Bei: '" & sAktion & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try
        End If

    End Function


    ''' <summary>
    ''' Collects the reasons why an address must be kept: linked workflow activities, journal
    ''' processes, maintenance records and archive entries, each adding one line. Returns False only
    ''' when none was found. Otherwise returns True, with a message listing the reasons unless
    ''' bSilent is set.
    ''' </summary>
    Private Function CheckIfAddressIsUsed(ByVal oAdress As Adresse, ByVal bSilent As Boolean) As Boolean

        Dim sReturn As String

        Try
            Dim sBuffer As String = ""


            ' The workflow service is disposed by the Using block once the activity query is done.
            Using Aktivität As New ALVEDOR.WorkFlow.bnNETWFlowSrv.clsWorkFlowSrv
                Aktivität.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False)

                Dim bAktivitätVorhanden = New ALVEDOR.WorkFlow.bnNETWFlowSrv.Aktivitaeten(Aktivität)
                If bAktivitätVorhanden.AktivitätenVorhanden(ALVEDOR.WorkFlow.bnNETWFlowSrv.clsWorkFlowSrv.enuVorgang.Adresse, oAdress.AdrNrGes) Then
                    If sBuffer <> "" Then sBuffer &= vbNewLine

                    sBuffer &= " -> Sie ist noch mit Aktivitäten verknüpft."
                End If
            End Using


            Dim bVorgangVorhanden As New clsJournale
            If bVorgangVorhanden.VorgangVorhanden(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, VorgangsArt.Adresse, oAdress.AdrNrGes, False) Then
                If sBuffer <> "" Then sBuffer &= vbNewLine

                sBuffer &= " -> Sie ist noch mit Vorgängen verknüpft."
            End If

            If WartungenVorhanden(oAdress.AdrNrGes) Then
                If sBuffer <> "" Then sBuffer &= vbNewLine

                sBuffer &= " -> Sie ist noch mit Wartungsanlagen verknüpft."
            End If

            ' The archive query filters by the address reference type and the address number.
            Dim AItem = New clsbnNETArchivSrv(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            Dim oItemFilter As New clsInitAnzeigefilter

            oItemFilter.Bezugsart = clsEnums.enuBezugsArt.Adressen
            oItemFilter.BezugsNr = oAdress.AdrNrGes

            If AItem.getArchivItemsVorhanden(oItemFilter) Then
                If sBuffer <> "" Then sBuffer &= vbNewLine

                sBuffer &= " -> Sie ist noch mit Archiveinträgen verknüpft."
            End If
            ' Disposed explicitly, since it is not held in a Using block.
            AItem.Dispose()

            If sBuffer = "" Then
                Return False
            Else
                If bSilent Then
                    sReturn = ""
                Else
                    sReturn = "Die Adresse '" & oAdress.AdrNrGes & "' kann nicht gelöscht werden!" & vbNewLine & sBuffer
                End If
            End If

            ' With bSilent, sReturn stays empty, so True is returned without a message.
            If Not sReturn = "" Then
                MessageBox.Show(sReturn, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return True

        Catch ex As Exception

            clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Prüfen der Adresse!", MessageBoxIcon.Error)

            Return True '.Why: Wir wollen dann das Löschen verhindern 
        End Try
    End Function

End Class
