Imports Microsoft.VisualBasic.Compatibility
Imports sev = ALVEDOR.Basics.bnNETBaseClass.sev.DTA
Imports bnNETControls.bnNETWebSearch.wsCombo
Imports bnNETControls.bnNETDTASearch.dtaCombo
Imports bnNETControls.bnNETAdrSearch.asCombo
Imports bnNETControls.bnNETBenSearch.benCombo
Imports bnNETWord.clsbnNETWord
Imports ALVEDOR.Basics.Controls.bnNETForm
Imports Microsoft.Win32
Imports System.Data.SqlClient

Partial Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Friend WithEvents mnuPopUpAufträgeRegieAuftragNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopUpAufträgeProjektNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblZahlungsKonditionenNoRights As System.Windows.Forms.Label
    Friend WithEvents mnuPopUpAktivitaetenSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuToolsTomTom As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuToolsSeparator1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuToolsImportKlickTelFromClipboard As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents txtAdrNrA As System.Windows.Forms.TextBox
        Friend WithEvents tmrSelectAll As System.Windows.Forms.Timer
        Friend WithEvents mnuToolsImportFromFile As ToolStripMenuItem
        Friend WithEvents mnuToolsImportFromVCard As ToolStripMenuItem
        Friend WithEvents mnuToolsMap As ToolStripMenuItem
        Friend WithEvents chkZahlKondMahnSperre As CheckBox
        Friend WithEvents tabZahlungsBed As TabControl
        Friend WithEvents tabZahlungsBedRechnung As TabPage
        Friend WithEvents txtZahlungsBedRechnung As TextBox
        Friend WithEvents tabZahlungsBedAngebot As TabPage
        Friend WithEvents txtZahlungsBedAngebot As TextBox
        Friend WithEvents btnAusgenommeneKostenarten As Button
        Friend WithEvents txtAusgenommeneKostenarten As TextBox
        Friend WithEvents lblAusgenommeneKostenarten As Label
        Friend WithEvents mnuPopUpWartung As ContextMenuStrip
        Friend WithEvents mnuPopUpWartungNeu As ToolStripMenuItem
        Friend WithEvents btnTextBausteineEdit As Button
        Friend WithEvents lblSeparator As Label
        Friend WithEvents rtfHinweis As RichTextBox
        Friend WithEvents mnuPopUpAddressCopy As ContextMenuStrip
        Friend WithEvents mnuPopUpAddressCopyComplete As ToolStripMenuItem
        Friend WithEvents mnuPopUpAddressCopyContacts As ToolStripMenuItem
        Friend WithEvents mnuPopUpAufträgeAuftragÜbernehmen As ToolStripMenuItem
    Friend WithEvents bgwSearchTextRech As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwSpecialSearch As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwAdressGet As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlAlvedorInfo As System.Windows.Forms.Panel
    Friend WithEvents lblAlvedorInfoSoftwarePflege As System.Windows.Forms.Label
    Friend WithEvents lblAlvedorInfoSupportsOffen As System.Windows.Forms.Label
    Friend WithEvents lblAlvedorInfoVpSupport As System.Windows.Forms.Label
    Friend WithEvents lblAlvedorInfoSupportsHeute As System.Windows.Forms.Label
    Friend WithEvents lblBIC As System.Windows.Forms.Label
    Friend WithEvents lblIBAN As System.Windows.Forms.Label
    Friend WithEvents txtBIC As System.Windows.Forms.TextBox
    Friend WithEvents mnuPopUpVerknüpfungenBemerkung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkMwStPflicht As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSuche As System.Windows.Forms.Panel
    Friend WithEvents txtSuche As System.Windows.Forms.TextBox

End Class
