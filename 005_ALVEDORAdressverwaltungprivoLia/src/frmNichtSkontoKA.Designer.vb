<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNichtSkontoKA
#Region "Vom Windows Form-Designer generierter Code"
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm


    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Zum Ändern kann das Windows Form-Designer verwendet werden.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents chkViewSelectedOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Private WithEvents C1fgNichtSkontoKA As C1.Win.C1FlexGrid.C1FlexGrid
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNichtSkontoKA))
        Me.chkViewSelectedOnly = New System.Windows.Forms.CheckBox()
        Me.btnOK = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.C1fgNichtSkontoKA = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.C1fgNichtSkontoKA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 468)
        Me.lblStatus.Size = New System.Drawing.Size(448, 22)
        '
        'chkViewSelectedOnly
        '
        Me.chkViewSelectedOnly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkViewSelectedOnly.Location = New System.Drawing.Point(8, 298)
        Me.chkViewSelectedOnly.Name = "chkViewSelectedOnly"
        Me.chkViewSelectedOnly.Size = New System.Drawing.Size(304, 24)
        Me.chkViewSelectedOnly.TabIndex = 6
        Me.chkViewSelectedOnly.Text = "Nur ausgewählte Kostenarten anzeigen"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.bnAnzahl = Nothing
        Me.btnOK.bnImage = CType(resources.GetObject("btnOK.bnImage"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDisabled = CType(resources.GetObject("btnOK.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDown = CType(resources.GetObject("btnOK.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOK.bnInfoObject = Me.lblStatus
        Me.btnOK.bnInfoText = "Ausgewählte Kostenarten übernehmen"
        Me.btnOK.bnLizenzVorhanden = True
        Me.btnOK.bnLogikVorhanden = True
        Me.btnOK.bnParentButton = Me.btnCancel
        Me.btnOK.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Bottomright
        Me.btnOK.bnRechtVorhanden = True
        Me.btnOK.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.OK
        Me.btnOK.CausesValidation = False
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.IsDefault = False
        Me.btnOK.Location = New System.Drawing.Point(328, 228)
        Me.btnOK.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(113, 29)
        Me.btnOK.TabIndex = 32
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
        Me.btnCancel.bnInfoObject = Me.lblStatus
        Me.btnCancel.bnInfoText = "Auswahl schließen"
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Rechts
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Cancel
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(328, 292)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 30
        Me.btnCancel.Text = "Abbrechen"
        '
        'C1fgNichtSkontoKA
        '
        Me.C1fgNichtSkontoKA.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1fgNichtSkontoKA.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgNichtSkontoKA.ColumnInfo = resources.GetString("C1fgNichtSkontoKA.ColumnInfo")
        Me.C1fgNichtSkontoKA.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgNichtSkontoKA.Location = New System.Drawing.Point(8, 8)
        Me.C1fgNichtSkontoKA.Name = "C1fgNichtSkontoKA"
        Me.C1fgNichtSkontoKA.Rows.Count = 1
        Me.C1fgNichtSkontoKA.Rows.DefaultSize = 18
        Me.C1fgNichtSkontoKA.ShowCellLabels = True
        Me.C1fgNichtSkontoKA.Size = New System.Drawing.Size(304, 290)
        Me.C1fgNichtSkontoKA.StyleInfo = resources.GetString("C1fgNichtSkontoKA.StyleInfo")
        Me.C1fgNichtSkontoKA.TabIndex = 33
        '
        'frmNichtSkontoKA
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnButtonHilfeVisible = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(448, 330)
        Me.Controls.Add(Me.C1fgNichtSkontoKA)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkViewSelectedOnly)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(464, 366)
        Me.Name = "frmNichtSkontoKA"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Nicht skontofähige Kostenarten"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.chkViewSelectedOnly, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.C1fgNichtSkontoKA, 0)
        CType(Me.C1fgNichtSkontoKA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
