''' <summary>
''' Modal dialog that hands back the three special-factor values entered in its grid. The caller
''' calls GetSonderfaktoren, which blocks on ShowDialog until the form closes. The OK button sets
''' bOK before closing, and only then are the three ByRef strings filled from row 1 of the grid,
''' with OK returned. Otherwise the strings are left unchanged and Cancel is returned.
''' </summary>
Friend Class frmSonderFaktorenSetAll
    Dim bOK As Boolean = False
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        bOK = True
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Friend Function GetSonderfaktoren(ByRef sSonderFaktorMaterial As String, _
                                       ByRef sSonderFaktorMaterialFaktor As String, _
                                       ByRef sSonderFaktorLohn As String) As DialogResult
        Me.ShowDialog()
        If bOK Then
            With C1fgSonderFaktorenSetAll
                ' Columns are found by name, so reordering grid columns does not affect which
                ' value goes to which argument.
                sSonderFaktorMaterial = CStr(.GetData(1, .Cols("SonderFaktorMaterial").Index))
                sSonderFaktorMaterialFaktor = CStr(.GetData(1, .Cols("SonderFaktorMaterialFaktor").Index))
                sSonderFaktorLohn = CStr(.GetData(1, .Cols("SonderFaktorLohn").Index))
            End With
            Return DialogResult.OK
        Else
            Return DialogResult.Cancel
        End If
    End Function
End Class
