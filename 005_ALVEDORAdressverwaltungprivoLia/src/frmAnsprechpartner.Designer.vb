<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAnsprechpartner
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnsprechpartner))
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlHeaderRight = New System.Windows.Forms.Panel()
        Me.gbPrivat = New System.Windows.Forms.GroupBox()
        Me.lblInfoPrivat = New System.Windows.Forms.Label()
        Me.lblInternetPrivat = New System.Windows.Forms.Label()
        Me.lblMailPrivat = New System.Windows.Forms.Label()
        Me.lblMobilPrivat = New System.Windows.Forms.Label()
        Me.lblFaxPrivat = New System.Windows.Forms.Label()
        Me.lblTelefonPrivat = New System.Windows.Forms.Label()
        Me.txtInfoPrivat = New System.Windows.Forms.TextBox()
        Me.btnInfoPrivat = New System.Windows.Forms.Button()
        Me.txtInternetPrivat = New System.Windows.Forms.TextBox()
        Me.btnInternetPrivat = New System.Windows.Forms.Button()
        Me.txtMailPrivat = New System.Windows.Forms.TextBox()
        Me.btnMailPrivat = New System.Windows.Forms.Button()
        Me.txtMobilPrivat = New System.Windows.Forms.TextBox()
        Me.btnMobilPrivat = New System.Windows.Forms.Button()
        Me.txtFaxPrivat = New System.Windows.Forms.TextBox()
        Me.btnFaxPrivat = New System.Windows.Forms.Button()
        Me.txtTelefonPrivat = New System.Windows.Forms.TextBox()
        Me.btnTelefonPrivat = New System.Windows.Forms.Button()
        Me.txtBenutzerFeld5 = New System.Windows.Forms.TextBox()
        Me.txtBenutzerFeld4 = New System.Windows.Forms.TextBox()
        Me.txtBenutzerFeld3 = New System.Windows.Forms.TextBox()
        Me.txtBenutzerFeld2 = New System.Windows.Forms.TextBox()
        Me.txtBenutzerFeld1 = New System.Windows.Forms.TextBox()
        Me.lblBenutzerFeld5 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld2 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld4 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld3 = New System.Windows.Forms.Label()
        Me.lblBenutzerFeld1 = New System.Windows.Forms.Label()
        Me.pnlHeaderLeft = New System.Windows.Forms.Panel()
        Me.gbKontakteGeschäftlich = New System.Windows.Forms.GroupBox()
        Me.lblInfoGeschäftlich = New System.Windows.Forms.Label()
        Me.lblInternetGeschäftlich = New System.Windows.Forms.Label()
        Me.lblMailGeschäftlich = New System.Windows.Forms.Label()
        Me.lblMobilGeschäftlich = New System.Windows.Forms.Label()
        Me.lblFaxGeschäftlich = New System.Windows.Forms.Label()
        Me.lblTelefonGeschäftlich = New System.Windows.Forms.Label()
        Me.txtInfoGeschäftlich = New System.Windows.Forms.TextBox()
        Me.btnInfoGeschäftlich = New System.Windows.Forms.Button()
        Me.txtInternetGeschäftlich = New System.Windows.Forms.TextBox()
        Me.btnInternetGeschäftlich = New System.Windows.Forms.Button()
        Me.txtMailGeschäftlich = New System.Windows.Forms.TextBox()
        Me.btnMailGeschäftlich = New System.Windows.Forms.Button()
        Me.txtMobilGeschäftlich = New System.Windows.Forms.TextBox()
        Me.btnMobilGeschäftlich = New System.Windows.Forms.Button()
        Me.txtFaxGeschäftlich = New System.Windows.Forms.TextBox()
        Me.btnFaxGeschäftlich = New System.Windows.Forms.Button()
        Me.txtTelefonGeschäftlich = New System.Windows.Forms.TextBox()
        Me.btnTelefonGeschäftlich = New System.Windows.Forms.Button()
        Me.txtBemerkung = New System.Windows.Forms.TextBox()
        Me.lblBemerkung = New System.Windows.Forms.Label()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.lblVorname = New System.Windows.Forms.Label()
        Me.cboAnrede = New System.Windows.Forms.ComboBox()
        Me.txtZusatz = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblAnrede = New System.Windows.Forms.Label()
        Me.lblZusatz = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.btnClose = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSave = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnNew = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnDel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.tlpHeader.SuspendLayout()
        Me.pnlHeaderRight.SuspendLayout()
        Me.gbPrivat.SuspendLayout()
        Me.pnlHeaderLeft.SuspendLayout()
        Me.gbKontakteGeschäftlich.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(311, 523)
        '
        'tlpHeader
        '
        Me.tlpHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tlpHeader.ColumnCount = 2
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpHeader.Controls.Add(Me.pnlHeaderRight, 1, 0)
        Me.tlpHeader.Controls.Add(Me.pnlHeaderLeft, 0, 0)
        Me.tlpHeader.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tlpHeader.Location = New System.Drawing.Point(0, 0)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 1
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 79.69245!))
        Me.tlpHeader.Size = New System.Drawing.Size(676, 384)
        Me.tlpHeader.TabIndex = 17
        '
        'pnlHeaderRight
        '
        Me.pnlHeaderRight.Controls.Add(Me.gbPrivat)
        Me.pnlHeaderRight.Controls.Add(Me.txtBenutzerFeld5)
        Me.pnlHeaderRight.Controls.Add(Me.txtBenutzerFeld4)
        Me.pnlHeaderRight.Controls.Add(Me.txtBenutzerFeld3)
        Me.pnlHeaderRight.Controls.Add(Me.txtBenutzerFeld2)
        Me.pnlHeaderRight.Controls.Add(Me.txtBenutzerFeld1)
        Me.pnlHeaderRight.Controls.Add(Me.lblBenutzerFeld5)
        Me.pnlHeaderRight.Controls.Add(Me.lblBenutzerFeld2)
        Me.pnlHeaderRight.Controls.Add(Me.lblBenutzerFeld4)
        Me.pnlHeaderRight.Controls.Add(Me.lblBenutzerFeld3)
        Me.pnlHeaderRight.Controls.Add(Me.lblBenutzerFeld1)
        Me.pnlHeaderRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeaderRight.Location = New System.Drawing.Point(341, 3)
        Me.pnlHeaderRight.Name = "pnlHeaderRight"
        Me.pnlHeaderRight.Size = New System.Drawing.Size(332, 378)
        Me.pnlHeaderRight.TabIndex = 1
        '
        'gbPrivat
        '
        Me.gbPrivat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPrivat.Controls.Add(Me.lblInfoPrivat)
        Me.gbPrivat.Controls.Add(Me.lblInternetPrivat)
        Me.gbPrivat.Controls.Add(Me.lblMailPrivat)
        Me.gbPrivat.Controls.Add(Me.lblMobilPrivat)
        Me.gbPrivat.Controls.Add(Me.lblFaxPrivat)
        Me.gbPrivat.Controls.Add(Me.lblTelefonPrivat)
        Me.gbPrivat.Controls.Add(Me.txtInfoPrivat)
        Me.gbPrivat.Controls.Add(Me.btnInfoPrivat)
        Me.gbPrivat.Controls.Add(Me.txtInternetPrivat)
        Me.gbPrivat.Controls.Add(Me.btnInternetPrivat)
        Me.gbPrivat.Controls.Add(Me.txtMailPrivat)
        Me.gbPrivat.Controls.Add(Me.btnMailPrivat)
        Me.gbPrivat.Controls.Add(Me.txtMobilPrivat)
        Me.gbPrivat.Controls.Add(Me.btnMobilPrivat)
        Me.gbPrivat.Controls.Add(Me.txtFaxPrivat)
        Me.gbPrivat.Controls.Add(Me.btnFaxPrivat)
        Me.gbPrivat.Controls.Add(Me.txtTelefonPrivat)
        Me.gbPrivat.Controls.Add(Me.btnTelefonPrivat)
        Me.gbPrivat.Location = New System.Drawing.Point(6, 175)
        Me.gbPrivat.Name = "gbPrivat"
        Me.gbPrivat.Size = New System.Drawing.Size(323, 198)
        Me.gbPrivat.TabIndex = 10
        Me.gbPrivat.TabStop = False
        Me.gbPrivat.Text = "privat:"
        '
        'lblInfoPrivat
        '
        Me.lblInfoPrivat.Location = New System.Drawing.Point(3, 169)
        Me.lblInfoPrivat.Name = "lblInfoPrivat"
        Me.lblInfoPrivat.Size = New System.Drawing.Size(73, 17)
        Me.lblInfoPrivat.TabIndex = 15
        Me.lblInfoPrivat.Text = "Info"
        Me.lblInfoPrivat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInternetPrivat
        '
        Me.lblInternetPrivat.Location = New System.Drawing.Point(3, 140)
        Me.lblInternetPrivat.Name = "lblInternetPrivat"
        Me.lblInternetPrivat.Size = New System.Drawing.Size(73, 17)
        Me.lblInternetPrivat.TabIndex = 12
        Me.lblInternetPrivat.Text = "Internet"
        Me.lblInternetPrivat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMailPrivat
        '
        Me.lblMailPrivat.Location = New System.Drawing.Point(3, 111)
        Me.lblMailPrivat.Name = "lblMailPrivat"
        Me.lblMailPrivat.Size = New System.Drawing.Size(73, 17)
        Me.lblMailPrivat.TabIndex = 9
        Me.lblMailPrivat.Text = "Mail"
        Me.lblMailPrivat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMobilPrivat
        '
        Me.lblMobilPrivat.Location = New System.Drawing.Point(3, 80)
        Me.lblMobilPrivat.Name = "lblMobilPrivat"
        Me.lblMobilPrivat.Size = New System.Drawing.Size(73, 17)
        Me.lblMobilPrivat.TabIndex = 6
        Me.lblMobilPrivat.Text = "Mobil"
        Me.lblMobilPrivat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFaxPrivat
        '
        Me.lblFaxPrivat.Location = New System.Drawing.Point(3, 51)
        Me.lblFaxPrivat.Name = "lblFaxPrivat"
        Me.lblFaxPrivat.Size = New System.Drawing.Size(73, 17)
        Me.lblFaxPrivat.TabIndex = 3
        Me.lblFaxPrivat.Text = "Fax"
        Me.lblFaxPrivat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTelefonPrivat
        '
        Me.lblTelefonPrivat.Location = New System.Drawing.Point(3, 22)
        Me.lblTelefonPrivat.Name = "lblTelefonPrivat"
        Me.lblTelefonPrivat.Size = New System.Drawing.Size(73, 17)
        Me.lblTelefonPrivat.TabIndex = 0
        Me.lblTelefonPrivat.Text = "Telefon"
        Me.lblTelefonPrivat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInfoPrivat
        '
        Me.txtInfoPrivat.AcceptsTab = True
        Me.txtInfoPrivat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfoPrivat.Location = New System.Drawing.Point(83, 166)
        Me.txtInfoPrivat.MaxLength = 255
        Me.txtInfoPrivat.Name = "txtInfoPrivat"
        Me.txtInfoPrivat.Size = New System.Drawing.Size(209, 20)
        Me.txtInfoPrivat.TabIndex = 16
        '
        'btnInfoPrivat
        '
        Me.btnInfoPrivat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInfoPrivat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInfoPrivat.Image = My.Resources.Resources.info
        Me.btnInfoPrivat.Location = New System.Drawing.Point(292, 164)
        Me.btnInfoPrivat.Name = "btnInfoPrivat"
        Me.btnInfoPrivat.Size = New System.Drawing.Size(25, 25)
        Me.btnInfoPrivat.TabIndex = 17
        Me.btnInfoPrivat.TabStop = False
        Me.btnInfoPrivat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnInfoPrivat.UseVisualStyleBackColor = True
        '
        'txtInternetPrivat
        '
        Me.txtInternetPrivat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInternetPrivat.Location = New System.Drawing.Point(83, 137)
        Me.txtInternetPrivat.MaxLength = 255
        Me.txtInternetPrivat.Name = "txtInternetPrivat"
        Me.txtInternetPrivat.Size = New System.Drawing.Size(209, 20)
        Me.txtInternetPrivat.TabIndex = 13
        '
        'btnInternetPrivat
        '
        Me.btnInternetPrivat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInternetPrivat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInternetPrivat.Image = My.Resources.Resources.web
        Me.btnInternetPrivat.Location = New System.Drawing.Point(292, 135)
        Me.btnInternetPrivat.Name = "btnInternetPrivat"
        Me.btnInternetPrivat.Size = New System.Drawing.Size(25, 25)
        Me.btnInternetPrivat.TabIndex = 14
        Me.btnInternetPrivat.TabStop = False
        Me.btnInternetPrivat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnInternetPrivat.UseVisualStyleBackColor = True
        '
        'txtMailPrivat
        '
        Me.txtMailPrivat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMailPrivat.Location = New System.Drawing.Point(83, 108)
        Me.txtMailPrivat.MaxLength = 255
        Me.txtMailPrivat.Name = "txtMailPrivat"
        Me.txtMailPrivat.Size = New System.Drawing.Size(209, 20)
        Me.txtMailPrivat.TabIndex = 10
        '
        'btnMailPrivat
        '
        Me.btnMailPrivat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMailPrivat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailPrivat.Image = My.Resources.Resources.email
        Me.btnMailPrivat.Location = New System.Drawing.Point(292, 106)
        Me.btnMailPrivat.Name = "btnMailPrivat"
        Me.btnMailPrivat.Size = New System.Drawing.Size(25, 25)
        Me.btnMailPrivat.TabIndex = 11
        Me.btnMailPrivat.TabStop = False
        Me.btnMailPrivat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMailPrivat.UseVisualStyleBackColor = True
        '
        'txtMobilPrivat
        '
        Me.txtMobilPrivat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMobilPrivat.Location = New System.Drawing.Point(83, 77)
        Me.txtMobilPrivat.MaxLength = 255
        Me.txtMobilPrivat.Name = "txtMobilPrivat"
        Me.txtMobilPrivat.Size = New System.Drawing.Size(209, 20)
        Me.txtMobilPrivat.TabIndex = 7
        '
        'btnMobilPrivat
        '
        Me.btnMobilPrivat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMobilPrivat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMobilPrivat.Image = My.Resources.Resources.handy1
        Me.btnMobilPrivat.Location = New System.Drawing.Point(292, 75)
        Me.btnMobilPrivat.Name = "btnMobilPrivat"
        Me.btnMobilPrivat.Size = New System.Drawing.Size(25, 25)
        Me.btnMobilPrivat.TabIndex = 8
        Me.btnMobilPrivat.TabStop = False
        Me.btnMobilPrivat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMobilPrivat.UseVisualStyleBackColor = True
        '
        'txtFaxPrivat
        '
        Me.txtFaxPrivat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFaxPrivat.Location = New System.Drawing.Point(83, 48)
        Me.txtFaxPrivat.MaxLength = 255
        Me.txtFaxPrivat.Name = "txtFaxPrivat"
        Me.txtFaxPrivat.Size = New System.Drawing.Size(209, 20)
        Me.txtFaxPrivat.TabIndex = 4
        '
        'btnFaxPrivat
        '
        Me.btnFaxPrivat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFaxPrivat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFaxPrivat.Image = My.Resources.Resources.fax
        Me.btnFaxPrivat.Location = New System.Drawing.Point(292, 46)
        Me.btnFaxPrivat.Name = "btnFaxPrivat"
        Me.btnFaxPrivat.Size = New System.Drawing.Size(25, 25)
        Me.btnFaxPrivat.TabIndex = 5
        Me.btnFaxPrivat.TabStop = False
        Me.btnFaxPrivat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFaxPrivat.UseVisualStyleBackColor = True
        '
        'txtTelefonPrivat
        '
        Me.txtTelefonPrivat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTelefonPrivat.Location = New System.Drawing.Point(83, 19)
        Me.txtTelefonPrivat.MaxLength = 255
        Me.txtTelefonPrivat.Name = "txtTelefonPrivat"
        Me.txtTelefonPrivat.Size = New System.Drawing.Size(209, 20)
        Me.txtTelefonPrivat.TabIndex = 1
        '
        'btnTelefonPrivat
        '
        Me.btnTelefonPrivat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTelefonPrivat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTelefonPrivat.Image = My.Resources.Resources.telefon1
        Me.btnTelefonPrivat.Location = New System.Drawing.Point(292, 17)
        Me.btnTelefonPrivat.Name = "btnTelefonPrivat"
        Me.btnTelefonPrivat.Size = New System.Drawing.Size(25, 25)
        Me.btnTelefonPrivat.TabIndex = 2
        Me.btnTelefonPrivat.TabStop = False
        Me.btnTelefonPrivat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTelefonPrivat.UseVisualStyleBackColor = True
        '
        'txtBenutzerFeld5
        '
        Me.txtBenutzerFeld5.AcceptsTab = True
        Me.txtBenutzerFeld5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBenutzerFeld5.Location = New System.Drawing.Point(92, 129)
        Me.txtBenutzerFeld5.MaxLength = 25
        Me.txtBenutzerFeld5.Name = "txtBenutzerFeld5"
        Me.txtBenutzerFeld5.Size = New System.Drawing.Size(237, 20)
        Me.txtBenutzerFeld5.TabIndex = 9
        '
        'txtBenutzerFeld4
        '
        Me.txtBenutzerFeld4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBenutzerFeld4.Location = New System.Drawing.Point(92, 99)
        Me.txtBenutzerFeld4.MaxLength = 25
        Me.txtBenutzerFeld4.Name = "txtBenutzerFeld4"
        Me.txtBenutzerFeld4.Size = New System.Drawing.Size(237, 20)
        Me.txtBenutzerFeld4.TabIndex = 7
        '
        'txtBenutzerFeld3
        '
        Me.txtBenutzerFeld3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBenutzerFeld3.Location = New System.Drawing.Point(92, 69)
        Me.txtBenutzerFeld3.MaxLength = 25
        Me.txtBenutzerFeld3.Name = "txtBenutzerFeld3"
        Me.txtBenutzerFeld3.Size = New System.Drawing.Size(237, 20)
        Me.txtBenutzerFeld3.TabIndex = 5
        '
        'txtBenutzerFeld2
        '
        Me.txtBenutzerFeld2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBenutzerFeld2.Location = New System.Drawing.Point(92, 39)
        Me.txtBenutzerFeld2.MaxLength = 25
        Me.txtBenutzerFeld2.Name = "txtBenutzerFeld2"
        Me.txtBenutzerFeld2.Size = New System.Drawing.Size(237, 20)
        Me.txtBenutzerFeld2.TabIndex = 3
        '
        'txtBenutzerFeld1
        '
        Me.txtBenutzerFeld1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBenutzerFeld1.Location = New System.Drawing.Point(92, 9)
        Me.txtBenutzerFeld1.MaxLength = 25
        Me.txtBenutzerFeld1.Name = "txtBenutzerFeld1"
        Me.txtBenutzerFeld1.Size = New System.Drawing.Size(237, 20)
        Me.txtBenutzerFeld1.TabIndex = 1
        '
        'lblBenutzerFeld5
        '
        Me.lblBenutzerFeld5.Location = New System.Drawing.Point(3, 132)
        Me.lblBenutzerFeld5.Name = "lblBenutzerFeld5"
        Me.lblBenutzerFeld5.Size = New System.Drawing.Size(83, 17)
        Me.lblBenutzerFeld5.TabIndex = 8
        Me.lblBenutzerFeld5.Text = "Benutzerfeld5"
        Me.lblBenutzerFeld5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld2
        '
        Me.lblBenutzerFeld2.Location = New System.Drawing.Point(3, 42)
        Me.lblBenutzerFeld2.Name = "lblBenutzerFeld2"
        Me.lblBenutzerFeld2.Size = New System.Drawing.Size(83, 17)
        Me.lblBenutzerFeld2.TabIndex = 2
        Me.lblBenutzerFeld2.Text = "Benutzerfeld2"
        Me.lblBenutzerFeld2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld4
        '
        Me.lblBenutzerFeld4.Location = New System.Drawing.Point(3, 102)
        Me.lblBenutzerFeld4.Name = "lblBenutzerFeld4"
        Me.lblBenutzerFeld4.Size = New System.Drawing.Size(83, 17)
        Me.lblBenutzerFeld4.TabIndex = 6
        Me.lblBenutzerFeld4.Text = "Benutzerfeld4"
        Me.lblBenutzerFeld4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld3
        '
        Me.lblBenutzerFeld3.Location = New System.Drawing.Point(3, 72)
        Me.lblBenutzerFeld3.Name = "lblBenutzerFeld3"
        Me.lblBenutzerFeld3.Size = New System.Drawing.Size(83, 17)
        Me.lblBenutzerFeld3.TabIndex = 4
        Me.lblBenutzerFeld3.Text = "Benutzerfeld3"
        Me.lblBenutzerFeld3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBenutzerFeld1
        '
        Me.lblBenutzerFeld1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBenutzerFeld1.Location = New System.Drawing.Point(3, 12)
        Me.lblBenutzerFeld1.Name = "lblBenutzerFeld1"
        Me.lblBenutzerFeld1.Size = New System.Drawing.Size(83, 17)
        Me.lblBenutzerFeld1.TabIndex = 0
        Me.lblBenutzerFeld1.Text = "Benutzerfeld1"
        Me.lblBenutzerFeld1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlHeaderLeft
        '
        Me.pnlHeaderLeft.Controls.Add(Me.gbKontakteGeschäftlich)
        Me.pnlHeaderLeft.Controls.Add(Me.txtBemerkung)
        Me.pnlHeaderLeft.Controls.Add(Me.lblBemerkung)
        Me.pnlHeaderLeft.Controls.Add(Me.txtVorname)
        Me.pnlHeaderLeft.Controls.Add(Me.lblVorname)
        Me.pnlHeaderLeft.Controls.Add(Me.cboAnrede)
        Me.pnlHeaderLeft.Controls.Add(Me.txtZusatz)
        Me.pnlHeaderLeft.Controls.Add(Me.txtName)
        Me.pnlHeaderLeft.Controls.Add(Me.lblAnrede)
        Me.pnlHeaderLeft.Controls.Add(Me.lblZusatz)
        Me.pnlHeaderLeft.Controls.Add(Me.lblName)
        Me.pnlHeaderLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeaderLeft.Location = New System.Drawing.Point(3, 3)
        Me.pnlHeaderLeft.Name = "pnlHeaderLeft"
        Me.pnlHeaderLeft.Size = New System.Drawing.Size(332, 378)
        Me.pnlHeaderLeft.TabIndex = 0
        '
        'gbKontakteGeschäftlich
        '
        Me.gbKontakteGeschäftlich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.lblInfoGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.lblInternetGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.lblMailGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.lblMobilGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.lblFaxGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.lblTelefonGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.txtInfoGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.btnInfoGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.txtInternetGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.btnInternetGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.txtMailGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.btnMailGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.txtMobilGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.btnMobilGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.txtFaxGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.btnFaxGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.txtTelefonGeschäftlich)
        Me.gbKontakteGeschäftlich.Controls.Add(Me.btnTelefonGeschäftlich)
        Me.gbKontakteGeschäftlich.Location = New System.Drawing.Point(9, 175)
        Me.gbKontakteGeschäftlich.Name = "gbKontakteGeschäftlich"
        Me.gbKontakteGeschäftlich.Size = New System.Drawing.Size(323, 198)
        Me.gbKontakteGeschäftlich.TabIndex = 10
        Me.gbKontakteGeschäftlich.TabStop = False
        Me.gbKontakteGeschäftlich.Text = "geschäftlich:"
        '
        'lblInfoGeschäftlich
        '
        Me.lblInfoGeschäftlich.Location = New System.Drawing.Point(3, 169)
        Me.lblInfoGeschäftlich.Name = "lblInfoGeschäftlich"
        Me.lblInfoGeschäftlich.Size = New System.Drawing.Size(73, 17)
        Me.lblInfoGeschäftlich.TabIndex = 15
        Me.lblInfoGeschäftlich.Text = "Info"
        Me.lblInfoGeschäftlich.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInternetGeschäftlich
        '
        Me.lblInternetGeschäftlich.Location = New System.Drawing.Point(3, 140)
        Me.lblInternetGeschäftlich.Name = "lblInternetGeschäftlich"
        Me.lblInternetGeschäftlich.Size = New System.Drawing.Size(73, 17)
        Me.lblInternetGeschäftlich.TabIndex = 12
        Me.lblInternetGeschäftlich.Text = "Internet"
        Me.lblInternetGeschäftlich.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMailGeschäftlich
        '
        Me.lblMailGeschäftlich.Location = New System.Drawing.Point(3, 111)
        Me.lblMailGeschäftlich.Name = "lblMailGeschäftlich"
        Me.lblMailGeschäftlich.Size = New System.Drawing.Size(73, 17)
        Me.lblMailGeschäftlich.TabIndex = 9
        Me.lblMailGeschäftlich.Text = "Mail"
        Me.lblMailGeschäftlich.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMobilGeschäftlich
        '
        Me.lblMobilGeschäftlich.Location = New System.Drawing.Point(3, 80)
        Me.lblMobilGeschäftlich.Name = "lblMobilGeschäftlich"
        Me.lblMobilGeschäftlich.Size = New System.Drawing.Size(73, 17)
        Me.lblMobilGeschäftlich.TabIndex = 6
        Me.lblMobilGeschäftlich.Text = "Mobil"
        Me.lblMobilGeschäftlich.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFaxGeschäftlich
        '
        Me.lblFaxGeschäftlich.Location = New System.Drawing.Point(3, 51)
        Me.lblFaxGeschäftlich.Name = "lblFaxGeschäftlich"
        Me.lblFaxGeschäftlich.Size = New System.Drawing.Size(73, 17)
        Me.lblFaxGeschäftlich.TabIndex = 3
        Me.lblFaxGeschäftlich.Text = "Fax"
        Me.lblFaxGeschäftlich.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTelefonGeschäftlich
        '
        Me.lblTelefonGeschäftlich.Location = New System.Drawing.Point(3, 22)
        Me.lblTelefonGeschäftlich.Name = "lblTelefonGeschäftlich"
        Me.lblTelefonGeschäftlich.Size = New System.Drawing.Size(73, 17)
        Me.lblTelefonGeschäftlich.TabIndex = 0
        Me.lblTelefonGeschäftlich.Text = "Telefon"
        Me.lblTelefonGeschäftlich.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInfoGeschäftlich
        '
        Me.txtInfoGeschäftlich.AcceptsTab = True
        Me.txtInfoGeschäftlich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfoGeschäftlich.Location = New System.Drawing.Point(83, 166)
        Me.txtInfoGeschäftlich.MaxLength = 255
        Me.txtInfoGeschäftlich.Name = "txtInfoGeschäftlich"
        Me.txtInfoGeschäftlich.Size = New System.Drawing.Size(209, 20)
        Me.txtInfoGeschäftlich.TabIndex = 16
        '
        'btnInfoGeschäftlich
        '
        Me.btnInfoGeschäftlich.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInfoGeschäftlich.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInfoGeschäftlich.Image = My.Resources.Resources.info
        Me.btnInfoGeschäftlich.Location = New System.Drawing.Point(292, 164)
        Me.btnInfoGeschäftlich.Name = "btnInfoGeschäftlich"
        Me.btnInfoGeschäftlich.Size = New System.Drawing.Size(25, 25)
        Me.btnInfoGeschäftlich.TabIndex = 17
        Me.btnInfoGeschäftlich.TabStop = False
        Me.btnInfoGeschäftlich.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnInfoGeschäftlich.UseVisualStyleBackColor = True
        '
        'txtInternetGeschäftlich
        '
        Me.txtInternetGeschäftlich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInternetGeschäftlich.Location = New System.Drawing.Point(83, 137)
        Me.txtInternetGeschäftlich.MaxLength = 255
        Me.txtInternetGeschäftlich.Name = "txtInternetGeschäftlich"
        Me.txtInternetGeschäftlich.Size = New System.Drawing.Size(209, 20)
        Me.txtInternetGeschäftlich.TabIndex = 13
        '
        'btnInternetGeschäftlich
        '
        Me.btnInternetGeschäftlich.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInternetGeschäftlich.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInternetGeschäftlich.Image = My.Resources.Resources.web
        Me.btnInternetGeschäftlich.Location = New System.Drawing.Point(292, 135)
        Me.btnInternetGeschäftlich.Name = "btnInternetGeschäftlich"
        Me.btnInternetGeschäftlich.Size = New System.Drawing.Size(25, 25)
        Me.btnInternetGeschäftlich.TabIndex = 14
        Me.btnInternetGeschäftlich.TabStop = False
        Me.btnInternetGeschäftlich.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnInternetGeschäftlich.UseVisualStyleBackColor = True
        '
        'txtMailGeschäftlich
        '
        Me.txtMailGeschäftlich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMailGeschäftlich.Location = New System.Drawing.Point(83, 108)
        Me.txtMailGeschäftlich.MaxLength = 255
        Me.txtMailGeschäftlich.Name = "txtMailGeschäftlich"
        Me.txtMailGeschäftlich.Size = New System.Drawing.Size(209, 20)
        Me.txtMailGeschäftlich.TabIndex = 10
        '
        'btnMailGeschäftlich
        '
        Me.btnMailGeschäftlich.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMailGeschäftlich.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailGeschäftlich.Image = My.Resources.Resources.email
        Me.btnMailGeschäftlich.Location = New System.Drawing.Point(292, 106)
        Me.btnMailGeschäftlich.Name = "btnMailGeschäftlich"
        Me.btnMailGeschäftlich.Size = New System.Drawing.Size(25, 25)
        Me.btnMailGeschäftlich.TabIndex = 11
        Me.btnMailGeschäftlich.TabStop = False
        Me.btnMailGeschäftlich.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMailGeschäftlich.UseVisualStyleBackColor = True
        '
        'txtMobilGeschäftlich
        '
        Me.txtMobilGeschäftlich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMobilGeschäftlich.Location = New System.Drawing.Point(83, 77)
        Me.txtMobilGeschäftlich.MaxLength = 255
        Me.txtMobilGeschäftlich.Name = "txtMobilGeschäftlich"
        Me.txtMobilGeschäftlich.Size = New System.Drawing.Size(209, 20)
        Me.txtMobilGeschäftlich.TabIndex = 7
        '
        'btnMobilGeschäftlich
        '
        Me.btnMobilGeschäftlich.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMobilGeschäftlich.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMobilGeschäftlich.Image = My.Resources.Resources.handy1
        Me.btnMobilGeschäftlich.Location = New System.Drawing.Point(292, 75)
        Me.btnMobilGeschäftlich.Name = "btnMobilGeschäftlich"
        Me.btnMobilGeschäftlich.Size = New System.Drawing.Size(25, 25)
        Me.btnMobilGeschäftlich.TabIndex = 8
        Me.btnMobilGeschäftlich.TabStop = False
        Me.btnMobilGeschäftlich.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMobilGeschäftlich.UseVisualStyleBackColor = True
        '
        'txtFaxGeschäftlich
        '
        Me.txtFaxGeschäftlich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFaxGeschäftlich.Location = New System.Drawing.Point(83, 48)
        Me.txtFaxGeschäftlich.MaxLength = 255
        Me.txtFaxGeschäftlich.Name = "txtFaxGeschäftlich"
        Me.txtFaxGeschäftlich.Size = New System.Drawing.Size(209, 20)
        Me.txtFaxGeschäftlich.TabIndex = 4
        '
        'btnFaxGeschäftlich
        '
        Me.btnFaxGeschäftlich.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFaxGeschäftlich.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFaxGeschäftlich.Image = My.Resources.Resources.fax
        Me.btnFaxGeschäftlich.Location = New System.Drawing.Point(292, 46)
        Me.btnFaxGeschäftlich.Name = "btnFaxGeschäftlich"
        Me.btnFaxGeschäftlich.Size = New System.Drawing.Size(25, 25)
        Me.btnFaxGeschäftlich.TabIndex = 5
        Me.btnFaxGeschäftlich.TabStop = False
        Me.btnFaxGeschäftlich.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFaxGeschäftlich.UseVisualStyleBackColor = True
        '
        'txtTelefonGeschäftlich
        '
        Me.txtTelefonGeschäftlich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTelefonGeschäftlich.Location = New System.Drawing.Point(83, 19)
        Me.txtTelefonGeschäftlich.MaxLength = 255
        Me.txtTelefonGeschäftlich.Name = "txtTelefonGeschäftlich"
        Me.txtTelefonGeschäftlich.Size = New System.Drawing.Size(209, 20)
        Me.txtTelefonGeschäftlich.TabIndex = 1
        '
        'btnTelefonGeschäftlich
        '
        Me.btnTelefonGeschäftlich.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTelefonGeschäftlich.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTelefonGeschäftlich.Image = My.Resources.Resources.telefon1
        Me.btnTelefonGeschäftlich.Location = New System.Drawing.Point(292, 17)
        Me.btnTelefonGeschäftlich.Name = "btnTelefonGeschäftlich"
        Me.btnTelefonGeschäftlich.Size = New System.Drawing.Size(25, 25)
        Me.btnTelefonGeschäftlich.TabIndex = 2
        Me.btnTelefonGeschäftlich.TabStop = False
        Me.btnTelefonGeschäftlich.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTelefonGeschäftlich.UseVisualStyleBackColor = True
        '
        'txtBemerkung
        '
        Me.txtBemerkung.AcceptsTab = True
        Me.txtBemerkung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBemerkung.Location = New System.Drawing.Point(92, 115)
        Me.txtBemerkung.MaxLength = 255
        Me.txtBemerkung.Multiline = True
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBemerkung.Size = New System.Drawing.Size(240, 54)
        Me.txtBemerkung.TabIndex = 9
        '
        'lblBemerkung
        '
        Me.lblBemerkung.Location = New System.Drawing.Point(12, 117)
        Me.lblBemerkung.Name = "lblBemerkung"
        Me.lblBemerkung.Size = New System.Drawing.Size(73, 17)
        Me.lblBemerkung.TabIndex = 8
        Me.lblBemerkung.Text = "Bemerkung"
        Me.lblBemerkung.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVorname
        '
        Me.txtVorname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVorname.Location = New System.Drawing.Point(92, 35)
        Me.txtVorname.MaxLength = 50
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(240, 20)
        Me.txtVorname.TabIndex = 3
        '
        'lblVorname
        '
        Me.lblVorname.Location = New System.Drawing.Point(16, 37)
        Me.lblVorname.Name = "lblVorname"
        Me.lblVorname.Size = New System.Drawing.Size(69, 17)
        Me.lblVorname.TabIndex = 2
        Me.lblVorname.Text = "Vorname"
        Me.lblVorname.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboAnrede
        '
        Me.cboAnrede.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAnrede.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAnrede.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAnrede.CausesValidation = False
        Me.cboAnrede.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnrede.FormattingEnabled = True
        Me.cboAnrede.Location = New System.Drawing.Point(92, 8)
        Me.cboAnrede.MaxLength = 40
        Me.cboAnrede.Name = "cboAnrede"
        Me.cboAnrede.Size = New System.Drawing.Size(240, 21)
        Me.cboAnrede.TabIndex = 1
        '
        'txtZusatz
        '
        Me.txtZusatz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZusatz.Location = New System.Drawing.Point(92, 89)
        Me.txtZusatz.MaxLength = 50
        Me.txtZusatz.Name = "txtZusatz"
        Me.txtZusatz.Size = New System.Drawing.Size(240, 20)
        Me.txtZusatz.TabIndex = 7
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(92, 61)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(240, 20)
        Me.txtName.TabIndex = 5
        '
        'lblAnrede
        '
        Me.lblAnrede.Location = New System.Drawing.Point(27, 11)
        Me.lblAnrede.Name = "lblAnrede"
        Me.lblAnrede.Size = New System.Drawing.Size(58, 17)
        Me.lblAnrede.TabIndex = 0
        Me.lblAnrede.Text = "Anrede"
        Me.lblAnrede.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblZusatz
        '
        Me.lblZusatz.Location = New System.Drawing.Point(30, 91)
        Me.lblZusatz.Name = "lblZusatz"
        Me.lblZusatz.Size = New System.Drawing.Size(55, 17)
        Me.lblZusatz.TabIndex = 6
        Me.lblZusatz.Text = "Zusatz"
        Me.lblZusatz.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(36, 63)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(49, 17)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.bnAnzahl = Nothing
        Me.btnClose.bnImage = CType(resources.GetObject("btnClose.bnImage"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDisabled = CType(resources.GetObject("btnClose.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDown = CType(resources.GetObject("btnClose.bnImageDown"), System.Drawing.Bitmap)
        Me.btnClose.bnInfoObject = Me.lblStatus
        Me.btnClose.bnInfoText = "Adresse übernehmen"
        Me.btnClose.bnLizenzVorhanden = True
        Me.btnClose.bnLogikVorhanden = True
        Me.btnClose.bnParentButton = Nothing
        Me.btnClose.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Center
        Me.btnClose.bnRechtVorhanden = True
        Me.btnClose.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Close
        Me.btnClose.CausesValidation = False
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.IsDefault = False
        Me.btnClose.Location = New System.Drawing.Point(684, 348)
        Me.btnClose.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 29)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Schließen"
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
        Me.btnSave.bnInfoText = "Adresse speichern"
        Me.btnSave.bnLizenzVorhanden = True
        Me.btnSave.bnLogikVorhanden = True
        Me.btnSave.bnParentButton = Me.btnClose
        Me.btnSave.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Leftover
        Me.btnSave.bnRechtVorhanden = True
        Me.btnSave.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Save
        Me.btnSave.CausesValidation = False
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.IsDefault = False
        Me.btnSave.Location = New System.Drawing.Point(684, 317)
        Me.btnSave.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 29)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "&Speichern"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.BackColor = System.Drawing.SystemColors.Control
        Me.btnNew.bnAnzahl = Nothing
        Me.btnNew.bnImage = CType(resources.GetObject("btnNew.bnImage"), System.Drawing.Bitmap)
        Me.btnNew.bnImageDisabled = CType(resources.GetObject("btnNew.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnNew.bnImageDown = CType(resources.GetObject("btnNew.bnImageDown"), System.Drawing.Bitmap)
        Me.btnNew.bnInfoObject = Me.lblStatus
        Me.btnNew.bnInfoText = "Neue Adresse anlegen"
        Me.btnNew.bnLizenzVorhanden = True
        Me.btnNew.bnLogikVorhanden = True
        Me.btnNew.bnParentButton = Me.btnSave
        Me.btnNew.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Right
        Me.btnNew.bnRechtVorhanden = True
        Me.btnNew.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.New
        Me.btnNew.CausesValidation = False
        Me.btnNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNew.IsDefault = False
        Me.btnNew.Location = New System.Drawing.Point(684, 286)
        Me.btnNew.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnNew.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(113, 29)
        Me.btnNew.TabIndex = 3
        Me.btnNew.Text = "&Neu"
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDel.BackColor = System.Drawing.SystemColors.Control
        Me.btnDel.bnAnzahl = Nothing
        Me.btnDel.bnImage = CType(resources.GetObject("btnDel.bnImage"), System.Drawing.Bitmap)
        Me.btnDel.bnImageDisabled = CType(resources.GetObject("btnDel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnDel.bnImageDown = CType(resources.GetObject("btnDel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnDel.bnInfoObject = Me.lblStatus
        Me.btnDel.bnInfoText = "Adresse löschen"
        Me.btnDel.bnLizenzVorhanden = True
        Me.btnDel.bnLogikVorhanden = True
        Me.btnDel.bnParentButton = Me.btnNew
        Me.btnDel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Right
        Me.btnDel.bnRechtVorhanden = True
        Me.btnDel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Delete
        Me.btnDel.CausesValidation = False
        Me.btnDel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnDel.IsDefault = False
        Me.btnDel.Location = New System.Drawing.Point(684, 255)
        Me.btnDel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(113, 29)
        Me.btnDel.TabIndex = 1
        Me.btnDel.Text = "&Löschen"
        '
        'frmAnsprechpartner
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(802, 384)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.tlpHeader)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(818, 423)
        Me.Name = "frmAnsprechpartner"
        Me.Text = "Ansprechpartner"
        Me.Controls.SetChildIndex(Me.tlpHeader, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnDel, 0)
        Me.Controls.SetChildIndex(Me.btnNew, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.tlpHeader.ResumeLayout(False)
        Me.pnlHeaderRight.ResumeLayout(False)
        Me.pnlHeaderRight.PerformLayout()
        Me.gbPrivat.ResumeLayout(False)
        Me.gbPrivat.PerformLayout()
        Me.pnlHeaderLeft.ResumeLayout(False)
        Me.pnlHeaderLeft.PerformLayout()
        Me.gbKontakteGeschäftlich.ResumeLayout(False)
        Me.gbKontakteGeschäftlich.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlHeaderRight As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaderLeft As System.Windows.Forms.Panel
    Friend WithEvents cboAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents txtZusatz As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblAnrede As System.Windows.Forms.Label
    Friend WithEvents lblZusatz As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtVorname As System.Windows.Forms.TextBox
    Friend WithEvents lblVorname As System.Windows.Forms.Label
    Friend WithEvents txtBenutzerFeld5 As System.Windows.Forms.TextBox
    Friend WithEvents txtBenutzerFeld4 As System.Windows.Forms.TextBox
    Friend WithEvents txtBenutzerFeld3 As System.Windows.Forms.TextBox
    Friend WithEvents txtBenutzerFeld2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBenutzerFeld1 As System.Windows.Forms.TextBox
    Friend WithEvents lblBenutzerFeld5 As System.Windows.Forms.Label
    Friend WithEvents lblBenutzerFeld2 As System.Windows.Forms.Label
    Friend WithEvents lblBenutzerFeld4 As System.Windows.Forms.Label
    Friend WithEvents lblBenutzerFeld3 As System.Windows.Forms.Label
    Friend WithEvents lblBenutzerFeld1 As System.Windows.Forms.Label
    Friend WithEvents txtBemerkung As System.Windows.Forms.TextBox
    Friend WithEvents lblBemerkung As System.Windows.Forms.Label
    Friend WithEvents btnClose As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSave As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnNew As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnDel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents gbKontakteGeschäftlich As System.Windows.Forms.GroupBox
    Friend WithEvents lblInfoGeschäftlich As System.Windows.Forms.Label
    Friend WithEvents lblInternetGeschäftlich As System.Windows.Forms.Label
    Friend WithEvents lblMailGeschäftlich As System.Windows.Forms.Label
    Friend WithEvents lblMobilGeschäftlich As System.Windows.Forms.Label
    Friend WithEvents lblFaxGeschäftlich As System.Windows.Forms.Label
    Friend WithEvents lblTelefonGeschäftlich As System.Windows.Forms.Label
    Friend WithEvents txtInfoGeschäftlich As System.Windows.Forms.TextBox
    Friend WithEvents btnInfoGeschäftlich As System.Windows.Forms.Button
    Friend WithEvents txtInternetGeschäftlich As System.Windows.Forms.TextBox
    Friend WithEvents btnInternetGeschäftlich As System.Windows.Forms.Button
    Friend WithEvents txtMailGeschäftlich As System.Windows.Forms.TextBox
    Friend WithEvents btnMailGeschäftlich As System.Windows.Forms.Button
    Friend WithEvents txtMobilGeschäftlich As System.Windows.Forms.TextBox
    Friend WithEvents btnMobilGeschäftlich As System.Windows.Forms.Button
    Friend WithEvents txtFaxGeschäftlich As System.Windows.Forms.TextBox
    Friend WithEvents btnFaxGeschäftlich As System.Windows.Forms.Button
    Friend WithEvents txtTelefonGeschäftlich As System.Windows.Forms.TextBox
    Friend WithEvents btnTelefonGeschäftlich As System.Windows.Forms.Button
    Friend WithEvents gbPrivat As System.Windows.Forms.GroupBox
    Friend WithEvents lblInfoPrivat As System.Windows.Forms.Label
    Friend WithEvents lblInternetPrivat As System.Windows.Forms.Label
    Friend WithEvents lblMailPrivat As System.Windows.Forms.Label
    Friend WithEvents lblMobilPrivat As System.Windows.Forms.Label
    Friend WithEvents lblFaxPrivat As System.Windows.Forms.Label
    Friend WithEvents lblTelefonPrivat As System.Windows.Forms.Label
    Friend WithEvents txtInfoPrivat As System.Windows.Forms.TextBox
    Friend WithEvents btnInfoPrivat As System.Windows.Forms.Button
    Friend WithEvents txtInternetPrivat As System.Windows.Forms.TextBox
    Friend WithEvents btnInternetPrivat As System.Windows.Forms.Button
    Friend WithEvents txtMailPrivat As System.Windows.Forms.TextBox
    Friend WithEvents btnMailPrivat As System.Windows.Forms.Button
    Friend WithEvents txtMobilPrivat As System.Windows.Forms.TextBox
    Friend WithEvents btnMobilPrivat As System.Windows.Forms.Button
    Friend WithEvents txtFaxPrivat As System.Windows.Forms.TextBox
    Friend WithEvents btnFaxPrivat As System.Windows.Forms.Button
    Friend WithEvents txtTelefonPrivat As System.Windows.Forms.TextBox
    Friend WithEvents btnTelefonPrivat As System.Windows.Forms.Button

End Class
