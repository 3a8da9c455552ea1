Imports System.IO
Imports System.Windows.Forms
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.privoLia
Imports C1.Win.C1FlexGrid
Imports Xunit

' Contacts, contact persons, conditions, bank, master data and links in the running address
' management: clsPrivoLia opens the main window on an address the address server stored (Xvfb
' display, shared MariaDB server, bnwin/ as AppPath); each test works through the window's
' controls and clsAdress and reads the tables back.
Public Class AdressDetailsTests
  Implements IDisposable

  ''' <summary>
  ''' The address server used both for writing test data and for reading results back. The
  ''' constructor initialises it with the test login.
  ''' </summary>
  Private ReadOnly _srv As New clsNETAdrSrv
  Private ReadOnly _adr As New Adressen(_srv)
  ''' <summary>
  ''' Starts the address management's main window in Oeffnen; Dispose closes the program through it.
  ''' </summary>
  Private ReadOnly _host As New clsPrivoLia
  ''' <summary>
  ''' Stays Nothing in tests that never open the window, which Dispose checks.
  ''' </summary>
  Private _frm As frmPrivoLia

  Public Sub New()
    ' German culture lets inputs such as "3,50", "12,50" and "1,5" be read as decimal numbers.
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    _srv.Init(AppPath, "1" & vbTab & "test", False, False)
    _adr.NewAdresse()
    ' "J" plus seven upper-case hex digits from a new GUID gives each test instance its own
    ' address. The tests also derive user, salutation and distributor names from it.
    _adr(0).AdrNrA = "J" & Guid.NewGuid().ToString("N").Substring(0, 7).ToUpper
    _adr(0).Name = "Dreizehn GmbH"
    _adr(0).DebitKreditNr = 0
    _adr(0).Kontakte.NewKontakt(0)
    With _adr(0).Kontakte(0)
      .Name = "Telefon" : .Kontakt = "0711 123" : .KontaktArt = Kontakt.enuKontaktArt.Telefon : .KontaktID = -4711
    End With
    ' Saved through a second Adressen instance. Later code reads _adr(0).AdrNrGes, so the save is
    ' expected to fill it on this object.
    Assert.True(New Adressen(_srv).Save(_adr(0), Adressen.enuAddressSave.Medium, True))
  End Sub

  ' Opens the main window on the test address.
  Private Function Oeffnen(Optional ByVal sBenutzer As String = "ADMIN") As frmPrivoLia
    PrivoLiaStarten(_host, sBenutzer)
    _host.AdressVerwaltung(False, _adr(0).AdrNrGes)
    ' OpenForms returns Nothing until the window exists, so Warten polls until it appears.
    _frm = CType(Warten(Function() Application.OpenForms("frmPrivoLia")), frmPrivoLia)
    ' The window is ready only once events are enabled and an address is active (index 0 or more).
    ' Warten throws TimeoutException after 30 seconds otherwise.
    Warten(Function() If(_frm.bNoEvents OrElse _frm.oClsAdress.nActiveAddressIndex < 0, Nothing, _frm))
    Return _frm
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Clears the change flag so closing the program does not run into changes a test left unsaved.
    If _frm IsNot Nothing Then _frm.oClsAdress.AddressChanged = False
    _host.SchliesseProgramm()
    ' Processes the messages that closing the windows posted.
    Application.DoEvents()
    Dim oAlt As New Adressen(_srv)
    ' The address is deleted only if it is still found.
    If oAlt.Find(_adr(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes) Then oAlt.Delete(0)
  End Sub

  ' Answers the next dialog that opens (message box or form) by the given action once it is shown.
  Private Shared Sub Antworten(ByVal fAktion As Action(Of Form))
    ' Must be called before the step that opens the dialog, because that step blocks until the
    ' dialog closes. The Windows Forms timer ticks inside the dialog's own message loop every 200
    ' ms and acts there.
    Dim oTimer As New Timer With {.Interval = 200}
    AddHandler oTimer.Tick, Sub()
                              ' Modal forms and forms without a name are both taken, which lets
                              ' message boxes be answered too. The last one opened wins.
                              Dim oDlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal OrElse f.Name = "")
                              If oDlg Is Nothing Then Return
                              ' Stopped before acting, so each call answers exactly one dialog.
                              ' Answering a further dialog needs another Antworten call, which is
                              ' why the tests nest them.
                              oTimer.Stop()
                              fAktion(oDlg)
                            End Sub
    oTimer.Start()
  End Sub

  ' Presses the cell button of a grid cell as a click on it does.
  Private Shared Sub Knopf(ByVal g As C1FlexGrid, ByVal nRow As Integer, ByVal sCol As String)
    g.Select(nRow, g.Cols(sCol).Index)
    ' Reads the grid's private CellButtonClick delegate by reflection and invokes it as a click
    ' would. If no handler is attached, the field is Nothing and the call fails.
    Dim d = CType(GetType(C1FlexGrid).GetField("CellButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(g), [Delegate])
    d.DynamicInvoke(g, New RowColEventArgs(nRow, g.Cols(sCol).Index))
  End Sub

  ' Raises a control's event as mouse or focus do (Click, Enter).
  Private Shared Sub Klicken(ByVal c As Control, Optional ByVal sEreignis As String = "Click")
    ' Calls the protected On method of the named event, for example OnEnter for "Enter", so the
    ' event's handlers run.
    GetType(Control).GetMethod("On" & sEreignis, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
  End Sub

  Private Shared Function Feld(Of T As Control)(ByVal f As Form, ByVal sName As String) As T
    ' Searches all nested controls and takes the first match; with no match, indexing throws.
    Return CType(f.Controls.Find(sName, True)(0), T)
  End Function

  ' Adds contacts with the pop-up "Neu" (after the empty entry row) and saves the address.
  Private Shared Sub NeueKontakteSpeichern(ByVal frm As frmPrivoLia, ByVal ParamArray aKontakte As String())
    With frm.C1fgKontakte
      For Each sKontakt In aKontakte
        ' Each "Neu" adds a row at the end, after the empty entry row. FinishEditing ends the edit
        ' it starts before the text is written into that last row.
        frm.mnuPopUpKontakteNew.PerformClick()
        .FinishEditing()
        .SetData(.Rows.Count - 1, .Cols("Kontakt").Index, sKontakt)
      Next
    End With
    ' The change flag is set by hand because SetData does not go through the window's input path;
    ' AddressSave must succeed.
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
  End Sub

  <Fact>
  Public Sub KontaktImGridAnlegenUndLoeschen()
    Dim frm = Oeffnen()
    With frm.C1fgKontakte
      ' Row 1 holds the saved phone contact and row 2 is the empty entry row that receives the new
      ' contact.
      .SetData(2, .Cols("KontaktArt").Index, CInt(Kontakt.enuKontaktArt.Telefon))
      .SetData(2, .Cols("Name").Index, "Zentrale")
      .SetData(2, .Cols("Kontakt").Index, "+49 711 4711")
    End With
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oK As New Kontakte(_srv)
    oK.Find(_adr(0).AdrNrGes)
    ' Stored as the second contact, with the leading + written as 00.
    Assert.Equal("0049 711 4711", oK(1).Kontakt)
    Antworten(Sub(dlg) dlg.DialogResult = DialogResult.Yes)
    frm.C1fgKontakte.Row = 1
    ' Deletes grid row 1, the original phone contact, after Yes to the confirmation. Only the new
    ' contact may remain.
    frm.oClsAdress.KontaktDel()
    oK.Find(_adr(0).AdrNrGes)
    Assert.Equal("Zentrale", oK(0).Name)
    Assert.Equal(1, oK.Count)
  End Sub


  ' Rows added after the empty entry row carry an Index one above their place in Kontakte: of
  ' three contacts added with the pop-up "Neu" and saved, deleting the mail contact deletes that one.
  <Fact>
  Public Sub NeueKontakteNachLeerzeileLoeschen()
    Dim frm = Oeffnen()
    NeueKontakteSpeichern(frm, "0711 5", "info@dreizehn.de", "www.dreizehn.de")
    With frm.C1fgKontakte
      Antworten(Sub(dlg) dlg.DialogResult = DialogResult.Yes)
      ' Rows 3 to 5 hold the three new contacts, so Rows.Count − 2 (6 − 2 = 4) is the middle one,
      ' the mail contact.
      .Row = .Rows.Count - 2
      frm.oClsAdress.KontaktDel()
    End With
    Dim oK As New Kontakte(_srv)
    oK.Find(_adr(0).AdrNrGes)
    Assert.Equal({"0711 123", "0711 5", "www.dreizehn.de"}, Enumerable.Range(0, oK.Count).Select(Function(i) oK(i).Kontakt))
  End Sub

  <Fact>
  Public Sub RabattgruppeAusRabTabWirdNachlass()
    KostenartenAnlegen()
    Dim frm = Oeffnen()
    frm.tabDetails.SelectedTab = frm.tabDetailsPgZahlungsVereinbarungen
    frm.tabZahlungsKonditionen.SelectedTab = frm.tabZahlungsKonditionenPgNachlässe
    Antworten(Sub(dlg)
                Dim g = CType(dlg.Controls.Find("C1fgRabattGruppen", True)(0), C1FlexGrid)
                ' Selects the row whose first column is the discount group written by
                ' KostenartenAnlegen, then confirms.
                g.Rows(g.FindRow("J13KA01", 1, 0, False)).Selected = True
                CType(dlg.Controls.Find("btnOK", True)(0), Button).PerformClick()
              End Sub)
    frm.C1fgNachlässe.Row = 1
    ' The chosen group is split into catalogue J13K and group A01, and its description is filled
    ' in.
    frm.oClsAdress.RabattGruppeGet()
    With frm.C1fgNachlässe
      Assert.Equal("J13K", .GetData(1, .Cols("Katalog").Index))
      Assert.Equal("A01", .GetData(1, .Cols("RabattGruppe").Index))
      Assert.Equal("Dreizehn Gruppe A", .GetData(1, .Cols("Bezeichnung").Index))
      ' German decimal text that must be stored as 3.5.
      .SetData(1, .Cols("KundenNachlass").Index, "3,50")
    End With
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oRab As New Rabatte(_srv)
    oRab.Find(_adr(0).AdrNrGes)
    Assert.Equal(3.5, oRab(0).Rabatt)
  End Sub

  <Fact>
  Public Sub KontaktartWaehlenUndBemerkungBearbeiten()
    Dim frm = Oeffnen()
    ' Opens the contact-type window for the entry row. It is not modal, so it is read from
    ' OpenForms at once.
    Knopf(frm.C1fgKontakte, 2, "KontaktArt")
    Dim oArt = CType(Application.OpenForms("frmKontaktArt"), frmKontaktArt)
    ' The grid row index equals the enumeration value. Clicking the grid picks that type and must
    ' close the window (checked at the end).
    oArt.C1fgKontaktArt.Row = Kontakt.enuKontaktArt.E_Mail
    Klicken(oArt.C1fgKontaktArt)
    ' Answers the comment dialog that the Bemerkung cell button opens next.
    Antworten(Sub(dlg)
                dlg.Controls.OfType(Of TextBox).First.Text = "Buchhaltung"
                dlg.AcceptButton.PerformClick()
              End Sub)
    Knopf(frm.C1fgKontakte, 2, "Bemerkung")
    With frm.C1fgKontakte
      Assert.Equal(CInt(Kontakt.enuKontaktArt.E_Mail), CInt(.GetData(2, .Cols("KontaktArt").Index)))
      ' Picking a type also fills the Name column with the type's name.
      Assert.Equal("E-Mail", .GetData(2, .Cols("Name").Index))
      Assert.Equal("Buchhaltung", .GetData(2, .Cols("Bemerkung").Index))
    End With
    Assert.Null(Application.OpenForms("frmKontaktArt"))
  End Sub

  <Fact>
  Public Sub HauptkontaktWirdGespeichert()
    Dim frm = Oeffnen()
    ' Choosing entry 0 puts the existing phone contact into the main-contact field; after saving,
    ' it must be read back as the address's first main contact.
    frm.C1cboKontakt1.SelectedIndex = 0
    Assert.Equal("0711 123", frm.txtKontakt1.Text)
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oGelesen As New Adressen(_srv)
    oGelesen.Find(_adr(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal("0711 123", oGelesen(0).Kontakt1(0).Kontakt)
  End Sub

  <Fact>
  Public Sub AnrufGehtAnDieTelefonie()
    Dim frm = Oeffnen()
    Dim sLog As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", "Module.log")
    Dim nVorher As Long = If(File.Exists(sLog), New FileInfo(sLog).Length, 0)
    ' The call goes to the telephony module, which is expected to write "Phone(...)" with the
    ' number to the module log.
    frm.oClsAdress.CallAddress("0711 123", clsAdress.enuKontakte.Telefon)
    Assert.Contains("Phone(0711 123)", File.ReadAllText(sLog).Substring(CInt(nVorher)))
  End Sub

  ' Mail and web contacts go to the shell start; with no mail program or browser here the code's
  ' own report is written to the program's log.
  <Fact>
  Public Sub MailUndWebOhneProgrammWerdenProtokolliert()
    Dim frm = Oeffnen()
    Dim sLog As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", "privoLia.log")
    Dim nVorher As Long = If(File.Exists(sLog), New FileInfo(sLog).Length, 0)
    For Each nArt In {clsAdress.enuKontakte.eMail, clsAdress.enuKontakte.Internet}
      Antworten(Sub(m) m.DialogResult = DialogResult.OK)
      frm.oClsAdress.CallAddress(If(nArt = clsAdress.enuKontakte.eMail, "info@dreizehn.de", "www.dreizehn.de"), nArt)
    Next
    Dim sNeu As String = File.ReadAllText(sLog).Substring(CInt(nVorher))
    Assert.Contains("Fehler beim Öffnen des Mailprogramms!", sNeu)
    Assert.Contains("Fehler beim Öffnen des Browsers!", sNeu)
  End Sub

  <Fact>
  Public Sub AnsprechpartnerAnlegenUndKontaktZuweisen()
    Dim frm = Oeffnen()
    frm.tabDetails.SelectedTab = frm.tabDetailsPgAnsprechpartner
    ' The first tile exists before any contact person does and opens the editor. After the save
    ' there are two tiles.
    Dim oKachel = Warten(Function() frm.flpAnsprechpartner.Controls.Cast(Of Control).FirstOrDefault)
    Antworten(Sub(dlg)
                Feld(Of TextBox)(dlg, "txtName").Text = "Berger"
                Feld(Of TextBox)(dlg, "txtMobilGeschäftlich").Text = "0171 999"
                Feld(Of Button)(dlg, "btnSave").PerformClick()
                ' Saving first stores the contact person; closing returns control to Klicken.
                Feld(Of Button)(dlg, "btnClose").PerformClick()
              End Sub)
    Klicken(oKachel)
    Dim oAp As New Ansprechpartnern(_srv)
    Assert.True(oAp.Find(_adr(0).AdrNrGes))
    Assert.Equal("Berger", oAp(0).Nachname)
    Assert.Equal(2, frm.flpAnsprechpartner.Controls.Count)
    With frm.C1fgKontakte
      ' The contact person's mobile number is expected in the address's contact grid, at row 2.
      Assert.Equal("0171 999", .GetData(2, .Cols("Kontakt").Index))
      Antworten(Sub(dlg)
                  Feld(Of C1FlexGrid)(dlg, "C1fgAnsprechpartner").Row = 1
                  Feld(Of Button)(dlg, "btnOk").PerformClick()
                End Sub)
      .Row = 1
      ' Assigns grid row 1, the original phone contact, to the contact person picked in the
      ' chooser's row 1.
      frm.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.PerformClick()
      Assert.Equal(oAp(0).AnsprechpartnerID, CInt(.GetData(1, .Cols("AnsprechpartnerId").Index)))
    End With
    Dim oK As New Kontakte(_srv)
    oK.Find(_adr(0).AdrNrGes)
    ' The stored contact must already carry the contact person's ID, although AddressSave is not
    ' called.
    Assert.Equal(oAp(0).AnsprechpartnerID, Enumerable.Range(0, oK.Count).Select(Function(i) oK(i)).First(Function(k) k.Kontakt = "0711 123").AnsprechpartnerID)
    ' Removes the contact person again.
    oAp.Delete(oAp(0).AnsprechpartnerID)
  End Sub

  ' Rows added after the empty entry row carry an Index one above their place in Kontakte: of two
  ' contacts added with the pop-up "Neu" and saved, the mail assigned to Roth belongs to Roth alone,
  ' also after saving again.
  <Fact>
  Public Sub NeuenKontaktNachLeerzeileZuweisen()
    Dim oAp As New Ansprechpartner(_srv) With {.AdrNrGes = _adr(0).AdrNrGes, .Nachname = "Roth"}
    ' The salutation ID -1 is set before the contact person is stored directly, without the
    ' window. Add returns the new ID.
    oAp.Anrede(0).AnredeID = -1
    Dim nApId As Integer = New Ansprechpartnern(_srv).Add(oAp)
    Dim frm = Oeffnen()
    ' Reads the stored contacts afresh on each call and returns only the texts of those assigned
    ' to the contact person.
    Dim fRoth = Function()
                  Dim oK As New Kontakte(_srv)
                  oK.Find(_adr(0).AdrNrGes)
                  Return Enumerable.Range(0, oK.Count).Where(Function(i) oK(i).AnsprechpartnerID = nApId).Select(Function(i) oK(i).Kontakt).ToArray
                End Function
    NeueKontakteSpeichern(frm, "0711 4455-0", "bau@rothbau.de")
    With frm.C1fgKontakte
      Antworten(Sub(dlg)
                  Feld(Of C1FlexGrid)(dlg, "C1fgAnsprechpartner").Row = 1
                  Feld(Of Button)(dlg, "btnOk").PerformClick()
                End Sub)
      ' The last row is the second new contact, the mail address.
      .Row = .Rows.Count - 1
      frm.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.PerformClick()
    End With
    Assert.Equal({"bau@rothbau.de"}, fRoth())
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
    ' A further save must not hand the assignment to another contact.
    Assert.Equal({"bau@rothbau.de"}, fRoth())
  End Sub

  ' A contact person's business phone, business mail and private mobile show in their fields when
  ' reopened, and changing the phone keeps the other two; the names follow the form. Closing
  ' without a name and answering Yes to saving keeps the form open.
  <Fact>
  Public Sub AnsprechpartnerKontakteZeigenUndAendern()
    Dim frm = Oeffnen()
    frm.tabDetails.SelectedTab = frm.tabDetailsPgAnsprechpartner
    Dim bOffen As Boolean
    Antworten(Sub(dlg)
                Feld(Of TextBox)(dlg, "txtTelefonGeschäftlich").Text = "0711 1"
                ' Yes to saving, OK to the missing name; Mono asks a second time, and Cancel keeps
                ' the form open.
                Antworten(Sub(m)
                            m.DialogResult = DialogResult.Yes
                            Antworten(Sub(w)
                                        w.DialogResult = DialogResult.OK
                                        Antworten(Sub(c) c.DialogResult = DialogResult.Cancel)
                                      End Sub)
                          End Sub)
                Feld(Of Button)(dlg, "btnClose").PerformClick()
                ' Records whether the editor stayed visible after the nameless close and the
                ' answers given to it.
                bOffen = dlg.Visible
                Feld(Of TextBox)(dlg, "txtName").Text = "Eva"
                Feld(Of TextBox)(dlg, "txtMailGeschäftlich").Text = "eva@dreizehn.de"
                Feld(Of TextBox)(dlg, "txtMobilPrivat").Text = "0171 2"
                Feld(Of Button)(dlg, "btnSave").PerformClick()
                Feld(Of Button)(dlg, "btnClose").PerformClick()
              End Sub)
    ' The first tile opens the editor for a new contact person, which the handler above fills in.
    Klicken(Warten(Function() frm.flpAnsprechpartner.Controls.Cast(Of Control).FirstOrDefault))
    Assert.True(bOffen)
    Dim aGezeigt As String() = Nothing
    Antworten(Sub(dlg)
                ' Keeps what the reopened editor shows before the phone is changed.
                aGezeigt = {Feld(Of TextBox)(dlg, "txtTelefonGeschäftlich").Text, Feld(Of TextBox)(dlg, "txtMailGeschäftlich").Text, Feld(Of TextBox)(dlg, "txtMobilPrivat").Text}
                Feld(Of TextBox)(dlg, "txtTelefonGeschäftlich").Text = "0711 9"
                Feld(Of Button)(dlg, "btnSave").PerformClick()
                Feld(Of Button)(dlg, "btnClose").PerformClick()
              End Sub)
    ' Tile 0 now belongs to the contact person saved before.
    Klicken(frm.flpAnsprechpartner.Controls(0))
    Assert.Equal({"0711 1", "eva@dreizehn.de", "0171 2"}, aGezeigt)
    Dim oAp As New Ansprechpartnern(_srv)
    oAp.Find(_adr(0).AdrNrGes)
    Dim oK As Kontakte = oAp(0).Kontakte
    ' Sorted ordinally, so the order of stored contacts does not matter.
    Assert.Equal({"Eva - Mail Geschäftlich=eva@dreizehn.de", "Eva - Mobil Privat=0171 2", "Eva - Telefon Geschäftlich=0711 9"},
                 Enumerable.Range(0, oK.Count).Select(Function(i) oK(i).Name & "=" & oK(i).Kontakt).OrderBy(Function(t) t, StringComparer.Ordinal))
  End Sub

  ' Cost types 1, 2 and 7 of the calculation data (the special-factor server's table), and a
  ' discount group of catalogue J13K in the article database.
  Private Sub KostenartenAnlegen()
    Using con As New ALVEDOR.Basics.bnNETDBConnect.DBConnect, db As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
      ' An empty login is enough here to get the path of the base data.
      con.Init(AppPath, "", False)
      db.OpenDatabase(con.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.GrundDaten), 0)
      For Each n As Integer In {1, 2, 7}
        ' INSERT IGNORE skips rows whose key already exists, so several tests may call this on the
        ' same database.
        db.ExecuteSQL("INSERT IGNORE INTO SonderFaktorKostenarten (KostenArt, Bezeichnung, Material, MaterialFaktor, Lohn) VALUES (?, ?, ?, ?, ?)", n, "Kostenart " & n, "0", 1, 0)
      Next
      db.ExecuteSQL("INSERT IGNORE INTO RabTab (RabGr, RabBesch, RabWert) VALUES (?, ?, ?)", "J13KA01", "Dreizehn Gruppe A", 5)
    End Using
  End Sub

  <Fact>
  Public Sub KonditionenDesHostsMitNichtSkontofaehigenKostenarten()
    KostenartenAnlegen()
    PrivoLiaStarten(_host)
    ' Condition 3 starts with no discount and cost type 7 as not discountable.
    Call New Konditionen(_srv).Update(New Kondition With {.KonditionsNr = 3, .SkontoArt = Konditionen.enuSkontoArt.Nichts, .NichtSkontoFaehigeKostenArten = "7"})
    Dim nGeaendert As Integer = -1
    Dim oNachAbc As Object = Nothing
    ' Records the number the host reports when a condition changes.
    AddHandler _host.KonditionsNrChanged, Sub(n) nGeaendert = n
    Antworten(Sub(dlg)
                Dim g = Feld(Of C1FlexGrid)(dlg, "C1fgZahlungsKonditionen")
                g.Select(4, 1)
                Feld(Of TextBox)(dlg, "txtSkontoPercent").Text = "abc"
                Antworten(Sub(m) m.DialogResult = DialogResult.OK)
                Feld(Of Button)(dlg, "btnSave").PerformClick()
                ' After "abc" was rejected and its message box answered OK, the grid's discount
                ' value is read for the check against 0.
                oNachAbc = g.GetData(4, g.Cols("Skonto").Index)
                Feld(Of TextBox)(dlg, "txtSkontoPercent").Text = "3"
                ' Index 1 must be stored as the "payable on day N of the month" discount type.
                Feld(Of ComboBox)(dlg, "cboSkontoArt").SelectedIndex = 1
                Feld(Of TextBox)(dlg, "txtSkontoTage").Text = "14"
                Feld(Of TextBox)(dlg, "txtNettoTage").Text = "30"
                Antworten(Sub(k)
                            Dim gk = Feld(Of C1FlexGrid)(k, "C1fgNichtSkontoKA")
                            ' Ticks row 2, cost type 2. With 7 already set, the stored list must
                            ' become "2;7".
                            gk.SetData(2, gk.Cols("Selected").Index, True)
                            Feld(Of Button)(k, "btnOK").PerformClick()
                          End Sub)
                Feld(Of Button)(dlg, "btnNichtSkontoKaEdit").PerformClick()
                Feld(Of Button)(dlg, "btnSave").PerformClick()
                Feld(Of Button)(dlg, "btnOK").PerformClick()
              End Sub)
    ' Blocks until the editor closes through the OK clicked in the handler above.
    _host.ShowKonditionen(1)
    Assert.Equal(0.0, CDbl(oNachAbc))
    Assert.Equal(3, nGeaendert)
    Dim oKond As New Konditionen(_srv)
    Assert.True(oKond.Find(3))
    Assert.Equal(3.0, oKond(0).Skonto)
    Assert.Equal(CInt(Konditionen.enuSkontoArt.zahlbarAmNTagDesMonats), oKond(0).SkontoArt)
    Assert.Equal("2;7", oKond(0).NichtSkontoFaehigeKostenArten)
  End Sub

  <Fact>
  Public Sub SonderpreisMitArtikelUndGueltigkeit()
    Dim frm = Oeffnen()
    frm.tabDetails.SelectedTab = frm.tabDetailsPgZahlungsVereinbarungen
    frm.tabZahlungsKonditionen.SelectedTab = frm.tabZahlungsKonditionenPgSonderPreise
    ' The article-number prompt opens first. Its accept button opens a second prompt, answered by
    ' the nested handler with the article text.
    Antworten(Sub(a)
                Antworten(Sub(b)
                            b.Controls.OfType(Of TextBox).First.Text = "Schraube M8"
                            b.AcceptButton.PerformClick()
                          End Sub)
                a.Controls.OfType(Of TextBox).First.Text = "J13-4711"
                a.AcceptButton.PerformClick()
              End Sub)
    ' The cell button starts the two prompts; the entered article number lands in row 1.
    Knopf(frm.C1fgSonderPreise, 1, "ArtikelNummer")
    With frm.C1fgSonderPreise
      .SetData(1, .Cols("Preis").Index, "12,50")
      .SetData(1, .Cols("GueltigBis").Index, New Date(2030, 6, 30))
    End With
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oSp As New SonderPreise(_srv)
    oSp.Find(_adr(0).AdrNrGes)
    Assert.Equal("J13-4711", oSp(0).ArtikelNr)
    Assert.Equal(12.5, oSp(0).SonderPreis)
    Assert.Equal(New Date(2030, 6, 30), CDate(oSp(0).GueltigBis))
  End Sub

  <Fact>
  Public Sub SonderfaktorenDerAdresseMitAlleSetzen()
    KostenartenAnlegen()
    Dim frm = Oeffnen()
    frm.tabDetails.SelectedTab = frm.tabDetailsPgZahlungsVereinbarungen
    frm.tabZahlungsKonditionen.SelectedTab = frm.tabZahlungsKonditionenPgSonderFaktoren
    ' Index 2 must be stored as special factor 2 on the address.
    frm.cboSonderFaktoren.SelectedIndex = 2
    ' Sets material "Vk. Preis 1", the factor and the wage for all cost types and saves them.
    Dim AlleSetzen = Sub(sFaktor As String, sLohn As String)
                       Antworten(Sub(dlg)
                                   Antworten(Sub(a)
                                               Dim ga = Feld(Of C1FlexGrid)(a, "C1fgSonderFaktorenSetAll")
                                               ga.SetData(1, ga.Cols("SonderFaktorMaterial").Index, "Vk. Preis 1")
                                               ga.SetData(1, ga.Cols("SonderFaktorMaterialFaktor").Index, sFaktor)
                                               ga.SetData(1, ga.Cols("SonderFaktorLohn").Index, sLohn)
                                               Feld(Of Button)(a, "btnOK").PerformClick()
                                             End Sub)
                                   Feld(Of Button)(dlg, "btnSetAll").PerformClick()
                                   Feld(Of Button)(dlg, "btnSave").PerformClick()
                                   Feld(Of Button)(dlg, "btnCancel").PerformClick()
                                 End Sub)
                       frm.btnEditSonderFaktoren.PerformClick()
                     End Sub
    ' "1,5" becomes factor 1.5, and the chosen texts are expected as Material 1 and Lohn 1.
    AlleSetzen("1,5", "Vk.Montage")
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oSf As New SonderFaktoren(_srv)
    Assert.True(oSf.Find(_adr(0).AdrNrGes))
    Assert.Equal(1.5, oSf(0).SonderFaktor)
    Assert.Equal(1, oSf(0).Material)
    Assert.Equal(1, oSf(0).Lohn)
    Dim oGelesen As New Adressen(_srv)
    oGelesen.Find(_adr(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal(2, oGelesen(0).SonderFaktor)
    ' Empty factor and wage: the factor must read as 0, while the material stays 1.
    AlleSetzen("", "")
    Assert.True(oSf.Find(_adr(0).AdrNrGes))
    Assert.Equal({0.0, 1.0}, {oSf(0).SonderFaktor, CDbl(oSf(0).Material)})
    oSf.Delete(_adr(0).AdrNrGes)
  End Sub

  ' Right 250 read only: the payment-terms editor offers neither save nor delete and locks its
  ' inputs; the special factors can be neither edited nor saved.
  <Fact>
  Public Sub Recht250NurLesen()
    ' A user name derived from the address number, so each test instance has its own rights rows.
    Dim sBenutzer As String = "U" & _adr(0).AdrNrA
    ' The two ? markers both take the same user, giving part 160 the value 30 and part 250 the
    ' value 10.
    BasicsTests.Ausführen("INSERT INTO benRechte (Anmeldekuerzel, Programmteil, Recht) VALUES (?, 160, 30), (?, 250, 10)", sBenutzer, sBenutzer)
    Try
      Dim frm = Oeffnen(sBenutzer)
      frm.tabDetails.SelectedTab = frm.tabDetailsPgZahlungsVereinbarungen
      Dim aRechte As New List(Of Boolean)
      Antworten(Sub(dlg)
                  aRechte.Add(Feld(Of Basics.Controls.bnNETButton.clsBnNETButton)(dlg, "btnSave").bnRechtVorhanden)
                  aRechte.Add(Feld(Of Basics.Controls.bnNETButton.clsBnNETButton)(dlg, "btnDel").bnRechtVorhanden)
                  aRechte.Add(Not Feld(Of TextBox)(dlg, "txtSkontoPercent").ReadOnly)
                  Feld(Of Button)(dlg, "btnCancel").PerformClick()
                End Sub)
      frm.btnEditZahlungsKonditionen.PerformClick()
      frm.tabZahlungsKonditionen.SelectedTab = frm.tabZahlungsKonditionenPgSonderFaktoren
      frm.cboSonderFaktoren.SelectedIndex = 2
      Antworten(Sub(dlg)
                  aRechte.Add(Feld(Of Basics.Controls.bnNETButton.clsBnNETButton)(dlg, "btnSave").bnRechtVorhanden)
                  aRechte.Add(Feld(Of C1FlexGrid)(dlg, "C1fgSonderFaktoren").AllowEditing)
                  Feld(Of Button)(dlg, "btnCancel").PerformClick()
                End Sub)
      frm.btnEditSonderFaktoren.PerformClick()
      Assert.Equal({False, False, False, False, False}, aRechte.ToArray)
    Finally
      ' Runs in Finally, so the rights rows go even when an assertion fails.
      BasicsTests.Ausführen("DELETE FROM benRechte WHERE Anmeldekuerzel = ?", sBenutzer)
    End Try
  End Sub

  <Fact>
  Public Sub IbanPruefenUndBankAusBankleitzahl()
    Dim frm = Oeffnen()
    ' Answers the message box that the failed check shows.
    Antworten(Sub(m) m.DialogResult = DialogResult.OK)
    Assert.False(frm.oClsAdress.CheckIBAN("DE00370400440532013000"))
    For Each sEingabe In {"D", "DE"}
      ' Typing "D" and then "DE" is expected to leave "DE" and switch to the 22-character mask:
      ' ">" makes letters upper case, L requires a letter and A a letter or digit.
      frm.txtIBAN.Text = sEingabe
    Next
    Assert.Equal("DE", frm.txtIBAN.Text.Trim)
    Assert.Equal(">LLAA AAAA AAAA AAAA AAAA AA", frm.txtIBAN.Mask)
    frm.txtIBAN.Text = "DE89370400440532013000"
    ' Fills BIC and bank name from the IBAN entered.
    frm.oClsAdress.BankdatenErgänzen(frm.txtIBAN.Text)
    Assert.Equal("COBADEFFXXX", frm.txtBIC.Text)
    Assert.Equal("Commerzbank", frm.cboBank.Text)
    frm.oClsAdress.AddressChanged = True
    Assert.True(frm.oClsAdress.AddressSave())
    Dim oGelesen As New Adressen(_srv)
    oGelesen.Find(_adr(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes)
    Assert.Equal("COBADEFFXXX", oGelesen(0).Bank(0).BIC)
    Dim oBanken As New Banken(_srv)
    ' Removes the bank record for that BIC if one exists.
    If oBanken.Find("COBADEFFXXX") Then oBanken.Delete(0)
  End Sub

  <Fact>
  Public Sub VerknuepfungAnlegenAnzeigenLoeschen()
    Dim oZweite As New Adressen(_srv)
    oZweite.NewAdresse()
    ' The second address reuses the test address number with "R" appended; Finally deletes it
    ' again.
    oZweite(0).AdrNrA = _adr(0).AdrNrA & "R"
    oZweite(0).Name = "Rechnungsempfänger"
    oZweite(0).DebitKreditNr = 0
    Assert.True(New Adressen(_srv).Save(oZweite(0), Adressen.enuAddressSave.Medium, True))
    Try
      Dim frm = Oeffnen()
      frm.tabDetails.SelectedTab = frm.tabDetailsPgVerknüpfungen
      ' The root node must be selected for the link to be added under it.
      frm.tvVerknuepfungen.SelectedNode = frm.tvVerknuepfungen.Nodes(0)
      Antworten(Sub(dlg)
                  Feld(Of TextBox)(dlg, "txtAdrNrA").Text = oZweite(0).AdrNrGes
                  Feld(Of ComboBox)(dlg, "cboBemerkung").Text = "Rechnungsadresse"
                  Feld(Of Button)(dlg, "btnOk").PerformClick()
                End Sub)
      frm.oClsAdress.VerknüpfungAdd()
      ' The new link is the root's first child. Its Tag holds the linked address number, padded,
      ' hence Trim.
      Dim oKind = frm.tvVerknuepfungen.Nodes(0).Nodes(0)
      Assert.Equal(oZweite(0).AdrNrGes, oKind.Tag.ToString.Trim)
      frm.tvVerknuepfungen.SelectedNode = oKind
      ' Yes to the delete confirmation must leave the root without children.
      Antworten(Sub(m) m.DialogResult = DialogResult.Yes)
      frm.oClsAdress.VerknüpfungDel()
      Assert.Equal(0, frm.tvVerknuepfungen.Nodes(0).Nodes.Count)
    Finally
      Dim oAlt As New Adressen(_srv)
      If oAlt.Find(oZweite(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes) Then oAlt.Delete(0)
    End Try
  End Sub

  <Fact>
  Public Sub VerteilerAnlegenUndZuordnen()
    Dim frm = Oeffnen()
    Dim sName As String = "Verteiler " & _adr(0).AdrNrA
    frm.tabDetails.SelectedTab = frm.tabDetailsPgVerknüpfungen
    Antworten(Sub(dlg)
                Antworten(Sub(a)
                            a.Controls.OfType(Of TextBox).First.Text = sName
                            a.AcceptButton.PerformClick()
                          End Sub)
                ' "New" opens a name prompt answered by the nested handler. The new distributor is
                ' then ticked in the list and confirmed.
                Feld(Of Button)(dlg, "btnNew").PerformClick()
                Dim lst = Feld(Of CheckedListBox)(dlg, "chklstVerteiler")
                lst.SetItemChecked(lst.FindStringExact(sName), True)
                Feld(Of Button)(dlg, "btnOk").PerformClick()
              End Sub)
    frm.btnEditVerteiler.PerformClick()
    ' The chosen distributor must show on the address. Both the assignment and the distributor are
    ' removed afterwards.
    Assert.Equal(sName, frm.txtVerteiler.Text)
    Dim oAv As New AdressVerteilern(_srv)
    Assert.True(oAv.Find(_adr(0).AdrNrGes))
    Assert.Equal(sName, oAv(0).Verteiler(0).Verteiler)
    oAv.Delete(_adr(0).AdrNrGes, oAv(0).Verteiler(0).VerteilerID)
    Dim oV As New Verteilern(_srv)
    oV.Delete(oV.IndexFromId(oV.Exists(sName, enuSearchType.Exact)))
  End Sub

  <Fact>
  Public Sub NeueAnredeZurAuswahlUndAnredenEditor()
    Dim frm = Oeffnen()
    Dim sAnrede As String = "Anrede " & _adr(0).AdrNrA
    ' Answers the dialog that follows by choosing "for selection".
    Antworten(Sub(dlg)
                Feld(Of RadioButton)(dlg, "rbForSelection").Checked = True
                Feld(Of Button)(dlg, "btnOk").PerformClick()
              End Sub)
    Klicken(frm.cboAnrede, "Enter")
    ' Returns the new salutation's ID, which is looked up again in a freshly loaded list.
    Dim nId As Integer = frm.oClsAdress.AnredeAdd(sAnrede, frm.oClsAdress.oAnreden, frm)
    Dim oAnreden As New Anreden(_srv)
    Assert.True(oAnreden.Find())
    Dim nIndex As Integer = oAnreden.IndexFromId(nId)
    Assert.Equal(sAnrede, oAnreden(nIndex).Anrede)
    Dim sEditor As String = ""
    Antworten(Sub(dlg)
                ' The editor must open on the salutation tab.
                sEditor = CType(dlg, frmEdit).tabEdit.SelectedTab.Name
                Feld(Of Button)(dlg, "btnCancel").PerformClick()
              End Sub)
    frm.btnEditAnrede.PerformClick()
    Assert.Equal("tabEditAnreden", sEditor)
    oAnreden.Delete(nIndex)
  End Sub

  ' A salutation added in the editor, saved, renamed and saved again stands once in the table.
  <Fact>
  Public Sub AnredeImEditorZweimalGespeichert()
    Dim frm = Oeffnen()
    Dim sAnrede As String = "Editor " & _adr(0).AdrNrA
    Antworten(Sub(dlg)
                Dim g = Feld(Of C1FlexGrid)(dlg, "C1fgAnreden")
                For Each sText In {sAnrede, sAnrede & " 2"}
                  ' On the first pass the text is not found (-1), so editing starts in the last
                  ' row, the new-entry row. On the second pass the saved row is found and renamed.
                  Dim nRow As Integer = g.FindRow(sAnrede, 1, g.Cols("Anrede").Index, False, True, False)
                  g.StartEditing(If(nRow < 0, g.Rows.Count - 1, nRow), g.Cols("Anrede").Index)
                  g.Controls.OfType(Of TextBox).First.Text = sText
                  g.FinishEditing()
                  Feld(Of Button)(dlg, "btnSave").PerformClick()
                Next
                Feld(Of Button)(dlg, "btnCancel").PerformClick()
              End Sub)
    frm.btnEditAnrede.PerformClick()
    Dim oAnreden As New Anreden(_srv)
    Assert.True(oAnreden.Find())
    ' Indices are deleted from the highest down, so deleting one does not shift those still to
    ' come.
    Dim aIndex = Enumerable.Range(0, oAnreden.Count).Where(Function(i) oAnreden(i).Anrede.StartsWith(sAnrede)).Reverse().ToList()
    aIndex.ForEach(Sub(i) oAnreden.Delete(i))
    Assert.Single(aIndex)
  End Sub

End Class
