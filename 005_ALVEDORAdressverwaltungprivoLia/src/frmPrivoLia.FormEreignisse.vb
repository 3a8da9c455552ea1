' Event handlers for the main address-management form: toolbar buttons, cancel, keyboard
' shortcuts, loading and closing. Most handlers work through the shared oClsAdress object, which
' holds the search state flags, the address collection and the database server object oAdrSrv.
' Load creates oClsAdress, checks the databases, then runs the Init_ steps in a fixed order and
' finally loads sInitAdressen if one is given. The cancel and Escape handlers read the same search
' flags to decide which search to abort, and FormClosing saves settings before releasing objects.
Imports System.Threading

Imports C1.Win.C1FlexGrid

Imports combit.ListLabel24

Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.Controls
Imports ALVEDOR.Basics.Controls.bnNETForm
Imports ALVEDOR.Basics.bnNETConst
Imports ALVEDOR.Basics.bnNETControl.frmCalc
Imports ALVEDOR.Common
Imports ALVEDOR.Communication
Imports ALVEDOR.Adressverwaltung.privoLia.modMain

Imports ALVEDOR.Basics.bnNETString
Imports ALVEDOR.Basics.bnNETDbConnect
Imports ALVEDOR.Adressverwaltung.privoLia.clsADDRESS

Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region "Deklaration objektvariablen"
#End Region


#Region "Auftrag"
#End Region

#Region "Life Time KeyCodes"
    ''' <summary>
    ''' Handles the base form's toolbar buttons; only Help and Options act, and any other button is
    ''' ignored.
    ''' </summary>
    Private Sub frmPrivoLia_bnButtonClicked(ByVal button As bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked

        Select Case button
            Case clsBnNETForm.enuButton.Help
                ShowHelp()
            Case clsBnNETForm.enuButton.Options
                ' The options dialog gets a reference back to this form and is shown modally;
                ' Using disposes it once the dialog closes.
                Using oFrmOptions As New frmOptions
                    oFrmOptions.oFrmPrivoLia = Me
                    oFrmOptions.ShowDialog()
                End Using
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Aborts whichever search is running, checked in priority order: special search, then text
    ''' search, then the full address-number search.
    ''' </summary>
    Private Sub frmPrivoLia_bnCancelled() Handles Me.bnCancelled
        If oClsAdress.bSpecialSearch Then
            ' Special search is cancelled through the cancel button's own click handler, so both
            ' paths share one code path.
            btnSearchCancel.PerformClick()
        ElseIf oClsAdress.bSearchTextRech Then
            oClsAdress.bSearchTextRech = False
            ' Setting bCancelSearchTextRech also stops FormClosing from disposing oClsAdress
            ' later.
            bCancelSearchTextRech = True
            bgwSearchTextRech = Nothing
            oClsAdress.oAdressen = Nothing

            ' The connection is closed and a fresh Adressen collection is built on the same server
            ' object, which drops any partly loaded results.
            oClsAdress.oAdrSrv.dbCloseDatabase()
            oClsAdress.oAdressen = New bnNETAdrSrv.Adressen(oClsAdress.oAdrSrv)
            Cursor = Cursors.Default
            txtSuche.Focus()

        ElseIf oClsAdress.bSearchAdrNrGes Then
            ' The collection is replaced, released and then replaced again after the database is
            ' closed, so the collection left in place is the one created after the close.
            oClsAdress.oAdressen = Nothing
            oClsAdress.oAdressen = New bnNETAdrSrv.Adressen(oClsAdress.oAdrSrv)
            oClsAdress.bSearchAdrNrGes = False
            bgwAdressGet = Nothing
            oClsAdress.oAdressen = Nothing

            oClsAdress.oAdrSrv.dbCloseDatabase()
            oClsAdress.oAdressen = New bnNETAdrSrv.Adressen(oClsAdress.oAdrSrv)
            Cursor = Cursors.Default
            txtSuche.Focus()

        End If

        ' Runs in every case, so the progress display is switched off even when no search was
        ' active.
        bnStatusProgressButtonCancelVisible = True
        bnStatusProgress = clsBnNETForm.enuStatusProgress.OFF
    End Sub
    Private Sub frmPrivoLia_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the form's layout under the key "AdressVerwaltung" before anything is released.
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormToRegistry(Me, "AdressVerwaltung")

        Dim oGrdSrv As New bnNETGrdSrv.clsBnNETGrdSrv
        oGrdSrv.init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, "")

        ' Stores the "address code only" search filter as the integer setting adrSucheAdrNr, "1"
        ' when checked and "0" otherwise.
        If chkSucheNurAdresskürzel.Checked = True Then
            oGrdSrv.Schreiben("adrSucheAdrNr", bnNETXMLSrv.enumFeldtyp.Int, "1")
        Else
            oGrdSrv.Schreiben("adrSucheAdrNr", bnNETXMLSrv.enumFeldtyp.Int, "0")
        End If

        oGrdSrv.Dispose()
        '--- Angebotsjournal löschen ---
        Try
            If oAngebotsJournal IsNot Nothing Then
                oAngebotsJournal.Dispose()
                oAngebotsJournal = Nothing
            End If
        Catch ex As Exception
        End Try

        If oClsAdress IsNot Nothing Then
            ' When a text search has been cancelled, oClsAdress is neither disposed nor cleared
            ' here.
            If bCancelSearchTextRech = False Then
                oClsAdress.Dispose()
                oClsAdress = Nothing
            End If
        End If

    End Sub
    Private Sub frmPrivoLia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Modifiers must equal Alt exactly, so Alt+Shift+N does not create a new address.
        If e.KeyCode = Keys.N And e.Modifiers = Keys.Alt Then
            oClsAdress.AddressNew(True, True)
            e.Handled = True
            ' Starts the tmrTxtAdrNrA timer after the new address has been created.
            tmrTxtAdrNrA.Enabled = True
        End If

        If e.KeyCode = Keys.F4 And e.Modifiers = Keys.Control Then
            ' Ctrl+F4 toggles the address-code filter, matching the tooltip set in Load.
            chkSucheNurAdresskürzel.Checked = Not chkSucheNurAdresskürzel.Checked
        End If

        If e.KeyCode = Keys.F And e.Modifiers = Keys.Control Then
            txtSuche.Focus()
            txtSuche.SelectAll()
        End If
    End Sub
    Private Sub frmPrivoLia_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        ' Ctrl+F12 without Alt starts an ELO search for the active address. Shift is not checked,
        ' so it may also be held.
        If e.KeyCode = Keys.F12 And e.Control = True And e.Alt = False Then
            If oClsAdress.bELO Then
                If oClsAdress.nActiveAddressIndex > -1 Then
                    Dim oclsELO As New clsELO
                    Dim stOrt As String
                    ' The location string comes from the first Ort entry: "Ort PLZ", or "Ort
                    ' Land-PLZ" when a country is set. For example, Musterstadt, D, 12345 gives
                    ' "Musterstadt D-12345".
                    If oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).Ort(0).Land = "" Then
                        stOrt = oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).Ort(0).Ort & " " & oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).Ort(0).PLZ
                    Else
                        stOrt = oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).Ort(0).Ort & " " & oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).Ort(0).Land & "-" & oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).Ort(0).PLZ
                    End If
                    oclsELO.ELOSuche(oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).Strasse, stOrt)
                End If
            End If
        End If

        ' F5 reloads only the currently selected detail tab. Tabs not listed here do nothing.
        If e.KeyCode = Keys.F5 Then
            Select Case tabDetails.SelectedTab.Name
                Case tabDetailsPgRechnungsJournal.Name
                    ' The invoice, quote and maintenance tabs reload only when their bShow flags
                    ' allow it; orders and activities always reload.
                    If bShowRechnungen Then
                        oClsAdress.RechnungenGet()
                    End If
                Case tabDetailsPgAngebotsJournal.Name
                    If bShowAngebote Then
                        oClsAdress.AngeboteGet()
                    End If
                Case tabDetailsPgWartung.Name
                    If bShowWartungsAnlagen Then
                        oClsAdress.WartungGet()
                    End If
                Case tabDetailsPgAuftragsJournal.Name
                    oClsAdress.AuftraegeGet()
                Case tabDetailsPgAktivitaeten.Name
                    oClsAdress.AktivitaetenGet()
                Case tabDetailsPgZahlungsVereinbarungen.Name
                    ' On the payment terms tab, the inner tab decides which of the four condition
                    ' lists is reloaded.
                    Select Case tabZahlungsKonditionen.SelectedTab.Name

                        Case tabZahlungsKonditionenPgNachlässe.Name
                            oClsAdress.NachlässeGet()
                        Case tabZahlungsKonditionenPgSonderPreise.Name
                            oClsAdress.SonderPreiseGet()
                        Case tabZahlungsKonditionenPgZahlungsKonditionen.Name
                            oClsAdress.ZahlungsKonditionenGet()
                        Case tabZahlungsKonditionenPgSonderFaktoren.Name
                            oClsAdress.SonderFaktorenGet()
                    End Select
            End Select
        End If

        ' Escape clears the same search flags as bnCancelled but does not close the database,
        ' rebuild the collection or move focus to the search box.
        If e.KeyCode = Keys.Escape Then
            If oClsAdress.bSpecialSearch Then
                btnSearchCancel.PerformClick()
            ElseIf oClsAdress.bSearchTextRech Then
                oClsAdress.bSearchTextRech = False
                bCancelSearchTextRech = True
                bgwSearchTextRech = Nothing
                Cursor = Cursors.Default
            ElseIf oClsAdress.bSearchAdrNrGes Then
                oClsAdress.bSearchAdrNrGes = False
                bgwAdressGet = Nothing
                Cursor = Cursors.Default
            End If

            bnStatusProgressButtonCancelVisible = True
            bnStatusProgress = clsBnNETForm.enuStatusProgress.OFF
        End If
    End Sub
    Private Sub frmPrivoLia_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An empty context menu replaces the text box's default menu on the IBAN field.
        txtIBAN.ContextMenu = New ContextMenu

        ToolTip1.SetToolTip(lblGesetzteFilter, "Filter '" & chkSucheNurAdresskürzel.Text & "' umschalten durch Doppelklick oder <Strg>+<F4>")

        '--- Initialisieren ---
        oClsAdress = New clsAdress(Me)
        ' oClsAdress is created before the database check, so it exists even when Load exits early
        ' and skips every later step.
        If Init_DatenbankenPrüfen() = False Then Exit Sub
        Try
            Me.Text = APP_NAME
            ' When there is no OK button, the save button is positioned relative to the close
            ' button instead.
            If btnOk.Visible = False Then
                btnSave.bnParentButton = btnClose
                btnSave.bnPositionierung = bnNETButton.clsBnNETButton.enuPositionierung.OberList
            End If

            btnOpListe.Location = New System.Drawing.Point(btnClose.Left, -1)

            Init_KontextMenüCursorSetzen()
            Init_GridsInitialisieren()
            Init_SolteriaTexteSetzen()

            cboStrassePostfach.SelectedIndex = 0

            Init_BenutzerFelderAuswahllisteInitialisieren()
            ' Builds the lookup collections on oClsAdress.oAdrSrv, so it must run after oClsAdress
            ' exists.
            Init_DatenObjekteInitialisieren()

            '--- Vis aktivieren wenn Leitungsübergreifend ---
            If oClsAdress.nVIS > 0 Then
                btnOpListe.Visible = True
            Else
                btnOpListe.Visible = False
            End If

            Init_BenutzerRechteLaden()
            Init_BnControlIniLesen()
            cboAbteilung.bnFill(oClsAdress.oFilePath.GetDBPfad(DBArten.bnPriv), "")

            Dim oGrdSrv As New bnNETGrdSrv.clsBnNETGrdSrv
            oGrdSrv.init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, "")
            ' When the EPostAktiv setting is "1", first name, name, street and city are limited to
            ' 30 characters.
            If oGrdSrv.Lesen("EPostAktiv", bnNETXMLSrv.enumFeldtyp.logt) = "1" Then
                txtVorname.MaxLength = 30
                txtName.MaxLength = 30
                txtStrassePostfach.MaxLength = 30
                cboOrt.MaxLength = 30
            End If
            oGrdSrv.Dispose()
        Catch ex As Exception
            ' A failure anywhere in initialisation is logged and shown, and the rest of that block
            ' is skipped.
            ErrorLog(ex, "Fehler beim Initialisieren der Adressverwaltung!", enuLogType.Full, enuMessageType.MessageOnly, System.Windows.Forms.MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try
        ' Runs in its own Try, so the initial addresses still load even if the initialisation
        ' block above failed.
        Try
            If sInitAdressen <> "" Then
                oClsAdress.AddressesGet(sInitAdressen)
            End If
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Anzeigen der Adressverwaltung!", enuLogType.Full, enuMessageType.MessageOnly, System.Windows.Forms.MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try
    End Sub
#End Region
#Region "Sonstige Prozeduren"
    ''' <summary>
    ''' Creates every lookup and condition collection on the same oAdrSrv server object. oOrte and
    ''' oPLZs are two separate Orte instances.
    ''' </summary>
    Private Sub Init_DatenObjekteInitialisieren()
        With oClsAdress
            .oOrte = New bnNETAdrSrv.Orte(.oAdrSrv)
            .oPLZs = New bnNETAdrSrv.Orte(.oAdrSrv)

            .oBanken = New bnNETAdrSrv.Banken(.oAdrSrv)
            .oRabatt = New bnNETAdrSrv.Rabatte(.oAdrSrv)
            .oSonderPreis = New bnNETAdrSrv.SonderPreise(.oAdrSrv)
            .oSonderFaktoren = New bnNETAdrSrv.SonderFaktoren(.oAdrSrv)
            .oKonditionen = New bnNETAdrSrv.Konditionen(.oAdrSrv)

            .oAdressVerteiler = New bnNETAdrSrv.AdressVerteilern(.oAdrSrv)
            .oVerteiler = New bnNETAdrSrv.Verteilern(.oAdrSrv)
        End With
    End Sub

#End Region

End Class
