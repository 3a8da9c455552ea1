' Holds one scheduling appointment as a COM-visible data object: most properties only store and
' return a private field, while oUsers, SollZeit, IstZeit and IstZeitAktuell run database work
' each time they are read. SollZeit adds up planned hours from the position tables of the database
' picked by Typ, or reads contract hours, using TypNr as the key. IstZeit and IstZeitAktuell find
' the appointments that share TypNr, load each one's fitters (Monteure) and add the hours reported
' for each fitter over that appointment's own period. These computed getters keep their last
' result in a field and return it, and their setters are empty, so assigning to them changes
' nothing. oUsers reloads its list for TerminID on every read, so TerminID should be set before it
' is used.
Imports System.Windows.Forms

''' <summary>
''' The three GUIDs register the class, its interface and its events for COM, and they must stay
''' identical to the ClassId, InterfaceId and EventsId constants below.
''' </summary>
<Microsoft.VisualBasic.ComClass("87DA808B-E953-4f83-B912-B63DBB289139", "0E8DB47A-57DE-4182-A7A8-8EFAE1F7F5E3", "63DF98B3-1AB4-4014-A322-6C7E79F4FEF3")> _
Public Class clsTermin
#Region "      Klassen Eigenschaften  "
    Public Const ClassId As String = "87DA808B-E953-4f83-B912-B63DBB289139"
    Public Const InterfaceId As String = "0E8DB47A-57DE-4182-A7A8-8EFAE1F7F5E3"
    Public Const EventsId As String = "63DF98B3-1AB4-4014-A322-6C7E79F4FEF3"
#End Region

    ''' <summary>
    ''' Each field backs one property; the "bln" prefix is used for every type here, not only for
    ''' Boolean fields.
    ''' </summary>
    Private mvar_blnTerminID As Integer
    Private mvar_blnArt As String
    Private mvar_blnTyp As String
    Private mvar_blnStatus As String
    Private mvar_blnTypNr As String
    Private mvar_blnTerminArt As String
    Private mvar_blnWV As Boolean
    Private mvar_blnPrivate As Boolean
    Private mvar_blnInternExtern As Boolean
    Private mvar_blnKurzbezeichnung As String
    Private mvar_blnBeschreibung As String
    Private mvar_blnTerminDauertermin As String
    Private mvar_blnAdresse As String
    Private mvar_blnWartMK As Integer
    Private mvar_blnWartTerminNr As String
    Private mvar_blnTerminVon As Date
    Private mvar_blnTerminBis As Date
    Private mvar_blnWVDatum As Date
    Private mvar_blnPersNr As String
    ''' <summary>
    ''' The field is public, so callers can reach the list directly, but the oUsers getter
    ''' re-initializes it and reloads it on every read.
    ''' </summary>
    Public mvar_oUsers As New clsUsers
    Private mvar_blnFlag As Boolean
    Private mvar_blnBStatus As Integer
    Private mvar_blnBTyp As Integer
    Private mvar_blnTerminSerieID As Integer
    Private mvar_blnBenutzerIDCre As String
    Private mvar_blnZeitCre As Date
    Private mvar_blnBenutzerIDEdit As String
    Private mvar_blnZeitEdit As Date
    Private mvar_blnalterUser As String
    ''' <summary>
    ''' These three fields cache the last result computed by the SollZeit, IstZeit and
    ''' IstZeitAktuell getters; nothing else writes them, because those setters are empty.
    ''' </summary>
    Private mvar_blnSollZeit As Single
    Private mvar_blnIstZeit As Single
    Private mvar_blnIstZeitAktuell As Single
    Private mvar_blnPictureIndex As Integer
    Private mvar_blnIDSerie As Integer
    Private mvar_blnausSerieEntfernt As Boolean
    Private mvar_blnSyncDate As Date
    Private mvar_blnSyncItemID As String
    Private mvar_blnKundenterminerinnerungAktiv As Boolean
    Private mvar_blnKundenterminerinnerungArt As Integer
    Private mvar_blnKundenterminerinnerungEmpfaenger As String
    Private mvar_blnKundenterminerinnerungDatum As Date
    Private mvar_blnKundenterminerinnerungErfolgreichVersendet As String
    Private mvar_blnweiterverarbeitet As Integer
    ''' <summary>
    ''' FolgeTermin and FarbkennzeichnungIconIndex start at -1 until assigned, while the other
    ''' integer fields start at 0.
    ''' </summary>
    Private mvar_blnFolgeTermin As Integer = -1
    Private mvar_blnFarbkennzeichnungIconIndex As Integer = -1
    Private mvar_blnFarbkennzeichnungBeschreibung As String

    ''' <summary>
    ''' Each read creates the list if it is Nothing, calls Init and then Find with the current
    ''' TerminID, so a list assigned through the setter or the public field is replaced by the
    ''' stored data for TerminID on the next read.
    ''' </summary>
    Public Property oUsers() As clsUsers
        Get
            If mvar_oUsers Is Nothing Then
                mvar_oUsers = New clsUsers
            End If

            mvar_oUsers.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, False)
            mvar_oUsers.Find(TerminID)

            oUsers = mvar_oUsers
        End Get
        Set(ByVal Value As clsUsers)
            mvar_oUsers = Value
        End Set
    End Property
    Public Property Flag() As Boolean
        Get
            Flag = mvar_blnFlag
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnFlag = Value
        End Set
    End Property
    Public Property TerminID() As Integer
        Get
            TerminID = mvar_blnTerminID
        End Get
        Set(ByVal Value As Integer)
            mvar_blnTerminID = Value
        End Set
    End Property
    Public Property Art() As String
        Get
            Art = mvar_blnArt
        End Get
        Set(ByVal Value As String)
            mvar_blnArt = Value
        End Set
    End Property
    Public Property Typ() As String
        Get
            Typ = mvar_blnTyp
        End Get
        Set(ByVal Value As String)
            mvar_blnTyp = Value
        End Set
    End Property
    Public Property Status() As String
        Get
            Status = mvar_blnStatus
        End Get
        Set(ByVal Value As String)
            ' VB compares Nothing as equal to "", so both an empty string and Nothing are stored
            ' as "1"; the getter can still return Nothing if Status was never assigned.
            If Value = "" Then Value = "1"
            mvar_blnStatus = Value
        End Set
    End Property
    Public Property TypNr() As String
        Get
            TypNr = mvar_blnTypNr
        End Get
        Set(ByVal Value As String)
            mvar_blnTypNr = Value
        End Set
    End Property
    Public Property TerminArt() As String
        Get
            TerminArt = mvar_blnTerminArt
        End Get
        Set(ByVal Value As String)
            mvar_blnTerminArt = Value
        End Set
    End Property
    Public Property WV() As Boolean
        Get
            WV = mvar_blnWV
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnWV = Value
        End Set
    End Property
    Public Property Privat() As Boolean
        Get
            Privat = mvar_blnPrivate
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnPrivate = Value
        End Set
    End Property
    Public Property InternExtern() As Boolean
        Get
            InternExtern = mvar_blnInternExtern
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnInternExtern = Value
        End Set
    End Property
    Public Property Kurzbezeichnung() As String
        Get
            Kurzbezeichnung = mvar_blnKurzbezeichnung
        End Get
        Set(ByVal Value As String)
            mvar_blnKurzbezeichnung = Value
        End Set
    End Property
    Public Property Beschreibung() As String
        Get
            Beschreibung = mvar_blnBeschreibung
        End Get
        Set(ByVal Value As String)
            mvar_blnBeschreibung = Value
        End Set
    End Property
    Public Property TerminDauertermin() As String
        Get
            TerminDauertermin = mvar_blnTerminDauertermin
        End Get
        Set(ByVal Value As String)
            mvar_blnTerminDauertermin = Value
        End Set
    End Property
    Public Property Adresse() As String
        Get
            Adresse = mvar_blnAdresse
        End Get
        Set(ByVal Value As String)
            mvar_blnAdresse = Value
        End Set
    End Property
    Public Property WartMK() As Integer
        Get
            WartMK = mvar_blnWartMK
        End Get
        Set(ByVal Value As Integer)
            mvar_blnWartMK = Value
        End Set
    End Property
    Public Property WartTerminNr() As String
        Get
            WartTerminNr = mvar_blnWartTerminNr
        End Get
        Set(ByVal Value As String)
            mvar_blnWartTerminNr = Value
        End Set
    End Property
    Public Property TerminVon() As Date
        Get
            TerminVon = mvar_blnTerminVon
        End Get
        Set(ByVal Value As Date)
            mvar_blnTerminVon = Value
        End Set
    End Property
    Public Property TerminBis() As Date
        Get
            TerminBis = mvar_blnTerminBis
        End Get
        Set(ByVal Value As Date)
            mvar_blnTerminBis = Value
        End Set
    End Property
    Public Property WVDatum() As Date
        Get
            WVDatum = mvar_blnWVDatum
        End Get
        Set(ByVal Value As Date)
            mvar_blnWVDatum = Value
        End Set
    End Property
    Public Property PersNr() As String
        Get
            PersNr = mvar_blnPersNr
        End Get
        Set(ByVal Value As String)
            mvar_blnPersNr = Value
        End Set
    End Property
    Public Property BTyp() As Integer
        Get
            BTyp = mvar_blnBTyp
        End Get
        Set(ByVal Value As Integer)
            mvar_blnBTyp = Value
        End Set
    End Property
    Public Property BStatus() As Integer
        Get
            BStatus = mvar_blnBStatus
        End Get
        Set(ByVal Value As Integer)
            mvar_blnBStatus = Value
        End Set
    End Property
    Public Property TerminSerieID() As Integer
        Get
            TerminSerieID = mvar_blnTerminSerieID
        End Get
        Set(ByVal Value As Integer)
            mvar_blnTerminSerieID = Value
        End Set
    End Property

    Public Property DatumCre() As Date
        Get
            DatumCre = mvar_blnZeitCre
        End Get
        Set(ByVal Value As Date)
            mvar_blnZeitCre = Value
        End Set
    End Property

    Public Property BenutzerIDCre() As String
        Get
            BenutzerIDCre = mvar_blnBenutzerIDCre
        End Get
        Set(ByVal Value As String)
            mvar_blnBenutzerIDCre = Value
        End Set
    End Property

    Public Property DatumEdit() As Date
        Get
            DatumEdit = mvar_blnZeitEdit
        End Get
        Set(ByVal Value As Date)
            mvar_blnZeitEdit = Value
        End Set
    End Property

    Public Property BenutzerIDEdit() As String
        Get
            BenutzerIDEdit = mvar_blnBenutzerIDEdit
        End Get
        Set(ByVal Value As String)
            mvar_blnBenutzerIDEdit = Value
        End Set
    End Property

    Public Property Konvertierungsuser() As String
        Get
            Konvertierungsuser = mvar_blnalterUser
        End Get
        Set(ByVal Value As String)
            mvar_blnalterUser = Value
        End Set
    End Property

    ''' <summary>
    ''' Computes planned hours on every read and stores the result in mvar_blnSollZeit; nothing is
    ''' cached between reads, and the setter ignores the value it is given.
    ''' </summary>
    Public Property SollZeit() As Single
        Get
            Dim rs As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim db As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim Err As Short
            Dim strSQL As String
            Dim DBDim As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            Dim dblWerkstatt As Double
            Dim dblBaustelle As Double

            ' An empty Typ returns -1 directly, with no database access.
            If Typ = "" Then
                SollZeit = -1
            Else
                If TypNr <> "" Then
                    ' Single quotes are doubled so TypNr can sit inside the quoted SQL literals
                    ' below; for example A'1 becomes A''1.
                    Dim strTypNr As String = Replace(TypNr, "'", "''")
                    DBDim.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                    Try
                        ' Typ picks the database: P opens PsStd, R opens RgStd and W opens
                        ' WaPsStd. For any other Typ no database is opened and no query runs, so
                        ' the getter returns the cached field.
                        If Typ = "P" Then db.OpenDatabase(DBDim.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.PsStd), Err, False, "", "")
                        If Typ = "R" Then db.OpenDatabase(DBDim.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.RgStd), Err, False, "", "")
                        If Typ = "W" Then db.OpenDatabase(DBDim.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.WaPsStd), Err, False, "", "")
                    Catch e As Exception
                        ' If opening fails, the error is logged and the getter exits with the
                        ' value assigned so far, which is 0 at this point.
                        Call ErrorLog(e, "Fehler beim öffnen der Datenbank (getStunden) [frmGantt]", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
                        Exit Property
                    End Try

                    ' A non-zero error code from OpenDatabase shows a message box and also returns
                    ' 0.
                    If Err <> 0 Then
                        MsgBox("Datenbank öffnen - - Fehler")
                        Exit Property
                    End If

                    rs.Database = db

                    '++++++++++++++++++++++++++
                    'Hier werden auch Stundenauszüge aus Regie- und Wartungspositionen zusammengezählt
                    '++++++++++++++++++++++++++
                    Try
                        ' The position query is chosen by Typ, like the database opened above.
                        If Typ = "P" Then
                            ' Each of the four queries covers one time unit in PosAztEH, so every
                            ' position is counted in one unit only. Minutes are divided by 60 and
                            ' multiplied by the quantity: PosAztB 90 with PosMenge 2 gives 90 / 60
                            ' * 2 = 3 hours. This first result is assigned with =, and the later
                            ' ones add to it.
                            strSQL = "SELECT SUM([PosAztW] / 60 * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] / 60 * [PosMenge]) AS ZeitenBaustelle FROM [Position] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'P' AND [PosSASZ] <> 'A' AND [PosUNr] IS NULL AND [PosAztEH] = 'Minuten'"
                            rs.SQL(strSQL, "GetPersonal", Err, 0)

                            dblBaustelle = CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt = CDbl(rs.Field("ZeitenWerkstatt"))

                            'Stunden
                            strSQL = "SELECT SUM([PosAztW] * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] * [PosMenge]) AS ZeitenBaustelle FROM [Position] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'P' AND [PosSASZ] <> 'A' AND [PosUNr] IS NULL AND [PosAztEH] = 'Stunden'"
                            ' Values in the Stunden unit are already hours and are only multiplied
                            ' by the quantity: 1.5 * 2 = 3.
                            rs.SQL(strSQL, "GetPersonal", Err, 0)
                            dblBaustelle += CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt += CDbl(rs.Field("ZeitenWerkstatt"))

                            'Hundert
                            strSQL = "SELECT SUM([PosAztW] / 100 * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] / 100 * [PosMenge]) AS ZeitenBaustelle FROM [Position] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'P' AND [PosSASZ] <> 'A' AND [PosUNr] IS NULL AND [PosAztEH] = 'Arb.Einh'"
                            ' Values in the Arb.Einh unit are divided by 100: 150 with quantity 2
                            ' gives 150 / 100 * 2 = 3 hours.
                            rs.SQL(strSQL, "GetPersonal", Err, 0)
                            dblBaustelle += CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt += CDbl(rs.Field("ZeitenWerkstatt"))

                            'Zuschläge
                            strSQL = "SELECT SUM([PosAztW] / 60 * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] / 60 * [PosMenge]) AS ZeitenBaustelle FROM [Position] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'Z' AND [PosAztEH] = 'Minuten'"
                            ' Surcharge rows (PosSAKZ 'Z') are counted in minutes only, and this
                            ' query leaves out the PosSASZ and PosUNr filters used by the other
                            ' three.
                            rs.SQL(strSQL, "GetPersonal", Err, 0)
                            dblBaustelle += CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt += CDbl(rs.Field("ZeitenWerkstatt"))

                            ' Site time and workshop time are merged into one figure; 3 site hours
                            ' plus 1.5 workshop hours give 4.5.
                            SollZeit = dblBaustelle + dblWerkstatt
                            mvar_blnSollZeit = SollZeit

                        End If
                        ' Runs the same four unit queries and the same summing as the P branch,
                        ' but against the RegiePos table of the RgStd database.
                        If Typ = "R" Then
                            strSQL = "SELECT SUM([PosAztW] / 60 * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] / 60 * [PosMenge]) AS ZeitenBaustelle FROM [RegiePos] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'P' AND [PosSASZ] <> 'A' AND [PosUNr] IS NULL AND [PosAztEH] = 'Minuten'"
                            rs.SQL(strSQL, "GetPersonal", Err, 0)

                            dblBaustelle = CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt = CDbl(rs.Field("ZeitenWerkstatt"))

                            'Stunden
                            strSQL = "SELECT SUM([PosAztW] * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] * [PosMenge]) AS ZeitenBaustelle FROM [RegiePos] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'P' AND [PosSASZ] <> 'A' AND [PosUNr] IS NULL AND [PosAztEH] = 'Stunden'"
                            rs.SQL(strSQL, "GetPersonal", Err, 0)
                            dblBaustelle += CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt += CDbl(rs.Field("ZeitenWerkstatt"))

                            'Hundert
                            strSQL = "SELECT SUM([PosAztW] / 100 * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] / 100 * [PosMenge]) AS ZeitenBaustelle FROM [RegiePos] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'P' AND [PosSASZ] <> 'A' AND [PosUNr] IS NULL AND [PosAztEH] = 'Arb.Einh'"
                            rs.SQL(strSQL, "GetPersonal", Err, 0)
                            dblBaustelle += CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt += CDbl(rs.Field("ZeitenWerkstatt"))

                            'Zuschläge
                            strSQL = "SELECT SUM([PosAztW] / 60 * [PosMenge]) AS ZeitenWerkstatt, SUM([PosAztB] / 60 * [PosMenge]) AS ZeitenBaustelle FROM [RegiePos] WHERE [PosProj] = '" & strTypNr & "' AND [PosSAKZ] = 'Z' AND [PosAztEH] = 'Minuten'"
                            rs.SQL(strSQL, "GetPersonal", Err, 0)
                            dblBaustelle += CDbl(rs.Field("ZeitenBaustelle"))
                            dblWerkstatt += CDbl(rs.Field("ZeitenWerkstatt"))

                            SollZeit = dblBaustelle + dblWerkstatt
                            mvar_blnSollZeit = SollZeit
                        End If
                        If Typ = "W" Then
                            ' For maintenance, the planned hours come from Kalkstunden of the
                            ' contract whose AnlagenNr equals TypNr.
                            strSQL = "select Wartvertraege.Kalkstunden from Wartvertraege where Wartvertraege.AnlagenNr = '" & strTypNr & "'"
                            rs.SQL(strSQL, "GetPersonal", Err, 0)

                            ' If no contract matches, -1 is assigned here, but the final line of
                            ' the getter replaces it with the cached field.
                            If rs.RecordCount > 0 Then
                                SollZeit = CSng(rs.Field("Kalkstunden"))
                                mvar_blnSollZeit = SollZeit
                            Else
                                SollZeit = -1
                            End If
                        End If
                    Catch e As Exception
                        ' Any exception during the queries, including a failed CDbl or CSng
                        ' conversion of a field, is logged; the database is then disposed and the
                        ' getter returns the value assigned so far.
                        Call ErrorLog(e, "Fehler beim abstellen des SQL Statements (getStunden) [frmGantt]", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
                        db.Dispose()
                        Exit Property
                    End Try

                    rs = Nothing
                    db.Dispose()
                    rs = Nothing
                Else
                    ' An empty TypNr sets -1 here, but the line after this block overwrites it.
                    SollZeit = -1
                End If

                ' The getter always ends by returning the cached field. A -1 from the branches
                ' above is therefore replaced by the last stored result, or by 0 if no query has
                ' ever stored one.
                SollZeit = mvar_blnSollZeit
            End If
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    ''' <summary>
    ''' Adds up the actual hours reported for every fitter of every appointment that shares this
    ''' TypNr, and queries again on each read; the setter ignores its value.
    ''' </summary>
    Public Property IstZeit() As Single
        Get
            Dim i As Integer
            Dim rs As ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim db As ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim Err As Short
            Dim Pfad As String
            Dim strSQL As String
            Dim DBDim As ALVEDOR.Basics.bnNETDBConnect.DBConnect
            Dim objUsers As clsUsers
            Dim intSucheMonteure As Integer

            Dim intCount As Integer

            ' An empty TypNr skips all database access and resets the cached value to 0.
            If TypNr <> "" Then
                rs = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
                db = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                '++++++++++++++++++++++++++
                strSQL = "select * from MontStrgTermine where TypNr = '" & Replace(TypNr, "'", "''") & "' ORDER BY TerminID;"

                db = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                DBDim = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                DBDim.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ' The appointment table MontStrgTermine is read from the MonTermine database; the
                ' path helper is disposed once the path is known and before the database is
                ' opened.
                Pfad = DBDim.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.MonTermine)

                DBDim.Dispose()
                DBDim = Nothing

                db.OpenDatabase(Pfad, Err, False, "", "")
                rs.Database = db
                rs.SQL(strSQL, "findTermine", Err, 0)

                ' If no appointments match, the result is 0.
                If rs.RecordCount = 0 Then
                    IstZeit = 0
                    mvar_blnIstZeit = 0
                Else
                    intCount = 0 '(2) Neu 

                    While Not rs.EOF()
                        'sucht die Monteure von einem Termin

                        'find muss hier in der aktuellen Klasse folgendermassen gemacht werden
                        '==> Speichern des Zeigers ausserhalb der Monteursklasse
                        objUsers = New clsUsers
                        ' Each row's own terminID selects its fitters, and the row's own period
                        ' is passed to ermittleRAZ below.
                        intSucheMonteure = rs.Field("terminID")
                        ' FindMonteure loads the fitters linked to the appointment whose ID was
                        ' read from the current row.
                        objUsers.FindMonteure(intSucheMonteure)

                        For i = 0 To objUsers.Count - 1
                            'Ici, le user PERSNR et son Istzeit sont liés, il faut écrire son nom et istzeit, sans
                            'tenir compre du nom qui n'est pas lié à l'heure.
                            Dim intPersNr As Integer = CInt(objUsers.Item(i).PersNr)
                            Dim strIstZeit As Single

                            Dim s3login As New ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungSrv.clsSollRAZermitteln
                            Dim Stringname As String = ""

                            ' A new calculator is created and initialized for each fitter of each
                            ' row.
                            s3login.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                            ' The call asks for the hours this fitter booked between the row's
                            ' TerminVon and TerminBis, and the amount left in strIstZeit is then
                            ' added to the total. For example, two appointments with two fitters
                            ' each, all reporting 4 hours, give 16.
                            s3login.ermittleRAZ(rs.Field("TerminVon"), rs.Field("TerminBis"), intPersNr, strIstZeit, Stringname, "")

                            ' Inside its own getter the property name is the return variable,
                            ' which starts at 0 on each read, so the total builds up only within
                            ' this call.
                            IstZeit = IstZeit + strIstZeit
                            mvar_blnIstZeit = IstZeit
                            ' The variable is reset to 0 so the next fitter's amount starts from
                            ' zero.
                            strIstZeit = 0
                        Next i

                        rs.MoveNext(1) 'ici on avance d'une ligne seulement
                    End While
                End If
                rs = Nothing
                db.Dispose()


            Else
                ' An empty TypNr resets the cached value to 0, and the line after this block
                ' returns that 0.
                mvar_blnIstZeit = 0
            End If

            IstZeit = mvar_blnIstZeit
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as IstZeit, but counts only appointments whose TerminBis is on or before
    ''' today's date.
    ''' </summary>
    Public Property IstZeitAktuell() As Single
        Get
            Dim i As Integer
            Dim rs As ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim db As ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim Err As Short
            Dim Pfad As String
            Dim strSQL As String
            Dim DBDim As ALVEDOR.Basics.bnNETDBConnect.DBConnect

            Dim intCount As Integer = 0
            Dim objUsers As clsUsers
            Dim intSucheMonteure As Integer
            Dim DatumToday As String

            If TypNr <> "" Then
                rs = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
                db = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                '++++++++++++++++++++++++++
                DatumToday = "#" & Format(Today, "MM") & "/" & Format(Today, "dd") & "/" & Format(Today, "yyyy") & "#"
                ' "terminbis <= today" keeps appointments that ended before today. One ending
                ' later today with a time part is left out. The hours are requested for each
                ' appointment's own period.
                strSQL = "select * from MontStrgTermine where TypNr = '" & Replace(TypNr, "'", "''") & "' and terminbis <= " & DatumToday & " ORDER BY TerminID;"

                db = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                DBDim = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                DBDim.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ' The appointments are read from the same MonTermine database that IstZeit uses.
                Pfad = DBDim.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.MonTermine)

                DBDim.Dispose()
                DBDim = Nothing

                db.OpenDatabase(Pfad, Err, False, "", "")
                rs.Database = db
                rs.SQL(strSQL, "findTermine", Err, 0)

                ' If no finished appointments match, the result is 0.
                If rs.RecordCount = 0 Then
                    IstZeitAktuell = 0
                    mvar_blnIstZeitAktuell = 0
                Else
                    intCount = 0 '(2) Neu 

                    While Not rs.EOF()
                        'sucht die Monteure von einem Termin

                        'find muss hier in der aktuellen Klasse folgendermassen gemacht werden
                        '==> Speichern des Zeigers ausserhalb der Monteursklasse
                        objUsers = New clsUsers
                        intSucheMonteure = rs.Field("terminID")
                        ' The fitters are loaded for each row in the same way as in IstZeit.
                        objUsers.FindMonteure(intSucheMonteure)

                        For i = 0 To objUsers.Count - 1
                            'Ici, le user PERSNR et son Istzeit sont liés, il faut écrire son nom et istzeit, sans
                            'tenir compre du nom qui n'est pas lié à l'heure.
                            Dim intPersNr As Integer = CInt(objUsers.Item(i).PersNr)
                            Dim strIstZeit As Single

                            Dim s3login As New ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungSrv.clsSollRAZermitteln
                            Dim Stringname As String = ""

                            s3login.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                            ' The period passed is the appointment's own full period, so each
                            ' finished appointment counts in full.
                            s3login.ermittleRAZ(rs.Field("TerminVon"), rs.Field("TerminBis"), intPersNr, strIstZeit, Stringname, "")

                            ' The return variable starts at 0 on each read and adds each fitter's
                            ' hours in turn.
                            IstZeitAktuell = IstZeitAktuell + strIstZeit
                            mvar_blnIstZeitAktuell = IstZeitAktuell
                            strIstZeit = 0
                        Next i

                        rs.MoveNext(1) 'ici on avance d'une ligne seulement
                    End While
                End If
                rs = Nothing
                db.Dispose()


            Else
                ' An empty TypNr resets the cached value to 0.
                mvar_blnIstZeitAktuell = 0
            End If

            IstZeitAktuell = mvar_blnIstZeitAktuell
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    Public Property PictureIndex() As Integer
        Get
            PictureIndex = mvar_blnPictureIndex
        End Get
        Set(ByVal Value As Integer)
            mvar_blnPictureIndex = Value
        End Set
    End Property
    Public Property IDSerie() As Integer
        Get
            IDSerie = mvar_blnIDSerie
        End Get
        Set(ByVal Value As Integer)
            mvar_blnIDSerie = Value
        End Set
    End Property
    Public Property ausSerieEntfernt() As Boolean
        Get
            ausSerieEntfernt = mvar_blnausSerieEntfernt
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnausSerieEntfernt = Value
        End Set
    End Property
    ''' <summary>
    ''' An unassigned Date field returns Date.MinValue, so callers cannot tell an unset SyncDate
    ''' from a real value except by comparing it with that minimum.
    ''' </summary>
    Public Property SyncDate() As Date
        Get
            SyncDate = mvar_blnSyncDate
        End Get
        Set(ByVal Value As Date)
            mvar_blnSyncDate = Value
        End Set
    End Property
    Public Property SyncItemID() As String
        Get
            SyncItemID = mvar_blnSyncItemID
        End Get
        Set(ByVal Value As String)
            mvar_blnSyncItemID = Value
        End Set
    End Property
    Public Property KundenterminerinnerungAktiv() As Boolean
        Get
            KundenterminerinnerungAktiv = mvar_blnKundenterminerinnerungAktiv
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnKundenterminerinnerungAktiv = Value
        End Set
    End Property
    Public Property KundenterminerinnerungArt() As Integer
        Get
            KundenterminerinnerungArt = mvar_blnKundenterminerinnerungArt
        End Get
        Set(ByVal Value As Integer)
            mvar_blnKundenterminerinnerungArt = Value
        End Set
    End Property
    Public Property KundenterminerinnerungEmpfaenger() As String
        Get
            KundenterminerinnerungEmpfaenger = mvar_blnKundenterminerinnerungEmpfaenger
        End Get
        Set(ByVal Value As String)
            mvar_blnKundenterminerinnerungEmpfaenger = Value
        End Set
    End Property
    Public Property KundenterminerinnerungDatum() As Date
        Get
            KundenterminerinnerungDatum = mvar_blnKundenterminerinnerungDatum
        End Get
        Set(ByVal Value As Date)
            mvar_blnKundenterminerinnerungDatum = Value
        End Set
    End Property
    Public Property KundenterminerinnerungErfolgreichVersendet() As String
        Get
            KundenterminerinnerungErfolgreichVersendet = mvar_blnKundenterminerinnerungErfolgreichVersendet
        End Get
        Set(ByVal Value As String)
            mvar_blnKundenterminerinnerungErfolgreichVersendet = Value
        End Set
    End Property
    Public Property weiterverarbeitet() As Integer
        Get
            weiterverarbeitet = mvar_blnweiterverarbeitet
        End Get
        Set(ByVal Value As Integer)
            mvar_blnweiterverarbeitet = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 until a follow-up appointment number is assigned.
    ''' </summary>
    Public Property FolgeTermin() As Integer
        Get
            FolgeTermin = mvar_blnFolgeTermin
        End Get
        Set(ByVal Value As Integer)
            mvar_blnFolgeTermin = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 until an icon index is assigned, unlike PictureIndex, which starts at 0.
    ''' </summary>
    Public Property FarbkennzeichnungIconIndex() As Integer
        Get
            FarbkennzeichnungIconIndex = mvar_blnFarbkennzeichnungIconIndex
        End Get
        Set(ByVal Value As Integer)
            mvar_blnFarbkennzeichnungIconIndex = Value
        End Set
    End Property
    Public Property FarbkennzeichnungBeschreibung() As String
        Get
            FarbkennzeichnungBeschreibung = mvar_blnFarbkennzeichnungBeschreibung
        End Get
        Set(ByVal Value As String)
            mvar_blnFarbkennzeichnungBeschreibung = Value
        End Set
    End Property

End Class
