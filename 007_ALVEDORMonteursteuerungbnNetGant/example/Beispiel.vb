Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETGrdSrv
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Monteursteuerung.bnNetGanttSrv

''' <summary>
''' Does the Gantt front end's part: logs in, loads a period, creates, moves (overlap warning),
''' opens the move dialog for an appointment a mobile fitter holds, deletes, creates a birthday
''' series, colour marking, target/actual hours, sync stamps and an SMS. Its rows: appointments
''' "Beispiel ..." in March 2094, fitter 97601 ("BSP1"), address BSPADR, order BSP-P1.
''' Arguments: [AppPath] (default or "": bnwin in the current folder) and the seconds the move dialog stays
''' open before it saves (default 3).
''' </summary>
Module Beispiel

    Private Const LOGIN As String = "ALVEDOR" & vbTab & "ADMIN"
    Private Const PERS As Integer = 97601
    Private ReadOnly TAG As Date = #3/1/2094#
    Private sAppPath As String
    Private WithEvents oUhr As New Timer

    Sub Main(ByVal args() As String)
        sAppPath = IO.Path.GetFullPath(If(args.Length > 0 AndAlso args(0) <> "", args(0), "bnwin"))
        If Not sAppPath.EndsWith(IO.Path.DirectorySeparatorChar) Then sAppPath &= IO.Path.DirectorySeparatorChar
        oUhr.Interval = 1000 * If(args.Length > 1, CInt(args(1)), 3)

        ' Anmeldung wie das Frontend
        clsBnNETInit.AppPath = sAppPath
        clsBnNETInit.LoginInfo = LOGIN
        clsBnNETInit.EigeneGrundDaten = False
        Dim t As New clsTermine With {.bNOMSGFORMobMonteur = True}
        Dim u As New clsUsers With {.bohneMSGBoxenService = True}
        t.Init(sAppPath, LOGIN, False, False)
        u.Init(sAppPath, LOGIN, False, False)
        Stammdaten()

        ' Termin mit Teilnehmer anlegen (Farbkennzeichnung nach der Lieferadresse)
        Dim a As New clsTermin With {.Kurzbezeichnung = "Beispiel Wartung", .Typ = "P", .TypNr = "BSP-P1", .Status = "1", .Adresse = "BSPADR", .TerminVon = TAG.AddHours(8), .TerminBis = TAG.AddHours(12)}
        t.addNew(a)
        u.addNew(New clsUser With {.fkTerminID = a.TerminID, .PersNr = CStr(PERS), .PersArt = MonEnums.PersonalArt.MonteurIntern})
        Console.WriteLine("Angelegt: {0} ({1}), Farbsymbol {2} '{3}', Soll {4} h, Ist {5} h", a.TerminID, a.Kurzbezeichnung, a.FarbkennzeichnungIconIndex, a.FarbkennzeichnungBeschreibung, a.SollZeit, a.IstZeit)
        Dim b As New clsTermin With {.Kurzbezeichnung = "Beispiel Montage", .Typ = "O", .TypNr = "", .Status = "1", .Adresse = "", .TerminVon = TAG.AddHours(13), .TerminBis = TAG.AddHours(15)}
        t.addNew(b)
        u.addNew(New clsUser With {.fkTerminID = b.TerminID, .PersNr = CStr(PERS), .PersArt = MonEnums.PersonalArt.MonteurIntern})

        ' Zeitraum laden
        t.Find("", "", "", "", TAG, TAG.AddDays(1))
        For i = 0 To t.Count - 1
            Console.WriteLine("Zeitraum: {0:dd.MM.yyyy HH:mm}-{1:HH:mm} {2}", t(i).TerminVon, t(i).TerminBis, t(i).Kurzbezeichnung)
        Next

        ' Verschieben in den ersten Termin hinein: Überschneidungswarnung
        b.TerminVon = TAG.AddHours(11) : b.TerminBis = TAG.AddHours(13)
        t.SaveAnzeige(b)
        Dim sWarnung As String = "", iEinzige As Integer
        u.TerminUeberschneidungenArray(Nothing, {CStr(PERS)}, Nothing, b.TerminVon, b.TerminBis, b.TerminID, sWarnung, iEinzige)
        Console.WriteLine("Verschoben auf {0:HH:mm}-{1:HH:mm}. Warnung: {2}", b.TerminVon, b.TerminBis, sWarnung)

        ' Der mobile Monteur hat den Termin: der Verschiebedialog (speichert nach der Wartezeit)
        Zeile("Montjourn", "TerminID", b.TerminID, "Status", MonEnums.Status.MobMonteur)
        b.TerminVon = TAG.AddHours(15) : b.TerminBis = TAG.AddHours(17)
        oUhr.Start()
        t.TerminVerschiebenMobMonteur(b)
        Console.WriteLine("Verschiebedialog: neu {0:HH:mm}-{1:HH:mm}, für den Monteur vermerkt", b.TerminVon, b.TerminBis)

        ' Synchronisationsstempel
        b.SyncDate = Now : b.SyncItemID = "BSP-" & b.TerminID
        t.SaveSyncDate(b) : t.SaveSyncDateTobit(b)
        t.FindSyncItemID(New clsTermin With {.SyncItemID = b.SyncItemID})
        Console.WriteLine("Sync: {0} gefunden, Stand {1}", t(0).Kurzbezeichnung, t(0).SyncDate)

        ' Löschen samt Teilnehmern
        t.Delete(b)
        u.Find(b.TerminID)
        Console.WriteLine("Gelöscht: {0}, Teilnehmer übrig: {1}", b.TerminID, u.Count)

        ' Geburtstagsserie
        Dim sFehler As String = "", sParam As String = ""
        t.GeburtstagsSerienterminAusPersonalstamm(#6/12/1975#, "BSP1", "Beispiel Geburtstag", sFehler, sParam)
        t.FindAdresse("~BSP1", True)
        Console.WriteLine("Geburtstagsserie: {0} Termine ab {1:dd.MM.yyyy}", t.Count, t(0).TerminVon)

        ' SMS an den Monteur
        Using s As New clsSMS
            s.Init(sAppPath, LOGIN, False)
            Console.WriteLine("SMS: {0} (aufgezeichnet in {1})", s.SendSMS("Beispiel: Termin verschoben", "+49 170 0000601", False, ""), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", "Module.log"))
        End Using
        Using g As New clsBnNETGrdSrv
            g.init(sAppPath, LOGIN, False, "")
            g.Schreiben("MONTFARBKENNUSE", ALVEDOR.Basics.enumFeldtyp.textanzeigeNum, "0")
        End Using
    End Sub

    ''' <summary>Saves the open move dialog once the wait is over.</summary>
    Private Sub oUhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oUhr.Tick
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmTerminverschieben Then
                oUhr.Stop()
                DirectCast(f.Controls.Find("bnnetspeichern", True)(0), Button).PerformClick()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Base data the example rests on; its appointments of earlier runs are removed.</summary>
    Private Sub Stammdaten()
        Zeile("RegelArbeitsZeit", "ID", PERS, "MonVon1", "07:00", "MonBis1", "12:00", "MonVon2", "12:30", "MonBis2", "16:00", "MonVon3", "00:00", "MonBis3", "00:00")
        Zeile("Personal", "PersonalNr", PERS, "Name", "Beispiel Monteur", "BenutzerID", "BSP1", "fkRegelarbeitszeit", PERS)
        Zeile("adrAdressen", "AdrNrGes", "BSPADR", "Name", "Beispiel Kunde", "BenutzerFeld1", "Wartungskunde")
        Zeile("MontStrgEinstellungen", "TextbausteinInhalt", "Beispiel Wartungskunde", "Bezeichnung", "Wartung*", "Art", 3, "HintergrundFarbe", 3, "ImageIndex", 4)
        Zeile("Position", "PosProj", "BSP-P1", "PosSAKZ", "P", "PosSASZ", "N", "PosAztW", 90, "PosAztB", 30, "PosMenge", 2, "PosAztEH", "Minuten")
        Using g As New clsBnNETGrdSrv
            g.init(sAppPath, LOGIN, False, "")
            g.Schreiben("MONTFARBKENNUSE", ALVEDOR.Basics.enumFeldtyp.textanzeigeNum, "1")
            g.Schreiben("MONTFARBKENN", ALVEDOR.Basics.enumFeldtyp.textanzeigeNum, "LIEFERADRESSE.BENUTZERFELD1")
        End Using
        Dim t As New clsTermine With {.bNOMSGFORMobMonteur = True}
        t.Find(Today, TAG.AddYears(200))
        For i = 0 To t.Count - 1
            If t(i).Kurzbezeichnung.StartsWith("Beispiel") Then t.Delete(t(i))
        Next
    End Sub

    ''' <summary>Writes one row through the program's recordsets: the row whose sSchluessel equals
    ''' oWert, or a new one, gets the given column/value pairs.</summary>
    Private Sub Zeile(ByVal sTabelle As String, ByVal sSchluessel As String, ByVal oWert As Object, ByVal ParamArray felder() As Object)
        Dim nErr As Short
        Using oDBConnect As New DBConnect, oDB As New clsConnDB, rs As New clsConnRS
            oDBConnect.Init(sAppPath, LOGIN, False)
            oDB.OpenDatabase(oDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR), nErr)
            rs.Database = oDB
            rs.SQL("SELECT * FROM " & sTabelle, sTabelle, nErr)
            Do Until rs.EOF() OrElse CStr(rs(sSchluessel)) = CStr(oWert)
                rs.MoveNext()
            Loop
            If rs.EOF() Then
                rs.AddNew()
                rs(sSchluessel) = oWert
            Else
                rs.Edit()
            End If
            For i = 0 To felder.Length - 1 Step 2
                rs(CStr(felder(i))) = felder(i + 1)
            Next
            rs.Update()
            oDB.CloseDatabase()
        End Using
    End Sub

End Module
