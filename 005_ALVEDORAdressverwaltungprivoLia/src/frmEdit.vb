#Region " Imports "

Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel

#End Region ' Imports

''' <summary>
''' Dialog for the six lookup tables, one tab and one grid each. Row 0 of every grid is the header,
''' followed by one row per entry and a trailing empty row for new input. The Index column holds the
''' entry's position in the tab's handler collection. The Id column holds the database id, or -1 for
''' a row not yet saved. The Changed column marks rows edited since the last fill. Only the tab in
''' nLastTab is ever saved or checked for changes.
''' </summary>
Friend Class frmEdit
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region " Declaration "
    ' Übergabeobjekt für "Welcher Tab wird aufgerufen"
    Public Enum enuEditIndex As Integer
        ''' <summary>
        ''' The values equal the tab page positions in tabEdit, from Anreden at 0 to Banken at 5.
        ''' The constructor assigns them straight to SelectedIndex, and FillValues, SaveValues and
        ''' ChangesCheck switch on the same numbers. The tab order and these values must therefore
        ''' change together.
        ''' </summary>
        editAnreden = 0
        editBriefAnreden = 1
        editOrte = 2
        editSelekt1 = 3
        editSelekt2 = 4
        editBanken = 5
    End Enum
    ' Die Verwaltungsklasse der Adressverwaltung muss übergeben werden!
    Friend oClsAdress As clsAdress
    ' Verwaltungsklassen für Anreden, Briefanreden, Orte, Selekte, Banken
    Dim oAnreden As Anreden
    Dim oBriefAnreden As BriefAnreden
    Dim oOrte As Orte
    ''' <summary>
    ''' Both categories use the same Selekts class. Which category an instance holds is set by the
    ''' index passed to Find, NewSelekt and AddressCount.
    ''' </summary>
    Dim oSelekt1 As Selekts
    Dim oSelekt2 As Selekts
    Dim oBanken As Banken
    ' Globale Flags für "Changed"
    Private _Changed As Boolean
    ''' <summary>
    ''' One flag per tab. It is set by AfterEdit and the cell button, and cleared by the matching
    ''' Save routine or by ChangesCheck. ChangesCheck reads only the flag of the tab in nLastTab.
    ''' </summary>
    Dim AnredenChanged As Boolean = False
    Dim BriefAnredenChanged As Boolean = False
    Dim OrteChanged As Boolean = False
    Dim Selekt1Changed As Boolean = False
    Dim Selekt2Changed As Boolean = False
    Dim BankenChanged As Boolean = False
    ' Variablen für das Ein- und Ausschalten der Anzeige
    Dim bNotFillValues As Boolean = False
    ''' <summary>
    ''' Holds the tab whose data is currently in the grids. SelectedIndexChanged fires after
    ''' SelectedIndex already points at the new tab, so ChangesCheck and SaveValues switch on this
    ''' value, not on SelectedIndex. It changes only once ChangesCheck has let a switch through.
    ''' </summary>
    Dim nLastTab As Integer = 0

    ''' <summary>
    ''' Für die Anzeige von Änderungen wird <see cref="_Changed">das Änderungsflag</see> persistiert und
    ''' Akzeptanz/Speichern-Button <see cref="btnSave">btnSave</see> enabled!
    ''' </summary>
    ''' <value>wenn True, enabled den Speichern-Button für sämtliche Tabs</value>
    Private Property Changed() As Boolean
        Get
            Return _Changed
        End Get
        Set(ByVal value As Boolean)
            ' The save button follows this single flag for all tabs. Any edit sets it to True; a
            ' completed save of the tab or an answer in ChangesCheck sets it to False.
            _Changed = value
            btnSave.Enabled = value
        End Set
    End Property

#End Region ' Declaration

#Region " Constructor "

    ''' <summary>
    ''' Neue Instanz von <see cref="frmEdit">frmEdit</see> erzeugen, 
    ''' initialisieren, <see cref="ALVEDOR.Common.bnNETBasis.clsBnNETRegistry">Positionierung setzen</see>
    ''' und <see cref="tabEdit">explizite Tabanzeige</see> aktivieren
    ''' </summary>
    ''' <remarks>Bei Start von <see cref="frmEdit">frmEdit</see> soll zu Beginn 
    ''' sofort der gewünschte <see cref="tabEdit">Tab angezeigt</see> werden!
    ''' Als Übergabeobjekt <see cref="frmEdit.enuEditIndex">indiziert</see> 
    '''</remarks>
    Public Sub New(ByVal nEditIndex As enuEditIndex)

        ' Bis zum Ende der Initialisierung das "tabEditChanged"-Ereignis
        ' und die Datenanzeige abgeschalten lassen!
        bNotFillValues = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Form aus der Registry positionieren
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormFromRegistry(Me, "AdressVerwaltung")

        ' Grids: 'Cliptext' so einrichten, dass '|' und ';' als "Seperators" benutzt werden!
        C1fgAnreden.ClipSeparators = "|;"
        ' ClipSeparators takes two characters: '|' separates columns and ';' separates rows in the
        ' grid's Clip text, the same on all six grids.
        C1fgBriefAnreden.ClipSeparators = "|;"
        c1fgOrte.ClipSeparators = "|;"
        C1fgSelekt1.ClipSeparators = "|;"
        C1fgSelekt2.ClipSeparators = "|;"
        C1fgBanken.ClipSeparators = "|;"

        ' Den gewünschten Tab anzeigen
        nLastTab = nEditIndex
        ' Setting SelectedIndex raises SelectedIndexChanged, which returns at once while
        ' bNotFillValues is True. For that reason nLastTab is set by hand first, and the titles
        ' are set below rather than by the handler. The enum value is used directly as the tab
        ' position.
        tabEdit.SelectedIndex = nEditIndex

        ' "Titel / Infotext" für jeden TAB definieren!
        Select Case tabEdit.SelectedTab.Name
            ' The same titles and info texts are set in tabEdit_SelectedIndexChanged, so both
            ' lists must stay alike.
            Case tabEditAnreden.Name
                Me.Text = "Bearbeiten der Anreden"
                btnSave.bnInfoText = "Änderungen an den Anreden speichern"
                btnNew.bnInfoText = "Neue Anrede anlegen"
                btnDel.bnInfoText = "Ausgewählte Anrede löschen"
            Case tabEditBriefanreden.Name
                Me.Text = "Bearbeiten der Briefanreden"
                btnSave.bnInfoText = "Änderungen an den Briefanreden speichern"
                btnNew.bnInfoText = "Neue Briefanrede anlegen"
                btnDel.bnInfoText = "Ausgewählte Briefanrede löschen"
            Case tabEditOrte.Name
                Me.Text = "Bearbeiten der Orte"
                btnSave.bnInfoText = "Änderungen an den Orten speichern"
                btnNew.bnInfoText = "Neuen Ort anlegen"
                btnDel.bnInfoText = "Ausgewählten Ort löschen"
            Case tabEditSelekt1.Name
                Me.Text = "Bearbeiten der Selekt1"
                btnSave.bnInfoText = "Änderungen an den Selekt1 speichern"
                btnNew.bnInfoText = "Neuen Selekt1 anlegen"
                btnDel.bnInfoText = "Ausgewählten Selekt1 löschen"
            Case tabEditSelekt2.Name
                Me.Text = "Bearbeiten der Selekt2"
                btnSave.bnInfoText = "Änderungen an den Selekt2 speichern"
                btnNew.bnInfoText = "Neuen Selekt2 anlegen"
                btnDel.bnInfoText = "Ausgewählten Selekt2 löschen"
            Case tabEditBanken.Name
                Me.Text = "Bearbeiten der Banken"
                btnSave.bnInfoText = "Änderungen an den Banken speichern"
                btnNew.bnInfoText = "Neu Bank anlegen"
                btnDel.bnInfoText = "Ausgewählte Bank löschen"
            Case Else
                Me.Text = "Bearbeiten"
                btnSave.bnInfoText = "Änderungen speichern"
                btnNew.bnInfoText = "Neue Zeile anlegen"
                btnDel.bnInfoText = "Ausgewählte Zeile löschen"
        End Select

        ' No data is loaded in the constructor. The handler objects need oClsAdress, which the
        ' caller assigns after New, so FillValues first runs from Load.
        bNotFillValues = False

    End Sub
#End Region ' Constructor

#Region " Key-Down "

    ''' <summary>
    ''' Erkennt KeyDownEdit und ruft bei Vorliegen <see cref="NewAnrede">NewAnrede</see>,
    ''' <see cref="NewBriefAnrede">NewBriefAnrede</see>, <see cref="NewOrt">NewOrt</see>,
    ''' <see cref="NewSelekt1">NewSelekt1</see>, <see cref="NewSelekt2">NewSelekt2</see> bzw.
    ''' <see cref="NewBank">NewBank</see> auf.
    ''' </summary>
    ''' <remarks>Grid "KeyDown"-Abfrage zum Freigeben eines "Tab"-Events bei einer neuen Zeitenzuweisung!</remarks>
    Private Sub C1FlexGrid_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles C1fgAnreden.KeyDownEdit, C1fgBriefAnreden.KeyDownEdit, c1fgOrte.KeyDownEdit, C1fgSelekt1.KeyDownEdit, C1fgSelekt2.KeyDownEdit, C1fgBanken.KeyDownEdit
        ' In CtrFlexGrid.KeyDown() wird die Aktion bei Auslösung
        ' durch die ENTER-Taste geprüft und eine neue Zeile entsprechend
        ' initialisiert!
        Dim c1fg As C1FlexGrid = CType(sender, C1FlexGrid)
        ' Wird die Entertaste gedrückt?
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            ' Wird die Entertaste in der 'letzten' Zelle gedrückt?
            If c1fg.Col = C1FgGetLastCol(CType(sender, C1FlexGrid)) And c1fg.Row = c1fg.Rows.Count - 1 Then
                ' Reached only from the last column of the last row. The matching New routine
                ' appends an empty row and starts editing in it.
                Select Case c1fg.Name
                    Case Me.C1fgAnreden.Name
                        NewAnrede(True)
                    Case Me.C1fgBriefAnreden.Name
                        NewBriefAnrede(True)
                    Case Me.c1fgOrte.Name
                        NewOrt(True)
                    Case Me.C1fgSelekt1.Name
                        NewSelekt1(True)
                    Case Me.C1fgSelekt2.Name
                        NewSelekt2(True)
                    Case Me.C1fgBanken.Name
                        NewBank(True)
                End Select
                ' Marked as handled so the grid does not process the Tab key itself after the new
                ' row has been entered.
                If e.KeyCode = Keys.Tab Then e.Handled = True
            End If
            ' Wird der Cursor-Down-Pfeil in der letzten Zeile gedrückt?
        ElseIf e.KeyCode = Keys.Down Then
            ' Cursor-down on the last row also appends a new row, whichever column is current.
            If c1fg.Row = c1fg.Rows.Count - 1 Then
                Select Case c1fg.Name
                    Case Me.C1fgAnreden.Name
                        NewAnrede(True)
                    Case Me.C1fgBriefAnreden.Name
                        NewBriefAnrede(True)
                    Case Me.c1fgOrte.Name
                        NewOrt(True)
                    Case Me.C1fgSelekt1.Name
                        NewSelekt1(True)
                    Case Me.C1fgSelekt2.Name
                        NewSelekt2(True)
                    Case Me.C1fgBanken.Name
                        NewBank(True)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Erkennt KeyDown und ruft bei Vorliegen <see cref="NewAnrede">NewAnrede</see>,
    ''' <see cref="NewBriefAnrede">NewBriefAnrede</see>, <see cref="NewOrt">NewOrt</see>,
    ''' <see cref="NewSelekt1">NewSelekt1</see>, <see cref="NewSelekt2">NewSelekt2</see> bzw.
    ''' <see cref="NewBank">NewBank</see> auf.
    ''' </summary>
    ''' <remarks>Grid "KeyDown"-Abfrage zum Freigeben eines "Tab"-Events bei einer neuen Zeitenzuweisung!</remarks>
    Private Sub C1FlexGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1fgAnreden.KeyDown, C1fgBriefAnreden.KeyDown, c1fgOrte.KeyDown, C1fgSelekt1.KeyDown, C1fgSelekt2.KeyDown, C1fgBanken.KeyDown
        ' In CtrFlexGrid.KeyDown() wird die Aktion bei Auslösung
        ' durch die ENTER-Taste geprüft und eine neue Zeile entsprechend
        ' initialisiert!
        Dim c1fg As C1FlexGrid = CType(sender, C1FlexGrid)
        ' Wird die Entertaste gedrückt?
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            ' Wird die Entertaste in der 'letzten' Zelle gedrückt?
            If c1fg.Col = C1FgGetLastCol(CType(sender, C1FlexGrid)) And c1fg.Row = c1fg.Rows.Count - 1 Then
                ' The same rules as C1FlexGrid_KeyDownEdit. This event arrives while no cell
                ' editor is open, the other while one is.
                Select Case c1fg.Name
                    Case Me.C1fgAnreden.Name
                        NewAnrede(True)
                    Case Me.C1fgBriefAnreden.Name
                        NewBriefAnrede(True)
                    Case Me.c1fgOrte.Name
                        NewOrt(True)
                    Case Me.C1fgSelekt1.Name
                        NewSelekt1(True)
                    Case Me.C1fgSelekt2.Name
                        NewSelekt2(True)
                    Case Me.C1fgBanken.Name
                        NewBank(True)
                End Select
                If e.KeyCode = Keys.Tab Then e.Handled = True
            End If
            ' Wird der Cursor-Down-Pfeil in der letzten Zeile gedrückt?
        ElseIf e.KeyCode = Keys.Down Then
            If c1fg.Row = c1fg.Rows.Count - 1 Then
                Select Case c1fg.Name
                    Case Me.C1fgAnreden.Name
                        NewAnrede(True)
                    Case Me.C1fgBriefAnreden.Name
                        NewBriefAnrede(True)
                    Case Me.c1fgOrte.Name
                        NewOrt(True)
                    Case Me.C1fgSelekt1.Name
                        NewSelekt1(True)
                    Case Me.C1fgSelekt2.Name
                        NewSelekt2(True)
                    Case Me.C1fgBanken.Name
                        NewBank(True)
                End Select
            End If
        End If
    End Sub
#End Region ' Key-Down    

#Region " Form-Ereignisse / Buttons "

    ''' <summary>
    ''' Wenn die Hilfe angewählt wird, wird versucht, das Hilfe-Dokument zu laden
    ''' </summary>
    ''' <param name="Button">Gedrückte Form-Dialog-Button</param>
    ''' <remarks>Sonstige Buttonereignisse nicht erkennen!</remarks>
    Private Sub frmEdit_bnButtonClicked(ByVal Button As ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked
        ' Only the help button is handled here. The other base-form buttons need no action in this
        ' handler.
        If Button = ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton.Hilfe Then
            Try
                ALVEDOR.Common.bnNETBasis.clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Neue_Adresse_anlegen")
            Catch errHilfe As Exception
                ' The error log is initialized just for this call and disposed right after, so
                ' Init, ErrorLog and Dispose must keep this order.
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(errHilfe, "Allgemeiner Fehler beim Anzeigen der Hilfe", errHilfe.Message, MessageBoxIcon.Exclamation)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Beim Schließen von <see cref="frmEdit">frmEdit</see> wird die Position in der Registry gespeichert!
    ''' </summary>
    Private Sub frmEdit_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Form in der Registry aufzeichnen
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormToRegistry(Me, "AdressVerwaltung")
    End Sub

    ''' <summary><para><see cref="frmEdit">frmEdit</see> laden, Verarbeitungsobjekte instanzieren sowie 
    ''' Datenanzeige mittels <see cref="FillValues">FillValues</see> auslösen.</para></summary>
    Private Sub frmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Die Verarbeitungsobjekte instanzieren!
        oAnreden = New Anreden(oClsAdress.oAdrSrv)
        ' oClsAdress must be assigned by the caller before the form loads. Every handler object
        ' shares its oAdrSrv, and if oClsAdress is Nothing, creating them here throws
        ' NullReferenceException.
        oBriefAnreden = New BriefAnreden(oClsAdress.oAdrSrv)
        oOrte = New Orte(oClsAdress.oAdrSrv)
        oSelekt1 = New Selekts(oClsAdress.oAdrSrv)
        ' A separate instance for the second category, so the positions in the Selekt2 grid's
        ' Index column refer only to this collection.
        oSelekt2 = New Selekts(oClsAdress.oAdrSrv)
        oBanken = New Banken(oClsAdress.oAdrSrv)

        ' MenuCursor zuweisen!
        C1fgAnreden.Cursor = oClsAdress.oMenuCursor
        C1fgBriefAnreden.Cursor = oClsAdress.oMenuCursor
        c1fgOrte.Cursor = oClsAdress.oMenuCursor
        C1fgSelekt1.Cursor = oClsAdress.oMenuCursor
        C1fgSelekt2.Cursor = oClsAdress.oMenuCursor
        C1fgBanken.Cursor = oClsAdress.oMenuCursor

        ' Daten anzeigen
        FillValues()

    End Sub

    ''' <summary>
    ''' Vor dem Schließen des <see cref="frmEdit">frmEdit</see> die Daten mittels 
    ''' <see cref="ChangesCheck">ChangesCheck</see> auf Änderungen prüfen!
    ''' </summary>
    Private Sub frmEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' ChangesCheck returns False when the user picks Cancel. The close is then stopped and the
        ' edits stay in the grid.
        If ChangesCheck() = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Bevor der Bearbeitungsdialog geschlossen wird, muss auf Datenänderungen geprüft werden!
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Close raises Closing, which calls ChangesCheck again. After a Yes or No here the tab
        ' flag is already cleared, so that second call returns True without a prompt.
        If ChangesCheck() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Beim "OK" die Daten mittels <see cref="SaveValues">SaveValues</see> speichern
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Saves the tab in nLastTab and reloads it once the save went through.
        SaveValues()
        If Not Changed Then FillValues()
    End Sub
#End Region ' Form-Ereignisse

#Region " Tabs "

    ''' <summary>
    ''' Abspeichern der bisherigen Änderungen<br/>
    ''' Neue Daten anzeigen
    ''' </summary>
    ''' <remarks>Vor Wechsel des Tabs müssen die Daten auf Änderungen geprüft werden! Wenn OK oder Nein wird die Datenanzeige aktualisiert!<br/>
    ''' "Changed"-Flag auf Standardwert "False" zurücksetzen (Flag wird automatisch in den 
    ''' "AfterEdit"-Ereignissen der Grids auf 'True' gesetzt)<br/>
    ''' Überschrift ändern</remarks>
    Private Sub tabEdit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabEdit.SelectedIndexChanged

        ' Wenn die Daten nicht selbst gefüllt werden (z.B. bei Anwahl des Einstellungen über Outlookmenüleiste oder Popup)
        ' müssen vor dem Abschalten des Dialogs die Daten abgefragt werden!
        If bNotFillValues = True Then Exit Sub
        ' ChangesCheck looks at nLastTab, the tab being left. Only after it returns True is the
        ' new tab recorded and loaded. The early exit above keeps the constructor and the tab
        ' reset below from prompting or reloading.
        If ChangesCheck() Then
            nLastTab = tabEdit.SelectedIndex
            FillValues()
        Else
            ' The user cancelled, so the form goes back to the tab that still holds the edits.
            ' While bNotFillValues is True, the nested SelectedIndexChanged exits at once. That
            ' means ChangesCheck does not ask a second time and nLastTab stays as it was.
            bNotFillValues = True
            tabEdit.SelectedIndex = nLastTab
            ' Cleared right away. The title block below then runs for the restored tab.
            bNotFillValues = False
        End If

        ' "Titel / Infotext" für jeden TAB definieren!
        Select Case tabEdit.SelectedTab.Name
            ' Also runs after a cancelled switch, then for the restored tab. The texts must match
            ' those in the constructor.
            Case tabEditAnreden.Name
                Me.Text = "Bearbeiten der Anreden"
                btnSave.bnInfoText = "Änderungen an den Anreden speichern"
                btnNew.bnInfoText = "Neue Anrede anlegen"
                btnDel.bnInfoText = "Ausgewählte Anrede löschen"
            Case tabEditBriefanreden.Name
                Me.Text = "Bearbeiten der Briefanreden"
                btnSave.bnInfoText = "Änderungen an den Briefanreden speichern"
                btnNew.bnInfoText = "Neue Briefanrede anlegen"
                btnDel.bnInfoText = "Ausgewählte Briefanrede löschen"
            Case tabEditOrte.Name
                Me.Text = "Bearbeiten der Orte"
                btnSave.bnInfoText = "Änderungen an den Orten speichern"
                btnNew.bnInfoText = "Neuen Ort anlegen"
                btnDel.bnInfoText = "Ausgewählten Ort löschen"
            Case tabEditSelekt1.Name
                Me.Text = "Bearbeiten der Selekt1"
                btnSave.bnInfoText = "Änderungen an den Selekt1 speichern"
                btnNew.bnInfoText = "Neuen Selekt1 anlegen"
                btnDel.bnInfoText = "Ausgewählten Selekt1 löschen"
            Case tabEditSelekt2.Name
                Me.Text = "Bearbeiten der Selekt2"
                btnSave.bnInfoText = "Änderungen an den Selekt2 speichern"
                btnNew.bnInfoText = "Neuen Selekt2 anlegen"
                btnDel.bnInfoText = "Ausgewählten Selekt2 löschen"
            Case tabEditBanken.Name
                Me.Text = "Bearbeiten der Banken"
                btnSave.bnInfoText = "Änderungen an den Banken speichern"
                btnNew.bnInfoText = "Neu Bank anlegen"
                btnDel.bnInfoText = "Ausgewählte Bank löschen"
            Case Else
                Me.Text = "Bearbeiten"
                btnSave.bnInfoText = "Änderungen speichern"
                btnNew.bnInfoText = "Neue Zeile anlegen"
                btnDel.bnInfoText = "Ausgewählte Zeile löschen"
        End Select

    End Sub
#End Region ' Tabs

#Region " C1Grid Anreden "

#Region " Grid-Ereignisse "

    ''' <summary>Wenn auf die Cellbutton geklickt wird, wird <see cref="frmBriefAnredeSelect">die Briefanredeauswahl</see> aufgerufen.</summary>
    Private Sub C1fgAnreden_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgAnreden.CellButtonClick
        Dim oBriefAnredeSelect As New frmBriefAnredeSelect
        ' Das Verwaltungsobjekt übergeben!
        oBriefAnredeSelect.oClsAdress = oClsAdress
        Dim oBriefAnrede As BriefAnrede
        ' Nothing means no letter salutation was chosen, and the row is left untouched.
        oBriefAnrede = oBriefAnredeSelect.BriefAnredeSelect()
        If Not oBriefAnrede Is Nothing Then
            ' Values set with SetData are not user edits and raise no AfterEdit. The tab flag, the
            ' form flag and the row's Changed cell are therefore set here by hand.
            AnredenChanged = True
            Me.Changed = True
            With C1fgAnreden
                ' GetAnredeData reads back only BriefAnredeId; the Briefanrede text is for
                ' display.
                .SetData(.Row, .Cols("Briefanrede").Index, oBriefAnrede.BriefAnredeRaw)
                .SetData(.Row, .Cols("BriefAnredeId").Index, oBriefAnrede.BriefAnredeID)
                .SetData(.Row, .Cols("Changed").Index, True)
            End With
        End If
    End Sub

    ''' <summary>Wenn die Zelle editiert wird, wird das 
    ''' <see cref="Changed">Änderungs-Flag</see> für die aktuelle
    ''' Zeile und das übergeordnete Objekt gesetzt!</summary>
    Private Sub C1fgAnreden_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgAnreden.AfterEdit
        ' Marks three levels: the tab flag for ChangesCheck, the form flag for the save button,
        ' and the row's Changed cell. SaveAnreden needs that cell to update an existing row. New
        ' rows with Id -1 are saved whether or not it is set.
        AnredenChanged = True
        Me.Changed = True
        With C1fgAnreden
            ' Marks the grid's current row, which is the row just edited.
            .SetData(.Row, .Cols("Changed").Index, True)
        End With
    End Sub

    ''' <summary>Wenn die Zelle editiert wird, wird das 
    ''' <see cref="Changed">Änderungs-Flag</see> für die aktuelle
    ''' Zeile und das übergeordnete Objekt gesetzt!</summary>
    Private Sub C1fgBriefAnreden_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgBriefAnreden.AfterEdit
        ' The same three levels as for Anreden, for the letter salutation tab.
        BriefAnredenChanged = True
        Me.Changed = True
        With C1fgBriefAnreden
            .SetData(.Row, .Cols("Changed").Index, True)
        End With
    End Sub

    ''' <summary>Wenn die Zelle editiert wird, wird das 
    ''' <see cref="Changed">Änderungs-Flag</see> für die aktuelle
    ''' Zeile und das übergeordnete Objekt gesetzt!</summary>
    Private Sub c1fgOrte_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles c1fgOrte.AfterEdit
        ' The same three levels as for Anreden, for the places tab.
        OrteChanged = True
        Me.Changed = True
        With c1fgOrte
            .SetData(.Row, .Cols("Changed").Index, True)
        End With
    End Sub

    ''' <summary>Wenn die Zelle editiert wird, wird das 
    ''' <see cref="Changed">Änderungs-Flag</see> für die aktuelle
    ''' Zeile und das übergeordnete Objekt gesetzt!</summary>
    Private Sub c1fgSelekt1_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgSelekt1.AfterEdit
        ' The same three levels as for Anreden, for the first category.
        Selekt1Changed = True
        Me.Changed = True
        With C1fgSelekt1
            .SetData(.Row, .Cols("Changed").Index, True)
        End With
    End Sub

    ''' <summary>Wenn die Zelle editiert wird, wird das 
    ''' <see cref="Changed">Änderungs-Flag</see> für die aktuelle
    ''' Zeile und das übergeordnete Objekt gesetzt!</summary>
    Private Sub c1fgSelekt2_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgSelekt2.AfterEdit
        ' The same three levels as for Anreden, for the second category.
        Selekt2Changed = True
        Me.Changed = True
        With C1fgSelekt2
            .SetData(.Row, .Cols("Changed").Index, True)
        End With
    End Sub

    ''' <summary>Wenn die Zelle editiert wird, wird das 
    ''' <see cref="Changed">Änderungs-Flag</see> für die aktuelle
    ''' Zeile und das übergeordnete Objekt gesetzt!</summary>
    Private Sub c1fgBanken_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgBanken.AfterEdit
        ' The same three levels as for Anreden, for the banks tab.
        BankenChanged = True
        Me.Changed = True
        With C1fgBanken
            .SetData(.Row, .Cols("Changed").Index, True)
        End With
    End Sub

#End Region ' Grid-Ereignisse

#Region " Daten anzeigen / Zeile einfügen-löschen"

    ''' <summary>
    ''' Zeigt die Daten des aktuell gewählten Tabs an.
    ''' </summary>
    Private Sub FillValues()

        ' Skipped while the constructor runs. Load calls it again once oClsAdress is set.
        If bNotFillValues = True Then Exit Sub
        Cursor = Cursors.WaitCursor

        ' Switches on SelectedIndex, whose values match enuEditIndex. Every caller has already set
        ' nLastTab to this same tab.
        Select Case tabEdit.SelectedIndex
            Case 0 ' Anreden
                FillAnreden()
            Case 1 ' Briefanreden
                FillBriefAnreden()
            Case 2 ' Orte
                FillOrte()
            Case 3 ' Selekt1
                FillSelekt1()
            Case 4 ' Selekt2
                FillSelekt2()
            Case 5 ' Banken
                FillBanken()
        End Select

        Cursor = Cursors.Default

    End Sub

    ''' <summary><para>Füllt das Grid C1fgAnreden mit den Anreden und gibt dieses zum Editieren frei. 
    ''' Zusätzlich wird die Funktion <see cref="NewAnrede">NewAnrede</see> aufgerufen, sodass in der letzten Zeile
    ''' eine zum Bearbeiten freigegebene Zeile zum Einfügen von neuen Anreden steht.</para></summary>
    ''' <remarks>Die Tabelle wird entsprechend der gefundenen Anreden gefüllt. <br/>
    ''' Alle Spalten "Changed" auf "False" setzen!</remarks>
    Private Sub FillAnreden()

        Dim n, m As Integer
        Dim sBriefAnrede As String = ""
        Dim nBriefAnredeId As Integer
        ' Uses a local list, so the field oBriefAnreden is not reloaded here. If either FindAll
        ' fails, the method returns and the grid keeps its previous rows.
        Dim oBriefAnreden As New BriefAnreden(oClsAdress.oAdrSrv)
        ' Zuerst müssen sämtliche Briefanreden gefunden werden, erst dann
        ' können diese den "Anreden" zugeordnet werden!
        If oBriefAnreden.FindAll = False Then Exit Sub
        ' Nun können die Anreden aufgesucht werden!
        If oAnreden.FindAll = False Then Exit Sub

        ' Neue Anreden anlegen, die Anzahl entspricht der Anzahl der Anreden!
        With C1fgAnreden
            ' Grid zum Editieren freischalten und mit Daten füllen
            .Rows.Count = 1
            ' Rows.Count = 1 above keeps only row 0, the header. Every data loop in this form
            ' therefore starts at 1. BeginInit and EndInit bracket the bulk fill, as in the other
            ' Fill routines.
            .BeginInit()
            ' n is the position in oAnreden and goes into the Index column. SaveAnreden and
            ' DeleteAnrede reach the collection through it, so grid rows and collection positions
            ' must stay in step.
            For n = 0 To oAnreden.Count - 1
                sBriefAnrede = ""
                ' -1 and empty text mean no letter salutation is set, or its id is not in the
                ' list. If the row is saved later, GetAnredeData writes this -1 as BriefAnredeID.
                nBriefAnredeId = -1
                If oAnreden(n).BriefAnredeID > 0 Then
                    ' Wenn eine Briefanrede zugewiesen ist,
                    ' dann durchsuchen wir die "Master-Briefanrede-Tabelle"...
                    For m = 0 To oBriefAnreden.Count - 1
                        If oBriefAnreden(m).BriefAnredeID = oAnreden(n).BriefAnredeID Then
                            ' ... und können die entsprechende Briefanrede laden!
                            sBriefAnrede = oBriefAnreden(m).BriefAnredeRaw
                            nBriefAnredeId = oBriefAnreden(m).BriefAnredeID
                            Exit For
                        End If
                    Next
                End If
                .Rows.Add()
                Dim nRow As Integer = .Rows.Count - 1
                .SetData(nRow, .Cols("Anrede").Index, oAnreden(n).Anrede)
                .SetData(nRow, .Cols("Briefanrede").Index, sBriefAnrede)
                .SetData(nRow, .Cols("BriefAnredeId").Index, nBriefAnredeId)
                .SetData(nRow, .Cols("Index").Index, n)
                .SetData(nRow, .Cols("Id").Index, oAnreden(n).AnredeID)
                ' Any status other than Active shows as unchecked. GetAnredeData turns an
                ' unchecked box into NotActive on save.
                If oAnreden(n).Status = Anrede.enuStatus.Active Then
                    .SetData(nRow, .Cols("Auswahl").Index, True)
                Else
                    .SetData(nRow, .Cols("Auswahl").Index, False)
                End If
                ' Cleared after filling, so only later edits mark the row.
                .SetData(nRow, .Cols("Changed").Index, False)
            Next

            ' ... immer mit einer leeren Zeile zur Eingabe einer neuen Anrede beginnen
            NewAnrede(False)

            ' The trailing row added by NewAnrede(False) has empty text and Id -1. SaveAnreden
            ' skips it as long as the text stays empty.
            .EndInit()
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' <para>Füllt das Grid C1fgBriefAnreden mit den Briefanreden und gibt dieses zum Editieren frei. 
    ''' Zusätzlich wird die Funktion <see cref="NewBriefAnrede">NewBriefAnrede</see> aufgerufen, sodass in der letzten Zeile
    ''' eine zum Bearbeiten freigegebene Zeile zum Einfügen von neuen Briefanreden steht.</para></summary>
    ''' <remarks>Die Tabelle wird 'rasend schnell' entsprechend der gesuchten Briefanreden gefüllt. <br/>
    ''' Alle Spalten "Changed" auf "False" setzen!</remarks>
    Private Sub FillBriefAnreden()

        ' If FindAll fails, the grid is left as it was.
        If oBriefAnreden.FindAll = False Then Exit Sub
        Dim n, m As Integer

        ' Neue Briefanreden anlegen, die Anzahl entspricht der Anzahl
        ' der Briefanreden!
        With C1fgBriefAnreden
            ' Grid zum Editieren freischalten und mit Daten füllen
            .Rows.Count = 1
            .BeginInit()
            For n = 0 To oBriefAnreden.Count - 1
                .Rows.Add()
                m = .Rows.Count - 1
                .SetData(m, .Cols("Briefanrede").Index, oBriefAnreden(n).BriefAnredeRaw)
                ' The position in oBriefAnreden, used by SaveBriefAnreden and DeleteBriefanrede.
                .SetData(m, .Cols("Index").Index, n)
                .SetData(m, .Cols("Id").Index, oBriefAnreden(n).BriefAnredeID)
                .SetData(m, .Cols("Changed").Index, False)
                ' Unchecked stands for any status other than Active and is saved back as
                ' NotActive.
                If oBriefAnreden(n).Status = BriefAnrede.enuStatus.Active Then
                    .SetData(m, .Cols("Auswahl").Index, True)
                Else
                    .SetData(m, .Cols("Auswahl").Index, False)
                End If
            Next
            ' ... immer mit einer leeren Zeile zur Eingabe einer neuen Brief-
            ' anrede beginnen
            NewBriefAnrede(False)
            .EndInit()
            .Refresh()
        End With

    End Sub

    ''' <summary><para>Füllt das Grid c1fgOrte mit den Orten und gibt dieses zum Editieren frei. 
    ''' Zusätzlich wird die Funktion <see cref="NewOrt">NewOrt</see> aufgerufen, sodass in der letzten Zeile
    ''' eine zum Bearbeiten freigegebene Zeile zum Einfügen von neuen Orten steht.</para></summary>
    ''' <remarks>Die Tabelle wird 'rasend schnell' entsprechend der gesuchten Orte gefüllt. <br/>
    ''' Alle Spalten "Changed" auf "False" setzen!</remarks>
    Private Sub FillOrte()

        ' If Find fails, the grid is left as it was.
        If oOrte.Find() = False Then Exit Sub
        Dim n, m As Integer

        ' Neue Orte anlegen, die Anzahl entspricht der Anzahl der Orte!
        With c1fgOrte
            ' Grid zum Editieren freischalten und mit Daten füllen
            .Rows.Count = 1
            .BeginInit()
            For n = 0 To oOrte.Count - 1
                .Rows.Add()
                m = .Rows.Count - 1
                .SetData(m, .Cols("Land").Index, oOrte(n).Land)
                .SetData(m, .Cols("PLZ").Index, oOrte(n).PLZ)
                .SetData(m, .Cols("Ort").Index, oOrte(n).Ort)
                ' The Type column holds the text "Strasse" or "Postfach". GetOrtData compares
                ' against the literal "Strasse" and saves anything else as Postfach, so the text
                ' must match here, in NewOrt and in GetOrtData.
                If oOrte(n).Typ = Ort.enuTyp.Strasse Then
                    .SetData(m, .Cols("Type").Index, "Strasse")
                Else
                    .SetData(m, .Cols("Type").Index, "Postfach")
                End If
                .SetData(m, .Cols("Index").Index, n)
                .SetData(m, .Cols("Id").Index, oOrte(n).OrtId)
                .SetData(m, .Cols("Changed").Index, False)
            Next
            ' ... immer mit einer leeren Zeile zur Eingabe eines neuen Orts beginnen
            NewOrt(False)
            .EndInit()
            .Refresh()
        End With

    End Sub

    ''' <summary><para>Füllt das Grid C1fgSelekt1 mit den Selekts 1 und gibt dieses zum Editieren frei. 
    ''' Zusätzlich wird die Funktion <see cref="NewSelekt1">NewSekekt1</see> aufgerufen, sodass in der letzten Zeile
    ''' eine zum Bearbeiten freigegebene Zeile zum Einfügen von neuen Selekts 1 steht.</para></summary>
    ''' <remarks>Die Tabelle wird 'rasend schnell' entsprechend der gesuchten Selekte gefüllt. <br/>
    ''' Alle Spalten "Changed" auf "False" setzen!</remarks>
    Private Sub FillSelekt1()

        ' Loads the first category only. FillSelekt2 passes Selekt2 to its own instance.
        If oSelekt1.Find(Selekts.enuSelektIndex.Selekt1) = False Then Exit Sub
        Dim n, m As Integer

        ' Neue Selekts 1 anlegen, die Anzahl entspricht der Anzahl der Selekts 1!
        With C1fgSelekt1
            ' Grid zum Editieren freischalten und mit Daten füllen
            .Rows.Count = 1
            .BeginInit()
            For n = 0 To oSelekt1.Count - 1
                .Rows.Add()
                m = .Rows.Count - 1
                .SetData(m, .Cols("Selekt").Index, oSelekt1(n).Selekt)
                .SetData(m, .Cols("Index").Index, n)
                .SetData(m, .Cols("Id").Index, oSelekt1(n).SelektId)
                .SetData(m, .Cols("Changed").Index, False)
            Next
            ' ... immer mit einer leeren Zeile zur Eingabe eines neuen Selekt1 beginnen
            NewSelekt1(False)
            .EndInit()
            .Refresh()
        End With

    End Sub

    ''' <summary><para>Füllt das Grid C1fgSelekt2 mit den Selekts 2 und gibt dieses zum Editieren frei. 
    ''' Zusätzlich wird die Funktion <see cref="NewSelekt2">NewSekekt2</see> aufgerufen, sodass in der letzten Zeile
    ''' eine zum Bearbeiten freigegebene Zeile zum Einfügen von neuen Selekts 2 steht.</para></summary>
    ''' <remarks>Die Tabelle wird 'rasend schnell' entsprechend der gesuchten Selekte gefüllt. <br/>
    ''' Alle Spalten "Changed" auf "False" setzen!</remarks>
    Private Sub FillSelekt2()

        ' Loads the second category into oSelekt2.
        If oSelekt2.Find(Selekts.enuSelektIndex.Selekt2) = False Then Exit Sub
        Dim n, m As Integer

        ' Neue Selekts 2 anlegen, die Anzahl entspricht der Anzahl der Selekts 2!
        With C1fgSelekt2
            ' Grid zum Editieren freischalten und mit Daten füllen
            .Rows.Count = 1
            .BeginInit()
            For n = 0 To oSelekt2.Count - 1
                .Rows.Add()
                m = .Rows.Count - 1
                .SetData(m, .Cols("Selekt").Index, oSelekt2(n).Selekt)
                .SetData(m, .Cols("Index").Index, n)
                .SetData(m, .Cols("Id").Index, oSelekt2(n).SelektId)
                .SetData(m, .Cols("Changed").Index, False)
            Next
            ' ... immer mit einer leeren Zeile zur Eingabe eines neuen Selekt2 beginnen
            NewSelekt2(False)
            .EndInit()
            .Refresh()
        End With

    End Sub

    ''' <summary><para>Füllt das Grid C1fgBanken mit den Banken und gibt dieses zum Editieren frei. 
    ''' Zusätzlich wird die Funktion <see cref="NewBank">NewBank</see> aufgerufen, sodass in der letzten Zeile
    ''' eine zum Bearbeiten freigegebene Zeile zum Einfügen von neuen Banken steht.</para></summary>
    ''' <remarks>Die Tabelle wird 'rasend schnell' entsprechend der gesuchten Banken gefüllt. <br/>
    ''' Alle Spalten "Changed" auf "False" setzen!</remarks>
    Private Sub FillBanken()
        ' If Find fails, the grid is left as it was. Banks have no status column.
        If oBanken.Find() = False Then Exit Sub
        Dim n, m As Integer

        ' Neue Banken anlegen, die Anzahl entspricht der Anzahl der Banken!
        With C1fgBanken
            ' Grid zum Editieren freischalten und mit Daten füllen
            .Rows.Count = 1
            .BeginInit()
            For n = 0 To oBanken.Count - 1
                .Rows.Add()
                m = .Rows.Count - 1
                .SetData(m, .Cols("BIC").Index, oBanken(n).BIC)
                .SetData(m, .Cols("BLZ").Index, oBanken(n).BLZ)
                .SetData(m, .Cols("Bank").Index, oBanken(n).Bank)

                ' Index, Id und Spalte "Changed" auf "False" setzen
                .SetData(m, .Cols("Index").Index, n)
                .SetData(m, .Cols("Id").Index, oBanken(n).BankID)
                .SetData(m, .Cols("Changed").Index, False)
            Next
            ' ... immer mit einer leeren Zeile zur Eingabe einer neuen Bank beginnen
            NewBank(False)
            .EndInit()
            .Refresh()
        End With
    End Sub

#End Region ' Daten anzeigen / Zeile einfügen-löschen

#Region " Daten speichern "

    ''' <summary><para>Die Daten des Tabs speichern und das <see cref="Changed">Änderungsflag</see> zurücksetzen.</para></summary>
    Private Sub SaveValues()

        Cursor = Cursors.WaitCursor

        ' Switches on nLastTab because ChangesCheck calls this during a tab switch, when
        ' SelectedIndex may already show the tab being entered. The unsaved edits belong to the
        ' tab in nLastTab. A value outside 0 to 5 saves nothing.
        Select Case nLastTab
            Case 0 ' Anreden
                SaveAnreden()
            Case 1 ' Briefanreden
                SaveBriefAnreden()
            Case 2 ' Orte
                SaveOrte()
            Case 3 ' Selekt1
                SaveSelekt1()
            Case 4 ' Selekt2
                SaveSelekt2()
            Case 5 ' Banken
                SaveBanken()
        End Select

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' <para>Die geänderten bzw. hinzugefügten "Anreden" sowie deren "Status" 
    ''' aus der Anredetabelle werden in die Masterdatenbank übernommen.<br/>
    ''' Nach dem Sichern der Anreden wird das Änderungsflag <see cref="AnredenChanged">AnredenChanged</see>
    ''' und <see cref="Changed">Changed</see> zurückgesetzt!</para>
    ''' </summary>
    ''' <remarks>Nun werden alle Zeilen des grids <see cref="C1fgAnreden">C1fgAnreden</see>
    ''' ausgelesen, danach werden die in dieser enthaltenen geänderten bzw. neuen
    ''' Daten in die Datenbank geschrieben</remarks>
    Private Sub SaveAnreden()

        Dim n As Integer
        Dim sPruefung As String = ""

        ' Verarbeitungsobjekt instanzieren!
        Dim oNewAnrede As New Anreden(oClsAdress.oAdrSrv)

        ' sPruefung names the step in progress, so the error message shows where a failure
        ' happened. Rows are handled in grid order.
        Try
            With C1fgAnreden
                ' Alle Zeilen des Grids auslesen!
                For n = 1 To .Rows.Count - 1

                    ' Wenn die Anrede "Empty" ist, wird nichts getan!
                    sPruefung = "Anrede prüfen"
                    ' Rows with empty Anrede text are skipped. This covers the trailing input row
                    ' and any existing row whose text was cleared. CStr of an empty cell gives
                    ' Nothing, which VB compares as equal to an empty string.
                    If CStr(.GetData(n, .Cols("Anrede").Index)) <> "" Then
                        ' Wenn die AnredeID -1 ist (neue Anrede), dann
                        ' muss die neue Anrede angelegt werden!
                        sPruefung = "AnredeId prüfen"
                        ' Id -1 marks a row not yet in the database. Such rows are added whatever
                        ' their Changed cell says, while existing rows are written only when
                        ' Changed is True.
                        If CInt(.GetData(n, .Cols("Id").Index)) = -1 Then
                            ' Daten der neuen Anrede auslesen!
                            sPruefung = "Daten der neuen Anrede auslesen"
                            If GetAnredeData(n, oNewAnrede) = False Then Exit Sub
                            ' Die Anrede in die Datenbank schreiben!
                            sPruefung = "Neue Anrede speichern"
                            ' Add returns -1 on failure. Exit Sub then stops at this row and skips
                            ' the flag reset below, so the save button stays enabled.
                            If oAnreden.Add(oNewAnrede(0)) = -1 Then Exit Sub
                        Else
                            ' Wenn das "Changed-Flag" in der aktuellen Zeile gesetzt ist,
                            ' dann ist die Anrede geändert worden und die Daten können gesichert werden.
                            sPruefung = "Änderungsstatus prüfen"
                            If CBool(.GetData(n, .Cols("Changed").Index)) = True Then
                                ' Istdaten der geänderte Anrede auslesen!
                                sPruefung = "Daten der bestehenden Anrede auslesen"
                                If GetAnredeData(n, oNewAnrede) = False Then Exit Sub
                                ' Die geänderten Daten in die Datenbank schreiben!
                                sPruefung = "Bestehende Anrede speichern"
                                ' The update goes by the collection position from the Index
                                ' column, not by Id.
                                If oAnreden.Update(CInt(.GetData(n, .Cols("Index").Index)), oNewAnrede(0)) = False Then Exit Sub
                            End If
                        End If
                    End If
                Next

            End With
            ' Nach dem Speichern oder Verwerfen aller Änderungen
            ' das Änderungsflag zurücksetzen!
            AnredenChanged = False
            ' Reached only when every row went through. An early exit or an exception leaves both
            ' flags set.
            Changed = False
        Catch ex As Exception
            ' The exception is logged and shown together with the failing step, and the change
            ' flags stay set.
            ErrorLog(ex, "Fehler beim Speichern der Anreden!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' <para>Die geänderten bzw. hinzugefügten "Briefanreden" sowie deren "Status" 
    ''' aus der Briefanredentabelle werden in die Masterdatenbank übernommen.<br/>
    ''' Nach dem Sichern der Briefanreden wird das Änderungsflag <see cref="BriefAnredenChanged">BriefAnredenChanged</see>
    ''' und <see cref="Changed">Changed</see> zurückgesetzt!</para>
    ''' </summary>
    ''' <remarks>Nun werden alle Zeilen des grids <see cref="C1fgBriefAnreden">C1fgBriefAnreden</see>
    ''' ausgelesen, danach werden die in dieser enthaltenen geänderten bzw. neuen
    ''' Daten in die Datenbank geschrieben</remarks>
    Private Sub SaveBriefAnreden()

        Dim n As Integer
        Dim sPruefung As String = ""
        ' Verarbeitungsobjekt instanzieren!
        Dim oNewBriefAnrede As New BriefAnreden(oClsAdress.oAdrSrv)

        Try
            With C1fgBriefAnreden
                ' Alle Zeilen des Grids auslesen!
                For n = 1 To .Rows.Count - 1

                    ' Wenn die Briefanrede "Empty" ist, wird nichts getan!
                    sPruefung = "Briefanrede prüfen"
                    ' The same rules as in SaveAnreden: empty text is skipped, Id -1 is added, and
                    ' other rows are updated only when Changed is True.
                    If CStr(.GetData(n, .Cols("Briefanrede").Index)) <> "" Then
                        ' Wenn die BriefanredeID -1 ist (neue Briefanrede), dann
                        ' muss die neue Briefanrede angelegt werden!
                        sPruefung = "BriefanredeId prüfen"
                        If CInt(.GetData(n, .Cols("Id").Index)) = -1 Then
                            ' Daten der neuen Briefanrede auslesen!
                            sPruefung = "Daten der neuen Briefanrede auslesen"
                            If GetBriefAnredeData(n, oNewBriefAnrede) = False Then Exit Sub
                            ' Die Briefanrede in die Datenbank schreiben!
                            sPruefung = "Neue Briefanrede speichern"
                            ' A failed Add stops at this row and keeps the flags set.
                            If oBriefAnreden.Add(oNewBriefAnrede(0)) = -1 Then Exit Sub
                        Else
                            ' Wenn das "Changed-Flag" in der aktuellen Zeile gesetzt ist,
                            ' dann ist die Briefanrede geändert worden und die Daten können gesichert werden.
                            sPruefung = "Änderungsstatus prüfen"
                            If CBool(.GetData(n, .Cols("Changed").Index)) = True Then
                                ' Istdaten der geänderte Briefanrede auslesen!
                                sPruefung = "Daten der bestehenden Briefanrede auslesen"
                                If GetBriefAnredeData(n, oNewBriefAnrede) = False Then Exit Sub
                                ' Die geänderten Daten in die Datenbank schreiben!
                                sPruefung = "Bestehende Briefanrede speichern"
                                ' The update goes by the collection position from the Index
                                ' column.
                                If oBriefAnreden.Update(CInt(.GetData(n, .Cols("Index").Index)), oNewBriefAnrede(0)) = False Then Exit Sub
                            End If
                        End If
                    End If
                Next

            End With
            ' Nach dem Speichern oder Verwerfen aller Änderungen
            ' das Änderungsflag zurücksetzen!
            BriefAnredenChanged = False
            Changed = False
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern der Briefanreden!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' <para>Die geänderten bzw. hinzugefügten "Orte" aus der Ortetabelle werden in die Masterdatenbank übernommen.<br/>
    ''' Nach dem Sichern der Orte wird das Änderungsflag <see cref="OrteChanged">OrteChanged</see>
    ''' und <see cref="Changed">Changed</see> zurückgesetzt!</para>
    ''' </summary>
    ''' <remarks>Nun werden alle Zeilen des grids <see cref="c1fgOrte">c1fgOrte</see>
    ''' ausgelesen, danach werden die in dieser enthaltenen geänderten bzw. neuen
    ''' Daten in die Datenbank geschrieben</remarks>
    Private Sub SaveOrte()

        Dim n As Integer
        Dim sPruefung As String = ""
        ' Verarbeitungsobjekt instanzieren!
        Dim oNewOrt As New Orte(oClsAdress.oAdrSrv)

        Try
            With c1fgOrte
                ' Alle Zeilen des Grids auslesen!
                For n = 1 To .Rows.Count - 1

                    ' Wenn der Ort "Empty" ist, wird nichts getan!
                    sPruefung = "Land, PLZ und Ort prüfen"
                    ' Only the Ort column decides whether a row is saved. A row with Land or PLZ
                    ' but no Ort is skipped.
                    If CStr(.GetData(n, .Cols("Ort").Index)) <> "" Then
                        ' Wenn die OrtId -1 ist (neuer Ort), dann
                        ' muss der neue Ort angelegt werden!
                        sPruefung = "OrtId prüfen"
                        If CInt(.GetData(n, .Cols("Id").Index)) = -1 Then
                            ' Daten des neuen Orts auslesen!
                            sPruefung = "Daten des neuen Orts auslesen"
                            If GetOrtData(n, oNewOrt) = False Then Exit Sub
                            ' Den Ort in die Datenbank schreiben!
                            sPruefung = "Neuen Ort speichern"
                            ' A failed Add stops at this row and keeps the flags set.
                            If oOrte.Add(oNewOrt(0)) = -1 Then Exit Sub
                        Else
                            ' Wenn das "Changed-Flag" in der aktuellen Zeile gesetzt ist,
                            ' dann ist der Ort geändert worden und die Daten können gesichert werden.
                            sPruefung = "Änderungsstatus prüfen"
                            If CBool(.GetData(n, .Cols("Changed").Index)) = True Then
                                ' Istdaten des geänderten Orts auslesen!
                                sPruefung = "Daten des bestehenden Orts auslesen"
                                If GetOrtData(n, oNewOrt) = False Then Exit Sub
                                ' Die geänderten Daten in die Datenbank schreiben!
                                sPruefung = "Bestehenden Ort speichern"
                                ' The update goes by the collection position from the Index
                                ' column.
                                If oOrte.Update(CInt(.GetData(n, .Cols("Index").Index)), oNewOrt(0)) = False Then Exit Sub
                            End If
                        End If
                    End If
                Next

            End With
            ' Nach dem Speichern oder Verwerfen aller Änderungen
            ' das Änderungsflag zurücksetzen!
            OrteChanged = False
            Changed = False
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern der Orte!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' <para>Die geänderten bzw. hinzugefügten "Selekt 1" aus der Selekt 1-Tabelle werden in die Masterdatenbank übernommen.<br/>
    ''' Nach dem Sichern der Selekts 1 wird das Änderungsflag <see cref="Selekt1Changed">Selekt1Changed</see>
    ''' und <see cref="Changed">Changed</see> zurückgesetzt!</para>
    ''' </summary>
    ''' <remarks>Nun werden alle Zeilen des grids <see cref="C1fgSelekt1">C1fgSelekt1</see>
    ''' ausgelesen, danach werden die in dieser enthaltenen geänderten bzw. neuen
    ''' Daten in die Datenbank geschrieben</remarks>
    Private Sub SaveSelekt1()

        Dim n As Integer
        Dim sPruefung As String = ""
        ' Verarbeitungsobjekt instanzieren!
        Dim oNewSelekt1 As New Selekts(oClsAdress.oAdrSrv)

        Try
            With C1fgSelekt1
                ' Alle Zeilen des Grids auslesen!
                For n = 1 To .Rows.Count - 1

                    ' Wenn der Selekt 1 "Empty" ist, wird nichts getan!
                    sPruefung = "Selekt1 prüfen"
                    ' The same rules as in SaveAnreden, for the first category.
                    If CStr(.GetData(n, .Cols("Selekt").Index)) <> "" Then
                        ' Wenn die Selekt1Id -1 ist (neuer Selekt 1), dann
                        ' muss der neue Selekt 1 angelegt werden!
                        sPruefung = "Selekt1Id prüfen"
                        If CInt(.GetData(n, .Cols("Id").Index)) = -1 Then
                            ' Daten des neuen Selekt 1 auslesen!
                            sPruefung = "Daten des neuen Selekt1 auslesen"
                            If GetSelektData(n, oNewSelekt1, 1) = False Then Exit Sub
                            ' Den Selekt 1 in die Datenbank schreiben!
                            sPruefung = "Neuen Selekt1 speichern"
                            If oSelekt1.Add(oNewSelekt1(0)) = -1 Then Exit Sub
                        Else
                            ' Wenn das "Changed-Flag" in der aktuellen Zeile gesetzt ist,
                            ' dann ist der Selekt 1 geändert worden und die Daten können gesichert werden.
                            sPruefung = "Änderungsstatus prüfen"
                            If CBool(.GetData(n, .Cols("Changed").Index)) = True Then
                                ' Istdaten des geänderten Selekt 1 auslesen!
                                sPruefung = "Daten des bestehenden Selekt1 auslesen"
                                If GetSelektData(n, oNewSelekt1, 1) = False Then Exit Sub
                                ' Die geänderten Daten in die Datenbank schreiben!
                                sPruefung = "Bestehenden Selekt1 speichern"
                                ' Update receives only the row object, with the id it took from
                                ' the grid's Id column, and no collection position.
                                If oSelekt1.Update(oNewSelekt1(0)) = False Then Exit Sub
                            End If
                        End If
                    End If
                Next

            End With
            ' Nach dem Speichern oder Verwerfen aller Änderungen
            ' das Änderungsflag zurücksetzen!
            Selekt1Changed = False
            Changed = False
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern des Selekt1!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' <para>Die geänderten bzw. hinzugefügten "Selekt 2" aus der Selekt 2-Tabelle werden in die Masterdatenbank übernommen.<br/>
    ''' Nach dem Sichern der Selekts 2 wird das Änderungsflag <see cref="Selekt2Changed">Selekt2Changed</see>
    ''' und <see cref="Changed">Changed</see> zurückgesetzt!</para>
    ''' </summary>
    ''' <remarks>Nun werden alle Zeilen des grids <see cref="C1fgSelekt2">C1fgSelekt2</see>
    ''' ausgelesen, danach werden die in dieser enthaltenen geänderten bzw. neuen
    ''' Daten in die Datenbank geschrieben</remarks>
    Private Sub SaveSelekt2()

        Dim n As Integer
        Dim sPruefung As String = ""
        ' Verarbeitungsobjekt instanzieren!
        Dim oNewSelekt2 As New Selekts(oClsAdress.oAdrSrv)

        Try
            With C1fgSelekt2
                ' Alle Zeilen des Grids auslesen!
                For n = 1 To .Rows.Count - 1

                    ' Wenn der Selekt 2 "Empty" ist, wird nichts getan!
                    sPruefung = "Selekt2 prüfen"
                    ' The same rules as in SaveAnreden, for the second category.
                    If CStr(.GetData(n, .Cols("Selekt").Index)) <> "" Then
                        ' Wenn die Selekt2Id -1 ist (neuer Selekt 2), dann
                        ' muss der neue Selekt 2 angelegt werden!
                        sPruefung = "Selekt2Id prüfen"
                        If CInt(.GetData(n, .Cols("Id").Index)) = -1 Then
                            ' Daten des neuen Selekt 2 auslesen!
                            sPruefung = "Daten des neuen Selekt2 auslesen"
                            If GetSelektData(n, oNewSelekt2, 2) = False Then Exit Sub
                            ' Den Selekt 2 in die Datenbank schreiben!
                            sPruefung = "Neuen Selekt2 speichern"
                            If oSelekt2.Add(oNewSelekt2(0)) = -1 Then Exit Sub
                        Else
                            ' Wenn das "Changed-Flag" in der aktuellen Zeile gesetzt ist,
                            ' dann ist der Selekt 2 geändert worden und die Daten können gesichert werden.
                            sPruefung = "Änderungsstatus prüfen"
                            If CBool(.GetData(n, .Cols("Changed").Index)) = True Then
                                ' Istdaten des geänderten Selekt 2 auslesen!
                                sPruefung = "Daten des bestehenden Selekt2 auslesen"
                                If GetSelektData(n, oNewSelekt2, 2) = False Then Exit Sub
                                ' Die geänderten Daten in die Datenbank schreiben!
                                sPruefung = "Bestehenden Selekt2 speichern"
                                ' As for the first category, the update receives only the row
                                ' object with its grid Id.
                                If oSelekt2.Update(oNewSelekt2(0)) = False Then Exit Sub
                            End If
                        End If
                    End If
                Next

            End With
            ' Nach dem Speichern oder Verwerfen aller Änderungen
            ' das Änderungsflag zurücksetzen!
            Selekt2Changed = False
            Changed = False
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern des Selekt2!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' <para>Die geänderten bzw. hinzugefügten "Banken" aus der Banktabelle werden in die Masterdatenbank übernommen.<br/>
    ''' Nach dem Sichern der Banken wird das Änderungsflag <see cref="BankenChanged">BankenChanged</see>
    ''' und <see cref="Changed">Changed</see> zurückgesetzt!</para>
    ''' </summary>
    ''' <remarks>Nun werden alle Zeilen des grids <see cref="C1fgBanken">C1fgBanken</see>
    ''' ausgelesen, danach werden die in dieser enthaltenen geänderten bzw. neuen
    ''' Daten in die Datenbank geschrieben</remarks>
    Private Sub SaveBanken()

        Dim n As Integer
        Dim sPruefung As String = ""
        ' Verarbeitungsobjekt instanzieren!
        Dim oNewBank As New Banken(oClsAdress.oAdrSrv)

        Try
            With C1fgBanken
                ' Alle Zeilen des Grids auslesen!
                For n = 1 To .Rows.Count - 1

                    ' Wenn die Bank "Empty" ist, wird nichts getan!
                    sPruefung = "BLZ und Bank prüfen"
                    ' Only the Bank column decides whether a row is saved. A row with BLZ or BIC
                    ' but no bank name is skipped.
                    If CStr(.GetData(n, .Cols("Bank").Index)) <> "" Then
                        ' Wenn die BankId -1 ist (neue Bank), dann
                        ' muss die neue Bank angelegt werden!
                        sPruefung = "BankId prüfen"
                        If CInt(.GetData(n, .Cols("Id").Index)) = -1 Then
                            ' Daten der neuen Bank auslesen!
                            sPruefung = "Daten der neuen Bank auslesen"
                            If GetBankData(n, oNewBank) = False Then Exit Sub
                            ' Die Bank in die Datenbank schreiben!
                            sPruefung = "Neue Bank speichern"
                            If oBanken.Add(oNewBank(0)) = -1 Then Exit Sub
                        Else
                            ' Wenn das "Changed-Flag" in der aktuellen Zeile gesetzt ist,
                            ' dann ist die Bank geändert worden und die Daten können gesichert werden.
                            sPruefung = "Änderungsstatus prüfen"
                            If CBool(.GetData(n, .Cols("Changed").Index)) = True Then
                                ' Istdaten der geänderten Bank auslesen!
                                sPruefung = "Daten der bestehenden Bank auslesen"
                                If GetBankData(n, oNewBank) = False Then Exit Sub
                                ' Die geänderten Daten in die Datenbank schreiben!
                                sPruefung = "Bestehende Bank speichern"
                                ' The update receives only the row object with its grid Id.
                                If oBanken.Update(oNewBank(0)) = False Then Exit Sub
                            End If
                        End If
                    End If
                Next

            End With
            ' Nach dem Speichern oder Verwerfen aller Änderungen
            ' das Änderungsflag zurücksetzen!
            BankenChanged = False
            Changed = False
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern der Bank!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary><para>Liest die geänderten bzw. neuen Anrededaten aus dem Grid 
    ''' <see cref="C1fgAnreden">C1fgAnreden</see> aus.</para>
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    ''' <param name="nRow">Die Zeile des Grids, aus der die Anrededaten ausgelesen werden.</param>
    ''' <param name="oNewAnrede">Das Verarbeitungsobjekt, in das die Daten eingetragen werden.</param>
    ''' <returns>True / False</returns>
    Private Function GetAnredeData(ByVal nRow As Integer, ByRef oNewAnrede As Anreden) As Boolean

        Dim sPruefung As String = ""

        Try
            With C1fgAnreden
                ' Neues Anredeobjekt erzeugen
                sPruefung = "Neues Anredeobjekt erzeugen"
                ' The following lines fill item 0 of the object passed in. SaveAnreden passes the
                ' same oNewAnrede for every row.
                oNewAnrede.NewAnrede()
                ' Daten auslesen und in das übergebene Objekt eintragen!
                sPruefung = "Anrede auslesen"
                oNewAnrede(0).Anrede = CStr(.GetData(nRow, .Cols("Anrede").Index))
                sPruefung = "AnredeId auslesen"
                ' Id -1 for a new row passes through unchanged into Add.
                oNewAnrede(0).AnredeID = CInt(.GetData(nRow, .Cols("Id").Index))
                sPruefung = "BriefanredeId auslesen"
                ' -1 when no letter salutation is assigned. CInt of an empty cell gives 0.
                oNewAnrede(0).BriefAnredeID = CInt(.GetData(nRow, .Cols("BriefAnredeId").Index))
                sPruefung = "Anredestatus auslesen"
                ' CBool of an empty cell gives False, so a blank box is saved as NotActive.
                If CBool(.GetData(nRow, .Cols("Auswahl").Index)) = True Then
                    oNewAnrede(0).Status = Anrede.enuStatus.Active
                Else
                    oNewAnrede(0).Status = Anrede.enuStatus.NotActive
                End If

            End With

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Auslesen der Anrededaten!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            ' Returns False after the error has been shown. SaveAnreden then stops without
            ' clearing its flags.
            Return False
        End Try

    End Function

    ''' <summary><para>Liest die geänderten bzw. neuen Briefanrededaten aus dem Grid 
    ''' <see cref="C1fgBriefAnreden">C1fgBriefAnreden</see> aus.</para>
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    ''' <param name="nRow">Die Zeile des Grids, aus der die Briefanrededaten ausgelesen werden.</param>
    ''' <param name="oNewBriefAnrede">Das Verarbeitungsobjekt, in das die Daten eingetragen werden.</param>
    ''' <returns>True / False</returns>
    Private Function GetBriefAnredeData(ByVal nRow As Integer, ByRef oNewBriefAnrede As BriefAnreden) As Boolean

        Dim sPruefung As String = ""

        Try
            With C1fgBriefAnreden
                ' Neues Briefanredeobjekt erzeugen
                sPruefung = "Neues Briefanredeobjekt erzeugen"
                oNewBriefAnrede.NewBriefAnrede()
                ' Daten auslesen und in das übergebene Objekt eintragen!
                sPruefung = "Briefanrede auslesen"
                oNewBriefAnrede(0).BriefAnredeRaw = CStr(.GetData(nRow, .Cols("BriefAnrede").Index))
                sPruefung = "BriefAnredeId auslesen"
                oNewBriefAnrede(0).BriefAnredeID = CInt(.GetData(nRow, .Cols("Id").Index))
                sPruefung = "Briefanredestatus auslesen"
                ' As in GetAnredeData, an unchecked or empty box is saved as NotActive.
                If CBool(.GetData(nRow, .Cols("Auswahl").Index)) = True Then
                    oNewBriefAnrede(0).Status = BriefAnrede.enuStatus.Active
                Else
                    oNewBriefAnrede(0).Status = BriefAnrede.enuStatus.NotActive
                End If
            End With
            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Auslesen der Briefanrededaten!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            ' Returns False after the error has been shown. The caller stops without clearing its
            ' flags.
            Return False
        End Try

    End Function

    ''' <summary><para>Liest die geänderten bzw. neuen Ortdaten aus dem Grid 
    ''' <see cref="c1fgOrte">c1fgOrte</see> aus.</para>
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    ''' <param name="nRow">Die Zeile des Grids, aus der die Ortdaten ausgelesen werden.</param>
    ''' <param name="oNewOrt">Das Verarbeitungsobjekt, in das die Daten eingetragen werden.</param>
    ''' <returns>True / False</returns>
    Private Function GetOrtData(ByVal nRow As Integer, ByRef oNewOrt As Orte) As Boolean

        Dim sPruefung As String = ""

        Try
            With c1fgOrte
                ' Neues Ortobjekt erzeugen
                sPruefung = "Neues Ortobjekt erzeugen"
                oNewOrt.NewOrt()
                ' Daten auslesen und in das übergebene Objekt eintragen!
                sPruefung = "Land auslesen"
                oNewOrt(0).Land = CStr(.GetData(nRow, .Cols("Land").Index))
                sPruefung = "PLZ auslesen"
                oNewOrt(0).PLZ = CStr(.GetData(nRow, .Cols("PLZ").Index))
                sPruefung = "Ort auslesen"
                oNewOrt(0).Ort = CStr(.GetData(nRow, .Cols("Ort").Index))
                sPruefung = "OrtId auslesen"
                oNewOrt(0).OrtId = CInt(.GetData(nRow, .Cols("Id").Index))
                sPruefung = "Typ auslesen"
                ' Literal comparison against the text written by FillOrte and NewOrt. Any other
                ' text, including an empty cell, is saved as Postfach.
                If CStr(.GetData(nRow, .Cols("Type").Index)) = "Strasse" Then
                    oNewOrt(0).Typ = Ort.enuTyp.Strasse
                Else
                    oNewOrt(0).Typ = Ort.enuTyp.Postfach
                End If
            End With
            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Auslesen der Ortdaten!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function

    ''' <summary><para>Liest die geänderten bzw. neuen Selektdaten aus dem Grid 
    ''' <see cref="C1fgSelekt1">C1fgSelekt1</see> bzw. <see cref="C1fgSelekt2">C1fgSelekt2</see> aus.</para>
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    ''' <param name="nRow">Die Zeile des Grids, aus der die Selektdaten ausgelesen werden.</param>
    ''' <param name="oNewSelekt">Das Verarbeitungsobjekt, in das die Daten eingetragen werden.</param>
    ''' <returns>True / False</returns>
    Private Function GetSelektData(ByVal nRow As Integer, ByRef oNewSelekt As Selekts, ByVal nSelektIndex As Integer) As Boolean

        Dim sPruefung As String = ""
        Dim cgrid As C1FlexGrid = Nothing

        Try

            ' nSelektIndex must be 1 or 2. Any other value leaves cgrid as Nothing; the first grid
            ' access then throws, the error is logged, and the function returns False.
            If nSelektIndex = 1 Then
                cgrid = C1fgSelekt1
            ElseIf nSelektIndex = 2 Then
                cgrid = C1fgSelekt2
            End If

            With cgrid

                ' Neues Selektobjekt erzeugen
                sPruefung = "Neues Selektobjekt erzeugen"
                If nSelektIndex = 1 Then
                    oNewSelekt.NewSelekt(Selekts.enuSelektIndex.Selekt1)
                ElseIf nSelektIndex = 2 Then
                    oNewSelekt.NewSelekt(Selekts.enuSelektIndex.Selekt2)
                End If
                ' Daten auslesen und in das übergebene Objekt eintragen!
                sPruefung = "Selekt auslesen"
                oNewSelekt(0).Selekt = CStr(.GetData(nRow, .Cols("Selekt").Index))
                sPruefung = "SelektId auslesen"
                oNewSelekt(0).SelektId = CInt(.GetData(nRow, .Cols("Id").Index))
                sPruefung = "Selektindex auslesen"
                ' SelektIndex is taken from the argument, so the object matches the grid it was
                ' read from.
                oNewSelekt(0).SelektIndex = nSelektIndex

            End With

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Auslesen der Selektdaten!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function

    ''' <summary><para>Liest die geänderten bzw. neuen Bankdaten aus dem Grid 
    ''' <see cref="C1fgBanken">C1fgBanken</see> aus.</para>
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    ''' <param name="nRow">Die Zeile des Grids, aus der die Bankdaten ausgelesen werden.</param>
    ''' <param name="oNewBank">Das Verarbeitungsobjekt, in das die Daten eingetragen werden.</param>
    ''' <returns>True / False</returns>
    Private Function GetBankData(ByVal nRow As Integer, ByRef oNewBank As Banken) As Boolean

        Dim sPruefung As String = ""

        Try
            With C1fgBanken
                ' Neues Bankobjekt erzeugen
                sPruefung = "Neues Bankobjekt erzeugen"
                ' Reads BIC, BLZ, Bank and Id. Banks carry no status.
                oNewBank.NewBank()
                ' Daten auslesen und in das übergebene Objekt eintragen!
                sPruefung = "BIC auslesen"
                oNewBank(0).BIC = CStr(.GetData(nRow, .Cols("BIC").Index))
                sPruefung = "BLZ auslesen"
                oNewBank(0).BLZ = CStr(.GetData(nRow, .Cols("BLZ").Index))
                sPruefung = "Bank auslesen"
                oNewBank(0).Bank = CStr(.GetData(nRow, .Cols("Bank").Index))
                sPruefung = "BankId auslesen"
                oNewBank(0).BankID = CInt(.GetData(nRow, .Cols("Id").Index))
            End With
            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Auslesen der Bankdaten!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "'", _
                        enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function

    ''' <summary><para>Es wird geprüft, ob für den aktuellen Tab Änderungen vorliegen. 
    ''' Wenn ja, wird der Benutzer gefragt, ob die Änderungen gespeichert werden sollen. <br/>
    ''' <list type="bullet">
    ''' <item><term>Es wird 'False' zurückgegeben wenn der Benutzer abbricht.</term></item>
    ''' <item><term>Es wird 'True' zurückgegeben wenn keine Änderungen vorliegen, gespeichert 
    ''' wurde oder der Benutzer die Änderungen verwerfen will.</term></item>
    ''' </list></para>
    ''' </summary>
    Private Function ChangesCheck() As Boolean
        ' Gibt es noch änderungen?
        Select Case nLastTab
            ' Checks only the tab in nLastTab. Yes saves, No drops the edits by clearing the
            ' flags, and Cancel returns False so the caller keeps the form open or the old tab. If
            ' nLastTab is outside 0 to 5, no case matches and the function returns the Boolean
            ' default False.
            Case 0 ' Anreden
                If AnredenChanged Then
                    ' Button1, "Yes", is the default answer.
                    Select Case MessageBox.Show("Möchten Sie die Änderungen an den Areden speichern?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        Case DialogResult.Yes
                            ' SaveValues saves this same tab, because it also switches on
                            ' nLastTab.
                            SaveValues()
                            If AnredenChanged Then Return False
                            AnredenChanged = False
                            Changed = False
                            Return True
                        ' Only the flags are cleared. Nothing is written, and the grid keeps the
                        ' edited text until FillValues reloads it.
                        Case DialogResult.No
                            AnredenChanged = False
                            Changed = False
                            Return True
                        ' The caller cancels the close or switches back to the old tab.
                        Case DialogResult.Cancel
                            Return False
                    End Select
                Else
                    Return True
                End If
            ' The same three answers as for Anreden, applied to the letter salutations.
            Case 1 ' Briefanreden
                If BriefAnredenChanged Then
                    Select Case MessageBox.Show("Möchten Sie die Änderungen an den Briefanreden speichern?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        Case DialogResult.Yes
                            SaveValues()
                            If BriefAnredenChanged Then Return False
                            BriefAnredenChanged = False
                            Changed = False
                            Return True
                        Case DialogResult.No
                            BriefAnredenChanged = False
                            Changed = False
                            Return True
                        Case DialogResult.Cancel
                            Return False
                    End Select
                Else
                    Return True
                End If
            Case 2 ' Orte
                If OrteChanged Then
                    Select Case MessageBox.Show("Möchten Sie die Änderungen an den Orten speichern?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        Case DialogResult.Yes
                            SaveValues()
                            If OrteChanged Then Return False
                            OrteChanged = False
                            Changed = False
                            Return True
                        Case DialogResult.No
                            OrteChanged = False
                            Changed = False
                            Return True
                        Case DialogResult.Cancel
                            Return False
                    End Select
                Else
                    Return True
                End If
            Case 3 ' Selekt1
                If Selekt1Changed Then
                    Select Case MessageBox.Show("Möchten Sie die Änderungen an den Selekt1 speichern?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        Case DialogResult.Yes
                            SaveValues()
                            If Selekt1Changed Then Return False
                            Selekt1Changed = False
                            Changed = False
                            Return True
                        Case DialogResult.No
                            Selekt1Changed = False
                            Changed = False
                            Return True
                        Case DialogResult.Cancel
                            Return False
                    End Select
                Else
                    Return True
                End If
            Case 4 ' Selekt2
                If Selekt2Changed Then
                    Select Case MessageBox.Show("Möchten Sie die Änderungen an den Selekt2 speichern?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        Case DialogResult.Yes
                            SaveValues()
                            If Selekt2Changed Then Return False
                            Selekt2Changed = False
                            Changed = False
                            Return True
                        Case DialogResult.No
                            Selekt2Changed = False
                            Changed = False
                            Return True
                        Case DialogResult.Cancel
                            Return False
                    End Select
                Else
                    Return True
                End If
            Case 5 ' Banken
                If BankenChanged Then
                    Select Case MessageBox.Show("Möchten Sie die Änderungen an den Banken speichern?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        Case DialogResult.Yes
                            SaveValues()
                            If BankenChanged Then Return False
                            BankenChanged = False
                            Changed = False
                            Return True
                        Case DialogResult.No
                            BankenChanged = False
                            Changed = False
                            Return True
                        Case DialogResult.Cancel
                            Return False
                    End Select
                Else
                    Return True
                End If
        End Select

    End Function

#End Region ' Daten speichern

#Region " SmartEditor "

    ''' <summary>
    ''' Setzt in Abhängigkeit von der Tabelle <see cref="c1fgOrte">c1fgOrte</see> 
    ''' und der aktuellen Spalte das 'TextEdit' für die zu editierende Zelle!
    ''' </summary>
    Private Sub c1fgOrte_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles c1fgOrte.SetupEditor

        ' Nun kann gestartet werden, dass Editors zu definieren!
        If c1fgOrte.Editor Is Nothing Then Exit Sub
        Dim txtEdit As TextBox

        ' Hier werden individuell die Editor's (z.B. die Maximallänge)
        ' für die einzelnen Editierfelder definiert!
        With c1fgOrte
            ' Limits are set per column when the editor opens for a cell.
            Select Case .Col
                Case .Cols("Land").Index
                    txtEdit = CType(.Editor, TextBox)
                    ' Country code of at most 3 characters, typed in upper case.
                    txtEdit.MaxLength = 3
                    txtEdit.CharacterCasing = CharacterCasing.Upper
                Case .Cols("PLZ").Index
                    txtEdit = CType(.Editor, TextBox)
                    ' Postal code of up to 8 characters, with case left as typed.
                    txtEdit.MaxLength = 8
                    txtEdit.CharacterCasing = CharacterCasing.Normal
                Case .Cols("Ort").Index
                    txtEdit = CType(.Editor, TextBox)
                    ' Place name of up to 40 characters.
                    txtEdit.MaxLength = 40
                    txtEdit.CharacterCasing = CharacterCasing.Normal
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Setzt in Abhängigkeit von der Tabelle <see cref="C1fgAnreden">C1fgAnreden</see> 
    ''' und der aktuellen Spalte das 'TextEdit' für die zu editierende Zelle!
    ''' </summary>
    Private Sub c1fgAnreden_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgAnreden.SetupEditor
        ' Nun kann gestartet werden, dass Editors zu definieren!
        If C1fgAnreden.Editor Is Nothing Then Exit Sub
        Dim txtEdit As TextBox
        ' Hier werden individuell die Editor's (z.B. die Maximallänge)
        ' für die einzelnen Editierfelder definiert!
        With C1fgAnreden
            txtEdit = CType(.Editor, TextBox)
            ' The Anrede text is limited to 40 characters.
            If .Col = .Cols("Anrede").Index Then txtEdit.MaxLength = 40
        End With
    End Sub

    ''' <summary>
    ''' Setzt in Abhängigkeit von der Tabelle <see cref="C1fgBriefAnreden">C1fgBriefAnreden</see> 
    ''' und der aktuellen Spalte das 'TextEdit' für die zu editierende Zelle!
    ''' </summary>
    Private Sub c1fgBriefanreden_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgBriefAnreden.SetupEditor
        ' Nun kann gestartet werden, dass Editors zu definieren!
        If C1fgBriefAnreden.Editor Is Nothing Then Exit Sub
        Dim txtEdit As TextBox
        ' Hier werden individuell die Editor's (z.B. die Maximallänge)
        ' für die einzelnen Editierfelder definiert!
        With C1fgBriefAnreden
            txtEdit = CType(.Editor, TextBox)
            ' The letter salutation text is limited to 60 characters.
            If .Col = .Cols("BriefAnrede").Index Then txtEdit.MaxLength = 60
        End With
    End Sub

    ''' <summary>
    ''' Setzt in Abhängigkeit von der Tabelle <see cref="C1fgSelekt1">C1fgSelekt1</see> 
    ''' und der aktuellen Spalte das 'TextEdit' für die zu editierende Zelle!
    ''' </summary>
    Private Sub c1fgSelekt1_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgSelekt1.SetupEditor
        ' Nun kann gestartet werden, dass Editors zu definieren!
        If C1fgSelekt1.Editor Is Nothing Then Exit Sub
        Dim txtEdit As TextBox
        ' Hier werden individuell die Editor's (z.B. die Maximallänge)
        ' für die einzelnen Editierfelder definiert!
        With C1fgSelekt1
            txtEdit = CType(.Editor, TextBox)
            ' The category text is limited to 20 characters, the same as for the second category.
            If .Col = .Cols("Selekt").Index Then txtEdit.MaxLength = 20
        End With
    End Sub

    ''' <summary>
    ''' Setzt in Abhängigkeit von der Tabelle <see cref="C1fgSelekt2">C1fgSelekt2</see> 
    ''' und der aktuellen Spalte das 'TextEdit' für die zu editierende Zelle!
    ''' </summary>
    Private Sub c1fgSelekt2_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgSelekt2.SetupEditor
        ' Nun kann gestartet werden, dass Editors zu definieren!
        If C1fgSelekt2.Editor Is Nothing Then Exit Sub
        Dim txtEdit As TextBox
        ' Hier werden individuell die Editor's (z.B. die Maximallänge)
        ' für die einzelnen Editierfelder definiert!
        With C1fgSelekt2
            txtEdit = CType(.Editor, TextBox)
            ' The category text is limited to 20 characters, the same as for the first category.
            If .Col = .Cols("Selekt").Index Then txtEdit.MaxLength = 20
        End With
    End Sub

    ''' <summary>
    ''' Setzt in Abhängigkeit von der Tabelle <see cref="C1fgBanken">C1fgBanken</see> 
    ''' und der aktuellen Spalte das 'TextEdit' für die zu editierende Zelle!
    ''' </summary>
    Private Sub c1fgBanken_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgBanken.SetupEditor
        ' Nun kann gestartet werden, dass Editors zu definieren!
        If C1fgBanken.Editor Is Nothing Then Exit Sub
        Dim txtEdit As TextBox
        ' Hier werden individuell die Editor's (z.B. die Maximallänge)
        ' für die einzelnen Editierfelder definiert!
        With C1fgBanken
            txtEdit = CType(.Editor, TextBox)
            ' BLZ is limited to 30 characters and the bank name to 50. BIC gets no limit here.
            If .Col = .Cols("BLZ").Index Then txtEdit.MaxLength = 30
            If .Col = .Cols("Bank").Index Then txtEdit.MaxLength = 50
        End With
    End Sub

#End Region ' SmartEditor 

#Region " REM: Contextmenü "

    ''' <summary><para>Zeigt bei einem rechten Mausklick auf den FlexGrid das 
    ''' Kontextmenü an der Mausposition an.</para></summary>
    Private Sub C1fgFlexGrid_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles C1fgAnreden.MouseUp, C1fgBriefAnreden.MouseUp, c1fgOrte.MouseUp, C1fgSelekt1.MouseUp, C1fgSelekt2.MouseUp, C1fgBanken.MouseUp

        If e.Button = MouseButtons.Right Then

            Dim c1fg As C1FlexGrid

            c1fg = CType(sender, C1FlexGrid)
            With c1fg

                Dim hti As HitTestInfo = .HitTest(e.X, e.Y)
                ' Passing the grid to Show makes it mnuEdit.SourceControl, which the menu handlers
                ' switch on. Rows at or below 0 (the header, or outside the cells) open no menu.
                If hti.Row > 0 Then mnuEdit.Show(CType(sender, Control), New Point(e.X, e.Y))

            End With

        End If

    End Sub

    ''' <summary>
    ''' Anspringen der Zeile bevor die Ereignisse (<see cref="System.Windows.Forms.Control.MouseDown">OnMouseDown</see>
    ''' bzw. <see cref="System.Windows.Forms.ContextMenu.Popup">Popup</see>) ausgelöst werden.
    ''' </summary>
    Private Sub C1FlexGrid_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles C1fgAnreden.MouseDown, C1fgBriefAnreden.MouseDown, c1fgOrte.MouseDown, C1fgSelekt1.MouseDown, C1fgSelekt2.MouseDown, C1fgBanken.MouseDown
        ' Nachteil: Die aktuelle Zelle wird nicht aktualisiert - somit wird 'AfterRowColChange' nicht ausgelöst!
        If e.Button = MouseButtons.Right Then
            Dim hti As HitTestInfo
            Dim c1fg As C1FlexGrid
            c1fg = CType(sender, C1FlexGrid)
            hti = c1fg.HitTest(e.X, e.Y)
            ' Moves the current row to the clicked row before the menu opens, because the delete
            ' routines act on the grid's current row.
            If hti.Row > 0 Then c1fg.Row = hti.Row
        End If
    End Sub

    ''' <summary>Ruft entsprechend dem aktuellen Grid die Löschroutinen auf!</summary>
    Private Sub mnuEditDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditDel.Click
        ' Kann das Delete-Kommando durchgeführt werden?
        ' Wenn ja, wird das Grid aktiviert und entsprechend
        ' gelöscht!
        Select Case CType(Me.mnuEdit.SourceControl, C1FlexGrid).Name
            ' Matched by control name. SourceControl is the grid that was passed to mnuEdit.Show.
            Case CType(Me.C1fgAnreden, Control).Name
                DeleteAnrede()
            Case CType(Me.C1fgBriefAnreden, Control).Name
                DeleteBriefanrede()
            Case CType(Me.c1fgOrte, Control).Name
                DeleteOrt()
            Case CType(Me.C1fgSelekt1, Control).Name
                DeleteSelekt1()
            Case CType(Me.C1fgSelekt2, Control).Name
                DeleteSelekt2()
            Case CType(Me.C1fgBanken, Control).Name
                DeleteBank()
        End Select
    End Sub

    ''' <summary>Ruft entsprechend dem aktuellen Grid die Einfügeroutinen auf!</summary>
    Private Sub mnuEditNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditNew.Click
        ' Kann das "Neu-Kommando" durchgeführt werden?
        ' Wenn ja, wird das Grid aktiviert und entsprecnhend
        ' erweitert!
        Select Case CType(Me.mnuEdit.SourceControl, C1FlexGrid).Name
            ' Matched by control name of the grid the menu was opened on, as in mnuEditDel_Click.
            Case CType(Me.C1fgAnreden, Control).Name
                NewAnrede(True)
            Case CType(Me.C1fgBriefAnreden, Control).Name
                NewBriefAnrede(True)
            Case CType(Me.c1fgOrte, Control).Name
                NewOrt(True)
            Case CType(Me.C1fgSelekt1, Control).Name
                NewSelekt1(True)
            Case CType(Me.C1fgSelekt2, Control).Name
                NewSelekt2(True)
            Case CType(Me.C1fgBanken, Control).Name
                NewBank(True)
        End Select
    End Sub

#End Region ' REM: Contextmenü

#Region " Ein- und Ausfügen von Zeilen "


    ''' <summary>Erzeugt eine neue Anredezeile in <see cref="C1fgAnreden">C1fgAnreden</see> und 
    ''' initialisiert diese.</summary>
    ''' <param name="bStartEditing"><b>True</b> startet das Editieren das FlexGrids, bei <b>False</b> wird 
    ''' OHNE Editieren ausgestiegen.</param>
    ''' <remarks>Über <see cref="SaveAnreden">SaveAnreden</see> werden die Daten der neuen Zeile
    ''' gesichert!</remarks>
    Private Sub NewAnrede(ByVal bStartEditing As Boolean)

        Dim nRow As Integer

        With C1fgAnreden

            ' Dieses Handling (SuspendLayout/ResumeLayout) muss geschehen, da
            ' sonst beim Auslösen des Ereignisses ein AfterEdit eine Exception ausgelöst 
            ' wird.
            .SuspendLayout()

            ' Neue Zeile zum Editieren anfügen
            .Rows.Add()
            nRow = .Rows.Count - 1

            ' Zeile vorbelegen
            .SetData(nRow, .Cols("Anrede").Index, "")
            .SetData(nRow, .Cols("Briefanrede").Index, "")
            ' Index = Aktuell letzte Zeile -1
            .SetData(nRow, .Cols("Index").Index, .Rows.Count - 2)
            ' After the add, Index is Rows.Count - 2. Example: with rows 0 to 3 before the add
            ' (the header plus three entries), the new row is 4 and gets Index 3, one past the
            ' last collection position 2. Id -1 marks the row as not yet in the database.
            .SetData(nRow, .Cols("Id").Index, -1)
            ' New salutations start as active.
            .SetData(nRow, .Cols("Auswahl").Index, True)
            ' Änderungsstatus zurücksetzen!
            .SetData(nRow, .Cols("Changed").Index, False)

            ' Editing starts only after layout has resumed. StartEditing uses .LeftCol, the first
            ' visible scrollable column.
            .ResumeLayout()

            ' Neue Zeile editierbar machen
            If bStartEditing = True Then .StartEditing(nRow, .LeftCol)

        End With

    End Sub

    ''' <summary>Erzeugt eine neue Briefanredezeile in <see cref="C1fgBriefAnreden">C1fgBriefAnreden</see> und 
    ''' initialisiert diese.</summary>
    ''' <param name="bStartEditing"><b>True</b> startet das Editieren das FlexGrids, bei <b>False</b> wird 
    ''' OHNE Editieren ausgestiegen.</param>
    ''' <remarks>Über <see cref="SaveBriefAnreden">SaveBriefAnreden</see> werden die Daten der neuen Zeile
    ''' gesichert!</remarks>
    Private Sub NewBriefAnrede(ByVal bStartEditing As Boolean)

        Dim nRow As Integer

        With C1fgBriefAnreden

            ' Dieses Handling (SuspendLayout/ResumeLayout) muss geschehen, da
            ' sonst beim Auslösen des Ereignisses ein AfterEdit eine Exception ausgelöst 
            ' wird.
            .SuspendLayout()

            ' Neue Zeile zum Editieren anfügen
            .Rows.Add()
            nRow = .Rows.Count - 1

            ' Zeile vorbelegen
            .SetData(nRow, .Cols("Briefanrede").Index, "")
            ' Index = Aktuell letzte Zeile -1
            .SetData(nRow, .Cols("Index").Index, .Rows.Count - 2)
            ' The same Index and Id rule as in NewAnrede. New letter salutations start as active
            ' through the Auswahl cell below.
            .SetData(nRow, .Cols("Id").Index, -1)
            ' Änderungsstatus zurücksetzen!
            .SetData(nRow, .Cols("Changed").Index, False)
            .SetData(nRow, .Cols("Auswahl").Index, True)

            .ResumeLayout()

            ' Neue Zeile editierbar machen
            If bStartEditing = True Then .StartEditing(nRow, .LeftCol)

        End With

    End Sub

    ''' <summary>Erzeugt eine neue Ortzeile in <see cref="c1fgOrte">c1fgOrte</see> und 
    ''' initialisiert diese.</summary>
    ''' <param name="bStartEditing"><b>True</b> startet das Editieren das FlexGrids, bei <b>False</b> wird 
    ''' OHNE Editieren ausgestiegen.</param>
    ''' <remarks>Über <see cref="SaveOrte">SaveOrte</see> werden die Daten der neuen Zeile
    ''' gesichert!</remarks>
    Private Sub NewOrt(ByVal bStartEditing As Boolean)

        Dim nRow As Integer

        With c1fgOrte

            ' Dieses Handling (SuspendLayout/ResumeLayout) muss geschehen, da
            ' sonst beim Auslösen des Ereignisses ein AfterEdit eine Exception ausgelöst 
            ' wird.
            .SuspendLayout()

            ' Neue Zeile zum Editieren anfügen
            .Rows.Add()
            nRow = .Rows.Count - 1

            ' Zeile vorbelegen
            .SetData(nRow, .Cols("Land").Index, "")
            .SetData(nRow, .Cols("PLZ").Index, "")
            .SetData(nRow, .Cols("Ort").Index, "")
            ' Index = Aktuell letzte Zeile -1
            .SetData(nRow, .Cols("Index").Index, .Rows.Count - 2)
            ' The same Index and Id rule as in NewAnrede.
            .SetData(nRow, .Cols("Id").Index, -1)
            ' Änderungsstatus zurücksetzen!
            .SetData(nRow, .Cols("Changed").Index, False)
            ' New places default to "Strasse", the literal that GetOrtData checks.
            .SetData(nRow, .Cols("Type").Index, "Strasse")

            .ResumeLayout()

            ' Neue Zeile editierbar machen
            If bStartEditing = True Then .StartEditing(nRow, .LeftCol)

        End With

    End Sub

    ''' <summary>Erzeugt eine neue Selekt1-Zeile in <see cref="C1fgSelekt1">C1fgSelekt1</see> und 
    ''' initialisiert diese.</summary>
    ''' <param name="bStartEditing"><b>True</b> startet das Editieren das FlexGrids, bei <b>False</b> wird 
    ''' OHNE Editieren ausgestiegen.</param>
    ''' <remarks>Über <see cref="SaveSelekt1">SaveSelekt1</see> werden die Daten der neuen Zeile
    ''' gesichert!</remarks>
    Private Sub NewSelekt1(ByVal bStartEditing As Boolean)

        Dim nRow As Integer

        With C1fgSelekt1

            ' Dieses Handling (SuspendLayout/ResumeLayout) muss geschehen, da
            ' sonst beim Auslösen des Ereignisses ein AfterEdit eine Exception ausgelöst 
            ' wird.
            .SuspendLayout()

            ' Neue Zeile zum Editieren anfügen
            .Rows.Add()
            nRow = .Rows.Count - 1

            ' Zeile vorbelegen
            .SetData(nRow, .Cols("Selekt").Index, "")
            ' Index = Aktuell letzte Zeile -1
            .SetData(nRow, .Cols("Index").Index, .Rows.Count - 2)
            ' The same Index and Id rule as in NewAnrede.
            .SetData(nRow, .Cols("Id").Index, -1)
            ' Änderungsstatus zurücksetzen!
            .SetData(nRow, .Cols("Changed").Index, False)

            .ResumeLayout()

            ' Neue Zeile editierbar machen
            If bStartEditing = True Then .StartEditing(nRow, .LeftCol)

        End With

    End Sub

    ''' <summary>Erzeugt eine neue Selekt2-Zeile in <see cref="C1fgSelekt2">C1fgSelekt2</see> und 
    ''' initialisiert diese.</summary>
    ''' <param name="bStartEditing"><b>True</b> startet das Editieren das FlexGrids, bei <b>False</b> wird 
    ''' OHNE Editieren ausgestiegen.</param>
    ''' <remarks>Über <see cref="SaveSelekt2">SaveSelekt2</see> werden die Daten der neuen Zeile
    ''' gesichert!</remarks>
    Private Sub NewSelekt2(ByVal bStartEditing As Boolean)

        Dim nRow As Integer

        With C1fgSelekt2

            ' Dieses Handling (SuspendLayout/ResumeLayout) muss geschehen, da
            ' sonst beim Auslösen des Ereignisses ein AfterEdit eine Exception ausgelöst 
            ' wird.
            .SuspendLayout()

            ' Neue Zeile zum Editieren anfügen
            .Rows.Add()
            nRow = .Rows.Count - 1

            ' Zeile vorbelegen
            .SetData(nRow, .Cols("Selekt").Index, "")
            ' Index = Aktuell letzte Zeile -1
            .SetData(nRow, .Cols("Index").Index, .Rows.Count - 2)
            ' The same Index and Id rule as in NewAnrede.
            .SetData(nRow, .Cols("Id").Index, -1)
            ' Änderungsstatus zurücksetzen!
            .SetData(nRow, .Cols("Changed").Index, False)

            .ResumeLayout()

            ' Neue Zeile editierbar machen
            If bStartEditing = True Then .StartEditing(nRow, .LeftCol)

        End With

    End Sub

    ''' <summary>Erzeugt eine neue Bankzeile in <see cref="C1fgBanken">C1fgBanken</see> und 
    ''' initialisiert diese.</summary>
    ''' <param name="bStartEditing"><b>True</b> startet das Editieren das FlexGrids, bei <b>False</b> wird 
    ''' OHNE Editieren ausgestiegen.</param>
    ''' <remarks>Über <see cref="SaveBanken">SaveBanken</see> werden die Daten der neuen Zeile
    ''' gesichert!</remarks>
    Private Sub NewBank(ByVal bStartEditing As Boolean)

        Dim nRow As Integer

        With C1fgBanken

            ' Dieses Handling (SuspendLayout/ResumeLayout) muss geschehen, da
            ' sonst beim Auslösen des Ereignisses ein AfterEdit eine Exception ausgelöst 
            ' wird.
            .SuspendLayout()

            ' Neue Zeile zum Editieren anfügen
            .Rows.Add()
            nRow = .Rows.Count - 1

            ' Zeile vorbelegen
            .SetData(nRow, .Cols("Bank").Index, "")
            .SetData(nRow, .Cols("BLZ").Index, "")
            .SetData(nRow, .Cols("BIC").Index, "")
            ' Index = Aktuell letzte Zeile -1
            .SetData(nRow, .Cols("Index").Index, .Rows.Count - 2)
            ' The same Index and Id rule as in NewAnrede. Banks get no Auswahl cell.
            .SetData(nRow, .Cols("Id").Index, -1)
            ' Änderungsstatus zurücksetzen!
            .SetData(nRow, .Cols("Changed").Index, False)

            .ResumeLayout()

            ' Neue Zeile editierbar machen
            If bStartEditing = True Then .StartEditing(nRow, .LeftCol)

        End With

    End Sub

    ''' <summary>Löscht eine Anrede aus <see cref="C1fgAnreden">C1fgAnreden</see>, falls 
    ''' die Anrede nicht mehr verwendet wird und in der Datenbank existiert!
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    Private Function DeleteAnrede() As Boolean

        ' -1 means no current row, for example right after a delete.
        If C1fgAnreden.Row = -1 Then

            MessageBox.Show("Es ist keine Anrede ausgewählt.", "Anrede löschen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            Dim i, nRow As Integer
            Dim sPruefung As String = ""

            Try

                ' Welche Anrede soll gelöscht werden?
                sPruefung = "AnredeIndex ermitteln"
                With C1fgAnreden
                    ' nRow is the collection position taken from the Index column, not the grid
                    ' row number.
                    nRow = CType(.GetData(.Row, .Cols("Index").Index), Integer)
                End With

                ' Löschen aus DB + Liste
                sPruefung = "Sicherheitsabfrage"
                ' Button2, "No", is the default answer.
                Select Case MessageBox.Show("Möchten Sie die Anrede '" & CStr(C1fgAnreden.GetData(C1fgAnreden.Row, C1fgAnreden.Cols("Anrede").Index)) & "' wirklich löschen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case DialogResult.Yes
                        ' Zuerst aus der Datenbank löschen!
                        Dim nAddressCount As Integer
                        ' An Index past the end of oAnreden belongs to a row that exists only in
                        ' the grid, such as the trailing input row or one added with New. That row
                        ' is removed from the grid without any database call.
                        If nRow <= oAnreden.Count - 1 Then
                            ' Wenn die Anrede von Adressen benötigt wird,
                            ' dann kann sie nicht gelöscht werden!
                            nAddressCount = oAnreden.AddressCount(oAnreden(nRow).AnredeID)
                            ' -1 means the usage count could not be determined, and nothing is
                            ' deleted.
                            If nAddressCount = -1 Then Return False
                            ' A single address using the entry is enough to block the delete.
                            If nAddressCount > 0 Then
                                MessageBox.Show("Die Anrede kann nicht gelöscht werden!" & vbCrLf & _
                                                "Sie wird noch von " & nAddressCount.ToString & " Adresse(n) verwendet.", _
                                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If

                            sPruefung = "Anrede aus Datenbank löschen"
                            ' Deletes by collection position. On failure the grid row stays.
                            If oAnreden.Delete(nRow) = False Then Return False
                        End If

                        ' Aus der Liste löschen!
                        sPruefung = "Anrede aus Liste löschen"
                        With C1fgAnreden
                            ' FinishEditing(True) closes an open editor and drops its pending text
                            ' before the row is removed.
                            .FinishEditing(True)
                            ' .Row is still the row whose Index was read above.
                            .Rows.Remove(.Row)
                            ' Indizes der "R-Variablen" anpassen
                            sPruefung = "Indices anpassen"
                            ' Index values above the deleted one move down by one so they still
                            ' match the collection after the removal. For example, remaining
                            ' values 0, 1, 3, 4 after deleting Index 2 become 0, 1, 2, 3.
                            For i = 1 To .Rows.Count - 1
                                Dim nDel As Integer = CType(.GetData(i, .Cols("Index").Index), Integer)
                                If nDel > nRow Then
                                    .SetData(i, .Cols("Index").Index, nDel - 1)
                                End If
                            Next
                            ' Leaves no current row. A second delete right away shows the "nothing
                            ' selected" message.
                            .Row = -1
                        End With

                End Select

                ' Also returns True when the user answered No. The callers in this form ignore the
                ' result.
                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Löschen der Anrede!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "' ", _
                                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try

        End If

    End Function

    ''' <summary>Löscht eine Briefanrede aus <see cref="C1fgBriefAnreden">C1fgBriefAnreden</see>, falls 
    ''' die Briefanrede nicht mehr verwendet wird und in der Datenbank existiert!
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    Private Function DeleteBriefanrede() As Boolean

        If C1fgBriefAnreden.Row = -1 Then

            MessageBox.Show("Es ist keine Briefanrede ausgewählt.", "Briefanrede löschen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            Dim i, nRow, nId As Integer
            Dim sPruefung As String = ""

            Try

                ' Welche Briefanrede soll gelöscht werden?
                sPruefung = "BriefanredeIndex ermitteln"
                With C1fgBriefAnreden
                    nRow = CType(.GetData(.Row, .Cols("Index").Index), Integer)
                End With

                ' Löschen aus DB + Liste
                sPruefung = "Sicherheitsabfrage"
                Select Case MessageBox.Show("Möchten Sie die Briefanrede '" & CStr(C1fgBriefAnreden.GetData(C1fgBriefAnreden.Row, C1fgBriefAnreden.Cols("Briefanrede").Index)) & "' wirklich löschen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case DialogResult.Yes

                        ' Zuerst aus der Datenbank löschen!
                        Dim nAddressCount As Integer
                        If nRow <= oBriefAnreden.Count - 1 Then
                            ' The id is kept before Delete so it is still available for
                            ' ResetBriefAnredeId afterwards.
                            nId = oBriefAnreden(nRow).BriefAnredeID
                            ' Wenn die Briefanrede von Adressen benötigt wird,
                            ' dann kann sie nicht gelöscht werden!
                            nAddressCount = oBriefAnreden.AddressCount(nId)
                            ' Same checks as in DeleteAnrede: -1 stops the delete, and any using
                            ' address blocks it.
                            If nAddressCount = -1 Then Return False
                            If nAddressCount > 0 Then
                                MessageBox.Show("Die Briefanrede kann nicht gelöscht werden!" & vbCrLf & _
                                                "Sie wird noch von " & nAddressCount.ToString & " Adresse(n) verwendet.", _
                                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If

                            sPruefung = "Briefanrede aus Datenbank löschen"
                            If oBriefAnreden.Delete(nRow) = False Then Return False

                            sPruefung = "Briefanrede aus verknüpften Anreden löschen"
                            ' Runs only after Delete returned True. If this step fails, the grid
                            ' row is not removed. The Anreden grid shows the changed links only
                            ' after FillAnreden runs again.
                            If oAnreden.ResetBriefAnredeId(nId) = False Then Return False

                        End If

                        ' Aus der Liste löschen!
                        sPruefung = "Briefanrede aus Liste löschen"
                        With C1fgBriefAnreden
                            .FinishEditing(True)
                            .Rows.Remove(.Row)
                            ' Indizes der "R-Variablen" anpassen
                            sPruefung = "Indices anpassen"
                            For i = 1 To .Rows.Count - 1
                                Dim nDel As Integer = CType(.GetData(i, .Cols("Index").Index), Integer)
                                If nDel > nRow Then
                                    .SetData(i, .Cols("Index").Index, nDel - 1)
                                End If
                            Next
                            .Row = -1
                        End With

                End Select

                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Löschen der Briefanrede!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "' ", _
                                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try

        End If

    End Function

    ''' <summary>Löscht einen Ort aus <see cref="c1fgOrte">c1fgOrte</see>, falls 
    ''' der Ort nicht mehr verwendet wird und in der Datenbank existiert!
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    Private Function DeleteOrt() As Boolean

        If c1fgOrte.Row = -1 Then

            MessageBox.Show("Es ist kein Ort ausgewählt.", "Ort löschen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            Dim i, nRow As Integer
            Dim sPruefung As String = ""

            Try

                ' Welcher Ort soll gelöscht werden?
                sPruefung = "OrtIndex ermitteln"
                With c1fgOrte
                    nRow = CType(.GetData(.Row, .Cols("Index").Index), Integer)
                End With

                ' Löschen aus DB + Liste
                sPruefung = "Sicherheitsabfrage"
                Select Case MessageBox.Show("Möchten Sie den Ort '" & CStr(c1fgOrte.GetData(c1fgOrte.Row, c1fgOrte.Cols("Ort").Index)) & "' wirklich löschen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case DialogResult.Yes
                        ' Zuerst aus der Datenbank löschen!
                        Dim nAddressCount As Integer
                        ' The same steps as in DeleteAnrede. An Index past the end of oOrte
                        ' removes only the grid row.
                        If nRow <= oOrte.Count - 1 Then
                            ' Wenn der Ort von Adressen benötigt wird,
                            ' dann kann er nicht gelöscht werden!
                            nAddressCount = oOrte.AddressCount(oOrte(nRow).OrtId)
                            If nAddressCount = -1 Then Return False
                            If nAddressCount > 0 Then
                                MessageBox.Show("Der Ort kann nicht gelöscht werden!" & vbCrLf & _
                                                "Er wird noch von " & nAddressCount.ToString & " Adresse(n) verwendet.", _
                                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If

                            sPruefung = "Ort aus Datenbank löschen"
                            If oOrte.Delete(nRow) = False Then Return False
                        End If

                        ' Aus der Liste löschen!
                        sPruefung = "Ort aus Liste löschen"
                        With c1fgOrte
                            .FinishEditing(True)
                            .Rows.Remove(.Row)
                            ' Indizes der "R-Variablen" anpassen
                            sPruefung = "Indices anpassen"
                            For i = 1 To .Rows.Count - 1
                                Dim nDel As Integer = CType(.GetData(i, .Cols("Index").Index), Integer)
                                If nDel > nRow Then
                                    .SetData(i, .Cols("Index").Index, nDel - 1)
                                End If
                            Next
                            .Row = -1
                        End With

                End Select

                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Löschen des Orts!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "' ", _
                                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try

        End If

    End Function

    ''' <summary>Löscht einen Selekt1 aus <see cref="C1fgSelekt1">C1fgSelekt1</see>, falls 
    ''' der Selekt1 nicht mehr verwendet wird und in der Datenbank existiert!
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    Private Function DeleteSelekt1() As Boolean

        If C1fgSelekt1.Row = -1 Then

            MessageBox.Show("Es ist kein Selekt1 ausgewählt.", "Selekt1 löschen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            Dim i, nRow As Integer
            Dim sPruefung As String = ""

            Try

                ' Welcher Selekt1 soll gelöscht werden?
                sPruefung = "Selekt1Index ermitteln"
                With C1fgSelekt1
                    nRow = CType(.GetData(.Row, .Cols("Index").Index), Integer)
                End With

                ' Löschen aus DB + Liste
                sPruefung = "Sicherheitsabfrage"
                Select Case MessageBox.Show("Möchten Sie den Selekt1 '" & CStr(C1fgSelekt1.GetData(C1fgSelekt1.Row, C1fgSelekt1.Cols("Selekt").Index)) & "' wirklich löschen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case DialogResult.Yes
                        ' Zuerst aus der Datenbank löschen!
                        Dim nAddressCount As Integer
                        If nRow <= oSelekt1.Count - 1 Then
                            ' Wenn der Selekt1 von Adressen benötigt wird,
                            ' dann kann er nicht gelöscht werden!
                            nAddressCount = oSelekt1.AddressCount(oSelekt1(nRow).SelektId, 1)
                            If nAddressCount = -1 Then Return False
                            If nAddressCount > 0 Then
                                MessageBox.Show("Der Selekt1 kann nicht gelöscht werden!" & vbCrLf & _
                                                "Er wird noch von " & nAddressCount.ToString & " Adresse(n) verwendet.", _
                                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If

                            sPruefung = "Selekt1 aus Datenbank löschen"
                            If oSelekt1.Delete(nRow) = False Then Return False
                        End If

                        ' Aus der Liste löschen!
                        sPruefung = "Selekt1 aus Liste löschen"
                        With C1fgSelekt1
                            .FinishEditing(True)
                            .Rows.Remove(.Row)
                            ' Indizes der "R-Variablen" anpassen
                            sPruefung = "Indices anpassen"
                            For i = 1 To .Rows.Count - 1
                                Dim nDel As Integer = CType(.GetData(i, .Cols("Index").Index), Integer)
                                If nDel > nRow Then
                                    .SetData(i, .Cols("Index").Index, nDel - 1)
                                End If
                            Next
                            .Row = -1
                        End With

                End Select

                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Löschen des Selekt1!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "' ", _
                                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try

        End If

    End Function

    ''' <summary>Löscht einen Selekt2 aus <see cref="C1fgSelekt2">C1fgSelekt2</see>, falls 
    ''' der Selekt2 nicht mehr verwendet wird und in der Datenbank existiert!
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    Private Function DeleteSelekt2() As Boolean

        If C1fgSelekt2.Row = -1 Then

            MessageBox.Show("Es ist kein Selekt2 ausgewählt.", "Selekt2 löschen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            Dim i, nRow As Integer
            Dim sPruefung As String = ""

            Try

                ' Welcher Selekt2 soll gelöscht werden?
                sPruefung = "Selekt2Index ermitteln"
                With C1fgSelekt2
                    nRow = CType(.GetData(.Row, .Cols("Index").Index), Integer)
                End With

                ' Löschen aus DB + Liste
                sPruefung = "Sicherheitsabfrage"
                Select Case MessageBox.Show("Möchten Sie den Selekt2 '" & CStr(C1fgSelekt2.GetData(C1fgSelekt2.Row, C1fgSelekt2.Cols("Selekt").Index)) & "' wirklich löschen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case DialogResult.Yes
                        ' Zuerst aus der Datenbank löschen!
                        Dim nAddressCount As Integer
                        If nRow <= oSelekt2.Count - 1 Then
                            ' Wenn der Selekt2 von Adressen benötigt wird,
                            ' dann kann er nicht gelöscht werden!
                            nAddressCount = oSelekt2.AddressCount(oSelekt2(nRow).SelektId, 2)
                            If nAddressCount = -1 Then Return False
                            If nAddressCount > 0 Then
                                MessageBox.Show("Der Selekt2 kann nicht gelöscht werden!" & vbCrLf & _
                                                "Er wird noch von " & nAddressCount.ToString & " Adresse(n) verwendet.", _
                                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If

                            sPruefung = "Selekt2 aus Datenbank löschen"
                            If oSelekt2.Delete(nRow) = False Then Return False
                        End If

                        ' Aus der Liste löschen!
                        sPruefung = "Selekt2 aus Liste löschen"
                        With C1fgSelekt2
                            .FinishEditing(True)
                            .Rows.Remove(.Row)
                            ' Indizes der "R-Variablen" anpassen
                            sPruefung = "Indices anpassen"
                            For i = 1 To .Rows.Count - 1
                                Dim nDel As Integer = CType(.GetData(i, .Cols("Index").Index), Integer)
                                If nDel > nRow Then
                                    .SetData(i, .Cols("Index").Index, nDel - 1)
                                End If
                            Next
                            .Row = -1
                        End With

                End Select

                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Löschen des Selekt2!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "' ", _
                                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try

        End If

    End Function

    ''' <summary>Löscht eine Bank aus <see cref="C1fgBanken">C1fgBanken</see>, falls 
    ''' die Bank nicht mehr verwendet wird und in der Datenbank existiert!
    ''' <para><list type="bullet">
    ''' <item><term>bei Fehler 'False' zurückgeben</term></item>
    ''' <item><term>bei Erfolg 'True' zurückgeben</term></item>
    ''' </list></para></summary>
    Private Function DeleteBank() As Boolean

        If C1fgBanken.Row = -1 Then

            MessageBox.Show("Es ist keine Bank ausgewählt.", "Bank löschen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            Dim i, nRow As Integer
            Dim sPruefung As String = ""

            Try

                ' Welche Bank soll gelöscht werden?
                sPruefung = "BankIndex ermitteln"
                With C1fgBanken
                    nRow = CType(.GetData(.Row, .Cols("Index").Index), Integer)
                End With

                ' Löschen aus DB + Liste
                sPruefung = "Sicherheitsabfrage"
                Select Case MessageBox.Show("Möchten Sie die Bank '" & CStr(C1fgBanken.GetData(C1fgBanken.Row, C1fgBanken.Cols("Bank").Index)) & "' wirklich löschen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case DialogResult.Yes
                        ' Zuerst aus der Datenbank löschen!
                        Dim nAddressCount As Integer
                        ' The same steps as in DeleteAnrede. An Index past the end of oBanken
                        ' removes only the grid row.
                        If nRow <= oBanken.Count - 1 Then
                            ' Wenn die Bank von Adressen benötigt wird,
                            ' dann kann sie nicht gelöscht werden!
                            nAddressCount = oBanken.AddressCount(oBanken(nRow).BankID)
                            If nAddressCount = -1 Then Return False
                            If nAddressCount > 0 Then
                                MessageBox.Show("Die Bank kann nicht gelöscht werden!" & vbCrLf & _
                                                "Sie wird noch von " & nAddressCount.ToString & " Adresse(n) verwendet.", _
                                                APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If

                            sPruefung = "Bank aus Datenbank löschen"
                            If oBanken.Delete(nRow) = False Then Return False
                        End If

                        ' Aus der Liste löschen!
                        sPruefung = "Bank aus Liste löschen"
                        With C1fgBanken
                            .FinishEditing(True)
                            .Rows.Remove(.Row)
                            ' Indizes der "R-Variablen" anpassen
                            sPruefung = "Indices anpassen"
                            For i = 1 To .Rows.Count - 1
                                Dim nDel As Integer = CType(.GetData(i, .Cols("Index").Index), Integer)
                                If nDel > nRow Then
                                    .SetData(i, .Cols("Index").Index, nDel - 1)
                                End If
                            Next
                            .Row = -1
                        End With

                End Select

                Return True

            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Löschen der Bank!" & vbCrLf _
                                    & "Bei: '" & sPruefung & "' ", _
                                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
                Return False
            End Try

        End If

    End Function

    ''' <summary>Fügt auf dem Button 'New' eine neue Zeile ein und versetzt das Grid in den 
    ''' Eingabemodus.</summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' Welcher TAB ist selektiert? Entsprechend muss 
        ' die Zeile eingefügt werden!
        Select Case tabEdit.SelectedTab.Name
            ' Matched on the selected tab page's name. Renaming a tab page requires changing these
            ' cases too.
            Case tabEditAnreden.Name
                NewAnrede(True)
            Case tabEditBriefanreden.Name
                NewBriefAnrede(True)
            Case tabEditOrte.Name
                NewOrt(True)
            Case tabEditSelekt1.Name
                NewSelekt1(True)
            Case tabEditSelekt2.Name
                NewSelekt2(True)
            Case tabEditBanken.Name
                NewBank(True)
        End Select
    End Sub

    ''' <summary>Löscht auf dem Button 'Del' die selektierte Zeile!</summary>
    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
        ' Welcher TAB ist selektiert? Entsprechend muss 
        ' die Zeile gelöscht werden!
        Select Case tabEdit.SelectedTab.Name
            ' Deletes the current row of the grid on the selected tab. The return value is not
            ' used.
            Case tabEditAnreden.Name
                DeleteAnrede()
            Case tabEditBriefanreden.Name
                DeleteBriefanrede()
            Case tabEditOrte.Name
                DeleteOrt()
            Case tabEditSelekt1.Name
                DeleteSelekt1()
            Case tabEditSelekt2.Name
                DeleteSelekt2()
            Case tabEditBanken.Name
                DeleteBank()
        End Select
    End Sub

#End Region ' Ein- und Ausfügen von Zeilen

#End Region

End Class
