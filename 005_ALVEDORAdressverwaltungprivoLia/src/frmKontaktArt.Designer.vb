Partial Class frmKontaktArt
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents C1fgKontaktArt As C1.Win.C1FlexGrid.C1FlexGrid
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKontaktArt))
        Me.C1fgKontaktArt = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.C1fgKontaktArt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1fgKontaktArt
        '
        Me.C1fgKontaktArt.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1fgKontaktArt.AllowEditing = False
        Me.C1fgKontaktArt.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.C1fgKontaktArt.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1fgKontaktArt.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.C1fgKontaktArt.ColumnInfo = "1,0,0,0,0,75,Columns:0{Width:25;Style:""DataType:System.Int32;TextAlign:RightCente" & _
    "r;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.C1fgKontaktArt.Cursor = System.Windows.Forms.Cursors.Default
        Me.C1fgKontaktArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgKontaktArt.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.C1fgKontaktArt.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1fgKontaktArt.Location = New System.Drawing.Point(0, 0)
        Me.C1fgKontaktArt.Name = "C1fgKontaktArt"
        Me.C1fgKontaktArt.Rows.Count = 6
        Me.C1fgKontaktArt.Rows.DefaultSize = 18
        Me.C1fgKontaktArt.Rows.Fixed = 0
        Me.C1fgKontaktArt.Size = New System.Drawing.Size(27, 116)
        Me.C1fgKontaktArt.StyleInfo = resources.GetString("C1fgKontaktArt.StyleInfo")
        Me.C1fgKontaktArt.TabIndex = 0
        '
        'frmKontaktArt
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(27, 117)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1fgKontaktArt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKontaktArt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmKontaktArt"
        CType(Me.C1fgKontaktArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
