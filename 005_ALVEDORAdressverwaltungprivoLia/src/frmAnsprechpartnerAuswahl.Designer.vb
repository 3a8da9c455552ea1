<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnsprechpartnerAuswahl
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnsprechpartnerAuswahl))
        Me.C1fgAnsprechpartner = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblZuweisenAls = New System.Windows.Forms.Label()
        Me.cboZuweisenAls = New System.Windows.Forms.ComboBox()
        Me.rbPrivat = New System.Windows.Forms.RadioButton()
        Me.rbGeschäftlich = New System.Windows.Forms.RadioButton()
        Me.btnClose = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        CType(Me.C1fgAnsprechpartner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 389)
        '
        'C1fgAnsprechpartner
        '
        Me.C1fgAnsprechpartner.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1fgAnsprechpartner.AllowEditing = False
        Me.C1fgAnsprechpartner.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.C1fgAnsprechpartner.ColumnInfo = resources.GetString("C1fgAnsprechpartner.ColumnInfo")
        Me.C1fgAnsprechpartner.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgAnsprechpartner.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.C1fgAnsprechpartner.Location = New System.Drawing.Point(12, 25)
        Me.C1fgAnsprechpartner.Name = "C1fgAnsprechpartner"
        Me.C1fgAnsprechpartner.Rows.DefaultSize = 19
        Me.C1fgAnsprechpartner.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.C1fgAnsprechpartner.Size = New System.Drawing.Size(524, 191)
        Me.C1fgAnsprechpartner.TabIndex = 17
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(415, 13)
        Me.lblInfo.TabIndex = 18
        Me.lblInfo.Text = "Bitte wählen Sie einen Ansprechpartner aus, dem der Kontakt zugewiesen werden sol" & _
    "l:"
        '
        'lblZuweisenAls
        '
        Me.lblZuweisenAls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblZuweisenAls.Location = New System.Drawing.Point(12, 220)
        Me.lblZuweisenAls.Name = "lblZuweisenAls"
        Me.lblZuweisenAls.Size = New System.Drawing.Size(89, 23)
        Me.lblZuweisenAls.TabIndex = 19
        Me.lblZuweisenAls.Text = "zuweisen als"
        Me.lblZuweisenAls.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboZuweisenAls
        '
        Me.cboZuweisenAls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboZuweisenAls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZuweisenAls.FormattingEnabled = True
        Me.cboZuweisenAls.Items.AddRange(New Object() {"Telefon", "Fax", "Mail", "Internet", "Mobil", "Info"})
        Me.cboZuweisenAls.Location = New System.Drawing.Point(107, 222)
        Me.cboZuweisenAls.Name = "cboZuweisenAls"
        Me.cboZuweisenAls.Size = New System.Drawing.Size(121, 21)
        Me.cboZuweisenAls.TabIndex = 20
        '
        'rbPrivat
        '
        Me.rbPrivat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rbPrivat.AutoSize = True
        Me.rbPrivat.Location = New System.Drawing.Point(322, 223)
        Me.rbPrivat.Name = "rbPrivat"
        Me.rbPrivat.Size = New System.Drawing.Size(51, 17)
        Me.rbPrivat.TabIndex = 21
        Me.rbPrivat.TabStop = True
        Me.rbPrivat.Text = "privat"
        Me.rbPrivat.UseVisualStyleBackColor = True
        '
        'rbGeschäftlich
        '
        Me.rbGeschäftlich.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rbGeschäftlich.AutoSize = True
        Me.rbGeschäftlich.Location = New System.Drawing.Point(234, 223)
        Me.rbGeschäftlich.Name = "rbGeschäftlich"
        Me.rbGeschäftlich.Size = New System.Drawing.Size(82, 17)
        Me.rbGeschäftlich.TabIndex = 22
        Me.rbGeschäftlich.TabStop = True
        Me.rbGeschäftlich.Text = "geschäftlich"
        Me.rbGeschäftlich.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.bnAnzahl = Nothing
        Me.btnClose.bnImage = CType(resources.GetObject("btnClose.bnImage"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDisabled = CType(resources.GetObject("btnClose.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDown = CType(resources.GetObject("btnClose.bnImageDown"), System.Drawing.Bitmap)
        Me.btnClose.bnInfoObject = Me.lblStatus
        Me.btnClose.bnInfoText = "Adresse übernehmen"
        Me.btnClose.bnLizenzVorhanden = True
        Me.btnClose.bnLogikVorhanden = True
        Me.btnClose.bnParentButton = Nothing
        Me.btnClose.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Halbsetzen
        Me.btnClose.bnRechtVorhanden = True
        Me.btnClose.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnCancel
        Me.btnClose.CausesValidation = False
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.IsDefault = False
        Me.btnClose.Location = New System.Drawing.Point(549, 210)
        Me.btnClose.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 29)
        Me.btnClose.TabIndex = 23
        Me.btnClose.Text = "Abbrechen"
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
        Me.btnOk.bnInfoText = "Adresse übernehmen"
        Me.btnOk.bnLizenzVorhanden = True
        Me.btnOk.bnLogikVorhanden = True
        Me.btnOk.bnParentButton = Me.btnClose
        Me.btnOk.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Moveln
        Me.btnOk.bnRechtVorhanden = True
        Me.btnOk.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnOK
        Me.btnOk.CausesValidation = False
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.IsDefault = False
        Me.btnOk.Location = New System.Drawing.Point(549, 175)
        Me.btnOk.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(113, 29)
        Me.btnOk.TabIndex = 24
        Me.btnOk.Text = "&Übernehmen"
        '
        'frmAnsprechpartnerAuswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.bnShowInfoPanel = True
        Me.ClientSize = New System.Drawing.Size(667, 251)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.rbGeschäftlich)
        Me.Controls.Add(Me.rbPrivat)
        Me.Controls.Add(Me.cboZuweisenAls)
        Me.Controls.Add(Me.lblZuweisenAls)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.C1fgAnsprechpartner)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAnsprechpartnerAuswahl"
        Me.Text = "Ansprechpartner-Auswahl"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.C1fgAnsprechpartner, 0)
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.Controls.SetChildIndex(Me.lblZuweisenAls, 0)
        Me.Controls.SetChildIndex(Me.cboZuweisenAls, 0)
        Me.Controls.SetChildIndex(Me.rbPrivat, 0)
        Me.Controls.SetChildIndex(Me.rbGeschäftlich, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnOk, 0)
        CType(Me.C1fgAnsprechpartner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents C1fgAnsprechpartner As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblZuweisenAls As System.Windows.Forms.Label
    Friend WithEvents cboZuweisenAls As System.Windows.Forms.ComboBox
    Friend WithEvents rbPrivat As System.Windows.Forms.RadioButton
    Friend WithEvents rbGeschäftlich As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnOk As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
End Class
