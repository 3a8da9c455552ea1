' Handles the address form's user events and passes the work to the shared oClsAdress object. Key
' presses in editable grids append rows with default values. Tab changes first check that an
' address is selected or a new address is dealt with, then load that page's data. Toolbar buttons
' run the search actions, and their enabled state and text are copied to the matching menu items.
' Popup-menu commands run the new, delete or edit routine for the grid the menu was opened on. The
' bNoEvents flag is set while code itself moves a tab or grid cursor, so the handlers here skip
' the change events that this raises.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports ALVEDOR.Common.bnNETBasis
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1List
Imports ALVEDOR.Adressverwaltung.privoLia.clsAdress
Imports ALVEDOR.Connect.bnNETConnect
Imports ALVEDOR.Controls.bnNETControls.clscboLL
Imports ALVEDOR.Adressverwaltung.privoLia.clsResources

Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region "Events C1FlexGrid"
    ''' <summary>
    ''' Opens the maintenance module for the selected row of C1fgWartungen. It does nothing unless
    ''' both the maintenance-system flag and the show-maintenance-systems flag are on.
    ''' </summary>
    Private Sub C1fgWartungen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgWartungen.DoubleClick
        If bUseWartungswesen = False Then Exit Sub

        If bShowWartungsAnlagen = False Then Exit Sub

        ' wartungsmodul öffnen
        Dim bWartung As New bnAX2Wartung.clsbnAX2Wartung
        ' bWartung and oWartungOpen refer to the same object, so the init call below sets up the
        ' instance that showWartung later uses.
        Dim oWartungOpen As bnAX2Wartung.clsbnAX2Wartung

        oWartungOpen = bWartung
        ' init has to run before any showWartung call in the branches below.
        oWartungOpen.init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETRessources.BNWINLOCAL_PATH)

        With C1fgWartungen
            If .Rows.Count > 0 Then
                ' A Row of 0 or less, and an empty grid, both fall to the calls with an empty
                ' number and type 6, so the module opens without a preselected system.
                If .Row > 0 Then
                    ' The form's WindowState is saved before showWartung and assigned back after
                    ' it returns, so whatever the call does to this form's state is undone.
                    Dim oWindowState As FormWindowState = Me.WindowState
                    oWartungOpen.showWartung(.GetData(.Row, .Cols("AnlagenNr").Index).ToString, CInt(.GetData(.Row, .Cols("AdrArt").Index)))
                    Me.WindowState = oWindowState
                Else
                    oWartungOpen.showWartung("", 6)
                End If
            Else
                oWartungOpen.showWartung("", 6)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Returns True when the key was handled here and False otherwise. Return or Tab counts only in
    ''' the last column, and Down counts only on the last row. At the last row a new row is added
    ''' and filled with defaults for the contacts, discounts or special-prices grid. For example,
    ''' with Rows.Count at 4 and the cursor on row 3 in the last column, Return adds row 4, sets its
    ''' Index cell to 3 and moves the cursor to row 4, column 2.
    ''' </summary>
    Friend Function C1FlexGrid_NewRow(ByVal C1Fg As C1.Win.C1FlexGrid.C1FlexGrid, _
                                     ByVal oKeyCode As Keys, _
                                     ByVal bFinishEdit As Boolean) As Boolean
        ' The function exits with its default value False, so during programmatic moves the caller
        ' treats the key as unhandled.
        If bNoEvents Then Exit Function
        If oKeyCode = Keys.Return Or oKeyCode = Keys.Tab Then
            With C1Fg
                If .Col = .Cols.Count - 1 Then
                    If .Row = .Rows.Count - 1 Then
                        ' When the caller asks, the open cell editor is committed before the row
                        ' is added.
                        If bFinishEdit Then .FinishEditing()
                        .Rows.Add()

                        ' The grid name is lower-cased, so the match ignores case. A grid not
                        ' named here still gets a new row, but with no default values.
                        Select Case C1Fg.Name.ToLower
                            Case "c1fgkontakte"
                                .SetData(.Rows.Count - 1, .Cols("KontaktArtTyp").Index, -1)
                                .SetData(.Rows.Count - 1, .Cols("AnsprechpartnerId").Index, -1)
                                .SetData(.Rows.Count - 1, .Cols("KontaktArt").Index, 0)
                                .SetData(.Rows.Count - 1, .Cols("Name").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("Kontakt").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("Bemerkung").Index, "")
                                ' Index gets Rows.Count - 2, which is one less than the new row's
                                ' own position Rows.Count - 1.
                                .SetData(.Rows.Count - 1, .Cols("Index").Index, .Rows.Count - 2)
                                .SetData(.Rows.Count - 1, .Cols("ID").Index, -1)

                            Case "c1fgnachlässe"
                                .SetData(.Rows.Count - 1, .Cols("RabattKey").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("Katalog").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("RabattGruppe").Index, "")
                                ' The numeric defaults are stored as the text "0,00" with a
                                ' decimal comma, not as numbers.
                                .SetData(.Rows.Count - 1, .Cols("Rabatt").Index, "0,00")
                                .SetData(.Rows.Count - 1, .Cols("Bezeichnung").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("KundenNachlass").Index, "0,00")


                            Case "c1fgsonderpreise"
                                .SetData(.Rows.Count - 1, .Cols("SonderPreisKey").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("ArtikelNummer").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("ArtikelKurztext").Index, "")
                                .SetData(.Rows.Count - 1, .Cols("Preis").Index, "0,00")
                                .SetData(.Rows.Count - 1, .Cols("GueltigBis").Index, "")


                        End Select

                        ' Only Return moves the cursor here. A Tab on the last cell still returns
                        ' True but leaves the cursor where it is.
                        If oKeyCode = Keys.Return Then
                            ' bNoEvents is raised around the Col and Row assignments, so handlers
                            ' that check it ignore the cell change this causes.
                            bNoEvents = True
                            .Col = 2
                            .Row = .Rows.Count - 1
                            bNoEvents = False
                        End If
                    Else
                        If oKeyCode = Keys.Return Then
                            bNoEvents = True
                            .Col = 2
                            .Row += 1
                            bNoEvents = False
                        End If
                    End If
                    ' Returns True in the last column whether or not a row was added.
                    Return True
                End If
            End With
        ElseIf oKeyCode = Keys.Down Then
            With C1Fg
                ' Down adds a row from any column, but only on the last row. Unlike Return, the
                ' cursor stays on its row and only the column is set to 2.
                If .Row = .Rows.Count - 1 Then
                    If bFinishEdit Then .FinishEditing()
                    .Rows.Add()

                    Select Case C1Fg.Name.ToLower
                        Case "c1fgkontakte"
                            .SetData(.Rows.Count - 1, .Cols("KontaktArtTyp").Index, -1)
                            .SetData(.Rows.Count - 1, .Cols("AnsprechpartnerId").Index, -1)
                            .SetData(.Rows.Count - 1, .Cols("KontaktArt").Index, 0)
                            .SetData(.Rows.Count - 1, .Cols("Name").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("Kontakt").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("Bemerkung").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("Index").Index, .Rows.Count - 2)
                            .SetData(.Rows.Count - 1, .Cols("ID").Index, -1)

                        Case "c1fgnachlässe"
                            .SetData(.Rows.Count - 1, .Cols("RabattKey").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("Katalog").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("RabattGruppe").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("Rabatt").Index, "0,00")
                            .SetData(.Rows.Count - 1, .Cols("Bezeichnung").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("KundenNachlass").Index, "0,00")


                        Case "c1fgsonderpreise"
                            .SetData(.Rows.Count - 1, .Cols("SonderPreisKey").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("ArtikelNummer").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("ArtikelKurztext").Index, "")
                            .SetData(.Rows.Count - 1, .Cols("Preis").Index, "0,00")
                            .SetData(.Rows.Count - 1, .Cols("GueltigBis").Index, "")


                    End Select

                    .Col = 2
                    Return True
                End If
            End With
        End If

        ' Any other key, or Return or Tab outside the last column, is left for the grid's default
        ' handling.
        Return False

    End Function

#End Region

#Region "Events crlTabControl"
    ''' <summary>
    ''' First checks whether the selected tab may be shown at all. If not, it switches back to tab 0
    ''' under bNoEvents, so this handler does not run again for that switch. Otherwise it loads the
    ''' data for the page that was chosen.
    ''' </summary>
    Private Sub tabDetails_SelectedIndexChanged(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles tabDetails.SelectedIndexChanged
        If bNoEvents Then Exit Sub
        ' SelectedIndex is -1 when no tab is selected, so there is nothing to load.
        If tabDetails.SelectedIndex = -1 Then Exit Sub

        ' During a special search only tabs 0 and 1 can be reached. Any higher tab sends the user
        ' back to tab 0.
        If oClsAdress.bSpecialSearch Then
            ' === 06.02.2008 Spezialsuche ist Aufgrund eines Bugs im ComboBox des Controls Adressart welches sich dauerhaft oeffnet und wieder schliesst
            If tabDetails.SelectedIndex > 1 Then
                bNoEvents = True
                tabDetails.Focus()
                tabDetails.SelectedIndex = 0
                bNoEvents = False
                Exit Sub
            End If
        End If

        ' A new, unsaved address may be viewed on tabs 0 and 1. Moving past them asks the user to
        ' save it, discard it or cancel.
        If oClsAdress.bNew Then
            If tabDetails.SelectedIndex > 1 Then
                Select Case MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & _
                                            vbCrLf & "Soll die Adresse jetzt angelegt werden?", APP_NAME, _
                                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case Windows.Forms.DialogResult.Yes
                        ' Yes saves the address. If saving fails, the user goes back to tab 0; if
                        ' it succeeds, the chosen tab loads below.
                        If Not oClsAdress.AddressSave Then
                            bNoEvents = True
                            tabDetails.Focus()
                            tabDetails.SelectedIndex = 0
                            bNoEvents = False
                            Exit Sub
                        End If
                    Case Windows.Forms.DialogResult.No
                        ' No deletes the draft with AddressDel(False). If no address is active
                        ' after the delete, the user goes back to tab 0, but without Exit Sub, so
                        ' the Select below runs for tab 0.
                        If Not oClsAdress.AddressDel(False) Then
                            bNoEvents = True
                            tabDetails.Focus()
                            tabDetails.SelectedIndex = 0
                            bNoEvents = False
                            Exit Sub
                        ElseIf oClsAdress.nActiveAddressIndex = -1 Then
                            bNoEvents = True
                            tabDetails.Focus()
                            tabDetails.SelectedIndex = 0
                            bNoEvents = False
                        End If
                    Case Windows.Forms.DialogResult.Cancel
                        bNoEvents = True
                        tabDetails.Focus()
                        tabDetails.SelectedIndex = 0
                        bNoEvents = False
                        Exit Sub
                End Select
            End If
        Else
            ' With no address selected and no special search running, the message appears whatever
            ' tab was chosen, even tab 1. Focus then moves to the search box.
            If oClsAdress.nActiveAddressIndex = -1 And oClsAdress.bSpecialSearch = False Then
                MessageBox.Show("Es ist keine Adresse ausgewählt." & vbCrLf & _
                                "Bitte wählen Sie eine Adresse aus oder legen Sie eine neue Adresse an!", _
                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bNoEvents = True
                tabDetails.Focus()
                tabDetails.SelectedIndex = 0
                bNoEvents = False
                txtSuche.Focus()
                Exit Sub

            End If
        End If

        ' Each page loads its data when it is selected. The invoice, offer and maintenance pages
        ' load only when their show flags are on.
        Select Case tabDetails.SelectedTab.Name
            Case tabDetailsPgInfos.Name
                Me.txtUstId.Focus()
            Case tabDetailsPgZusatzInfos.Name
                Me.cboBenutzerFeld1.Focus()
            Case tabDetailsPgAnsprechpartner.Name
                oClsAdress.AnsprechpartnerGet()
            Case tabDetailsPgRechnungsJournal.Name
                If bShowRechnungen = True Then
                    oClsAdress.RechnungenGet()
                End If

            Case tabDetailsPgAngebotsJournal.Name
                If bShowAngebote = True Then
                    oClsAdress.AngeboteGet()
                End If
            Case tabDetailsPgAuftragsJournal.Name
                oClsAdress.AuftraegeGet()
            Case tabDetailsPgWartung.Name
                If bShowWartungsAnlagen = True Then
                    oClsAdress.WartungGet()
                End If
            Case tabDetailsPgZahlungsVereinbarungen.Name
                ' Resetting the inner tab to index 0 can raise
                ' tabZahlungsKonditionen_SelectedIndexChanged, because bNoEvents is off at this
                ' point.
                tabZahlungsKonditionen.SelectedIndex = 0
                ' Payment conditions are reloaded only when bZahlungsKonditionChanged is False, so
                ' edits that are not yet saved are not overwritten.
                If oClsAdress.bZahlungsKonditionChanged = False Then
                    oClsAdress.ZahlungsKonditionenGet()
                End If
            Case tabDetailsPgVerknüpfungen.Name
                ' The links page fills three lists in this order: links, distribution lists and
                ' the invoice-address assignment.
                oClsAdress.VerknüpfungenGet()
                oClsAdress.AdressVerteilerGet()
                oClsAdress.RechnungsAdresseZu()
            Case tabDetailsPgAktivitaeten.Name
                Call oClsAdress.AktivitaetenGet()
        End Select

    End Sub

    ''' <summary>
    ''' Loads the data for the inner payment page that was chosen. Here the payment-conditions page
    ''' also needs bShowKonditionen, which the outer tab handler does not check.
    ''' </summary>
    Private Sub tabZahlungsKonditionen_SelectedIndexChanged(ByVal sender As Object, _
                                                            ByVal e As System.EventArgs) _
                                                            Handles tabZahlungsKonditionen.SelectedIndexChanged
        If bNoEvents Then Exit Sub

        Select Case tabZahlungsKonditionen.SelectedTab.Name
            Case tabZahlungsKonditionenPgNachlässe.Name
                oClsAdress.NachlässeGet()
            Case tabZahlungsKonditionenPgSonderPreise.Name
                oClsAdress.SonderPreiseGet()
            Case tabZahlungsKonditionenPgZahlungsKonditionen.Name
                If oClsAdress.bZahlungsKonditionChanged = False Then
                    If bShowKonditionen = True Then
                        oClsAdress.ZahlungsKonditionenGet()
                    End If

                End If
            Case tabZahlungsKonditionenPgSonderFaktoren.Name
                oClsAdress.SonderFaktorenGet()
        End Select

    End Sub
#End Region

#Region "Events Toolbar"

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' Ends the special search through oClsAdress.
        Call oClsAdress.SpecialSearchOnOff(enuSearchOnOff.SearchOff)
    End Sub

    ''' <summary>
    ''' Clears the search state and the active address index. For a mixed list (bMischListe) the
    ''' fields are reset with False and oAdressen is kept. Otherwise the fields are reset with True
    ''' and oAdressen is set to Nothing.
    ''' </summary>
    Private Sub btnSearchNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchNew.Click
        Call oClsAdress.IndicesReset()
        oClsAdress.nActiveAddressIndex = -1
        If oClsAdress.bMischListe = True Then
            oClsAdress.FieldsReset(False)
        Else
            oClsAdress.FieldsReset(True)
            oClsAdress.oAdressen = Nothing
        End If
        cboAdressArt.SelectedIndex = -1
        ' The "(-1) keine Abteilung" entry is added at index 0 only if it is not already first, so
        ' repeated resets do not add it twice. It is then selected.
        If cboAbteilung.Items(0).ToString <> "(-1) keine Abteilung" Then
            cboAbteilung.Items.Insert(0, "(-1) keine Abteilung")
        End If
        cboAbteilung.SelectedIndex = 0
    End Sub

    Private Sub btnSearchStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchStart.Click
        ' Starts the special search in oClsAdress.
        oClsAdress.SpecialSearch()
    End Sub

#End Region

#Region "Events Toolbar"

    ''' <summary>
    ''' The EnabledChanged and TextChanged handlers copy each button's state to its menu items, so
    ''' other code only has to change the button. The delete button controls both the File menu item
    ''' and the address popup item.
    ''' </summary>
    Private Sub btnCopy_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.EnabledChanged
        mnuEditCopy.Enabled = btnCopy.Enabled
    End Sub

    Private Sub btnDel_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.EnabledChanged
        mnuFileDel.Enabled = btnDel.Enabled
        mnuPopUpAddressDelDel.Enabled = btnDel.Enabled
    End Sub

    Private Sub btnSave_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                       Handles btnSave.EnabledChanged
        mnuFileSave.Enabled = btnSave.Enabled
    End Sub

    Private Sub btnNew_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.EnabledChanged
        mnuFileNew.Enabled = btnNew.Enabled
    End Sub

    Private Sub btnSave_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.TextChanged
        mnuFileSave.Text = btnSave.Text
    End Sub

    Private Sub btnDel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.TextChanged
        mnuFileDel.Text = btnDel.Text
        mnuPopUpAddressDelDel.Text = btnDel.Text
    End Sub

    Private Sub btnNew_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.TextChanged
        mnuFileNew.Text = btnNew.Text
    End Sub

    Private Sub btnNew_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.VisibleChanged
        ' The ampersand makes the letter an access key only while the button is visible. Changing
        ' the text raises btnNew_TextChanged, which copies the new text to mnuFileNew.
        If btnNew.Visible = True Then btnNew.Text = "&Neu" Else btnNew.Text = "Neu"
    End Sub

    Private Sub btnSave_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.VisibleChanged
        ' The same pattern applies to the save button, and btnSave_TextChanged copies the text to
        ' mnuFileSave.
        If btnSave.Visible = True Then btnSave.Text = "&Speichern" Else btnSave.Text = "Speichern"
    End Sub

    Private Sub btnOK_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles btnOk.KeyUp
        If e.KeyCode = Keys.Return Then
            ' bNoOk blocks a single Return key press: it is cleared and that key-up is ignored.
            ' Otherwise the OK button runs Control_Click.
            If bNoOk Then bNoOk = False : Exit Sub
            Call Control_Click(sender, e)
        End If
    End Sub
#End Region

#Region "Events mnuPopUp"

    ''' <summary>
    ''' Empties all payment-condition fields and sets both changed flags. bZahlungsKonditionChanged
    ''' then stops the tab handlers from reloading over the cleared values.
    ''' </summary>
    Private Sub mnuPopUpZahlKondDel_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles mnuPopUpZahlKondDel.Click
        txtKonditionsNr.Text = ""
        txtSkontoPercent.Text = ""
        txtSkontoTage.Text = ""
        txtNettoTage.Text = ""
        txtZahlungsBedRechnung.Text = ""
        txtZahlungsBedAngebot.Text = ""
        txtSkontoArt.Text = ""
        oClsAdress.AddressChanged = True
        oClsAdress.bZahlungsKonditionChanged = True
    End Sub

    Private Sub mnuPopUpAddressDelDel_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                          Handles mnuPopUpAddressDelDel.Click
        ' Makes the same AddressDel(False) call as the No answer in the unsaved-address prompt.
        oClsAdress.AddressDel(False)
    End Sub

    Private Sub mnuPopUpNew_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles mnuPopUpNew.Click

        ' SourceControl is the control the popup menu was opened on, so one menu serves the
        ' contacts, discounts and special-prices grids. Any other source does nothing.
        Select Case mnuPopUp.SourceControl.Name
            Case C1fgKontakte.Name
                oClsAdress.KontaktNew()
            Case C1fgNachlässe.Name
                oClsAdress.NachlassNew()
            Case C1fgSonderPreise.Name
                oClsAdress.SonderPreiseNew()
        End Select

    End Sub

    Private Sub mnuPopUpDel_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles mnuPopUpDel.Click

        ' Chooses the delete routine for the grid the popup was opened on. Any other source does
        ' nothing.
        Select Case mnuPopUp.SourceControl.Name
            Case C1fgKontakte.Name
                oClsAdress.KontaktDel()
            Case C1fgNachlässe.Name
                oClsAdress.NachlassDel()
            Case C1fgSonderPreise.Name
                oClsAdress.SonderPreisDel()
        End Select

    End Sub

    Private Sub mnuPopUpVerknüpfungenDel_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
                                              Handles mnuPopUpVerknüpfungenDel.Click
        ' The three link menu items each call one oClsAdress routine: delete, add or edit a link.
        oClsAdress.VerknüpfungDel()
    End Sub

    Private Sub mnuPopUpVerknüpfungenNew_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
                                              Handles mnuPopUpVerknüpfungenNew.Click
        oClsAdress.VerknüpfungAdd()
    End Sub

    Private Sub mnuPopUpVerknüpfungenBemerkung_Click(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles mnuPopUpVerknüpfungenBemerkung.Click
        oClsAdress.VerknüpfungEdit()
    End Sub

#End Region

End Class
