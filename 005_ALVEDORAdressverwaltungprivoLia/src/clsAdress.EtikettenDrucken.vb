' Prints address labels through the List & Label engine and registers the names that label and
' list projects can use. PrintLabel drives the whole job: it loads the form generator, registers
' placeholder variables via DefineFields, starts the label project and print dialog, then loads
' each address into one reusable Adressen buffer and hands its values to the engine, one label at
' a time. Addresses come either from a passed Adressen collection or, when none is given, from the
' shared rsAdressen recordset, which is read forward from its current record. ZeileDrucken prints
' a list row and then blanks values through InitializeFields. LL.Core is shared engine state, so
' DefineFields runs before the job starts, and each started job is closed with LlPrintEnd on
' success, cancel and error paths.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports combit.ListLabel24

Partial Friend Class clsAdress
    Implements IDisposable

#Region "Deklarationen"
    'Adressbestand. Datenzugriff mit dieser Klasse!

    'Print-Variablen
    'END Deklarationen

#End Region

#Region "Drucken"
    'Label drucken
    Friend Function PrintLabel(ByRef ptrHandle As System.IntPtr, ByVal oAdr2Print As Adressen, _
                               ByVal sFormularPath As String, ByVal nDestination As Integer, _
                               ByRef nGezählteSätze As Integer, ByVal bDelete As Boolean) As Boolean

        ' Returns True after printing or previewing, and also when the engine reports a user
        ' abort. Returns False when starting the project fails, when the print dialog does not
        ' succeed, or after any other exception, which is logged. sMessage holds the name of the
        ' current stage, and each step sets it before running so the log can say where it failed.
        ' nGezählteSätze is only the divisor for the progress bar, so it must be nonzero. For the
        ' bar to reach 100 it should equal the number of addresses read.
        Dim sMessage As String = ""
        Dim nCopies As Integer
        ' Starts at 0 and is handed to the print dialog. Its value afterwards sets how many labels
        ' the inner loop produces per address.
        Dim nFormularCounter As Integer = 0
        Dim nCounter As Integer
        Dim sPrinter As String = ""
        ' Set only after LlDefineVariableStart has run. The exception handlers use it to decide
        ' whether a job is open that they must close.
        Dim bStartPrint As Boolean = False
        ' One address object serves as a buffer for the whole job. NewAdresse provides the entry
        ' at index 0, and each loop pass overwrites its key and reloads it, so no object is
        ' created per label.
        Dim oAdr As New Adressen(oAdrSrv)

        oAdr.NewAdresse()
        Try
            'LL Intitialisieren
            sMessage = "Formulargenerator initialisieren"
            ' Must run before any LL.Core call below, because every later step works on the engine
            ' it sets up.
            FormularGeneratorLoad(False)

            'Variablen definieren
            sMessage = "Formularfelder initialisieren"
            ' Registers the label variable names with sample texts. The LlDefineVariableStart
            ' inside DefineFields first drops names left from an earlier job.
            Call DefineFields(frmExport.enuPrint.Label)

            ' Every engine call of the job goes through this block on LL.Core. The exception
            ' handlers sit outside it and therefore name LL.Core directly.
            With LL.Core
                'Starten
                sMessage = "PrintStart"
                ' If the label project cannot be started, the job is closed and Exit Function
                ' leaves with the Boolean default False, without showing the dialog.
                If llStartDruck(LlProject.Label, sFormularPath, nDestination, LlBoxType.BridgeMeter, ptrHandle, "Druck von Adress-Etiketten", 0) = False Then
                    .LlPrintEnd(0)
                    Exit Function
                End If

                'Bereich
                sMessage = "PrintDialog"
                ' The dialog is shown with ptrHandle as owner and the shared page-range fields.
                ' nFormularCounter goes in as 0, and the value it holds afterwards is used as the
                ' label count per address.
                If llPrintDialog(ptrHandle, "Druck von Adress-Etiketten", sPrinter, nDruckVonSeite, nDruckBisSeite, nSeitenZahl, nDestination, False, nFormularCounter) = False Then
                    ' A dialog call that returns False closes the already started job and reports
                    ' False to the caller.
                    .LlPrintEnd(0)
                    Return False
                End If

                ' Counts every address processed, printed or not, and feeds the progress bar.
                nCounter = 0

                'Datendefinieren
                sMessage = "DefineVariableStart"
                ' Clears the placeholder variables registered by DefineFields. From here on, only
                ' the values set for each address below reach the labels.
                .LlDefineVariableStart()

                ' From this point the job counts as running, so a later exception makes the
                ' handlers call LlPrintEnd.
                bStartPrint = True

                'Daten ausgeben
                Dim nMaxRows As Integer
                ' Without a collection, the count is the whole recordset, but reading begins at
                ' its current record. With a collection, each entry is used once in order. With
                ' zero rows the loop is skipped and the job is still ended and, for preview,
                ' displayed.
                If oAdr2Print Is Nothing Then
                    nMaxRows = rsAdressen.RecordCount
                Else
                    nMaxRows = oAdr2Print.Count
                End If
                ' nCopies is the row index, not a copy count. Repeated labels per address come
                ' from the inner loop.
                For nCopies = 0 To nMaxRows - 1
                    If oAdr2Print Is Nothing Then
                        ' Only the two key parts are copied into the buffer. Refresh(0) then loads
                        ' the address for that key, and all reads below depend on this reload.
                        oAdr(0).AdrNrA = rsAdressen.Field("AdrNrA")
                        oAdr(0).AdrNrN = rsAdressen.Field("AdrNrN")
                        oAdr.Refresh(0)
                    Else
                        ' Takes the key of the collection entry at the same index as the loop
                        ' counter.
                        oAdr(0).AdrNrA = oAdr2Print(nCopies).AdrNrA
                        oAdr(0).AdrNrN = oAdr2Print(nCopies).AdrNrN
                        oAdr.Refresh(0)
                    End If

                    ' InVerteilerVorhanden returns True for any key, so this check lets every
                    ' address through to label output.
                    If Me.InVerteilerVorhanden(oAdr(0).AdrNrGes) = True Then
                        Call SchreibeSteuerDatei(oAdr(0).AdrNrGes)
                        'Formular kann mehrmals gedruckt werden: Steuerdatei
                        For n As Integer = 1 To nFormularCounter
                            ' Each pass of the surrounding loop sets all variables again and calls
                            ' LlPrint once. For example, nFormularCounter = 3 gives three
                            ' identical labels per address, and 0 gives none. The address kind
                            ' becomes display text. There is no Case Else, so for any other kind
                            ' Adress_Art is not set in this pass.
                            Select Case oAdr(0).AdressArt
                                Case clsAdrDaten.enuAdressArt.Kunde
                                    .LlDefineVariable("Adress_Art", "Kunde")
                                Case clsAdrDaten.enuAdressArt.Lieferant
                                    .LlDefineVariable("Adress_Art", "Lieferant")
                                Case clsAdrDaten.enuAdressArt.Interessent
                                    .LlDefineVariable("Adress_Art", "Interessent")
                                Case clsAdrDaten.enuAdressArt.Sonstige
                                    .LlDefineVariable("Adress_Art", "Sonstige")
                            End Select
                            ' The combined key goes out as Adress_Kuerzel, next to its alphabetic
                            ' and numeric parts.
                            .LlDefineVariable("Adress_Kuerzel", oAdr(0).AdrNrGes)
                            .LlDefineVariable("Adress_Nummer_A", oAdr(0).AdrNrA)
                            ' The numeric key part is passed as text via ToString.
                            .LlDefineVariable("Adress_Nummer_N", oAdr(0).AdrNrN.ToString)
                            .LlDefineVariable("Vorname", oAdr(0).Vorname)
                            .LlDefineVariable("Nachname", oAdr(0).Name)
                            ' Name1 carries the salutation text from the first Anrede entry, not a
                            ' person's name.
                            .LlDefineVariable("Name1", oAdr(0).Anrede(0).Anrede)
                            ' Name2 is the full name line. With Vorname "Max" and Name "Muster" it
                            ' becomes "Max Muster". With no first name it is just "Muster",
                            ' without a leading space.
                            If oAdr(0).Vorname = "" Then
                                .LlDefineVariable("Name2", oAdr(0).Name)
                            Else
                                .LlDefineVariable("Name2", oAdr(0).Vorname & " " & oAdr(0).Name)
                            End If
                            .LlDefineVariable("Name3", oAdr(0).Zusatz)
                            .LlDefineVariable("Strasse_Postfach", oAdr(0).Strasse)
                            ' Land is the country code of the first Ort entry. Laendername is the
                            ' display name looked up through the Ort collection for that same
                            ' code.
                            .LlDefineVariable("Land", oAdr(0).Ort(0).Land)
                            .LlDefineVariable("Laendername", oAdr(0).Ort.GetLaenderBezeichnung(oAdr(0).Ort(0).Land))
                            .LlDefineVariable("Plz", oAdr(0).Ort(0).PLZ)
                            .LlDefineVariable("Ort", oAdr(0).Ort(0).Ort)
                            ' The post-box block reads its own street value and its own OrtPstf
                            ' entry, independent of the street address above.
                            .LlDefineVariable("Postfach", oAdr(0).StrassePstf)
                            .LlDefineVariable("PostfachLand", oAdr(0).OrtPstf(0).Land)
                            .LlDefineVariable("PostfachPlz", oAdr(0).OrtPstf(0).PLZ)
                            .LlDefineVariable("PostfachOrt", oAdr(0).OrtPstf(0).Ort)
                            ' Record metadata for creation, last change and last access, each
                            ' given as a date and user pair.
                            .LlDefineVariable("Datum_Erfasst", oAdr(0).DatumErfasst)
                            .LlDefineVariable("User_Erfasst", oAdr(0).UserErfasst)
                            .LlDefineVariable("Datum_Aenderung", oAdr(0).DatumÄnderung)
                            .LlDefineVariable("User_Aenderung", oAdr(0).UserÄnderung)
                            .LlDefineVariable("Datum_LetzterZugriff", oAdr(0).DatumLetzterZugriff)
                            .LlDefineVariable("User_LetzterZugriff", oAdr(0).UserLetzterZugriff)
                            ' Each main connection reads entry 0 of its collection. The matching
                            ' KontaktArt is a fixed text per kind, not taken from the address.
                            .LlDefineVariable("HauptTelefon_Bezeichnung", oAdr(0).HauptTelefon(0).Name)
                            .LlDefineVariable("HauptTelefon_Bemerkung", oAdr(0).HauptTelefon(0).Bemerkung)
                            .LlDefineVariable("HauptTelefon_Verbindung", oAdr(0).HauptTelefon(0).Kontakt)
                            .LlDefineVariable("HauptTelefon_KontaktArt", "Telefon")
                            .LlDefineVariable("HauptFax_Bezeichnung", oAdr(0).HauptFax(0).Name)
                            .LlDefineVariable("HauptFax_Bemerkung", oAdr(0).HauptFax(0).Bemerkung)
                            .LlDefineVariable("HauptFax_Verbindung", oAdr(0).HauptFax(0).Kontakt)
                            .LlDefineVariable("HauptFax_KontaktArt", "Fax")
                            .LlDefineVariable("HauptMobil_Bezeichnung", oAdr(0).HauptMobil(0).Name)
                            .LlDefineVariable("HauptMobil_Bemerkung", oAdr(0).HauptMobil(0).Bemerkung)
                            .LlDefineVariable("HauptMobil_Verbindung", oAdr(0).HauptMobil(0).Kontakt)
                            .LlDefineVariable("HauptMobil_KontaktArt", "Mobil")
                            .LlDefineVariable("HauptMail_Bezeichnung", oAdr(0).HauptMail(0).Name)
                            .LlDefineVariable("HauptMail_Bemerkung", oAdr(0).HauptMail(0).Bemerkung)
                            .LlDefineVariable("HauptMail_Verbindung", oAdr(0).HauptMail(0).Kontakt)
                            .LlDefineVariable("HauptMail_KontaktArt", "Mail")
                            .LlDefineVariable("HauptInternet_Bezeichnung", oAdr(0).HauptInternet(0).Name)
                            .LlDefineVariable("HauptInternet_Bemerkung", oAdr(0).HauptInternet(0).Bemerkung)
                            .LlDefineVariable("HauptInternet_Verbindung", oAdr(0).HauptInternet(0).Kontakt)
                            .LlDefineVariable("HauptInternet_KontaktArt", "Internet")
                            .LlDefineVariable("HauptInfo_Bezeichnung", oAdr(0).HauptInfo(0).Name)
                            .LlDefineVariable("HauptInfo_Bemerkung", oAdr(0).HauptInfo(0).Bemerkung)
                            .LlDefineVariable("HauptInfo_Verbindung", oAdr(0).HauptInfo(0).Kontakt)
                            .LlDefineVariable("HauptInfo_KontaktArt", "Info")
                            ' The lock state becomes the texts "neutral", "Warnung" or "gesperrt".
                            ' As with the address kind, there is no Case Else, so other values set
                            ' nothing in this pass.
                            Select Case oAdr(0).SperrVermerk
                                Case clsAdrDaten.enuSperrvermerk.Neutral
                                    .LlDefineVariable("Sperrvermerk", "neutral")
                                Case clsAdrDaten.enuSperrvermerk.Warnung
                                    .LlDefineVariable("Sperrvermerk", "Warnung")
                                Case clsAdrDaten.enuSperrvermerk.Sperre
                                    .LlDefineVariable("Sperrvermerk", "gesperrt")
                            End Select
                            .LlDefineVariable("SperrvermerkText", oAdr(0).SperrVermerkText)
                            .LlDefineVariable("UstId", oAdr(0).UmsatzSteuerID)
                            ' ToString turns these non-text properties into strings before they
                            ' reach the engine.
                            .LlDefineVariable("MWST_Kennzeichen", oAdr(0).MwStPflicht.ToString)
                            .LlDefineVariable("Debitoren_Nummer", oAdr(0).DebitKreditNr.ToString)
                            .LlDefineVariable("EigeneKndNr", oAdr(0).EigeneKundenNr)
                            ' Letter salutation and both selection values come from entry 0 of
                            ' their collections.
                            .LlDefineVariable("Briefanrede", oAdr(0).Briefanrede(0).BriefAnrede)
                            .LlDefineVariable("Selekt1", oAdr(0).Selekt1(0).Selekt)
                            .LlDefineVariable("Selekt2", oAdr(0).Selekt2(0).Selekt)
                            .LlDefineVariable("Kreditlimit", oAdr(0).KreditLimit.ToString)
                            .LlDefineVariable("Mahnsperre", oAdr(0).MahnSperre.ToString)
                            .LlDefineVariable("KST", oAdr(0).KST)
                            .LlDefineVariable("Abteilung", oAdr(0).AbteilungsNr.ToString)
                            .LlDefineVariable("Hinweis", oAdr(0).Hinweis)
                            ' KtoNr and IBAN are read from the address itself, while BLZ, bank
                            ' name and BIC come from the first Bank entry.
                            .LlDefineVariable("KtoNr", oAdr(0).KtoNr)
                            .LlDefineVariable("BLZ", oAdr(0).Bank(0).BLZ)
                            .LlDefineVariable("Bank", oAdr(0).Bank(0).Bank)
                            .LlDefineVariable("IBAN", oAdr(0).IBAN)
                            .LlDefineVariable("BIC", oAdr(0).Bank(0).BIC)
                            .LlDefineVariable("BenutzerFeld1", oAdr(0).BenutzerFeld1)
                            .LlDefineVariable("BenutzerFeld2", oAdr(0).BenutzerFeld2)
                            .LlDefineVariable("BenutzerFeld3", oAdr(0).BenutzerFeld3)
                            .LlDefineVariable("BenutzerFeld4", oAdr(0).BenutzerFeld4)
                            .LlDefineVariable("BenutzerFeld5", oAdr(0).BenutzerFeld5)
                            .LlDefineVariable("InfoText", oAdr(0).InfoText)
                            ' The only value sent through LlDefineVariableExt with an explicit
                            ' LlFieldType, which is cast from a number here. All other values use
                            ' the plain LlDefineVariable call.
                            .LlDefineVariableExt("Zahlungskonditionen", oAdr(0).ZahlungsKondition.ToString, CType(&H8000000, LlFieldType))
                            ' Outputs one label with the variable values currently set. A user
                            ' abort in the engine ends in the LL_User_Aborted_Exception handler
                            ' below.
                            .LlPrint()
                        Next n
                    End If

                    ' Only the recordset path moves on. MoveNext also runs for addresses that
                    ' printed no label, so the position stays in step with the loop count.
                    If oAdr2Print Is Nothing Then
                        rsAdressen.MoveNext(1)
                    End If

                    'Prozentanzeige weitersetzen
                    nCounter = nCounter + 1
                    ' The percentage is a Double division rounded by CInt. For example, 3 of 12
                    ' gives 25 and 1 of 3 gives 33. A total larger than the addresses read keeps
                    ' the bar below 100.
                    .LlPrintSetBoxText(CStr("Druck von Adress-Etiketten"), CInt(nCounter * 100 / nGezählteSätze))
                Next nCopies

                'Formulare endgültig drucken
                .LlPrintEnd(0)

                ' For preview, the finished job is shown from the temp path in the window of
                ' ptrHandle. Its preview files are then deleted, so no preview is kept after
                ' display.
                If nDestination = enuReportView.Preview Then
                    .LlPreviewDisplay(sFormularPath, GetTempPath, ptrHandle)
                    .LlPreviewDeleteFiles(sFormularPath, GetTempPath)
                End If
            End With

            ' Reached after the loop and the optional preview.
            Return True
        Catch LLUser As combit.ListLabel24.LL_User_Aborted_Exception
            ' A user abort counts as success. A started job is closed inside a nested Try, so an
            ' error while closing cannot turn the abort into a failure.
            If bStartPrint = True Then
                Try
                    LL.Core.LlPrintEnd(0)
                Catch ex As Exception
                End Try
            End If
            Return True
        Catch exc As Exception
            ' Any other error closes a started job, logs the exception together with the stage
            ' from sMessage, and shows it as a message. The caller then gets False.
            If bStartPrint = True Then
                LL.Core.LlPrintEnd(0)
            End If
            Call ErrorLog(exc, "Fehler beim Ausdrucken der Adressetiketten!" & vbNewLine & "Bei: '" & sMessage & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decides whether an address key takes part in label printing. As written it returns True for
    ''' any sAdrNrGes.
    ''' </summary>
    Private Function InVerteilerVorhanden(ByVal sAdrNrGes As String) As Boolean
        Return True

    End Function

    Private Sub SchreibeSteuerDatei(ByVal sAdrNrGes As String)

    End Sub

    ''' <summary>
    ''' Prints the current list row. LlPrint is called again each time LlPrintFields returns -998,
    ''' and the loop stops at the first other result. The row's values are then blanked so the next
    ''' row starts empty.
    ''' </summary>
    Private Sub ZeileDrucken()

        With LL.Core
            Do While .LlPrintFields = -998
                .LlPrint()
            Loop
        End With

        InitializeFields()

    End Sub

    ''' <summary>
    ''' Registers names with the engine before a project is designed or printed, each paired with a
    ''' descriptive sample text instead of real data. Label projects get variables
    ''' (LlDefineVariableStart and LlDefineVariable), while list projects get fields
    ''' (LlDefineFieldStart and LlDefineField). Any nPrintType other than these two cases registers
    ''' nothing.
    ''' </summary>
    Friend Sub DefineFields(ByVal nPrintType As frmExport.enuPrint)

        With LL.Core
            Select Case nPrintType
                Case frmExport.enuPrint.Label
                    'Adressen
                    .LlDefineVariableStart()
                    ' The first argument is the name the form uses, and the second is its sample
                    ' text. PrintLabel must set values under these exact names for them to show on
                    ' a label.
                    .LlDefineVariable("Adress_Art", "AdressArt")
                    .LlDefineVariable("Adress_Kuerzel", "AdressKürzel")
                    .LlDefineVariable("Adress_Nummer_A", "AdressKürzelAlpha")
                    .LlDefineVariable("Adress_Nummer_N", "AdressKürzelNumerisch")
                    .LlDefineVariable("Vorname", "Vorname")
                    .LlDefineVariable("Nachname", "Nachname")
                    .LlDefineVariable("Name1", "Anrede")
                    .LlDefineVariable("Name2", "Name")
                    .LlDefineVariable("Name3", "Zusatz")
                    .LlDefineVariable("Strasse_Postfach", "Strasse")
                    .LlDefineVariable("Land", "Länderkürzel")
                    .LlDefineVariable("Laendername", "Ländername")
                    .LlDefineVariable("Plz", "Postleitzahl")
                    .LlDefineVariable("Ort", "Ort")
                    .LlDefineVariable("Postfach", "Postfach")
                    .LlDefineVariable("PostfachLand", "PostfachLänderkürzel")
                    .LlDefineVariable("PostfachPlz", "PostfachPostleitzahl")
                    .LlDefineVariable("PostfachOrt", "PostfachOrt")
                    .LlDefineVariable("Datum_Erfasst", "DatumErfasst")
                    .LlDefineVariable("User_Erfasst", "UserErfasst")
                    .LlDefineVariable("Datum_Aenderung", "DatumÄnderung")
                    .LlDefineVariable("User_Aenderung", "UserÄnderung")
                    .LlDefineVariable("Datum_LetzterZugriff", "DatumLetzterZugriff")
                    .LlDefineVariable("User_LetzterZugriff", "UserLetzterZugriff")
                    .LlDefineVariable("HauptTelefon_Bezeichnung", "HauptTelefonBezeichnung")
                    .LlDefineVariable("HauptTelefon_Bemerkung", "HauptTelefonBemerkung")
                    .LlDefineVariable("HauptTelefon_Verbindung", "HauptTelefonVerbindung")
                    .LlDefineVariable("HauptTelefon_KontaktArt", "HauptTelefonKontaktArt")
                    .LlDefineVariable("HauptFax_Bezeichnung", "HauptFaxBezeichnung")
                    .LlDefineVariable("HauptFax_Bemerkung", "HauptFaxBemerkung")
                    .LlDefineVariable("HauptFax_Verbindung", "HauptFaxVerbindung")
                    .LlDefineVariable("HauptFax_KontaktArt", "HauptFaxKontaktArt")
                    .LlDefineVariable("HauptMobil_Bezeichnung", "HauptMobilBezeichnung")
                    .LlDefineVariable("HauptMobil_Bemerkung", "HauptMobilBemerkung")
                    .LlDefineVariable("HauptMobil_Verbindung", "HauptMobilVerbindung")
                    .LlDefineVariable("HauptMobil_KontaktArt", "HauptMobilKontaktArt")
                    .LlDefineVariable("HauptMail_Bezeichnung", "HauptMailBezeichnung")
                    .LlDefineVariable("HauptMail_Bemerkung", "HauptMailBemerkung")
                    .LlDefineVariable("HauptMail_Verbindung", "HauptMailVerbindung")
                    .LlDefineVariable("HauptMail_KontaktArt", "HauptMailKontaktArt")
                    .LlDefineVariable("HauptInternet_Bezeichnung", "HauptInternetBezeichnung")
                    .LlDefineVariable("HauptInternet_Bemerkung", "HauptInternetBemerkung")
                    .LlDefineVariable("HauptInternet_Verbindung", "HauptInternetVerbindung")
                    .LlDefineVariable("HauptInternet_KontaktArt", "HauptInternetKontaktArt")
                    .LlDefineVariable("HauptInfo_Bezeichnung", "HauptInfoBezeichnung")
                    .LlDefineVariable("HauptInfo_Bemerkung", "HauptInfoBemerkung")
                    .LlDefineVariable("HauptInfo_Verbindung", "HauptInfoVerbindung")
                    .LlDefineVariable("HauptInfo_KontaktArt", "HauptInfoKontaktArt")
                    .LlDefineVariable("Kontakt", "KontaktBezeichnung")
                    .LlDefineVariable("Verbindung", "KontaktVerbindung")
                    .LlDefineVariable("KontaktBemerkung", "KontaktBemerkung")
                    .LlDefineVariable("KontaktKZ", "KontaktArt")
                    .LlDefineVariable("Sperrvermerk", "Sperrvermerk")
                    .LlDefineVariable("SperrvermerkText", "SperrvermerkText")
                    .LlDefineVariable("UstId", "UmsatzSteuerId")
                    .LlDefineVariable("MWST_Kennzeichen", "MwstKennzeichen")
                    .LlDefineVariable("Debitoren_Nummer", "Debitorennummer")
                    .LlDefineVariable("EigeneKndNr", "EigeneKundennummer")
                    .LlDefineVariable("Briefanrede", "Briefanrede")
                    .LlDefineVariable("Selekt1", "Selekt1")
                    .LlDefineVariable("Selekt2", "Selekt2")
                    .LlDefineVariable("Kreditlimit", "Kreditlimit")
                    .LlDefineVariable("Mahnsperre", "Mahnsperre")
                    .LlDefineVariable("KST", "Kostenstelle")
                    .LlDefineVariable("Abteilung", "Abteilung")
                    .LlDefineVariable("Hinweis", "Hinweis")
                    .LlDefineVariable("KtoNr", "Kontonummer")
                    .LlDefineVariable("BLZ", "Bankleitzahl")
                    .LlDefineVariable("Bank", "Bank")
                    .LlDefineVariable("IBAN", "IBAN")
                    .LlDefineVariable("BIC", "BIC")
                    .LlDefineVariable("BenutzerFeld1", "BenutzerFeld1")
                    .LlDefineVariable("BenutzerFeld2", "BenutzerFeld2")
                    .LlDefineVariable("BenutzerFeld3", "BenutzerFeld3")
                    .LlDefineVariable("BenutzerFeld4", "BenutzerFeld4")
                    .LlDefineVariable("BenutzerFeld5", "BenutzerFeld5")
                    .LlDefineVariable("InfoText", "InfoText")

                Case frmExport.enuPrint.List
                    'Adressen
                    .LlDefineFieldStart()
                    ' The list case repeats the label names one to one, but registers them as
                    ' fields, which list projects read row by row.
                    .LlDefineField("Adress_Art", "AdressArt")
                    .LlDefineField("Adress_Kuerzel", "AdressKürzel")
                    .LlDefineField("Adress_Nummer_A", "AdressKürzelAlpha")
                    .LlDefineField("Adress_Nummer_N", "AdressKürzelNumerisch")
                    .LlDefineField("Vorname", "Vorname")
                    .LlDefineField("Nachname", "Nachname")
                    .LlDefineField("Name1", "Anrede")
                    .LlDefineField("Name2", "Name")
                    .LlDefineField("Name3", "Zusatz")
                    .LlDefineField("Strasse_Postfach", "Strasse")
                    .LlDefineField("Land", "Länderkürzel")
                    .LlDefineField("Laendername", "Ländername")
                    .LlDefineField("Plz", "Postleitzahl")
                    .LlDefineField("Ort", "Ort")
                    .LlDefineField("Postfach", "Postfach")
                    .LlDefineField("PostfachLand", "PostfachLänderkürzel")
                    .LlDefineField("PostfachPlz", "PostfachPostleitzahl")
                    .LlDefineField("PostfachOrt", "PostfachOrt")
                    .LlDefineField("Datum_Erfasst", "DatumErfasst")
                    .LlDefineField("User_Erfasst", "UserErfasst")
                    .LlDefineField("Datum_Aenderung", "DatumÄnderung")
                    .LlDefineField("User_Aenderung", "UserÄnderung")
                    .LlDefineField("Datum_LetzterZugriff", "DatumLetzterZugriff")
                    .LlDefineField("User_LetzterZugriff", "UserLetzterZugriff")
                    'Hauptverbindungen
                    .LlDefineField("HauptTelefon_Bezeichnung", "HauptTelefonBezeichnung")
                    .LlDefineField("HauptTelefon_Bemerkung", "HauptTelefonBemerkung")
                    .LlDefineField("HauptTelefon_Verbindung", "HauptTelefonVerbindung")
                    .LlDefineField("HauptTelefon_KontaktArt", "HauptTelefonKontaktArt")
                    .LlDefineField("HauptFax_Bezeichnung", "HauptFaxBezeichnung")
                    .LlDefineField("HauptFax_Bemerkung", "HauptFaxBemerkung")
                    .LlDefineField("HauptFax_Verbindung", "HauptFaxVerbindung")
                    .LlDefineField("HauptFax_KontaktArt", "HauptFaxKontaktArt")
                    .LlDefineField("HauptMobil_Bezeichnung", "HauptMobilBezeichnung")
                    .LlDefineField("HauptMobil_Bemerkung", "HauptMobilBemerkung")
                    .LlDefineField("HauptMobil_Verbindung", "HauptMobilVerbindung")
                    .LlDefineField("HauptMobil_KontaktArt", "HauptMobilKontaktArt")
                    .LlDefineField("HauptMail_Bezeichnung", "HauptMailBezeichnung")
                    .LlDefineField("HauptMail_Bemerkung", "HauptMailBemerkung")
                    .LlDefineField("HauptMail_Verbindung", "HauptMailVerbindung")
                    .LlDefineField("HauptMail_KontaktArt", "HauptMailKontaktArt")
                    .LlDefineField("HauptInternet_Bezeichnung", "HauptInternetBezeichnung")
                    .LlDefineField("HauptInternet_Bemerkung", "HauptInternetBemerkung")
                    .LlDefineField("HauptInternet_Verbindung", "HauptInternetVerbindung")
                    .LlDefineField("HauptInternet_KontaktArt", "HauptInternetKontaktArt")
                    .LlDefineField("HauptInfo_Bezeichnung", "HauptInfoBezeichnung")
                    .LlDefineField("HauptInfo_Bemerkung", "HauptInfoBemerkung")
                    .LlDefineField("HauptInfo_Verbindung", "HauptInfoVerbindung")
                    .LlDefineField("HauptInfo_KontaktArt", "HauptInfoKontaktArt")
                    'Kontakte 
                    .LlDefineField("Kontakt", "KontaktBezeichnung")
                    .LlDefineField("Verbindung", "KontaktVerbindung")
                    .LlDefineField("KontaktBemerkung", "KontaktBemerkung")
                    .LlDefineField("KontaktKZ", "KontaktArt")
                    'Adressen
                    .LlDefineField("Sperrvermerk", "Sperrvermerk")
                    .LlDefineField("SperrvermerkText", "SperrvermerkText")
                    .LlDefineField("UstId", "UmsatzSteuerId")
                    .LlDefineField("MWST_Kennzeichen", "MwstKennzeichen")
                    .LlDefineField("Debitoren_Nummer", "Debitorennummer")
                    .LlDefineField("EigeneKndNr", "EigeneKundennummer")
                    .LlDefineField("Briefanrede", "Briefanrede")
                    .LlDefineField("Selekt1", "Selekt1")
                    .LlDefineField("Selekt2", "Selekt2")
                    .LlDefineField("Kreditlimit", "Kreditlimit")
                    .LlDefineField("Mahnsperre", "Mahnsperre")
                    .LlDefineField("KST", "Kostenstelle")
                    .LlDefineField("Abteilung", "Abteilung")
                    .LlDefineField("Hinweis", "Hinweis")
                    .LlDefineField("KtoNr", "Kontonummer")
                    .LlDefineField("BLZ", "Bankleitzahl")
                    .LlDefineField("Bank", "Bank")
                    .LlDefineField("IBAN", "IBAN")
                    .LlDefineField("BIC", "BIC")
                    .LlDefineField("BenutzerFeld1", "BenutzerFeld1")
                    .LlDefineField("BenutzerFeld2", "BenutzerFeld2")
                    .LlDefineField("BenutzerFeld3", "BenutzerFeld3")
                    .LlDefineField("BenutzerFeld4", "BenutzerFeld4")
                    .LlDefineField("BenutzerFeld5", "BenutzerFeld5")
                    .LlDefineField("InfoText", "InfoText")
                    'Adress-Konditionen
                    .LlDefineField("Konditionen_KonditionsNr", "KonditionsNr")
                    .LlDefineField("Konditionen_Skonto", "Skonto")
                    .LlDefineField("Konditionen_SkontoArt", "SkontoArt")
                    .LlDefineField("Konditionen_SkontoTage", "SkontoTage")
                    .LlDefineField("Konditionen_NettoTage", "NettoTage")
                    .LlDefineField("Konditionen_ZahlungsBedingungen", "ZahlungsBedingugen")
                    .LlDefineField("GenerellerNachlass", "GenerellerNachlass")
                    'Adress-Nachlässe
                    .LlDefineField("Nachlaesse_Katalog", "Katalog")
                    .LlDefineField("Nachlaesse_RabattGruppe", "RabattGruppe")
                    .LlDefineField("Nachlaesse_Rabatt", "Rabatt")
                    'Adress-Sonderpreise
                    .LlDefineField("Sonderpreise_ArtikelNummer", "ArtikelNummer")
                    .LlDefineField("Sonderpreise_Preis", "Sonderpreis")
                    .LlDefineField("Sonderpreise_GueltigBis", "GueltigBis")
                    .LlDefineField("Sonderfaktor", "Sonderfaktor")
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Sets each listed field and variable to an empty string, so a value from the row just printed
    ''' is not carried into the next. ZeileDrucken calls it after every row.
    ''' </summary>
    Private Sub InitializeFields()

        With LL.Core
            'Adressen
            .LlDefineField("Adress_Art", "")
            .LlDefineField("Adress_Kuerzel", "")
            .LlDefineField("Adress_Nummer_A", "")
            .LlDefineField("Adress_Nummer_N", "")
            .LlDefineField("Vorname", "")
            .LlDefineField("Nachname", "")
            .LlDefineField("Name1", "")
            .LlDefineField("Name2", "")
            .LlDefineField("Name3", "")
            .LlDefineField("Strasse_Postfach", "")
            .LlDefineField("Land", "")
            .LlDefineField("Plz", "")
            .LlDefineField("Ort", "")
            .LlDefineField("Postfach", "")
            .LlDefineField("PostfachLand", "")
            .LlDefineField("PostfachPlz", "")
            .LlDefineField("PostfachOrt", "")
            .LlDefineField("DatumErfasst", "")
            .LlDefineField("UserErfasst", "")
            .LlDefineField("DatumAenderung", "")
            .LlDefineField("UserAenderung", "")
            .LlDefineField("DatumLetzterZugriff", "")
            .LlDefineField("UserLetzterZugriff", "")
            'Hauptverbindungen
            .LlDefineVariable("HauptTelefonBezeichnung", "")
            .LlDefineVariable("HauptTelefonBemerkung", "")
            .LlDefineVariable("HauptTelefonVerbindung", "")
            .LlDefineVariable("HauptTelefonKontaktArt", "")
            .LlDefineVariable("HauptFaxBezeichnung", "")
            .LlDefineVariable("HauptFaxBemerkung", "")
            .LlDefineVariable("HauptFaxVerbindung", "")
            .LlDefineVariable("HauptFaxKontaktArt", "")
            .LlDefineVariable("HauptMobilBezeichnung", "")
            .LlDefineVariable("HauptMobilBemerkung", "")
            .LlDefineVariable("HauptMobilVerbindung", "")
            .LlDefineVariable("HauptMobilKontaktArt", "")
            .LlDefineVariable("HauptMailBezeichnung", "")
            .LlDefineVariable("HauptMailBemerkung", "")
            .LlDefineVariable("HauptMailVerbindung", "")
            .LlDefineVariable("HauptMailKontaktArt", "")
            .LlDefineVariable("HauptInternetBezeichnung", "")
            .LlDefineVariable("HauptInternetBemerkung", "")
            .LlDefineVariable("HauptInternetVerbindung", "")
            .LlDefineVariable("HauptInternetKontaktArt", "")
            .LlDefineVariable("HauptInfoBezeichnung", "")
            .LlDefineVariable("HauptInfoBemerkung", "")
            .LlDefineVariable("HauptInfoVerbindung", "")
            .LlDefineVariable("HauptInfoKontaktArt", "")
            'Kontakte 
            .LlDefineField("Kontakt", "")
            .LlDefineField("Verbindung", "")
            .LlDefineField("KontaktBemerkung", "")
            'Adressen
            .LlDefineVariable("Sperrvermerk", "")
            .LlDefineVariable("SperrvermerkText", "")
            .LlDefineVariable("UstId", "")
            .LlDefineVariable("MWST_Kennzeichen", "")
            .LlDefineVariable("Debitoren_Nummer", "")
            .LlDefineVariable("EigeneKndNr", "")
            .LlDefineVariable("Briefanrede", "")
            .LlDefineVariable("Selekt1", "")
            .LlDefineVariable("Selekt2", "")
            .LlDefineVariable("Kreditlimit", "")
            .LlDefineVariable("Mahnsperre", "")
            .LlDefineVariable("KST", "")
            .LlDefineVariable("Abteilung", "")
            .LlDefineVariable("Hinweis", "")
            .LlDefineVariable("KtoNr", "")
            .LlDefineVariable("BLZ", "")
            .LlDefineVariable("Bank", "")
            'Adress-Konditionen
            .LlDefineField("Konditionen_KonditionsNr", "")
            .LlDefineField("Konditionen_Skonto", "")
            .LlDefineField("Konditionen_SkontoArt", "")
            .LlDefineField("Konditionen_SkontoTage", "")
            .LlDefineField("Konditionen_NettoTage", "")
            .LlDefineField("Konditionen_ZahlungsBedingungen", "")
            .LlDefineField("GenerellerNachlass", "")
            'Adress-Nachlässe
            .LlDefineField("Nachlaesse_Katalog", "")
            .LlDefineField("Nachlaesse_RabattGruppe", "")
            .LlDefineField("Nachlaesse_Rabatt", "")
            'Adress-Sonderpreise
            .LlDefineField("Sonderpreise_ArtikelNummer", "")
            .LlDefineField("Sonderpreise_Preis", "")
            .LlDefineField("Sonderpreise_GueltigBis", "")
            .LlDefineField("Sonderfaktor", "")
        End With
    End Sub

#End Region

End Class
