' Stand-in for the ALVEDOR project, Regie and maintenance modules: opening or creating an order is
' recorded and shown in a small window; the maintenance server stores installations in WartAnlagen
' and reads their device levels from WartGeraeteEbenen.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect

Namespace Global.ALVEDOR.Connector.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung

    Public Class clsbnNetProjektverwaltung

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub show(ByVal bModal As Boolean, ByVal oParent As Object, ByVal bInMainWindow As Boolean, ByVal sProjNr As String, ByVal sParam As String)
            Aufruf("Projektverwaltung", "show", sProjNr)
        End Sub

        ''' <summary>No project is created here, so sMessage stays empty.</summary>
        Public Sub Neuanlage(ByVal bModal As Boolean, ByVal oParent As Object, ByVal bInMainWindow As Boolean, ByRef sMessage As String,
                             ByVal sProjNr As String, ByVal sAdrNrGes As String, ByVal sParam As String)
            Aufruf("Projektverwaltung", "Neuanlage", sAdrNrGes)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Connector.Regie.clsbnNetRegie

    Public Class clsbnNetRegieverwaltung

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub show(ByVal bModal As Boolean, ByVal oParent As Object, ByVal bInMainWindow As Boolean, ByVal sProjNr As String, ByVal sParam As String)
            Aufruf("Regieverwaltung", "show", sProjNr)
        End Sub

        ''' <summary>No order is created here, so sMessage stays empty.</summary>
        Public Sub Neuanlage(ByVal bModal As Boolean, ByVal oParent As Object, ByVal bInMainWindow As Boolean, ByRef sMessage As String,
                             ByVal sProjNr As String, ByVal sAdrNrGes As String, ByVal sParam As String)
            Aufruf("Regieverwaltung", "Neuanlage", sAdrNrGes)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.bnAX2Wartung

    Public Class clsbnAX2Wartung

        Public Sub init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal sBinPfad As String)
        End Sub

        Public Sub showWartung(ByVal sNummer As String, ByVal nArt As Integer)
            Aufruf("Wartung", "showWartung", sNummer, nArt)
        End Sub

    End Class

End Namespace

Namespace Global.BNWARTSRV

    Public Class clsGeraeteEbene
        Public Property EbeneBeschr As String
    End Class

    Public Class clsGeraeteDaten
        Public ReadOnly Property clsGeraeteEbenen As New List(Of clsGeraeteEbene)
    End Class

    ''' <summary>One maintenance installation (table WartAnlagen).</summary>
    Public Class clsAnlageDaten

        Private m_sDbPfad As String = ""
        Private m_sAnlagenNr As String = ""

        Public Property AdrAnlage As String
        Public Property AdrRechnung As String
        Public Property AbteilungsNr As Integer
        Public ReadOnly Property clsGeraeteDaten As New clsGeraeteDaten

        ''' <summary>False: the installation number is not given by the server, the caller asks for it.</summary>
        Public ReadOnly Property Neu As Boolean
            Get
                Return False
            End Get
        End Property

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            m_sDbPfad = DbPfad(sAppPath, sLoginInfo, bEigeneGrundDaten, DBArten.Wartung)
            Return True
        End Function

        ''' <summary>Setting the number loads the device levels of that installation.</summary>
        Public Property AnlagenNr As String
            Get
                Return m_sAnlagenNr
            End Get
            Set(ByVal value As String)
                m_sAnlagenNr = value
                clsGeraeteDaten.clsGeraeteEbenen.Clear()
                For Each z In Zeilen(m_sDbPfad, "SELECT EbeneBeschr FROM WartGeraeteEbenen WHERE AnlagenNr = ? ORDER BY Ebene", {"EbeneBeschr"}, value)
                    clsGeraeteDaten.clsGeraeteEbenen.Add(New clsGeraeteEbene With {.EbeneBeschr = CStr(z("EbeneBeschr"))})
                Next
            End Set
        End Property

        ''' <summary>Writes the installation (a new row when the number is new).</summary>
        Public Sub Speichern()
            Dim nErr As Short
            Using oDB As New clsConnDB, oRS As New clsConnRS
                oDB.OpenDatabase(m_sDbPfad, nErr)
                If nErr <> 0 Then Throw New InvalidOperationException("Wartungsdatenbank nicht erreichbar")
                oRS.Database = oDB
                oRS.SQL("SELECT AnlagenNr, AnlagenAdr, RechnungsAdr, AbteilungsNr FROM WartAnlagen WHERE AnlagenNr = ?", "WartAnlagen", nErr, 0, m_sAnlagenNr)
                If Not oRS.EOF Then
                    oRS.Edit()
                Else
                    oRS.AddNew()
                    oRS.Field("AnlagenNr") = m_sAnlagenNr
                End If
                oRS.Field("AnlagenAdr") = AdrAnlage
                oRS.Field("RechnungsAdr") = AdrRechnung
                oRS.Field("AbteilungsNr") = AbteilungsNr
                oRS.Update()
                oDB.CloseDatabase()
            End Using
        End Sub

    End Class

End Namespace
