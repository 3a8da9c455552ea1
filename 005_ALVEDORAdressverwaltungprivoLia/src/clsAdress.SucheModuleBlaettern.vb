' Handles the search, navigation and launcher actions for the address form. Most methods work on
' the active address, which is oAdressen.Item(nActiveAddressIndex); -1 means no address is
' selected. The two searches collect their input on the UI thread and then hand it to a
' BackgroundWorker held by the form, starting it only when that worker is idle. AddressMove keeps
' the grid rows lined up with the collection indexes and uses bNoEvents to hold back the form's
' events while it selects a row. The launchers for history, reports, archive, invoice book,
' appointments and statistics save the form's window state before the external window opens and
' restore it afterwards. CheckIfChangesSaved decides whether pending edits may be left behind.
Option Strict Off
Option Explicit On

Imports BNDIALOG
Imports bnNETBasics.ModApp
Imports bnNETBasics.modErrorLog
Imports ALVEDOR.Connector.Common.bnNetTextBausteine
Imports ALVEDOR.Connector.Archiv.bnNETArchiv
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Archiv.bnNETArchivSrv
Imports ALVEDOR.Connector.Eingangsrechnungsbuch.bnNETERBuch72
Imports ALVEDOR.Schnittstellen.Office.Word
Imports ALVEDOR.Basics
Imports ALVEDOR.Common.Interfaces.bnNetConnector
Imports C1.Win.C1FlexGrid
Imports ALVEDOR.Common.bnNETBasis


Partial Class clsAdress
    Implements IDisposable

    '================================================================================================================================
    'Managerobjekt auf die Adressverwaltung

    'bNew - Flag für neuanlage

    'Änderungskennzeichen (einzelne Adresse)

    'Geschichtsklasse 

    ''' <summary>
    ''' spezielle Suche
    ''' </summary>
    Friend Sub SpecialSearch()
        ' Clears the cancel flag on the form so the new background run does not start out already
        ' cancelled.
        oFrmPrivoLia.bCancelSpecialSearch = False

        ' The wait cursor is reset here only on the early-return path; once the worker has
        ' started, this method leaves the cursor as it is.
        oFrmPrivoLia.Cursor = Cursors.WaitCursor

        'erstes Tab einblenden
        oFrmPrivoLia.tabDetails.SelectedIndex = 0

        'Adressdaten holen
        Dim olocKDs As bnNETAdrSrv.Adressen = Me.AddressDataGet(True)

        If olocKDs Is Nothing Then
            oFrmPrivoLia.Cursor = Cursors.Default
            Return
        End If

        'Hinweis aufbereiten (RTF konvertieren)
        If olocKDs.Item(0).HinweisRtf.StartsWith("{\rtf") Then
            ' A temporary RichTextBox parses the RTF note so that Hinweis gets its plain text,
            ' with all formatting removed. The control is cleared and disposed straight away
            ' because it is only needed for the conversion.
            Dim RichTextBox1 As New System.Windows.Forms.RichTextBox
            RichTextBox1.Rtf = olocKDs.Item(0).HinweisRtf
            olocKDs.Item(0).Hinweis = RichTextBox1.Text
            RichTextBox1.Clear()
            RichTextBox1.Dispose()
            RichTextBox1 = Nothing
        End If

        If olocKDs Is Nothing Then
            oFrmPrivoLia.Cursor = Cursors.Default
        Else
            ' An empty debtor/creditor field is passed on to the worker as DebitKreditNr = -1.
            If oFrmPrivoLia.txtDebitKreditNr.Text = "" Then olocKDs.Item(0).DebitKreditNr = -1

            'Suche starten
            If oFrmPrivoLia.bgwSpecialSearch Is Nothing Then oFrmPrivoLia.bgwSpecialSearch = New System.ComponentModel.BackgroundWorker
            ' If the worker is still busy, this request is dropped and not queued. The template
            ' record goes to the worker as its argument.
            If Not oFrmPrivoLia.bgwSpecialSearch.IsBusy Then oFrmPrivoLia.bgwSpecialSearch.RunWorkerAsync(olocKDs.Item(0))
        End If

    End Sub

    ''' <summary>
    ''' sSearchExpression is ByRef, so text typed into the prompt is written back to the caller.
    ''' When the caller already supplies a non-empty expression, no prompt appears.
    ''' </summary>
    Friend Sub SearchTextRech(ByRef sSearchExpression As String)

        oFrmPrivoLia.bCancelSearchTextRech = False

        'erstes Tab eblenden
        oFrmPrivoLia.tabDetails.SelectedIndex = 0

        'Felder für die Anzeige zurücksetzen
        FieldsReset(True)

        'Seach Objekt instanzieren falls noch nicht vorhanden
        If oAdressen Is Nothing Then oAdressen = New bnNETAdrSrv.Adressen(oAdrSrv)

        'Suchtext abfragen
        If sSearchExpression = "" Then
            ' Repeats the prompt until the input is accepted. An empty result, which includes
            ' Cancel on the InputBox, leaves the method after FieldsReset has already cleared the
            ' display. Input shorter than 3 characters needs a confirmation that defaults to No.
            ' For example, "ab" brings up the question; No reopens the prompt with "ab" already
            ' filled in, and Yes starts the search.
            Do
                Dim bOK As Boolean = True
                sSearchExpression = InputBox("Bitte geben Sie bis zu 10 Suchwörter durch ein Leerzeichen getrennt ein:", "Suchen", sSearchExpression, , ).Trim
                If sSearchExpression = "" Then Exit Sub
                If sSearchExpression.Length < 3 Then
                    Dim DgResult As System.Windows.Forms.DialogResult = Windows.Forms.MessageBox.Show("Sie haben weniger als 3 Zeichen als Suchwort eingegeben!" & _
                                        vbCrLf & "Dadurch kann die Suche unter Umständen sehr lange dauern." & _
                                        vbCrLf & "Möchten Sie trotzdem nach '" & sSearchExpression & "' suchen?", _
                                        APP_NAME, Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2)
                    If DgResult = DialogResult.No Then
                        bOK = False
                    End If
                End If
                If bOK Then Exit Do
            Loop
        End If


        ' The progress display, with its cancel button, is switched on only after the input has
        ' been accepted.
        oFrmPrivoLia.Cursor = Cursors.WaitCursor
        oFrmPrivoLia.bnStatusProgress = ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuStatusProgress.Begin
        oFrmPrivoLia.bnStatusProgressText = "Adressen werden gesucht ..."
        oFrmPrivoLia.bnStatusProgressButtonCancelVisible = True


        'Suche starten
        bSearchTextRech = True
        If oFrmPrivoLia.bgwSearchTextRech Is Nothing Then oFrmPrivoLia.bgwSearchTextRech = New System.ComponentModel.BackgroundWorker
        ' The progress display and bSearchTextRech are set even when the worker is busy and the
        ' new expression is therefore not started.
        If Not oFrmPrivoLia.bgwSearchTextRech.IsBusy Then oFrmPrivoLia.bgwSearchTextRech.RunWorkerAsync(sSearchExpression)

    End Sub

    ''' <summary>
    ''' Returns False and shows a message when no address is selected (index -1), then moves the
    ''' focus to the search box. Callers use False to abort their action.
    ''' </summary>
    Friend Function CheckIfAddressSelected() As Boolean

        If nActiveAddressIndex = -1 Then
            System.Windows.Forms.MessageBox.Show("Bitte wählen Sie eine Adresse aus!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            oFrmPrivoLia.txtSuche.Focus()
            'fehler? dann Abbruch
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when the caller may continue, meaning changes were saved, discarded or not
    ''' present, and False when the user cancels or a save or delete fails. Whether the save button
    ''' has logic attached decides if anything is pending.
    ''' </summary>
    Friend Function CheckIfChangesSaved() As Boolean

        'wenn der Speichern Button noch aktiv ist wird nachgefragt
        If oFrmPrivoLia.btnSave.bnLogikVorhanden Then

            ' For an address that is new and not yet saved, Yes saves it, No deletes the unsaved
            ' record through AddressDel(False), and Cancel aborts.
            If bNew Then
                Select Case MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & vbCrLf &
                                             "Soll die Adresse jetzt angelegt werden?", APP_NAME,
                                              MessageBoxButtons.YesNoCancel,
                                              MessageBoxIcon.Question)
                    Case DialogResult.Yes
                        'Adresse abspeichern
                        If Not Me.AddressSave() Then Return False
                    Case DialogResult.No
                        If Not Me.AddressDel(False) Then Return False
                    Case DialogResult.Cancel
                        Return False
                End Select
            Else
                If Not oAdressen Is Nothing And nActiveAddressIndex > -1 Then
                    If Me.AddressChanged Then
                        ' Only users with write rights (above 1) are asked. For read-only users
                        ' the change flags are left set and the method still returns True.
                        If nUserRights > 1 Then
                            Select Case MessageBox.Show("Die aktuelle Adresse wurde geändert!" & vbCrLf & _
                                                          "Sollen die Änderungen jetzt gespeichert werden?", APP_NAME, _
                                                          MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                Case DialogResult.Yes
                                    'Adresse abspeichern
                                    If Not Me.AddressSave() Then Return False
                                Case DialogResult.No
                                    ' No discards the edits by clearing the main flag and all five
                                    ' detail flags, so later checks won't prompt again. The data
                                    ' itself is not reloaded here.
                                    Me.AddressChanged = False
                                    Me.bGenerellerNachlassChanged = False
                                    Me.bNachlässeChanged = False
                                    Me.bSonderPreiseChanged = False
                                    Me.bZahlungsKonditionChanged = False
                                    Me.bSonderFaktorChanged = False
                                Case DialogResult.Cancel
                                    Return False
                            End Select
                        End If
                    End If
                End If
            End If
        Else
            ' With no pending save logic, all change flags are cleared unconditionally.
            Me.AddressChanged = False
            Me.bGenerellerNachlassChanged = False
            Me.bNachlässeChanged = False
            Me.bSonderPreiseChanged = False
            Me.bZahlungsKonditionChanged = False
            Me.bSonderFaktorChanged = False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Opens the text-block editor in note mode with the stored InfoText, then saves the text again
    ''' if it differs afterwards and switches the button icon to match.
    ''' </summary>
    Friend Sub ShowInfoText()

        'Textbausteine Objekt instanzieren
        Dim oConTextb As New clsbnnetTextBausteine
        Call oConTextb.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)

        '1=Leserecht, 2=Schreibrecht
        Dim bReadOnly As Boolean = IIf(nUserRights <= 1, True, False)

        Dim sInfoText As String = ""
        If Not oAdressen Is Nothing AndAlso nActiveAddressIndex > -1 Then sInfoText = oAdressen.Item(nActiveAddressIndex).InfoText

        'Notizfeld anzeigen 
        If bNew Or nActiveAddressIndex = -1 Then  'neue Adresse
            oConTextb.ShowEditor(True, sInfoText, False, clsbnnetTextBausteine.Vorgangsart.Adresse, "", "Textbausteine bearbeiten", bReadOnly, "")
        Else
            oConTextb.ShowEditor(True, sInfoText, False, clsbnnetTextBausteine.Vorgangsart.Adresse, oAdressen.Item(nActiveAddressIndex).AdrNrGes, "Textbausteine bearbeiten", bReadOnly, "")
        End If

        ' The save happens only when the note text differs from the stored value after the editor
        ' returns. It records the user ID and the current time.
        If Not oAdressen Is Nothing AndAlso nActiveAddressIndex > -1 AndAlso sInfoText <> oAdressen.Item(nActiveAddressIndex).InfoText Then
            oAdressen.SaveInfoText(nActiveAddressIndex, sInfoText, clsBnNETInit.BenutzerID, Now)
        End If
        ' Image 1 marks an address that has a note, and image 0 one that does not.
        If sInfoText <> "" Then
            oFrmPrivoLia.btnInfoText.bnImage = oFrmPrivoLia.imlInfoText.Images(1)
        Else
            oFrmPrivoLia.btnInfoText.bnImage = oFrmPrivoLia.imlInfoText.Images(0)
        End If

    End Sub

    ''' <summary>
    ''' Opens the report viewer for the active address. The window state is captured first and
    ''' restored after the viewer returns, because the external window may change it. Errors are
    ''' logged and shown as a message, and the cursor is reset in every case.
    ''' </summary>
    Friend Sub ShowReport()

        oFrmPrivoLia.Cursor = Cursors.WaitCursor
        Dim oldWindowState As FormWindowState = oFrmPrivoLia.WindowState

        Try
            If nActiveAddressIndex > -1 Then
                ' A new report generator is created and initialised on each call, with the demo
                ' flag passed in.
                Dim oReportGen As New bnRptGen.clsBnRptGen
                oReportGen.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
                oReportGen.ShowReport(bnRptGen.enuCategory.catAdresse, oAdressen.Item(Me.nActiveAddressIndex).AdrNrGes)
            End If
        Catch ex As System.Exception
            'Fehlerbehandlung
            ErrorLog(ex, "Fehler beim Anzeigen der Auswertungen!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

        'Formular wieder aktivieren
        oFrmPrivoLia.Activate()
        If oFrmPrivoLia.WindowState <> oldWindowState Then oFrmPrivoLia.WindowState = oldWindowState
        oFrmPrivoLia.Cursor = Cursors.Default

    End Sub

    Friend Sub ShowGeschichte()
        oFrmPrivoLia.Cursor = Cursors.WaitCursor
        Dim oldWindowState As FormWindowState = oFrmPrivoLia.WindowState
        Try
            'Geschichte anzeigen
            If nActiveAddressIndex > -1 Then
                'Geschichtsobjekt erst dann instanzieren wenn es gebraucht wird!
                'Vorteil: Es dauert lange bis die WFlow.dll geladen wird. Wenn die Geschichte nicht gebraucht wird und das Objekt in der frmadress.load instanziert wird dauert es auch immer solange bis das Formular angezeigt wird. Wenn das Objekt hier instanziert wird dann erst wenn der Benutzer die Geschichte auch sehen will.
                If oHistory Is Nothing Then
                    ' Once created, the history viewer stays in oHistory and is reused by later
                    ' calls without another Init.
                    oHistory = New BnHistShow.clsHistShow
                    oHistory.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                End If

                oHistory.ShowHistory(BnHistShow.Anzeige.anzAdresse, oAdressen.Item(Me.nActiveAddressIndex).AdrNrGes)
            End If
        Catch ex As System.Exception
            'Fehlerbehandlung
            ErrorLog(ex, "Fehler beim Anzeigen der Geschichtsdaten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

        'Formular wieder aktivieren
        oFrmPrivoLia.Activate()
        If oFrmPrivoLia.WindowState <> oldWindowState Then oFrmPrivoLia.WindowState = oldWindowState
        oFrmPrivoLia.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the archive modally, filtered to the active address. It creates a fresh archive server
    ''' and connector for each call and disposes both after the modal window closes.
    ''' </summary>
    Friend Sub ShowArchiv()

        Try
            Dim oldWindowState As FormWindowState = oFrmPrivoLia.WindowState

            If nActiveAddressIndex > -1 Then
                '================================================================================
                'Archivieren
                'Archivmanager instanzieren
                Dim oArch As New clsbnNETArchivSrv(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                'Archivconnector instanzieren
                Dim oArchConnector As New clsbnNETArchiv(oArch)
                'Archivinitialisierung durchführen
                Dim oFilter As New clsInitAnzeigefilter
                ' The filter limits the archive view to documents linked to this address number
                ' (reference type Adresse).
                oFilter.Bezugsart = clsEnums.enuBezugsArt.Adresse
                oFilter.BezugsNr = oAdressen.Item(Me.nActiveAddressIndex).AdrNrGes
                'Archiv anzeigen
                oArchConnector.ShowArchiv(True, clsEnums.enuFenstermodus.Modal, oFilter, Nothing)
                'clean up
                oArch.Dispose()
                oArchConnector.Dispose()
            End If

            ' Restores the window state only if the archive window changed it.
            If oFrmPrivoLia.WindowState <> oldWindowState Then oFrmPrivoLia.WindowState = oldWindowState

        Catch ex As System.Exception
            'Fehlerbehandlung
            ErrorLog(ex, "Fehler beim Aufruf der Archivierung!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the incoming invoice book for the active address. The form is registered as the book's
    ''' main window before the call.
    ''' </summary>
    Friend Sub ShowERBuch()

        Try
            Dim oldWindowState As FormWindowState = oFrmPrivoLia.WindowState

            If nActiveAddressIndex > -1 Then
                Dim ol_Erb As New ErBuch
                ol_Erb.SetMainWindow(Me.oFrmPrivoLia)
                ol_Erb.AufrufAdresse(oAdressen.Item(nActiveAddressIndex).AdrNrGes)
            End If

            If oFrmPrivoLia.WindowState <> oldWindowState Then oFrmPrivoLia.WindowState = oldWindowState

        Catch ex As System.Exception
            'Fehlerbehandlung
            ErrorLog(ex, "Fehler beim Aufruf des Eingangsrechnungsbuchs!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' Starts the Word integration with the active address as the only variable set, plus an empty
    ''' "Betreff" variable. There is no nActiveAddressIndex check here, so callers are expected to
    ''' have an address selected.
    ''' </summary>
    Friend Sub ShowWord(ByVal sAdrNrGes As String)

        Try
            'Word Schnittstelle
            Dim oAdrVariables As New System.Collections.Generic.List(Of ALVEDOR.Schnittstellen.Office.Word.bnNETWord.Adressvariablen)
            Dim oAdditionalVariables As New System.Collections.Generic.Dictionary(Of String, String)
            oAdditionalVariables.Add("Betreff", String.Empty)
            oAdrVariables.Add(New ALVEDOR.Schnittstellen.Office.Word.bnNETWord.Adressvariablen(oAdressen.Item(nActiveAddressIndex), oAdditionalVariables))

            'Archivoptionen festlegen
            Dim oArchivOptionen As New ALVEDOR.Schnittstellen.Office.Word.bnNETWord.ArchivOptionen
            ' The archive options link the generated document to the address as its main record.
            ' The main record number stays empty and HAdrNrGes1 carries the address number.
            oArchivOptionen.HauptvorgangsArt = ALVEDOR.Schnittstellen.Office.Word.bnNETWord.Contracts.Enumerations.ArchivVorgangsArt.Adresse
            oArchivOptionen.HauptvorgangsNummer = String.Empty
            oArchivOptionen.HAdrNrGes1 = oAdressen.Item(nActiveAddressIndex).AdrNrGes

            Dim oNet As New ALVEDOR.Schnittstellen.Office.Word.bnNETWord.WordIntegration
            oNet.WordIntegration(oAdrVariables, oArchivOptionen)
        Catch ex As System.Exception
            ' Uses the bnNETBasis error log overload, with the exception message as its detail
            ' text.
            ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Aufruf der Wordintegration", ex.Message, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the editor in text-block mode. The last argument is "Kurzbrief" when there is no saved
    ''' address; otherwise the address number comes first, so AdrNrGes "10001" gives
    ''' "ADR:=10001;Kurzbrief".
    ''' </summary>
    Friend Sub ShowTextBausteine()

        'Textbausteine Objekt instanzieren
        Dim oConTextb As New clsbnnetTextBausteine
        Call oConTextb.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)

        'Notizfeld anzeigen 
        If bNew Or nActiveAddressIndex = -1 Then  'neue Adresse
            oConTextb.ShowEditor(True, "", True, clsbnnetTextBausteine.Vorgangsart.Adresse, "", "Textbausteine bearbeiten", True, "Kurzbrief")
        Else
            oConTextb.ShowEditor(True, "", True, clsbnnetTextBausteine.Vorgangsart.Adresse, oAdressen.Item(Me.nActiveAddressIndex).AdrNrGes, "Textbausteine bearbeiten", True, "ADR:=" & _
                                 oAdressen.Item(Me.nActiveAddressIndex).AdrNrGes & ";Kurzbrief")
        End If

    End Sub

    ''' <summary>
    ''' Shows the appointment list for the given address number instead of the active index. There
    ''' is no Try block, so exceptions reach the caller.
    ''' </summary>
    Friend Sub ShowTermine(ByVal sAdrNrGes As String)
        Dim oldWindowState As FormWindowState = oFrmPrivoLia.WindowState

        Dim oTer As New clsConnector
        oTer.init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
        oTer.kalenderShowListe(True, ALVEDOR.Common.Interfaces.bnNetConnector.clsConnector.enuBenMonstrgListe.Adresse, sAdrNrGes)
        oTer.Dispose()

        If oFrmPrivoLia.WindowState <> oldWindowState Then oFrmPrivoLia.WindowState = oldWindowState

    End Sub

    Friend Sub ShowArtikelStatistik(ByVal sAdrNrGes As String, ByVal sName As String, ByVal sOrt As String)

        Try
            Dim oldWindowState As FormWindowState = oFrmPrivoLia.WindowState

            ' The form is minimized while the statistics dialog is open, so the restore below
            ' takes effect whenever the form was not already minimized.
            oFrmPrivoLia.WindowState = FormWindowState.Minimized
            oFrmPrivoLia.Cursor = Cursors.WaitCursor
            If nActiveAddressIndex > -1 Then
                Dim poDialog As BNDIALOG.clsDialog = New BNDIALOG.clsDialog
                ' Name and town are joined by a line break to form the caption text for the
                ' dialog.
                poDialog.ShowArtikelStatistik(sAdrNrGes, "", sName & vbCrLf & sOrt, clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten.ToString, Nothing)
            End If
            If oFrmPrivoLia.WindowState <> oldWindowState Then oFrmPrivoLia.WindowState = oldWindowState
            ' After restoring the window state, brings the form back to the front over the closed
            ' dialog.
            oFrmPrivoLia.BringToFront()
            oFrmPrivoLia.Cursor = Cursors.Default

        Catch ex As System.Exception
            'Fehlerbehandlung
            ErrorLog(ex, "Fehler beim Aufruf der Artikelstatistik!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        Finally
            'Mouse Pointer wird nach Abschluß/Fehler wieder normal angezeigt
            oFrmPrivoLia.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Tells AddressMove which navigation to perform. The values run from 0 to 3 in the order
    ''' declared.
    ''' </summary>
    Friend Enum enuMoveType As Integer
        MoveFirst
        MoveLast
        MoveNext
        MovePrevious
    End Enum
    ''' <summary>
    ''' The Move* calls return the target index into oAdressen, or -1 when no move is possible, for
    ''' example past the last record. Each -1 exit resets the cursor and bNoEvents. sDoing names the
    ''' current step so that a logged error shows where it failed.
    ''' </summary>
    Friend Sub AddressMove(ByVal nMoveType As enuMoveType)

        Dim sDoing As String = ""
        Dim nAnzahl As Integer = 0
        Dim nMoveFlag As Integer
        Try
            'Mouse Pointer als Hinweis, das der Vorgang noch läuft
            oFrmPrivoLia.Cursor = Cursors.WaitCursor
            ' Holds back the form's event handling while the grid row is changed from code. It is
            ' reset before AddressShow and on every exit path, including the catch.
            oFrmPrivoLia.bNoEvents = True

            'Objekt instanzieren wenn noch nicht vorhanden
            If oAdressen Is Nothing Then
                sDoing = "Adressobjekt instanzieren"
                oAdressen = New bnNETAdrSrv.Adressen(oAdrSrv)
            Else
                'Anzahl holen
                sDoing = "Anzahl der Adressen auslesen"
                ' nAnzahl stays 0 when the collection has just been created. MoveNext then acts as
                ' MoveFirst and MovePrevious as MoveLast.
                nAnzahl = oAdressen.Count
            End If

            'Bewegungsflag je nach Art austzen
            Select Case nMoveType
                Case enuMoveType.MoveFirst
                    sDoing = "MoveFirst"
                    nMoveFlag = oAdressen.MoveFirst
                    If nMoveFlag = -1 Then
                        oFrmPrivoLia.Cursor = Cursors.Default
                        oFrmPrivoLia.bNoEvents = False
                        Exit Sub
                    End If
                Case enuMoveType.MoveLast
                    sDoing = "MoveLast"
                    nMoveFlag = oAdressen.MoveLast
                    If nMoveFlag = -1 Then
                        oFrmPrivoLia.Cursor = Cursors.Default
                        oFrmPrivoLia.bNoEvents = False
                        Exit Sub
                    End If
                Case enuMoveType.MoveNext
                    sDoing = "MoveNext"
                    'wurde vielleich eine Adresse hinzugefügt
                    If nAnzahl = 0 Then
                        nMoveFlag = oAdressen.MoveFirst
                        If nMoveFlag = -1 Then
                            oFrmPrivoLia.Cursor = Cursors.Default
                            oFrmPrivoLia.bNoEvents = False
                            Exit Sub
                        End If
                    Else
                        'nur weitermachen, wenn es keine neue Adresse gibt 
                        nMoveFlag = oAdressen.MoveNext(oAdressen.Item(nActiveAddressIndex).AdrNrA, oAdressen.Item(nActiveAddressIndex).AdrNrN)
                        If nMoveFlag = -1 Then
                            oFrmPrivoLia.Cursor = Cursors.Default
                            oFrmPrivoLia.bNoEvents = False
                            Exit Sub
                        End If
                    End If
                Case enuMoveType.MovePrevious
                    sDoing = "MovePrevious"
                    'wurde vielleich eine Adresse hinzugefügt
                    If nAnzahl = 0 Then
                        nMoveFlag = oAdressen.MoveLast
                        If nMoveFlag = -1 Then
                            oFrmPrivoLia.Cursor = Cursors.Default
                            oFrmPrivoLia.bNoEvents = False
                            Exit Sub
                        End If
                    Else
                        'nur weitermachen, wenn es keine neue Adresse gibt 
                        nMoveFlag = oAdressen.MovePrevious(oAdressen.Item(nActiveAddressIndex).AdrNrA, oAdressen.Item(nActiveAddressIndex).AdrNrN)
                        If nMoveFlag = -1 Then
                            oFrmPrivoLia.Cursor = Cursors.Default
                            oFrmPrivoLia.bNoEvents = False
                            Exit Sub
                        End If
                    End If
            End Select

            'ist eine neue Adresse dazu gekommen wird diese in die Liste übernommen
            sDoing = "Adresse anzeigen"
            ' When the move loaded a record the grid does not yet show (Count grew, for example
            ' from 10 to 11), a one-item collection is built. Its slot 0 is set to the target
            ' record, and it is appended to the grid so that rows keep matching collection
            ' indexes.
            If nAnzahl < oAdressen.Count Then
                sDoing = "Objekt der anzuzeigenden Adresse instanzieren"
                Dim oAdr As New bnNETAdrSrv.Adressen(oAdrSrv)
                sDoing = "Neue Adresse erzeugen"
                oAdr.NewAdresse()
                sDoing = "Anzuzeigende Adresse übernehmen"
                oAdr(0) = oAdressen(nMoveFlag)

                sDoing = "Adresse anzeigen"
                AddressListFill(oAdr, Me.oFrmPrivoLia.C1fgAdressen, enuFillType.Add)
            End If

            'Zeile auswählen
            sDoing = "Adresse auswählen"
            ' Grid rows are offset by one from collection indexes, so nMoveFlag 4 selects row 5.
            oFrmPrivoLia.C1fgAdressen.Row = nMoveFlag + 1
            'MoveEvent wieder zulassen
            oFrmPrivoLia.bNoEvents = False

            'Adresse anzeigen
            sDoing = "Aktuelle Adresse anzeigen"
            ' If AddressShow fails, the method simply ends. The grid row has already moved by
            ' then.
            If Not AddressShow(oAdressen, nMoveFlag, True) Then
                oFrmPrivoLia.Cursor = Cursors.Default
                oFrmPrivoLia.bNoEvents = False
                Exit Sub
            End If

            'Cursor 
            oFrmPrivoLia.Cursor = Cursors.Default

        Catch ex As System.Exception
            oFrmPrivoLia.bNoEvents = False
            'Fehlerbehandlung
            ErrorLog(ex, "Fehler beim Bewegen in den Adressen!" & vbCrLf & _
                        "Bei: '" & sDoing & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        Finally
            oFrmPrivoLia.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Opens the export dialog modally and gives it this instance so it can reach the loaded
    ''' addresses. The dialog is disposed once it closes.
    ''' </summary>
    Friend Function AddressExport() As Boolean

        Dim ofrm As New frmExport
        ofrm.oClsAdress = Me
        ofrm.ExportType = frmExport.enuExportType.Export
        Call ofrm.ShowDialog()
        ofrm.Dispose()
        ofrm = Nothing

    End Function

End Class
