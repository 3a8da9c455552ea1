' Holds the shared state of the address editor behind frmPrivoLia: the address and lookup-list
' service objects, the current selection indexes and ids, change flags and button texts. The
' constructor binds the form and creates and initialises the address service and the database
' connection from the clsBnNETInit values. It then sizes two arrays and calls GrunddatenLesen. The
' AddressChanged property keeps the save button's bnLogikVorhanden flag in step with the address
' change flag.
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis
Imports BnTelPrevent
Imports BnArtOrg
Imports sevSoft


Partial Class clsAdress
    Implements IDisposable

#Region "Declarations"

    ''' <summary>
    ''' Any code in the assembly can subscribe, since the event is Friend. The argument list of any
    ''' RaiseEvent is fixed by UebernahmeAnsprechpartnerEventHandler.
    ''' </summary>
    Friend Event UebernahmeAnsprechpartner As UebernahmeAnsprechpartnerEventHandler

    '----declaration of global vars---
    Friend nUserRights As Integer
    Friend nDebitorenKreditorenRechte As clsBnNETUserRights.EnuUserRights
    Private oFrmPrivoLia As frmPrivoLia
    Friend oMenuCursor As Cursor
    ''LIST OF INSTANCES FROM DAB4NET MODULS
    ''--declaration of instance for adresses--
    Friend nActiveAddressIndex As Integer
    ' Variable um den bearbeiteten Adress-Index zwischenzuspeichern
    Friend nActiveAddressIndexBackUp As Integer
    Friend sAdressEinschränkung As String
    Friend oAdrSrv As bnNETAdrSrv.clsNETAdrSrv
    Friend oFilePath As bnNETDBConnect.DBConnect
    'ResouceString
    Friend oRessources As bnNETBasis.clsBnNETRessources
    Friend oBnArtOrg As BnArtOrg.clsDATAC
    Friend bNew As Boolean
    Friend bSpecialSearch As Boolean
    Friend bSearchTextRech As Boolean
    Friend bSearchAdrNrGes As Boolean
    Friend bMischListe As Boolean
    Friend oAnreden As bnNETAdrSrv.Anreden
    Friend oBriefAnreden As bnNETAdrSrv.BriefAnreden
    Friend oOrte As bnNETAdrSrv.Orte
    Friend oPLZs As bnNETAdrSrv.Orte
    Friend oSelekt1 As bnNETAdrSrv.Selekts
    Friend oSelekt2 As bnNETAdrSrv.Selekts
    Friend oBanken As bnNETAdrSrv.Banken
    Friend oRabatt As bnNETAdrSrv.Rabatte
    Friend oSonderPreis As bnNETAdrSrv.SonderPreise
    Friend oSonderFaktoren As bnNETAdrSrv.SonderFaktoren
    Friend oKonditionen As bnNETAdrSrv.Konditionen
    Friend oAdressVerteiler As bnNETAdrSrv.AdressVerteilern
    Friend oVerteiler As bnNETAdrSrv.Verteilern
    Friend nAnredeIndex As Integer
    Friend nAnredeId As Integer
    Friend nBriefAnredeIndex As Integer
    Friend nBriefAnredeId As Integer
    Friend nOrtIndex As Integer
    Friend nOrtId As Integer
    Friend nSelekt1Index As Integer
    Friend nSelekt1Id As Integer
    Friend nSelekt2Index As Integer
    Friend nSelekt2Id As Integer
    Friend nBankIndex As Integer
    Friend nBankId As Integer
    Private _AddressChanged As Boolean
    Friend bGenerellerNachlassChanged As Boolean
    Friend bNachlässeChanged As Boolean
    Friend bSonderPreiseChanged As Boolean
    Friend bZahlungsKonditionChanged As Boolean
    Friend bSonderFaktorChanged As Boolean
    ''' <summary>
    ''' This array has eight slots, indexes 0 to 7, because a VB array bound gives the highest
    ''' index, not the count.
    ''' </summary>
    Private oTabPages(7) As TabPage
    Friend bSammelSMS As Boolean
    Friend bALVEDORMail As Boolean
    Friend bELO As Boolean
    Friend bNeuesRechnungsJournal As Boolean
    Friend DebitorenKreditorenSperreErweitert As Boolean
    Friend tStandardKontakte() As T_StandardKontakte
    Friend nStandardKontakteCount As Integer
    Friend nHauptKontakt1 As Integer
    Friend nHauptKontakt2 As Integer
    Friend nHauptKontakt3 As Integer
    Friend sLänderKennung As String
    Friend bLänderKennung As Boolean
    Friend bWartungsRegister As Boolean
    Friend Infoboard As Boolean
    Friend bDoublettenCheck As Boolean ' Neue Funktionalität Telefon-Sperrliste
    Friend nDefaultAdrArt As Integer
    Friend nDefaultAbteilungsNr As Integer
    Friend tAdrArtFarben() As T_AdrArtFarben
    Friend sKatBereichDefault As String
    'Text Konstanten
    Friend Const TEXT_SAVE As String = "S&peichern"
    Friend Const TEXT_CREATE As String = "&Anlegen"
    Friend Const TEXT_DEL As String = "&Löschen"
    Friend Const TEXT_DISCARD As String = "&Verwerfen"
    Friend Const TEXT_ZAHLUNGSVEREINBARUNGEN As String = "Zahl.Vereinb."
    Friend Const TEXT_RECHNUNGEN As String = "Rechnungen"
    Friend Const TEXT_ANGEBOTE As String = "Angebote"
    Friend Const TEXT_WARTUNG As String = "Wartung"
    Friend Const TEXT_AUFTRAEGE As String = "Projekt/Regie/WA"
    Friend Const TEXT_AKTIVITAETEN As String = "Aktivitäten"
    Private dbAddress As bnNETDbConn.clsConnDB

    Private nDruckVonSeite As Integer
    Private nDruckBisSeite As Integer
    Private nSeitenZahl As Integer
    Private nCountDelete As Integer
    Friend tAnschrift() As T_Anschrift
    Private bAdresseHinzufügen As Boolean

    Private _dta As DTA
    Friend nVIS As Integer

    Private sVerknüpfungAdrs() As String
    Private nVerknüpfungAdrsCount As Integer

    Private oHistory As BnHistShow.clsHistShow
    Private bOkVisible As Boolean

    ' Ansprechpartner
    Friend oAnsprechpartner As bnNETAdrSrv.Ansprechpartnern
    Private _AnsprechPartnerChanged As Boolean

#End Region

#Region "Constructor"

    Friend Sub New(ByVal oFrm As frmPrivoLia)
        ' The form is stored first so that the AddressChanged setter, which writes to this form's
        ' save button, works from here on.
        oFrmPrivoLia = oFrm
        oAdrSrv = New bnNETAdrSrv.clsNETAdrSrv
        ' The address service gets the application path, login info and own base data from
        ' clsBnNETInit plus the DemoVersion flag. The DBConnect below gets the same three values
        ' without that flag.
        oAdrSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
        oFilePath = New bnNETDBConnect.DBConnect
        oFilePath.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
        oRessources = New bnNETBasis.clsBnNETRessources
        oBnArtOrg = New BnArtOrg.clsDATAC
        ' ReDim with bound 3 gives four elements (0 to 3), and tAnschrift gets two elements (0 and
        ' 1).
        ReDim tAdrArtFarben(3)
        ReDim tAnschrift(1)
        ' This is called last, after every service object above has been created and initialised.
        GrunddatenLesen()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Because oAdressen is declared WithEvents, this class can handle the collection's events
    ''' through Handles clauses. Assigning a new instance moves those handlers to it automatically.
    ''' </summary>
    Friend WithEvents oAdressen As bnNETAdrSrv.Adressen
    Friend Property AddressChanged() As Boolean
        Get
            Return _AddressChanged
        End Get
        Set(ByVal value As Boolean)
            ' The field is written before the button is touched. If the form reference is missing,
            ' the stored value has already changed when the exception is raised.
            _AddressChanged = value
            ' oFrmPrivoLia must be assigned before this property is set, or the setter
            ' throws a NullReferenceException.
            oFrmPrivoLia.btnSave.bnLogikVorhanden = value
        End Set
    End Property


#End Region

End Class
