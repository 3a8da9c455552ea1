' Declares the fields, flags and delegate signatures of the main address form and wires several of
' its control events. The constructor builds the controls and then applies form settings from the
' registry. Switching addresses runs through oClsAdress. Double-clicking a billing-address node
' parses its number from the node text, asks the user about an unsaved new or changed address, and
' then loads the clicked one with AddressGet. The node used is the one captured at MouseDown, and
' the bNoEvents flag, which starts True, blocks this navigation until it is cleared. The
' address-number context menu opens only while an address is active.
Imports C1.Win.C1List
Imports ALVEDOR.Basics
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.Database.clsBnDatabase
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.Controls.bnNETForm
Imports ALVEDOR.Common.bnNETCommon
Imports ALVEDOR.Common.bnNETErrHandlerEx
Imports ALVEDOR.Basics.Controls.bnNETButton
Partial Friend Class frmPrivoLia
    Inherits clsBnNETForm

    '*****************************************************************************************************
    '*****************************************************************************************************
    '**                    
    '**  Klasse           : frmPrivoLia
    '**                    
    '**  Beschreibung     : Adress-Hauptformular
    '**                    
    '*****************************************************************************************************
    '*****************************************************************************************************

#Region "Public Member"
    '   bImport wird in frmAdrImportExport auf True gesetzt um zu verhindern, dass frmPrivoLia
    '   beim Import startet
    '-----------------------------------------------------------------------------------------------------------
    Friend bImport As Boolean = False

    '   wenn _bNoEvents auf true gesetzt wird, können keine Ereignisse ausgelöst werden
    '-----------------------------------------------------------------------------------------------------------
    Private _bNoEvents As Boolean = True

    Private _FocusCheck As Boolean = False

    Friend nLastWindowState As FormWindowState = FormWindowState.Normal

    '   die folgenden boolean Variablen sind Übergabeparameter an die Einstellungen "Menüzeile anpassen"
    '  ******************************************
    Friend bShowAngebote As Boolean = False
    Friend bShowRechnungen As Boolean = False
    Friend bShowAuftagsÜbersicht As Boolean = False
    Friend bShowWartungsAnlagen As Boolean = False
    Friend bShowKonditionen As Boolean = False
    '  ******************************************
#End Region

#Region "Private Member"
    '   Combobox, über die die Richtige ComboBox der Benutzerfelder gefunden wird
    '-----------------------------------------------------------------------------------------------------------

    '   boolean Flag setzen, dass ein KreditLimit und/oder ein Sperrvermerk mit angelegt werden soll
    '-----------------------------------------------------------------------------------------------------------
    Private bSetKreditLimit As Boolean = False
    Private bSetSperrvermerk As Boolean = False

    '   Timer, um auf Meldung "keine Rechte" reagieren zu können
    '-----------------------------------------------------------------------------------------------------------
    Private WithEvents tmrNoRights As New System.Windows.Forms.Timer

    '   bKeyDown = gedrückte bzw. geloslassene Taste in der KeyDown- und KeyUp -Funktion
    '-----------------------------------------------------------------------------------------------------------
    Private bKeyDown As Boolean = False

    Friend bNoOk As Boolean = False
    Private bNoFillOrte As Boolean = False

    '   Collection der Ansprechpartner ComboBoxen mit Benutzerfelder am Ansprechpartner
    '-----------------------------------------------------------------------------------------------------------
    Friend cCboBenutzerFelderFilled As New Collection

    '   Editor für Kontaktbemerkungen
    '-----------------------------------------------------------------------------------------------------------
    Private WithEvents oKontaktBemerkungEditor As New clsTextEditor

    '   TreeNode, um die gewählte Rechnungsadresse zu ermitteln
    '-----------------------------------------------------------------------------------------------------------

    '   ARten, um neue Regelvorgänge anzulegen
    '-----------------------------------------------------------------------------------------------------------
    Private oArten As New ALVEDOR.WorkFlow.bnNETWFlowSrv.Arten
    Private bAuftraegeLeftMouseButton As Boolean = False
    Private bFirstVisibleChanged As Boolean = True
    Friend bCancelSpecialSearch As Boolean = False
    Friend bCancelSearchTextRech As Boolean = False
    Private m_sSearchExpression As String = ""
#End Region

    '   Timer für die Gültigkeit der Adresshistorie
    '-----------------------------------------------------------------------------------------------------------
    Private WithEvents oTimerGültigBisEdit As New Timer
    Private _FindAdrNrGesAndInTextRech As Boolean = False
    ''' <summary>
    ''' One-time guard for the navigation-button layout in btnMoveFirst_LocationChanged; once True,
    ''' later location changes are ignored.
    ''' </summary>
    Private bPosOk As Boolean = False

    'Initialisiere Form und setze die Einstellungen aus der Registry
    '*****************************************************************************
    '*************************************************************************
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Runs after InitializeComponent so the controls exist when the stored settings under
        ' "AdressVerwaltung" are applied.
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormFromRegistry(Me, "AdressVerwaltung")
    End Sub

    ''' <summary>
    ''' Supplies the base form's assembly-info event with this assembly, so the info display
    ''' describes this module rather than the shared form library.
    ''' </summary>
    Private Sub frmPrivoLia_bnAssemblyInfoAnzeigen(sender As Object, e As ALVEDOR.Basics.Controls.bnNETForm.AssemblyInfoEventArgs) Handles MyBase.bnAssemblyInfoAnzeigen
        e.AusführendeAssembly = Reflection.Assembly.GetExecutingAssembly
        e.Autor = "Max Mustermann"
    End Sub

    '   Click-Events 
    '-----------------------------------------------------------------------------------------------------------
    Public Delegate Sub UebernahmeEventHandler(ByVal sAdrNrGes As String)
    ''' <summary>
    ''' Delegate signatures for handing a subscriber an address number or object, an address
    ''' together with a contact person, or a document kind and number; the two document variants
    ''' share one signature.
    ''' </summary>
    Public Delegate Sub UebernahmeObjektEventHandler(ByVal oAdresse As Adresse)

    Public Delegate Sub UebernahmeAnsprechpartnerEventHandler(ByVal adresse As Adresse, ByVal ansprechpartner As Ansprechpartner)

    Public Delegate Sub NeuerVorgangEventHandler(ByVal nVorgangsArt As clsPrivoLia.enuVorgangsArt, ByVal oAdresse As Adresse)
    Public Delegate Sub AuftragOeffnenEventHandler(ByVal sVorgangsNr As String, ByVal nVorgangsArt As clsPrivoLia.enuVorgangsArt)
    Public Delegate Sub AuftragUebernehmenEventHandler(ByVal sVorgangsNr As String, ByVal nVorgangsArt As clsPrivoLia.enuVorgangsArt)

#Region "Properties"
    '*************************************************************************
    '*************************************************************************
    '*************************************************************************
    '*************************************************************************

#End Region

#Region "Form Einstellungen"
    '*************************************************************************
    '*************************************************************************

    '   Properties Wizard-Variable: einschalten
    '******************************************************************
    Public Property bNoEvents() As Boolean
        Get
            ' Reads the backing field, which starts True; while it is True the billing-address
            ' double-click exits before any prompt or navigation.
            bNoEvents = _bNoEvents
        End Get
        Set(ByVal value As Boolean)
            _bNoEvents = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The first time btnMoveFirst moves while the form is visible, the four navigation buttons are
    ''' laid out in one row starting at btnClose's left edge, each overlapping its neighbour by one
    ''' pixel. For example, with btnClose.Left = 10 and widths of 25, the lefts become 10, 34, 58
    ''' and 82.
    ''' </summary>
    Private Sub btnMoveFirst_LocationChanged(sender As System.Object, e As System.EventArgs) Handles btnMoveFirst.LocationChanged
        If Me.Visible Then
            If Me.bPosOk Then
                Exit Sub
            End If
            ' Set before btnMoveFirst.Left is changed below; that assignment raises
            ' LocationChanged again, and the flag makes that nested call exit at once instead of
            ' repeating the layout.
            bPosOk = True
            ' Aligns the other three buttons to the top of btnMoveFirst.
            Me.btnMovePrevious.Top = Me.btnMoveFirst.Top
            Me.btnMoveNext.Top = Me.btnMoveFirst.Top
            Me.btnMoveLast.Top = Me.btnMoveFirst.Top
            Me.btnMoveFirst.Left = Me.btnClose.Left
            Me.btnMovePrevious.Left = Me.btnMoveFirst.Left + Me.btnMoveFirst.Width - 1
            Me.btnMoveNext.Left = Me.btnMovePrevious.Left + Me.btnMovePrevious.Width - 1
            Me.btnMoveLast.Left = Me.btnMoveNext.Left + Me.btnMoveNext.Width - 1
        End If
    End Sub

    ''' <summary>
    ''' Opens the billing address whose node was captured at MouseDown, not the TreeView's
    ''' SelectedNode; a click on empty space leaves that node Nothing and does nothing.
    ''' </summary>
    Private Sub tvRechnungsAdresseZu_DoubleClick(sender As Object, e As System.EventArgs) Handles tvRechnungsAdresseZu.DoubleClick

        '   TreeView Rechnungsadresse.
        If Not oTreeNodeRechnungsAdresseZu Is Nothing Then

            Dim AdrNrGes As String

            ' Node text such as "K1001 - Müller GmbH" gives "K1001". If " - " is missing or stands
            ' at position 0, the whole trimmed text is used as the number.
            If oTreeNodeRechnungsAdresseZu.Text.IndexOf(" - ") > 0 Then
                AdrNrGes = Microsoft.VisualBasic.Left(oTreeNodeRechnungsAdresseZu.Text, oTreeNodeRechnungsAdresseZu.Text.IndexOf(" - ")).Trim
            Else
                AdrNrGes = oTreeNodeRechnungsAdresseZu.Text.Trim
            End If

            ' Double-clicking the address already shown does nothing. The comparison indexes
            ' oAdressen with nActiveAddressIndex, so an active address is expected here.
            If AdrNrGes <> oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes Then
                If Me.bNoEvents Then
                    Exit Sub
                End If

                ' An unsaved new address must be resolved first. Yes saves it, No deletes the new
                ' record, and Cancel stays put. A failed save or delete also aborts the
                ' navigation.
                If oClsAdress.bNew Then
                    Select Case MessageBox.Show("Die neu angelegte Adresse ist noch nicht gespeichert!" & vbCrLf & "Soll die Adresse jetzt angelegt werden?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case Windows.Forms.DialogResult.Yes
                            If Not oClsAdress.AddressSave() Then
                                Exit Sub
                            End If
                        Case Windows.Forms.DialogResult.No
                            If Not oClsAdress.AddressDel(False) Then
                                Exit Sub
                            End If
                        Case Windows.Forms.DialogResult.Cancel
                            Exit Sub
                    End Select
                Else
                    If Not oClsAdress.oAdressen Is Nothing And oClsAdress.nActiveAddressIndex > -1 Then
                        If oClsAdress.AddressChanged Then
                            ' Only users with nUserRights above 1 are asked; with lower rights
                            ' navigation continues directly and the change flags are left as they
                            ' are.
                            If oClsAdress.nUserRights > 1 Then
                                Select Case MessageBox.Show("Die aktuelle Adresse wurde geändert!" & vbCrLf & "Sollen die Änderungen jetzt gespeichert werden?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                    Case Windows.Forms.DialogResult.Yes
                                        If Not oClsAdress.AddressSave() Then
                                            Exit Sub
                                        End If
                                    Case Windows.Forms.DialogResult.No
                                        '   Änderungen dürfen auf jedenfall NIE gespeichert sein, sonst kommt es beim Auslösen
                                        '   der NachlassCombo nochmal zu der Abfrage, ob die Seite gespeichert werden soll.
                                        '   ausserdem "spüren" wir bei Änderungen auch den vollständigen Satz lesen.
                                        '   wir suchen uns hier alle Datenfelder raus, die durch VollständigerSatzLesen verändert 
                                        '   werden können und auf die reagiert werden muß. Z.B. Kundengebietsart!
                                        oClsAdress.AddressChanged = False
                                        ' The detail flags are cleared together with
                                        ' AddressChanged, so none of them can trigger a second
                                        ' save prompt after the switch.
                                        oClsAdress.bGenerellerNachlassChanged = False
                                        oClsAdress.bNachlässeChanged = False
                                        oClsAdress.bSonderPreiseChanged = False
                                        oClsAdress.bZahlungsKonditionChanged = False
                                        oClsAdress.bSonderFaktorChanged = False

                                    ' Cancel keeps the current address and its pending changes.
                                    Case Windows.Forms.DialogResult.Cancel
                                        Exit Sub
                                End Select
                            End If
                        End If
                    End If
                End If

                '   die angeklickte RechnungsAdresse anzeigen
                oClsAdress.AddressGet(AdrNrGes)
            End If
        End If

    End Sub

    Private Sub tvRechnungsAdresseZu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tvRechnungsAdresseZu.MouseDown
        ' GetNodeAt returns Nothing when the pointer is not over a node, which the double-click
        ' handler checks before parsing.
        oTreeNodeRechnungsAdresseZu = tvRechnungsAdresseZu.GetNodeAt(e.X, e.Y)
    End Sub

    Private Sub mnuPopUpAdresskürzelCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuPopUpAdresskürzelCopy.Click
        '   kopiert die die AdressNrGes in die Zwischenablage
        '-----------------------------------------------------------------------------------------------------------------
        If Not oClsAdress.nActiveAddressIndex = -1 Then
            Clipboard.Clear()
            ' Copies the AdrNrGes of the active address; the check above prevents indexing with
            ' -1.
            Clipboard.SetText(oClsAdress.oAdressen(oClsAdress.nActiveAddressIndex).AdrNrGes)
        End If
    End Sub

    Private Sub mnuPopUpAdresskürzel_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuPopUpAdresskürzel.Opening
        '   Kontext Menü nur bei aktiver Adresse anzeigen
        '-----------------------------------------------------------------------------------------------------------------
        If oClsAdress.nActiveAddressIndex = -1 Then
            ' Cancelling the Opening event suppresses the menu when no address is active, so the
            ' copy item cannot be reached without an active address.
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Stores the received contact person and then raises the OK button's Click through
    ''' PerformClick, so the takeover runs through the OK path. PerformClick raises Click only when
    ''' the button can be selected, that is, visible and enabled.
    ''' </summary>
    Private Sub oClsAdress_UebernahmeAnsprechpartner(ansprechpartnerObjekt As Ansprechpartner) Handles oClsAdress.UebernahmeAnsprechpartner
        _ansprechpartner = ansprechpartnerObjekt
        btnOk.PerformClick()
    End Sub

End Class
