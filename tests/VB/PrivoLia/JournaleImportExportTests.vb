Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.privoLia
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETGrdSrv
Imports C1.Win.C1FlexGrid
Imports Xunit

' Journal tabs, other modules, preferred days, import, export and print, and options in the
' running address management: clsPrivoLia opens the main window as its host does
' (Xvfb display, shared MariaDB server, bnwin/ as AppPath); the tests work its controls, and a
' timer works the dialogs it opens and answers its message boxes.
<Collection("bnNETBasis")>
Public Class JournaleImportExportTests
  Implements IDisposable

  Private ReadOnly _srv As New clsNETAdrSrv
  Private ReadOnly _kuerzel As String = "V" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper
  Private ReadOnly _modulLog As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", "Module.log")
  Private WithEvents _privoLia As New clsPrivoLia
  Private WithEvents _tmr As New Timer With {.Interval = 100}
  Private ReadOnly _meldungen As New List(Of String)
  Private _dialog As Action(Of Form)
  Private _dialogName As String
  Private _form As Form

  Public Sub New()
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    _srv.Init(AppPath, "1" & vbTab & "test", False, False)
    PrivoLiaStarten(_privoLia)
    _tmr.Start()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    _privoLia.SchliesseProgramm()
    _tmr.Stop()
    Application.DoEvents()
    For Each sSQL In {"DELETE FROM Rechnung WHERE AdrKuerz LIKE ?", "DELETE FROM Angebot WHERE AngAdresse LIKE ?",
                      "DELETE FROM Projekt WHERE ProjAdr LIKE ?", "DELETE FROM WartAnlagen WHERE AnlagenAdr LIKE ?",
                      "DELETE FROM adrWunschtermin WHERE AdrNrGes LIKE ?", "DELETE FROM adrKontakte WHERE AdrNrGes LIKE ?",
                      "DELETE FROM adrSelekts WHERE Selekt LIKE ?", "DELETE FROM adrBanken WHERE Bank LIKE ?", "DELETE FROM adrBriefAnreden WHERE BriefAnrede LIKE ?",
                      "DELETE FROM adrAdressen WHERE AdrNrGes LIKE ?"}
      BasicsTests.Ausführen(sSQL, _kuerzel & "%")
    Next
    For Each nOrt In _orte
      BasicsTests.Ausführen("DELETE FROM adrOrte WHERE OrtID = ?", nOrt)
    Next
  End Sub

  ' Stores an address as another workstation would; gives its AdrNrGes.
  Private Function Anlegen(ByVal sName As String) As String
    Dim oNeu As New Adressen(_srv)
    oNeu.NewAdresse()
    oNeu(0).AdrNrA = _kuerzel
    oNeu(0).Name = sName
    Assert.True(oNeu.Add(oNeu(0), Adressen.enuAddressSave.CreateNewAddress, False))
    Return oNeu(0).AdrNrGes
  End Function

  ' Opens the main window with these addresses as the host does and waits until it shows them.
  Private Sub Oeffnen(ByVal sAdressen As String)
    _privoLia.AdressVerwaltung(False, sAdressen)
    _form = Warten(Function() Application.OpenForms("frmPrivoLia"))
    Warten(Function() If(Ctl(Of C1FlexGrid)("C1fgAdressen").Rows.Count > 1 AndAlso Not Ctl(Of TextBox)("txtSuche").Font.Italic, _form, Nothing))
  End Sub

  Private Function Ctl(Of T As Control)(ByVal sName As String, Optional ByVal oForm As Form = Nothing) As T
    Return CType(If(oForm, _form).Controls.Find(sName, True)(0), T)
  End Function

  ' Shows a tab of the detail area and gives its grid.
  Private Function Register(ByVal sTab As String, ByVal sGrid As String) As C1FlexGrid
    Dim oTabs As TabControl = Ctl(Of TabControl)("tabDetails")
    oTabs.SelectedTab = CType(Ctl(Of Control)(sTab), TabPage)
    Application.DoEvents()
    Return Ctl(Of C1FlexGrid)(sGrid)
  End Function

  ' Calls an event handler of the main window as a click of the user does.
  Private Sub Ereignis(ByVal sHandler As String)
    _form.GetType.GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, New Object() {_form, EventArgs.Empty})
    Application.DoEvents()
  End Sub

  ' Clicks a menu item of the main window.
  Private Sub Menue(ByVal sName As String)
    CType(_form.GetType.GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_form), ToolStripItem).PerformClick()
    Application.DoEvents()
  End Sub

  ' Works the text-module editor: writes sText into it and confirms.
  Private Sub Editor(ByVal sText As String)
    _dialogName = "frmTextBausteine"
    _dialog = Sub(f)
                If sText IsNot Nothing Then Ctl(Of RichTextBox)("rtfText", f).Text = sText
                Ctl(Of Button)("btnOk", f).PerformClick()
              End Sub
  End Sub

  ' Works the file dialog: enters sDatei as the file name and opens it.
  Private Sub Dateiauswahl(ByVal sDatei As String)
    _dialogName = "DialogForm"
    _dialog = Sub(f)
                f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sDatei
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
              End Sub
  End Sub

  ' Module calls since the test began, as the stand-ins log them.
  Private Function Modulaufrufe(ByVal nVorher As Integer) As String
    Return String.Join(vbLf, If(File.Exists(_modulLog), File.ReadAllLines(_modulLog), {}).Skip(nVorher))
  End Function

  Private Function ModulLogZeilen() As Integer
    Return If(File.Exists(_modulLog), File.ReadAllLines(_modulLog).Length, 0)
  End Function

  ' Works the dialog named _dialogName with _dialog (an error there is kept as a message and
  ' closes the dialog), answers message boxes with OK/Yes and keeps their text.
  Private Sub _tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _tmr.Tick
    For Each oForm As Form In Application.OpenForms
      Dim fText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
      If fText IsNot Nothing AndAlso oForm.Visible Then
        _meldungen.Add(CStr(fText.GetValue(oForm)))
        oForm.DialogResult = DialogResult.Yes
        Return
      End If
    Next
    Dim oDialog As Form = If(_dialog Is Nothing, Nothing, Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = _dialogName OrElse f.GetType.Name = _dialogName))
    If oDialog IsNot Nothing AndAlso oDialog.Visible Then
      Dim aDialog = _dialog
      _dialog = Nothing
      oDialog.BeginInvoke(Sub()
                            Try
                              aDialog(oDialog)
                            Catch ex As Exception
                              _meldungen.Add(ex.Message)
                              oDialog.Close()
                            End Try
                          End Sub)
    End If
  End Sub

  ' The invoices tab lists the address's invoices with their payment status; a double click opens
  ' the invoice journal on the chosen invoice.
  <Fact>
  Public Sub RechnungenUndRechnungsjournal()
    Dim sAdr As String = Anlegen("Rechnung KG")
    BasicsTests.Ausführen("INSERT INTO Rechnung (RechNr, ProjNr, Betreff, AdrKuerz, ZahlungStatus, Mahnstatus, BruttoWert, ZahlBetr, RestBetrag, ErstDat) VALUES (?, 'P1', 'Heizung', ?, 1, 0, 238, 100, 138, ?)",
        _kuerzel & "R", sAdr, Today)
    Oeffnen(sAdr)
    Dim oGrid As C1FlexGrid = Register("tabDetailsPgRechnungsJournal", "C1fgRechnungen")
    Assert.Equal(2, oGrid.Rows.Count)
    Assert.Equal("Teilzahlung eingegangen", CStr(oGrid(1, "Status")))
    Assert.Equal(138D, CDec(oGrid(1, "Betrag")))
    Dim nLog As Integer = ModulLogZeilen()
    oGrid.Row = 1
    Ereignis("C1fgRechnungen_DoubleClick")
    Assert.Contains("SHOW(alle_vorgangsarten, " & sAdr & ", " & _kuerzel & "R)", Modulaufrufe(nLog))
  End Sub

  ' The quotes tab shows each quote with the status text of its project kind; status 2 has none.
  <Fact>
  Public Sub AngeboteMitStatustext()
    Dim sAdr As String = Anlegen("Angebot KG")
    For Each oAngebot In {New With {.Nr = "A", .Status = 1}, New With {.Nr = "B", .Status = 2}}
      BasicsTests.Ausführen("INSERT INTO Angebot (AngebotsNr, ProjektNr, Betreff, AngArt, AngAdresse, AngStatus, AAngStatus, BAngStatus, ErstellungsDatum) VALUES (?, 'P1', 'Bad', 'P', ?, 1, ?, 1, ?)",
          _kuerzel & oAngebot.Nr, sAdr, oAngebot.Status, Today)
    Next
    Oeffnen(sAdr)
    Dim oGrid As C1FlexGrid = Register("tabDetailsPgAngebotsJournal", "C1fgAngebote")
    Assert.Equal(3, oGrid.Rows.Count)
    Assert.Equal(_kuerzel & "A", CStr(oGrid(1, "AngNr")))
    Assert.Equal("Auftrag erhalten", CStr(oGrid(1, "Status")))
    Assert.Equal("", CStr(oGrid(2, "Status")))
  End Sub

  ' The orders tab sums a project's priced positions; its popup starts a new project for the address
  ' in the project module.
  <Fact>
  Public Sub AuftraegeSummeUndNeuesProjekt()
    Dim sAdr As String = Anlegen("Auftrag KG")
    BasicsTests.Ausführen("INSERT INTO Projekt (ProjNr, ProjBezeichnung, ProjAnlage, FestPreis, ProjAdr, RechAdr, AuftragStatus, AAuftragStatus, BAuftragStatus) VALUES (?, 'Heizung', ?, 0, ?, ?, 1, 1, 1)",
        _kuerzel & "P", Today, sAdr, sAdr)
    BasicsTests.Ausführen("INSERT INTO `Position` (PosProj, PosGP, PosSAKZ, PosSASZ) VALUES (?, 400, 'P', 'N'), (?, 99, 'P', 'J')", _kuerzel & "P", _kuerzel & "P")
    Try
      Oeffnen(sAdr)
      Dim oGrid As C1FlexGrid = Register("tabDetailsPgAuftragsJournal", "C1fgAuftraege")
      Assert.Equal(2, oGrid.Rows.Count)
      Assert.Equal(400D, CDec(oGrid(1, "AuftrSumme")))
      Dim nLog As Integer = ModulLogZeilen()
      Ereignis("mnuPopUpAufträgeProjektNeu_Click")
      Assert.Contains("Neuanlage(" & sAdr & ")", Modulaufrufe(nLog))
    Finally
      BasicsTests.Ausführen("DELETE FROM `Position` WHERE PosProj = ?", _kuerzel & "P")
    End Try
  End Sub

  ' In the demo version the maintenance installations are listed but open no module, and the
  ' activities tab is gone.
  <Fact>
  Public Sub WartungUndAktivitaetenOhneLizenz()
    Dim sAdr As String = Anlegen("Wartung KG")
    BasicsTests.Ausführen("INSERT INTO WartAnlagen (AnlagenNr, Bezeichnung, AnlagenAdr, EigentuemerAdr) VALUES (?, 'Therme', ?, ?)", _kuerzel & "W", sAdr, sAdr)
    Oeffnen(sAdr)
    Assert.Empty(_form.Controls.Find("tabDetailsPgAktivitaeten", True))
    Dim oGrid As C1FlexGrid = Register("tabDetailsPgWartung", "C1fgWartungen")
    Assert.Equal(2, oGrid.Rows.Count)
    Assert.Equal("A|E", CStr(oGrid(1, "AdressArt")))
    Dim nLog As Integer = ModulLogZeilen()
    oGrid.Row = 1
    Ereignis("C1fgWartungen_DoubleClick")
    Assert.Equal("", Modulaufrufe(nLog))
  End Sub

  ' With the info board switched on in the base data, the shown address's open invoices appear on
  ' it.
  <Fact>
  Public Sub InfoboardZeigtOffeneRechnungen()
    Dim sAdr As String = Anlegen("Infoboard KG")
    BasicsTests.Ausführen("INSERT INTO Rechnung (RechNr, AdrKuerz, ZahlungStatus, BruttoWert, ZahlBetr, RestBetrag, ErstDat) VALUES (?, ?, 0, 50, 0, 50, ?)", _kuerzel & "I", sAdr, Today)
    Using oGrd As New clsBnNETGrdSrv
      oGrd.init(AppPath, "FIRMA" & vbTab & "ADMIN", False, "")
      Dim sAlt As String = oGrd.Lesen("AdrInfoBoard")
      oGrd.Schreiben("AdrInfoBoard", bnNETXMLSrv.enumFeldtyp.EigeneFelder, "1")
      Try
        Oeffnen(sAdr)
        Assert.Contains("Offene Rechnungen: 1 (50,00)", Ctl(Of Control)("AdressInfoBoard1").Controls(0).Text)
      Finally
        oGrd.Schreiben("AdrInfoBoard", bnNETXMLSrv.enumFeldtyp.EigeneFelder, sAlt)
      End Try
    End Using
  End Sub

  ' The toolbar opens article statistics, history, reports, archive and appointments for the shown
  ' address; the incoming-invoice book stays off without its licence, the open-items list without a
  ' FiBu.
  <Fact>
  Public Sub ModulKnoepfe()
    Dim sAdr As String = Anlegen("Module KG")
    Oeffnen(sAdr)
    Dim nStart As Integer = ModulLogZeilen(), nLog As Integer = nStart
    For Each sKnopf In {"btnArtikelStatistik", "btnGeschichte", "btnReport", "btnArchiv", "btnTermine"}
      Ctl(Of Button)(sKnopf).PerformClick()
      Warten(Function() If(ModulLogZeilen() > nLog, sKnopf, Nothing))
      nLog = ModulLogZeilen()
    Next
    Dim sLog As String = Modulaufrufe(nStart)
    For Each sAufruf In {"ShowArtikelStatistik(" & sAdr, "ShowHistory(anzAdresse, " & sAdr, "ShowReport(catAdresse, " & sAdr,
                         "ShowArchiv(Adressen, " & sAdr, "kalenderShowListe(Adresse, " & sAdr}
      Assert.Contains(sAufruf, sLog)
    Next
    Assert.False(Ctl(Of Button)("btnErBuch").Enabled)
    Assert.False(Ctl(Of Button)("btnOpListe").Visible)
  End Sub

  ' The preferred days are stored for the address and shown again with their validity range. A
  ' cleared date takes the other one; a start after the end moves the end, an end before the
  ' start moves the start.
  <Fact>
  Public Sub WunschterminSpeichernUndLaden()
    Dim sAdr As String = _kuerzel & "1"
    _dialogName = "frmWunschtermin"
    _dialog = Sub(f)
                Ctl(Of CheckBox)("chkTuesday", f).Checked = True
                Ctl(Of RadioButton)("rdbNachmittagsD", f).Checked = True
                Ctl(Of CheckBox)("chkGueltigkeit", f).Checked = True
                Ctl(Of C1.Win.Calendar.C1DateEdit)("dBis", f).Value = Nothing
                Ctl(Of C1.Win.Calendar.C1DateEdit)("dVon", f).Value = Nothing
                Ctl(Of C1.Win.Calendar.C1DateEdit)("dVon", f).Value = Today.AddDays(7)
                Ctl(Of C1.Win.Calendar.C1DateEdit)("dBis", f).Value = Today
                Ctl(Of Button)("bnnetspeichern", f).PerformClick()
                f.Close()
              End Sub
    Assert.True(_privoLia.ShowWunschtermin(True, sAdr))
    Dim aGelesen() As Boolean = Nothing
    Dim sKW As String = ""
    _dialog = Sub(f)
                aGelesen = {Ctl(Of CheckBox)("chkTuesday", f).Checked, Ctl(Of RadioButton)("rdbNachmittagsD", f).Checked, Ctl(Of CheckBox)("chkMonday", f).Checked}
                sKW = Ctl(Of Label)("lblKWVon", f).Text
                f.Close()
              End Sub
    _privoLia.ShowWunschtermin(True, sAdr)
    Assert.Equal({True, True, False}, aGelesen)
    Assert.Contains(Globalization.CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(Today, Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday).ToString, sKW)
  End Sub

  ' A KlickTel line from the clipboard becomes an address with code, place and phone; made a
  ' customer in the window, it is saved.
  <Fact>
  Public Sub ImportAusZwischenablage()
    Oeffnen(Anlegen("Import KG"))
    Clipboard.SetText("Herr" & vbTab & "Klaus" & vbTab & _kuerzel & "Klick" & vbTab & "Klickweg 4" & vbTab & "79106" & vbTab & "Freiburg" & vbTab & "0761 441" & vbCrLf)
    Ereignis("mnuToolsImportKlickTelFromClipboard_Click")
    Assert.Contains("1 von 1 Adressen erfolgreich", String.Join("|", _meldungen))
    Dim oAdr As New Adressen(_srv)
    Assert.True(oAdr.Find(_kuerzel & "KLICK1", Adressen.enuAddressRange.AdrNrGes))
    Assert.Equal("Freiburg", oAdr(0).Ort(0).Ort)
    Assert.Equal("0761 441", oAdr(0).Kontakte(0).Kontakt)
    Ctl(Of ComboBox)("cboAdressArt").SelectedIndex = 0
    Ctl(Of Button)("btnSave").PerformClick()
    oAdr.Find(_kuerzel & "KLICK1", Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal(0, oAdr(0).AdressArt)
  End Sub

  ' The demo version's clipboard import stores no address once the catalog holds five.
  <Fact>
  Public Sub DemoImportAbFuenfAdressen()
    Dim oAlle As New Adressen(_srv)
    oAlle.FindLike("%", Adressen.enuAddressRange.All)
    Dim sAdr As String = Anlegen("Demo KG")
    For i As Integer = oAlle.Count + 1 To 4
      Anlegen("Demo KG")
    Next
    Oeffnen(sAdr)
    Clipboard.SetText("Herr" & vbTab & "Sven" & vbTab & _kuerzel & "Sechs" & vbTab & "Weg 6" & vbTab & "79106" & vbTab & "Freiburg" & vbTab & "0761 6" & vbCrLf)
    Ereignis("mnuToolsImportKlickTelFromClipboard_Click")
    Assert.Contains("0 von 1 Adressen", String.Join("|", _meldungen))
    Assert.False(New Adressen(_srv).Find(_kuerzel & "SECHS1", Adressen.enuAddressRange.AdrNrGes))
  End Sub

  ' The print list goes to the List & Label stand-in with the chosen addresses; "by criteria" with
  ' every criterion empty runs without an error, and its second copy lists the address again.
  <Fact>
  Public Sub DruckListeUndLeereKriterien()
    Dim sAusgabe As String = Path.GetTempFileName()
    Environment.SetEnvironmentVariable("LISTLABEL_OUTPUT", sAusgabe)
    Dim oOrte As New Orte(_srv), oSelekts As New Selekts(_srv)
    oOrte.NewOrt()
    oOrte(0).PLZ = "79999"
    oOrte(0).Ort = _kuerzel
    oSelekts.NewSelekt(Selekts.enuSelektIndex.Selekt1)
    oSelekts(0).Selekt = _kuerzel
    Dim oNeu As New Adressen(_srv)
    oNeu.NewAdresse()
    oNeu(0).AdrNrA = _kuerzel
    oNeu(0).Ort(0).OrtId = oOrte.Add(oOrte(0))
    oNeu(0).Selekt1(0).SelektId = oSelekts.Add(oSelekts(0))
    oNeu(0).Selekt2(0).SelektId = oSelekts(0).SelektId
    Assert.True(oNeu.Add(oNeu(0), Adressen.enuAddressSave.CreateNewAddress, False))
    Dim sAdr As String = oNeu(0).AdrNrGes
    Oeffnen(sAdr)
    _dialogName = "frmExport"
    For Each sAuswahl In {"optActiveAddress", "optCriteria"}
      Dim sOpt As String = sAuswahl
      _dialog = Sub(f)
                  If sOpt = "optCriteria" Then modLL.LL.Core.LlPrintSetOption(combit.ListLabel24.LlPrintOption.Copies, 2)
                  Ctl(Of RadioButton)(sOpt, f).Checked = True
                  Ctl(Of Button)("btnStart", f).PerformClick()
                End Sub
      Ctl(Of Button)("btnPrint").PerformClick()
    Next
    Assert.Empty(_meldungen)
    Assert.Equal(3, File.ReadAllLines(sAusgabe).Count(Function(z) z.Contains("Adress_Kuerzel=" & sAdr & ";")))
    File.Delete(sAusgabe)
    BasicsTests.Ausführen("DELETE FROM adrOrte WHERE OrtID = ?", oOrte(0).OrtId)
    BasicsTests.Ausführen("DELETE FROM adrSelekts WHERE SelektID = ?", oSelekts(0).SelektId)
  End Sub

  ' An address with a place and no selection is printed by its place.
  <Fact>
  Public Sub KriterienAdresseOhneSelektion()
    Dim sAusgabe As String = Path.GetTempFileName()
    Environment.SetEnvironmentVariable("LISTLABEL_OUTPUT", sAusgabe)
    Dim sAdr As String = AnlegenMitOrt("Ohne Selektion KG", "Weg 1")
    Oeffnen(sAdr)
    _dialogName = "frmExport"
    _dialog = Sub(f)
                Ctl(Of RadioButton)("optCriteria", f).Checked = True
                Ctl(Of ComboBox)("cboOrt", f).Text = "Ort" & _kuerzel
                Ctl(Of Button)("btnStart", f).PerformClick()
              End Sub
    Ctl(Of Button)("btnPrint").PerformClick()
    Assert.Empty(_meldungen)
    Assert.Contains("Adress_Kuerzel=" & sAdr & ";", File.ReadAllText(sAusgabe))
    File.Delete(sAusgabe)
  End Sub

  ' The main mail addresses of the list go to the clipboard.
  <Fact>
  Public Sub MailAdressenInZwischenablage()
    Dim oNeu As New Adressen(_srv)
    oNeu.NewAdresse()
    oNeu(0).AdrNrA = _kuerzel
    oNeu(0).Name = "Mail KG"
    oNeu(0).Kontakte.NewKontakt(0)
    oNeu(0).Kontakte(0).Name = "Mail"
    oNeu(0).Kontakte(0).Kontakt = "post@" & _kuerzel & ".example"
    oNeu(0).Kontakte(0).KontaktArt = Kontakt.enuKontaktArt.eMail
    oNeu(0).Kontakte(0).KontaktID = -4713
    oNeu(0).Kontakt3(0).KontaktID = -4713
    Assert.True(oNeu.Save(oNeu(0), Adressen.enuAddressSave.Medium, True))
    Oeffnen(oNeu(0).AdrNrGes)
    Clipboard.SetText("-")
    Exportieren(frmExport.enuExportTo.ClipBoardEMail, "optList")
    Assert.Contains("post@" & _kuerzel.ToLower & ".example", Clipboard.GetText.ToLower)
  End Sub

  ' Exports the addresses chosen by sAuswahl (by criteria: of the place sOrt) through the export dialog to eZiel.
  Private Sub Exportieren(ByVal eZiel As frmExport.enuExportTo, ByVal sAuswahl As String, Optional ByVal sOrt As String = "")
    _dialogName = "frmExport"
    _dialog = Sub(f)
                Ctl(Of ComboBox)("cboExportTo", f).SelectedIndex = CInt(eZiel) - 1
                Ctl(Of RadioButton)(sAuswahl, f).Checked = True
                If sOrt <> "" Then Ctl(Of ComboBox)("cboOrt", f).Text = sOrt
                Ctl(Of Button)("btnStart", f).PerformClick()
              End Sub
    Ctl(Of Button)("btnExport").PerformClick()
  End Sub

  ' The options dialog writes the info-board switch into the base data.
  <Fact>
  Public Sub OptionenSchreibenGrunddaten()
    Oeffnen(Anlegen("Optionen KG"))
    Using oGrd As New clsBnNETGrdSrv
      oGrd.init(AppPath, "FIRMA" & vbTab & "ADMIN", False, "")
      Dim sAlt As String = oGrd.Lesen("AdrInfoBoard")
      Try
        _dialogName = "frmOptions"
        _dialog = Sub(f)
                    Ctl(Of CheckBox)("chkInfoboard", f).Checked = sAlt <> "1"
                    Ctl(Of Button)("btnSave", f).PerformClick()
                    f.Close()
                  End Sub
        _form.GetType.GetMethod("frmPrivoLia_bnButtonClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, New Object() {ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton.Options})
        Assert.Equal(If(sAlt = "1", "0", "1"), oGrd.Lesen("AdrInfoBoard"))
      Finally
        oGrd.Schreiben("AdrInfoBoard", bnNETXMLSrv.enumFeldtyp.EigeneFelder, sAlt)
      End Try
    End Using
  End Sub

  ' For a user with the address right but without the right to presets (365) the options show their
  ' settings groups disabled; the info board stays free as the code leaves it.
  <Fact>
  Public Sub OptionenOhneVoreinstellungsrecht()
    Dim sBenutzer As String = "U" & _kuerzel
    Dim sAdr As String = Anlegen("Rechte KG")
    BasicsTests.Ausführen("INSERT INTO benRechte (Anmeldekuerzel, Programmteil, Recht) VALUES (?, 160, 30)", sBenutzer)
    Try
      PrivoLiaStarten(_privoLia, sBenutzer)
      Oeffnen(sAdr)
      Dim aFrei() As Boolean = Nothing
      _dialogName = "frmOptions"
      _dialog = Sub(f)
                  aFrei = {"gbDoublettenCheck", "gbDebitoren", "gbStandardKontakte", "chkInfoboard"}.Select(Function(c) Ctl(Of Control)(c, f).Enabled).ToArray
                  f.Close()
                End Sub
      Ctl(Of Button)("btnKopfEinstellungen").PerformClick()
      Assert.Equal({False, False, False, True}, aFrei)
    Finally
      BasicsTests.Ausführen("DELETE FROM benRechte WHERE Anmeldekuerzel = ?", sBenutzer)
    End Try
  End Sub

  ' Address with street and place, as another workstation stores it; gives its AdrNrGes.
  Private Function AnlegenMitOrt(ByVal sName As String, ByVal sStrasse As String) As String
    Dim oOrte As New Orte(_srv)
    oOrte.NewOrt()
    oOrte(0).Land = "D"
    oOrte(0).PLZ = "79998"
    oOrte(0).Ort = "Ort" & _kuerzel
    Dim oNeu As New Adressen(_srv)
    oNeu.NewAdresse()
    oNeu(0).AdrNrA = _kuerzel
    oNeu(0).Name = sName
    oNeu(0).Strasse = sStrasse
    oNeu(0).Ort(0).OrtId = oOrte.Add(oOrte(0))
    Assert.True(oNeu.Add(oNeu(0), Adressen.enuAddressSave.CreateNewAddress, False))
    _orte.Add(oNeu(0).Ort(0).OrtId)
    Return oNeu(0).AdrNrGes
  End Function
  Private ReadOnly _orte As New List(Of Integer)

  ' With the ELO switch on, Ctrl+F12 searches the ELO archive (CreateObject finds the client by its
  ' ProgId) for place and street of the shown address and jumps to the hit.
  <Fact>
  Public Sub EloSuche()
    Oeffnen(AnlegenMitOrt("Elo KG", "Elogasse 1"))
    Dim oAdr As Object = _form.GetType.GetProperty("oClsAdress", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_form)
    oAdr.GetType.GetField("bELO", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oAdr, True)
    Dim nLog As Integer = ModulLogZeilen()
    _form.GetType.GetMethod("frmPrivoLia_KeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, New Object() {_form, New KeyEventArgs(Keys.F12 Or Keys.Control)})
    Assert.Empty(_meldungen)
    Assert.Contains("DoInvisibleSearch(Anlagenadresse, Ort" & _kuerzel & " D-79998, Elogasse 1)", Modulaufrufe(nLog))
  End Sub

  ' The note written in the text-module editor is shown, the address counts as changed, and saving
  ' stores the note as text too.
  <Fact>
  Public Sub HinweisAusEditor()
    Dim sAdr As String = Anlegen("Hinweis KG")
    Oeffnen(sAdr)
    Editor("Hund im Hof")
    Ctl(Of Button)("btnEditHinweis").PerformClick()
    Assert.Contains("Hund im Hof", Ctl(Of RichTextBox)("rtfHinweis").Text)
    Assert.True(Ctl(Of Button)("btnSave").Enabled)
    Ctl(Of Button)("btnSave").PerformClick()
    Dim oAdr As New Adressen(_srv)
    oAdr.Find(sAdr, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal("Hund im Hof", oAdr(0).Hinweis.Trim)
  End Sub

  ' The info text from the editor is stored at once; the short letter opens the editor on the text
  ' module "Kurzbrief" of the address.
  <Fact>
  Public Sub InfotextUndKurzbrief()
    Dim sAdr As String = Anlegen("Infotext KG")
    Oeffnen(sAdr)
    Editor("Schluessel beim Nachbarn")
    Ctl(Of Button)("btnInfoText").PerformClick()
    Dim oAdr As New Adressen(_srv)
    Assert.True(oAdr.Find(sAdr, Adressen.enuAddressRange.AdrNrGes))
    Assert.Equal("Schluessel beim Nachbarn", oAdr(0).InfoText)
    Dim nLog As Integer = ModulLogZeilen()
    Editor(Nothing)
    Ctl(Of Button)("btnTextBausteineEdit").PerformClick()
    Assert.Contains("ShowEditor(Adresse, " & sAdr & ", ADR:=" & sAdr & ";Kurzbrief)", Modulaufrufe(nLog))
  End Sub

  ' The full-text index is rebuilt for the shown address, which the text search then finds.
  <Fact>
  Public Sub TextrechercheAufbauen()
    Dim sAdr As String = Anlegen("Volltext" & _kuerzel)
    BasicsTests.Ausführen("UPDATE adrAdressen SET TextRech = NULL WHERE AdrNrGes = ?", sAdr)
    Oeffnen(sAdr)
    _dialogName = "frmTextRech"
    _dialog = Sub(f)
                Ctl(Of RadioButton)("optSingle", f).Checked = True
                Ctl(Of Button)("btnOK", f).PerformClick()
              End Sub
    Menue("mnuEditTextrecherche")
    Assert.Contains("erfolgreich aufgebaut", String.Join("|", _meldungen))
    Assert.Contains("(1/1)", CType(GetType(ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm).GetField("lblProgress", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_form), Label).Text)
    Dim oAdr As New Adressen(_srv)
    oAdr.SearchTextRech("Volltext" & _kuerzel, Adressen.enuAddressRange.All)
    Assert.Equal(sAdr, oAdr(0).AdrNrGes)
  End Sub

  ' TomTom gets the address to keep in the portal; the map gets it with the own company from the
  ' base data.
  <Fact>
  Public Sub TomTomUndKarte()
    Dim sFirma As String = Anlegen("Eigene Firma")
    Dim sAdr As String = Anlegen("Karte KG")
    Oeffnen(sAdr)
    Dim nLog As Integer = ModulLogZeilen()
    Menue("mnuToolsTomTom")
    Using oGrd As New clsBnNETGrdSrv
      oGrd.init(AppPath, "FIRMA" & vbTab & "ADMIN", False, "")
      Dim sAlt As String = oGrd.Lesen("GLOBAL_FIRMA")
      oGrd.Schreiben("GLOBAL_FIRMA", bnNETXMLSrv.enumFeldtyp.adrNrGes, sFirma & ";X")
      Try
        Menue("mnuToolsMap")
      Finally
        oGrd.Schreiben("GLOBAL_FIRMA", bnNETXMLSrv.enumFeldtyp.adrNrGes, sAlt)
      End Try
    End Using
    Assert.Contains("showAdresse(" & sAdr & ", False)", Modulaufrufe(nLog))
    Assert.Contains("openMap(" & sAdr & "; " & sFirma & ")", Modulaufrufe(nLog))
  End Sub

  ' Help > Info shows 001's program-info dialog with the part's author.
  <Fact>
  Public Sub ProgrammInfo()
    Oeffnen(Anlegen("Info KG"))
    Dim sAutor As String = ""
    _dialogName = "frmAssembyInfo"
    _dialog = Sub(f)
                sAutor = Ctl(Of TextBox)("txtAutor", f).Text
                f.Close()
              End Sub
    Menue("mnuHelpInfo")
    Assert.Equal("Erika Beispiel", sAutor)
  End Sub

  ' In the options the button of a standard contact opens the type choice, which writes the type and
  ' its name into the row.
  <Fact>
  Public Sub StandardkontaktArtWaehlen()
    Oeffnen(Anlegen("Kontaktart KG"))
    Dim aGewaehlt() As Object = Nothing
    _dialogName = "frmOptions"
    _dialog = Sub(f)
                Dim oGrid As C1FlexGrid = Ctl(Of C1FlexGrid)("C1fgKontakte", f)
                Assert.Equal("...", oGrid.Cols("KontaktArt").ComboList)
                f.GetType.GetMethod("C1fgKontakte_CellButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {oGrid, New RowColEventArgs(1, oGrid.Cols("KontaktArt").Index)})
                Dim oWahl As Form = Application.OpenForms("frmKontaktArtOptions")
                Dim oArten As C1FlexGrid = Ctl(Of C1FlexGrid)("C1fgKontaktArt", oWahl)
                oArten.Row = 1
                oWahl.GetType.GetMethod("C1fgKontaktArt_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oWahl, New Object() {oArten, EventArgs.Empty})
                aGewaehlt = {CStr(oGrid(1, "KontaktArt")), oGrid(1, "Name")}
                f.Close()
              End Sub
    _form.GetType.GetMethod("frmPrivoLia_bnButtonClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, New Object() {ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton.Options})
    Assert.Equal({CObj("1"), CObj("Fax")}, aGewaehlt)
  End Sub

  ' The export dialog sends the address card of the shown address as SMS.
  <Fact>
  Public Sub SMS()
    Dim sAdr As String = AnlegenMitOrt("SMS KG", "Funkweg 2")
    Oeffnen(sAdr)
    Dim nLog As Integer = ModulLogZeilen()
    Exportieren(frmExport.enuExportTo.SMS, "optActiveAddress")
    Assert.Contains("SendSMS(SMS KG" & vbLf & "Funkweg 2" & vbLf & "79998 Ort" & _kuerzel, Modulaufrufe(nLog))
    nLog = ModulLogZeilen()
    Exportieren(frmExport.enuExportTo.SMS, "optCriteria", "Ort" & _kuerzel)
    Assert.Empty(_meldungen)
    Assert.Contains("SendSMS(SMS KG" & vbLf & "Funkweg 2" & vbLf & "79998 Ort" & _kuerzel, Modulaufrufe(nLog))
  End Sub

  ' The letter address and the address code go to the clipboard.
  <Fact>
  Public Sub BriefadresseUndKuerzelInZwischenablage()
    Dim sAdr As String = AnlegenMitOrt("Brief KG", "Postweg 3")
    Oeffnen(sAdr)
    Menue("mnuEditClipboard")
    Assert.Equal("Brief KG" & vbNewLine & "Postweg 3" & vbNewLine & vbNewLine & "D 79998 Ort" & _kuerzel & vbNewLine, Clipboard.GetText)
    Assert.Null(Ctl(Of TextBox)("txtAdrNrA").ContextMenu)
    Ctl(Of TextBox)("txtAdrNrA").ContextMenuStrip.Items("mnuPopUpAdresskürzelCopy").PerformClick()
    Assert.Equal(sAdr, Clipboard.GetText)
  End Sub

  ' Listing with "delete while listing" deletes the old unused address and keeps and names the one
  ' with an invoice.
  <Fact>
  Public Sub LoeschenBeimListen()
    Environment.SetEnvironmentVariable("LISTLABEL_OUTPUT", Path.GetTempFileName())
    Dim sAlt As String = Anlegen("Alt KG"), sBenutzt As String = Anlegen("Benutzt KG")
    BasicsTests.Ausführen("UPDATE adrAdressen SET DatumErfasst = ? WHERE AdrNrGes IN (?, ?)", New Date(2019, 5, 5), sAlt, sBenutzt)
    BasicsTests.Ausführen("INSERT INTO Rechnung (RechNr, AdrKuerz, ZahlungStatus, BruttoWert, ZahlBetr, RestBetrag, ErstDat) VALUES (?, ?, 0, 10, 0, 10, ?)", _kuerzel & "L", sBenutzt, New Date(2019, 5, 5))
    Oeffnen(sAlt & "," & sBenutzt)
    _dialogName = "frmExport"
    _dialog = Sub(f)
                Ctl(Of RadioButton)("optList", f).Checked = True
                Ctl(Of CheckBox)("chkDel", f).Checked = True
                Ctl(Of TextBox)("txtDel", f).Text = "12"
                Ctl(Of Button)("btnStart", f).PerformClick()
              End Sub
    Ctl(Of Button)("btnPrint").PerformClick()
    Dim sMeldungen As String = String.Join("|", _meldungen)
    Assert.Contains("insgesamt 1 Adressen gelöscht", sMeldungen)
    Assert.Contains(sBenutzt, sMeldungen)
    Dim oAdr As New Adressen(_srv)
    Assert.False(oAdr.Find(sAlt, Adressen.enuAddressRange.AdrNrGes) AndAlso oAdr.Count > 0)
  End Sub

  ' Selection from-to, sorted by code descending: the list prints those addresses in that order.
  <Fact>
  Public Sub Auswahl_VonBisAbsteigend()
    Dim sAusgabe As String = Path.GetTempFileName()
    Environment.SetEnvironmentVariable("LISTLABEL_OUTPUT", sAusgabe)
    Dim sErste As String = Anlegen("Erste KG"), sZweite As String = Anlegen("Zweite KG")
    Oeffnen(sErste)
    _dialogName = "frmExport"
    _dialog = Sub(f)
                Ctl(Of RadioButton)("optFromTo", f).Checked = True
                Ctl(Of TextBox)("txtAdressFrom", f).Text = _kuerzel
                Ctl(Of TextBox)("txtAdressTo", f).Text = _kuerzel & "Z"
                Ctl(Of ComboBox)("cboSortOrder", f).SelectedIndex = 1
                Ctl(Of Button)("btnStart", f).PerformClick()
              End Sub
    Ctl(Of Button)("btnPrint").PerformClick()
    Assert.Empty(_meldungen)
    Dim aKuerzel = File.ReadAllLines(sAusgabe).SelectMany(Function(z) z.Split(";"c)).Select(Function(t) t.Trim).Where(Function(t) t.StartsWith("Adress_Kuerzel=")).ToList()
    Assert.Equal({"Adress_Kuerzel=" & sZweite, "Adress_Kuerzel=" & sErste}, aKuerzel)
    File.Delete(sAusgabe)
  End Sub

  ' A file in the own semicolon format becomes an address with code, place, contacts and those
  ' master data.
  <Fact>
  Public Sub ImportAusDatei()
    Oeffnen(Anlegen("Datei KG"))
    Dim sDatei As String = Path.Combine(Path.GetTempPath(), _kuerzel & ".txt")
    File.WriteAllText(sDatei, "ADRESSKUERZEL;ANREDE;VORNAME;NAME" & vbCrLf & ";Herr;Kai;" & _kuerzel & "Datei;;Dateiweg 7;D;79100;Freiburg;0761 1;0761 2;kai@example.org;;;;" & _kuerzel & " Hallo;" & _kuerzel & ";;;;;" & _kuerzel & ";" & vbCrLf)
    Dateiauswahl(sDatei)
    Menue("mnuToolsImportFromFile")
    File.Delete(sDatei)
    Assert.Contains("1 von 1 Adressen erfolgreich", String.Join("|", _meldungen))
    Dim oAdr As New Adressen(_srv)
    Assert.True(oAdr.Find(_kuerzel & "DATEI1", Adressen.enuAddressRange.AdrNrGes))
    Assert.Equal({"Kai", "Dateiweg 7", "79100", "0761 2"}, {oAdr(0).Vorname, oAdr(0).Strasse, oAdr(0).Ort(0).PLZ, oAdr(0).Kontakte(1).Kontakt})
    Assert.Equal({"Herr", _kuerzel & " Hallo", _kuerzel, _kuerzel}, {oAdr(0).Anrede(0).Anrede, oAdr(0).Briefanrede(0).BriefAnrede, oAdr(0).Selekt1(0).Selekt, oAdr(0).Bank(0).Bank})
  End Sub

  ' A vCard becomes an address with name, street, place and its mail as main contact 3.
  <Fact>
  Public Sub ImportVCard()
    Oeffnen(Anlegen("Karte KG"))
    Dim sDatei As String = Path.Combine(Path.GetTempPath(), _kuerzel & ".vcf")
    File.WriteAllText(sDatei, String.Join(vbCrLf, "BEGIN:VCARD", "VERSION:2.1", "N:" & _kuerzel & "Karte;Vera", "TEL;WORK;VOICE:0761 55",
                                           "EMAIL;PREF;INTERNET:vera@example.org", "ADR;WORK:;;Kartenweg 9;Freiburg;;79100;Deutschland", "END:VCARD", ""))
    Dateiauswahl(sDatei)
    Menue("mnuToolsImportFromVCard")
    File.Delete(sDatei)
    Dim oAdr As New Adressen(_srv)
    Assert.True(oAdr.Find(_kuerzel & "KARTE1", Adressen.enuAddressRange.AdrNrGes))
    Assert.Equal({"Vera", "Kartenweg 9", "D", "Freiburg"}, {oAdr(0).Vorname, oAdr(0).Strasse, oAdr(0).Ort(0).Land, oAdr(0).Ort(0).Ort})
    Assert.Equal("vera@example.org", oAdr(0).Kontakt3(0).Kontakt)
    oAdr.Delete(0)
    File.WriteAllText(sDatei, String.Join(vbCrLf, "BEGIN:VCARD", "VERSION:2.1", "N:" & _kuerzel & "Kurz;Kai", "ADR;WORK:;;Kurzweg 1;Freiburg", "END:VCARD", ""))
    Dateiauswahl(sDatei)
    Menue("mnuToolsImportFromVCard")
    File.Delete(sDatei)
    Assert.True(oAdr.Find(_kuerzel & "KURZ1", Adressen.enuAddressRange.AdrNrGes))
    Assert.Equal("Kurzweg 1", oAdr(0).Strasse)
  End Sub

End Class
