Partial Class frmBriefAnredeSelect
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lstAnreden As System.Windows.Forms.ListBox
    Friend WithEvents lblInfoText As System.Windows.Forms.Label

    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents bntOK As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBriefAnredeSelect))
        Me.lstAnreden = New System.Windows.Forms.ListBox()
        Me.lblInfoText = New System.Windows.Forms.Label()
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.bntOK = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(-4, 332)
        Me.lblStatus.Size = New System.Drawing.Size(382, 19)
        '
        'lstAnreden
        '
        Me.lstAnreden.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAnreden.Location = New System.Drawing.Point(7, 28)
        Me.lstAnreden.Name = "lstAnreden"
        Me.lstAnreden.Size = New System.Drawing.Size(237, 160)
        Me.lstAnreden.TabIndex = 1
        '
        'lblInfoText
        '
        Me.lblInfoText.Location = New System.Drawing.Point(7, 7)
        Me.lblInfoText.Name = "lblInfoText"
        Me.lblInfoText.Size = New System.Drawing.Size(237, 21)
        Me.lblInfoText.TabIndex = 2
        Me.lblInfoText.Text = "Bitte wählen Sie eine Anrede aus der Liste aus:"
        Me.lblInfoText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.bnImage = CType(resources.GetObject("btnCancel.bnImage"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDisabled = CType(resources.GetObject("btnCancel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDown = CType(resources.GetObject("btnCancel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnCancel.bnInfoObject = Nothing
        Me.btnCancel.bnInfoText = Nothing
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Rechts
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnAbbrechen
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(256, 155)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Abbrechen"
        '
        'bntOK
        '
        Me.bntOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bntOK.BackColor = System.Drawing.SystemColors.Control
        Me.bntOK.bnImage = CType(resources.GetObject("bntOK.bnImage"), System.Drawing.Bitmap)
        Me.bntOK.bnImageDisabled = CType(resources.GetObject("bntOK.bnImageDisabled"), System.Drawing.Bitmap)
        Me.bntOK.bnImageDown = CType(resources.GetObject("bntOK.bnImageDown"), System.Drawing.Bitmap)
        Me.bntOK.bnInfoObject = Nothing
        Me.bntOK.bnInfoText = Nothing
        Me.bntOK.bnLizenzVorhanden = True
        Me.bntOK.bnLogikVorhanden = True
        Me.bntOK.bnParentButton = Me.btnCancel
        Me.bntOK.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Untere_Reihe
        Me.bntOK.bnRechtVorhanden = True
        Me.bntOK.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnOk
        Me.bntOK.CausesValidation = False
        Me.bntOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.bntOK.IsDefault = False
        Me.bntOK.Location = New System.Drawing.Point(256, 120)
        Me.bntOK.MaximumSize = New System.Drawing.Size(113, 29)
        Me.bntOK.MinimumSize = New System.Drawing.Size(113, 29)
        Me.bntOK.Name = "bntOK"
        Me.bntOK.Size = New System.Drawing.Size(113, 29)
        Me.bntOK.TabIndex = 5
        Me.bntOK.Text = "&Übernehmen"
        '
        'frmBriefAnredeSelect
        '
        Me.AcceptButton = Me.bntOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(374, 196)
        Me.Controls.Add(Me.bntOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblInfoText)
        Me.Controls.Add(Me.lstAnreden)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBriefAnredeSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Anreden-Auswahl"
        Me.Controls.SetChildIndex(Me.lstAnreden, 0)
        Me.Controls.SetChildIndex(Me.lblInfoText, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.bntOK, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
