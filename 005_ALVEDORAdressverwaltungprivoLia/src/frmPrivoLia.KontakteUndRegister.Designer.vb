Partial Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Friend WithEvents cboPlz As System.Windows.Forms.ComboBox
    Friend WithEvents lblBindestrich As System.Windows.Forms.Label
    Friend WithEvents C1cboKontakt1 As C1.Win.C1List.C1Combo
    Friend WithEvents txtKontakt1 As System.Windows.Forms.TextBox
    Friend WithEvents btnKontakt1 As System.Windows.Forms.Button
    Friend WithEvents txtKontakt3 As System.Windows.Forms.TextBox
    Friend WithEvents btnKontakt3 As System.Windows.Forms.Button
    Friend WithEvents C1cboKontakt3 As C1.Win.C1List.C1Combo
    Friend WithEvents txtKontakt2 As System.Windows.Forms.TextBox
    Friend WithEvents btnKontakt2 As System.Windows.Forms.Button
    Friend WithEvents C1cboKontakt2 As C1.Win.C1List.C1Combo
    Friend WithEvents tabDetails As System.Windows.Forms.TabControl
    Friend WithEvents tabDetailsPgInfos As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgZusatzInfos As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgZahlungsVereinbarungen As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgVerknüpfungen As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgAktivitaeten As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgRechnungsJournal As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgWartung As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgAuftragsJournal As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailsPgAngebotsJournal As System.Windows.Forms.TabPage
    Friend WithEvents tlpInfos As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlInfosRight As System.Windows.Forms.Panel
    Friend WithEvents pnlInfosLeft As System.Windows.Forms.Panel
    Friend WithEvents txtUstId As System.Windows.Forms.TextBox
    Friend WithEvents lblUstId As System.Windows.Forms.Label
    Friend WithEvents txtEigeneKdNr As System.Windows.Forms.TextBox
    Friend WithEvents lblEigeneKdNr As System.Windows.Forms.Label
    Friend WithEvents txtDebitKreditNr As System.Windows.Forms.TextBox
    Friend WithEvents lblDebitKreditNr As System.Windows.Forms.Label
    Friend WithEvents btnEditBriefAnrede As System.Windows.Forms.Button
    Friend WithEvents cboBriefAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents lblBriefAnrede As System.Windows.Forms.Label
    Friend WithEvents lblKreditLimit As System.Windows.Forms.Label
    Friend WithEvents cboAbteilung As ALVEDOR.Common.Controls.bnNETControls.bnNETcboAbteilung
    Friend WithEvents lblAbteilung As System.Windows.Forms.Label
    Friend WithEvents cboSelekt2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelekt2 As System.Windows.Forms.Label
    Friend WithEvents cboSelekt1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelekt1 As System.Windows.Forms.Label
End Class
