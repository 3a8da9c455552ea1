' Handles the address list grid, the address-number box and the entry into the address detail
' fields on the address form, keeping the list, the selected row and the shared oClsAdress state
' in step. When the selected grid row changes, BeforeSelChange first settles unsaved work: it
' saves, discards or cancels the move. AfterSelChange then loads the chosen address through
' oClsAdress.AddressShow, and AfterRowColChange bolds the active row. Entering a detail field is
' refused while no address is active. Otherwise the matching combo box is filled: salutations,
' letter salutations and the two Selekt lists are loaded once and cached on oClsAdress, while
' towns, postcodes and banks are queried again on every entry from the text of related fields.
' When a filled combo is still empty, it is handed to tmrComboBoxes through the shared oComboBox
' field.
Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm


#Region "1 ! Global events"

#Region "11 ! Controls"

    ''' <summary>
    ''' Normalises the typed address number in place. Setting Text here raises TextChanged again, so
    ''' bKeyDown is set first; the nested call only clears the flag and skips the work. Without it
    ''' the handler would run on its own output. Example for a new address: "müller &amp; co."
    ''' becomes "MÜLLER &amp; CO.", then "MUELLER &amp; CO.", then "MUELLER  CO" after "&amp;" and
    ''' "." are removed (the spaces stay).
    ''' </summary>
    Private Sub txtAdrNrA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAdrNrA.TextChanged
        If bNoEvents Then Exit Sub
        If bKeyDown Then
            Me.bKeyDown = False
        Else
            Dim sAdrNrA As String
            ' Upper-casing and removing "#" and "'" apply to every address, new or existing.
            sAdrNrA = txtAdrNrA.Text.ToUpper
            sAdrNrA = Replace(sAdrNrA, "#", "")
            sAdrNrA = Replace(sAdrNrA, "'", "")
            ' Umlaut folding and removal of the punctuation set only happen while a new address is
            ' being created.
            If oClsAdress.bNew Then
                sAdrNrA = Replace(sAdrNrA, "Ä", "AE")
                sAdrNrA = Replace(sAdrNrA, "Ö", "OE")
                sAdrNrA = Replace(sAdrNrA, "Ü", "UE")
                sAdrNrA = Replace(sAdrNrA, "ß", "SS")
                sAdrNrA = Replace(sAdrNrA, "!", "")
                sAdrNrA = Replace(sAdrNrA, "§", "")
                sAdrNrA = Replace(sAdrNrA, "$", "")
                sAdrNrA = Replace(sAdrNrA, "%", "")
                sAdrNrA = Replace(sAdrNrA, "&", "")
                sAdrNrA = Replace(sAdrNrA, "/", "")
                sAdrNrA = Replace(sAdrNrA, "(", "")
                sAdrNrA = Replace(sAdrNrA, ")", "")
                sAdrNrA = Replace(sAdrNrA, "=", "")
                sAdrNrA = Replace(sAdrNrA, "?", "")
                sAdrNrA = Replace(sAdrNrA, "[", "")
                sAdrNrA = Replace(sAdrNrA, "]", "")
                sAdrNrA = Replace(sAdrNrA, "{", "")
                sAdrNrA = Replace(sAdrNrA, "}", "")
                sAdrNrA = Replace(sAdrNrA, "\", "")
                sAdrNrA = Replace(sAdrNrA, "´", "")
                sAdrNrA = Replace(sAdrNrA, "`", "")
                sAdrNrA = Replace(sAdrNrA, "*", "")
                sAdrNrA = Replace(sAdrNrA, "+", "")
                sAdrNrA = Replace(sAdrNrA, "~", "")
                sAdrNrA = Replace(sAdrNrA, """", "")
                sAdrNrA = Replace(sAdrNrA, "^", "")
                sAdrNrA = Replace(sAdrNrA, "°", "")
                sAdrNrA = Replace(sAdrNrA, "<", "")
                sAdrNrA = Replace(sAdrNrA, ">", "")
                sAdrNrA = Replace(sAdrNrA, "|", "")
                sAdrNrA = Replace(sAdrNrA, ",", "")
                sAdrNrA = Replace(sAdrNrA, ";", "")
                sAdrNrA = Replace(sAdrNrA, ".", "")
                sAdrNrA = Replace(sAdrNrA, ":", "")
            End If
            If sAdrNrA IsNot Nothing Then
                ' Text is written back only when the cleaned value differs from the current text.
                ' The written value is cut to at most 20 characters.
                If txtAdrNrA.Text <> sAdrNrA Then
                    Me.bKeyDown = True
                    txtAdrNrA.Text = Strings.Left(sAdrNrA, 20)
                    txtAdrNrA.SelectionStart = sAdrNrA.Length
                End If
            End If
        End If
    End Sub

    Private Sub C1fgAdressen_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles C1fgAdressen.AfterRowColChange
        ' Row indexes outside the grid, negative or past the last row, would make the Rows(...)
        ' lookups below fail, so such changes are ignored.
        If e.NewRange.r1 < 0 Or e.OldRange.r1 < 0 Then Exit Sub
        If e.NewRange.r1 > (C1fgAdressen.Rows.Count - 1) Or e.OldRange.r1 > (C1fgAdressen.Rows.Count - 1) Then Exit Sub
        ' Only a change of row matters. The previous row's font is set back to regular and the new
        ' row's font is set to bold, so exactly the active row stands out.
        If e.NewRange.r1 <> e.OldRange.r1 Then
            With C1fgAdressen
                Dim oNewStyle As C1.Win.C1FlexGrid.CellStyle
                oNewStyle = CType(.Rows(e.OldRange.r1), C1.Win.C1FlexGrid.RowCol).StyleNew
                oNewStyle.Font = New Font(oNewStyle.Font, FontStyle.Regular)
                CType(.Rows(e.OldRange.r1), C1.Win.C1FlexGrid.RowCol).Style = oNewStyle
                oNewStyle = CType(.Rows(e.NewRange.r1), C1.Win.C1FlexGrid.RowCol).StyleNew
                oNewStyle.Font = New Font(oNewStyle.Font, FontStyle.Bold)
                CType(.Rows(e.NewRange.r1), C1.Win.C1FlexGrid.RowCol).Style = oNewStyle
            End With
        End If
    End Sub

    Private Sub C1fgAdressen_AfterSelChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles C1fgAdressen.AfterSelChange
        If bNoEvents Then Exit Sub
        ' Loads the address whose position in oAdressen is stored in the hidden "Index" column of
        ' the current row. The grid's sort order therefore does not matter.
        If e.NewRange.r1 <> e.OldRange.r1 Then
            With C1fgAdressen
                oClsAdress.AddressShow(oClsAdress.oAdressen, CInt(.GetData(.Row, .Cols("Index").Index)), True)
            End With
        End If
    End Sub

    Private Sub C1fgAdressen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1fgAdressen.KeyDown
        ' Enter acts like clicking btnOk, but only while that button is visible. Delete removes
        ' the row only when oClsAdress.bMischListe is set. Other keys pass through.
        If e.KeyCode = Keys.Enter Then
            If btnOk.Visible Then
                e.Handled = True
                Control_Click(btnOk, e)
            End If
            Exit Sub
        ElseIf e.KeyCode = Keys.Delete Then
            If oClsAdress.bMischListe Then
                AdresseAusMischlisteEntfernen()
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs before the grid moves to another row and decides whether the move may happen. Setting
    ''' e.Cancel keeps the selection on the current row, so a failed save or a Cancel answer leaves
    ''' the user on the unsaved address.
    ''' </summary>
    Private Sub C1fgAdressen_BeforeSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles C1fgAdressen.BeforeSelChange
        If bNoEvents Then Exit Sub
        If e.NewRange.r1 <> e.OldRange.r1 Then
            ' Prompts are shown only when the save button has both logic and rights. Otherwise the
            ' Else branch below silently clears every change flag, and pending edits are dropped.
            If btnSave.bnLogikVorhanden And btnSave.bnRechtVorhanden Then
                ' For an unsaved new address, Yes saves it and No deletes it through
                ' AddressDel(False). In both cases the move is blocked if the call returns False.
                If oClsAdress.bNew Then
                    Select Case MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & ControlChars.NewLine & _
                                                "Soll die Adresse jetzt angelegt werden?", modMain.APP_NAME, _
                                                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case Windows.Forms.DialogResult.Yes
                            If Not oClsAdress.AddressSave() Then
                                e.Cancel = True
                            Else

                            End If


                        Case Windows.Forms.DialogResult.No
                            If Not oClsAdress.AddressDel(False) Then
                                e.Cancel = True
                            Else

                            End If


                        Case Windows.Forms.DialogResult.Cancel
                            e.Cancel = True
                    End Select
                Else
                    ' For an existing address, the user is asked only when an address is active,
                    ' it has changes and nUserRights is above 1. With rights of 1 or less the move
                    ' goes ahead without clearing the flags.
                    If Not oClsAdress.oAdressen Is Nothing And oClsAdress.nActiveAddressIndex > -1 Then
                        If oClsAdress.AddressChanged Then
                            If oClsAdress.nUserRights > 1 Then
                                Select Case MessageBox.Show("Die aktuelle Adresse wurde geändert!" & ControlChars.NewLine & _
                                                            "Sollen die Änderungen jetzt gespeichert werden?", modMain.APP_NAME, _
                                                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                    Case Windows.Forms.DialogResult.Yes
                                        If Not oClsAdress.AddressSave() Then
                                            e.Cancel = True
                                        Else

                                        End If

                                    Case Windows.Forms.DialogResult.No
                                        ' Answering No clears the general change flag together
                                        ' with the five condition-related flags, so the next
                                        ' address starts with no pending changes.
                                        oClsAdress.AddressChanged = False
                                        oClsAdress.bGenerellerNachlassChanged = False
                                        oClsAdress.bNachlässeChanged = False
                                        oClsAdress.bSonderPreiseChanged = False
                                        oClsAdress.bZahlungsKonditionChanged = False
                                        oClsAdress.bSonderFaktorChanged = False
                                    Case Windows.Forms.DialogResult.Cancel
                                        e.Cancel = True
                                End Select
                            End If
                        End If
                    End If
                End If
            Else
                oClsAdress.AddressChanged = False
                oClsAdress.bGenerellerNachlassChanged = False
                oClsAdress.bNachlässeChanged = False
                oClsAdress.bSonderPreiseChanged = False
                oClsAdress.bZahlungsKonditionChanged = False
                oClsAdress.bSonderFaktorChanged = False
            End If
        End If
    End Sub

    Private Sub C1fgAdressen_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1fgAdressen.DoubleClick
        ' Only a hit on a data row below the header row 0 confirms through btnOk, and only if that
        ' button is visible.
        If oHitTestAddresses.Row > 0 Then
            If btnOk.Visible Then Control_Click(btnOk, e)
        End If
    End Sub

    Private Sub C1fgAdressen_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1fgAdressen.MouseEnter
        ' Row 0 is the header, so the count excludes it. For example, 6 rows give "5 Adressen".
        ' The tooltip is switched off and on around SetToolTip so that the new text takes effect.
        ToolTip1.Active = False
        ToolTip1.SetToolTip(C1fgAdressen, C1fgAdressen.Rows.Count - 1 & " Adressen")
        ToolTip1.Active = True
    End Sub

#End Region

#Region "12 ! Control groups"

    Private Sub Control_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.Enter, txtVorname.Enter, txtZusatz.Enter, _
                                                                                    cboAnrede.Enter, cboSperrVermerk.Enter, cboAdressArt.Enter, _
                                                                                    txtSperrVermerk.Enter, _
                                                                                    txtStrassePostfach.Enter, cboStrassePostfach.Enter, _
                                                                                    txtLand.Enter, cboOrt.Enter, cboPlz.Enter, _
                                                                                    txtKontakt1.Enter, C1cboKontakt1.Enter, _
                                                                                    txtKontakt3.Enter, C1cboKontakt3.Enter, _
                                                                                    txtKontakt2.Enter, C1cboKontakt2.Enter, _
                                                                                    txtUstId.Enter, _
                                                                                    txtEigeneKdNr.Enter, txtDebitKreditNr.Enter, _
                                                                                    cboBriefAnrede.Enter, _
                                                                                    cboAbteilung.Enter, cboSelekt2.Enter, cboSelekt1.Enter, _
                                                                                    txtKreditLimit.Enter, _
                                                                                    chkMahnSperre.Enter, txtKST.Enter, cboBank.Enter, _
                                                                                    rtfHinweis.Enter, _
                                                                                    txtBIC.Enter, txtIBAN.Enter
        ' Shared Enter handler for the address detail fields. It first blocks editing when there
        ' is nothing to edit, then runs the per-control fill logic.
        If bNoEvents Then Exit Sub
        ' Blocked only when no address is active, no new address is being created and no special
        ' search is running. Focus is sent back to txtSuche, and the warning is shown only if
        ' _FocusCheck is set. The method returns early, so no combo is filled in that state.
        If Not oClsAdress.bNew And oClsAdress.nActiveAddressIndex = -1 And Not oClsAdress.bSpecialSearch Then
            Select Case CType(sender, Control).Name
                Case cboSperrVermerk.Name, txtSperrVermerk.Name _
                , cboAdressArt.Name _
                , cboAnrede.Name, txtName.Name, txtVorname.Name, txtZusatz.Name _
                , cboStrassePostfach.Name, txtStrassePostfach.Name _
                , txtLand.Name, cboPlz.Name, cboOrt.Name _
                , C1cboKontakt1.Name, C1cboKontakt2.Name, C1cboKontakt3.Name, txtKontakt1.Name, txtKontakt2.Name, txtKontakt3.Name _
                , txtUstId.Name, chkMwStPflicht.Name _
                , txtDebitKreditNr.Name, txtEigeneKdNr.Name, cboBriefAnrede.Name, cboSelekt1.Name, cboSelekt2.Name _
                , txtKreditLimit.Name _
                , chkMahnSperre.Name, txtKST.Name _
                , cboAbteilung.Name, rtfHinweis.Name _
                , txtBIC.Name, txtIBAN.Name, cboBank.Name
                    If _FocusCheck Then
                        MessageBox.Show("Es ist keine Adresse ausgewählt." & ControlChars.NewLine & _
                                        "Bitte wählen Sie eine Adresse aus oder legen Sie eine neue Adresse an!", modMain.APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.txtSuche.Focus()
                    End If
                    Exit Sub
            End Select
        End If
        Select Case CType(sender, Control).Name
            Case cboAnrede.Name
                cboAnrede_Enter()
            Case cboBriefAnrede.Name
                cboBriefAnrede_Enter()
            Case cboPlz.Name
                cboPLZ_Enter()
            Case cboOrt.Name
                cboOrt_Enter()
            Case cboSelekt1.Name
                cboSelekt1_Enter()
            Case cboSelekt2.Name
                cboSelekt2_Enter()
            Case cboBank.Name
                cboBank_Enter()
            Case txtKreditLimit.Name
                ' Normalises the credit limit by converting it to a number and back. For example,
                ' "0100" becomes "100". Text that is not numeric is left unchanged.
                If IsNumeric(txtKreditLimit.Text) Then
                    txtKreditLimit.Text = CStr(CDbl(txtKreditLimit.Text))
                End If
        End Select
    End Sub

#Region "121 ! Control_Enter - combo boxes"

    ''' <summary>
    ''' Loads the letter salutations without the drop-down hand-off first, then loads the
    ''' salutations once into oClsAdress.oAnreden. If Find fails, the cursor is reset and the method
    ''' returns, but the object stays assigned, so later entries do not query again.
    ''' </summary>
    Private Sub cboAnrede_Enter()
        BriefAnredenFillValues(False)
        If oClsAdress.oAnreden Is Nothing Then
            Cursor = Cursors.WaitCursor
            oClsAdress.oAnreden = New ALVEDOR.Adressverwaltung.bnNETAdrSrv.Anreden(oClsAdress.oAdrSrv)
            cboAnrede.Items.Clear()
            If oClsAdress.oAnreden.Find() Then
                If oClsAdress.oAnreden.Count > 0 Then
                    Dim n As Integer
                    For n = 0 To oClsAdress.oAnreden.Count - 1
                        cboAnrede.Items.Add(oClsAdress.oAnreden.Item(n).Anrede)
                    Next
                End If
            Else
                Cursor = Cursors.Default
                Exit Sub
            End If
            Cursor = Cursors.Default
        End If
        ' An empty combo with at least one entry is passed on to tmrComboBoxes through the shared
        ' oComboBox field, so the follow-up happens after the Enter event instead of inside it.
        If CType(cboAnrede.Text, String) = "" And oClsAdress.oAnreden.Count > 0 Then
            oComboBox = cboAnrede
            tmrComboBoxes.Enabled = True
        End If
    End Sub

    Private Sub cboBriefAnrede_Enter()
        BriefAnredenFillValues(True)
        ' Shows the placeholders that a letter salutation may contain.
        lblStatus.Text = "Mögliche Platzhalter: $V=Vorname; $N=Nachname; $A=Anrede"
    End Sub

    ''' <summary>
    ''' Fills cboBriefAnrede once and caches the result in oClsAdress.oBriefAnreden. The combo shows
    ''' the raw text, with placeholders, rather than a resolved salutation. bDropDown controls only
    ''' the timer hand-off, so cboAnrede_Enter can preload the list silently.
    ''' </summary>
    Private Sub BriefAnredenFillValues(ByVal bDropDown As Boolean)
        If oClsAdress.oBriefAnreden Is Nothing Then
            Cursor = Cursors.WaitCursor
            oClsAdress.oBriefAnreden = New ALVEDOR.Adressverwaltung.bnNETAdrSrv.BriefAnreden(oClsAdress.oAdrSrv)
            cboBriefAnrede.Items.Clear()
            If oClsAdress.oBriefAnreden.Find() Then
                If oClsAdress.oBriefAnreden.Count > 0 Then
                    Dim n As Integer
                    For n = 0 To oClsAdress.oBriefAnreden.Count - 1
                        cboBriefAnrede.Items.Add(oClsAdress.oBriefAnreden.Item(n).BriefAnredeRaw)
                    Next
                End If
            Else
                Cursor = Cursors.Default
                Exit Sub
            End If
            Cursor = Cursors.Default
        End If
        If bDropDown And CType(cboBriefAnrede.Text, String) = "" And oClsAdress.oBriefAnreden.Count > 0 Then
            oComboBox = cboBriefAnrede
            tmrComboBoxes.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Town entry re-queries on each visit. If the box is still empty and towns were found, the
    ''' first town is preselected and the combo is handed to the timer.
    ''' </summary>
    Private Sub cboOrt_Enter()
        Cursor = Cursors.WaitCursor
        If FillOrte() > 0 Then
            If CType(cboOrt.Text, String) = "" Then
                cboOrt.SelectedIndex = 0
                oComboBox = cboOrt
                tmrComboBoxes.Enabled = True
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds the town list from the current postcode, country and street/postbox choice and
    ''' returns the number of towns found. While bNoFillOrte is set, a nested call returns the
    ''' Integer default of 0 at once. The Finally block clears the flag again on every exit.
    ''' </summary>
    Private Function FillOrte() As Integer
        Try
            If bNoFillOrte Then Exit Function
            bNoFillOrte = True
            cboOrt.Items.Clear()
            ' The SelectedIndex of cboStrassePostfach is cast directly to Ort.enuTyp, so the order
            ' of that combo's items has to match the enum values.
            If oClsAdress.oOrte.Find(cboPlz.Text, txtLand.Text, CType(cboStrassePostfach.SelectedIndex, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort.enuTyp)) Then
                If oClsAdress.oOrte.Count > 0 Then
                    Dim n As Integer
                    For n = 0 To oClsAdress.oOrte.Count - 1
                        cboOrt.Items.Add(oClsAdress.oOrte.Item(n).Ort)
                    Next
                End If
                Return oClsAdress.oOrte.Count
            Else
                Return 0
            End If
        Finally
            bNoFillOrte = False
        End Try
    End Function

    Private Sub cboPLZ_Enter()
        ' No postcode lookup during a special search.
        If oClsAdress.bSpecialSearch Then Exit Sub
        Cursor = Cursors.WaitCursor
        If FillPLZs() > 0 Then
            If CType(cboPlz.Text, String) = "" Then
                cboPlz.SelectedIndex = 0
                oComboBox = cboPlz
                tmrComboBoxes.Enabled = True
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Finds postcodes for the typed town through the "ort:" prefixed query, limited by country and
    ''' street/postbox type. Duplicates are skipped, so the returned count is that of distinct
    ''' postcodes. For example, three hits where two share a postcode give 2.
    ''' </summary>
    Private Function FillPLZs() As Integer

        Dim i As Integer

        cboPlz.Items.Clear()
        If oClsAdress.oPLZs.Find("ort:" & cboOrt.Text, _
                                 txtLand.Text, CType(cboStrassePostfach.SelectedIndex, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort.enuTyp)) Then
            If oClsAdress.oPLZs.Count > 0 Then
                For i = 0 To oClsAdress.oPLZs.Count - 1
                    If Not cboPlz.Items.Contains(oClsAdress.oPLZs.Item(i).PLZ) Then
                        cboPlz.Items.Add(oClsAdress.oPLZs.Item(i).PLZ)
                    End If
                Next
            End If
            Return cboPlz.Items.Count
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Same lazy load-once pattern as cboAnrede_Enter, using the Selekt1 index. The list is cached
    ''' in oClsAdress.oSelekt1, so a second entry reuses it without a new query.
    ''' </summary>
    Private Sub cboSelekt1_Enter()
        If oClsAdress.oSelekt1 Is Nothing Then
            Cursor = Cursors.WaitCursor
            oClsAdress.oSelekt1 = New ALVEDOR.Adressverwaltung.bnNETAdrSrv.Selekts(oClsAdress.oAdrSrv)
            cboSelekt1.Items.Clear()
            If oClsAdress.oSelekt1.Find(ALVEDOR.Adressverwaltung.bnNETAdrSrv.Selekts.enuSelektIndex.Selekt1) Then
                If oClsAdress.oSelekt1.Count > 0 Then
                    Dim n As Integer
                    For n = 0 To oClsAdress.oSelekt1.Count - 1
                        cboSelekt1.Items.Add(oClsAdress.oSelekt1.Item(n).Selekt)
                    Next
                End If
            Else
                Cursor = Cursors.Default
                Exit Sub
            End If
            Cursor = Cursors.Default
        End If
        If CType(cboSelekt1.Text, String) = "" And oClsAdress.oSelekt1.Count > 0 Then
            oComboBox = cboSelekt1
            tmrComboBoxes.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same as cboSelekt1_Enter, but with the Selekt2 index and the oSelekt2 cache.
    ''' </summary>
    Private Sub cboSelekt2_Enter()
        If oClsAdress.oSelekt2 Is Nothing Then
            Cursor = Cursors.WaitCursor
            oClsAdress.oSelekt2 = New ALVEDOR.Adressverwaltung.bnNETAdrSrv.Selekts(oClsAdress.oAdrSrv)
            cboSelekt2.Items.Clear()
            If oClsAdress.oSelekt2.Find(ALVEDOR.Adressverwaltung.bnNETAdrSrv.Selekts.enuSelektIndex.Selekt2) Then
                If oClsAdress.oSelekt2.Count > 0 Then
                    Dim n As Integer
                    For n = 0 To oClsAdress.oSelekt2.Count - 1
                        cboSelekt2.Items.Add(oClsAdress.oSelekt2.Item(n).Selekt)
                    Next
                End If
            Else
                Cursor = Cursors.Default
                Exit Sub
            End If
            Cursor = Cursors.Default
        End If
        If CType(cboSelekt2.Text, String) = "" And oClsAdress.oSelekt2.Count > 0 Then
            oComboBox = cboSelekt2
            tmrComboBoxes.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Banks are queried again on every entry. Unlike town and postcode, nothing is preselected
    ''' here; an empty box with results is only handed to the timer.
    ''' </summary>
    Private Sub cboBank_Enter()
        Cursor = Cursors.WaitCursor
        If FillBanken() > 0 Then
            If CType(cboBank.Text, String) = "" Then
                oComboBox = cboBank
                tmrComboBoxes.Enabled = True
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the banks that match the current BIC text and returns the number found, or 0 when Find
    ''' fails.
    ''' </summary>
    Private Function FillBanken() As Integer

        Dim i As Integer

        cboBank.Items.Clear()
        If oClsAdress.oBanken.Find(txtBIC.Text) Then
            If oClsAdress.oBanken.Count > 0 Then
                For i = 0 To oClsAdress.oBanken.Count - 1
                    cboBank.Items.Add(oClsAdress.oBanken.Item(i).Bank)
                Next
            End If
            Return oClsAdress.oBanken.Count
        Else
            Return 0
        End If

    End Function

#End Region

#End Region

#End Region

End Class
