<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerminverschieben
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTerminverschieben))
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.lblInterneBemerkung = New System.Windows.Forms.Label()
        Me.txtInterneBemerkung = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DateTimePickerAbw = New System.Windows.Forms.DateTimePicker()
        Me.chkZeitpunkt = New System.Windows.Forms.CheckBox()
        Me.rdbSMS = New System.Windows.Forms.CheckBox()
        Me.bnnetschliessen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.bnnetspeichern = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DateTimePickerEnd = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePickerStart = New System.Windows.Forms.DateTimePicker()
        Me.rdbEMail = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 452)
        Me.lblStatus.Size = New System.Drawing.Size(678, 22)
        '
        'label4
        '
        Me.label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.Location = New System.Drawing.Point(14, 60)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(64, 17)
        Me.label4.TabIndex = 51
        Me.label4.Text = "End Zeit"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label3
        '
        Me.label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.Location = New System.Drawing.Point(14, 36)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(64, 17)
        Me.label3.TabIndex = 50
        Me.label3.Text = "Start Zeit"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInterneBemerkung
        '
        Me.lblInterneBemerkung.Location = New System.Drawing.Point(4, 56)
        Me.lblInterneBemerkung.Name = "lblInterneBemerkung"
        Me.lblInterneBemerkung.Size = New System.Drawing.Size(236, 23)
        Me.lblInterneBemerkung.TabIndex = 54
        Me.lblInterneBemerkung.Text = "Bemerkung"
        Me.lblInterneBemerkung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInterneBemerkung
        '
        Me.txtInterneBemerkung.Location = New System.Drawing.Point(5, 81)
        Me.txtInterneBemerkung.MaxLength = 255
        Me.txtInterneBemerkung.Multiline = True
        Me.txtInterneBemerkung.Name = "txtInterneBemerkung"
        Me.txtInterneBemerkung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInterneBemerkung.Size = New System.Drawing.Size(488, 79)
        Me.txtInterneBemerkung.TabIndex = 53
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbEMail)
        Me.GroupBox1.Controls.Add(Me.DateTimePickerAbw)
        Me.GroupBox1.Controls.Add(Me.chkZeitpunkt)
        Me.GroupBox1.Controls.Add(Me.rdbSMS)
        Me.GroupBox1.Controls.Add(Me.txtInterneBemerkung)
        Me.GroupBox1.Controls.Add(Me.lblInterneBemerkung)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 123)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(509, 182)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optionale Benachrichtigung"
        '
        'DateTimePickerAbw
        '
        Me.DateTimePickerAbw.CustomFormat = "dd.MM.yyyy HH:mm:ss"
        Me.DateTimePickerAbw.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerAbw.Location = New System.Drawing.Point(251, 43)
        Me.DateTimePickerAbw.Name = "DateTimePickerAbw"
        Me.DateTimePickerAbw.Size = New System.Drawing.Size(148, 20)
        Me.DateTimePickerAbw.TabIndex = 55
        '
        'chkZeitpunkt
        '
        Me.chkZeitpunkt.AutoSize = True
        Me.chkZeitpunkt.Location = New System.Drawing.Point(251, 22)
        Me.chkZeitpunkt.Name = "chkZeitpunkt"
        Me.chkZeitpunkt.Size = New System.Drawing.Size(122, 19)
        Me.chkZeitpunkt.TabIndex = 6
        Me.chkZeitpunkt.Text = "Abw. Versandzeit:"
        Me.chkZeitpunkt.UseVisualStyleBackColor = True
        Me.chkZeitpunkt.Visible = False
        '
        'rdbSMS
        '
        Me.rdbSMS.Location = New System.Drawing.Point(7, 18)
        Me.rdbSMS.Name = "rdbSMS"
        Me.rdbSMS.Size = New System.Drawing.Size(171, 24)
        Me.rdbSMS.TabIndex = 2
        Me.rdbSMS.Text = "SMS-Versand"
        Me.rdbSMS.UseVisualStyleBackColor = True
        '
        'bnnetschliessen
        '
        Me.bnnetschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnnetschliessen.BackColor = System.Drawing.SystemColors.Control
        Me.bnnetschliessen.bnAnzahl = Nothing
        Me.bnnetschliessen.bnImage = CType(resources.GetObject("bnnetschliessen.bnImage"), System.Drawing.Bitmap)
        Me.bnnetschliessen.bnImageDisabled = CType(resources.GetObject("bnnetschliessen.bnImageDisabled"), System.Drawing.Bitmap)
        Me.bnnetschliessen.bnImageDown = CType(resources.GetObject("bnnetschliessen.bnImageDown"), System.Drawing.Bitmap)
        Me.bnnetschliessen.bnInfoObject = Nothing
        Me.bnnetschliessen.bnInfoText = Nothing
        Me.bnnetschliessen.bnLizenzVorhanden = True
        Me.bnnetschliessen.bnLogikVorhanden = True
        Me.bnnetschliessen.bnParentButton = Nothing
        Me.bnnetschliessen.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.LinksOben
        Me.bnnetschliessen.bnRechtVorhanden = True
        Me.bnnetschliessen.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.SchliessenKreuz
        Me.bnnetschliessen.CausesValidation = False
        Me.bnnetschliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnnetschliessen.IsDefault = False
        Me.bnnetschliessen.Location = New System.Drawing.Point(560, 275)
        Me.bnnetschliessen.MaximumSize = New System.Drawing.Size(113, 29)
        Me.bnnetschliessen.MinimumSize = New System.Drawing.Size(113, 29)
        Me.bnnetschliessen.Name = "bnnetschliessen"
        Me.bnnetschliessen.Size = New System.Drawing.Size(113, 29)
        Me.bnnetschliessen.TabIndex = 55
        Me.bnnetschliessen.Text = "Schließen"
        '
        'bnnetspeichern
        '
        Me.bnnetspeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnnetspeichern.BackColor = System.Drawing.SystemColors.Control
        Me.bnnetspeichern.bnAnzahl = Nothing
        Me.bnnetspeichern.bnImage = CType(resources.GetObject("bnnetspeichern.bnImage"), System.Drawing.Bitmap)
        Me.bnnetspeichern.bnImageDisabled = CType(resources.GetObject("bnnetspeichern.bnImageDisabled"), System.Drawing.Bitmap)
        Me.bnnetspeichern.bnImageDown = CType(resources.GetObject("bnnetspeichern.bnImageDown"), System.Drawing.Bitmap)
        Me.bnnetspeichern.bnInfoObject = Nothing
        Me.bnnetspeichern.bnInfoText = Nothing
        Me.bnnetspeichern.bnLizenzVorhanden = True
        Me.bnnetspeichern.bnLogikVorhanden = True
        Me.bnnetspeichern.bnParentButton = Me.bnnetschliessen
        Me.bnnetspeichern.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.RechtsUnten
        Me.bnnetspeichern.bnRechtVorhanden = True
        Me.bnnetspeichern.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Speichern
        Me.bnnetspeichern.CausesValidation = False
        Me.bnnetspeichern.DialogResult = System.Windows.Forms.DialogResult.None
        Me.bnnetspeichern.IsDefault = False
        Me.bnnetspeichern.Location = New System.Drawing.Point(560, 192)
        Me.bnnetspeichern.MaximumSize = New System.Drawing.Size(113, 29)
        Me.bnnetspeichern.MinimumSize = New System.Drawing.Size(113, 29)
        Me.bnnetspeichern.Name = "bnnetspeichern"
        Me.bnnetspeichern.Size = New System.Drawing.Size(113, 29)
        Me.bnnetspeichern.TabIndex = 57
        Me.bnnetspeichern.Text = "Speichern"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DateTimePickerEnd)
        Me.GroupBox2.Controls.Add(Me.DateTimePickerStart)
        Me.GroupBox2.Controls.Add(Me.label3)
        Me.GroupBox2.Controls.Add(Me.label4)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(509, 105)
        Me.GroupBox2.TabIndex = 58
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Neuer Termin"
        '
        'DateTimePickerEnd
        '
        Me.DateTimePickerEnd.CustomFormat = "dd.MM.yyyy HH:mm:ss"
        Me.DateTimePickerEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerEnd.Location = New System.Drawing.Point(95, 56)
        Me.DateTimePickerEnd.Name = "DateTimePickerEnd"
        Me.DateTimePickerEnd.Size = New System.Drawing.Size(148, 20)
        Me.DateTimePickerEnd.TabIndex = 53
        '
        'DateTimePickerStart
        '
        Me.DateTimePickerStart.CustomFormat = "dd.MM.yyyy HH:mm:ss"
        Me.DateTimePickerStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerStart.Location = New System.Drawing.Point(95, 33)
        Me.DateTimePickerStart.Name = "DateTimePickerStart"
        Me.DateTimePickerStart.Size = New System.Drawing.Size(148, 20)
        Me.DateTimePickerStart.TabIndex = 52
        '
        'rdbEMail
        '
        Me.rdbEMail.Location = New System.Drawing.Point(7, 39)
        Me.rdbEMail.Name = "rdbEMail"
        Me.rdbEMail.Size = New System.Drawing.Size(171, 24)
        Me.rdbEMail.TabIndex = 56
        Me.rdbEMail.Text = "E-Mail-Versand"
        Me.rdbEMail.UseVisualStyleBackColor = True
        '
        'frmTerminverschieben
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bnnetschliessen
        Me.ClientSize = New System.Drawing.Size(678, 310)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.bnnetspeichern)
        Me.Controls.Add(Me.bnnetschliessen)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(694, 350)
        Me.Name = "frmTerminverschieben"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Termin verschieben"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.bnnetschliessen, 0)
        Me.Controls.SetChildIndex(Me.bnnetspeichern, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents lblInterneBemerkung As System.Windows.Forms.Label
    Friend WithEvents txtInterneBemerkung As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkZeitpunkt As System.Windows.Forms.CheckBox
    Friend WithEvents rdbSMS As System.Windows.Forms.CheckBox
    Friend WithEvents bnnetschliessen As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents bnnetspeichern As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePickerAbw As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePickerEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePickerStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents rdbEMail As System.Windows.Forms.CheckBox
End Class
