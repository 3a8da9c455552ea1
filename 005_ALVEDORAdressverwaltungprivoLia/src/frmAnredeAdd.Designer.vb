<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnredeAdd
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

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

    Friend WithEvents gbAnreden As System.Windows.Forms.GroupBox
    Friend WithEvents rbForAdressOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbForSelection As System.Windows.Forms.RadioButton
    Friend WithEvents btnOk As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents tmrNoKeyUp As System.Windows.Forms.Timer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnredeAdd))
        Me.gbAnreden = New System.Windows.Forms.GroupBox
        Me.rbForAdressOnly = New System.Windows.Forms.RadioButton
        Me.rbForSelection = New System.Windows.Forms.RadioButton
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.tmrNoKeyUp = New System.Windows.Forms.Timer(Me.components)
        Me.gbAnreden.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(14, 227)
        Me.lblStatus.Size = New System.Drawing.Size(151, 19)
        '
        'gbAnreden
        '
        Me.gbAnreden.Controls.Add(Me.rbForAdressOnly)
        Me.gbAnreden.Controls.Add(Me.rbForSelection)
        Me.gbAnreden.Location = New System.Drawing.Point(13, 14)
        Me.gbAnreden.Name = "gbAnreden"
        Me.gbAnreden.Size = New System.Drawing.Size(227, 69)
        Me.gbAnreden.TabIndex = 0
        Me.gbAnreden.TabStop = False
        Me.gbAnreden.Text = "'Sehr geehrte Damen und Herren':"
        '
        'rbForAdressOnly
        '
        Me.rbForAdressOnly.Location = New System.Drawing.Point(13, 42)
        Me.rbForAdressOnly.Name = "rbForAdressOnly"
        Me.rbForAdressOnly.Size = New System.Drawing.Size(207, 20)
        Me.rbForAdressOnly.TabIndex = 1
        Me.rbForAdressOnly.Text = "nur zur aktuellen &Adresse speichern"
        '
        'rbForSelection
        '
        Me.rbForSelection.Checked = True
        Me.rbForSelection.Location = New System.Drawing.Point(13, 21)
        Me.rbForSelection.Name = "rbForSelection"
        Me.rbForSelection.Size = New System.Drawing.Size(207, 21)
        Me.rbForSelection.TabIndex = 0
        Me.rbForSelection.TabStop = True
        Me.rbForSelection.Text = "zur &weiteren Auswahl speichern"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.bnImage = CType(resources.GetObject("btnOk.bnImage"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDisabled = CType(resources.GetObject("btnOk.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDown = CType(resources.GetObject("btnOk.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOk.bnInfoObject = Me.lblStatus
        Me.btnOk.bnInfoText = "Auswahl übernehmen"
        Me.btnOk.bnLizenzVorhanden = True
        Me.btnOk.bnLogikVorhanden = True
        Me.btnOk.bnParentButton = Nothing
        Me.btnOk.bnRechtVorhanden = True
        Me.btnOk.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnOk
        Me.btnOk.CausesValidation = False
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.IsDefault = True
        Me.btnOk.Location = New System.Drawing.Point(262, 20)
        Me.btnOk.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(113, 29)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&Übernehmen"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.bnImage = CType(resources.GetObject("btnCancel.bnImage"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDisabled = CType(resources.GetObject("btnCancel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDown = CType(resources.GetObject("btnCancel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnCancel.bnInfoObject = Me.lblStatus
        Me.btnCancel.bnInfoText = "Auswahl abbrechen"
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnCancel
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(262, 52)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Abbrechen"
        '
        'tmrNoKeyUp
        '
        '
        'frmAnredeAdd
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(380, 91)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.gbAnreden)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnredeAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.gbAnreden, 0)
        Me.Controls.SetChildIndex(Me.btnOk, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.gbAnreden.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
