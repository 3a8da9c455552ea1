Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.ALVEDOR.Common.Controls.bnNETXpMenu

    ''' <summary>Draws owner-drawn menu items with an image of the ImageList in front of the text.</summary>
    Public Class clsBnNETXpMenu
        Inherits Component

        ''' <summary>
        ''' Image index per menu item. Membership also records which items already have their draw
        ''' handlers attached.
        ''' </summary>
        Private ReadOnly m_oIndex As New Dictionary(Of MenuItem, Integer)

        Public Property ImageList As ImageList

        Public Sub New(ByVal oContainer As IContainer)
            ' Joining the container lets the container dispose this component together with its
            ' other components.
            oContainer.Add(Me)
        End Sub

        Public Sub SetImageIndex(ByVal oItem As MenuItem, ByVal nIndex As Integer)
            ' Handlers are attached once per item; a repeated call only changes the index.
            If Not m_oIndex.ContainsKey(oItem) Then
                AddHandler oItem.MeasureItem, AddressOf Item_MeasureItem
                AddHandler oItem.DrawItem, AddressOf Item_DrawItem
            End If
            m_oIndex(oItem) = nIndex
        End Sub

        Private Function Bild(ByVal oItem As MenuItem) As Image
            Dim nIndex As Integer = m_oIndex(oItem)
            ' No ImageList, or an index out of range, gives Nothing, and the item is then drawn as
            ' text only.
            If ImageList Is Nothing OrElse nIndex < 0 OrElse nIndex >= ImageList.Images.Count Then Return Nothing
            Return ImageList.Images(nIndex)
        End Function

        Private Sub Item_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
            Dim oItem As MenuItem = CType(sender, MenuItem)
            ' A text of "-" marks a separator with a fixed size of 20 by 5.
            If oItem.Text = "-" Then
                e.ItemHeight = 5
                e.ItemWidth = 20
                Return
            End If
            Dim oGröße As SizeF = e.Graphics.MeasureString(oItem.Text.Replace("&", ""), SystemFonts.MenuFont)
            ' The ampersands are removed to match the drawn text. For text measuring 60 by 15, the
            ' height is Max(20, 19) = 20 and the width is 88. The extra 28 covers the 24-pixel
            ' image column and a margin.
            e.ItemHeight = Math.Max(20, CInt(oGröße.Height) + 4)
            e.ItemWidth = CInt(oGröße.Width) + 28
        End Sub

        Private Sub Item_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
            Dim oItem As MenuItem = CType(sender, MenuItem)
            Dim bAuswahl As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
            e.Graphics.FillRectangle(If(bAuswahl, SystemBrushes.Highlight, SystemBrushes.Menu), e.Bounds)
            If oItem.Text = "-" Then
                e.Graphics.DrawLine(SystemPens.ControlDark, e.Bounds.Left + 24, e.Bounds.Top + 2, e.Bounds.Right, e.Bounds.Top + 2)
                Return
            End If
            Dim oBild As Image = Bild(oItem)
            ' The 16x16 image is centred vertically: with a bounds height of 20 it is drawn 2
            ' pixels below the top.
            If oBild IsNot Nothing Then e.Graphics.DrawImage(oBild, e.Bounds.Left + 2, e.Bounds.Top + (e.Bounds.Height - 16) \ 2, 16, 16)
            ' Grey for a disabled item takes precedence over the highlight colours.
            Dim oFarbe As Brush = If(Not oItem.Enabled, SystemBrushes.GrayText, If(bAuswahl, SystemBrushes.HighlightText, SystemBrushes.MenuText))
            e.Graphics.DrawString(oItem.Text.Replace("&", ""), SystemFonts.MenuFont, oFarbe, e.Bounds.Left + 24, e.Bounds.Top + 3)
        End Sub

    End Class

End Namespace
