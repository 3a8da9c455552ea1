' Drives the form's address search, its options panel, the IBAN input mask, the locked-field
' overlay and assigning a contact to a contact person. Suche cleans the search term, stops if
' unsaved changes are not resolved, and then either loads an address by its short code or starts a
' text search. A background worker runs the combined lookup, and its completion handler filters,
' lists and shows the result. On every path, that handler resets bSearchAdrNrGes, the cursor and
' bNoEvents. An italic font in txtSuche marks the watermark, as opposed to a real search term.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region "Suche"
    Private Sub Suche()
        ' Apostrophes and hash signs are removed from the box itself, so the user sees the term
        ' that is actually searched.
        txtSuche.Text = Replace(txtSuche.Text, "'", "")
        txtSuche.Text = Replace(txtSuche.Text, "#", "")
        If txtSuche.Text <> "" Then
            ' If CheckIfChangesSaved returns False, the search is dropped and the current address
            ' stays loaded.
            If oClsAdress.CheckIfChangesSaved = False Then
                Exit Sub
            End If
            ' When the checkbox is ticked, the text is treated as an exact address short code;
            ' otherwise it goes to the text search.
            If chkSucheNurAdresskürzel.Checked Then
                oClsAdress.AddressGet(txtSuche.Text)
            Else
                oClsAdress.SearchTextRech(txtSuche.Text)
            End If
        End If
    End Sub
    ''' <summary>
    ''' An empty box gets the italic watermark on leaving; the casing is reset to Normal so the
    ''' watermark keeps its mixed case.
    ''' </summary>
    Private Sub txtSuche_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuche.Leave
        If txtSuche.Text = "" Then
            txtSuche.CharacterCasing = CharacterCasing.Normal
            txtSuche.Font = New Font(txtSuche.Font, FontStyle.Italic)
            SetWatermarkText()
        End If
    End Sub

    Private Sub chkSucheNurAdresskürzel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSucheNurAdresskürzel.CheckedChanged
        ' The watermark is swapped only while the box shows one, which the italic font signals, so
        ' a typed term is kept.
        If txtSuche.Font.Italic Then
            SetWatermarkText()
        End If
        If chkSucheNurAdresskürzel.Checked Then
            lblGesetzteFilter.Text = "ges. Filter: " & chkSucheNurAdresskürzel.Text
        Else
            lblGesetzteFilter.Text = "kein Filter gesetzt"
        End If
    End Sub
    Friend Sub SetWatermarkText()
        If chkSucheNurAdresskürzel.Checked Then
            txtSuche.Text = "Adresskürzel..."
        Else
            txtSuche.Text = "Suchbegriff..."
        End If
    End Sub

  ''' <summary>
  ''' The result goes into the field _FindAdrNrGesAndInTextRech, because RunWorkerCompleted reads it
  ''' there on the UI thread. e.Argument is whatever was passed when the worker was started.
  ''' </summary>
  Private Sub bgwFindAdrNrGesAndInTextRech_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwFindAdrNrGesAndInTextRech.DoWork
    _FindAdrNrGesAndInTextRech = oClsAdress.oAdressen.FindAdrNraAndInTextRech(e.Argument, Adressen.enuAddressRange.All)
  End Sub

  Private Sub bgwFindAdrNrGesAndInTextRech_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwFindAdrNrGesAndInTextRech.RunWorkerCompleted

    If _FindAdrNrGesAndInTextRech = True Then
      With oClsAdress
        ' The restriction is applied before the count check, so a restriction that removes every
        ' hit ends the search as if nothing was found.
        If .sAdressEinschränkung <> "" Then
          .oAdressen.AdresseEinschraenken(.sAdressEinschränkung)
        End If

        If .oAdressen.Count = 0 Then
          oClsAdress.bSearchAdrNrGes = False
          Me.Cursor = Cursors.Default
          bNoEvents = False
          Exit Sub
        Else
          If .AddressListFill(.oAdressen, C1fgAdressen, clsAdress.enuFillType.All) = False Then
            oClsAdress.bSearchAdrNrGes = False
            Me.Cursor = Cursors.Default
            bNoEvents = False
            Exit Sub
          End If
          ' bNoEvents is cleared before AddressShow, so events raised while the address is
          ' displayed are no longer suppressed.
          bNoEvents = False
          ' Index 0 shows the first address of the result list.
          If .AddressShow(.oAdressen, 0, True) = False Then
            oClsAdress.bSearchAdrNrGes = False
            Me.Cursor = Cursors.Default
            bNoEvents = False
            Exit Sub
          End If

          txtAdrNrA.SelectAll()

          ' With several hits, focus goes to the grid for choosing one. With exactly one hit and a
          ' visible OK button, bNoOk is set and focus goes to OK.
          If oClsAdress.oAdressen.Count > 1 Then
            C1fgAdressen.Focus()
          ElseIf oClsAdress.oAdressen.Count = 1 Then
            If btnOk.Visible Then
              bNoOk = True
              btnOk.Focus()
            End If
          End If
          ' The contact-person tab opens only if an address with contact person is being taken
          ' over, that tab is enabled and an address is active (index above -1).
          If Uebernehmen = clsPrivoLia.Uebernahme.adresseMitAnsprechpartner And ansprechpartnerRegisterAnzeigen = True And _oClsAdress.nActiveAddressIndex > -1 Then
            tabDetails.SelectedTab = tabDetailsPgAnsprechpartner
          End If

          oClsAdress.bSearchAdrNrGes = False
          Me.Cursor = Cursors.Default
        End If
      End With
    Else
      oClsAdress.bSearchAdrNrGes = False
      Me.Cursor = Cursors.Default
      bNoEvents = False
    End If
  End Sub
#End Region

#Region "SuchOptionen"

    Private Sub btnSuchoptionen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSuchoptionen.Click
        With pnlSuchoptionen
            If .Visible = False Then
                ' The text box location is converted from its parent's coordinates to screen
                ' coordinates and then to form coordinates. This places the panel 1 pixel right of
                ' and just below the box, and the width of 2 less keeps it within the box's edges.
                .Location = Me.PointToClient(txtSuche.Parent.PointToScreen(txtSuche.Location))
                .Location = New Point(.Location.X + 1, .Location.Y + txtSuche.Height + 1)

                .Width = txtSuche.Width - 2
                .Visible = True
                ' Image 1 marks the open panel and image 0 the closed one; the LostFocus handler
                ' also restores image 0.
                btnSuchoptionen.Image = ImageListSuche.Images(1)
                .BringToFront()
            Else
                .Visible = False
                btnSuchoptionen.Image = ImageListSuche.Images(0)
            End If
        End With
    End Sub


  ''' <summary>
  ''' Tab reaches this handler only because PreviewKeyDown marks it as an input key; here it returns
  ''' focus to txtSuche instead of moving to the next control.
  ''' </summary>
  Private Sub chkSucheNurAdresskürzel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkSucheNurAdresskürzel.KeyDown
        If e.KeyCode = Keys.Tab Then
            txtSuche.Focus()
            e.Handled = True
            e.SuppressKeyPress = True ' Do Not send to next control
        End If
    End Sub

  ''' <summary>
  ''' One handler serves the checkbox, the button and the panel. The panel closes only when focus
  ''' has left it and all its children. bNoEvents is then set before focus returns to txtSuche.
  ''' </summary>
  Private Sub Suchoptionen_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSucheNurAdresskürzel.LostFocus, btnSuchoptionen.LostFocus, pnlSuchoptionen.LostFocus

    With pnlSuchoptionen
      If Not .ContainsFocus Then
        .Visible = False
        If ImageListSuche.Images.Count > 0 Then btnSuchoptionen.Image = ImageListSuche.Images(0)
        bNoEvents = True
        Me.txtSuche.Focus()
      End If
    End With

  End Sub

  Private Sub chkSucheNurAdresskürzel_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles chkSucheNurAdresskürzel.PreviewKeyDown

    If e.KeyCode = Keys.Tab Then
      e.IsInputKey = True
    End If

  End Sub
#End Region

  Private Sub cboSperrVermerk_LocationChanged(sender As Object, e As System.EventArgs) Handles cboSperrVermerk.LocationChanged
    txtSperrVermerk.Location = cboSperrVermerk.Location
  End Sub

  Private Sub cboSperrVermerk_SizeChanged(sender As Object, e As System.EventArgs) Handles cboSperrVermerk.SizeChanged
    txtSperrVermerk.Height = cboSperrVermerk.Height
    ' The overlay is 17 pixels narrower than the combo box, so the combo's rightmost 17 pixels
    ' stay uncovered.
    txtSperrVermerk.Width = cboSperrVermerk.Width - 17
  End Sub

   Private Sub txtIBAN_TextChanged(sender As Object, e As System.EventArgs) Handles txtIBAN.TextChanged
     Dim sMaskTemp As String
     Dim nCount As Integer
     ' 34 remains only for unknown country codes, through Case Else.
     Dim nMaskMaxLength As Integer = 34

     ' Below two characters, only two letters are allowed, upper-cased by ">". Beyond two
     ' characters, the mask is left unchanged.
     If txtIBAN.Text.Trim.Length < 2 Then
       IbanMaskeSetzen(">LL")
       Exit Sub
     End If

     If txtIBAN.Text.Trim.Length = 2 Then
      ' The country code sets the full IBAN length, including its two letters.
      Select Case txtIBAN.Text.Trim.ToUpper
       Case "NO"
         nMaskMaxLength = 15
       Case "BE"
         nMaskMaxLength = 16
       Case "DK", "FO", "FI", "GL", "NL"
         nMaskMaxLength = 18
       Case "MK", "SI"
         nMaskMaxLength = 19
       Case "AT", "BA", "EE", "KZ", "LT", "LU"
         nMaskMaxLength = 20
       Case "CH", "CR", "HR", "LV", "LI"
         nMaskMaxLength = 21
       Case "DE", "BH", "BG", "GE", "GB", "IE", "ME", "RS"
         nMaskMaxLength = 22
       Case "GI", "IL", "AE"
         nMaskMaxLength = 23
       Case "AD", "VG", "PK", "MD", "RO", "SA", "SE", "SK", "ES", "CZ", "TN"
         nMaskMaxLength = 24
       Case "PT"
         nMaskMaxLength = 25
       Case "IS", "TR"
         nMaskMaxLength = 26
       Case "FR", "GF", "GP", "MQ", "RE", "PF", "TF", "YT", "NC", "PM", "WF", "GR",
                "IT", "MR", "MC", "SM"
         nMaskMaxLength = 27
       Case "AL", "AZ", "DO", "GT", "LB", "PL", "HU", "CY"
         nMaskMaxLength = 28
       Case "BR", "PS"
         nMaskMaxLength = 29
       Case "KW", "MU"
         nMaskMaxLength = 30
       Case "MT"
         nMaskMaxLength = 31
       Case Else
         nMaskMaxLength = 34
     End Select

     ' For example, "DE" gives 22: ">LL" followed by 20 "A" characters.
     sMaskTemp = ">LL" & StrDup(nMaskMaxLength - 2, "A")

     ' Leerzeichen nach jeder 4. Stelle einfügen
     nCount = 1
     Dim nSpaceCounter As Integer = 0
     ' Index 0 holds ">", so counting starts at 1. A space goes in after every four mask
     ' characters, and nCount skips it. For "DE", this gives ">LLAA AAAA AAAA AAAA AAAA AA", which
     ' is five groups of four followed by two.
     Do
       If nSpaceCounter = 4 Then
         nSpaceCounter = 0
         sMaskTemp = sMaskTemp.Insert(nCount, " ")
         nCount = nCount + 1
       End If

       nSpaceCounter = nSpaceCounter + 1
       nCount = nCount + 1
     Loop While nCount < sMaskTemp.Length
     IbanMaskeSetzen(sMaskTemp)
   End If
   End Sub

  ' Mono's MaskedTextBox drops its text whenever Mask is set, also to the same mask; the mask is
  ' set only when it changes and the typed text is kept, as the framework does on Windows.
  Private Sub IbanMaskeSetzen(ByVal sMask As String)
    If txtIBAN.Mask = sMask Then Exit Sub
    Dim sText As String = txtIBAN.Text.Trim
    txtIBAN.Mask = sMask
    txtIBAN.Text = sText
    ' The caret is put after the restored text so typing continues where it left off.
    txtIBAN.SelectionStart = sText.Length
  End Sub

  Private Sub lblGesetzteFilter_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGesetzteFilter.DoubleClick
    ' Toggling the checkbox also updates this label, through CheckedChanged.
    chkSucheNurAdresskürzel.Checked = Not (chkSucheNurAdresskürzel.Checked)
  End Sub

#Region "Ansprechpartner"

  Private Sub C1fgKontakte_CellChanged(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgKontakte.CellChanged
    ' Grid changes made while bNoEvents is set do not mark the address as changed.
    If bNoEvents Then Exit Sub
    oClsAdress.AddressChanged = True
  End Sub

  Private Sub mnuPopUpKontakteEinemAnsprechpartnerZuweisen_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Click
    Dim oApNeu As Ansprechpartner
    Dim nIndex As Integer
    Dim sName As String
    Dim eKontaktArt As Kontakt.enuKontaktArt
    Dim eKontaktArtTyp As Kontakt.enuKontaktArtTyp

    ' The contact kind of the selected grid row is read first, because the selection dialog
    ' filters by it. CInt requires the cell to hold a number.
    eKontaktArt = CInt(C1fgKontakte.GetData(C1fgKontakte.Row, C1fgKontakte.Cols("KontaktArt").Index))

    Using oAuswahl As New frmAnsprechpartnerAuswahl
      Dim oAnsprechpartner As New Ansprechpartnern(oClsAdress.oAdrSrv)
      ' The contact persons of the active address are loaded by its AdrNrGes.
      oAnsprechpartner.Find(oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).AdrNrGes)

      oApNeu = oAuswahl.AnsprechpartnerAuswahl(oAnsprechpartner, eKontaktArt, eKontaktArtTyp)
      ' Nothing means no person was chosen, and the row is left untouched.
      If oApNeu Is Nothing Then Exit Sub

      ' The row's ID locates the contact in the active address's Kontakte collection (rows added
      ' after the empty entry row carry an Index one above their position there); an unsaved row
      ' finds none, and saving stores its assignment from the grid row.
      ' The model and the grid row are both updated so they match.
      nIndex = oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).Kontakte.IndexFromId(CInt(C1fgKontakte.GetData(C1fgKontakte.Row, C1fgKontakte.Cols("ID").Index)))
      ' The combined name and contact-kind text is written to both the model and the grid row, so
      ' they show the same label.
      sName = oApNeu.NameToString & " - " & frmAnsprechpartner.KontaktArtText(eKontaktArt, eKontaktArtTyp)
      If nIndex > -1 Then oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).Kontakte.UpdateAnsprechpartner(nIndex, oApNeu.AnsprechpartnerID, eKontaktArtTyp, sName)
      With C1fgKontakte
        .SetData(.Row, .Cols("AnsprechpartnerId").Index, oApNeu.AnsprechpartnerID)
        .SetData(.Row, .Cols("Name").Index, sName)
        .SetData(.Row, .Cols("KontaktArtTyp").Index, CInt(eKontaktArtTyp))
        ' The last image in imlKontakte marks the row as assigned, and editing is locked so the
        ' assignment stays as chosen.
        .SetCellImage(.Row, .Cols("Ansprechpartner").Index, imlKontakte.Images(imlKontakte.Images.Count - 1))
        .Rows(.Row).AllowEditing = False
      End With
    End Using
  End Sub

#End Region

End Class
