<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextRech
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
    Friend WithEvents gbTextRech As System.Windows.Forms.GroupBox
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents optSingle As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextRech))
        Me.gbTextRech = New System.Windows.Forms.GroupBox()
        Me.optSingle = New System.Windows.Forms.RadioButton()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.btnOK = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.gbTextRech.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(31, 226)
        Me.lblStatus.Size = New System.Drawing.Size(308, 19)
        '
        'gbTextRech
        '
        Me.gbTextRech.Controls.Add(Me.optSingle)
        Me.gbTextRech.Controls.Add(Me.optAll)
        Me.gbTextRech.Location = New System.Drawing.Point(13, 14)
        Me.gbTextRech.Name = "gbTextRech"
        Me.gbTextRech.Size = New System.Drawing.Size(180, 68)
        Me.gbTextRech.TabIndex = 0
        Me.gbTextRech.TabStop = False
        Me.gbTextRech.Text = "Textrecherche aufbauen:"
        '
        'optSingle
        '
        Me.optSingle.Location = New System.Drawing.Point(13, 42)
        Me.optSingle.Name = "optSingle"
        Me.optSingle.Size = New System.Drawing.Size(160, 19)
        Me.optSingle.TabIndex = 1
        Me.optSingle.Text = "für die aktuelle Adresse"
        '
        'optAll
        '
        Me.optAll.Checked = True
        Me.optAll.Location = New System.Drawing.Point(13, 21)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(160, 15)
        Me.optAll.TabIndex = 0
        Me.optAll.TabStop = True
        Me.optAll.Text = "für alle Adressen"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.bnImage = CType(resources.GetObject("btnOK.bnImage"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDisabled = CType(resources.GetObject("btnOK.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDown = CType(resources.GetObject("btnOK.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOK.bnInfoObject = Me.lblStatus
        Me.btnOK.bnInfoText = "Textrecherche aufbauen"
        Me.btnOK.bnLizenzVorhanden = True
        Me.btnOK.bnLogikVorhanden = True
        Me.btnOK.bnParentButton = Me.btnCancel
        Me.btnOK.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.OhneZeichen
        Me.btnOK.bnRechtVorhanden = True
        Me.btnOK.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.OK
        Me.btnOK.CausesValidation = False
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.IsDefault = True
        Me.btnOK.Location = New System.Drawing.Point(252, 18)
        Me.btnOK.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(113, 29)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.bnImage = CType(resources.GetObject("btnCancel.bnImage"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDisabled = CType(resources.GetObject("btnCancel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDown = CType(resources.GetObject("btnCancel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnCancel.bnInfoObject = Me.lblStatus
        Me.btnCancel.bnInfoText = "Textrecherche nicht aufbauen"
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Unten
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(252, 53)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Abbrechen"
        '
        'frmTextRech
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(370, 90)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gbTextRech)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTextRech"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Textrecherche"
        Me.Controls.SetChildIndex(Me.gbTextRech, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.gbTextRech.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
