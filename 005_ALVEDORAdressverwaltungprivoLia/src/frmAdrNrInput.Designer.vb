<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdrNrInput
    Inherits Basics.Controls.bnNETForm.clsBnNETForm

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

    Friend WithEvents txtAdrNrA As System.Windows.Forms.TextBox
    Friend WithEvents lblAdrNrGes As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnCancel As Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents cboBemerkung As System.Windows.Forms.ComboBox
    Friend WithEvents lblBemerkung As System.Windows.Forms.Label
    Friend WithEvents btnOk As Basics.Controls.bnNETButton.clsBnNETButton

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdrNrInput))
        Me.btnCancel = New Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnOk = New Basics.Controls.bnNETButton.clsBnNETButton()
        Me.txtAdrNrA = New System.Windows.Forms.TextBox()
        Me.lblAdrNrGes = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.cboBemerkung = New System.Windows.Forms.ComboBox()
        Me.lblBemerkung = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 233)
        Me.lblStatus.Size = New System.Drawing.Size(408, 22)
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
        Me.btnCancel.bnInfoText = "Auswahl abbrechen"
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.ohnePosition
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnCancel
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(288, 43)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Abbrechen"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.bnAnzahl = Nothing
        Me.btnOk.bnImage = CType(resources.GetObject("btnOk.bnImage"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDisabled = CType(resources.GetObject("btnOk.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDown = CType(resources.GetObject("btnOk.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOk.bnInfoObject = Me.lblStatus
        Me.btnOk.bnInfoText = "Auswahl übernehmen"
        Me.btnOk.bnLizenzVorhanden = True
        Me.btnOk.bnLogikVorhanden = True
        Me.btnOk.bnParentButton = Me.btnCancel
        Me.btnOk.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oberen_verankern
        Me.btnOk.bnRechtVorhanden = True
        Me.btnOk.bnStandardButton = CType(31, Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton)
        Me.btnOk.CausesValidation = False
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.IsDefault = False
        Me.btnOk.Location = New System.Drawing.Point(288, 13)
        Me.btnOk.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(113, 29)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "&OK"
        '
        'txtAdrNrA
        '
        Me.txtAdrNrA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAdrNrA.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.txtAdrNrA.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdrNrA.Location = New System.Drawing.Point(93, 40)
        Me.txtAdrNrA.MaxLength = 20
        Me.txtAdrNrA.Name = "txtAdrNrA"
        Me.txtAdrNrA.Size = New System.Drawing.Size(181, 20)
        Me.txtAdrNrA.TabIndex = 1
        '
        'lblAdrNrGes
        '
        Me.lblAdrNrGes.Location = New System.Drawing.Point(7, 41)
        Me.lblAdrNrGes.Name = "lblAdrNrGes"
        Me.lblAdrNrGes.Size = New System.Drawing.Size(79, 17)
        Me.lblAdrNrGes.TabIndex = 0
        Me.lblAdrNrGes.Text = "Adr-Kürzel"
        Me.lblAdrNrGes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInfo
        '
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(8, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(240, 24)
        Me.lblInfo.TabIndex = 8
        Me.lblInfo.Text = "Bitte geben Sie ein Adresskürzel ein:"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboBemerkung
        '
        Me.cboBemerkung.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBemerkung.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBemerkung.FormattingEnabled = True
        Me.cboBemerkung.Location = New System.Drawing.Point(93, 68)
        Me.cboBemerkung.Name = "cboBemerkung"
        Me.cboBemerkung.Size = New System.Drawing.Size(181, 21)
        Me.cboBemerkung.TabIndex = 3
        '
        'lblBemerkung
        '
        Me.lblBemerkung.Location = New System.Drawing.Point(10, 66)
        Me.lblBemerkung.Name = "lblBemerkung"
        Me.lblBemerkung.Size = New System.Drawing.Size(76, 23)
        Me.lblBemerkung.TabIndex = 2
        Me.lblBemerkung.Text = "Bemerkung"
        Me.lblBemerkung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmAdrNrInput
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(408, 97)
        Me.Controls.Add(Me.cboBemerkung)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.txtAdrNrA)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblAdrNrGes)
        Me.Controls.Add(Me.lblBemerkung)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdrNrInput"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Adressen verknüpfen"
        Me.Controls.SetChildIndex(Me.lblBemerkung, 0)
        Me.Controls.SetChildIndex(Me.lblAdrNrGes, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnOk, 0)
        Me.Controls.SetChildIndex(Me.txtAdrNrA, 0)
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.Controls.SetChildIndex(Me.cboBemerkung, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
