' Computes the scheduled working hours an employee owes between two points in time, from a weekly
' schedule of up to three time blocks per weekday, less the breaks between blocks and holiday
' hours. Each public entry point opens the personal database, finds the employee, picks the
' schedule ID (a PersonalBewertung entry valid at the start time, else the employee's
' fkRegelarbeitszeit), loads that schedule row into _rsRegelAz and closes the connection again
' before returning. The five-argument ermittleRAZ adds up whole days through diff_rechnen, with
' only the first day cut at the start time. The six-argument overload goes through diff_rechnen2,
' which gives partial first and last days to ZeitraumNurEinTag. Every helper reads block times
' through StartEndeZeitFeststellen as "HH:MM" text, with "00:00" marking an unused block, so they
' only work after a public method has loaded the schedule row.
Imports System.Windows.Forms
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETDbConn

''' <summary>
''' Calls on one instance share the connection, the three recordsets and the requested-start fields,
''' so two calculations on the same instance must not overlap.
''' </summary>
Public Class clsSollRAZermitteln : Implements IDisposable

    ''' <summary>
    ''' Opened lazily by db_personal_oeffnen and shared by the three recordsets; each public method
    ''' closes it and sets it to Nothing on its return paths, so the next call opens a fresh
    ''' connection.
    ''' </summary>
    Private _dbPers As clsConnDB
    ''' <summary>
    ''' Holds the employee row used only to read fkRegelarbeitszeit.
    ''' </summary>
    Private _rsPers As clsConnRS
    ''' <summary>
    ''' Holds the one schedule row selected by ID; StartEndeZeitFeststellen reads all block times
    ''' from its current row during the whole calculation.
    ''' </summary>
    Private _rsRegelAz As clsConnRS
    ''' <summary>
    ''' Requeried once per counted day by CheckeObWoTagIstFeiertag.
    ''' </summary>
    Private _rsFeierTage As clsConnRS

    ''' <summary>
    ''' Set by the Init overloads that take a clsBnNETInit object.
    ''' </summary>
    Private _mOInit As clsBnNETInit

    ''' <summary>
    ''' Requested start time for TagesStundenBerechnung; it is reset to 0 once used.
    ''' </summary>
    Private _globalStartStd As Integer = 0
    Private _globalStartMin As Integer = 0

    ''' <summary>
    ''' Whole-day calculation. Returns the hours in rueckgabeStunden and the same number as the
    ''' string result, or -1 (employee not found), -2 (no schedule ID) or -3 (schedule row missing)
    ''' together with a German message in rueckgabeFehlerMeldung.
    ''' </summary>
    Public Function ermittleRAZ(vonZeit As Date, bisZeit As Date, iMonteur As Integer, ByRef rueckgabeStunden As Single, ByRef rueckgabeFehlerMeldung As String) As String

        Dim iRC As Short
        Dim sSql As String
        Dim iRAZid As Integer
        Dim siDiff As Single
        Dim sHolStatus As String
        Dim dtVonZeit As Date

        ' An end of 23:59:00 is turned into 23:59:33, the marker that the six-argument overload
        ' and ZeitraumNurEinTag read as the end of the day. The text carries "PM", so whether
        ' Date.Parse accepts it depends on the current culture; if parsing fails, the exception is
        ' swallowed and bisZeit stays as passed.
        If bisZeit.Hour = 23 And bisZeit.Minute = 59 And bisZeit.Second = 0 Then
            Dim sConTmpDatum = bisZeit.Date.Year & "-" & bisZeit.Date.Month & "-" & bisZeit.Date.Day & " 23:59:33 PM"
            Try
                Dim dtBis = Date.Parse(sConTmpDatum)
                bisZeit = dtBis
            Catch
            End Try

        End If

        rueckgabeFehlerMeldung = ""
        ' Creates the connection and recordsets unless _dbPers is already set.
        db_personal_oeffnen()

        sSql = "SELECT PersonalNr, fkRegelarbeitszeit FROM Personal WHERE PersonalNr = " & iMonteur
        Call _rsPers.SQL(sSql, "Personal", iRC, 0)
        If _rsPers.RecordCount < 1 Then
            rueckgabeFehlerMeldung = "Angeforderter Monteur <" & iMonteur & "> ist nicht existent !"
            rueckgabeStunden = -1
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return rueckgabeStunden
        End If

        ' Val turns an empty or non-numeric field into 0, which then fails the check below unless
        ' the PersonalBewertung history supplies an ID.
        iRAZid = Val(_rsPers.Field("fkRegelarbeitszeit"))
        Dim iTabRaz As Integer = 0
        dtVonZeit = vonZeit
        ' A schedule from PersonalBewertung valid at vonZeit overrides the employee's fixed
        ' assignment. The override happens only on "OK"; without a valid entry the fixed
        ' assignment stays.
        sHolStatus = holeAktuRazID(iMonteur, dtVonZeit, iTabRaz)
        If sHolStatus = "OK" Then iRAZid = iTabRaz

        If iRAZid < 1 Then
            rueckgabeFehlerMeldung = "Angefordertem Monteur <" & iMonteur & "> ist keine Regelarbeitszeit zugeordnet, daher ist keine Berechnung möglich !"
            rueckgabeStunden = -2
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return rueckgabeStunden
        End If

        ' Regelarbeitszeiten aus Datenbank lesen
        sSql = "SELECT * FROM RegelArbeitsZeit WHERE [ID] = " & iRAZid
        ' The schedule row must stay loaded until diff_rechnen finishes, because every day's block
        ' times are read from it.
        Call _rsRegelAz.SQL(sSql, "ArbeitsZeit", iRC, 0)

        If _rsRegelAz.RecordCount < 1 Then
            rueckgabeFehlerMeldung = "Zum Monteur zugeordnete Arbeitszeitgruppe <" & iRAZid & "> ist nicht existent !"
            rueckgabeStunden = -3
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return rueckgabeStunden
        End If

        ' A bisZeit before vonZeit leaves the day loop unrun, so the result is 0.
        diff_rechnen(vonZeit, bisZeit, siDiff)

        rueckgabeStunden = siDiff
        _dbPers.CloseDatabase()
        _dbPers = Nothing
        Return rueckgabeStunden

    End Function

    ''' <summary>
    ''' Partial-day calculation, returning the same values and error codes as the five-argument
    ''' overload. sParm equal to "SILENT" in any letter case mutes the error dialog if the database
    ''' cannot be opened.
    ''' </summary>
    Public Function ermittleRAZ(vonZeit As Date, bisZeit As Date, iMonteur As Integer, ByRef rueckgabeStunden As Single, ByRef rueckgabeFehlerMeldung As String, ByRef sParm As String) As String

        Dim iRC As Short
        Dim sSql As String
        Dim iRAZid As Integer
        Dim siDiff As Single
        Dim tspBisTmp As TimeSpan
        Dim sHolStatus As String
        Dim dtVonZeit As Date

        ' When start and end are equal and the caller already holds a positive value, that value
        ' is returned unchanged, with no database access and rueckgabeFehlerMeldung left as passed
        ' in.
        If vonZeit = bisZeit And rueckgabeStunden > 0 Then
            Return rueckgabeStunden
        End If

        rueckgabeFehlerMeldung = ""
        If bisZeit.Hour = 23 And bisZeit.Minute = 59 And bisZeit.Second = 0 Then
            Dim sConTmpDatum = bisZeit.Date.Year & "-" & bisZeit.Date.Month & "-" & bisZeit.Date.Day & " 23:59:33 PM"
            Try
                Dim dtBis = Date.Parse(sConTmpDatum)
                bisZeit = dtBis
            Catch
            End Try

        End If


        tspBisTmp = bisZeit.TimeOfDay()
        ' An end at 23:59:33, passed in or produced just above, is handed to the whole-day
        ' overload, whose result comes back through the ByRef parameters; that call opens the
        ' database without sParm.
        If tspBisTmp.Hours = 23 And tspBisTmp.Minutes = 59 And tspBisTmp.Seconds = 33 Then
            ermittleRAZ(vonZeit, bisZeit, iMonteur, rueckgabeStunden, rueckgabeFehlerMeldung)
            Return rueckgabeStunden
        End If

        ' The connection is opened only after the end-of-day case has been handed off, so _dbPers
        ' is still Nothing when the delegated call opens its own.
        db_personal_oeffnen(sParm)

        sSql = "SELECT PersonalNr, fkRegelarbeitszeit FROM Personal WHERE PersonalNr = " & iMonteur
        Call _rsPers.SQL(sSql, "Personal", iRC, 0)

        If _rsPers.RecordCount < 1 Then
            rueckgabeFehlerMeldung = "Angeforderter Monteur <" & iMonteur & "> ist nicht existent !"
            rueckgabeStunden = -1
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return rueckgabeStunden
        End If

        iRAZid = Val(_rsPers.Field("fkRegelarbeitszeit"))
        Dim iTabRaz As Integer = 0
        dtVonZeit = vonZeit
        sHolStatus = holeAktuRazID(iMonteur, dtVonZeit, iTabRaz)
        If sHolStatus = "OK" Then iRAZid = iTabRaz

        If iRAZid < 1 Then
            rueckgabeFehlerMeldung = "Angefordertem Monteur <" & iMonteur & "> ist keine Regelarbeitszeit zugeordnet, daher ist keine Berechnung möglich !"
            rueckgabeStunden = -2
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return rueckgabeStunden
        End If

        ' Regelarbeitszeiten aus Datenbank lesen
        sSql = "SELECT * FROM RegelArbeitsZeit WHERE [ID] = " & iRAZid
        Call _rsRegelAz.SQL(sSql, "ArbeitsZeit", iRC, 0)

        If _rsRegelAz.RecordCount < 1 Then
            rueckgabeFehlerMeldung = "Zum Monteur zugeordnete Arbeitszeitgruppe <" & iRAZid & "> ist nicht existent !"
            rueckgabeStunden = -3
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return rueckgabeStunden
        End If

        ' diff_rechnen2 adds each day's hours onto siDiff, so it must start at 0.
        siDiff = 0
        diff_rechnen2(vonZeit, bisZeit, siDiff)

        rueckgabeStunden = siDiff
        _dbPers.CloseDatabase()
        _dbPers = Nothing
        Return rueckgabeStunden

    End Function

    ''' <summary>
    ''' Adds the scheduled hours of each day from vonZeit to bisZeit and subtracts holiday hours day
    ''' by day. Only the first day is cut, at vonZeit's time, through the requested-start fields;
    ''' bisZeit's time of day cuts nothing and only decides which days are counted.
    ''' </summary>
    Private Sub diff_rechnen(vonZeit As Date, bisZeit As Date, ByRef siRueckgabeDiff As Single)

        Dim oTageszaehler As DayOfWeek
        Dim siTagesStunden As Single

        siRueckgabeDiff = 0
        Dim dtFuerTestDatum As Date = vonZeit
        ' The start time limits the first day inside TagesStundenBerechnung.
        _globalStartStd = vonZeit.Hour
        _globalStartMin = vonZeit.Minute

        ' dtFuerTestDatum keeps vonZeit's time of day, so a day counts when that time on it is not
        ' after bisZeit. Monday 08:00 to Wednesday 23:59:33 counts three days; Monday 08:00 to
        ' Wednesday 07:00 stops after Tuesday, because Wednesday 08:00 is later.
        Do Until dtFuerTestDatum > bisZeit

            oTageszaehler = dtFuerTestDatum.DayOfWeek
            ' With vonZeit at 10:00 and blocks 07:00-12:00 and 12:30-16:00, the first day gives 2
            ' + 3.5 = 5.5 hours instead of 8.5. A vonZeit at 00:00 leaves both fields at 0, so the
            ' first day counts whole.
            Call CheckeWoTag(oTageszaehler, siTagesStunden)
            ' The requested start only limits the first day.
            _globalStartStd = 0
            _globalStartMin = 0
            ' The holiday check must come after CheckeWoTag. It reduces that day's total, on the
            ' first day only from the requested start on.
            Call CheckeObWoTagIstFeiertag(dtFuerTestDatum, siTagesStunden, If(dtFuerTestDatum = vonZeit, vonZeit.Hour * 60 + vonZeit.Minute, 0))

            dtFuerTestDatum = dtFuerTestDatum.AddDays(1)
            siRueckgabeDiff = siRueckgabeDiff + siTagesStunden

        Loop

    End Sub

    ''' <summary>
    ''' Sums the hours day by day. A first day that does not start at block 1's start and a last day
    ''' that does not end at the last used block's end go to ZeitraumNurEinTag; every other day
    ''' counts as a whole scheduled day less holiday hours. A range within one date goes straight to
    ''' ZeitraumNurEinTag, and the result is added onto the caller's siRueckgabeDiff.
    ''' </summary>
    Private Sub diff_rechnen2(vonZeit As Date, bisZeit As Date, ByRef siRueckgabeDiff As Single)

        Dim bErrechneTeiltagFuerVonUrzeit As Boolean
        Dim bErrechneTeiltagFuerTisUhrzeit As Boolean
        Dim siTagesStundenVonZeitTeil As Single
        Dim dtRechenStartZeit As New Date
        Dim dtRechenStoppZeit As New Date
        Dim dtTempVonZeit As New Date
        Dim dtTempBisZeit As New Date
        Dim oTageszaehler As DayOfWeek
        Dim sRSvon1 = ""
        Dim sRSvon2 = ""
        Dim sRSvon3 = ""
        Dim sRSbis1 = ""
        Dim sRSbis2 = ""
        Dim sRSbis3 = ""

        Try
            ' A year before 1900, such as an unset Date in year 1, yields 0 hours.
            If vonZeit.Year < 1900 Or bisZeit.Year < 1900 Then
                ' Muss hier raus offensichtlich steht zur Eingabe nix zur Verfügung
                siRueckgabeDiff = 0
                Return
            End If
        Catch
            siRueckgabeDiff = 0
            Return
        End Try

        If vonZeit.Day = 0 Or vonZeit.Month = 0 Or vonZeit.Year = 0 Then
            siRueckgabeDiff = 0
            Return
        End If

        If bisZeit.Day = 0 Or bisZeit.Month = 0 Or bisZeit.Year = 0 Then
            siRueckgabeDiff = 0
            Return
        End If

        Try
            If vonZeit.Year < 1900 Or bisZeit.Year < 1900 Then
                ' Muss hier raus offensichtlich steht zur Eingabe nix zur Verfügung
                siRueckgabeDiff = 0
                Return
            End If
        Catch
            siRueckgabeDiff = 0
            Return
        End Try

        dtRechenStartZeit = vonZeit
        dtRechenStoppZeit = bisZeit

        ' Wenn der ZEITRAUM nur an einem einzigen Tag ist brauchen wir nicht in die Schleife...
        If vonZeit.Date = bisZeit.Date Then
            Call ZeitraumNurEinTag(vonZeit, bisZeit, siRueckgabeDiff)
            Return
        End If

        ' An end date before the start date gives 0.
        If vonZeit.Date > bisZeit.Date Then
            siRueckgabeDiff = 0
            Return
        End If

        ' Compares dates only, so each calendar date from start to end is visited once, whatever
        ' the times of day.
        Do Until dtRechenStartZeit.Date > dtRechenStoppZeit.Date

            oTageszaehler = dtRechenStartZeit.DayOfWeek
            ' The first- and last-day tests below need this weekday's block starts and ends.
            Call StartEndeZeitFeststellen(oTageszaehler, sRSvon1, sRSvon2, sRSvon3, sRSbis1, sRSbis2, sRSbis3)

            ' für den Anfangstag  der durch vorgegebene Uhrzeit begrenzt ist...
            '------------------------------------------------------------------------
            If dtRechenStartZeit.Date = vonZeit.Date Then
                ' At exactly block 1's start the first day is not cut and falls through to the
                ' whole-day count.
                Call UntersucheErstenTag(dtRechenStartZeit, sRSvon1, bErrechneTeiltagFuerVonUrzeit)

                If bErrechneTeiltagFuerVonUrzeit = True Then
                    dtTempBisZeit = vonZeit
                    ' The partial first day runs from vonZeit to the end of the last used block on
                    ' the same date. Example: blocks 07:00-12:00 and 12:30-16:00 with vonZeit
                    ' 09:00 give 09:00-16:00, 420 minutes less the 30-minute break, 6.5 hours.
                    Call BisTmpdatumZusammenstellen(dtTempBisZeit, sRSbis1, sRSbis2, sRSbis3)
                    Call ZeitraumNurEinTag(vonZeit, dtTempBisZeit, siTagesStundenVonZeitTeil)
                    ' Skips the whole-day calculation; ZeitraumNurEinTag takes off a holiday.
                    GoTo WeiterMitGanzemTag
                End If
            End If

            ' für den Endetag  der durch vorgegebene Uhrzeit begrenzt ist
            '------------------------------------------------------------------------
            If dtRechenStartZeit.Date = bisZeit.Date Then
                ' The last day counts whole only when bisZeit's time equals the last used block
                ' end; otherwise it runs from the first used block start to bisZeit. With the
                ' blocks above and bisZeit 16:00 the last day is a whole 8.5 hours, so Monday
                ' 09:00 to Tuesday 16:00 gives 6.5 + 8.5 = 15.
                Call UntersucheLetztenTag(dtRechenStoppZeit, sRSbis1, sRSbis2, sRSbis3, bErrechneTeiltagFuerTisUhrzeit)
                If bErrechneTeiltagFuerTisUhrzeit = True Then
                    dtTempVonZeit = bisZeit
                    ' When all three starts are "00:00", dtTempVonZeit stays at bisZeit and the
                    ' range has no length.
                    Call VonTmpdatumZusammenstellen(dtTempVonZeit, sRSvon1, sRSvon2, sRSvon3)
                    Call ZeitraumNurEinTag(dtTempVonZeit, bisZeit, siTagesStundenVonZeitTeil)
                    GoTo WeiterMitGanzemTag
                End If
            End If

            Call CheckeWoTag(oTageszaehler, siTagesStundenVonZeitTeil)
            ' Same order as in diff_rechnen. The partial first and last days get their holiday
            ' reduction in ZeitraumNurEinTag.
            Call CheckeObWoTagIstFeiertag(dtRechenStartZeit, siTagesStundenVonZeitTeil)

WeiterMitGanzemTag:
            ' Partial days jump to this point too, so their hours are added the same way as whole
            ' days.
            dtRechenStartZeit = dtRechenStartZeit.AddDays(1)
            siRueckgabeDiff = siRueckgabeDiff + siTagesStundenVonZeitTeil

        Loop

    End Sub

    ''' <summary>
    ''' Sets bErrechneEinzeln when the start time, formatted as zero-padded "HH:MM", differs from
    ''' block 1's start text.
    ''' </summary>
    Private Sub UntersucheErstenTag(dtRechenStartZeit As Date, sRSvon1 As String, ByRef bErrechneEinzeln As Boolean)

        bErrechneEinzeln = False

        Dim sVonZeit As String = Format(DatePart(DateInterval.Hour, dtRechenStartZeit), "00") & ":" & Format(DatePart(DateInterval.Minute, dtRechenStartZeit), "00")

        If sVonZeit <> sRSvon1 Then
            bErrechneEinzeln = True
        End If

    End Sub

    ''' <summary>
    ''' Leaves bErrechneEinzeln False only when the stop time equals the last used block end,
    ''' checking block 3, then 2, then 1 and deciding on the first that is not "00:00". With ends
    ''' 12:00, 16:00 and "00:00", a stop at 16:00 gives False and 15:00 gives True; with all ends
    ''' "00:00" it stays True.
    ''' </summary>
    Private Sub UntersucheLetztenTag(dtRechenStoppZeit As Date, sRSbis1 As String, sRSbis2 As String, sRSbis3 As String, ByRef bErrechneEinzeln As Boolean)

        bErrechneEinzeln = True

        Dim sBisZeit As String = Format(DatePart(DateInterval.Hour, dtRechenStoppZeit), "00") & ":" & Format(DatePart(DateInterval.Minute, dtRechenStoppZeit), "00")

        If sRSbis3 <> "00:00" Then
            If sBisZeit = sRSbis3 Then
                bErrechneEinzeln = False
                Return
            End If

            If sBisZeit <> sRSbis3 Then
                bErrechneEinzeln = True
                Return
            End If
        End If

        If sRSbis2 <> "00:00" Then
            If sBisZeit = sRSbis2 Then
                bErrechneEinzeln = False
                Return
            End If

            If sBisZeit <> sRSbis2 Then
                bErrechneEinzeln = True
                Return
            End If
        End If

        'Spätestens hier sind wir bei vorher keinesfalls bKomplettes Datum
        If sRSbis1 <> "00:00" Then
            If sBisZeit = sRSbis1 Then
                bErrechneEinzeln = False
                Return
            End If

            If sBisZeit <> sRSbis1 Then
                bErrechneEinzeln = True
            Else
            End If
        Else
        End If

    End Sub

    ''' <summary>
    ''' Replaces the time of the passed date with the first used block start, trying block 1, 2, 3.
    ''' The date and time are joined as text and converted back to Date through the current culture;
    ''' with all three starts at "00:00" the value is left as passed.
    ''' </summary>
    Private Sub VonTmpdatumZusammenstellen(ByRef dtTempBisZeit As Date, sRSvon1 As String, sRSvon2 As String, sRSvon3 As String)

        Dim dtVonHelp As Date

        ' TmpBisZeit wird als VONZEIT komplettiert
        If sRSvon1 <> "00:00" Then
            dtVonHelp = dtTempBisZeit.Date & " " & CDate(sRSvon1)
            dtTempBisZeit = dtVonHelp
            Return
        End If

        If sRSvon2 <> "00:00" Then
            dtVonHelp = dtTempBisZeit.Date & " " & CDate(sRSvon2)
            dtTempBisZeit = dtVonHelp
            Return
        End If

        If sRSvon3 <> "00:00" Then
            dtVonHelp = dtTempBisZeit.Date & " " & CDate(sRSvon3)
            dtTempBisZeit = dtVonHelp
            Return
        End If


    End Sub

    ''' <summary>
    ''' Replaces the time of the passed date with the last used block end, trying block 3, then 2,
    ''' then 1, by the same text round trip as the start version.
    ''' </summary>
    Private Sub BisTmpdatumZusammenstellen(ByRef dtTempBisZeit As Date, sRSbis1 As String, sRSbis2 As String, sRSbis3 As String)

        Dim dtBisHelp As Date

        ' TmpBisZeit wird als Endezeit komplettiert
        If sRSbis3 <> "00:00" Then
            dtBisHelp = dtTempBisZeit.Date & " " & CDate(sRSbis3)
            dtTempBisZeit = dtBisHelp
            Return
        End If

        If sRSbis2 <> "00:00" Then
            dtBisHelp = dtTempBisZeit.Date & " " & CDate(sRSbis2)
            dtTempBisZeit = dtBisHelp
            Return
        End If

        If sRSbis1 <> "00:00" Then
            dtBisHelp = dtTempBisZeit.Date & " " & CDate(sRSbis1)
            dtTempBisZeit = dtBisHelp
            Return
        End If

    End Sub

    ''' <summary>
    ''' Hours between von and bis on the weekday of vonZeit. Depending on the case, the range is
    ''' clipped to the schedule; breaks and a holiday are then subtracted.
    ''' </summary>
    Private Sub ZeitraumNurEinTag(vonZeit As Date, bisZeit As Date, ByRef siRueckgabeDiff As Single)

        Dim bErrechnungAußerhalb As Boolean
        Dim bVonZeitAufRazSetzen As Boolean
        Dim dtRechenStartZeit As Date
        Dim dtRechenStoppZeit As Date

        Dim temp As Single
        Dim dtTestDatum As New Date
        Dim oTageszaehler As DayOfWeek

        Dim sRSvon1 = ""
        Dim sRSvon2 = ""
        Dim sRSvon3 = ""
        Dim sRSbis1 = ""
        Dim sRSbis2 = ""
        Dim sRSbis3 = ""
        Dim siPauseMinuten As Single = 0
        Dim tspVonUhrzeit As TimeSpan
        Dim tspBisUhrzeit As TimeSpan
        Dim sBisUhrzeitRGZ As String = ""

        ' Sonderfall, Enduhrzeit = Ende des Tages
        Dim bDurchLaufAusnahme As Boolean = False

        If IsDBNull(vonZeit.Day) Then
            siRueckgabeDiff = 0
            Exit Sub
        End If

        If IsDBNull(vonZeit.Month) Then
            siRueckgabeDiff = 0
            Exit Sub
        End If

        If IsDBNull(vonZeit.Year) Then
            siRueckgabeDiff = 0
            Exit Sub
        End If

        If IsDBNull(bisZeit.Day) Then
            siRueckgabeDiff = 0
            Exit Sub
        End If

        If IsDBNull(bisZeit.Month) Then
            siRueckgabeDiff = 0
            Exit Sub
        End If

        If IsDBNull(bisZeit.Year) Then
            siRueckgabeDiff = 0
            Exit Sub
        End If

        If vonZeit.Day = 0 Or vonZeit.Month = 0 Or vonZeit.Year = 0 Then
            siRueckgabeDiff = 0
            Exit Sub
        End If

        If bisZeit.Day = 0 Or bisZeit.Month = 0 Or bisZeit.Year = 0 Then
            siRueckgabeDiff = 0
            Exit Sub
        End If


        ' Blocks and breaks are taken from vonZeit's weekday, so both times are expected on the
        ' same date. The break minutes come from the unclipped vonZeit and bisZeit.
        dtTestDatum = vonZeit
        dtRechenStartZeit = vonZeit
        dtRechenStoppZeit = bisZeit

        oTageszaehler = dtTestDatum.DayOfWeek

        ' Hol Raz für den Tag
        Call StartEndeZeitFeststellen(oTageszaehler, sRSvon1, sRSvon2, sRSvon3, sRSbis1, sRSbis2, sRSbis3)

        ' Hol die zu berechnende Pause in Minuten
        Call PauseZeitenFeststellen(siPauseMinuten, vonZeit, bisZeit, sRSvon1, sRSvon2, sRSvon3, sRSbis1, sRSbis2, sRSbis3)

        ' Liegen die angeforderten Stunden vor Beginn der Arbeitszeit, wird die reine Differenz zurückgegeben
        Dim rStartStd = dtRechenStartZeit.Hour
        Dim rEndeStd = dtRechenStoppZeit.Hour

        ' Only the hours are compared, so 05:00-06:59 against a 07:00 start counts as before it:
        ' 119 minutes give 1.98 hours, with no break and no holiday deduction.
        If Not String.IsNullOrWhiteSpace(sRSvon1) Then
            Dim raStd = CInt(sRSvon1.Substring(0, 2))
            If rStartStd < raStd And rEndeStd < raStd Then
                temp = DateDiff(DateInterval.Minute, dtRechenStartZeit, dtRechenStoppZeit)
                siRueckgabeDiff = CSng(Math.Round(temp / 60, 2))
                Exit Sub
            End If
        End If


        tspVonUhrzeit = vonZeit.TimeOfDay
        tspBisUhrzeit = bisZeit.TimeOfDay

        ' 23:59:33 and a stop at 00:00:00 both mark an end at midnight. With this flag set, the
        ' stop later becomes 23:59 and one minute is added back.
        If tspBisUhrzeit.Hours = 23 And tspBisUhrzeit.Minutes = 59 And tspBisUhrzeit.Seconds = 33 Then
            bDurchLaufAusnahme = True
        End If

        If tspBisUhrzeit.Hours = 0 And tspBisUhrzeit.Minutes = 0 And tspBisUhrzeit.Seconds = 0 Then
            bDurchLaufAusnahme = True
            ' For a midnight stop only the time-of-day copy becomes 23:59:33, so the checks below
            ' treat it like the marker; dtRechenStoppZeit itself is set in the end-of-day branch.
            tspBisUhrzeit = CDate(vonZeit.Date & " " & "23:59:33 PM").TimeOfDay
        End If

        ' A start at 00:00 moves dtRechenStartZeit to block 1's start, with 07:00 taken when block
        ' 1 has none. The substitution changes the local sRSvon1 for all later checks. Zero-padded
        ' "HH:MM" text sorts like the times it shows, which is what the string comparisons rely
        ' on.
        If tspVonUhrzeit.Hours = 0 And tspVonUhrzeit.Minutes = 0 Then
            ' bei 0 übermittelter Stunden muß der StartTermin der Regelarbeitstermin sein
            ' Sollzeit darf nicht gleich NULL sein
            If sRSvon1 = "00:00" Then
                sRSvon1 = "07:00"
            End If
            Dim sVonPassed As String = Format(tspVonUhrzeit.Hours, "00") & ":" & Format(tspVonUhrzeit.Minutes, "00")
            If sVonPassed < sRSvon1 Then
                Call Date.TryParse(dtRechenStartZeit.ToShortDateString() & " " & sRSvon1, dtRechenStartZeit)
            End If
        End If

        ' For the same 00:00 start, a stop before block 1's end moves to that end, 12:00 when
        ' block 1 has none. Example: 00:00-10:00 with block 1 07:00-12:00 becomes 07:00-12:00, 300
        ' minutes with no break, 5 hours.
        If tspVonUhrzeit.Hours = 0 And tspVonUhrzeit.Minutes = 0 Then
            ' Sollzeit darf nicht gleich NULL sein
            If sRSbis1 = "00:00" Then
                sRSbis1 = "12:00"
            End If
            Dim sBisPassed As String = Format(tspBisUhrzeit.Hours, "00") & ":" & Format(tspBisUhrzeit.Minutes, "00")
            If sBisPassed < sRSbis1 Then
                Call Date.TryParse(dtRechenStoppZeit.ToShortDateString() & " " & sRSbis1, dtRechenStoppZeit)
            End If
        End If

        ' For an end-of-day range, CheckeVonzeitGroesserAlsBisRaz tells whether the start lies
        ' after a used block end; in that case the stop goes to 23:59 of the same day and the
        ' start stays as passed.
        If tspBisUhrzeit.Hours = 23 And tspBisUhrzeit.Minutes = 59 And tspBisUhrzeit.Seconds = 33 Or bDurchLaufAusnahme = True Then

            Call CheckeVonzeitGroesserAlsBisRaz(tspVonUhrzeit, sRSbis1, sRSbis2, sRSbis3, bErrechnungAußerhalb)

            If bErrechnungAußerhalb = True Then
                If bDurchLaufAusnahme = True Then
                    dtRechenStoppZeit = vonZeit.Date & " " & "23:59:00 PM"
                Else
                    If sRSbis3 <> "00:00" Then dtRechenStoppZeit = vonZeit.Date & " " & sRSbis3 & ":00 PM"
                    If sRSbis2 <> "00:00" Then dtRechenStoppZeit = vonZeit.Date & " " & sRSbis2 & ":00 PM"
                    If sRSbis1 <> "00:00" Then dtRechenStoppZeit = vonZeit.Date & " " & sRSbis1 & ":00 PM"
                End If
                GoTo WeiterRechnen
            Else
                ' Sollzeit darf nicht gleich NULL sein
                If sRSbis1 <> "" And sRSbis1 <> "00:00" Then sBisUhrzeitRGZ = sRSbis1
                If sRSbis2 <> "" And sRSbis2 <> "00:00" Then sBisUhrzeitRGZ = sRSbis2
                If sRSbis3 <> "" And sRSbis3 <> "00:00" Then sBisUhrzeitRGZ = sRSbis3
                Call Date.TryParse(vonZeit.Date.ToShortDateString() & " " & sBisUhrzeitRGZ.Trim, dtRechenStoppZeit)

                If sRSbis1 <> "" And sRSbis1 <> "00:00" Then dtRechenStoppZeit = vonZeit.Date & " " & sRSbis1
                If sRSbis2 <> "" And sRSbis2 <> "00:00" Then dtRechenStoppZeit = vonZeit.Date & " " & sRSbis2
                If sRSbis3 <> "" And sRSbis3 <> "00:00" Then dtRechenStoppZeit = vonZeit.Date & " " & sRSbis3
            End If
        End If

        If bVonZeitAufRazSetzen = True Then
            Dim sTestBisVergleichbar = Format(tspBisUhrzeit.Hours, "00") & ":" & Format(tspBisUhrzeit.Minutes, "00")
            If sTestBisVergleichbar > sRSvon1 Then
                Call Date.TryParse(dtRechenStartZeit.ToShortDateString() & " " & sRSvon1, dtRechenStartZeit)
            End If
        Else
            ' For an end at 23:59:33 the stop is set again: to 23:59 when bDurchLaufAusnahme is
            ' set, else to the earlier of bisZeit and the last used block end. The start becomes
            ' the later of vonZeit and the first used block start; block 1 is checked last, so its
            ' start wins when it is used.
            If tspBisUhrzeit.Hours = 23 And tspBisUhrzeit.Minutes = 59 And tspBisUhrzeit.Seconds = 33 Then
                Dim sTestVonVergleichbar = Format(DatePart(DateInterval.Hour, vonZeit), "00") & ":" & Format(DatePart(DateInterval.Minute, vonZeit), "00")
                Dim sTestBisVergleichbar = Format(DatePart(DateInterval.Hour, bisZeit), "00") & ":" & Format(DatePart(DateInterval.Minute, bisZeit), "00")


                If bDurchLaufAusnahme = True Then
                    dtRechenStoppZeit = vonZeit.Date & " " & "23:59:00 PM"
                Else
                    If sRSbis1 <> "" And sRSbis1 <> "00:00" Then
                        'Wir kürzen auf Regelbereich ab
                        If sTestBisVergleichbar > sRSbis1 Then
                            dtRechenStoppZeit = vonZeit.Date & " " & sRSbis1
                        Else
                            dtRechenStoppZeit = vonZeit.Date & " " & sTestBisVergleichbar
                        End If
                    End If
                    If sRSbis2 <> "" And sRSbis2 <> "00:00" Then
                        'Wir kürzen auf Regelbereich ab
                        If sTestBisVergleichbar > sRSbis2 Then
                            dtRechenStoppZeit = vonZeit.Date & " " & sRSbis2
                        Else
                            dtRechenStoppZeit = vonZeit.Date & " " & sTestBisVergleichbar
                        End If
                    End If
                    If sRSbis3 <> "" And sRSbis3 <> "00:00" Then
                        'Wir kürzen auf Regelbereich ab
                        If sTestBisVergleichbar > sRSbis3 Then
                            dtRechenStoppZeit = vonZeit.Date & " " & sRSbis3
                        Else
                            dtRechenStoppZeit = vonZeit.Date & " " & sTestBisVergleichbar
                        End If
                    End If
                End If

                If sRSvon3 <> "" And sRSvon3 <> "00:00" Then
                    'Wir kürzen auf Regelbereich ab
                    If sTestVonVergleichbar < sRSvon3 Then
                        dtRechenStartZeit = vonZeit.Date & " " & sRSvon3
                    Else
                        dtRechenStartZeit = vonZeit.Date & " " & sTestVonVergleichbar
                    End If
                End If
                If sRSvon2 <> "" And sRSvon2 <> "00:00" Then
                    'Wir kürzen auf Regelbereich ab
                    If sTestVonVergleichbar < sRSvon2 Then
                        dtRechenStartZeit = vonZeit.Date & " " & sRSvon2
                    Else
                        dtRechenStartZeit = vonZeit.Date & " " & sTestVonVergleichbar
                    End If
                End If
                If sRSvon1 <> "" And sRSvon1 <> "00:00" Then
                    'Wir kürzen auf Regelbereich ab
                    If sTestVonVergleichbar < sRSvon1 Then
                        dtRechenStartZeit = vonZeit.Date & " " & sRSvon1
                    Else
                        dtRechenStartZeit = vonZeit.Date & " " & sTestVonVergleichbar
                    End If
                End If
            End If
        End If
WeiterRechnen:

        ' Die Differenz in Minuten errechnen
        temp = DateDiff(DateInterval.Minute, dtRechenStartZeit, dtRechenStoppZeit)

        ' Pendant zum Splitten von ganzer Tag und zwei Teile des Tages
        If bDurchLaufAusnahme = True Then
            ' The added minute makes a stop at 23:59 count up to midnight: 18:00 to 23:59 is 359
            ' minutes, counted as 360.
            temp = temp + 1
        End If
        ' A stop before the start (a range outside the schedule's blocks) gives 0 hours.
        If temp < 0 Then
            siRueckgabeDiff = 0
            Exit Sub
        End If


        ' Umrechnen der Differenz von Minuten in Stunden
        siRueckgabeDiff = CSng(Math.Round((temp - siPauseMinuten) / 60, 2))

        ' A holiday takes off its part of the counted range.
        Dim iStartMinute As Integer = dtRechenStartZeit.Hour * 60 + dtRechenStartZeit.Minute
        ' The holiday is limited to the counted minutes, from the start minute to the start plus
        ' temp; for 09:00-16:00 that is 540 to 960. A holiday row from 13:00 to 18:00 then
        ' overlaps only block 2 from 13:00 to 16:00, 180 minutes, so 6.5 hours drop to 3.5.
        Call CheckeObWoTagIstFeiertag(vonZeit, siRueckgabeDiff, iStartMinute, iStartMinute + temp)

    End Sub


    ''' <summary>
    ''' Sets bGroesserJn when the time, as "HH:MM" text, is later than any used block end, trying
    ''' block 3, then 2, then 1. With ends 12:00 and 16:00, a time of 13:00 gives True through block
    ''' 1 even though it lies before 16:00.
    ''' </summary>
    Private Sub CheckeVonzeitGroesserAlsBisRaz(dVonUhrzeit As TimeSpan, sRSbis1 As String, sRSbis2 As String, sRSbis3 As String, ByRef bGroesserJn As Boolean)

        bGroesserJn = False

        Dim sBisVergleichbar = Format(dVonUhrzeit.Hours, "00") & ":" & Format(dVonUhrzeit.Minutes, "00")

        If sRSbis3 <> "00:00" And sBisVergleichbar > sRSbis3 Then
            bGroesserJn = True
            Return
        End If
        If sRSbis2 <> "00:00" And sBisVergleichbar > sRSbis2 Then
            bGroesserJn = True
            Return
        End If
        'Spätestens hier sind wir bei vorher keinesfalls bKomplettes Datum
        If sRSbis1 <> "00:00" And sBisVergleichbar > sRSbis1 Then
            bGroesserJn = True
            Return
        Else
        End If
    End Sub


    ''' <summary>
    ''' Sets bKleinerJn when the time, as "HH:MM" text, is earlier than any used block start, trying
    ''' block 1, then 2, then 3.
    ''' </summary>
    Private Sub CheckeVonzeitKleinerVonRaz(dBisUhrzeit As TimeSpan, sRSvon1 As String, sRSvon2 As String, sRSvon3 As String, ByRef bKleinerJn As Boolean)

        bKleinerJn = False

        Dim sBisVergleichbar = Format(dBisUhrzeit.Hours, "00") & ":" & Format(dBisUhrzeit.Minutes, "00")

        If sRSvon1 <> "00:00" And sBisVergleichbar < sRSvon1 Then
            bKleinerJn = True
            Return
        End If
        If sRSvon2 <> "00:00" And sBisVergleichbar < sRSvon2 Then
            bKleinerJn = True
            Return
        End If
        'Spätestens hier sind wir bei vorher keinesfalls bKomplettes Datum
        If sRSvon3 <> "00:00" And sBisVergleichbar < sRSvon3 Then
            bKleinerJn = True
            Return
        Else
        End If


    End Sub

    ''' <summary>
    ''' Finds the break minutes between the blocks the range spans: resMid1 is the gap from block
    ''' 1's end to block 2's start, resMid2 the gap from block 2's end to block 3's start. The block
    ''' parameters are ByVal, so the 24:00 rewrites stay local. siPauseMinuten is assigned only for
    ''' the block pairs handled below and otherwise keeps the caller's value.
    ''' </summary>
    Private Sub PauseZeitenFeststellen(ByRef siPauseMinuten As Single, vonZeit As Date, bisZeit As Date, sRSvon1 As String, sRSvon2 As String, sRSvon3 As String, sRSbis1 As String, sRSbis2 As String, sRSbis3 As String)

        Dim resMid1 As Single = 0
        Dim resMid2 As Single = 0
        Dim nVonBlock As Integer
        Dim nBisBlock As Integer
        Dim tmpVon As Date
        Dim tmpBis As Date
        Dim sVonZeit As String
        Dim sBisZeit As String
        Dim bKleinerVonMin As Boolean = False

        sVonZeit = Format(DatePart(DateInterval.Hour, vonZeit), "00") & ":" & Format(DatePart(DateInterval.Minute, vonZeit), "00")
        sBisZeit = Format(DatePart(DateInterval.Hour, bisZeit), "00") & ":" & Format(DatePart(DateInterval.Minute, bisZeit), "00")

        ' A stop at midnight is read as 24:00, so it sorts after every block time in the text
        ' comparisons.
        If sBisZeit = "00:00" Then
            sBisZeit = "24:00"
        End If

        Dim sBisZeit_Hilf = sBisZeit.Trim

        ' For such a stop the last used block end also becomes 24:00, so the stop is found inside
        ' that block.
        If sBisZeit_Hilf = "24:00" Then
            If sRSbis3 = "00:00" Then
                If sRSbis2 <> "00:00" Then
                    sRSbis2 = "24:00"
                End If
            End If

            If sRSbis3 <> "00:00" Then
                sRSbis3 = "24:00"
            End If
        End If

        ' Example: block 1 ending 12:00 and block 2 starting 12:30 give resMid1 = 30.
        If sRSvon2 <> "00:00" And sRSbis1 <> "00:00" Then
            tmpVon = CDate(sRSbis1)
            tmpBis = CDate(sRSvon2)
            resMid1 = DateDiff(DateInterval.Minute, tmpVon, tmpBis)
        End If

        'Spätestens hier sind wir bei vorher keinesfalls bKomplettes Datum
        If sRSvon3 <> "00:00" And sRSbis2 <> "00:00" Then
            Dim bBisZeitIsRautomat As Boolean = False
            Dim bMinusZeiteNegative As Boolean = False

            ' Bei Registrierung nach  0:00 Uhr muss Zeitberechnung negativ ausfallen
            If sRSbis3 = "24:00" Then
                bMinusZeiteNegative = True
                sRSbis3 = "23:59"
            End If

            If sRSbis2 = "24:00" Then
                bBisZeitIsRautomat = True
                sRSbis2 = "23:59"
            End If

            tmpVon = CDate(sRSvon3)
            tmpBis = CDate(sRSbis2)
            ' The difference runs from block 2's end to block 3's start; 16:00 and 17:00 give 60.
            resMid2 = DateDiff(DateInterval.Minute, tmpBis, tmpVon)

            If bMinusZeiteNegative = True Then
                If resMid2 < 0 Then
                    resMid2 = resMid2 * (-1)
                End If
                sRSbis3 = "24:00"
            End If
            If bBisZeitIsRautomat = True Then
                If resMid2 < 0 Then
                    resMid2 = resMid2 * (-1)
                End If
                sRSbis2 = "24:00"
            End If
        End If

        ' Hol die Stufe, auf der der aktuelle "von" Wert steht
        If sVonZeit <= sRSbis3 And sRSbis3 <> "00:00" Then nVonBlock = 3
        If sVonZeit <= sRSbis2 And sRSbis2 <> "00:00" Then nVonBlock = 2
        If sVonZeit <= sRSbis1 And sRSbis1 <> "00:00" Then nVonBlock = 1

        ' Hol die Stufe, bei der der aktuelle "bis" Wert steht
        If sBisZeit <= sRSvon3 And sRSbis2 <> "00:00" Then nBisBlock = 2
        If sBisZeit <= sRSvon2 And sRSbis1 <> "00:00" Then nBisBlock = 1
        If sBisZeit >= sRSvon3 And sRSbis3 <> "00:00" Then nBisBlock = 3

        ' Wenn Start- und Endezeit im gleichen Zeitabschnitt liegen
        ' gibt es keine Pause
        If nVonBlock = nBisBlock Then
            siPauseMinuten = 0

        Else


            ' Füllen der Rückgabewerte mit ergebnissen
            If nVonBlock = 1 And nBisBlock = 2 Then siPauseMinuten = resMid1
            If nVonBlock = 1 And nBisBlock = 0 Then siPauseMinuten = resMid1

            If nVonBlock = 2 And nBisBlock = 3 Then siPauseMinuten = resMid2
            If nVonBlock = 1 And nBisBlock = 3 Then siPauseMinuten = resMid1 + resMid2
        End If

        If bKleinerVonMin = True Then
            siPauseMinuten = 0

        End If

        Return
    End Sub


    ''' <summary>
    ''' Resets siTagessumme to 0 and fills it with the scheduled hours of the weekday's blocks.
    ''' Every weekday takes the same path; the weekday only selects the field names in
    ''' StartEndeZeitFeststellen.
    ''' </summary>
    Private Sub CheckeWoTag(oWeekDay As DayOfWeek, ByRef siTagessumme As Single)

        Dim sZeitVon1 As String = ""
        Dim sZeitBis1 As String = ""
        Dim sZeitVon2 = ""
        Dim sZeitBis2 = ""
        Dim sZeitVon3 = ""
        Dim sZeitBis3 = ""

        siTagessumme = 0

        Select Case oWeekDay

            Case DayOfWeek.Monday
                Call StartEndeZeitFeststellen(oWeekDay, sZeitVon1, sZeitVon2, sZeitVon3, sZeitBis1, sZeitBis2, sZeitBis3)
                Call TagesStundenBerechnung(siTagessumme, sZeitVon1, sZeitBis1, sZeitVon2, sZeitBis2, sZeitVon3, sZeitBis3)
            Case DayOfWeek.Tuesday
                Call StartEndeZeitFeststellen(oWeekDay, sZeitVon1, sZeitVon2, sZeitVon3, sZeitBis1, sZeitBis2, sZeitBis3)
                Call TagesStundenBerechnung(siTagessumme, sZeitVon1, sZeitBis1, sZeitVon2, sZeitBis2, sZeitVon3, sZeitBis3)
            Case DayOfWeek.Wednesday
                Call StartEndeZeitFeststellen(oWeekDay, sZeitVon1, sZeitVon2, sZeitVon3, sZeitBis1, sZeitBis2, sZeitBis3)
                Call TagesStundenBerechnung(siTagessumme, sZeitVon1, sZeitBis1, sZeitVon2, sZeitBis2, sZeitVon3, sZeitBis3)
            Case DayOfWeek.Thursday
                Call StartEndeZeitFeststellen(oWeekDay, sZeitVon1, sZeitVon2, sZeitVon3, sZeitBis1, sZeitBis2, sZeitBis3)
                Call TagesStundenBerechnung(siTagessumme, sZeitVon1, sZeitBis1, sZeitVon2, sZeitBis2, sZeitVon3, sZeitBis3)
            Case DayOfWeek.Friday
                Call StartEndeZeitFeststellen(oWeekDay, sZeitVon1, sZeitVon2, sZeitVon3, sZeitBis1, sZeitBis2, sZeitBis3)
                Call TagesStundenBerechnung(siTagessumme, sZeitVon1, sZeitBis1, sZeitVon2, sZeitBis2, sZeitVon3, sZeitBis3)
            Case DayOfWeek.Saturday
                Call StartEndeZeitFeststellen(oWeekDay, sZeitVon1, sZeitVon2, sZeitVon3, sZeitBis1, sZeitBis2, sZeitBis3)
                Call TagesStundenBerechnung(siTagessumme, sZeitVon1, sZeitBis1, sZeitVon2, sZeitBis2, sZeitVon3, sZeitBis3)
            Case DayOfWeek.Sunday
                Call StartEndeZeitFeststellen(oWeekDay, sZeitVon1, sZeitVon2, sZeitVon3, sZeitBis1, sZeitBis2, sZeitBis3)
                Call TagesStundenBerechnung(siTagessumme, sZeitVon1, sZeitBis1, sZeitVon2, sZeitBis2, sZeitVon3, sZeitBis3)
        End Select

    End Sub

    ''' <summary>
    ''' Copies the weekday's six block times from the current _rsRegelAz row, using the field
    ''' prefixes Mon, Die, Mit, Don, Fre, Sam and Son, so _rsRegelAz must hold the selected schedule
    ''' before any call.
    ''' </summary>
    Private Sub StartEndeZeitFeststellen(oWeekDay As DayOfWeek, ByRef sRSvon1 As String, ByRef sRSvon2 As String, ByRef sRSvon3 As String, ByRef sRSbis1 As String, ByRef sRSbis2 As String, ByRef sRSbis3 As String)

        Select Case oWeekDay

            Case DayOfWeek.Monday
                sRSvon1 = _rsRegelAz.Field("MonVon1")
                sRSvon2 = _rsRegelAz.Field("MonVon2")
                sRSvon3 = _rsRegelAz.Field("MonVon3")
                sRSbis1 = _rsRegelAz.Field("MonBis1")
                sRSbis2 = _rsRegelAz.Field("MonBis2")
                sRSbis3 = _rsRegelAz.Field("MonBis3")

            Case DayOfWeek.Tuesday
                sRSvon1 = _rsRegelAz.Field("DieVon1")
                sRSvon2 = _rsRegelAz.Field("DieVon2")
                sRSvon3 = _rsRegelAz.Field("DieVon3")
                sRSbis1 = _rsRegelAz.Field("DieBis1")
                sRSbis2 = _rsRegelAz.Field("DieBis2")
                sRSbis3 = _rsRegelAz.Field("DieBis3")

            Case DayOfWeek.Wednesday
                sRSvon1 = _rsRegelAz.Field("MitVon1")
                sRSvon2 = _rsRegelAz.Field("MitVon2")
                sRSvon3 = _rsRegelAz.Field("MitVon3")
                sRSbis1 = _rsRegelAz.Field("MitBis1")
                sRSbis2 = _rsRegelAz.Field("MitBis2")
                sRSbis3 = _rsRegelAz.Field("MitBis3")

            Case DayOfWeek.Thursday
                sRSvon1 = _rsRegelAz.Field("DonVon1")
                sRSvon2 = _rsRegelAz.Field("DonVon2")
                sRSvon3 = _rsRegelAz.Field("DonVon3")
                sRSbis1 = _rsRegelAz.Field("DonBis1")
                sRSbis2 = _rsRegelAz.Field("DonBis2")
                sRSbis3 = _rsRegelAz.Field("DonBis3")

            Case DayOfWeek.Friday
                sRSvon1 = _rsRegelAz.Field("FreVon1")
                sRSvon2 = _rsRegelAz.Field("FreVon2")
                sRSvon3 = _rsRegelAz.Field("FreVon3")
                sRSbis1 = _rsRegelAz.Field("FreBis1")
                sRSbis2 = _rsRegelAz.Field("FreBis2")
                sRSbis3 = _rsRegelAz.Field("FreBis3")

            Case DayOfWeek.Saturday
                sRSvon1 = _rsRegelAz.Field("SamVon1")
                sRSvon2 = _rsRegelAz.Field("SamVon2")
                sRSvon3 = _rsRegelAz.Field("SamVon3")
                sRSbis1 = _rsRegelAz.Field("SamBis1")
                sRSbis2 = _rsRegelAz.Field("SamBis2")
                sRSbis3 = _rsRegelAz.Field("SamBis3")

            Case DayOfWeek.Sunday
                sRSvon1 = _rsRegelAz.Field("SonVon1")
                sRSvon2 = _rsRegelAz.Field("SonVon2")
                sRSvon3 = _rsRegelAz.Field("SonVon3")
                sRSbis1 = _rsRegelAz.Field("SonBis1")
                sRSbis2 = _rsRegelAz.Field("SonBis2")
                sRSbis3 = _rsRegelAz.Field("SonBis3")

        End Select
    End Sub

    ''' <summary>
    ''' Adds up end minus start for up to three blocks and returns hours. Block 1 may start at the
    ''' requested start in _globalStartStd and _globalStartMin, StartSchneidetBlock cuts blocks 2
    ''' and 3, and a negative block counts 0. A block with missing times or no colon ends the sum at
    ''' that block.
    ''' </summary>
    Private Sub TagesStundenBerechnung(ByRef siTagessumme As Single, sRSvon1 As String, sRSbis1 As String, sRSvon2 As String, sRSbis2 As String, sRSvon3 As String, sRSbis3 As String)

        Dim intPos As Integer
        Dim sStdVon As String = ""
        Dim sStdBis As String = ""
        Dim sMinVon As String = ""
        Dim sMinBis As String = ""

        ' Block 1 without times leaves siTagessumme at the caller's value, 0 from CheckeWoTag.
        If sRSvon1 = "" Or sRSbis1 = "" Then Exit Sub
        ' nach : suchen
        intPos = InStr(1, sRSvon1, ":")
        If intPos < 1 Then Exit Sub
        intPos = InStr(1, sRSbis1, ":")
        If intPos < 1 Then Exit Sub

        If sRSvon1.Length > 2 Then sStdVon = sRSvon1.Substring(0, 2)
        If sRSvon1.Length > 4 Then sMinVon = sRSvon1.Substring(3, 2)
        If sRSbis1.Length > 2 Then sStdBis = sRSbis1.Substring(0, 2)
        If sRSbis1.Length > 4 Then sMinBis = sRSbis1.Substring(3, 2)

        Dim siStdVon As Integer = Val(sStdVon)
        Dim siMinVon As Integer = Val(sMinVon)
        Dim siStdBis As Integer = Val(sStdBis)
        Dim siMinBis As Integer = Val(sMinBis)

        ' A requested start time replaces the start of block 1, so the first day is counted
        ' from that time. diff_rechnen resets the fields after the first day, which keeps the
        ' next days at their scheduled start.
        If _globalStartStd <> 0 Or _globalStartMin <> 0 Then
            siStdVon = _globalStartStd
            siMinVon = _globalStartMin
        End If

        Dim siGesamtMinutenBis As Integer = (siStdBis * 60) + siMinBis
        Dim siGesamtMinutenVon As Integer = (siStdVon * 60) + siMinVon

        ' Block 1 only counts when its end is after its start, so a requested start of 13:00
        ' against block 1 07:00-12:00 adds nothing. Example without a requested start: 07:00-12:00
        ' is 300 minutes, 5 hours.
        If siGesamtMinutenBis > siGesamtMinutenVon Then
            siTagessumme = (siGesamtMinutenBis - siGesamtMinutenVon) / 60
        End If

        ' A block 1 ending at hour 24 covers the rest of the day, so later blocks are not read and
        ' the requested start is cleared.
        If siStdBis = 24 Then
            _globalStartStd = 0
            _globalStartMin = 0
            Exit Sub
        End If


        If sRSvon2 = "" Or sRSbis2 = "" Then Exit Sub

        ' Block 2 at "00:00"-"00:00" is skipped, but block 3 is still read.
        If sRSvon2 = "00:00" And sRSbis2 = "00:00" Then
        Else
            ' nach : suchen
            intPos = InStr(1, sRSvon2, ":")
            If intPos < 1 Then Exit Sub
            intPos = InStr(1, sRSbis2, ":")
            If intPos < 1 Then Exit Sub

            If sRSvon2.Length > 2 Then sStdVon = sRSvon2.Substring(0, 2)
            If sRSvon2.Length > 4 Then sMinVon = sRSvon2.Substring(3, 2)
            If sRSbis2.Length > 2 Then sStdBis = sRSbis2.Substring(0, 2)
            If sRSbis2.Length > 4 Then sMinBis = sRSbis2.Substring(3, 2)

            siStdVon = Val(sStdVon)
            siMinVon = Val(sMinVon)
            siStdBis = Val(sStdBis)
            siMinBis = Val(sMinBis)
            ' Example: a requested start of 13:00 and block 2 12:30-16:00 give 13:00-16:00, 3
            ' hours; a start after 16:00 gives 0 through Math.Max.
            Call StartSchneidetBlock(siStdVon, siMinVon)

            ' Berechnung für den zweiten Zeitabschnitt
            siTagessumme = siTagessumme + Math.Max(0!, CSng((siStdBis * 60 + siMinBis - (siStdVon * 60 + siMinVon)) / 60))
        End If

        If sRSvon3 = "" Or sRSbis3 = "" Then Exit Sub
        ' An unused block 3 ends the sum here without clearing the requested start; diff_rechnen
        ' clears it itself after the first day.
        If sRSvon3 = "00:00" And sRSbis3 = "00:00" Then Exit Sub
        ' nach : suchen
        intPos = InStr(1, sRSvon3, ":")
        If intPos < 1 Then Exit Sub

        intPos = InStr(1, sRSbis3, ":")
        If intPos < 1 Then Exit Sub

        If sRSvon3.Length > 2 Then sStdVon = sRSvon3.Substring(0, 2)
        If sRSvon3.Length > 4 Then sMinVon = sRSvon3.Substring(3, 2)
        If sRSbis3.Length > 2 Then sStdBis = sRSbis3.Substring(0, 2)
        If sRSbis3.Length > 4 Then sMinBis = sRSbis3.Substring(3, 2)

        siStdVon = Val(sStdVon)
        siMinVon = Val(sMinVon)
        siStdBis = Val(sStdBis)
        siMinBis = Val(sMinBis)
        Call StartSchneidetBlock(siStdVon, siMinVon)

        ' Berechnung für den dritten Zeitabschnitt
        siTagessumme = siTagessumme + Math.Max(0!, CSng((siStdBis * 60 + siMinBis - (siStdVon * 60 + siMinVon)) / 60))

        ' Clears the requested start so only one day's calculation uses it.
        _globalStartStd = 0
        _globalStartMin = 0

        Return

    End Sub

    ''' <summary>
    ''' A requested start later than the start of block 2 or 3 cuts that block; the breaks before
    ''' it stay deducted.
    ''' </summary>
    Private Sub StartSchneidetBlock(ByRef siStdVon As Integer, ByRef siMinVon As Integer)
        ' Compares in minutes from midnight; a requested start of 0:00 never cuts, because 0 is
        ' never later than a block start.
        If _globalStartStd * 60 + _globalStartMin > siStdVon * 60 + siMinVon Then
            siStdVon = _globalStartStd
            siMinVon = _globalStartMin
        End If
    End Sub

    ''' <summary>
    ''' Reduces a day's hours by the part of a FeierTage row that lies in the day's blocks and
    ''' in the counted range (minutes from midnight, default the whole day). Days without hours
    ''' skip the lookup.
    ''' </summary>
    Private Sub CheckeObWoTagIstFeiertag(startZeit As Date, ByRef siTagessumme As Single, Optional iAbMinute As Integer = 0, Optional iBisMinute As Integer = 1440)

        ' A day with no hours is left as is and the holiday table is not queried.
        If CDec(siTagessumme) = 0 Then
            Exit Sub
        End If

        Dim iRC As Short
        Dim sSql As String
        Dim sTestDatum As String
        Const STR_SQL As String = "SELECT * FROM FeierTage WHERE Datum = '"

        ' FeierTage.Datum is matched as text of the year followed by the two-digit month and
        ' two-digit day.
        sTestDatum = startZeit.Year & Format(startZeit.Month, "00") & Format(startZeit.Day, "00")

        sSql = STR_SQL & sTestDatum & "'"

        ' The Art and time fields below are read once, from the recordset's current row.
        Call _rsFeierTage.SQL(sSql, "Feiertage", iRC, 0)
        If _rsFeierTage.RecordCount < 1 Then
            Exit Sub
        End If

        ' Es ist ein Feiertag keine ArbeitsZeit (das Feld "Art" unterscheidet Feiertag von Arbeitszeit)
        If CStr(_rsFeierTage.Field("Art")) = "1" Then

            Dim siTeilFtStdAnzahl As Single

            Dim dtArbeitsFeldVonUhrzeit As Date = _rsFeierTage.Field("vonUhrzeit")
            Dim dtArbeitsFeldBisUhrzeit As Date = _rsFeierTage.Field("bisUhrzeit")

            ' diff berechnung, in minutes from the day's midnight
            Dim iFtVon As Integer = dtArbeitsFeldVonUhrzeit.Hour * 60 + dtArbeitsFeldVonUhrzeit.Minute
            ' The holiday end is its start plus the span between both fields, so a bisUhrzeit on a
            ' later date reaches past 1440 minutes instead of wrapping around. Example:
            ' 13:00-18:00 gives 780 to 1080.
            Dim iFtBis As Integer = iFtVon + DateDiff(DateInterval.Minute, dtArbeitsFeldVonUhrzeit, dtArbeitsFeldBisUhrzeit)

            ' Jetzt die Pausen abziehen
            Call GgfPausenZuAbZaehlen(siTeilFtStdAnzahl, startZeit, Math.Max(iFtVon, iAbMinute), Math.Min(iFtBis, iBisMinute))

            ' umrechnen in Stunden
            siTeilFtStdAnzahl = siTeilFtStdAnzahl / 60

            ' Evtl. Stundenerwerb anpassen
            siTagessumme = siTagessumme - siTeilFtStdAnzahl
            Exit Sub

        Else
            ' Rows of another Art leave the day's hours unchanged.
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' The minutes from iVon to iBis (from midnight) that lie in the blocks of dtTag's weekday;
    ''' breaks and the time outside the blocks are left out.
    ''' </summary>
    Private Sub GgfPausenZuAbZaehlen(ByRef siTeilFtStdAnzahl As Single, dtTag As Date, iVon As Integer, iBis As Integer)

        Dim sVon(2), sBis(2) As String
        Call StartEndeZeitFeststellen(dtTag.DayOfWeek, sVon(0), sVon(1), sVon(2), sBis(0), sBis(1), sBis(2))

        siTeilFtStdAnzahl = 0
        For i As Integer = 0 To 2
            ' Each block's "HH:MM" text is turned into minutes and intersected with iVon-iBis; an
            ' unused "00:00" block gives 0 to 0 and adds nothing. Example: block 12:30-16:00
            ' (750-960) against the range 780-960 adds 180 minutes.
            Dim iBlockVon As Integer = Math.Max(iVon, Val(Left(sVon(i), 2)) * 60 + Val(Mid(sVon(i), 4, 2)))
            Dim iBlockBis As Integer = Math.Min(iBis, Val(Left(sBis(i), 2)) * 60 + Val(Mid(sBis(i), 4, 2)))
            If iBlockBis > iBlockVon Then siTeilFtStdAnzahl += iBlockBis - iBlockVon
        Next
    End Sub


    ''' <summary>
    ''' Creates the connection and the three recordsets once per calculation and reuses them while
    ''' _dbPers is set. The database path comes from DBConnect, which is initialised with the shared
    ''' clsBnNETInit settings written by Init.
    ''' </summary>
    Private Sub db_personal_oeffnen(Optional ByVal sParm As String = "")
        Dim iRC As Short
        Dim sParameter As String = sParm.ToUpper

        If Not _dbPers Is Nothing Then Exit Sub

        _dbPers = New clsConnDB
        _rsPers = New clsConnRS
        _rsRegelAz = New clsConnRS
        _rsFeierTage = New clsConnRS

        Dim objDBConnect As New ALVEDOR.Basics.bnNETDBConnect.DBConnect()
        objDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)

        Dim sDbPath As String = objDBConnect.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.DB_PERSONAL)

        objDBConnect.Dispose()

        Try
            _dbPers.OpenDatabase(sDbPath, iRC, True)
        Catch ex As Exception

            ' Silent mode is switched on only for this one log call and switched off right after
            ' it; the recordsets are still bound to _dbPers when the open fails.
            If sParameter = "SILENT" Then clsBnNETErrorLog.SilentMode = True

            Call clsBnNETErrorLog.ErrorLog(ex, My.Resources.Capt_Achtung, "Fehler in Funktion db_personal_oeffnen", MessageBoxIcon.Error)

            clsBnNETErrorLog.SilentMode = False

        End Try

        _rsPers.Database = _dbPers
        _rsRegelAz.Database = _dbPers
        _rsFeierTage.Database = _dbPers

    End Sub

    ''' <summary>
    ''' Passes an empty parameter to the overload below, which stores oInit in _mOInit and returns
    ''' True.
    ''' </summary>
    Public Function Init(oInit As clsBnNETInit) As Boolean
        Return Me.Init(oInit, "")
    End Function

    Public Function Init(oInit As clsBnNETInit, ByRef sParam As String) As Boolean

        _mOInit = oInit
        Return True

    End Function

    Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean
        Return Me.Init(sAppPath, sLoginInfo, bEigeneGrundDaten, "")
    End Function

    ''' <summary>
    ''' Writes the three shared clsBnNETInit settings that db_personal_oeffnen and holeAktuRazID
    ''' pass to DBConnect.Init; they must be in place before a calculation opens the database.
    ''' </summary>
    Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean

        With _mOInit
            clsBnNETInit.AppPath = sAppPath
            clsBnNETInit.LoginInfo = sLoginInfo
            clsBnNETInit.EigeneGrundDaten = bEigeneGrundDaten
        End With

        Return True

    End Function

#Region "IDisposable Support"
    Private _disposedValue As Boolean = False        ' Dient zum Erkennen redundanter Aufrufe.


    ''' <summary>
    ''' Only records that it ran; each method that opens a database connection closes that
    ''' connection itself.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me._disposedValue Then
            If disposing Then
            End If
        End If
        Me._disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region

#Region "Verarbeitung neu"


    ''' <summary>
    ''' Returns "OK" with the first block's start and the end of the last used block for
    ''' vonTag's weekday, and "" on any failure. The schedule is taken as in ermittleRAZ: from the
    ''' PersonalBewertung history valid at vonTag, else fkRegelarbeitszeit.
    ''' </summary>
    Public Function ErmittleRaZanfangUndEnde(vonTag As Date, iMonteur As Integer, ByRef rueckgabeAnfangUhrzeit As String, ByRef rueckgabeEndeUhrzeit As String) As String

        Dim iRC As Short
        Dim sSql As String
        Dim iRAZid As Integer
        Dim oWochenTag As DayOfWeek

        Dim sVon1 As String = ""
        Dim sVon2 As String = ""
        Dim sVon3 As String = ""
        Dim sBis1 As String = ""
        Dim sBis2 As String = ""
        Dim sBis3 As String = ""

        rueckgabeAnfangUhrzeit = ""
        rueckgabeEndeUhrzeit = ""

        db_personal_oeffnen()

        sSql = "SELECT PersonalNr, fkRegelarbeitszeit FROM Personal WHERE PersonalNr = " & iMonteur
        Call _rsPers.SQL(sSql, "Personal", iRC, 0)
        If _rsPers.RecordCount < 1 Then
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return ""
        End If

        iRAZid = Val(_rsPers.Field("fkRegelarbeitszeit"))
        Dim iTabRaz As Integer = 0
        ' GueltigAb is compared with the full vonTag, so its time of day also decides which
        ' history row applies.
        If holeAktuRazID(iMonteur, vonTag, iTabRaz) = "OK" Then iRAZid = iTabRaz

        If iRAZid < 1 Then
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return ""
        End If

        ' Regelarbeitszeiten aus Datenbank lesen
        sSql = "SELECT * FROM RegelArbeitsZeit WHERE [ID] = " & iRAZid
        Call _rsRegelAz.SQL(sSql, "ArbeitsZeit", iRC, 0)

        If _rsRegelAz.RecordCount < 1 Then
            _dbPers.CloseDatabase()
            _dbPers = Nothing
            Return ""
        End If


        Try
            oWochenTag = vonTag.DayOfWeek
        Catch
            oWochenTag = Today.DayOfWeek
        End Try

        Select Case oWochenTag
            Case System.DayOfWeek.Monday
                Call StartEndeZeitFeststellen(oWochenTag, sVon1, sVon2, sVon3, sBis1, sBis2, sBis3)
            Case System.DayOfWeek.Tuesday
                Call StartEndeZeitFeststellen(oWochenTag, sVon1, sVon2, sVon3, sBis1, sBis2, sBis3)
            Case System.DayOfWeek.Wednesday
                Call StartEndeZeitFeststellen(oWochenTag, sVon1, sVon2, sVon3, sBis1, sBis2, sBis3)
            Case System.DayOfWeek.Thursday
                Call StartEndeZeitFeststellen(oWochenTag, sVon1, sVon2, sVon3, sBis1, sBis2, sBis3)
            Case System.DayOfWeek.Friday
                Call StartEndeZeitFeststellen(oWochenTag, sVon1, sVon2, sVon3, sBis1, sBis2, sBis3)
            Case System.DayOfWeek.Saturday
                Call StartEndeZeitFeststellen(oWochenTag, sVon1, sVon2, sVon3, sBis1, sBis2, sBis3)
            Case System.DayOfWeek.Sunday
                Call StartEndeZeitFeststellen(oWochenTag, sVon1, sVon2, sVon3, sBis1, sBis2, sBis3)
        End Select


        ' The start is block 1's start even when it is "00:00"; the end is the last block end that
        ' is not "00:00", later blocks overriding earlier ones. Example: 07:00-12:00 and
        ' 12:30-16:00 with block 3 unused give "07:00" and "16:00".
        If Not String.IsNullOrEmpty(sVon1) Then
            rueckgabeAnfangUhrzeit = sVon1
        End If
        If Not String.IsNullOrEmpty(sBis1) And sBis1 <> "00:00" Then
            rueckgabeEndeUhrzeit = sBis1
        End If
        If Not String.IsNullOrEmpty(sBis2) And sBis2 <> "00:00" Then
            rueckgabeEndeUhrzeit = sBis2
        End If
        If Not String.IsNullOrEmpty(sBis3) And sBis3 <> "00:00" Then
            rueckgabeEndeUhrzeit = sBis3
        End If

        _dbPers.CloseDatabase()
        _dbPers = Nothing

        Return "OK"

    End Function

    ''' <summary>
    ''' Finds the RegelAzID of the newest PersonalBewertung row whose GueltigAb is not after
    ''' dtGueltigkeitFuerWann, over a connection of its own that Finally closes. Returns "OK" with
    ''' iTabRaz set, otherwise a German message or "Fehler: " plus the exception text, leaving
    ''' iTabRaz as passed; callers only test for "OK".
    ''' </summary>
    Private Function holeAktuRazID(iPersonalNr As Integer, dtGueltigkeitFuerWann As Date, ByRef iTabRaz As Integer) As String
        Dim iRc As Short
        Dim objDBPersDaten As clsConnDB = New clsConnDB
        Dim stmtMonti As String

        ' Rows come newest first, so the first row valid at the asked time is the one in force
        ' then. Example: rows valid from the 1st and the 20th of a month, asked for the 10th: the
        ' row from the 20th is skipped and the row from the 1st supplies RegelAzID.
        stmtMonti = "SELECT * FROM PersonalBewertung where PersNr = " & iPersonalNr & " ORDER BY GueltigAb desc"

        Dim sPersDB As String
        ' PersonalDB öffnen
        Using objDBConnect As New DBConnect()
            objDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)

            sPersDB = objDBConnect.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.DB_PERSONAL)
        End Using

        Try
            objDBPersDaten.OpenDatabase(sPersDB, 0, True)

            Using Monti = New clsConnRS()
                Monti.Database = objDBPersDaten
                Call Monti.SQL(stmtMonti, "Monti", iRc, 0)
                Call Monti.MoveFirst()
                If Monti.RecordCount < 1 Then
                    Return "keine Einträge vorhanden"
                End If

                Dim dtTmpRaz As Date
                Do Until Monti.EOF()

                    dtTmpRaz = #1/1/1990#
                    ' If GueltigAb does not parse, Date.TryParse sets dtTmpRaz to Date.MinValue,
                    ' which lies before any asked date.
                    Call Date.TryParse(CStr(Monti.Field("GueltigAb")), dtTmpRaz)

                    If dtTmpRaz <= dtGueltigkeitFuerWann Then
                        ' A RegelAzID that CInt cannot convert throws, and the catch turns it into
                        ' a "Fehler: " result.
                        iTabRaz = CInt(Monti.Field("RegelAzID"))

                        Return "OK"
                    End If

                    Monti.MoveNext(1)
                Loop

            End Using
            ' Reached when no entry is valid yet; the caller keeps fkRegelarbeitszeit.
            Return "keine gültigen Einträge vorhanden"

        Catch ex As Exception
            Return "Fehler: " & ex.Message
        Finally
            ' Runs on every path, including the early returns inside the Using block.
            objDBPersDaten.CloseDatabase()
            objDBPersDaten.Dispose()
        End Try
    End Function

#End Region


End Class
