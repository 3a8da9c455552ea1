' Initialises shared application and licence settings, then opens the address management window on
' request, either modeless as one reused instance or modal as a fresh instance per call. Every
' public opening overload stores its options in tInitParams through the InitParams chain and then
' calls FormShow, which hands them to the window through FormInit. Events raised by either window
' are forwarded as events of this class. A pick mode, marked by bNoÜbernahemEvent, routes the
' selected address into a return value instead of raising AdrÜbernahme or AdrClosed. Closing a
' window disposes it and, only if this instance created it, the shared licence object.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.privoLia.modMain
<ComClass("4AE39E88-B664-4056-8C10-9EC813570E47", "F1931020-9E49-4c1b-824A-792D08FB4675", "6C5D349F-E66C-4db2-8D04-2B7B1DDCE7DD")>
Public Class clsPrivoLia

#Region "Klassenkonstanten"
    ''' <summary>
    ''' These three IDs are the same values as the ones in the ComClass attribute above; changing
    ''' one without the other makes them disagree.
    ''' </summary>
    Public Const ClassId As String = "4AE39E88-B664-4056-8C10-9EC813570E47"
    Public Const InterfaceId As String = "F1931020-9E49-4c1b-824A-792D08FB4675"
    Public Const EventsId As String = "6C5D349F-E66C-4db2-8D04-2B7B1DDCE7DD"
#End Region

#Region "API-Deklarationen"
#End Region

#Region "Lokale Klassenvariablen"
    ''' <summary>
    ''' True while the modeless window exists, so FormShow reuses it instead of creating a second
    ''' one; the Closed handler resets it.
    ''' </summary>
    Private bFormIsLoaded As Boolean = False
    ''' <summary>
    ''' Created once by Init and disposed by the first Closed handler run of either window.
    ''' </summary>
    Private WithEvents oFrmPrivoLiaDummy As frmPrivoLia
    ''' <summary>
    ''' The modeless window; it stays Nothing until the first modeless FormShow, and is cleared
    ''' again on close.
    ''' </summary>
    Private WithEvents oFrmPrivoLia As frmPrivoLia
    ''' <summary>
    ''' The modal window; FormInit recreates it for each modal call because the Closed handler
    ''' disposes it and sets it to Nothing.
    ''' </summary>
    Private WithEvents oFrmPrivoLiaModal As frmPrivoLia
    Public Event AdrClosed()
    ''' <summary>
    ''' Suppressed while a pick call is running, because the picked address is then returned
    ''' directly.
    ''' </summary>
    Public Event AdrÜbernahme(ByVal sAdrNrGes As String)
    Public Event Übernahme(adresse As Adresse, ansprechpartner As Ansprechpartner)
    Public Event KonditionsNrChanged(ByVal nKonditionsNr As Integer)
    Public Event Wartung(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As enuWartungsAdrType)
    ''' <summary>
    ''' Each Int event is raised right after its enum twin with the same value as an Integer, for
    ''' handlers that take a plain Integer.
    ''' </summary>
    Public Event WartungInt(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As Integer)
    Public Event AuftragOeffnen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
    Public Event AuftragOeffnenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)

    Public Event AuftragUebernehmen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
    Public Event AuftragUebernehmenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)
    Public Event NeuerVorgang(ByVal nVorgangsArt As enuVorgangsArt, ByVal oAdresse As bnNETAdrSrv.Adresse)
    Public Event NeuerVorgangInt(ByVal nVorgangsArt As Integer, ByVal oAdresse As bnNETAdrSrv.Adresse)

    ''' <summary>
    ''' True only during AdressUebernahme and AdressUebernahmeNeuanlage. It routes UebernahmeObjekt
    ''' into oAdrÜbernahme and blocks AdrÜbernahme and AdrClosed.
    ''' </summary>
    Private bNoÜbernahemEvent As Boolean

    ''' <summary>
    ''' Set when IsDemoVersion had to create the licence object itself, so DisposeLizenz disposes
    ''' only an object this instance owns.
    ''' </summary>
    Private _lizenzNeuErzeugt As Boolean
#End Region

#Region "Enumerationen"
    Public Enum enuWartungsAdrType
        AnlagenAdr = 0
        EigentuemerAdr = 1
        MieterAdr = 2
        HausverwalterAdr = 3
        HausmeisterAdr = 4
        PaechterAdr = 5
        RechnungsAdr = 6
    End Enum

    Public Enum enuVorgangsArt
        None = 0
        Projekt = 1
        Regie = 2
        Wartung = 3
    End Enum

    ''' <summary>
    ''' Any value other than keine makes FormInit show the OK button; the Boolean overloads map True
    ''' to adresse.
    ''' </summary>
    Public Enum Uebernahme As Integer
        keine = 0
        adresse = 1
        adresseMitAnsprechpartner = 2
    End Enum
#End Region

#Region "Strukturen"
    ''' <summary>
    ''' Holds the options of the latest opening call until FormInit copies them to the window.
    ''' </summary>
    Private Structure T_InitParams
        Friend Uebernahme As Uebernahme
        Friend bTerminAnzeige As Boolean
        Friend sAdressen As String
        Friend sParam As String
        Friend bImport As Boolean
        Friend adressObjekt As Adresse
        Friend neuAnlage As Boolean
        Friend ansprechpartnerRegisterAnzeigen As Boolean
    End Structure
#End Region

#Region "Internals"

    ''' <summary>
    ''' Filled by the modal window's UebernahmeObjekt event during a pick call and returned if the
    ''' dialog ends with OK.
    ''' </summary>
    Private oAdrÜbernahme As Adresse = Nothing
#End Region

#Region "Klassenkonstruktoren"
    ''' <summary>
    ''' Overwritten by every opening call; FormShow also reads sAdressen from it when reusing the
    ''' modeless window.
    ''' </summary>
    Private tInitParams As T_InitParams
    ''' <summary>
    ''' Leaves the shared settings untouched, so Init must be called before any window is opened.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Runs Init at once; its Boolean result is discarded, so a failure here shows only through
    ''' ErrorLog.
    ''' </summary>
    Public Sub New(ByVal AppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByVal bDemoVersion As Boolean, ByVal LizenzOrt As String, ByVal FibuFreigeschaltet As Boolean)
        MyBase.New()
        Me.Init(AppPath, sLoginInfo, bBenutztEigeneGrdDaten, bDemoVersion, LizenzOrt, FibuFreigeschaltet)
    End Sub
#End Region

#Region "Klassendestruktor"
    ' keine Implementierung erforderlich
#End Region


#Region "Klasseneigenschaften"
#End Region

#Region "Klassenmethoden"
    ''' <summary>
    ''' Die Methode dient dem Initialisieren der Formular-Startup-Klasse
    ''' und muss im aufrufenden Programm zwingend durchgeführt werden.
    ''' </summary>
    ''' <param name="AppPath">Der Parameter beinhaltet den Pfad zu den bnWin-Applikationsdaten.</param>
    ''' <param name="sLoginInfo">Der Parameter beinhaltet die Info über den angemeldeten Windowsuser.</param>
    ''' <param name="bBenutztEigeneGrdDaten">Der Parameter gibt an ob eigene Grunddaten innerhalb des Moduls verwendet werden sollen.</param>
    ''' <param name="bDemoVersion">Der Parameter dient der Festlegung ob es sich um eine Demoversion der Software handelt oder nicht.</param>
    ''' <param name="LizenzOrt">Der Parameter beinhaltet den Ort unter dem die Software lizenziert wurde.</param>
    ''' <param name="FibuFreigeschaltet">Der Parameter gibt an ob das Modul Finanzbuchhaltung innerhalb des Moduls genutzt werden kann.</param>
    ''' <returns>Der Rückgabewert gibt an ob die Initialisierung erfolgreich durchgeführt werden konnte.</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Public Function Init(ByVal AppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByVal bDemoVersion As Boolean, ByVal LizenzOrt As String, ByVal FibuFreigeschaltet As Boolean) As Boolean
        ' Any exception during setup is caught, logged with the login info and application name,
        ' and turned into a False result.
        Try
            ' setzen der öffentlichen \ bnWin-Applikationsdaten
            clsBnNETInit.AppPath = AppPath

            ' setzen der internen \ bnWin-Applikationsdaten
            sLogFile = "privoLia.log"                                                        ' Name der Logdatei setzen
            sHelpFile = clsBnNETRessources.BNWINLOCAL_PATH & "Hilfe\BNAdress.chm"                 ' SetHelpFile
            APP_NAME = clsBnNETRessources.GetAppName("Adressverwaltung")                         ' APP_NAME setzen

            ' Falls versehentlich Nothing übergeben wird, sLoginInfo mit 'Leer-String' initialisieren.
            If sLoginInfo Is Nothing Then
                ' Replaces Nothing with an empty string so later users of LoginInfo get a string
                ' value.
                sLoginInfo = ""
            End If

            clsBnNETInit.LoginInfo = sLoginInfo
            clsBnNETInit.EigeneGrundDaten = bBenutztEigeneGrdDaten

            ' Einstellung der \ bnWin Lizenz
            DemoVersion = Me.IsDemoVersion() ' Bestimmung welche Version es ist und weitere Zugriffe auf Modul Adressverwaltung

            ' erzeugen des Hilfsformulares
            If oFrmPrivoLiaDummy Is Nothing Then
                ' Created only once, even when Init is called again.
                oFrmPrivoLiaDummy = New frmPrivoLia
            End If

            ' Init war erfolgreich
            Return True

        Catch ex As Exception
            ' Init war nicht erfolgreich
            ErrorLog(ex, "Fehler beim Initialisieren der Adressverwaltung!", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Error, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            ' The settings assigned before the failing step stay in place.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Derives demo mode and several module-level feature flags from the licence, creating and
    ''' registering a licence object in clsBnNETInit only if none exists yet.
    ''' </summary>
    Private Function IsDemoVersion() As Boolean

        ' Validierung der Lizenz
        Dim bAdressLicence As Boolean
        Dim bAdressFIBUServerLizenz As Boolean

        Dim oAdrLizenz As ALVEDOR.Connector.bnNETLizenz.Lizenzierung = clsBnNETInit.Lizenzierung
        ' An existing licence object shared through clsBnNETInit is reused as is, and
        ' _lizenzNeuErzeugt is not set in that case.
        If oAdrLizenz Is Nothing Then
            oAdrLizenz = New ALVEDOR.Connector.bnNETLizenz.Lizenzierung
            oAdrLizenz.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            Dim sinlP As New ALVEDOR.Connector.bnNETLizenz.InitLizenzParams
            ' The licence is initialised with the product major and minor version of the executing
            ' assembly file.
            Dim versionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
            sinlP.Hauptversion = versionInfo.ProductMajorPart
            sinlP.Nebenversion = versionInfo.ProductMinorPart
            sinlP.SetupModus = False
            oAdrLizenz.InitialisiereLizenz(sinlP)
            clsBnNETInit.Lizenzierung = oAdrLizenz
            ' Marks ownership so the Closed handler can release this object through DisposeLizenz.
            _lizenzNeuErzeugt = True
        End If

        bAdressLicence = oAdrLizenz.ModulInfo(0).Gültig
        bAdressFIBUServerLizenz = oAdrLizenz.ModulInfo(1).Gültig

        ' Demo oder nicht
        If bAdressLicence Or bAdressFIBUServerLizenz Then
            ' One valid entry is enough: if ModulInfo(0) is invalid but ModulInfo(1) is valid, the
            ' result is False and no demo mode is used.
            IsDemoVersion = False
        Else
            IsDemoVersion = True
        End If
        sLizenzOrt = oAdrLizenz.LiefereLizenznehmer.Ort
        ' These flags come from further module entries of the same licence and are kept as
        ' module-level state, not as part of the return value.
        bFibuFreigeschaltet = oAdrLizenz.ModulInfo(64).Gültig
        bUseErBuch = oAdrLizenz.ModulInfo(2 ^ 20).Gültig
        bUseWorkFlow = oAdrLizenz.ModulInfo(2 ^ 19).Gültig
        bUseWartungswesen = oAdrLizenz.ModulInfo(2 ^ 5).Gültig
    End Function

    ''' <summary>
    ''' Disposes and unregisters the shared licence only when this instance created it; a licence
    ''' provided from outside is left alone.
    ''' </summary>
    Public Sub DisposeLizenz()
        If clsBnNETInit.Lizenzierung IsNot Nothing Then
            Dim oLizenz As ALVEDOR.Connector.bnNETLizenz.Lizenzierung = clsBnNETInit.Lizenzierung
            If _lizenzNeuErzeugt Then
                oLizenz.Dispose()
                clsBnNETInit.Lizenzierung = Nothing
            End If
        End If
    End Sub

    ' Funktion für das Bereitstellen der Adressverwaltungs-Windows
    ' Rückgabe:
    '   -> keine Rückgabe erfolgt
    ' Eingabe:
    '   -> bmodal:       Handelt es sich um eine Modale Anzeige (true/false)

    Public Function AdressVerwaltung(ByVal bModal As Boolean) As Boolean
        ' Each public opening overload clears the pick-mode flag first, so forwarded events fire
        ' again after an earlier pick call.
        bNoÜbernahemEvent = False
        Call InitParams(False, False, "", False)
        Return FormShow(bModal)
    End Function

    ' Funktion für das Bereitstellen der Adressverwaltungs-Windows
    ' Rückgabe:
    '   -> keine Rückgabe erfolgt
    ' Eingabe:
    '   -> bModal:      Handelt es sich um eine Modale Anzeige (true/false)
    '   -> sAdressen:   Anzuzeigende Adressen (z.B.: 1048634)

    Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(False, False, sAdressen, False)
        Return FormShow(bModal)
    End Function

    Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean) As Boolean
        bNoÜbernahemEvent = False
        ' This overload always shows the contact tab, unlike the other Boolean overloads, which
        ' pass False.
        Call InitParams(bÜbernahme, False, sAdressen, True)
        Return FormShow(bModal)
    End Function


    ''' <summary>
    ''' Takes the transfer mode as an enum, so adresseMitAnsprechpartner can also be requested; the
    ''' call resolves to the enum InitParams overload.
    ''' </summary>
    Public Function AdressVerwaltung(ByVal modal As Boolean, ByVal adressen As String, ByVal uebernahme As Uebernahme) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(uebernahme, False, adressen, False)
        Return FormShow(modal)
    End Function

    Public Function AdressVerwaltung(ByVal modal As Boolean, ByVal adressen As String, ByVal uebernahme As Uebernahme, ByVal ansprechpartnerRegisterAnzeigen As Boolean) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(uebernahme, False, adressen, ansprechpartnerRegisterAnzeigen)
        Return FormShow(modal)
    End Function

    Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean, ByVal bTerminAnzeige As Boolean) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(bÜbernahme, bTerminAnzeige, sAdressen, False)
        Return FormShow(bModal)
    End Function

    ' Funktion für das Bereitstellen der Adressverwaltungs-Windows mit übergebener Adress-Number
    ' Rückgabe:
    '   -> keine Rückgabe erfolgt
    ' Eingabe:
    '   -> bModal:      Handelt es sich um eine Modale Anzeige (true/false)
    '   -> bÜbernahme:  Dient das Windows der Übernahme von Adressen (true/false)

    Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(bÜbernahme, False, "", False)
        Return FormShow(bModal)
    End Function

    Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean, ByVal bTerminAnzeige As Boolean) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(bÜbernahme, bTerminAnzeige, "", False)
        Return FormShow(bModal)
    End Function

    ''' <summary>
    ''' sParam reaches FormInit, where the value montageauftragsjournal enables the order transfer
    ''' menu entry; bAufragsAufruf is passed on but not stored in tInitParams.
    ''' </summary>
    Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean, ByVal bAufragsAufruf As Boolean, ByVal sParam As String) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(bÜbernahme, False, False, Nothing, "", bAufragsAufruf, False, sParam)
        Return FormShow(bModal)
    End Function

    ''' <summary>
    ''' Opens the window in new-entry mode with adressObjekt as the starting data, without transfer
    ''' and without a preset address list.
    ''' </summary>
    Public Function adressVerwaltungNeuanlage(ByVal modal As Boolean, ByVal adressObjekt As Adresse) As Boolean
        bNoÜbernahemEvent = False
        Dim bÜbernahme As Boolean = False
        Dim bTerminAnzeige As Boolean = False
        Dim bAufragsAufruf As Boolean = False
        Dim bImport As Boolean = False
        Call Me.InitParams(bÜbernahme, True, bTerminAnzeige, adressObjekt, "", bAufragsAufruf, bImport, "")
        Return Me.FormShow(modal)
    End Function

    ''' <summary>
    ''' Same as the transfer overload, but it sets bImport so the window receives it through
    ''' FormInit.
    ''' </summary>
    Public Function AdressVerwaltungImport(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean) As Boolean
        bNoÜbernahemEvent = False
        Call InitParams(bÜbernahme, False, False, Nothing, sAdressen, False, True, "")
        Return FormShow(bModal)
    End Function


    ''' <summary>
    ''' Every InitParams overload ends in the nine-argument version; this one turns the Boolean into
    ''' adresse or keine and uses no address object.
    ''' </summary>
    Private Sub InitParams(ByVal bÜbernahme As Boolean, ByVal bTerminAnzeige As Boolean, ByVal sAdressen As String, ByVal ansprechpartnerRegisterAnzeigen As Boolean)
        Dim uebernahmeArt As Uebernahme = clsPrivoLia.Uebernahme.keine
        If bÜbernahme Then
            uebernahmeArt = clsPrivoLia.Uebernahme.adresse
        End If
        Call InitParams(uebernahmeArt, False, bTerminAnzeige, Nothing, sAdressen, False, False, ansprechpartnerRegisterAnzeigen, "")
    End Sub

    Private Sub InitParams(ByVal uebernahmeArt As Uebernahme, ByVal terminAnzeige As Boolean, ByVal adressen As String, ByVal ansprechpartnerRegisterAnzeigen As Boolean)
        Call InitParams(uebernahmeArt, False, terminAnzeige, Nothing, adressen, False, False, ansprechpartnerRegisterAnzeigen, "")
    End Sub

    Private Sub InitParams(ByVal bÜbernahme As Boolean, ByVal neuAnlage As Boolean, ByVal bTerminAnzeige As Boolean, ByVal adressObjekt As Adresse, ByVal sAdressen As String, ByVal bAuftragsAufruf As Boolean, ByVal bImport As Boolean, ByVal sParam As String)
        Dim uebernahmeArt As Uebernahme = clsPrivoLia.Uebernahme.keine
        If bÜbernahme Then
            uebernahmeArt = clsPrivoLia.Uebernahme.adresse
        End If
        Call InitParams(uebernahmeArt, neuAnlage, bTerminAnzeige, adressObjekt, sAdressen, bAuftragsAufruf, bImport, False, sParam)
    End Sub


    ''' <summary>
    ''' Only this overload writes tInitParams; auftragsAufruf is accepted here but not copied.
    ''' </summary>
    Private Sub InitParams(ByVal uebernahmeArt As Uebernahme, ByVal neuAnlage As Boolean, ByVal terminAnzeige As Boolean, ByVal adressObjekt As Adresse, ByVal adressen As String, ByVal auftragsAufruf As Boolean, ByVal import As Boolean, ByVal ansprechpartnerRegisterAnzeigen As Boolean, ByVal param As String)
        With tInitParams
            .Uebernahme = uebernahmeArt
            .bTerminAnzeige = terminAnzeige
            .sAdressen = adressen
            .sParam = param
            .bImport = import
            .adressObjekt = adressObjekt
            .neuAnlage = neuAnlage
            .ansprechpartnerRegisterAnzeigen = ansprechpartnerRegisterAnzeigen
        End With
    End Sub

    ''' <summary>
    ''' Modal calls block in ShowDialog until the window closes; modeless calls return at once. The
    ''' result is True in every branch.
    ''' </summary>
    Private Function FormShow(ByVal bModal As Boolean) As Boolean
        If bModal Then
            Call FormInit(bModal, oFrmPrivoLiaModal)
            ' Returns only after the Closed handler has disposed this form and set the field to
            ' Nothing.
            oFrmPrivoLiaModal.ShowDialog()
        Else
            If bFormIsLoaded Then
                With oFrmPrivoLia
                    ' A minimised window is only restored to its last state. FormInit is skipped
                    ' here, so the new options are not applied to it, but the address list below
                    ' is still reloaded.
                    If .WindowState = FormWindowState.Minimized Then
                        .WindowState = .nLastWindowState
                    Else
                        Call FormInit(bModal, oFrmPrivoLia)
                        .Activate()
                    End If
                    If tInitParams.sAdressen <> "" Then
                        ' The requested addresses replace the current list only when
                        ' CheckIfChangesSaved returns True; otherwise the window keeps its current
                        ' content.
                        If .oClsAdress.CheckIfChangesSaved() Then
                            .oClsAdress.AddressesGet(tInitParams.sAdressen)
                        End If
                    End If
                End With
            Else
                ' Set before Show so that a later call takes the reuse branch.
                bFormIsLoaded = True
                Call FormInit(bModal, oFrmPrivoLia)
                oFrmPrivoLia.Show()
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' oForm is ByRef, so a form created here is written back to the caller's WithEvents field,
    ''' which attaches its Handles routines.
    ''' </summary>
    Friend Sub FormInit(ByVal bModal As Boolean, ByRef oForm As frmPrivoLia)
        Dim bMinimize As Boolean
        Dim bInTaskbar As Boolean

        If oForm Is Nothing Then
            oForm = New frmPrivoLia
        End If

        ' Modal windows get no minimise box and no taskbar entry; modeless ones get both.
        If bModal Then
            bMinimize = False
            bInTaskbar = False
        Else
            bMinimize = True
            bInTaskbar = True
        End If

        With oForm
            .MinimizeBox = bMinimize
            .ShowInTaskbar = bInTaskbar
            ' Example: AdressVerwaltung(True, True) maps True to adresse, so the OK button is
            ' visible; with keine it is hidden.
            .btnOk.Visible = tInitParams.Uebernahme <> clsPrivoLia.Uebernahme.keine
            .Uebernehmen = tInitParams.Uebernahme
            .ansprechpartnerRegisterAnzeigen = tInitParams.ansprechpartnerRegisterAnzeigen
            ' The comparison ignores case, so MontageAuftragsJournal also sets the menu entry's
            ' Tag to Show; any other value clears it.
            If (tInitParams.sParam.ToLower = "montageauftragsjournal") Then
                .mnuPopUpAufträge.Items("mnuPopUpAufträgeAuftragÜbernehmen").Tag = "Show"
            Else
                .mnuPopUpAufträgeAuftragÜbernehmen.Tag = ""
            End If
            .sInitAdressen = tInitParams.sAdressen
            .bImport = tInitParams.bImport
            .initAdressObjekt = tInitParams.adressObjekt
            .neuAnlage = tInitParams.neuAnlage
        End With
    End Sub


    ' Funktion für das Bereitstellen der Adressverwaltungs-Windows zur Adress-Übernahme
    ' Rückgabe:
    '   -> sAdressen = Adress-Nummer + Objektzähler (25, 3 = 25.00003)
    ' Eingabe:
    '   -> bModal:      Handelt es sich um eine Modale Anzeige (True/False)
    '   -> bÜbernahme:  Dient das Windows der Übernahme von Adressen (True/False)
    '   -> sAdressen:   Anzuzeigende Adressen (z.B.: 1048634)

    Public Function AdressUebernahme(ByVal sAdressen As String) As Adresse
        ' Pick mode: the selected address arrives through UebernahmeObjekt, and AdrÜbernahme and
        ' AdrClosed are not raised for this dialog.
        bNoÜbernahemEvent = True
        Call InitParams(True, False, sAdressen, False)
        Call FormInit(True, oFrmPrivoLiaModal)
        ' The Closed handler runs before ShowDialog returns. It disposes the dialog and clears
        ' oFrmPrivoLiaModal, so only bRet and oAdrÜbernahme are read afterwards. Cancel or
        ' closing the window gives Nothing.
        Dim bRet As Windows.Forms.DialogResult = oFrmPrivoLiaModal.ShowDialog
        ' Reset only after ShowDialog returns, because the Closed handler checks the flag while
        ' the dialog is closing.
        bNoÜbernahemEvent = False
        If bRet = Windows.Forms.DialogResult.OK Then
            AdressUebernahme = oAdrÜbernahme
        Else
            AdressUebernahme = Nothing
        End If
    End Function

    ''' <summary>
    ''' Works like AdressUebernahme, but the dialog opens in new-entry mode with adressObjekt as the
    ''' starting data.
    ''' </summary>
    Public Function AdressUebernahmeNeuanlage(adressObjekt As Adresse) As Adresse
        bNoÜbernahemEvent = True
        Call InitParams(True, True, False, adressObjekt, "", False, False, "")
        Call FormInit(True, oFrmPrivoLiaModal)
        Dim bRet As Windows.Forms.DialogResult = oFrmPrivoLiaModal.ShowDialog
        bNoÜbernahemEvent = False
        If bRet = Windows.Forms.DialogResult.OK Then
            AdressUebernahmeNeuanlage = oAdrÜbernahme
        Else
            AdressUebernahmeNeuanlage = Nothing
        End If
    End Function

    ' Funktion Anzeige der Konditionen
    ' Rückgabe:
    '   -> keine
    ' Eingabe:
    '   -> keine 

    Public Function ShowKonditionen() As Boolean
        ' Builds its own address service from the shared init data and the DemoVersion flag set by
        ' Init, then opens the payment terms editor.
        Dim oNetAdrSrv As New ALVEDOR.Adressverwaltung.bnNETAdrSrv.clsNETAdrSrv
        Call oNetAdrSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
        Dim oKonditionen As New Konditionen(oNetAdrSrv)
        Dim nKonditionsNr As Integer
        ' -1 serves as the starting value, so KonditionsNrChanged is raised only if the editor
        ' leaves a different number in the variable.
        nKonditionsNr = -1
        Dim oFrmEdit As New frmZahlungsKonditionenEdit
        oFrmEdit.oKonditionen = oKonditionen
        oFrmEdit.ZahlungsKonditionenEdit(nKonditionsNr)
        If nKonditionsNr <> -1 Then
            RaiseEvent KonditionsNrChanged(nKonditionsNr)
        End If
        Return True
    End Function

    Public Function ShowKonditionen(ByVal nKonditionsNr As Integer) As Boolean
        Dim oNetAdrSrv As New ALVEDOR.Adressverwaltung.bnNETAdrSrv.clsNETAdrSrv
        Call oNetAdrSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
        Dim oKonditionen As New Konditionen(oNetAdrSrv)
        Dim nNewKonditionsNr As Integer
        ' Starts from the given number; the event fires only when the editor leaves a different
        ' value, for example 4 becoming 7.
        nNewKonditionsNr = nKonditionsNr
        Dim oFrmEdit As New frmZahlungsKonditionenEdit
        oFrmEdit.oKonditionen = oKonditionen
        oFrmEdit.ZahlungsKonditionenEdit(nNewKonditionsNr)
        If nNewKonditionsNr <> nKonditionsNr Then
            RaiseEvent KonditionsNrChanged(nNewKonditionsNr)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Handles closing for both windows, so it can run for the modeless and the modal form.
    ''' </summary>
    Private Sub oFrmStartUp_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles oFrmPrivoLia.Closed, oFrmPrivoLiaModal.Closed
        ' Runs on every close, so a licence created by Init is released as soon as the first
        ' window closes.
        Call DisposeLizenz()
        ' The sender decides which field is disposed and cleared; only closing the modeless window
        ' resets bFormIsLoaded.
        If DirectCast(sender, frmPrivoLia) Is oFrmPrivoLia Then
            oFrmPrivoLia.Dispose()
            oFrmPrivoLia = Nothing
            bFormIsLoaded = False
        Else
            oFrmPrivoLiaModal.Dispose()
            oFrmPrivoLiaModal = Nothing
        End If
        ' The helper form from Init is released with whichever window closes first.
        If Not (oFrmPrivoLiaDummy Is Nothing) Then
            oFrmPrivoLiaDummy.Dispose()
            oFrmPrivoLiaDummy = Nothing
        End If
        Call clsGarbageCollection.GCCollect()
        ' During a pick call the caller learns of the close from the return value, so AdrClosed is
        ' not raised then.
        If bNoÜbernahemEvent = False Then
            RaiseEvent AdrClosed()
        End If
    End Sub

    ''' <summary>
    ''' Receives the combined address number from either window and forwards it only outside pick
    ''' mode.
    ''' </summary>
    Private Sub oFrmStartUp_Uebernahme(ByVal sAdrNrGes As String) Handles oFrmPrivoLia.Uebernahme, oFrmPrivoLiaModal.Uebernahme
        If bNoÜbernahemEvent = False Then
            RaiseEvent AdrÜbernahme(sAdrNrGes)
        End If
    End Sub

    ''' <summary>
    ''' Handled only for the modal window, and the address is stored only in pick mode; otherwise
    ''' the object is ignored.
    ''' </summary>
    Private Sub oFrmPrivoLiaModal_UebernahmeObjekt(ByVal oAdresse As Adresse) Handles oFrmPrivoLiaModal.UebernahmeObjekt
        If bNoÜbernahemEvent = True Then
            oAdrÜbernahme = oAdresse
        End If
    End Sub

    ''' <summary>
    ''' Forwarded from both windows without regard to pick mode; for example Wartung arrives as 3 in
    ''' AuftragOeffnenInt.
    ''' </summary>
    Private Sub oFrmPrivoLia_AuftragOeffnen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt) Handles oFrmPrivoLia.AuftragOeffnen, oFrmPrivoLiaModal.AuftragOeffnen
        RaiseEvent AuftragOeffnen(sVorgangsNr, nVorgangsArt)
        RaiseEvent AuftragOeffnenInt(sVorgangsNr, nVorgangsArt)
    End Sub

    ''' <summary>
    ''' Closing the window right after raising the events runs the Closed handler, which disposes
    ''' the form and may raise AdrClosed.
    ''' </summary>
    Private Sub oFrmPrivoLia_AuftragUebernehmen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt) Handles oFrmPrivoLia.AuftragUebernehmen
        RaiseEvent AuftragUebernehmen(sVorgangsNr, nVorgangsArt)
        RaiseEvent AuftragUebernehmenInt(sVorgangsNr, nVorgangsArt)
        oFrmPrivoLia.Close()
    End Sub

    Private Sub oFrmPrivoLia_AuftragUebernehmenModal(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt) Handles oFrmPrivoLiaModal.AuftragUebernehmen
        RaiseEvent AuftragUebernehmen(sVorgangsNr, nVorgangsArt)
        RaiseEvent AuftragUebernehmenInt(sVorgangsNr, nVorgangsArt)
        oFrmPrivoLiaModal.Close()
    End Sub

    Private Sub oFrmPrivoLia_NeuerVorgang(ByVal nVorgangsArt As enuVorgangsArt, ByVal oAdresse As Adresse) Handles oFrmPrivoLia.NeuerVorgang, oFrmPrivoLiaModal.NeuerVorgang
        RaiseEvent NeuerVorgang(nVorgangsArt, oAdresse)
        RaiseEvent NeuerVorgangInt(nVorgangsArt, oAdresse)
    End Sub

    ''' <summary>
    ''' Each Close runs the Closed handler, so both fields end up Nothing and the modeless window
    ''' can be reopened afterwards.
    ''' </summary>
    Public Sub SchliesseProgramm()
        If Not (oFrmPrivoLia Is Nothing) Then
            oFrmPrivoLia.Close()
        End If
        If Not (oFrmPrivoLiaModal Is Nothing) Then
            oFrmPrivoLiaModal.Close()
        End If
    End Sub

    ''' <summary>
    ''' Always shows the preferred-date dialog for the given address number as a modal dialog,
    ''' disposes it afterwards and returns True.
    ''' </summary>
    Public Function ShowWunschtermin(ByVal bModal As Boolean, sAdrNrGes As String) As Boolean
        Dim oFrmWunschtermin As New frmWunschtermin(sAdrNrGes)
        oFrmWunschtermin.ShowDialog()
        oFrmWunschtermin.Dispose()
        oFrmWunschtermin = Nothing
        Return True
    End Function


    ''' <summary>
    ''' Raised for both windows through this handler and the next one, without checking the
    ''' pick-mode flag.
    ''' </summary>
    Private Sub oFrmPrivoLia_UebernahmeAnsprechpartner(adresse As Adresse, ansprechpartner As Ansprechpartner) Handles oFrmPrivoLia.UebernahmeAnsprechpartner
        RaiseEvent Übernahme(adresse, ansprechpartner)
    End Sub

    Private Sub oFrmPrivoLiaModal_UebernahmeAnsprechpartner(adresse As Adresse, ansprechpartner As Ansprechpartner) Handles oFrmPrivoLiaModal.UebernahmeAnsprechpartner
        RaiseEvent Übernahme(adresse, ansprechpartner)
    End Sub

#End Region


End Class
