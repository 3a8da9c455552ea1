' Stand-in for the ALVEDOR archive, history, report and incoming-invoice modules: showing them is
' recorded and shown in a small window; whether an address has archive entries is read from the
' table arcBezuege.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDBConnect

Namespace Global.ALVEDOR.Archiv.bnNETArchivSrv

    Public Class clsEnums

        Public Enum enuBezugsArt
            Adresse = 1
            Adressen = 1
            AdrNr = 1
        End Enum

        Public Enum enuFenstermodus
            Modal = 0
        End Enum

        Public Enum enuVorgangsArt
            Adresse = 1
        End Enum

    End Class

    Public Class clsInitAnzeigefilter
        Public Property Bezugsart As clsEnums.enuBezugsArt
        Public Property BezugsNr As String = ""
    End Class

    Public Class clsbnNETArchivSrv

        Private ReadOnly m_sDbPfad As String

        Public Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
            m_sDbPfad = DbPfad(sAppPath, sLoginInfo, bEigeneGrundDaten, DBArten.Archiv_DB)
        End Sub

        ''' <summary>True when an archive entry refers to the filter's reference.</summary>
        Public Function getArchivItemsVorhanden(ByVal oFilter As clsInitAnzeigefilter) As Boolean
            Return Zeilen(m_sDbPfad, "SELECT BezugsNr FROM arcBezuege WHERE Bezugsart = ? AND BezugsNr = ?", {}, oFilter.Bezugsart, oFilter.BezugsNr).Any
        End Function

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Connector.Archiv.bnNETArchiv

    Public Class clsbnNETArchiv

        Public Sub New(ByVal oArchivSrv As ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)
        End Sub

        Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eFenstermodus As ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus,
                              ByVal oFilter As ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oParent As Object)
            Aufruf("Archiv", "ShowArchiv", oFilter.Bezugsart, oFilter.BezugsNr)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.BnHistShow

    Public Enum Anzeige
        anzAdresse = 0
    End Enum

    Public Class clsHistShow

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub ShowHistory(ByVal eAnzeige As Anzeige, ByVal sNummer As String)
            Aufruf("Geschichte", "ShowHistory", eAnzeige, sNummer)
        End Sub

    End Class

End Namespace

Namespace Global.bnRptGen

    Public Enum enuCategory
        catAdresse = 0
    End Enum

    Public Class clsBnRptGen

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean)
        End Sub

        Public Sub ShowReport(ByVal eCategory As enuCategory, ByVal sNummer As String)
            Aufruf("Auswertungen", "ShowReport", eCategory, sNummer)
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Connector.Eingangsrechnungsbuch.bnNETERBuch72

    Public Class ErBuch

        Public Sub SetMainWindow(ByVal oFenster As Form)
        End Sub

        Public Sub AufrufAdresse(ByVal sAdrNrGes As String)
            Aufruf("Eingangsrechnungsbuch", "AufrufAdresse", sAdrNrGes)
        End Sub

    End Class

End Namespace
