Partial Class frmRabattGruppen
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents C1fgRabattGruppen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnOK As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnKatWechsel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents lblKatBereich As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRabattGruppen))
        Me.lblKatBereich = New System.Windows.Forms.Label()
        Me.C1fgRabattGruppen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnOK = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnKatWechsel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        CType(Me.C1fgRabattGruppen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 418)
        Me.lblStatus.Size = New System.Drawing.Size(546, 22)
        '
        'lblKatBereich
        '
        Me.lblKatBereich.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKatBereich.ForeColor = System.Drawing.Color.Red
        Me.lblKatBereich.Location = New System.Drawing.Point(8, 16)
        Me.lblKatBereich.Name = "lblKatBereich"
        Me.lblKatBereich.Size = New System.Drawing.Size(280, 24)
        Me.lblKatBereich.TabIndex = 1
        Me.lblKatBereich.Text = "Bitte Katalog auswählen"
        '
        'C1fgRabattGruppen
        '
        Me.C1fgRabattGruppen.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1fgRabattGruppen.AllowEditing = False
        Me.C1fgRabattGruppen.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1fgRabattGruppen.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1fgRabattGruppen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.C1fgRabattGruppen.ColumnInfo = resources.GetString("C1fgRabattGruppen.ColumnInfo")
        Me.C1fgRabattGruppen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgRabattGruppen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgRabattGruppen.Location = New System.Drawing.Point(8, 48)
        Me.C1fgRabattGruppen.Name = "C1fgRabattGruppen"
        Me.C1fgRabattGruppen.Rows.Count = 1
        Me.C1fgRabattGruppen.Rows.DefaultSize = 18
        Me.C1fgRabattGruppen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.C1fgRabattGruppen.ShowCellLabels = True
        Me.C1fgRabattGruppen.Size = New System.Drawing.Size(408, 224)
        Me.C1fgRabattGruppen.StyleInfo = resources.GetString("C1fgRabattGruppen.StyleInfo")
        Me.C1fgRabattGruppen.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.bnAnzahl = Nothing
        Me.btnCancel.bnImage = CType(resources.GetObject("btnCancel.bnImage"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDisabled = CType(resources.GetObject("btnCancel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDown = CType(resources.GetObject("btnCancel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnCancel.bnInfoObject = Nothing
        Me.btnCancel.bnInfoText = Nothing
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Standard
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.bnCancel
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(432, 222)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Abbrechen"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.bnAnzahl = Nothing
        Me.btnOK.bnImage = CType(resources.GetObject("btnOK.bnImage"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDisabled = CType(resources.GetObject("btnOK.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDown = CType(resources.GetObject("btnOK.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOK.bnInfoObject = Nothing
        Me.btnOK.bnInfoText = Nothing
        Me.btnOK.bnLizenzVorhanden = True
        Me.btnOK.bnLogikVorhanden = True
        Me.btnOK.bnParentButton = Me.btnCancel
        Me.btnOK.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.über
        Me.btnOK.bnRechtVorhanden = True
        Me.btnOK.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.bnOK
        Me.btnOK.CausesValidation = False
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.IsDefault = False
        Me.btnOK.Location = New System.Drawing.Point(432, 150)
        Me.btnOK.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(113, 29)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&Übernehmen"
        '
        'btnKatWechsel
        '
        Me.btnKatWechsel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKatWechsel.BackColor = System.Drawing.SystemColors.Control
        Me.btnKatWechsel.bnAnzahl = Nothing
        Me.btnKatWechsel.bnImage = My.Resources.Resources.artikelkatalog
        Me.btnKatWechsel.bnImageDisabled = Nothing
        Me.btnKatWechsel.bnImageDown = Nothing
        Me.btnKatWechsel.bnInfoObject = Nothing
        Me.btnKatWechsel.bnInfoText = Nothing
        Me.btnKatWechsel.bnLizenzVorhanden = True
        Me.btnKatWechsel.bnLogikVorhanden = True
        Me.btnKatWechsel.bnParentButton = Me.btnOK
        Me.btnKatWechsel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.über
        Me.btnKatWechsel.bnRechtVorhanden = True
        Me.btnKatWechsel.bnWeitere = True
        Me.btnKatWechsel.CausesValidation = False
        Me.btnKatWechsel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnKatWechsel.IsDefault = False
        Me.btnKatWechsel.Location = New System.Drawing.Point(432, 110)
        Me.btnKatWechsel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnKatWechsel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnKatWechsel.Name = "btnKatWechsel"
        Me.btnKatWechsel.Size = New System.Drawing.Size(113, 29)
        Me.btnKatWechsel.TabIndex = 6
        Me.btnKatWechsel.Text = "&Kat-Wechsel"
        '
        'frmRabattGruppen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnButtonHilfeVisible = True
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(546, 280)
        Me.Controls.Add(Me.btnKatWechsel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.C1fgRabattGruppen)
        Me.Controls.Add(Me.lblKatBereich)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(562, 316)
        Me.Name = "frmRabattGruppen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Nachlässe"
        Me.Controls.SetChildIndex(Me.lblKatBereich, 0)
        Me.Controls.SetChildIndex(Me.C1fgRabattGruppen, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnKatWechsel, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        CType(Me.C1fgRabattGruppen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
