' Loads appointment rows from the MontStrgTermine table into an array of clsTermin objects and
' writes single appointment rows back. Each search builds one SQL string from escaped literals
' (SqlText, SqlWert, SqlListe), gets the database path through DBConnect, opens its own clsConnDB,
' runs the query through a clsConnRS, and refills m_ArrTermine and m_Zaehler, which callers then
' read through Item and Count. The save and delete methods first copy bNOMSGFORMobMonteur into
' bNoMessages and ask MobMonteur whether the appointment is linked to a journal entry with a
' mobile log. Depending on the answer and on that flag they stop, ask the user, or carry on. Init
' stores the user ID and flags in module-level state, and the Createuser and Edituser columns take
' that user ID.
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis.clsBnNETString
Imports ALVEDOR.Common.bnNETBasis.clsGarbageCollection
Imports ALVEDOR.Common.bnNETBasis.clsBnNETRessources
Imports ALVEDOR.Basics.bnNETGrdSrv


''' <summary>
''' Result holder for appointment searches. Each search replaces the array and the count with its
''' own rows. Every read or write opens its own connection to the DB_MobALVEDOR database for that
''' one call.
''' </summary>
<Microsoft.VisualBasic.ComClass("A5CFED02-A783-40b7-B815-E915317CBCD7", "01FBFE65-60FD-4b6d-99C6-E16BFE8B183D", "2890B390-C075-494b-9CD8-4C77184F1606")> _
Public Class clsTermine
    Implements IDisposable

#Region "ClassInfo"

    ''' <summary>
    ''' These three constants hold the same GUID strings that are passed to the ComClass attribute,
    ''' which sets the COM class, interface and events identifiers; if the attribute changes, these
    ''' values have to change with it so code that reads them stays consistent.
    ''' </summary>
    Public Const ClassId As String = "A5CFED02-A783-40b7-B815-E915317CBCD7"
    Public Const InterfaceId As String = "01FBFE65-60FD-4b6d-99C6-E16BFE8B183D"
    Public Const EventsId As String = "2890B390-C075-494b-9CD8-4C77184F1606"

#End Region

    ''' <summary>
    ''' Zero-based result array. Each search sizes it with ReDim to the number of rows and fills it
    ''' in row order. When a search finds no rows it is not cleared, so it can still hold objects
    ''' from an earlier search; m_Zaehler, not the array length, tells how many entries belong to
    ''' the last search.
    ''' </summary>
    Private m_ArrTermine() As clsTermin

    ''' <summary>
    ''' Class-level connection field. addNew declares a local variable with the same name, so that
    ''' method works on its own connection and not on this field.
    ''' </summary>
    Private dbaddnew As clsConnDB
    Private ierraddnew As Short
    Private dbaddnewUser As clsConnDB
    Private ierraddnewuser As Short

    ' Durch setzen dieser Variable, sollen bei Save- / deleteaktionen keine Messageboxen mehr angezeigt werden. Dies ist für mobile Anwendungen wichtig
    Public bNOMSGFORMobMonteur As Boolean = False
    ' Rückgabewert für die Ausgabe der Termine an den mob. Monteur
    Public bmobNichtVerschobendurchSave As Boolean = False
    ''' <summary>
    ''' Number of valid entries in m_ArrTermine from the last search, returned by Count. Each search
    ''' sets it to the record count, or to 0 when nothing matched. The two series-deduplicating
    ''' searches set it to the number of rows they kept.
    ''' </summary>
    Private m_Zaehler As Integer

#Region "API-FUNKTIONEN"

    ''' <summary>
    ''' ANSI entry point of the Win32 INI reader. It copies at most nSize characters of the value
    ''' into the StringBuilder, or lpDefault when the key is absent. IniRead is the only caller.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" _
                                                        Alias "GetPrivateProfileStringA" _
                                                        (ByVal lpApplicationName As String, _
                                                        ByVal lpKeyName As String, _
                                                        ByVal lpDefault As String, _
                                                        ByVal lpReturnedString As System.Text.StringBuilder, _
                                                        ByVal nSize As Int32, _
                                                        ByVal lpFileName As String) As Int32

#End Region


    ''' <summary>
    ''' Direct access to m_ArrTermine with no bounds check against Count. After a search with zero
    ''' hits the array may still hold older objects, so callers must keep Index below Count. The
    ''' setter replaces the stored reference in place and does not write to the database.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As clsTermin
        Get
            Item = m_ArrTermine(Index)
        End Get
        Set(ByVal Value As clsTermin)
            m_ArrTermine(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Reports m_Zaehler, the number of rows the last search put into the array, not the array's
    ''' length.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = m_Zaehler
        End Get
    End Property
    ''' <summary>
    ''' Stores the session values in module-level state rather than in this instance, so they hold
    ''' for every clsTermine until the next Init. Delete, DeleteDamagedTermin and
    ''' GeburtstagsSerienterminAusPersonalstamm call it on helper instances with the current values.
    ''' It returns True on every path.
    ''' </summary>
    Public Function Init(ByVal AppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean) As Boolean
        ' The user ID is the text after the first tab of the login string. Example: "name<TAB>17"
        ' yields "17". Without a tab InStr returns 0, Mid starts at position 1, and the whole
        ' string becomes the user ID. The saves write this value to Createuser or Edituser.
        BenutzerID = Mid(sLoginInfo, InStr(sLoginInfo, vbTab) + 1)
        ' EigeneGrundDaten and AppPath go to modDefaultDim. The connection code in this class
        ' reads EigeneGrundDaten through clsBnNETInit, not through modDefaultDim.
        modDefaultDim.EigeneGrundDaten = bEigeneGrundDaten
        DemoVersion = bDemoVersion

        modDefaultDim.AppPath = AppPath

        Return True
    End Function
    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside '...' in SQL text. Example: x'y
    ''' becomes x''y. Callers add the enclosing quotes themselves.
    ''' </summary>
    Private Shared Function SqlText(ByVal sWert As String) As String
        ' Hochkommas für SQL-Textwerte verdoppeln
        If sWert Is Nothing Then
            ' Nothing is returned unchanged, because calling Replace on Nothing would throw.
            Return sWert
        End If
        Return sWert.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Turns one raw token into a SQL literal. A #...# date literal and a number pass through
    ''' unchanged, an already quoted text is re-escaped, and anything else is quoted as text. The
    ''' input is trimmed first, and Nothing is treated like an empty string.
    ''' </summary>
    Private Shared Function SqlWert(ByVal sWert As String) As String
        ' Einzelnen Literalwert (Zahl, #Datum#, 'Text') für SQL aufbereiten
        Dim s As String = If(sWert, "").Trim()
        Dim dZahl As Double
        ' The literal is accepted only if the sole # after the first one is the last character.
        ' Example: "#a#" passes unchanged, but "#a#b#" has a # at index 2, so it drops through and
        ' is returned as the quoted text '#a#b#'.
        If s.Length >= 2 AndAlso s.StartsWith("#") AndAlso s.EndsWith("#") AndAlso s.IndexOf("#"c, 1) = s.Length - 1 Then
            Return s
        End If
        ' The quotes are stripped, any already doubled quotes are turned back into single ones,
        ' and the text is escaped once more. Example: 'a''b' becomes a'b inside, then a''b, and
        ' the result is 'a''b'. An input that was escaped once therefore comes out escaped once,
        ' not twice.
        If s.Length >= 2 AndAlso s.StartsWith("'") AndAlso s.EndsWith("'") Then
            Return "'" & SqlText(s.Substring(1, s.Length - 2).Replace("''", "'")) & "'"
        End If
        ' Numbers are parsed with the invariant culture and float style. "12.5", "-3" and "1e3"
        ' are returned as written, while "12,5" fails to parse and ends up as the text '12,5'.
        If Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dZahl) Then
            Return s
        End If
        ' Any remaining token, for example abc, becomes 'abc' with its inner quotes doubled.
        Return "'" & SqlText(s) & "'"
    End Function
    ''' <summary>
    ''' Splits a comma-separated list for an IN (...) clause and runs every piece through SqlWert.
    ''' Commas inside single quotes do not split. Example: 1,'a,b',x gives the pieces 1, 'a,b' and
    ''' x, which are joined as 1,'a,b','x'.
    ''' </summary>
    Private Shared Function SqlListe(ByVal sListe As String) As String
        ' Kommagetrennte Werteliste für IN (...) aufbereiten
        Dim lstWerte As New System.Collections.Generic.List(Of String)
        Dim sb As New System.Text.StringBuilder
        Dim bInText As Boolean = False
        For Each c As Char In If(sListe, "")
            ' Each quote switches the inside-text state and is kept in the piece, so SqlWert later
            ' sees the quoted form and re-escapes it. A doubled quote switches twice and leaves
            ' the state unchanged.
            If c = "'"c Then
                bInText = Not bInText
                sb.Append(c)
            ElseIf c = ","c AndAlso Not bInText Then
                lstWerte.Add(SqlWert(sb.ToString()))
                sb.Length = 0
            Else
                sb.Append(c)
            End If
        Next
        ' The text after the last comma becomes the final piece, so an input without commas yields
        ' exactly one value.
        lstWerte.Add(SqlWert(sb.ToString()))
        Return String.Join(",", lstWerte)
    End Function
    ''' <summary>
    ''' Copies one recordset row into a clsTermin by column name. Several columns have other
    ''' property names: Private goes to Privat, Createuser and Createdate go to BenutzerIDCre and
    ''' DatumCre, and Edituser and Editdate go to BenutzerIDEdit and DatumEdit. Every search that
    ''' wants the full object calls this for each row while the recordset is positioned on it.
    ''' </summary>
    Private Sub FillTermin(ByRef objTermin As clsTermin, ByRef tRec As clsConnRS)
        With objTermin
            .TerminID = tRec.Field("TerminID")
            .Art = tRec.Field("Art")
            .Typ = tRec.Field("Typ")
            .Status = tRec.Field("Status")
            .TypNr = tRec.Field("TypNr")
            .TerminArt = tRec.Field("TerminArt")
            .WV = tRec.Field("WV")
            .Kurzbezeichnung = tRec.Field("Kurzbezeichnung")
            .Beschreibung = tRec.Field("Beschreibung")
            .TerminDauertermin = tRec.Field("TerminDauertermin")
            .Adresse = tRec.Field("Adresse")
            .WartMK = tRec.Field("WartMK")
            .WartTerminNr = tRec.Field("WartTerminNr")
            If tRec.Field("TerminVon") Is "" Then
            Else
                .TerminVon = tRec.Field("TerminVon")
            End If
            If tRec.Field("TerminBis") Is "" Then
            Else
                .TerminBis = tRec.Field("TerminBis")
            End If
            If tRec.Field("WVDatum") Is "" Then
            Else
                .WVDatum = tRec.Field("WVDatum")
            End If
            ' The database column is named Private while the property is Privat. addNew and the
            ' saves write it back to the same Private column.
            .Privat = tRec.Field("Private")
            .InternExtern = tRec.Field("InternExtern")
            .BStatus = tRec.Field("BStatus")
            .BTyp = tRec.Field("BTyp")
            .TerminSerieID = tRec.Field("TerminSerieID")
            ' Creation and edit metadata map to the user ID and date properties. Callers of
            ' FindTerminSerieUpdate and the two copied-series searches later overwrite
            ' BenutzerIDCre and BenutzerIDEdit with series data.
            .BenutzerIDCre = tRec.Field("Createuser")
            If tRec.Field("Createdate") Is "" Then
            Else
                .DatumCre = tRec.Field("Createdate")
            End If
            .BenutzerIDEdit = tRec.Field("Edituser")
            If tRec.Field("Editdate") Is "" Then
            Else
                .DatumEdit = tRec.Field("Editdate")
            End If
            .PictureIndex = tRec.Field("PictureIndex")
            '****************************************************************************************************
            '   Neue Werte
            '****************************************************************************************************
            .IDSerie = tRec.Field("IDSERIE")
            .ausSerieEntfernt = tRec.Field("ausSerieEntfernt")
            ' SyncDate is copied only when the field's text is non-empty. Any exception while
            ' reading it is swallowed, and the property keeps its default.
            Try
                If CStr(tRec.Field("SyncDate")) <> "" Then
                    .SyncDate = tRec.Field("SyncDate")
                End If
            Catch
            End Try
            ' SyncItemID follows the same rule: it is set only for non-empty text, and a read
            ' failure is ignored.
            Try
                If CStr(tRec.Field("SyncItemID")) <> "" Then
                    .SyncItemID = tRec.Field("SyncItemID")
                End If
            Catch
            End Try
            ' The five reminder columns share one Try block. If reading one of them throws, the
            ' columns after it in this block are skipped and keep their defaults, while the fields
            ' read before it stay set.
            Try
                .KundenterminerinnerungAktiv = tRec.Field("KundenterminerinnerungAktiv")
                .KundenterminerinnerungArt = tRec.Field("KundenterminerinnerungArt")
                .KundenterminerinnerungEmpfaenger = tRec.Field("KundenterminerinnerungEmpfaenger")
                ' The reminder date goes through CCDate, so a null or non-date value becomes
                ' Date.MinValue instead of raising an error.
                .KundenterminerinnerungDatum = CCDate(tRec.Field("KundenterminerinnerungDatum"))
                .KundenterminerinnerungErfolgreichVersendet = tRec.Field("KundenterminerinnerungErfolgreichVersendet")
            Catch
            End Try
            ' Each of the last three column groups has its own Try, so a failure in one does not
            ' stop the others.
            Try
                .weiterverarbeitet = tRec.Field("weiterverarbeitet")
            Catch
            End Try
            Try
                .FolgeTermin = tRec.Field("FolgeTermin")
            Catch
            End Try
            Try
                .FarbkennzeichnungIconIndex = tRec.Field("FarbkennzeichnungIconIndex")
                .FarbkennzeichnungBeschreibung = tRec.Field("FarbkennzeichnungBeschreibung")
            Catch
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Converts a field value to Date without throwing. Nothing, DBNull and values that IsDate
    ''' rejects all give Date.MinValue. Example: "abc" gives MinValue, while a valid date text gives
    ''' that date.
    ''' </summary>
    Private Function CCDate(ByVal o As Object) As Date
        If o Is Nothing OrElse o Is DBNull.Value Then
            Return Date.MinValue
        Else
            If IsDate(o) Then
                Return CDate(o)
            Else
                Return Date.MinValue
            End If
        End If
    End Function
    ''' <summary>
    ''' Reduced copy used only by the six-argument Find(Typ, BTyp, Status, BStatus, Firstdate,
    ''' LastDate). It fills the fields listed here plus FolgeTermin, so objects from that search
    ''' have every other property at its default.
    ''' </summary>
    Private Sub FillTerminFAST(ByRef objTermin As clsTermin, ByRef tRec As clsConnRS)
        With objTermin
            .TerminID = tRec.Field("TerminID")
            .Typ = tRec.Field("Typ")
            .Status = tRec.Field("Status")
            .TypNr = tRec.Field("TypNr")
            .Kurzbezeichnung = tRec.Field("Kurzbezeichnung")
            .Beschreibung = tRec.Field("Beschreibung")
            .Adresse = tRec.Field("Adresse")
            ' Unlike FillTermin, the start and end times are assigned without an empty check.
            .TerminVon = tRec.Field("TerminVon")
            .TerminBis = tRec.Field("TerminBis")
            .Privat = tRec.Field("Private")
            .BTyp = tRec.Field("BTyp")
            Try
                .FolgeTermin = tRec.Field("FolgeTermin")
            Catch
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Loads every appointment in MontStrgTermine that overlaps Firstdate..LastDate (dates only),
    ''' ordered by TerminID.
    ''' </summary>
    Public Function Find(ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        ' Funktion zum finden von Terminen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        ' Builds a Jet-style #MM/dd/yyyy# literal with zero-padded month and day in month-first
        ' order, so the SQL does not depend on the machine's date order. The time of day is
        ' dropped, and the literal stands for midnight of that date.
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & "#"

        ' The four OR clauses match an appointment that lies inside the range, spans the whole
        ' range, covers the first day, or covers the last day. With a range from day 10 to day 20:
        ' day 12 to 15 matches the first clause, day 5 to 30 the second, day 8 to 12 the third,
        ' day 18 to 25 the fourth, and day 1 to 9 matches none. Because LastDate is midnight, an
        ' appointment from 09:00 to 10:00 on the last day matches none.
        sSQL = "select * from MontStrgTermine where ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        ' The path comes from a short-lived DBConnect set up with AppPath, LoginInfo and
        ' EigeneGrundDaten, and it is disposed once the path string has been read. Every search
        ' and save in this class repeats this sequence.
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        ' A fresh connection is opened for each call and disposed at the end of the method, so no
        ' connection outlives a single search.
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        ' With zero rows only the count is reset. The array is left as it was, which is why Item
        ' must be bounded by Count.
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ' The array is sized to the record count before the loop. If the recordset yields more
            ' rows than RecordCount reported, the index would run past the end.
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            ' Rows are read in the query's order, ORDER BY TerminID here, and each row gets a new
            ' clsTermin, so the array never shares objects between rows.
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If


        ' Only the connection is disposed explicitly; the recordset reference is simply dropped.
        tRec = Nothing
        dbfind.Dispose()

        ' The method returns True whenever it reaches this point, hits or no hits. Callers learn
        ' the number of rows from Count, not from the return value.
        Return True
    End Function
    ''' <summary>
    ''' Same date-overlap search as Find(Firstdate, LastDate), limited by the Status and BStatus
    ''' lists. When both lists are given they are joined with OR, so a row matches if either column
    ''' is in its list.
    ''' </summary>
    Public Function FindStatus(ByVal Status As String, ByVal BStatus As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        ' Funktion zum finden von Terminen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & "#"

        ' Each list is normalized by SqlListe before it is placed in IN (...). Example: "1, 2"
        ' becomes 1,2, and "a,b" becomes 'a','b'.
        If Status <> "" Then Status = SqlListe(Status)
        If BStatus <> "" Then BStatus = SqlListe(BStatus)
        If Status <> "" And BStatus <> "" Then

            sSQL = "select * from MontStrgTermine where ([BStatus] in (" & BStatus & ") or [Status] in (" & Status & "))and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
        Else
            ' Only one of the two lists is given here. An empty Status selects the BStatus-only
            ' query, and a non-empty Status the Status-only query.
            If Status = "" Then
                sSQL = "select * from MontStrgTermine where [BStatus] in (" & BStatus & ")and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
            Else
                sSQL = "select * from MontStrgTermine where [Status] in (" & Status & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
            End If
        End If
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        ' Unlike most other searches, this method does not dispose the DBConnect after reading the
        ' path.
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If


        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function
    ''' <summary>
    ''' Looks up one TerminID within a date range with optional filters. Typ is matched as quoted
    ''' text, BTyp as a SqlWert literal, and Status/BStatus as IN lists. Empty strings mean "no
    ''' filter", and each combination has its own SQL string. Every variant also requires the date
    ''' overlap used in Find(Firstdate, LastDate).
    ''' </summary>
    Public Function Find(ByRef objterminID As clsTermin, ByVal Typ As String, ByVal BTyp As String, ByVal Status As String, ByVal BStatus As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short = 0
        Dim sSQL As String = ""
        Dim objTermin As clsTermin
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & "#"


        ' The lists and BTyp are normalized before any branch tests them for emptiness. An empty
        ' input stays empty and selects a query without that condition.
        If Status <> "" Then Status = SqlListe(Status)
        If BStatus <> "" Then BStatus = SqlListe(BStatus)
        ' BTyp goes through SqlWert, so "3" stays the unquoted number 3, while a non-numeric value
        ' becomes quoted text.
        If BTyp <> "" Then BTyp = SqlWert(BTyp)

        ' #### TYP ist "" Status ist "" und BSTATUS ist leer
        If Status = "" And BStatus = "" Then
            ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP = 0
            If Typ = "" And BTyp = "" Then
                ' No filter at all: only the TerminID and the date overlap decide.
                sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
            Else
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                If Typ <> "" Then
                    sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and Typ = '" & SqlText(Typ) & "' and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                End If
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                If BTyp <> "" Then
                    ' When both Typ and BTyp are non-empty, this assignment runs after the Typ one
                    ' and replaces it, so the BTyp query is the one sent.
                    sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and BTyp = " & BTyp & " and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                End If
            End If
        Else
            ' #### TYP ist "" Status ist "" und BSTATUS ist leer
            If Status <> "" And BStatus <> "" Then
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP = 0
                If Typ = "" And BTyp = "" Then
                    ' With both status lists the two IN conditions are joined by OR, as in
                    ' FindStatus, while Typ or BTyp is joined with AND.
                    sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and ([BStatus] in (" & BStatus & ") or [Status] in (" & Status & ")) and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                Else
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If Typ <> "" Then
                        sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and Typ = '" & SqlText(Typ) & "' and ([Status] in (" & Status & ") or[BStatus] in (" & BStatus & ")) and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    End If
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If BTyp <> "" Then
                        sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and BTyp = " & BTyp & " and ([Status] in (" & Status & ") or [BStatus] in (" & BStatus & ")) and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    End If
                End If
            Else
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP = 0
                If Typ = "" And BTyp = "" Then
                    ' Exactly one status list is present. An empty Status means BStatus is the
                    ' filled one.
                    If Status = "" Then
                        sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and [BStatus] in (" & BStatus & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    Else
                        sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and [Status] in (" & Status & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    End If
                Else
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If Typ <> "" Then
                        If Status = "" Then
                            sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and Typ = '" & SqlText(Typ) & "' and [BStatus] in (" & BStatus & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        Else
                            sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and Typ = '" & SqlText(Typ) & "' and [Status] in (" & Status & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        End If
                    End If
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If BTyp <> "" Then
                        ' This BTyp block again runs after the Typ block above, so a given BTyp
                        ' decides the final query.
                        If Status = "" Then
                            sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and BTyp = " & BTyp & " and [BStatus] in (" & BStatus & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        Else
                            sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and BTyp = " & BTyp & " and [Status] in (" & Status & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        End If
                    End If
                End If
            End If
        End If

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        ' Query errors are swallowed here. The method then goes on with whatever the recordset
        ' reports and still returns True.
        Try
            tRec.SQL(sSQL, "findTermineNeu", ierrfind, 0)
        Catch ex As Exception

        End Try

        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        ' The locals are reset before the connection is disposed. Only the Dispose call releases
        ' anything.
        ierrfind = Nothing
        tRec = Nothing
        sSQL = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Same branching as the TerminID overload but across all appointments in the date range. Rows
    ''' are filled with FillTerminFAST, so only the reduced set of properties is set on the returned
    ''' objects.
    ''' </summary>
    Public Function Find(ByVal Typ As String, ByVal BTyp As String, ByVal Status As String, ByVal BStatus As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short = 0
        Dim sSQL As String = ""
        Dim objTermin As clsTermin
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & "#"


        If Status <> "" Then Status = SqlListe(Status)
        If BStatus <> "" Then BStatus = SqlListe(BStatus)
        ' Normalization runs before the emptiness tests in the same way as in the TerminID
        ' overload.
        If BTyp <> "" Then BTyp = SqlWert(BTyp)

        ' #### TYP ist "" Status ist "" und BSTATUS ist leer
        If Status = "" And BStatus = "" Then
            ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP = 0
            If Typ = "" And BTyp = "" Then
                sSQL = "select * from MontStrgTermine where ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
            Else
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                If Typ <> "" Then
                    sSQL = "select * from MontStrgTermine where Typ = '" & SqlText(Typ) & "' and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                End If
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                If BTyp <> "" Then
                    ' When both Typ and BTyp are given, this later assignment wins, so the query
                    ' filters by BTyp.
                    sSQL = "select * from MontStrgTermine where BTyp = " & BTyp & " and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                End If
            End If
        Else
            ' #### TYP ist "" Status ist "" und BSTATUS ist leer
            If Status <> "" And BStatus <> "" Then
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP = 0
                If Typ = "" And BTyp = "" Then
                    sSQL = "select * from MontStrgTermine where ([BStatus] in (" & BStatus & ") or [Status] in (" & Status & ")) and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                Else
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If Typ <> "" Then
                        sSQL = "select * from MontStrgTermine where Typ = '" & SqlText(Typ) & "' and ([Status] in (" & Status & ") or[BStatus] in (" & BStatus & ")) and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    End If
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If BTyp <> "" Then
                        sSQL = "select * from MontStrgTermine where BTyp = " & BTyp & " and ([Status] in (" & Status & ") or [BStatus] in (" & BStatus & ")) and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    End If
                End If
            Else
                ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP = 0
                If Typ = "" And BTyp = "" Then
                    If Status = "" Then
                        sSQL = "select * from MontStrgTermine where [BStatus] in (" & BStatus & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    Else
                        sSQL = "select * from MontStrgTermine where [Status] in (" & Status & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                    End If
                Else
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If Typ <> "" Then
                        If Status = "" Then
                            sSQL = "select * from MontStrgTermine where Typ = '" & SqlText(Typ) & "' and [BStatus] in (" & BStatus & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        Else
                            sSQL = "select * from MontStrgTermine where Typ = '" & SqlText(Typ) & "' and [Status] in (" & Status & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        End If
                    End If
                    ' #### TYP ist "" Status ist "" und BSTATUS ist leer und BTYP ist nicht "" = 0
                    If BTyp <> "" Then
                        If Status = "" Then
                            sSQL = "select * from MontStrgTermine where BTyp = " & BTyp & " and [BStatus] in (" & BStatus & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        Else
                            sSQL = "select * from MontStrgTermine where BTyp = " & BTyp & " and [Status] in (" & Status & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) ORDER BY TerminID;"
                        End If
                    End If
                End If
            End If
        End If

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        Try
            tRec.SQL(sSQL, "findTermineNeu", ierrfind, 0)
        Catch ex As Exception

        End Try

        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                ' FillTerminFAST instead of FillTermin leaves properties such as Art, Status of
                ' the business side, WV or the reminder data unset on each result.
                FillTerminFAST(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        ierrfind = Nothing
        tRec = Nothing
        sSQL = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads the appointments of one person, or of all persons, that overlap the given range to the
    ''' second. The result is ordered by start and end time. Any exception inside the block makes it
    ''' return False instead of True.
    ''' </summary>
    Public Function FindInfocenter(ByVal Benutzerkuerzel As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        Try
            Dim dbfind As clsConnDB
            Dim tRec As New clsConnRS
            Dim ierrfind As Short = 0
            Dim sSQL As String
            Dim objTermin As clsTermin

            Dim sToday As String = Firstdate.ToLongTimeString
            ' The literal appends the time text from ToLongTimeString, so the comparison uses time
            ' of day, unlike the date-only searches.
            Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & " " & Firstdate.ToLongTimeString & "#"
            Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & " " & LastDate.ToLongTimeString & "#"
            Dim sPersNr As String = ""

            If Benutzerkuerzel <> "" Then
                ' GETKorrBenutzer may put a second code for the same user into sPersNr. When it
                ' does, rows for either code are returned; when sPersNr stays empty, only
                ' Benutzerkuerzel is matched.
                ALVEDOR.Common.bnNETBasis.clsBnNETRessources.GETKorrBenutzer(Benutzerkuerzel, sPersNr, "")
            End If
            If Benutzerkuerzel = "" Then
                ' A single two-sided test, start before the range end and end after the range
                ' start, expresses the same overlap as the four-clause form. The INNER JOIN yields
                ' one row per linked person, so an appointment with three persons appears three
                ' times when no user filter is given.
                sSQL = "select * from MontStrgTermine INNER JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where (TerminVon <= " & sDatumLast & " and TerminBis >= " & sDatumFirst & ") ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"
            Else
                If sPersNr = "" Then
                    sSQL = "select * from MontStrgTermine INNER JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr = '" & SqlText(Benutzerkuerzel) & "' and (TerminVon <= " & sDatumLast & " and TerminBis >= " & sDatumFirst & ") ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"
                Else
                    ' Both codes are escaped separately and joined with OR on the same PersNr
                    ' column.
                    sSQL = "select * from MontStrgTermine INNER JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where (MontStrgPers.PersNr = '" & SqlText(Benutzerkuerzel) & "' or MontStrgPers.PersNr = '" & SqlText(sPersNr) & "') and (TerminVon <= " & sDatumLast & " and TerminBis >= " & sDatumFirst & ") ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"
                End If
            End If
            ' DB-Connect (neue Version)
            dbfind = New clsConnDB
            Dim objDBPath As String
            Dim ObjDBConnect As DBConnect
            ObjDBConnect = New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
            tRec.Database = dbfind

            ' A failing query is ignored; the count then comes from whatever the recordset holds.
            Try
                tRec.SQL(sSQL, "findTermineNeu", ierrfind, 0)
            Catch ex As Exception

            End Try

            If tRec.RecordCount = 0 Then
                m_Zaehler = 0
            Else
                m_Zaehler = tRec.RecordCount
                ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
                Dim intLoop As Integer = 0
                Do Until tRec.EOF
                    objTermin = New clsTermin
                    FillTermin(objTermin, tRec)
                    m_ArrTermine(intLoop) = objTermin
                    intLoop = intLoop + 1
                    tRec.MoveNext(1)
                Loop
            End If

            ierrfind = Nothing
            tRec = Nothing
            sSQL = Nothing
            dbfind.Dispose()

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads appointments whose resubmission date WVDatum is on or after the given day, for one
    ''' person or all persons. The user-code handling matches the range overload, and any exception
    ''' returns False.
    ''' </summary>
    Public Function FindInfocenter(ByVal Benutzerkuerzel As String, ByVal Wiedervorlagedatum As Date) As Boolean
        Try
            Dim dbfind As clsConnDB
            Dim tRec As New clsConnRS
            Dim ierrfind As Short = 0
            Dim sSQL As String
            Dim objTermin As clsTermin

            ' Date-only literal, so WVDatum values from midnight of that day onward match.
            Dim sDatumFirst As String = "#" & Format(Wiedervorlagedatum, "MM") & "/" & Format(Wiedervorlagedatum, "dd") & "/" & Format(Wiedervorlagedatum, "yyyy") & "#"
            Dim sPersNr As String = ""

            If Benutzerkuerzel <> "" Then
                ALVEDOR.Common.bnNETBasis.clsBnNETRessources.GETKorrBenutzer(Benutzerkuerzel, sPersNr, "")
            End If
            If Benutzerkuerzel = "" Then
                ' Without a user filter the join again returns one row per linked person.
                sSQL = "select * from MontStrgTermine INNER JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where WVDatum >= " & sDatumFirst & " ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"
            Else
                If sPersNr = "" Then
                    sSQL = "select * from MontStrgTermine INNER JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr = '" & SqlText(Benutzerkuerzel) & "' and WVDatum >= " & sDatumFirst & " ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"
                Else
                    sSQL = "select * from MontStrgTermine INNER JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where (MontStrgPers.PersNr = '" & SqlText(Benutzerkuerzel) & "' or MontStrgPers.PersNr = '" & SqlText(sPersNr) & "') and (WVDatum >= " & sDatumFirst & ") ORDER BY MontStrgTermine.TerminVon, MontstrgTermine.TerminBis;"
                End If
            End If

            ' DB-Connect (neue Version)
            dbfind = New clsConnDB
            Dim objDBPath As String
            Dim ObjDBConnect As DBConnect
            ObjDBConnect = New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
            tRec.Database = dbfind

            Try
                tRec.SQL(sSQL, "findTermineNeu", ierrfind, 0)
            Catch ex As Exception

            End Try

            If tRec.RecordCount = 0 Then
                m_Zaehler = 0
            Else
                m_Zaehler = tRec.RecordCount
                ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
                Dim intLoop As Integer = 0
                Do Until tRec.EOF
                    objTermin = New clsTermin
                    FillTermin(objTermin, tRec)
                    m_ArrTermine(intLoop) = objTermin
                    intLoop = intLoop + 1
                    tRec.MoveNext(1)
                Loop
            End If

            ierrfind = Nothing
            tRec = Nothing
            sSQL = Nothing
            dbfind.Dispose()

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks for one TerminID with a given Typ inside a date range. Filter is escaped as quoted
    ''' text, and the range test is the same four-clause overlap as in Find(Firstdate, LastDate).
    ''' </summary>
    Public Function FindFilter(ByRef objterminID As clsTermin, ByRef Filter As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & "#"

        sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " and Typ = '" & SqlText(Filter) & "' and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & "))  ORDER BY TerminID;"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If


        tRec = Nothing
        dbfind.Dispose()


        Return True
    End Function

    ''' <summary>
    ''' Loads one appointment by ID, or searches by the criteria carried in the object. TerminID -1
    ''' leaves at once with False and leaves the array and count untouched. A positive ID selects
    ''' that row, and any other value switches to the criteria search built from TypNr,
    ''' WartTerminNr, Typ, Art and PersNr.
    ''' </summary>
    Public Function Find(ByRef objterminID As clsTermin) As Boolean
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        ' The recordset reference is dropped and the method exits without touching m_ArrTermine or
        ' m_Zaehler, so Count still describes the previous search.
        If objterminID.TerminID = -1 Then
            tRec = Nothing
            Exit Function
        Else
            ' A positive TerminID ignores all other properties of the object.
            If objterminID.TerminID > 0 Then
                sSQL = "select * from MontStrgTermine where TerminID = " & objterminID.TerminID & " ORDER BY TerminID;"
            Else
                If objterminID.PersNr = "" Then
                    ' The TerminID <> 0 clause gives the WHERE a first condition, so each optional
                    ' filter below can simply append AND ... . Empty properties add nothing. With
                    ' all of them empty, every row except ID 0 is returned, newest start first.
                    sSQL = "SELECT * FROM MontStrgTermine " _
                                & "WHERE TerminID <> " & 0 & " "
                    If objterminID.TypNr <> "" Then sSQL = sSQL & "AND TypNr = '" & SqlText(objterminID.TypNr) & "' "
                    If objterminID.WartTerminNr <> "" Then sSQL = sSQL & "AND WartTerminNr = '" & SqlText(objterminID.WartTerminNr) & "' "
                    If objterminID.Typ <> "" Then sSQL = sSQL & "AND Typ = '" & SqlText(objterminID.Typ) & "' "
                    If objterminID.Art <> "" Then sSQL = sSQL & "AND Art ='" & SqlText(objterminID.Art) & "' "
                    sSQL = sSQL & "ORDER BY TerminVon desc"
                Else
                    ' With PersNr set, the person table is joined and PersNr is required in WHERE,
                    ' so only appointments linked to that person appear. The extra PersNr column
                    ' comes first in the select list.
                    sSQL = "SELECT MontStrgPers.PersNr, MontStrgTermine.* " _
                                & "FROM MontStrgTermine " _
                                & "LEFT JOIN MontStrgPers ON MontstrgTermine.TerminID = MontStrgPers.fkTerminID " _
                                & "WHERE MontStrgPers.PersNr='" & SqlText(objterminID.PersNr) & "' "
                    If objterminID.TypNr <> "" Then sSQL = sSQL & "AND TypNr = '" & SqlText(objterminID.TypNr) & "' "
                    If objterminID.WartTerminNr <> "" Then sSQL = sSQL & "AND WartTerminNr = '" & SqlText(objterminID.WartTerminNr) & "' "
                    If objterminID.Typ <> "" Then sSQL = sSQL & "AND Typ = '" & SqlText(objterminID.Typ) & "' "
                    If objterminID.Art <> "" Then sSQL = sSQL & "AND Art ='" & SqlText(objterminID.Art) & "' "
                    sSQL = sSQL & "ORDER BY TerminVon desc"
                End If
            End If
            ' DB-Connect (neue Version)
            dbfind = New clsConnDB
            Dim objDBPath As String
            Dim ObjDBConnect As DBConnect
            ObjDBConnect = New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
            tRec.Database = dbfind

            ' Both branches sort by TerminVon descending, while the single-ID branch sorts by
            ' TerminID.
            tRec.SQL(sSQL, "findTermine", ierrfind, 0)
            If tRec.RecordCount = 0 Then
                m_Zaehler = 0
            Else
                m_Zaehler = tRec.RecordCount
                ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
                Dim intLoop As Integer = 0
                Do Until tRec.EOF
                    objTermin = New clsTermin
                    FillTermin(objTermin, tRec)
                    m_ArrTermine(intLoop) = objTermin
                    intLoop = intLoop + 1
                    tRec.MoveNext(1)
                Loop
            End If

            tRec = Nothing
            dbfind.Dispose()

            Return True
        End If

    End Function


    ''' <summary>
    ''' Loads the appointments of one person code that overlap the date range. It uses the
    ''' four-clause overlap and an INNER JOIN on MontStrgPers. No ORDER BY is given, so the row
    ''' order is whatever the database returns.
    ''' </summary>
    Public Function Find(ByRef PersNr As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        ' Funktion zum finden von Terminen nach Personenkürzel
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & "#"

        sSQL = "SELECT MontStrgTermine.*, MontStrgPers.PersNr " _
                & "FROM MontStrgTermine " _
                & "INNER JOIN MontStrgPers ON MontstrgTermine.TerminID = MontStrgPers.fkTerminID " _
                & "WHERE (((MontStrgPers.PersNr)='" & SqlText(PersNr) & "')) " _
                & "and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & "));"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        ' This is the only search here that passes True as the third OpenDatabase argument; the
        ' others pass False.
        dbfind.OpenDatabase(objDBPath, ierrfind, True, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()


        Return True
    End Function

    ''' <summary>
    ''' Loads one user's appointments between two caller-supplied values. PersNr is taken from
    ''' objuser and escaped, and the result is filled with FillTermin like the other searches.
    ''' </summary>
    Public Function Find(ByRef objuser As clsUser, ByRef terminvon As String, ByRef terminbis As String) As Boolean
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        ' The result is the person's appointments that start at or after terminvon and end at or
        ' before terminbis.
        ' Both values go through SqlWert, so they are compared as dates only when given as
        ' #MM/dd/yyyy# literals; other text is compared as a quoted string.
        sSQL = "SELECT MontStrgTermine.*, MontStrgPers.PersNr, *" _
                & "FROM MontStrgTermine " _
                & "INNER JOIN MontStrgPers ON MontstrgTermine.TerminID = MontStrgPers.fkTerminID " _
                & "WHERE MontstrgTermine.TerminVon >= " & SqlWert(terminvon) & " AND MontStrgPers.PersNr = '" & SqlText(objuser.PersNr) & "' " _
                    & "AND MontstrgTermine.TerminBis <= " & SqlWert(terminbis) & " AND MontStrgPers.PersNr = '" & SqlText(objuser.PersNr) & "';"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads the appointments of one order, matched by Typ = AuftragsArt and TypNr =
    ''' Auftragsnummer, optionally limited to a date range.
    ''' </summary>
    Public Function Find(ByRef Auftragsnummer As String, ByRef AuftragsArt As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        ' Funktion zum finden von Terminen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        ' A year below 1900 in either date switches the date filter off. Example: passing
        ' Date.MinValue, year 1, as Firstdate returns all appointments of that order regardless of
        ' date.
        If (Firstdate.Year < 1900 Or LastDate.Year < 1900) Then
            sSQL = "SELECT MontStrgTermine.* " _
                    & "FROM[MontStrgTermine]" _
                    & "WHERE MontstrgTermine.Typ = '" & SqlText(AuftragsArt) & "' AND MontstrgTermine.TypNr = '" & SqlText(Auftragsnummer) & "';"
        Else
            Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
            Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & "#"
            ' Otherwise the same four-clause overlap as in Find(Firstdate, LastDate) is added with
            ' date-only literals.
            sSQL = "SELECT MontStrgTermine.* " _
                    & "FROM[MontStrgTermine]" _
                    & "WHERE MontstrgTermine.Typ = '" & SqlText(AuftragsArt) & "' AND MontstrgTermine.TypNr = '" & SqlText(Auftragsnummer) & "' " _
                    & "and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & "));"

        End If
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")

        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads every appointment that overlaps the range to the second. Callers use it to look for
    ''' clashes with an appointment being planned.
    ''' </summary>
    Public Function FindUeberschneidungen(ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        ' Funktion zum finden von Terminen mit Überschneidung
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        ' Both bounds carry the time from ToLongTimeString, so an appointment that ends exactly
        ' when the range starts still matches through the TerminBis >= clause.
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & " " & Firstdate.ToLongTimeString & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & " " & LastDate.ToLongTimeString & "#"

        sSQL = "SELECT MontStrgTermine.* " _
                & "FROM[MontStrgTermine]" _
                & "WHERE ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & "));"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind
        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Same overlap search, but the appointment with the given ID is left out, so an appointment
    ''' being moved does not report itself as a clash.
    ''' </summary>
    Public Function FindUeberschneidungen(ByVal Firstdate As Date, ByVal LastDate As Date, ByVal terminid As Integer) As Boolean
        ' Funktion zum finden von Terminen mit Überschneidung
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & " " & Firstdate.ToLongTimeString & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & " " & LastDate.ToLongTimeString & "#"

        ' The excluded ID is an Integer concatenated directly into the SQL, with no quoting
        ' needed.
        sSQL = "SELECT MontStrgTermine.* " _
                & "FROM[MontStrgTermine]" _
                & "WHERE TerminID <> " & terminid & " and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & "));"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind
        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads every appointment whose TypNr equals the order number, with no date limit, ordered by
    ''' end time.
    ''' </summary>
    Public Function Find(ByRef Auftragsnummer As String) As Boolean
        ' Funktion zum finden von Terminen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        sSQL = "SELECT * FROM MontStrgTermine WHERE MontStrgTermine.TypNr = '" & SqlText(Auftragsnummer) & "' Order by TerminBis ;"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Same order search. When AbgeschlossenAnzeigen is False, rows with Status '4' are left out.
    ''' </summary>
    Public Function Find(ByRef Auftragsnummer As String, ByVal AbgeschlossenAnzeigen As Boolean) As Boolean
        ' Funktion zum finden von Terminen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        If AbgeschlossenAnzeigen Then
            sSQL = "SELECT * FROM MontStrgTermine WHERE MontStrgTermine.TypNr = '" & SqlText(Auftragsnummer) & "' Order by TerminBis ;"
        Else
            ' Status is compared as the text '4', not as a number.
            sSQL = "SELECT * FROM MontStrgTermine WHERE MontStrgTermine.TypNr = '" & SqlText(Auftragsnummer) & "' and Status <> '4' Order by TerminBis ;"
        End If

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function
    ''' <summary>
    ''' Loads the appointments of an address, or of a person when the code starts with "~". Status
    ''' '4' rows are filtered out unless AbgeschlossnAnzeigen is True. When _nurAbHeute is set, only
    ''' appointments starting today or later are kept.
    ''' </summary>
    Public Function FindAdresse(ByRef Asdresskürzel As String, ByVal AbgeschlossnAnzeigen As Boolean) As Boolean
        ' Funktion zum finden von Terminen zur Adresse (Halter) ohne vergangene Termine
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        ' _nurAbHeute is False unless the three-argument overload set it for this call.
        If Me._nurAbHeute = False Then
            ' The "~" prefix is stripped from the ByRef argument itself, so the caller's variable
            ' loses the prefix after the call. Example: "~ABC" becomes "ABC" both in the query and
            ' in the caller.
            If Asdresskürzel.StartsWith("~") Then
                Asdresskürzel = Asdresskürzel.Substring(1)
                If AbgeschlossnAnzeigen Then
                    ' The RIGHT JOIN starts from the person table, and the WHERE on PersNr keeps
                    ' only that person's links.
                    sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr = '" & SqlText(Asdresskürzel) & "' ORDER BY TerminBis;"
                Else
                    sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr = '" & SqlText(Asdresskürzel) & "' and Status <> '4' ORDER BY TerminBis;"
                End If
            Else
                If AbgeschlossnAnzeigen Then
                    ' Without the prefix the code is compared with the Adresse column of the
                    ' appointment itself.
                    sSQL = "SELECT * FROM MontStrgTermine WHERE MontStrgTermine.Adresse = '" & SqlText(Asdresskürzel) & "' Order by TerminBis ;"
                Else
                    sSQL = "SELECT * FROM MontStrgTermine WHERE MontStrgTermine.Adresse = '" & SqlText(Asdresskürzel) & "' and Status <> '4' Order by TerminBis ;"
                End If
            End If
        Else
            Dim sFromDate As String
            ' Today's date as a date-only literal, so appointments that start at any time today or
            ' later pass the TerminVon >= test.
            sFromDate = "#" & Format(Now, "MM") & "/" & Format(Now, "dd") & "/" & Format(Now, "yyyy") & "#"
            If Asdresskürzel.StartsWith("~") Then
                Asdresskürzel = Asdresskürzel.Substring(1)
                If AbgeschlossnAnzeigen Then
                    sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr = '" & SqlText(Asdresskürzel) & "' and MontStrgTermine.TerminVon >= " & sFromDate & "  ORDER BY TerminBis;"
                Else
                    sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr = '" & SqlText(Asdresskürzel) & "' and Status <> '4' and MontStrgTermine.TerminVon >= " & sFromDate & " ORDER BY TerminBis;"
                End If
            Else
                If AbgeschlossnAnzeigen Then
                    sSQL = "SELECT * FROM MontStrgTermine WHERE MontStrgTermine.Adresse = '" & SqlText(Asdresskürzel) & "' and MontStrgTermine.TerminVon >= " & sFromDate & " Order by TerminBis ;"
                Else
                    sSQL = "SELECT * FROM MontStrgTermine WHERE MontStrgTermine.Adresse = '" & SqlText(Asdresskürzel) & "' and Status <> '4' and MontStrgTermine.TerminVon >= " & sFromDate & " Order by TerminBis ;"
                End If
            End If
        End If
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function
    ''' <summary>
    ''' Loads the appointments of one series, linked by TerminSerieID, that start after the
    ''' beginning of today, ordered by end time.
    ''' </summary>
    Public Function FindTerminSerie(ByRef TerminSerienID As Integer) As Boolean
        ' Funktion zum finden von Terminen die zu einer Terminserie gehören
        ' (letzten Termin ab heute finden)
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        Dim sFromDate As String
        ' Today.Date has no time part, so the strict > excludes only appointments that start
        ' exactly at midnight today or earlier.
        sFromDate = "#" & Format(Today.Date, "MM") & "/" & Format(Today.Date, "dd") & "/" & Format(Today.Date, "yyyy") & "#"
        sSQL = "SELECT MontStrgTermine.* " _
            & "FROM[MontstrgTermine]" _
            & "WHERE MontStrgTermine.TerminSerieID = " & TerminSerienID & " and MontstrgTermine.TerminVon > " & sFromDate & " " _
            & "Order by MontstrgTermine.TerminBis"

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads all appointments linked through IDSerie to the given series, with no date limit and
    ''' ordered by start time, so the first entry is the earliest.
    ''' </summary>
    Public Function FindTerminSerieFIRSTID(ByRef TerminSerienID As Integer) As Boolean
        ' Funktion zum finden von Terminen die zu einer Terminserie gehören
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        Dim sFromDate As String
        sFromDate = "#" & Format(Today.Date, "MM") & "/" & Format(Today.Date, "dd") & "/" & Format(Today.Date, "yyyy") & "#"
        ' This query filters on IDSerie, while FindTerminSerie filters on TerminSerieID; the two
        ' columns link to series in different ways.
        sSQL = "SELECT MontStrgTermine.* " _
            & "FROM[MontstrgTermine]" _
            & "WHERE MontStrgTermine.IDSerie = " & TerminSerienID & " " _
            & "Order by MontstrgTermine.TerminVon"

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads series appointments for rework. A normal series ID returns that series' appointments
    ''' that start after datum. The special values -3 and -4 instead return appointments of all
    ''' series whose series end lies after today, joined with the series row.
    ''' </summary>
    Public Function FindTerminSerieUpdate(ByRef TerminSerienID As Integer, ByVal datum As Date) As Boolean
        ' Funktion zum finden von Terminen die zu einer Terminserie gehören
        ' (letzten Termin ab heute finden)
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        Dim sFromDate As String

        ' The literal includes the time of datum, so appointments starting later on the same day
        ' still qualify.
        sFromDate = "#" & Format(datum, "MM") & "/" & Format(datum, "dd") & "/" & Format(datum, "yyyy") & " " & datum.ToLongTimeString & "#"

        ' And evaluates both comparisons; the branch is taken for every ID other than -3 and -4.
        If TerminSerienID <> -3 And TerminSerienID <> -4 Then
            sSQL = "SELECT MontStrgTermine.* " _
                & "FROM[MontstrgTermine]" _
                & "WHERE MontStrgTermine.TerminSerieID = " & TerminSerienID & " and MontstrgTermine.TerminVon > " & sFromDate & " " _
                & "Order by MontstrgTermine.TerminBis"
        Else
            ' For the special values the cut-off is today. Today has a zero time part, so the
            ' literal ends in the midnight time text.
            sFromDate = "#" & Format(Today, "MM") & "/" & Format(Today, "dd") & "/" & Format(Today, "yyyy") & " " & Today.ToLongTimeString & "#"
            ' -3 adds Status <> '4' to the -4 query. Both exclude ART 'S' and require
            ' TerminSerieID > 0.
            If TerminSerienID = -3 Then
                'nur die Serientermine von heute an bearbeiten
                'offene und begonnene Termine
                'Status = 1,2 oder 3
                sSQL = "SELECT " & _
                        "MontstrgTermine.*, " & _
                        "MontStrgTerminSerie.Beginn, " & _
                        "MontStrgTerminSerie.Ende, " & _
                        "MontStrgTerminSerie.SerienMuster " & _
                        "FROM MontstrgTermine " & _
                        "LEFT JOIN " & _
                        "MontStrgTerminSerie " & _
                        "ON MontstrgTermine.TerminSerieID = MontStrgTerminSerie.SerienID " & _
                        "WHERE MontstrgTermine.TerminSerieID > 0 AND MontstrgTermine.ART <>'S' and MontStrgTermine.Status <> '4' " & _
                        "and MontstrgTerminSerie.Ende >  " & sFromDate & " " & _
                        "Order by MontstrgTermine.TerminID"
            Else
                'alle Termine Nachbearbeiten
                sSQL = "SELECT " & _
                        "MontstrgTermine.*, " & _
                        "MontStrgTerminSerie.Beginn, " & _
                        "MontStrgTerminSerie.Ende, " & _
                        "MontStrgTerminSerie.SerienMuster " & _
                        "FROM MontstrgTermine " & _
                        "LEFT JOIN " & _
                        "MontStrgTerminSerie " & _
                        "ON MontstrgTermine.TerminSerieID = MontStrgTerminSerie.SerienID " & _
                        "WHERE MontstrgTermine.TerminSerieID > 0 AND MontstrgTermine.ART <>'S' " & _
                        "and MontstrgTerminSerie.Ende > " & sFromDate & " " & _
                        "Order by MontstrgTermine.TerminID"
            End If
        End If
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                ' For the joined queries three unrelated properties carry the series data:
                ' TerminDauertermin holds SerienMuster, BenutzerIDCre holds Beginn and
                ' BenutzerIDEdit holds Ende. Callers must read these properties with that meaning.
                If TerminSerienID = -3 Or TerminSerienID = -4 Then
                    objTermin.TerminDauertermin = tRec.Field("SerienMuster")
                    objTermin.BenutzerIDCre = tRec.Field("Beginn")
                    objTermin.BenutzerIDEdit = tRec.Field("Ende")
                End If
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads appointments that overlap the range to the second and whose Status is neither '4' nor
    ''' '5', for all persons or for one user's codes. Rows are ordered by start and end.
    ''' </summary>
    Public Function FindunerledigteTermine(ByVal Benutzerkuerzel As String, ByVal Firstdate As Date, ByVal LastDate As Date) As Boolean
        ' Funktion zum finden von Terminen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short = 0
        Dim sSQL As String
        Dim objTermin As clsTermin

        Dim sToday As String = Firstdate.ToLongTimeString
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & " " & Firstdate.ToLongTimeString & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & " " & LastDate.ToLongTimeString & "#"
        Dim sPersNr As String = ""

        ' A second code for the same user may be returned into sPersNr.
        If Benutzerkuerzel <> "" Then ALVEDOR.Common.bnNETBasis.clsBnNETRessources.GETKorrBenutzer(Benutzerkuerzel, sPersNr, "")
        ' When a second code exists, Benutzerkuerzel becomes the quoted list 'AB','CD' of both
        ' codes. SqlListe later unescapes and re-escapes each part, so the quotes end up doubled
        ' only once.
        If sPersNr <> "" Then Benutzerkuerzel = ("'" & SqlText(Benutzerkuerzel) & "','" & SqlText(sPersNr) & "'")
        If Benutzerkuerzel = "" Then
            ' Person rows whose appointment is missing carry nulls in the appointment columns. The
            ' date comparisons are not true for null, so such rows do not pass the WHERE.
            sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) and (Status <> '4' and Status <> '5') ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"
        Else
            ' A single code is wrapped in quotes so that SqlListe treats it as text. Example: AB
            ' becomes 'AB', and the final condition reads PersNr in ('AB').
            If Benutzerkuerzel.Contains("'") = False Then Benutzerkuerzel = ("'" & Benutzerkuerzel & "'")
            sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr in (" & SqlListe(Benutzerkuerzel) & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) and (Status <> '4' and Status <> '5') ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"


        End If

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        Try
            tRec.SQL(sSQL, "findTermineNeu", ierrfind, 0)
        Catch ex As Exception

        End Try

        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        ierrfind = Nothing
        tRec = Nothing
        sSQL = Nothing
        dbfind.Dispose()

        Return True
    End Function
    ''' <summary>
    ''' Counting variant of FindunerledigteTermine with the same SQL. It only sets the ByRef count
    ''' and leaves m_ArrTermine and m_Zaehler as they were.
    ''' </summary>
    Public Function FindunerledigteTermine(ByVal Benutzerkuerzel As String, ByVal Firstdate As Date, ByVal LastDate As Date, ByRef count As Integer) As Boolean
        ' Funktion zum finden von Terminen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short = 0
        Dim sSQL As String

        Dim sToday As String = Firstdate.ToLongTimeString
        Dim sDatumFirst As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & " " & Firstdate.ToLongTimeString & "#"
        Dim sDatumLast As String = "#" & Format(LastDate, "MM") & "/" & Format(LastDate, "dd") & "/" & Format(LastDate, "yyyy") & " " & LastDate.ToLongTimeString & "#"
        Dim sPersNr As String = ""

        If Benutzerkuerzel <> "" Then ALVEDOR.Common.bnNETBasis.clsBnNETRessources.GETKorrBenutzer(Benutzerkuerzel, sPersNr, "")
        If sPersNr <> "" Then Benutzerkuerzel = ("'" & SqlText(Benutzerkuerzel) & "','" & SqlText(sPersNr) & "'")
        If Benutzerkuerzel = "" Then
            sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) and (Status <> '4' and Status <> '5') ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"
        Else
            If Benutzerkuerzel.Contains("'") = False Then Benutzerkuerzel = ("'" & Benutzerkuerzel & "'")
            sSQL = "select * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr in (" & SqlListe(Benutzerkuerzel) & ") and ((TerminVon >= " & sDatumFirst & " and TerminBis <= " & sDatumLast & ") or (TerminVon <= " & sDatumFirst & " and TerminBis >= " & sDatumLast & ") or (Terminvon <= " & sDatumFirst & " and TerminBis >= " & sDatumFirst & ") or (Terminvon <= " & sDatumLast & " and TerminBis >= " & sDatumLast & ")) and (Status <> '4' and Status <> '5') ORDER BY MontStrgTermine.TerminVon,MontstrgTermine.TerminBis;"


        End If

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        Try
            tRec.SQL(sSQL, "findTermineNeu", ierrfind, 0)
        Catch ex As Exception

        End Try

        ' count receives the recordset's RecordCount, so with the person join one appointment with
        ' two matching persons counts twice.
        count = tRec.RecordCount

        ierrfind = Nothing
        tRec = Nothing
        sSQL = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads the newest appointment, the highest TerminID, of each series with a nonzero
    ''' TerminSerieID. Example: a series with IDs 10, 11 and 12 contributes only row 12.
    ''' Appointments without a series are not returned.
    ''' </summary>
    Public Function FindSerie() As Boolean
        ' Funktion zum finden von Terminen die zu einer Terminserie gehören
        ' (alle Termine die einen Vorgänger haben finden)
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        ' The subquery groups by TerminSerieID and filters the groups with HAVING, so a single row
        ' per series ID reaches the IN list.
        sSQL = "SELECT * FROM MontStrgTermine WHERE TerminId IN (SELECT Max(TerminID) AS [MaxvonTerminID] FROM MontStrgTermine GROUP BY TerminSerieID HAVING TerminSerieID <> 0)"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loads appointments that lie completely between two caller-given values, ordered by TerminID.
    ''' </summary>
    Public Function FindDate(ByVal Von As String, ByVal Bis As String) As Boolean
        ' Funktion zum finden von Terminen zwischen zwei Datumsbereichen
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        ' Von and Bis go through SqlWert, so #...# literals compare as dates, numbers stay bare,
        ' and any other text is compared as quoted text.
        sSQL = "select * from MontStrgTermine where MontStrgTermine.TerminVon >= " & SqlWert(Von) & " and MontStrgTermine.TerminBis <= " & SqlWert(Bis) & " ORDER BY MontStrgTermine.TerminID;"
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = tRec.RecordCount
            ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                objTermin = New clsTermin
                FillTermin(objTermin, tRec)
                m_ArrTermine(intLoop) = objTermin
                intLoop = intLoop + 1
                tRec.MoveNext(1)
            Loop
        End If

        tRec = Nothing
        dbfind.Dispose()


        Return True
    End Function

    ''' <summary>
    ''' Deletes one appointment row by TerminID. For Typ "W" it also clears the link in the
    ''' maintenance data. Its person rows in MontStrgPers are deleted with it. An exception in
    ''' the delete block returns False.
    ''' </summary>
    Public Function Delete(ByRef objTerminID As clsTermin) As Boolean
        Dim ierr As Short
        ' Funktion zum löschen von Terminen

        If bNOMSGFORMobMonteur = True Then
            ' The message flag is copied into bNoMessages at the start of each save and delete
            ' method. The value set here is still there after the method returns.
            bNoMessages = True
        Else
            bNoMessages = False
        End If

        If objTerminID.TerminID > 0 Then
            ' The mobile-log check runs only for stored appointments. Without the no-message flag
            ' the user is told why, and both paths return False before anything is deleted.
            If MobMonteur(objTerminID.TerminID) = True Then
                If bNOMSGFORMobMonteur = False Then
                    MsgBox("Der Termin ist an den mob. Monteur ausgegeben und kann nicht geändert werden!", MsgBoxStyle.Information, "Monteursteuerung")
                    Delete = False
                    Exit Function
                Else
                    Return False
                End If
            End If
        End If

        ' eine Kopie anlegen für den Fall WV oder Dispo
        Dim objCopy As New clsTermine
        ' The row is loaded into a helper instance before the delete, because Typ and WartTerminNr
        ' are needed afterwards for the maintenance link and cannot be read once the row is gone.
        ' A failure while loading is ignored; the copy then has Count 0 and the maintenance step
        ' is skipped.
        Try
            objCopy.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DemoVersion)
            objCopy.Find(objTerminID)
        Catch ex As Exception

        End Try

        Try
            ' TERMIN Löschen
            Dim ierrA As Short
            Dim tRec As New clsConnRS
            ' The delete targets exactly the given TerminID, and the same recordset then runs the
            ' person delete and the maintenance lookups.
            Dim sSQL As String = "delete FROM MontStrgTermine WHERE TerminID = " & objTerminID.TerminID & ""
            Dim dbAddNew As New clsConnDB
            Dim objDBPath As String
            ' ObjDBConnect stays alive after this lookup because it provides the maintenance
            ' database path further down.
            Dim ObjDBConnect As New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            Try
                dbAddNew.OpenDatabase(objDBPath, ierrA, False, "", "")
            Catch ex As Exception
                ErrorLog(ex, "Fehler beim löschen des Termines (delete) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            End Try

            tRec.Database = dbAddNew
            tRec.SQL(sSQL, "Delete", ierrA, 0)
            ' The helper gets this instance's no-message setting before its Delete is called with
            ' a user object that carries only the fkTerminID.
            Dim objUsers As New clsUsers With {.bohneMSGBoxenService = bNOMSGFORMobMonteur}
            objUsers.Delete(New clsUser With {.fkTerminID = objTerminID.TerminID})

            ' Besitzt der Termin auch eine Wartung,
            ' dann muss der Wartungseintrag zum Termin auch gelöscht werden
            If objCopy.Count > 0 Then
                ' Only appointments of Typ "W" carry a maintenance link. The same connection
                ' object is closed and reopened on the maintenance database.
                If objCopy(0).Typ = "W" Then
                    ' Termin zur Wartung löschen  (wartTermine)
                    dbAddNew.CloseDatabase()
                    objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_Wartung)
                    Try
                        dbAddNew.OpenDatabase(objDBPath, ierrA, False, "", "")
                    Catch ex As Exception
                        ErrorLog(ex, "Fehler beim löschen des Termines zur Wartung (delete) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
                    End Try
                    tRec.Database = dbAddNew
                    ' The link is first looked for in WartAuftraege by the order number stored in
                    ' the copy's WartTerminNr, where the reference is set to -1 and the date to
                    ' null.
                    sSQL = "select fkMontStrgTermine,TerminDatum from WartAuftraege where AuftragsNr = '" & SqlText(objCopy(0).WartTerminNr) & "'"
                    tRec.SQL(sSQL, "Update", ierrA, 0)
                    If tRec.RecordCount > 0 Then
                        tRec.Edit()
                        tRec.Field("fkMontStrgTermine") = -1
                        tRec.Field("TerminDatum") = DBNull.Value
                        tRec.Update()
                    Else
                        ' If no order row matched, the link is looked for in WartTermine by the
                        ' deleted TerminID, and date, time and Monteur are cleared there.
                        sSQL = "select fkMontStrgTermine,Termindatum,TerminUhrzeit,Monteur from WartTermine where fkMontStrgTermine = " & objTerminID.TerminID & ""
                        tRec.SQL(sSQL, "Update", ierrA, 0)
                        If tRec.RecordCount > 0 Then
                            tRec.Edit()
                            tRec.Field("fkMontStrgTermine") = -1
                            tRec.Field("Termindatum") = Nothing
                            tRec.Field("TerminUhrzeit") = Nothing
                            tRec.Field("Monteur") = ""
                            tRec.Update()
                        End If
                    End If
                End If
            End If

            ' The helper and the connection are released only on the success path. An exception
            ' above skips this and the method returns its default, False.
            objCopy.Dispose()
            objCopy = Nothing

            dbAddNew.CloseDatabase()
            dbAddNew = Nothing

            tRec = Nothing
            Return True
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Deletes one appointment row through the recordset's Delete and Update calls. Unlike Delete,
    ''' it does no mobile check, no person cleanup and no maintenance unlink. Exceptions are logged
    ''' and give False.
    ''' </summary>
    Public Function DeleteSerie(ByRef objTerminID As clsTermin) As Boolean
        ' Funktion zum löschen von Terminen
        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If

        Dim tRec As clsConnRS
        Dim sSQL As String
        Try
            tRec = New clsConnRS
            Dim ierr As Short
            ' The row is selected first so that the recordset is positioned on it before Delete
            ' runs.
            sSQL = "Select * FROM MontStrgTermine WHERE TerminID = " & objTerminID.TerminID & ""

            Dim dbAddNew As New clsConnDB
            Dim objDBPath As String
            Dim ObjDBConnect As New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            Try
                dbAddNew.OpenDatabase(objDBPath, ierr, False, "", "")
            Catch ex As Exception
                ErrorLog(ex, "Fehler beim löschen des Termines (delete) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            End Try

            tRec.Database = dbAddNew
            tRec.SQL(sSQL, "Delete", ierr, 0)
            tRec.Delete()
            tRec.Update()

            tRec = Nothing
            dbAddNew.Dispose()
            DeleteSerie = True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim löschen des Termines (delete) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            DeleteSerie = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts a new row from the object's values, fills in defaults and the creation data,
    ''' computes the color marking and hands the new TerminID back through the object. The method
    ''' starts with False and sets True only after the insert code has run.
    ''' </summary>
    Public Function addNew(ByVal objTermin As clsTermin) As Boolean
        ' Funktion zum anlegen eines Termines
        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If

        addNew = False

        ' #####################################################################
        '           Termin in DB anlegen
        Dim objUsers As New clsUsers
        Dim objUser As New clsUser
        Dim ierr As Short
        Dim dbaddnew As clsConnDB
        Dim tRec As New clsConnRS
        Dim sSQL As String

        dbaddnew = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing

        Try
            dbaddnew.OpenDatabase(objDBPath, ierr, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (AddNew) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try

        tRec.Database = dbaddnew
        'ADDNEW TERMIN
        sSQL = "Select * FROM MontStrgTermine where TerminId < 0"
        ' The TerminId < 0 condition opens the table with no rows, as long as no TerminID is
        ' negative, which gives an empty recordset to call AddNew on.
        tRec.SQL(sSQL, "addNew", ierr, 0)
        tRec.AddNew()
        ' In VB, comparing with vbNullString is true for both Nothing and "". Either way Art is
        ' stored as "M".
        If objTermin.Art = vbNullString Then
            tRec.Field("Art") = "M"
        Else
            tRec.Field("Art") = objTermin.Art
        End If
        tRec.Field("Typ") = objTermin.Typ
        tRec.Field("Status") = objTermin.Status
        tRec.Field("TypNr") = objTermin.TypNr
        ' The default "F" is also written into the caller's object, so it sees the value that was
        ' stored.
        If objTermin.TerminArt = vbNullString Or objTermin.TerminArt = "" Then objTermin.TerminArt = "F"
        tRec.Field("TerminArt") = objTermin.TerminArt
        tRec.Field("WV") = objTermin.WV
        tRec.Field("Kurzbezeichnung") = objTermin.Kurzbezeichnung
        tRec.Field("Beschreibung") = objTermin.Beschreibung
        tRec.Field("TerminDauertermin") = objTermin.TerminDauertermin
        tRec.Field("Adresse") = objTermin.Adresse
        tRec.Field("WartMK") = objTermin.WartMK
        tRec.Field("WartTerminNr") = objTermin.WartTerminNr
        tRec.Field("TerminVon") = objTermin.TerminVon
        tRec.Field("TerminBis") = objTermin.TerminBis
        ' A failure writing WVDatum is ignored, and the row is inserted without it.
        Try
            tRec.Field("WVDatum") = objTermin.WVDatum
        Catch
        End Try

        tRec.Field("Private") = objTermin.Privat
        tRec.Field("InternExtern") = objTermin.InternExtern
        tRec.Field("BStatus") = objTermin.BStatus
        tRec.Field("BTyp") = objTermin.BTyp
        tRec.Field("TerminSerieID") = objTermin.TerminSerieID
        tRec.Field("PictureIndex") = objTermin.PictureIndex
        tRec.Field("IDSERIE") = objTermin.IDSerie
        tRec.Field("ausSerieentfernt") = objTermin.ausSerieEntfernt
        Try
            ' RAZ is reset to 0 on each insert and save. A failure, for example when the column
            ' cannot be set, is ignored.
            tRec.Field("RAZ") = 0
        Catch
        End Try
        ' #### für Versetzen des Termins / Anpassen der Folgetermine. ####################
        Try
            ' -1 in FolgeTermin means "not set" in this class, so the column is written only for
            ' other values.
            If objTermin.FolgeTermin <> -1 Then
                tRec.Field("Folgetermin") = objTermin.FolgeTermin
            End If
        Catch

        End Try

        ' Createuser takes the user ID stored by Init, or an empty string if there is none.
        ' Createdate takes the current time.
        If BenutzerID = vbNullString Then
            tRec.Field("Createuser") = ""
        Else
            tRec.Field("Createuser") = BenutzerID
        End If
        tRec.Field("Createdate") = Now

        ' Calculate ColorIndex
        Dim objFS As New clsBnNETGrdSrv
        objFS.init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, "")

        Dim objFarbkennzeichnung As New clsFarbkennzeichnung
        Dim sTypNr As String = objTermin.TypNr
        ' For maintenance appointments the color lookup gets the maintenance order number instead
        ' of TypNr.
        If objTermin.Typ = "W" Then
            sTypNr = objTermin.WartTerminNr
        End If

        ' getSymbolIDTermin gets address, type, number and the description property and returns
        ' the icon index. Both values are stored on the object and in the row, so the object
        ' matches the database afterwards.
        objTermin.FarbkennzeichnungIconIndex = objFarbkennzeichnung.getSymbolIDTermin(objTermin.Adresse, objTermin.Typ, sTypNr, objTermin.FarbkennzeichnungBeschreibung)

        tRec.Field("FarbkennzeichnungIconIndex") = objTermin.FarbkennzeichnungIconIndex
        tRec.Field("FarbkennzeichnungBeschreibung") = objTermin.FarbkennzeichnungBeschreibung


        ' An exception from Update is logged here and does not stop the method.
        Try
            tRec.Update()
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim rst Update (AddNew) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")

        End Try

        ' The ID assigned by the database is read back after Update and set on the object, so the
        ' caller's instance carries its new TerminID. The yearly copy loop in
        ' GeburtstagsSerienterminAusPersonalstamm relies on this when it links persons to each
        ' copy.
        objTermin.TerminID = tRec.Field("TerminID")

        addNew = True

        tRec = Nothing
        dbaddnew.Dispose()
    End Function
    ''' <summary>
    ''' Updates the full row of an existing appointment from the object, after the mobile-log check.
    ''' Unset dates are kept, and the Edituser, Editdate and color fields are refreshed. False is
    ''' returned if the user cancels or the mobile check blocks the change.
    ''' </summary>
    Public Function Save(ByRef objTermin As clsTermin) As Boolean
        ' Funktion zum speichern von Terminen
        Dim ierr As Short
        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If
        ' If the appointment is in the mobile log and messages are allowed, the user may choose to
        ' move it. On Yes the move dialog runs, and the object it hands back through ByRef is what
        ' gets saved. On No nothing is written.
        If objTermin.TerminID > 0 Then
            If MobMonteur(objTermin.TerminID) = True Then
                If bNOMSGFORMobMonteur = False Then
                    If MsgBox("Der Termin ist an den mob. Monteur ausgegeben und kann nicht geändert werden! Möchten Sie den Termin verschieben?", MsgBoxStyle.YesNo, "Monteursteuerung") = MsgBoxResult.Yes Then
                        If TerminVerschiebenMobMonteur(objTermin) = False Then
                            bmobNichtVerschobendurchSave = True
                            Save = False
                            Exit Function
                        End If
                    Else
                        Save = False
                        Exit Function
                    End If
                Else
                    ' With the no-message flag set, a mobile-linked appointment is refused without
                    ' any prompt.
                    Return False
                End If
            End If
        End If
        Save = False

        ' #####################################################################
        '           Termin in DB anlegen
        Dim objUsers As New clsUsers
        Dim objUser As New clsUser
        Dim ierrA As Short
        Dim tRec As New clsConnRS
        Dim sSQL As String = "Select * FROM MontStrgTermine WHERE TerminID = " & objTermin.TerminID & ";"

        Dim dbfind As New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        Try
            dbfind.OpenDatabase(objDBPath, ierrA, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (Save) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try

        tRec.Database = dbfind
        tRec.SQL(sSQL, "save", ierrA, 0)
        ' Aktuell soll immer nur der eine Termin geändert werden
        Dim sAction As String
        ' sAction is fixed to "6", so only the single-appointment branch runs. The Case Else path
        ' is not reached with this value.
        sAction = "6"
        Select Case sAction
            ' nur selektierten Termin ändern / Löschen
            Case "6"
                tRec.Edit()
                tRec.Field("Art") = objTermin.Art
                ' A missing Typ is set to "O" on the caller's object before it is stored.
                If objTermin.Typ Is Nothing Then
                    objTermin.Typ = "O"
                End If

                tRec.Field("Typ") = objTermin.Typ
                tRec.Field("Status") = objTermin.Status
                tRec.Field("TypNr") = objTermin.TypNr
                tRec.Field("TerminArt") = objTermin.TerminArt
                ' Taken together, the empty first branch and the Try below write WV whether it is
                ' True or False. The False write is the one inside Try, so a failure there is
                ' ignored.
                If objTermin.WV = False Then

                Else
                    tRec.Field("WV") = objTermin.WV
                End If
                Try
                    If objTermin.WV = False Then
                        tRec.Field("WV") = objTermin.WV
                    End If
                Catch
                End Try
                tRec.Field("Kurzbezeichnung") = objTermin.Kurzbezeichnung
                tRec.Field("Beschreibung") = objTermin.Beschreibung
                tRec.Field("TerminDauertermin") = objTermin.TerminDauertermin
                tRec.Field("Adresse") = objTermin.Adresse
                tRec.Field("WartMK") = objTermin.WartMK
                tRec.Field("WartTerminNr") = objTermin.WartTerminNr
                ' Comparing a Date with Nothing tests for Date.MinValue. An unset start leaves
                ' both TerminVon and TerminBis in the row unchanged, even if TerminBis on the
                ' object was set.
                If objTermin.TerminVon = Nothing Then
                Else
                    tRec.Field("TerminVon") = objTermin.TerminVon
                    tRec.Field("TerminBis") = objTermin.TerminBis
                End If

                ' WVDatum is likewise written only when it is set.
                If objTermin.WVDatum = Nothing Then
                Else
                    tRec.Field("WVDatum") = objTermin.WVDatum
                End If

                tRec.Field("Private") = objTermin.Privat
                tRec.Field("InternExtern") = objTermin.InternExtern
                tRec.Field("BStatus") = objTermin.BStatus
                tRec.Field("BTyp") = objTermin.BTyp
                tRec.Field("TerminSerieID") = objTermin.TerminSerieID
                tRec.Field("PictureIndex") = objTermin.PictureIndex
                tRec.Field("IDSERIE") = objTermin.IDSerie
                tRec.Field("ausSerieentfernt") = objTermin.ausSerieEntfernt
                Try
                    tRec.Field("RAZ") = 0
                Catch
                End Try
                If BenutzerID = vbNullString Then
                    tRec.Field("Edituser") = ""
                Else
                    tRec.Field("Edituser") = BenutzerID
                End If
                tRec.Field("Editdate") = Now
                ' The reminder fields share one Try, so the first failing assignment skips the
                ' rest of them without an error.
                Try
                    tRec.Field("KundenterminerinnerungAktiv") = objTermin.KundenterminerinnerungAktiv
                    tRec.Field("KundenterminerinnerungArt") = objTermin.KundenterminerinnerungArt
                    tRec.Field("KundenterminerinnerungEmpfaenger") = objTermin.KundenterminerinnerungEmpfaenger
                    If (objTermin.KundenterminerinnerungDatum <> "#12:00:00 AM#") Then tRec.Field("KundenterminerinnerungDatum") = objTermin.KundenterminerinnerungDatum
                    tRec.Field("KundenterminerinnerungErfolgreichVersendet") = objTermin.KundenterminerinnerungErfolgreichVersendet
                Catch
                End Try

                Try
                    tRec.Field("weiterverarbeitet") = objTermin.weiterverarbeitet
                Catch
                End Try
                ' #### für Versetzen des Termins / Anpassen der Folgetermine. ####################
                Try
                    ' -1 means "no follow-up appointment", and only other values are written.
                    If objTermin.FolgeTermin <> -1 Then
                        tRec.Field("Folgetermin") = objTermin.FolgeTermin
                    End If
                Catch

                End Try

                ' Calculate ColorIndex
                Dim objFarbkennzeichnung As New clsFarbkennzeichnung
                Dim sTypNr As String = objTermin.TypNr
                If objTermin.Typ = "W" Then
                    sTypNr = objTermin.WartTerminNr
                End If

                objTermin.FarbkennzeichnungIconIndex = objFarbkennzeichnung.getSymbolIDTermin(objTermin.Adresse, objTermin.Typ, sTypNr, objTermin.FarbkennzeichnungBeschreibung)
                tRec.Field("FarbkennzeichnungIconIndex") = objTermin.FarbkennzeichnungIconIndex
                tRec.Field("FarbkennzeichnungBeschreibung") = objTermin.FarbkennzeichnungBeschreibung
                ' The row is written once with all changes, then Save becomes True. Errors from
                ' Update are not caught here.
                tRec.Update()
                Save = True
            Case Else
                Save = False
                tRec = Nothing
                dbfind.Dispose()
                Exit Function
        End Select

        tRec = Nothing
        dbfind.Dispose()
    End Function
    ''' <summary>
    ''' Writes all main columns of an existing appointment, including WVDatum and WV, with no unset
    ''' checks and no mobile-log check. The series code uses it when every value on the object is
    ''' already final.
    ''' </summary>
    Public Function SaveSerie(ByRef objTermin As clsTermin) As Boolean
        ' Funktion zum speichern von Terminen
        Dim ierr As Short

        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If

        SaveSerie = False

        ' #####################################################################
        '           Termin in DB anlegen
        Dim objUsers As New clsUsers
        Dim objUser As New clsUser
        Dim ierrA As Short
        Dim tRec As New clsConnRS
        Dim sSQL As String = "Select * FROM MontStrgTermine WHERE TerminID = " & objTermin.TerminID & ";"

        Dim dbfind As New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        Try
            dbfind.OpenDatabase(objDBPath, ierrA, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (Save) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try


        tRec.Database = dbfind
        tRec.SQL(sSQL, "save", ierrA, 0)
        ' Aktuell soll immer nur der eine Termin geändert werden
        Dim sAction As String
        sAction = "6"
        Select Case sAction
            ' nur selektierten Termin ändern / Löschen
            Case "6"
                tRec.Edit()
                tRec.Field("Art") = objTermin.Art
                tRec.Field("Typ") = objTermin.Typ
                tRec.Field("Status") = objTermin.Status
                tRec.Field("TypNr") = objTermin.TypNr
                tRec.Field("TerminArt") = objTermin.TerminArt
                tRec.Field("WV") = objTermin.WV
                tRec.Field("Kurzbezeichnung") = objTermin.Kurzbezeichnung
                tRec.Field("Beschreibung") = objTermin.Beschreibung
                tRec.Field("TerminDauertermin") = objTermin.TerminDauertermin
                tRec.Field("Adresse") = objTermin.Adresse
                tRec.Field("WartMK") = objTermin.WartMK
                tRec.Field("WartTerminNr") = objTermin.WartTerminNr
                ' WVDatum is written even when it is Date.MinValue, unlike in Save.
                tRec.Field("WVDatum") = objTermin.WVDatum
                tRec.Field("Private") = objTermin.Privat
                tRec.Field("InternExtern") = objTermin.InternExtern
                tRec.Field("BStatus") = objTermin.BStatus
                tRec.Field("BTyp") = objTermin.BTyp
                tRec.Field("TerminSerieID") = objTermin.TerminSerieID
                tRec.Field("PictureIndex") = objTermin.PictureIndex
                tRec.Field("IDSERIE") = objTermin.IDSerie
                tRec.Field("ausSerieentfernt") = objTermin.ausSerieEntfernt
                Try
                    tRec.Field("RAZ") = 0
                Catch
                End Try
                ' #### für Versetzen des Termins / Anpassen der Folgetermine. ####################
                Try
                    If objTermin.FolgeTermin <> -1 Then
                        tRec.Field("Folgetermin") = objTermin.FolgeTermin
                    End If
                Catch

                End Try

                If BenutzerID = vbNullString Then
                    tRec.Field("Edituser") = ""
                Else
                    tRec.Field("Edituser") = BenutzerID
                End If
                tRec.Field("Editdate") = Now

                ' Calculate ColorIndex
                Dim objFarbkennzeichnung As New clsFarbkennzeichnung
                Dim sTypNr As String = objTermin.TypNr
                If objTermin.Typ = "W" Then
                    sTypNr = objTermin.WartTerminNr
                End If

                objTermin.FarbkennzeichnungIconIndex = objFarbkennzeichnung.getSymbolIDTermin(objTermin.Adresse, objTermin.Typ, sTypNr, objTermin.FarbkennzeichnungBeschreibung)
                tRec.Field("FarbkennzeichnungIconIndex") = objTermin.FarbkennzeichnungIconIndex
                tRec.Field("FarbkennzeichnungBeschreibung") = objTermin.FarbkennzeichnungBeschreibung
                tRec.Update()
                SaveSerie = True
            Case Else
                SaveSerie = False
                tRec = Nothing
                dbfind.Dispose()
                Exit Function
        End Select

        tRec = Nothing
        dbfind.Dispose()
    End Function
    ''' <summary>
    ''' Writes only the start and end times, WVDatum when WV is set, RAZ and the edit data. The
    ''' mobile-log check and prompt are the same as in Save.
    ''' </summary>
    Public Function SaveAnzeige(ByRef objTermin As clsTermin) As Boolean
        ' Funktion zum speichern von Terminen
        Dim ierr As Short
        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If

        If objTermin.TerminID > 0 Then
            If MobMonteur(objTermin.TerminID) = True Then
                If bNOMSGFORMobMonteur = False Then
                    If MsgBox("Der Termin ist an den mob. Monteur ausgegeben und kann nicht geändert werden! Möchten Sie den Termin verschieben?", MsgBoxStyle.YesNo, "Monteursteuerung") = MsgBoxResult.Yes Then
                        If TerminVerschiebenMobMonteur(objTermin) = False Then
                            SaveAnzeige = False
                            Exit Function
                        End If
                    Else
                        SaveAnzeige = False
                        Exit Function
                    End If
                Else
                    Return False
                End If

            End If
        End If

        SaveAnzeige = False

        ' #####################################################################
        '           Termin in DB anlegen
        Dim objUsers As New clsUsers
        Dim objUser As New clsUser
        Dim ierrA As Short
        Dim tRec As New clsConnRS
        Dim sSQL As String = "Select * FROM MontStrgTermine WHERE TerminID = " & objTermin.TerminID & ";"

        Dim dbfind As New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        Try
            dbfind.OpenDatabase(objDBPath, ierrA, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (Save Anzeige) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try

        tRec.Database = dbfind
        tRec.SQL(sSQL, "save", ierrA, 0)
        ' Aktuell soll immer nur der eine Termin geändert werden
        Dim sAction As String
        sAction = "6"
        Select Case sAction
            ' nur selektierten Termin ändern / Löschen
            Case "6"
                tRec.Edit()
                tRec.Field("TerminVon") = objTermin.TerminVon
                tRec.Field("TerminBis") = objTermin.TerminBis
                Try
                    ' WVDatum is stored only for appointments marked WV, and a failure is ignored.
                    If objTermin.WV = True Then tRec.Field("WVDatum") = objTermin.WVDatum
                Catch
                End Try

                Try
                    tRec.Field("RAZ") = 0
                Catch
                End Try
                If BenutzerID = vbNullString Then
                    tRec.Field("Edituser") = ""
                Else
                    tRec.Field("Edituser") = BenutzerID
                End If
                tRec.Field("Editdate") = Now
                tRec.Update()
                SaveAnzeige = True
            Case Else
                SaveAnzeige = False
                tRec = Nothing
                dbfind.Dispose()
                Exit Function
        End Select

        tRec = Nothing
        dbfind.Dispose()
    End Function
    ''' <summary>
    ''' Writes only Kurzbezeichnung, Beschreibung, the two times, RAZ and the edit data, the fields
    ''' that can be changed in the Gantt view. The mobile-log check comes first, as in Save.
    ''' </summary>
    Public Function SaveAnzeigeGantt(ByRef objTermin As clsTermin) As Boolean
        ' Funktion zum speichern von prefdefinierten Feldern der Ganttansicht (Termine)
        Dim ierr As Short
        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If

        SaveAnzeigeGantt = False

        If objTermin.TerminID > 0 Then
            If MobMonteur(objTermin.TerminID) = True Then
                If bNOMSGFORMobMonteur = False Then
                    If MsgBox("Der Termin ist an den mob. Monteur ausgegeben und kann nicht geändert werden! Möchten Sie den Termin verschieben?", MsgBoxStyle.YesNo, "Monteursteuerung") = MsgBoxResult.Yes Then
                        If TerminVerschiebenMobMonteur(objTermin) = False Then
                            SaveAnzeigeGantt = False
                            Exit Function
                        End If
                    Else
                        SaveAnzeigeGantt = False
                        Exit Function
                    End If
                Else
                    Return False
                End If
            End If
        End If

        ' #####################################################################
        '           Termin in DB anlegen
        Dim objUsers As New clsUsers
        Dim objUser As New clsUser
        Dim ierrA As Short
        Dim tRec As New clsConnRS
        Dim sSQL As String = "Select * FROM MontStrgTermine WHERE TerminID = " & objTermin.TerminID & ";"

        Dim dbfind As New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        Try
            dbfind.OpenDatabase(objDBPath, ierrA, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (SaveAnzeigeGantt) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try


        tRec.Database = dbfind
        tRec.SQL(sSQL, "save", ierrA, 0)
        ' Aktuell soll immer nur der eine Termin geändert werden
        Dim sAction As String
        sAction = "6"
        Select Case sAction
            ' nur selektierten Termin ändern / Löschen
            Case "6"
                tRec.Edit()

                tRec.Field("Kurzbezeichnung") = objTermin.Kurzbezeichnung
                tRec.Field("Beschreibung") = objTermin.Beschreibung

                tRec.Field("TerminVon") = objTermin.TerminVon
                tRec.Field("TerminBis") = objTermin.TerminBis

                Try
                    tRec.Field("RAZ") = 0
                Catch
                End Try

                If BenutzerID = vbNullString Then
                    tRec.Field("Edituser") = ""
                Else
                    tRec.Field("Edituser") = BenutzerID
                End If
                tRec.Field("Editdate") = Now

                tRec.Update()
                SaveAnzeigeGantt = True
            Case Else
                SaveAnzeigeGantt = False
                tRec = Nothing
                dbfind.Dispose()
                Exit Function
        End Select

        tRec = Nothing
        dbfind.Dispose()
    End Function

    ''' <summary>
    ''' Returns True only when the journal database has a Montjourn row for the appointment with
    ''' Status 41 and a MontjournMobLog row points to that journal entry. An open error, a nonzero
    ''' error code or an exception during the check gives the default False.
    ''' </summary>
    Private Function MobMonteur(ByVal TerminID As Integer) As Boolean
        ' Name:         MobMonteurTermin
        ' Funktion: Prüfen, ob Termin mit mob. Monteur bearbeitet wird.
        '           Wenn Ja, dann Termin (können) nicht geändert / bearbeitet werden
        ' Input:        TerminID
        ' Benötigte FUnktionen: clsFirmendatenSRV [Modul]
        Dim dbJournal As New clsConnDB
        Dim tRec As New clsConnRS
        Dim ierror As Short
        Dim iJournalIID As Integer

        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)

        Try
            ' The path lookup and the open run inside one Try. On an exception the helper and the
            ' connection are released and the method exits with False.
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_Journal)
            dbJournal.OpenDatabase(objDBPath, ierror, False, "", "")

            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
        Catch ex As Exception
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            tRec = Nothing
            dbJournal.CloseDatabase()
            dbJournal = Nothing
            Exit Function
        End Try

        ' OpenDatabase reports problems through ierror as well as through exceptions, and both
        ' lead to False.
        If ierror <> 0 Then
            tRec = Nothing
            dbJournal.CloseDatabase()
            dbJournal = Nothing
            MobMonteur = False
            Exit Function
        Else
            tRec = New clsConnRS
            tRec.Database = dbJournal

            Try
                ' A failing journal query is ignored. The RecordCount test below then decides on
                ' whatever the recordset holds.
                tRec.SQL("SELECT * FROM Montjourn where TerminID = " & TerminID & " and Status = 41", "GetProjekt", ierror, 0)
            Catch ex As Exception
            End Try

            Try
                If tRec.RecordCount > 0 Then

                    ' The MontJournID is taken from the row the recordset is on after the query
                    ' and is used to look for a mobile log entry.
                    iJournalIID = tRec.Field("MontJournID")
                    tRec.SQL("SELECT * FROM MontjournMobLog where fkMontJournID = " & iJournalIID & "", "GetProjekt", ierror, 0)
                    If tRec.RecordCount > 0 Then
                        ' Eizig Möglichkeit rauszufinden, welcher Termin an den MOB Monteur abgegeben wurde,
                        ' da das Terminebenden nicht in Montjourn vorhanden ist.
                        tRec.Dispose()
                        tRec = Nothing
                        dbJournal.CloseDatabase()
                        dbJournal = Nothing
                        MobMonteur = True
                        Exit Function
                    Else
                        tRec.Dispose()
                        tRec = Nothing
                        dbJournal.CloseDatabase()
                        dbJournal = Nothing
                        MobMonteur = False
                        Exit Function
                    End If
                Else
                    tRec.Dispose()
                    tRec = Nothing
                    dbJournal.CloseDatabase()
                    dbJournal = Nothing
                    MobMonteur = False
                    Exit Function
                End If
            Catch
                ' Any exception while reading the recordsets jumps to the cleanup label and leaves
                ' the result False.
                GoTo Fehler
            End Try
        End If
        Exit Function
' Shared cleanup target for the error path: it releases the recordset and the journal connection.
Fehler:
        tRec.Dispose()
        tRec = Nothing
        dbJournal.CloseDatabase()
        dbJournal = Nothing
    End Function
#Region " IDisposable Support "
    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster 
    ' korrekt zu implementieren.
    Private disposedValue As Boolean = False        ' Ermittelt, ob Objekt bereits freigegeben

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The standard dispose pattern without anything to release. It only marks the instance as
        ' disposed, and m_ArrTermine and its objects stay referenced.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie keinen Bereinigungscode in Dispose(ByVal disposing As Boolean) ein.
        Dispose(True)
        ' Suppresses finalization through the shared helper, as the dispose pattern asks after an
        ' explicit Dispose.
        ALVEDOR.Common.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub

#End Region


    ''' <summary>
    ''' Loads one representative appointment per series linked through IDSerie, skipping rows with
    ''' ausSerieEntfernt = 1. A normal ID returns that series' appointments that start after datum.
    ''' -3 and -4 load series whose end lies after today, joined with the series row, and -3 also
    ''' leaves out Status '4'.
    ''' </summary>
    Public Function FindTerminSerieUpdatekopierteTermine(ByRef TerminSerienID As Integer, ByVal datum As Date) As Boolean
        ' Funktion zum finden von Terminen die zu einer Terminserie gehören
        ' (letzten Termin ab heute finden)
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin
        Dim sFromDate As String

        sFromDate = "#" & Format(datum, "MM") & "/" & Format(datum, "dd") & "/" & Format(datum, "yyyy") & " " & datum.ToLongTimeString & "#"

        ' For a single series all rows share the same IDSerie, so the loop below keeps only the
        ' first row, the one with the earliest end time.
        If TerminSerienID <> -3 And TerminSerienID <> -4 Then
            sSQL = "SELECT MontStrgTermine.* " _
                & "FROM[MontstrgTermine]" _
                & "WHERE MontStrgTermine.IDSerie = " & TerminSerienID & " and MontstrgTermine.TerminVon > " & sFromDate & " and ausSerieEntfernt <> 1 " _
                & "Order by MontstrgTermine.TerminBis"
        Else
            ' The special values use today at midnight as the cut-off for the series end.
            sFromDate = "#" & Format(Today, "MM") & "/" & Format(Today, "dd") & "/" & Format(Today, "yyyy") & " " & Today.ToLongTimeString & "#"
            ' Both special queries sort by IDSerie first, so rows of the same series come
            ' together, which the one-per-series loop depends on.
            If TerminSerienID = -3 Then
                'nur die Serientermine von heute an bearbeiten
                'offene und begonnene Termine
                'Status = 1,2 oder 3
                sSQL = "SELECT " & _
                        "MontstrgTermine.*, " & _
                        "MontStrgTerminSerie.Beginn, " & _
                        "MontStrgTerminSerie.Ende, " & _
                        "MontStrgTerminSerie.SerienMuster " & _
                        "FROM MontstrgTermine " & _
                        "LEFT JOIN " & _
                        "MontStrgTerminSerie " & _
                        "ON MontstrgTermine.IDSerie = MontStrgTerminSerie.SerienID " & _
                        "WHERE MontstrgTermine.IDSerie > 0  and MontStrgTermine.Status <> '4' " & _
                        "and MontstrgTerminSerie.Ende >  " & sFromDate & " and ausSerieentfernt <> 1 " & _
                        "Order by MontstrgTermine.IDSerie,MontstrgTermine.TerminID"
            Else
                'alle Termine Nachbearbeiten
                sSQL = "SELECT " & _
                        "MontstrgTermine.*, " & _
                        "MontStrgTerminSerie.Beginn, " & _
                        "MontStrgTerminSerie.Ende, " & _
                        "MontStrgTerminSerie.SerienMuster " & _
                        "FROM MontstrgTermine " & _
                        "LEFT JOIN " & _
                        "MontStrgTerminSerie " & _
                        "ON MontstrgTermine.IDSerie = MontStrgTerminSerie.SerienID " & _
                        "WHERE MontstrgTermine.IDSerie > 0 " & _
                        "and MontstrgTerminSerie.Ende > " & sFromDate & " and ausSerieentfernt <> 1 " & _
                        "Order by MontstrgTermine.IDSerie,MontstrgTermine.TerminID"
            End If
        End If
        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        ' Remembers the last IDSERIE seen. A row is kept only when its IDSERIE differs, so rows
        ' with IDs 3, 3, 5, 5, 5 and 8 give three entries.
        Dim TerminsserienID As Integer = -1
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                If TerminsserienID = CInt(tRec.Field("IDSERIE")) Then
                Else
                    TerminsserienID = CInt(tRec.Field("IDSERIE"))
                    ' Unlike the other searches, the array is grown one slot per kept row from
                    ' whatever it already holds, with ReDim Preserve, instead of being sized once.
                    If m_ArrTermine Is Nothing Then
                        ReDim m_ArrTermine(0 To 0)
                    Else
                        ReDim Preserve m_ArrTermine(0 To m_ArrTermine.Length)
                    End If
                    objTermin = New clsTermin
                    FillTermin(objTermin, tRec)
                    ' For the special values the three reused properties carry SerienMuster,
                    ' Beginn and Ende, as in FindTerminSerieUpdate.
                    If TerminSerienID = -3 Or TerminSerienID = -4 Then
                        objTermin.TerminDauertermin = tRec.Field("SerienMuster")
                        objTermin.BenutzerIDCre = tRec.Field("Beginn")
                        objTermin.BenutzerIDEdit = tRec.Field("Ende")
                    End If
                    m_ArrTermine(intLoop) = objTermin
                    intLoop = intLoop + 1
                End If
                tRec.MoveNext(1)

            Loop
            ' The count is the number of rows kept in this call, not the recordset's RecordCount.
            m_Zaehler = intLoop

        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Stores SyncDate into both EditDate and SyncDate of the row, after the same mobile-log check
    ''' and prompt as Save.
    ''' </summary>
    Public Function SaveSyncDate(ByRef objTermin As clsTermin) As Boolean
        ' Funktion zum speichern des SyncDate
        Dim ierr As Short

        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If
        If objTermin.TerminID > 0 Then
            If MobMonteur(objTermin.TerminID) = True Then
                If bNOMSGFORMobMonteur = False Then
                    If MsgBox("Der Termin ist an den mob. Monteur ausgegeben und kann nicht geändert werden! Möchten Sie den Termin verschieben?", MsgBoxStyle.YesNo, "Monteursteuerung") = MsgBoxResult.Yes Then
                        If TerminVerschiebenMobMonteur(objTermin) = False Then
                            SaveSyncDate = False
                            Exit Function
                        End If
                    Else
                        SaveSyncDate = False
                        Exit Function
                    End If
                Else
                    Return False
                End If
            End If
        End If
        SaveSyncDate = False

        ' #####################################################################
        '           Termin in DB anlegen
        Dim objUsers As New clsUsers
        Dim objUser As New clsUser
        Dim ierrA As Short
        Dim tRec As New clsConnRS
        Dim sSQL As String = "Select * FROM MontStrgTermine WHERE TerminID = " & objTermin.TerminID & ";"

        Dim dbfind As New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        Try
            dbfind.OpenDatabase(objDBPath, ierrA, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (Save) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try

        tRec.Database = dbfind
        tRec.SQL(sSQL, "save", ierrA, 0)
        ' Aktuell soll immer nur der eine Termin geändert werden
        Dim sAction As String
        sAction = "6"
        Select Case sAction
            ' nur selektierten Termin ändern / Löschen
            Case "6"
                tRec.Edit()
                Try
                    ' Both assignments share one Try, so a failure on EditDate also skips
                    ' SyncDate, while Update still runs.
                    tRec.Field("EditDate") = objTermin.SyncDate
                    tRec.Field("SyncDate") = objTermin.SyncDate
                Catch ex As Exception

                End Try

                tRec.Update()
                SaveSyncDate = True
            Case Else
                SaveSyncDate = False
                tRec = Nothing
                dbfind.Dispose()
                Exit Function
        End Select

        tRec = Nothing
        dbfind.Dispose()
    End Function

    ''' <summary>
    ''' Returns the second code for a user through sPersNr by passing the call on to
    ''' clsBnNETRessources.GETKorrBenutzer. With an empty code sPersNr is left as the caller passed
    ''' it.
    ''' </summary>
    Public Function GetKorrBenutzer(ByRef benutzerkuerzel As String, ByRef sPersNr As String) As Boolean
        ' Funktion verzweigt in zentrale Funtion
        Dim sHauptkuerzel As String = ""
        If benutzerkuerzel <> "" Then
            ALVEDOR.Common.bnNETBasis.clsBnNETRessources.GETKorrBenutzer(benutzerkuerzel, sHauptkuerzel, "")
            sPersNr = sHauptkuerzel
        End If
    End Function

    ''' <summary>
    ''' Stores SyncItemID, and SyncDate as EditDate, after the same mobile-log check as Save.
    ''' </summary>
    Public Function SaveSyncDateTobit(ByRef objTermin As clsTermin) As Boolean
        ' Funktion zum speichern des SyncDate
        Dim ierr As Short
        If bNOMSGFORMobMonteur = True Then
            bNoMessages = True
        Else
            bNoMessages = False
        End If
        If objTermin.TerminID > 0 Then
            If MobMonteur(objTermin.TerminID) = True Then
                If bNOMSGFORMobMonteur = False Then
                    If MsgBox("Der Termin ist an den mob. Monteur ausgegeben und kann nicht geändert werden! Möchten Sie den Termin verschieben?", MsgBoxStyle.YesNo, "Monteursteuerung") = MsgBoxResult.Yes Then
                        If TerminVerschiebenMobMonteur(objTermin) = False Then
                            SaveSyncDateTobit = False
                            Exit Function
                        End If
                    Else
                        SaveSyncDateTobit = False
                        Exit Function
                    End If
                Else
                    Return False
                End If
            End If
        End If
        SaveSyncDateTobit = False

        ' #####################################################################
        '           Termin in DB anlegen
        Dim objUsers As New clsUsers
        Dim objUser As New clsUser
        Dim ierrA As Short
        Dim tRec As New clsConnRS
        Dim sSQL As String = "Select * FROM MontStrgTermine WHERE TerminID = " & objTermin.TerminID & ";"

        Dim dbfind As New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        Try
            dbfind.OpenDatabase(objDBPath, ierrA, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (Save) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
        End Try

        tRec.Database = dbfind
        tRec.SQL(sSQL, "save", ierrA, 0)
        ' Aktuell soll immer nur der eine Termin geändert werden
        Dim sAction As String
        sAction = "6"
        Select Case sAction
            ' nur selektierten Termin ändern / Löschen
            Case "6"
                tRec.Edit()
                Try
                    ' A failure on EditDate also skips SyncItemID, and Update then writes whatever
                    ' was set before the error.
                    tRec.Field("EditDate") = objTermin.SyncDate
                    tRec.Field("SyncItemID") = objTermin.SyncItemID
                Catch ex As Exception

                End Try

                tRec.Update()
                SaveSyncDateTobit = True
            Case Else
                SaveSyncDateTobit = False
                tRec = Nothing
                dbfind.Dispose()
                Exit Function
        End Select

        tRec = Nothing
        dbfind.Dispose()
    End Function
    ''' <summary>
    ''' Loads every appointment with the given SyncItemID, ordered by TerminID. An empty SyncItemID
    ''' returns False and leaves the previous results and count unchanged.
    ''' </summary>
    Public Function FindSyncItemID(ByRef objterminID As clsTermin) As Boolean
        ' Funktion zum finden von Terminen anhand der SyncItemID
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        If objterminID.SyncItemID = "" Then
            tRec = Nothing
            Exit Function
        Else
            ' The ID is compared as escaped text, so several rows with the same SyncItemID are all
            ' returned.
            sSQL = "select * from MontStrgTermine where SyncItemID = '" & SqlText(objterminID.SyncItemID) & "' ORDER BY TerminID;"

            ' DB-Connect (neue Version)
            dbfind = New clsConnDB
            Dim objDBPath As String
            Dim ObjDBConnect As DBConnect
            ObjDBConnect = New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
            tRec.Database = dbfind

            tRec.SQL(sSQL, "findTermine", ierrfind, 0)
            If tRec.RecordCount = 0 Then
                m_Zaehler = 0
            Else
                m_Zaehler = tRec.RecordCount
                ReDim m_ArrTermine(0 To tRec.RecordCount - 1)
                Dim intLoop As Integer = 0
                Do Until tRec.EOF
                    objTermin = New clsTermin
                    FillTermin(objTermin, tRec)
                    m_ArrTermine(intLoop) = objTermin
                    intLoop = intLoop + 1
                    tRec.MoveNext(1)
                Loop
            End If

            tRec = Nothing
            dbfind.Dispose()

            Return True
        End If

    End Function

    ''' <summary>
    ''' Shows details of one appointment and, if the user agrees, deletes its person links and the
    ''' row. IDs of zero or below return False at once. For valid IDs it returns True whether or not
    ''' anything was deleted.
    ''' </summary>
    Public Function DeleteDamagedTermin(ByVal iTerminID As Integer) As Boolean
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short

        If iTerminID <= 0 Then
            tRec = Nothing
            Exit Function
        Else
            Dim sSQL As String = "select * from MontStrgTermine where TerminID = " & iTerminID & ""
            ' DB-Connect (neue Version)
            dbfind = New clsConnDB
            Dim objDBPath As String
            Dim ObjDBConnect As DBConnect
            ObjDBConnect = New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
            tRec.Database = dbfind

            tRec.SQL(sSQL, "findTermine", ierrfind, 0)
            If tRec.RecordCount > 0 Then
                Dim sTerminID, sKurzbezeichnung, sTerminVon, sTerminBis, sPersonal As String
                sTerminID = ""
                ' Each field is read in its own Try, so a row with unreadable values still
                ' produces a message, with "" for the parts that fail.
                Try : sTerminID = tRec.Field("TerminID") : Catch : End Try
                sKurzbezeichnung = ""
                Try : sKurzbezeichnung = tRec.Field("Kurzbezeichnung") : Catch : End Try
                sTerminVon = ""
                Try : sTerminVon = tRec.Field("TerminVon") : Catch : End Try
                sTerminBis = ""
                Try : sTerminBis = tRec.Field("TerminBis") : Catch : End Try
                sPersonal = ""
                Dim objUsers As New clsUsers
                Try
                    objUsers.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DemoVersion)
                    ' The linked persons' names are joined with ";" for the message. Example: two
                    ' persons A and B give "A;B". Errors while loading them leave the text empty.
                    objUsers.Find(iTerminID)
                    If objUsers.Count > 0 Then
                        Dim iLoop As Integer = 0
                        For iLoop = 0 To objUsers.Count - 1
                            If sPersonal = "" Then
                                sPersonal = objUsers.Item(iLoop).PersName
                            Else
                                sPersonal = sPersonal & ";" & objUsers.Item(iLoop).PersName
                            End If
                        Next
                    End If
                Catch
                End Try
                ' The prompt is a Yes/No box with the ID, times, short text and persons, and only
                ' Yes leads to the delete.
                If MsgBox("Der Termin mit der TerminID: " & iTerminID & " ist fehlerhaft!" + ControlChars.CrLf + _
                "" + ControlChars.CrLf + _
                "Details:" + ControlChars.CrLf + _
                sTerminVon & "-" & sTerminBis & "" + ControlChars.CrLf + _
                sKurzbezeichnung & "" + ControlChars.CrLf + _
                sPersonal & "" + ControlChars.CrLf + _
                "" + ControlChars.CrLf + _
                "Wollen Sie diesen Termin aus der DB entfernen?", MsgBoxStyle.YesNo, "Defekter Termin") = MsgBoxResult.Yes Then
                    ' The person rows are deleted one by one through the loaded user list before
                    ' the appointment row itself.
                    Dim iLoop As Integer = 0
                    If objUsers.Count > 0 Then
                        For iLoop = 0 To objUsers.Count - 1
                            objUsers.Delete(objUsers.Item(iLoop))
                        Next
                    End If
                    objUsers.Dispose()
                    objUsers = Nothing
                    Dim sDeleteSQL As String = "delete FROM MontStrgTermine WHERE TerminID = " & iTerminID & ""
                    ' The delete runs on the same recordset and connection as the lookup above.
                    tRec.SQL(sDeleteSQL, "findTermine", ierrfind, 0)
                End If
            End If

            tRec.Dispose()
            tRec = Nothing
            dbfind.CloseDatabase()
            dbfind.Dispose()

            Return True
        End If

    End Function

    ''' <summary>
    ''' Shows the move dialog for an appointment that is in the mobile log. The dialog starts with
    ''' the same object as old and new appointment, and afterwards its TerminALT is written back
    ''' through ByRef. The method returns True on every path, so callers that test for False do not
    ''' stop here.
    ''' </summary>
    Public Function TerminVerschiebenMobMonteur(ByRef objterminID As clsTermin) As Boolean
        ' Name:         TerminVerschiebenMobMonteur
        ' Funktion: Termin Verschieben die mit einem mob. Monteur bearbeitet werden

        Dim objFrm As New frmTerminverschieben
        objFrm.TerminALT = objterminID
        objFrm.TerminNEU = objterminID
        objFrm.ShowDialog()
        ' The caller's variable may now refer to a different object than before, which is the one
        ' Save and the other callers go on to store.
        objterminID = objFrm.TerminALT
        objFrm.Dispose()
        objFrm = Nothing

        Return True

    End Function
    ''' <summary>
    ''' Reads one INI value through GetPrivateProfileString into a 255-character buffer. Longer
    ''' values are cut to the buffer, and a missing key returns sDefault, as the Win32 function
    ''' does.
    ''' </summary>
    Private Shared Function IniRead(ByVal sSection As String, _
                                       ByVal sKey As String, _
                                       ByVal sDefault As String, _
                                       ByVal sFileName As String) As String
        ' Funktion zum auslesen aus einer *.Ini Datei
        ' Input:        Sektion / Schlüsselbegriff / Defaultwert / Dateipfad
        ' Output:       Eintrag für den Schlüsselbegriff in der entsprechenden Section

        Dim sTmp As New System.Text.StringBuilder(255)
        ' The buffer's capacity is passed as its size, so the API knows how much it may write.
        Call GetPrivateProfileString(sSection, sKey, sDefault, _
                                     sTmp, sTmp.Capacity, sFileName)

        Return sTmp.ToString

    End Function

    ''' <summary>
    ''' Loads the one representative row of a single series linked through IDSerie, together with
    ''' the series' Beginn, Ende and SerienMuster. All rows share that IDSerie, so the loop keeps
    ''' only the first one the database returns.
    ''' </summary>
    Public Function FindTerminSerieUpdatekopierteTermineEinzeln(ByRef TerminSerienID As Integer) As Boolean
        ' Funktion zum finden von Terminen die zu einer Terminserie gehören
        Dim dbfind As clsConnDB
        Dim tRec As New clsConnRS
        Dim ierrfind As Short
        Dim sSQL As String
        Dim objTermin As clsTermin

        ' No ORDER BY is given, so the row that is kept depends on the database's order.
        sSQL = "SELECT " & _
                "MontstrgTermine.*, " & _
                "MontStrgTerminSerie.Beginn, " & _
                "MontStrgTerminSerie.Ende, " & _
                "MontStrgTerminSerie.SerienMuster " & _
                "FROM MontstrgTermine " & _
                "LEFT JOIN " & _
                "MontStrgTerminSerie " & _
                "ON MontstrgTermine.IDSerie = MontStrgTerminSerie.SerienID " & _
                "WHERE MontStrgTermine.IDSerie = " & TerminSerienID & ""

        ' DB-Connect (neue Version)
        dbfind = New clsConnDB
        Dim objDBPath As String
        Dim ObjDBConnect As DBConnect
        ObjDBConnect = New DBConnect
        ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        ObjDBConnect.Dispose()
        ObjDBConnect = Nothing
        dbfind.OpenDatabase(objDBPath, ierrfind, False, "", "")
        tRec.Database = dbfind

        tRec.SQL(sSQL, "findTermine", ierrfind, 0)
        Dim TerminsserienID As Integer = -1
        If tRec.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            Dim intLoop As Integer = 0
            Do Until tRec.EOF
                ' Rows are kept only when IDSERIE changes, the same rule as in
                ' FindTerminSerieUpdatekopierteTermine. The array is grown with ReDim Preserve
                ' from what it already held.
                If TerminsserienID = CInt(tRec.Field("IDSERIE")) Then
                Else
                    TerminsserienID = CInt(tRec.Field("IDSERIE"))
                    If m_ArrTermine Is Nothing Then
                        ReDim m_ArrTermine(0 To 0)
                    Else
                        ReDim Preserve m_ArrTermine(0 To m_ArrTermine.Length)
                    End If
                    objTermin = New clsTermin
                    FillTermin(objTermin, tRec)

                    ' The three reused properties always carry the series data here:
                    ' TerminDauertermin holds SerienMuster, BenutzerIDCre holds Beginn and
                    ' BenutzerIDEdit holds Ende.
                    objTermin.TerminDauertermin = tRec.Field("SerienMuster")
                    objTermin.BenutzerIDCre = tRec.Field("Beginn")
                    objTermin.BenutzerIDEdit = tRec.Field("Ende")

                    m_ArrTermine(intLoop) = objTermin
                    intLoop = intLoop + 1
                End If
                tRec.MoveNext(1)

            Loop
            m_Zaehler = intLoop

        End If

        tRec = Nothing
        dbfind.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Creates a yearly appointment series for a birthday. It inserts the next birthday as an
    ''' appointment with the responsible person, creates the series row, links the first appointment
    ''' to it and then inserts one copy per year for fifty years, each with the same persons. Any
    ''' exception returns False and puts its message into sError.
    ''' </summary>
    Public Function GeburtstagsSerienterminAusPersonalstamm(ByVal dGeburtsdatum As Date, ByVal sZustaendigerBenutzerfuerTermin As String, ByVal Kurzbezeichnung As String, ByRef sError As String, ByRef sParam As String) As Boolean
        ' Funktion zum anlegen eines Serientermines
        Try
            ' #####################################################################
            '           Termin in DB anlegen
            Dim objUsers As New clsUsers
            Dim objUser As New clsUser
            Dim dbAddNew As New clsConnDB
            Dim ierr As Short
            Dim tRec As New clsConnRS
            Dim sSQL As String

            Dim objDBPath As String
            Dim ObjDBConnect As New DBConnect
            ObjDBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            ObjDBConnect.Dispose()
            ObjDBConnect = Nothing
            Try
                dbAddNew.OpenDatabase(objDBPath, ierr, False, "", "")
            Catch ex As Exception
                ErrorLog(ex, "Fehler beim öffnen der Datenbank (AddNew) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            End Try

            tRec.Database = dbAddNew
            'ADDNEW TERMIN
            Dim iArt As Integer = 0
            ' The Anzeigen value compared against depends on whether the database path starts with
            ' "SQL": -1 for other paths, 1 for those.
            If objDBPath.StartsWith("SQL") = False Then
                sSQL = "Select * FROM MontStrgEinstellungen where Bezeichnung = 'Geburtstag' and Art = 0 and Anzeigen = -1"
            Else
                sSQL = "Select * FROM MontStrgEinstellungen where Bezeichnung = 'Geburtstag' and Art = 0 and Anzeigen = 1"
            End If

            tRec.SQL(sSQL, "addNew", ierr, 0)
            ' The appointment type comes from the settings row for 'Geburtstag'. Without such a
            ' row iArt stays 0 and BTyp is stored as 0.
            If tRec.RecordCount > 0 Then
                iArt = tRec.Field("ArtID")
            End If

            tRec.SQL(sSQL, "addNew", ierr, 0)

            sSQL = "Select * FROM MontStrgTermine where TerminId < 0"
            ' An empty recordset, since no TerminID is below zero, is opened to insert the first
            ' birthday appointment.
            tRec.SQL(sSQL, "addNew", ierr, 0)
            tRec.AddNew()
            tRec.Field("Art") = "M"
            tRec.Field("Typ") = "B"
            tRec.Field("Status") = 1
            tRec.Field("TypNr") = ""
            tRec.Field("TerminArt") = "F"
            tRec.Field("Kurzbezeichnung") = Kurzbezeichnung
            tRec.Field("Beschreibung") = ""
            ' The birth date is moved forward year by year until it is not in the past. Example: a
            ' date 30 years and 2 months ago needs 31 steps, because after 30 steps it still lies
            ' 2 months back.
            If dGeburtsdatum < Now Then
                Do Until dGeburtsdatum >= Now
                    dGeburtsdatum = dGeburtsdatum.AddYears(1)
                Loop
            End If

            ' Only day, month and year are used, so the time part of the moved date is dropped.
            ' TerminBis is the same day at 23:59:00.
            tRec.Field("TerminVon") = dGeburtsdatum.Day & "." & dGeburtsdatum.Month & "." & dGeburtsdatum.Year
            tRec.Field("TerminBis") = dGeburtsdatum.Day & "." & dGeburtsdatum.Month & "." & dGeburtsdatum.Year & " 23:59:00"
            Try
                tRec.Field("WVDatum") = dGeburtsdatum
            Catch
            End Try

            tRec.Field("WV") = False
            tRec.Field("Private") = False
            tRec.Field("InternExtern") = False
            tRec.Field("BStatus") = 0
            tRec.Field("BTyp") = iArt
            If BenutzerID = vbNullString Then
                tRec.Field("Createuser") = ""
            Else
                tRec.Field("Createuser") = BenutzerID
            End If
            tRec.Field("Createdate") = Now
            Try
                tRec.Update()
            Catch ex As Exception
                ErrorLog(ex, "Fehler beim rst Update (AddNew) [clsTermine]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            End Try


            ' hinzufügen des Empfängers
            Dim iTerminID2 As Integer = tRec.Field("TerminID")
            ' An empty MontStrgPers recordset is opened the same way to add the link between the
            ' new appointment and the responsible person, with PersArt Mandant.
            sSQL = "Select * FROM MontStrgPers where Id < 0"
            tRec.SQL(sSQL, "addNew", ierr, 0)
            tRec.AddNew()
            tRec.Field("fkTerminID") = iTerminID2
            tRec.Field("PersNr") = sZustaendigerBenutzerfuerTermin
            tRec.Field("PersArt") = MonEnums.PersonalArt.Mandant
            tRec.Update()
            tRec = Nothing
            dbAddNew.Dispose()
            ' #####################################################################

            ' start der Terminserie
            Dim objTermin As New clsTermin
            Dim objTermine As New clsTermine
            objTermine.Init(AppPath, LoginInfo, modDefaultDim.EigeneGrundDaten, DemoVersion)
            objTermin.TerminID = iTerminID2
            ' The new row is read back by ID so that objTermin holds the stored values, including
            ' its dates as the database converted them. Item(0) expects the row to be found.
            objTermine.Find(objTermin)
            objTermin = objTermine.Item(0)
            Dim dDatumBis As Date
            ' The copies run until fifty years after the first start. SerienIntervall uses the
            ' same fifty years for the series end.
            dDatumBis = objTermin.TerminVon.AddYears(50)

            Dim objSerienUsers As New clsUsers
            objSerienUsers.Init(AppPath, LoginInfo, False, False)
            Dim objSerienUser As New clsUser
            objSerienUser.fkTerminID = objTermin.TerminID
            ' The persons linked to the first appointment are loaded once and copied to every
            ' yearly appointment.
            objSerienUsers.Find(objSerienUser.fkTerminID)

            ' Creates the series row and sets objTermin.IDSerie. The Save afterwards writes that
            ' link into the first appointment.
            SerienIntervall(objTermin, 5)
            objTermine.Save(objTermin)
            ' nach dem Anlegen der Serie auch die Termine selber anlegen / startet immer vom Rückgabetermin

            Dim objterminserie As New clsTermin

            ' Both variables now point to the same object, so every step below changes and
            ' re-inserts that one object. Its TerminID is reset to 0 before each insert.
            objterminserie = objTermin

            ' The check runs before each one-year step. A first appointment in year Y therefore
            ' yields copies for Y+1 through Y+50, the end of its series.
            Do Until objterminserie.TerminVon >= dDatumBis
                ' Folgetermin anlegen
                objterminserie.TerminID = 0

                objterminserie.TerminVon = objterminserie.TerminVon.AddYears(1)
                objterminserie.TerminBis = objterminserie.TerminBis.AddYears(1)
                objterminserie.WVDatum = objterminserie.WVDatum.AddYears(1)
                objterminserie.IDSerie = objTermin.IDSerie
                ' Maintenance-style values are switched to "M" and "F" in the copies.
                If objterminserie.Art = "W" Then
                    objterminserie.Art = "M"
                    objterminserie.TerminArt = "F"
                End If
                ' addNew inserts the shifted copy and writes the new TerminID back into the
                ' object, which the person loop then uses as fkTerminID.
                objTermine.addNew(objterminserie)
                Dim iLoop2 As Integer

                ' For each person of the first appointment a new link to this year's copy is
                ' added, with the same PersNr and PersArt and without message boxes.
                For iLoop2 = 0 To objSerienUsers.Count - 1
                    objSerienUsers.Init(AppPath, LoginInfo, False, False)
                    Dim objuser2 As New clsUser
                    objuser2.PersNr = objSerienUsers.Item(iLoop2).PersNr
                    objuser2.fkTerminID = objterminserie.TerminID
                    objuser2.PersArt = objSerienUsers.Item(iLoop2).PersArt
                    objSerienUsers.ohneMSGBoxen = True
                    objSerienUsers.addNew(objuser2)
                Next

            Loop
            ' ENDE der Serien + Terminanlage
            GeburtstagsSerienterminAusPersonalstamm = True
        Catch ex As Exception
            GeburtstagsSerienterminAusPersonalstamm = False
            sError = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Creates a series row in MontStrgTerminSerie that starts at the appointment's TerminVon and
    ''' ends fifty years later, and writes the new SerienID into Termin.IDSerie through ByRef. Open
    ''' or insert errors are logged or shown and end the function early.
    ''' </summary>
    Private Function SerienIntervall(ByRef Termin As clsTermin, ByVal Intervall As Integer) As Boolean
        Dim ierr As Short
        Dim dbSerien As New clsConnDB
        Dim tRec As New clsConnRS

        Dim sSQL, sSerienMuster As String

        Dim objDBPath As String

        Try
            ' ##### TABELLE SerienIntervall eintragen
            Using ObjDBConnect As New DBConnect
                ' The DBConnect object is created in a Using block, so it is disposed as soon as
                ' the path is read.
                ObjDBConnect.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                objDBPath = ObjDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
            End Using

            dbSerien.OpenDatabase(objDBPath, ierr, False, "", "")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim öffnen der Datenbank (SerienIntervall) [SerienIntervall]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            GoTo Fehler_SerienIntervall
        End Try

        ' A nonzero open code shows a message and leaves through the label without inserting
        ' anything.
        If ierr <> 0 Then
            MsgBox("Datenbank öffnen - - Fehler")
            GoTo Fehler_SerienIntervall
        End If

        tRec = New clsConnRS
        tRec.Database = dbSerien
        sSQL = ""
        sSerienMuster = ""

        sSQL = "#" & Format(Today, "MM") & "/" & Format(Today, "dd") & "/" & Format(Today, "yyyy") & " " & Today.ToLongTimeString & "#"
        Try
            sSerienMuster = "5"
            ' The top 1 query only supplies a recordset bound to the series table, which the
            ' AddNew call then works on.
            tRec.SQL("Select top 1 * from MontStrgTerminSerie", "Getper", ierr, 0)
            tRec.AddNew()
            tRec.Edit()
            tRec.Field("Beginn") = Termin.TerminVon
            ' Ende lies exactly fifty years after Beginn. SerienMuster is written as the text "5".
            tRec.Field("Ende") = Termin.TerminVon.AddYears(50)
            tRec.Field("SerienMuster") = sSerienMuster
            tRec.Update()
            ' SerienID is read after Update, when the database has assigned it, and passed back to
            ' the caller on the appointment.
            Termin.IDSerie = tRec.Field("SerienID")
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Anlegen des SerienIntervalls (SerienIntervall) [SerienIntervall]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
            GoTo Fehler_SerienIntervall
        End Try

        ' A nonzero code after the insert shows a message and exits without disposing the
        ' connection.
        If ierr <> 0 Then
            MsgBox("Daten abfragen - - Fehler")

            Exit Function
        End If


        tRec = Nothing
        dbSerien.Dispose()
        tRec = Nothing
        Exit Function


' Target for the error paths. The function simply ends here.
Fehler_SerienIntervall:
    End Function
    ''' <summary>
    ''' Runs the two-argument FindAdresse with the today filter switched on or off for this one
    ''' call. The ByRef code is passed straight through, so a "~" prefix is stripped in the caller's
    ''' variable too.
    ''' </summary>
    Public Function FindAdresse(ByRef Asdresskürzel As String, ByVal AbgeschlossnAnzeigen As Boolean, ByVal nurAbHeute As Boolean) As Boolean
        ' The flag is set only for the inner call, because the two-argument overload has no
        ' parameter for it.
        Me._nurAbHeute = nurAbHeute
        Dim rückgabe As Boolean = Me.FindAdresse(Asdresskürzel, AbgeschlossnAnzeigen)
        ' Reset to False so that later two-argument calls see all dates again.
        Me._nurAbHeute = False
        Return rückgabe
    End Function
    ''' <summary>
    ''' Set only by the three-argument FindAdresse. When True, FindAdresse keeps only appointments
    ''' that start today or later.
    ''' </summary>
    Private _nurAbHeute As Boolean = False
End Class
