' Shows a modal picker for choosing one contact person from a collection and whether it counts as
' business or private. The selection function fills the grid, fixes the combo box to the given
' contact type, then blocks in ShowDialog. The OK handler sets a flag before closing, and the
' function reads that flag afterwards to return the chosen item or Nothing.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

Friend Class frmAnsprechpartnerAuswahl

    ''' <summary>
    ''' Set only by the OK button and read after ShowDialog returns; any other way of closing leaves
    ''' it False.
    ''' </summary>
    Dim _Ok As Boolean = False
    Dim _Ansprechpartnern As Ansprechpartnern

    Friend Function AnsprechpartnerAuswahl(ByVal oAnsprechpartnern As Ansprechpartnern, ByVal KontaktArt As Kontakt.enuKontaktArt, ByRef KontaktArtTyp As Kontakt.enuKontaktArtTyp) As Ansprechpartner
        _Ansprechpartnern = oAnsprechpartnern
        AnsprechpartnerAnzeigen()
        rbGeschäftlich.Checked = True
        cboZuweisenAls.SelectedIndex = 0
        ' The contact type's enum value is used directly as the list index; disabling the box
        ' keeps it fixed.
        cboZuweisenAls.SelectedIndex = KontaktArt
        cboZuweisenAls.Enabled = False
        Me.ShowDialog()
        If _Ok Then
            If rbGeschäftlich.Checked Then
                KontaktArtTyp = Kontakt.enuKontaktArtTyp.Dienstlich
            Else
                KontaktArtTyp = Kontakt.enuKontaktArtTyp.Privat
            End If
            ' The sort reorders rows, so the stored Index column maps the current row back to the
            ' collection position.
            Return oAnsprechpartnern(C1fgAnsprechpartner.GetData(C1fgAnsprechpartner.Row, C1fgAnsprechpartner.Cols("Index").Index))
        Else
            Return Nothing
        End If
    End Function

    Private Sub AnsprechpartnerAnzeigen()
        With C1fgAnsprechpartner
            ' Shrinking to the header row discards earlier data; item i then goes to row i+1.
            .Rows.Count = 1
            .Rows.Count = _Ansprechpartnern.Count + 1
            For i As Integer = 0 To _Ansprechpartnern.Count - 1
                .SetData(i + 1, .Cols("Index").Index, i)
                .SetData(i + 1, .Cols("AnsprechpartnerId").Index, _Ansprechpartnern(i).AnsprechpartnerID)
                .SetData(i + 1, .Cols("Vorname").Index, _Ansprechpartnern(i).Vorname)
                .SetData(i + 1, .Cols("Nachname").Index, _Ansprechpartnern(i).Nachname)
                .SetData(i + 1, .Cols("Zusatz").Index, _Ansprechpartnern(i).Zusatz)
                .SetData(i + 1, .Cols("Bemerkung").Index, _Ansprechpartnern(i).Bemerkung)
                .SetData(i + 1, .Cols("BenutzerFeld1").Index, _Ansprechpartnern(i).BenutzerFeld1)
                .SetData(i + 1, .Cols("BenutzerFeld2").Index, _Ansprechpartnern(i).BenutzerFeld2)
                .SetData(i + 1, .Cols("BenutzerFeld3").Index, _Ansprechpartnern(i).BenutzerFeld3)
                .SetData(i + 1, .Cols("BenutzerFeld4").Index, _Ansprechpartnern(i).BenutzerFeld4)
                .SetData(i + 1, .Cols("BenutzerFeld5").Index, _Ansprechpartnern(i).BenutzerFeld5)
            Next
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, .Cols("Nachname").Index)
        End With
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Leaves _Ok False, so the caller gets Nothing.
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        _Ok = True
        Me.Close()
    End Sub

End Class
