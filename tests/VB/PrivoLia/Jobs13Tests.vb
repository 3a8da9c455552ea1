Imports System.IO
Imports System.Windows.Forms
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.privoLia
Imports C1.Win.C1FlexGrid
Imports Xunit

' Jobs of issue 13 in the running address management: clsPrivoLia opens the main window on an
' address the address server stored (Xvfb display, shared MariaDB server, bnwin/ as AppPath);
' each test works through the window's controls and clsAdress and reads the tables back.
Public Class Jobs13Tests
  Implements IDisposable

  Private ReadOnly _srv As New clsNETAdrSrv
  Private ReadOnly _appPath As String
  Private ReadOnly _adr As New Adressen(_srv)
  Private ReadOnly _host As New clsPrivoLia
  Private _frm As frmPrivoLia

  Public Sub New()
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
    Do Until Directory.Exists(Path.Combine(dir.FullName, "bnwin"))
      dir = dir.Parent
    Loop
    _appPath = Path.Combine(dir.FullName, "bnwin") & Path.DirectorySeparatorChar
    _srv.Init(_appPath, "1" & vbTab & "test", False, True)
    _adr.NewAdresse()
    _adr(0).AdrNrA = "J" & Guid.NewGuid().ToString("N").Substring(0, 7).ToUpper
    _adr(0).Name = "Dreizehn GmbH"
    _adr(0).DebitKreditNr = 0
    Assert.True(New Adressen(_srv).Save(_adr(0), Adressen.enuAddressSave.Medium, True))
  End Sub

  ' Opens the main window on the test address.
  Private Function Oeffnen() As frmPrivoLia
    Assert.True(_host.Init(_appPath, "FIRMA" & vbTab & "ADMIN", False, False, "", False))
    _host.AdressVerwaltung(False, _adr(0).AdrNrGes)
    _frm = CType(Warten(Function() Application.OpenForms("frmPrivoLia")), frmPrivoLia)
    Warten(Function() If(_frm.bNoEvents OrElse _frm.oClsAdress.nActiveAddressIndex < 0, Nothing, _frm))
    Return _frm
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    If _frm IsNot Nothing Then _frm.oClsAdress.AddressChanged = False
    _host.SchliesseProgramm()
    Application.DoEvents()
    Dim oAlt As New Adressen(_srv)
    If oAlt.Find(_adr(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes) Then oAlt.Delete(0)
  End Sub

  ' Lets the window work until the condition gives an object.
  Private Shared Function Warten(Of T As Class)(ByVal fBedingung As Func(Of T)) As T
    Dim dEnde As Date = Now.AddSeconds(30)
    Do
      Application.DoEvents()
      Dim oErgebnis As T = fBedingung()
      If oErgebnis IsNot Nothing Then Return oErgebnis
      Threading.Thread.Sleep(50)
    Loop While Now < dEnde
    Throw New TimeoutException()
  End Function

  ' Answers the next dialog that opens (message box or form) by the given action once it is shown.
  Private Shared Sub Antworten(ByVal fAktion As Action(Of Form))
    Dim oTimer As New Timer With {.Interval = 200}
    AddHandler oTimer.Tick, Sub()
                              Dim oDlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal OrElse f.Name = "")
                              If oDlg Is Nothing Then Return
                              oTimer.Stop()
                              fAktion(oDlg)
                            End Sub
    oTimer.Start()
  End Sub

  <Fact>
  Public Sub D1_KontaktImGridAnlegenSpeichernLoeschen()
    Dim frm = Oeffnen()
    With frm.C1fgKontakte
      .SetData(1, .Cols("KontaktArt").Index, CInt(Kontakt.enuKontaktArt.Telefon))
      .SetData(1, .Cols("Name").Index, "Telefon")
      .SetData(1, .Cols("Kontakt").Index, "+49 711 4711")
      .SetData(1, .Cols("Bemerkung").Index, "Zentrale")
    End With
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oK As New Kontakte(_srv)
    oK.Find(_adr(0).AdrNrGes)
    Assert.Equal(1, oK.Count)
    Assert.Equal("0049 711 4711", oK(0).Kontakt)
  End Sub


  <Fact>
  Public Sub F3_RabattgruppeAusRabTabWirdNachlass()
    Dim frm = Oeffnen()
    frm.tabDetails.SelectedTab = frm.tabDetailsPgZahlungsVereinbarungen
    frm.tabZahlungsKonditionen.SelectedTab = frm.tabZahlungsKonditionenPgNachlässe
    Antworten(Sub(dlg)
                Dim g = CType(dlg.Controls.Find("C1fgRabattGruppen", True)(0), C1FlexGrid)
                g.Rows(g.FindRow("J13KA01", 1, 0, False)).Selected = True
                CType(dlg.Controls.Find("btnOK", True)(0), Button).PerformClick()
              End Sub)
    frm.C1fgNachlässe.Row = 1
    frm.oClsAdress.RabattGruppeGet()
    With frm.C1fgNachlässe
      Assert.Equal("J13K", .GetData(1, .Cols("Katalog").Index))
      Assert.Equal("A01", .GetData(1, .Cols("RabattGruppe").Index))
      Assert.Equal("Dreizehn Gruppe A", .GetData(1, .Cols("Bezeichnung").Index))
      .SetData(1, .Cols("KundenNachlass").Index, "3,50")
    End With
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oRab As New Rabatte(_srv)
    oRab.Find(_adr(0).AdrNrGes)
    Assert.Equal(3.5, oRab(0).Rabatt)
  End Sub

End Class
