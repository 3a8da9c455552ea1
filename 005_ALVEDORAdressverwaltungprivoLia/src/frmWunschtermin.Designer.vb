<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWunschtermin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWunschtermin))
        Me.grbwoechentlich = New System.Windows.Forms.GroupBox()
        Me.chkGueltigkeit = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.dBis = New C1.Win.Calendar.C1DateEdit()
        Me.dVon = New C1.Win.Calendar.C1DateEdit()
        Me.lblKWBis = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.lblKWVon = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.rdbGanztagsSo = New System.Windows.Forms.RadioButton()
        Me.rdbNachmittagsSo = New System.Windows.Forms.RadioButton()
        Me.rdbVormittagsSo = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.rdbGanztagsSa = New System.Windows.Forms.RadioButton()
        Me.rdbNachmittagsSa = New System.Windows.Forms.RadioButton()
        Me.rdbVormittagsSa = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rdbGanztagsF = New System.Windows.Forms.RadioButton()
        Me.rdbNachmittagsF = New System.Windows.Forms.RadioButton()
        Me.rdbVormittagsF = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdbGanztagsDo = New System.Windows.Forms.RadioButton()
        Me.rdbNachmittagsDo = New System.Windows.Forms.RadioButton()
        Me.rdbVormittagsDo = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdbGanztagsMi = New System.Windows.Forms.RadioButton()
        Me.rdbNachmittagsMi = New System.Windows.Forms.RadioButton()
        Me.rdbVormittagsMi = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdbGanztagsD = New System.Windows.Forms.RadioButton()
        Me.rdbNachmittagsD = New System.Windows.Forms.RadioButton()
        Me.rdbVormittagsD = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbGanztagsM = New System.Windows.Forms.RadioButton()
        Me.rdbNachmittagsM = New System.Windows.Forms.RadioButton()
        Me.rdbVormittagsM = New System.Windows.Forms.RadioButton()
        Me.chkMonday = New System.Windows.Forms.CheckBox()
        Me.chkTuesday = New System.Windows.Forms.CheckBox()
        Me.chkWednesday = New System.Windows.Forms.CheckBox()
        Me.chkSunday = New System.Windows.Forms.CheckBox()
        Me.chkThursday = New System.Windows.Forms.CheckBox()
        Me.chkSaturday = New System.Windows.Forms.CheckBox()
        Me.chkFriday = New System.Windows.Forms.CheckBox()
        Me.bnnetspeichern = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.bnnetschließen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.lblAdrNrGes = New System.Windows.Forms.Label()
        Me.grbwoechentlich.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.dBis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dVon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(411, 326)
        '
        'grbwoechentlich
        '
        Me.grbwoechentlich.Controls.Add(Me.chkGueltigkeit)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox8)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox7)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox6)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox5)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox4)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox3)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox2)
        Me.grbwoechentlich.Controls.Add(Me.GroupBox1)
        Me.grbwoechentlich.Controls.Add(Me.chkMonday)
        Me.grbwoechentlich.Controls.Add(Me.chkTuesday)
        Me.grbwoechentlich.Controls.Add(Me.chkWednesday)
        Me.grbwoechentlich.Controls.Add(Me.chkSunday)
        Me.grbwoechentlich.Controls.Add(Me.chkThursday)
        Me.grbwoechentlich.Controls.Add(Me.chkSaturday)
        Me.grbwoechentlich.Controls.Add(Me.chkFriday)
        Me.grbwoechentlich.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grbwoechentlich.Location = New System.Drawing.Point(3, 25)
        Me.grbwoechentlich.Name = "grbwoechentlich"
        Me.grbwoechentlich.Size = New System.Drawing.Size(973, 157)
        Me.grbwoechentlich.TabIndex = 17
        Me.grbwoechentlich.TabStop = False
        '
        'chkGueltigkeit
        '
        Me.chkGueltigkeit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGueltigkeit.Location = New System.Drawing.Point(737, 37)
        Me.chkGueltigkeit.Name = "chkGueltigkeit"
        Me.chkGueltigkeit.Size = New System.Drawing.Size(147, 16)
        Me.chkGueltigkeit.TabIndex = 14
        Me.chkGueltigkeit.Text = "zeitliche Begrenzung"
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.GroupBox8.Controls.Add(Me.dBis)
        Me.GroupBox8.Controls.Add(Me.dVon)
        Me.GroupBox8.Controls.Add(Me.lblKWBis)
        Me.GroupBox8.Controls.Add(Me.label1)
        Me.GroupBox8.Controls.Add(Me.lblKWVon)
        Me.GroupBox8.Controls.Add(Me.Label3)
        Me.GroupBox8.Location = New System.Drawing.Point(737, 52)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(226, 99)
        Me.GroupBox8.TabIndex = 13
        Me.GroupBox8.TabStop = False
        '
        'dBis
        '
        Me.dBis.AllowSpinLoop = False
        Me.dBis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dBis.Calendar.BackColor = System.Drawing.SystemColors.Window
        Me.dBis.Calendar.ClearText = "&Löschen"
        Me.dBis.Calendar.DayNameLength = 1
        Me.dBis.Calendar.ShowClearButton = False
        Me.dBis.Calendar.ShowWeekNumbers = True
        Me.dBis.Calendar.TodayText = "&Heute"
        Me.dBis.CustomFormat = "dd/MM/yy"
        Me.dBis.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.dBis.ImagePadding = New System.Windows.Forms.Padding(0)
        Me.dBis.Location = New System.Drawing.Point(53, 55)
        Me.dBis.Name = "dBis"
        Me.dBis.Size = New System.Drawing.Size(98, 18)
        Me.dBis.TabIndex = 29
        Me.dBis.Tag = Nothing
        Me.dBis.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.dBis.TrimStart = True
        Me.dBis.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'dVon
        '
        Me.dVon.AllowSpinLoop = False
        Me.dVon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dVon.Calendar.BackColor = System.Drawing.SystemColors.Window
        Me.dVon.Calendar.ClearText = "&Löschen"
        Me.dVon.Calendar.DayNameLength = 1
        Me.dVon.Calendar.ShowClearButton = False
        Me.dVon.Calendar.ShowWeekNumbers = True
        Me.dVon.Calendar.TodayText = "&Heute"
        Me.dVon.CustomFormat = "dd/MM/yy"
        Me.dVon.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.dVon.ImagePadding = New System.Windows.Forms.Padding(0)
        Me.dVon.Location = New System.Drawing.Point(53, 31)
        Me.dVon.Name = "dVon"
        Me.dVon.Size = New System.Drawing.Size(98, 18)
        Me.dVon.TabIndex = 28
        Me.dVon.Tag = Nothing
        Me.dVon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.dVon.TrimStart = True
        Me.dVon.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblKWBis
        '
        Me.lblKWBis.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblKWBis.Location = New System.Drawing.Point(157, 54)
        Me.lblKWBis.Name = "lblKWBis"
        Me.lblKWBis.Size = New System.Drawing.Size(61, 19)
        Me.lblKWBis.TabIndex = 26
        Me.lblKWBis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label1
        '
        Me.label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.label1.Location = New System.Drawing.Point(8, 31)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(39, 16)
        Me.label1.TabIndex = 21
        Me.label1.Text = "Von"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKWVon
        '
        Me.lblKWVon.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblKWVon.Location = New System.Drawing.Point(157, 30)
        Me.lblKWVon.Name = "lblKWVon"
        Me.lblKWVon.Size = New System.Drawing.Size(61, 19)
        Me.lblKWVon.TabIndex = 23
        Me.lblKWVon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label3.Location = New System.Drawing.Point(11, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Bis"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.rdbGanztagsSo)
        Me.GroupBox7.Controls.Add(Me.rdbNachmittagsSo)
        Me.GroupBox7.Controls.Add(Me.rdbVormittagsSo)
        Me.GroupBox7.Location = New System.Drawing.Point(633, 52)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(102, 99)
        Me.GroupBox7.TabIndex = 12
        Me.GroupBox7.TabStop = False
        '
        'rdbGanztagsSo
        '
        Me.rdbGanztagsSo.AutoSize = True
        Me.rdbGanztagsSo.Location = New System.Drawing.Point(4, 64)
        Me.rdbGanztagsSo.Name = "rdbGanztagsSo"
        Me.rdbGanztagsSo.Size = New System.Drawing.Size(77, 19)
        Me.rdbGanztagsSo.TabIndex = 7
        Me.rdbGanztagsSo.Text = "Ganztags"
        Me.rdbGanztagsSo.UseVisualStyleBackColor = True
        '
        'rdbNachmittagsSo
        '
        Me.rdbNachmittagsSo.AutoSize = True
        Me.rdbNachmittagsSo.Location = New System.Drawing.Point(4, 41)
        Me.rdbNachmittagsSo.Name = "rdbNachmittagsSo"
        Me.rdbNachmittagsSo.Size = New System.Drawing.Size(94, 19)
        Me.rdbNachmittagsSo.TabIndex = 6
        Me.rdbNachmittagsSo.Text = "Nachmittags"
        Me.rdbNachmittagsSo.UseVisualStyleBackColor = True
        '
        'rdbVormittagsSo
        '
        Me.rdbVormittagsSo.AutoSize = True
        Me.rdbVormittagsSo.Checked = True
        Me.rdbVormittagsSo.Location = New System.Drawing.Point(4, 19)
        Me.rdbVormittagsSo.Name = "rdbVormittagsSo"
        Me.rdbVormittagsSo.Size = New System.Drawing.Size(83, 19)
        Me.rdbVormittagsSo.TabIndex = 5
        Me.rdbVormittagsSo.TabStop = True
        Me.rdbVormittagsSo.Text = "Vormittags"
        Me.rdbVormittagsSo.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.rdbGanztagsSa)
        Me.GroupBox6.Controls.Add(Me.rdbNachmittagsSa)
        Me.GroupBox6.Controls.Add(Me.rdbVormittagsSa)
        Me.GroupBox6.Location = New System.Drawing.Point(529, 52)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(102, 99)
        Me.GroupBox6.TabIndex = 8
        Me.GroupBox6.TabStop = False
        '
        'rdbGanztagsSa
        '
        Me.rdbGanztagsSa.AutoSize = True
        Me.rdbGanztagsSa.Location = New System.Drawing.Point(4, 64)
        Me.rdbGanztagsSa.Name = "rdbGanztagsSa"
        Me.rdbGanztagsSa.Size = New System.Drawing.Size(77, 19)
        Me.rdbGanztagsSa.TabIndex = 7
        Me.rdbGanztagsSa.Text = "Ganztags"
        Me.rdbGanztagsSa.UseVisualStyleBackColor = True
        '
        'rdbNachmittagsSa
        '
        Me.rdbNachmittagsSa.AutoSize = True
        Me.rdbNachmittagsSa.Location = New System.Drawing.Point(4, 41)
        Me.rdbNachmittagsSa.Name = "rdbNachmittagsSa"
        Me.rdbNachmittagsSa.Size = New System.Drawing.Size(94, 19)
        Me.rdbNachmittagsSa.TabIndex = 6
        Me.rdbNachmittagsSa.Text = "Nachmittags"
        Me.rdbNachmittagsSa.UseVisualStyleBackColor = True
        '
        'rdbVormittagsSa
        '
        Me.rdbVormittagsSa.AutoSize = True
        Me.rdbVormittagsSa.Checked = True
        Me.rdbVormittagsSa.Location = New System.Drawing.Point(4, 19)
        Me.rdbVormittagsSa.Name = "rdbVormittagsSa"
        Me.rdbVormittagsSa.Size = New System.Drawing.Size(83, 19)
        Me.rdbVormittagsSa.TabIndex = 5
        Me.rdbVormittagsSa.TabStop = True
        Me.rdbVormittagsSa.Text = "Vormittags"
        Me.rdbVormittagsSa.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rdbGanztagsF)
        Me.GroupBox5.Controls.Add(Me.rdbNachmittagsF)
        Me.GroupBox5.Controls.Add(Me.rdbVormittagsF)
        Me.GroupBox5.Location = New System.Drawing.Point(425, 52)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(102, 99)
        Me.GroupBox5.TabIndex = 11
        Me.GroupBox5.TabStop = False
        '
        'rdbGanztagsF
        '
        Me.rdbGanztagsF.AutoSize = True
        Me.rdbGanztagsF.Location = New System.Drawing.Point(4, 64)
        Me.rdbGanztagsF.Name = "rdbGanztagsF"
        Me.rdbGanztagsF.Size = New System.Drawing.Size(77, 19)
        Me.rdbGanztagsF.TabIndex = 7
        Me.rdbGanztagsF.Text = "Ganztags"
        Me.rdbGanztagsF.UseVisualStyleBackColor = True
        '
        'rdbNachmittagsF
        '
        Me.rdbNachmittagsF.AutoSize = True
        Me.rdbNachmittagsF.Location = New System.Drawing.Point(4, 41)
        Me.rdbNachmittagsF.Name = "rdbNachmittagsF"
        Me.rdbNachmittagsF.Size = New System.Drawing.Size(94, 19)
        Me.rdbNachmittagsF.TabIndex = 6
        Me.rdbNachmittagsF.Text = "Nachmittags"
        Me.rdbNachmittagsF.UseVisualStyleBackColor = True
        '
        'rdbVormittagsF
        '
        Me.rdbVormittagsF.AutoSize = True
        Me.rdbVormittagsF.Checked = True
        Me.rdbVormittagsF.Location = New System.Drawing.Point(4, 19)
        Me.rdbVormittagsF.Name = "rdbVormittagsF"
        Me.rdbVormittagsF.Size = New System.Drawing.Size(83, 19)
        Me.rdbVormittagsF.TabIndex = 5
        Me.rdbVormittagsF.TabStop = True
        Me.rdbVormittagsF.Text = "Vormittags"
        Me.rdbVormittagsF.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdbGanztagsDo)
        Me.GroupBox4.Controls.Add(Me.rdbNachmittagsDo)
        Me.GroupBox4.Controls.Add(Me.rdbVormittagsDo)
        Me.GroupBox4.Location = New System.Drawing.Point(321, 52)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(102, 99)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        '
        'rdbGanztagsDo
        '
        Me.rdbGanztagsDo.AutoSize = True
        Me.rdbGanztagsDo.Location = New System.Drawing.Point(4, 64)
        Me.rdbGanztagsDo.Name = "rdbGanztagsDo"
        Me.rdbGanztagsDo.Size = New System.Drawing.Size(77, 19)
        Me.rdbGanztagsDo.TabIndex = 7
        Me.rdbGanztagsDo.Text = "Ganztags"
        Me.rdbGanztagsDo.UseVisualStyleBackColor = True
        '
        'rdbNachmittagsDo
        '
        Me.rdbNachmittagsDo.AutoSize = True
        Me.rdbNachmittagsDo.Location = New System.Drawing.Point(4, 41)
        Me.rdbNachmittagsDo.Name = "rdbNachmittagsDo"
        Me.rdbNachmittagsDo.Size = New System.Drawing.Size(94, 19)
        Me.rdbNachmittagsDo.TabIndex = 6
        Me.rdbNachmittagsDo.Text = "Nachmittags"
        Me.rdbNachmittagsDo.UseVisualStyleBackColor = True
        '
        'rdbVormittagsDo
        '
        Me.rdbVormittagsDo.AutoSize = True
        Me.rdbVormittagsDo.Checked = True
        Me.rdbVormittagsDo.Location = New System.Drawing.Point(4, 19)
        Me.rdbVormittagsDo.Name = "rdbVormittagsDo"
        Me.rdbVormittagsDo.Size = New System.Drawing.Size(83, 19)
        Me.rdbVormittagsDo.TabIndex = 5
        Me.rdbVormittagsDo.TabStop = True
        Me.rdbVormittagsDo.Text = "Vormittags"
        Me.rdbVormittagsDo.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdbGanztagsMi)
        Me.GroupBox3.Controls.Add(Me.rdbNachmittagsMi)
        Me.GroupBox3.Controls.Add(Me.rdbVormittagsMi)
        Me.GroupBox3.Location = New System.Drawing.Point(217, 52)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(102, 99)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        '
        'rdbGanztagsMi
        '
        Me.rdbGanztagsMi.AutoSize = True
        Me.rdbGanztagsMi.Location = New System.Drawing.Point(4, 64)
        Me.rdbGanztagsMi.Name = "rdbGanztagsMi"
        Me.rdbGanztagsMi.Size = New System.Drawing.Size(77, 19)
        Me.rdbGanztagsMi.TabIndex = 7
        Me.rdbGanztagsMi.Text = "Ganztags"
        Me.rdbGanztagsMi.UseVisualStyleBackColor = True
        '
        'rdbNachmittagsMi
        '
        Me.rdbNachmittagsMi.AutoSize = True
        Me.rdbNachmittagsMi.Location = New System.Drawing.Point(4, 41)
        Me.rdbNachmittagsMi.Name = "rdbNachmittagsMi"
        Me.rdbNachmittagsMi.Size = New System.Drawing.Size(94, 19)
        Me.rdbNachmittagsMi.TabIndex = 6
        Me.rdbNachmittagsMi.Text = "Nachmittags"
        Me.rdbNachmittagsMi.UseVisualStyleBackColor = True
        '
        'rdbVormittagsMi
        '
        Me.rdbVormittagsMi.AutoSize = True
        Me.rdbVormittagsMi.Checked = True
        Me.rdbVormittagsMi.Location = New System.Drawing.Point(4, 19)
        Me.rdbVormittagsMi.Name = "rdbVormittagsMi"
        Me.rdbVormittagsMi.Size = New System.Drawing.Size(83, 19)
        Me.rdbVormittagsMi.TabIndex = 5
        Me.rdbVormittagsMi.TabStop = True
        Me.rdbVormittagsMi.Text = "Vormittags"
        Me.rdbVormittagsMi.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbGanztagsD)
        Me.GroupBox2.Controls.Add(Me.rdbNachmittagsD)
        Me.GroupBox2.Controls.Add(Me.rdbVormittagsD)
        Me.GroupBox2.Location = New System.Drawing.Point(113, 52)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(102, 99)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        '
        'rdbGanztagsD
        '
        Me.rdbGanztagsD.AutoSize = True
        Me.rdbGanztagsD.Location = New System.Drawing.Point(4, 64)
        Me.rdbGanztagsD.Name = "rdbGanztagsD"
        Me.rdbGanztagsD.Size = New System.Drawing.Size(77, 19)
        Me.rdbGanztagsD.TabIndex = 7
        Me.rdbGanztagsD.Text = "Ganztags"
        Me.rdbGanztagsD.UseVisualStyleBackColor = True
        '
        'rdbNachmittagsD
        '
        Me.rdbNachmittagsD.AutoSize = True
        Me.rdbNachmittagsD.Location = New System.Drawing.Point(4, 41)
        Me.rdbNachmittagsD.Name = "rdbNachmittagsD"
        Me.rdbNachmittagsD.Size = New System.Drawing.Size(94, 19)
        Me.rdbNachmittagsD.TabIndex = 6
        Me.rdbNachmittagsD.Text = "Nachmittags"
        Me.rdbNachmittagsD.UseVisualStyleBackColor = True
        '
        'rdbVormittagsD
        '
        Me.rdbVormittagsD.AutoSize = True
        Me.rdbVormittagsD.Checked = True
        Me.rdbVormittagsD.Location = New System.Drawing.Point(4, 19)
        Me.rdbVormittagsD.Name = "rdbVormittagsD"
        Me.rdbVormittagsD.Size = New System.Drawing.Size(83, 19)
        Me.rdbVormittagsD.TabIndex = 5
        Me.rdbVormittagsD.TabStop = True
        Me.rdbVormittagsD.Text = "Vormittags"
        Me.rdbVormittagsD.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbGanztagsM)
        Me.GroupBox1.Controls.Add(Me.rdbNachmittagsM)
        Me.GroupBox1.Controls.Add(Me.rdbVormittagsM)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(102, 99)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'rdbGanztagsM
        '
        Me.rdbGanztagsM.AutoSize = True
        Me.rdbGanztagsM.Location = New System.Drawing.Point(4, 64)
        Me.rdbGanztagsM.Name = "rdbGanztagsM"
        Me.rdbGanztagsM.Size = New System.Drawing.Size(77, 19)
        Me.rdbGanztagsM.TabIndex = 7
        Me.rdbGanztagsM.Text = "Ganztags"
        Me.rdbGanztagsM.UseVisualStyleBackColor = True
        '
        'rdbNachmittagsM
        '
        Me.rdbNachmittagsM.AutoSize = True
        Me.rdbNachmittagsM.Location = New System.Drawing.Point(4, 41)
        Me.rdbNachmittagsM.Name = "rdbNachmittagsM"
        Me.rdbNachmittagsM.Size = New System.Drawing.Size(94, 19)
        Me.rdbNachmittagsM.TabIndex = 6
        Me.rdbNachmittagsM.Text = "Nachmittags"
        Me.rdbNachmittagsM.UseVisualStyleBackColor = True
        '
        'rdbVormittagsM
        '
        Me.rdbVormittagsM.AutoSize = True
        Me.rdbVormittagsM.Checked = True
        Me.rdbVormittagsM.Location = New System.Drawing.Point(4, 19)
        Me.rdbVormittagsM.Name = "rdbVormittagsM"
        Me.rdbVormittagsM.Size = New System.Drawing.Size(83, 19)
        Me.rdbVormittagsM.TabIndex = 5
        Me.rdbVormittagsM.TabStop = True
        Me.rdbVormittagsM.Text = "Vormittags"
        Me.rdbVormittagsM.UseVisualStyleBackColor = True
        '
        'chkMonday
        '
        Me.chkMonday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMonday.Location = New System.Drawing.Point(9, 37)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(80, 16)
        Me.chkMonday.TabIndex = 3
        Me.chkMonday.Text = "Montag"
        '
        'chkTuesday
        '
        Me.chkTuesday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTuesday.Location = New System.Drawing.Point(113, 37)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(80, 16)
        Me.chkTuesday.TabIndex = 3
        Me.chkTuesday.Text = "Dienstag"
        '
        'chkWednesday
        '
        Me.chkWednesday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWednesday.Location = New System.Drawing.Point(217, 37)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(80, 16)
        Me.chkWednesday.TabIndex = 3
        Me.chkWednesday.Text = "Mitwoch"
        '
        'chkSunday
        '
        Me.chkSunday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSunday.Location = New System.Drawing.Point(633, 37)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(80, 16)
        Me.chkSunday.TabIndex = 3
        Me.chkSunday.Text = "Sonntag"
        '
        'chkThursday
        '
        Me.chkThursday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkThursday.Location = New System.Drawing.Point(321, 37)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(80, 16)
        Me.chkThursday.TabIndex = 3
        Me.chkThursday.Text = "Donnerstag"
        '
        'chkSaturday
        '
        Me.chkSaturday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSaturday.Location = New System.Drawing.Point(529, 37)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(80, 16)
        Me.chkSaturday.TabIndex = 3
        Me.chkSaturday.Text = "Samstag"
        '
        'chkFriday
        '
        Me.chkFriday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFriday.Location = New System.Drawing.Point(425, 37)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(80, 16)
        Me.chkFriday.TabIndex = 3
        Me.chkFriday.Text = "Freitag"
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
        Me.bnnetspeichern.bnParentButton = Me.bnnetschließen
        Me.bnnetspeichern.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Button_unterhalb_vom_ParentButton
        Me.bnnetspeichern.bnRechtVorhanden = True
        Me.bnnetspeichern.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnSPEICHERN_DETAIL
        Me.bnnetspeichern.CausesValidation = False
        Me.bnnetspeichern.DialogResult = System.Windows.Forms.DialogResult.None
        Me.bnnetspeichern.IsDefault = False
        Me.bnnetspeichern.Location = New System.Drawing.Point(989, 86)
        Me.bnnetspeichern.MaximumSize = New System.Drawing.Size(113, 29)
        Me.bnnetspeichern.MinimumSize = New System.Drawing.Size(113, 29)
        Me.bnnetspeichern.Name = "bnnetspeichern"
        Me.bnnetspeichern.Size = New System.Drawing.Size(113, 29)
        Me.bnnetspeichern.TabIndex = 19
        Me.bnnetspeichern.Text = "Speichern"
        '
        'bnnetschließen
        '
        Me.bnnetschließen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnnetschließen.BackColor = System.Drawing.SystemColors.Control
        Me.bnnetschließen.bnAnzahl = Nothing
        Me.bnnetschließen.bnImage = CType(resources.GetObject("bnnetschließen.bnImage"), System.Drawing.Bitmap)
        Me.bnnetschließen.bnImageDisabled = CType(resources.GetObject("bnnetschließen.bnImageDisabled"), System.Drawing.Bitmap)
        Me.bnnetschließen.bnImageDown = CType(resources.GetObject("bnnetschließen.bnImageDown"), System.Drawing.Bitmap)
        Me.bnnetschließen.bnInfoObject = Nothing
        Me.bnnetschließen.bnInfoText = Nothing
        Me.bnnetschließen.bnLizenzVorhanden = True
        Me.bnnetschließen.bnLogikVorhanden = True
        Me.bnnetschließen.bnParentButton = Nothing
        Me.bnnetschließen.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.links_bündig_unter
        Me.bnnetschließen.bnRechtVorhanden = True
        Me.bnnetschließen.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnSCHLIESSEN
        Me.bnnetschließen.CausesValidation = False
        Me.bnnetschließen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnnetschließen.IsDefault = False
        Me.bnnetschließen.Location = New System.Drawing.Point(989, 151)
        Me.bnnetschließen.MaximumSize = New System.Drawing.Size(113, 29)
        Me.bnnetschließen.MinimumSize = New System.Drawing.Size(113, 29)
        Me.bnnetschließen.Name = "bnnetschließen"
        Me.bnnetschließen.Size = New System.Drawing.Size(113, 29)
        Me.bnnetschließen.TabIndex = 18
        Me.bnnetschließen.Text = "Schließen"
        '
        'lblAdrNrGes
        '
        Me.lblAdrNrGes.Location = New System.Drawing.Point(9, 7)
        Me.lblAdrNrGes.Name = "lblAdrNrGes"
        Me.lblAdrNrGes.Size = New System.Drawing.Size(313, 23)
        Me.lblAdrNrGes.TabIndex = 20
        '
        'frmWunschtermin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.bnShowInfoPanel = True
        Me.ClientSize = New System.Drawing.Size(1107, 185)
        Me.Controls.Add(Me.lblAdrNrGes)
        Me.Controls.Add(Me.bnnetspeichern)
        Me.Controls.Add(Me.bnnetschließen)
        Me.Controls.Add(Me.grbwoechentlich)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1123, 226)
        Me.Name = "frmWunschtermin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wunschtermin"
        Me.Controls.SetChildIndex(Me.grbwoechentlich, 0)
        Me.Controls.SetChildIndex(Me.bnnetschließen, 0)
        Me.Controls.SetChildIndex(Me.bnnetspeichern, 0)
        Me.Controls.SetChildIndex(Me.lblAdrNrGes, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.grbwoechentlich.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.dBis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dVon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grbwoechentlich As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGanztagsSo As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNachmittagsSo As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVormittagsSo As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGanztagsSa As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNachmittagsSa As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVormittagsSa As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGanztagsF As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNachmittagsF As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVormittagsF As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGanztagsDo As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNachmittagsDo As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVormittagsDo As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGanztagsMi As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNachmittagsMi As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVormittagsMi As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGanztagsD As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNachmittagsD As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVormittagsD As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGanztagsM As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNachmittagsM As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVormittagsM As System.Windows.Forms.RadioButton
    Friend WithEvents chkMonday As System.Windows.Forms.CheckBox
    Friend WithEvents chkTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents chkWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSunday As System.Windows.Forms.CheckBox
    Friend WithEvents chkThursday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents chkFriday As System.Windows.Forms.CheckBox
    Friend WithEvents bnnetspeichern As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents bnnetschließen As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents lblAdrNrGes As System.Windows.Forms.Label
    Friend WithEvents chkGueltigkeit As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents lblKWBis As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents lblKWVon As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dVon As C1.Win.Calendar.C1DateEdit
    Friend WithEvents dBis As C1.Win.Calendar.C1DateEdit
End Class
