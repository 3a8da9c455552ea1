Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.Win.C1List
Imports ALVEDOR.Basics.Controls.bnNETButton
Imports ALVEDOR.Basics.Controls.bnNETForm
Imports ALVEDOR.Common.Controls.bnNETControls

Partial Class frmPrivoLia
    Inherits clsBnNETForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrivoLia))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Knoten1")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rechnungsadresse zu:", New System.Windows.Forms.TreeNode() {TreeNode1})
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Knoten1")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Knoten0", New System.Windows.Forms.TreeNode() {TreeNode3})
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditSearchSpecial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditTextrecherche = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsTomTom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsImportKlickTelFromClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsImportFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsImportFromVCard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlHeaderRight = New System.Windows.Forms.Panel()
        Me.lblPlzOrt = New System.Windows.Forms.Label()
        Me.txtLand = New System.Windows.Forms.TextBox()
        Me.btnEditOrt = New System.Windows.Forms.Button()
        Me.txtKontakt3 = New System.Windows.Forms.TextBox()
        Me.btnKontakt3 = New System.Windows.Forms.Button()
        Me.C1cboKontakt3 = New C1.Win.C1List.C1Combo()
        Me.txtKontakt2 = New System.Windows.Forms.TextBox()
        Me.btnKontakt2 = New System.Windows.Forms.Button()
        Me.C1cboKontakt2 = New C1.Win.C1List.C1Combo()
        Me.txtKontakt1 = New System.Windows.Forms.TextBox()
        Me.btnKontakt1 = New System.Windows.Forms.Button()
        Me.C1cboKontakt1 = New C1.Win.C1List.C1Combo()
        Me.cboOrt = New System.Windows.Forms.ComboBox()
        Me.cboPlz = New System.Windows.Forms.ComboBox()
        Me.txtStrassePostfach = New System.Windows.Forms.TextBox()
        Me.cboStrassePostfach = New System.Windows.Forms.ComboBox()
        Me.txtSperrVermerk = New System.Windows.Forms.TextBox()
        Me.cboAdressArt = New System.Windows.Forms.ComboBox()
        Me.cboSperrVermerk = New System.Windows.Forms.ComboBox()
        Me.lblBindestrich = New System.Windows.Forms.Label()
        Me.lblAdressArt = New System.Windows.Forms.Label()
        Me.pnlHeaderLeft = New System.Windows.Forms.Panel()
        Me.btnTextBausteineEdit = New System.Windows.Forms.Button()
        Me.txtAdrNrA = New System.Windows.Forms.TextBox()
        Me.mnuPopUpAdresskürzel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpAdresskürzelCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtAdrNrN = New System.Windows.Forms.TextBox()
        Me.btnWord = New System.Windows.Forms.Button()
        Me.btnEditAnrede = New System.Windows.Forms.Button()
        Me.cboAnrede = New System.Windows.Forms.ComboBox()
        Me.txtZusatz = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.lblAnrede = New System.Windows.Forms.Label()
        Me.lblZusatz = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblVorname = New System.Windows.Forms.Label()
        Me.lblAdrNrGes = New System.Windows.Forms.Label()
        Me.pnlSuche = New System.Windows.Forms.Panel()
        Me.lblGesetzteFilter = New System.Windows.Forms.Label()
        Me.btnSuchoptionen = New System.Windows.Forms.Button()
        Me.btnSuche = New System.Windows.Forms.Button()
        Me.txtSuche = New System.Windows.Forms.TextBox()
        Me.mnuPopUpAddress = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpAddressAdrNrGes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressAnrede = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressVorname = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressName = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressZusatz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressStrasse = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressLand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressPLZ = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressOrt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressDebitKreditNr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressSperrvermerk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressBenutzerFeld1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressBenutzerFeld2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressBenutzerFeld3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressBenutzerFeld4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressBenutzerFeld5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnEditBriefAnrede = New System.Windows.Forms.Button()
        Me.btnEditBank = New System.Windows.Forms.Button()
        Me.btnEditHinweis = New System.Windows.Forms.Button()
        Me.btnEditZahlungsKonditionen = New System.Windows.Forms.Button()
        Me.btnEditSonderFaktoren = New System.Windows.Forms.Button()
        Me.btnEditVerteiler = New System.Windows.Forms.Button()
        Me.lblAlvedorInfoSoftwarePflege = New System.Windows.Forms.Label()
        Me.lblAlvedorInfoVpSupport = New System.Windows.Forms.Label()
        Me.lblAlvedorInfoSupportsOffen = New System.Windows.Forms.Label()
        Me.lblAlvedorInfoSupportsHeute = New System.Windows.Forms.Label()
        Me.btnListZoom = New System.Windows.Forms.Button()
        Me.tabDetails = New System.Windows.Forms.TabControl()
        Me.tabDetailsPgInfos = New System.Windows.Forms.TabPage()
        Me.tlpInfos = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlInfosRight = New System.Windows.Forms.Panel()
        Me.gbBankVerbindung = New System.Windows.Forms.GroupBox()
        Me.txtIBAN = New System.Windows.Forms.MaskedTextBox()
        Me.txtBIC = New System.Windows.Forms.TextBox()
        Me.cboBank = New System.Windows.Forms.ComboBox()
        Me.lblBIC = New System.Windows.Forms.Label()
        Me.lblIBAN = New System.Windows.Forms.Label()
        Me.lblBank = New System.Windows.Forms.Label()
        Me.rtfHinweis = New System.Windows.Forms.RichTextBox()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.pnlInfosLeft = New System.Windows.Forms.Panel()
        Me.chkMwStPflicht = New System.Windows.Forms.CheckBox()
        Me.txtUstId = New System.Windows.Forms.TextBox()
        Me.txtKST = New System.Windows.Forms.TextBox()
        Me.lblKST = New System.Windows.Forms.Label()
        Me.chkMahnSperre = New System.Windows.Forms.CheckBox()
        Me.txtKreditLimit = New System.Windows.Forms.TextBox()
        Me.lblKreditLimit = New System.Windows.Forms.Label()
        Me.cboAbteilung = New ALVEDOR.Common.Controls.bnNETControls.bnNETcboAbteilung()
        Me.lblAbteilung = New System.Windows.Forms.Label()
        Me.cboSelekt2 = New System.Windows.Forms.ComboBox()
        Me.lblSelekt2 = New System.Windows.Forms.Label()
        Me.cboSelekt1 = New System.Windows.Forms.ComboBox()
        Me.lblSelekt1 = New System.Windows.Forms.Label()
        Me.cboBriefAnrede = New System.Windows.Forms.ComboBox()
        Me.lblBriefAnrede = New System.Windows.Forms.Label()
        Me.txtEigeneKdNr = New System.Windows.Forms.TextBox()
        Me.lblEigeneKdNr = New System.Windows.Forms.Label()
        Me.txtDebitKreditNr = New System.Windows.Forms.TextBox()
        Me.lblDebitKreditNr = New System.Windows.Forms.Label()
        Me.lblUstId = New System.Windows.Forms.Label()
        Me.tabDetailsPgZusatzInfos = New System.Windows.Forms.TabPage()
        Me.txtRechnungsMail = New System.Windows.Forms.TextBox()
        Me.lblRechnungsMail = New System.Windows.Forms.Label()
        Me.C1fgKontakte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.gbBenutzerFelder = New System.Windows.Forms.GroupBox()
        Me.cboBenutzerFeld5 = New System.Windows.Forms.ComboBox()
        Me.cboBenutzerFeld4 = New System.Windows.Forms.ComboBox()
        Me.cboBenutzerFeld3 = New System.Windows.Forms.ComboBox()
        Me.cboBenutzerFeld2 = New System.Windows.Forms.ComboBox()
        Me.cboBenutzerFeld1 = New System.Windows.Forms.ComboBox()
        Me.lblBenutzerFeld5 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld2 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld4 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld3 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld1 = New System.Windows.Forms.Label()
        Me.tabDetailsPgAnsprechpartner = New System.Windows.Forms.TabPage()
        Me.flpAnsprechpartner = New System.Windows.Forms.FlowLayoutPanel()
        Me.tabDetailsPgZahlungsVereinbarungen = New System.Windows.Forms.TabPage()
        Me.tabZahlungsKonditionen = New System.Windows.Forms.TabControl()
        Me.tabZahlungsKonditionenPgZahlungsKonditionen = New System.Windows.Forms.TabPage()
        Me.pnlZahlungsKonditionen = New System.Windows.Forms.Panel()
        Me.lblZahlungsKonditionenNoRights = New System.Windows.Forms.Label()
        Me.tabZahlungsBed = New System.Windows.Forms.TabControl()
        Me.tabZahlungsBedRechnung = New System.Windows.Forms.TabPage()
        Me.txtZahlungsBedRechnung = New System.Windows.Forms.TextBox()
        Me.tabZahlungsBedAngebot = New System.Windows.Forms.TabPage()
        Me.txtZahlungsBedAngebot = New System.Windows.Forms.TextBox()
        Me.chkZahlKondMahnSperre = New System.Windows.Forms.CheckBox()
        Me.txtSkontoPercent = New System.Windows.Forms.TextBox()
        Me.lblZahlungsBed = New System.Windows.Forms.Label()
        Me.txtNettoTage = New System.Windows.Forms.TextBox()
        Me.lblNettoTage = New System.Windows.Forms.Label()
        Me.txtSkontoTage = New System.Windows.Forms.TextBox()
        Me.lblSkontoTage = New System.Windows.Forms.Label()
        Me.txtSkontoArt = New System.Windows.Forms.TextBox()
        Me.lblSkontoArt = New System.Windows.Forms.Label()
        Me.lblSkontoPercent = New System.Windows.Forms.Label()
        Me.txtKonditionsNr = New System.Windows.Forms.TextBox()
        Me.lblKonditionsNr = New System.Windows.Forms.Label()
        Me.tabZahlungsKonditionenPgNachlässe = New System.Windows.Forms.TabPage()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.btnAusgenommeneKostenarten = New System.Windows.Forms.Button()
        Me.txtAusgenommeneKostenarten = New System.Windows.Forms.TextBox()
        Me.txtGenerellerNachlass = New System.Windows.Forms.TextBox()
        Me.lblNachlässeInfo = New System.Windows.Forms.Label()
        Me.lblGenerellerNachlass = New System.Windows.Forms.Label()
        Me.C1fgNachlässe = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblPercent = New System.Windows.Forms.Label()
        Me.lblAusgenommeneKostenarten = New System.Windows.Forms.Label()
        Me.tabZahlungsKonditionenPgSonderPreise = New System.Windows.Forms.TabPage()
        Me.C1fgSonderPreise = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabZahlungsKonditionenPgSonderFaktoren = New System.Windows.Forms.TabPage()
        Me.lblSonderFaktorenInfo = New System.Windows.Forms.Label()
        Me.cboSonderFaktoren = New System.Windows.Forms.ComboBox()
        Me.tabDetailsPgVerknüpfungen = New System.Windows.Forms.TabPage()
        Me.tlpVerknüpfungen = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlVerküpfungen1 = New System.Windows.Forms.Panel()
        Me.tvRechnungsAdresseZu = New System.Windows.Forms.TreeView()
        Me.tvVerknuepfungen = New System.Windows.Forms.TreeView()
        Me.pnlVerküpfungen2 = New System.Windows.Forms.Panel()
        Me.lblVerknüpfungsInfo = New System.Windows.Forms.Label()
        Me.txtVerteiler = New System.Windows.Forms.TextBox()
        Me.lblVerteiler = New System.Windows.Forms.Label()
        Me.tabDetailsPgAktivitaeten = New System.Windows.Forms.TabPage()
        Me.C1fgAktivitaeten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabDetailsPgRechnungsJournal = New System.Windows.Forms.TabPage()
        Me.lblRechnungenNoRights = New System.Windows.Forms.Label()
        Me.C1fgRechnungen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabDetailsPgWartung = New System.Windows.Forms.TabPage()
        Me.lblWartungenNoRights = New System.Windows.Forms.Label()
        Me.C1fgWartungen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabDetailsPgAuftragsJournal = New System.Windows.Forms.TabPage()
        Me.lbllAnzahlAufträge = New System.Windows.Forms.Label()
        Me.lblAufträgeNoRights = New System.Windows.Forms.Label()
        Me.C1fgAuftraege = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabDetailsPgAngebotsJournal = New System.Windows.Forms.TabPage()
        Me.lblAngeboteNoRights = New System.Windows.Forms.Label()
        Me.C1fgAngebote = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabInfoboard = New System.Windows.Forms.TabPage()
        Me.AdressInfoBoard1 = New ALVEDOR.Adressverwaltung.privoLiaInfoBoard.Ui.AdressInfoBoard()
        Me.stsInfo = New System.Windows.Forms.StatusStrip()
        Me.stsInfoLblErfasst = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsInfoLblGeändert = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsInfoLblLetzterZugriff = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsInfoLblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.C1fgAdressen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.imlInfoText = New System.Windows.Forms.ImageList(Me.components)
        Me.imlKontakte = New System.Windows.Forms.ImageList(Me.components)
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.imlListZoom = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrComboBoxes = New System.Windows.Forms.Timer(Me.components)
        Me.tmrShowGeschichte = New System.Windows.Forms.Timer(Me.components)
        Me.tmrShowArtikelStatistik = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTxtAdrNrA = New System.Windows.Forms.Timer(Me.components)
        Me.mnuPopUpZahlKond = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpZahlKondDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressDel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpAddressDelDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopUpDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpVerknüpfungen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpVerknüpfungenNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpVerknüpfungenSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopUpVerknüpfungenDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpVerknüpfungenBemerkung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUPSpezialsuche = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUPSpezialsucheDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUPSpezialsucheClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUPSpezialsucheSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopUPSpezialsucheMischliste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAktivitaeten = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpAktivitaetenNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAktivitaetenSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopUpAufträge = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpAufträgeAuftragÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAufträgeAuftragÜbernehmen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAufträgeSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopUpAufträgeRegieAuftragNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAufträgeProjektNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpAddressCopyContacts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpAddressCopyComplete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrSelectAll = New System.Windows.Forms.Timer(Me.components)
        Me.mnuPopUpWartung = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpWartungNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.bgwSearchTextRech = New System.ComponentModel.BackgroundWorker()
        Me.bgwSpecialSearch = New System.ComponentModel.BackgroundWorker()
        Me.bgwAdressGet = New System.ComponentModel.BackgroundWorker()
        Me.pnlAlvedorInfo = New System.Windows.Forms.Panel()
        Me.btnErBuch = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnReport = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnArtikelStatistik = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnArchiv = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnGeschichte = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnTermine = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnInfoText = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSearchSpecial = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnExport = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnPrint = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnMoveFirst = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnDel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnCopy = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnNew = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSave = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnClose = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnOpListe = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnMoveNext = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnMovePrevious = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnMoveLast = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnBack = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSearchNew = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSearchStart = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSearchCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.chkSucheNurAdresskürzel = New System.Windows.Forms.CheckBox()
        Me.bgwFindAdrNrGesAndInTextRech = New System.ComponentModel.BackgroundWorker()
        Me.pnlSuchoptionen = New System.Windows.Forms.Panel()
        Me.ImageListSuche = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuPopUpKontakte = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopUpKontakteNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpKontakteSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopUpKontakteDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopUpKontakteSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopUpKontakteEinemAnsprechpartnerZuweisen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMain.SuspendLayout()
        Me.tlpHeader.SuspendLayout()
        Me.pnlHeaderRight.SuspendLayout()
        CType(Me.C1cboKontakt3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1cboKontakt2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1cboKontakt1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeaderLeft.SuspendLayout()
        Me.mnuPopUpAdresskürzel.SuspendLayout()
        Me.pnlSuche.SuspendLayout()
        Me.mnuPopUpAddress.SuspendLayout()
        Me.tabDetails.SuspendLayout()
        Me.tabDetailsPgInfos.SuspendLayout()
        Me.tlpInfos.SuspendLayout()
        Me.pnlInfosRight.SuspendLayout()
        Me.gbBankVerbindung.SuspendLayout()
        Me.pnlInfosLeft.SuspendLayout()
        Me.tabDetailsPgZusatzInfos.SuspendLayout()
        CType(Me.C1fgKontakte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBenutzerFelder.SuspendLayout()
        Me.tabDetailsPgAnsprechpartner.SuspendLayout()
        Me.tabDetailsPgZahlungsVereinbarungen.SuspendLayout()
        Me.tabZahlungsKonditionen.SuspendLayout()
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.SuspendLayout()
        Me.pnlZahlungsKonditionen.SuspendLayout()
        Me.tabZahlungsBed.SuspendLayout()
        Me.tabZahlungsBedRechnung.SuspendLayout()
        Me.tabZahlungsBedAngebot.SuspendLayout()
        Me.tabZahlungsKonditionenPgNachlässe.SuspendLayout()
        CType(Me.C1fgNachlässe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabZahlungsKonditionenPgSonderPreise.SuspendLayout()
        CType(Me.C1fgSonderPreise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabZahlungsKonditionenPgSonderFaktoren.SuspendLayout()
        Me.tabDetailsPgVerknüpfungen.SuspendLayout()
        Me.tlpVerknüpfungen.SuspendLayout()
        Me.pnlVerküpfungen1.SuspendLayout()
        Me.pnlVerküpfungen2.SuspendLayout()
        Me.tabDetailsPgAktivitaeten.SuspendLayout()
        CType(Me.C1fgAktivitaeten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDetailsPgRechnungsJournal.SuspendLayout()
        CType(Me.C1fgRechnungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDetailsPgWartung.SuspendLayout()
        CType(Me.C1fgWartungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDetailsPgAuftragsJournal.SuspendLayout()
        CType(Me.C1fgAuftraege, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDetailsPgAngebotsJournal.SuspendLayout()
        CType(Me.C1fgAngebote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabInfoboard.SuspendLayout()
        Me.stsInfo.SuspendLayout()
        CType(Me.C1fgAdressen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuPopUpZahlKond.SuspendLayout()
        Me.mnuPopUpAddressDel.SuspendLayout()
        Me.mnuPopUp.SuspendLayout()
        Me.mnuPopUpVerknüpfungen.SuspendLayout()
        Me.mnuPopUPSpezialsuche.SuspendLayout()
        Me.mnuPopUpAktivitaeten.SuspendLayout()
        Me.mnuPopUpAufträge.SuspendLayout()
        Me.mnuPopUpAddressCopy.SuspendLayout()
        Me.mnuPopUpWartung.SuspendLayout()
        Me.pnlAlvedorInfo.SuspendLayout()
        Me.pnlSuchoptionen.SuspendLayout()
        Me.mnuPopUpKontakte.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(61, 841)
        Me.lblStatus.Size = New System.Drawing.Size(862, 22)
        '
        'mnuMain
        '
        Me.mnuMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTools, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(985, 24)
        Me.mnuMain.TabIndex = 1
        Me.mnuMain.Text = "Haupmenü"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileSeparator1, Me.mnuFileSave, Me.mnuFileDel, Me.mnuFilePrint, Me.mnuFileSeparator2, Me.mnuFileClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(46, 20)
        Me.mnuFile.Text = "&Datei"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Image = My.Resources.Resources.neu
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Size = New System.Drawing.Size(169, 22)
        Me.mnuFileNew.Text = "Neu"
        '
        'mnuFileSeparator1
        '
        Me.mnuFileSeparator1.Name = "mnuFileSeparator1"
        Me.mnuFileSeparator1.Size = New System.Drawing.Size(166, 6)
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Image = My.Resources.Resources.speichern
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(169, 22)
        Me.mnuFileSave.Text = "&Speichern"
        '
        'mnuFileDel
        '
        Me.mnuFileDel.Image = My.Resources.Resources.loeschen
        Me.mnuFileDel.Name = "mnuFileDel"
        Me.mnuFileDel.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.mnuFileDel.Size = New System.Drawing.Size(169, 22)
        Me.mnuFileDel.Text = "&Löschen"
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Image = My.Resources.Resources.drucken
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrint.Size = New System.Drawing.Size(169, 22)
        Me.mnuFilePrint.Text = "&Drucken"
        '
        'mnuFileSeparator2
        '
        Me.mnuFileSeparator2.Name = "mnuFileSeparator2"
        Me.mnuFileSeparator2.Size = New System.Drawing.Size(166, 6)
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Image = My.Resources.Resources.schliessen
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuFileClose.Size = New System.Drawing.Size(169, 22)
        Me.mnuFileClose.Text = "Schli&eßen"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditClipboard, Me.mnuEditCopy, Me.mnuEditSeparator1, Me.mnuEditSearchSpecial, Me.mnuEditSeparator2, Me.mnuEditTextrecherche})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(75, 20)
        Me.mnuEdit.Text = "&Bearbeiten"
        '
        'mnuEditClipboard
        '
        Me.mnuEditClipboard.Name = "mnuEditClipboard"
        Me.mnuEditClipboard.Size = New System.Drawing.Size(213, 22)
        Me.mnuEditClipboard.Text = "Zwischenablage"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Image = My.Resources.Resources.kopieren
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuEditCopy.Size = New System.Drawing.Size(213, 22)
        Me.mnuEditCopy.Text = "&Kopieren"
        '
        'mnuEditSeparator1
        '
        Me.mnuEditSeparator1.Name = "mnuEditSeparator1"
        Me.mnuEditSeparator1.Size = New System.Drawing.Size(210, 6)
        '
        'mnuEditSearchSpecial
        '
        Me.mnuEditSearchSpecial.Image = My.Resources.Resources.suchen
        Me.mnuEditSearchSpecial.Name = "mnuEditSearchSpecial"
        Me.mnuEditSearchSpecial.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuEditSearchSpecial.Size = New System.Drawing.Size(213, 22)
        Me.mnuEditSearchSpecial.Text = "Spe&zialsuche"
        '
        'mnuEditSeparator2
        '
        Me.mnuEditSeparator2.Name = "mnuEditSeparator2"
        Me.mnuEditSeparator2.Size = New System.Drawing.Size(210, 6)
        '
        'mnuEditTextrecherche
        '
        Me.mnuEditTextrecherche.Name = "mnuEditTextrecherche"
        Me.mnuEditTextrecherche.Size = New System.Drawing.Size(213, 22)
        Me.mnuEditTextrecherche.Text = "&Textrecherche"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsTomTom, Me.mnuToolsMap, Me.mnuToolsSeparator1, Me.mnuToolsImportKlickTelFromClipboard, Me.mnuToolsImportFromFile, Me.mnuToolsImportFromVCard})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(49, 20)
        Me.mnuTools.Text = "&Extras"
        '
        'mnuToolsTomTom
        '
        Me.mnuToolsTomTom.Name = "mnuToolsTomTom"
        Me.mnuToolsTomTom.Size = New System.Drawing.Size(264, 22)
        Me.mnuToolsTomTom.Text = "TomTom"
        '
        'mnuToolsMap
        '
        Me.mnuToolsMap.Name = "mnuToolsMap"
        Me.mnuToolsMap.Size = New System.Drawing.Size(264, 22)
        Me.mnuToolsMap.Text = "Anzeige in Landkarte"
        '
        'mnuToolsSeparator1
        '
        Me.mnuToolsSeparator1.Name = "mnuToolsSeparator1"
        Me.mnuToolsSeparator1.Size = New System.Drawing.Size(261, 6)
        '
        'mnuToolsImportKlickTelFromClipboard
        '
        Me.mnuToolsImportKlickTelFromClipboard.Name = "mnuToolsImportKlickTelFromClipboard"
        Me.mnuToolsImportKlickTelFromClipboard.Size = New System.Drawing.Size(264, 22)
        Me.mnuToolsImportKlickTelFromClipboard.Text = "KlickTel-Import aus Zwischenablage"
        '
        'mnuToolsImportFromFile
        '
        Me.mnuToolsImportFromFile.Name = "mnuToolsImportFromFile"
        Me.mnuToolsImportFromFile.Size = New System.Drawing.Size(264, 22)
        Me.mnuToolsImportFromFile.Text = "Standard Datei-Import"
        '
        'mnuToolsImportFromVCard
        '
        Me.mnuToolsImportFromVCard.Name = "mnuToolsImportFromVCard"
        Me.mnuToolsImportFromVCard.Size = New System.Drawing.Size(264, 22)
        Me.mnuToolsImportFromVCard.Text = "VCard-Import"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpHelp, Me.mnuHelpSeparator1, Me.mnuHelpInfo})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Hilfe"
        '
        'mnuHelpHelp
        '
        Me.mnuHelpHelp.Image = My.Resources.Resources.hilfe
        Me.mnuHelpHelp.Name = "mnuHelpHelp"
        Me.mnuHelpHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpHelp.Size = New System.Drawing.Size(118, 22)
        Me.mnuHelpHelp.Text = "&Hilfe"
        '
        'mnuHelpSeparator1
        '
        Me.mnuHelpSeparator1.Name = "mnuHelpSeparator1"
        Me.mnuHelpSeparator1.Size = New System.Drawing.Size(115, 6)
        '
        'mnuHelpInfo
        '
        Me.mnuHelpInfo.Image = My.Resources.Resources.info
        Me.mnuHelpInfo.Name = "mnuHelpInfo"
        Me.mnuHelpInfo.Size = New System.Drawing.Size(118, 22)
        Me.mnuHelpInfo.Text = "&Info"
        '
        'tlpHeader
        '
        Me.tlpHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpHeader.ColumnCount = 2
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpHeader.Controls.Add(Me.pnlHeaderRight, 1, 1)
        Me.tlpHeader.Controls.Add(Me.pnlHeaderLeft, 0, 1)
        Me.tlpHeader.Controls.Add(Me.pnlSuche, 1, 0)
        Me.tlpHeader.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tlpHeader.Location = New System.Drawing.Point(0, 29)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 2
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.30755!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 79.69245!))
        Me.tlpHeader.Size = New System.Drawing.Size(858, 220)
        Me.tlpHeader.TabIndex = 0
        '
        'pnlHeaderRight
        '
        Me.pnlHeaderRight.Controls.Add(Me.lblPlzOrt)
        Me.pnlHeaderRight.Controls.Add(Me.txtLand)
        Me.pnlHeaderRight.Controls.Add(Me.btnEditOrt)
        Me.pnlHeaderRight.Controls.Add(Me.txtKontakt3)
        Me.pnlHeaderRight.Controls.Add(Me.btnKontakt3)
        Me.pnlHeaderRight.Controls.Add(Me.C1cboKontakt3)
        Me.pnlHeaderRight.Controls.Add(Me.txtKontakt2)
        Me.pnlHeaderRight.Controls.Add(Me.btnKontakt2)
        Me.pnlHeaderRight.Controls.Add(Me.C1cboKontakt2)
        Me.pnlHeaderRight.Controls.Add(Me.txtKontakt1)
        Me.pnlHeaderRight.Controls.Add(Me.btnKontakt1)
        Me.pnlHeaderRight.Controls.Add(Me.C1cboKontakt1)
        Me.pnlHeaderRight.Controls.Add(Me.cboOrt)
        Me.pnlHeaderRight.Controls.Add(Me.cboPlz)
        Me.pnlHeaderRight.Controls.Add(Me.txtStrassePostfach)
        Me.pnlHeaderRight.Controls.Add(Me.cboStrassePostfach)
        Me.pnlHeaderRight.Controls.Add(Me.txtSperrVermerk)
        Me.pnlHeaderRight.Controls.Add(Me.cboAdressArt)
        Me.pnlHeaderRight.Controls.Add(Me.cboSperrVermerk)
        Me.pnlHeaderRight.Controls.Add(Me.lblBindestrich)
        Me.pnlHeaderRight.Controls.Add(Me.lblAdressArt)
        Me.pnlHeaderRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeaderRight.Location = New System.Drawing.Point(432, 47)
        Me.pnlHeaderRight.Name = "pnlHeaderRight"
        Me.pnlHeaderRight.Size = New System.Drawing.Size(423, 170)
        Me.pnlHeaderRight.TabIndex = 1
        '
        'lblPlzOrt
        '
        Me.lblPlzOrt.Location = New System.Drawing.Point(9, 61)
        Me.lblPlzOrt.Name = "lblPlzOrt"
        Me.lblPlzOrt.Size = New System.Drawing.Size(83, 17)
        Me.lblPlzOrt.TabIndex = 6
        Me.lblPlzOrt.Text = "Land/PLZ/Ort"
        Me.lblPlzOrt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLand
        '
        Me.txtLand.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLand.Location = New System.Drawing.Point(98, 61)
        Me.txtLand.MaxLength = 3
        Me.txtLand.Name = "txtLand"
        Me.txtLand.Size = New System.Drawing.Size(30, 20)
        Me.txtLand.TabIndex = 7
        '
        'btnEditOrt
        '
        Me.btnEditOrt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditOrt.Location = New System.Drawing.Point(395, 59)
        Me.btnEditOrt.Name = "btnEditOrt"
        Me.btnEditOrt.Size = New System.Drawing.Size(25, 25)
        Me.btnEditOrt.TabIndex = 11
        Me.btnEditOrt.TabStop = False
        Me.btnEditOrt.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditOrt, "Orte bearbeiten")
        Me.btnEditOrt.UseVisualStyleBackColor = True
        '
        'txtKontakt3
        '
        Me.txtKontakt3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKontakt3.Location = New System.Drawing.Point(134, 148)
        Me.txtKontakt3.MaxLength = 255
        Me.txtKontakt3.Name = "txtKontakt3"
        Me.txtKontakt3.Size = New System.Drawing.Size(261, 20)
        Me.txtKontakt3.TabIndex = 19
        '
        'btnKontakt3
        '
        Me.btnKontakt3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKontakt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKontakt3.Location = New System.Drawing.Point(395, 146)
        Me.btnKontakt3.Name = "btnKontakt3"
        Me.btnKontakt3.Size = New System.Drawing.Size(25, 25)
        Me.btnKontakt3.TabIndex = 20
        Me.btnKontakt3.TabStop = False
        Me.btnKontakt3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnKontakt3.UseVisualStyleBackColor = True
        '
        'C1cboKontakt3
        '
        Me.C1cboKontakt3.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.C1cboKontakt3.AllowColMove = False
        Me.C1cboKontakt3.AllowSort = False
        Me.C1cboKontakt3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1cboKontakt3.Caption = ""
        Me.C1cboKontakt3.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.C1cboKontakt3.ColumnHeaders = False
        Me.C1cboKontakt3.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.C1cboKontakt3.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.C1cboKontakt3.DeadAreaBackColor = System.Drawing.SystemColors.Control
        Me.C1cboKontakt3.EditorBackColor = System.Drawing.SystemColors.Control
        Me.C1cboKontakt3.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1cboKontakt3.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.C1cboKontakt3.Images.Add(CType(resources.GetObject("C1cboKontakt3.Images"), System.Drawing.Image))
        Me.C1cboKontakt3.Location = New System.Drawing.Point(3, 150)
        Me.C1cboKontakt3.MatchEntryTimeout = CType(2000, Long)
        Me.C1cboKontakt3.MaxDropDownItems = CType(5, Short)
        Me.C1cboKontakt3.MaxLength = 32767
        Me.C1cboKontakt3.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.C1cboKontakt3.Name = "C1cboKontakt3"
        Me.C1cboKontakt3.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.C1cboKontakt3.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.C1cboKontakt3.Size = New System.Drawing.Size(125, 14)
        Me.C1cboKontakt3.TabIndex = 18
        Me.C1cboKontakt3.TabStop = False
        Me.C1cboKontakt3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.C1cboKontakt3.PropBag = resources.GetString("C1cboKontakt3.PropBag")
        '
        'txtKontakt2
        '
        Me.txtKontakt2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKontakt2.Location = New System.Drawing.Point(134, 119)
        Me.txtKontakt2.MaxLength = 255
        Me.txtKontakt2.Name = "txtKontakt2"
        Me.txtKontakt2.Size = New System.Drawing.Size(261, 20)
        Me.txtKontakt2.TabIndex = 16
        '
        'btnKontakt2
        '
        Me.btnKontakt2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKontakt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKontakt2.Location = New System.Drawing.Point(395, 117)
        Me.btnKontakt2.Name = "btnKontakt2"
        Me.btnKontakt2.Size = New System.Drawing.Size(25, 25)
        Me.btnKontakt2.TabIndex = 17
        Me.btnKontakt2.TabStop = False
        Me.btnKontakt2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnKontakt2.UseVisualStyleBackColor = True
        '
        'C1cboKontakt2
        '
        Me.C1cboKontakt2.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.C1cboKontakt2.AllowColMove = False
        Me.C1cboKontakt2.AllowSort = False
        Me.C1cboKontakt2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1cboKontakt2.Caption = ""
        Me.C1cboKontakt2.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.C1cboKontakt2.ColumnHeaders = False
        Me.C1cboKontakt2.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.C1cboKontakt2.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.C1cboKontakt2.DeadAreaBackColor = System.Drawing.SystemColors.Control
        Me.C1cboKontakt2.EditorBackColor = System.Drawing.SystemColors.Control
        Me.C1cboKontakt2.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1cboKontakt2.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.C1cboKontakt2.Images.Add(CType(resources.GetObject("C1cboKontakt2.Images"), System.Drawing.Image))
        Me.C1cboKontakt2.Location = New System.Drawing.Point(3, 121)
        Me.C1cboKontakt2.MatchEntryTimeout = CType(2000, Long)
        Me.C1cboKontakt2.MaxDropDownItems = CType(5, Short)
        Me.C1cboKontakt2.MaxLength = 32767
        Me.C1cboKontakt2.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.C1cboKontakt2.Name = "C1cboKontakt2"
        Me.C1cboKontakt2.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.C1cboKontakt2.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.C1cboKontakt2.Size = New System.Drawing.Size(126, 14)
        Me.C1cboKontakt2.TabIndex = 15
        Me.C1cboKontakt2.TabStop = False
        Me.C1cboKontakt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.C1cboKontakt2.PropBag = resources.GetString("C1cboKontakt2.PropBag")
        '
        'txtKontakt1
        '
        Me.txtKontakt1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKontakt1.Location = New System.Drawing.Point(134, 90)
        Me.txtKontakt1.MaxLength = 255
        Me.txtKontakt1.Name = "txtKontakt1"
        Me.txtKontakt1.Size = New System.Drawing.Size(261, 20)
        Me.txtKontakt1.TabIndex = 13
        '
        'btnKontakt1
        '
        Me.btnKontakt1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKontakt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKontakt1.Location = New System.Drawing.Point(395, 88)
        Me.btnKontakt1.Name = "btnKontakt1"
        Me.btnKontakt1.Size = New System.Drawing.Size(25, 25)
        Me.btnKontakt1.TabIndex = 14
        Me.btnKontakt1.TabStop = False
        Me.btnKontakt1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnKontakt1.UseVisualStyleBackColor = True
        '
        'C1cboKontakt1
        '
        Me.C1cboKontakt1.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.C1cboKontakt1.AllowColMove = False
        Me.C1cboKontakt1.AllowSort = False
        Me.C1cboKontakt1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1cboKontakt1.Caption = ""
        Me.C1cboKontakt1.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.C1cboKontakt1.ColumnHeaders = False
        Me.C1cboKontakt1.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.C1cboKontakt1.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.C1cboKontakt1.DeadAreaBackColor = System.Drawing.SystemColors.Control
        Me.C1cboKontakt1.EditorBackColor = System.Drawing.SystemColors.Control
        Me.C1cboKontakt1.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1cboKontakt1.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.C1cboKontakt1.Images.Add(CType(resources.GetObject("C1cboKontakt1.Images"), System.Drawing.Image))
        Me.C1cboKontakt1.Location = New System.Drawing.Point(2, 92)
        Me.C1cboKontakt1.MatchEntryTimeout = CType(2000, Long)
        Me.C1cboKontakt1.MaxDropDownItems = CType(5, Short)
        Me.C1cboKontakt1.MaxLength = 32767
        Me.C1cboKontakt1.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.C1cboKontakt1.Name = "C1cboKontakt1"
        Me.C1cboKontakt1.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.C1cboKontakt1.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.C1cboKontakt1.Size = New System.Drawing.Size(126, 14)
        Me.C1cboKontakt1.TabIndex = 12
        Me.C1cboKontakt1.TabStop = False
        Me.C1cboKontakt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.C1cboKontakt1.PropBag = resources.GetString("C1cboKontakt1.PropBag")
        '
        'cboOrt
        '
        Me.cboOrt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboOrt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboOrt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboOrt.CausesValidation = False
        Me.cboOrt.FormattingEnabled = True
        Me.cboOrt.Location = New System.Drawing.Point(206, 60)
        Me.cboOrt.MaxLength = 40
        Me.cboOrt.Name = "cboOrt"
        Me.cboOrt.Size = New System.Drawing.Size(189, 21)
        Me.cboOrt.TabIndex = 10
        '
        'cboPlz
        '
        Me.cboPlz.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPlz.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPlz.CausesValidation = False
        Me.cboPlz.FormattingEnabled = True
        Me.cboPlz.Location = New System.Drawing.Point(134, 60)
        Me.cboPlz.Name = "cboPlz"
        Me.cboPlz.Size = New System.Drawing.Size(66, 21)
        Me.cboPlz.TabIndex = 9
        '
        'txtStrassePostfach
        '
        Me.txtStrassePostfach.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStrassePostfach.Location = New System.Drawing.Point(134, 33)
        Me.txtStrassePostfach.MaxLength = 40
        Me.txtStrassePostfach.Name = "txtStrassePostfach"
        Me.txtStrassePostfach.Size = New System.Drawing.Size(286, 20)
        Me.txtStrassePostfach.TabIndex = 5
        '
        'cboStrassePostfach
        '
        Me.cboStrassePostfach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStrassePostfach.FormattingEnabled = True
        Me.cboStrassePostfach.Items.AddRange(New Object() {"Strasse", "Postfach"})
        Me.cboStrassePostfach.Location = New System.Drawing.Point(0, 32)
        Me.cboStrassePostfach.Name = "cboStrassePostfach"
        Me.cboStrassePostfach.Size = New System.Drawing.Size(128, 21)
        Me.cboStrassePostfach.TabIndex = 4
        '
        'txtSperrVermerk
        '
        Me.txtSperrVermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSperrVermerk.Location = New System.Drawing.Point(0, 3)
        Me.txtSperrVermerk.MaxLength = 30
        Me.txtSperrVermerk.Multiline = True
        Me.txtSperrVermerk.Name = "txtSperrVermerk"
        Me.txtSperrVermerk.Size = New System.Drawing.Size(225, 20)
        Me.txtSperrVermerk.TabIndex = 0
        Me.txtSperrVermerk.TabStop = False
        '
        'cboAdressArt
        '
        Me.cboAdressArt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAdressArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdressArt.FormattingEnabled = True
        Me.cboAdressArt.Items.AddRange(New Object() {"Kunde", "Lieferant", "Interessent", "Sonstige"})
        Me.cboAdressArt.Location = New System.Drawing.Point(320, 3)
        Me.cboAdressArt.Name = "cboAdressArt"
        Me.cboAdressArt.Size = New System.Drawing.Size(100, 21)
        Me.cboAdressArt.TabIndex = 3
        Me.cboAdressArt.TabStop = False
        '
        'cboSperrVermerk
        '
        Me.cboSperrVermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSperrVermerk.FormattingEnabled = True
        Me.cboSperrVermerk.Items.AddRange(New Object() {"neutral", "Warnung", "gesperrt"})
        Me.cboSperrVermerk.Location = New System.Drawing.Point(3, 3)
        Me.cboSperrVermerk.Name = "cboSperrVermerk"
        Me.cboSperrVermerk.Size = New System.Drawing.Size(242, 21)
        Me.cboSperrVermerk.TabIndex = 1
        Me.cboSperrVermerk.TabStop = False
        '
        'lblBindestrich
        '
        Me.lblBindestrich.Location = New System.Drawing.Point(127, 64)
        Me.lblBindestrich.Name = "lblBindestrich"
        Me.lblBindestrich.Size = New System.Drawing.Size(13, 17)
        Me.lblBindestrich.TabIndex = 8
        Me.lblBindestrich.Text = "-"
        '
        'lblAdressArt
        '
        Me.lblAdressArt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdressArt.Location = New System.Drawing.Point(240, 6)
        Me.lblAdressArt.Name = "lblAdressArt"
        Me.lblAdressArt.Size = New System.Drawing.Size(73, 17)
        Me.lblAdressArt.TabIndex = 2
        Me.lblAdressArt.Text = "Adressart"
        Me.lblAdressArt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlHeaderLeft
        '
        Me.pnlHeaderLeft.Controls.Add(Me.btnTextBausteineEdit)
        Me.pnlHeaderLeft.Controls.Add(Me.txtAdrNrA)
        Me.pnlHeaderLeft.Controls.Add(Me.txtAdrNrN)
        Me.pnlHeaderLeft.Controls.Add(Me.btnWord)
        Me.pnlHeaderLeft.Controls.Add(Me.btnEditAnrede)
        Me.pnlHeaderLeft.Controls.Add(Me.cboAnrede)
        Me.pnlHeaderLeft.Controls.Add(Me.txtZusatz)
        Me.pnlHeaderLeft.Controls.Add(Me.txtName)
        Me.pnlHeaderLeft.Controls.Add(Me.txtVorname)
        Me.pnlHeaderLeft.Controls.Add(Me.lblAnrede)
        Me.pnlHeaderLeft.Controls.Add(Me.lblZusatz)
        Me.pnlHeaderLeft.Controls.Add(Me.lblName)
        Me.pnlHeaderLeft.Controls.Add(Me.lblVorname)
        Me.pnlHeaderLeft.Controls.Add(Me.lblAdrNrGes)
        Me.pnlHeaderLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeaderLeft.Location = New System.Drawing.Point(3, 47)
        Me.pnlHeaderLeft.Name = "pnlHeaderLeft"
        Me.pnlHeaderLeft.Size = New System.Drawing.Size(423, 170)
        Me.pnlHeaderLeft.TabIndex = 1
        '
        'btnTextBausteineEdit
        '
        Me.btnTextBausteineEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTextBausteineEdit.Image = My.Resources.Resources.textbausteinverwaltung
        Me.btnTextBausteineEdit.Location = New System.Drawing.Point(398, 1)
        Me.btnTextBausteineEdit.Name = "btnTextBausteineEdit"
        Me.btnTextBausteineEdit.Size = New System.Drawing.Size(25, 25)
        Me.btnTextBausteineEdit.TabIndex = 191
        Me.btnTextBausteineEdit.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnTextBausteineEdit, "Kurzbrief verfassen")
        '
        'txtAdrNrA
        '
        Me.txtAdrNrA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAdrNrA.BackColor = System.Drawing.SystemColors.Control
        Me.txtAdrNrA.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdrNrA.ContextMenuStrip = Me.mnuPopUpAdresskürzel
        Me.txtAdrNrA.Location = New System.Drawing.Point(92, 3)
        Me.txtAdrNrA.MaxLength = 20
        Me.txtAdrNrA.Name = "txtAdrNrA"
        Me.txtAdrNrA.ReadOnly = True
        Me.txtAdrNrA.Size = New System.Drawing.Size(246, 20)
        Me.txtAdrNrA.TabIndex = 1
        '
        'mnuPopUpAdresskürzel
        '
        Me.mnuPopUpAdresskürzel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpAdresskürzelCopy})
        Me.mnuPopUpAdresskürzel.Name = "mnuPopUpAdresskürzel"
        Me.mnuPopUpAdresskürzel.Size = New System.Drawing.Size(190, 26)
        '
        'mnuPopUpAdresskürzelCopy
        '
        Me.mnuPopUpAdresskürzelCopy.Name = "mnuPopUpAdresskürzelCopy"
        Me.mnuPopUpAdresskürzelCopy.Size = New System.Drawing.Size(189, 22)
        Me.mnuPopUpAdresskürzelCopy.Text = "Adresskürzel kopieren"
        '
        'txtAdrNrN
        '
        Me.txtAdrNrN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAdrNrN.BackColor = System.Drawing.SystemColors.Control
        Me.txtAdrNrN.ContextMenuStrip = Me.mnuPopUpAdresskürzel
        Me.txtAdrNrN.Location = New System.Drawing.Point(338, 3)
        Me.txtAdrNrN.Name = "txtAdrNrN"
        Me.txtAdrNrN.Size = New System.Drawing.Size(36, 20)
        Me.txtAdrNrN.TabIndex = 2
        Me.txtAdrNrN.TabStop = False
        Me.txtAdrNrN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnWord
        '
        Me.btnWord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWord.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWord.Image = My.Resources.Resources.wordintegration
        Me.btnWord.Location = New System.Drawing.Point(374, 1)
        Me.btnWord.Name = "btnWord"
        Me.btnWord.Size = New System.Drawing.Size(25, 25)
        Me.btnWord.TabIndex = 3
        Me.btnWord.TabStop = False
        Me.btnWord.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnWord, "Serienbrief schreiben")
        Me.btnWord.UseVisualStyleBackColor = True
        '
        'btnEditAnrede
        '
        Me.btnEditAnrede.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditAnrede.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditAnrede.Location = New System.Drawing.Point(398, 30)
        Me.btnEditAnrede.Name = "btnEditAnrede"
        Me.btnEditAnrede.Size = New System.Drawing.Size(25, 25)
        Me.btnEditAnrede.TabIndex = 6
        Me.btnEditAnrede.TabStop = False
        Me.btnEditAnrede.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditAnrede, "Anreden bearbeiten")
        Me.btnEditAnrede.UseVisualStyleBackColor = True
        '
        'cboAnrede
        '
        Me.cboAnrede.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAnrede.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAnrede.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAnrede.CausesValidation = False
        Me.cboAnrede.FormattingEnabled = True
        Me.cboAnrede.Location = New System.Drawing.Point(92, 31)
        Me.cboAnrede.MaxLength = 40
        Me.cboAnrede.Name = "cboAnrede"
        Me.cboAnrede.Size = New System.Drawing.Size(306, 21)
        Me.cboAnrede.TabIndex = 5
        '
        'txtZusatz
        '
        Me.txtZusatz.AcceptsReturn = True
        Me.txtZusatz.AcceptsTab = True
        Me.txtZusatz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZusatz.Location = New System.Drawing.Point(92, 117)
        Me.txtZusatz.MaxLength = 255
        Me.txtZusatz.Multiline = True
        Me.txtZusatz.Name = "txtZusatz"
        Me.txtZusatz.Size = New System.Drawing.Size(331, 54)
        Me.txtZusatz.TabIndex = 12
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(92, 89)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(331, 20)
        Me.txtName.TabIndex = 10
        '
        'txtVorname
        '
        Me.txtVorname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVorname.Location = New System.Drawing.Point(92, 61)
        Me.txtVorname.MaxLength = 50
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(331, 20)
        Me.txtVorname.TabIndex = 8
        '
        'lblAnrede
        '
        Me.lblAnrede.Location = New System.Drawing.Point(27, 34)
        Me.lblAnrede.Name = "lblAnrede"
        Me.lblAnrede.Size = New System.Drawing.Size(58, 17)
        Me.lblAnrede.TabIndex = 4
        Me.lblAnrede.Text = "Anrede"
        Me.lblAnrede.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblZusatz
        '
        Me.lblZusatz.Location = New System.Drawing.Point(30, 119)
        Me.lblZusatz.Name = "lblZusatz"
        Me.lblZusatz.Size = New System.Drawing.Size(55, 17)
        Me.lblZusatz.TabIndex = 11
        Me.lblZusatz.Text = "Zusatz"
        Me.lblZusatz.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(36, 91)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(49, 17)
        Me.lblName.TabIndex = 9
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVorname
        '
        Me.lblVorname.Location = New System.Drawing.Point(16, 63)
        Me.lblVorname.Name = "lblVorname"
        Me.lblVorname.Size = New System.Drawing.Size(69, 17)
        Me.lblVorname.TabIndex = 7
        Me.lblVorname.Text = "Vorname"
        Me.lblVorname.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAdrNrGes
        '
        Me.lblAdrNrGes.Location = New System.Drawing.Point(2, 6)
        Me.lblAdrNrGes.Name = "lblAdrNrGes"
        Me.lblAdrNrGes.Size = New System.Drawing.Size(83, 17)
        Me.lblAdrNrGes.TabIndex = 0
        Me.lblAdrNrGes.Text = "Adr&.-Kürzel"
        Me.lblAdrNrGes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlSuche
        '
        Me.pnlSuche.Controls.Add(Me.lblGesetzteFilter)
        Me.pnlSuche.Controls.Add(Me.btnSuchoptionen)
        Me.pnlSuche.Controls.Add(Me.btnSuche)
        Me.pnlSuche.Controls.Add(Me.txtSuche)
        Me.pnlSuche.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSuche.Location = New System.Drawing.Point(432, 3)
        Me.pnlSuche.Name = "pnlSuche"
        Me.pnlSuche.Size = New System.Drawing.Size(423, 38)
        Me.pnlSuche.TabIndex = 0
        '
        'lblGesetzteFilter
        '
        Me.lblGesetzteFilter.AutoSize = True
        Me.lblGesetzteFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesetzteFilter.Location = New System.Drawing.Point(3, 23)
        Me.lblGesetzteFilter.Name = "lblGesetzteFilter"
        Me.lblGesetzteFilter.Size = New System.Drawing.Size(65, 9)
        Me.lblGesetzteFilter.TabIndex = 3
        Me.lblGesetzteFilter.Text = "kein Filter gesetzt"
        '
        'btnSuchoptionen
        '
        Me.btnSuchoptionen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSuchoptionen.Image = CType(resources.GetObject("btnSuchoptionen.Image"), System.Drawing.Image)
        Me.btnSuchoptionen.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSuchoptionen.Location = New System.Drawing.Point(399, 0)
        Me.btnSuchoptionen.Name = "btnSuchoptionen"
        Me.btnSuchoptionen.Size = New System.Drawing.Size(24, 23)
        Me.btnSuchoptionen.TabIndex = 23
        Me.btnSuchoptionen.TabStop = False
        Me.btnSuchoptionen.UseVisualStyleBackColor = True
        '
        'btnSuche
        '
        Me.btnSuche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSuche.Image = CType(resources.GetObject("btnSuche.Image"), System.Drawing.Image)
        Me.btnSuche.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSuche.Location = New System.Drawing.Point(376, 0)
        Me.btnSuche.Name = "btnSuche"
        Me.btnSuche.Size = New System.Drawing.Size(24, 23)
        Me.btnSuche.TabIndex = 20
        Me.btnSuche.TabStop = False
        Me.btnSuche.UseVisualStyleBackColor = True
        '
        'txtSuche
        '
        Me.txtSuche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSuche.BackColor = System.Drawing.SystemColors.Window
        Me.txtSuche.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSuche.Location = New System.Drawing.Point(0, 1)
        Me.txtSuche.MaxLength = 255
        Me.txtSuche.Name = "txtSuche"
        Me.txtSuche.Size = New System.Drawing.Size(376, 20)
        Me.txtSuche.TabIndex = 0
        Me.txtSuche.TabStop = False
        '
        'mnuPopUpAddress
        '
        Me.mnuPopUpAddress.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuPopUpAddress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpAddressAdrNrGes, Me.mnuPopUpAddressAnrede, Me.mnuPopUpAddressVorname, Me.mnuPopUpAddressName, Me.mnuPopUpAddressZusatz, Me.mnuPopUpAddressStrasse, Me.mnuPopUpAddressLand, Me.mnuPopUpAddressPLZ, Me.mnuPopUpAddressOrt, Me.mnuPopUpAddressDebitKreditNr, Me.mnuPopUpAddressSperrvermerk, Me.mnuPopUpAddressBenutzerFeld1, Me.mnuPopUpAddressBenutzerFeld2, Me.mnuPopUpAddressBenutzerFeld3, Me.mnuPopUpAddressBenutzerFeld4, Me.mnuPopUpAddressBenutzerFeld5})
        Me.mnuPopUpAddress.Name = "mnuPopUpAddress"
        Me.mnuPopUpAddress.ShowCheckMargin = True
        Me.mnuPopUpAddress.ShowImageMargin = False
        Me.mnuPopUpAddress.Size = New System.Drawing.Size(162, 356)
        '
        'mnuPopUpAddressAdrNrGes
        '
        Me.mnuPopUpAddressAdrNrGes.Checked = True
        Me.mnuPopUpAddressAdrNrGes.CheckOnClick = True
        Me.mnuPopUpAddressAdrNrGes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressAdrNrGes.Name = "mnuPopUpAddressAdrNrGes"
        Me.mnuPopUpAddressAdrNrGes.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressAdrNrGes.Text = "Adr-Kürzel"
        '
        'mnuPopUpAddressAnrede
        '
        Me.mnuPopUpAddressAnrede.Checked = True
        Me.mnuPopUpAddressAnrede.CheckOnClick = True
        Me.mnuPopUpAddressAnrede.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressAnrede.Name = "mnuPopUpAddressAnrede"
        Me.mnuPopUpAddressAnrede.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressAnrede.Text = "Anrede"
        '
        'mnuPopUpAddressVorname
        '
        Me.mnuPopUpAddressVorname.Checked = True
        Me.mnuPopUpAddressVorname.CheckOnClick = True
        Me.mnuPopUpAddressVorname.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressVorname.Name = "mnuPopUpAddressVorname"
        Me.mnuPopUpAddressVorname.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressVorname.Text = "Vorname"
        '
        'mnuPopUpAddressName
        '
        Me.mnuPopUpAddressName.Checked = True
        Me.mnuPopUpAddressName.CheckOnClick = True
        Me.mnuPopUpAddressName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressName.Name = "mnuPopUpAddressName"
        Me.mnuPopUpAddressName.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressName.Text = "Name"
        '
        'mnuPopUpAddressZusatz
        '
        Me.mnuPopUpAddressZusatz.Checked = True
        Me.mnuPopUpAddressZusatz.CheckOnClick = True
        Me.mnuPopUpAddressZusatz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressZusatz.Name = "mnuPopUpAddressZusatz"
        Me.mnuPopUpAddressZusatz.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressZusatz.Text = "Zusatz"
        '
        'mnuPopUpAddressStrasse
        '
        Me.mnuPopUpAddressStrasse.Checked = True
        Me.mnuPopUpAddressStrasse.CheckOnClick = True
        Me.mnuPopUpAddressStrasse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressStrasse.Name = "mnuPopUpAddressStrasse"
        Me.mnuPopUpAddressStrasse.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressStrasse.Text = "Strasse/Pstf"
        '
        'mnuPopUpAddressLand
        '
        Me.mnuPopUpAddressLand.Checked = True
        Me.mnuPopUpAddressLand.CheckOnClick = True
        Me.mnuPopUpAddressLand.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressLand.Name = "mnuPopUpAddressLand"
        Me.mnuPopUpAddressLand.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressLand.Text = "Land"
        '
        'mnuPopUpAddressPLZ
        '
        Me.mnuPopUpAddressPLZ.Checked = True
        Me.mnuPopUpAddressPLZ.CheckOnClick = True
        Me.mnuPopUpAddressPLZ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressPLZ.Name = "mnuPopUpAddressPLZ"
        Me.mnuPopUpAddressPLZ.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressPLZ.Text = "PLZ"
        '
        'mnuPopUpAddressOrt
        '
        Me.mnuPopUpAddressOrt.Checked = True
        Me.mnuPopUpAddressOrt.CheckOnClick = True
        Me.mnuPopUpAddressOrt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressOrt.Name = "mnuPopUpAddressOrt"
        Me.mnuPopUpAddressOrt.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressOrt.Text = "Ort"
        '
        'mnuPopUpAddressDebitKreditNr
        '
        Me.mnuPopUpAddressDebitKreditNr.Checked = True
        Me.mnuPopUpAddressDebitKreditNr.CheckOnClick = True
        Me.mnuPopUpAddressDebitKreditNr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressDebitKreditNr.Name = "mnuPopUpAddressDebitKreditNr"
        Me.mnuPopUpAddressDebitKreditNr.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressDebitKreditNr.Text = "Debit-/Kredit-Nr"
        '
        'mnuPopUpAddressSperrvermerk
        '
        Me.mnuPopUpAddressSperrvermerk.Checked = True
        Me.mnuPopUpAddressSperrvermerk.CheckOnClick = True
        Me.mnuPopUpAddressSperrvermerk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressSperrvermerk.Name = "mnuPopUpAddressSperrvermerk"
        Me.mnuPopUpAddressSperrvermerk.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressSperrvermerk.Text = "Sperrvermerk"
        '
        'mnuPopUpAddressBenutzerFeld1
        '
        Me.mnuPopUpAddressBenutzerFeld1.Checked = True
        Me.mnuPopUpAddressBenutzerFeld1.CheckOnClick = True
        Me.mnuPopUpAddressBenutzerFeld1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressBenutzerFeld1.Name = "mnuPopUpAddressBenutzerFeld1"
        Me.mnuPopUpAddressBenutzerFeld1.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressBenutzerFeld1.Text = "Benutzerfeld1"
        '
        'mnuPopUpAddressBenutzerFeld2
        '
        Me.mnuPopUpAddressBenutzerFeld2.Checked = True
        Me.mnuPopUpAddressBenutzerFeld2.CheckOnClick = True
        Me.mnuPopUpAddressBenutzerFeld2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressBenutzerFeld2.Name = "mnuPopUpAddressBenutzerFeld2"
        Me.mnuPopUpAddressBenutzerFeld2.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressBenutzerFeld2.Text = "Benutzerfeld2"
        '
        'mnuPopUpAddressBenutzerFeld3
        '
        Me.mnuPopUpAddressBenutzerFeld3.Checked = True
        Me.mnuPopUpAddressBenutzerFeld3.CheckOnClick = True
        Me.mnuPopUpAddressBenutzerFeld3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressBenutzerFeld3.Name = "mnuPopUpAddressBenutzerFeld3"
        Me.mnuPopUpAddressBenutzerFeld3.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressBenutzerFeld3.Text = "Benutzerfeld3"
        '
        'mnuPopUpAddressBenutzerFeld4
        '
        Me.mnuPopUpAddressBenutzerFeld4.Checked = True
        Me.mnuPopUpAddressBenutzerFeld4.CheckOnClick = True
        Me.mnuPopUpAddressBenutzerFeld4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressBenutzerFeld4.Name = "mnuPopUpAddressBenutzerFeld4"
        Me.mnuPopUpAddressBenutzerFeld4.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressBenutzerFeld4.Text = "Benutzerfeld4"
        '
        'mnuPopUpAddressBenutzerFeld5
        '
        Me.mnuPopUpAddressBenutzerFeld5.Checked = True
        Me.mnuPopUpAddressBenutzerFeld5.CheckOnClick = True
        Me.mnuPopUpAddressBenutzerFeld5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPopUpAddressBenutzerFeld5.Name = "mnuPopUpAddressBenutzerFeld5"
        Me.mnuPopUpAddressBenutzerFeld5.Size = New System.Drawing.Size(161, 22)
        Me.mnuPopUpAddressBenutzerFeld5.Text = "Benutzerfeld5"
        '
        'btnEditBriefAnrede
        '
        Me.btnEditBriefAnrede.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditBriefAnrede.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditBriefAnrede.Location = New System.Drawing.Point(386, 58)
        Me.btnEditBriefAnrede.Name = "btnEditBriefAnrede"
        Me.btnEditBriefAnrede.Size = New System.Drawing.Size(25, 25)
        Me.btnEditBriefAnrede.TabIndex = 9
        Me.btnEditBriefAnrede.TabStop = False
        Me.btnEditBriefAnrede.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditBriefAnrede, "Briefanreden bearbeiten")
        Me.btnEditBriefAnrede.UseVisualStyleBackColor = True
        '
        'btnEditBank
        '
        Me.btnEditBank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditBank.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditBank.Location = New System.Drawing.Point(387, 42)
        Me.btnEditBank.Name = "btnEditBank"
        Me.btnEditBank.Size = New System.Drawing.Size(25, 25)
        Me.btnEditBank.TabIndex = 35
        Me.btnEditBank.TabStop = False
        Me.btnEditBank.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditBank, "Banken bearbeiten")
        Me.btnEditBank.UseVisualStyleBackColor = True
        '
        'btnEditHinweis
        '
        Me.btnEditHinweis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditHinweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditHinweis.Location = New System.Drawing.Point(391, 18)
        Me.btnEditHinweis.Name = "btnEditHinweis"
        Me.btnEditHinweis.Size = New System.Drawing.Size(25, 25)
        Me.btnEditHinweis.TabIndex = 23
        Me.btnEditHinweis.TabStop = False
        Me.btnEditHinweis.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditHinweis, "Hinweis bearbeiten")
        Me.btnEditHinweis.UseVisualStyleBackColor = True
        '
        'btnEditZahlungsKonditionen
        '
        Me.btnEditZahlungsKonditionen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditZahlungsKonditionen.Location = New System.Drawing.Point(139, 3)
        Me.btnEditZahlungsKonditionen.Name = "btnEditZahlungsKonditionen"
        Me.btnEditZahlungsKonditionen.Size = New System.Drawing.Size(25, 25)
        Me.btnEditZahlungsKonditionen.TabIndex = 0
        Me.btnEditZahlungsKonditionen.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditZahlungsKonditionen, "Zahlungskonditionen bearbeiten")
        Me.btnEditZahlungsKonditionen.UseVisualStyleBackColor = True
        '
        'btnEditSonderFaktoren
        '
        Me.btnEditSonderFaktoren.Enabled = False
        Me.btnEditSonderFaktoren.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditSonderFaktoren.Location = New System.Drawing.Point(328, 2)
        Me.btnEditSonderFaktoren.Name = "btnEditSonderFaktoren"
        Me.btnEditSonderFaktoren.Size = New System.Drawing.Size(25, 25)
        Me.btnEditSonderFaktoren.TabIndex = 1
        Me.btnEditSonderFaktoren.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditSonderFaktoren, "Sonderfaktoren bearbeiten")
        Me.btnEditSonderFaktoren.UseVisualStyleBackColor = True
        '
        'btnEditVerteiler
        '
        Me.btnEditVerteiler.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditVerteiler.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditVerteiler.Location = New System.Drawing.Point(394, 151)
        Me.btnEditVerteiler.Name = "btnEditVerteiler"
        Me.btnEditVerteiler.Size = New System.Drawing.Size(25, 25)
        Me.btnEditVerteiler.TabIndex = 4
        Me.btnEditVerteiler.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnEditVerteiler, "Verteiler bearbeiten")
        Me.btnEditVerteiler.UseVisualStyleBackColor = True
        '
        'lblAlvedorInfoSoftwarePflege
        '
        Me.lblAlvedorInfoSoftwarePflege.BackColor = System.Drawing.Color.White
        Me.lblAlvedorInfoSoftwarePflege.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlvedorInfoSoftwarePflege.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlvedorInfoSoftwarePflege.Location = New System.Drawing.Point(0, 0)
        Me.lblAlvedorInfoSoftwarePflege.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAlvedorInfoSoftwarePflege.Name = "lblAlvedorInfoSoftwarePflege"
        Me.lblAlvedorInfoSoftwarePflege.Size = New System.Drawing.Size(75, 23)
        Me.lblAlvedorInfoSoftwarePflege.TabIndex = 4
        Me.lblAlvedorInfoSoftwarePflege.Text = "SW-Pflege"
        Me.lblAlvedorInfoSoftwarePflege.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblAlvedorInfoSoftwarePflege, "Status Software-Pflege")
        '
        'lblAlvedorInfoVpSupport
        '
        Me.lblAlvedorInfoVpSupport.BackColor = System.Drawing.Color.White
        Me.lblAlvedorInfoVpSupport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlvedorInfoVpSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlvedorInfoVpSupport.Location = New System.Drawing.Point(74, 0)
        Me.lblAlvedorInfoVpSupport.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAlvedorInfoVpSupport.Name = "lblAlvedorInfoVpSupport"
        Me.lblAlvedorInfoVpSupport.Size = New System.Drawing.Size(75, 23)
        Me.lblAlvedorInfoVpSupport.TabIndex = 5
        Me.lblAlvedorInfoVpSupport.Text = "VP ja/nein"
        Me.lblAlvedorInfoVpSupport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblAlvedorInfoVpSupport, "Support durch Vertriebspartner ja/nein")
        '
        'lblAlvedorInfoSupportsOffen
        '
        Me.lblAlvedorInfoSupportsOffen.BackColor = System.Drawing.Color.White
        Me.lblAlvedorInfoSupportsOffen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlvedorInfoSupportsOffen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlvedorInfoSupportsOffen.Location = New System.Drawing.Point(148, 0)
        Me.lblAlvedorInfoSupportsOffen.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAlvedorInfoSupportsOffen.Name = "lblAlvedorInfoSupportsOffen"
        Me.lblAlvedorInfoSupportsOffen.Size = New System.Drawing.Size(75, 23)
        Me.lblAlvedorInfoSupportsOffen.TabIndex = 6
        Me.lblAlvedorInfoSupportsOffen.Text = "0 offen"
        Me.lblAlvedorInfoSupportsOffen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblAlvedorInfoSupportsOffen, "Keine offenen Supports")
        '
        'lblAlvedorInfoSupportsHeute
        '
        Me.lblAlvedorInfoSupportsHeute.BackColor = System.Drawing.Color.White
        Me.lblAlvedorInfoSupportsHeute.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlvedorInfoSupportsHeute.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlvedorInfoSupportsHeute.Location = New System.Drawing.Point(222, 0)
        Me.lblAlvedorInfoSupportsHeute.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAlvedorInfoSupportsHeute.Name = "lblAlvedorInfoSupportsHeute"
        Me.lblAlvedorInfoSupportsHeute.Size = New System.Drawing.Size(75, 23)
        Me.lblAlvedorInfoSupportsHeute.TabIndex = 7
        Me.lblAlvedorInfoSupportsHeute.Text = "0 heute"
        Me.lblAlvedorInfoSupportsHeute.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblAlvedorInfoSupportsHeute, "Keine Supports heute")
        '
        'btnListZoom
        '
        Me.btnListZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnListZoom.Image = CType(resources.GetObject("btnListZoom.Image"), System.Drawing.Image)
        Me.btnListZoom.Location = New System.Drawing.Point(834, 656)
        Me.btnListZoom.Name = "btnListZoom"
        Me.btnListZoom.Size = New System.Drawing.Size(22, 22)
        Me.btnListZoom.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.btnListZoom, "Adressliste vergrößern")
        Me.btnListZoom.UseVisualStyleBackColor = True
        Me.btnListZoom.Visible = False
        '
        'tabDetails
        '
        Me.tabDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgInfos)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgZusatzInfos)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgAnsprechpartner)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgZahlungsVereinbarungen)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgVerknüpfungen)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgAktivitaeten)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgRechnungsJournal)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgWartung)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgAuftragsJournal)
        Me.tabDetails.Controls.Add(Me.tabDetailsPgAngebotsJournal)
        Me.tabDetails.Controls.Add(Me.tabInfoboard)
        Me.tabDetails.Location = New System.Drawing.Point(2, 251)
        Me.tabDetails.Name = "tabDetails"
        Me.tabDetails.Padding = New System.Drawing.Point(4, 3)
        Me.tabDetails.SelectedIndex = 0
        Me.tabDetails.Size = New System.Drawing.Size(855, 239)
        Me.tabDetails.TabIndex = 3
        '
        'tabDetailsPgInfos
        '
        Me.tabDetailsPgInfos.BackColor = System.Drawing.SystemColors.Control
        Me.tabDetailsPgInfos.Controls.Add(Me.tlpInfos)
        Me.tabDetailsPgInfos.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgInfos.Name = "tabDetailsPgInfos"
        Me.tabDetailsPgInfos.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDetailsPgInfos.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgInfos.TabIndex = 0
        Me.tabDetailsPgInfos.Text = "Infos"
        '
        'tlpInfos
        '
        Me.tlpInfos.ColumnCount = 2
        Me.tlpInfos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpInfos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpInfos.Controls.Add(Me.pnlInfosRight, 1, 0)
        Me.tlpInfos.Controls.Add(Me.pnlInfosLeft, 0, 0)
        Me.tlpInfos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpInfos.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tlpInfos.Location = New System.Drawing.Point(3, 3)
        Me.tlpInfos.Name = "tlpInfos"
        Me.tlpInfos.RowCount = 1
        Me.tlpInfos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInfos.Size = New System.Drawing.Size(841, 207)
        Me.tlpInfos.TabIndex = 0
        '
        'pnlInfosRight
        '
        Me.pnlInfosRight.Controls.Add(Me.gbBankVerbindung)
        Me.pnlInfosRight.Controls.Add(Me.rtfHinweis)
        Me.pnlInfosRight.Controls.Add(Me.btnEditHinweis)
        Me.pnlInfosRight.Controls.Add(Me.lblHinweis)
        Me.pnlInfosRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfosRight.Location = New System.Drawing.Point(423, 3)
        Me.pnlInfosRight.Name = "pnlInfosRight"
        Me.pnlInfosRight.Size = New System.Drawing.Size(415, 201)
        Me.pnlInfosRight.TabIndex = 1
        '
        'gbBankVerbindung
        '
        Me.gbBankVerbindung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbBankVerbindung.Controls.Add(Me.txtIBAN)
        Me.gbBankVerbindung.Controls.Add(Me.txtBIC)
        Me.gbBankVerbindung.Controls.Add(Me.btnEditBank)
        Me.gbBankVerbindung.Controls.Add(Me.cboBank)
        Me.gbBankVerbindung.Controls.Add(Me.lblBIC)
        Me.gbBankVerbindung.Controls.Add(Me.lblIBAN)
        Me.gbBankVerbindung.Controls.Add(Me.lblBank)
        Me.gbBankVerbindung.Location = New System.Drawing.Point(0, 103)
        Me.gbBankVerbindung.Name = "gbBankVerbindung"
        Me.gbBankVerbindung.Size = New System.Drawing.Size(415, 75)
        Me.gbBankVerbindung.TabIndex = 24
        Me.gbBankVerbindung.TabStop = False
        Me.gbBankVerbindung.Text = "Bankverbindung:"
        '
        'txtIBAN
        '
        Me.txtIBAN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIBAN.Location = New System.Drawing.Point(50, 18)
        ' Mono hands TextChanged the text with its prompt characters; a blank prompt keeps the
        ' country-code mask logic (txtIBAN_TextChanged) counting only what was typed.
        Me.txtIBAN.PromptChar = " "c
        Me.txtIBAN.Mask = ">LL"
        Me.txtIBAN.Name = "txtIBAN"
        Me.txtIBAN.Size = New System.Drawing.Size(185, 20)
        Me.txtIBAN.TabIndex = 25
        '
        'txtBIC
        '
        Me.txtBIC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBIC.Location = New System.Drawing.Point(282, 18)
        Me.txtBIC.MaxLength = 30
        Me.txtBIC.Name = "txtBIC"
        Me.txtBIC.Size = New System.Drawing.Size(130, 20)
        Me.txtBIC.TabIndex = 32
        '
        'cboBank
        '
        Me.cboBank.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBank.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBank.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBank.CausesValidation = False
        Me.cboBank.FormattingEnabled = True
        Me.cboBank.Location = New System.Drawing.Point(50, 44)
        Me.cboBank.MaxLength = 50
        Me.cboBank.Name = "cboBank"
        Me.cboBank.Size = New System.Drawing.Size(337, 21)
        Me.cboBank.TabIndex = 34
        '
        'lblBIC
        '
        Me.lblBIC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBIC.Location = New System.Drawing.Point(241, 21)
        Me.lblBIC.Name = "lblBIC"
        Me.lblBIC.Size = New System.Drawing.Size(35, 17)
        Me.lblBIC.TabIndex = 31
        Me.lblBIC.Text = "BIC"
        Me.lblBIC.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIBAN
        '
        Me.lblIBAN.Location = New System.Drawing.Point(4, 21)
        Me.lblIBAN.Name = "lblIBAN"
        Me.lblIBAN.Size = New System.Drawing.Size(39, 17)
        Me.lblIBAN.TabIndex = 27
        Me.lblIBAN.Text = "IBAN"
        Me.lblIBAN.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBank
        '
        Me.lblBank.Location = New System.Drawing.Point(3, 47)
        Me.lblBank.Name = "lblBank"
        Me.lblBank.Size = New System.Drawing.Size(40, 17)
        Me.lblBank.TabIndex = 33
        Me.lblBank.Text = "Bank"
        Me.lblBank.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rtfHinweis
        '
        Me.rtfHinweis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtfHinweis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtfHinweis.Location = New System.Drawing.Point(0, 18)
        Me.rtfHinweis.Name = "rtfHinweis"
        Me.rtfHinweis.Size = New System.Drawing.Size(391, 79)
        Me.rtfHinweis.TabIndex = 22
        Me.rtfHinweis.Text = ""
        '
        'lblHinweis
        '
        Me.lblHinweis.Location = New System.Drawing.Point(0, 1)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(60, 17)
        Me.lblHinweis.TabIndex = 21
        Me.lblHinweis.Text = "Hinweis"
        '
        'pnlInfosLeft
        '
        Me.pnlInfosLeft.BackColor = System.Drawing.SystemColors.Control
        Me.pnlInfosLeft.Controls.Add(Me.chkMwStPflicht)
        Me.pnlInfosLeft.Controls.Add(Me.txtUstId)
        Me.pnlInfosLeft.Controls.Add(Me.txtKST)
        Me.pnlInfosLeft.Controls.Add(Me.lblKST)
        Me.pnlInfosLeft.Controls.Add(Me.chkMahnSperre)
        Me.pnlInfosLeft.Controls.Add(Me.txtKreditLimit)
        Me.pnlInfosLeft.Controls.Add(Me.lblKreditLimit)
        Me.pnlInfosLeft.Controls.Add(Me.cboAbteilung)
        Me.pnlInfosLeft.Controls.Add(Me.lblAbteilung)
        Me.pnlInfosLeft.Controls.Add(Me.cboSelekt2)
        Me.pnlInfosLeft.Controls.Add(Me.lblSelekt2)
        Me.pnlInfosLeft.Controls.Add(Me.cboSelekt1)
        Me.pnlInfosLeft.Controls.Add(Me.lblSelekt1)
        Me.pnlInfosLeft.Controls.Add(Me.btnEditBriefAnrede)
        Me.pnlInfosLeft.Controls.Add(Me.cboBriefAnrede)
        Me.pnlInfosLeft.Controls.Add(Me.lblBriefAnrede)
        Me.pnlInfosLeft.Controls.Add(Me.txtEigeneKdNr)
        Me.pnlInfosLeft.Controls.Add(Me.lblEigeneKdNr)
        Me.pnlInfosLeft.Controls.Add(Me.txtDebitKreditNr)
        Me.pnlInfosLeft.Controls.Add(Me.lblDebitKreditNr)
        Me.pnlInfosLeft.Controls.Add(Me.lblUstId)
        Me.pnlInfosLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfosLeft.Location = New System.Drawing.Point(3, 3)
        Me.pnlInfosLeft.Name = "pnlInfosLeft"
        Me.pnlInfosLeft.Size = New System.Drawing.Size(414, 201)
        Me.pnlInfosLeft.TabIndex = 0
        '
        'chkMwStPflicht
        '
        Me.chkMwStPflicht.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMwStPflicht.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMwStPflicht.Location = New System.Drawing.Point(294, 3)
        Me.chkMwStPflicht.Name = "chkMwStPflicht"
        Me.chkMwStPflicht.Size = New System.Drawing.Size(117, 21)
        Me.chkMwStPflicht.TabIndex = 2
        Me.chkMwStPflicht.Text = "MwSt-pflichtig"
        Me.chkMwStPflicht.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkMwStPflicht.UseVisualStyleBackColor = True
        '
        'txtUstId
        '
        Me.txtUstId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUstId.Location = New System.Drawing.Point(82, 1)
        Me.txtUstId.MaxLength = 20
        Me.txtUstId.Name = "txtUstId"
        Me.txtUstId.Size = New System.Drawing.Size(159, 20)
        Me.txtUstId.TabIndex = 1
        '
        'txtKST
        '
        Me.txtKST.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKST.Location = New System.Drawing.Point(315, 149)
        Me.txtKST.MaxLength = 20
        Me.txtKST.Name = "txtKST"
        Me.txtKST.Size = New System.Drawing.Size(96, 20)
        Me.txtKST.TabIndex = 20
        '
        'lblKST
        '
        Me.lblKST.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKST.Location = New System.Drawing.Point(247, 151)
        Me.lblKST.Name = "lblKST"
        Me.lblKST.Size = New System.Drawing.Size(61, 17)
        Me.lblKST.TabIndex = 19
        Me.lblKST.Text = "KST"
        Me.lblKST.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkMahnSperre
        '
        Me.chkMahnSperre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMahnSperre.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMahnSperre.Location = New System.Drawing.Point(294, 121)
        Me.chkMahnSperre.Name = "chkMahnSperre"
        Me.chkMahnSperre.Size = New System.Drawing.Size(117, 21)
        Me.chkMahnSperre.TabIndex = 18
        Me.chkMahnSperre.Text = "Mahn-Sperre"
        Me.chkMahnSperre.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkMahnSperre.UseVisualStyleBackColor = True
        '
        'txtKreditLimit
        '
        Me.txtKreditLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKreditLimit.Location = New System.Drawing.Point(315, 89)
        Me.txtKreditLimit.MaxLength = 50
        Me.txtKreditLimit.Name = "txtKreditLimit"
        Me.txtKreditLimit.Size = New System.Drawing.Size(96, 20)
        Me.txtKreditLimit.TabIndex = 17
        Me.txtKreditLimit.Text = "0,00 EUR"
        Me.txtKreditLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKreditLimit
        '
        Me.lblKreditLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKreditLimit.Location = New System.Drawing.Point(247, 91)
        Me.lblKreditLimit.Name = "lblKreditLimit"
        Me.lblKreditLimit.Size = New System.Drawing.Size(61, 17)
        Me.lblKreditLimit.TabIndex = 16
        Me.lblKreditLimit.Text = "Kreditlimit"
        Me.lblKreditLimit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboAbteilung
        '
        Me.cboAbteilung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAbteilung.bnAbteilungsnummer = ""
        Me.cboAbteilung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAbteilung.FormattingEnabled = True
        Me.cboAbteilung.Location = New System.Drawing.Point(82, 148)
        Me.cboAbteilung.Name = "cboAbteilung"
        Me.cboAbteilung.Size = New System.Drawing.Size(159, 21)
        Me.cboAbteilung.TabIndex = 15
        '
        'lblAbteilung
        '
        Me.lblAbteilung.Location = New System.Drawing.Point(9, 151)
        Me.lblAbteilung.Name = "lblAbteilung"
        Me.lblAbteilung.Size = New System.Drawing.Size(66, 17)
        Me.lblAbteilung.TabIndex = 14
        Me.lblAbteilung.Text = "Abteilung"
        Me.lblAbteilung.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSelekt2
        '
        Me.cboSelekt2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSelekt2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSelekt2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSelekt2.CausesValidation = False
        Me.cboSelekt2.FormattingEnabled = True
        Me.cboSelekt2.Location = New System.Drawing.Point(82, 118)
        Me.cboSelekt2.MaxLength = 20
        Me.cboSelekt2.Name = "cboSelekt2"
        Me.cboSelekt2.Size = New System.Drawing.Size(159, 21)
        Me.cboSelekt2.TabIndex = 13
        '
        'lblSelekt2
        '
        Me.lblSelekt2.Location = New System.Drawing.Point(9, 121)
        Me.lblSelekt2.Name = "lblSelekt2"
        Me.lblSelekt2.Size = New System.Drawing.Size(66, 17)
        Me.lblSelekt2.TabIndex = 12
        Me.lblSelekt2.Text = "Selekt2"
        Me.lblSelekt2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSelekt1
        '
        Me.cboSelekt1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSelekt1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSelekt1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSelekt1.CausesValidation = False
        Me.cboSelekt1.FormattingEnabled = True
        Me.cboSelekt1.Location = New System.Drawing.Point(82, 88)
        Me.cboSelekt1.MaxLength = 20
        Me.cboSelekt1.Name = "cboSelekt1"
        Me.cboSelekt1.Size = New System.Drawing.Size(159, 21)
        Me.cboSelekt1.TabIndex = 11
        '
        'lblSelekt1
        '
        Me.lblSelekt1.Location = New System.Drawing.Point(9, 91)
        Me.lblSelekt1.Name = "lblSelekt1"
        Me.lblSelekt1.Size = New System.Drawing.Size(66, 17)
        Me.lblSelekt1.TabIndex = 10
        Me.lblSelekt1.Text = "Selekt1"
        Me.lblSelekt1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboBriefAnrede
        '
        Me.cboBriefAnrede.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBriefAnrede.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBriefAnrede.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBriefAnrede.CausesValidation = False
        Me.cboBriefAnrede.FormattingEnabled = True
        Me.cboBriefAnrede.Location = New System.Drawing.Point(82, 59)
        Me.cboBriefAnrede.MaxLength = 60
        Me.cboBriefAnrede.Name = "cboBriefAnrede"
        Me.cboBriefAnrede.Size = New System.Drawing.Size(304, 21)
        Me.cboBriefAnrede.TabIndex = 8
        '
        'lblBriefAnrede
        '
        Me.lblBriefAnrede.Location = New System.Drawing.Point(9, 62)
        Me.lblBriefAnrede.Name = "lblBriefAnrede"
        Me.lblBriefAnrede.Size = New System.Drawing.Size(66, 17)
        Me.lblBriefAnrede.TabIndex = 7
        Me.lblBriefAnrede.Text = "Briefanrede"
        Me.lblBriefAnrede.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEigeneKdNr
        '
        Me.txtEigeneKdNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEigeneKdNr.Location = New System.Drawing.Point(315, 31)
        Me.txtEigeneKdNr.MaxLength = 50
        Me.txtEigeneKdNr.Name = "txtEigeneKdNr"
        Me.txtEigeneKdNr.Size = New System.Drawing.Size(96, 20)
        Me.txtEigeneKdNr.TabIndex = 6
        '
        'lblEigeneKdNr
        '
        Me.lblEigeneKdNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEigeneKdNr.Location = New System.Drawing.Point(247, 33)
        Me.lblEigeneKdNr.Name = "lblEigeneKdNr"
        Me.lblEigeneKdNr.Size = New System.Drawing.Size(61, 17)
        Me.lblEigeneKdNr.TabIndex = 5
        Me.lblEigeneKdNr.Text = "eig.Kd-Nr"
        Me.lblEigeneKdNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDebitKreditNr
        '
        Me.txtDebitKreditNr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDebitKreditNr.Location = New System.Drawing.Point(82, 31)
        Me.txtDebitKreditNr.MaxLength = 20
        Me.txtDebitKreditNr.Name = "txtDebitKreditNr"
        Me.txtDebitKreditNr.Size = New System.Drawing.Size(159, 20)
        Me.txtDebitKreditNr.TabIndex = 4
        '
        'lblDebitKreditNr
        '
        Me.lblDebitKreditNr.Location = New System.Drawing.Point(9, 33)
        Me.lblDebitKreditNr.Name = "lblDebitKreditNr"
        Me.lblDebitKreditNr.Size = New System.Drawing.Size(66, 17)
        Me.lblDebitKreditNr.TabIndex = 3
        Me.lblDebitKreditNr.Text = "Debit-Nr"
        Me.lblDebitKreditNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUstId
        '
        Me.lblUstId.Location = New System.Drawing.Point(9, 4)
        Me.lblUstId.Name = "lblUstId"
        Me.lblUstId.Size = New System.Drawing.Size(66, 17)
        Me.lblUstId.TabIndex = 0
        Me.lblUstId.Text = "Ust.-Id"
        Me.lblUstId.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabDetailsPgZusatzInfos
        '
        Me.tabDetailsPgZusatzInfos.BackColor = System.Drawing.SystemColors.Control
        Me.tabDetailsPgZusatzInfos.Controls.Add(Me.txtRechnungsMail)
        Me.tabDetailsPgZusatzInfos.Controls.Add(Me.lblRechnungsMail)
        Me.tabDetailsPgZusatzInfos.Controls.Add(Me.C1fgKontakte)
        Me.tabDetailsPgZusatzInfos.Controls.Add(Me.gbBenutzerFelder)
        Me.tabDetailsPgZusatzInfos.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgZusatzInfos.Name = "tabDetailsPgZusatzInfos"
        Me.tabDetailsPgZusatzInfos.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDetailsPgZusatzInfos.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgZusatzInfos.TabIndex = 1
        Me.tabDetailsPgZusatzInfos.Text = "Zusatzinfos"
        '
        'txtRechnungsMail
        '
        Me.txtRechnungsMail.Location = New System.Drawing.Point(136, 187)
        Me.txtRechnungsMail.MaxLength = 255
        Me.txtRechnungsMail.Name = "txtRechnungsMail"
        Me.txtRechnungsMail.Size = New System.Drawing.Size(198, 20)
        Me.txtRechnungsMail.TabIndex = 13
        '
        'lblRechnungsMail
        '
        Me.lblRechnungsMail.Location = New System.Drawing.Point(16, 190)
        Me.lblRechnungsMail.Name = "lblRechnungsMail"
        Me.lblRechnungsMail.Size = New System.Drawing.Size(113, 17)
        Me.lblRechnungsMail.TabIndex = 12
        Me.lblRechnungsMail.Text = "E-Mail Rechnung"
        Me.lblRechnungsMail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'C1fgKontakte
        '
        Me.C1fgKontakte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgKontakte.AutoClipboard = True
        Me.C1fgKontakte.ColumnInfo = resources.GetString("C1fgKontakte.ColumnInfo")
        Me.C1fgKontakte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgKontakte.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.C1fgKontakte.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgKontakte.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgKontakte.Location = New System.Drawing.Point(356, 3)
        Me.C1fgKontakte.Name = "C1fgKontakte"
        Me.C1fgKontakte.Rows.Count = 5
        Me.C1fgKontakte.Rows.DefaultSize = 20
        Me.C1fgKontakte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgKontakte.ShowCellLabels = True
        Me.C1fgKontakte.Size = New System.Drawing.Size(486, 204)
        Me.C1fgKontakte.StyleInfo = resources.GetString("C1fgKontakte.StyleInfo")
        Me.C1fgKontakte.TabIndex = 11
        Me.C1fgKontakte.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'gbBenutzerFelder
        '
        Me.gbBenutzerFelder.Controls.Add(Me.cboBenutzerFeld5)
        Me.gbBenutzerFelder.Controls.Add(Me.cboBenutzerFeld4)
        Me.gbBenutzerFelder.Controls.Add(Me.cboBenutzerFeld3)
        Me.gbBenutzerFelder.Controls.Add(Me.cboBenutzerFeld2)
        Me.gbBenutzerFelder.Controls.Add(Me.cboBenutzerFeld1)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld5)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld2)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld4)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld3)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld1)
        Me.gbBenutzerFelder.Location = New System.Drawing.Point(6, 6)
        Me.gbBenutzerFelder.Name = "gbBenutzerFelder"
        Me.gbBenutzerFelder.Size = New System.Drawing.Size(339, 178)
        Me.gbBenutzerFelder.TabIndex = 0
        Me.gbBenutzerFelder.TabStop = False
        Me.gbBenutzerFelder.Text = "Benutzerfelder:"
        '
        'cboBenutzerFeld5
        '
        Me.cboBenutzerFeld5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBenutzerFeld5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBenutzerFeld5.CausesValidation = False
        Me.cboBenutzerFeld5.FormattingEnabled = True
        Me.cboBenutzerFeld5.Location = New System.Drawing.Point(130, 141)
        Me.cboBenutzerFeld5.MaxLength = 25
        Me.cboBenutzerFeld5.Name = "cboBenutzerFeld5"
        Me.cboBenutzerFeld5.Size = New System.Drawing.Size(198, 21)
        Me.cboBenutzerFeld5.TabIndex = 10
        '
        'cboBenutzerFeld4
        '
        Me.cboBenutzerFeld4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBenutzerFeld4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBenutzerFeld4.CausesValidation = False
        Me.cboBenutzerFeld4.FormattingEnabled = True
        Me.cboBenutzerFeld4.Location = New System.Drawing.Point(130, 111)
        Me.cboBenutzerFeld4.MaxLength = 25
        Me.cboBenutzerFeld4.Name = "cboBenutzerFeld4"
        Me.cboBenutzerFeld4.Size = New System.Drawing.Size(198, 21)
        Me.cboBenutzerFeld4.TabIndex = 8
        '
        'cboBenutzerFeld3
        '
        Me.cboBenutzerFeld3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBenutzerFeld3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBenutzerFeld3.CausesValidation = False
        Me.cboBenutzerFeld3.FormattingEnabled = True
        Me.cboBenutzerFeld3.Location = New System.Drawing.Point(130, 81)
        Me.cboBenutzerFeld3.MaxLength = 25
        Me.cboBenutzerFeld3.Name = "cboBenutzerFeld3"
        Me.cboBenutzerFeld3.Size = New System.Drawing.Size(198, 21)
        Me.cboBenutzerFeld3.TabIndex = 6
        '
        'cboBenutzerFeld2
        '
        Me.cboBenutzerFeld2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBenutzerFeld2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBenutzerFeld2.CausesValidation = False
        Me.cboBenutzerFeld2.FormattingEnabled = True
        Me.cboBenutzerFeld2.Location = New System.Drawing.Point(130, 51)
        Me.cboBenutzerFeld2.MaxLength = 25
        Me.cboBenutzerFeld2.Name = "cboBenutzerFeld2"
        Me.cboBenutzerFeld2.Size = New System.Drawing.Size(198, 21)
        Me.cboBenutzerFeld2.TabIndex = 4
        '
        'cboBenutzerFeld1
        '
        Me.cboBenutzerFeld1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBenutzerFeld1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBenutzerFeld1.CausesValidation = False
        Me.cboBenutzerFeld1.FormattingEnabled = True
        Me.cboBenutzerFeld1.Location = New System.Drawing.Point(130, 21)
        Me.cboBenutzerFeld1.MaxLength = 25
        Me.cboBenutzerFeld1.Name = "cboBenutzerFeld1"
        Me.cboBenutzerFeld1.Size = New System.Drawing.Size(198, 21)
        Me.cboBenutzerFeld1.TabIndex = 2
        '
        'lblBenutzerFeld5
        '
        Me.lblBenutzerFeld5.Location = New System.Drawing.Point(6, 144)
        Me.lblBenutzerFeld5.Name = "lblBenutzerFeld5"
        Me.lblBenutzerFeld5.Size = New System.Drawing.Size(117, 17)
        Me.lblBenutzerFeld5.TabIndex = 9
        Me.lblBenutzerFeld5.Text = "Benutzerfeld5"
        Me.lblBenutzerFeld5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld2
        '
        Me.lblBenutzerFeld2.Location = New System.Drawing.Point(6, 54)
        Me.lblBenutzerFeld2.Name = "lblBenutzerFeld2"
        Me.lblBenutzerFeld2.Size = New System.Drawing.Size(117, 17)
        Me.lblBenutzerFeld2.TabIndex = 3
        Me.lblBenutzerFeld2.Text = "Benutzerfeld2"
        Me.lblBenutzerFeld2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld4
        '
        Me.lblBenutzerFeld4.Location = New System.Drawing.Point(6, 114)
        Me.lblBenutzerFeld4.Name = "lblBenutzerFeld4"
        Me.lblBenutzerFeld4.Size = New System.Drawing.Size(117, 17)
        Me.lblBenutzerFeld4.TabIndex = 7
        Me.lblBenutzerFeld4.Text = "Benutzerfeld4"
        Me.lblBenutzerFeld4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld3
        '
        Me.lblBenutzerFeld3.Location = New System.Drawing.Point(6, 84)
        Me.lblBenutzerFeld3.Name = "lblBenutzerFeld3"
        Me.lblBenutzerFeld3.Size = New System.Drawing.Size(117, 17)
        Me.lblBenutzerFeld3.TabIndex = 5
        Me.lblBenutzerFeld3.Text = "Benutzerfeld3"
        Me.lblBenutzerFeld3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld1
        '
        Me.lblBenutzerFeld1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBenutzerFeld1.Location = New System.Drawing.Point(6, 24)
        Me.lblBenutzerFeld1.Name = "lblBenutzerFeld1"
        Me.lblBenutzerFeld1.Size = New System.Drawing.Size(117, 17)
        Me.lblBenutzerFeld1.TabIndex = 1
        Me.lblBenutzerFeld1.Text = "Benutzerfeld1"
        Me.lblBenutzerFeld1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabDetailsPgAnsprechpartner
        '
        Me.tabDetailsPgAnsprechpartner.Controls.Add(Me.flpAnsprechpartner)
        Me.tabDetailsPgAnsprechpartner.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgAnsprechpartner.Name = "tabDetailsPgAnsprechpartner"
        Me.tabDetailsPgAnsprechpartner.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgAnsprechpartner.TabIndex = 9
        Me.tabDetailsPgAnsprechpartner.Text = "Ansprechpartner"
        Me.tabDetailsPgAnsprechpartner.UseVisualStyleBackColor = True
        '
        'flpAnsprechpartner
        '
        Me.flpAnsprechpartner.AutoScroll = True
        Me.flpAnsprechpartner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpAnsprechpartner.Location = New System.Drawing.Point(0, 0)
        Me.flpAnsprechpartner.Name = "flpAnsprechpartner"
        Me.flpAnsprechpartner.Size = New System.Drawing.Size(847, 213)
        Me.flpAnsprechpartner.TabIndex = 0
        '
        'tabDetailsPgZahlungsVereinbarungen
        '
        Me.tabDetailsPgZahlungsVereinbarungen.BackColor = System.Drawing.SystemColors.Control
        Me.tabDetailsPgZahlungsVereinbarungen.Controls.Add(Me.tabZahlungsKonditionen)
        Me.tabDetailsPgZahlungsVereinbarungen.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgZahlungsVereinbarungen.Name = "tabDetailsPgZahlungsVereinbarungen"
        Me.tabDetailsPgZahlungsVereinbarungen.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgZahlungsVereinbarungen.TabIndex = 2
        Me.tabDetailsPgZahlungsVereinbarungen.Text = "Zahl.Vereinb."
        '
        'tabZahlungsKonditionen
        '
        Me.tabZahlungsKonditionen.Controls.Add(Me.tabZahlungsKonditionenPgZahlungsKonditionen)
        Me.tabZahlungsKonditionen.Controls.Add(Me.tabZahlungsKonditionenPgNachlässe)
        Me.tabZahlungsKonditionen.Controls.Add(Me.tabZahlungsKonditionenPgSonderPreise)
        Me.tabZahlungsKonditionen.Controls.Add(Me.tabZahlungsKonditionenPgSonderFaktoren)
        Me.tabZahlungsKonditionen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabZahlungsKonditionen.Location = New System.Drawing.Point(0, 0)
        Me.tabZahlungsKonditionen.Name = "tabZahlungsKonditionen"
        Me.tabZahlungsKonditionen.Padding = New System.Drawing.Point(4, 3)
        Me.tabZahlungsKonditionen.SelectedIndex = 0
        Me.tabZahlungsKonditionen.Size = New System.Drawing.Size(847, 213)
        Me.tabZahlungsKonditionen.TabIndex = 0
        '
        'tabZahlungsKonditionenPgZahlungsKonditionen
        '
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.Controls.Add(Me.pnlZahlungsKonditionen)
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.Location = New System.Drawing.Point(4, 22)
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.Name = "tabZahlungsKonditionenPgZahlungsKonditionen"
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.Size = New System.Drawing.Size(839, 187)
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.TabIndex = 0
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.Text = "Zahlungskonditionen"
        '
        'pnlZahlungsKonditionen
        '
        Me.pnlZahlungsKonditionen.Controls.Add(Me.lblZahlungsKonditionenNoRights)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.tabZahlungsBed)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.chkZahlKondMahnSperre)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.txtSkontoPercent)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.lblZahlungsBed)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.txtNettoTage)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.lblNettoTage)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.txtSkontoTage)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.lblSkontoTage)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.txtSkontoArt)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.lblSkontoArt)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.lblSkontoPercent)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.btnEditZahlungsKonditionen)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.txtKonditionsNr)
        Me.pnlZahlungsKonditionen.Controls.Add(Me.lblKonditionsNr)
        Me.pnlZahlungsKonditionen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlZahlungsKonditionen.Location = New System.Drawing.Point(3, 3)
        Me.pnlZahlungsKonditionen.Name = "pnlZahlungsKonditionen"
        Me.pnlZahlungsKonditionen.Size = New System.Drawing.Size(833, 181)
        Me.pnlZahlungsKonditionen.TabIndex = 0
        '
        'lblZahlungsKonditionenNoRights
        '
        Me.lblZahlungsKonditionenNoRights.Location = New System.Drawing.Point(87, 78)
        Me.lblZahlungsKonditionenNoRights.Name = "lblZahlungsKonditionenNoRights"
        Me.lblZahlungsKonditionenNoRights.Size = New System.Drawing.Size(536, 17)
        Me.lblZahlungsKonditionenNoRights.TabIndex = 43
        Me.lblZahlungsKonditionenNoRights.Text = "Sie haben nicht die erforderlichen Rechte, um die Zahlungskonditionen anzuzeigen!"
        Me.lblZahlungsKonditionenNoRights.Visible = False
        '
        'tabZahlungsBed
        '
        Me.tabZahlungsBed.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabZahlungsBed.Controls.Add(Me.tabZahlungsBedRechnung)
        Me.tabZahlungsBed.Controls.Add(Me.tabZahlungsBedAngebot)
        Me.tabZahlungsBed.ItemSize = New System.Drawing.Size(77, 16)
        Me.tabZahlungsBed.Location = New System.Drawing.Point(458, 3)
        Me.tabZahlungsBed.Name = "tabZahlungsBed"
        Me.tabZahlungsBed.Padding = New System.Drawing.Point(0, 0)
        Me.tabZahlungsBed.SelectedIndex = 0
        Me.tabZahlungsBed.Size = New System.Drawing.Size(376, 176)
        Me.tabZahlungsBed.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabZahlungsBed.TabIndex = 45
        '
        'tabZahlungsBedRechnung
        '
        Me.tabZahlungsBedRechnung.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsBedRechnung.Controls.Add(Me.txtZahlungsBedRechnung)
        Me.tabZahlungsBedRechnung.Location = New System.Drawing.Point(4, 20)
        Me.tabZahlungsBedRechnung.Name = "tabZahlungsBedRechnung"
        Me.tabZahlungsBedRechnung.Padding = New System.Windows.Forms.Padding(3)
        Me.tabZahlungsBedRechnung.Size = New System.Drawing.Size(368, 152)
        Me.tabZahlungsBedRechnung.TabIndex = 0
        Me.tabZahlungsBedRechnung.Text = "Rechnung"
        '
        'txtZahlungsBedRechnung
        '
        Me.txtZahlungsBedRechnung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZahlungsBedRechnung.Location = New System.Drawing.Point(3, 3)
        Me.txtZahlungsBedRechnung.Multiline = True
        Me.txtZahlungsBedRechnung.Name = "txtZahlungsBedRechnung"
        Me.txtZahlungsBedRechnung.ReadOnly = True
        Me.txtZahlungsBedRechnung.Size = New System.Drawing.Size(362, 146)
        Me.txtZahlungsBedRechnung.TabIndex = 13
        '
        'tabZahlungsBedAngebot
        '
        Me.tabZahlungsBedAngebot.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsBedAngebot.Controls.Add(Me.txtZahlungsBedAngebot)
        Me.tabZahlungsBedAngebot.Location = New System.Drawing.Point(4, 20)
        Me.tabZahlungsBedAngebot.Name = "tabZahlungsBedAngebot"
        Me.tabZahlungsBedAngebot.Padding = New System.Windows.Forms.Padding(3)
        Me.tabZahlungsBedAngebot.Size = New System.Drawing.Size(368, 152)
        Me.tabZahlungsBedAngebot.TabIndex = 1
        Me.tabZahlungsBedAngebot.Text = "Angebot"
        '
        'txtZahlungsBedAngebot
        '
        Me.txtZahlungsBedAngebot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZahlungsBedAngebot.Location = New System.Drawing.Point(3, 3)
        Me.txtZahlungsBedAngebot.Multiline = True
        Me.txtZahlungsBedAngebot.Name = "txtZahlungsBedAngebot"
        Me.txtZahlungsBedAngebot.ReadOnly = True
        Me.txtZahlungsBedAngebot.Size = New System.Drawing.Size(362, 149)
        Me.txtZahlungsBedAngebot.TabIndex = 14
        '
        'chkZahlKondMahnSperre
        '
        Me.chkZahlKondMahnSperre.AutoSize = True
        Me.chkZahlKondMahnSperre.Enabled = False
        Me.chkZahlKondMahnSperre.Location = New System.Drawing.Point(107, 93)
        Me.chkZahlKondMahnSperre.Name = "chkZahlKondMahnSperre"
        Me.chkZahlKondMahnSperre.Size = New System.Drawing.Size(82, 17)
        Me.chkZahlKondMahnSperre.TabIndex = 44
        Me.chkZahlKondMahnSperre.Text = "Mahnsperre"
        Me.chkZahlKondMahnSperre.UseVisualStyleBackColor = True
        '
        'txtSkontoPercent
        '
        Me.txtSkontoPercent.BackColor = System.Drawing.SystemColors.Control
        Me.txtSkontoPercent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSkontoPercent.Location = New System.Drawing.Point(254, 7)
        Me.txtSkontoPercent.Name = "txtSkontoPercent"
        Me.txtSkontoPercent.ReadOnly = True
        Me.txtSkontoPercent.Size = New System.Drawing.Size(32, 13)
        Me.txtSkontoPercent.TabIndex = 4
        Me.txtSkontoPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblZahlungsBed
        '
        Me.lblZahlungsBed.Location = New System.Drawing.Point(352, 6)
        Me.lblZahlungsBed.Name = "lblZahlungsBed"
        Me.lblZahlungsBed.Size = New System.Drawing.Size(99, 17)
        Me.lblZahlungsBed.TabIndex = 11
        Me.lblZahlungsBed.Text = "Zahlungsbed.:"
        Me.lblZahlungsBed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNettoTage
        '
        Me.txtNettoTage.BackColor = System.Drawing.SystemColors.Control
        Me.txtNettoTage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNettoTage.Location = New System.Drawing.Point(254, 67)
        Me.txtNettoTage.Name = "txtNettoTage"
        Me.txtNettoTage.ReadOnly = True
        Me.txtNettoTage.Size = New System.Drawing.Size(32, 13)
        Me.txtNettoTage.TabIndex = 10
        Me.txtNettoTage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNettoTage
        '
        Me.lblNettoTage.Location = New System.Drawing.Point(163, 66)
        Me.lblNettoTage.Name = "lblNettoTage"
        Me.lblNettoTage.Size = New System.Drawing.Size(84, 17)
        Me.lblNettoTage.TabIndex = 9
        Me.lblNettoTage.Text = "Netto-Tage:"
        Me.lblNettoTage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSkontoTage
        '
        Me.txtSkontoTage.BackColor = System.Drawing.SystemColors.Control
        Me.txtSkontoTage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSkontoTage.Location = New System.Drawing.Point(107, 67)
        Me.txtSkontoTage.Name = "txtSkontoTage"
        Me.txtSkontoTage.ReadOnly = True
        Me.txtSkontoTage.Size = New System.Drawing.Size(32, 13)
        Me.txtSkontoTage.TabIndex = 8
        Me.txtSkontoTage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSkontoTage
        '
        Me.lblSkontoTage.Location = New System.Drawing.Point(6, 66)
        Me.lblSkontoTage.Name = "lblSkontoTage"
        Me.lblSkontoTage.Size = New System.Drawing.Size(94, 17)
        Me.lblSkontoTage.TabIndex = 7
        Me.lblSkontoTage.Text = "Skonto-Tage:"
        Me.lblSkontoTage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSkontoArt
        '
        Me.txtSkontoArt.BackColor = System.Drawing.SystemColors.Control
        Me.txtSkontoArt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSkontoArt.Location = New System.Drawing.Point(107, 35)
        Me.txtSkontoArt.Name = "txtSkontoArt"
        Me.txtSkontoArt.ReadOnly = True
        Me.txtSkontoArt.Size = New System.Drawing.Size(179, 13)
        Me.txtSkontoArt.TabIndex = 6
        '
        'lblSkontoArt
        '
        Me.lblSkontoArt.Location = New System.Drawing.Point(6, 34)
        Me.lblSkontoArt.Name = "lblSkontoArt"
        Me.lblSkontoArt.Size = New System.Drawing.Size(94, 17)
        Me.lblSkontoArt.TabIndex = 5
        Me.lblSkontoArt.Text = "Skonto-Art:"
        Me.lblSkontoArt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSkontoPercent
        '
        Me.lblSkontoPercent.Location = New System.Drawing.Point(163, 6)
        Me.lblSkontoPercent.Name = "lblSkontoPercent"
        Me.lblSkontoPercent.Size = New System.Drawing.Size(84, 17)
        Me.lblSkontoPercent.TabIndex = 3
        Me.lblSkontoPercent.Text = "Skonto:"
        Me.lblSkontoPercent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKonditionsNr
        '
        Me.txtKonditionsNr.BackColor = System.Drawing.SystemColors.Control
        Me.txtKonditionsNr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtKonditionsNr.Location = New System.Drawing.Point(107, 7)
        Me.txtKonditionsNr.Name = "txtKonditionsNr"
        Me.txtKonditionsNr.ReadOnly = True
        Me.txtKonditionsNr.Size = New System.Drawing.Size(32, 13)
        Me.txtKonditionsNr.TabIndex = 2
        Me.txtKonditionsNr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKonditionsNr
        '
        Me.lblKonditionsNr.Location = New System.Drawing.Point(6, 6)
        Me.lblKonditionsNr.Name = "lblKonditionsNr"
        Me.lblKonditionsNr.Size = New System.Drawing.Size(94, 17)
        Me.lblKonditionsNr.TabIndex = 1
        Me.lblKonditionsNr.Text = "Konditions-Nr.:"
        Me.lblKonditionsNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabZahlungsKonditionenPgNachlässe
        '
        Me.tabZahlungsKonditionenPgNachlässe.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.lblSeparator)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.btnAusgenommeneKostenarten)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.txtAusgenommeneKostenarten)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.txtGenerellerNachlass)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.lblNachlässeInfo)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.lblGenerellerNachlass)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.C1fgNachlässe)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.lblPercent)
        Me.tabZahlungsKonditionenPgNachlässe.Controls.Add(Me.lblAusgenommeneKostenarten)
        Me.tabZahlungsKonditionenPgNachlässe.Location = New System.Drawing.Point(4, 22)
        Me.tabZahlungsKonditionenPgNachlässe.Name = "tabZahlungsKonditionenPgNachlässe"
        Me.tabZahlungsKonditionenPgNachlässe.Padding = New System.Windows.Forms.Padding(3)
        Me.tabZahlungsKonditionenPgNachlässe.Size = New System.Drawing.Size(839, 187)
        Me.tabZahlungsKonditionenPgNachlässe.TabIndex = 1
        Me.tabZahlungsKonditionenPgNachlässe.Text = "Nachlässe"
        '
        'lblSeparator
        '
        Me.lblSeparator.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSeparator.BackColor = System.Drawing.Color.Black
        Me.lblSeparator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSeparator.Location = New System.Drawing.Point(274, 152)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(2, 34)
        Me.lblSeparator.TabIndex = 35
        '
        'btnAusgenommeneKostenarten
        '
        Me.btnAusgenommeneKostenarten.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAusgenommeneKostenarten.Location = New System.Drawing.Point(809, 158)
        Me.btnAusgenommeneKostenarten.Name = "btnAusgenommeneKostenarten"
        Me.btnAusgenommeneKostenarten.Size = New System.Drawing.Size(24, 23)
        Me.btnAusgenommeneKostenarten.TabIndex = 33
        Me.btnAusgenommeneKostenarten.Text = "..."
        '
        'txtAusgenommeneKostenarten
        '
        Me.txtAusgenommeneKostenarten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAusgenommeneKostenarten.BackColor = System.Drawing.SystemColors.Control
        Me.txtAusgenommeneKostenarten.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAusgenommeneKostenarten.Location = New System.Drawing.Point(550, 163)
        Me.txtAusgenommeneKostenarten.Name = "txtAusgenommeneKostenarten"
        Me.txtAusgenommeneKostenarten.ReadOnly = True
        Me.txtAusgenommeneKostenarten.Size = New System.Drawing.Size(259, 13)
        Me.txtAusgenommeneKostenarten.TabIndex = 32
        '
        'txtGenerellerNachlass
        '
        Me.txtGenerellerNachlass.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtGenerellerNachlass.Location = New System.Drawing.Point(359, 159)
        Me.txtGenerellerNachlass.Name = "txtGenerellerNachlass"
        Me.txtGenerellerNachlass.Size = New System.Drawing.Size(50, 20)
        Me.txtGenerellerNachlass.TabIndex = 2
        Me.txtGenerellerNachlass.Text = "0,0"
        Me.txtGenerellerNachlass.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNachlässeInfo
        '
        Me.lblNachlässeInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNachlässeInfo.AutoSize = True
        Me.lblNachlässeInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNachlässeInfo.Location = New System.Drawing.Point(2, 152)
        Me.lblNachlässeInfo.Name = "lblNachlässeInfo"
        Me.lblNachlässeInfo.Size = New System.Drawing.Size(202, 26)
        Me.lblNachlässeInfo.TabIndex = 4
        Me.lblNachlässeInfo.Text = "Der Kunden-Nachlass (s.o.) wird nur im" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Regie- und Wartungsbereich angewandt!"
        '
        'lblGenerellerNachlass
        '
        Me.lblGenerellerNachlass.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblGenerellerNachlass.Location = New System.Drawing.Point(282, 152)
        Me.lblGenerellerNachlass.Name = "lblGenerellerNachlass"
        Me.lblGenerellerNachlass.Size = New System.Drawing.Size(70, 34)
        Me.lblGenerellerNachlass.TabIndex = 1
        Me.lblGenerellerNachlass.Text = "genereller" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Nachlass"
        Me.lblGenerellerNachlass.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'C1fgNachlässe
        '
        Me.C1fgNachlässe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgNachlässe.AutoClipboard = True
        Me.C1fgNachlässe.ColumnInfo = resources.GetString("C1fgNachlässe.ColumnInfo")
        Me.C1fgNachlässe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgNachlässe.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.C1fgNachlässe.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgNachlässe.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgNachlässe.Location = New System.Drawing.Point(3, 3)
        Me.C1fgNachlässe.Name = "C1fgNachlässe"
        Me.C1fgNachlässe.Rows.Count = 1
        Me.C1fgNachlässe.Rows.DefaultSize = 20
        Me.C1fgNachlässe.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgNachlässe.ShowCellLabels = True
        Me.C1fgNachlässe.Size = New System.Drawing.Size(830, 125)
        Me.C1fgNachlässe.StyleInfo = resources.GetString("C1fgNachlässe.StyleInfo")
        Me.C1fgNachlässe.TabIndex = 0
        Me.C1fgNachlässe.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'lblPercent
        '
        Me.lblPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPercent.Location = New System.Drawing.Point(408, 162)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(20, 17)
        Me.lblPercent.TabIndex = 3
        Me.lblPercent.Text = "%"
        '
        'lblAusgenommeneKostenarten
        '
        Me.lblAusgenommeneKostenarten.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAusgenommeneKostenarten.Location = New System.Drawing.Point(434, 152)
        Me.lblAusgenommeneKostenarten.Name = "lblAusgenommeneKostenarten"
        Me.lblAusgenommeneKostenarten.Size = New System.Drawing.Size(109, 34)
        Me.lblAusgenommeneKostenarten.TabIndex = 34
        Me.lblAusgenommeneKostenarten.Text = "Ausgenommene" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Kostenarten:"
        Me.lblAusgenommeneKostenarten.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabZahlungsKonditionenPgSonderPreise
        '
        Me.tabZahlungsKonditionenPgSonderPreise.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsKonditionenPgSonderPreise.Controls.Add(Me.C1fgSonderPreise)
        Me.tabZahlungsKonditionenPgSonderPreise.Location = New System.Drawing.Point(4, 22)
        Me.tabZahlungsKonditionenPgSonderPreise.Name = "tabZahlungsKonditionenPgSonderPreise"
        Me.tabZahlungsKonditionenPgSonderPreise.Size = New System.Drawing.Size(839, 187)
        Me.tabZahlungsKonditionenPgSonderPreise.TabIndex = 2
        Me.tabZahlungsKonditionenPgSonderPreise.Text = "Sonderpreise"
        '
        'C1fgSonderPreise
        '
        Me.C1fgSonderPreise.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
        Me.C1fgSonderPreise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgSonderPreise.AutoClipboard = True
        Me.C1fgSonderPreise.ColumnInfo = resources.GetString("C1fgSonderPreise.ColumnInfo")
        Me.C1fgSonderPreise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgSonderPreise.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.C1fgSonderPreise.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgSonderPreise.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgSonderPreise.Location = New System.Drawing.Point(-1, -1)
        Me.C1fgSonderPreise.Name = "C1fgSonderPreise"
        Me.C1fgSonderPreise.Rows.Count = 1
        Me.C1fgSonderPreise.Rows.DefaultSize = 20
        Me.C1fgSonderPreise.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgSonderPreise.ShowCellLabels = True
        Me.C1fgSonderPreise.Size = New System.Drawing.Size(837, 159)
        Me.C1fgSonderPreise.StyleInfo = resources.GetString("C1fgSonderPreise.StyleInfo")
        Me.C1fgSonderPreise.TabIndex = 0
        Me.C1fgSonderPreise.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabZahlungsKonditionenPgSonderFaktoren
        '
        Me.tabZahlungsKonditionenPgSonderFaktoren.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsKonditionenPgSonderFaktoren.Controls.Add(Me.lblSonderFaktorenInfo)
        Me.tabZahlungsKonditionenPgSonderFaktoren.Controls.Add(Me.btnEditSonderFaktoren)
        Me.tabZahlungsKonditionenPgSonderFaktoren.Controls.Add(Me.cboSonderFaktoren)
        Me.tabZahlungsKonditionenPgSonderFaktoren.Location = New System.Drawing.Point(4, 22)
        Me.tabZahlungsKonditionenPgSonderFaktoren.Name = "tabZahlungsKonditionenPgSonderFaktoren"
        Me.tabZahlungsKonditionenPgSonderFaktoren.Size = New System.Drawing.Size(839, 187)
        Me.tabZahlungsKonditionenPgSonderFaktoren.TabIndex = 3
        Me.tabZahlungsKonditionenPgSonderFaktoren.Text = "Sonderfaktoren"
        '
        'lblSonderFaktorenInfo
        '
        Me.lblSonderFaktorenInfo.Location = New System.Drawing.Point(3, 37)
        Me.lblSonderFaktorenInfo.Name = "lblSonderFaktorenInfo"
        Me.lblSonderFaktorenInfo.Size = New System.Drawing.Size(197, 17)
        Me.lblSonderFaktorenInfo.TabIndex = 2
        Me.lblSonderFaktorenInfo.Text = "Wird nur im Regie angewandt!"
        '
        'cboSonderFaktoren
        '
        Me.cboSonderFaktoren.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSonderFaktoren.FormattingEnabled = True
        Me.cboSonderFaktoren.Location = New System.Drawing.Point(3, 3)
        Me.cboSonderFaktoren.Name = "cboSonderFaktoren"
        Me.cboSonderFaktoren.Size = New System.Drawing.Size(325, 21)
        Me.cboSonderFaktoren.TabIndex = 0
        '
        'tabDetailsPgVerknüpfungen
        '
        Me.tabDetailsPgVerknüpfungen.BackColor = System.Drawing.SystemColors.Control
        Me.tabDetailsPgVerknüpfungen.Controls.Add(Me.tlpVerknüpfungen)
        Me.tabDetailsPgVerknüpfungen.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgVerknüpfungen.Name = "tabDetailsPgVerknüpfungen"
        Me.tabDetailsPgVerknüpfungen.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgVerknüpfungen.TabIndex = 3
        Me.tabDetailsPgVerknüpfungen.Text = "Verknüpfungen"
        '
        'tlpVerknüpfungen
        '
        Me.tlpVerknüpfungen.ColumnCount = 2
        Me.tlpVerknüpfungen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpVerknüpfungen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpVerknüpfungen.Controls.Add(Me.pnlVerküpfungen1, 0, 0)
        Me.tlpVerknüpfungen.Controls.Add(Me.pnlVerküpfungen2, 1, 0)
        Me.tlpVerknüpfungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpVerknüpfungen.Location = New System.Drawing.Point(0, 0)
        Me.tlpVerknüpfungen.Name = "tlpVerknüpfungen"
        Me.tlpVerknüpfungen.RowCount = 1
        Me.tlpVerknüpfungen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpVerknüpfungen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpVerknüpfungen.Size = New System.Drawing.Size(847, 213)
        Me.tlpVerknüpfungen.TabIndex = 0
        '
        'pnlVerküpfungen1
        '
        Me.pnlVerküpfungen1.Controls.Add(Me.tvRechnungsAdresseZu)
        Me.pnlVerküpfungen1.Controls.Add(Me.tvVerknuepfungen)
        Me.pnlVerküpfungen1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVerküpfungen1.Location = New System.Drawing.Point(3, 3)
        Me.pnlVerküpfungen1.Name = "pnlVerküpfungen1"
        Me.pnlVerküpfungen1.Size = New System.Drawing.Size(417, 207)
        Me.pnlVerküpfungen1.TabIndex = 5
        '
        'tvRechnungsAdresseZu
        '
        Me.tvRechnungsAdresseZu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvRechnungsAdresseZu.HideSelection = False
        Me.tvRechnungsAdresseZu.Location = New System.Drawing.Point(0, 114)
        Me.tvRechnungsAdresseZu.Name = "tvRechnungsAdresseZu"
        TreeNode1.Name = "Knoten1"
        TreeNode1.Text = "Knoten1"
        TreeNode2.Name = "RechnungsAdresseZu"
        TreeNode2.Text = "Rechnungsadresse zu:"
        Me.tvRechnungsAdresseZu.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode2})
        Me.tvRechnungsAdresseZu.Size = New System.Drawing.Size(416, 93)
        Me.tvRechnungsAdresseZu.TabIndex = 1
        '
        'tvVerknuepfungen
        '
        Me.tvVerknuepfungen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvVerknuepfungen.HideSelection = False
        Me.tvVerknuepfungen.Location = New System.Drawing.Point(0, 0)
        Me.tvVerknuepfungen.Name = "tvVerknuepfungen"
        TreeNode3.Name = "Knoten1"
        TreeNode3.Text = "Knoten1"
        TreeNode4.Name = "Knoten0"
        TreeNode4.Text = "Knoten0"
        Me.tvVerknuepfungen.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode4})
        InitializeComponentPart2()
        InitializeComponentPart3()
    End Sub

End Class
