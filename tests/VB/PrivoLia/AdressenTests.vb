Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.privoLia
Imports ALVEDOR.Basics.bnNETGrdSrv
Imports ALVEDOR.Basics.bnNETXMLSrv
Imports C1.Win.C1FlexGrid
Imports Xunit

' Finding, showing, saving, deleting and copying addresses and the takeover in the running address
' management: clsPrivoLia opens the main window as its host does (Xvfb display, shared MariaDB
' server, bnwin/ as AppPath); the tests work its controls and answer its message boxes.
<Collection("bnNETBasis")>
Public Class AdressenTests
  Implements IDisposable

  Private ReadOnly _srv As New clsNETAdrSrv
  Private ReadOnly _kuerzel As String = "J" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper
  Private WithEvents _privoLia As New clsPrivoLia
  Private WithEvents _tmrMeldungen As New Timer With {.Interval = 100}
  Private ReadOnly _meldungen As New List(Of String)
  Private _antwort As DialogResult = DialogResult.Yes
  Private _form As Form
  Private _uebernommen As String = ""
  Private _geschlossen As Boolean
  Private _okKlicken As Boolean
  Private _anlegenKlicken As Boolean

  Public Sub New()
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    _srv.Init(AppPath, "1" & vbTab & "test", False, False)
    PrivoLiaStarten(_privoLia)
    _tmrMeldungen.Start()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Try
      Schliessen()
    Finally
      _tmrMeldungen.Stop()
      Dim oAlt As New Adressen(_srv)
      oAlt.FindLike(_kuerzel, Adressen.enuAddressRange.All)
      For i As Integer = oAlt.Count - 1 To 0 Step -1
        oAlt.Delete(i)
      Next
    End Try
  End Sub

  ' Closes the window as the host does and waits until it is gone.
  Private Sub Schliessen()
    _privoLia.SchliesseProgramm()
    If _form IsNot Nothing Then Warten(Function() If(Application.OpenForms.Cast(Of Form).Contains(_form), Nothing, _form))
  End Sub

  ' Stores a prospect as the form does; gives its AdrNrGes.
  Private Function Anlegen(ByVal sZusatz As String, ByVal sName As String, Optional ByVal sVorname As String = "") As String
    Dim oNeu As New Adressen(_srv)
    oNeu.NewAdresse()
    oNeu(0).AdrNrA = _kuerzel & sZusatz
    oNeu(0).Name = sName
    oNeu(0).Vorname = sVorname
    oNeu(0).AdressArt = clsEnum.enuAdressArt.Interessent
    oNeu(0).DebitKreditNr = 0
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
    Ctl(Of TextBox)("txtSuche").Text = sText
    Ctl(Of Button)("btnSuche").PerformClick()
    Warten(Function() If(Sucht(), Nothing, _form))
    Return Grid.Rows.Count - 1
  End Function

  ' A member of the window the designer makes (components, menus, workers).
  Private Function Feld(ByVal sName As String) As Object
    Return _form.GetType.GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_form)
  End Function

  ' True while one of the window's background searches runs.
  Private Function Sucht() As Boolean
    For Each sName In {"bgwAdressGet", "bgwSearchTextRech", "bgwSpecialSearch"}
      Dim oBgw As System.ComponentModel.BackgroundWorker = Feld(sName)
      If oBgw IsNot Nothing AndAlso oBgw.IsBusy Then Return True
    Next
    Return False
  End Function

  ' Answers each message box the program shows with _antwort and keeps its text.
  ' With _okKlicken it also presses OK in the modal takeover window once its list is filled;
  ' with _anlegenKlicken it first stores the new address shown there.
  Private Sub _tmrMeldungen_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _tmrMeldungen.Tick
    Dim oFrm As Form = Application.OpenForms("frmPrivoLia")
    If _anlegenKlicken AndAlso oFrm IsNot Nothing AndAlso oFrm.Controls.Find("txtName", True)(0).Text <> "" Then
      _anlegenKlicken = False
      CType(oFrm.Controls.Find("btnSave", True)(0), Button).PerformClick()
    End If
    If _okKlicken AndAlso oFrm IsNot Nothing AndAlso CType(oFrm.Controls.Find("C1fgAdressen", True)(0), C1FlexGrid).Rows.Count > 1 Then
      _okKlicken = False
      CType(oFrm.Controls.Find("btnOk", True)(0), Button).PerformClick()
    End If
    For Each oForm As Form In Application.OpenForms
      Dim fText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
      If fText IsNot Nothing AndAlso oForm.Visible Then
        _meldungen.Add(CStr(fText.GetValue(oForm)))
        oForm.DialogResult = _antwort
        Exit For
      End If
    Next
  End Sub

  Private Sub _privoLia_AdrClosed() Handles _privoLia.AdrClosed
    _geschlossen = True
  End Sub

  Private Sub _privoLia_AdrÜbernahme(ByVal sAdrNrGes As String) Handles _privoLia.AdrÜbernahme
    _uebernommen = sAdrNrGes
  End Sub

  ' The code search finds "MUELLER" typed as "MÜLLER"; the full-text search finds an address stored
  ' a moment ago by two of its words.
  <Fact>
  Public Sub SchnellsucheKuerzelUndVolltext()
    Dim sAdrNrGes As String = Anlegen("MUELLER", "Müller Bau GmbH", "Jörg")
    Oeffnen()
    Assert.Equal(1, Suchen(_kuerzel & "MÜLLER", True))
    Assert.Equal(sAdrNrGes, Zelle(1, "AdrNrGes"))
    Assert.Equal(1, Suchen("JÖRG " & _kuerzel, False))
    Assert.Equal("Müller Bau GmbH", Ctl(Of TextBox)("txtName").Text)
  End Sub

  ' OK raises AdrÜbernahme with the shown address and stamps its last access.
  <Fact>
  Public Sub UebernahmeMitOk()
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

  ' Demo mode (the licence stand-in refuses): with five addresses stored, a sixth is refused. Its
  ' code loses a "#" also when the text before it needed no cleaning.
  <Fact>
  Public Sub Demo_SechsteAdresseAbgelehnt()
    Dim oAlle As New Adressen(_srv)
    oAlle.FindLike("%", Adressen.enuAddressRange.All)
    For i As Integer = oAlle.Count To 4
      Anlegen("D" & i.ToString, "Demo")
    Next
    Oeffnen()
    Ctl(Of Button)("btnNew").PerformClick()
    Ctl(Of TextBox)("txtAdrNrA").Text = _kuerzel & "SECHS"
    Ctl(Of TextBox)("txtAdrNrA").Text = _kuerzel & "SECHS#"
    Assert.Equal(_kuerzel & "SECHS", Ctl(Of TextBox)("txtAdrNrA").Text)
    Ctl(Of TextBox)("txtName").Text = "Sechste GmbH"
    Ctl(Of Button)("btnSave").PerformClick()
    Assert.Contains("Das Anlegen von mehr als 5 Adressen ist in der Demoversion nicht möglich!", _meldungen)
    Assert.False(New Adressen(_srv).Find(_kuerzel & "SECHS1", Adressen.enuAddressRange.AdrNrGes))
  End Sub

  ' A changed address is offered for saving before the next search; Yes stores it and keeps when it
  ' was captured.
  <Fact>
  Public Sub AenderungVorSucheGespeichert()
    Dim sAdrNrGes As String = Anlegen("C", "Alt GmbH")
    Dim oAdr As New Adressen(_srv)
    oAdr.Find(sAdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    oAdr(0).DatumErfasst = "01.02.2024 10:30:00"
    oAdr.Update(oAdr(0), Adressen.enuAddressSave.Normal, False)
    Oeffnen(sAdrNrGes)
    Ctl(Of TextBox)("txtName").Text = "Neu GmbH"
    Assert.True(Ctl(Of Button)("btnSave").Enabled)
    Suchen(sAdrNrGes, True)
    Assert.Contains("Die aktuelle Adresse wurde geändert!" & vbCrLf & "Sollen die Änderungen jetzt gespeichert werden?", _meldungen)
    oAdr.Find(sAdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal("Neu GmbH", oAdr(0).Name)
    Assert.Equal("ADMIN", oAdr(0).UserÄnderung)
    Assert.Equal(#2/1/2024 10:30:00 AM#, CDate(oAdr(0).DatumErfasst))
  End Sub

  ' Delete after the question removes the address from the database and the list; the emptied window
  ' still closes for the host (SchliesseProgramm, AdrClosed).
  <Fact>
  Public Sub AdresseLoeschen()
    Dim sAdrNrGes As String = Anlegen("L", "Weg GmbH")
    Oeffnen(sAdrNrGes)
    Ctl(Of Button)("btnDel").PerformClick()
    Assert.Contains("Möchten Sie die Adresse '" & sAdrNrGes & "' wirklich löschen?", _meldungen)
    Assert.False(New Adressen(_srv).Find(sAdrNrGes, Adressen.enuAddressRange.AdrNrGes))
    Assert.Equal(1, Grid.Rows.Count)
    _privoLia.SchliesseProgramm()
    Assert.True(_geschlossen)
    Assert.Equal(1, _meldungen.Count)
  End Sub

  ' Deleting the first row of a list sorted by code from Z to A, when it holds the address loaded
  ' last, shows the address that then stands in that row.
  <Fact>
  Public Sub LoeschenInAbsteigendSortierterListe()
    Dim aAdressen = {Anlegen("A", "Erste"), Anlegen("B", "Zweite"), Anlegen("C", "Dritte")}
    Oeffnen(String.Join(",", aAdressen))
    Warten(Function() If(Grid.Rows.Count > 3, _form, Nothing))
    Grid.Sort(SortFlags.Descending, Grid.Cols("AdrNrGes").Index)
    Grid.Row = 1
    Assert.Equal("Dritte", Ctl(Of TextBox)("txtName").Text)
    Ctl(Of Button)("btnDel").PerformClick()
    Assert.Equal({1, 3}, {Grid.Row, Grid.Rows.Count})
    Assert.Equal("Zweite", Ctl(Of TextBox)("txtName").Text)
  End Sub

  ' A copy that is not to be linked waits in the form as a new address with the original's data.
  <Fact>
  Public Sub AdresseKopieren()
    Dim sAdrNrGes As String = Anlegen("K", "Vorlage AG", "Eva")
    Oeffnen(sAdrNrGes)
    _antwort = DialogResult.No
    Ctl(Of Button)("btnCopy").PerformClick()
    Assert.Contains("Soll die kopierte Adresse mit der Adresse '" & sAdrNrGes & "' verknüpft werden?", _meldungen)
    Assert.Equal("&Anlegen", Ctl(Of Button)("btnSave").Text)
    Assert.Equal("Vorlage AG", Ctl(Of TextBox)("txtName").Text)
    Assert.Equal("", Ctl(Of TextBox)("txtAdrNrN").Text)
  End Sub

  ' "next" shows the address that follows in code order and adds it to the list.
  <Fact>
  Public Sub BlaetternZurNaechstenAdresse()
    Dim sErste As String = Anlegen("A", "Erste")
    Dim sZweite As String = Anlegen("B", "Zweite")
    Oeffnen(sErste)
    Ctl(Of Button)("btnMoveNext").PerformClick()
    Assert.Equal("Zweite", Ctl(Of TextBox)("txtName").Text)
    Assert.Equal(sZweite, Zelle(Grid.Row, "AdrNrGes"))
  End Sub

  ' The special search finds addresses by the fields filled in as an example (the search form offers
  ' "no department" before the company's departments, so there is one).
  <Fact>
  Public Sub Spezialsuche()
    Dim sAdrNrGes As String = Anlegen("S", "Spezial " & _kuerzel)
    Dim nAbteilung As Integer = 900000 + New Random().Next(99999)
    BasicsTests.Ausführen("INSERT INTO Abteilungen (AbteilungsNr, Bezeichnung) VALUES (?, ?)", nAbteilung, _kuerzel)
    Oeffnen()
    BasicsTests.Ausführen("DELETE FROM Abteilungen WHERE AbteilungsNr = ?", nAbteilung)
    Ctl(Of Button)("btnSearchSpecial").PerformClick()
    Ctl(Of TextBox)("txtName").Text = "Spezial " & _kuerzel
    Ctl(Of Button)("btnSearchStart").PerformClick()
    Warten(Function() If(Sucht(), Nothing, _form))
    Assert.Equal(2, Grid.Rows.Count)
    Assert.Equal(sAdrNrGes, Zelle(1, "AdrNrGes"))
  End Sub

  ' A customer number another customer has is refused when the question is answered No.
  <Fact>
  Public Sub DoppelteDebitorennummer()
    Dim nNr As Integer = New Random().Next(100000000, 999999999)
    Dim oAdr As New Adressen(_srv)
    For Each sZusatz In {"X", "Y"}
      oAdr.Find(Anlegen(sZusatz, "Kunde " & sZusatz), Adressen.enuAddressRange.AdrNrGes)
      oAdr(0).AdressArt = clsEnum.enuAdressArt.Kunde
      oAdr(0).DebitKreditNr = If(sZusatz = "X", nNr, 0)
      oAdr.Update(oAdr(0), Adressen.enuAddressSave.Normal, False)
    Next
    Oeffnen(oAdr(0).AdrNrGes)
    _antwort = DialogResult.No
    Ctl(Of TextBox)("txtDebitKreditNr").Text = nNr.ToString
    Ctl(Of Button)("btnSave").PerformClick()
    Assert.Contains("Die Debitorennummer '" & nNr.ToString & "' ist bereits vergeben!" & vbNewLine & "Soll sie als diverse Debitorennummer erneut vergeben werden?", _meldungen)
    oAdr.Find(oAdr(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal(0, oAdr(0).DebitKreditNr)
  End Sub

  ' A user with an address wildcard sees only the addresses that fit it, and no browse buttons.
  <Fact>
  Public Sub EinschraenkungDurchBenutzer()
    Dim sBenutzer As String = "U" & _kuerzel
    Dim sErlaubt As String = Anlegen("A", "Erlaubt")
    Anlegen("B", "Verborgen")
    BasicsTests.Ausführen("INSERT INTO benRechte (Anmeldekuerzel, Programmteil, Recht) VALUES (?, 160, 30)", sBenutzer)
    BasicsTests.Ausführen("INSERT INTO benWildcards (Anmeldekuerzel, Art, Wildcard) VALUES (?, 'Adresse', ?)", sBenutzer, _kuerzel & "A*")
    Try
      PrivoLiaStarten(_privoLia, sBenutzer)
      Oeffnen()
      Assert.Equal(1, Suchen(_kuerzel, True))
      Assert.Equal(sErlaubt, Zelle(1, "AdrNrGes"))
      Assert.False(Ctl(Of Button)("btnMoveNext").Visible)
    Finally
      BasicsTests.Ausführen("DELETE FROM benRechte WHERE Anmeldekuerzel = ?", sBenutzer)
      BasicsTests.Ausführen("DELETE FROM benWildcards WHERE Anmeldekuerzel = ?", sBenutzer)
    End Try
  End Sub

  ' AdressUebernahme shows the window modally and returns the address taken over with OK, not by
  ' event.
  <Fact>
  Public Sub AdressUebernahmeGibtAdresse()
    Dim sAdrNrGes As String = Anlegen("M", "Modal GmbH")
    _okKlicken = True
    Dim oAdresse As Adresse = _privoLia.AdressUebernahme(sAdrNrGes)
    Assert.Equal(sAdrNrGes, oAdresse.AdrNrGes)
    Assert.Equal("", _uebernommen)
  End Sub

  ' AdressUebernahmeNeuanlage opens the host's address as a new one; once stored, OK returns it.
  <Fact>
  Public Sub UebernahmeNeuanlageGibtGespeicherteAdresse()
    _anlegenKlicken = True
    _okKlicken = True
    Dim oAdresse As Adresse = _privoLia.AdressUebernahmeNeuanlage(New Adresse With {.AdrNrA = _kuerzel & "U", .Name = "Neu vom Host"})
    Assert.Equal(_kuerzel & "U1", oAdresse.AdrNrGes)
    Assert.True(New Adressen(_srv).Find(_kuerzel & "U1", Adressen.enuAddressRange.AdrNrGes))
  End Sub

  ' With the duplicate check switched on in the options, a new address with the place, street and
  ' name of a stored one is named as a duplicate; No leaves it unstored.
  <Fact>
  Public Sub DoublettenpruefungBeiNeuanlage()
    Dim oGrd As New clsBnNETGrdSrv
    oGrd.init(AppPath, "1" & vbTab & "test", False, "")
    Dim sDoubChk As String = oGrd.Lesen("ADRESSDoubChk")
    oGrd.Schreiben("ADRESSDoubChk", enumFeldtyp.As_String, "1")
    Try
      Oeffnen()
      Dim sPlz As String = New Random().Next(10000, 99999).ToString
      _antwort = DialogResult.No
      For Each sZusatz In {"A", "B"}
        Ctl(Of Button)("btnNew").PerformClick()
        Ctl(Of TextBox)("txtAdrNrA").Text = _kuerzel & sZusatz
        Ctl(Of TextBox)("txtName").Text = "Doppel GmbH"
        Ctl(Of TextBox)("txtStrassePostfach").Text = "Ringstr. 4"
        Ctl(Of ComboBox)("cboPlz").Text = sPlz
        Ctl(Of ComboBox)("cboOrt").Text = "Ort " & _kuerzel
        Ctl(Of Button)("btnSave").PerformClick()
      Next
    Finally
      oGrd.Schreiben("ADRESSDoubChk", enumFeldtyp.As_String, sDoubChk)
    End Try
    Assert.Equal("Die Adresse ist bereits als '" & _kuerzel & "A1' angelegt." & vbNewLine & "Soll diese Adresse trotzdem noch einmal neu angelegt werden?", Assert.Single(_meldungen))
    Assert.False(New Adressen(_srv).Find(_kuerzel & "B1", Adressen.enuAddressRange.AdrNrGes))
  End Sub

  ' An address locked with mark 2 cannot be taken over (OK stays disabled).
  <Fact>
  Public Sub GesperrteAdresseNichtUebernommen()
    Dim oAdr As New Adressen(_srv)
    oAdr.Find(Anlegen("G", "Gesperrt"), Adressen.enuAddressRange.AdrNrGes)
    oAdr(0).SperrVermerk = enuSperrvermerk.Gesperrt
    oAdr.Update(oAdr(0), Adressen.enuAddressSave.Normal, False)
    Oeffnen(oAdr(0).AdrNrGes, True)
    Assert.False(Ctl(Of Button)("btnOk").Enabled)
    Ctl(Of Button)("btnOk").PerformClick()
    Assert.Equal("", _uebernommen)
  End Sub

  ' The host's adressVerwaltungNeuanlage opens the window with its address as a new one.
  <Fact>
  Public Sub NeuanlageDurchHost()
    Assert.True(_privoLia.adressVerwaltungNeuanlage(False, New Adresse With {.AdrNrA = _kuerzel & "N", .Name = "Vom Host"}))
    _form = Warten(Function() Application.OpenForms("frmPrivoLia"))
    Warten(Function() If(Ctl(Of TextBox)("txtName").Text = "Vom Host", _form, Nothing))
    Assert.Equal("&Anlegen", Ctl(Of Button)("btnSave").Text)
  End Sub

  ' A column switched off in the list's column menu stays off when the window opens again.
  <Fact>
  Public Sub SpaltenauswahlBleibt()
    Oeffnen()
    CType(Feld("mnuPopUpAddressZusatz"), ToolStripMenuItem).PerformClick()
    Assert.False(Grid.Cols("Zusatz").Visible)
    Schliessen()
    Oeffnen()
    Try
      Assert.False(Grid.Cols("Zusatz").Visible)
    Finally
      CType(Feld("mnuPopUpAddressZusatz"), ToolStripMenuItem).PerformClick()
    End Try
  End Sub

  ' An address whose unpaid invoices pass its credit limit shows the limit in red; the info board,
  ' switched on in the base data, shows the address's open items.
  <Fact>
  Public Sub KreditlimitUndInfoboard()
    Dim oAdr As New Adressen(_srv)
    oAdr.Find(Anlegen("R", "Schuldner"), Adressen.enuAddressRange.AdrNrGes)
    oAdr(0).KreditLimit = 1000
    oAdr.Update(oAdr(0), Adressen.enuAddressSave.Normal, False)
    BasicsTests.Ausführen("INSERT INTO Rechnung (RechNr, AdrKuerz, ZahlungStatus, BruttoWert, RestBetrag, ZahlBetr, ErstDat) VALUES (?, ?, 0, 2000, 0, 0, ?)", _kuerzel, oAdr(0).AdrNrGes, Today)
    Dim oGrd As New clsBnNETGrdSrv
    oGrd.init(AppPath, "1" & vbTab & "test", False, "")
    Dim sInfoBoard As String = oGrd.Lesen("AdrInfoBoard")
    oGrd.Schreiben("AdrInfoBoard", enumFeldtyp.EigeneFelder, "1")
    Try
      Oeffnen(oAdr(0).AdrNrGes)
      Assert.Equal(Drawing.Color.Red, Ctl(Of TextBox)("txtKreditLimit").BackColor)
      Assert.StartsWith("Offene Rechnungen: 0 (0,00)", Ctl(Of Control)("AdressInfoBoard1").Controls(0).Text)
      Assert.Empty(_meldungen)
    Finally
      oGrd.Schreiben("AdrInfoBoard", enumFeldtyp.EigeneFelder, sInfoBoard)
      BasicsTests.Ausführen("DELETE FROM Rechnung WHERE RechNr = ?", _kuerzel)
    End Try
  End Sub

End Class
