<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpAdressen As System.Windows.Forms.GroupBox
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents optActiveAddress As System.Windows.Forms.RadioButton
    Friend WithEvents optList As System.Windows.Forms.RadioButton
    Friend WithEvents optFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents txtAdressFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblBis As System.Windows.Forms.Label
    Friend WithEvents txtAdressTo As System.Windows.Forms.TextBox
    Friend WithEvents optCriteria As System.Windows.Forms.RadioButton
    Friend WithEvents lblSelekt1 As System.Windows.Forms.Label
    Friend WithEvents cboSelekt1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelekt2 As System.Windows.Forms.Label
    Friend WithEvents cboSelekt2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblLand As System.Windows.Forms.Label
    Friend WithEvents txtLand As System.Windows.Forms.TextBox
    Friend WithEvents cboPLZ As System.Windows.Forms.ComboBox
    Friend WithEvents lblOrt As System.Windows.Forms.Label
    Friend WithEvents cboOrt As System.Windows.Forms.ComboBox
    Friend WithEvents lblVerteiler As System.Windows.Forms.Label
    Friend WithEvents cboVerteiler As System.Windows.Forms.ComboBox
    Friend WithEvents grpSort As System.Windows.Forms.GroupBox
    Friend WithEvents cboSort As System.Windows.Forms.ComboBox
    Friend WithEvents cboSortOrder As System.Windows.Forms.ComboBox
    Friend WithEvents grpZiel As System.Windows.Forms.GroupBox
    Friend WithEvents cboExportTo As System.Windows.Forms.ComboBox
    Friend WithEvents optPrintList As System.Windows.Forms.RadioButton
    Friend WithEvents optLabels As System.Windows.Forms.RadioButton
    Friend WithEvents BnNETcboLL1 As ALVEDOR.Controls.bnNETControls.clscboLL
    Friend WithEvents chkPreview As System.Windows.Forms.CheckBox
    Friend WithEvents chkDel As System.Windows.Forms.CheckBox
    Friend WithEvents txtDel As System.Windows.Forms.TextBox
    Friend WithEvents lblMonate As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpAdressen = New System.Windows.Forms.GroupBox()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.optActiveAddress = New System.Windows.Forms.RadioButton()
        Me.optList = New System.Windows.Forms.RadioButton()
        Me.optFromTo = New System.Windows.Forms.RadioButton()
        Me.txtAdressFrom = New System.Windows.Forms.TextBox()
        Me.lblBis = New System.Windows.Forms.Label()
        Me.txtAdressTo = New System.Windows.Forms.TextBox()
        Me.optCriteria = New System.Windows.Forms.RadioButton()
        Me.lblSelekt1 = New System.Windows.Forms.Label()
        Me.cboSelekt1 = New System.Windows.Forms.ComboBox()
        Me.lblSelekt2 = New System.Windows.Forms.Label()
        Me.cboSelekt2 = New System.Windows.Forms.ComboBox()
        Me.lblLand = New System.Windows.Forms.Label()
        Me.txtLand = New System.Windows.Forms.TextBox()
        Me.cboPLZ = New System.Windows.Forms.ComboBox()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.cboOrt = New System.Windows.Forms.ComboBox()
        Me.lblVerteiler = New System.Windows.Forms.Label()
        Me.cboVerteiler = New System.Windows.Forms.ComboBox()
        Me.grpSort = New System.Windows.Forms.GroupBox()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.cboSortOrder = New System.Windows.Forms.ComboBox()
        Me.grpZiel = New System.Windows.Forms.GroupBox()
        Me.cboExportTo = New System.Windows.Forms.ComboBox()
        Me.optPrintList = New System.Windows.Forms.RadioButton()
        Me.optLabels = New System.Windows.Forms.RadioButton()
        Me.BnNETcboLL1 = New ALVEDOR.Controls.bnNETControls.clscboLL()
        Me.chkPreview = New System.Windows.Forms.CheckBox()
        Me.chkDel = New System.Windows.Forms.CheckBox()
        Me.txtDel = New System.Windows.Forms.TextBox()
        Me.lblMonate = New System.Windows.Forms.Label()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpAdressen.SuspendLayout()
        Me.grpSort.SuspendLayout()
        Me.grpZiel.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAdressen
        '
        Me.grpAdressen.Controls.Add(Me.optAll)
        Me.grpAdressen.Controls.Add(Me.optActiveAddress)
        Me.grpAdressen.Controls.Add(Me.optList)
        Me.grpAdressen.Controls.Add(Me.optFromTo)
        Me.grpAdressen.Controls.Add(Me.txtAdressFrom)
        Me.grpAdressen.Controls.Add(Me.lblBis)
        Me.grpAdressen.Controls.Add(Me.txtAdressTo)
        Me.grpAdressen.Controls.Add(Me.optCriteria)
        Me.grpAdressen.Controls.Add(Me.lblSelekt1)
        Me.grpAdressen.Controls.Add(Me.cboSelekt1)
        Me.grpAdressen.Controls.Add(Me.lblSelekt2)
        Me.grpAdressen.Controls.Add(Me.cboSelekt2)
        Me.grpAdressen.Controls.Add(Me.lblLand)
        Me.grpAdressen.Controls.Add(Me.txtLand)
        Me.grpAdressen.Controls.Add(Me.cboPLZ)
        Me.grpAdressen.Controls.Add(Me.lblOrt)
        Me.grpAdressen.Controls.Add(Me.cboOrt)
        Me.grpAdressen.Controls.Add(Me.lblVerteiler)
        Me.grpAdressen.Controls.Add(Me.cboVerteiler)
        Me.grpAdressen.Location = New System.Drawing.Point(8, 8)
        Me.grpAdressen.Name = "grpAdressen"
        Me.grpAdressen.Size = New System.Drawing.Size(300, 262)
        Me.grpAdressen.TabIndex = 0
        Me.grpAdressen.Text = "Adressen"
        '
        'optAll
        '
        Me.optAll.Location = New System.Drawing.Point(10, 18)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(200, 20)
        Me.optAll.TabIndex = 1
        Me.optAll.Text = "Alle Adressen"
        '
        'optActiveAddress
        '
        Me.optActiveAddress.Location = New System.Drawing.Point(10, 40)
        Me.optActiveAddress.Name = "optActiveAddress"
        Me.optActiveAddress.Size = New System.Drawing.Size(200, 20)
        Me.optActiveAddress.TabIndex = 2
        Me.optActiveAddress.Text = "Aktive Adresse"
        Me.optActiveAddress.Checked = True
        '
        'optList
        '
        Me.optList.Location = New System.Drawing.Point(10, 62)
        Me.optList.Name = "optList"
        Me.optList.Size = New System.Drawing.Size(200, 20)
        Me.optList.TabIndex = 3
        Me.optList.Text = "Adressen der Liste"
        '
        'optFromTo
        '
        Me.optFromTo.Location = New System.Drawing.Point(10, 84)
        Me.optFromTo.Name = "optFromTo"
        Me.optFromTo.Size = New System.Drawing.Size(60, 20)
        Me.optFromTo.TabIndex = 4
        Me.optFromTo.Text = "Von"
        '
        'txtAdressFrom
        '
        Me.txtAdressFrom.Location = New System.Drawing.Point(76, 84)
        Me.txtAdressFrom.Name = "txtAdressFrom"
        Me.txtAdressFrom.Size = New System.Drawing.Size(90, 20)
        Me.txtAdressFrom.TabIndex = 5
        '
        'lblBis
        '
        Me.lblBis.Location = New System.Drawing.Point(172, 87)
        Me.lblBis.Name = "lblBis"
        Me.lblBis.Size = New System.Drawing.Size(26, 16)
        Me.lblBis.TabIndex = 6
        Me.lblBis.Text = "bis"
        '
        'txtAdressTo
        '
        Me.txtAdressTo.Location = New System.Drawing.Point(200, 84)
        Me.txtAdressTo.Name = "txtAdressTo"
        Me.txtAdressTo.Size = New System.Drawing.Size(90, 20)
        Me.txtAdressTo.TabIndex = 7
        '
        'optCriteria
        '
        Me.optCriteria.Location = New System.Drawing.Point(10, 108)
        Me.optCriteria.Name = "optCriteria"
        Me.optCriteria.Size = New System.Drawing.Size(200, 20)
        Me.optCriteria.TabIndex = 8
        Me.optCriteria.Text = "Nach Kriterien"
        '
        'lblSelekt1
        '
        Me.lblSelekt1.Location = New System.Drawing.Point(26, 135)
        Me.lblSelekt1.Name = "lblSelekt1"
        Me.lblSelekt1.Size = New System.Drawing.Size(70, 16)
        Me.lblSelekt1.TabIndex = 9
        Me.lblSelekt1.Text = "Selekt 1"
        '
        'cboSelekt1
        '
        Me.cboSelekt1.Location = New System.Drawing.Point(100, 132)
        Me.cboSelekt1.Name = "cboSelekt1"
        Me.cboSelekt1.Size = New System.Drawing.Size(190, 21)
        Me.cboSelekt1.TabIndex = 10
        '
        'lblSelekt2
        '
        Me.lblSelekt2.Location = New System.Drawing.Point(26, 159)
        Me.lblSelekt2.Name = "lblSelekt2"
        Me.lblSelekt2.Size = New System.Drawing.Size(70, 16)
        Me.lblSelekt2.TabIndex = 11
        Me.lblSelekt2.Text = "Selekt 2"
        '
        'cboSelekt2
        '
        Me.cboSelekt2.Location = New System.Drawing.Point(100, 156)
        Me.cboSelekt2.Name = "cboSelekt2"
        Me.cboSelekt2.Size = New System.Drawing.Size(190, 21)
        Me.cboSelekt2.TabIndex = 12
        '
        'lblLand
        '
        Me.lblLand.Location = New System.Drawing.Point(26, 183)
        Me.lblLand.Name = "lblLand"
        Me.lblLand.Size = New System.Drawing.Size(70, 16)
        Me.lblLand.TabIndex = 13
        Me.lblLand.Text = "Land / PLZ"
        '
        'txtLand
        '
        Me.txtLand.Location = New System.Drawing.Point(100, 180)
        Me.txtLand.Name = "txtLand"
        Me.txtLand.Size = New System.Drawing.Size(40, 20)
        Me.txtLand.TabIndex = 14
        '
        'cboPLZ
        '
        Me.cboPLZ.Location = New System.Drawing.Point(146, 180)
        Me.cboPLZ.Name = "cboPLZ"
        Me.cboPLZ.Size = New System.Drawing.Size(144, 21)
        Me.cboPLZ.TabIndex = 15
        '
        'lblOrt
        '
        Me.lblOrt.Location = New System.Drawing.Point(26, 207)
        Me.lblOrt.Name = "lblOrt"
        Me.lblOrt.Size = New System.Drawing.Size(70, 16)
        Me.lblOrt.TabIndex = 16
        Me.lblOrt.Text = "Ort"
        '
        'cboOrt
        '
        Me.cboOrt.Location = New System.Drawing.Point(100, 204)
        Me.cboOrt.Name = "cboOrt"
        Me.cboOrt.Size = New System.Drawing.Size(190, 21)
        Me.cboOrt.TabIndex = 17
        '
        'lblVerteiler
        '
        Me.lblVerteiler.Location = New System.Drawing.Point(26, 231)
        Me.lblVerteiler.Name = "lblVerteiler"
        Me.lblVerteiler.Size = New System.Drawing.Size(70, 16)
        Me.lblVerteiler.TabIndex = 18
        Me.lblVerteiler.Text = "Verteiler"
        '
        'cboVerteiler
        '
        Me.cboVerteiler.Location = New System.Drawing.Point(100, 228)
        Me.cboVerteiler.Name = "cboVerteiler"
        Me.cboVerteiler.Size = New System.Drawing.Size(190, 21)
        Me.cboVerteiler.TabIndex = 19
        '
        'grpSort
        '
        Me.grpSort.Controls.Add(Me.cboSort)
        Me.grpSort.Controls.Add(Me.cboSortOrder)
        Me.grpSort.Location = New System.Drawing.Point(8, 274)
        Me.grpSort.Name = "grpSort"
        Me.grpSort.Size = New System.Drawing.Size(300, 50)
        Me.grpSort.TabIndex = 20
        Me.grpSort.Text = "Sortierung"
        '
        'cboSort
        '
        Me.cboSort.Location = New System.Drawing.Point(10, 20)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(160, 21)
        Me.cboSort.TabIndex = 21
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'cboSortOrder
        '
        Me.cboSortOrder.Location = New System.Drawing.Point(176, 20)
        Me.cboSortOrder.Name = "cboSortOrder"
        Me.cboSortOrder.Size = New System.Drawing.Size(114, 21)
        Me.cboSortOrder.TabIndex = 22
        Me.cboSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'grpZiel
        '
        Me.grpZiel.Controls.Add(Me.cboExportTo)
        Me.grpZiel.Controls.Add(Me.optPrintList)
        Me.grpZiel.Controls.Add(Me.optLabels)
        Me.grpZiel.Controls.Add(Me.BnNETcboLL1)
        Me.grpZiel.Controls.Add(Me.chkPreview)
        Me.grpZiel.Controls.Add(Me.chkDel)
        Me.grpZiel.Controls.Add(Me.txtDel)
        Me.grpZiel.Controls.Add(Me.lblMonate)
        Me.grpZiel.Location = New System.Drawing.Point(316, 8)
        Me.grpZiel.Name = "grpZiel"
        Me.grpZiel.Size = New System.Drawing.Size(236, 316)
        Me.grpZiel.TabIndex = 23
        Me.grpZiel.Text = "Ausgabe"
        '
        'cboExportTo
        '
        Me.cboExportTo.Location = New System.Drawing.Point(10, 20)
        Me.cboExportTo.Name = "cboExportTo"
        Me.cboExportTo.Size = New System.Drawing.Size(216, 21)
        Me.cboExportTo.TabIndex = 24
        Me.cboExportTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'optPrintList
        '
        Me.optPrintList.Location = New System.Drawing.Point(10, 20)
        Me.optPrintList.Name = "optPrintList"
        Me.optPrintList.Size = New System.Drawing.Size(100, 20)
        Me.optPrintList.TabIndex = 25
        Me.optPrintList.Text = "Liste"
        Me.optPrintList.Checked = True
        '
        'optLabels
        '
        Me.optLabels.Location = New System.Drawing.Point(116, 20)
        Me.optLabels.Name = "optLabels"
        Me.optLabels.Size = New System.Drawing.Size(100, 20)
        Me.optLabels.TabIndex = 26
        Me.optLabels.Text = "Etiketten"
        '
        'BnNETcboLL1
        '
        Me.BnNETcboLL1.Location = New System.Drawing.Point(10, 46)
        Me.BnNETcboLL1.Name = "BnNETcboLL1"
        Me.BnNETcboLL1.Size = New System.Drawing.Size(216, 21)
        Me.BnNETcboLL1.TabIndex = 27
        '
        'chkPreview
        '
        Me.chkPreview.Location = New System.Drawing.Point(10, 74)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(200, 20)
        Me.chkPreview.TabIndex = 28
        Me.chkPreview.Text = "Vorschau"
        Me.chkPreview.Checked = True
        '
        'chkDel
        '
        Me.chkDel.Location = New System.Drawing.Point(10, 100)
        Me.chkDel.Name = "chkDel"
        Me.chkDel.Size = New System.Drawing.Size(216, 20)
        Me.chkDel.TabIndex = 29
        Me.chkDel.Text = "Adressen löschen, älter als"
        '
        'txtDel
        '
        Me.txtDel.Location = New System.Drawing.Point(28, 124)
        Me.txtDel.Name = "txtDel"
        Me.txtDel.Size = New System.Drawing.Size(50, 20)
        Me.txtDel.TabIndex = 30
        Me.txtDel.Enabled = False
        '
        'lblMonate
        '
        Me.lblMonate.Location = New System.Drawing.Point(84, 127)
        Me.lblMonate.Name = "lblMonate"
        Me.lblMonate.Size = New System.Drawing.Size(100, 16)
        Me.lblMonate.TabIndex = 31
        Me.lblMonate.Text = "Monate"
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(352, 334)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(96, 26)
        Me.btnStart.TabIndex = 32
        Me.btnStart.Text = "Start"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(456, 334)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 26)
        Me.btnClose.TabIndex = 33
        Me.btnClose.Text = "Schließen"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmExport
        '
        Me.AcceptButton = Me.btnStart
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(560, 392)
        Me.Controls.Add(Me.grpAdressen)
        Me.Controls.Add(Me.grpSort)
        Me.Controls.Add(Me.grpZiel)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Adressen exportieren"
        Me.grpAdressen.ResumeLayout(False)
        Me.grpAdressen.PerformLayout()
        Me.grpSort.ResumeLayout(False)
        Me.grpSort.PerformLayout()
        Me.grpZiel.ResumeLayout(False)
        Me.grpZiel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
