Partial Class frmOptions

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Sie kann mit dem Windows Form-Designer modifiziert werden. Verwenden Sie nicht den Code-Editor zur Bearbeitung.
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.tabOptions = New System.Windows.Forms.TabControl
        Me.tabAllgemein = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkInfoboard = New System.Windows.Forms.CheckBox
        Me.gbDoublettenCheck = New System.Windows.Forms.GroupBox
        Me.chkDoublettenCheck = New System.Windows.Forms.CheckBox
        Me.gbWartungsRegister = New System.Windows.Forms.GroupBox
        Me.chkWartungsRegister = New System.Windows.Forms.CheckBox
        Me.gbBenutzerFelder = New System.Windows.Forms.GroupBox
        Me.lblBenutzerFeld1 = New System.Windows.Forms.Label
        Me.lblBenutzerFeld5 = New System.Windows.Forms.Label
        Me.txtBenutzerFeld5 = New System.Windows.Forms.TextBox
        Me.lblBenutzerFeld4 = New System.Windows.Forms.Label
        Me.txtBenutzerFeld4 = New System.Windows.Forms.TextBox
        Me.lblBenutzerFeld3 = New System.Windows.Forms.Label
        Me.txtBenutzerFeld3 = New System.Windows.Forms.TextBox
        Me.lblBenutzerFeld2 = New System.Windows.Forms.Label
        Me.txtBenutzerFeld2 = New System.Windows.Forms.TextBox
        Me.txtBenutzerFeld1 = New System.Windows.Forms.TextBox
        Me.gbLänderKürzel = New System.Windows.Forms.GroupBox
        Me.txtLänderKürzel = New System.Windows.Forms.TextBox
        Me.chkLänderKürzel = New System.Windows.Forms.CheckBox
        Me.tabDebitorenKreditoren = New System.Windows.Forms.TabPage
        Me.gbKreditoren = New System.Windows.Forms.GroupBox
        Me.chkKreditNrAutoValue = New System.Windows.Forms.CheckBox
        Me.txtKreditNrStart = New System.Windows.Forms.TextBox
        Me.cboKreditNrLen = New System.Windows.Forms.ComboBox
        Me.lblKreditNrStart = New System.Windows.Forms.Label
        Me.lblKreditNrLen = New System.Windows.Forms.Label
        Me.gbDebitoren = New System.Windows.Forms.GroupBox
        Me.chkDebitNrAutoValue = New System.Windows.Forms.CheckBox
        Me.txtDebitNrStart = New System.Windows.Forms.TextBox
        Me.cboDebitNrLen = New System.Windows.Forms.ComboBox
        Me.lblDebitNrStart = New System.Windows.Forms.Label
        Me.lblDebitNrLen = New System.Windows.Forms.Label
        Me.tabDrucken = New System.Windows.Forms.TabPage
        Me.gbDruck = New System.Windows.Forms.GroupBox
        Me.rbPostfach = New System.Windows.Forms.RadioButton
        Me.rbFrage = New System.Windows.Forms.RadioButton
        Me.tabAdressArten = New System.Windows.Forms.TabPage
        Me.gbAdrArtFarben = New System.Windows.Forms.GroupBox
        Me.C1fgArten = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.gbAdrArt = New System.Windows.Forms.GroupBox
        Me.cboAdressArt = New System.Windows.Forms.ComboBox
        Me.lblAdrArt = New System.Windows.Forms.Label
        Me.tabKontakte = New System.Windows.Forms.TabPage
        Me.gbHauptKontakte = New System.Windows.Forms.GroupBox
        Me.cboKontakt3 = New C1.Win.C1List.C1Combo
        Me.cboKontakt1 = New C1.Win.C1List.C1Combo
        Me.cboKontakt2 = New C1.Win.C1List.C1Combo
        Me.gbStandardKontakte = New System.Windows.Forms.GroupBox
        Me.C1fgKontakte = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.btnSave = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.mnuPopUp = New System.Windows.Forms.ContextMenu
        Me.mnuPopUpNew = New System.Windows.Forms.MenuItem
        Me.mnuPopUpSeparator1 = New System.Windows.Forms.MenuItem
        Me.mnuPopUpDel = New System.Windows.Forms.MenuItem
        Me.imlPopUp = New System.Windows.Forms.ImageList(Me.components)
        Me.ClsBnNETXpMenu1 = New ALVEDOR.Common.Controls.bnNETXpMenu.clsBnNETXpMenu(Me.components)
        Me.tabOptions.SuspendLayout()
        Me.tabAllgemein.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbDoublettenCheck.SuspendLayout()
        Me.gbWartungsRegister.SuspendLayout()
        Me.gbBenutzerFelder.SuspendLayout()
        Me.gbLänderKürzel.SuspendLayout()
        Me.tabDebitorenKreditoren.SuspendLayout()
        Me.gbKreditoren.SuspendLayout()
        Me.gbDebitoren.SuspendLayout()
        Me.tabDrucken.SuspendLayout()
        Me.gbDruck.SuspendLayout()
        Me.tabAdressArten.SuspendLayout()
        Me.gbAdrArtFarben.SuspendLayout()
        CType(Me.C1fgArten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAdrArt.SuspendLayout()
        Me.tabKontakte.SuspendLayout()
        Me.gbHauptKontakte.SuspendLayout()
        CType(Me.cboKontakt3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKontakt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKontakt2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbStandardKontakte.SuspendLayout()
        CType(Me.C1fgKontakte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 564)
        Me.lblStatus.Size = New System.Drawing.Size(561, 22)
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.tabAllgemein)
        Me.tabOptions.Controls.Add(Me.tabDebitorenKreditoren)
        Me.tabOptions.Controls.Add(Me.tabDrucken)
        Me.tabOptions.Controls.Add(Me.tabAdressArten)
        Me.tabOptions.Controls.Add(Me.tabKontakte)
        Me.tabOptions.Location = New System.Drawing.Point(8, 8)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(422, 390)
        Me.tabOptions.TabIndex = 1
        '
        'tabAllgemein
        '
        Me.tabAllgemein.BackColor = System.Drawing.SystemColors.Control
        Me.tabAllgemein.Controls.Add(Me.GroupBox1)
        Me.tabAllgemein.Controls.Add(Me.gbDoublettenCheck)
        Me.tabAllgemein.Controls.Add(Me.gbWartungsRegister)
        Me.tabAllgemein.Controls.Add(Me.gbBenutzerFelder)
        Me.tabAllgemein.Controls.Add(Me.gbLänderKürzel)
        Me.tabAllgemein.Location = New System.Drawing.Point(4, 22)
        Me.tabAllgemein.Name = "tabAllgemein"
        Me.tabAllgemein.Size = New System.Drawing.Size(414, 364)
        Me.tabAllgemein.TabIndex = 0
        Me.tabAllgemein.Text = "Allgemein"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkInfoboard)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 165)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(395, 45)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Infoboard"
        '
        'chkInfoboard
        '
        Me.chkInfoboard.Location = New System.Drawing.Point(16, 16)
        Me.chkInfoboard.Name = "chkInfoboard"
        Me.chkInfoboard.Size = New System.Drawing.Size(373, 24)
        Me.chkInfoboard.TabIndex = 1
        Me.chkInfoboard.Text = "Infoboard automatisch anzeigen"
        '
        'gbDoublettenCheck
        '
        Me.gbDoublettenCheck.Controls.Add(Me.chkDoublettenCheck)
        Me.gbDoublettenCheck.Location = New System.Drawing.Point(10, 12)
        Me.gbDoublettenCheck.Name = "gbDoublettenCheck"
        Me.gbDoublettenCheck.Size = New System.Drawing.Size(395, 45)
        Me.gbDoublettenCheck.TabIndex = 4
        Me.gbDoublettenCheck.TabStop = False
        Me.gbDoublettenCheck.Text = "Doublettenprüfung:"
        '
        'chkDoublettenCheck
        '
        Me.chkDoublettenCheck.Location = New System.Drawing.Point(16, 16)
        Me.chkDoublettenCheck.Name = "chkDoublettenCheck"
        Me.chkDoublettenCheck.Size = New System.Drawing.Size(373, 24)
        Me.chkDoublettenCheck.TabIndex = 0
        Me.chkDoublettenCheck.Text = "Vor Neuanlage einer Adresse auf Doubletten prüfen"
        '
        'gbWartungsRegister
        '
        Me.gbWartungsRegister.Controls.Add(Me.chkWartungsRegister)
        Me.gbWartungsRegister.Location = New System.Drawing.Point(10, 114)
        Me.gbWartungsRegister.Name = "gbWartungsRegister"
        Me.gbWartungsRegister.Size = New System.Drawing.Size(395, 45)
        Me.gbWartungsRegister.TabIndex = 3
        Me.gbWartungsRegister.TabStop = False
        Me.gbWartungsRegister.Text = "Wartungen:"
        '
        'chkWartungsRegister
        '
        Me.chkWartungsRegister.Location = New System.Drawing.Point(16, 16)
        Me.chkWartungsRegister.Name = "chkWartungsRegister"
        Me.chkWartungsRegister.Size = New System.Drawing.Size(373, 24)
        Me.chkWartungsRegister.TabIndex = 1
        Me.chkWartungsRegister.Text = "&Wartungsregister automatisch anzeigen"
        '
        'gbBenutzerFelder
        '
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld1)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld5)
        Me.gbBenutzerFelder.Controls.Add(Me.txtBenutzerFeld5)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld4)
        Me.gbBenutzerFelder.Controls.Add(Me.txtBenutzerFeld4)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld3)
        Me.gbBenutzerFelder.Controls.Add(Me.txtBenutzerFeld3)
        Me.gbBenutzerFelder.Controls.Add(Me.lblBenutzerFeld2)
        Me.gbBenutzerFelder.Controls.Add(Me.txtBenutzerFeld2)
        Me.gbBenutzerFelder.Controls.Add(Me.txtBenutzerFeld1)
        Me.gbBenutzerFelder.Location = New System.Drawing.Point(10, 223)
        Me.gbBenutzerFelder.Name = "gbBenutzerFelder"
        Me.gbBenutzerFelder.Size = New System.Drawing.Size(395, 141)
        Me.gbBenutzerFelder.TabIndex = 1
        Me.gbBenutzerFelder.TabStop = False
        Me.gbBenutzerFelder.Text = "Benutzerfelder:"
        '
        'lblBenutzerFeld1
        '
        Me.lblBenutzerFeld1.Location = New System.Drawing.Point(13, 20)
        Me.lblBenutzerFeld1.Name = "lblBenutzerFeld1"
        Me.lblBenutzerFeld1.Size = New System.Drawing.Size(91, 13)
        Me.lblBenutzerFeld1.TabIndex = 10
        Me.lblBenutzerFeld1.Text = "Benutzerfeld 1"
        Me.lblBenutzerFeld1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBenutzerFeld5
        '
        Me.lblBenutzerFeld5.Location = New System.Drawing.Point(13, 116)
        Me.lblBenutzerFeld5.Name = "lblBenutzerFeld5"
        Me.lblBenutzerFeld5.Size = New System.Drawing.Size(91, 13)
        Me.lblBenutzerFeld5.TabIndex = 9
        Me.lblBenutzerFeld5.Text = "Benutzerfeld 5"
        Me.lblBenutzerFeld5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBenutzerFeld5
        '
        Me.txtBenutzerFeld5.Location = New System.Drawing.Point(110, 113)
        Me.txtBenutzerFeld5.Name = "txtBenutzerFeld5"
        Me.txtBenutzerFeld5.Size = New System.Drawing.Size(182, 20)
        Me.txtBenutzerFeld5.TabIndex = 8
        '
        'lblBenutzerFeld4
        '
        Me.lblBenutzerFeld4.Location = New System.Drawing.Point(13, 92)
        Me.lblBenutzerFeld4.Name = "lblBenutzerFeld4"
        Me.lblBenutzerFeld4.Size = New System.Drawing.Size(91, 13)
        Me.lblBenutzerFeld4.TabIndex = 7
        Me.lblBenutzerFeld4.Text = "Benutzerfeld 4"
        Me.lblBenutzerFeld4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBenutzerFeld4
        '
        Me.txtBenutzerFeld4.Location = New System.Drawing.Point(110, 89)
        Me.txtBenutzerFeld4.Name = "txtBenutzerFeld4"
        Me.txtBenutzerFeld4.Size = New System.Drawing.Size(182, 20)
        Me.txtBenutzerFeld4.TabIndex = 6
        '
        'lblBenutzerFeld3
        '
        Me.lblBenutzerFeld3.Location = New System.Drawing.Point(13, 68)
        Me.lblBenutzerFeld3.Name = "lblBenutzerFeld3"
        Me.lblBenutzerFeld3.Size = New System.Drawing.Size(91, 13)
        Me.lblBenutzerFeld3.TabIndex = 5
        Me.lblBenutzerFeld3.Text = "Benutzerfeld 3"
        Me.lblBenutzerFeld3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBenutzerFeld3
        '
        Me.txtBenutzerFeld3.Location = New System.Drawing.Point(110, 65)
        Me.txtBenutzerFeld3.Name = "txtBenutzerFeld3"
        Me.txtBenutzerFeld3.Size = New System.Drawing.Size(182, 20)
        Me.txtBenutzerFeld3.TabIndex = 4
        '
        'lblBenutzerFeld2
        '
        Me.lblBenutzerFeld2.Location = New System.Drawing.Point(13, 44)
        Me.lblBenutzerFeld2.Name = "lblBenutzerFeld2"
        Me.lblBenutzerFeld2.Size = New System.Drawing.Size(91, 13)
        Me.lblBenutzerFeld2.TabIndex = 3
        Me.lblBenutzerFeld2.Text = "Benutzerfeld 2"
        Me.lblBenutzerFeld2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBenutzerFeld2
        '
        Me.txtBenutzerFeld2.Location = New System.Drawing.Point(110, 41)
        Me.txtBenutzerFeld2.Name = "txtBenutzerFeld2"
        Me.txtBenutzerFeld2.Size = New System.Drawing.Size(182, 20)
        Me.txtBenutzerFeld2.TabIndex = 2
        '
        'txtBenutzerFeld1
        '
        Me.txtBenutzerFeld1.Location = New System.Drawing.Point(110, 17)
        Me.txtBenutzerFeld1.Name = "txtBenutzerFeld1"
        Me.txtBenutzerFeld1.Size = New System.Drawing.Size(182, 20)
        Me.txtBenutzerFeld1.TabIndex = 0
        '
        'gbLänderKürzel
        '
        Me.gbLänderKürzel.Controls.Add(Me.txtLänderKürzel)
        Me.gbLänderKürzel.Controls.Add(Me.chkLänderKürzel)
        Me.gbLänderKürzel.Location = New System.Drawing.Point(10, 63)
        Me.gbLänderKürzel.Name = "gbLänderKürzel"
        Me.gbLänderKürzel.Size = New System.Drawing.Size(395, 45)
        Me.gbLänderKürzel.TabIndex = 0
        Me.gbLänderKürzel.TabStop = False
        Me.gbLänderKürzel.Text = "Länderkürzel:"
        '
        'txtLänderKürzel
        '
        Me.txtLänderKürzel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLänderKürzel.Location = New System.Drawing.Point(353, 16)
        Me.txtLänderKürzel.MaxLength = 2
        Me.txtLänderKürzel.Name = "txtLänderKürzel"
        Me.txtLänderKürzel.Size = New System.Drawing.Size(32, 20)
        Me.txtLänderKürzel.TabIndex = 8
        '
        'chkLänderKürzel
        '
        Me.chkLänderKürzel.Location = New System.Drawing.Point(16, 16)
        Me.chkLänderKürzel.Name = "chkLänderKürzel"
        Me.chkLänderKürzel.Size = New System.Drawing.Size(331, 24)
        Me.chkLänderKürzel.TabIndex = 0
        Me.chkLänderKürzel.Text = "Folgendes &Länderkürzel automatisch eintragen:"
        '
        'tabDebitorenKreditoren
        '
        Me.tabDebitorenKreditoren.BackColor = System.Drawing.SystemColors.Control
        Me.tabDebitorenKreditoren.Controls.Add(Me.gbKreditoren)
        Me.tabDebitorenKreditoren.Controls.Add(Me.gbDebitoren)
        Me.tabDebitorenKreditoren.Location = New System.Drawing.Point(4, 22)
        Me.tabDebitorenKreditoren.Name = "tabDebitorenKreditoren"
        Me.tabDebitorenKreditoren.Size = New System.Drawing.Size(414, 364)
        Me.tabDebitorenKreditoren.TabIndex = 2
        Me.tabDebitorenKreditoren.Text = "Debitoren/Kreditoren"
        '
        'gbKreditoren
        '
        Me.gbKreditoren.Controls.Add(Me.chkKreditNrAutoValue)
        Me.gbKreditoren.Controls.Add(Me.txtKreditNrStart)
        Me.gbKreditoren.Controls.Add(Me.cboKreditNrLen)
        Me.gbKreditoren.Controls.Add(Me.lblKreditNrStart)
        Me.gbKreditoren.Controls.Add(Me.lblKreditNrLen)
        Me.gbKreditoren.Location = New System.Drawing.Point(8, 144)
        Me.gbKreditoren.Name = "gbKreditoren"
        Me.gbKreditoren.Size = New System.Drawing.Size(392, 128)
        Me.gbKreditoren.TabIndex = 1
        Me.gbKreditoren.TabStop = False
        Me.gbKreditoren.Text = "Kreditoren"
        '
        'chkKreditNrAutoValue
        '
        Me.chkKreditNrAutoValue.Location = New System.Drawing.Point(16, 96)
        Me.chkKreditNrAutoValue.Name = "chkKreditNrAutoValue"
        Me.chkKreditNrAutoValue.Size = New System.Drawing.Size(344, 24)
        Me.chkKreditNrAutoValue.TabIndex = 4
        Me.chkKreditNrAutoValue.Text = "automatische Vergabe der Kreditoren-Nummer"
        '
        'txtKreditNrStart
        '
        Me.txtKreditNrStart.Location = New System.Drawing.Point(188, 61)
        Me.txtKreditNrStart.Name = "txtKreditNrStart"
        Me.txtKreditNrStart.Size = New System.Drawing.Size(152, 20)
        Me.txtKreditNrStart.TabIndex = 3
        Me.txtKreditNrStart.Text = "0"
        Me.txtKreditNrStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboKreditNrLen
        '
        Me.cboKreditNrLen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKreditNrLen.Location = New System.Drawing.Point(188, 29)
        Me.cboKreditNrLen.Name = "cboKreditNrLen"
        Me.cboKreditNrLen.Size = New System.Drawing.Size(152, 21)
        Me.cboKreditNrLen.TabIndex = 2
        '
        'lblKreditNrStart
        '
        Me.lblKreditNrStart.Location = New System.Drawing.Point(20, 64)
        Me.lblKreditNrStart.Name = "lblKreditNrStart"
        Me.lblKreditNrStart.Size = New System.Drawing.Size(162, 13)
        Me.lblKreditNrStart.TabIndex = 1
        Me.lblKreditNrStart.Text = "Start der Kreditoren-Nummer"
        Me.lblKreditNrStart.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKreditNrLen
        '
        Me.lblKreditNrLen.Location = New System.Drawing.Point(20, 32)
        Me.lblKreditNrLen.Name = "lblKreditNrLen"
        Me.lblKreditNrLen.Size = New System.Drawing.Size(162, 13)
        Me.lblKreditNrLen.TabIndex = 0
        Me.lblKreditNrLen.Text = "Länge der Kreditoren-Nummer"
        Me.lblKreditNrLen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbDebitoren
        '
        Me.gbDebitoren.Controls.Add(Me.chkDebitNrAutoValue)
        Me.gbDebitoren.Controls.Add(Me.txtDebitNrStart)
        Me.gbDebitoren.Controls.Add(Me.cboDebitNrLen)
        Me.gbDebitoren.Controls.Add(Me.lblDebitNrStart)
        Me.gbDebitoren.Controls.Add(Me.lblDebitNrLen)
        Me.gbDebitoren.Location = New System.Drawing.Point(8, 8)
        Me.gbDebitoren.Name = "gbDebitoren"
        Me.gbDebitoren.Size = New System.Drawing.Size(392, 128)
        Me.gbDebitoren.TabIndex = 0
        Me.gbDebitoren.TabStop = False
        Me.gbDebitoren.Text = "Debitoren"
        '
        'chkDebitNrAutoValue
        '
        Me.chkDebitNrAutoValue.Location = New System.Drawing.Point(16, 96)
        Me.chkDebitNrAutoValue.Name = "chkDebitNrAutoValue"
        Me.chkDebitNrAutoValue.Size = New System.Drawing.Size(344, 24)
        Me.chkDebitNrAutoValue.TabIndex = 4
        Me.chkDebitNrAutoValue.Text = "automatische Vergabe der Debitoren-Nummer"
        '
        'txtDebitNrStart
        '
        Me.txtDebitNrStart.Location = New System.Drawing.Point(188, 61)
        Me.txtDebitNrStart.Name = "txtDebitNrStart"
        Me.txtDebitNrStart.Size = New System.Drawing.Size(152, 20)
        Me.txtDebitNrStart.TabIndex = 3
        Me.txtDebitNrStart.Text = "0"
        Me.txtDebitNrStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboDebitNrLen
        '
        Me.cboDebitNrLen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDebitNrLen.Location = New System.Drawing.Point(188, 29)
        Me.cboDebitNrLen.Name = "cboDebitNrLen"
        Me.cboDebitNrLen.Size = New System.Drawing.Size(152, 21)
        Me.cboDebitNrLen.TabIndex = 2
        '
        'lblDebitNrStart
        '
        Me.lblDebitNrStart.Location = New System.Drawing.Point(20, 64)
        Me.lblDebitNrStart.Name = "lblDebitNrStart"
        Me.lblDebitNrStart.Size = New System.Drawing.Size(162, 13)
        Me.lblDebitNrStart.TabIndex = 1
        Me.lblDebitNrStart.Text = "Start der Debitoren-Nummer"
        Me.lblDebitNrStart.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDebitNrLen
        '
        Me.lblDebitNrLen.Location = New System.Drawing.Point(20, 32)
        Me.lblDebitNrLen.Name = "lblDebitNrLen"
        Me.lblDebitNrLen.Size = New System.Drawing.Size(162, 13)
        Me.lblDebitNrLen.TabIndex = 0
        Me.lblDebitNrLen.Text = "Länge der Debitoren-Nummer"
        Me.lblDebitNrLen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabDrucken
        '
        Me.tabDrucken.BackColor = System.Drawing.SystemColors.Control
        Me.tabDrucken.Controls.Add(Me.gbDruck)
        Me.tabDrucken.Location = New System.Drawing.Point(4, 22)
        Me.tabDrucken.Name = "tabDrucken"
        Me.tabDrucken.Size = New System.Drawing.Size(414, 364)
        Me.tabDrucken.TabIndex = 3
        Me.tabDrucken.Text = "Drucken"
        '
        'gbDruck
        '
        Me.gbDruck.Controls.Add(Me.rbPostfach)
        Me.gbDruck.Controls.Add(Me.rbFrage)
        Me.gbDruck.Location = New System.Drawing.Point(8, 8)
        Me.gbDruck.Name = "gbDruck"
        Me.gbDruck.Size = New System.Drawing.Size(393, 112)
        Me.gbDruck.TabIndex = 0
        Me.gbDruck.TabStop = False
        Me.gbDruck.Text = "Druck von Adressen"
        '
        'rbPostfach
        '
        Me.rbPostfach.Location = New System.Drawing.Point(16, 64)
        Me.rbPostfach.Name = "rbPostfach"
        Me.rbPostfach.Size = New System.Drawing.Size(371, 40)
        Me.rbPostfach.TabIndex = 1
        Me.rbPostfach.Text = "Vorrangig die Postfachadresse verwenden, falls vorhanden."
        '
        'rbFrage
        '
        Me.rbFrage.Checked = True
        Me.rbFrage.Location = New System.Drawing.Point(16, 24)
        Me.rbFrage.Name = "rbFrage"
        Me.rbFrage.Size = New System.Drawing.Size(371, 43)
        Me.rbFrage.TabIndex = 0
        Me.rbFrage.TabStop = True
        Me.rbFrage.Text = "Frage, welche Adresse verwendet werden soll, falls beide vorhanden sind."
        '
        'tabAdressArten
        '
        Me.tabAdressArten.BackColor = System.Drawing.SystemColors.Control
        Me.tabAdressArten.Controls.Add(Me.gbAdrArtFarben)
        Me.tabAdressArten.Controls.Add(Me.gbAdrArt)
        Me.tabAdressArten.Location = New System.Drawing.Point(4, 22)
        Me.tabAdressArten.Name = "tabAdressArten"
        Me.tabAdressArten.Size = New System.Drawing.Size(414, 364)
        Me.tabAdressArten.TabIndex = 4
        Me.tabAdressArten.Text = "Adressarten"
        '
        'gbAdrArtFarben
        '
        Me.gbAdrArtFarben.Controls.Add(Me.C1fgArten)
        Me.gbAdrArtFarben.Location = New System.Drawing.Point(8, 88)
        Me.gbAdrArtFarben.Name = "gbAdrArtFarben"
        Me.gbAdrArtFarben.Size = New System.Drawing.Size(388, 147)
        Me.gbAdrArtFarben.TabIndex = 4
        Me.gbAdrArtFarben.TabStop = False
        Me.gbAdrArtFarben.Text = "Farben:"
        '
        'C1fgArten
        '
        Me.C1fgArten.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1fgArten.ColumnInfo = resources.GetString("C1fgArten.ColumnInfo")
        Me.C1fgArten.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgArten.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.C1fgArten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgArten.Location = New System.Drawing.Point(19, 21)
        Me.C1fgArten.Name = "C1fgArten"
        Me.C1fgArten.Rows.Count = 5
        Me.C1fgArten.Rows.DefaultSize = 18
        Me.C1fgArten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgArten.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.C1fgArten.ShowCursor = True
        Me.C1fgArten.Size = New System.Drawing.Size(275, 120)
        Me.C1fgArten.StyleInfo = resources.GetString("C1fgArten.StyleInfo")
        Me.C1fgArten.TabIndex = 3
        '
        'gbAdrArt
        '
        Me.gbAdrArt.Controls.Add(Me.cboAdressArt)
        Me.gbAdrArt.Controls.Add(Me.lblAdrArt)
        Me.gbAdrArt.Location = New System.Drawing.Point(8, 16)
        Me.gbAdrArt.Name = "gbAdrArt"
        Me.gbAdrArt.Size = New System.Drawing.Size(388, 64)
        Me.gbAdrArt.TabIndex = 3
        Me.gbAdrArt.TabStop = False
        Me.gbAdrArt.Text = "Standardvorgabe bei Neuanlage:"
        '
        'cboAdressArt
        '
        Me.cboAdressArt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAdressArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdressArt.Items.AddRange(New Object() {"Kunde", "Lieferant", "Interessent", "Sonstige"})
        Me.cboAdressArt.Location = New System.Drawing.Point(94, 24)
        Me.cboAdressArt.Name = "cboAdressArt"
        Me.cboAdressArt.Size = New System.Drawing.Size(200, 21)
        Me.cboAdressArt.TabIndex = 158
        Me.cboAdressArt.TabStop = False
        '
        'lblAdrArt
        '
        Me.lblAdrArt.Location = New System.Drawing.Point(15, 24)
        Me.lblAdrArt.Name = "lblAdrArt"
        Me.lblAdrArt.Size = New System.Drawing.Size(72, 24)
        Me.lblAdrArt.TabIndex = 0
        Me.lblAdrArt.Text = "Adressart"
        Me.lblAdrArt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabKontakte
        '
        Me.tabKontakte.BackColor = System.Drawing.SystemColors.Control
        Me.tabKontakte.Controls.Add(Me.gbHauptKontakte)
        Me.tabKontakte.Controls.Add(Me.gbStandardKontakte)
        Me.tabKontakte.Location = New System.Drawing.Point(4, 22)
        Me.tabKontakte.Name = "tabKontakte"
        Me.tabKontakte.Size = New System.Drawing.Size(414, 364)
        Me.tabKontakte.TabIndex = 5
        Me.tabKontakte.Text = "Kontakte"
        '
        'gbHauptKontakte
        '
        Me.gbHauptKontakte.Controls.Add(Me.cboKontakt3)
        Me.gbHauptKontakte.Controls.Add(Me.cboKontakt1)
        Me.gbHauptKontakte.Controls.Add(Me.cboKontakt2)
        Me.gbHauptKontakte.Location = New System.Drawing.Point(16, 171)
        Me.gbHauptKontakte.Name = "gbHauptKontakte"
        Me.gbHauptKontakte.Size = New System.Drawing.Size(386, 116)
        Me.gbHauptKontakte.TabIndex = 1
        Me.gbHauptKontakte.TabStop = False
        Me.gbHauptKontakte.Text = "Hauptkontakte:"
        '
        'cboKontakt3
        '
        Me.cboKontakt3.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboKontakt3.Caption = ""
        Me.cboKontakt3.CaptionHeight = 19
        Me.cboKontakt3.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboKontakt3.ColumnCaptionHeight = 19
        Me.cboKontakt3.ColumnFooterHeight = 19
        Me.cboKontakt3.ColumnHeaders = False
        Me.cboKontakt3.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboKontakt3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboKontakt3.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboKontakt3.DeadAreaBackColor = System.Drawing.SystemColors.Window
        Me.cboKontakt3.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.RightUp
        Me.cboKontakt3.DropDownWidth = 150
        Me.cboKontakt3.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboKontakt3.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.cboKontakt3.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKontakt3.ExtendRightColumn = True
        Me.cboKontakt3.Images.Add(CType(resources.GetObject("cboKontakt3.Images"), System.Drawing.Image))
        Me.cboKontakt3.ItemHeight = 15
        Me.cboKontakt3.Location = New System.Drawing.Point(42, 81)
        Me.cboKontakt3.MatchEntryTimeout = CType(100, Long)
        Me.cboKontakt3.MaxDropDownItems = CType(5, Short)
        Me.cboKontakt3.MaxLength = 32767
        Me.cboKontakt3.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboKontakt3.Name = "cboKontakt3"
        Me.cboKontakt3.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cboKontakt3.RowSubDividerColor = System.Drawing.SystemColors.Control
        Me.cboKontakt3.Size = New System.Drawing.Size(150, 20)
        Me.cboKontakt3.TabIndex = 177
        Me.cboKontakt3.TabStop = False
        Me.cboKontakt3.PropBag = resources.GetString("cboKontakt3.PropBag")
        '
        'cboKontakt1
        '
        Me.cboKontakt1.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboKontakt1.Caption = ""
        Me.cboKontakt1.CaptionHeight = 19
        Me.cboKontakt1.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboKontakt1.ColumnCaptionHeight = 19
        Me.cboKontakt1.ColumnFooterHeight = 19
        Me.cboKontakt1.ColumnHeaders = False
        Me.cboKontakt1.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboKontakt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboKontakt1.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboKontakt1.DeadAreaBackColor = System.Drawing.SystemColors.Window
        Me.cboKontakt1.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.RightUp
        Me.cboKontakt1.DropDownWidth = 150
        Me.cboKontakt1.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboKontakt1.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.cboKontakt1.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKontakt1.ExtendRightColumn = True
        Me.cboKontakt1.Images.Add(CType(resources.GetObject("cboKontakt1.Images"), System.Drawing.Image))
        Me.cboKontakt1.ItemHeight = 15
        Me.cboKontakt1.Location = New System.Drawing.Point(42, 21)
        Me.cboKontakt1.MatchEntryTimeout = CType(100, Long)
        Me.cboKontakt1.MaxDropDownItems = CType(5, Short)
        Me.cboKontakt1.MaxLength = 32767
        Me.cboKontakt1.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboKontakt1.Name = "cboKontakt1"
        Me.cboKontakt1.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cboKontakt1.RowSubDividerColor = System.Drawing.SystemColors.Control
        Me.cboKontakt1.Size = New System.Drawing.Size(150, 20)
        Me.cboKontakt1.TabIndex = 176
        Me.cboKontakt1.TabStop = False
        Me.cboKontakt1.PropBag = resources.GetString("cboKontakt1.PropBag")
        '
        'cboKontakt2
        '
        Me.cboKontakt2.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboKontakt2.Caption = ""
        Me.cboKontakt2.CaptionHeight = 19
        Me.cboKontakt2.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboKontakt2.ColumnCaptionHeight = 19
        Me.cboKontakt2.ColumnFooterHeight = 19
        Me.cboKontakt2.ColumnHeaders = False
        Me.cboKontakt2.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboKontakt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboKontakt2.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboKontakt2.DeadAreaBackColor = System.Drawing.SystemColors.Window
        Me.cboKontakt2.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.RightUp
        Me.cboKontakt2.DropDownWidth = 150
        Me.cboKontakt2.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboKontakt2.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.cboKontakt2.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKontakt2.ExtendRightColumn = True
        Me.cboKontakt2.Images.Add(CType(resources.GetObject("cboKontakt2.Images"), System.Drawing.Image))
        Me.cboKontakt2.ItemHeight = 15
        Me.cboKontakt2.Location = New System.Drawing.Point(42, 51)
        Me.cboKontakt2.MatchEntryTimeout = CType(100, Long)
        Me.cboKontakt2.MaxDropDownItems = CType(5, Short)
        Me.cboKontakt2.MaxLength = 32767
        Me.cboKontakt2.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboKontakt2.Name = "cboKontakt2"
        Me.cboKontakt2.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cboKontakt2.RowSubDividerColor = System.Drawing.SystemColors.Control
        Me.cboKontakt2.Size = New System.Drawing.Size(150, 20)
        Me.cboKontakt2.TabIndex = 175
        Me.cboKontakt2.TabStop = False
        Me.cboKontakt2.PropBag = resources.GetString("cboKontakt2.PropBag")
        '
        'gbStandardKontakte
        '
        Me.gbStandardKontakte.Controls.Add(Me.C1fgKontakte)
        Me.gbStandardKontakte.Location = New System.Drawing.Point(16, 16)
        Me.gbStandardKontakte.Name = "gbStandardKontakte"
        Me.gbStandardKontakte.Size = New System.Drawing.Size(386, 149)
        Me.gbStandardKontakte.TabIndex = 0
        Me.gbStandardKontakte.TabStop = False
        Me.gbStandardKontakte.Text = "Standardkontakte:"
        '
        'C1fgKontakte
        '
        Me.C1fgKontakte.ColumnInfo = resources.GetString("C1fgKontakte.ColumnInfo")
        Me.C1fgKontakte.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgKontakte.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgKontakte.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgKontakte.Location = New System.Drawing.Point(20, 21)
        Me.C1fgKontakte.Name = "C1fgKontakte"
        Me.C1fgKontakte.Rows.Count = 2
        Me.C1fgKontakte.Rows.DefaultSize = 18
        Me.C1fgKontakte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgKontakte.ShowCellLabels = True
        Me.C1fgKontakte.Size = New System.Drawing.Size(301, 118)
        Me.C1fgKontakte.StyleInfo = resources.GetString("C1fgKontakte.StyleInfo")
        Me.C1fgKontakte.TabIndex = 6
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.bnAnzahl = Nothing
        Me.btnCancel.bnImage = CType(resources.GetObject("btnCancel.bnImage"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDisabled = CType(resources.GetObject("btnCancel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDown = CType(resources.GetObject("btnCancel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnCancel.bnInfoObject = Me.lblStatus
        Me.btnCancel.bnInfoText = "Einstellungen-Dialog schließen"
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.VerankerungUntenRechts
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(439, 369)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Abbrechen"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.bnAnzahl = Nothing
        Me.btnSave.bnImage = CType(resources.GetObject("btnSave.bnImage"), System.Drawing.Bitmap)
        Me.btnSave.bnImageDisabled = CType(resources.GetObject("btnSave.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSave.bnImageDown = CType(resources.GetObject("btnSave.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSave.bnInfoObject = Me.lblStatus
        Me.btnSave.bnInfoText = "Änderungen speichern"
        Me.btnSave.bnLizenzVorhanden = True
        Me.btnSave.bnLogikVorhanden = True
        Me.btnSave.bnParentButton = Me.btnCancel
        Me.btnSave.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.VorhergehenderButtonLinks
        Me.btnSave.bnRechtVorhanden = True
        Me.btnSave.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Übernehmen
        Me.btnSave.CausesValidation = False
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.Enabled = False
        Me.btnSave.IsDefault = False
        Me.btnSave.Location = New System.Drawing.Point(439, 303)
        Me.btnSave.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 29)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Speichern"
        '
        'mnuPopUp
        '
        Me.mnuPopUp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPopUpNew, Me.mnuPopUpSeparator1, Me.mnuPopUpDel})
        Me.ClsBnNETXpMenu1.SetImageIndex(Me.mnuPopUpNew, 0)
        Me.mnuPopUpNew.Index = 0
        Me.mnuPopUpNew.OwnerDraw = True
        Me.mnuPopUpNew.Text = "Neu"
        Me.ClsBnNETXpMenu1.SetImageIndex(Me.mnuPopUpSeparator1, -1)
        Me.mnuPopUpSeparator1.Index = 1
        Me.mnuPopUpSeparator1.OwnerDraw = True
        Me.mnuPopUpSeparator1.Text = "-"
        Me.ClsBnNETXpMenu1.SetImageIndex(Me.mnuPopUpDel, 1)
        Me.mnuPopUpDel.Index = 2
        Me.mnuPopUpDel.OwnerDraw = True
        Me.mnuPopUpDel.Text = "Löschen"
        '
        'imlPopUp
        '
        Me.imlPopUp.ImageStream = CType(resources.GetObject("imlPopUp.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlPopUp.TransparentColor = System.Drawing.Color.Transparent
        Me.imlPopUp.Images.SetKeyName(0, "neu.ico")
        Me.imlPopUp.Images.SetKeyName(1, "loeschen.ico")
        '
        'ClsBnNETXpMenu1
        '
        Me.ClsBnNETXpMenu1.ImageList = Me.imlPopUp
        '
        'frmOptions
        '
        Me.bnButtonHilfeVisible = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(561, 425)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tabOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen - Adressverwaltung für alvedor-bnWin.net"
        Me.Controls.SetChildIndex(Me.tabOptions, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.tabOptions.ResumeLayout(False)
        Me.tabAllgemein.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.gbDoublettenCheck.ResumeLayout(False)
        Me.gbWartungsRegister.ResumeLayout(False)
        Me.gbBenutzerFelder.ResumeLayout(False)
        Me.gbBenutzerFelder.PerformLayout()
        Me.gbLänderKürzel.ResumeLayout(False)
        Me.gbLänderKürzel.PerformLayout()
        Me.tabDebitorenKreditoren.ResumeLayout(False)
        Me.gbKreditoren.ResumeLayout(False)
        Me.gbKreditoren.PerformLayout()
        Me.gbDebitoren.ResumeLayout(False)
        Me.gbDebitoren.PerformLayout()
        Me.tabDrucken.ResumeLayout(False)
        Me.gbDruck.ResumeLayout(False)
        Me.tabAdressArten.ResumeLayout(False)
        Me.gbAdrArtFarben.ResumeLayout(False)
        CType(Me.C1fgArten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAdrArt.ResumeLayout(False)
        Me.tabKontakte.ResumeLayout(False)
        Me.gbHauptKontakte.ResumeLayout(False)
        Me.gbHauptKontakte.PerformLayout()
        CType(Me.cboKontakt3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKontakt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKontakt2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbStandardKontakte.ResumeLayout(False)
        CType(Me.C1fgKontakte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

#Region "Dim's"
    Friend WithEvents tabKontakte As System.Windows.Forms.TabPage
    Friend WithEvents gbStandardKontakte As System.Windows.Forms.GroupBox
    Friend WithEvents C1fgKontakte As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents gbHauptKontakte As System.Windows.Forms.GroupBox
    Friend WithEvents cboKontakt3 As C1.Win.C1List.C1Combo
    Friend WithEvents cboKontakt1 As C1.Win.C1List.C1Combo
    Friend WithEvents cboKontakt2 As C1.Win.C1List.C1Combo
    Friend WithEvents mnuPopUp As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuPopUpNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPopUpSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPopUpDel As System.Windows.Forms.MenuItem
    Friend WithEvents imlPopUp As System.Windows.Forms.ImageList
    Friend WithEvents ClsBnNETXpMenu1 As ALVEDOR.Common.Controls.bnNETXpMenu.clsBnNETXpMenu
    Friend WithEvents gbDoublettenCheck As System.Windows.Forms.GroupBox
    Friend WithEvents chkDoublettenCheck As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkInfoboard As System.Windows.Forms.CheckBox
    Friend WithEvents tabOptions As System.Windows.Forms.TabControl
    Friend WithEvents tabAllgemein As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSave As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents tabDebitorenKreditoren As System.Windows.Forms.TabPage
    Friend WithEvents gbDebitoren As System.Windows.Forms.GroupBox
    Friend WithEvents lblDebitNrLen As System.Windows.Forms.Label
    Friend WithEvents lblDebitNrStart As System.Windows.Forms.Label
    Friend WithEvents cboDebitNrLen As System.Windows.Forms.ComboBox
    Friend WithEvents txtDebitNrStart As System.Windows.Forms.TextBox
    Friend WithEvents chkDebitNrAutoValue As System.Windows.Forms.CheckBox
    Friend WithEvents gbKreditoren As System.Windows.Forms.GroupBox
    Friend WithEvents chkKreditNrAutoValue As System.Windows.Forms.CheckBox
    Friend WithEvents txtKreditNrStart As System.Windows.Forms.TextBox
    Friend WithEvents cboKreditNrLen As System.Windows.Forms.ComboBox
    Friend WithEvents lblKreditNrStart As System.Windows.Forms.Label
    Friend WithEvents lblKreditNrLen As System.Windows.Forms.Label
    Friend WithEvents gbLänderKürzel As System.Windows.Forms.GroupBox
    Friend WithEvents gbBenutzerFelder As System.Windows.Forms.GroupBox
    Friend WithEvents txtLänderKürzel As System.Windows.Forms.TextBox
    Friend WithEvents txtBenutzerFeld1 As System.Windows.Forms.TextBox
    Friend WithEvents lblBenutzerFeld2 As System.Windows.Forms.Label
    Friend WithEvents txtBenutzerFeld2 As System.Windows.Forms.TextBox
    Friend WithEvents lblBenutzerFeld3 As System.Windows.Forms.Label
    Friend WithEvents txtBenutzerFeld3 As System.Windows.Forms.TextBox
    Friend WithEvents lblBenutzerFeld4 As System.Windows.Forms.Label
    Friend WithEvents txtBenutzerFeld4 As System.Windows.Forms.TextBox
    Friend WithEvents lblBenutzerFeld5 As System.Windows.Forms.Label
    Friend WithEvents txtBenutzerFeld5 As System.Windows.Forms.TextBox
    Friend WithEvents chkLänderKürzel As System.Windows.Forms.CheckBox
    Friend WithEvents lblBenutzerFeld1 As System.Windows.Forms.Label
    Friend WithEvents tabDrucken As System.Windows.Forms.TabPage
    Friend WithEvents rbFrage As System.Windows.Forms.RadioButton
    Friend WithEvents rbPostfach As System.Windows.Forms.RadioButton
    Friend WithEvents gbWartungsRegister As System.Windows.Forms.GroupBox
    Friend WithEvents chkWartungsRegister As System.Windows.Forms.CheckBox
    Friend WithEvents gbDruck As System.Windows.Forms.GroupBox
    Friend WithEvents tabAdressArten As System.Windows.Forms.TabPage
    Friend WithEvents gbAdrArt As System.Windows.Forms.GroupBox
    Friend WithEvents cboAdressArt As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdrArt As System.Windows.Forms.Label
    Friend WithEvents gbAdrArtFarben As System.Windows.Forms.GroupBox
    Friend WithEvents C1fgArten As C1.Win.C1FlexGrid.C1FlexGrid
#End Region

End Class
