Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungSrv

''' <summary>
''' Writes an employee (97501) with the schedule Mon-Fri 07:00-12:00 and 12:30-16:00 and a
''' holiday on Wednesday 7 January 2093, then prints the target hours of that week, of the
''' Monday from 09:15 and the scheduled start and end of the Thursday.
''' Argument: the program folder (AppPath) holding bnContrl.ini; default: the repository's bnwin.
''' </summary>
Module Beispiel

    ''' <summary>
    ''' PERS is both the personnel number and the key of the working-time row, so the Personal row's
    ''' fkRegelarbeitszeit points at the RegelArbeitsZeit row written below.
    ''' </summary>
    Private Const PERS As Integer = 97501
    ''' <summary>
    ''' Every day in the example is an offset from MONTAG: plus 2 days is the holiday, plus 3 the
    ''' Thursday and plus 4 the Friday.
    ''' </summary>
    Private ReadOnly MONTAG As Date = #1/5/2093#

    Sub Main(ByVal args() As String)
        Dim sAppPath As String = If(args.Length > 0, args(0), Nothing)
        If sAppPath Is Nothing Then
            Dim d As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            ' Walks up from the executable's folder until one of its parents holds a bnwin folder.
            Do Until IO.Directory.Exists(IO.Path.Combine(d.FullName, "bnwin"))
                d = d.Parent
            Loop
            sAppPath = IO.Path.Combine(d.FullName, "bnwin")
        End If
        ' The path is made to end in a separator before it reaches Init and DBConnect.
        If Not sAppPath.EndsWith(IO.Path.DirectorySeparatorChar) Then sAppPath &= IO.Path.DirectorySeparatorChar

        Dim oRaz As New clsSollRAZermitteln
        oRaz.Init(sAppPath, "ALVEDOR" & vbTab & "ADMIN", False)
        Zeilen(sAppPath)

        Dim h As Single, sFehler As String = "", sParm As String = "SILENT"
        ' The range ends Friday at 23:59 (MONTAG plus 4 days, 23 h and 59 min), so all five
        ' workdays, the holiday Wednesday included, fall inside it.
        oRaz.ermittleRAZ(MONTAG, MONTAG.AddDays(4).AddHours(23).AddMinutes(59), PERS, h, sFehler)
        Console.WriteLine("Woche {0:dd.MM.yyyy} bis {1:dd.MM.yyyy}, Feiertag am {2:dd.MM.yyyy}: {3} Stunden {4}", MONTAG, MONTAG.AddDays(4), MONTAG.AddDays(2), h, sFehler)
        h = 0
        ' By the schedule, 09:15 to 16:00 holds 2 h 45 min of the first block and 3 h 30 min of
        ' the second, which is 6.25 h.
        oRaz.ermittleRAZ(MONTAG.AddHours(9).AddMinutes(15), MONTAG.AddHours(16), PERS, h, sFehler, sParm)
        Console.WriteLine("Montag 09:15 bis 16:00: {0} Stunden", h)
        Dim sAnfang As String = "", sEnde As String = ""
        oRaz.ErmittleRaZanfangUndEnde(MONTAG.AddDays(3), PERS, sAnfang, sEnde)
        Console.WriteLine("Donnerstag: {0} bis {1}", sAnfang, sEnde)
    End Sub

    ''' <summary>Writes the example's rows through the program's own recordsets (old ones first removed).</summary>
    Private Sub Zeilen(ByVal sAppPath As String)
        Dim nErr As Short
        Using oDBConnect As New DBConnect, oDB As New clsConnDB
            oDBConnect.Init(sAppPath, "ALVEDOR" & vbTab & "ADMIN", False)
            oDB.OpenDatabase(oDBConnect.GetDBPfad(DBArten.DB_PERSONAL), nErr)
            ' Each table is scanned with one recordset. Old example rows are removed, then one new
            ' row is added.
            For Each sTabelle In {"Personal", "RegelArbeitsZeit", "FeierTage"}
                Using rs As New clsConnRS With {.Database = oDB}
                    rs.SQL("SELECT * FROM " & sTabelle, sTabelle, nErr)
                    Do Until rs.EOF()
                        ' The key column depends on the table: PersonalNr for Personal, Datum for
                        ' FeierTage and ID for RegelArbeitsZeit.
                        Dim oSchluessel As Object = rs(If(sTabelle = "Personal", "PersonalNr", If(sTabelle = "FeierTage", "Datum", "ID")))
                        ' A row keyed by PERS or by the holiday day is deleted, so repeated runs
                        ' replace the example rows instead of adding more.
                        If oSchluessel.Equals(PERS) Or oSchluessel.Equals(MONTAG.AddDays(2)) Then rs.Delete()
                        rs.MoveNext()
                    Loop
                    rs.AddNew()
                    Select Case sTabelle
                        Case "Personal"
                            rs("PersonalNr") = PERS
                            rs("Name") = "Beispiel Monteur"
                            rs("fkRegelarbeitszeit") = PERS
                        Case "RegelArbeitsZeit"
                            rs("ID") = PERS
                            For Each sTag In {"Mon", "Die", "Mit", "Don", "Fre", "Sam", "Son"}
                                ' Saturday and Sunday get 00:00 for every time. The third block is
                                ' 00:00 to 00:00 on all days, so each workday has 5 h plus 3.5 h.
                                Dim bFrei As Boolean = sTag = "Sam" Or sTag = "Son"
                                rs(sTag & "Von1") = If(bFrei, "00:00", "07:00")
                                rs(sTag & "Bis1") = If(bFrei, "00:00", "12:00")
                                rs(sTag & "Von2") = If(bFrei, "00:00", "12:30")
                                rs(sTag & "Bis2") = If(bFrei, "00:00", "16:00")
                                rs(sTag & "Von3") = "00:00"
                                rs(sTag & "Bis3") = "00:00"
                            Next
                        Case "FeierTage"
                            rs("Datum") = MONTAG.AddDays(2)
                            rs("Art") = 1
                            ' The holiday covers 07:00 to 16:00, the whole scheduled Wednesday.
                            rs("vonUhrzeit") = MONTAG.AddDays(2).AddHours(7)
                            rs("bisUhrzeit") = MONTAG.AddDays(2).AddHours(16)
                    End Select
                    rs.Update()
                End Using
            Next
            oDB.CloseDatabase()
        End Using
    End Sub

End Module
