' Exports address records in four ways: as merge variables for the Word integration, as a
' semicolon-separated Unicode text file, as mail or fax lists on the clipboard, and as contacts in
' the default Outlook contacts folder. Every export takes either a given Adressen collection or,
' when that argument is Nothing, the shared rsAdressen recordset. On the recordset path it reads
' from the current position and calls MoveNext once per pass, RecordCount times. The Word path
' loads each address through GetAdresse4WordExport with its own service. The other exports reuse
' one Adressen object on the shared oAdrSrv, reloading its single entry per record by setting
' AdrNrA and AdrNrN and calling Refresh.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Common.bnNETFrames
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.Controls.bnNETControls
Imports ALVEDOR.Adressverwaltung.privoLia.modMain

Imports ALVEDOR.Adressverwaltung
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Schnittstellen.Office.Word.bnNETWord

Partial Friend Class clsAdress
    Implements IDisposable

    ''' <summary>
    ''' Collects one Adressvariablen per address, each loaded by its full address number, and hands
    ''' the whole list with default ArchivOptionen to WordIntegration in a single call. Any
    ''' exception, including one raised while loading an address, is logged and ends the export
    ''' before Word is called.
    ''' </summary>
    Private Sub Export2Word(ByVal oAdr2Export As Adressen)

        Try
            'Variablen-Array aufbereiten
            Dim aAdressvar As New List(Of Adressvariablen)
            ' The same dictionary instance is passed to every entry; it holds only the key Betreff
            ' with an empty value.
            Dim aAltvar As New Dictionary(Of String, String)
            aAltvar.Add("Betreff", String.Empty)
            Dim oArchivOptionen As ArchivOptionen
            Dim oWordIntegration As ALVEDOR.Schnittstellen.Office.Word.bnNETWord.WordIntegration

            If oAdr2Export Is Nothing Then
                'Alle aus Recordset mergen
                For new_idx As Integer = 0 To rsAdressen.RecordCount - 1
                    ' The lookup key is adrnra followed directly by adrnrn with no separator, e.g.
                    ' "K" and "42" give "K42". MoveNext then makes the next pass read the
                    ' following row.
                    aAdressvar.Add(New Adressvariablen(GetAdresse4WordExport(CStr(rsAdressen.Field("adrnra")) & CStr(rsAdressen.Field("adrnrn"))), aAltvar))
                    rsAdressen.MoveNext()
                Next
            Else
                'Die übergebene Collection mergen
                For new_idx As Integer = 0 To oAdr2Export.Count - 1
                    ' Only AdrNrGes of each given entry is used; the address is reloaded rather
                    ' than taken from the collection as passed.
                    aAdressvar.Add(New Adressvariablen(GetAdresse4WordExport(oAdr2Export(new_idx).AdrNrGes), aAltvar))
                Next
            End If

            oArchivOptionen = New ALVEDOR.Schnittstellen.Office.Word.bnNETWord.ArchivOptionen()
            oWordIntegration = New ALVEDOR.Schnittstellen.Office.Word.bnNETWord.WordIntegration
            oWordIntegration.WordIntegration(aAdressvar, oArchivOptionen)

        Catch ex As Exception
            ' The error is logged with the exception message and shown with an error icon, and the
            ' method then returns normally.
            ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Aufruf der Wordintegration", ex.Message, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads one address by its full number through a fresh address service initialised with the
    ''' application path, login and own base data, and returns the first entry that Find produced.
    ''' The Return inside Using still disposes the service after the value has been taken, so each
    ''' call opens and closes its own service.
    ''' </summary>
    Private Function GetAdresse4WordExport(ByVal AdrNrGes As String) As Adresse
        Dim oAdressen As Adressen

        Using oAdrSrv As New clsNETAdrSrv()
            oAdrSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False)

            oAdressen = New Adressen(oAdrSrv)
            oAdressen.Find(AdrNrGes, Adressen.enuAddressRange.Adresse)

            Return oAdressen.Item(0)
        End Using
    End Function

    ''' <summary>
    ''' Asks for a target file, then writes a header line and one semicolon-separated line per
    ''' address in the same 25-column order. Header and data lines both end with a trailing
    ''' semicolon. If the dialog is cancelled, nothing is written and no message is shown.
    ''' </summary>
    Private Sub Export2CSV(ByVal oAdr2Export As Adressen)
        Dim new_idx As Integer
        Dim nOrtCount As Integer
        Dim Exportdatei As System.Windows.Forms.SaveFileDialog
        Dim Ergebnis As System.Windows.Forms.DialogResult

        Exportdatei = New System.Windows.Forms.SaveFileDialog
        ' One address object is created empty and reused for every row; only its key fields
        ' change, and Refresh reloads the rest.
        Dim oAdresse As New Adressen(oAdrSrv)
        oAdresse.NewAdresse()

        Dim MergeDaten As New RichTextBox
        With Exportdatei
            .AddExtension = True
            .CheckFileExists = False
            .CheckPathExists = True
            .CreatePrompt = False
            .DefaultExt = ".txt"
            .Filter = "Textdateien|*.txt|Alle Dateien|*.*"
            .FilterIndex = 1
            .FileName = "bnAdress.txt"
            .InitialDirectory = clsBnNETInit.AppPath
            .OverwritePrompt = True
            .Title = "Steuerdatei speichern unter"
        End With

        Ergebnis = Exportdatei.ShowDialog()

        ' The stream comes from the dialog's OpenFile and is written with Encoding.Unicode
        ' (UTF-16). The Using block closes the file before the success message, so the file is
        ' complete by the time the user is told.
        If Ergebnis = DialogResult.OK Then

            'Datei aufmachen
            Using swExport As New IO.StreamWriter(Exportdatei.OpenFile(), System.Text.Encoding.Unicode)

            'Kopfdaten schreiben
            '1. Adresse                   2. Ort                3. Land        4. Info
            '5. Telefon                   6. Fax               7. Mail       8. Internet
            swExport.WriteLine("Adresskuerzel;Anrede;Vorname;Name;Zusatz;" & _
                              "Strasse;Land;PLZ;Ort;Telefon;Fax;Mail;Mobil;Internet;Info;" & _
                              "Briefanrede;Selekt1;Selekt2;" & _
                              "Hinweis;" & _
                              "IBAN;BIC;Kto-Nr;BLZ;Bank;DebitKreditNr;")
            'natürlich kann man sich die Daten auch selbst aussuchen...
            'Adressen ausgeben
            Dim MergeZeile As String = ""
            ' The row count comes from either the recordset or the collection, and the loop runs
            ' exactly that many times. On the recordset path it relies on the MoveNext at the end
            ' of each pass.
            If oAdr2Export Is Nothing Then
                nOrtCount = rsAdressen.RecordCount
            Else
                nOrtCount = oAdr2Export.Count
            End If

            For new_idx = 0 To nOrtCount - 1
                If oAdr2Export Is Nothing Then
                    oAdresse(0).AdrNrA = rsAdressen.Field("AdrNrA")
                    oAdresse(0).AdrNrN = rsAdressen.Field("AdrNrN")
                    oAdresse.Refresh()
                Else
                    oAdresse(0).AdrNrA = oAdr2Export(new_idx).AdrNrA
                    oAdresse(0).AdrNrN = oAdr2Export(new_idx).AdrNrN
                    oAdresse.Refresh()
                End If

                With oAdresse(0)
                    '1. Adresse                   2. Ort                3. Land        4. Info
                    '5. Telefon                   6. Fax               7. Mail       8. Internet
                    'Zeile aufbauen und mit ";" abgrenzen.
                    Dim oOrt As Ort
                    Dim oTelefon As Kontakt
                    Dim oFax As Kontakt
                    Dim oMobil As Kontakt
                    Dim oMail As Kontakt
                    Dim oInternet As Kontakt
                    Dim oInfo As Kontakt
                    Dim oBriefanrede As Briefanrede
                    Dim oSelect1 As Selekt
                    Dim oSelect2 As Selekt
                    Dim oDebitKreditNr As Integer
                    Dim oBIC As String
                    Dim oBLZ As String
                    Dim oBank As String


                    ' Column 1 is the full address number. Each value is cleaned and then followed
                    ' by a separator; a Nothing result from ErsetzeSonderzeichen concatenates as
                    ' an empty string, which leaves an empty field.
                    MergeZeile = ErsetzeSonderzeichen(.AdrNrGes) & ";"
                    'oAnrede
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(.Anrede(0).Anrede) & ";"
                    'oVorname
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(.Vorname) & ";"
                    'oName5
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(.Name) & ";"
                    'oZusatz.Beschreibung
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(Replace(.Zusatz, vbCrLf, " ")) & ";"
                    'oStrasse.Strasse

                    If (.Strasse = "" And .StrassePstf <> "") Then
                        'Postfach ist eingetragen
                        'oPostfach.Postfach
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(.StrassePstf) & ";"
                        ' The postbox is used only when the street is empty and a postbox is
                        ' filled in. Country, postcode and town then come from the first postbox
                        ' place; otherwise they come from the first street place, even when both
                        ' street fields are empty.
                        oOrt = .OrtPstf(0)
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(oOrt.Land) & ";"
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(oOrt.PLZ) & ";"
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(oOrt.Ort) & ";"
                    Else
                        'Strasse ist eingetragen
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(.Strasse) & ";"
                        oOrt = .Ort(0)
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(oOrt.Land) & ";"
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(oOrt.PLZ) & ";"
                        MergeZeile = MergeZeile & ErsetzeSonderzeichen(oOrt.Ort) & ";"
                    End If

                    'oTelefon.Kontakt
                    oTelefon = .HauptTelefon(0)
                    ' Columns 10 to 15 take the first entry of each main contact kind, in the
                    ' header's order Telefon, Fax, Mail, Mobil, Internet, Info.
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oTelefon.Kontakt) & ";"
                    'oFax.Kontakt
                    oFax = .HauptFax(0)
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oFax.Kontakt) & ";"
                    'oMail.Kontakt
                    oMail = .HauptMail(0)
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oMail.Kontakt) & ";"
                    'oMobiltelefon.Kontakt
                    oMobil = .HauptMobil(0)
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oMobil.Kontakt) & ";"
                    'oInternet.Kontakt
                    oInternet = .HauptInternet(0)
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oInternet.Kontakt) & ";"
                    'oInfo.Kontakt
                    oInfo = .HauptInfo(0)
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oInfo.Kontakt) & ";"

                    'oBriefanrede.BriefAnrede
                    oBriefanrede = .Briefanrede(0)
                    ' Columns 16 to 18 hold the first letter salutation and the first Selekt1 and
                    ' Selekt2 entries.
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oBriefanrede.BriefAnrede) & ";"

                    'oSelekt1.Selekt
                    oSelect1 = .Selekt1(0)
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oSelect1.Selekt) & ";"
                    'oSelekt2.Selekt
                    oSelect2 = .Selekt2(0)
                    ' Column 19 follows: the note, with all line breaks turned into spaces, is
                    ' cleaned first and then cut to its first 100 characters. Because cleaning
                    ' happens before cutting, a 120-character note with two double quotes shrinks
                    ' to 118 and then to 100.
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oSelect2.Selekt) & ";"

                    'Hinweistext
                    MergeZeile = MergeZeile & Left(ErsetzeSonderzeichen(.Hinweis.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")), 100) & ";"

                    'IBAN
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(.IBAN) & ";"

                    'oBIC.Kontakt
                    oBIC = .Bank(0).BIC
                    ' BIC, BLZ and bank name (columns 21, 23 and 24) come from the first bank
                    ' entry, while IBAN (20) and account number (22) come from the address itself.
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oBIC) & ";"
                    'Kto-Nr
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(.KtoNr) & ";"
                    'oBLZ.Kontakt
                    oBLZ = .Bank(0).BLZ
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oBLZ) & ";"
                    'oBank.Kontakt
                    oBank = .Bank(0).Bank
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oBank) & ";"

                    'Debitor-/Kreditornummer
                    oDebitKreditNr = .DebitKreditNr
                    ' The number is written as plain integer text, so 0 appears as "0" rather than
                    ' as an empty field.
                    MergeZeile = MergeZeile & ErsetzeSonderzeichen(oDebitKreditNr.ToString) & ";"

                    'Sonderzeichen raus
                    MergeZeile = MergeZeile.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")

                End With

                ' Before this write, every remaining CR/LF, CR or LF in the assembled line has
                ' been turned into a space. That covers fields such as Vorname that were not
                ' flattened individually, so each address stays on exactly one line.
                swExport.WriteLine(MergeZeile)


                ' Only the recordset path advances here; the collection path indexes by new_idx.
                If oAdr2Export Is Nothing Then
                    rsAdressen.MoveNext()
                End If
            Next

            'Datei zumachen
            End Using

            'Meldung, dass die Datei erstellt wurde und wo sie sich befindet
            MessageBox.Show("Steuerdatei '" & Exportdatei.FileName & _
                   " erfolgreich erstellt.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

    'Sonderzeichen ersetzen
    Private Function ErsetzeSonderzeichen(ByVal sText As String) As String
        ' Keeps field text from adding separators: Nothing is returned unchanged, semicolons
        ' become commas (e.g. "A; B" gives "A, B"), apostrophes become spaces, and double quotes
        ' plus four further characters given by code are removed. Line breaks are not handled
        ' here; callers flatten them.
        If sText Is Nothing Then
            Return Nothing
        End If

        sText = sText.Replace(";", ",")
        sText = sText.Replace("'", " ")
        sText = sText.Replace("""", "")
        sText = sText.Replace(Chr(146), "")
        sText = sText.Replace(Chr(147), "")
        sText = sText.Replace(Chr(148), "")
        sText = sText.Replace(Chr(132), "")
        Return sText
    End Function


    ''' <summary>
    ''' Gathers mail addresses into one semicolon-terminated string and puts it on the clipboard.
    ''' With bAll, every non-empty Mail contact is taken; otherwise only the first main mail.
    ''' Addresses whose BenutzerFeld1 equals mailsperre in any letter case contribute nothing. sStep
    ''' names the current stage so an error message shows where it stopped, and Finally resets the
    ''' wait cursor on success and failure alike.
    ''' </summary>
    Private Sub ExportMail2Clipboard(ByVal oAdr2Export As Adressen, ByVal bAll As Boolean)
        Dim new_idx As Integer
        Dim mailIDX As Integer
        Dim sStep As String = ""
        Dim MailList As String = ""

        Try
            oFrmPrivoLia.Cursor = Cursors.WaitCursor
            sStep = "Neues Adressobjekt erzeugen"
            Dim oAdresse As New Adressen(oAdrSrv)
            oAdresse.NewAdresse()

            'Anzahl der Adressen
            sStep = "Anzahl der Adressen bestimmen"
            Dim nAdressCount As Integer
            If oAdr2Export Is Nothing Then
                nAdressCount = rsAdressen.RecordCount
            Else
                nAdressCount = oAdr2Export.Count
            End If

            'Adressen aktualisieren
            sStep = "Adresse aktualisieren"
            For new_idx = 0 To nAdressCount - 1
                If oAdr2Export Is Nothing Then
                    oAdresse(0).AdrNrA = rsAdressen.Field("AdrNrA")
                    oAdresse(0).AdrNrN = rsAdressen.Field("AdrNrN")
                    oAdresse.Refresh()
                Else
                    oAdresse(0).AdrNrA = oAdr2Export(new_idx).AdrNrA
                    oAdresse(0).AdrNrN = oAdr2Export(new_idx).AdrNrN
                    oAdresse.Refresh()
                End If

                If bAll Then
                    sStep = "Alle Mailadressen exportieren"
                    With oAdresse(0)

                        ' ToLower makes the block flag case-insensitive, so MailSperre also
                        ' matches. The field must equal the word exactly, so extra text or spaces
                        ' do not block the address.
                        If (.BenutzerFeld1.ToLower <> "mailsperre") Then
                            For mailIDX = 0 To .Kontakte.Count - 1
                                If (.Kontakte(mailIDX).KontaktArt = Kontakt.enuKontaktArt.Mail And .Kontakte(mailIDX).Kontakt <> "") Then
                                    ' Every address is followed by a semicolon, so the result ends
                                    ' with one, e.g. two found entries give "a;b;".
                                    MailList = MailList & .Kontakte(mailIDX).Kontakt & ";"
                                End If
                            Next
                        End If
                    End With
                Else
                    sStep = "Mailadresse exportieren"
                    With oAdresse(0)
                        If (.BenutzerFeld1.ToLower <> "mailsperre") Then
                            If .HauptMail(0).Kontakt <> "" Then
                                MailList = MailList & .HauptMail(0).Kontakt & ";"
                            End If
                        End If
                    End With
                End If

                sStep = "Nächste Adresse"
                If oAdr2Export Is Nothing Then rsAdressen.MoveNext()
            Next

            'Zeilenumbruch der letzten Zeile entfernen
            MailList = MailList.Replace(vbCrLf, "")

            ' Any CR/LF pair picked up from contact text has just been removed from the list
            ' before it is copied.
            sStep = "Mail-Adressen in die Zwischenablage schreiben"
            ' Passing False for copy means the text is not kept on the clipboard after the
            ' application exits.
            Clipboard.SetDataObject(MailList, False)

            'Meldung
            MessageBox.Show("Mail-Adressen erfolgreich in die Zwischenablage kopiert.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            'Error
            ErrorLog(ex, "Fehler beim Kopieren der Mail-Adressen in die Zwischenablage!" & vbNewLine & "Bei: '" & sStep & "'", _
                     enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        Finally
            oFrmPrivoLia.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fax number list the same way as the mail export, but only for addresses that have
    ''' no main mail and are not marked mailsperre in BenutzerFeld1. With bAll, every non-empty Fax
    ''' contact is taken; otherwise only the first main fax. An address with a main mail therefore
    ''' never appears in this list.
    ''' </summary>
    Private Sub ExportFax2Clipboard(ByVal oAdr2Export As Adressen, ByVal bAll As Boolean)
        Dim new_idx As Integer
        Dim mailIDX As Integer
        Dim sStep As String = ""
        Dim FaxList As String = ""

        Try
            oFrmPrivoLia.Cursor = Cursors.WaitCursor

            sStep = "Neues Adressobjekt erzeugen"
            Dim oAdresse As New Adressen(oAdrSrv)
            oAdresse.NewAdresse()

            sStep = "Anzahl der Adressen bestimmen"
            Dim nAdressCount As Integer
            If oAdr2Export Is Nothing Then
                nAdressCount = rsAdressen.RecordCount
            Else
                nAdressCount = oAdr2Export.Count
            End If

            sStep = "Adresse aktualisieren"
            For new_idx = 0 To nAdressCount - 1
                If oAdr2Export Is Nothing Then
                    oAdresse(0).AdrNrA = rsAdressen.Field("AdrNrA")
                    oAdresse(0).AdrNrN = rsAdressen.Field("AdrNrN")
                    oAdresse.Refresh()
                Else
                    oAdresse(0).AdrNrA = oAdr2Export(new_idx).AdrNrA
                    oAdresse(0).AdrNrN = oAdr2Export(new_idx).AdrNrN
                    oAdresse.Refresh()
                End If

                If bAll Then
                    sStep = "Alle Faxnummern exportieren"
                    With oAdresse(0)
                        If (.BenutzerFeld1.ToLower <> "mailsperre") Then
                            ' An address with a main mail is left out even when bAll is set and it
                            ' has fax contacts.
                            If (.HauptMail(0).Kontakt = "") Then
                                For mailIDX = 0 To .Kontakte.Count - 1
                                    If (.Kontakte(mailIDX).KontaktArt = Kontakt.enuKontaktArt.Fax And .Kontakte(mailIDX).Kontakt <> "") Then
                                        FaxList = FaxList & .Kontakte(mailIDX).Kontakt & ";"
                                    End If
                                Next
                            End If
                        End If
                    End With
                Else
                    sStep = "Haupt-Faxnummer exportieren"
                    With oAdresse(0)
                        If (.BenutzerFeld1.ToLower <> "mailsperre") Then
                            If (.HauptMail(0).Kontakt = "") Then
                                If .HauptFax(0).Kontakt <> "" Then
                                    FaxList = FaxList & .HauptFax(0).Kontakt & ";"
                                End If
                            End If
                        End If
                    End With
                End If


                sStep = "Nächste Adresse"
                If oAdr2Export Is Nothing Then rsAdressen.MoveNext()
            Next

            'Zeilenumbruch der letzten Zeile entfernen
            FaxList = FaxList.Replace(vbCrLf, "")

            sStep = "Faxnummern in die Zwischenablage schreiben"
            Clipboard.SetDataObject(FaxList, False)

            oFrmPrivoLia.Cursor = Cursors.Default

            'Meldung
            MessageBox.Show("Faxnummern erfolgreich in die Zwischenablage kopiert.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            'Error
            ErrorLog(ex, "Fehler beim Kopieren der Faxnummern in die Zwischenablage!" & vbNewLine & "Bei: '" & sStep & "'", _
                     enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        Finally
            oFrmPrivoLia.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Writes each address into the default contacts folder. A contact whose User4 already holds
    ''' the address key is updated; otherwise a new one is created, so repeated exports update
    ''' contacts instead of duplicating them. Select and user fields are stored as custom text
    ''' properties. The final message reports the number of addresses processed, whether created or
    ''' updated.
    ''' </summary>
    Private Sub Export2Outlook(ByVal oAdr2Export As Adressen)
        Dim new_idx As Integer
        Dim oOutlook As New Outlook.Application
        Dim iniOutlook As Outlook.NameSpace = oOutlook.GetNamespace("MAPI")

        Dim OlByVRubrik As Outlook.UserProperty
        Dim olByVAbteilung As Outlook.UserProperty
        Dim olBenutzerFeld1 As Outlook.UserProperty
        Dim olBenutzerFeld2 As Outlook.UserProperty
        Dim olBenutzerFeld3 As Outlook.UserProperty
        Dim olBenutzerFeld4 As Outlook.UserProperty
        Dim olBenutzerFeld5 As Outlook.UserProperty
        Dim olByAbteilung As Outlook.UserProperty

        Dim objAbtGruppen As bnNETcboAbteilung = New bnNETcboAbteilung()
        objAbtGruppen.bnFill(oFilePath.GetDBPfad(DBArten.Kontakt), "")

        Dim oAdresse As New Adressen(oAdrSrv)
        oAdresse.NewAdresse()


        Dim nOrtCount As Integer
        Dim MergeDaten As New RichTextBox

        ' Logon happens before the contacts folder is opened and is paired with the Logoff after
        ' the loop.
        iniOutlook.Logon()
        Dim objPIMs As Outlook.MAPIFolder = iniOutlook.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        Dim myaddress As Outlook.ContactItem

        objPIMs.Items.Sort("[User4]")

        If oAdr2Export Is Nothing Then
            nOrtCount = rsAdressen.RecordCount
        Else
            nOrtCount = oAdr2Export.Count
        End If

        For new_idx = 0 To nOrtCount - 1
            If oAdr2Export Is Nothing Then
                oAdresse(0).AdrNrA = rsAdressen.Field("AdrNrA")
                oAdresse(0).AdrNrN = rsAdressen.Field("AdrNrN")
                oAdresse.Refresh()
            Else
                oAdresse(0).AdrNrA = oAdr2Export(new_idx).AdrNrA
                oAdresse(0).AdrNrN = oAdr2Export(new_idx).AdrNrN
                oAdresse.Refresh()
            End If


            ' The match key is AdrNrA and AdrNrN joined by two bars, e.g. "K" and 42 give "K||42".
            ' It is quoted inside the filter string, and Find returns Nothing when no contact
            ' carries it.
            myaddress = objPIMs.Items.Find("[User4] = '" & oAdresse(0).AdrNrA & "||" & oAdresse(0).AdrNrN.ToString & "'")

            If myaddress Is Nothing Then
                myaddress = CType(objPIMs.Items.Add, Outlook.ContactItem)
                ' A new contact gets the key in User4 immediately, so the next export finds and
                ' updates it.
                myaddress.User4 = oAdresse(0).AdrNrA & "||" & oAdresse(0).AdrNrN.ToString

            End If

            'Weiter mit Filterung der Daten
            With oAdresse(0)
                myaddress.Title = .Anrede(0).Anrede
                myaddress.FirstName = .Vorname
                myaddress.LastName = .Name

                ' This follows the same rule as the text export: the postbox and its first place
                ' are used only when the street is empty and a postbox exists. The country is not
                ' transferred.
                If (.Strasse = "" And .StrassePstf <> "") Then
                    myaddress.BusinessAddressStreet = .StrassePstf
                    myaddress.BusinessAddressPostalCode = .OrtPstf(0).PLZ
                    myaddress.BusinessAddressCity = .OrtPstf(0).Ort
                Else
                    myaddress.BusinessAddressStreet = .Strasse
                    myaddress.BusinessAddressPostalCode = .Ort(0).PLZ
                    myaddress.BusinessAddressCity = .Ort(0).Ort
                End If
                ' Zusatz goes into the company name and the note into the body, replacing whatever
                ' the contact held before.
                myaddress.CompanyName = .Zusatz

                myaddress.BusinessTelephoneNumber = .HauptTelefon(0).Kontakt
                myaddress.BusinessFaxNumber = .HauptFax(0).Kontakt
                myaddress.BusinessHomePage = .HauptInternet(0).Kontakt
                myaddress.MobileTelephoneNumber = .HauptMobil(0).Kontakt
                myaddress.Email1Address = .HauptMail(0).Kontakt
                myaddress.Email1DisplayName = .HauptMail(0).Name
                myaddress.Body = .Hinweis

                ' Each custom property is looked up by name and added only when missing, so
                ' repeated exports reuse one property per name.
                OlByVRubrik = myaddress.UserProperties.Find("bnSelekt1")
                If OlByVRubrik Is Nothing Then
                    OlByVRubrik = myaddress.UserProperties.Add("bnSelekt1", Outlook.OlUserPropertyType.olText)
                End If
                OlByVRubrik.Value = .Selekt1(0).Selekt

                olByVAbteilung = myaddress.UserProperties.Find("bnSelekt2")
                If olByVAbteilung Is Nothing Then
                    olByVAbteilung = myaddress.UserProperties.Add("bnSelekt2", Outlook.OlUserPropertyType.olText)
                End If
                olByVAbteilung.Value = .Selekt2(0).Selekt


                olBenutzerFeld1 = myaddress.UserProperties.Find("bnBenutzerFeld1")
                If olBenutzerFeld1 Is Nothing Then
                    olBenutzerFeld1 = myaddress.UserProperties.Add("bnBenutzerFeld1", Outlook.OlUserPropertyType.olText)
                End If
                olBenutzerFeld1.Value = .BenutzerFeld1

                olBenutzerFeld2 = myaddress.UserProperties.Find("bnBenutzerFeld2")
                If olBenutzerFeld2 Is Nothing Then
                    olBenutzerFeld2 = myaddress.UserProperties.Add("bnBenutzerFeld2", Outlook.OlUserPropertyType.olText)
                End If
                olBenutzerFeld2.Value = .BenutzerFeld2

                olBenutzerFeld3 = myaddress.UserProperties.Find("bnBenutzerFeld3")
                If olBenutzerFeld3 Is Nothing Then
                    olBenutzerFeld3 = myaddress.UserProperties.Add("bnBenutzerFeld3", Outlook.OlUserPropertyType.olText)
                End If
                olBenutzerFeld3.Value = .BenutzerFeld3

                olBenutzerFeld4 = myaddress.UserProperties.Find("bnBenutzerFeld4")
                If olBenutzerFeld4 Is Nothing Then
                    olBenutzerFeld4 = myaddress.UserProperties.Add("bnBenutzerFeld4", Outlook.OlUserPropertyType.olText)
                End If
                olBenutzerFeld4.Value = .BenutzerFeld4

                olBenutzerFeld5 = myaddress.UserProperties.Find("bnBenutzerFeld5")
                If olBenutzerFeld5 Is Nothing Then
                    olBenutzerFeld5 = myaddress.UserProperties.Add("bnBenutzerFeld5", Outlook.OlUserPropertyType.olText)
                End If
                olBenutzerFeld5.Value = .BenutzerFeld5

                olByAbteilung = myaddress.UserProperties.Find("bnAbteilung")
                If olByAbteilung Is Nothing Then
                    olByAbteilung = myaddress.UserProperties.Add("bnAbteilung", Outlook.OlUserPropertyType.olText)
                End If

                ' Each contact is saved within its own pass, before the next address is loaded.
                myaddress.Save()
            End With

            If oAdr2Export Is Nothing Then
                rsAdressen.MoveNext()
            End If
        Next

        iniOutlook.Logoff()

        'Meldung geben
        MessageBox.Show((nOrtCount.ToString & " Adresse(n) nach Outlook exportiert."), APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub


End Class
