' Stand-in for the ALVEDOR journal modules (invoice, quote and order journals): showing a journal is
' recorded and shown in a small window; whether an address has transactions is read from the
' tables Rechnung, Angebot, Projekt and Regie.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDBConnect

Namespace Global.JOURNALVERWALTUNG

    Public Class clsJournale

        ''' <summary>True when an invoice, quote, project or Regie order names the address.</summary>
        Public Function VorgangVorhanden(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean,
                                         ByVal nVorgangsArt As Integer, ByVal sAdrNrGes As String, ByVal bMeldung As Boolean) As Boolean
            Dim sJournal As String = DbPfad(sAppPath, sLoginInfo, bEigeneGrundDaten, DBArten.Journal)
            If Zeilen(sJournal, "SELECT AdrKuerz FROM Rechnung WHERE AdrKuerz = ?", {}, sAdrNrGes).Any Then Return True
            If Zeilen(sJournal, "SELECT AngAdresse FROM Angebot WHERE AngAdresse = ?", {}, sAdrNrGes).Any Then Return True
            For Each eArt As DBArten In {DBArten.Projekt, DBArten.Regie}
                Dim sTabelle As String = If(eArt = DBArten.Projekt, "Projekt", "Regie")
                If Zeilen(DbPfad(sAppPath, sLoginInfo, bEigeneGrundDaten, eArt), "SELECT ProjAdr FROM " & sTabelle & " WHERE ProjAdr = ? OR RechAdr = ?", {},
                          sAdrNrGes, sAdrNrGes).Any Then Return True
            Next
            Return False
        End Function

        Public Sub RechnungsJournal(ByRef nAki As Short, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean,
                                    ByVal bFibuFreigeschaltet As Boolean, ByVal sLizenzOrt As String, ByVal sAppPath As String,
                                    Optional ByVal sFilter As String = "", Optional ByVal sAdrNrGes As String = "")
            Aufruf("Rechnungsjournal", "RechnungsJournal", sFilter, sAdrNrGes)
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Connector.Journale.bnnetRechnungsjournal

    Public Class clsbnnetRechnungsjournal

        Public Enum VorgangsartRechJourn
            alle_vorgangsarten = 0
        End Enum

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub SHOW(ByVal bShowModal As Boolean, ByVal bShowInMainWindow As Boolean, ByVal vorgangsart As VorgangsartRechJourn,
                        ByVal strSuchNummer As String, ByVal strSuchText As String, ByVal strSuchadrNr As String,
                        ByVal strSearchRenr As String, ByVal strMahnung As String)
            Aufruf("Rechnungsjournal", "SHOW", vorgangsart, strSuchadrNr, strSearchRenr)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Journale.bnNETAngebotsJournal

    Public Class clsNetAngebotsJournal

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub showAngJournal2Adresse(ByVal bModal As Boolean, ByVal bInMainWindow As Boolean, ByVal sAdrNrGes As String,
                                          ByVal sAngNr As String, ByVal bAuswahl As Boolean)
            Aufruf("Angebotsjournal", "showAngJournal2Adresse", sAdrNrGes, sAngNr)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal

    Public Enum enumVorgangsArt
        alleAnzeigen = 0
    End Enum

    Public Class clsAuftragsjournal

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub show(ByVal bModal As Boolean, ByVal eVorgangsArt As enumVorgangsArt, ByVal sAdrNrGes As String)
            Aufruf("Auftragsjournal", "show", eVorgangsArt, sAdrNrGes)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace
