' Shows a six-row image list just below a cell of a parent C1FlexGrid and writes the picked
' contact kind back into that cell. The constructor that takes the grid, row and column stores the
' target cell, fills the list with the values 0 to 5, places the form and sizes the grid. The
' parameterless constructor leaves that target unset, and Selected needs it. Enter or a click runs
' Selected, which writes the value and closes the form. Escape, Tab or any loss of focus closes
' the form without writing.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

Friend Class frmKontaktArtOptions
    Private oParentGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Private nParentRow As Integer
    Private nParentCol As Integer

    Public Sub New()

        InitializeComponent()

    End Sub

    Friend Sub New(ByVal oGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)

        InitializeComponent()

        oParentGrid = oGrid
        nParentRow = nRow
        nParentCol = nCol

        Dim Rect As Rectangle
        With C1fgKontaktArt
            .Rows.Count = 0
            ' Rows hold the contact-kind values 0 to 5 as text, and Selected converts the chosen
            ' text back to Kontakt.enuKontaktArt.
            For nEnum As Integer = 0 To 5
                .Rows.Add()
                Dim Row As Integer = .Rows.Count - 1
                .SetData(Row, 0, nEnum.ToString)
            Next

            ' Set Imagelist
            Dim aImgTotal As New Hashtable()
            For Index As Integer = 0 To imlKontakte.Images.Count - 1
                aImgTotal.Add(Index, imlKontakte.Images(Index))
            Next
            ' Column 0 maps cell values to the imlKontakte images keyed by their index and shows
            ' only the image, not the text.
            With .Cols(0)
                .ImageMap = aImgTotal
                .ImageAndText = False
                .ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftCenter
            End With

            ' The cell rectangle is converted from grid coordinates to screen coordinates, so the
            ' pop-up opens directly beneath the parent cell.
            Rect = oGrid.GetCellRect(nRow, nCol, True)
            Rect = oGrid.RectangleToScreen(Rect)
            Me.Location = New Point(Rect.Left, Rect.Bottom)
            ' Example: six rows of 20 pixels give a height of 125, which fits every row, so scroll
            ' bars are turned off.
            .Height = (.Rows.Count * .Rows(1).HeightDisplay) + 5
            .ScrollBars = ScrollBars.None
        End With
    End Sub

    Private Sub C1fgKontaktArt_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles C1fgKontaktArt.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                Selected()
            Case Keys.Escape, Keys.Tab
                e.Handled = True
                ' The selection is cleared and Selected is not called, so the parent cell keeps
                ' its value.
                Me.C1fgKontaktArt.Row = -1
                Me.Close()
        End Select
    End Sub

    Private Sub C1fgKontaktArt_Click(sender As Object, e As System.EventArgs) Handles C1fgKontaktArt.Click
        Selected()
    End Sub

    Private Sub Selected()
        ' Row -1 means nothing is selected, and the form then only closes.
        If Me.C1fgKontaktArt.Row > -1 Then
            Me.oParentGrid.Item(nParentRow, nParentCol) = Me.C1fgKontaktArt.Item(Me.C1fgKontaktArt.Row, 0)
            ' The Name column is found by its key, and a default label goes there only when it is
            ' empty, so a name already entered is never overwritten.
            If CStr(Me.oParentGrid.GetData(nParentRow, Me.oParentGrid.Cols.Item("Name").Index)) = "" Then
                Dim sName As String = ""
                Select Case CType(Me.C1fgKontaktArt.Item(Me.C1fgKontaktArt.Row, 0), Kontakt.enuKontaktArt)
                    Case Kontakt.enuKontaktArt.LTelefon
                        sName = "Telefon"
                    Case Kontakt.enuKontaktArt.LFax
                        sName = "Fax"
                    Case Kontakt.enuKontaktArt.LMobil
                        sName = "Mobil"
                    Case Kontakt.enuKontaktArt.LEmail
                        sName = "E-Mail"
                    Case Kontakt.enuKontaktArt.LInternet
                        sName = "Internet"
                    Case Kontakt.enuKontaktArt.LInfo
                        sName = "Info"
                End Select
                oParentGrid.SetData(nParentRow, Me.oParentGrid.Cols.Item("Name").Index, sName)
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing on any loss of focus makes the pop-up act like a drop-down list. Mono takes the
    ''' focus away while it disposes the closed pop-up and, unlike .NET, would dispose it again.
    ''' </summary>
    Private Sub frmKontaktArt_Leave(sender As Object, e As System.EventArgs) Handles Me.Leave
        If Not Disposing Then Me.Close()
    End Sub

    Private Sub frmKontaktArt_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
        If Not Disposing Then Me.Close()
    End Sub

    Private Sub C1fgKontaktArt_Leave(sender As Object, e As System.EventArgs) Handles C1fgKontaktArt.Leave
        If Not Disposing Then Me.Close()
    End Sub

    Private Sub C1fgKontaktArt_LostFocus(sender As Object, e As System.EventArgs) Handles C1fgKontaktArt.LostFocus
        If Not Disposing Then Me.Close()
    End Sub

    ''' <summary>
    ''' The form keeps the grid's size, so the height set in the constructor also sets the size of
    ''' the pop-up.
    ''' </summary>
    Private Sub frmKontaktArt_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Me.Size = C1fgKontaktArt.Size
    End Sub
End Class
