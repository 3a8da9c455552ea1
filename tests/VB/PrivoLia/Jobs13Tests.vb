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
    _adr(0).Kontakte.NewKontakt(0)
    With _adr(0).Kontakte(0)
      .Name = "Telefon" : .Kontakt = "0711 123" : .KontaktArt = Kontakt.enuKontaktArt.Telefon : .KontaktID = -4711
    End With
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

  ' Presses the cell button of a grid cell as a click on it does.
  Private Shared Sub Knopf(ByVal g As C1FlexGrid, ByVal nRow As Integer, ByVal sCol As String)
    g.Select(nRow, g.Cols(sCol).Index)
    Dim d = CType(GetType(C1FlexGrid).GetField("CellButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(g), [Delegate])
    d.DynamicInvoke(g, New RowColEventArgs(nRow, g.Cols(sCol).Index))
  End Sub

  ' Clicks a control as the mouse does (its Click event).
  Private Shared Sub Klicken(ByVal c As Control)
    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
  End Sub

  Private Shared Function Feld(Of T As Control)(ByVal f As Form, ByVal sName As String) As T
    Return CType(f.Controls.Find(sName, True)(0), T)
  End Function

  <Fact>
  Public Sub D1_KontaktImGridAnlegenUndLoeschen()
    Dim frm = Oeffnen()
    With frm.C1fgKontakte
      .SetData(2, .Cols("KontaktArt").Index, CInt(Kontakt.enuKontaktArt.Telefon))
      .SetData(2, .Cols("Name").Index, "Zentrale")
      .SetData(2, .Cols("Kontakt").Index, "+49 711 4711")
    End With
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oK As New Kontakte(_srv)
    oK.Find(_adr(0).AdrNrGes)
    Assert.Equal("0049 711 4711", oK(1).Kontakt)
    Antworten(Sub(dlg) dlg.DialogResult = DialogResult.Yes)
    frm.C1fgKontakte.Row = 1
    frm.oClsAdress.KontaktDel()
    oK.Find(_adr(0).AdrNrGes)
    Assert.Equal("Zentrale", oK(0).Name)
    Assert.Equal(1, oK.Count)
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

  <Fact>
  Public Sub D2_D3_KontaktartWaehlenUndBemerkungBearbeiten()
    Dim frm = Oeffnen()
    Knopf(frm.C1fgKontakte, 2, "KontaktArt")
    Dim oArt = CType(Application.OpenForms("frmKontaktArt"), frmKontaktArt)
    oArt.C1fgKontaktArt.Row = Kontakt.enuKontaktArt.E_Mail
    Klicken(oArt.C1fgKontaktArt)
    Antworten(Sub(dlg)
                dlg.Controls.OfType(Of TextBox).First.Text = "Buchhaltung"
                dlg.AcceptButton.PerformClick()
              End Sub)
    Knopf(frm.C1fgKontakte, 2, "Bemerkung")
    With frm.C1fgKontakte
      Assert.Equal(CInt(Kontakt.enuKontaktArt.E_Mail), CInt(.GetData(2, .Cols("KontaktArt").Index)))
      Assert.Equal("E-Mail", .GetData(2, .Cols("Name").Index))
      Assert.Equal("Buchhaltung", .GetData(2, .Cols("Bemerkung").Index))
    End With
    Assert.Null(Application.OpenForms("frmKontaktArt"))
  End Sub

  <Fact>
  Public Sub D4_HauptkontaktWirdGespeichert()
    Dim frm = Oeffnen()
    frm.C1cboKontakt1.SelectedIndex = 0
    Assert.Equal("0711 123", frm.txtKontakt1.Text)
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oGelesen As New Adressen(_srv)
    oGelesen.Find(_adr(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal("0711 123", oGelesen(0).Kontakt1(0).Kontakt)
  End Sub

  <Fact>
  Public Sub D5_AnrufGehtAnDieTelefonie()
    Dim frm = Oeffnen()
    Dim sLog As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", "Module.log")
    Dim nVorher As Long = If(File.Exists(sLog), New FileInfo(sLog).Length, 0)
    frm.oClsAdress.CallAddress("0711 123", clsAdress.enuKontakte.Telefon)
    Assert.Contains("Phone(0711 123)", File.ReadAllText(sLog).Substring(CInt(nVorher)))
  End Sub

  <Fact>
  Public Sub D6_E_AnsprechpartnerAnlegenUndKontaktZuweisen()
    Dim frm = Oeffnen()
    frm.tabDetails.SelectedTab = frm.tabDetailsPgAnsprechpartner
    Dim oKachel = Warten(Function() frm.flpAnsprechpartner.Controls.Cast(Of Control).FirstOrDefault)
    Antworten(Sub(dlg)
                Feld(Of TextBox)(dlg, "txtName").Text = "Berger"
                Feld(Of TextBox)(dlg, "txtMobilGeschäftlich").Text = "0171 999"
                Feld(Of Button)(dlg, "btnSave").PerformClick()
                Feld(Of Button)(dlg, "btnClose").PerformClick()
              End Sub)
    Klicken(oKachel)
    Dim oAp As New Ansprechpartnern(_srv)
    Assert.True(oAp.Find(_adr(0).AdrNrGes))
    Assert.Equal("Berger", oAp(0).Nachname)
    Assert.Equal(2, frm.flpAnsprechpartner.Controls.Count)
    With frm.C1fgKontakte
      Assert.Equal("0171 999", .GetData(2, .Cols("Kontakt").Index))
      Antworten(Sub(dlg)
                  Feld(Of C1FlexGrid)(dlg, "C1fgAnsprechpartner").Row = 1
                  Feld(Of Button)(dlg, "btnOk").PerformClick()
                End Sub)
      .Row = 1
      frm.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.PerformClick()
      Assert.Equal(oAp(0).AnsprechpartnerID, CInt(.GetData(1, .Cols("AnsprechpartnerId").Index)))
    End With
    Dim oK As New Kontakte(_srv)
    oK.Find(_adr(0).AdrNrGes)
    Assert.Equal(oAp(0).AnsprechpartnerID, Enumerable.Range(0, oK.Count).Select(Function(i) oK(i)).First(Function(k) k.Kontakt = "0711 123").AnsprechpartnerID)
    oAp.Delete(oAp(0).AnsprechpartnerID)
  End Sub

End Class
