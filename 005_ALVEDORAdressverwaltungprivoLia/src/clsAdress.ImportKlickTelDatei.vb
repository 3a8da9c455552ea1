' Imports addresses from text, taken either from the clipboard or from a chosen .txt file, into
' the address store. Both entry points show a wait cursor, pass the whole text to
' ImportAdressFromString, report saved versus counted lines in a message box and restore the
' cursor. ImportAdressFromString splits the text into lines and picks one of three line formats
' (tab-separated, semicolon-separated, or the comma-space old standard) from the last line alone.
' For each line it builds an address record, asks before saving a duplicate, saves it, and
' afterwards refreshes the address grid. Any exception ends the run in the caller's Catch, which
' logs it via ErrorLog and returns False; addresses saved before that point remain saved.
Option Explicit On
Option Strict On

Imports System.Text
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit

Partial Friend Class clsAdress
    Implements IDisposable


#Region "Import von Adressen"
    ''' <summary>
    ''' Clipboard entry point: an empty clipboard only warns and still returns True, so False means
    ''' an exception was logged. With no Finally block, the cursor is reset separately on each exit
    ''' path.
    ''' </summary>
    Friend Function ImportAdressFromKlickTel() As Boolean

        Try
            oFrmPrivoLia.Cursor = Cursors.WaitCursor

            Dim sAdressen As String
            ' Kontakte aus der Zwischenablage auslesen
            sAdressen = Clipboard.GetText

            If sAdressen = "" Then
                oFrmPrivoLia.Cursor = Cursors.Default
                MessageBox.Show("Es sind keine Daten in der Zwischenablage vorhanden!", APP_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return True
            End If

            Dim nReadCount As Integer = 0
            Dim nAdrCout As Integer = 0

            ' The callee's first ByRef argument is its count of saved addresses and its second is
            ' the line total, so nAdrCout receives the saved count and nReadCount the total; the
            ' message below therefore reads "saved of total".
            ImportAdressFromString(sAdressen, nAdrCout, nReadCount)

            oFrmPrivoLia.bnStatusText = ""
            MessageBox.Show(nAdrCout.ToString & " von " & nReadCount.ToString & " Adressen erfolgreich aus der Datei importiert.", _
                            APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

            oFrmPrivoLia.Cursor = Cursors.Default

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Importieren der KlickTel-Adresse(n) aus der Zwischenablage!", _
                     enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, LoginInfo, APP_NAME, sLogFile)
            oFrmPrivoLia.Cursor = Cursors.Default
            Return False
        End Try

    End Function
    ''' <summary>
    ''' File entry point: cancelling the dialog returns True, while an empty file warns and returns
    ''' False.
    ''' </summary>
    Friend Function ImportAdressFromFile() As Boolean

        Try
            oFrmPrivoLia.Cursor = Cursors.WaitCursor

            Dim sAdressen As String
            Dim sFile As String
            Dim oDialog As New OpenFileDialog()

            With oDialog
                .Filter = "Textdateien (*.txt)|*.txt"
                If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    oFrmPrivoLia.Cursor = Cursors.Default
                    Return True
                Else
                    sFile = .FileName
                End If
            End With

            ' Encoding.Default reads the file in the system's default code page rather than
            ' assuming UTF-8.
            sAdressen = System.IO.File.ReadAllText(sFile, System.Text.Encoding.Default)
            If sAdressen = "" Then
                oFrmPrivoLia.Cursor = Cursors.Default
                MessageBox.Show("Die Datei enthält keine Adressen!", APP_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            Dim nReadCount As Integer = 0
            Dim nAdrCout As Integer = 0

            ' Same argument mapping as in the clipboard import: nAdrCout ends up with the saved
            ' count and nReadCount with the counted lines.
            ImportAdressFromString(sAdressen, nAdrCout, nReadCount)

            oFrmPrivoLia.bnStatusText = ""
            MessageBox.Show(nAdrCout.ToString & " von " & nReadCount.ToString & " Adressen erfolgreich importiert.", _
                            APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Importieren der Adressen aus der Datei!", _
                     enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            ' Resets the cursor on every exit, including the paths that already reset it
            ' themselves.
            oFrmPrivoLia.Cursor = Cursors.Default
        End Try

    End Function
    ''' <summary>
    ''' Parses the text line by line into address records and saves each one. The first ByRef
    ''' parameter counts successful saves; the second holds the number of expected address lines and
    ''' is used for progress text.
    ''' </summary>
    Private Sub ImportAdressFromString(ByVal sAdressen As String, ByRef nReadCount As Integer, ByRef nAdressCount As Integer)
        Dim asAdressen() As String

        Dim bAutoSave As Boolean = True
        Dim bAdrPostfach As Boolean = False
        Dim sVorhandeneKundennr As String = ""
        Dim bKlickTel As Boolean = True

        ' All double quotes are removed beforehand, so a quoted field like "Meier" becomes Meier;
        ' a separator inside quotes still splits the field.
        sAdressen = sAdressen.Replace(ControlChars.Quote, "")
        ' Adressdaten auslesen
        asAdressen = Split(sAdressen, ControlChars.CrLf)
        ' sicherstellen, daß die Anzahl der Adressen stimmt ;-)
        If asAdressen(asAdressen.GetUpperBound(0)).Trim = "" Then
            ' A trailing CrLf leaves one empty last element, which is dropped so it is not
            ' counted. If the whole text is blank, the array becomes empty and asAdressen(0) below
            ' throws into the caller's Catch.
            ReDim Preserve asAdressen(asAdressen.GetUpperBound(0) - 1)
        End If
        ' The starting total is the line count; it is then reduced for a header line and for a
        ' trailing line without separators.
        nAdressCount = asAdressen.GetUpperBound(0) + 1

        If asAdressen(0).ToUpper.StartsWith("ADRESSKUERZEL;ANREDE;VORNAME;NAME") Then
            nAdressCount -= 1
        End If

        ' The format is decided from the last line only and applies to every line. A tab means tab
        ' format. Otherwise a ";" or ", " selects the non-tab formats, and a last line with none
        ' of these stays in tab mode and is dropped from the count.
        If asAdressen(asAdressen.GetUpperBound(0)).IndexOf(Chr(9)) < 0 Then
            ' Datei kann nach KlickTel-Standard oder nach altem Standard importiert werden ...
            If asAdressen(asAdressen.GetUpperBound(0)).IndexOf(", ") < 0 And asAdressen(asAdressen.GetUpperBound(0)).IndexOf(";") < 0 Then
                nAdressCount -= 1
            Else
                bKlickTel = False
            End If
        End If

        ' Field variables live outside the loop; in tab mode only seven of them are ever filled,
        ' so land, fax, mail and the other fields stay "".
        Dim sAdressdaten() As String
        Dim sKL_Anrede As String = ""
        Dim sKL_Vorname As String = ""
        Dim sKL_Name As String = ""
        Dim sKL_Strasse As String = ""
        Dim sKL_Land As String = ""
        Dim sKL_PLZOrt As String = ""
        Dim sKL_Ort As String = ""
        Dim sKL_TelPrivat As String = ""
        Dim sKL_Fax As String = ""
        Dim sKL_Mail As String = ""
        Dim sKT_Kontaktmerkmal As String = ""
        Dim sKT_Kundenvorgabe As String = ""
        Dim sKT_Kundennr As String = ""
        Dim sKT_Briefanrede As String = ""
        Dim sKT_Selekt1 As String = ""
        Dim sKT_Selekt2 As String = ""
        Dim sKT_Hinweis As String = ""
        Dim sKT_KtoNr As String = ""
        Dim sKT_BLZ As String = ""
        Dim sKT_Bank As String = ""
        Dim sMemo As String = ""

        For nZaehler As Integer = 0 To asAdressen.GetUpperBound(0)
            ' A header line is skipped wherever it appears, not only in the first position.
            If asAdressen(nZaehler).ToUpper.StartsWith("ADRESSKUERZEL;ANREDE;VORNAME;NAME") Then
                ' Überschriftenzeile überlesen!
            Else
                ' Lines containing no tab, comma or semicolon are skipped without a message, for
                ' example the trailing line excluded from the count above.
                If asAdressen(nZaehler).IndexOf(Chr(9)) >= 0 Or asAdressen(nZaehler).IndexOf(",") >= 0 Or asAdressen(nZaehler).IndexOf(";") >= 0 Then
                    ' The displayed number is nReadCount + 1, which advances only on a successful
                    ' save, so a declined duplicate leaves the same number for the next line.
                    oFrmPrivoLia.bnStatusText = "Adresse " & (nReadCount + 1).ToString & " von " & nAdressCount.ToString & " wird importiert ..."
                    ' Repaints the form so the status text shows during the long-running loop.
                    oFrmPrivoLia.Update()

                    If bKlickTel Then
                        ' Tab format needs at least seven fields (0 to 6); a shorter line raises
                        ' an index exception that aborts the rest of the import.
                        sAdressdaten = asAdressen(nZaehler).Split(Chr(9))

                        sKL_Anrede = sAdressdaten(0)
                        sKL_Vorname = sAdressdaten(1)
                        sKL_Name = sAdressdaten(2)
                        sKL_Strasse = sAdressdaten(3)
                        sKL_PLZOrt = sAdressdaten(4)
                        sKL_Ort = sAdressdaten(5)
                        sKL_TelPrivat = sAdressdaten(6)

                    Else
                        If asAdressen(nZaehler).IndexOf(";") >= 0 Then
                            ' KL_Kürzel und KL_Name werden im neuen Standard als eigene Felder exportiert
                            sAdressdaten = Split(asAdressen(nZaehler), ";")

                            ' Semicolon format needs at least 23 fields; indices 0 and 4 are read
                            ' but not used.
                            sKL_Anrede = sAdressdaten(1)
                            sKL_Vorname = sAdressdaten(2)
                            sKL_Name = sAdressdaten(3)
                            sKL_Strasse = sAdressdaten(5)
                            sKL_Land = sAdressdaten(6)
                            sKL_PLZOrt = sAdressdaten(7)
                            sKL_Ort = sAdressdaten(8)
                            sKL_TelPrivat = sAdressdaten(9)
                            sKL_Fax = sAdressdaten(10)
                            sKL_Mail = sAdressdaten(11)
                            sKT_Kontaktmerkmal = sAdressdaten(12)
                            sKT_Kundenvorgabe = sAdressdaten(13)
                            sKT_Kundennr = sAdressdaten(14)
                            sKT_Briefanrede = sAdressdaten(15)
                            sKT_Selekt1 = sAdressdaten(16)
                            sKT_Selekt2 = sAdressdaten(17)
                            sKT_Hinweis = sAdressdaten(18)
                            sKT_KtoNr = sAdressdaten(19)
                            sKT_BLZ = sAdressdaten(20)
                            sKT_Bank = sAdressdaten(21)
                            sMemo = sAdressdaten(22)

                        Else
                            ' ALTER STANDARD!!
                            ' ACHTUNG: ohne Kundenvorgabe !!

                            sAdressdaten = Split(asAdressen(nZaehler), ", ")
                            ' Old format example: "Herr Hans Meier, Hauptstr. 1, 12345 Berlin, x,
                            ' 030123" gives Anrede Herr, Vorname Hans, Name Meier, Strasse
                            ' "Hauptstr. 1", PLZ 12345, Ort Berlin, Tel 030123. Field 3 is
                            ' ignored, the name part needs three words, and only the first word
                            ' after the PLZ becomes the Ort.
                            Dim sPLZOrt() As String = Nothing
                            sPLZOrt = sAdressdaten(0).Split(" "c)
                            sKL_Anrede = sPLZOrt(0)
                            sKL_Vorname = sPLZOrt(1)
                            sKL_Name = sPLZOrt(2)
                            sKL_Strasse = sAdressdaten(1)
                            sPLZOrt = sAdressdaten(2).Split(" "c)
                            sKL_PLZOrt = sPLZOrt(0)
                            sKL_Ort = sPLZOrt(1)
                            sKL_TelPrivat = sAdressdaten(4)
                        End If
                    End If


                    ' Each line gets its own Adressen container holding one new record; only
                    ' oAdressen is kept across lines.
                    Dim oAdr As Adressen = New Adressen(oAdrSrv)
                    oAdr.NewAdresse()
                    With oAdr(0)
                        .AdressArt = nDefaultAdrArt
                        ' The short code is derived from the full name before it is cut to 50
                        ' characters.
                        .AdrNrA = AdressKürzelGet(sKL_Name)
                        .Anrede(0).Anrede = sKL_Anrede
                        .Vorname = Left(sKL_Vorname, 50)
                        .Name = Left(sKL_Name, 50)
                        .Strasse = Left(sKL_Strasse, 40)
                        ' A street starting with "postfach" (any case) routes PLZ and Ort into the
                        ' OrtPstf entry instead of Ort; the flag is later passed to the duplicate
                        ' check.
                        If .Strasse.ToLower.StartsWith("postfach") Then
                            bAdrPostfach = True
                            ' A dash after the first character splits country and PLZ: "D-12345"
                            ' gives Land "D" and PLZ "12345". With no dash, or a leading dash, the
                            ' whole value is the PLZ and Land comes from the land field.
                            If sKL_PLZOrt.IndexOf("-") > 0 Then
                                .OrtPstf(0).Land = sKL_PLZOrt.Substring(0, sKL_PLZOrt.IndexOf("-"))
                                .OrtPstf(0).PLZ = sKL_PLZOrt.Substring(sKL_PLZOrt.IndexOf("-") + 1, (sKL_PLZOrt.Length - sKL_PLZOrt.IndexOf("-") - 1))
                            Else
                                .OrtPstf(0).Land = sKL_Land
                                .OrtPstf(0).PLZ = sKL_PLZOrt
                            End If
                            .OrtPstf(0).Ort = Left(sKL_Ort, 40)
                        Else
                            bAdrPostfach = False
                            If sKL_PLZOrt.IndexOf("-") > 0 Then
                                .Ort(0).Land = sKL_PLZOrt.Substring(0, sKL_PLZOrt.IndexOf("-"))
                                .Ort(0).PLZ = sKL_PLZOrt.Substring(sKL_PLZOrt.IndexOf("-") + 1, (sKL_PLZOrt.Length - sKL_PLZOrt.IndexOf("-") - 1))
                            Else
                                .Ort(0).Land = sKL_Land
                                .Ort(0).PLZ = sKL_PLZOrt
                            End If
                            .Ort(0).Ort = Left(sKL_Ort, 40)
                        End If

                        ' Without configured standard contacts, exactly three are created, and
                        ' Kontakt1 to Kontakt3 reference them by the matching negative IDs -4711
                        ' to -4713.
                        If nStandardKontakteCount = 0 Then
                            ' falls keine Konffile vorhanden ist, Standard-Kontakte zuordnen
                            .Kontakte.NewKontakt(0)
                            .Kontakte(0).Name = "Telefon"
                            .Kontakte(0).Kontakt = sKL_TelPrivat
                            .Kontakte(0).KontaktArt = Kontakt.enuKontaktArt.Telefon
                            .Kontakte(0).KontaktID = -4711
                            .Kontakt1(0).KontaktID = -4711            'Telefon

                            .Kontakte.NewKontakt(1)
                            .Kontakte(1).Name = "Fax"
                            .Kontakte(1).Kontakt = sKL_Fax
                            .Kontakte(1).KontaktArt = Kontakt.enuKontaktArt.Telefax
                            .Kontakte(1).KontaktID = -4712
                            .Kontakt2(0).KontaktID = -4712            'Fax

                            .Kontakte.NewKontakt(2)
                            .Kontakte(2).Name = "Mail"
                            .Kontakte(2).KontaktArt = Kontakt.enuKontaktArt.eMail
                            .Kontakte(2).Kontakt = sKL_Mail
                            .Kontakte(2).KontaktID = -4713
                            .Kontakt3(0).KontaktID = -4713            'Mail

                        Else
                            ' Standard-Kontakte, welche in der Konffile eingestellt sind, zuweisen
                            For nKontaktZaehler As Integer = 0 To nStandardKontakteCount - 1
                                .Kontakte.NewKontakt(nKontaktZaehler)
                                .Kontakte(nKontaktZaehler).Name = tStandardKontakte(nKontaktZaehler).sKontaktName
                                .Kontakte(nKontaktZaehler).KontaktArt = CType(tStandardKontakte(nKontaktZaehler).nKontaktArt, Kontakt.enuKontaktArt)
                                ' IDs count down from -4711 by position, for example index 2 gives
                                ' -4713, so the main contact slots below can reference them.
                                .Kontakte(nKontaktZaehler).KontaktID = -4711 - nKontaktZaehler

                                ' A main contact slot is set only when its configured index occurs
                                ' in the loop; an index at or beyond the count leaves that slot
                                ' unchanged.
                                If nKontaktZaehler = nHauptKontakt1 Then .Kontakt1(0).KontaktID = -4711 - nHauptKontakt1
                                If nKontaktZaehler = nHauptKontakt2 Then .Kontakt2(0).KontaktID = -4711 - nHauptKontakt2
                                If nKontaktZaehler = nHauptKontakt3 Then .Kontakt3(0).KontaktID = -4711 - nHauptKontakt3

                                ' Values are filled by contact type; every phone-type contact gets
                                ' the same number, and other types stay empty.
                                If tStandardKontakte(nKontaktZaehler).nKontaktArt = Kontakt.enuKontaktArt.Telefon Then
                                    .Kontakte(nKontaktZaehler).Kontakt = sKL_TelPrivat
                                End If
                                If tStandardKontakte(nKontaktZaehler).nKontaktArt = Kontakt.enuKontaktArt.Telefax Then
                                    .Kontakte(nKontaktZaehler).Kontakt = sKL_Fax
                                End If
                                If tStandardKontakte(nKontaktZaehler).nKontaktArt = Kontakt.enuKontaktArt.eMail Then
                                    .Kontakte(nKontaktZaehler).Kontakt = sKL_Mail
                                End If
                            Next
                        End If

                        .Briefanrede(0).BriefAnrede = sKT_Briefanrede
                        .Selekt1(0).Selekt = sKT_Selekt1
                        .Selekt2(0).Selekt = sKT_Selekt2
                        .Hinweis = sKT_Hinweis
                        .KtoNr = sKT_KtoNr
                        .Bank(0).BLZ = sKT_BLZ
                        .Bank(0).Bank = sKT_Bank

                        ' Dates are stored as strings in the current culture's format.
                        .DatumErfasst = Now.ToString
                        .UserErfasst = BenutzerID
                        .DatumLetzterZugriff = Now.ToString
                        .UserLetzterZugriff = BenutzerID
                        .DatumÄnderung = ""
                        .UserÄnderung = ""
                        .FibuStatus = Adresse.enuFibuStatus.DebitorKreditor 'ist Standard alter Version 2.2
                    End With

                    ' Adressdaten kontrollieren, ob diese nicht bereits existieren!
                    ' falls die Adresse bereits vorhanden ist, wird nachgefragt,
                    ' ob sie trotzdem angelegt werden soll ...
                    sAdressDbPath = oFilePath.GetDBPfad(DBArten.Adress)
                    ' Checked per line before saving; on a match the user decides, and the default
                    ' button is No, so pressing Enter skips the duplicate.
                    If AdresseVorhanden(oAdr(0), bAdrPostfach, sVorhandeneKundennr) Then
                        Dim yAnswer As DialogResult

                        yAnswer = MessageBox.Show("Die Adresse ist bereits als '" & sVorhandeneKundennr & "' angelegt." & ControlChars.CrLf & _
                                                  "Soll diese Adresse trotzdem noch einmal neu angelegt werden?", APP_NAME, _
                                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        If yAnswer = DialogResult.Yes Then
                            bAutoSave = True
                        Else
                            bAutoSave = False
                        End If
                    Else
                        bAutoSave = True
                    End If

                    'zum Schluß: Adresse speichern
                    If bAutoSave Then
                        ' Created on first save; the grid refresh below reads from this same
                        ' collection.
                        If oAdressen Is Nothing Then
                            oAdressen = New Adressen(oAdrSrv)
                        End If
                        ' Only a successful save counts; a failed save skips the line without a
                        ' message.
                        If oAdressen.Save(oAdr(0), Adressen.enuAddressSave.Medium, True) Then
                            nReadCount += 1
                        End If
                    End If

                End If
            End If
        Next

        ' Update Datagrid
        If nReadCount > 0 Then
            ' The grid is refilled only if at least one address was saved.
            AddressListFill(oAdressen, oFrmPrivoLia.C1fgAdressen, enuFillType.All)
            ' If the selection is already on the last row, the address is shown directly through
            ' AddressShow; otherwise the selection is moved to the last row.
            If oFrmPrivoLia.C1fgAdressen.Row = oFrmPrivoLia.C1fgAdressen.Rows.Count - 1 Then
                AddressShow(oAdressen, 0, True)
            Else
                oFrmPrivoLia.C1fgAdressen.Row = oFrmPrivoLia.C1fgAdressen.Rows.Count - 1
            End If
        End If

    End Sub

#End Region
End Class
