' Stand-in for further ALVEDOR modules the address management calls: calendar connector, article
' statistics, text modules, cost-type choice, users server, telephony, navigation, Word integration,
' FiBu (VIS/SysKa), special-factor server and article organisation. Calls that show a module are
' recorded and shown in a small window (the text-module editor edits its text in a plain window);
' data questions are read from the tables benWildcards and SonderFaktorKostenarten.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDBConnect

Namespace Global.ALVEDOR.Common.Interfaces.bnNetConnector

    Public Class clsConnector

        Public Enum enuBenMonstrgListe
            Adresse = 0
        End Enum

        Public Sub init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub kalenderShowListe(ByVal bModal As Boolean, ByVal eListe As enuBenMonstrgListe, ByVal sNummer As String)
            Aufruf("Kalender", "kalenderShowListe", eListe, sNummer)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.BNDIALOG

    Public Class clsDialog

        Public Sub ShowArtikelStatistik(ByVal sAdrNrGes As String, ByVal sArtikel As String, ByVal sKopf As String, ByVal sAppPath As String,
                                        ByVal sLoginInfo As String, ByVal sEigeneGrundDaten As String, ByVal oParent As Object)
            Aufruf("Artikelstatistik", "ShowArtikelStatistik", sAdrNrGes, sKopf)
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Connector.Common.bnNetTextBausteine

    Public Class clsbnnetTextBausteine

        Public Enum Vorgangsart
            Adresse = 0
        End Enum

        Public Enum Wartungsarten
            Standard = 0
        End Enum

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        ''' <summary>Edits the text (RTF or plain) in a window; OK gives the edited text back.</summary>
        Public Sub ShowEditor(ByVal bModal As Boolean, ByRef sText As String, ByVal bRtf As Boolean, ByVal eVorgangsart As Vorgangsart,
                              ByVal sNummer As String, ByVal sTitel As String, ByVal bReadOnly As Boolean, ByVal sParam As String)
            Aufruf("Textbausteine", "ShowEditor", eVorgangsart, sNummer, sParam)
            sText = Bearbeiten(sText, bRtf, sTitel, bReadOnly)
        End Sub

        Public Sub ShowEditor(ByVal bModal As Boolean, ByRef sText As String, ByVal bRtf As Boolean, ByVal eVorgangsart As Vorgangsart,
                              ByVal sNummer As String, ByVal eWartungsart As Wartungsarten, ByVal sWartungsNr As String, ByVal sTitel As String,
                              ByVal bReadOnly As Boolean, ByVal sParam As String)
            Aufruf("Textbausteine", "ShowEditor", eVorgangsart, sNummer, eWartungsart, sParam)
            sText = Bearbeiten(sText, bRtf, sTitel, bReadOnly)
        End Sub

        Private Shared Function Bearbeiten(ByVal sText As String, ByVal bRtf As Boolean, ByVal sTitel As String, ByVal bReadOnly As Boolean) As String
            Using frm As New Form With {.Name = "frmTextBausteine", .Text = sTitel, .Size = New Drawing.Size(520, 360), .StartPosition = FormStartPosition.CenterScreen}
                Dim rtf As New RichTextBox With {.Name = "rtfText", .Dock = DockStyle.Fill, .ReadOnly = bReadOnly}
                If bRtf AndAlso sText.StartsWith("{\rtf") Then rtf.Rtf = sText Else rtf.Text = sText
                frm.Controls.Add(rtf)
                frm.Controls.Add(New Button With {.Name = "btnOk", .Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK})
                If frm.ShowDialog() = DialogResult.OK Then Return If(bRtf, rtf.Rtf, rtf.Text)
            End Using
            Return sText
        End Function

    End Class

End Namespace

Namespace Global.ALVEDOR.Common.bnNETCommon

    Public Class clsKostenArtenAuswahl

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal sParam As String)
        End Sub

        ''' <summary>The choice is not part of this program: the given cost types come back.</summary>
        Public Function KostenArtenAuswahl(ByVal sKostenarten As String, ByVal bMehrfach As Boolean) As String
            Aufruf("Kostenarten", "KostenArtenAuswahl", sKostenarten)
            Return sKostenarten
        End Function

    End Class

End Namespace

Namespace Global.ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Servers

    ''' <summary>A user's wildcards (table benWildcards, Art "Projekt" or "Adresse").</summary>
    Public Class clsBenutzer

        Friend ReadOnly Wildcards As New List(Of KeyValuePair(Of String, String))

        ''' <summary>An SQL condition on ProjNr; "1=1" when the user has no project wildcards.</summary>
        Public Function GetWildCardsProjektText() As String
            Dim oTeile = Wildcards.Where(Function(w) w.Key = "Projekt").Select(Function(w) "ProjNr LIKE '" & w.Value.Replace("*", "%").Replace("'", "''") & "'").ToList
            Return If(oTeile.Count = 0, "1=1", String.Join(" OR ", oTeile))
        End Function

        Public Function getWildCards_Adressen() As List(Of String)
            Return Wildcards.Where(Function(w) w.Key = "Adresse").Select(Function(w) w.Value).ToList
        End Function

    End Class

    Public Class clsSrvUser

        Public Function Benutzer(ByVal sBenutzerID As String) As clsBenutzer
            Dim oBenutzer As New clsBenutzer
            Dim sPfad As String = DbPfad(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                                         ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DBArten.Benutzerverwaltung)
            For Each z In Zeilen(sPfad, "SELECT Art, Wildcard FROM benWildcards WHERE Anmeldekuerzel = ?", {"Art", "Wildcard"}, sBenutzerID)
                oBenutzer.Wildcards.Add(New KeyValuePair(Of String, String)(CStr(z("Art")), CStr(z("Wildcard"))))
            Next
            Return oBenutzer
        End Function

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Kommunikation.Tapi.bnNETTapiConnect

    Public Class clsBnNETTapiConnect

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean)
        End Sub

        Public Sub Phone(ByVal sNummer As String)
            Aufruf("Telefonie", "Phone", sNummer)
        End Sub

        Public Sub PhoneMobile(ByVal sNummer As String)
            Aufruf("Telefonie", "PhoneMobile", sNummer)
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Schnittstellen.TomTom

    Public Class clsAdressContainer
        Public Property oAdresse As Object
    End Class

    Public Class clsNavigation

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Return True
        End Function

        Public Sub showAdresse(ByVal oAdresse As Object, ByVal bNurTemporär As Boolean)
            Aufruf("Navigation", "showAdresse", oAdresse.AdrNrGes, bNurTemporär)
        End Sub

        Public Sub openMap(ByVal oAdressen As List(Of clsAdressContainer))
            Aufruf("Navigation", "openMap", String.Join("; ", oAdressen.Select(Function(c) CStr(c.oAdresse.AdrNrGes))))
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Schnittstellen.Office.Word.bnNETWord

    Public Class Adressvariablen

        Friend ReadOnly AdrNrGes As String

        Public Sub New(ByVal oAdresse As Object, ByVal oVariablen As Dictionary(Of String, String))
            AdrNrGes = CStr(oAdresse.AdrNrGes)
        End Sub

    End Class

    Public Class ArchivOptionen
        Public Property HauptvorgangsArt As Contracts.Enumerations.ArchivVorgangsArt
        Public Property HauptvorgangsNummer As String
        Public Property HAdrNrGes1 As String
    End Class

    Public Class WordIntegration

        Public Sub WordIntegration(ByVal oAdressen As List(Of Adressvariablen), ByVal oOptionen As ArchivOptionen)
            Aufruf("Word", "WordIntegration", String.Join("; ", oAdressen.Select(Function(a) a.AdrNrGes)), oOptionen.HauptvorgangsArt)
        End Sub

    End Class

    Namespace Contracts

        Public Class Enumerations

            Public Enum ArchivVorgangsArt
                Adresse = 1
            End Enum

        End Class

    End Namespace

End Namespace

Namespace Global.bnNetConnector

    ''' <summary>FiBu (VIS / SysKa) interface: each request is recorded and counts as done.</summary>
    Public Class clsSysKa_VIS

        Private Shared Function Auftrag(ByVal sAufruf As String, ByVal ParamArray aWerte() As Object) As Boolean
            Aufruf("FiBu", sAufruf, aWerte)
            Return True
        End Function

        Public Shared Sub VIS_ShowOps(ByVal nAdressArt As Integer, ByVal sKontoNr As String)
            Auftrag("VIS_ShowOps", nAdressArt, sKontoNr)
        End Sub

        Public Shared Sub SYSKA_ShowOps(ByVal nAdressArt As Integer, ByVal sKontoNr As String)
            Auftrag("SYSKA_ShowOps", nAdressArt, sKontoNr)
        End Sub

        Public Shared Sub SYSKAEuro_ShowOps(ByVal nAdressArt As Integer, ByVal sKontoNr As String)
            Auftrag("SYSKAEuro_ShowOps", nAdressArt, sKontoNr)
        End Sub

        Public Shared Function VIS_Delete(ByVal sAdrNrGes As String, ByVal sDbPfad As String) As Boolean
            Return Auftrag("VIS_Delete", sAdrNrGes)
        End Function

        Public Shared Function VIS_Edit(ByVal sAdrNrGes As String, ByVal sDbPfad As String) As Boolean
            Return Auftrag("VIS_Edit", sAdrNrGes)
        End Function

        Public Shared Function VIS_Insert(ByVal sAdrNrGes As String, ByVal sDbPfad As String) As Boolean
            Return Auftrag("VIS_Insert", sAdrNrGes)
        End Function

        Public Shared Function SYSKA_Delete(ByVal oAdresse As Object) As Boolean
            Return Auftrag("SYSKA_Delete", oAdresse.AdrNrGes)
        End Function

        Public Shared Function SYSKA_Edit(ByVal oAdresse As Object) As Boolean
            Return Auftrag("SYSKA_Edit", oAdresse.AdrNrGes)
        End Function

        Public Shared Function SYSKA_Insert(ByVal oAdresse As Object) As Boolean
            Return Auftrag("SYSKA_Insert", oAdresse.AdrNrGes)
        End Function

        Public Shared Function SYSKAEuro_Delete(ByVal oAdresse As Object) As Boolean
            Return Auftrag("SYSKAEuro_Delete", oAdresse.AdrNrGes)
        End Function

        Public Shared Function SYSKAEuro_Edit(ByVal oAdresse As Object) As Boolean
            Return Auftrag("SYSKAEuro_Edit", oAdresse.AdrNrGes)
        End Function

        Public Shared Function SYSKAEuro_Insert(ByVal oAdresse As Object) As Boolean
            Return Auftrag("SYSKAEuro_Insert", oAdresse.AdrNrGes)
        End Function

    End Class

End Namespace

Namespace Global.bnAxNETSdfSrv

    ''' <summary>Special-factor server: the cost types with their default factors (table SonderFaktorKostenarten).</summary>
    Public Class clsBnAxNETSdfSrv

        Private m_sDbPfad As String = ""

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean) As Boolean
            m_sDbPfad = DbPfad(sAppPath, sLoginInfo, bEigeneGrundDaten, DBArten.GrundDaten)
            Return m_sDbPfad <> ""
        End Function

        ''' <summary>Records "KostenArt|Bezeichnung|Material|MaterialFaktor|Lohn" joined by "|~|".</summary>
        Public ReadOnly Property GetSonderFaktoren As String
            Get
                Return String.Join("|~|", Zeilen(m_sDbPfad, "SELECT KostenArt, Bezeichnung, Material, MaterialFaktor, Lohn FROM SonderFaktorKostenarten ORDER BY KostenArt",
                                                 {"KostenArt", "Bezeichnung", "Material", "MaterialFaktor", "Lohn"}).
                                   Select(Function(z) String.Join("|", z.Values.Select(Function(v) CStr(v)))))
            End Get
        End Property

    End Class

End Namespace

Namespace Global.BnArtOrg

    ''' <summary>Article organisation: catalogue range as last chosen, article database of the program.</summary>
    Public Class clsDATAC

        Public Property KatBereich As String = ""
        Public Property Katbereich_Kompl As String = ""
        Public Property Database_Name_A As String = DbPfad(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                                                                   ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DBArten.Daten)

        ''' <summary>Catalogue choice: the catalogue range entered becomes the current one.</summary>
        Public Sub CallDATAC950(ByVal nLeft As Integer, ByVal nTop As Integer)
            Dim sBereich As String = InputBox("Katalogbereich:", "Artikelorganisation", KatBereich, nLeft, nTop)
            If sBereich <> "" Then KatBereich = sBereich : Katbereich_Kompl = sBereich
        End Sub

        ''' <summary>Article choice: "Nummer|Kurztext" of the article entered, "" when cancelled.</summary>
        Public Function ArtikelAuswahl(ByVal nLeft As Integer, ByVal nTop As Integer) As String
            Dim sNr As String = InputBox("Artikelnummer:", "Artikelauswahl", "", nLeft, nTop)
            If sNr = "" Then Return ""
            Return sNr & "|" & InputBox("Kurztext des Artikels " & sNr & ":", "Artikelauswahl", "", nLeft, nTop)
        End Function

    End Class

End Namespace

Namespace Global.bnNetAdrClient

    Public Enum enuKonditionsArt
        KEINE = -1
        TAGE = 0
        MONATSTAG = 1
        WERKTAGE = 2
    End Enum

End Namespace
