Partial Class frmZahlungsKonditionenEdit
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZahlungsKonditionenEdit))
        Me.txtKonditionsNr = New System.Windows.Forms.TextBox()
        Me.lblZahlungsBed = New System.Windows.Forms.Label()
        Me.txtSkontoPercent = New System.Windows.Forms.TextBox()
        Me.txtNettoTage = New System.Windows.Forms.TextBox()
        Me.txtSkontoTage = New System.Windows.Forms.TextBox()
        Me.lblSkontoPercent = New System.Windows.Forms.Label()
        Me.lblSkontoArt = New System.Windows.Forms.Label()
        Me.lblSkontoTage = New System.Windows.Forms.Label()
        Me.lblNettoTage = New System.Windows.Forms.Label()
        Me.lblKonditionsNr = New System.Windows.Forms.Label()
        Me.C1fgZahlungsKonditionen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnSave = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnCancel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.cboSkontoArt = New System.Windows.Forms.ComboBox()
        Me.btnOK = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnDel = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.lblNichtSkontoKA = New System.Windows.Forms.Label()
        Me.txtNichtSkontoKA = New System.Windows.Forms.TextBox()
        Me.btnNichtSkontoKaEdit = New System.Windows.Forms.Button()
        Me.lblKurzBezeichnung = New System.Windows.Forms.Label()
        Me.txtKurzBezeichnung = New System.Windows.Forms.TextBox()
        Me.pnlVariablenInfo = New System.Windows.Forms.Panel()
        Me.lblRestforderung = New System.Windows.Forms.Label()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        Me.lblSkontierfBetrag = New System.Windows.Forms.Label()
        Me.lblBruttoAbzglSkonto = New System.Windows.Forms.Label()
        Me.lblRestBetragAbzglSkonto = New System.Windows.Forms.Label()
        Me.lblRestBetrag = New System.Windows.Forms.Label()
        Me.lblGesamtBetrag = New System.Windows.Forms.Label()
        Me.lblSkontoProzent = New System.Windows.Forms.Label()
        Me.lblSkontoBetrag = New System.Windows.Forms.Label()
        Me.lblDatumNettotage = New System.Windows.Forms.Label()
        Me.lblDatumSkontotage = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.chkMahnSperre = New System.Windows.Forms.CheckBox()
        Me.tabZahlungsBed = New System.Windows.Forms.TabControl()
        Me.tabZahlungsBedRechnung = New System.Windows.Forms.TabPage()
        Me.txtZahlungsBedRechnung = New System.Windows.Forms.TextBox()
        Me.tabZahlungsBedAngebot = New System.Windows.Forms.TabPage()
        Me.txtZahlungsBedAngebot = New System.Windows.Forms.TextBox()
        Me.lblSkontoBetragMaterial = New System.Windows.Forms.Label()
        CType(Me.C1fgZahlungsKonditionen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVariablenInfo.SuspendLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabZahlungsBed.SuspendLayout()
        Me.tabZahlungsBedRechnung.SuspendLayout()
        Me.tabZahlungsBedAngebot.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 682)
        Me.lblStatus.Size = New System.Drawing.Size(849, 22)
        '
        'txtKonditionsNr
        '
        Me.txtKonditionsNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKonditionsNr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtKonditionsNr.Location = New System.Drawing.Point(545, 19)
        Me.txtKonditionsNr.Name = "txtKonditionsNr"
        Me.txtKonditionsNr.ReadOnly = True
        Me.txtKonditionsNr.Size = New System.Drawing.Size(32, 13)
        Me.txtKonditionsNr.TabIndex = 1
        '
        'lblZahlungsBed
        '
        Me.lblZahlungsBed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblZahlungsBed.Location = New System.Drawing.Point(450, 152)
        Me.lblZahlungsBed.Name = "lblZahlungsBed"
        Me.lblZahlungsBed.Size = New System.Drawing.Size(100, 21)
        Me.lblZahlungsBed.TabIndex = 21
        Me.lblZahlungsBed.Text = "Zahlungsbed.:"
        '
        'txtSkontoPercent
        '
        Me.txtSkontoPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSkontoPercent.Location = New System.Drawing.Point(673, 14)
        Me.txtSkontoPercent.Name = "txtSkontoPercent"
        Me.txtSkontoPercent.Size = New System.Drawing.Size(40, 20)
        Me.txtSkontoPercent.TabIndex = 2
        Me.txtSkontoPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNettoTage
        '
        Me.txtNettoTage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNettoTage.Location = New System.Drawing.Point(673, 72)
        Me.txtNettoTage.Name = "txtNettoTage"
        Me.txtNettoTage.Size = New System.Drawing.Size(40, 20)
        Me.txtNettoTage.TabIndex = 5
        Me.txtNettoTage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSkontoTage
        '
        Me.txtSkontoTage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSkontoTage.Location = New System.Drawing.Point(545, 72)
        Me.txtSkontoTage.Name = "txtSkontoTage"
        Me.txtSkontoTage.Size = New System.Drawing.Size(40, 20)
        Me.txtSkontoTage.TabIndex = 4
        '
        'lblSkontoPercent
        '
        Me.lblSkontoPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkontoPercent.Location = New System.Drawing.Point(594, 12)
        Me.lblSkontoPercent.Name = "lblSkontoPercent"
        Me.lblSkontoPercent.Size = New System.Drawing.Size(72, 23)
        Me.lblSkontoPercent.TabIndex = 16
        Me.lblSkontoPercent.Text = "Skonto (%)"
        Me.lblSkontoPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSkontoArt
        '
        Me.lblSkontoArt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkontoArt.Location = New System.Drawing.Point(449, 42)
        Me.lblSkontoArt.Name = "lblSkontoArt"
        Me.lblSkontoArt.Size = New System.Drawing.Size(89, 23)
        Me.lblSkontoArt.TabIndex = 15
        Me.lblSkontoArt.Text = "Skonto-Art"
        Me.lblSkontoArt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSkontoTage
        '
        Me.lblSkontoTage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkontoTage.Location = New System.Drawing.Point(449, 72)
        Me.lblSkontoTage.Name = "lblSkontoTage"
        Me.lblSkontoTage.Size = New System.Drawing.Size(89, 23)
        Me.lblSkontoTage.TabIndex = 14
        Me.lblSkontoTage.Text = "Skonto-Tage"
        Me.lblSkontoTage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNettoTage
        '
        Me.lblNettoTage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNettoTage.Location = New System.Drawing.Point(594, 72)
        Me.lblNettoTage.Name = "lblNettoTage"
        Me.lblNettoTage.Size = New System.Drawing.Size(72, 23)
        Me.lblNettoTage.TabIndex = 13
        Me.lblNettoTage.Text = "Netto-Tage"
        Me.lblNettoTage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKonditionsNr
        '
        Me.lblKonditionsNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKonditionsNr.Location = New System.Drawing.Point(442, 14)
        Me.lblKonditionsNr.Name = "lblKonditionsNr"
        Me.lblKonditionsNr.Size = New System.Drawing.Size(96, 23)
        Me.lblKonditionsNr.TabIndex = 12
        Me.lblKonditionsNr.Text = "Konditions-Nr.:"
        Me.lblKonditionsNr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'C1fgZahlungsKonditionen
        '
        Me.C1fgZahlungsKonditionen.AllowEditing = False
        Me.C1fgZahlungsKonditionen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgZahlungsKonditionen.ColumnInfo = resources.GetString("C1fgZahlungsKonditionen.ColumnInfo")
        Me.C1fgZahlungsKonditionen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgZahlungsKonditionen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.C1fgZahlungsKonditionen.Location = New System.Drawing.Point(12, 12)
        Me.C1fgZahlungsKonditionen.Name = "C1fgZahlungsKonditionen"
        Me.C1fgZahlungsKonditionen.Rows.DefaultSize = 18
        Me.C1fgZahlungsKonditionen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgZahlungsKonditionen.ShowCellLabels = True
        Me.C1fgZahlungsKonditionen.Size = New System.Drawing.Size(428, 526)
        Me.C1fgZahlungsKonditionen.StyleInfo = resources.GetString("C1fgZahlungsKonditionen.StyleInfo")
        Me.C1fgZahlungsKonditionen.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.bnAnzahl = Nothing
        Me.btnSave.bnImage = CType(resources.GetObject("btnSave.bnImage"), System.Drawing.Bitmap)
        Me.btnSave.bnImageDisabled = CType(resources.GetObject("btnSave.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSave.bnImageDown = CType(resources.GetObject("btnSave.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSave.bnInfoObject = Me.lblStatus
        Me.btnSave.bnInfoText = "Änderungen an den Zahlungskonditionen speichern"
        Me.btnSave.bnLizenzVorhanden = True
        Me.btnSave.bnLogikVorhanden = True
        Me.btnSave.bnParentButton = Me.btnCancel
        Me.btnSave.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.links
        Me.btnSave.bnRechtVorhanden = True
        Me.btnSave.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Drucken_Standard
        Me.btnSave.CausesValidation = False
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.Enabled = False
        Me.btnSave.IsDefault = False
        Me.btnSave.Location = New System.Drawing.Point(731, 457)
        Me.btnSave.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 29)
        Me.btnSave.TabIndex = 10
        Me.btnSave.Text = "&Speichern"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.bnAnzahl = Nothing
        Me.btnCancel.bnImage = CType(resources.GetObject("btnCancel.bnImage"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDisabled = CType(resources.GetObject("btnCancel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnCancel.bnImageDown = CType(resources.GetObject("btnCancel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnCancel.bnInfoObject = Me.lblStatus
        Me.btnCancel.bnInfoText = "Konditionstabelle schließen"
        Me.btnCancel.bnLizenzVorhanden = True
        Me.btnCancel.bnLogikVorhanden = True
        Me.btnCancel.bnParentButton = Nothing
        Me.btnCancel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.rechts
        Me.btnCancel.bnRechtVorhanden = True
        Me.btnCancel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Beenden_Standard
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.IsDefault = False
        Me.btnCancel.Location = New System.Drawing.Point(730, 488)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Abbrechen"
        '
        'cboSkontoArt
        '
        Me.cboSkontoArt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSkontoArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSkontoArt.Items.AddRange(New Object() {"zahlbar in 'n' Tagen", "zahlbar am 'n'. des Monats", "zahlbar in 'n' Werktagen"})
        Me.cboSkontoArt.Location = New System.Drawing.Point(545, 42)
        Me.cboSkontoArt.Name = "cboSkontoArt"
        Me.cboSkontoArt.Size = New System.Drawing.Size(168, 21)
        Me.cboSkontoArt.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.bnAnzahl = Nothing
        Me.btnOK.bnImage = CType(resources.GetObject("btnOK.bnImage"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDisabled = CType(resources.GetObject("btnOK.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOK.bnImageDown = CType(resources.GetObject("btnOK.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOK.bnInfoObject = Me.lblStatus
        Me.btnOK.bnInfoText = "Ausgewählte Zahlungskondition übernehmen"
        Me.btnOK.bnLizenzVorhanden = True
        Me.btnOK.bnLogikVorhanden = True
        Me.btnOK.bnParentButton = Me.btnDel
        Me.btnOK.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.links
        Me.btnOK.bnRechtVorhanden = True
        Me.btnOK.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Entwurf_Standard
        Me.btnOK.CausesValidation = False
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.IsDefault = False
        Me.btnOK.Location = New System.Drawing.Point(730, 360)
        Me.btnOK.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(113, 29)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "&Übernehmen"
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDel.BackColor = System.Drawing.SystemColors.Control
        Me.btnDel.bnAnzahl = Nothing
        Me.btnDel.bnImage = CType(resources.GetObject("btnDel.bnImage"), System.Drawing.Bitmap)
        Me.btnDel.bnImageDisabled = CType(resources.GetObject("btnDel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnDel.bnImageDown = CType(resources.GetObject("btnDel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnDel.bnInfoObject = Me.lblStatus
        Me.btnDel.bnInfoText = "Daten der ausgewählten Zahlungskondition löschen"
        Me.btnDel.bnLizenzVorhanden = True
        Me.btnDel.bnLogikVorhanden = True
        Me.btnDel.bnParentButton = Me.btnSave
        Me.btnDel.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unten
        Me.btnDel.bnRechtVorhanden = True
        Me.btnDel.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Loeschen_Standard
        Me.btnDel.CausesValidation = False
        Me.btnDel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnDel.IsDefault = False
        Me.btnDel.Location = New System.Drawing.Point(730, 424)
        Me.btnDel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(113, 29)
        Me.btnDel.TabIndex = 14
        Me.btnDel.Text = "&Löschen"
        '
        'lblNichtSkontoKA
        '
        Me.lblNichtSkontoKA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNichtSkontoKA.Location = New System.Drawing.Point(443, 503)
        Me.lblNichtSkontoKA.Name = "lblNichtSkontoKA"
        Me.lblNichtSkontoKA.Size = New System.Drawing.Size(264, 26)
        Me.lblNichtSkontoKA.TabIndex = 31
        Me.lblNichtSkontoKA.Text = "Nicht skontofähige Kostenarten:"
        '
        'txtNichtSkontoKA
        '
        Me.txtNichtSkontoKA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNichtSkontoKA.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNichtSkontoKA.Location = New System.Drawing.Point(446, 523)
        Me.txtNichtSkontoKA.Name = "txtNichtSkontoKA"
        Me.txtNichtSkontoKA.ReadOnly = True
        Me.txtNichtSkontoKA.Size = New System.Drawing.Size(240, 13)
        Me.txtNichtSkontoKA.TabIndex = 8
        '
        'btnNichtSkontoKaEdit
        '
        Me.btnNichtSkontoKaEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNichtSkontoKaEdit.Location = New System.Drawing.Point(686, 518)
        Me.btnNichtSkontoKaEdit.Name = "btnNichtSkontoKaEdit"
        Me.btnNichtSkontoKaEdit.Size = New System.Drawing.Size(24, 23)
        Me.btnNichtSkontoKaEdit.TabIndex = 9
        Me.btnNichtSkontoKaEdit.Text = "..."
        '
        'lblKurzBezeichnung
        '
        Me.lblKurzBezeichnung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKurzBezeichnung.Location = New System.Drawing.Point(448, 101)
        Me.lblKurzBezeichnung.Name = "lblKurzBezeichnung"
        Me.lblKurzBezeichnung.Size = New System.Drawing.Size(90, 21)
        Me.lblKurzBezeichnung.TabIndex = 34
        Me.lblKurzBezeichnung.Text = "Kurzbez."
        Me.lblKurzBezeichnung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtKurzBezeichnung
        '
        Me.txtKurzBezeichnung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKurzBezeichnung.Location = New System.Drawing.Point(545, 100)
        Me.txtKurzBezeichnung.MaxLength = 50
        Me.txtKurzBezeichnung.Name = "txtKurzBezeichnung"
        Me.txtKurzBezeichnung.Size = New System.Drawing.Size(168, 20)
        Me.txtKurzBezeichnung.TabIndex = 6
        '
        'pnlVariablenInfo
        '
        Me.pnlVariablenInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlVariablenInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pnlVariablenInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlVariablenInfo.Controls.Add(Me.lblSkontoBetragMaterial)
        Me.pnlVariablenInfo.Controls.Add(Me.lblRestforderung)
        Me.pnlVariablenInfo.Controls.Add(Me.picInfo)
        Me.pnlVariablenInfo.Controls.Add(Me.lblSkontierfBetrag)
        Me.pnlVariablenInfo.Controls.Add(Me.lblBruttoAbzglSkonto)
        Me.pnlVariablenInfo.Controls.Add(Me.lblRestBetragAbzglSkonto)
        Me.pnlVariablenInfo.Controls.Add(Me.lblRestBetrag)
        Me.pnlVariablenInfo.Controls.Add(Me.lblGesamtBetrag)
        Me.pnlVariablenInfo.Controls.Add(Me.lblSkontoProzent)
        Me.pnlVariablenInfo.Controls.Add(Me.lblSkontoBetrag)
        Me.pnlVariablenInfo.Controls.Add(Me.lblDatumNettotage)
        Me.pnlVariablenInfo.Controls.Add(Me.lblDatumSkontotage)
        Me.pnlVariablenInfo.Controls.Add(Me.lblInfo)
        Me.pnlVariablenInfo.Location = New System.Drawing.Point(223, 190)
        Me.pnlVariablenInfo.Name = "pnlVariablenInfo"
        Me.pnlVariablenInfo.Size = New System.Drawing.Size(224, 227)
        Me.pnlVariablenInfo.TabIndex = 37
        Me.pnlVariablenInfo.Visible = False
        '
        'lblRestforderung
        '
        Me.lblRestforderung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRestforderung.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRestforderung.Location = New System.Drawing.Point(2, 169)
        Me.lblRestforderung.Name = "lblRestforderung"
        Me.lblRestforderung.Size = New System.Drawing.Size(216, 18)
        Me.lblRestforderung.TabIndex = 48
        Me.lblRestforderung.Text = "$RF = Restforderung"
        '
        'picInfo
        '
        Me.picInfo.Location = New System.Drawing.Point(7, 2)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(24, 24)
        Me.picInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picInfo.TabIndex = 0
        Me.picInfo.TabStop = False
        '
        'lblSkontierfBetrag
        '
        Me.lblSkontierfBetrag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkontierfBetrag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSkontierfBetrag.Location = New System.Drawing.Point(2, 205)
        Me.lblSkontierfBetrag.Name = "lblSkontierfBetrag"
        Me.lblSkontierfBetrag.Size = New System.Drawing.Size(216, 18)
        Me.lblSkontierfBetrag.TabIndex = 47
        Me.lblSkontierfBetrag.Text = "$SE = skontierf. Betrag"
        '
        'lblBruttoAbzglSkonto
        '
        Me.lblBruttoAbzglSkonto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBruttoAbzglSkonto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBruttoAbzglSkonto.Location = New System.Drawing.Point(2, 187)
        Me.lblBruttoAbzglSkonto.Name = "lblBruttoAbzglSkonto"
        Me.lblBruttoAbzglSkonto.Size = New System.Drawing.Size(216, 18)
        Me.lblBruttoAbzglSkonto.TabIndex = 46
        Me.lblBruttoAbzglSkonto.Text = "$NB = Brutto abzgl. Skonto"
        '
        'lblRestBetragAbzglSkonto
        '
        Me.lblRestBetragAbzglSkonto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRestBetragAbzglSkonto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRestBetragAbzglSkonto.Location = New System.Drawing.Point(2, 151)
        Me.lblRestBetragAbzglSkonto.Name = "lblRestBetragAbzglSkonto"
        Me.lblRestBetragAbzglSkonto.Size = New System.Drawing.Size(216, 18)
        Me.lblRestBetragAbzglSkonto.TabIndex = 45
        Me.lblRestBetragAbzglSkonto.Text = "$RS = Restbetrag abzgl. Skonto"
        '
        'lblRestBetrag
        '
        Me.lblRestBetrag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRestBetrag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRestBetrag.Location = New System.Drawing.Point(2, 133)
        Me.lblRestBetrag.Name = "lblRestBetrag"
        Me.lblRestBetrag.Size = New System.Drawing.Size(216, 18)
        Me.lblRestBetrag.TabIndex = 44
        Me.lblRestBetrag.Text = "$RB = Restbetrag"
        '
        'lblGesamtBetrag
        '
        Me.lblGesamtBetrag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGesamtBetrag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGesamtBetrag.Location = New System.Drawing.Point(2, 115)
        Me.lblGesamtBetrag.Name = "lblGesamtBetrag"
        Me.lblGesamtBetrag.Size = New System.Drawing.Size(216, 18)
        Me.lblGesamtBetrag.TabIndex = 43
        Me.lblGesamtBetrag.Text = "$GB = Gesamtbetrag"
        '
        'lblSkontoProzent
        '
        Me.lblSkontoProzent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkontoProzent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSkontoProzent.Location = New System.Drawing.Point(2, 97)
        Me.lblSkontoProzent.Name = "lblSkontoProzent"
        Me.lblSkontoProzent.Size = New System.Drawing.Size(216, 18)
        Me.lblSkontoProzent.TabIndex = 42
        Me.lblSkontoProzent.Text = "$SP = Skontoprozent"
        '
        'lblSkontoBetrag
        '
        Me.lblSkontoBetrag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkontoBetrag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSkontoBetrag.Location = New System.Drawing.Point(2, 61)
        Me.lblSkontoBetrag.Name = "lblSkontoBetrag"
        Me.lblSkontoBetrag.Size = New System.Drawing.Size(216, 18)
        Me.lblSkontoBetrag.TabIndex = 41
        Me.lblSkontoBetrag.Text = "$SB = Skontobetrag"
        '
        'lblDatumNettotage
        '
        Me.lblDatumNettotage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDatumNettotage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDatumNettotage.Location = New System.Drawing.Point(2, 43)
        Me.lblDatumNettotage.Name = "lblDatumNettotage"
        Me.lblDatumNettotage.Size = New System.Drawing.Size(216, 18)
        Me.lblDatumNettotage.TabIndex = 40
        Me.lblDatumNettotage.Text = "$ND = Datum Nettotage"
        '
        'lblDatumSkontotage
        '
        Me.lblDatumSkontotage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDatumSkontotage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDatumSkontotage.Location = New System.Drawing.Point(2, 25)
        Me.lblDatumSkontotage.Name = "lblDatumSkontotage"
        Me.lblDatumSkontotage.Size = New System.Drawing.Size(216, 18)
        Me.lblDatumSkontotage.TabIndex = 39
        Me.lblDatumSkontotage.Text = "$SD = Datum Skontotage"
        '
        'lblInfo
        '
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(34, 6)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(168, 17)
        Me.lblInfo.TabIndex = 38
        Me.lblInfo.Text = "Verfügbare Variablen:"
        '
        'chkMahnSperre
        '
        Me.chkMahnSperre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMahnSperre.AutoSize = True
        Me.chkMahnSperre.Location = New System.Drawing.Point(569, 128)
        Me.chkMahnSperre.Name = "chkMahnSperre"
        Me.chkMahnSperre.Size = New System.Drawing.Size(82, 17)
        Me.chkMahnSperre.TabIndex = 38
        Me.chkMahnSperre.Text = "Mahnsperre"
        Me.chkMahnSperre.UseVisualStyleBackColor = True
        '
        'tabZahlungsBed
        '
        Me.tabZahlungsBed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabZahlungsBed.Controls.Add(Me.tabZahlungsBedRechnung)
        Me.tabZahlungsBed.Controls.Add(Me.tabZahlungsBedAngebot)
        Me.tabZahlungsBed.ItemSize = New System.Drawing.Size(120, 16)
        Me.tabZahlungsBed.Location = New System.Drawing.Point(453, 170)
        Me.tabZahlungsBed.Name = "tabZahlungsBed"
        Me.tabZahlungsBed.Padding = New System.Drawing.Point(0, 0)
        Me.tabZahlungsBed.SelectedIndex = 0
        Me.tabZahlungsBed.Size = New System.Drawing.Size(260, 323)
        Me.tabZahlungsBed.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabZahlungsBed.TabIndex = 39
        '
        'tabZahlungsBedRechnung
        '
        Me.tabZahlungsBedRechnung.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsBedRechnung.Controls.Add(Me.txtZahlungsBedRechnung)
        Me.tabZahlungsBedRechnung.Location = New System.Drawing.Point(4, 20)
        Me.tabZahlungsBedRechnung.Name = "tabZahlungsBedRechnung"
        Me.tabZahlungsBedRechnung.Padding = New System.Windows.Forms.Padding(3)
        Me.tabZahlungsBedRechnung.Size = New System.Drawing.Size(252, 299)
        Me.tabZahlungsBedRechnung.TabIndex = 0
        Me.tabZahlungsBedRechnung.Text = "Rechnung"
        '
        'txtZahlungsBedRechnung
        '
        Me.txtZahlungsBedRechnung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZahlungsBedRechnung.Location = New System.Drawing.Point(3, 3)
        Me.txtZahlungsBedRechnung.Multiline = True
        Me.txtZahlungsBedRechnung.Name = "txtZahlungsBedRechnung"
        Me.txtZahlungsBedRechnung.Size = New System.Drawing.Size(246, 293)
        Me.txtZahlungsBedRechnung.TabIndex = 8
        '
        'tabZahlungsBedAngebot
        '
        Me.tabZahlungsBedAngebot.BackColor = System.Drawing.SystemColors.Control
        Me.tabZahlungsBedAngebot.Controls.Add(Me.txtZahlungsBedAngebot)
        Me.tabZahlungsBedAngebot.Location = New System.Drawing.Point(4, 20)
        Me.tabZahlungsBedAngebot.Name = "tabZahlungsBedAngebot"
        Me.tabZahlungsBedAngebot.Padding = New System.Windows.Forms.Padding(3)
        Me.tabZahlungsBedAngebot.Size = New System.Drawing.Size(252, 299)
        Me.tabZahlungsBedAngebot.TabIndex = 1
        Me.tabZahlungsBedAngebot.Text = "Angebot"
        '
        'txtZahlungsBedAngebot
        '
        Me.txtZahlungsBedAngebot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZahlungsBedAngebot.Location = New System.Drawing.Point(3, 3)
        Me.txtZahlungsBedAngebot.Multiline = True
        Me.txtZahlungsBedAngebot.Name = "txtZahlungsBedAngebot"
        Me.txtZahlungsBedAngebot.Size = New System.Drawing.Size(246, 293)
        Me.txtZahlungsBedAngebot.TabIndex = 9
        '
        'lblSkontoBetragMaterial
        '
        Me.lblSkontoBetragMaterial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkontoBetragMaterial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSkontoBetragMaterial.Location = New System.Drawing.Point(2, 79)
        Me.lblSkontoBetragMaterial.Name = "lblSkontoBetragMaterial"
        Me.lblSkontoBetragMaterial.Size = New System.Drawing.Size(216, 18)
        Me.lblSkontoBetragMaterial.TabIndex = 49
        Me.lblSkontoBetragMaterial.Text = "$SM = Skonto(-betrag) nur auf Material"
        '
        'frmZahlungsKonditionenEdit
        '
        Me.bnButtonHilfeVisible = True
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(849, 546)
        Me.Controls.Add(Me.txtNichtSkontoKA)
        Me.Controls.Add(Me.pnlVariablenInfo)
        Me.Controls.Add(Me.txtKurzBezeichnung)
        Me.Controls.Add(Me.tabZahlungsBed)
        Me.Controls.Add(Me.chkMahnSperre)
        Me.Controls.Add(Me.btnNichtSkontoKaEdit)
        Me.Controls.Add(Me.lblKurzBezeichnung)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.lblNichtSkontoKA)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboSkontoArt)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.C1fgZahlungsKonditionen)
        Me.Controls.Add(Me.txtKonditionsNr)
        Me.Controls.Add(Me.txtSkontoPercent)
        Me.Controls.Add(Me.txtNettoTage)
        Me.Controls.Add(Me.txtSkontoTage)
        Me.Controls.Add(Me.lblZahlungsBed)
        Me.Controls.Add(Me.lblSkontoPercent)
        Me.Controls.Add(Me.lblSkontoArt)
        Me.Controls.Add(Me.lblSkontoTage)
        Me.Controls.Add(Me.lblNettoTage)
        Me.Controls.Add(Me.lblKonditionsNr)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(714, 423)
        Me.Name = "frmZahlungsKonditionenEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Konditionstabelle"
        Me.Controls.SetChildIndex(Me.lblKonditionsNr, 0)
        Me.Controls.SetChildIndex(Me.lblNettoTage, 0)
        Me.Controls.SetChildIndex(Me.lblSkontoTage, 0)
        Me.Controls.SetChildIndex(Me.lblSkontoArt, 0)
        Me.Controls.SetChildIndex(Me.lblSkontoPercent, 0)
        Me.Controls.SetChildIndex(Me.lblZahlungsBed, 0)
        Me.Controls.SetChildIndex(Me.txtSkontoTage, 0)
        Me.Controls.SetChildIndex(Me.txtNettoTage, 0)
        Me.Controls.SetChildIndex(Me.txtSkontoPercent, 0)
        Me.Controls.SetChildIndex(Me.txtKonditionsNr, 0)
        Me.Controls.SetChildIndex(Me.C1fgZahlungsKonditionen, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.cboSkontoArt, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.lblNichtSkontoKA, 0)
        Me.Controls.SetChildIndex(Me.btnDel, 0)
        Me.Controls.SetChildIndex(Me.lblKurzBezeichnung, 0)
        Me.Controls.SetChildIndex(Me.btnNichtSkontoKaEdit, 0)
        Me.Controls.SetChildIndex(Me.chkMahnSperre, 0)
        Me.Controls.SetChildIndex(Me.tabZahlungsBed, 0)
        Me.Controls.SetChildIndex(Me.txtKurzBezeichnung, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.pnlVariablenInfo, 0)
        Me.Controls.SetChildIndex(Me.txtNichtSkontoKA, 0)
        CType(Me.C1fgZahlungsKonditionen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVariablenInfo.ResumeLayout(False)
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabZahlungsBed.ResumeLayout(False)
        Me.tabZahlungsBedRechnung.ResumeLayout(False)
        Me.tabZahlungsBedRechnung.PerformLayout()
        Me.tabZahlungsBedAngebot.ResumeLayout(False)
        Me.tabZahlungsBedAngebot.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRestforderung As System.Windows.Forms.Label
    Friend WithEvents lblKurzBezeichnung As System.Windows.Forms.Label
    Friend WithEvents txtKurzBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents pnlVariablenInfo As System.Windows.Forms.Panel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblSkontierfBetrag As System.Windows.Forms.Label
    Friend WithEvents lblBruttoAbzglSkonto As System.Windows.Forms.Label
    Friend WithEvents lblRestBetragAbzglSkonto As System.Windows.Forms.Label
    Friend WithEvents lblRestBetrag As System.Windows.Forms.Label
    Friend WithEvents lblSkontoProzent As System.Windows.Forms.Label
    Friend WithEvents lblSkontoBetrag As System.Windows.Forms.Label
    Friend WithEvents lblDatumNettotage As System.Windows.Forms.Label
    Friend WithEvents lblDatumSkontotage As System.Windows.Forms.Label
    Friend WithEvents lblGesamtBetrag As System.Windows.Forms.Label
    Friend WithEvents chkMahnSperre As System.Windows.Forms.CheckBox
    Friend WithEvents tabZahlungsBed As System.Windows.Forms.TabControl
    Friend WithEvents tabZahlungsBedRechnung As System.Windows.Forms.TabPage
    Friend WithEvents txtZahlungsBedRechnung As System.Windows.Forms.TextBox
    Friend WithEvents tabZahlungsBedAngebot As System.Windows.Forms.TabPage
    Friend WithEvents txtZahlungsBedAngebot As System.Windows.Forms.TextBox
    Friend WithEvents txtKonditionsNr As System.Windows.Forms.TextBox
    Friend WithEvents lblZahlungsBed As System.Windows.Forms.Label
    Friend WithEvents txtSkontoPercent As System.Windows.Forms.TextBox
    Friend WithEvents txtNettoTage As System.Windows.Forms.TextBox
    Friend WithEvents txtSkontoTage As System.Windows.Forms.TextBox
    Friend WithEvents lblSkontoPercent As System.Windows.Forms.Label
    Friend WithEvents lblSkontoArt As System.Windows.Forms.Label
    Friend WithEvents lblSkontoTage As System.Windows.Forms.Label
    Friend WithEvents lblNettoTage As System.Windows.Forms.Label
    Friend WithEvents lblKonditionsNr As System.Windows.Forms.Label
    Friend WithEvents C1fgZahlungsKonditionen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnSave As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnCancel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents cboSkontoArt As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnDel As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents lblNichtSkontoKA As System.Windows.Forms.Label
    Friend WithEvents txtNichtSkontoKA As System.Windows.Forms.TextBox
    Friend WithEvents btnNichtSkontoKaEdit As System.Windows.Forms.Button
    Friend WithEvents lblSkontoBetragMaterial As System.Windows.Forms.Label
End Class
