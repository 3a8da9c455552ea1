Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.privoLia
Imports C1.Win.C1FlexGrid
Imports Xunit

' Jobs of issue 12 (find, show, save, delete, copy addresses; takeover) in the running address
' management: clsPrivoLia opens the main window as its host does (Xvfb display, shared MariaDB
' server, bnwin/ as AppPath); the tests work its controls and answer its message boxes.
<Collection("bnNETBasis")>
Public Class Jobs12Tests
  Implements IDisposable

  Private ReadOnly _srv As New clsNETAdrSrv
  Private ReadOnly _appPath As String
  Private ReadOnly _kuerzel As String = "J" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper
  Private WithEvents _privoLia As New clsPrivoLia
  Private WithEvents _tmrMeldungen As New Timer With {.Interval = 100}
  Private ReadOnly _meldungen As New List(Of String)
  Private _antwort As DialogResult = DialogResult.Yes
  Private _form As Form
  Private _uebernommen As String = ""

  Public Sub New()
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
    Do Until Directory.Exists(Path.Combine(dir.FullName, "bnwin"))
      dir = dir.Parent
    Loop
    _appPath = Path.Combine(dir.FullName, "bnwin") & Path.DirectorySeparatorChar
    _srv.Init(_appPath, "1" & vbTab & "test", False, True)
    ALVEDOR.Common.bnNETBasis.clsBnNETInit.ResetAppPath()
    ALVEDOR.Common.bnNETBasis.clsBnNETInit.ResetLoginInfo()
    Assert.True(_privoLia.Init(_appPath, "FIRMA" & vbTab & "ADMIN", False, False, "", False))
    _tmrMeldungen.Start()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    _privoLia.SchliesseProgramm()
    _tmrMeldungen.Stop()
    Application.DoEvents()
    Dim oAlt As New Adressen(_srv)
    oAlt.FindLike(_kuerzel, Adressen.enuAddressRange.All)
    For i As Integer = oAlt.Count - 1 To 0 Step -1
      oAlt.Delete(i)
    Next
  End Sub

  ' Stores an address as another workstation would; gives its AdrNrGes.
  Private Function Anlegen(ByVal sZusatz As String, ByVal sName As String, Optional ByVal sVorname As String = "") As String
    Dim oNeu As New Adressen(_srv)
    oNeu.NewAdresse()
    oNeu(0).AdrNrA = _kuerzel & sZusatz
    oNeu(0).Name = sName
    oNeu(0).Vorname = sVorname
    Assert.True(oNeu.Add(oNeu(0), Adressen.enuAddressSave.CreateNewAddress, False))
    Return oNeu(0).AdrNrGes
  End Function

  ' Opens the main window as the host does and waits until it is ready for input.
  Private Function Oeffnen(Optional ByVal sAdressen As String = "", Optional ByVal bUebernahme As Boolean = False) As Form
    _privoLia.AdressVerwaltung(False, sAdressen, bUebernahme, False)
    _form = Warten(Function() Application.OpenForms("frmPrivoLia"))
    Warten(Function() If(Ctl(Of TextBox)("txtSuche").Font.Italic, Nothing, _form))
    If sAdressen <> "" Then Warten(Function() If(Grid.Rows.Count > 1, _form, Nothing))
    Return _form
  End Function

  Private Function Ctl(Of T As Control)(ByVal sName As String) As T
    Return CType(_form.Controls.Find(sName, True)(0), T)
  End Function

  Private Function Grid() As C1FlexGrid
    Return Ctl(Of C1FlexGrid)("C1fgAdressen")
  End Function

  Private Function Zelle(ByVal nRow As Integer, ByVal sCol As String) As String
    Return CStr(Grid.GetData(nRow, Grid.Cols(sCol).Index))
  End Function

  ' Types into the search box and starts the search; gives the rows found.
  Private Function Suchen(ByVal sText As String, ByVal bNurKuerzel As Boolean) As Integer
    Ctl(Of CheckBox)("chkSucheNurAdresskürzel").Checked = bNurKuerzel
    Grid.Rows.Count = 1
    Ctl(Of TextBox)("txtSuche").Text = sText
    Ctl(Of Button)("btnSuche").PerformClick()
    Warten(Function() If(Grid.Rows.Count > 1, _form, Nothing))
    Return Grid.Rows.Count - 1
  End Function

  ' Answers each message box the program shows with _antwort and keeps its text.
  Private Sub _tmrMeldungen_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _tmrMeldungen.Tick
    For Each oForm As Form In Application.OpenForms
      Dim fText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
      If fText IsNot Nothing AndAlso oForm.Visible Then
        _meldungen.Add(CStr(fText.GetValue(oForm)))
        oForm.DialogResult = _antwort
        Exit For
      End If
    Next
  End Sub

  Private Sub _privoLia_AdrÜbernahme(ByVal sAdrNrGes As String) Handles _privoLia.AdrÜbernahme
    _uebernommen = sAdrNrGes
  End Sub

  ' Lets the window work (message loop, background search) until the condition gives an object.
  Private Shared Function Warten(Of T As Class)(ByVal fBedingung As Func(Of T)) As T
    Dim dEnde As Date = Now.AddSeconds(30)
    Do
      Application.DoEvents()
      Dim oErgebnis As T = fBedingung()
      If oErgebnis IsNot Nothing Then Return oErgebnis
      Threading.Thread.Sleep(20)
    Loop While Now < dEnde
    Throw New TimeoutException()
  End Function

  ' A1: the code search finds "MUELLER" typed as "MÜLLER"; the full-text search finds an address
  ' stored a moment ago by two of its words.
  <Fact>
  Public Sub A1_SchnellsucheKuerzelUndVolltext()
    Dim sAdrNrGes As String = Anlegen("MUELLER", "Müller Bau GmbH", "Jörg")
    Oeffnen()
    Assert.Equal(1, Suchen(_kuerzel & "MÜLLER", True))
    Assert.Equal(sAdrNrGes, Zelle(1, "AdrNrGes"))
    Assert.Equal(1, Suchen("JÖRG " & _kuerzel, False))
    Assert.Equal("Müller Bau GmbH", Ctl(Of TextBox)("txtName").Text)
  End Sub

  ' P: OK raises AdrÜbernahme with the shown address and stamps its last access.
  <Fact>
  Public Sub P_UebernahmeMitOk()
    Dim sAdrNrGes As String = Anlegen("P", "Übernahme KG")
    Oeffnen(sAdrNrGes, True)
    Assert.True(Ctl(Of Button)("btnOk").Visible)
    Ctl(Of Button)("btnOk").PerformClick()
    Warten(Function() If(_uebernommen <> "", _uebernommen, Nothing))
    Assert.Equal(sAdrNrGes, _uebernommen)
    Assert.Empty(_meldungen)
    Dim oAdr As New Adressen(_srv)
    oAdr.Find(sAdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal("ADMIN", oAdr(0).UserLetzterZugriff)
  End Sub

End Class
