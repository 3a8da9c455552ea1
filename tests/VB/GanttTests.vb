Imports ALVEDOR.Monteursteuerung.bnNetGanttSrv
Imports Xunit

''' <summary>
''' Fitter planner (007) on the database, the way the Gantt front end drives it. Rows: appointments
''' titled "GanttTest ..." in 2093, participants "GT..", employee 97101, order "GT-P1".
''' </summary>
<Collection("bnNETBasis")>
Public Class GanttTests
    Implements IDisposable

    ''' <summary>
    ''' Used as Personal.PersonalNr and as the RegelArbeitsZeit.ID, and, as text, as a participant's
    ''' PersNr.
    ''' </summary>
    Private Const PERS As Integer = 97101
    ''' <summary>
    ''' 2 March 2093 is a Monday, as is 2 March 2020, which is used below. Both therefore fall under
    ''' the Monday working hours that Monteur writes.
    ''' </summary>
    Private ReadOnly TAG As Date = #3/2/2093#
    ''' <summary>
    ''' The two flags are set before Init and keep these objects from showing message boxes while
    ''' tests run.
    ''' </summary>
    Private ReadOnly oTermine As New clsTermine With {.bNOMSGFORMobMonteur = True}
    Private ReadOnly oUsers As New clsUsers With {.bohneMSGBoxenService = True}

    ''' <summary>
    ''' The session is set first. Aufraeumen then removes rows left by an earlier run that never
    ''' reached Dispose, before the servers are initialised.
    ''' </summary>
    Public Sub New()
        Anmelden()
        Aufraeumen()
        oTermine.Init(AppPath, LOGIN, False, False)
        oUsers.Init(AppPath, LOGIN, False, False)
    End Sub

    Private Sub Aufraeumen()
        ' Order matters. Every delete up to the appointments finds its rows through subqueries on
        ' test appointments, so MontStrgTermine itself must go last or those subqueries would find
        ' nothing.
        Sql("DELETE FROM MontStrgPers WHERE PersNr LIKE 'GT%' OR PersNr = @p0 OR fkTerminID IN (SELECT TerminID FROM MontStrgTermine WHERE Kurzbezeichnung LIKE 'GanttTest%')", CStr(PERS))
        Sql("DELETE FROM MontStrgTerminVerschiebungMM WHERE fkTerminID IN (SELECT TerminID FROM MontStrgTermine WHERE Kurzbezeichnung LIKE 'GanttTest%')")
        ' Log rows hang off journal rows, which hang off appointments, so the logs are deleted
        ' before the journal.
        Sql("DELETE FROM MontJournMobLog WHERE fkMontJournID IN (SELECT MontJournID FROM Montjourn WHERE TerminID IN (SELECT TerminID FROM MontStrgTermine WHERE Kurzbezeichnung LIKE 'GanttTest%'))")
        Sql("DELETE FROM Montjourn WHERE TerminID IN (SELECT TerminID FROM MontStrgTermine WHERE Kurzbezeichnung LIKE 'GanttTest%')")
        Sql("DELETE FROM MontStrgTerminSerie WHERE SerienID IN (SELECT IDSERIE FROM MontStrgTermine WHERE Kurzbezeichnung LIKE 'GanttTest%')")
        Sql("DELETE FROM MontStrgTermine WHERE Kurzbezeichnung LIKE 'GanttTest%'")
        ' Backticks quote the table name Position for MySQL.
        Sql("DELETE FROM `Position` WHERE PosProj = 'GT-P1'")
        Sql("DELETE FROM Personal WHERE PersonalNr = @p0", PERS)
        Sql("DELETE FROM RegelArbeitsZeit WHERE ID = @p0", PERS)
        ' These settings rows are written by the colour-marking test and must not outlive it.
        Sql("DELETE FROM GrdFelde WHERE GrdNummer IN ('MONTFARBKENNUSE', 'MONTFARBKENN')")
        Sql("DELETE FROM MontStrgEinstellungen WHERE TextbausteinInhalt = 'GanttTest'")
        Sql("DELETE FROM adrAdressen WHERE AdrNrGes = 'GTADR1'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Aufraeumen()
        ' The SMS module stand-in shows each message in a window of its own.
        For Each f In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray()
            ' ToArray copies the list first, because closing a form removes it from OpenForms
            ' while the loop runs.
            f.Close()
        Next
    End Sub

    ''' <summary>Creates an appointment through addNew with one participant.</summary>
    Private Function Anlegen(ByVal sTitel As String, ByVal dVon As Date, ByVal dBis As Date, Optional ByVal sPersNr As String = "GT1") As clsTermin
        ' Empty TypNr and Adresse are set explicitly rather than left as Nothing.
        Dim x As New clsTermin With {.Kurzbezeichnung = "GanttTest " & sTitel, .TerminVon = dVon, .TerminBis = dBis, .Typ = "O", .Status = "1", .TypNr = "", .Adresse = ""}
        ' addNew fills x.TerminID, which the participant row on the next line needs as its foreign
        ' key.
        Assert.True(oTermine.addNew(x))
        Assert.True(oUsers.addNew(New clsUser With {.fkTerminID = x.TerminID, .PersNr = sPersNr, .PersArt = 0}))
        Return x
    End Function

    ''' <summary>
    ''' Lists the titles of the loaded appointments that belong to these tests. Substring(10) drops
    ''' "GanttTest " (nine letters plus a space), so "GanttTest Maerz" becomes "Maerz".
    ''' </summary>
    Private Function Titel(ByVal t As clsTermine) As List(Of String)
        Dim l As New List(Of String)
        For i = 0 To t.Count - 1
            If t(i).Kurzbezeichnung.StartsWith("GanttTest") Then l.Add(t(i).Kurzbezeichnung.Substring(10))
        Next
        Return l
    End Function

    <Fact>
    Public Sub Anlegen_MitTeilnehmer_BenutzerAusLogin()
        Dim x = Anlegen("A", TAG.AddHours(8), TAG.AddHours(10))
        Assert.True(x.TerminID > 0)
        ' Createuser must be the user part of LOGIN.
        Assert.Equal("ADMIN", Wert("SELECT Createuser FROM MontStrgTermine WHERE TerminID = @p0", x.TerminID))
        ' COUNT(*) comes back from MySqlConnector as a Long, hence 1L.
        Assert.Equal(1L, Wert("SELECT COUNT(*) FROM MontStrgPers WHERE fkTerminID = @p0 AND PersNr = 'GT1'", x.TerminID))
    End Sub

    <Fact>
    Public Sub Zeitraum_StatusFilterHaeltDatumsfenster()
        Anlegen("Maerz", TAG.AddHours(8), TAG.AddHours(10))
        Dim y = Anlegen("Juni", TAG.AddMonths(3), TAG.AddMonths(3).AddHours(2))
        ' Both appointments get the same BStatus, so only the date window can tell them apart.
        Sql("UPDATE MontStrgTermine SET BStatus = 7 WHERE Kurzbezeichnung LIKE 'GanttTest%'")
        ' The window runs from the day before to the day after TAG. The June appointment lies
        ' three months later and must be left out by both overloads.
        Assert.True(oTermine.Find("", "", "1", "7", TAG.AddDays(-1), TAG.AddDays(1)))
        Assert.Equal({"Maerz"}, Titel(oTermine))
        Assert.True(oTermine.Find(TAG.AddDays(-1), TAG.AddDays(1)))
        Assert.Equal({"Maerz"}, Titel(oTermine))
    End Sub

    <Fact>
    Public Sub Person_NurTermineImZeitraum()
        Anlegen("Drin", TAG.AddHours(8), TAG.AddHours(10))
        Anlegen("Spaeter", TAG.AddDays(10), TAG.AddDays(10).AddHours(2))
        ' Builds Access-style literals, here #03/02/2093# and #03/03/2093#. The escaped slashes
        ' keep the German culture's date separator out of the text.
        Dim sVon = "#" & Format(TAG, "MM\/dd\/yyyy") & "#", sBis = "#" & Format(TAG.AddDays(1), "MM\/dd\/yyyy") & "#"
        Assert.True(oTermine.Find(New clsUser With {.PersNr = "GT1"}, sVon, sBis))
        Assert.Equal({"Drin"}, Titel(oTermine))
    End Sub

    <Fact>
    Public Sub Verschieben_MitUeberschneidung()
        Dim a = Anlegen("Erster", TAG.AddHours(8), TAG.AddHours(10))
        Dim b = Anlegen("Zweiter", TAG.AddHours(13), TAG.AddHours(15))
        ' Moves the second appointment to 09:00–11:00, which overlaps the first one's 08:00–10:00.
        b.TerminVon = TAG.AddHours(9) : b.TerminBis = TAG.AddHours(11)
        Assert.True(oTermine.SaveAnzeige(b))
        Assert.Equal(TAG.AddHours(9), Wert("SELECT TerminVon FROM MontStrgTermine WHERE TerminID = @p0", b.TerminID))
        Dim sText As String = "", iEinzige As Integer
        ' The moved appointment's own ID is passed with its times. The overlap reported for GT1
        ' must name the other appointment.
        Assert.True(oUsers.TerminUeberschneidungenArray({"GT1"}, Nothing, Nothing, b.TerminVon, b.TerminBis, b.TerminID, sText, iEinzige))
        Assert.Contains("GanttTest Erster", sText)
    End Sub

    <Fact>
    Public Sub Ueberschneidung_EndeUmMitternacht()
        Anlegen("Folgetag", TAG.AddDays(1).AddHours(10), TAG.AddDays(1).AddHours(12))
        Dim sText As String = "", iEinzige As Integer
        ' The range ends exactly at midnight, and the next day's appointment starts at 10:00. No
        ' overlap may be found and the text stays empty.
        Assert.False(oUsers.TerminUeberschneidungenArray({"GT1"}, Nothing, Nothing, TAG.AddHours(8), TAG.AddDays(1), 0, sText, iEinzige))
        Assert.Equal("", sText)
    End Sub

    <Fact>
    Public Sub MobilerMonteur_StillerModusSchreibtNicht()
        Dim x = Anlegen("Gesperrt", TAG.AddHours(8), TAG.AddHours(10))
        ' A journal row with status 41 plus a mobile log row for it. With these in place, both
        ' saving and deleting must return False and leave TerminVon at 08:00.
        Sql("INSERT INTO Montjourn (TerminID, Status) VALUES (@p0, 41)", x.TerminID)
        Sql("INSERT INTO MontJournMobLog (fkMontJournID) SELECT MontJournID FROM Montjourn WHERE TerminID = @p0", x.TerminID)
        x.TerminVon = TAG.AddHours(11) : x.TerminBis = TAG.AddHours(13)
        Assert.False(oTermine.SaveAnzeige(x))
        Assert.False(oTermine.Delete(x))
        Assert.Equal(TAG.AddHours(8), Wert("SELECT TerminVon FROM MontStrgTermine WHERE TerminID = @p0", x.TerminID))
    End Sub

    <Fact>
    Public Sub Loeschen_EntferntTeilnehmer()
        Dim x = Anlegen("Weg", TAG.AddHours(8), TAG.AddHours(10))
        Assert.True(oTermine.Delete(x))
        Assert.Equal(0L, Wert("SELECT COUNT(*) FROM MontStrgTermine WHERE TerminID = @p0", x.TerminID))
        ' Delete must also remove the appointment's participant rows.
        Assert.Equal(0L, Wert("SELECT COUNT(*) FROM MontStrgPers WHERE fkTerminID = @p0", x.TerminID))
    End Sub

    <Fact>
    Public Sub Teilnehmer_SaveAnzeigeAufZeile()
        Dim x = Anlegen("Zeile", TAG.AddHours(8), TAG.AddHours(10))
        ' The single participant row that Anlegen created.
        Dim iID = CInt(Wert("SELECT ID FROM MontStrgPers WHERE fkTerminID = @p0", x.TerminID))
        oUsers.ohneMSGBoxen = True
        ' Takes the participant row's ID as text and switches its person from GT1 to GT2.
        Assert.True(oUsers.SaveAnzeige(CStr(iID), "GT2", "0"))
        Assert.Equal("GT2", Wert("SELECT PersNr FROM MontStrgPers WHERE ID = @p0", iID))
    End Sub

    <Fact>
    Public Sub Adresse_NurAbHeuteNachParameter()
        ' An appointment in 2020, so it lies before today.
        Dim x = Anlegen("Alt", #3/2/2020 8:00 AM#, #3/2/2020 10:00 AM#)
        Sql("UPDATE MontStrgTermine SET Adresse = 'GTADR' WHERE TerminID = @p0", x.TerminID)
        Assert.True(oTermine.FindAdresse("GTADR", True, False))
        Assert.Equal({"Alt"}, Titel(oTermine))
        ' With the last argument True, the past appointment must no longer be found. The return
        ' value is not checked, only the loaded list.
        oTermine.FindAdresse("GTADR", True, True)
        Assert.Empty(Titel(oTermine))
    End Sub

    <Fact>
    Public Sub SyncStempel()
        Dim x = Anlegen("Sync", TAG.AddHours(8), TAG.AddHours(10))
        x.SyncDate = #3/1/2093 7:30:00 AM#
        x.SyncItemID = "GT-SYNC-" & x.TerminID
        Assert.True(oTermine.SaveSyncDate(x))
        Assert.True(oTermine.SaveSyncDateTobit(x))
        ' A fresh appointment carrying only the sync ID; the search must load the stored
        ' appointment, including its SyncDate.
        Dim y As New clsTermin With {.SyncItemID = x.SyncItemID}
        Assert.True(oTermine.FindSyncItemID(y))
        Assert.Equal({"Sync"}, Titel(oTermine))
        Assert.Equal(x.SyncDate, oTermine(0).SyncDate)
    End Sub

    <Fact>
    Public Sub Geburtstagsserie()
        Dim sFehler As String = "", sParam As String = ""
        Assert.True(oTermine.GeburtstagsSerienterminAusPersonalstamm(#5/17/1980#, "GT3", "GanttTest Geburtstag", sFehler, sParam))
        ' The first appointment and one a year up to the series' end 50 years later.
        Assert.Equal(51L, Wert("SELECT COUNT(*) FROM MontStrgTermine WHERE Kurzbezeichnung = 'GanttTest Geburtstag'"))
        ' Each of the 51 appointments also gets one participant row for GT3.
        Assert.Equal(51L, Wert("SELECT COUNT(*) FROM MontStrgPers WHERE PersNr = 'GT3'"))
    End Sub

    <Fact>
    Public Sub SollZeit_NachTyp()
        ' Two position rows of order GT-P1. The expected 6 hours match (30 + 60) minutes × 2 = 3 h
        ' plus (1.5 + 0) hours × 2 = 3 h.
        Sql("INSERT INTO `Position` (PosProj, PosSAKZ, PosSASZ, PosUNr, PosAztW, PosAztB, PosMenge, PosAztEH) VALUES ('GT-P1', 'P', 'N', NULL, 30, 60, 2, 'Minuten'), ('GT-P1', 'P', 'N', NULL, 1.5, 0, 2, 'Stunden')")
        Dim x As New clsTermin With {.Typ = "P", .Art = "M", .TypNr = "GT-P1"}
        Assert.Equal(6.0!, x.SollZeit, 2)
    End Sub

    ''' <summary>Fitter PERS works Mondays 07:00-12:00 and 12:30-16:00.</summary>
    Private Sub Monteur()
        ' The third Monday slot is 00:00–00:00. The gap 12:00–12:30 is the break used in the
        ' expected times.
        Sql("INSERT INTO RegelArbeitsZeit (ID, MonVon1, MonBis1, MonVon2, MonBis2, MonVon3, MonBis3) VALUES (@p0, '07:00', '12:00', '12:30', '16:00', '00:00', '00:00')", PERS)
        Sql("INSERT INTO Personal (PersonalNr, Name, fkRegelarbeitszeit) VALUES (@p0, 'GanttTest Monteur', @p0)", PERS)
    End Sub

    <Fact>
    Public Sub IstZeit_AusRegelarbeitszeit()
        Monteur()
        Dim x = Anlegen("Ist", TAG.AddHours(9), TAG.AddHours(15), CStr(PERS))
        Dim y = Anlegen("Ist2", #3/2/2020 7:00 AM#, #3/2/2020 12:00 PM#, CStr(PERS))
        ' Both appointments are given order GT-P1 in the database, so x's actual time sums the
        ' order's appointments: 09:00–12:00 plus 12:30–15:00 is 5.5 h, and the 2020 appointment
        ' adds 5 h.
        Sql("UPDATE MontStrgTermine SET TypNr = 'GT-P1' WHERE TerminID IN (@p0, @p1)", x.TerminID, y.TerminID)
        Sql("UPDATE MontStrgPers SET PersArt = 1 WHERE fkTerminID IN (@p0, @p1)", x.TerminID, y.TerminID)
        ' The UPDATE changed only the database row, so the object needs the same TerminID of its
        ' order.
        x.TypNr = "GT-P1"
        ' Each appointment of the order counts its own period: 09:00-15:00 less the break, and
        ' 07:00-12:00 of the one that lies in the past.
        Assert.Equal(5.5! + 5.0!, x.IstZeit, 2)
        ' The expected 5.0 equals the 2020 appointment's 07:00–12:00.
        Assert.Equal(5.0!, x.IstZeitAktuell, 2)
    End Sub

    <Fact>
    Public Sub Teilnehmer_SaveAnzeigeAlsMonteur_RAZDesEigenenTermins()
        Monteur()
        ' 08:00–11:30 lies inside the 07:00–12:00 slot, which gives 3.5 h. Together with the row
        ' added next, the employee has two participant rows on this appointment.
        Dim x = Anlegen("RAZ", TAG.AddHours(8), TAG.AddHours(11).AddMinutes(30), CStr(PERS))
        Assert.True(oUsers.addNew(New clsUser With {.fkTerminID = x.TerminID, .PersNr = CStr(PERS), .PersArt = 0}))
        oUsers.ohneMSGBoxen = True
        ' MIN(ID) and MAX(ID) address the two participant rows one after the other.
        Assert.True(oUsers.SaveAnzeige(CStr(Wert("SELECT MIN(ID) FROM MontStrgPers WHERE fkTerminID = @p0", x.TerminID)), CStr(PERS), "1"))
        Assert.True(oUsers.SaveAnzeige(CStr(Wert("SELECT MAX(ID) FROM MontStrgPers WHERE fkTerminID = @p0", x.TerminID)), CStr(PERS), "1"))
        ' 3.5 h for each participant row, added unrounded to the rows' own appointment.
        Assert.Equal(7.0, CDbl(Wert("SELECT RAZ FROM MontStrgTermine WHERE TerminID = @p0", x.TerminID)), 2)
    End Sub

    <Fact>
    Public Sub Farbkennzeichnung_NachLieferadresse()
        ' Switches colour marking on and points it at user field 1 of the delivery address.
        Sql("INSERT INTO GrdFelde (GrdNummer, GrdInhalt) VALUES ('MONTFARBKENNUSE', '1'), ('MONTFARBKENN', 'LIEFERADRESSE.BENUTZERFELD1')")
        Sql("INSERT INTO adrAdressen (AdrNrGes, Name, BenutzerFeld1) VALUES ('GTADR1', 'GanttTest Kunde', 'GT-Farbkunde')")
        ' The lower-case pattern ending in * is expected to match the address's "GT-Farbkunde",
        ' and its ImageIndex 5 to be copied to the appointment.
        Sql("INSERT INTO MontStrgEinstellungen (Bezeichnung, Art, HintergrundFarbe, ImageIndex, TextbausteinInhalt) VALUES ('gt-farb*', 3, 3, 5, 'GanttTest')")
        Dim x As New clsTermin With {.Kurzbezeichnung = "GanttTest Farbe", .TerminVon = TAG.AddHours(8), .TerminBis = TAG.AddHours(9), .Typ = "O", .Status = "1", .Adresse = "GTADR1"}
        Assert.True(oTermine.addNew(x))
        ' addNew must set the index both on the object and in the stored row.
        Assert.Equal(5, x.FarbkennzeichnungIconIndex)
        Assert.Equal(5, CInt(Wert("SELECT FarbkennzeichnungIconIndex FROM MontStrgTermine WHERE TerminID = @p0", x.TerminID)))
    End Sub

    <Fact>
    Public Sub SMS_ueberGateway()
        Dim sLog As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", "Module.log")
        ' Only text appended after this length is searched, so entries from earlier runs cannot
        ' satisfy the assertion.
        Dim nVorher As Long = If(IO.File.Exists(sLog), New IO.FileInfo(sLog).Length, 0)
        Dim oSMS As New clsSMS
        Assert.True(oSMS.Init(AppPath, LOGIN, False))
        Assert.True(oSMS.SendSMS("GanttTest Termin verschoben", "+49 170 0000001", False, ""))
        ' Disposed before the log is read.
        oSMS.Dispose()
        Assert.Contains("SendSMS(GanttTest Termin verschoben, +49 170 0000001)", IO.File.ReadAllText(sLog).Substring(CInt(nVorher)))
    End Sub

    <Fact>
    Public Sub Verschiebedialog_SpeichertVerschiebung()
        Dim x = Anlegen("Mobil", TAG.AddHours(8), TAG.AddHours(10))
        Dim neu As New clsTermin With {.TerminID = x.TerminID, .TerminVon = TAG.AddHours(11), .TerminBis = TAG.AddHours(13), .TypNr = "", .Adresse = "", .Beschreibung = ""}
        ' The old appointment carries only its ID; the new one carries the target times
        ' 11:00–13:00.
        Using f As New frmTerminverschieben With {.TerminALT = New clsTermin With {.TerminID = x.TerminID}, .TerminNEU = neu}
            f.Show()
            ' DoEvents lets the form finish loading and fill its controls before they are read.
            Windows.Forms.Application.DoEvents()
            Assert.StartsWith("Achtung Terminverschiebung", f.Controls.Find("txtInterneBemerkung", True)(0).Text)
            ' After saving, TerminALT is expected to carry the new start time.
            DirectCast(f.Controls.Find("bnnetspeichern", True)(0), Windows.Forms.Button).PerformClick()
            Assert.Equal(TAG.AddHours(11), f.TerminALT.TerminVon)
        End Using
        ' The shift table must keep the old start of 08:00 and the new start of 11:00.
        Assert.Equal(TAG.AddHours(8), Wert("SELECT TerminVonAlt FROM MontStrgTerminVerschiebungMM WHERE fkTerminID = @p0", x.TerminID))
        Assert.Equal(TAG.AddHours(11), Wert("SELECT TerminVonNeu FROM MontStrgTerminVerschiebungMM WHERE fkTerminID = @p0", x.TerminID))
    End Sub

End Class
