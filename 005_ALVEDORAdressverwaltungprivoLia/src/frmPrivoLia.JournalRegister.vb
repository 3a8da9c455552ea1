' Event handlers for the address form's detail grids and controls: special prices with a pop-up
' date picker, payment conditions, the linked-addresses tree, activities, quotes, invoices, orders
' and maintenance entries. Edits flag oClsAdress through its AddressChanged flag and per-area
' change flags. Code that sets selection itself raises bNoEvents so that handlers ignore the
' change. Several grids store a hit test or button state in MouseDown, and the later MouseUp or
' DoubleClick reads it, so those events depend on MouseDown running first. Double-clicks open
' other modules, each initialized with the shared app path, login info and own master data.
Imports ALVEDOR.Connector.Journale
Imports ALVEDOR.WorkFlow.bnNETWFlowSrv
Imports C1.Win.C1FlexGrid
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETWord.Contracts
Imports ALVEDOR.Basics.Controls.bnNETForm


Partial Friend Class frmPrivoLia
    Inherits clsBnNETForm
#Region "Eauftraege"

    ''' <summary>
    ''' Two cell buttons are handled: the article column opens article selection, and the
    ''' valid-until column opens the calendar. Buttons in any other column do nothing.
    ''' </summary>
    Private Sub C1fgSonderPreise_CellButtonClick(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgSonderPreise.CellButtonClick
        Select Case e.Col
            Case C1fgSonderPreise.Cols("ArtikelNummer").Index
                With C1fgSonderPreise
                    If (.GetData(e.Row, .Cols("ArtikelNummer").Index).ToString = "") And (.GetData(e.Row, .Cols("ArtikelKurztext").Index).ToString = "") Then
                        ' Article selection only starts on a row where both article number and
                        ' short text are empty, so a filled row is never overwritten from here.
                        ' The row is then resized to fit the new text.
                        oClsAdress.ArtikelGet()
                        C1fgSonderPreise.AutoSizeRow(e.Row)
                    End If
                End With
            Case C1fgSonderPreise.Cols("GueltigBis").Index
                If (C1fgSonderPreise.GetData(e.Row, C1fgSonderPreise.Cols("ArtikelNummer").Index).ToString = "") And (C1fgSonderPreise.GetData(e.Row, C1fgSonderPreise.Cols("ArtikelKurztext").Index).ToString = "") Then
                    MessageBox.Show("Bitte wählen Sie zuerst einen Artikel aus.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Moving the cursor to the article column sends the user to the field that
                    ' must be filled first.
                    C1fgSonderPreise.Col = C1fgSonderPreise.Cols("ArtikelNummer").Index
                Else
                    ' The row is kept in a field because the calendar reports its date later in a
                    ' separate event, when the grid's current row may have changed.
                    Me.nGueltigBisRowIndex = C1fgSonderPreise.Row
                    With MonthCalendar1
                        .TodayDate = Today
                        .SelectionStart = Today
                        ' Cell rectangles are in grid coordinates, so they are converted to screen
                        ' and then to form coordinates. The calendar's left edge matches the
                        ' clicked cell, and its top matches row 1, the first data row, not the
                        ' clicked row.
                        .Left = RectangleToClient(C1fgSonderPreise.RectangleToScreen(C1fgSonderPreise.GetCellRect(e.Row, e.Col))).Left
                        .Top = RectangleToClient(C1fgSonderPreise.RectangleToScreen(C1fgSonderPreise.GetCellRect(1, e.Col))).Top
                        .Visible = True
                        .BringToFront()
                        .Focus()
                    End With
                End If
        End Select
    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        With C1fgSonderPreise
            ' The picked date is written to the row stored when the calendar opened, not to the
            ' grid's current row.
            .SetData(Me.nGueltigBisRowIndex, .Cols("GueltigBis").Index, MonthCalendar1.SelectionStart)
        End With
        ' Both flags are set, so the save logic sees the address as changed and the special prices
        ' as needing to be written.
        oClsAdress.bSonderPreiseChanged = True
        oClsAdress.AddressChanged = True
        MonthCalendar1.Visible = False
    End Sub

    ''' <summary>
    ''' Leave and LostFocus both hide the calendar, so clicking anywhere else closes it without
    ''' changing the cell.
    ''' </summary>
    Private Sub MonthCalendar1_Leave(sender As Object, e As EventArgs) Handles MonthCalendar1.Leave
        MonthCalendar1.Visible = False
    End Sub

    Private Sub MonthCalendar1_LostFocus(sender As Object, e As EventArgs) Handles MonthCalendar1.LostFocus
        MonthCalendar1.Hide()
    End Sub

    Private Sub C1fgSonderPreise_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles C1fgSonderPreise.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            With C1fgSonderPreise
                Dim oTmpHitTest As HitTestInfo = C1fgSonderPreise.HitTest(e.X, e.Y)
                If oTmpHitTest.Row > 0 Then
                    ' bNoEvents is held only while the row is set, so the row-change handlers
                    ' ignore this selection made by the right-click.
                    bNoEvents = True
                    .Row = oTmpHitTest.Row
                    bNoEvents = False
                    mnuPopUp.Show(C1fgSonderPreise, New Point(e.X, e.Y))
                End If
            End With
        End If
    End Sub

#End Region

    Private Sub cboSonderfaktoren_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSonderFaktoren.SelectedIndexChanged
        ' The edit button is enabled only for the entry at index 2. This runs before the bNoEvents
        ' check, so the button state stays correct even when the index is set in code.
        If Me.cboSonderFaktoren.SelectedIndex = 2 Then
            btnEditSonderFaktoren.Enabled = True
        Else
            btnEditSonderFaktoren.Enabled = False
        End If
        ' When the index is set in code, the change flags stay untouched and the address does not
        ' count as edited.
        If bNoEvents Then Exit Sub
        oClsAdress.AddressChanged = True
        oClsAdress.bSonderFaktorChanged = True
    End Sub

    Private Sub txtKonditionsNr_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtKonditionsNr.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' Delete empties the condition number and every payment field that belongs to it
            ' together, so no partial condition is left, and marks the payment condition as
            ' changed.
            txtKonditionsNr.Text = ""
            txtSkontoPercent.Text = ""
            txtSkontoTage.Text = ""
            txtNettoTage.Text = ""
            txtZahlungsBedRechnung.Text = ""
            txtZahlungsBedAngebot.Text = ""
            txtSkontoArt.Text = ""
            oClsAdress.AddressChanged = True
            oClsAdress.bZahlungsKonditionChanged = True
        End If
    End Sub

    Private Sub tvVerknuepfungen_MouseDown(sender As Object, e As MouseEventArgs) Handles tvVerknuepfungen.MouseDown
        ' The node under the cursor is stored on every button press, because the DoubleClick
        ' handler reads it rather than the selection.
        oTreeNode = tvVerknuepfungen.GetNodeAt(e.X, e.Y)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If oTreeNode IsNot Nothing Then
                tvVerknuepfungen.SelectedNode = oTreeNode
                ' A node with no parent is a top-level node. For those the separator, delete and
                ' remark entries are hidden, so only child nodes can be deleted or given a remark.
                If tvVerknuepfungen.SelectedNode.Parent Is Nothing Then
                    mnuPopUpVerknüpfungenSeparator1.Visible = False
                    mnuPopUpVerknüpfungenDel.Visible = False
                    mnuPopUpVerknüpfungenBemerkung.Visible = False
                Else
                    mnuPopUpVerknüpfungenSeparator1.Visible = True
                    mnuPopUpVerknüpfungenDel.Visible = True
                    mnuPopUpVerknüpfungenBemerkung.Visible = True
                End If
                mnuPopUpVerknüpfungen.Show(tvVerknuepfungen, New Point(e.X, e.Y))
            End If
        End If
    End Sub

    Private Sub tvVerknuepfungen_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvVerknuepfungen.AfterSelect
        If bNoEvents Then Exit Sub
        ' The node Tag holds the key passed to VerknüpfungShow and is trimmed first. A node
        ' without a Tag would fail on ToString.
        Dim sTmp As String = e.Node.Tag.ToString.Trim()
        oClsAdress.VerknüpfungShow(sTmp)
    End Sub

    Private Sub tvVerknuepfungen_DoubleClick(sender As Object, e As EventArgs) Handles tvVerknuepfungen.DoubleClick
        If oTreeNode IsNot Nothing Then
            Dim sTmp As String
            ' The address number is the node text before " - ". For example, "A100 - Name" gives
            ' "A100". A separator at position 0 counts as missing, and the whole trimmed text is
            ' used.
            If oTreeNode.Text.IndexOf(" - ") > 0 Then
                sTmp = Strings.Left(oTreeNode.Text, oTreeNode.Text.IndexOf(" - ")).Trim
            Else
                sTmp = oTreeNode.Text.Trim
            End If
            ' Double-clicking the node of the address already shown does nothing; only a different
            ' address is loaded.
            If sTmp <> oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes Then
                If bNoEvents Then Exit Sub
                ' An unsaved new address must be resolved first. Yes saves it and No deletes it,
                ' and if either fails the switch stops. Cancel stays on the current address.
                If oClsAdress.bNew Then
                    Select Case MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & vbNewLine & _
                                                "Soll die Adresse jetzt angelegt werden?" _
                                                , APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case System.Windows.Forms.DialogResult.Yes
                            If oClsAdress.AddressSave = False Then Exit Sub
                        Case System.Windows.Forms.DialogResult.No
                            If oClsAdress.AddressDel(False) = False Then Exit Sub
                        Case System.Windows.Forms.DialogResult.Cancel
                            Exit Sub
                    End Select
                Else
                    If oClsAdress.oAdressen Is Nothing = False And oClsAdress.nActiveAddressIndex > -1 Then
                        If oClsAdress.AddressChanged Then
                            ' Only users with a rights level above 1 are asked about unsaved
                            ' changes. For others the selected address is loaded without a prompt.
                            If oClsAdress.nUserRights > 1 Then
                                Select Case MessageBox.Show("Die aktuelle Adresse wurde geändert!" & vbNewLine & _
                                                            "Sollen die Änderungen jetzt gespeichert werden?" _
                                                            , APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                    Case System.Windows.Forms.DialogResult.Yes
                                        If oClsAdress.AddressSave = False Then Exit Sub
                                    Case System.Windows.Forms.DialogResult.No
                                        ' kein Reset aufrufen, da sonst die Einträge in der Adressgruppendatenbank auch verschwinden
                                        ' kein Exit Sub, damit die Adresse anschließend geladen wird
                                        oClsAdress.AddressChanged = False
                                        oClsAdress.bGenerellerNachlassChanged = False
                                        oClsAdress.bNachlässeChanged = False
                                        oClsAdress.bSonderPreiseChanged = False
                                        oClsAdress.bZahlungsKonditionChanged = False
                                        oClsAdress.bSonderFaktorChanged = False
                                    Case System.Windows.Forms.DialogResult.Cancel
                                        Exit Sub
                                End Select
                            End If
                        End If
                    End If
                End If
                ' Each branch that does not exit reaches this line, so the selected address
                ' replaces the active one.
                oClsAdress.AddressGet(sTmp)
            End If
        End If
    End Sub

    Private Sub tvVerknuepfungen_MouseMove(sender As Object, e As MouseEventArgs) Handles tvVerknuepfungen.MouseMove
        Dim oTmpNode As TreeNode = tvVerknuepfungen.GetNodeAt(e.X, e.Y)
        If oTmpNode Is Nothing = False Then
            Dim nTmpIndex As Integer = oTmpNode.Index
            ' The tooltip is rebuilt only when the hovered node's Index or text differs from the
            ' last one, not on every mouse move.
            If nTmpIndex = nOldNodeIndex AndAlso ToolTip1.GetToolTip(tvVerknuepfungen) = oTmpNode.Text Then Exit Sub
            nOldNodeIndex = nTmpIndex
            ' The tooltip is turned off and on again around SetToolTip, so the new text is shown
            ' at once instead of the old one staying.
            If ToolTip1 Is Nothing = False And ToolTip1.Active = True Then ToolTip1.Active = False
            ToolTip1.SetToolTip(tvVerknuepfungen, oTmpNode.Text)
            ToolTip1.Active = True
        End If
    End Sub

    Private Sub btnEditVerteiler_Click(sender As Object, e As EventArgs) Handles btnEditVerteiler.Click
        Dim oFrmEditVerteiler As New frmVerteiler
        oFrmEditVerteiler.oClsAdress = Me.oClsAdress
        ' The dialog is placed above the button with its right edge level with the button's. For
        ' example, with the button at screen point (500, 300), 80 wide, and a 200 x 150 dialog,
        ' the point becomes X = 500 - (200 - 80) = 380 and Y = 300 - 152 = 148.
        Dim oTmpPoint As Point = btnEditVerteiler.Parent.PointToScreen(btnEditVerteiler.Location)
        oTmpPoint.Y -= oFrmEditVerteiler.Height + 2
        oTmpPoint.X -= oFrmEditVerteiler.Width - btnEditVerteiler.Width
        Dim sTmp As String = oFrmEditVerteiler.GetVerteiler(oTmpPoint)
        ' A result of "-1" leaves the field and the change flag as they are. Any other string,
        ' including an empty one, replaces the text and marks the address as changed.
        If sTmp <> "-1" Then
            txtVerteiler.Text = sTmp
            Me.oClsAdress.AddressChanged = True
        End If
    End Sub

#Region "Aktivitäten"

    Private Sub C1FgAktivitaeten_DoubleClick(sender As Object, e As EventArgs) Handles C1fgAktivitaeten.DoubleClick
        ' Öffnen im Workflow
        Dim oWorkFlow As New ALVEDOR.Connector.WorkFlow.bnNETWorkFlow.clsNETWorkFlow
        ' A new workflow connector is created and initialized on each double-click and is not kept
        ' on the form.
        oWorkFlow.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                       ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                       ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten,
                       False)
        ' The row comes from the hit test stored in MouseDown, so header clicks (row 0) and clicks
        ' outside rows (-1) open nothing. The activity id is then read from the grid's current
        ' row.
        If oHitTestAktivitaeten.Row > 0 Then
            oWorkFlow.WorkFlowManagement(False, CInt(C1fgAktivitaeten.GetData(C1fgAktivitaeten.Row, C1fgAktivitaeten.Cols("AktivitaetenId").Index)), oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes)
        End If
    End Sub

    Private Sub C1fgAktivitaeten_MouseDown(sender As Object, e As MouseEventArgs) Handles C1fgAktivitaeten.MouseDown
        Me.oHitTestAktivitaeten = C1fgAktivitaeten.HitTest(e.X, e.Y)
    End Sub

    Private Sub C1FgAktivitaeten_MouseUp(sender As Object, e As MouseEventArgs) Handles C1fgAktivitaeten.MouseUp
        If Me.oHitTestAktivitaeten.Row = 0 Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Do
                ' The first two menu items are fixed. The activity-type entries added on the
                ' previous right-click are removed from index 2 onward, so they do not pile up.
                If mnuPopUpAktivitaeten.Items.Count <= 2 Then Exit Do
                mnuPopUpAktivitaeten.Items.RemoveAt(2)
            Loop

            ' The workflow server is created once, on the first right-click, and attached to
            ' oArten. Later clicks reuse it, and only Find is repeated to reload the types.
            If oWorkFlowSrv Is Nothing Then
                oWorkFlowSrv = New clsWorkFlowSrv
                oWorkFlowSrv.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                                          ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                                          ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten,
                                          DemoVersion)
                oArten.WorkFlowServer = oWorkFlowSrv
            End If
            oArten.Find()
            Dim nCount As Integer
            For nCount = 0 To oArten.Count - 1
                ' Each entry's Tag holds its position in oArten, and mnuAktivitaetenNew_Click uses
                ' it to look up the type id. This works because oArten is reloaded just before the
                ' menu is built.
                mnuPopUpAktivitaeten.Items.Add(oArten(nCount).Art, Nothing, AddressOf mnuAktivitaetenNew_Click).Tag = nCount
            Next
            mnuPopUpAktivitaeten.Show(C1fgAktivitaeten, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub mnuPopUpAktivitaetenNew_Click(sender As Object, e As EventArgs) Handles mnuPopUpAktivitaetenNew.Click
        Dim oWorkFlow As New ALVEDOR.Connector.WorkFlow.bnNETWorkFlow.clsNETWorkFlow
        oWorkFlow.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                       ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                       ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten,
                       False)
        ' -1 is passed in the position where the typed menu entries pass the id of the chosen
        ' activity type.
        oWorkFlow.AktivitaetNeu(False, oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes, -1, oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AbteilungsNr)
    End Sub

    ''' <summary>
    ''' Shared Click handler for the activity-type entries added at run time. sender must be one of
    ''' those ToolStripMenuItems, whose Tag holds an index into oArten.
    ''' </summary>
    Private Sub mnuAktivitaetenNew_Click(sender As Object, e As EventArgs)
        Dim mnuSender As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim nTmp As Integer = CInt(mnuSender.Tag)
        Dim oWorkFlow As New ALVEDOR.Connector.WorkFlow.bnNETWorkFlow.clsNETWorkFlow
        oWorkFlow.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                       ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                       ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten,
                       False)
        oWorkFlow.AktivitaetNeu(False, oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes, oArten(nTmp).ArtId, oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AbteilungsNr)
    End Sub

#End Region

#Region "Package Angebote"

    Private Sub C1fgAngebote_DoubleClick(sender As Object, e As EventArgs) Handles C1fgAngebote.DoubleClick
        ' The quote journal is created on the first double-click and kept in a field, so later
        ' double-clicks reuse it. It opens for the active address with the current row's quote
        ' number.
        If bShowAngebote = True Then
            If oAngebotsJournal Is Nothing Then
                oAngebotsJournal = New ALVEDOR.Journale.bnNETAngebotsJournal.clsNetAngebotsJournal
                oAngebotsJournal.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                                      ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                                      ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            End If
            Dim sTmp As String : With Me.C1fgAngebote : sTmp = .GetData(.Row, .Cols("AngNr").Index) : End With
            oAngebotsJournal.showAngJournal2Adresse(True, False, oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes, sTmp, True)
        End If
    End Sub

#End Region

#Region "Package Rechnungen"

    Private Sub C1fgRechnungen_MouseDown(sender As Object, e As MouseEventArgs) Handles C1fgRechnungen.MouseDown
        oHitTestRechnungen = C1fgRechnungen.HitTest(e.X, e.Y)
    End Sub

    Private Sub C1fgRechnungen_DoubleClick(sender As Object, e As EventArgs) Handles C1fgRechnungen.DoubleClick
        If bShowRechnungen = True Then
            ' Opening a journal can change the window state, so the state is saved here and
            ' restored after either journal path returns.
            Dim tstate As FormWindowState
            tstate = Me.WindowState
            ' The flag selects which journal opens. The new connector is shown modally with the
            ' invoice number of the current row and is disposed when it closes.
            If oClsAdress.bNeuesRechnungsJournal = True Then
                Dim oTmp As New ALVEDOR.Connector.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal
                oTmp.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                           ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                           ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                With oTmp
                    .SHOW(bShowModal:=True,
                          bShowInMainWindow:=False, _
                          vorgangsart:=ALVEDOR.Connector.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal.VorgangsartRechJourn.alle_vorgangsarten, _
                          strSuchNummer:="", _
                          strSuchText:="", _
                          strSuchadrNr:=oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes, _
                           strSearchRenr:=Me.C1fgRechnungen.GetData(Me.C1fgRechnungen.Row, Me.C1fgRechnungen.Cols("RechNr").Index).ToString, _
                           strMahnung:="")
                End With

                oTmp.Dispose()

            Else
                Dim nTmpRow As Integer = oHitTestRechnungen.Row
                If IsNothing(Me.oJournal) Then
                    Me.oJournal = New JOURNALVERWALTUNG.clsJournale
                End If
                ' The legacy journal uses the row hit in MouseDown. A click outside rows (-1)
                ' opens it for the address with no invoice search. A data row passes "RENR:=" plus
                ' that row's invoice number. A header click (0) opens nothing.
                If nTmpRow = -1 Then
                    Dim aki As Short = 1

                    Call Me.oJournal.RechnungsJournal(aki, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DemoVersion, bFibuFreigeschaltet, sLizenzOrt, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, , oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes)

                ElseIf nTmpRow > 0 Then

                    Dim aki As Short = 1
                    Call Me.oJournal.RechnungsJournal(aki, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DemoVersion, bFibuFreigeschaltet, sLizenzOrt, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, "RENR:=" & Me.C1fgRechnungen.GetData(Me.C1fgRechnungen.Row, Me.C1fgRechnungen.Cols("RechNr").Index).ToString, oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes)
                End If
            End If
            Me.WindowState = tstate
        End If
    End Sub

#End Region

#Region "Package Auftraege"

    Private Sub C1fgAuftraege_MouseDown(sender As Object, e As MouseEventArgs) Handles C1fgAuftraege.MouseDown
        ' The button is recorded so that DoubleClick can ignore double-clicks that were not made
        ' with the left button.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            bAuftraegeLeftMouseButton = True
        Else
            bAuftraegeLeftMouseButton = False
        End If
        Dim oHitTest As HitTestInfo = C1fgAuftraege.HitTest(e.X, e.Y)
        ' Pressing on a data row selects it, so the right-click menu opened in MouseUp acts on the
        ' row under the cursor.
        If oHitTest.Row > 0 Then C1fgAuftraege.Row = oHitTest.Row
    End Sub

    Private Sub C1fgAuftraege_MouseUp(sender As Object, e As MouseEventArgs) Handles C1fgAuftraege.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The open item is made visible first on every right-click, because an earlier click
            ' on a maintenance row may have hidden it.
            mnuPopUpAufträgeAuftragÖffnen.Visible = True
            If C1fgAuftraege.Row > 0 Then
                ' The type is compared after upper-casing and removing "/K", so "w" and "W/K" both
                ' count as maintenance.
                If CStr(C1fgAuftraege.GetData(C1fgAuftraege.Row, C1fgAuftraege.Cols("Art").Index)).ToUpper.Replace("/K", "") = "W" Then
                    'Ist der Eintrag ein Wartungsauftrag (in allen Versionen sichtbar)
                    ' und eine Wartungsoption?
                    If bUseWartungswesen = False Then
                        'Keine Wartung => Auftrag öffnen ausblenden
                        mnuPopUpAufträgeAuftragÖffnen.Visible = False
                    End If
                End If

            End If
            mnuPopUpAufträge.Show(C1fgAuftraege, New Point(e.X, e.Y))

        End If
    End Sub

    Private Sub C1fgAuftraege_DoubleClick(sender As Object, e As EventArgs) Handles C1fgAuftraege.DoubleClick
        If bAuftraegeLeftMouseButton = False Then Exit Sub

        Dim nRow As Integer
        Dim sAuftragsNummer As String
        With C1fgAuftraege
            nRow = .Row
            ' Row values below 1 mean the header or no selection, so the user is warned and
            ' nothing opens.
            If nRow < 1 Then
                MessageBox.Show("Es ist kein Auftrag ausgewählt!" & vbNewLine &
                                "Bitte wählen Sie einen Auftrag aus, den Sie öffnen wollen.",
                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                sAuftragsNummer = CStr(.GetData(nRow, .Cols("VorgangsNr").Index))
            End If
        End With

        If C1fgAuftraege.Row > 0 Then
            Dim WinStates As FormWindowState
            WinStates = Me.WindowState
            ' The form is minimized while the opened module runs and then restored to its previous
            ' state and brought to the front. Types other than P, R and W open nothing and only go
            ' through this minimize and restore.
            Me.WindowState = FormWindowState.Minimized
            Select Case CStr(C1fgAuftraege.GetData(C1fgAuftraege.Row, C1fgAuftraege.Cols("Art").Index)).ToUpper.Replace("/K", "")
                Case "P"
                    Dim oProjekt As New ALVEDOR.Connector.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung
                    oProjekt.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                                  ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                                  ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                    With oProjekt
                        .show(False, Nothing, True, sAuftragsNummer, "")
                    End With
                    oProjekt.Dispose()

                Case "R"
                    'Regie neu, Projekt
                    Dim oRegie As New ALVEDOR.Connector.Regie.clsbnNetRegie.clsbnNetRegieverwaltung
                    oRegie.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                        ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                    With oRegie
                        .show(False, Nothing, True, sAuftragsNummer, "")
                    End With
                    oRegie.Dispose()

                Case "W"
                    ' The maintenance number is the text between the first "(" and the first ")".
                    ' For example, "X (12)" has "(" at 2 and ")" at 5, so Substring(3, 2) gives
                    ' "12".
                    sAuftragsNummer = sAuftragsNummer.Substring(sAuftragsNummer.IndexOf("("c) + 1, sAuftragsNummer.IndexOf(")"c) - (sAuftragsNummer.IndexOf("("c) + 1))

                    Dim oWartung As New bnAX2Wartung.clsbnAX2Wartung
                    oWartung.init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                                  ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                                  ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten,
                                  ALVEDOR.Common.bnNETBasis.clsBnNETRessources.BNWINLOCAL_PATH)
                    oWartung.showWartung(sAuftragsNummer, 6)

            End Select
            Me.WindowState = WinStates

            Me.BringToFront()
        End If
    End Sub

#End Region

#Region "Package Wartungen"

    Private Sub C1fgWartungen_MouseMove(sender As Object, e As MouseEventArgs) Handles C1fgWartungen.MouseMove
        With C1fgWartungen
            Dim nTmpRow As Integer = .MouseRow
            Dim nTmpCol As Integer = .MouseCol
            ' The tooltip appears only over data rows of the AdressArt column. Its text comes from
            ' the same row's ToolTip column; everywhere else it is switched off.
            If nTmpCol = .Cols("AdressArt").Index And nTmpRow > 0 Then
                ToolTip1.SetToolTip(C1fgWartungen, .GetData(nTmpRow, .Cols("ToolTip").Index).ToString)
                ToolTip1.Active = True
            Else
                ToolTip1.Active = False
            End If
        End With
    End Sub

#End Region

End Class
