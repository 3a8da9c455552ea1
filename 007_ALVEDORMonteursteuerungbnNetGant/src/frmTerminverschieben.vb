' Lets the user move an appointment to a new time and tell the assigned staff about it. On load it
' re-reads the old appointment by ID, shows the new start and end in the date pickers, and
' prefills a note that contrasts the old and new times and adds the customer's address data. On
' save it can send that note by SMS or open it as an e-mail in a MAPI popup. It then adds one row
' describing the move to the appointment database and copies the picker values into TerminALT. The
' caller must set TerminALT and TerminNEU before the form loads. The private helpers turn
' personnel numbers into address short codes and then into mobile or e-mail contact rows.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

<CLSCompliant(False)> _
Public Class frmTerminverschieben
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region " Windows Form Designer generated code "

#End Region

#Region "Klassenvariablen"
    ''' <summary>
    ''' Holds the target times, address, type and description. Load reads it without a Nothing
    ''' check, so it must be assigned before the form is shown.
    ''' </summary>
    Public TerminNEU As clsTermin
    ''' <summary>
    ''' On entry only its TerminID is used. Load replaces it with the stored record, whose oUsers
    ''' supply the recipients on save. Save then overwrites its TerminVon and TerminBis with the
    ''' picker values, so the caller can read the new times after the form closes.
    ''' </summary>
    Public TerminALT As clsTermin
    ''' <summary>
    ''' Load sets this to four months before today. LastDate is three months after that. For
    ''' example, on 15 June, Firstdate is 15 February and LastDate is 15 May.
    ''' </summary>
    Public Firstdate As Date
    Public LastDate As Date
    Dim bactiv As Boolean = False
#End Region

#Region "Form Load"

    Private Sub frmTerminverschieben_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps the form hidden until the lookup succeeds, so an appointment that cannot be found
        ' never shows an empty dialog.
        Me.Visible = False

        Dim dtbis As Date
        Dim dtvon As Date
        dtbis = TerminNEU.TerminBis
        dtvon = TerminNEU.TerminVon
        Dim temptermin As New clsTermin
        Dim temptermine As New clsTermine

        'Terminzeitraum festlegen
        Firstdate = Date.Today.AddMonths(-4)
        LastDate = Firstdate.AddMonths(3)

        ' The collection must be initialised with the application path and login before Find can
        ' query anything.
        temptermine.Init(AppPath, LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
        ' The search template carries only the old appointment's ID; the caller's other values
        ' play no part in the lookup.
        temptermin.TerminID = TerminALT.TerminID
        Try
            ' Widening the window by 150 years each way makes the date filter practically open.
            ' With the June example the range runs from February 1875 to May 2175. If this
            ' overload throws, the catch retries with the template alone.
            temptermine.Find(temptermin, "", "", "", "", Firstdate.AddYears(-150), LastDate.AddYears(150))
        Catch
            temptermine.Find(temptermin)
        End Try

        ' Exit Sub is needed because calling Close from inside Load does not stop the rest of this
        ' handler from running.
        If Not (temptermine.Count > 0) Then
            MsgBox("Der Termin wurde nicht gefunden")
            temptermine.Dispose()

            temptermine = Nothing
            temptermin = Nothing
            Me.Close()
            Exit Sub
        Else
            ' From here on TerminALT is the stored record, not the object the caller passed in.
            TerminALT = temptermine(0)
            ' A DateTimePicker throws when Value lies outside its MinDate and MaxDate range. In
            ' that case both pickers are blanked instead of aborting the load.
            Try
                Me.DateTimePickerStart.Value = TerminNEU.TerminVon
                Me.DateTimePickerEnd.Value = TerminNEU.TerminBis
            Catch
                Me.DateTimePickerStart.Text = ""
                Me.DateTimePickerEnd.Text = ""
            End Try
            Me.Visible = True
        End If

        Dim oAdrSrv As New clsNETAdrSrv()
        Dim PersList As New Adressen(oAdrSrv)
        oAdrSrv.Init(AppPath, LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
        Dim sNotePerson As String = ""

        Dim lstAdresse As New Adressen()
        lstAdresse.AdressServer = oAdrSrv
        ' Looks up the customer by TerminNEU.Adresse, treated as a full address number.
        lstAdresse.Find(TerminNEU.Adresse, Adressen.enuAddressRange.AdrNrGes)
        If lstAdresse.Count > 0 Then
            ' Builds "name;street;city;phone;mobile" followed by a dash line. The block is later
            ' placed between the type number and the description in the note.
            sNotePerson = lstAdresse(0).Name & ";" & lstAdresse(0).Strasse & ";" & lstAdresse(0).Ort(0).Ort & ";" & lstAdresse(0).HauptTelefon(0).Kontakt & ";" & lstAdresse(0).HauptMobil(0).Kontakt & vbCrLf & "-" & vbCrLf
        End If

        ' A time-only midnight value converts to "00:00:00", which is read as "no previous time".
        ' In that case the note says no appointment had been agreed instead of showing the old
        ' range.
        If CStr(TerminALT.TerminVon) <> "00:00:00" Then
            sNotePerson = "Achtung Terminverschiebung Mobiler Auftrag:" & "(" & BenutzerID & ")" & vbCrLf & "Bisher: " & TerminALT.TerminVon & " Bis " & TerminALT.TerminBis & vbCrLf & "Neu: " & TerminNEU.TerminVon & " Bis " & TerminNEU.TerminBis & vbCrLf & Trim(TerminNEU.TypNr) & vbCrLf & "-" & vbCrLf & sNotePerson & TerminNEU.Beschreibung
        Else
            sNotePerson = "Achtung Terminverschiebung Mobiler Auftrag:" & "(" & BenutzerID & ")" & vbCrLf & "Bisher: " & "kein Termin vereinbart" & vbCrLf & "Neu: " & TerminNEU.TerminVon & " Bis " & TerminNEU.TerminBis & vbCrLf & Trim(TerminNEU.TypNr) & vbCrLf & "-" & vbCrLf & sNotePerson & TerminNEU.Beschreibung
        End If
        ' The user can edit this text before saving. It becomes the SMS text, the e-mail body and
        ' the Beschreibung column of the saved row.
        Me.txtInterneBemerkung.Text = sNotePerson

        temptermine.Dispose()
        temptermine = Nothing
        temptermin = Nothing
    End Sub

#End Region

#Region "Events"

    Private Sub jsccStartDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Visible Then : Exit Sub
        ElseIf bactiv = True Then : Exit Sub
        End If
    End Sub
    Private Sub jsccEndDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Visible Then : Exit Sub
        ElseIf bactiv = True Then : Exit Sub
        End If
    End Sub
    Private Sub jsccStartTime_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Visible Then : Exit Sub
        ElseIf bactiv = True Then : Exit Sub
        End If
    End Sub

    Private Sub jsccEndTime_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Visible Then : Exit Sub
        ElseIf bactiv = True Then : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Notification runs before the database write. Any early Exit Sub in the SMS or e-mail branch
    ''' leaves the appointment unsaved and the form open.
    ''' </summary>
    Private Sub bnnetspeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnnetspeichern.Click
        If rdbSMS.Checked Then
            Dim sPersNr As String = ""
            Dim sPersName As String = ""
            If Not TerminALT.oUsers Is Nothing Then
                For i As Integer = 0 To TerminALT.oUsers.Count - 1
                    ' The first user seeds both strings. Because sPersName is never empty after
                    ' that, every later user takes the Else branch and is appended after "; ".
                    If sPersNr = "" Or sPersName = "" Then
                        sPersNr = TerminALT.oUsers(i).PersNr
                        Dim listMobilNummern As New ArrayList
                        listMobilNummern = getMonteurHandynrByPersonalNr(TerminALT.oUsers(i).PersNr)

                        If listMobilNummern.Count > 0 Then
                            Dim oKontakt As New Kontakt
                            oKontakt = listMobilNummern.Item(0)

                            ' The " Mobil: " marker is what the count further down looks for, so
                            ' users without a mobile number add their name and number only.
                            sPersName = TerminALT.oUsers(i).PersName & " (" & TerminALT.oUsers(i).PersNr & ")" & " Mobil: " & oKontakt.TelNrN
                            oKontakt = Nothing
                            listMobilNummern = Nothing
                        Else
                            sPersName = TerminALT.oUsers(i).PersName & " (" & TerminALT.oUsers(i).PersNr & ")"
                        End If
                    Else
                        sPersNr &= "; " & TerminALT.oUsers(i).PersNr
                        Dim listMobilNummern As New ArrayList
                        listMobilNummern = getMonteurHandynrByPersonalNr(TerminALT.oUsers(i).PersNr)

                        If listMobilNummern.Count > 0 Then
                            Dim oKontakt As New Kontakt
                            oKontakt = listMobilNummern.Item(0)

                            sPersName &= "; " & TerminALT.oUsers(i).PersName & " (" & TerminALT.oUsers(i).PersNr & ")" & " Mobil: " & oKontakt.TelNrN
                            oKontakt = Nothing
                            listMobilNummern = Nothing
                        Else
                            sPersName &= "; " & TerminALT.oUsers(i).PersName & " (" & TerminALT.oUsers(i).PersNr & ")"
                        End If
                    End If
                Next
            End If

            Dim iMobilnr As Integer = 0
            ' Counts the segments that carry a mobile number. For example, "A (1) Mobil: x; B (2)"
            ' splits into two segments and gives 1.
            Dim Arraysplit() As String = sPersName.Split(";")
            For i As Integer = 0 To Arraysplit.Length - 1

                If Arraysplit(i).Contains("Mobil") = True Then
                    iMobilnr = iMobilnr + 1
                End If
            Next

            ' If no assigned user has a mobile number, the save is aborted, not just the SMS.
            If iMobilnr = 0 Then
                MsgBox("Der Auftrag kann nicht per SMS versendet werden, da keinem Monteur eine Mobilfunknummer zugeordnet ist! Bitte holen Sie dies im Personalstamm nach!", MsgBoxStyle.Information, "SMS-Versand")
                Exit Sub
            Else
                Dim Sms As New clsSMS
                Sms.Init(AppPath, LoginInfo, clsBnNETInit.EigeneGrundDaten)

                Dim replyTo As String = ""
                Dim recipients As String = sPersName
                Dim subject As String = txtInterneBemerkung.Text

                If Not Me.chkZeitpunkt.Checked Then
                    ' The SMS service receives the personnel numbers joined by "; ", not the names
                    ' or numbers built above. A False result ends the save without writing to the
                    ' database.
                    If Sms.SendSMS(True, subject, sPersNr, "") = False Then
                        Sms.Dispose()
                        Exit Sub
                    End If
                Else
                    ' With chkZeitpunkt set, the send time is passed as an option string built
                    ' from the text of DateTimePickerAbw.
                    If Sms.SendSMS(True, subject, sPersNr, "SENDEZEITPUNKT=" & Me.DateTimePickerAbw.Text) = False Then
                        Sms.Dispose()
                        Exit Sub
                    End If
                End If

                Sms.Dispose()
                Sms = Nothing
            End If
        End If

        If rdbEMail.Checked Then
            Dim sPersNr As String = ""
            Dim sPersName As String = ""
            If Not TerminALT.oUsers Is Nothing Then
                For i As Integer = 0 To TerminALT.oUsers.Count - 1
                    If sPersNr = "" Or sPersName = "" Then
                        sPersNr = TerminALT.oUsers(i).PersNr
                        Dim listEmail As New ArrayList
                        listEmail = getMonteurEMailByPersonalNr(TerminALT.oUsers(i).PersNr)

                        If listEmail.Count > 0 Then
                            Dim oKontakt As New Kontakt
                            oKontakt = listEmail.Item(0)

                            ' When an e-mail contact exists, only the address itself goes into the
                            ' list. Otherwise name and number are added, and these are not counted
                            ' below because they contain no "@".
                            sPersName = oKontakt.Kontakt
                            oKontakt = Nothing
                            listEmail = Nothing
                        Else
                            sPersName = TerminALT.oUsers(i).PersName & " (" & TerminALT.oUsers(i).PersNr & ")"
                        End If
                    Else
                        sPersNr &= "; " & TerminALT.oUsers(i).PersNr
                        Dim listEmail As New ArrayList
                        listEmail = getMonteurEMailByPersonalNr(TerminALT.oUsers(i).PersNr)

                        If listEmail.Count > 0 Then
                            Dim oKontakt As New Kontakt
                            oKontakt = listEmail.Item(0)

                            sPersName &= "; " & oKontakt.Kontakt
                            oKontakt = Nothing
                            listEmail = Nothing
                        Else
                            sPersName &= "; " & TerminALT.oUsers(i).PersName & " (" & TerminALT.oUsers(i).PersNr & ")"
                        End If
                    End If
                Next
            End If

            Dim iMobilnr As Integer = 0
            Dim Arraysplit() As String = sPersName.Split(";")
            For i As Integer = 0 To Arraysplit.Length - 1

                If Arraysplit(i).Contains("@") = True Then
                    iMobilnr = iMobilnr + 1
                End If
            Next

            ' As in the SMS branch, having no address for anyone aborts the whole save.
            If iMobilnr = 0 Then
                MsgBox("Der Auftrag kann nicht per E-Mail versendet werden, da keinem Monteur eine E_Mailadresse zugeordnet ist! Bitte holen Sie dies im Personalstamm nach!", MsgBoxStyle.Information, "E-Mail-Versand")
                Exit Sub
            Else
                Dim replyTo As String = ""
                Dim recipients As String = sPersName
                Dim subject As String = txtInterneBemerkung.Text
                Dim MAPI As New SendFileTo.MAPI

                ' The whole "; "-separated string is handed over as one recipient entry. A fixed
                ' placeholder address is used only when the string is empty.
                If recipients <> "" Then
                    MAPI.AddRecipientTo(recipients)
                Else : MAPI.AddRecipientTo("Empfänger@Email.de")
                End If
                ' Opens the mail client's compose window with the note as body. Whether the user
                ' actually sends it is not checked before the database write.
                MAPI.SendMailPopup("Terminverschiebung mobiler Monteur", subject)
            End If
        End If


        'Speichern in SyncFile
        Dim rs As New clsConnRS
        Dim sqlStr As String
        ' The query opens the table by the old appointment ID. The code below always appends a new
        ' row instead of changing a matching one.
        sqlStr = "Select * FROM MontStrgTerminVerschiebungMM WHERE fkTerminID = " & TerminALT.TerminID & ";"

        Dim db As New clsConnDB
        Dim ret As Short
        Dim sFile As String

        Using DBPath As New DBConnect
            DBPath.Init(AppPath, LoginInfo, clsBnNETInit.EigeneGrundDaten)
            ' The appointment database path comes from a DBConnect instance that the Using block
            ' disposes straight away.
            sFile = DBPath.GetDBPfad(DBArten.FMTermin)
        End Using

        Try
            ' A failure to open is only logged, and execution continues to the recordset calls
            ' below.
            db.OpenDatabase(sFile, ret)
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (Save) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try

        rs.Database = db
        rs.SQL(sqlStr, "save", ret)

        Try
            ' After AddNew the create fields are still empty, so the guards below fill Createuser
            ' and Createdate for the new row.
            rs.AddNew()
            rs.Edit()

            rs.Field("fkterminID") = TerminNEU.TerminID
            If rs.Field("Createuser") = "" And Not BenutzerID Is Nothing Then rs.Field("Createuser") = BenutzerID
            If rs.Field("Createdate") = "" Then rs.Field("Createdate") = Date.Now

            ' A missing user ID is stored as an empty string, not as a null.
            If BenutzerID = Nothing Then
                rs.Field("Edituser") = ""
            Else
                rs.Field("Edituser") = BenutzerID
            End If
            rs.Field("Editdate") = Date.Now
            ' The old times must be recorded before TerminALT is overwritten a few lines further
            ' down.
            rs.Field("TerminVonAlt") = TerminALT.TerminVon
            rs.Field("TerminBisAlt") = TerminALT.TerminBis

            rs.Field("TerminVonNeu") = DateTimePickerStart.Value
            rs.Field("TerminBisNeu") = DateTimePickerEnd.Value
            ' Updates the in-memory appointment as well, so the caller sees the moved times. The
            ' stored appointment is not written here, only the move record.
            TerminALT.TerminVon = DateTimePickerStart.Value
            TerminALT.TerminBis = DateTimePickerEnd.Value
            rs.Field("Beschreibung") = txtInterneBemerkung.Text

            ' New move records always start with MMSync 0.
            rs.Field("MMSync") = 0
            rs.Update()

            rs = Nothing
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern der Terminverschiebung [frmTerminverschieben]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            ' On failure the form stays open. The Finally block still closes and disposes the
            ' connection.
            Exit Sub
        Finally
            db.CloseDatabase()
            db.Dispose()
        End Try

        ' Reached only after a successful write.
        Me.Close()
    End Sub

#End Region

#Region "Daten in DB schreiben"

    ''' <summary>
    ''' Accepts one or more personnel numbers separated by ";". Each number is resolved to an
    ''' address short code, and that code's mobile contacts are collected. Numbers without a short
    ''' code add nothing, so an empty list means no usable mobile entry was found.
    ''' </summary>
    Private Function getMonteurHandynrByPersonalNr(ByVal PersonalNr As String) As ArrayList
        getMonteurHandynrByPersonalNr = New ArrayList

        Dim listPersonalnr As String() = PersonalNr.Split(";")

        For Each sPersNr As String In listPersonalnr
            Dim sPersAdrKrzl As String = getAdrKrzlByPersonalNr(sPersNr)

            If Not sPersAdrKrzl = "" Then
                Dim listKontakteOneAdress As New ArrayList

                listKontakteOneAdress = getHandyKontakteByAdrKrzl(sPersAdrKrzl)

                For Each oKontakt As Kontakt In listKontakteOneAdress
                    getMonteurHandynrByPersonalNr.Add(oKontakt)
                Next
            End If
        Next
    End Function

    ''' <summary>
    ''' Same flow as the mobile lookup, but it collects e-mail contact rows for each resolved short
    ''' code.
    ''' </summary>
    Private Function getMonteurEMailByPersonalNr(ByVal PersonalNr As String) As ArrayList
        getMonteurEMailByPersonalNr = New ArrayList

        Dim listPersonalnr As String() = PersonalNr.Split(";")

        For Each sPersNr As String In listPersonalnr
            Dim sPersAdrKrzl As String = getAdrKrzlByPersonalNr(sPersNr)

            If Not sPersAdrKrzl = "" Then
                Dim listKontakteOneAdress As New ArrayList

                listKontakteOneAdress = getEMailKontakteByAdrKrzl(sPersAdrKrzl)

                For Each oKontakt As Kontakt In listKontakteOneAdress
                    getMonteurEMailByPersonalNr.Add(oKontakt)
                Next
            End If
        Next
    End Function

    ''' <summary>
    ''' Opens the master database read-only and reads AdrKuerzel from Personal. The input is trimmed
    ''' and must parse as a Long; for example " 17 " becomes 17, while "A17" skips the query. Every
    ''' failure, including exceptions, yields an empty string.
    ''' </summary>
    Private Function getAdrKrzlByPersonalNr(ByVal PersonalNr As String) As String
        getAdrKrzlByPersonalNr = ""

        Dim iRetVal As Short = 0
        Dim bReadOnly As Boolean = True
        Dim sDbPath As String = ""
        Dim sPasswort As String = ""
        Dim sSql As String = ""

        Dim db As New clsConnDB
        Dim rs As New clsConnRS

        Try
            Dim sPfad As String
            Using oDBConnect As New DBConnect
                oDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                sPfad = oDBConnect.GetDBPfad(DBArten.Stamm)
            End Using

            db.OpenDatabase(sPfad, iRetVal, bReadOnly, sPasswort, sDbPath)

            rs.Database = db
            Dim lPersonalNr As Long
            ' Embedding the parsed Long instead of the raw text means only digits reach the SQL
            ' string.
            If Long.TryParse(PersonalNr.Trim(), lPersonalNr) Then
                sSql = "SELECT Personal.Name, Personal.AdrKuerzel FROM Personal WHERE (Personal.PersonalNr = " & lPersonalNr.ToString & ");"
                rs.SQL(sSql, "KuerzelZuMonteur", iRetVal)

                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    If Not rs.Field("AdrKuerzel") Is DBNull.Value Then
                        getAdrKrzlByPersonalNr = CStr(rs.Field("AdrKuerzel"))
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
            db.CloseDatabase()
        End Try
    End Function

    ''' <summary>
    ''' Returns every adrKontakte row for the short code whose KontaktArt is 4, each tagged as
    ''' Mobil. Single quotes in the code are doubled before it is inlined. An exception is
    ''' swallowed, and the rows read up to that point are returned.
    ''' </summary>
    Private Function getHandyKontakteByAdrKrzl(ByVal AdrKrzl As String) As ArrayList
        getHandyKontakteByAdrKrzl = New ArrayList

        Dim iRetVal As Short = 0
        Dim bReadOnly As Boolean = False
        Dim sDbPath As String = ""
        Dim sPasswort As String = ""
        Dim sSql As String = ""

        Dim db As New clsConnDB
        Dim rs As New clsConnRS

        Try
            Dim sPfad As String
            Using oDBConnect As New DBConnect
                oDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                sPfad = oDBConnect.GetDBPfad(DBArten.Adressverwaltung)
            End Using

            db.OpenDatabase(sPfad, iRetVal, bReadOnly, sPasswort, sDbPath)

            rs.Database = db
            sSql = "SELECT adrKontakte.KontaktID, adrKontakte.AdrNrGes, adrKontakte.KontaktArt, adrKontakte.Kontakt, adrKontakte.KontaktName, adrKontakte.Bemerkung, adrKontakte.TelNrN " & _
                    "FROM adrKontakte WHERE adrKontakte.AdrNrGes = '" & Replace(AdrKrzl, "'", "''") & "' AND adrKontakte.KontaktArt = 4;"
            rs.SQL(sSql, "KontakteFromDB", iRetVal)
            ' The cursor is placed on the first row before the EOF loop. Null columns leave the
            ' corresponding Kontakt property at its default.
            rs.MoveFirst()

            While Not rs.EOF
                Dim tempKontakt As New Kontakt
                If Not rs.Field("KontaktID") Is DBNull.Value Then tempKontakt.KontaktID = Integer.Parse(rs.Field("KontaktID").ToString)
                If Not rs.Field("AdrNrGes") Is DBNull.Value Then tempKontakt.AdrNrGes = rs.Field("AdrNrGes").ToString
                tempKontakt.KontaktArt = Kontakt.enuKontaktArt.Mobil
                If Not rs.Field("Kontakt") Is DBNull.Value Then tempKontakt.Kontakt = rs.Field("Kontakt").ToString
                If Not rs.Field("KontaktName") Is DBNull.Value Then tempKontakt.Name = rs.Field("KontaktName").ToString
                If Not rs.Field("Bemerkung") Is DBNull.Value Then tempKontakt.Bemerkung = rs.Field("Bemerkung").ToString
                If Not rs.Field("TelNrN") Is DBNull.Value Then tempKontakt.TelNrN = rs.Field("TelNrN").ToString

                getHandyKontakteByAdrKrzl.Add(tempKontakt)

                rs.MoveNext()
            End While

        Catch ex As Exception
        Finally
            db.CloseDatabase()
        End Try
    End Function

    ''' <summary>
    ''' Same query and mapping as the mobile lookup, but filtered on KontaktArt 2 and tagged as
    ''' Mail.
    ''' </summary>
    Private Function getEMailKontakteByAdrKrzl(ByVal AdrKrzl As String) As ArrayList
        getEMailKontakteByAdrKrzl = New ArrayList

        Dim iRetVal As Short = 0
        Dim bReadOnly As Boolean = False
        Dim sDbPath As String = ""
        Dim sPasswort As String = ""
        Dim sSql As String = ""

        Dim db As New clsConnDB
        Dim rs As New clsConnRS

        Try
            Dim sPfad As String
            Using oDBConnect As New DBConnect
                oDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                sPfad = oDBConnect.GetDBPfad(DBArten.Adressverwaltung)
            End Using

            db.OpenDatabase(sPfad, iRetVal, bReadOnly, sPasswort, sDbPath)

            rs.Database = db

            sSql = "SELECT adrKontakte.KontaktID, adrKontakte.AdrNrGes, adrKontakte.KontaktArt, adrKontakte.Kontakt, adrKontakte.KontaktName, adrKontakte.Bemerkung, adrKontakte.TelNrN " & _
                    "FROM adrKontakte WHERE adrKontakte.AdrNrGes = '" & Replace(AdrKrzl, "'", "''") & "' AND adrKontakte.KontaktArt = 2;"

            rs.SQL(sSql, "KontakteFromDB", iRetVal)
            rs.MoveFirst()

            While Not rs.EOF
                Dim tempKontakt As New Kontakt
                If Not rs.Field("KontaktID") Is DBNull.Value Then tempKontakt.KontaktID = Integer.Parse(rs.Field("KontaktID").ToString)
                If Not rs.Field("AdrNrGes") Is DBNull.Value Then tempKontakt.AdrNrGes = rs.Field("AdrNrGes").ToString
                tempKontakt.KontaktArt = Kontakt.enuKontaktArt.Mail
                If Not rs.Field("Kontakt") Is DBNull.Value Then tempKontakt.Kontakt = rs.Field("Kontakt").ToString
                If Not rs.Field("KontaktName") Is DBNull.Value Then tempKontakt.Name = rs.Field("KontaktName").ToString
                If Not rs.Field("Bemerkung") Is DBNull.Value Then tempKontakt.Bemerkung = rs.Field("Bemerkung").ToString
                If Not rs.Field("TelNrN") Is DBNull.Value Then tempKontakt.TelNrN = rs.Field("TelNrN").ToString

                getEMailKontakteByAdrKrzl.Add(tempKontakt)

                rs.MoveNext()
            End While

        Catch ex As Exception

        Finally
            db.CloseDatabase()
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Closes without notifying anyone or writing anything, so TerminALT keeps the stored times.
    ''' </summary>
    Private Sub bnnetschliessen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnnetschliessen.Click
        Me.Close()
    End Sub

    Private Sub bnnetHilfe_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

End Class
