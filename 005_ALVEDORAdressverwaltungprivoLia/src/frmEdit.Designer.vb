Partial Class frmEdit

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents tabEdit As System.Windows.Forms.TabControl
    Friend WithEvents tabEditAnreden As System.Windows.Forms.TabPage
    Friend WithEvents tabEditBriefanreden As System.Windows.Forms.TabPage
    Friend WithEvents tabEditOrte As System.Windows.Forms.TabPage
    Private WithEvents C1fgAnreden As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents C1fgBriefAnreden As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents c1fgOrte As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSave As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnDel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnNew As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents mnuEdit As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuEditNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditDel As System.Windows.Forms.MenuItem
    Friend WithEvents ClsBnNETXpMenu1 As ALVEDOR.Common.Controls.bnNETXpMenu.clsBnNETXpMenu
    Friend WithEvents imlEdit As System.Windows.Forms.ImageList
    Friend WithEvents tabEditSelekt1 As System.Windows.Forms.TabPage
    Friend WithEvents tabEditSelekt2 As System.Windows.Forms.TabPage
    Friend WithEvents tabEditBanken As System.Windows.Forms.TabPage
    Private WithEvents C1fgSelekt1 As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents C1fgSelekt2 As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents C1fgBanken As C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Diese Methode wird vom Windows Form-Designer benötigt.
    ''' Der Inhalt der Methode kann mit dem Code-Editor geändert werden.
    ''' </summary>
    ''' <remarks>Alle Steuerelemente werden initialisiert</remarks>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEdit))
        Me.tabEdit = New System.Windows.Forms.TabControl
        Me.tabEditAnreden = New System.Windows.Forms.TabPage
        Me.C1fgAnreden = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabEditBriefanreden = New System.Windows.Forms.TabPage
        Me.C1fgBriefAnreden = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabEditOrte = New System.Windows.Forms.TabPage
        Me.c1fgOrte = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabEditSelekt1 = New System.Windows.Forms.TabPage
        Me.C1fgSelekt1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabEditSelekt2 = New System.Windows.Forms.TabPage
        Me.C1fgSelekt2 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabEditBanken = New System.Windows.Forms.TabPage
        Me.C1fgBanken = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.btnSave = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.btnDel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.btnNew = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.mnuEdit = New System.Windows.Forms.ContextMenu
        Me.mnuEditNew = New System.Windows.Forms.MenuItem
        Me.mnuEditDel = New System.Windows.Forms.MenuItem
        Me.ClsBnNETXpMenu1 = New ALVEDOR.Common.Controls.bnNETXpMenu.clsBnNETXpMenu(Me.components)
        Me.imlEdit = New System.Windows.Forms.ImageList(Me.components)
        Me.tabEdit.SuspendLayout()
        Me.tabEditAnreden.SuspendLayout()
        CType(Me.C1fgAnreden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditBriefanreden.SuspendLayout()
        CType(Me.C1fgBriefAnreden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditOrte.SuspendLayout()
        CType(Me.c1fgOrte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditSelekt1.SuspendLayout()
        CType(Me.C1fgSelekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditSelekt2.SuspendLayout()
        CType(Me.C1fgSelekt2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditBanken.SuspendLayout()
        CType(Me.C1fgBanken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 443)
        Me.lblStatus.Size = New System.Drawing.Size(578, 22)
        '
        'tabEdit
        '
        Me.tabEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabEdit.Controls.Add(Me.tabEditAnreden)
        Me.tabEdit.Controls.Add(Me.tabEditBriefanreden)
        Me.tabEdit.Controls.Add(Me.tabEditOrte)
        Me.tabEdit.Controls.Add(Me.tabEditSelekt1)
        Me.tabEdit.Controls.Add(Me.tabEditSelekt2)
        Me.tabEdit.Controls.Add(Me.tabEditBanken)
        Me.tabEdit.Location = New System.Drawing.Point(8, 8)
        Me.tabEdit.Name = "tabEdit"
        Me.tabEdit.SelectedIndex = 0
        Me.tabEdit.Size = New System.Drawing.Size(442, 288)
        Me.tabEdit.TabIndex = 1
        '
        'tabEditAnreden
        '
        Me.tabEditAnreden.Controls.Add(Me.C1fgAnreden)
        Me.tabEditAnreden.Location = New System.Drawing.Point(4, 22)
        Me.tabEditAnreden.Name = "tabEditAnreden"
        Me.tabEditAnreden.Size = New System.Drawing.Size(434, 262)
        Me.tabEditAnreden.TabIndex = 0
        Me.tabEditAnreden.Text = "Anreden"
        '
        'C1fgAnreden
        '
        Me.C1fgAnreden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.C1fgAnreden.ColumnInfo = resources.GetString("C1fgAnreden.ColumnInfo")
        Me.C1fgAnreden.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgAnreden.Location = New System.Drawing.Point(8, 8)
        Me.C1fgAnreden.Name = "C1fgAnreden"
        Me.C1fgAnreden.Rows.DefaultSize = 18
        Me.C1fgAnreden.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgAnreden.ShowCellLabels = True
        Me.C1fgAnreden.Size = New System.Drawing.Size(418, 251)
        Me.C1fgAnreden.StyleInfo = resources.GetString("C1fgAnreden.StyleInfo")
        Me.C1fgAnreden.TabIndex = 0
        '
        'tabEditBriefanreden
        '
        Me.tabEditBriefanreden.Controls.Add(Me.C1fgBriefAnreden)
        Me.tabEditBriefanreden.Location = New System.Drawing.Point(4, 22)
        Me.tabEditBriefanreden.Name = "tabEditBriefanreden"
        Me.tabEditBriefanreden.Size = New System.Drawing.Size(434, 262)
        Me.tabEditBriefanreden.TabIndex = 1
        Me.tabEditBriefanreden.Text = "Briefanreden"
        '
        'C1fgBriefAnreden
        '
        Me.C1fgBriefAnreden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.C1fgBriefAnreden.ColumnInfo = resources.GetString("C1fgBriefAnreden.ColumnInfo")
        Me.C1fgBriefAnreden.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgBriefAnreden.Location = New System.Drawing.Point(8, 8)
        Me.C1fgBriefAnreden.Name = "C1fgBriefAnreden"
        Me.C1fgBriefAnreden.Rows.DefaultSize = 18
        Me.C1fgBriefAnreden.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgBriefAnreden.ShowCellLabels = True
        Me.C1fgBriefAnreden.Size = New System.Drawing.Size(408, 251)
        Me.C1fgBriefAnreden.StyleInfo = resources.GetString("C1fgBriefAnreden.StyleInfo")
        Me.C1fgBriefAnreden.TabIndex = 1
        '
        'tabEditOrte
        '
        Me.tabEditOrte.Controls.Add(Me.c1fgOrte)
        Me.tabEditOrte.Location = New System.Drawing.Point(4, 22)
        Me.tabEditOrte.Name = "tabEditOrte"
        Me.tabEditOrte.Size = New System.Drawing.Size(434, 262)
        Me.tabEditOrte.TabIndex = 2
        Me.tabEditOrte.Text = "Orte"
        '
        'c1fgOrte
        '
        Me.c1fgOrte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.c1fgOrte.ColumnInfo = resources.GetString("c1fgOrte.ColumnInfo")
        Me.c1fgOrte.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.c1fgOrte.Location = New System.Drawing.Point(8, 8)
        Me.c1fgOrte.Name = "c1fgOrte"
        Me.c1fgOrte.Rows.DefaultSize = 18
        Me.c1fgOrte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.c1fgOrte.ShowCellLabels = True
        Me.c1fgOrte.Size = New System.Drawing.Size(408, 251)
        Me.c1fgOrte.StyleInfo = resources.GetString("c1fgOrte.StyleInfo")
        Me.c1fgOrte.TabIndex = 0
        '
        'tabEditSelekt1
        '
        Me.tabEditSelekt1.Controls.Add(Me.C1fgSelekt1)
        Me.tabEditSelekt1.Location = New System.Drawing.Point(4, 22)
        Me.tabEditSelekt1.Name = "tabEditSelekt1"
        Me.tabEditSelekt1.Size = New System.Drawing.Size(434, 262)
        Me.tabEditSelekt1.TabIndex = 3
        Me.tabEditSelekt1.Text = "Selekt1"
        '
        'C1fgSelekt1
        '
        Me.C1fgSelekt1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.C1fgSelekt1.ColumnInfo = resources.GetString("C1fgSelekt1.ColumnInfo")
        Me.C1fgSelekt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgSelekt1.Location = New System.Drawing.Point(8, 8)
        Me.C1fgSelekt1.Name = "C1fgSelekt1"
        Me.C1fgSelekt1.Rows.DefaultSize = 18
        Me.C1fgSelekt1.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgSelekt1.ShowCellLabels = True
        Me.C1fgSelekt1.Size = New System.Drawing.Size(408, 251)
        Me.C1fgSelekt1.StyleInfo = resources.GetString("C1fgSelekt1.StyleInfo")
        Me.C1fgSelekt1.TabIndex = 1
        '
        'tabEditSelekt2
        '
        Me.tabEditSelekt2.Controls.Add(Me.C1fgSelekt2)
        Me.tabEditSelekt2.Location = New System.Drawing.Point(4, 22)
        Me.tabEditSelekt2.Name = "tabEditSelekt2"
        Me.tabEditSelekt2.Size = New System.Drawing.Size(434, 262)
        Me.tabEditSelekt2.TabIndex = 4
        Me.tabEditSelekt2.Text = "Selekt2"
        '
        'C1fgSelekt2
        '
        Me.C1fgSelekt2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.C1fgSelekt2.ColumnInfo = resources.GetString("C1fgSelekt2.ColumnInfo")
        Me.C1fgSelekt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgSelekt2.Location = New System.Drawing.Point(8, 8)
        Me.C1fgSelekt2.Name = "C1fgSelekt2"
        Me.C1fgSelekt2.Rows.DefaultSize = 18
        Me.C1fgSelekt2.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgSelekt2.ShowCellLabels = True
        Me.C1fgSelekt2.Size = New System.Drawing.Size(408, 251)
        Me.C1fgSelekt2.StyleInfo = resources.GetString("C1fgSelekt2.StyleInfo")
        Me.C1fgSelekt2.TabIndex = 1
        '
        'tabEditBanken
        '
        Me.tabEditBanken.Controls.Add(Me.C1fgBanken)
        Me.tabEditBanken.Location = New System.Drawing.Point(4, 22)
        Me.tabEditBanken.Name = "tabEditBanken"
        Me.tabEditBanken.Size = New System.Drawing.Size(434, 262)
        Me.tabEditBanken.TabIndex = 5
        Me.tabEditBanken.Text = "Banken"
        '
        'C1fgBanken
        '
        Me.C1fgBanken.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.C1fgBanken.ColumnInfo = resources.GetString("C1fgBanken.ColumnInfo")
        Me.C1fgBanken.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgBanken.Location = New System.Drawing.Point(8, 8)
        Me.C1fgBanken.Name = "C1fgBanken"
        Me.C1fgBanken.Rows.DefaultSize = 18
        Me.C1fgBanken.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1fgBanken.ShowCellLabels = True
        Me.C1fgBanken.Size = New System.Drawing.Size(408, 251)
        Me.C1fgBanken.StyleInfo = resources.GetString("C1fgBanken.StyleInfo")
        Me.C1fgBanken.TabIndex = 1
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
        Me.btnCancel.bnInfoText = "Bearbeiten-Dialog schließen"
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Gesamt
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Cancel
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(456, 245)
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
        Me.btnSave.bnInfoText = "Änderungen an den Anreden speichern"
        Me.btnSave.bnLizenzVorhanden = True
        Me.btnSave.bnLogikVorhanden = True
        Me.btnSave.bnParentButton = Me.btnCancel
        Me.btnSave.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oben
        Me.btnSave.bnRechtVorhanden = True
        Me.btnSave.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Save
        Me.btnSave.CausesValidation = False
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.Enabled = False
        Me.btnSave.IsDefault = False
        Me.btnSave.Location = New System.Drawing.Point(456, 173)
        Me.btnSave.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 29)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Speichern"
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
        Me.btnDel.bnInfoText = "Ausgewählte Anrede löschen"
        Me.btnDel.bnLizenzVorhanden = True
        Me.btnDel.bnLogikVorhanden = True
        Me.btnDel.bnParentButton = Me.btnNew
        Me.btnDel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unten
        Me.btnDel.bnRechtVorhanden = True
        Me.btnDel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Delete
        Me.btnDel.CausesValidation = False
        Me.btnDel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnDel.IsDefault = False
        Me.btnDel.Location = New System.Drawing.Point(456, 109)
        Me.btnDel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(113, 29)
        Me.btnDel.TabIndex = 5
        Me.btnDel.Text = "&Löschen"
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
        Me.btnNew.bnInfoText = "Neue Anrede anlegen"
        Me.btnNew.bnLizenzVorhanden = True
        Me.btnNew.bnLogikVorhanden = True
        Me.btnNew.bnParentButton = Me.btnSave
        Me.btnNew.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unten
        Me.btnNew.bnRechtVorhanden = True
        Me.btnNew.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Add
        Me.btnNew.CausesValidation = False
        Me.btnNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNew.IsDefault = False
        Me.btnNew.Location = New System.Drawing.Point(456, 141)
        Me.btnNew.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnNew.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(113, 29)
        Me.btnNew.TabIndex = 6
        Me.btnNew.Text = "&Neu"
        '
        'mnuEdit
        '
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditNew, Me.mnuEditDel})
        '
        'mnuEditNew
        '
        Me.ClsBnNETXpMenu1.SetImageIndex(Me.mnuEditNew, 0)
        Me.mnuEditNew.Index = 0
        Me.mnuEditNew.OwnerDraw = True
        Me.mnuEditNew.Text = "Neu"
        '
        'mnuEditDel
        '
        Me.ClsBnNETXpMenu1.SetImageIndex(Me.mnuEditDel, 1)
        Me.mnuEditDel.Index = 1
        Me.mnuEditDel.OwnerDraw = True
        Me.mnuEditDel.Text = "Löschen"
        '
        'ClsBnNETXpMenu1
        '
        Me.ClsBnNETXpMenu1.ImageList = Me.imlEdit
        '
        'imlEdit
        '
        Me.imlEdit.ImageStream = CType(resources.GetObject("imlEdit.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlEdit.TransparentColor = System.Drawing.Color.Transparent
        Me.imlEdit.Images.SetKeyName(0, "neu.ico")
        Me.imlEdit.Images.SetKeyName(1, "loeschen.ico")
        '
        'frmEdit
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnButtonHilfeVisible = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(578, 304)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tabEdit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(580, 340)
        Me.Name = "frmEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Editieren"
        Me.Controls.SetChildIndex(Me.tabEdit, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnDel, 0)
        Me.Controls.SetChildIndex(Me.btnNew, 0)
        Me.tabEdit.ResumeLayout(False)
        Me.tabEditAnreden.ResumeLayout(False)
        CType(Me.C1fgAnreden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditBriefanreden.ResumeLayout(False)
        CType(Me.C1fgBriefAnreden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditOrte.ResumeLayout(False)
        CType(Me.c1fgOrte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditSelekt1.ResumeLayout(False)
        CType(Me.C1fgSelekt1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditSelekt2.ResumeLayout(False)
        CType(Me.C1fgSelekt2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditBanken.ResumeLayout(False)
        CType(Me.C1fgBanken, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
