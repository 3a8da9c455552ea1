' Handles the address form's context-menu commands, timers, map and navigation calls,
' mandatory-field marking and background address searches. Most handlers work on the shared
' oClsAdress object, whose oAdressen list and nActiveAddressIndex identify the current address.
' After an external module has worked on that address, the code reloads it with AddressShow and
' writes its DebitKreditNr back into the current row of C1fgAdressen. Each of the three background
' searches stores a success flag in DoWork, and its RunWorkerCompleted handler then filters by
' sAdressEinschränkung, fills the grid, shows the first hit and moves focus. bNoEvents is set
' around programmatic changes and cleared afterwards.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Connector.Journale
Imports ALVEDOR.Basics.Collections
Imports ALVEDOR.Basics.Exceptions
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Tools.Date
Imports System.ComponentModel
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region "Click-Events - Auftragsnummern"
    ''' <summary>
    ''' Opens the order journal for the active address, limited to that address's AdrNrGes. The form
    ''' is minimized while the journal runs and gets its previous window state back afterwards.
    ''' nActiveAddressIndex must point to a valid entry in oAdressen.
    ''' </summary>
    Private Sub mnuPopUpAufträgeAuftragÖffnen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPopUpAufträgeAuftragÖffnen.Click
        ' Nothing happens unless bShowAuftagsÜbersicht is set.
        If bShowAuftagsÜbersicht Then
            Dim oldState As System.Windows.Forms.FormWindowState = Me.WindowState
            Me.WindowState = FormWindowState.Minimized

            Dim appointment As New ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal
            appointment.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)

            appointment.show(True, ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt.alleAnzeigen, oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).AdrNrGes)
            ' The journal object is disposed as soon as show returns, so it is not reused between
            ' calls.
            appointment.Dispose()

            ' Reloads the active address and copies its DebitKreditNr into the selected grid row,
            ' so the list shows the value as it stands after the journal returns.
            oClsAdress.AddressShow(oClsAdress.oAdressen, oClsAdress.nActiveAddressIndex, True)
            ' The target column is looked up by its name, "DebitKreditNr", so renaming that grid
            ' column would break this update.
            C1fgAdressen.SetData(C1fgAdressen.Row, C1fgAdressen.Cols.Item("DebitKreditNr").Index, oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).DebitKreditNr)

            Me.WindowState = oldState
            Me.BringToFront()
        End If
    End Sub

    Private Sub mnuPopUpAufträgeAuftragÜbernehmen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPopUpAufträgeAuftragÜbernehmen.Click
        If C1fgAuftraege.Row > 0 Then
        End If
    End Sub

    ''' <summary>
    ''' Starts creating a new project for the active address. sMessage starts empty and is checked
    ''' after Neuanlage returns.
    ''' </summary>
    Private Sub mnuPopUpAufträgeProjektNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPopUpAufträgeProjektNeu.Click
        Dim sMessage As String = ""
        Dim project As New ALVEDOR.Connector.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung
        With project
            .Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            .Neuanlage(False, Nothing, True, sMessage, "", oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).AdrNrGes, "")
            .Dispose()
        End With
        ' If sMessage came back non-empty, the address's last-access entry is stamped with the
        ' current user and time, and the address and its grid row are refreshed. If it stayed
        ' empty, the form is left unchanged.
        If sMessage <> "" Then
            oClsAdress.oAdressen.UpdateLetzterZugriff(oClsAdress.nActiveAddressIndex, ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID, Now())
            oClsAdress.AddressShow(oClsAdress.oAdressen, oClsAdress.nActiveAddressIndex, True)
            C1fgAdressen.SetData(C1fgAdressen.Row, C1fgAdressen.Cols.Item("DebitKreditNr").Index, oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).DebitKreditNr)
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the new-project command, but creates a new Regie order for the active
    ''' address's AdrNrGes.
    ''' </summary>
    Private Sub mnuPopUpAufträgeRegieauftragNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPopUpAufträgeRegieAuftragNeu.Click
        Dim sMessage As String = ""
        Dim RegieAuftrag As New ALVEDOR.Connector.Regie.clsbnNetRegie.clsbnNetRegieverwaltung
        With RegieAuftrag
            .Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            .Neuanlage(False, Nothing, True, sMessage, "", oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).AdrNrGes, "")
            .Dispose()
        End With
        ' The same non-empty sMessage check as for projects decides whether last access, the
        ' address display and the DebitKreditNr cell are refreshed.
        If sMessage <> "" Then
            oClsAdress.oAdressen.UpdateLetzterZugriff(oClsAdress.nActiveAddressIndex, ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID, Now())
            oClsAdress.AddressShow(oClsAdress.oAdressen, oClsAdress.nActiveAddressIndex, True)
            C1fgAdressen.SetData(C1fgAdressen.Row, C1fgAdressen.Cols.Item("DebitKreditNr").Index, oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).DebitKreditNr)
        End If
    End Sub

#End Region
#Region "Timer"
    ''' <summary>
    ''' A one-shot timer: it disables itself first, so ShowGeschichte runs once each time the timer
    ''' is enabled. The call runs from the message loop, after the handler that enabled the timer
    ''' has returned.
    ''' </summary>
    Private Sub tmrShowGeschichte_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrShowGeschichte.Tick
        tmrShowGeschichte.Enabled = False
        oClsAdress.ShowGeschichte()

    End Sub

    ''' <summary>
    ''' Loads the article statistics once for the active address, passing its AdrNrGes, Name and the
    ''' first Ort entry. The Ort collection must contain at least one item.
    ''' </summary>
    Private Sub tmrShowArtikelStatistik_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrShowArtikelStatistik.Tick
        tmrShowArtikelStatistik.Enabled = False
        oClsAdress.ShowArtikelStatistik(oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).AdrNrGes, oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).Name, oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex).Ort.Item(0).Ort)
    End Sub

    ''' <summary>
    ''' Opens the drop-down of the combo box held in oComboBox, if it is not already open. If no
    ''' combo box is stored, the tick only stops the timer.
    ''' </summary>
    Private Sub tmrComboBoxes_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrComboBoxes.Tick
        tmrComboBoxes.Enabled = False
        If oComboBox IsNot Nothing Then
            If Not oComboBox.DroppedDown Then oComboBox.DroppedDown = True
        End If
    End Sub
#End Region
#Region "Statusmeldungen"
    ''' <summary>
    ''' Friend, so that code outside the form can write into the status label.
    ''' </summary>
    Friend Sub SetStatusText(ByVal sStatusText As String)
        lblStatus.Text = sStatusText
    End Sub
#End Region

#Region "Form-Events"
    ''' <summary>
    ''' When the form first appears, it can offer to import addresses from the clipboard, start a
    ''' new address, or put focus into the search box. Event handling stays suppressed until these
    ''' steps are done.
    ''' </summary>
    Private Sub frmPrivoLia_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If bImport Then
            If System.Windows.Forms.MessageBox.Show("Es stehen eine oder mehrere Adressen über die Zwischenablage zum Import bereit." & vbNewLine & "Sollen diese Adressen jetzt importiert werden?", APP_NAME, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                oClsAdress.ImportAdressFromKlickTel()
            End If
        End If

        If neuAnlage Then
            ' Creating a new address requires a rights level above 2. At level 2 or lower, no new
            ' record is started, but the steps below still run.
            If oClsAdress.nUserRights > 2 Then 'Rechte zum Anlegen von Adressen sind vorhanden
                oClsAdress.AddressNew(False, False)
            End If
            ' A preset address object, if one was given, is shown in the form. This happens
            ' whether or not the new record was created above.
            If initAdressObjekt IsNot Nothing Then
                oClsAdress.AddressShow(initAdressObjekt)
            End If
            bNoEvents = False
        Else
            bNoEvents = False
            txtSuche.Focus()
            _FocusCheck = True

            ' The contacts tab is selected only when all three hold: the form was opened to take
            ' over an address with contact, the contact tab is enabled, and an address is active
            ' (index greater than -1). And evaluates all three terms.
            If Uebernehmen = clsPrivoLia.Uebernahme.adresseMitAnsprechpartner And ansprechpartnerRegisterAnzeigen And _oClsAdress.nActiveAddressIndex > -1 Then
                tabDetails.SelectedTab = tabDetailsPgAnsprechpartner
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only clears bFirstVisibleChanged the first time visibility changes. Later changes do nothing
    ''' here.
    ''' </summary>
    Private Sub frmPrivoLia_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If bFirstVisibleChanged Then
            bFirstVisibleChanged = False
        End If
    End Sub
#End Region

#Region "Tastenkombination für Zahlungskondition"
    ''' <summary>
    ''' A right click on the payment-conditions button opens its popup menu at the mouse position,
    ''' measured relative to the button.
    ''' </summary>
    Private Sub btnEditZahlungsKonditionen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEditZahlungsKonditionen.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            mnuPopUpZahlKond.Show(btnEditZahlungsKonditionen, e.X, e.Y)
        End If
    End Sub
#End Region

#Region "TomTom"
    ''' <summary>
    ''' Before the address is sent to the navigation interface, it must exist. Yes saves an unsaved
    ''' new address and continues only if saving succeeds. No deletes the unsaved address and stops,
    ''' and Cancel stops. Without a new address, a selected address is required.
    ''' </summary>
    Private Sub mnuToolsTomTom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsTomTom.Click
        If oClsAdress.bNew Then
            Select Case System.Windows.Forms.MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & vbNewLine & "Soll die Adresse jetzt angelegt werden?", APP_NAME, System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    If Not oClsAdress.AddressSave Then
                        Exit Sub
                    End If
                Case Windows.Forms.DialogResult.No
                    oClsAdress.AddressDel(False)
                    Exit Sub
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        Else
            ' Index -1 means no address is selected. The user is told so and focus goes back to
            ' the search box.
            If oClsAdress.nActiveAddressIndex = -1 Then
                MessageBox.Show("Es ist keine Adresse ausgewählt." & vbNewLine & "Bitte wählen Sie eine Adresse aus oder legen Sie eine neue Adresse an!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtSuche.Focus()
                Exit Sub
            End If
        End If

        Dim tomTom As New ALVEDOR.Schnittstellen.TomTom.clsNavigation
        If Not tomTom.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Exit Sub
        ' The default button is the second one (No). A Yes answer passes False as the second
        ' argument of showAdresse, and No passes True.
        Dim nAntwort As System.Windows.Forms.DialogResult = MessageBox.Show("Soll die Adresse dauerhaft im Portal gespeichert werden?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If nAntwort = Windows.Forms.DialogResult.Yes Then
            tomTom.showAdresse(oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex), False)
        Else
            tomTom.showAdresse(oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex), True)
        End If

        tomTom.Dispose()
    End Sub

#End Region

#Region "Importmenü"
    ''' <summary>
    ''' Passes the clipboard import straight to oClsAdress.
    ''' </summary>
    Private Sub mnuToolsImportKlickTelFromClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsImportKlickTelFromClipboard.Click
        oClsAdress.ImportAdressFromKlickTel()
    End Sub

    ''' <summary>
    ''' Passes the file import straight to oClsAdress.
    ''' </summary>
    Private Sub mnuToolsImportFromFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsImportFromFile.Click
        oClsAdress.ImportAdressFromFile()
    End Sub

    ''' <summary>
    ''' Passes the vCard import straight to oClsAdress.
    ''' </summary>
    Private Sub mnuToolsImportFromVCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsImportFromVCard.Click
        oClsAdress.ImportAdressFromVCard()
    End Sub
#End Region

#Region "Google Maps"
    ''' <summary>
    ''' Opens a map with the active address and, where one can be found, the company's own address.
    ''' The same save-or-select check as for navigation runs first.
    ''' </summary>
    Private Sub mnuToolsMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsMap.Click
        If oClsAdress.bNew Then
            Select Case System.Windows.Forms.MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & vbNewLine & "Soll die Adresse jetzt angelegt werden?", APP_NAME, System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Question)
                Case System.Windows.Forms.DialogResult.Yes
                    If Not oClsAdress.AddressSave Then
                        Exit Sub
                    End If
                Case System.Windows.Forms.DialogResult.No
                    oClsAdress.AddressDel(False)
                    Exit Sub
                Case System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        Else
            If oClsAdress.nActiveAddressIndex = -1 Then
                MessageBox.Show("Es ist keine Adresse ausgewählt." & vbNewLine & "Bitte wählen Sie eine Adresse aus oder legen Sie eine neue Adresse an!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtSuche.Focus()
                Exit Sub
            End If
        End If

        Dim gMap As New ALVEDOR.Schnittstellen.TomTom.clsNavigation
        ' If Init fails, the object is disposed before the handler exits.
        If Not gMap.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
            gMap.Dispose()
            Exit Sub
        End If
        ' The active address always comes first in the list passed to openMap.
        Dim disposition As New ALVEDOR.Schnittstellen.TomTom.clsAdressContainer 'enthält die momentan in der Maske ausgewählte Adresse
        Dim allAdressen As New List(Of ALVEDOR.Schnittstellen.TomTom.clsAdressContainer)

        disposition.oAdresse = oClsAdress.oAdressen.Item(oClsAdress.nActiveAddressIndex)
        allAdressen.Add(disposition)

        Dim clsBnNETGrdSrv As New ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv
        clsBnNETGrdSrv.init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, "")

        Dim sFirma As String
        ' Reads the GLOBAL_FIRMA setting. Only its first ';'-separated part is used, so
        ' "1000;2000" becomes "1000". An empty or missing value leaves only the active address in
        ' the list.
        sFirma = clsBnNETGrdSrv.Lesen("GLOBAL_FIRMA", enumFeldtyp.adrNrGes)
        If Not sFirma Is Nothing Then
            If sFirma <> "" Then
                Dim cl As New ALVEDOR.Schnittstellen.TomTom.clsAdressContainer
                sFirma = sFirma.Split(";"c).GetValue(0).ToString
                Dim oAdressen As New ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen(oClsAdress.oAdrSrv)
                ' Looks up that number across all addresses and adds only the first hit. With no
                ' hit, the map receives the active address alone.
                oAdressen.Find(sFirma, Adressverwaltung.bnNETAdrSrv.Adressen.enuAddressRange.asAlleAdressen)
                If oAdressen.Count > 0 Then
                    cl.oAdresse = oAdressen.Item(0)
                    allAdressen.Add(cl)
                End If
            End If
        End If

        gMap.openMap(allAdressen)
        gMap.Dispose()
    End Sub
#End Region

#Region "ausgenommmene Kostenarten für generellen Nachlass"
    ''' <summary>
    ''' Lets the user pick the cost types excluded from the general discount, starting from the
    ''' current contents of the text box.
    ''' </summary>
    Private Sub btnAusgenommeneKostenarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAusgenommeneKostenarten.Click
        Dim cls As New ALVEDOR.Common.bnNETCommon.clsKostenArtenAuswahl
        cls.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, "")
        Dim sKostenarten As String = cls.KostenArtenAuswahl(txtAusgenommeneKostenarten.Text, True)

        ' A Nothing result, or a result equal to the current text, leaves the form unchanged and
        ' sets no change flags.
        If sKostenarten IsNot Nothing Then
            If sKostenarten <> txtAusgenommeneKostenarten.Text Then
                ' A result longer than 255 characters triggers the warning and is cut to its first
                ' 254 characters. For example, a 300-character selection is stored as 254
                ' characters.
                If sKostenarten.Length > 255 Then
                    System.Windows.Forms.MessageBox.Show("Es können maximal 85 ausgenommene Kostenarten übernommen werden!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sKostenarten = Strings.Left(sKostenarten, 254)
                End If
                txtAusgenommeneKostenarten.Text = sKostenarten
                txtAusgenommeneKostenarten.Focus()
                ' Both flags are set so that the change to the discount data is treated as an
                ' address change when the address is saved.
                oClsAdress.bGenerellerNachlassChanged = True
                oClsAdress.AddressChanged = True
            End If
        End If

    End Sub
#End Region

#Region "Click-Events - Wartungsnummern"
    ''' <summary>
    ''' Passes the creation of a new maintenance record to oClsAdress.
    ''' </summary>
    Private Sub mnuPopUpWartungNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPopUpWartungNeu.Click
        oClsAdress.WartungsAnlageNeu()
    End Sub

    ''' <summary>
    ''' The maintenance popup opens only on a right click, and only while bUseWartungswesen is set.
    ''' </summary>
    Private Sub C1fgWartungen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1fgWartungen.MouseUp
        'Kontextmenü bei rechter Maustaste öffnen
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If bUseWartungswesen Then
                mnuPopUpWartung.Show(C1fgWartungen, e.X, e.Y)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Passes the full address copy straight to oClsAdress.
    ''' </summary>
    Private Sub mnuPopUpAddressCopyComplete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPopUpAddressCopyComplete.Click
        oClsAdress.AddressCopyComplete()
    End Sub

    ''' <summary>
    ''' Passes the copy of contacts straight to oClsAdress.
    ''' </summary>
    Private Sub mnuPopUpAddressCopyContacts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPopUpAddressCopyContacts.Click
        oClsAdress.AddressCopyContacts()
    End Sub

    ''' <summary>
    ''' Disables itself, tells the user the rights are missing, and closes the form. The close is
    ''' run from the timer tick, not from the code that enabled the timer.
    ''' </summary>
    Private Sub tmrNoRights_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrNoRights.Tick
        tmrNoRights.Enabled = False
        MessageBox.Show("Sie haben nicht die erforderlichen Rechte um die Adressverwaltung aufzurufen!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Me.Close()
    End Sub

    ''' <summary>
    ''' The "take over order" item is visible only when its Tag reads exactly "Show". Any other Tag
    ''' value hides it.
    ''' </summary>
    Private Sub mnuPopUpAufträge_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuPopUpAufträge.Opening
        If mnuPopUpAufträgeAuftragÜbernehmen.Tag.ToString = "Show" Then
            mnuPopUpAufträgeAuftragÜbernehmen.Visible = True
        Else
            mnuPopUpAufträgeAuftragÜbernehmen.Visible = False
        End If
    End Sub

#Region "vesuchte Background-Worker Events"
    ''' <summary>
    ''' Runs on the worker thread. It creates oAdressen on the address server if the list is
    ''' missing. The search range depends on whether sAdressEinschränkung is set, and the result
    ''' goes into bSpecialSearchOk for the completed handler.
    ''' </summary>
    Private Sub bgwSpecialSearch_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwSpecialSearch.DoWork
        With oClsAdress
            If .oAdressen Is Nothing Then
                .oAdressen = New Adressen(.oAdrSrv)
            End If

            If .sAdressEinschränkung <> "" Then
                bSpecialSearchOk = .oAdressen.Search(e.Argument, .bMischListe, Adressverwaltung.bnNETAdrSrv.Adressen.enuAddressRange.asWiedervorlageEinschränkung)
            Else
                bSpecialSearchOk = .oAdressen.Search(e.Argument, .bMischListe, Adressverwaltung.bnNETAdrSrv.Adressen.enuAddressRange.asVollständigeAdressliste)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once the special search ends. It applies the restriction, stops if the
    ''' search was cancelled, fills the grid and shows the first address. With more than one hit
    ''' focus goes to the grid; with exactly one it goes to a visible OK button and bNoOk is set.
    ''' The cursor is reset on every exit path.
    ''' </summary>
    Private Sub bgwSpecialSearch_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwSpecialSearch.RunWorkerCompleted
        With oClsAdress
            If bSpecialSearchOk Then
                If .sAdressEinschränkung <> "" Then
                    .oAdressen.AdresseEinschraenken(.sAdressEinschränkung)
                End If

                ' The cancel flag is checked only after the restriction is applied, so a cancelled
                ' search skips just the grid fill.
                If bCancelSpecialSearch Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                If .oAdressen.Count > 0 Then
                    If Not .AddressListFill(.oAdressen, C1fgAdressen, clsAdress.enuFillType.All) Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If

                    .AddressShow(.oAdressen, 0, True)
                    If .oAdressen.Count > 1 Then
                        C1fgAdressen.Focus()
                    ElseIf .oAdressen.Count = 1 Then
                        If btnOk.Visible Then
                            bNoOk = True
                            btnOk.Focus()
                        End If
                    End If
                Else
                    ' With no hits, the list is dropped, the index is set to -1 and every grid row
                    ' after the first is removed. bNoEvents keeps grid handlers quiet during this,
                    ' and a message follows.
                    bNoEvents = True
                    .nActiveAddressIndex = -1
                    .oAdressen = Nothing
                    C1fgAdressen.Rows.Count = 1
                    bNoEvents = False
                    MessageBox.Show("Es wurden keine Adressen zu den eingegebenen Suchkriterien gefunden.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End With
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the cancel flag and releases the worker field. Because the field is bound with Handles,
    ''' assigning Nothing detaches its handlers. It then drops the address list, closes the database
    ''' connection and creates a fresh, empty list on the same oAdrSrv.
    ''' </summary>
    Private Sub btnSearchCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchCancel.Click
        bCancelSpecialSearch = True
        bgwSpecialSearch = Nothing
        oClsAdress.oAdressen = Nothing
        oClsAdress.oAdrSrv.dbCloseDatabase()
        oClsAdress.oAdressen = New Adressen(oClsAdress.oAdrSrv)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Keeps the search expression in m_sSearchExpression and searches the existing oAdressen list.
    ''' Unlike the special search, this handler does not create the list when it is missing.
    ''' </summary>
    Private Sub bgwSearchTextRech_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwSearchTextRech.DoWork
        m_sSearchExpression = e.Argument

        With oClsAdress
            If .sAdressEinschränkung <> "" Then
                bSearchTextRechOk = .oAdressen.SearchTextRech(m_sSearchExpression, Adressen.enuAddressRange.asWiedervorlageEinschränkung)
            Else
                bSearchTextRechOk = .oAdressen.SearchTextRech(m_sSearchExpression, Adressen.enuAddressRange.asVollständigeAdressliste)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Completion of the text search follows the same pattern as the special search. With zero
    ''' hits, only the index is set to -1: the list stays and no message is shown. The Finally block
    ''' runs on every Exit Sub too, and resets progress display, cursor, bSearchTextRech and
    ''' bNoEvents.
    ''' </summary>
    Private Sub bgwSearchTextRech_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwSearchTextRech.RunWorkerCompleted
        Try
            With oClsAdress
                If bSearchTextRechOk Then
                    If .sAdressEinschränkung <> "" Then
                        .oAdressen.AdresseEinschraenken(.sAdressEinschränkung)
                    End If

                    If bCancelSearchTextRech Then
                        Exit Sub
                    End If

                    If .oAdressen.Count > 0 Then
                        If Not .AddressListFill(.oAdressen, C1fgAdressen, clsAdress.enuFillType.All) Then
                            Exit Sub
                        End If
                        .AddressShow(.oAdressen, 0, True)
                        'Keine Selektierung aktiv nach Suche in die Listbox springen

                        txtSuche.SelectAll()

                        If .oAdressen.Count > 1 Then
                            C1fgAdressen.Focus()
                        ElseIf .oAdressen.Count = 1 Then
                            If btnOk.Visible Then
                                bNoOk = True
                                btnOk.Focus()
                            End If
                        End If

                        If Uebernehmen = clsPrivoLia.Uebernahme.adresseMitAnsprechpartner And ansprechpartnerRegisterAnzeigen And _oClsAdress.nActiveAddressIndex > -1 Then
                            tabDetails.SelectedTab = tabDetailsPgAnsprechpartner
                        End If
                    Else
                        .nActiveAddressIndex = -1
                    End If
                End If
            End With
        Finally
            bnStatusProgressButtonCancelVisible = True
            bnStatusProgress = enuStatusProgress.Hide
            Me.Cursor = Cursors.Default
            oClsAdress.bSearchTextRech = False
            bNoEvents = False
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the restricted range when sAdressEinschränkung is set, otherwise the full list. It
    ''' runs FindLike on the argument converted to a string and stores the result in bAdressGetOk.
    ''' </summary>
    Private Sub bgwAdressGet_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwAdressGet.DoWork
        Dim addressrange As Adressverwaltung.bnNETAdrSrv.Adressen.enuAddressRange
        If oClsAdress.sAdressEinschränkung <> "" Then
            addressrange = Adressverwaltung.bnNETAdrSrv.Adressen.enuAddressRange.asWiedervorlageEinschränkung
        Else
            addressrange = Adressverwaltung.bnNETAdrSrv.Adressen.enuAddressRange.asVollständigeAdressliste
        End If
        bAdressGetOk = oClsAdress.oAdressen.FindLike(CStr(e.Argument), addressrange)
    End Sub

    ''' <summary>
    ''' Fills the grid from the FindLike result. An empty list ends the handler early, but the
    ''' Finally block still resets progress, cursor, bSearchAdrNrGes and bNoEvents.
    ''' </summary>
    Private Sub bgwAdressGet_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwAdressGet.RunWorkerCompleted
        Try
            With oClsAdress
                If .sAdressEinschränkung <> "" Then
                    .oAdressen.AdresseEinschraenken(.sAdressEinschränkung)
                End If

                If .oAdressen.Count = 0 Then Exit Sub

                If Not .AddressListFill(.oAdressen, C1fgAdressen, clsAdress.enuFillType.All) Then Exit Sub

                ' bNoEvents is cleared before AddressShow, so handlers triggered by showing the
                ' address run. A False result from AddressShow skips the focus handling.
                bNoEvents = False
                If Not .AddressShow(.oAdressen, 0, True) Then Exit Sub
                txtSuche.SelectAll()

                If oClsAdress.oAdressen.Count > 1 Then
                    C1fgAdressen.Focus()
                ElseIf oClsAdress.oAdressen.Count = 1 Then
                    If btnOk.Visible Then
                        bNoOk = True
                        btnOk.Focus()
                    End If
                End If

                If Uebernehmen = clsPrivoLia.Uebernahme.adresseMitAnsprechpartner And ansprechpartnerRegisterAnzeigen And _oClsAdress.nActiveAddressIndex > -1 Then
                    tabDetails.SelectedTab = tabDetailsPgAnsprechpartner
                End If
            End With
        Finally
            bnStatusProgressButtonCancelVisible = True
            bnStatusProgress = enuStatusProgress.Hide
            Me.Cursor = Cursors.Default
            oClsAdress.bSearchAdrNrGes = False
            bNoEvents = False
        End Try
    End Sub
#End Region

#Region "Sonderpreise"

    ''' <summary>
    ''' Only the GueltigBis column is checked, and an empty entry is allowed. Text that is not a
    ''' date cancels the edit and starts oTimerGültigBisEdit to reopen the editor. A valid date is
    ''' rewritten in the current culture's short date format.
    ''' </summary>
    Private Sub C1fgSonderPreise_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles C1fgSonderPreise.ValidateEdit
        If bNoEvents Then Exit Sub
        If C1fgSonderPreise.Cols.Item(e.Col).Name = C1fgSonderPreise.Cols.Item("GueltigBis").Name Then 'Gültig bis kontrollieren
            Dim sDate As String = C1fgSonderPreise.Editor.Text
            If sDate <> "" Then 'Es muß kein eingabe in der Gültig-bis Spalte vorhanden sein!
                If Not IsDate(sDate) Then
                    MessageBox.Show("Bitte geben Sie ein gültiges Datumsformat ein!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.Cancel = True
                    oTimerGültigBisEdit.Enabled = True
                Else
                    C1fgSonderPreise.Editor.Text = CDate(sDate).ToShortDateString
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reopens the editor on the same cell after a failed validation. bNoEvents is set while
    ''' focusing and starting the edit, so ValidateEdit returns at once during these steps.
    ''' </summary>
    Private Sub oTimerGültigBisEdit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oTimerGültigBisEdit.Tick
        oTimerGültigBisEdit.Enabled = False
        bNoEvents = True
        C1fgSonderPreise.Focus()
        C1fgSonderPreise.StartEditing(C1fgSonderPreise.Row, C1fgSonderPreise.Col)
        bNoEvents = False
    End Sub
#End Region

    ''' <summary>
    ''' Sends a single Escape keystroke to the control that has focus when the timer fires.
    ''' </summary>
    Private Sub tmrTxtAdrNrA_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTxtAdrNrA.Tick
        tmrTxtAdrNrA.Enabled = False
        SendKeys.Send("{ESC}")
    End Sub

    ''' <summary>
    ''' Marks the mandatory fields and, in addition, makes txtAdrNrA editable and highlighted.
    ''' PflichtFelderZurücksetzen undoes both changes.
    ''' </summary>
    Friend Sub PflichtFelderKennzeichnen()
        KennzeichnePflichtfelder()
        txtAdrNrA.BackColor = SystemColors.Info
        txtAdrNrA.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Returns the result of ValidatedChildren, so the answer depends on the validation of the
    ''' form's child controls.
    ''' </summary>
    Friend Function PflichtFelderGefüllt() As Boolean
        Return ValidatedChildren()
    End Function

    Friend Sub NichtGefülltePflichtfelder()
        FehlerhafteControls()
    End Sub

    ''' <summary>
    ''' Clears the marks and returns txtAdrNrA to read-only with the standard control color.
    ''' </summary>
    Friend Sub PflichtFelderZurücksetzen()
        ResetControls()
        txtAdrNrA.BackColor = SystemColors.Control
        txtAdrNrA.ReadOnly = True
    End Sub

#Region "Suchtext in der Suchzeile"
    ''' <summary>
    ''' An italic font marks placeholder text. On entering the box, the text is cleared and the font
    ''' set to regular, and input is changed to upper case.
    ''' </summary>
    Private Sub txtSuche_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuche.Enter
        If txtSuche.Font.Italic Then
            txtSuche.CharacterCasing = CharacterCasing.Upper
            txtSuche.Font = New System.Drawing.Font(txtSuche.Font, System.Drawing.FontStyle.Regular)
            txtSuche.Text = ""
        End If
    End Sub

    Private Sub txtSuche_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuche.GotFocus
        bNoEvents = False
    End Sub

    ''' <summary>
    ''' Enter starts the search. Handled and SuppressKeyPress stop the key from being processed
    ''' further by the text box.
    ''' </summary>
    Private Sub txtSuche_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSuche.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            Suche()
        End If
    End Sub

    ''' <summary>
    ''' The button searches only when the box holds real input, meaning its font is not italic.
    ''' </summary>
    Private Sub btnSuche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuche.Click
        If Not txtSuche.Font.Italic Then
            Suche()
        End If
    End Sub

#End Region

End Class
