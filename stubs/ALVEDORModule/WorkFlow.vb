' Stand-in for the ALVEDOR WorkFlow modules: the workflow server answers from the tables
' wflowAktivitaeten and wflowArten; the workflow management and the mail sender are recorded and
' shown in a small window.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDBConnect

Namespace Global.ALVEDOR.WorkFlow.bnNETWFlowSrv

    Public Class clsWorkFlowSrv
        Implements IDisposable

        Public Enum enuStatus
            Alle = -1
            offen = 100
            Abgelaufen = -2
        End Enum

        Public Enum enuVorgang
            Adresse = 3
            AdrNr = 3
        End Enum

        Friend DbPfadWorkFlow As String = ""

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean)
            DbPfadWorkFlow = DbPfad(sAppPath, sLoginInfo, bEigeneGrundDaten, DBArten.WorkFlow)
        End Sub

        Friend Function ArtenLesen() As List(Of AktivitaetsArt)
            Return Zeilen(DbPfadWorkFlow, "SELECT ArtId, Art FROM wflowArten ORDER BY Art", {"ArtId", "Art"}).
                Select(Function(z) New AktivitaetsArt With {.ArtId = CInt(z("ArtId")), .Art = CStr(z("Art"))}).ToList
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class AktivitaetsArt
        Public Property ArtId As Integer = -1
        Public Property Art As String = ""
    End Class

    Public Class Aktivitaet

        Private ReadOnly m_oArten As New List(Of AktivitaetsArt)

        Public Property AktivitaetenId As Integer
        Public Property Vorgang As Integer = -1
        Public Property VorgangsNr As String = ""
        Public Property Status As Integer = -1
        Public Property Betreff As String = ""
        Public Property Eigentümer As String = ""
        Public Property DatumErfasst As String = ""
        Public Property DatumÄnderung As String = ""
        Friend Property DatumFaellig As String = ""
        Friend Property AdrNrGes As String = ""

        ''' <summary>The activity's types; asking for the next index adds an empty one.</summary>
        Public ReadOnly Property Art(ByVal nIndex As Integer) As AktivitaetsArt
            Get
                If nIndex = m_oArten.Count Then m_oArten.Add(New AktivitaetsArt)
                Return m_oArten(nIndex)
            End Get
        End Property

    End Class

    Public Class Aktivitaeten

        Private Const SQL_AKTIVITAETEN As String = "SELECT AktivitaetenId, AdrNrGes, Vorgang, VorgangsNr, Art, Status, Betreff, Eigentuemer, DatumErfasst, DatumAenderung, DatumFaellig FROM wflowAktivitaeten ORDER BY DatumErfasst DESC"

        Private ReadOnly m_oSrv As clsWorkFlowSrv
        Private m_oListe As New List(Of Aktivitaet)

        Public Sub New(ByVal oSrv As clsWorkFlowSrv)
            m_oSrv = oSrv
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_oListe.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As Aktivitaet
            Get
                Return m_oListe(nIndex)
            End Get
        End Property

        Private Function Alle() As List(Of Aktivitaet)
            Dim oArten As Dictionary(Of Integer, String) = m_oSrv.ArtenLesen().ToDictionary(Function(a) a.ArtId, Function(a) a.Art)
            Dim oListe As New List(Of Aktivitaet)
            For Each z In Zeilen(m_oSrv.DbPfadWorkFlow, SQL_AKTIVITAETEN, {"AktivitaetenId", "AdrNrGes", "Vorgang", "VorgangsNr", "Art", "Status",
                                 "Betreff", "Eigentuemer", "DatumErfasst", "DatumAenderung", "DatumFaellig"})
                Dim a As New Aktivitaet With {.AktivitaetenId = CInt(z("AktivitaetenId")), .Vorgang = CInt(z("Vorgang")), .VorgangsNr = CStr(z("VorgangsNr")),
                                              .Status = CInt(z("Status")), .Betreff = CStr(z("Betreff")), .Eigentümer = CStr(z("Eigentuemer")),
                                              .DatumErfasst = CStr(z("DatumErfasst")), .DatumÄnderung = CStr(z("DatumAenderung")), .DatumFaellig = CStr(z("DatumFaellig")),
                                              .AdrNrGes = CStr(z("AdrNrGes"))}
                a.Art(0).ArtId = CInt(z("Art"))
                If oArten.ContainsKey(a.Art(0).ArtId) Then a.Art(0).Art = oArten(a.Art(0).ArtId)
                oListe.Add(a)
            Next
            Return oListe
        End Function

        Private Shared Function StatusPasst(ByVal a As Aktivitaet, ByVal nStatus As Integer) As Boolean
            Select Case nStatus
                Case clsWorkFlowSrv.enuStatus.Alle
                    Return True
                Case clsWorkFlowSrv.enuStatus.Abgelaufen
                    Return a.Status < 300 AndAlso IsDate(a.DatumFaellig) AndAlso CDate(a.DatumFaellig) < Now
                Case Else
                    Return a.Status = nStatus
            End Select
        End Function

        ''' <summary>The newest nAnzahl activities linked to the address, with the given status.</summary>
        Public Sub Search(ByVal sAdrNrGes As String, ByVal nAnzahl As Integer, Optional ByVal eStatus As clsWorkFlowSrv.enuStatus = clsWorkFlowSrv.enuStatus.Alle)
            m_oListe = Alle().Where(Function(a) Gleich(a.AdrNrGes, sAdrNrGes) AndAlso StatusPasst(a, eStatus)).
                Take(nAnzahl).ToList
        End Sub

        ''' <summary>
        ''' The activities matching the filled fields of oFilter: type name, status, Vorgang,
        ''' VorgangsNr ("=x" for exactly x, else the start) and the day of DatumErfasst.
        ''' </summary>
        Public Sub Search(ByVal oFilter As Aktivitaet, ByVal bNurEigene As Boolean)
            Dim sArt As String = oFilter.Art(0).Art
            Dim sNr As String = oFilter.VorgangsNr
            m_oListe = Alle().Where(Function(a) (sArt = "" OrElse Gleich(a.Art(0).Art, sArt)) AndAlso
                                        StatusPasst(a, oFilter.Status) AndAlso
                                        (oFilter.Vorgang = -1 OrElse a.Vorgang = oFilter.Vorgang) AndAlso
                                        (sNr = "" OrElse If(sNr.StartsWith("="), Gleich(a.VorgangsNr, sNr.Substring(1)), a.VorgangsNr.StartsWith(sNr, StringComparison.OrdinalIgnoreCase))) AndAlso
                                        (oFilter.DatumErfasst = "" OrElse (IsDate(a.DatumErfasst) AndAlso CDate(a.DatumErfasst).Date = CDate(oFilter.DatumErfasst).Date))).ToList
        End Sub

        Public Function AktivitätenVorhanden(ByVal eVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String) As Boolean
            Return Alle().Any(Function(a) (a.Vorgang = eVorgang AndAlso Gleich(a.VorgangsNr, sVorgangsNr)) OrElse
                                  (eVorgang = clsWorkFlowSrv.enuVorgang.Adresse AndAlso Gleich(a.AdrNrGes, sVorgangsNr)))
        End Function

    End Class

    Public Class Arten

        Private m_oListe As New List(Of AktivitaetsArt)

        Public Property WorkFlowServer As clsWorkFlowSrv

        Public Sub Find()
            m_oListe = WorkFlowServer.ArtenLesen()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_oListe.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As AktivitaetsArt
            Get
                Return m_oListe(nIndex)
            End Get
        End Property

    End Class

End Namespace

Namespace Global.ALVEDOR.Connector.WorkFlow.bnNETWorkFlow

    Public Class clsNETWorkFlow

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean)
        End Sub

        Public Sub WorkFlowManagement(ByVal bModal As Boolean, ByVal nAktivitaetenId As Integer, ByVal sAdrNrGes As String)
            Aufruf("WorkFlow", "WorkFlowManagement", nAktivitaetenId, sAdrNrGes)
        End Sub

        Public Sub AktivitaetNeu(ByVal bModal As Boolean, ByVal sAdrNrGes As String, ByVal nArtId As Integer, ByVal nAbteilungsNr As Integer)
            Aufruf("WorkFlow", "AktivitaetNeu", sAdrNrGes, nArtId, nAbteilungsNr)
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.WorkFlow.Email

    Public Class clsbnMailAdress
        Public Property AdrNrGes As String
        Public Property DisplayName As String
        Public Property MailAdress As String
    End Class

    Public Class clsbnMail
        Public ReadOnly Property Too As New List(Of clsbnMailAdress)
    End Class

    Public Class clsInitNeuanlageDefault
        Public Property HVorgangsArt As Integer
        Public Property HVorgangsNr As String
        Public Property HBezugsArt1 As Integer
        Public Property HBezugsNr1 As String
        Public Property HAdrNrGes1 As String
    End Class

End Namespace

Namespace Global.ALVEDOR.WorkFlow.Email.bnNETWFlowEmailSender

    Public Class clsbnNETWFlowEmailSender

        Private m_oMail As ALVEDOR.WorkFlow.Email.clsbnMail

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub setSendMailDefaults(ByVal oMail As ALVEDOR.WorkFlow.Email.clsbnMail, ByVal oDefault As ALVEDOR.WorkFlow.Email.clsInitNeuanlageDefault, ByVal sParam As String)
            m_oMail = oMail
        End Sub

        Public Sub showForm(ByVal bModal As Boolean)
            Aufruf("E-Mail", "showForm", String.Join("; ", m_oMail.Too.Select(Function(a) a.DisplayName & " <" & a.MailAdress & ">")))
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace
