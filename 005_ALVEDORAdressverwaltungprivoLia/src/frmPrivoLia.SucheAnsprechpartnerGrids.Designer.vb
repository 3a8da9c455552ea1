Partial Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Friend WithEvents chkSucheNurAdresskürzel As System.Windows.Forms.CheckBox
    Friend WithEvents bgwFindAdrNrGesAndInTextRech As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnSuche As System.Windows.Forms.Button
    Friend WithEvents btnSuchoptionen As System.Windows.Forms.Button
    Friend WithEvents pnlSuchoptionen As System.Windows.Forms.Panel
    Friend WithEvents ImageListSuche As System.Windows.Forms.ImageList
    Friend WithEvents stsInfoLblLetzterZugriff As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblGesetzteFilter As System.Windows.Forms.Label
    Friend WithEvents txtIBAN As System.Windows.Forms.MaskedTextBox
    Friend WithEvents tabDetailsPgAnsprechpartner As System.Windows.Forms.TabPage
    Friend WithEvents flpAnsprechpartner As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents mnuPopUpKontakte As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopUpKontakteNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopUpKontakteSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPopUpKontakteDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopUpKontakteSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPopUpKontakteEinemAnsprechpartnerZuweisen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lbllAnzahlAufträge As System.Windows.Forms.Label
    Friend WithEvents pnlVerküpfungen1 As System.Windows.Forms.Panel
    Friend WithEvents tvRechnungsAdresseZu As System.Windows.Forms.TreeView
    Friend WithEvents C1fgAdressen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1fgKontakte As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1fgNachlässe As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1fgSonderPreise As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1fgAktivitaeten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1fgRechnungen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1fgWartungen As C1.Win.C1FlexGrid.C1FlexGrid
End Class
