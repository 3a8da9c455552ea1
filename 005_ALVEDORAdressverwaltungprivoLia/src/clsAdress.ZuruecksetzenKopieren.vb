' Serves the address form: it resets every field, switches button captions between new-address and
' normal mode, copies the active address at three depths, checks and deletes history records,
' reports text-research progress and shows order counts. All methods work on the shared form
' oFrmPrivoLia, the address list oAdressen and its position nActiveAddressIndex. Each database
' handle (dbHistory, dbAdressen, dbJournal) is opened inside the method that needs it and released
' before it returns. Most methods catch exceptions, log them with ErrorLog and return False. Where
' an sTemp variable is kept, it names the current step so the log says where the failure happened.
Option Strict Off
Option Explicit On

Imports System.Globalization.CultureInfo
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.Controls
Imports ALVEDOR.Basics.Debug
Imports ALVEDOR.Common
Imports ALVEDOR.Common.bnNETBasis

Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.bnNETWFlowSrv
Imports ALVEDOR.Adressverwaltung.bnNETArchivSrv
Imports ALVEDOR.Adressverwaltung.bnNETBenVerwSrv
Imports ALVEDOR.Adressverwaltung.bnNETWFlowEmailImport
Imports ALVEDOR.Adressverwaltung.bnNETWFlowEmailSender
Imports Microsoft.Win32.Registry
Imports ALVEDOR.Adressverwaltung.bnNETWord

Imports System.Windows

Imports C1.Win.C1List
Imports C1.Win.C1FlexGrid
Imports C1.Win.Calendar

Partial Friend Class clsAdress
    Implements IDisposable

    '######################################################
    ' Felder

    ' Adressverwaltung

    ' Text für die Buttons

    '######################################################
    ' Subs & Functions:

    Private Function GeschichtsdatenVorhanden(ByVal sAdrNrGes As String) As Boolean
        Try
            ' dbOpenHistory opens the shared dbHistory connection that the Query helpers read
            ' from. A False from the open or from a query also returns False, the same result as
            ' having no history.
            If dbOpenHistory(oFilePath.GetDBPfad(DBArten.dbtHistory)) = False Then Return False
            If QueryHistoryAufträge(sAdrNrGes) = False Then Return False
            ' rsAuftHistory is filled by QueryHistoryAufträge and its 'Anzahl' field is read as a
            ' count. For example, 2 orders returns True at once and the invoice query is never
            ' run.
            If CInt(rsAuftHistory.Field("Anzahl")) > 0 Then
                Return True
            End If
            ' The invoices are checked only when no orders were counted, so True means at least
            ' one of the two counts is above 0.
            If QueryHistoryRechnungen(sAdrNrGes) = False Then Return False
            If CInt(rsRechHistory.Field("Anzahl")) > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Prüfen der Geschichtesdaten zur Adresse '" & sAdrNrGes & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            ' Closing in Finally covers the early Return False paths too. dbHistory keeps its
            ' reference here, whereas GeschichtsdatenLöschen sets it to Nothing.
            If dbHistory IsNot Nothing Then dbHistory.CloseDatabase()
        End Try
    End Function

    Private Function GeschichtsdatenLöschen(ByVal sAdrNrGes As String) As Boolean
        ' Orders are deleted first, then both invoice sets. The results of the delete calls are
        ' not checked, so True only means that opening worked and no call threw.
        Try
            If dbOpenHistory(oFilePath.GetDBPfad(DBArten.dbtHistory)) = False Then Return False
            DeleteHistoryAufträge(sAdrNrGes)
            DeleteHistoryRechnungenFw(sAdrNrGes)
            DeleteHistoryRechnungen(sAdrNrGes)
            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Löschen der Geschichtesdaten zur Adresse '" & sAdrNrGes & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            If dbHistory IsNot Nothing Then dbHistory.CloseDatabase()
            ' Clearing the field after closing leaves no closed connection object in the shared
            ' dbHistory.
            dbHistory = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only the two listed enuSwitch values change anything. Any other value falls through the
    ''' Select and still returns True.
    ''' </summary>
    Friend Function ButtonsSwitch(ByVal lSwitch As enuSwitch) As Boolean
        Try
            Select Case lSwitch
                ' New-address mode blocks the New button through bnLogikVorhanden, labels Save
                ' with TEXT_CREATE and turns Del into a discard button that is always permitted.
                Case enuSwitch.AddressNewOn
                    With oFrmPrivoLia
                        .btnNew.bnLogikVorhanden = False
                        .btnSave.Text = TEXT_CREATE
                        .btnDel.Text = TEXT_DISCARD
                        .btnDel.bnRechtVorhanden = True
                        ' When DebitorenKreditorenSperreErweitert is set, the Save right is
                        ' granted here; AddressNewOff does not take it back.
                        If DebitorenKreditorenSperreErweitert Then .btnSave.bnRechtVorhanden = True
                    End With

                Case enuSwitch.AddressNewOff
                    With oFrmPrivoLia
                        .btnNew.bnLogikVorhanden = True
                        .btnSave.Text = TEXT_SAVE
                        .btnDel.Text = TEXT_DEL
                        ' The delete right is withdrawn only for nUserRights below 3, for example
                        ' 2. At 3 or more, the right granted in AddressNewOn remains.
                        If nUserRights < 3 Then .btnDel.bnRechtVorhanden = False
                    End With
            End Select
            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Anpassen der Schaltflächen!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False after logging if any step throws. Later steps are then skipped, but Finally
    ''' still re-enables the contacts grid and clears bNoEvents.
    ''' </summary>
    Friend Function FieldsReset(ByVal bResetAdressList As Boolean) As Boolean
        Dim sTemp As String = ""
        Dim i As Integer
        Try
            With oFrmPrivoLia
                ' bNoEvents is raised before the many programmatic edits below, so the form's
                ' change handlers can tell them apart from user input.
                .bNoEvents = True

                ' Enable & Visible
                .PflichtFelderZurücksetzen()

                ' Each step writes its name to sTemp, so a failure is logged with the step it
                ' happened in, e.g. "Bei: 'cboOrt.Items zurücksetzen'".
                sTemp = "Adressliste löschen"
                ' Only with bResetAdressList is the loaded list emptied. The grid keeps row 0, its
                ' header, and nActiveAddressIndex -1 marks that no address is selected.
                If bResetAdressList Then
                    ' A missing oAdressen is skipped, so the grid and index are still reset.
                    If oAdressen IsNot Nothing Then oAdressen.Clear()
                    .C1fgAdressen.Rows.Count = 1
                    nActiveAddressIndex = -1
                End If

                sTemp = "cboAdressArt.SelectedIndex zurücksetzen"
                ' The address type goes back to nDefaultAdrArt, not to an empty selection.
                .cboAdressArt.SelectedIndex = nDefaultAdrArt ' Adressart
                sTemp = "txtAdrNrA.Text zurücksetzen"
                .txtAdrNrA.Text = "" ' Zusätzliches Kürzel
                sTemp = "txtAdrNrN.Text zurücksetzen"
                .txtAdrNrN.Text = "" ' Adressnummer
                sTemp = "cboAnrede.SelectedIndex zurücksetzen"
                .cboAnrede.SelectedIndex = -1 ' Anrede
                sTemp = "cboAnrede.Text zurücksetzen"
                .cboAnrede.Text = "" ' Anrede
                sTemp = "txtVorname.Text zurücksetzen"
                .txtVorname.Text = "" ' Vorname
                sTemp = "txtName.Text zurücksetzen"
                .txtName.Text = "" ' Name
                sTemp = "txtZusatz.Text zurücksetzen"
                .txtZusatz.Text = "" ' Zusatz
                sTemp = "cboStrassePostfach.SelectedIndex zurücksetzen"
                ' The street/post-box selector returns to its first entry, index 0, not to -1 like
                ' the other combos.
                .cboStrassePostfach.SelectedIndex = 0 ' Straße/Postfach
                sTemp = "txtStrassePostfach.Text zurücksetzen"
                .txtStrassePostfach.Text = "" ' Straße/Postfach
                sTemp = "txtLand.Text zurücksetzen"
                .txtLand.Text = "" ' Land
                sTemp = "cboPLZ.Text zurücksetzen"
                .cboPlz.Text = "" ' PLZ
                sTemp = "cboOrt.SelectedIndex zurücksetzen"
                .cboOrt.SelectedIndex = -1 ' Ort
                sTemp = "cboOrt.Text zurücksetzen"
                .cboOrt.Text = "" ' Ort
                sTemp = "cboOrt.Items zurücksetzen"
                .cboOrt.Items.Clear() ' Ort-Items leeren

                ' tAnschrift holds two address blocks, 0 and 1, which the existing comments label
                ' as postal and invoice address. Both are blanked, and nOrtId -1 marks that no
                ' place id is set.
                With tAnschrift(0)
                    sTemp = "tAnschrift(0).sStrasse zurücksetzen"
                    .sStrasse = "" ' Straße - Postanschrift
                    sTemp = "tAnschrift(0).sLand zurücksetzen"
                    .sLand = "" ' Land - Postanschrift
                    sTemp = "tAnschrift(0).sPLZ zurücksetzen"
                    .sPLZ = "" ' PLZ - Postanschrift
                    sTemp = "tAnschrift(0).sOrt zurücksetzen"
                    .sOrt = "" ' Ort - Postanschrift
                    sTemp = "tAnschrift(0).nOrtId zurücksetzen"
                    .nOrtId = -1 ' OrtID - Postanschrift
                End With

                With tAnschrift(1)
                    sTemp = "tAnschrift(1).sStrasse zurücksetzen"
                    .sStrasse = "" ' Straße - Rechnungsanschrift
                    sTemp = "tAnschrift(1).sLand zurücksetzen"
                    .sLand = "" ' Land - Rechnungsanschrift
                    sTemp = "tAnschrift(1).sPLZ zurücksetzen"
                    .sPLZ = "" ' PLZ - Rechnungsanschrift
                    sTemp = "tAnschrift(1).sOrt zurücksetzen"
                    .sOrt = "" ' Ort - Rechnungsanschrift
                    sTemp = "tAnschrift(1)nOrtId zurücksetzen"
                    .nOrtId = -1 ' OrtID - Rechnungsanschrift
                End With

                sTemp = "txtKontakt1.Text zurücksetzen"
                .txtKontakt1.Text = "" ' Kontakt 1 Text
                sTemp = "txtKontakt2.Text zurücksetzen"
                .txtKontakt2.Text = "" ' Kontakt 2 Text
                sTemp = "txtKontakt3.Text zurücksetzen"
                .txtKontakt3.Text = "" ' Kontakt 3 Text
                sTemp = "cboSperrVermerk.SelectedIndex zurücksetzen"
                .cboSperrVermerk.SelectedIndex = 0 ' SperrVermerk
                sTemp = "txtSperrVermerk.BackColor zurücksetzen"
                .txtSperrVermerk.BackColor = SystemColors.Control ' txtSperrvermerk Farbe zurücksetzen
                sTemp = "txtSperrVermerk.Text zurücksetzen"
                .txtSperrVermerk.Text = "" ' SperrVermerk Text
                sTemp = "rtfHinweis.Rtf zurücksetzen"
                .rtfHinweis.Rtf = "" ' Hinweis
                sTemp = "txtUStId.Text zurücksetzen"
                .txtUstId.Text = "" ' UstID
                sTemp = "cboMwSt.SelectedIndex zurücksetzen"
                ' A reset or new address starts with the VAT-obligation box checked, not cleared.
                .chkMwStPflicht.Checked = True ' MWSt.Pflicht
                sTemp = "txtDebitKreditNr.Text zurücksetzen"
                .txtDebitKreditNr.Text = "" ' DebitKreditNr
                sTemp = "txtEigeneKdNr.Text zurücksetzen"
                .txtEigeneKdNr.Text = "" ' Eigene KundenNr
                sTemp = "cboBriefAnrede.SelectedIndex zurücksetzen"
                .cboBriefAnrede.SelectedIndex = -1 ' Briefanrede
                sTemp = "cboBriefAnrede.Text zurücksetzen"
                .cboBriefAnrede.Text = "" ' Briefanrede
                sTemp = "cboSelekt1.SelectedIndex zurücksetzen"
                .cboSelekt1.SelectedIndex = -1 ' Selektierung 1
                sTemp = "cboSelekt1.Text zurücksetzen"
                .cboSelekt1.Text = "" ' Selektierung 1
                sTemp = "cboSelekt2.SelectedIndex zurücksetzen"
                .cboSelekt2.SelectedIndex = -1 ' Selektierung 2
                sTemp = "cboSelekt2.Text zurücksetzen"
                .cboSelekt2.Text = "" ' Selektierung 2
                sTemp = "txtKreditLimit.Text zurücksetzen"
                .txtKreditLimit.Text = "" ' Kreditlimit
                ' The credit-limit colour goes back to Window, while the Sperrvermerk box above
                ' goes back to Control.
                .txtKreditLimit.BackColor = SystemColors.Window ' Kreditlimit Farbe zurücksetzen
                sTemp = "chkMahnSperre.Checked zurücksetzen"
                .chkMahnSperre.Checked = False ' Mahnsperre
                sTemp = "txtKST.Text zurücksetzen"
                .txtKST.Text = "" ' Kostenstelle
                sTemp = "cboKontakt1.SelectedIndex zurücksetzen"
                ' For each of the three contact combos, the selection, items, tooltip and button
                ' image are removed, so nothing from the previous address stays visible.
                .C1cboKontakt1.SelectedIndex = -1 ' Kontakt 1
                .C1cboKontakt1.ClearItems()
                .C1cboKontakt1.ToolTip = ""
                sTemp = "txtKontakt1.Text zurücksetzen"
                .txtKontakt1.Text = "" ' Kontakt 1 Neue Verbindung
                sTemp = ".btnKontakt1.Image zurücksetzen"
                .btnKontakt1.Image = Nothing
                sTemp = "cboKontakt2.SelectedIndex zurücksetzen"
                .C1cboKontakt2.SelectedIndex = -1 ' Kontakt 2
                .C1cboKontakt2.ClearItems()
                .C1cboKontakt2.ToolTip = ""
                sTemp = "txtKontakt2.Text zurücksetzen"
                .txtKontakt2.Text = "" ' Kontakt 2 Neue Verbindung
                sTemp = ".btnKontakt2.Image zurücksetzen"
                .btnKontakt2.Image = Nothing
                sTemp = "cboKontakt3.SelectedIndex zurücksetzen"
                .C1cboKontakt3.SelectedIndex = -1 ' Kontakt 3
                .C1cboKontakt3.ClearItems()
                .C1cboKontakt3.ToolTip = ""
                sTemp = "txtKontakt3.Text zurücksetzen"
                .txtKontakt3.Text = "" ' Kontakt 3 Neue Verbindung
                sTemp = ".btnKontakt3.Image zurücksetzen"
                .btnKontakt3.Image = Nothing
                sTemp = "cboBenutzerFeld1.Text zurücksetzen"
                .cboBenutzerFeld1.Text = "" ' Benutzerfeld 1
                sTemp = "cboBenutzerFeld2.Text zurücksetzen"
                .cboBenutzerFeld2.Text = "" ' Benutzerfeld 2
                sTemp = "cboBenutzerFeld3.Text zurücksetzen"
                .cboBenutzerFeld3.Text = "" ' Benutzerfeld 3
                sTemp = "cboBenutzerFeld4.Text zurücksetzen"
                .cboBenutzerFeld4.Text = "" ' Benutzerfeld 4 
                sTemp = "cboBenutzerFeld5.Text zurücksetzen"
                .cboBenutzerFeld5.Text = "" ' Benutzerfeld 5
                sTemp = "C1fgKontakte.Rows.Count zurücksetzen"
                ' The contacts grid is disabled while it is rebuilt. Row 0 stays as the header and
                ' one blank row is appended with KontaktArt "0" and -1 in KontaktArtTyp and
                ' AnsprechpartnerId.
                .C1fgKontakte.Enabled = False
                .C1fgKontakte.Rows.Count = 1
                sTemp = "C1fgKontakte - leere Zeile hinzufügen"
                .C1fgKontakte.Rows.Add()
                ' i is the row just added. With only the header left, this is row 1.
                i = .C1fgKontakte.Rows.Count - 1
                .C1fgKontakte.SetData(i, .C1fgKontakte.Cols("Name").Index, "")
                .C1fgKontakte.SetData(i, .C1fgKontakte.Cols("Kontakt").Index, "")
                .C1fgKontakte.SetData(i, .C1fgKontakte.Cols("Bemerkung").Index, "")
                .C1fgKontakte.SetData(i, .C1fgKontakte.Cols("KontaktArt").Index, "0")
                .C1fgKontakte.SetData(i, .C1fgKontakte.Cols("KontaktArtTyp").Index, -1)
                .C1fgKontakte.SetData(i, .C1fgKontakte.Cols("AnsprechpartnerId").Index, -1)
                .C1fgKontakte.Enabled = True

                .txtRechnungsMail.Text = "" ' Rechnungsmail
                sTemp = "txtIBAN.Text zurücksetzen"
                .txtIBAN.Text = "" ' IBAN
                sTemp = "txtBIC.Text zurücksetzen"
                .txtBIC.Text = "" ' BIC
                sTemp = "cboBank.Text zurücksetzen"
                .cboBank.Text = "" ' Bank
                sTemp = "cboBank.SelectedIndex zurücksetzen"
                .cboBank.SelectedIndex = -1
                ' nBankId -1 keeps the stored bank id in step with the cleared bank combo.
                nBankId = -1
                sTemp = "Panel zurücksetzen"
                .stsInfoLblErfasst.Text = "" ' Panel Erfasst
                .stsInfoLblGeändert.Text = "" ' Panel Geändert
                .stsInfoLblStatus.Text = "" ' Panel Status

                ' The department is set through the combo's bnAbteilungsnummer property from
                ' nDefaultAbteilungsNr, not by index.
                .cboAbteilung.bnAbteilungsnummer = nDefaultAbteilungsNr.ToString

                .tvVerknuepfungen.SelectedNode = Nothing ' Verknuepfungen
                .lblVerknüpfungsInfo.Text = "" ' Verknuepfungen
                ' The discounts grid follows the same header-plus-one-blank-row pattern. Its
                ' amounts use the comma decimal form "0,00".
                With .C1fgNachlässe
                    sTemp = "C1fgNachlässe.Rows zurücksetzen"
                    .Rows.Count = 1
                    sTemp = "C1fgNachlässe - leere Zeile hinzufügen"
                    .Rows.Add()
                    i = .Rows.Count - 1
                    .SetData(i, .Cols("Katalog").Index, "")        ' Katalog
                    .SetData(i, .Cols("RabattGruppe").Index, "")   ' RabattGruppe
                    .SetData(i, .Cols("Rabatt").Index, "0,00")     ' Rabatt
                    .SetData(i, .Cols("Bezeichnung").Index, "")    ' Bezeichnung
                    .SetData(i, .Cols("KundenNachlass").Index, "0,00") ' KundenNachlass
                End With

                ' Image 0 of imlInfoText is the picture the info-text button shows after a reset.
                .btnInfoText.bnImage = .imlInfoText.Images(0)

                ' The journal tab captions are set back to fixed texts ending in "Ø".
                .tabDetailsPgRechnungsJournal.Text = "Rechnungen Ø"
                .tabDetailsPgAngebotsJournal.Text = "Angebote Ø"
                .tabDetailsPgAuftragsJournal.Text = "Projekt/Regie/WA Ø"
                .tabDetailsPgWartung.Text = "Wartung Ø"
                .tabDetailsPgAktivitaeten.Text = "Aktivitäten Ø"

                ' The flag is cleared here and again in Finally, so it ends up False whether the
                ' reset succeeds or fails.
                .bNoEvents = False
            End With

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Zurücksetzen der Felder!" & vbNewLine & _
                         "Bei: '" & sTemp & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            oFrmPrivoLia.C1fgKontakte.Enabled = True
            oFrmPrivoLia.bNoEvents = False
        End Try
    End Function

    Friend Function TabsReset() As Boolean
        Dim sTemp As String = ""
        Try
            sTemp = ""
            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Zurücksetzen der Register!" & vbNewLine & _
                         "Bei: '" & sTemp & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            oFrmPrivoLia.bNoEvents = False
        End Try
    End Function

    ''' <summary>
    ''' There is no Try here, so exceptions from frmExport reach the caller. When ShowDialog
    ''' returns, the result is True.
    ''' </summary>
    Friend Function AddressPrint() As Boolean

        Dim oFrmExport As New frmExport
        oFrmExport.oClsAdress = Me
        ' The export form receives this instance through oClsAdress and runs in Print mode.
        ' ShowDialog blocks until that form is closed.
        oFrmExport.ExportType = frmExport.enuExportType.Print
        oFrmExport.ShowDialog()
        oFrmExport = Nothing
        Return True

    End Function

    Friend Function AddressCopy() As Boolean
        Dim sTemp As String = ""
        Try

            sTemp = "Adresskürzel auslesen"
            ' The source number must be read before AddressNew. After AddressSave, the same
            ' nActiveAddressIndex is read as the number of the new address.
            Dim sVonAdrNrGes As String = oAdressen.Item(nActiveAddressIndex).AdrNrGes
            ' The link question is asked before the form changes. The answer decides whether the
            ' copy is saved and linked at all.
            Dim oResult As DialogResult = MessageBox.Show("Soll die kopierte Adresse mit der Adresse '" & sVonAdrNrGes & "' verknüpft werden?", _
                                                         APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            sTemp = "Neue Adresse erzeugen"
            ' This is the only copy variant that passes True as AddressNew's second argument.
            ' Address number and txtDebitKreditNr are then blanked, so the copy does not carry the
            ' source's identifiers.
            AddressNew(False, True)
            oFrmPrivoLia.txtAdrNrN.Text = ""
            oFrmPrivoLia.txtDebitKreditNr.Text = ""

            ' Only on Yes is the copy saved. With No, the form stays as an unsaved new address and
            ' AddressChanged is left untouched.
            If oResult = DialogResult.Yes Then
                sTemp = "Adresse speichern"
                If AddressSave() Then

                    sTemp = "Adresse verknüpfen"
                    Dim sNachAdrNrGes As String = oAdressen.Item(nActiveAddressIndex).AdrNrGes
                    ' The link from source to new number is written only if the address database
                    ' opens. dbAdressen is set to Nothing in both cases.
                    If dbOpenAdress(oFilePath.GetDBPfad(DBArten.dbtAdress)) Then
                        InsertVerknüpfung(sVonAdrNrGes, sNachAdrNrGes, "")
                        dbAdressen.CloseDatabase()
                    End If
                    dbAdressen = Nothing
                End If
                ' On the Yes path, AddressChanged is set False whatever AddressSave returned.
                AddressChanged = False
            End If

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Kopieren der Adresse!" & vbNewLine & _
                         "Bei: '" & sTemp & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    Friend Function AddressCopyContacts() As Boolean
        Dim sTemp As String = ""
        Try

            sTemp = "Adresskürzel auslesen"
            Dim sVonAdrNrGes As String = oAdressen.Item(nActiveAddressIndex).AdrNrGes                  ' Die Adresse zwischenspeichern.
            Dim oResult As DialogResult = MessageBox.Show("Soll die kopierte Adresse mit der Adresse '" & sVonAdrNrGes & "' verknüpft werden?", _
                                                          APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            sTemp = "Neue Adresse erzeugen"
            ' Unlike AddressCopy, AddressNew gets False as its second argument and the contact
            ' rows stay in the grid.
            AddressNew(False, False)
            oFrmPrivoLia.txtAdrNrN.Text = ""
            oFrmPrivoLia.txtDebitKreditNr.Text = ""

            With oFrmPrivoLia.C1fgKontakte
                ' Every data row from 1 upward, skipping header row 0, gets ID -1, so no row keeps
                ' the contact ID of the source address.
                For i As Integer = 1 To .Rows.Count - 1
                    .SetData(i, .Cols("ID").Index, -1)
                Next
            End With


            ' Saving and linking follow the same path as in AddressCopy: only a Yes saves the copy
            ' and links it to the source number.
            If oResult = DialogResult.Yes Then
                sTemp = "Adresse speichern"
                If AddressSave() Then

                    sTemp = "Adresse verknüpfen"
                    Dim sNachAdrNrGes As String = oAdressen.Item(nActiveAddressIndex).AdrNrGes
                    If dbOpenAdress(oFilePath.GetDBPfad(DBArten.dbtAdress)) Then
                        InsertVerknüpfung(sVonAdrNrGes, sNachAdrNrGes, "")
                        dbAdressen.CloseDatabase()
                    End If
                    dbAdressen = Nothing
                End If
                AddressChanged = False
            End If

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Kopieren der Adresse mit Kontakten!" & vbNewLine & _
                         "Bei: '" & sTemp & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    Friend Function AddressCopyComplete() As Boolean
        Dim sTemp As String = ""
        Try
            sTemp = "Adresskürzel auslesen"
            Dim sVonAdrNrGes As String = oAdressen.Item(nActiveAddressIndex).AdrNrGes
            Dim oResult As DialogResult = MessageBox.Show("Soll die kopierte Adresse mit der Adresse '" & sVonAdrNrGes & "' verknüpft werden?", _
                                                          APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' Discounts, special prices, special factors and payment conditions are loaded while
            ' the source address is still active, before AddressNew turns the form into a new
            ' address.
            NachlässeGet()
            SonderPreiseGet()
            SonderFaktorenGet()
            ZahlungsKonditionenGet()

            sTemp = "Neue Adresse erzeugen"
            AddressNew(False, False)
            oFrmPrivoLia.txtAdrNrN.Text = ""
            oFrmPrivoLia.txtDebitKreditNr.Text = ""

            With oFrmPrivoLia.C1fgKontakte
                Dim i As Integer = 1
                For i = 1 To .Rows.Count - 1
                    .SetData(i, .Cols("ID").Index, -1)
                Next
            End With

            ' The stored RabattKey of each discount row and the SonderPreisKey of each
            ' special-price row are cleared, so the copied rows no longer carry the source's keys.
            With oFrmPrivoLia.C1fgNachlässe
                Dim i As Integer = 1
                For i = 1 To .Rows.Count - 1
                    .SetData(i, .Cols("RabattKey").Index, "")
                Next
            End With

            With oFrmPrivoLia.C1fgSonderPreise
                Dim i As Integer = 1
                For i = 1 To .Rows.Count - 1
                    .SetData(i, .Cols("SonderPreisKey").Index, "")
                Next
            End With

            ' All five change flags are raised, marking discounts, special prices, payment
            ' conditions and special factors as changed for the new address.
            bGenerellerNachlassChanged = True
            bNachlässeChanged = True
            bSonderPreiseChanged = True
            bZahlungsKonditionChanged = True
            bSonderFaktorChanged = True


            ' Unlike the other two copy methods, the copy is saved whatever the answer; Yes only
            ' adds the link. A failure inside AddressSave is logged with the step name "Neue
            ' Adresse erzeugen", the last one set before the call.
            If AddressSave() Then

                sTemp = "Adresse speichern"
                If oResult = DialogResult.Yes Then
                    sTemp = "Adresse verknüpfen"
                    Dim sNachAdrNrGes As String = oAdressen.Item(nActiveAddressIndex).AdrNrGes
                    If dbOpenAdress(oFilePath.GetDBPfad(DBArten.dbtAdress)) Then
                        InsertVerknüpfung(sVonAdrNrGes, sNachAdrNrGes, "")
                        dbAdressen.CloseDatabase()
                    End If
                    dbAdressen = Nothing
                End If

                ' Only with cboSonderFaktoren at index 2 are the source's SonderFaktoren looked up
                ' by sVonAdrNrGes. Each one is given the new address number and added to a second
                ' SonderFaktoren collection.
                If oFrmPrivoLia.cboSonderFaktoren.SelectedIndex = 2 Then
                    Dim SonderFaktoren As New bnNETAdrSrv.SonderFaktoren(oAdrSrv)
                    SonderFaktoren.Find(sVonAdrNrGes)

                    Dim OutputSonderFaktoren As New bnNETAdrSrv.SonderFaktoren(oAdrSrv)
                    For i As Integer = 0 To SonderFaktoren.Count - 1
                        SonderFaktoren(i).AdrNrGes = oAdressen.Item(nActiveAddressIndex).AdrNrGes
                        OutputSonderFaktoren.Add(SonderFaktoren(i))
                    Next

                End If

            End If
            ' AddressChanged is cleared whether or not AddressSave succeeded.
            AddressChanged = False

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Kopieren der kompletten Adresse!" & vbNewLine & _
                         "Bei: '" & sTemp & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Raised once per address while text research is built. nIndex and nCount drive the progress
    ''' bar and text; for example, index 3 of 10 shows "(3/10)". A non-zero bnStatusProgress is set
    ''' to OFF, and the bar maximum is reassigned only when it differs from nCount.
    ''' </summary>
    Private Sub oAdressen_TextRechCreating(ByVal sAdrNrGes As String, ByVal nIndex As Integer, ByVal nCount As Integer) Handles oAdressen.TextRechCreating
        With oFrmPrivoLia
            If .bnStatusProgress <> 0 Then .bnStatusProgress = frmPrivoLia.enuStatusProgress.OFF
            If .bnStatusProgressBarMax <> nCount Then .bnStatusProgressBarMax = nCount
            .bnStatusProgressBarValue = nIndex
            .bnStatusProgressText = "Textrecherche für Adresse '" & sAdrNrGes & "' (" & nIndex.ToString & "/" & nCount.ToString & ") wird erstellt ..."
        End With
    End Sub

    Friend Sub AuftraegeGet()
        Try
            With oFrmPrivoLia
                ' Without a loaded list, nothing is counted. The Finally block still resets the
                ' cursor and clears dbJournal.
                If oAdressen Is Nothing Then Exit Sub
                Dim nProjekt As Integer = 0
                Dim nRegie As Integer = 0
                Dim nWartung As Integer = 0

                Dim nProjektIdx As Integer = 0
                Dim nRegieIdx As Integer = 0
                Dim nWartungIdx As Integer = 0

                .Cursor = Cursors.WaitCursor
                ' If the journal database does not open, the label keeps its previous text.
                If dbOpenJournal(oFilePath.GetDBPfad(DBArten.dbtJournal)) = False Then Exit Sub

                ' Each Get fills two ByRef counters. The first is shown before the slash and the
                ' second after it.
                GetAufträgeProjekt(nProjektIdx, nProjekt)
                GetAufträgeRegie(nRegieIdx, nRegie)
                GetAufträgeWartung(nWartungIdx, nWartung)

                Dim sText As String = ""
                sText = "Projekt: " & nProjektIdx.ToString
                ' When the second counter is 0, the first is shown on both sides. For example,
                ' nProjektIdx 4 with nProjekt 0 gives "Projekt: 4/4", while 4 with 9 gives
                ' "Projekt: 4/9".
                If nProjekt <> 0 Then
                    sText &= "/" & nProjekt.ToString
                Else
                    sText &= "/" & nProjektIdx.ToString
                End If
                sText &= " - Regie: " & nRegieIdx.ToString
                If nRegie <> 0 Then
                    sText &= "/" & nRegie.ToString
                Else
                    sText &= "/" & nRegieIdx.ToString
                End If
                sText &= " - Wartung: " & nWartungIdx.ToString
                If nWartung <> 0 Then
                    sText &= "/" & nWartung.ToString
                Else
                    sText &= "/" & nWartungIdx.ToString
                End If

                .lbllAnzahlAufträge.Text = sText
            End With
        Finally
            oFrmPrivoLia.Cursor = Cursors.Default
            ' The journal connection is disposed rather than closed, and the field is cleared.
            ' This also happens when the method left early.
            If dbJournal IsNot Nothing Then dbJournal.Dispose()
            dbJournal = Nothing
        End Try
    End Sub

End Class
