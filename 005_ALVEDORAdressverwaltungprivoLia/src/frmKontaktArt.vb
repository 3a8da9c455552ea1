' Shows a popup picker of six contact kinds as icons and writes the chosen kind back into one cell
' of a grid on the owner form. The constructor fills rows 0 to 5, maps each cell to the owner's
' contact image with the same index, sizes the grid to fit and places the form just below the
' target cell. A click or Enter runs Selected, which writes the value, fills an empty name and
' updates the owner's three contact combos and buttons, then closes. Escape, Tab or any loss of
' focus closes the form without writing anything.
Imports System.Collections
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Friend Class frmKontaktArt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Owner form, target grid and target cell, saved by the constructor and read by Selected when
    ''' a kind is chosen.
    ''' </summary>
    Private oFrmPrivoLia As frmPrivoLia
    Private oParentGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Private nParentRow As Integer
    Private nParentCol As Integer

    ''' <summary>
    ''' Builds only the designer layout, so the owner and target fields stay unset.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Friend Sub New(ByRef oFrmBnAdress As frmPrivoLia, ByVal oGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        oParentGrid = oGrid
        nParentRow = nRow
        nParentCol = nCol

        oFrmPrivoLia = oFrmBnAdress


        ' Clearing every row first makes the row index equal the stored value, so row 3 holds "3".
        C1fgKontaktArt.Rows.Count = 0

        Dim nRow1 As Integer
        For nRow1 = 0 To 5
            C1fgKontaktArt.Rows.Add()
            Dim nNewRow As Integer = C1fgKontaktArt.Rows.Count - 1
            C1fgKontaktArt.SetData(nNewRow, 0, nRow1.ToString)
        Next


        ' Keys are the image indexes 0 to Count-1, each pointing to the owner's image at that
        ' index, which the column's ImageMap uses to draw cells.
        Dim oHashTable As New Hashtable
        Dim nImgCount As Integer

        For nImgCount = 0 To oFrmPrivoLia.imlKontakte.Images.Count - 1
            oHashTable.Add(nImgCount, oFrmPrivoLia.imlKontakte.Images(nImgCount))
        Next

        With Me.C1fgKontaktArt.Cols(0)
            .ImageMap = oHashTable
            ' Draws the mapped image without the cell text.
            .ImageAndText = False
            .ImageAlign = ImageAlignEnum.LeftCenter
        End With

        ' Uses row 1's height for every row, so six rows of 20 pixels give 6 × 20 + 5 = 125
        ' pixels, and all rows fit without scroll bars.
        Me.C1fgKontaktArt.Height = (C1fgKontaktArt.Rows.Count * C1fgKontaktArt.Rows(1).HeightDisplay) + 5
        Me.C1fgKontaktArt.ScrollBars = ScrollBars.None


        ' The cell rectangle is relative to the parent grid. Converting it to screen coordinates
        ' is needed because the form's Location is set in screen space, which puts the popup at
        ' the cell's lower left corner.
        Dim rctBoundKontakt As System.Drawing.Rectangle = oParentGrid.GetCellRect(nRow, nCol, True)
        rctBoundKontakt = oParentGrid.RectangleToScreen(rctBoundKontakt)
        Me.Location = New Point(rctBoundKontakt.Left, rctBoundKontakt.Bottom)


    End Sub


    Private Sub C1fgKontaktArt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1fgKontaktArt.KeyDown
        With e
            Select Case .KeyCode
                Case Keys.Enter
                    .Handled = True
                    Call Selected()

                Case Keys.Escape, Keys.Tab
                    .Handled = True
                    ' Clears the selection before closing, so no kind stays selected.
                    C1fgKontaktArt.Row = -1
                    Me.Close()
            End Select
        End With
    End Sub

    Private Sub C1fgKontaktArt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgKontaktArt.Click
        Call Selected()
    End Sub

    Private Sub Selected()
        ' Row -1 means nothing is selected. The form then closes without changing the owner.
        If C1fgKontaktArt.Row > -1 Then
            With oFrmPrivoLia
                ' Flags a change only for an existing record that has an active address index.
                If .oClsAdress.bNew = False And .oClsAdress.nActiveAddressIndex <> -1 Then
                    .oClsAdress.AddressChanged = True
                End If
                Dim sKontaktArt As String = ""
                'Daten im Kontaktgrid setzen
                oParentGrid.Item(nParentRow, nParentCol) = C1fgKontaktArt.Item(C1fgKontaktArt.Row, 0)
                ' A name already in the row is kept. Only an empty name gets the label of the
                ' chosen kind, and a value that matches no case writes an empty string.
                If CStr(oParentGrid.GetData(nParentRow, oParentGrid.Cols("Name").Index)) = "" Then
                    Select Case CType(C1fgKontaktArt.Item(C1fgKontaktArt.Row, 0), bnNETAdrSrv.Kontakt.enuKontaktArt)
                        Case bnNETAdrSrv.Kontakt.enuKontaktArt.Telefon
                            sKontaktArt = "Telefon"
                        Case bnNETAdrSrv.Kontakt.enuKontaktArt.Fax
                            sKontaktArt = "Fax"
                        Case bnNETAdrSrv.Kontakt.enuKontaktArt.Mobil
                            sKontaktArt = "Mobil"
                        Case bnNETAdrSrv.Kontakt.enuKontaktArt.E_Mail
                            sKontaktArt = "E-Mail"
                        Case bnNETAdrSrv.Kontakt.enuKontaktArt.Internet
                            sKontaktArt = "Internet"
                        Case bnNETAdrSrv.Kontakt.enuKontaktArt.Info
                            sKontaktArt = "Info"
                    End Select

                    oParentGrid.SetData(nParentRow, oParentGrid.Cols("Name").Index, sKontaktArt)
                End If

                ' The same three steps run for each of the three combos. If a combo shows the
                ' entry whose Index matches the owner grid's current row, its button gets that
                ' grid's current cell image. Then the combo item at the target row's Index is
                ' given the row's name.
                If .C1cboKontakt1.SelectedIndex = CInt(.C1fgKontakte.GetData(.C1fgKontakte.Row, .C1fgKontakte.Cols("Index").Index)) Then
                    .btnKontakt1.Image = .imlKontakte.Images(CInt(.C1fgKontakte.GetData(.C1fgKontakte.Row, .C1fgKontakte.Col)))
                End If
                .C1cboKontakt1.SetAddItemData(CInt(.C1fgKontakte.GetData(nParentRow, .C1fgKontakte.Cols("Index").Index)), 0, oParentGrid.GetData(nParentRow, oParentGrid.Cols("Name").Index))
                .C1cboKontakt1.Refresh()

                If .C1cboKontakt2.SelectedIndex = CInt(.C1fgKontakte.GetData(.C1fgKontakte.Row, .C1fgKontakte.Cols("Index").Index)) Then
                    .btnKontakt2.Image = .imlKontakte.Images(CInt(.C1fgKontakte.GetData(.C1fgKontakte.Row, .C1fgKontakte.Col)))
                End If
                .C1cboKontakt2.SetAddItemData(CInt(.C1fgKontakte.GetData(nParentRow, .C1fgKontakte.Cols("Index").Index)), 0, oParentGrid.GetData(nParentRow, oParentGrid.Cols("Name").Index))
                .C1cboKontakt2.Refresh()

                If .C1cboKontakt3.SelectedIndex = CInt(.C1fgKontakte.GetData(.C1fgKontakte.Row, .C1fgKontakte.Cols("Index").Index)) Then
                    .btnKontakt3.Image = .imlKontakte.Images(CInt(.C1fgKontakte.GetData(.C1fgKontakte.Row, .C1fgKontakte.Col)))
                End If
                .C1cboKontakt3.SetAddItemData(CInt(.C1fgKontakte.GetData(nParentRow, .C1fgKontakte.Cols("Index").Index)), 0, oParentGrid.GetData(nParentRow, oParentGrid.Cols("Name").Index))
                .C1cboKontakt3.Refresh()


            End With
        End If


        ' Runs whether or not a selection was written, so every click or Enter closes the picker.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing on Leave and LostFocus, for both the form and the grid, makes the picker act as a
    ''' dropdown that disappears when focus moves away.
    ''' </summary>
    Private Sub frmKontaktArt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Me.Close()
    End Sub
    Private Sub frmKontaktArt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Me.Close()
    End Sub

    Private Sub C1fgKontaktArt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgKontaktArt.Leave
        Me.Close()
    End Sub

    Private Sub C1fgKontaktArt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgKontaktArt.LostFocus
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the form exactly the size of the grid, leaving no border around the list.
    ''' </summary>
    Private Sub frmKontaktArt_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Size = C1fgKontaktArt.Size
    End Sub


End Class
