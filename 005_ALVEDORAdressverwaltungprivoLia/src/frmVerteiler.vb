Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

''' <summary>
''' Picks the distribution lists of the active address (checked entries) and maintains the lists
''' themselves. The entries stand in the order of oClsAdress.oVerteiler.
''' </summary>
Friend Class frmVerteiler

    Friend oClsAdress As clsAdress
    Friend bChanged As Boolean

    ''' <summary>
    ''' Shows the lists at the given screen position. Returns the checked list names joined with
    ''' "; " (as the main form shows them) after OK, "-1" after Cancel.
    ''' </summary>
    Friend Function GetVerteiler(ByVal oPosition As Point) As String
        Me.Location = oPosition
        If Me.ShowDialog() <> DialogResult.OK Then Return "-1"
        Return String.Join("; ", chklstVerteiler.CheckedItems.Cast(Of String)())
    End Function

    Private Sub frmVerteiler_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        With oClsAdress
            For nIndex As Integer = 0 To .oVerteiler.Count - 1
                chklstVerteiler.Items.Add(.oVerteiler(nIndex).Verteiler, False)
            Next
            For nIndex As Integer = 0 To .oAdressVerteiler.Count - 1
                Dim i As Integer = chklstVerteiler.FindStringExact(.oAdressVerteiler(nIndex).Verteiler(0).Verteiler)
                If i <> -1 Then chklstVerteiler.SetItemChecked(i, True)
            Next
        End With
        bChanged = False
    End Sub

    Private Sub chklstVerteiler_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles chklstVerteiler.ItemCheck
        bChanged = True
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        oClsAdress.VerteilerAdd(Me, oClsAdress.oVerteiler)
    End Sub

    Private Sub btnRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRename.Click
        If chklstVerteiler.SelectedIndex <> -1 Then oClsAdress.VerteilerUpdate(Me, oClsAdress.oVerteiler, chklstVerteiler.SelectedIndex)
    End Sub

    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDel.Click
        If chklstVerteiler.SelectedIndex <> -1 Then oClsAdress.VerteilerDel(Me, oClsAdress.oVerteiler, chklstVerteiler.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Stores the checked lists for the active address and closes.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        If bChanged Then oClsAdress.AdressVerteilerSave(Me, False)
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
