' Runs the address form's help lookup, the address grid's zoom button and its context menus, the
' lazy filling of the five user-field combo boxes from the address database, and the keyboard and
' mouse handling of the contacts grid. Several methods share form state: oClsAdress.bSpecialSearch
' and oClsAdress.bMischListe decide which menu, selection mode and delete path apply. The hit test
' stored in MouseDown is read later by MouseUp and by the delete click. bNoEvents mutes handlers
' during programmatic changes, and cCboBenutzerFelderFilled records which combo boxes already hold
' their full list.
Imports ALVEDOR.Basics.bnNETDBConnect

Imports ALVEDOR.Adressverwaltung.privoLiaSrvConst
Imports ALVEDOR.Adressverwaltung.privoLiaSrvClasses
Imports C1.Win.C1FlexGrid
Imports ALVEDOR.Basics.Enumerations
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETControls

Imports System.ComponentModel
Imports ALVEDOR.Common.Enumerations


Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm


    ''' <summary>
    ''' Picks a help topic and opens it under "Adressverwaltung". An active special search overrides
    ''' the selected tab. Otherwise the topic follows the selected tab page, and the three journal
    ''' pages and the fallback page get different topic names when IS_SOLTERIA is set.
    ''' </summary>
    Private Sub ShowHelp()

        Dim sTopic As String

        If oClsAdress.bSpecialSearch Then

            sTopic = "Spezialsuche"

        Else

            With tabDetails

                Select Case .SelectedTab.Name

                    Case tabDetailsPgZusatzInfos.Name

                        sTopic = "Zusatzinfos"

                    Case tabDetailsPgAnsprechpartner.Name

                        sTopic = "Ansprchpartner"

                    Case tabDetailsPgZahlungsVereinbarungen.Name

                        sTopic = "Zahlungsvereinbarungen"

                    Case tabDetailsPgVerknüpfungen.Name

                        sTopic = "Verknuepfungen"

                    Case tabDetailsPgAngebotsJournal.Name

                        ' IS_SOLTERIA picks another topic name for the three journals and for the
                        ' default page.
                        If Not bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then

                            sTopic = "Angebotsjournal"

                        Else

                            sTopic = "Angebote"

                        End If

                    Case tabDetailsPgAuftragsJournal.Name

                        If Not bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then

                            sTopic = "Auftragsjournal"

                        Else

                            sTopic = "Aufträge"

                        End If

                    Case tabDetailsPgRechnungsJournal.Name

                        If Not bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then

                            sTopic = "Rechnungsjournal"

                        Else

                            sTopic = "Rechnungen"

                        End If

                    Case tabDetailsPgWartung.Name

                        sTopic = "Wartung"

                    Case Else

                        If Not bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then

                            sTopic = "Adressverwaltung"

                        Else

                            sTopic = "Oberflaeche_Adressverwaltung"

                        End If
                End Select
            End With
        End If

        ' A failure to open help is not passed on; the error log is initialised, written with an
        ' exclamation icon and disposed, in that order, so the form keeps running.
        Try
            bnNETBasis.clsBnNETRessources.AufrufHilfe("Adressverwaltung", sTopic)
        Catch ex As Exception
            bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Allgemeiner Fehler beim Anzeigen der Hilfe", ex.Message, MessageBoxIcon.Exclamation)
            bnNETBasis.clsBnNETErrorLog.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Collapsing, expanding or rebuilding the tree changes how many rows are shown, and so whether
    ''' the grid needs scrollbars; the zoom button is re-placed each time.
    ''' </summary>
    Private Sub C1fgAdressen_GridChanged(sender As Object, e As C1.Win.C1FlexGrid.GridChangedEventArgs) Handles C1fgAdressen.GridChanged

        If e.GridChangedType = C1.Win.C1FlexGrid.GridChangedTypeEnum.CollapseExpand Or e.GridChangedType = C1.Win.C1FlexGrid.GridChangedTypeEnum.TreeChanged Then ShowZoomButton()

    End Sub

    ''' <summary>
    ''' Shows or hides the zoom button according to the grid's scrollbars and does nothing while the
    ''' list is zoomed, so the button keeps its place in that state. Size and position are set only
    ''' when the button is hidden; a visible button is not moved if the grid is later resized.
    ''' </summary>
    Friend Sub ShowZoomButton()

        If bListZoomed Then Exit Sub

        Select Case CheckScrollBars(C1fgAdressen)

            Case ScrollBars.None

                btnListZoom.Visible = False

                If bListZoomed Then btnListZoom_Click(Nothing, Nothing)

            Case ScrollBars.Horizontal

                btnListZoom.Visible = False

                If bListZoomed Then btnListZoom_Click(Nothing, Nothing)

            Case ScrollBars.Vertical

                With btnListZoom

                    If Not .Visible Then

                        Dim nBtn As Integer = SystemInformation.VerticalScrollBarWidth

                        .Width = nBtn
                        .Height = nBtn
                        .Top = C1fgAdressen.Top + C1fgAdressen.Height - .Height - 1
                        .Left = C1fgAdressen.Left + C1fgAdressen.Width - 2 * .Width - 1
                        .Visible = True
                        .BringToFront()

                    End If

                End With

            Case ScrollBars.Both

                With btnListZoom

                    If Not .Visible Then

                        Dim nBtnW As Integer = SystemInformation.VerticalScrollBarWidth
                        Dim nBtnH As Integer = SystemInformation.HorizontalScrollBarHeight

                        .Width = nBtnW
                        .Height = nBtnH
                        .Left = C1fgAdressen.Left + C1fgAdressen.Width - .Width - 1
                        .Top = C1fgAdressen.Top + C1fgAdressen.Height - .Height - 1
                        .Visible = True
                        .BringToFront()

                    End If

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Infers the visible scrollbars from the gap between the control's outer bounds and its client
    ''' area. A dimension counts as scrolled when it lost at least one system scrollbar size.
    ''' Example: Bounds width 500, client width 481, bar width 17 gives 19 &gt;= 17, so a vertical
    ''' bar is reported.
    ''' </summary>
    Private Function CheckScrollBars(oFg As C1FlexGrid) As ScrollBars

        Dim nScrollBarVW As Integer = SystemInformation.VerticalScrollBarWidth
        Dim nScrollBarHH As Integer = SystemInformation.HorizontalScrollBarHeight
        Dim rectGrid As Rectangle = oFg.Bounds
        Dim rectInside As Rectangle = oFg.ClientRectangle

        Dim bVerSB As Boolean = rectGrid.Width - rectInside.Width >= nScrollBarVW
        Dim bHorSB As Boolean = rectGrid.Height - rectInside.Height >= nScrollBarHH

        If bVerSB And bHorSB Then

            Return ScrollBars.Both

        ElseIf bVerSB Then

            Return ScrollBars.Vertical

        ElseIf bHorSB Then

            Return ScrollBars.Horizontal

        Else

            Return ScrollBars.None

        End If

    End Function


    ''' <summary>
    ''' Toggles the zoom by moving the grid's top edge. Zoomed, the grid starts at the tab control's
    ''' top and covers it; unzoomed, it starts 8 pixels below the tab control. In both cases its
    ''' height is recomputed so it ends at the status bar. The grid stays hidden while it is moved
    ''' and resized, and the flag flips only after the layout is done.
    ''' </summary>
    Private Sub btnListZoom_Click(sender As System.Object, e As System.EventArgs) Handles btnListZoom.Click

        C1fgAdressen.Visible = False

        If bListZoomed Then

            ' Image 0 is used for the unzoomed layout and image 1 for the zoomed one, so the icon
            ' always matches the state set a few lines below.
            btnListZoom.Image = imlListZoom.Images(0)
            C1fgAdressen.Top = tabDetails.Top + tabDetails.Height + 8

        Else

            btnListZoom.Image = imlListZoom.Images(1)
            C1fgAdressen.Top = tabDetails.Top

        End If

        C1fgAdressen.Height = stsInfo.Top - C1fgAdressen.Top
        C1fgAdressen.Visible = True
        bListZoomed = Not bListZoomed

    End Sub


    ''' <summary>
    ''' Reads the grid each time the header menu opens, so the checkmarks match the current column
    ''' visibility even if columns were shown or hidden elsewhere. The street item maps to the
    ''' column key "StrPstf".
    ''' </summary>
    Private Sub mnuPopUpAddress_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuPopUpAddress.Opening

        With C1fgAdressen
            mnuPopUpAddressAdrNrGes.Checked = .Cols("AdrNrGes").Visible
            mnuPopUpAddressAnrede.Checked = .Cols("Anrede").Visible
            mnuPopUpAddressName.Checked = .Cols("Name").Visible
            mnuPopUpAddressVorname.Checked = .Cols("Vorname").Visible
            mnuPopUpAddressZusatz.Checked = .Cols("Zusatz").Visible

            mnuPopUpAddressStrasse.Checked = .Cols("StrPstf").Visible
            mnuPopUpAddressLand.Checked = .Cols("Land").Visible
            mnuPopUpAddressPLZ.Checked = .Cols("PLZ").Visible
            mnuPopUpAddressOrt.Checked = .Cols("Ort").Visible

            mnuPopUpAddressDebitKreditNr.Checked = .Cols("DebitKreditNr").Visible
            mnuPopUpAddressSperrvermerk.Checked = .Cols("Sperrvermerk").Visible

            mnuPopUpAddressBenutzerFeld1.Checked = .Cols("Benutzerfeld1").Visible
            mnuPopUpAddressBenutzerFeld2.Checked = .Cols("Benutzerfeld2").Visible
            mnuPopUpAddressBenutzerFeld3.Checked = .Cols("Benutzerfeld3").Visible
            mnuPopUpAddressBenutzerFeld4.Checked = .Cols("Benutzerfeld4").Visible
            mnuPopUpAddressBenutzerFeld5.Checked = .Cols("Benutzerfeld5").Visible
        End With

    End Sub


    ''' <summary>
    ''' Each of the following column handlers copies its menu item's Checked state into the
    ''' visibility of one grid column, looked up by key. The Opening handler above resyncs the
    ''' checkmarks from the grid.
    ''' </summary>
    Private Sub mnuPopUpAddressAdrNrGes_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressAdrNrGes.Click

        C1fgAdressen.Cols("AdrNrGes").Visible = mnuPopUpAddressAdrNrGes.Checked

    End Sub

    Private Sub mnuPopUpAddressAnrede_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressAnrede.Click

        C1fgAdressen.Cols("Anrede").Visible = mnuPopUpAddressAnrede.Checked

    End Sub

    Private Sub mnuPopUpAddressVorname_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressVorname.Click

        C1fgAdressen.Cols("Vorname").Visible = mnuPopUpAddressVorname.Checked

    End Sub

    Private Sub mnuPopUpAddressName_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressName.Click

        C1fgAdressen.Cols("Name").Visible = mnuPopUpAddressName.Checked

    End Sub

    Private Sub mnuPopUpAddressZusatz_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressZusatz.Click

        C1fgAdressen.Cols("Zusatz").Visible = mnuPopUpAddressZusatz.Checked

    End Sub


    Private Sub mnuPopUpAddressStrasse_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressStrasse.Click

        C1fgAdressen.Cols("StrPstf").Visible = mnuPopUpAddressStrasse.Checked

    End Sub

    Private Sub mnuPopUpAddressLand_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressLand.Click

        C1fgAdressen.Cols("Land").Visible = mnuPopUpAddressLand.Checked

    End Sub

    Private Sub mnuPopUpAddressPLZ_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressPLZ.Click

        C1fgAdressen.Cols("PLZ").Visible = mnuPopUpAddressPLZ.Checked

    End Sub

    Private Sub mnuPopUpAddressOrt_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressOrt.Click

        C1fgAdressen.Cols("Ort").Visible = mnuPopUpAddressOrt.Checked

    End Sub


    Private Sub mnuPopUpAddressDebitKreditNr_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressDebitKreditNr.Click

        C1fgAdressen.Cols("DebitKreditNr").Visible = mnuPopUpAddressDebitKreditNr.Checked

    End Sub

    Private Sub mnuPopUpAddressSperrvermerk_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressSperrvermerk.Click

        C1fgAdressen.Cols("Sperrvermerk").Visible = mnuPopUpAddressSperrvermerk.Checked

    End Sub


    Private Sub mnuPopUpAddressBenutzerfeld1_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressBenutzerFeld1.Click

        C1fgAdressen.Cols("Benutzerfeld1").Visible = mnuPopUpAddressBenutzerFeld1.Checked

    End Sub

    Private Sub mnuPopUpAddressBenutzerfeld2_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressBenutzerFeld2.Click

        C1fgAdressen.Cols("Benutzerfeld2").Visible = mnuPopUpAddressBenutzerFeld2.Checked

    End Sub

    Private Sub mnuPopUpAddressBenutzerfeld3_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressBenutzerFeld3.Click

        C1fgAdressen.Cols("Benutzerfeld3").Visible = mnuPopUpAddressBenutzerFeld3.Checked

    End Sub

    Private Sub mnuPopUpAddressBenutzerfeld4_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressBenutzerFeld4.Click

        C1fgAdressen.Cols("Benutzerfeld4").Visible = mnuPopUpAddressBenutzerFeld4.Checked

    End Sub

    Private Sub mnuPopUpAddressBenutzerfeld5_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAddressBenutzerFeld5.Click

        C1fgAdressen.Cols("Benutzerfeld5").Visible = mnuPopUpAddressBenutzerFeld5.Checked

    End Sub


    ''' <summary>
    ''' Stores the hit test for the later MouseUp and delete handlers. Row &gt; 0 excludes the
    ''' header row 0 and the -1 of a click outside all rows.
    ''' </summary>
    Private Sub C1fgAdressen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1fgAdressen.MouseDown

        oHitTestAddresses = C1fgAdressen.HitTest(e.X, e.Y)

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' In mixed-list mode the current row is not moved on right-click, so the context menu
            ' acts on the rows already selected.
            If Not oClsAdress.bMischListe Then

                If oHitTestAddresses.Row > 0 Then C1fgAdressen.Row = oHitTestAddresses.Row

            End If

        End If

    End Sub

    ''' <summary>
    ''' Chooses the context menu on right-button release, using the hit test taken at MouseDown.
    ''' </summary>
    Private Sub C1fgAdressen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1fgAdressen.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Right Then

            If oClsAdress.bSpecialSearch Then

                ' In mixed-list mode the item removes entries from the list. It is enabled only
                ' when the click hit a data row that is part of the selection, because the removal
                ' works on all selected rows.
                If oClsAdress.bMischListe Then

                    mnuPopUPSpezialsucheDel.Text = "Einträge aus Liste entfernen"

                    If oHitTestAddresses.Row <= 0 Then

                        mnuPopUPSpezialsucheDel.Enabled = False

                    ElseIf C1fgAdressen.Rows(oHitTestAddresses.Row).Selected Then

                        mnuPopUPSpezialsucheDel.Enabled = True

                    Else

                        mnuPopUPSpezialsucheDel.Enabled = False

                    End If

                Else

                    mnuPopUPSpezialsucheDel.Text = "Löschen"

                    If oHitTestAddresses.Row > 0 Then

                        mnuPopUPSpezialsucheDel.Enabled = True

                    Else

                        mnuPopUPSpezialsucheDel.Enabled = False

                    End If

                End If

                mnuPopUPSpezialsuche.Show(C1fgAdressen, New System.Drawing.Point(e.X, e.Y))

            Else

                ' In normal mode a right-click on the header row opens the column chooser and one
                ' on a data row opens the delete menu; a click outside the rows (-1) opens no
                ' menu.
                If oHitTestAddresses.Row = 0 Then

                    mnuPopUpAddress.Show(C1fgAdressen, New System.Drawing.Point(e.X, e.Y))

                ElseIf oHitTestAddresses.Row > 0 Then

                    mnuPopUpAddressDel.Show(C1fgAdressen, New System.Drawing.Point(e.X, e.Y))

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Switches mixed-list mode on or off from the menu checkmark. In that mode the header cells
    ''' turn pale yellow and the grid allows multi-row ListBox selection; leaving it restores the
    ''' system control colour and single-row selection.
    ''' </summary>
    Friend Sub mnuPopUpSpezialSucheMischliste_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUPSpezialsucheMischliste.Click

        oClsAdress.bMischListe = mnuPopUPSpezialsucheMischliste.Checked

        If oClsAdress.bMischListe Then

            C1fgAdressen.Styles(CellStyleEnum.Fixed).BackColor = Color.FromArgb(255, 255, 192)
            C1fgAdressen.SelectionMode = SelectionModeEnum.ListBox

        Else

            C1fgAdressen.Styles(CellStyleEnum.Fixed).BackColor = SystemColors.Control
            C1fgAdressen.SelectionMode = SelectionModeEnum.Row

        End If

    End Sub

    ''' <summary>
    ''' Mixed-list mode removes every selected entry. Otherwise only the address hit by the
    ''' right-click is deleted, and a click on the header or outside the rows does nothing.
    ''' </summary>
    Private Sub mnuPopUpSpezialSucheDel_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUPSpezialsucheDel.Click

        If oClsAdress.bMischListe Then

            AdresseAusMischlisteEntfernen()

        ElseIf oHitTestAddresses.Row > 0 Then

            oClsAdress.AddressDel(False)

        End If

    End Sub

    ''' <summary>
    ''' Removes all selected rows from the mixed list and then shows a remaining address, or clears
    ''' the form when none is left.
    ''' </summary>
    Private Sub AdresseAusMischlisteEntfernen()

        With C1fgAdressen

            ' The walk goes from the last row down to 1, so if a deletion drops its grid row, the
            ' rows still to be checked keep their indexes; row 0 is the header and is skipped. The
            ' "Index" column gives the address key passed to AddressDel.
            For LfNr As Integer = .Rows.Count - 1 To 1 Step -1

                If .Rows(LfNr).Selected Then oClsAdress.AddressDel(CInt(.GetData(LfNr, .Cols("Index").Index)), False, True)

            Next LfNr

            ' Only the header row left means the list is empty, so there is no active address (-1)
            ' and the detail fields are reset.
            If .Rows.Count = 1 Then

                oClsAdress.nActiveAddressIndex = -1
                oClsAdress.FieldsReset(False)

            Else

                ' If no row is current after the deletions, row 1 is made current with events
                ' muted, so that .Rows(.Row) below does not get index -1.
                If .Row = -1 Then

                    bNoEvents = True
                    .Row = 1                             'needed for .Rows(.Row)
                    bNoEvents = False

                End If

                ' The current row is selected, scrolled into view, and its Index value becomes the
                ' active address, which is then shown.
                .Rows(.Row).Selected = True
                .ShowCell(.Row, .LeftCol)
                oClsAdress.nActiveAddressIndex = CInt(.GetData(.Row, .Cols("Index").Index))
                oClsAdress.AddressShow(oClsAdress.oAdressen, oClsAdress.nActiveAddressIndex, True)

            End If

        End With

    End Sub


    ''' <summary>
    ''' Starts a new search. In mixed-list mode the flag is cleared only for the duration of
    ''' btnSearchNew_Click and then set again, so the search runs as in normal mode and the mode
    ''' itself stays on.
    ''' </summary>
    Private Sub mnuPopUpSpezialSucheClear_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUPSpezialsucheClear.Click

        If oClsAdress.bMischListe Then

            oClsAdress.bMischListe = False
            btnSearchNew_Click(btnSearchNew, Nothing)
            oClsAdress.bMischListe = True

        Else

            btnSearchNew_Click(btnSearchNew, Nothing)

        End If

    End Sub


    ''' <summary>
    ''' Fills a user-field combo box from the address database the first time it is dropped down.
    ''' The key is the control name without "cbo", e.g. "cboBenutzerFeld3" becomes "BenutzerFeld3".
    ''' It serves both as the key in cCboBenutzerFelderFilled and as the recordset field name.
    ''' </summary>
    Private Sub cboBenutzerFeld_DropDown(sender As Object, e As System.EventArgs) Handles cboBenutzerFeld1.DropDown, cboBenutzerFeld2.DropDown,
                                                                                          cboBenutzerFeld3.DropDown, cboBenutzerFeld4.DropDown, cboBenutzerFeld5.DropDown

        Try
            bNoEvents = True
            Dim oCbo As ComboBox = CType(sender, ComboBox)
            Dim sFull As String = oCbo.Name.Replace("cbo", String.Empty)

            ' Once the entry is True, later drop-downs reuse the loaded items and do not query
            ' again.
            If CBool(cCboBenutzerFelderFilled(sFull)) = False Then

                Me.Cursor = Cursors.WaitCursor

                ' If the database cannot be opened, the method returns early; the Finally block
                ' still resets the cursor and bNoEvents.
                If Not dbOpenAdress(oClsAdress.oFilePath.GetDBPfad(DBArten.AdressDB)) Then

                    Me.Cursor = Cursors.Default
                    Exit Sub

                End If

                ' When the query fails, the recordset and the database connection are released
                ' before returning, as on the success path.
                If Not QueryBenutzerfeld(sFull) Then

                    Me.Cursor = Cursors.Default

                    rsBenutzerfeld.Dispose()
                    rsBenutzerfeld = Nothing

                    dbAdressen.CloseDatabase()
                    dbAdressen.Dispose()
                    dbAdressen = Nothing

                    Exit Sub

                End If

                ' Old items, such as a value typed in earlier, are removed before each value of
                ' the field is added as a string in recordset order.
                Do While oCbo.Items.Count > 0

                    oCbo.Items.RemoveAt(0)

                Loop

                Do Until rsBenutzerfeld.EOF

                    oCbo.Items.Add(CStr(rsBenutzerfeld.Field(sFull)))
                    rsBenutzerfeld.MoveNext(1)

                Loop

                rsBenutzerfeld.Dispose()
                rsBenutzerfeld = Nothing

                dbAdressen.CloseDatabase()
                dbAdressen.Dispose()
                dbAdressen = Nothing

                ' A Collection item cannot be reassigned, so the entry is removed and added again
                ' as True under the same key.
                cCboBenutzerFelderFilled.Remove(sFull)
                cCboBenutzerFelderFilled.Add(True, sFull)

            End If
        Finally

            Me.Cursor = Cursors.Default
            bNoEvents = False

        End Try

    End Sub

    ''' <summary>
    ''' On leaving a user-field combo box with text in it, the text is matched to a stored value.
    ''' When the full list is loaded, an exact match in the items is selected. Otherwise the
    ''' database is asked for the top match of the typed text, and if a record comes back, its field
    ''' value replaces the text.
    ''' </summary>
    Private Sub cboBenutzerFeld_Leave(sender As Object, e As System.EventArgs) Handles cboBenutzerFeld1.Leave, cboBenutzerFeld2.Leave,
                                                                                       cboBenutzerFeld3.Leave, cboBenutzerFeld4.Leave, cboBenutzerFeld5.Leave

        Dim oCbo As ComboBox = CType(sender, ComboBox)

        If oCbo.Text = "" Then Exit Sub

        Dim sFull As String = oCbo.Name.Replace("cbo", String.Empty)
        Dim nRow As Integer

        If CBool(cCboBenutzerFelderFilled(sFull)) Then

            Me.Cursor = Cursors.WaitCursor
            ' FindStringExact ignores case, so typing "abc" selects an item "ABC" and takes over
            ' its spelling.
            nRow = oCbo.FindStringExact(oCbo.Text)

            If nRow > -1 Then oCbo.SelectedIndex = nRow
            Me.Cursor = Cursors.Default

        Else

            Me.Cursor = Cursors.WaitCursor

            ' This handler has no Finally block, so each exit path resets the cursor itself.
            If Not dbOpenAdress(oClsAdress.oFilePath.GetDBPfad(DBArten.AdressDB)) Then Me.Cursor = Cursors.Default : Exit Sub

            If Not QueryBenutzerfeldTop(sFull, oCbo.Text) Then

                Me.Cursor = Cursors.Default

                rsBenutzerfeld.Dispose()
                rsBenutzerfeld = Nothing

                dbAdressen.CloseDatabase()
                dbAdressen.Dispose()
                dbAdressen = Nothing

                Exit Sub

            End If

            If rsBenutzerfeld.RecordCount > 0 Then oCbo.Text = CStr(rsBenutzerfeld.Field(sFull))

            rsBenutzerfeld.Dispose()
            rsBenutzerfeld = Nothing

            dbAdressen.CloseDatabase()
            dbAdressen.Dispose()
            dbAdressen = Nothing

            Me.Cursor = Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Caps the editor's text length by column when an edit starts: 50 characters for Name and 255
    ''' for Kontakt. Other columns keep the editor's current limit.
    ''' </summary>
    Private Sub C1fgKontakte_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgKontakte.SetupEditor

        If bNoEvents Then Exit Sub
        If C1fgKontakte.Editor Is Nothing Then Exit Sub
        Dim txt As Windows.Forms.TextBox

        With C1fgKontakte
            txt = CType(.Editor, System.Windows.Forms.TextBox)
            Select Case .Col
                Case .Cols("Name").Index
                    txt.MaxLength = 50
                Case .Cols("Kontakt").Index
                    txt.MaxLength = 255
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Keyboard handling for the contacts grid outside special search, skipped while events are
    ''' muted.
    ''' </summary>
    Private Sub C1fgKontakte_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1fgKontakte.KeyDown

        If bNoEvents Then Exit Sub
        If oClsAdress.bSpecialSearch Then Exit Sub

        With C1fgKontakte

            ' Delete empties the current cell, except in the KontaktArt column, and marks the key
            ' handled so the grid does nothing more with it.
            If e.KeyCode = Keys.Delete Then
                If Not .Col = C1fgKontakte.Cols("KontaktArt").Index Then _
                   .SetData(.Row, .Col, "")
                e.Handled = True

            ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then

                ' Enter or Tab in the RightCol column of the last row adds a new contact. Tab is
                ' marked handled so the key does not move focus on from the grid.
                If .Col = .RightCol And .Row = .Rows.Count - 1 Then
                    oClsAdress.KontaktNew()
                    If e.KeyCode = Keys.Tab Then e.Handled = True
                End If

            ElseIf e.KeyCode = Keys.Down Then
                ' Arrow down on the last row adds a new contact, so the cursor can move into it.
                If .Row = .Rows.Count - 1 Then oClsAdress.KontaktNew()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Applies the same add-contact rules while a cell editor is open. Delete is not handled here,
    ''' so inside the editor it deletes text as usual.
    ''' </summary>
    Private Sub C1fgKontakte_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles C1fgKontakte.KeyDownEdit

        If bNoEvents Then Exit Sub
        If oClsAdress.bSpecialSearch Then Exit Sub

        With C1fgKontakte
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then

                If .Col = .RightCol And .Row = .Rows.Count - 1 Then
                    oClsAdress.KontaktNew()
                    If e.KeyCode = Keys.Tab Then e.Handled = True
                End If

            ElseIf e.KeyCode = Keys.Down Then
                If .Row = .Rows.Count - 1 Then oClsAdress.KontaktNew()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Stores the hit test for the contacts grid. A right-click on a data row makes that row
    ''' current, so a context action applies to the row under the cursor.
    ''' </summary>
    Private Sub C1fgKontakte_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1fgKontakte.MouseDown

        oHitTestKontakte = C1fgKontakte.HitTest(e.X, e.Y)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            If oHitTestKontakte.Row > 0 Then
                C1fgKontakte.Row = oHitTestKontakte.Row
            End If
        End If

    End Sub

End Class
