Partial Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Friend WithEvents txtKreditLimit As TextBox
    Friend WithEvents chkMahnSperre As CheckBox
    Friend WithEvents lblHinweis As Label
    Friend WithEvents txtKST As TextBox
    Friend WithEvents lblKST As Label
    Friend WithEvents gbBankVerbindung As GroupBox
    Friend WithEvents lblBank As Label
    Friend WithEvents btnEditBank As Button
    Friend WithEvents cboBank As System.Windows.Forms.ComboBox
    Friend WithEvents btnEditHinweis As Button
    Friend WithEvents stsInfo As StatusStrip
    Friend WithEvents stsInfoLblErfasst As ToolStripStatusLabel
    Friend WithEvents stsInfoLblGeändert As ToolStripStatusLabel
    Friend WithEvents stsInfoLblStatus As ToolStripStatusLabel
    Friend WithEvents gbBenutzerFelder As GroupBox
    Friend WithEvents lblBenutzerFeld1 As Label
    Friend WithEvents lblBenutzerFeld5 As Label
    Friend WithEvents lblBenutzerFeld4 As Label
    Friend WithEvents lblBenutzerFeld3 As Label
    Friend WithEvents lblBenutzerFeld2 As Label
    Friend WithEvents tabZahlungsKonditionen As TabControl
    Friend WithEvents tabZahlungsKonditionenPgZahlungsKonditionen As TabPage
    Friend WithEvents tabZahlungsKonditionenPgNachlässe As TabPage
    Friend WithEvents tabZahlungsKonditionenPgSonderPreise As TabPage
    Friend WithEvents tabZahlungsKonditionenPgSonderFaktoren As TabPage
    Friend WithEvents pnlZahlungsKonditionen As Panel
    Friend WithEvents btnMovePrevious As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnMoveLast As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnMoveFirst As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnDel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnCopy As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnNew As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSave As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnOk As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnClose As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnMoveNext As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSearchSpecial As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnExport As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnPrint As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnTermine As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnArchiv As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnGeschichte As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
End Class
