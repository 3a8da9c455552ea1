Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.WorkFlow

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm 'Hierüber kann einer der frmBnNETBasics verwendet werden.

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents C1fgAuftraege As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1fgAngebote As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtRechnungsMail As System.Windows.Forms.TextBox
    Friend WithEvents lblRechnungsMail As System.Windows.Forms.Label
    Friend WithEvents tabInfoboard As System.Windows.Forms.TabPage
    Friend WithEvents AdressInfoBoard1 As ALVEDOR.Adressverwaltung.privoLiaInfoBoard.Ui.AdressInfoBoard
    Friend WithEvents mnuPopUpAdresskürzel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpAdresskürzelCopy As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Because of WithEvents, assigning another clsAdress moves every Handles-clause handler from
    ''' the old instance to the new one. Assigning Nothing stops all of its events from reaching
    ''' this form.
    ''' </summary>
    Friend WithEvents oClsAdress As clsAdress

    Friend oÜbernahmeAdresse As Adresse 'Für eine Übernahme in ein ADO-Grid
    ''' <summary>
    ''' String fields such as this one and m_sSearchExpression start as Nothing. VB's = operator and
    ''' Len treat Nothing as an empty string, but member calls like .Length or .Trim on it throw
    ''' NullReferenceException.
    ''' </summary>
    Friend sInitAdressen As String
    Friend initAdressObjekt As Adresse
    Friend neuAnlage As Boolean

    Friend Uebernehmen As clsPrivoLia.Uebernahme

    Friend ansprechpartnerRegisterAnzeigen As Boolean


#Region "Declarations"
    'Für die Übername von Kontakt-, Adress- oder Wartungsverbindungen eRecht 
    Shadows Event Uebernahme As UebernahmeEventHandler
    ''' <summary>
    ''' Shadows hides a base-class event of the same name rather than overriding it, as it does for
    ''' Uebernahme above. A handler attached through a variable typed as the base form subscribes to
    ''' the base event and never receives RaiseEvent from this class. Subscribe through a
    ''' frmPrivoLia reference.
    ''' </summary>
    Shadows Event UebernahmeObjekt As UebernahmeObjektEventHandler
    Shadows Event UebernahmeAnsprechpartner As UebernahmeAnsprechpartnerEventHandler

    Private _ansprechpartner As Ansprechpartner 'Objekt der dazugehörigen Form kann dann verwendet werden.

    ''' <summary>
    ''' The Shadows rule above applies here as well. Only subscribers holding this form by its own
    ''' type receive these events.
    ''' </summary>
    Shadows Event AuftragOeffnen As AuftragOeffnenEventHandler
    Shadows Event AuftragUebernehmen As AuftragUebernehmenEventHandler
    Shadows Event NeuerVorgang As NeuerVorgangEventHandler

    Private oComboBox As ComboBox

    Private bListZoomed As Boolean


    Private oHitTestAddresses As C1.Win.C1FlexGrid.HitTestInfo

    Private oHitTestKontakte As C1.Win.C1FlexGrid.HitTestInfo
    'Kein Obejkt, da ich sonst mit der ID nicht arbeiten kann!!!

    ''' <summary>
    ''' This is 0 until assigned, and 0 is also a real grid row index, so the default alone cannot
    ''' mean that no row is chosen.
    ''' </summary>
    Private nGueltigBisRowIndex As Int32

    '------------------------------------------------------------------------------------------------------------------------
    Private oTreeNode As TreeNode
    Private oTreeNodeRechnungsAdresseZu As TreeNode

    ''' <summary>
    ''' TreeNode.Index is 0 for a first child node, so the starting value 0 here cannot be told
    ''' apart from that node.
    ''' </summary>
    Private nOldNodeIndex As Int32
    '------------------------------------------------------------------------------------------------------------------------

    Private oHitTestAktivitaeten As C1.Win.C1FlexGrid.HitTestInfo
    Private oWorkFlowSrv As ALVEDOR.WorkFlow.bnNETWFlowSrv.clsWorkFlowSrv

    Private oJournal As JOURNALVERWALTUNG.clsJournale
    Private oAngebotsJournal As ALVEDOR.Journale.bnNETAngebotsJournal.clsNetAngebotsJournal

    Private oHitTestRechnungen As C1.Win.C1FlexGrid.HitTestInfo

    Private bSpecialSearchOk As Boolean

    Private bSearchTextRechOk As Boolean

    Private bAdressGetOk As Boolean

#End Region

#Region "bnNETDotNet_Modules_Imports for ini-Datei"
    ''' <summary>
    ''' The alias binds the ANSI export, so section, key, default, file path and returned text all
    ''' pass through the system ANSI code page, and characters outside it arrive replaced. nSize
    ''' must not exceed the StringBuilder's capacity: pair New StringBuilder(256) with nSize 256.
    ''' The return value counts the copied characters without the terminating null, so a result of
    ''' nSize - 1 (255 here) means the value was cut short. When the section or key is absent,
    ''' lpDefault is copied instead.
    ''' </summary>
    Friend Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, _
            ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

#End Region


End Class  'Ende Class
