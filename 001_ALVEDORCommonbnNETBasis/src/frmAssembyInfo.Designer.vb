<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssembyInfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAssembyInfo))
        Me.picHeaderLeft = New System.Windows.Forms.PictureBox()
        Me.picHeaderMiddle = New System.Windows.Forms.PictureBox()
        Me.picHeaderRight = New System.Windows.Forms.PictureBox()
        Me.pnlHeaderBottom = New System.Windows.Forms.Panel()
        Me.lblHeaderAppVersion = New System.Windows.Forms.Label()
        Me.lblHeaderAppName = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnSystemInformation = New System.Windows.Forms.Button()
        Me.gbDateiInformationen = New System.Windows.Forms.GroupBox()
        Me.txtAssembly = New System.Windows.Forms.TextBox()
        Me.lblAssembly = New System.Windows.Forms.Label()
        Me.txtPfad = New System.Windows.Forms.TextBox()
        Me.lblPfad = New System.Windows.Forms.Label()
        Me.txtFirma = New System.Windows.Forms.TextBox()
        Me.lblFirma = New System.Windows.Forms.Label()
        Me.txtBemerkung = New System.Windows.Forms.TextBox()
        Me.lblBemerkung = New System.Windows.Forms.Label()
        Me.txtAutor = New System.Windows.Forms.TextBox()
        Me.lblAutor = New System.Windows.Forms.Label()
        Me.txtErstellt = New System.Windows.Forms.TextBox()
        Me.lblErstellt = New System.Windows.Forms.Label()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.txtModulName = New System.Windows.Forms.TextBox()
        Me.lblModulName = New System.Windows.Forms.Label()
        Me.gbAssemblies = New System.Windows.Forms.GroupBox()
        Me.C1fgAssemblies = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnCopy = New System.Windows.Forms.Button()
        CType(Me.picHeaderLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHeaderMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHeaderRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeaderBottom.SuspendLayout()
        Me.gbDateiInformationen.SuspendLayout()
        Me.gbAssemblies.SuspendLayout()
        CType(Me.C1fgAssemblies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picHeaderLeft
        '
        Me.picHeaderLeft.Image = CType(resources.GetObject("picHeaderLeft.Image"), System.Drawing.Image)
        Me.picHeaderLeft.Location = New System.Drawing.Point(0, 0)
        Me.picHeaderLeft.Name = "picHeaderLeft"
        Me.picHeaderLeft.Size = New System.Drawing.Size(400, 50)
        Me.picHeaderLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHeaderLeft.TabIndex = 1
        Me.picHeaderLeft.TabStop = False
        '
        'picHeaderMiddle
        '
        Me.picHeaderMiddle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picHeaderMiddle.Image = CType(resources.GetObject("picHeaderMiddle.Image"), System.Drawing.Image)
        Me.picHeaderMiddle.Location = New System.Drawing.Point(333, 0)
        Me.picHeaderMiddle.Name = "picHeaderMiddle"
        Me.picHeaderMiddle.Size = New System.Drawing.Size(349, 43)
        Me.picHeaderMiddle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picHeaderMiddle.TabIndex = 2
        Me.picHeaderMiddle.TabStop = False
        '
        'picHeaderRight
        '
        Me.picHeaderRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picHeaderRight.Image = CType(resources.GetObject("picHeaderRight.Image"), System.Drawing.Image)
        Me.picHeaderRight.Location = New System.Drawing.Point(551, 0)
        Me.picHeaderRight.Name = "picHeaderRight"
        Me.picHeaderRight.Size = New System.Drawing.Size(166, 50)
        Me.picHeaderRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHeaderRight.TabIndex = 3
        Me.picHeaderRight.TabStop = False
        '
        'pnlHeaderBottom
        '
        Me.pnlHeaderBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHeaderBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.pnlHeaderBottom.Controls.Add(Me.lblHeaderAppVersion)
        Me.pnlHeaderBottom.Controls.Add(Me.lblHeaderAppName)
        Me.pnlHeaderBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlHeaderBottom.Location = New System.Drawing.Point(0, 42)
        Me.pnlHeaderBottom.Name = "pnlHeaderBottom"
        Me.pnlHeaderBottom.Size = New System.Drawing.Size(717, 28)
        Me.pnlHeaderBottom.TabIndex = 4
        '
        'lblHeaderAppVersion
        '
        Me.lblHeaderAppVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeaderAppVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblHeaderAppVersion.ForeColor = System.Drawing.Color.White
        Me.lblHeaderAppVersion.Location = New System.Drawing.Point(551, 7)
        Me.lblHeaderAppVersion.Name = "lblHeaderAppVersion"
        Me.lblHeaderAppVersion.Size = New System.Drawing.Size(163, 20)
        Me.lblHeaderAppVersion.TabIndex = 6
        Me.lblHeaderAppVersion.Text = "6.2.1234.5678"
        Me.lblHeaderAppVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHeaderAppName
        '
        Me.lblHeaderAppName.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblHeaderAppName.ForeColor = System.Drawing.Color.White
        Me.lblHeaderAppName.Location = New System.Drawing.Point(37, 6)
        Me.lblHeaderAppName.Name = "lblHeaderAppName"
        Me.lblHeaderAppName.Size = New System.Drawing.Size(327, 20)
        Me.lblHeaderAppName.TabIndex = 5
        Me.lblHeaderAppName.Text = "Musterapplikation für alvedor-bnWin.net"
        Me.lblHeaderAppName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.CausesValidation = False
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(725, 528)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(115, 31)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Schli&eßen"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.CausesValidation = False
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.Location = New System.Drawing.Point(725, 500)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(115, 31)
        Me.btnHelp.TabIndex = 6
        Me.btnHelp.Text = "&Hilfe"
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'btnSystemInformation
        '
        Me.btnSystemInformation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSystemInformation.BackColor = System.Drawing.SystemColors.Control
        Me.btnSystemInformation.CausesValidation = False
        Me.btnSystemInformation.Image = CType(resources.GetObject("btnSystemInformation.Image"), System.Drawing.Image)
        Me.btnSystemInformation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSystemInformation.Location = New System.Drawing.Point(725, 424)
        Me.btnSystemInformation.Name = "btnSystemInformation"
        Me.btnSystemInformation.Size = New System.Drawing.Size(115, 31)
        Me.btnSystemInformation.TabIndex = 7
        Me.btnSystemInformation.Text = "Systeminfo..."
        Me.btnSystemInformation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSystemInformation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSystemInformation.UseVisualStyleBackColor = False
        '
        'gbDateiInformationen
        '
        Me.gbDateiInformationen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbDateiInformationen.Controls.Add(Me.txtAssembly)
        Me.gbDateiInformationen.Controls.Add(Me.lblAssembly)
        Me.gbDateiInformationen.Controls.Add(Me.txtPfad)
        Me.gbDateiInformationen.Controls.Add(Me.lblPfad)
        Me.gbDateiInformationen.Controls.Add(Me.txtFirma)
        Me.gbDateiInformationen.Controls.Add(Me.lblFirma)
        Me.gbDateiInformationen.Controls.Add(Me.txtBemerkung)
        Me.gbDateiInformationen.Controls.Add(Me.lblBemerkung)
        Me.gbDateiInformationen.Controls.Add(Me.txtAutor)
        Me.gbDateiInformationen.Controls.Add(Me.lblAutor)
        Me.gbDateiInformationen.Controls.Add(Me.txtErstellt)
        Me.gbDateiInformationen.Controls.Add(Me.lblErstellt)
        Me.gbDateiInformationen.Controls.Add(Me.txtVersion)
        Me.gbDateiInformationen.Controls.Add(Me.lblVersion)
        Me.gbDateiInformationen.Controls.Add(Me.txtModulName)
        Me.gbDateiInformationen.Controls.Add(Me.lblModulName)
        Me.gbDateiInformationen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDateiInformationen.Location = New System.Drawing.Point(20, 76)
        Me.gbDateiInformationen.Name = "gbDateiInformationen"
        Me.gbDateiInformationen.Size = New System.Drawing.Size(687, 218)
        Me.gbDateiInformationen.TabIndex = 8
        Me.gbDateiInformationen.TabStop = False
        Me.gbDateiInformationen.Text = "Datei-Informationen:"
        '
        'txtAssembly
        '
        Me.txtAssembly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAssembly.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAssembly.Location = New System.Drawing.Point(100, 28)
        Me.txtAssembly.Name = "txtAssembly"
        Me.txtAssembly.ReadOnly = True
        Me.txtAssembly.Size = New System.Drawing.Size(571, 15)
        Me.txtAssembly.TabIndex = 37
        '
        'lblAssembly
        '
        Me.lblAssembly.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssembly.Location = New System.Drawing.Point(17, 28)
        Me.lblAssembly.Name = "lblAssembly"
        Me.lblAssembly.Size = New System.Drawing.Size(85, 20)
        Me.lblAssembly.TabIndex = 36
        Me.lblAssembly.Text = "Assembly:"
        '
        'txtPfad
        '
        Me.txtPfad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPfad.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPfad.Location = New System.Drawing.Point(100, 89)
        Me.txtPfad.Name = "txtPfad"
        Me.txtPfad.ReadOnly = True
        Me.txtPfad.Size = New System.Drawing.Size(571, 15)
        Me.txtPfad.TabIndex = 35
        '
        'lblPfad
        '
        Me.lblPfad.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPfad.Location = New System.Drawing.Point(17, 89)
        Me.lblPfad.Name = "lblPfad"
        Me.lblPfad.Size = New System.Drawing.Size(85, 20)
        Me.lblPfad.TabIndex = 34
        Me.lblPfad.Text = "Pfad:"
        '
        'txtFirma
        '
        Me.txtFirma.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFirma.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFirma.Location = New System.Drawing.Point(100, 48)
        Me.txtFirma.Name = "txtFirma"
        Me.txtFirma.ReadOnly = True
        Me.txtFirma.Size = New System.Drawing.Size(571, 15)
        Me.txtFirma.TabIndex = 33
        '
        'lblFirma
        '
        Me.lblFirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirma.Location = New System.Drawing.Point(17, 48)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.Size = New System.Drawing.Size(85, 20)
        Me.lblFirma.TabIndex = 32
        Me.lblFirma.Text = "Firma:"
        '
        'txtBemerkung
        '
        Me.txtBemerkung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBemerkung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtBemerkung.Location = New System.Drawing.Point(100, 173)
        Me.txtBemerkung.Multiline = True
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBemerkung.ReadOnly = True
        Me.txtBemerkung.Size = New System.Drawing.Size(571, 38)
        Me.txtBemerkung.TabIndex = 31
        '
        'lblBemerkung
        '
        Me.lblBemerkung.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBemerkung.Location = New System.Drawing.Point(17, 173)
        Me.lblBemerkung.Name = "lblBemerkung"
        Me.lblBemerkung.Size = New System.Drawing.Size(85, 19)
        Me.lblBemerkung.TabIndex = 30
        Me.lblBemerkung.Text = "Bemerkung:"
        '
        'txtAutor
        '
        Me.txtAutor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAutor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAutor.Location = New System.Drawing.Point(100, 152)
        Me.txtAutor.Name = "txtAutor"
        Me.txtAutor.ReadOnly = True
        Me.txtAutor.Size = New System.Drawing.Size(571, 15)
        Me.txtAutor.TabIndex = 29
        '
        'lblAutor
        '
        Me.lblAutor.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutor.Location = New System.Drawing.Point(17, 152)
        Me.lblAutor.Name = "lblAutor"
        Me.lblAutor.Size = New System.Drawing.Size(85, 20)
        Me.lblAutor.TabIndex = 28
        Me.lblAutor.Text = "Autor:"
        '
        'txtErstellt
        '
        Me.txtErstellt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtErstellt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtErstellt.Location = New System.Drawing.Point(100, 131)
        Me.txtErstellt.Name = "txtErstellt"
        Me.txtErstellt.ReadOnly = True
        Me.txtErstellt.Size = New System.Drawing.Size(571, 15)
        Me.txtErstellt.TabIndex = 27
        '
        'lblErstellt
        '
        Me.lblErstellt.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErstellt.Location = New System.Drawing.Point(17, 131)
        Me.lblErstellt.Name = "lblErstellt"
        Me.lblErstellt.Size = New System.Drawing.Size(85, 20)
        Me.lblErstellt.TabIndex = 26
        Me.lblErstellt.Text = "Erstellt:"
        '
        'txtVersion
        '
        Me.txtVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVersion.Location = New System.Drawing.Point(100, 110)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(571, 15)
        Me.txtVersion.TabIndex = 25
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(17, 110)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(85, 20)
        Me.lblVersion.TabIndex = 24
        Me.lblVersion.Text = "Version:"
        '
        'txtModulName
        '
        Me.txtModulName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtModulName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtModulName.Location = New System.Drawing.Point(100, 69)
        Me.txtModulName.Name = "txtModulName"
        Me.txtModulName.ReadOnly = True
        Me.txtModulName.Size = New System.Drawing.Size(571, 15)
        Me.txtModulName.TabIndex = 23
        '
        'lblModulName
        '
        Me.lblModulName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModulName.Location = New System.Drawing.Point(17, 69)
        Me.lblModulName.Name = "lblModulName"
        Me.lblModulName.Size = New System.Drawing.Size(85, 19)
        Me.lblModulName.TabIndex = 22
        Me.lblModulName.Text = "Modul:"
        '
        'gbAssemblies
        '
        Me.gbAssemblies.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAssemblies.Controls.Add(Me.C1fgAssemblies)
        Me.gbAssemblies.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbAssemblies.Location = New System.Drawing.Point(20, 300)
        Me.gbAssemblies.Name = "gbAssemblies"
        Me.gbAssemblies.Size = New System.Drawing.Size(687, 246)
        Me.gbAssemblies.TabIndex = 36
        Me.gbAssemblies.TabStop = False
        Me.gbAssemblies.Text = "Referenzierte .NET Dateien:"
        '
        'C1fgAssemblies
        '
        Me.C1fgAssemblies.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1fgAssemblies.AllowEditing = False
        Me.C1fgAssemblies.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgAssemblies.AutoResize = False
        Me.C1fgAssemblies.ColumnInfo = resources.GetString("C1fgAssemblies.ColumnInfo")
        Me.C1fgAssemblies.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgAssemblies.Location = New System.Drawing.Point(20, 28)
        Me.C1fgAssemblies.Name = "C1fgAssemblies"
        Me.C1fgAssemblies.Rows.DefaultSize = 16
        Me.C1fgAssemblies.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgAssemblies.ShowCellLabels = True
        Me.C1fgAssemblies.ShowCursor = True
        Me.C1fgAssemblies.Size = New System.Drawing.Size(654, 203)
        Me.C1fgAssemblies.StyleInfo = resources.GetString("C1fgAssemblies.StyleInfo")
        Me.C1fgAssemblies.TabIndex = 0
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopy.CausesValidation = False
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopy.Location = New System.Drawing.Point(725, 466)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(115, 31)
        Me.btnCopy.TabIndex = 37
        Me.btnCopy.Text = "Info &kopieren"
        Me.btnCopy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'frmAssembyInfo
        '
        Me.ClientSize = New System.Drawing.Size(842, 552)
        Me.Controls.Add(Me.picHeaderRight)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.gbDateiInformationen)
        Me.Controls.Add(Me.btnSystemInformation)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlHeaderBottom)
        Me.Controls.Add(Me.picHeaderMiddle)
        Me.Controls.Add(Me.picHeaderLeft)
        Me.Controls.Add(Me.gbAssemblies)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(498, 442)
        Me.Name = "frmAssembyInfo"
        CType(Me.picHeaderLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHeaderMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHeaderRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeaderBottom.ResumeLayout(False)
        Me.gbDateiInformationen.ResumeLayout(False)
        Me.gbDateiInformationen.PerformLayout()
        Me.gbAssemblies.ResumeLayout(False)
        CType(Me.C1fgAssemblies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picHeaderLeft As System.Windows.Forms.PictureBox
    Friend WithEvents picHeaderMiddle As System.Windows.Forms.PictureBox
    Friend WithEvents picHeaderRight As System.Windows.Forms.PictureBox
    Friend WithEvents pnlHeaderBottom As System.Windows.Forms.Panel
    Friend WithEvents lblHeaderAppName As System.Windows.Forms.Label
    Friend WithEvents lblHeaderAppVersion As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnSystemInformation As System.Windows.Forms.Button
    Friend WithEvents gbDateiInformationen As System.Windows.Forms.GroupBox
    Friend WithEvents txtPfad As System.Windows.Forms.TextBox
    Friend WithEvents lblPfad As System.Windows.Forms.Label
    Friend WithEvents txtFirma As System.Windows.Forms.TextBox
    Friend WithEvents lblFirma As System.Windows.Forms.Label
    Friend WithEvents txtBemerkung As System.Windows.Forms.TextBox
    Friend WithEvents lblBemerkung As System.Windows.Forms.Label
    Friend WithEvents txtAutor As System.Windows.Forms.TextBox
    Friend WithEvents lblAutor As System.Windows.Forms.Label
    Friend WithEvents txtErstellt As System.Windows.Forms.TextBox
    Friend WithEvents lblErstellt As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents txtModulName As System.Windows.Forms.TextBox
    Friend WithEvents lblModulName As System.Windows.Forms.Label
    Friend WithEvents gbAssemblies As System.Windows.Forms.GroupBox
    Friend WithEvents C1fgAssemblies As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtAssembly As System.Windows.Forms.TextBox
    Friend WithEvents lblAssembly As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button

End Class
