<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSonderFaktorenSetAll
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
    Friend WithEvents btnOK As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents C1fgSonderFaktorenSetAll As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSonderFaktorenSetAll))
        Me.btnOK = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.C1fgSonderFaktorenSetAll = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblInfo = New System.Windows.Forms.Label()
        CType(Me.C1fgSonderFaktorenSetAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(17, 278)
        Me.lblStatus.Size = New System.Drawing.Size(418, 22)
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
        Me.btnOK.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.OhneZeichen
        Me.btnOK.bnRechtVorhanden = True
        Me.btnOK.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Uebernehmen
        Me.btnOK.CausesValidation = False
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.IsDefault = False
        Me.btnOK.Location = New System.Drawing.Point(334, 66)
        Me.btnOK.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(113, 29)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&Übernehmen"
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
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Unten
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(334, 101)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Abbrechen"
        '
        'C1fgSonderFaktorenSetAll
        '
        Me.C1fgSonderFaktorenSetAll.ColumnInfo = resources.GetString("C1fgSonderFaktorenSetAll.ColumnInfo")
        Me.C1fgSonderFaktorenSetAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgSonderFaktorenSetAll.Location = New System.Drawing.Point(8, 64)
        Me.C1fgSonderFaktorenSetAll.Name = "C1fgSonderFaktorenSetAll"
        Me.C1fgSonderFaktorenSetAll.Rows.Count = 2
        Me.C1fgSonderFaktorenSetAll.Rows.DefaultSize = 18
        Me.C1fgSonderFaktorenSetAll.ShowCellLabels = True
        Me.C1fgSonderFaktorenSetAll.Size = New System.Drawing.Size(308, 68)
        Me.C1fgSonderFaktorenSetAll.StyleInfo = resources.GetString("C1fgSonderFaktorenSetAll.StyleInfo")
        Me.C1fgSonderFaktorenSetAll.TabIndex = 8
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(8, 16)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(272, 40)
        Me.lblInfo.TabIndex = 9
        Me.lblInfo.Text = "Bitte geben Sie die Sonderfaktoren für alle Kostenarten an"
        '
        'frmSonderFaktorenSetAll
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(452, 142)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.C1fgSonderFaktorenSetAll)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSonderFaktorenSetAll"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sonderfaktoren setzen"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.C1fgSonderFaktorenSetAll, 0)
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        CType(Me.C1fgSonderFaktorenSetAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
