Imports ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungSrv
Imports Xunit

''' <summary>
''' Target working hours (002) on the database. Employee 97001 works Mon-Fri 07:00-12:00 and
''' 12:30-16:00 (8.5 h), 97003 06:00-09:00, 09:15-12:00, 12:45-15:30, 97004 10:00-14:00; the week
''' of Monday 7 January 2092 has a holiday on Wednesday (07:00-16:00).
''' </summary>
<Collection("bnNETBasis")>
Public Class SollRAZermittelnTests
    Implements IDisposable

    ''' <summary>
    ''' Employee number and working-time group ID share the value 97001; test employees are PERS to
    ''' PERS + 3, exactly the range Aufraeumen deletes, so any new test employee must stay inside
    ''' it.
    ''' </summary>
    Private Const PERS As Integer = 97001
    Private Const RAZ As Integer = 97001
    Private Const RAZ_SPAET As Integer = 97002
    Private Const RAZ_DREI As Integer = 97003
    ''' <summary>
    ''' The literal is month/day/year, so this is 7 January; the holiday row inserted below is
    ''' MONTAG.AddDays(2), the Wednesday.
    ''' </summary>
    Private ReadOnly MONTAG As Date = #1/7/2092#

    Private ReadOnly oRaz As New clsSollRAZermitteln

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor and Dispose bracket every
    ''' test with the same fixed rows; Init comes last, after every row it reads exists.
    ''' </summary>
    Public Sub New()
        Anmelden()
        ' Cleaning before inserting removes rows left by an aborted earlier run, which would
        ' otherwise collide with the fixed IDs inserted next.
        Aufraeumen()
        Regelarbeitszeit(RAZ, "07:00", "12:00", "12:30", "16:00")
        ' 00:00 to 00:00 marks an unused block, so this group has one four-hour block a day.
        Regelarbeitszeit(RAZ_SPAET, "10:00", "14:00", "00:00", "00:00")
        Regelarbeitszeit(RAZ_DREI, "06:00", "09:00", "09:15", "12:00", "12:45", "15:30")
        Sql("INSERT INTO Personal (PersonalNr, Name, fkRegelarbeitszeit) VALUES (@p0, 'Test Soll', @p1)", PERS, RAZ)
        ' Datum is the text key of the Wednesday while the window uses full timestamps of that
        ' same day; 07:00 to 16:00 covers the whole working day of group RAZ.
        Sql("INSERT INTO FeierTage (Datum, Art, vonUhrzeit, bisUhrzeit) VALUES ('20920109', '1', @p0, @p1)", MONTAG.AddDays(2).AddHours(7), MONTAG.AddDays(2).AddHours(16))
        oRaz.Init(AppPath, LOGIN, False)
    End Sub

    ''' <summary>
    ''' Writes one RegelArbeitsZeit row with the same blocks Monday to Friday and all fields 00:00
    ''' on Saturday and Sunday, so weekend days yield no hours.
    ''' </summary>
    Private Sub Regelarbeitszeit(ByVal id As Integer, ByVal von1 As String, ByVal bis1 As String, ByVal von2 As String, ByVal bis2 As String, Optional ByVal von3 As String = "00:00", Optional ByVal bis3 As String = "00:00")
        ' werte starts with the ID, so @p0 is always the ID and the time values follow in the same
        ' order as spalten.
        Dim spalten As New List(Of String), werte As New List(Of Object) From {id}
        ' Seven day prefixes times six fields give 42 columns such as MonVon1; with the ID that is
        ' 43 parameters, @p0 to @p42.
        For Each tag In {"Mon", "Die", "Mit", "Don", "Fre", "Sam", "Son"}
            Dim frei As Boolean = tag = "Sam" Or tag = "Son"
            For Each feld In {"Von1", "Bis1", "Von2", "Bis2", "Von3", "Bis3"}
                spalten.Add(tag & feld)
                Select Case feld
                    Case "Von1" : werte.Add(If(frei, "00:00", von1))
                    Case "Bis1" : werte.Add(If(frei, "00:00", bis1))
                    Case "Von2" : werte.Add(If(frei, "00:00", von2))
                    Case "Bis2" : werte.Add(If(frei, "00:00", bis2))
                    Case "Von3" : werte.Add(If(frei, "00:00", von3))
                    Case "Bis3" : werte.Add(If(frei, "00:00", bis3))
                    Case Else : werte.Add("00:00")
                End Select
            Next
        Next
        Sql("INSERT INTO RegelArbeitsZeit (ID, " & String.Join(", ", spalten) & ") VALUES (" & String.Join(", ", Enumerable.Range(0, werte.Count).Select(Function(i) "@p" & i)) & ")", werte.ToArray())
    End Sub

    Private Sub Aufraeumen()
        Sql("DELETE FROM Personal WHERE PersonalNr BETWEEN @p0 AND @p1", PERS, PERS + 3)
        Sql("DELETE FROM PersonalBewertung WHERE PersNr = @p0", PERS)
        Sql("DELETE FROM RegelArbeitsZeit WHERE ID IN (@p0, @p1, @p2)", RAZ, RAZ_SPAET, RAZ_DREI)
        ' Dates are text here, so the prefix match removes every 2092 holiday, including one a
        ' test has changed.
        Sql("DELETE FROM FeierTage WHERE Datum LIKE '2092%'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Aufraeumen()
    End Sub

    <Fact>
    Public Sub GanzeTage_WocheMitFeiertag()
        Dim h As Single, sFehler As String = ""
        ' Four workdays of 8.5 h give 34; the holiday spans 07:00 to 16:00 and so removes the
        ' whole Wednesday.
        oRaz.ermittleRAZ(MONTAG, MONTAG.AddDays(4).AddHours(23).AddMinutes(59), PERS, h, sFehler)
        Assert.Equal(34.0!, h, 2)
        Assert.Equal("", sFehler)
    End Sub

    <Fact>
    Public Sub GanzeTage_HalberFeiertag()
        ' Moving the holiday start to 12:30 leaves only the morning block 07:00 to 12:00 working,
        ' hence the 5 h expected.
        Sql("UPDATE FeierTage SET vonUhrzeit = @p0 WHERE Datum = '20920109'", MONTAG.AddDays(2).AddHours(12).AddMinutes(30))
        Dim h As Single, sFehler As String = ""
        oRaz.ermittleRAZ(MONTAG.AddDays(2), MONTAG.AddDays(2).AddHours(23).AddMinutes(59), PERS, h, sFehler)
        Assert.Equal(5.0!, h, 2)
    End Sub

    <Fact>
    Public Sub GanzeTage_StartzeitNurAmErstenTag()
        Dim h As Single, sFehler As String = ""
        ' The start time cuts only Monday: 09:15 to 12:00 is 2.75 h, plus 3.5 h in the afternoon
        ' gives 6.25; Tuesday counts its full 8.5.
        oRaz.ermittleRAZ(MONTAG.AddHours(9).AddMinutes(15), MONTAG.AddDays(1).AddHours(23).AddMinutes(59), PERS, h, sFehler)
        Assert.Equal(6.25! + 8.5!, h, 2)
        ' A later exact-range call on the same object counts whole days from their own start.
        Dim sParm As String = "SILENT"
        h = 0
        ' With SILENT the exact times count; Monday 07:00 to Tuesday 16:00 covers both days
        ' completely, 2 × 8.5 = 17.
        oRaz.ermittleRAZ(MONTAG.AddHours(7), MONTAG.AddDays(1).AddHours(16), PERS, h, sFehler, sParm)
        Assert.Equal(17.0!, h, 2)
    End Sub

    <Fact>
    Public Sub Zeitraum_TeilTageMitPause()
        Dim h As Single, sFehler As String = "", sParm As String = "SILENT"
        ' Monday from 09:00 gives 3 + 3.5 = 6.5 and Tuesday up to 15:00 gives 5 + 2.5 = 7.5,
        ' together 14.
        oRaz.ermittleRAZ(MONTAG.AddHours(9), MONTAG.AddDays(1).AddHours(15), PERS, h, sFehler, sParm)
        Assert.Equal(14.0!, h, 2)
        h = 0
        ' Within one day the pause 12:00 to 12:30 is left out: 3 h in the morning plus 2.5 h in
        ' the afternoon.
        oRaz.ermittleRAZ(MONTAG.AddHours(9), MONTAG.AddHours(15), PERS, h, sFehler, sParm)
        Assert.Equal(5.5!, h, 2)
    End Sub

    <Fact>
    Public Sub Zeitraum_StartAmEndeVonBlock2_PauseAbgezogen()
        Sql("INSERT INTO Personal (PersonalNr, Name, fkRegelarbeitszeit) VALUES (@p0, 'Drei Bloecke', @p1)", PERS + 2, RAZ_DREI)
        Dim h As Single, sFehler As String = "", sParm As String = "SILENT"
        ' The range starts exactly where the second block ends, so that block adds nothing, the
        ' pause to 12:45 is skipped and only 12:45 to 15:30, 2.75 h, counts.
        oRaz.ermittleRAZ(MONTAG.AddHours(12), MONTAG.AddHours(15).AddMinutes(30), PERS + 2, h, sFehler, sParm)
        Assert.Equal(2.75!, h, 2)
    End Sub

    <Fact>
    Public Sub GanzeTage_StartzeitSchneidetDieBloecke()
        Sql("INSERT INTO Personal (PersonalNr, Name, fkRegelarbeitszeit) VALUES (@p0, 'Drei Bloecke', @p1)", PERS + 2, RAZ_DREI)
        Dim h As Single, sFehler As String = ""
        ' Monday from 07:00 gives 2 + 2.75 + 2.75 = 7.5, Tuesday all three blocks 3 + 2.75 + 2.75
        ' = 8.5.
        oRaz.ermittleRAZ(MONTAG.AddHours(7), MONTAG.AddDays(1).AddHours(23).AddMinutes(59), PERS + 2, h, sFehler)
        Assert.Equal(7.5! + 8.5!, h, 2)
        ' h is not cleared, so the expected 4.75 (10:00 to 12:00 plus 12:45 to 15:30) relies on
        ' the call replacing h rather than adding to it.
        oRaz.ermittleRAZ(MONTAG.AddHours(10), MONTAG.AddHours(23).AddMinutes(59), PERS + 2, h, sFehler)
        Assert.Equal(4.75!, h, 2)
    End Sub

    <Fact>
    Public Sub GanzeTage_FeiertagNimmtNurDieArbeitszeitDesTages()
        Sql("INSERT INTO Personal (PersonalNr, Name, fkRegelarbeitszeit) VALUES (@p0, 'Teilzeit', @p1)", PERS + 3, RAZ_SPAET)
        Dim h As Single, sFehler As String = ""
        ' Five days of 4 h are 20; the nine-hour holiday window takes off only the 4 h this group
        ' works that day, leaving 16.
        oRaz.ermittleRAZ(MONTAG, MONTAG.AddDays(4).AddHours(23).AddMinutes(59), PERS + 3, h, sFehler)
        Assert.Equal(16.0!, h, 2)
    End Sub

    <Fact>
    Public Sub Zeitraum_FeiertagAnTeiltagenUndEinemTag()
        Dim h As Single, sFehler As String = "", sParm As String = "SILENT"
        ' Monday 6.25 and Tuesday 8.5; the Wednesday part up to 10:00 lies inside the holiday and
        ' adds nothing.
        oRaz.ermittleRAZ(MONTAG.AddHours(9).AddMinutes(15), MONTAG.AddDays(2).AddHours(10), PERS, h, sFehler, sParm)
        Assert.Equal(6.25! + 8.5!, h, 2)
        h = 0
        oRaz.ermittleRAZ(MONTAG.AddDays(2).AddHours(8), MONTAG.AddDays(2).AddHours(15), PERS, h, sFehler, sParm)
        Assert.Equal(0.0!, h, 2)
    End Sub

    <Fact>
    Public Sub Zeitraum_AusserhalbDerArbeitszeit_Null()
        Dim h As Single, sFehler As String = "", sParm As String = "SILENT"
        ' 22:00 to 02:00 overlaps no block on either day.
        oRaz.ermittleRAZ(MONTAG.AddHours(22), MONTAG.AddDays(1).AddHours(2), PERS, h, sFehler, sParm)
        Assert.Equal(0.0!, h, 2)
    End Sub

    <Fact>
    Public Sub AnfangUndEndeEinesTages()
        Dim sAnfang As String = "", sEnde As String = ""
        ' Thursday is an ordinary workday, so the first block's start and the second block's end
        ' are expected.
        Assert.Equal("OK", oRaz.ErmittleRaZanfangUndEnde(MONTAG.AddDays(3), PERS, sAnfang, sEnde))
        Assert.Equal("07:00", sAnfang)
        Assert.Equal("16:00", sEnde)
    End Sub

    <Fact>
    Public Sub Historie_GiltAbDatum()
        ' A history row valid from 30 days before Monday switches the employee to the four-hour
        ' group, overriding fkRegelarbeitszeit in Personal.
        Sql("INSERT INTO PersonalBewertung (PersNr, GueltigAb, RegelAzID) VALUES (@p0, @p1, @p2)", PERS, MONTAG.AddDays(-30), RAZ_SPAET)
        Dim h As Single, sFehler As String = ""
        oRaz.ermittleRAZ(MONTAG, MONTAG.AddHours(23).AddMinutes(59), PERS, h, sFehler)
        Assert.Equal(4.0!, h, 2)
    End Sub

    <Fact>
    Public Sub AnfangUndEnde_NachHistorie()
        Sql("INSERT INTO PersonalBewertung (PersNr, GueltigAb, RegelAzID) VALUES (@p0, @p1, @p2)", PERS, MONTAG.AddDays(-30), RAZ_SPAET)
        Dim sAnfang As String = "", sEnde As String = ""
        Assert.Equal("OK", oRaz.ErmittleRaZanfangUndEnde(MONTAG.AddDays(3), PERS, sAnfang, sEnde))
        ' The group's 00:00 second block is not taken as the end; 14:00 from the first block is.
        Assert.Equal("10:00", sAnfang)
        Assert.Equal("14:00", sEnde)
    End Sub

    <Fact>
    Public Sub Historie_NochNichtGueltig_FesteRegelarbeitszeitBleibt()
        ' GueltigAb lies after the queried day, so the history row does not apply yet and Monday
        ' keeps 8.5 h.
        Sql("INSERT INTO PersonalBewertung (PersNr, GueltigAb, RegelAzID) VALUES (@p0, @p1, @p2)", PERS, MONTAG.AddDays(30), RAZ_SPAET)
        Dim h As Single, sFehler As String = ""
        oRaz.ermittleRAZ(MONTAG, MONTAG.AddHours(23).AddMinutes(59), PERS, h, sFehler)
        Assert.Equal(8.5!, h, 2)
        Assert.Equal("", sFehler)
    End Sub

    <Fact>
    Public Sub FehlendeArbeitszeitgruppe_MeldungNenntGruppe()
        ' Group 97099 has no RegelArbeitsZeit row; the expected result is h = -3 and an error text
        ' naming the group in angle brackets.
        Sql("INSERT INTO Personal (PersonalNr, Name, fkRegelarbeitszeit) VALUES (@p0, 'Ohne Gruppe', 97099)", PERS + 1)
        Dim h As Single, sFehler As String = ""
        oRaz.ermittleRAZ(MONTAG, MONTAG.AddHours(23).AddMinutes(59), PERS + 1, h, sFehler)
        Assert.Equal(-3.0!, h)
        Assert.Contains("<97099>", sFehler)
    End Sub

End Class
