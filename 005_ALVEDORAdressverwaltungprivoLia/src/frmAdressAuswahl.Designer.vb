<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressAuswahl
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOk As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents C1fgAdressen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdressAuswahl))
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
        Me.C1fgAdressen = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.C1fgAdressen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Location = New System.Drawing.Point(11, 450)
        Me.lblStatus.Size = New System.Drawing.Size(762, 22)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Bitte wählen Sie die zu verknüpfende Adresse aus:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.btnOk.bnParentButton = Me.btnCancel
        Me.btnOk.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Rechts
        Me.btnOk.bnRechtVorhanden = True
        Me.btnOk.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Uebernehmen
        Me.btnOk.CausesValidation = False
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.IsDefault = False
        Me.btnOk.Location = New System.Drawing.Point(670, 192)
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
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Rechts_unten
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(670, 258)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Abbrechen"
        '
        'C1fgAdressen
        '
        Me.C1fgAdressen.AllowEditing = False
        Me.C1fgAdressen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.C1fgAdressen.ColumnInfo = resources.GetString("C1fgAdressen.ColumnInfo")
        Me.C1fgAdressen.Cursor = System.Windows.Forms.Cursors.Default
        Me.C1fgAdressen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgAdressen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgAdressen.Location = New System.Drawing.Point(7, 40)
        Me.C1fgAdressen.Name = "C1fgAdressen"
        Me.C1fgAdressen.Rows.Count = 1
        Me.C1fgAdressen.Rows.DefaultSize = 18
        Me.C1fgAdressen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgAdressen.ShowCellLabels = True
        Me.C1fgAdressen.Size = New System.Drawing.Size(639, 266)
        Me.C1fgAdressen.StyleInfo = resources.GetString("C1fgAdressen.StyleInfo")
        Me.C1fgAdressen.TabIndex = 0
        '
        'frmAdressAuswahl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnButtonHilfeVisible = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(784, 314)
        Me.Controls.Add(Me.C1fgAdressen)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdressAuswahl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Adressen verknüpfen"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnOk, 0)
        Me.Controls.SetChildIndex(Me.C1fgAdressen, 0)
        CType(Me.C1fgAdressen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
