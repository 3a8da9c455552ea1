<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSonderFaktoren
    Inherits Basics.Controls.bnNETForm.clsBnNETForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSonderFaktoren))
        Me.C1fgSonderFaktoren = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnCancel = New Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSave = New Basics.Controls.bnNETButton.clsBnNETButton()
        Me.chkViewSelectedOnly = New System.Windows.Forms.CheckBox()
        Me.btnReset = New Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSetAll = New Basics.Controls.bnNETButton.clsBnNETButton()
        CType(Me.C1fgSonderFaktoren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 626)
        Me.lblStatus.Size = New System.Drawing.Size(986, 22)
        '
        'C1fgSonderFaktoren
        '
        Me.C1fgSonderFaktoren.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgSonderFaktoren.ColumnInfo = resources.GetString("C1fgSonderFaktoren.ColumnInfo")
        Me.C1fgSonderFaktoren.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgSonderFaktoren.Location = New System.Drawing.Point(8, 8)
        Me.C1fgSonderFaktoren.Name = "C1fgSonderFaktoren"
        Me.C1fgSonderFaktoren.Rows.Count = 1
        Me.C1fgSonderFaktoren.Rows.DefaultSize = 18
        Me.C1fgSonderFaktoren.ShowCellLabels = True
        Me.C1fgSonderFaktoren.Size = New System.Drawing.Size(848, 448)
        Me.C1fgSonderFaktoren.StyleInfo = resources.GetString("C1fgSonderFaktoren.StyleInfo")
        Me.C1fgSonderFaktoren.TabIndex = 1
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
        Me.btnCancel.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.UntenRechts
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(864, 430)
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
        Me.btnSave.bnInfoObject = Nothing
        Me.btnSave.bnInfoText = Nothing
        Me.btnSave.bnLizenzVorhanden = True
        Me.btnSave.bnLogikVorhanden = True
        Me.btnSave.bnParentButton = Me.btnCancel
        Me.btnSave.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.OberhalbMitAbstand
        Me.btnSave.bnRechtVorhanden = True
        Me.btnSave.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Speichern
        Me.btnSave.CausesValidation = False
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.Enabled = False
        Me.btnSave.IsDefault = False
        Me.btnSave.Location = New System.Drawing.Point(864, 358)
        Me.btnSave.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 29)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "&Speichern"
        '
        'chkViewSelectedOnly
        '
        Me.chkViewSelectedOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkViewSelectedOnly.Location = New System.Drawing.Point(16, 456)
        Me.chkViewSelectedOnly.Name = "chkViewSelectedOnly"
        Me.chkViewSelectedOnly.Size = New System.Drawing.Size(230, 24)
        Me.chkViewSelectedOnly.TabIndex = 5
        Me.chkViewSelectedOnly.Text = "Nur ausgewählte Sonderfaktoren anzeigen"
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.BackColor = System.Drawing.SystemColors.Control
        Me.btnReset.bnAnzahl = Nothing
        Me.btnReset.bnImage = My.Resources.undo
        Me.btnReset.bnImageDisabled = My.Resources.undo
        Me.btnReset.bnImageDown = My.Resources.undo
        Me.btnReset.bnInfoObject = Nothing
        Me.btnReset.bnInfoText = Nothing
        Me.btnReset.bnLizenzVorhanden = True
        Me.btnReset.bnLogikVorhanden = True
        Me.btnReset.bnParentButton = Me.btnSave
        Me.btnReset.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.OberhalbMitAbstand
        Me.btnReset.bnRechtVorhanden = True
        Me.btnReset.CausesValidation = False
        Me.btnReset.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReset.IsDefault = False
        Me.btnReset.Location = New System.Drawing.Point(864, 318)
        Me.btnReset.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnReset.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(113, 29)
        Me.btnReset.TabIndex = 6
        Me.btnReset.Text = "&Zurücksetzen"
        '
        'btnSetAll
        '
        Me.btnSetAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetAll.BackColor = System.Drawing.SystemColors.Control
        Me.btnSetAll.bnAnzahl = Nothing
        Me.btnSetAll.bnImage = My.Resources.redo
        Me.btnSetAll.bnImageDisabled = My.Resources.redo
        Me.btnSetAll.bnImageDown = My.Resources.redo
        Me.btnSetAll.bnInfoObject = Nothing
        Me.btnSetAll.bnInfoText = Nothing
        Me.btnSetAll.bnLizenzVorhanden = True
        Me.btnSetAll.bnLogikVorhanden = True
        Me.btnSetAll.bnParentButton = Me.btnReset
        Me.btnSetAll.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Oberhalb
        Me.btnSetAll.bnRechtVorhanden = True
        Me.btnSetAll.CausesValidation = False
        Me.btnSetAll.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSetAll.IsDefault = False
        Me.btnSetAll.Location = New System.Drawing.Point(864, 286)
        Me.btnSetAll.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSetAll.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSetAll.Name = "btnSetAll"
        Me.btnSetAll.Size = New System.Drawing.Size(113, 29)
        Me.btnSetAll.TabIndex = 7
        Me.btnSetAll.Text = "&Alle setzen"
        '
        'frmSonderFaktoren
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(986, 488)
        Me.Controls.Add(Me.btnSetAll)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.chkViewSelectedOnly)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.C1fgSonderFaktoren)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1002, 524)
        Me.Name = "frmSonderFaktoren"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sonderfaktoren"
        Me.Controls.SetChildIndex(Me.C1fgSonderFaktoren, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.chkViewSelectedOnly, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnReset, 0)
        Me.Controls.SetChildIndex(Me.btnSetAll, 0)
        CType(Me.C1fgSonderFaktoren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents C1fgSonderFaktoren As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnCancel As Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSave As Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents chkViewSelectedOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnReset As Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSetAll As Basics.Controls.bnNETButton.clsBnNETButton
End Class
