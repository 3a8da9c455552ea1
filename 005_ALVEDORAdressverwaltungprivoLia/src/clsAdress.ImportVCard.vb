' Imports a vCard file picked by the user as one new address in the address list. The file's bytes
' are decoded by VCardTextLesen and split into rows. Each "key:value" row has its key normalized
' and is then mapped onto the new address's name, company, contacts and street or PO-box fields;
' quoted-printable values are decoded first by QuotedPrintableDecode. After the loop the display
' name is chosen, AdressKürzelGet derives the short code, AdresseVorhanden checks for duplicates,
' and the record is saved through the class-level oAdressen, after which the grid is refreshed.
' Preset contact slots come from the shared tStandardKontakte and nStandardKontakteCount. The
' function returns False on an empty file, a failed save or any exception, and True otherwise,
' including after a cancel.
Imports bn = ALVEDOR.Common
Imports VB = Microsoft.VisualBasic
Imports ALVEDOR.Basics.bnNETExtensions
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.bnNETBasics
Imports ListLabel24
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports System.Security.Cryptography
Imports System.Text
Imports ALVEDOR.Basics.bnNETBasics.SystemFunktionen


Partial Friend Class clsAdress
    Implements IDisposable

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Import einer VCard-Datei
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Friend Function ImportAdressFromVCard() As Boolean
        ' Every stage overwrites sBereich before it runs, so the Catch block can report which step
        ' failed.
        Dim sBereich As String = ""
        Dim sFilePathAndName As String = ""
        Dim i As Integer
        Dim bNeuerKontakt As Boolean = False
        Dim sName() As String = Nothing
        Dim sFirma As String = ""
        ' Next free index in Kontakte. It starts after the standard contact slots, so contacts
        ' appended for the vCard never overwrite a preset slot.
        Dim nKontakteCount As Integer = 0

        Try
            Me.oFrmPrivoLia.Cursor = Cursors.WaitCursor
            ' Each ADR row sets this flag, so the value from the last ADR row is what gets passed
            ' to AdresseVorhanden.
            Dim vCardHatPostfach As Boolean = False
            Dim sPruefenCode As String = ""
            Dim bAdresseSpeichern As Boolean = True
            Dim d As DialogResult

            sBereich = "Dateiauswahl anzeigen"
            Dim OFD As New OpenFileDialog()
            With OFD
                .Filter = "VCard-Dateien (*.vcf)|*.vcf"
                d = .ShowDialog()

                ' Cancelling the dialog counts as success: it returns True and imports nothing.
                If d <> Windows.Forms.DialogResult.OK Then
                    Me.oFrmPrivoLia.Cursor = Cursors.Default
                    Return True
                End If

                sFilePathAndName = .FileName
            End With

            sBereich = "Datei öffnen"

            sBereich = "Datei einlesen"
            ' A file without a byte order mark is read as UTF-8 if it is valid UTF-8. Otherwise the
            ' system's ANSI code page is used.
            Dim sAllText As String = VCardTextLesen(sFilePathAndName)

            ' An empty file returns False. The other early exits (no line break, no name) return
            ' True.
            If sAllText = "" Then
                Me.oFrmPrivoLia.Cursor = Cursors.Default
                MessageBox.Show("Die VCard-Datei enthält keine Adresse!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            sBereich = "Text in Zeilen aufsplitten"
            Dim sAllRows() As String
            ' CRLF is tested first so Windows files are not split on bare CR or LF, which would
            ' leave stray characters or empty rows. Text with no line break at all is rejected
            ' below.
            If InStr(sAllText, vbCrLf) > 0 Then
                sAllRows = Split(sAllText, vbCrLf)
            ElseIf InStr(sAllText, vbCr) > 0 Then
                sAllRows = Split(sAllText, vbCr)
            ElseIf InStr(sAllText, vbLf) > 0 Then
                sAllRows = Split(sAllText, vbLf)
            Else
                MessageBox.Show("Die Adresse kann nicht angelegt werden!" & vbNewLine &
                                "Die Datei enthält keine Daten.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.oFrmPrivoLia.Cursor = Cursors.Default
                Return True
            End If

            '#Adressobjekt erzeugen
            sBereich = "Adressobjekt erzeugen"
            ' The new record lives in a local Adressen collection and is only handed to
            ' Me.oAdressen.Save after the duplicate check.
            Dim oAdrs = New Adressen(Me.oAdrSrv)
            oAdrs.NewAdresse()
            oAdrs(0).AdressArt = Me.nDefaultAdrArt
            With oAdrs(0)
                '#Standard-Kontakte hier anlegen
                If Me.nStandardKontakteCount > 0 Then
                    ' Each preset contact gets the same index in Kontakte and the ID -4711 - i.
                    ' For example, slots 0, 1 and 2 get -4711, -4712 and -4713.
                    For i = 0 To Me.nStandardKontakteCount - 1
                        .Kontakte.NewKontakt(i)
                        .Kontakte(i).Name = Me.tStandardKontakte(i).sKontaktName
                        .Kontakte(i).KontaktArt = Me.tStandardKontakte(i).nKontaktArt
                        .Kontakte(i).KontaktID = -4711 - i
                        ' When slot i is one of the main contact indexes, the matching Kontakt1,
                        ' Kontakt2 or Kontakt3 entry gets the same ID as that slot.
                        If i = nHauptKontakt1 Then .Kontakt1(0).KontaktID = -4711 - nHauptKontakt1
                        If i = nHauptKontakt2 Then .Kontakt2(0).KontaktID = -4711 - nHauptKontakt2
                        If i = nHauptKontakt3 Then .Kontakt3(0).KontaktID = -4711 - nHauptKontakt3
                    Next
                    nKontakteCount = Me.nStandardKontakteCount
                End If

                Dim sAry(1) As String

                ' The quoted-printable continuation below advances iZeile inside the body, so rows
                ' already joined into a value are not parsed again.
                For iZeile As Integer = 0 To sAllRows.GetUpperBound(0)
                    sBereich = "Adressdaten auslesen"

                    ' A row is a property only if it has a colon after at least one character. The
                    ' key is the text before the first colon and the value is everything after it,
                    ' so values with colons, such as URLs, stay whole. For example, "TEL;WORK:+49
                    ' 1" gives key "TEL;WORK" and value "+49 1".
                    If sAllRows(iZeile) <> "" And sAllRows(iZeile).IndexOf(":"c) > 0 Then
                        sAry(0) = sAllRows(iZeile).Substring(0, sAllRows(iZeile).IndexOf(":"c))
                        sAry(1) = sAllRows(iZeile).Substring(sAllRows(iZeile).IndexOf(":"c) + 1, sAllRows(iZeile).Length - sAllRows(iZeile).IndexOf(":"c) - 1)

                        '#Bei ENCODING den hinteren Teil abschneiden
                        If Not sAry(0).ToUpper.IndexOf("ENCODING") < 0 Then
                            ' Decoding happens before the key is shortened, because
                            ' QuotedPrintableDecode reads the CHARSET parameter from the full key.
                            If sAry(0).ToUpper.Contains("QUOTED-PRINTABLE") Then
                                ' A trailing "=" continues the value on the next row.
                                Do While sAry(1).EndsWith("=") AndAlso iZeile < sAllRows.GetUpperBound(0)
                                    iZeile += 1
                                    ' A soft line break drops the trailing "=" and appends the
                                    ' next row. For example, "ab=" followed by "cd" gives "abcd".
                                    sAry(1) = sAry(1).Substring(0, sAry(1).Length - 1) & sAllRows(iZeile)
                                Loop
                                sAry(1) = QuotedPrintableDecode(sAry(1), sAry(0))
                            End If
                            ' The key is cut before the character in front of ENCODING, whatever
                            ' the encoding is. For example, "TEL;CELL;ENCODING=8BIT" becomes
                            ' "TEL;CELL".
                            sAry(0) = VB.Left(sAry(0), sAry(0).ToUpper.IndexOf("ENCODING") - 1)
                        End If
                        '#Bei N den hinteren Teil abschneiden
                        If sAry(0).ToUpper.StartsWith("N;") Then
                            ' "N" with any parameters collapses to plain "N", the only form the
                            ' Select below accepts for names.
                            sAry(0) = "N"
                        End If
                        '#Arbeits-Telefon
                        If sAry(0).ToUpper.StartsWith("TEL;") And sAry(0).ToUpper.Contains("WORK") And Not sAry(0).ToUpper.Contains("FAX") Then
                            sAry(0) = "TEL;WORK"
                        End If
                        '#Mobil
                        If sAry(0).ToUpper.StartsWith("TEL;") And sAry(0).ToUpper.Contains("CELL") Then
                            sAry(0) = "TEL;CELL"
                        End If
                        '#FAX
                        If sAry(0).ToUpper.StartsWith("TEL;") And sAry(0).ToUpper.Contains("WORK") Then
                            If sAry(0).ToUpper.Contains("FAX") Then
                                sAry(0) = "TEL;WORK;FAX"
                            End If
                        End If
                        '#Arbeits-Website
                        If sAry(0).ToUpper.StartsWith("URL;") And sAry(0).ToUpper.Contains("WORK") Then
                            sAry(0) = "URL;WORK"
                        End If
                        '#EMail
                        If sAry(0).ToUpper.StartsWith("EMAIL;") Then
                            ' Every EMAIL key with parameters maps to this one mail key, whatever
                            ' its type.
                            sAry(0) = "EMAIL;PREF;INTERNET"
                        End If
                        '#Adresse
                        If sAry(0).ToUpper.StartsWith("ADR;") And sAry(0).ToUpper.Contains("WORK") Then
                            sAry(0) = "ADR;WORK"
                        End If

                        ' Keys not listed, such as FN or NOTE, fall through without effect.
                        Select Case sAry(0).ToUpper
                            Case "N" '#Titel, Namen auslesen
                                sBereich = "Name auslesen"
                                '#Namen oder Firma befindet sich in der ersten Zeile und getrennt durch Semikolon
                                sName = sAry(1).Split(";"c)
                                Continue For
                            Case "ORG"
                                '#Firma
                                sFirma = sAry(1)
                                Continue For
                            Case "TEL;WORK", "TEL;PREF;WORK", "TEL;WORK;VOICE", "TEL;PREF;WORK;VOICE"
                                '#Arbeitstelefon auslesen
                                sBereich = "Telefonnummer auslesen"

                                ' The value goes into the first standard slot of kind Telefon, and
                                ' a second work-phone row overwrites that same slot. A new contact
                                ' is appended only when no such slot exists, and then every
                                ' further row appends another.
                                bNeuerKontakt = True
                                If Me.nStandardKontakteCount > 0 Then
                                    For i = 0 To Me.nStandardKontakteCount - 1
                                        '#Prüfen, ob Kontakt für Arbeitstelefon vorhanden ist
                                        If Me.tStandardKontakte(i).nKontaktArt = Kontakt.enuKontaktArt.Telefon Then  '#Arbeits-Telefonnummer
                                            .Kontakte(i).Kontakt = sAry(1)
                                            bNeuerKontakt = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                If bNeuerKontakt Then
                                    '#Neuer Kontakt
                                    .Kontakte.NewKontakt(nKontakteCount)
                                    With .Kontakte(nKontakteCount)
                                        .Name = "Telefon"
                                        .Kontakt = sAry(1)
                                        .KontaktArt = Kontakt.enuKontaktArt.Telefon
                                        ' With no standard contacts, the appended phone gets -4711
                                        ' and Kontakt1 gets the same ID. Fax (-4712, Kontakt2) and
                                        ' mail (-4713, Kontakt3) follow the same pattern. When
                                        ' standard contacts exist, appended contacts keep whatever
                                        ' ID NewKontakt gives them.
                                        If Me.nStandardKontakteCount = 0 Then .KontaktID = -4711
                                    End With
                                    If Me.nStandardKontakteCount = 0 Then .Kontakt1(0).KontaktID = -4711
                                    nKontakteCount += 1
                                End If
                                Continue For

                            Case "TEL;CELL", "TEL;CELL;VOICE"
                                '#Mobiltelefon auslesen
                                sBereich = "Mobilnummer auslesen"

                                ' Mobile numbers use the same slot rule as work phones, but an
                                ' appended mobile contact gets no ID and is not linked to a main
                                ' contact.
                                bNeuerKontakt = True
                                If Me.nStandardKontakteCount > 0 Then
                                    For i = 0 To Me.nStandardKontakteCount - 1
                                        '#Prüfen, ob Kontakt für Mobil vorhanden ist
                                        If Me.tStandardKontakte(i).nKontaktArt = Kontakt.enuKontaktArt.Mobil Then  '#Mobil
                                            .Kontakte(i).Kontakt = sAry(1)
                                            bNeuerKontakt = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                If bNeuerKontakt Then
                                    '#Neuer Kontakt
                                    .Kontakte.NewKontakt(nKontakteCount)
                                    With .Kontakte(nKontakteCount)
                                        .Name = "Mobil"
                                        .Kontakt = sAry(1)
                                        .KontaktArt = Kontakt.enuKontaktArt.Mobil
                                    End With
                                    nKontakteCount += 1
                                End If
                                Continue For

                            Case "TEL;WORK;FAX"
                                '#Faxnummer auslesen
                                sBereich = "Faxnummer auslesen"

                                ' The fax value goes into the first standard slot of kind Fax,
                                ' otherwise into a newly appended contact.
                                bNeuerKontakt = True
                                If Me.nStandardKontakteCount > 0 Then
                                    For i = 0 To Me.nStandardKontakteCount - 1
                                        '#Prüfen, ob Kontakt für Fax vorhanden ist
                                        If Me.tStandardKontakte(i).nKontaktArt = Kontakt.enuKontaktArt.Fax Then  '#Fax
                                            .Kontakte(i).Kontakt = sAry(1)
                                            bNeuerKontakt = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                If bNeuerKontakt Then
                                    '#Neuer Kontakt
                                    .Kontakte.NewKontakt(nKontakteCount)
                                    With .Kontakte(nKontakteCount)
                                        .Name = "Fax"
                                        .Kontakt = sAry(1)
                                        .KontaktArt = Kontakt.enuKontaktArt.Fax
                                        If Me.nStandardKontakteCount = 0 Then .KontaktID = -4712
                                    End With
                                    If Me.nStandardKontakteCount = 0 Then .Kontakt2(0).KontaktID = -4712
                                    nKontakteCount += 1
                                End If
                                Continue For
                            Case "URL;WORK"
                                '#Internetadresse auslesen
                                sBereich = "Internetadresse auslesen"

                                ' The work website follows the same slot rule, again without an ID
                                ' or main-contact link when appended.
                                bNeuerKontakt = True
                                If Me.nStandardKontakteCount > 0 Then
                                    For i = 0 To Me.nStandardKontakteCount - 1
                                        '#Prüfen, ob Kontakt für Internet vorhanden ist
                                        If Me.tStandardKontakte(i).nKontaktArt = Kontakt.enuKontaktArt.Internet Then  '#Internet
                                            .Kontakte(i).Kontakt = sAry(1)
                                            bNeuerKontakt = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                If bNeuerKontakt Then
                                    '#Neuer Kontakt
                                    .Kontakte.NewKontakt(nKontakteCount)
                                    With .Kontakte(nKontakteCount)
                                        .Name = "Internet"
                                        .Kontakt = sAry(1)
                                        .KontaktArt = Kontakt.enuKontaktArt.Internet
                                    End With
                                    nKontakteCount += 1
                                End If
                                Continue For
                            Case "EMAIL;PREF;INTERNET"
                                '#Mailadresse auslesen
                                sBereich = "Mailadresse auslesen"

                                ' The mail address goes into the first standard slot of kind Mail,
                                ' otherwise into a newly appended contact.
                                bNeuerKontakt = True
                                If Me.nStandardKontakteCount > 0 Then
                                    For i = 0 To Me.nStandardKontakteCount - 1
                                        '#Prüfen, ob Kontakt für Mail vorhanden ist
                                        If Me.tStandardKontakte(i).nKontaktArt = Kontakt.enuKontaktArt.Mail Then
                                            .Kontakte(i).Kontakt = sAry(1)
                                            bNeuerKontakt = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                If bNeuerKontakt Then
                                    '#Neuer Kontakt
                                    .Kontakte.NewKontakt(nKontakteCount)
                                    With .Kontakte(nKontakteCount)
                                        .Name = "Mail"
                                        .Kontakt = sAry(1)
                                        .KontaktArt = Kontakt.enuKontaktArt.Mail
                                        If Me.nStandardKontakteCount = 0 Then .KontaktID = -4713
                                    End With
                                    If Me.nStandardKontakteCount = 0 Then .Kontakt3(0).KontaktID = -4713
                                    nKontakteCount += 1
                                End If
                                Continue For

                            Case "ADR", "ADR;WORK", "ADR;WORK;POSTAL", "ADR;WORK;PREF"
                                '#Strasse und Ort auslesen
                                sBereich = "Strasse und Ort auslesen"

                                ' The parts are read as PO box, extended, street, city, region,
                                ' postal code, country. Appending five semicolons guarantees that
                                ' indexes 0 to 5 exist: an empty value gives six empty parts, so
                                ' street, city and PLZ never index past the end.
                                Dim sAdresse() As String = (sAry(1) & ";;;;;").Split(";"c)

                                ' A street field starting with POSTFACH is stored in the PO-box
                                ' fields, anything else in the street fields. A later ADR row
                                ' overwrites the fields and the flag.
                                If sAdresse(2).ToUpper.StartsWith("POSTFACH") Then
                                    vCardHatPostfach = True
                                    .StrassePstf = VB.Left(sAdresse(2), 40)
                                    With .OrtPstf(0)
                                        ' Index 6 exists only when the original value had a
                                        ' semicolon, since a value with k semicolons yields k + 6
                                        ' parts. Only these three German country names are mapped,
                                        ' and any other country leaves Land unchanged.
                                        If sAdresse.GetUpperBound(0) > 5 Then
                                            Select Case sAdresse(6).ToUpper
                                                Case "DEUTSCHLAND"
                                                    .Land = "D"
                                                Case "ÖSTERREICH"
                                                    .Land = "A"
                                                Case "SCHWEIZ"
                                                    .Land = "CH"
                                            End Select
                                        End If
                                        .PLZ = sAdresse(5)
                                        ' City and street are cut to 40 characters; the region
                                        ' part (index 4) is never read.
                                        .Ort = VB.Left(sAdresse(3), 40)
                                    End With
                                Else
                                    vCardHatPostfach = False
                                    .Strasse = VB.Left(sAdresse(2), 40)
                                    With .Ort(0)
                                        If sAdresse.GetUpperBound(0) > 5 Then
                                            Select Case sAdresse(6).ToUpper
                                                Case "DEUTSCHLAND"
                                                    .Land = "D"
                                                Case "ÖSTERREICH"
                                                    .Land = "A"
                                                Case "SCHWEIZ"
                                                    .Land = "CH"
                                            End Select
                                        End If
                                        .PLZ = sAdresse(5)
                                        .Ort = VB.Left(sAdresse(3), 40)
                                    End With
                                End If
                        End Select
                    End If
                Next

                '#AdressName erzeugen
                If sName Is Nothing Then
                    .Vorname = ""
                    .Name = sFirma
                Else
                    If sName(0) = "" Then
                        .Vorname = ""
                        .Name = sFirma
                    Else
                        ' An N value with more than five parts matches no case, so neither Name
                        ' nor Vorname is set here.
                        Select Case sName.GetUpperBound(0)
                            Case 0
                                .Name = sName(0)
                            Case 1
                                .Name = sName(0)
                                .Vorname = sName(1)
                            Case 2
                                .Name = sName(0)
                                If sName(2) <> "" Then
                                    .Vorname = sName(1) & " " & sName(2)
                                Else
                                    .Vorname = sName(1)
                                End If
                            Case 3, 4
                                .Name = sName(0)
                                If sName(2) <> "" Then
                                    .Vorname = sName(1) & " " & sName(2)
                                Else
                                    .Vorname = sName(1)
                                End If
                                .Anrede(0).Anrede = sName(3)
                        End Select
                    End If
                End If
                ' Truncation happens after assembly, so a joined given and additional name is cut
                ' as a whole.
                .Vorname = VB.Left(.Vorname, 50)
                .Name = VB.Left(.Name, 50)
                ' Without a name no short code can be formed. This exit returns True and saves
                ' nothing.
                If .Name = "" Then
                    MessageBox.Show("Die Adresse kann nicht angelegt werden!" & vbNewLine &
                                    "Da weder ein Name noch eine Firma hinterlegt ist, kann kein Adresskürzel gebildet werden.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.oFrmPrivoLia.Cursor = Cursors.Default
                    Return True
                End If

                '#Adresskürzel ermitteln
                sBereich = "Adresskürzel ermitteln"
                ' The short code is built from the final, already truncated Name.
                .AdrNrA = Me.AdressKürzelGet(.Name)

                '#Datum eintragen
                sBereich = "Datum und Benutzer festlegen"
                ' Capture dates are stored as strings in the current culture's format, and the
                ' change fields start empty for a new record.
                .DatumErfasst = Date.Now.ToString
                .UserErfasst = bn.bnNETBasis.clsBnNETInit.BenutzerID
                .DatumLetzterZugriff = Date.Now.ToString()
                .UserLetzterZugriff = bn.bnNETBasis.clsBnNETInit.BenutzerID
                .DatumÄnderung = ""
                .UserÄnderung = ""

                .FibuStatus = Adresse.enuFibuStatus.angelegt

            End With


            sBereich = "Prüfen, ob Adresse bereits angelegt ist"

            ' sAdressDbPath is set right before AdresseVorhanden, which receives the postbox flag
            ' and an empty sPruefenCode.
            sAdressDbPath = Me.oFilePath.GetDBPfad(DBArten.ADB)
            If AdresseVorhanden(oAdrs(0), vCardHatPostfach, sPruefenCode) Then
                ' On a duplicate the user decides. No is the default button, so pressing Enter
                ' skips saving.
                d = MessageBox.Show("Die Adresse ist bereits angelegt." & vbNewLine &
                                     "Soll diese Adresse trotzdem noch einmal neu angelegt werden?", APP_NAME,
                                     MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If d = Windows.Forms.DialogResult.Yes Then
                    bAdresseSpeichern = True
                Else
                    bAdresseSpeichern = False
                End If
            Else
                bAdresseSpeichern = True
            End If

            If bAdresseSpeichern Then
                sBereich = "Adresse speichern"
                ' The class-level collection is created on first use.
                If Me.oAdressen Is Nothing Then
                    Me.oAdressen = New Adressen(Me.oAdrSrv)
                End If
                ' A failed Save returns False, and the Finally block still resets the cursor.
                If Me.oAdressen.Save(oAdrs(0), Adressen.enuAddressSave.Normal, True) = False Then
                    Return False
                End If

                sBereich = "Adresse anzeigen"
                AddressListFill(Me.oAdressen, Me.oFrmPrivoLia.C1fgAdressen, enuFillType.All)
                ' After the refill, if the last row is already selected, the address is shown
                ' directly with AddressShow; otherwise only the grid selection moves to the last
                ' row.
                If Me.oFrmPrivoLia.C1fgAdressen.Row = Me.oFrmPrivoLia.C1fgAdressen.Rows.Count - 1 Then
                    AddressShow(Me.oAdressen, 0, True)
                Else
                    Me.oFrmPrivoLia.C1fgAdressen.Row = Me.oFrmPrivoLia.C1fgAdressen.Rows.Count - 1
                End If
                Me.oFrmPrivoLia.bnStatusText = ""
                MessageBox.Show("VCard-Datei erfolgreich importiert.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Me.oFrmPrivoLia.bnStatusText = ""
            End If
            Return True

        Catch ex As Exception
            ' The message includes sBereich so the log names the failing step. Every exception
            ' ends with False.
            ErrorLog(ex, "Fehler beim Importieren der VCard-Datei!" & vbNewLine &
                          "Bei: '" & sBereich & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, bn.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False

        Finally
            ' This runs on every exit, including the early Returns, so the wait cursor never
            ' stays.
            Me.oFrmPrivoLia.Cursor = Cursors.Default

        End Try
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Adresskürzel ermitteln
    ''' </summary>
    ''' <param name="sName"></param>
    ''' -----------------------------------------------------------------------------
    Private Function AdressKürzelGet(ByVal sName As String) As String
        ' The short code is built in three steps: uppercase, expand umlauts and ß to two letters,
        ' then keep only letters, digits and spaces, cut to 20. For example, "Müller & Söhne GmbH"
        ' gives "MUELLER  SOEHNE GMBH": the ampersand is dropped but both spaces stay, for exactly
        ' 20 characters.
        Dim sCheck As String = sName.ToUpper
        Dim sNewKürzel As String = ""
        Dim sCurrentChar As String = ""

        ' A binary compare is enough because the text is already uppercase. ToUpper leaves ß
        ' unchanged, so it needs its own replacement.
        sCheck = Replace(sCheck, "Ä", "AE", 1, , CompareMethod.Binary)
        sCheck = Replace(sCheck, "Ö", "OE", 1, , CompareMethod.Binary)
        sCheck = Replace(sCheck, "Ü", "UE", 1, , CompareMethod.Binary)
        sCheck = Replace(sCheck, "ß", "SS", 1, , CompareMethod.Binary)

        For i As Integer = 1 To sCheck.Length
            sCurrentChar = Mid(sCheck, i, 1)
            ' Char.IsLetterOrDigit follows Unicode, so accented letters other than the four
            ' replaced ones, and letters of other scripts, are kept as they are.
            If Char.IsLetterOrDigit(CChar(sCurrentChar)) Or sCurrentChar = " " Then
                Select Case sCurrentChar
                    Case "!", "§", "$", "%", "&", "/", "(", "[", ")", "]", "}", "{", "?", "\", "´", "`", "*", "+", "~", "#", "'", """"
                        '#alle Symbole weglassen
                    Case Else
                        sNewKürzel &= sCurrentChar
                End Select
            End If
        Next

        sCheck = sNewKürzel
        ' A name made only of symbols yields an empty code.
        Return VB.Left(sCheck, 20)
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' TempPfad auslesen
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function GetTempPath() As String
        ' Reads the temporary folder through the Scripting runtime's FileSystemObject and
        ' guarantees a trailing backslash, so a file name can be appended directly.
        Dim sPath As String = ""

        Dim oFSO As New Scripting.FileSystemObject
        With oFSO
            sPath = .GetSpecialFolder(Scripting.SpecialFolderConst.TemporaryFolder).Path
            If sPath.Substring(sPath.Length - 1, 1) <> "\" Then
                sPath = sPath & "\"
            End If
        End With

        Return sPath
    End Function

    Private Function VCardTextLesen(ByVal sPfad As String) As String
        ' The file read sits outside the Try, so I/O errors reach the caller's Catch and are
        ' reported under "Datei einlesen".
        Dim aBytes() As Byte = System.IO.File.ReadAllBytes(sPfad)
        Try
            ' The strict decoder (throwOnInvalidBytes = True) throws DecoderFallbackException on
            ' the first invalid sequence instead of inserting replacement characters. BOM
            ' detection lets a file with a byte order mark override UTF-8.
            Using oReader As New System.IO.StreamReader(New System.IO.MemoryStream(aBytes), New UTF8Encoding(False, True), True)
                Return oReader.ReadToEnd()
            End Using
        Catch ex As DecoderFallbackException
            ' The fallback decodes the same buffer, so the file is read only once.
            Return System.Text.Encoding.Default.GetString(aBytes)
        End Try
    End Function

    Private Function QuotedPrintableDecode(ByVal sWert As String, ByVal sSchluessel As String) As String
        ' The system default encoding applies unless the key names a charset.
        Dim oEnc As Encoding = System.Text.Encoding.Default
        ' For example, "N;CHARSET=UTF-8;ENCODING=QUOTED-PRINTABLE" yields "UTF-8", the text after
        ' "CHARSET=" up to the next semicolon. An unknown name throws ArgumentException, which is
        ' swallowed so the default stays.
        Dim nPos As Integer = sSchluessel.ToUpper.IndexOf("CHARSET=")
        If nPos >= 0 Then
            Try
                oEnc = Encoding.GetEncoding(sSchluessel.Substring(nPos + 8).Split(";"c)(0))
            Catch ex As ArgumentException
            End Try
        End If
        ' All output is gathered as bytes and decoded once at the end, so a multi-byte character
        ' written as several =XX escapes is rebuilt correctly. Plain characters are re-encoded
        ' with the same encoding so they fit the same byte stream.
        Dim oBytes As New System.Collections.Generic.List(Of Byte)
        Dim n As Integer = 0
        Do While n < sWert.Length
            ' An escape needs "=" followed by two hex digits. For example, "a=3Db" gives the bytes
            ' for "a", then 0x3D, then "b", which decode to "a=b". An "=" without two hex digits
            ' after it is kept literally.
            If sWert(n) = "="c AndAlso n + 2 < sWert.Length AndAlso Uri.IsHexDigit(sWert(n + 1)) AndAlso Uri.IsHexDigit(sWert(n + 2)) Then
                oBytes.Add(Convert.ToByte(sWert.Substring(n + 1, 2), 16))
                n += 3
            Else
                oBytes.AddRange(oEnc.GetBytes(sWert(n).ToString))
                n += 1
            End If
        Loop
        Return oEnc.GetString(oBytes.ToArray())
    End Function

    ''' <summary>
    ''' The parameterless overload forwards to KontaktNew with True.
    ''' </summary>
    Friend Sub KontaktNew()
        KontaktNew(True)
    End Sub

End Class
