' Prints a List & Label address list and can also delete old, unused addresses while they are
' printed. The addresses come from oAdr2Print when it is given, or otherwise from the class
' recordset rsAdressen. A single working entry in oDelAdr is reloaded for each address and feeds
' every form field and every deletion check. The job starts, then the print dialog sets the number
' of copies and the page range, then each copy prints every address. Deletion runs only during the
' first copy, and the totals are reported in message boxes at the end.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Adressverwaltung.bnNETCommon
Imports ALVEDOR.Adressverwaltung.bnNETAngebotsJournal
Imports combit.ListLabel24


Partial Class clsAdress
    Implements IDisposable


#Region "Listung drucken"
    'List

    Friend Function PrintList(ByRef ptrHandle As IntPtr, ByVal oAdr2Print As Adressen, ByVal sFormularPath As String,
                ByVal nDestination As Integer, ByVal nGezählteSätze As Integer, ByVal bDelete As Boolean, ByVal nMonths2Del As Integer) As Boolean

        Dim sProzedur As String = ""
        Dim i As Integer, j As Integer, k As Integer
        Dim bJobDone As Boolean = False
        Dim bAddressInUse As Boolean = False
        Dim dtAktDate As DateTime
        Dim sCopyNr As String = ""
        Dim nCopies2Print As Integer = 0
        Dim nRecordCounter As Integer = 0
        Dim sRalvolinDel As String = ""
        ' Separate collection through which a deletable address is removed, so the working entry
        ' in oDelAdr is left alone during the delete.
        Dim oAdr2Del As New Adressen(oAdrSrv)
        Dim bSetzeAdressDaten As Boolean
        Dim bVISFehler As Boolean = False

        ' Working collection with one entry at index 0. For each address its keys are set and
        ' Refresh(0) reloads the full record before any field is defined.
        Dim oDelAdr As New Adressen(oAdrSrv)
        oDelAdr.NewAdresse()
        Try
            'LL-Formular laden
            sProzedur = "Formulargenerator initialisieren"
            ' sProzedur names the current step before each stage, so the general Catch can log
            ' where the failure happened.
            modLL.FormularGeneratorLoad(False)
            'Define Fields
            sProzedur = "Formularfelder initialisieren"
            DefineFields(frmExport.enuPrint.List)
            'Print-Job
            With LL.Core
                sProzedur = "PrintStart"
                ' On failure the function leaves with its default return value False. Nothing has
                ' been printed, and the deletion code has not run.
                If Not modLL.llStartDruck(LlProject.List, sFormularPath, nDestination, LlBoxType.BridgeMeter, ptrHandle, "Listung von Adressen", 0) Then
                    'Fehler beim StartDruck
                    .LlPrintEnd(0)
                    Exit Function
                End If
                ' From here on, either Catch block must end the open job.
                bJobDone = True
                'Kontakte benötigt?
                sProzedur = "Kontakte"
                ' Or (not OrElse) checks all three fields. If the form uses any of them, each
                ' contact later gets its own row instead of one row per address.
                If .LlPrintIsFieldUsed("Verbindung") Or .LlPrintIsFieldUsed("Kontakt") Or .LlPrintIsFieldUsed("KontaktBemerkung") Then bAddressInUse = True

                'PrintDialog anzeigen und überprüfen
                sProzedur = "PrintDialog"
                ' Cancelling the dialog ends the started job and returns False. nCopies2Print and
                ' the page range fields come from this call and are used by the copy loop below.
                If Not modLL.llPrintDialog(ptrHandle, "Listung von Adressen", sCopyNr, nDruckVonSeite, nDruckBisSeite, nSeitenZahl, nDestination, False, nCopies2Print) Then
                    .LlPrintEnd(0)
                    PrintList = False
                    Exit Function
                End If
                sProzedur = "Kopien drucken"
                ' nCountDelete is not a local variable, so it is reset here to count only this
                ' run's deletions for the final message.
                nCountDelete = 0
                For k = 1 To nCopies2Print
                    ' The first copy uses the job started above. Each later copy needs a new job
                    ' because LlPrintEnd closed the previous one. The printer settings and the
                    ' page range from the dialog are then applied again, and the recordset starts
                    ' again at its first address.
                    If k > 1 Then
                        ' Only the recordset source needs rewinding. oAdr2Print is read by index j
                        ' and starts at 0 anyway.
                        If oAdr2Print Is Nothing Then rsAdressen.MoveFirst()
                        'Define Fields
                        DefineFields(frmExport.enuPrint.List)
                        'Print-Job
                        If Not modLL.llStartDruck(LlProject.List, sFormularPath, nDestination, LlBoxType.BridgeMeter, ptrHandle, "Listung von Adressen", 0) Then
                            'Fehler beim StartDruck
                            .LlPrintEnd(0)
                            Exit For
                        End If
                        ' This is set again for each later copy. The Catch blocks call
                        ' LlPrintEnd only when it is True.
                        bJobDone = True
                        .LlPrintCopyPrinterConfiguration(sFormularPath, LlPrinterConfiguration.Restore)
                        .LlPrintSetOption(LlPrintOption.FirstPage, nDruckVonSeite)
                        .LlPrintSetOption(LlPrintOption.LastPage, nDruckBisSeite)
                        .LlPrintSetOption(LlPrintOption.StartPage, nSeitenZahl)
                    End If

                    ' Defines DatumsOrt and calls LlPrint once per copy, before any address row is
                    ' output.
                    .LlDefineFieldStart()
                    .LlDefineField("DatumsOrt", sLizenzOrt)
                    .LlPrint()

                    'Adressen nach Adressen drucken
                    For j = 0 To If(oAdr2Print Is Nothing, rsAdressen.RecordCount, oAdr2Print.Count) - 1
                        ' The recordset source reads the keys from the current row. The list
                        ' source reads them from item j. Both then reload the full record into
                        ' oDelAdr(0).
                        If oAdr2Print Is Nothing Then
                            oDelAdr(0).AdrNrA = rsAdressen.Field("AdrNrA")
                            oDelAdr(0).AdrNrN = rsAdressen.Field("AdrNrN")
                            oDelAdr.Refresh(0)
                        Else
                            oDelAdr(0).AdrNrA = oAdr2Print.Item(j).AdrNrA
                            oDelAdr(0).AdrNrN = oAdr2Print.Item(j).AdrNrN
                            oDelAdr.Refresh(0)
                        End If

                        ' Addresses that fail this check are neither printed nor considered for
                        ' deletion, but the recordset cursor still moves on after the If.
                        If InVerteilerVorhanden(oDelAdr(0).AdrNrGes) Then
                            SchreibeSteuerDatei(oDelAdr(0).AdrNrGes)

                            'Feldbelegung löschen
                            InitializeFields()

                            'Bereich Adresse
                            'Neue Fallunterscheidung 6/2003
                            Select Case oDelAdr(0).AdressArt
                                ' An AdressArt outside 0–3 leaves Adress_Art undefined for this
                                ' address.
                                Case 0 : .LlDefineField("Adress_Art", "Kunde")
                                Case 1 : .LlDefineField("Adress_Art", "Lieferant")
                                Case 2 : .LlDefineField("Adress_Art", "Interessent")
                                Case 3 : .LlDefineField("Adress_Art", "Sonstige")
                            End Select
                            .LlDefineField("Adress_Kuerzel", oDelAdr(0).AdrNrGes)  'AdressÜberschrift
                            .LlDefineField("Adress_Nummer_A", oDelAdr(0).AdrNrA)   'AdressÜberschrift
                            .LlDefineField("Adress_Nummer_N", oDelAdr(0).AdrNrN.ToString)   'AdressÜberschrift
                            .LlDefineField("Vorname", oDelAdr(0).Vorname)   'Vorname Einzeladresse
                            .LlDefineField("Nachname", oDelAdr(0).Name)   'Name Einzeladresse
                            .LlDefineField("Name1", oDelAdr(0).Anrede(0).Anrede)         'Anrede (z.B. Firma)
                            ' Name2 is "Name" when there is no first name, or "Vorname Name"
                            ' otherwise. For example, Vorname "Eva" and Name "Roth" give "Eva
                            ' Roth".
                            If oDelAdr(0).Vorname = "" Then
                                .LlDefineField("Name2", oDelAdr(0).Name)
                            Else
                                .LlDefineField("Name2", oDelAdr(0).Vorname & " " & oDelAdr(0).Name)   'Vorname + Name
                            End If
                            .LlDefineField("Name3", oDelAdr(0).Zusatz)                   'Adresszusätze
                            .LlDefineField("Strasse_Postfach", oDelAdr(0).Strasse)       'Strasse
                            .LlDefineField("Land", oDelAdr(0).Ort(0).Land)               'Landeskennzeichen
                            .LlDefineField("Laendername", oDelAdr(0).Ort.GetLaenderBezeichnung(oDelAdr(0).Ort(0).Land))   'Ausgeschriebene Ländernamen
                            .LlDefineField("Plz", oDelAdr(0).Ort(0).PLZ)                 'PLZ
                            .LlDefineField("Ort", oDelAdr(0).Ort(0).Ort)                 'Ort
                            .LlDefineField("Postfach", oDelAdr(0).StrassePstf)           'Postfach
                            .LlDefineField("PostfachLand", oDelAdr(0).OrtPstf(0).Land)   'PostfachLandeskennzeichen
                            .LlDefineField("PostfachPlz", oDelAdr(0).OrtPstf(0).PLZ)     'PostfachPLZ
                            .LlDefineField("PostfachOrt", oDelAdr(0).OrtPstf(0).Ort)     'PostfachOrt
                            .LlDefineField("Datum_Erfasst", oDelAdr(0).DatumErfasst)
                            .LlDefineField("User_Erfasst", oDelAdr(0).UserErfasst)
                            .LlDefineField("Datum_Aenderung", oDelAdr(0).DatumÄnderung)
                            .LlDefineField("User_Aenderung", oDelAdr(0).UserÄnderung)
                            .LlDefineField("Datum_LetzterZugriff", oDelAdr(0).DatumLetzterZugriff)
                            .LlDefineField("User_LetzterZugriff", oDelAdr(0).UserLetzterZugriff)

                            'Bereich Adresse - Hauptkontakte
                            sProzedur = "Hauptkontakte drucken"
                            '*Telefon
                            .LlDefineField("HauptTelefon_Bezeichnung", oDelAdr(0).HauptTelefon(0).Name)
                            ' The main phone, fax, mobile, mail, internet and info fields all read
                            ' entry 0 of their collection, and the KontaktArt field of each gets a
                            ' fixed label.
                            .LlDefineField("HauptTelefon_Bemerkung", oDelAdr(0).HauptTelefon(0).Bemerkung)
                            .LlDefineField("HauptTelefon_Verbindung", oDelAdr(0).HauptTelefon(0).Kontakt)
                            .LlDefineField("HauptTelefon_KontaktArt", "Telefon")
                            '*Fax
                            .LlDefineField("HauptFax_Bezeichnung", oDelAdr(0).HauptFax(0).Name)
                            .LlDefineField("HauptFax_Bemerkung", oDelAdr(0).HauptFax(0).Bemerkung)
                            .LlDefineField("HauptFax_Verbindung", oDelAdr(0).HauptFax(0).Kontakt)
                            .LlDefineField("HauptFax_KontaktArt", "Fax")
                            '*Mobil
                            .LlDefineField("HauptMobil_Bezeichnung", oDelAdr(0).HauptMobil(0).Name)
                            .LlDefineField("HauptMobil_Bemerkung", oDelAdr(0).HauptMobil(0).Bemerkung)
                            .LlDefineField("HauptMobil_Verbindung", oDelAdr(0).HauptMobil(0).Kontakt)
                            .LlDefineField("HauptMobil_KontaktArt", "Mobil")
                            '*Mail
                            .LlDefineField("HauptMail_Bezeichnung", oDelAdr(0).HauptMail(0).Name)
                            .LlDefineField("HauptMail_Bemerkung", oDelAdr(0).HauptMail(0).Bemerkung)
                            .LlDefineField("HauptMail_Verbindung", oDelAdr(0).HauptMail(0).Kontakt)
                            .LlDefineField("HauptMail_KontaktArt", "Mail")
                            '*Internet
                            .LlDefineField("HauptInternet_Bezeichnung", oDelAdr(0).HauptInternet(0).Name)
                            .LlDefineField("HauptInternet_Bemerkung", oDelAdr(0).HauptInternet(0).Bemerkung)
                            .LlDefineField("HauptInternet_Verbindung", oDelAdr(0).HauptInternet(0).Kontakt)
                            .LlDefineField("HauptInternet_KontaktArt", "Internet")
                            '*Info
                            .LlDefineField("HauptInfo_Bezeichnung", oDelAdr(0).HauptInfo(0).Name)
                            .LlDefineField("HauptInfo_Bemerkung", oDelAdr(0).HauptInfo(0).Bemerkung)
                            .LlDefineField("HauptInfo_Verbindung", oDelAdr(0).HauptInfo(0).Kontakt)
                            .LlDefineField("HauptInfo_KontaktArt", "Info")

                            'Bereich Adresse - Zusatzinfos
                            sProzedur = "Zusatzinfos drucken"
                            ' A SperrVermerk value outside the three listed cases leaves the
                            ' Sperrvermerk field undefined.
                            Select Case oDelAdr(0).SperrVermerk
                                Case enuSperrvermerk.Neutral : .LlDefineField("Sperrvermerk", "neutral")
                                Case enuSperrvermerk.Warnung : .LlDefineField("Sperrvermerk", "Warnung")
                                Case enuSperrvermerk.Gesperrt : .LlDefineField("Sperrvermerk", "gesperrt")
                            End Select
                            .LlDefineField("SperrvermerkText", oDelAdr(0).SperrVermerkText)
                            .LlDefineField("UstId", oDelAdr(0).UmsatzSteuerID)
                            .LlDefineField("MWST_Kennzeichen", oDelAdr(0).MwStPflicht.ToString)
                            .LlDefineField("Debitoren_Nummer", oDelAdr(0).DebitKreditNr.ToString)
                            .LlDefineField("EigeneKndNr", oDelAdr(0).EigeneKundenNr)
                            .LlDefineField("Briefanrede", oDelAdr(0).Briefanrede(0).BriefAnrede)
                            .LlDefineField("Selekt1", oDelAdr(0).Selekt1(0).Selekt)
                            .LlDefineField("Selekt2", oDelAdr(0).Selekt2(0).Selekt)
                            .LlDefineField("Kreditlimit", oDelAdr(0).KreditLimit.ToString)
                            '*theoretisch nicht vorgeseen
                            .LlDefineField("Mahnsperre", oDelAdr(0).MahnSperre.ToString)
                            .LlDefineField("KST", oDelAdr(0).KST)
                            .LlDefineField("Abteilung", oDelAdr(0).AbteilungsNr.ToString)
                            .LlDefineField("Hinweis", oDelAdr(0).Hinweis)
                            .LlDefineField("KtoNr", oDelAdr(0).KtoNr)
                            .LlDefineField("BLZ", oDelAdr(0).Bank(0).BLZ)
                            .LlDefineField("Bank", oDelAdr(0).Bank(0).Bank)
                            .LlDefineField("IBAN", oDelAdr(0).IBAN)
                            .LlDefineField("BIC", oDelAdr(0).Bank(0).BIC)
                            .LlDefineField("BenutzerFeld1", oDelAdr(0).BenutzerFeld1)
                            .LlDefineField("BenutzerFeld2", oDelAdr(0).BenutzerFeld2)
                            .LlDefineField("BenutzerFeld3", oDelAdr(0).BenutzerFeld3)
                            .LlDefineField("BenutzerFeld4", oDelAdr(0).BenutzerFeld4)
                            .LlDefineField("BenutzerFeld5", oDelAdr(0).BenutzerFeld5)
                            .LlDefineField("InfoText", oDelAdr(0).InfoText)

                            'Zahlungskonditionen drucken
                            sProzedur = "Zahlungskonditionen drucken"
                            ' -1 means no payment condition. The Konditionen_ fields are only
                            ' defined when a condition number is set, and then from the first
                            ' entry Find returns.
                            If oDelAdr(0).ZahlungsKondition > -1 Then
                                Dim oCond As New Konditionen(oAdrSrv)
                                oCond.Find(oDelAdr(0).ZahlungsKondition)
                                .LlDefineField("Konditionen_KonditionsNr", oCond.Item(0).KonditionsNr.ToString)
                                .LlDefineField("Konditionen_Skonto", oCond.Item(0).Skonto.ToString)
                                ' SkontoArt -1 gives an empty text. Values 0–2 choose the fixed
                                ' description of how the payment term is counted.
                                Select Case oCond.Item(0).SkontoArt
                                    Case -1 : .LlDefineField("Konditionen_SkontoArt", "")
                                    Case 0 : .LlDefineField("Konditionen_SkontoArt", "zahlbar in 'n' Tagen")
                                    Case 1 : .LlDefineField("Konditionen_SkontoArt", "zahlbar am 'n'. des Monats")
                                    Case 2 : .LlDefineField("Konditionen_SkontoArt", "zahlbar in 'n' Werktagen")
                                End Select
                                .LlDefineField("Konditionen_SkontoTage", oCond.Item(0).SkontoTage.ToString)
                                .LlDefineField("Konditionen_NettoTage", oCond.Item(0).NettoTage.ToString)
                                .LlDefineField("Konditionen_ZahlungsBedingungen", oCond.Item(0).SkontoText)
                            End If


                            ' Formatted with the current culture. For example, 1234.5 becomes
                            ' "1,234.50" in English settings or "1.234,50" in German ones.
                            .LlDefineField("GenerellerNachlass", oDelAdr(0).GenerellerNachlass.ToString("#,##0.00"))

                            'Nachlässe drucken
                            sProzedur = "Nachlässe drucken"
                            Dim oNachlass As New Rabatte(oAdrSrv)
                            oNachlass.Find(oDelAdr(0).AdrNrGes)
                            ' Each rebate of the address is output as its own row through
                            ' ZeileDrucken. No rebates means no rebate rows.
                            For i = 0 To oNachlass.Count - 1
                                .LlDefineField("Nachlaesse_Katalog", oNachlass(i).Katalog)
                                .LlDefineField("Nachlaesse_RabattGruppe", oNachlass(i).RabattGruppe)
                                .LlDefineField("Nachlaesse_Rabatt", oNachlass(i).Rabatt.ToString("#,##0.00"))
                                Call ZeileDrucken()
                            Next i

                            'Sonderpreise drucken
                            sProzedur = "Sonderpreise drucken"
                            Dim oSonder As New SonderPreise(oAdrSrv)
                            oSonder.Find(oDelAdr(0).AdrNrGes)
                            ' As with the rebates, each special price gives one row. Two rebates
                            ' and one special price already make three rows for the address.
                            For i = 0 To oSonder.Count - 1
                                .LlDefineField("Sonderpreise_ArtikelNummer", oSonder(i).ArtikelNr)
                                .LlDefineField("Sonderpreise_Preis", oSonder(i).SonderPreis.ToString("#,##0.00"))
                                .LlDefineField("Sonderpreise_GueltigBis", oSonder(i).GueltigBis)
                                Call ZeileDrucken()
                            Next i


                            ' SonderFaktor 0–2 choose which calculation data the address uses.
                            ' Other values leave the field undefined.
                            Select Case oDelAdr(0).SonderFaktor
                                Case 0 : .LlDefineField("Sonderfaktor", "generelle Kalkulationsdaten verwenden")
                                Case 1 : .LlDefineField("Sonderfaktor", "Bruttopreise der Kalkulationsdaten verwenden")
                                Case 2 : .LlDefineField("Sonderfaktor", "adressbezogene Faktoren verwenden")
                            End Select

                            'Kontakte
                            sProzedur = "Kontakte drucken"

                            ' With contact fields on the form, an address with no contacts still
                            ' gets one row, and one with three contacts gets three rows. Without
                            ' them, it gets exactly one row here.
                            If bAddressInUse Then
                                If oDelAdr(0).Kontakte.Count = 0 Then
                                    Call ZeileDrucken()
                                Else
                                    For i = 0 To oDelAdr(0).Kontakte.Count - 1
                                        .LlDefineField("Kontakt", oDelAdr(0).Kontakte(i).Name)
                                        .LlDefineField("Verbindung", oDelAdr(0).Kontakte(i).Kontakt)
                                        .LlDefineField("KontaktBemerkung", oDelAdr(0).Kontakte(i).Bemerkung)
                                        .LlDefineField("KontaktKZ", oDelAdr(0).Kontakte(i).KontaktArt.ToString)
                                        Call ZeileDrucken()
                                    Next i
                                End If
                            Else
                                Call ZeileDrucken()
                            End If

                            ' The progress percentage is counted against nGezählteSätze. CInt
                            ' rounds the result, so 2 of 3 addresses gives 66.67, shown as 67.
                            nRecordCounter += 1
                            .LlPrintSetBoxText("Listung von Adressen", CInt(nRecordCounter * 100 / nGezählteSätze))

                            'Bennung löschen
                            If bDelete And k = 1 Then
                                'Entscheiden ob gelöscht werden soll
                                Dim bDeleteAble As Boolean = False
                                ' Deletion is tried only while printing the first copy, so later
                                ' copies never delete the same address again or count it twice.
                                sProzedur = "Ermitteln, ob Adresse gelöscht werden soll"
                                ' An address with no access, change or entry date is treated as
                                ' old enough to delete.
                                If oDelAdr(0).DatumLetzterZugriff = "" And oDelAdr(0).DatumÄnderung = "" And oDelAdr(0).DatumErfasst = "" Then
                                    bDeleteAble = True
                                Else
                                    ' The age check uses the first date that is set, in the order
                                    ' last access, last change, entry date. CDate parses the
                                    ' stored text with the current culture.
                                    If oDelAdr(0).DatumLetzterZugriff <> "" Then
                                        dtAktDate = CDate(oDelAdr(0).DatumLetzterZugriff)
                                    ElseIf oDelAdr(0).DatumÄnderung <> "" Then
                                        dtAktDate = CDate(oDelAdr(0).DatumÄnderung)
                                    ElseIf oDelAdr(0).DatumErfasst <> "" Then
                                        dtAktDate = CDate(oDelAdr(0).DatumErfasst)
                                    End If
                                    ' Only the date parts are compared, and an address must be
                                    ' strictly older than the limit. With nMonths2Del 12, a last
                                    ' access 14 months ago is deletable, but one exactly 12 months
                                    ' ago is not.
                                    If dtAktDate.Date < Now.AddMonths(-1 * nMonths2Del).Date Then
                                        bDeleteAble = True
                                    Else
                                        bDeleteAble = False
                                    End If
                                End If

                                If bDeleteAble Then
                                    ' An address still in use is kept and added to sRalvolinDel, a
                                    ' list joined by "; ", such as "A1; B2", which is shown after
                                    ' printing.
                                    If CheckIfAddressIsUsed(oDelAdr(0), True) Then
                                        If sRalvolinDel = "" Then
                                            sRalvolinDel = oDelAdr(0).AdrNrGes
                                        Else
                                            sRalvolinDel &= "; " & oDelAdr(0).AdrNrGes
                                        End If
                                        bDeleteAble = False
                                    End If
                                End If

                                If bDeleteAble Then
                                    ' Addresses with history data are kept and listed the same way
                                    ' as addresses that are still in use.
                                    If GeschichtsdatenVorhanden(oDelAdr(0).AdrNrGes) Then
                                        If sRalvolinDel = "" Then
                                            sRalvolinDel = oDelAdr(0).AdrNrGes
                                        Else
                                            sRalvolinDel &= "; " & oDelAdr(0).AdrNrGes
                                        End If
                                        bDeleteAble = False
                                    End If
                                End If

                                If bDeleteAble Then
                                    sProzedur = "Adresse löschen"
                                    oAdr2Del.NewAdresse()
                                    ' The working entry is placed into oAdr2Del and deleted there,
                                    ' and oDelAdr(0) is then still used for the VIS transfer.
                                    oAdr2Del(0) = oDelAdr(0)
                                    oAdr2Del.Delete(0)
                                    'Delete in VIS übertragen
                                    sProzedur = "Adresse über VIS löschen"
                                    ' The VIS transfer runs only when nVIS is positive. Otherwise
                                    ' the local delete alone counts as done.
                                    If nVIS > 0 Then
                                        ' A failed transfer stops the list and the function returns
                                        ' False. The local delete has already run and this address
                                        ' is not counted.
                                        If Not Me.Address2VIS(oDelAdr(0), -1, oFilePath.GetDBPfad(DBArten.SODBSQLADR)) Then
                                            'Fehler beim Übertragen
                                            bVISFehler = True
                                            Exit For
                                        End If
                                    End If
                                    ' Counted only after the local delete and, when VIS is active,
                                    ' a successful transfer.
                                    nCountDelete += 1
                                End If
                            End If 'ende Löschen

                        End If

                        'ab nächsten Datensatz positionieren
                        If oAdr2Print Is Nothing Then rsAdressen.MoveNext(1)

                    Next j    'Nächste Adresse

                    ' LlPrintFieldsEnd is called again for as long as it returns -998, so all
                    ' pending output is finished before the job ends.
                    Do While .LlPrintFieldsEnd() = -998
                    Loop

                    'Print ausgeben
                    .LlPrintEnd(0)
                    ' Cleared once the job has ended, so a later exception does not end it a
                    ' second time.
                    bJobDone = False
                    ' For a preview, the preview is shown for this copy, and its temporary files
                    ' in GetTempPath are removed after the display call returns.
                    If nDestination = enuReportView.Preview Then
                        ' Vorschaudialog anzeigen und Dateien löschen
                        .LlPreviewDisplay(sFormularPath, GetTempPath(), ptrHandle)
                        .LlPreviewDeleteFiles(sFormularPath, GetTempPath())
                    End If
                    ' After a VIS failure the current job has already ended properly, and no
                    ' further copies are started.
                    If bVISFehler Then Exit For
                Next k   'End Kopien drucken

            End With

            'Löschung abgeschlossen
            If bDelete Then
                ' These messages appear whenever deletion was requested, even when no address
                ' qualified, so the user always gets a result.
                If nCountDelete > 0 Then
                    System.Windows.Forms.MessageBox.Show("Es wurden insgesamt " & nCountDelete.ToString & " Adressen gelöscht.", "Löschung durchgeführt", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    System.Windows.Forms.MessageBox.Show("Es wurden keine Adressen gelöscht.", "Löschung durchgeführt", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                'Angabe nicht gelöschter Adressen (Warengruppen-Beleglieferscheine)
                If sRalvolinDel <> "" Then
                    ' Lists the addresses kept because they are still used or have history data,
                    ' one entry for each kept address.
                    MessageBox.Show("Folgende Adressen werden noch verwendet und konnten nicht gelöscht werden:" & ControlChars.CrLf & sRalvolinDel, "Noch verwendete Adressen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' The result is True unless a VIS transfer failed. A failed start of a later copy
            ' still returns True.
            PrintList = Not bVISFehler

        Catch ex As LL_User_Aborted_Exception
            ' A user abort from the progress box ends any open job and counts as success, so it is
            ' not logged.
            If bJobDone Then LL.Core.LlPrintEnd(0)
            PrintList = True
        Catch exp As Exception
            ' Any other failure ends an open job and logs the step name from sProzedur with the
            ' exception. Deletions done before the failure remain.
            If bJobDone Then LL.Core.LlPrintEnd(0)
            ErrorLog(exp, "Fehler beim Ausdrucken der Adressliste!" & ControlChars.CrLf & _
            "Bei: '" & sProzedur & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            ' False tells the caller that the list did not finish.
            PrintList = False
        End Try

    End Function
#End Region

End Class
