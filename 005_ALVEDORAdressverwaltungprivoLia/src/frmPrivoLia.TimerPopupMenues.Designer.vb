Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Friend WithEvents imlListZoom As System.Windows.Forms.ImageList
    Friend WithEvents tmrComboBoxes As System.Windows.Forms.Timer
    Friend WithEvents tmrShowGeschichte As System.Windows.Forms.Timer
    Friend WithEvents tmrShowArtikelStatistik As System.Windows.Forms.Timer
    Friend WithEvents tmrTxtAdrNrA As System.Windows.Forms.Timer
    Friend WithEvents mnuPopUpAddress As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpAddressAdrNrGes As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressAnrede As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressVorname As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressName As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressZusatz As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressStrasse As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressOrt As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressDebitKreditNr As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressBenutzerFeld1 As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressBenutzerFeld2 As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressBenutzerFeld3 As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressBenutzerFeld4 As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressBenutzerFeld5 As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressLand As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressPLZ As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressSperrvermerk As ToolStripMenuItem
    Friend WithEvents mnuPopUpZahlKond As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpZahlKondDel As ToolStripMenuItem
    Friend WithEvents mnuPopUpAddressDel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpAddressDelDel As ToolStripMenuItem
    Friend WithEvents mnuPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpNew As ToolStripMenuItem
    Friend WithEvents mnuPopUpSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPopUpDel As ToolStripMenuItem
    Friend WithEvents mnuPopUpVerknüpfungen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpVerknüpfungenNew As ToolStripMenuItem
    Friend WithEvents mnuPopUpVerknüpfungenDel As ToolStripMenuItem
    Friend WithEvents mnuPopUpVerknüpfungenSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPopUPSpezialsuche As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUPSpezialsucheDel As ToolStripMenuItem
    Friend WithEvents mnuPopUPSpezialsucheClear As ToolStripMenuItem
    Friend WithEvents mnuPopUPSpezialsucheMischliste As ToolStripMenuItem
    Friend WithEvents mnuPopUpAktivitaeten As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpAufträge As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUPSpezialsucheSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPopUpAktivitaetenNew As ToolStripMenuItem
    Friend WithEvents mnuPopUpAufträgeAuftragÖffnen As ToolStripMenuItem
    Friend WithEvents mnuPopUpAufträgeSeparator1 As ToolStripSeparator
End Class
