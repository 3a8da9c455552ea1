' Modal choice between applying something to one item or to all of them. The constructor places
' the buttons after InitializeComponent, so their positions depend on the designed client size.
' ShowForm blocks until close, maps the checked option button to enuTextRech, and returns OK only
' when btnOK closed the form.
Imports ALVEDOR.Basics.Controls

Friend Class frmTextRech

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ControlsPos()
       
    End Sub

#End Region

#Region "Win-Klassen"
    Private Sub ControlsPos()
        Dim space As Integer = 30
        Dim space2 As Integer = 38
        Dim posy As Integer = 22
        Dim nLeft As Integer = 5
        ' Right-aligns the buttons 5 px from the edge; e.g. width 400 and button width 75 give x =
        ' 320.
        Dim posx As Integer = Me.ClientSize.Width - btnCancel.Width - nLeft

        ' Cancel's top sits 60 px (22 + 38) above the client bottom, and OK sits 30 px above
        ' Cancel's top.
        btnCancel.Location = New Point(posx, Me.ClientSize.Height - posy - space2)
        btnOK.Location = New Point(posx, btnCancel.Top - space)

    End Sub
#End Region
#Region "Win-Funktionen"
    Friend Enum enuTextRech
        One
        All
    End Enum

    Dim bOk As Boolean = False
    Public Function ShowForm(ByRef nTextRech As enuTextRech) As DialogResult
        Me.ShowDialog()
        ' The option result is written even on Cancel; if neither option is checked, nTextRech
        ' keeps the caller's value.
        If optAll.Checked Then nTextRech = enuTextRech.All
        If optSingle.Checked Then nTextRech = enuTextRech.One
        If bOk Then
            Return DialogResult.OK
        Else
            Return DialogResult.Cancel
        End If
    End Function
#End Region

#Region "Win-Events"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        bOk = True
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

End Class
