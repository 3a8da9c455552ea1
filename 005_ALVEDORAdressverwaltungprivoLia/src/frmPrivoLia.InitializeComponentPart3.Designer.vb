Partial Class frmPrivoLia
    Inherits Basics.Controls.bnNETForm.clsBnNETForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrivoLia))
        Me.btnDel.bnImage = CType(resources.GetObject("btnDel.bnImage"), System.Drawing.Bitmap)
        Me.btnDel.bnImageDisabled = CType(resources.GetObject("btnDel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnDel.bnImageDown = CType(resources.GetObject("btnDel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnDel.bnInfoObject = Me.lblStatus
        Me.btnDel.bnInfoText = "Adresse löschen"
        Me.btnDel.bnLizenzVorhanden = True
        Me.btnDel.bnLogikVorhanden = True
        Me.btnDel.bnParentButton = Me.btnCopy
        Me.btnDel.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oberhalb
        Me.btnDel.bnRechtVorhanden = True
        Me.btnDel.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Löschen
        Me.btnDel.CausesValidation = False
        Me.btnDel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnDel.IsDefault = False
        Me.btnDel.Location = New System.Drawing.Point(867, 461)
        Me.btnDel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(113, 29)
        Me.btnDel.TabIndex = 9
        Me.btnDel.Text = "&Löschen"
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopy.bnAnzahl = Nothing
        Me.btnCopy.bnImage = CType(resources.GetObject("btnCopy.bnImage"), System.Drawing.Bitmap)
        Me.btnCopy.bnImageDisabled = CType(resources.GetObject("btnCopy.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnCopy.bnImageDown = CType(resources.GetObject("btnCopy.bnImageDown"), System.Drawing.Bitmap)
        Me.btnCopy.bnInfoObject = Me.lblStatus
        Me.btnCopy.bnInfoText = "Adresse kopieren"
        Me.btnCopy.bnLizenzVorhanden = True
        Me.btnCopy.bnLogikVorhanden = True
        Me.btnCopy.bnParentButton = Me.btnNew
        Me.btnCopy.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oberhalb
        Me.btnCopy.bnRechtVorhanden = True
        Me.btnCopy.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Kopieren
        Me.btnCopy.CausesValidation = False
        Me.btnCopy.ContextMenuStrip = Me.mnuPopUpAddressCopy
        Me.btnCopy.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCopy.IsDefault = False
        Me.btnCopy.Location = New System.Drawing.Point(867, 492)
        Me.btnCopy.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnCopy.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(113, 29)
        Me.btnCopy.TabIndex = 10
        Me.btnCopy.Text = "Adr. &Kopieren"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.BackColor = System.Drawing.SystemColors.Control
        Me.btnNew.bnAnzahl = Nothing
        Me.btnNew.bnImage = CType(resources.GetObject("btnNew.bnImage"), System.Drawing.Bitmap)
        Me.btnNew.bnImageDisabled = CType(resources.GetObject("btnNew.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnNew.bnImageDown = CType(resources.GetObject("btnNew.bnImageDown"), System.Drawing.Bitmap)
        Me.btnNew.bnInfoObject = Me.lblStatus
        Me.btnNew.bnInfoText = "Neue Adresse anlegen"
        Me.btnNew.bnLizenzVorhanden = True
        Me.btnNew.bnLogikVorhanden = True
        Me.btnNew.bnParentButton = Me.btnSave
        Me.btnNew.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oberhalb
        Me.btnNew.bnRechtVorhanden = True
        Me.btnNew.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Neu
        Me.btnNew.CausesValidation = False
        Me.btnNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNew.IsDefault = False
        Me.btnNew.Location = New System.Drawing.Point(867, 523)
        Me.btnNew.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnNew.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(113, 29)
        Me.btnNew.TabIndex = 11
        Me.btnNew.Text = "&Neu"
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
        Me.btnSave.bnInfoText = "Adresse speichern"
        Me.btnSave.bnLizenzVorhanden = True
        Me.btnSave.bnLogikVorhanden = True
        Me.btnSave.bnParentButton = Me.btnOk
        Me.btnSave.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnSave.bnRechtVorhanden = True
        Me.btnSave.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Speichern
        Me.btnSave.CausesValidation = False
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.IsDefault = False
        Me.btnSave.Location = New System.Drawing.Point(867, 554)
        Me.btnSave.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 29)
        Me.btnSave.TabIndex = 12
        Me.btnSave.Text = "&Speichern"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.bnAnzahl = Nothing
        Me.btnOk.bnImage = CType(resources.GetObject("btnOk.bnImage"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDisabled = CType(resources.GetObject("btnOk.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDown = CType(resources.GetObject("btnOk.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOk.bnInfoObject = Me.lblStatus
        Me.btnOk.bnInfoText = "Adresse übernehmen"
        Me.btnOk.bnLizenzVorhanden = True
        Me.btnOk.bnLogikVorhanden = True
        Me.btnOk.bnParentButton = Me.btnClose
        Me.btnOk.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnOk.bnRechtVorhanden = True
        Me.btnOk.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Übernehmen
        Me.btnOk.CausesValidation = False
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.IsDefault = False
        Me.btnOk.Location = New System.Drawing.Point(867, 585)
        Me.btnOk.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(113, 29)
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "&Übernehmen"
        Me.btnOk.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.bnAnzahl = Nothing
        Me.btnClose.bnImage = CType(resources.GetObject("btnClose.bnImage"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDisabled = CType(resources.GetObject("btnClose.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnClose.bnImageDown = CType(resources.GetObject("btnClose.bnImageDown"), System.Drawing.Bitmap)
        Me.btnClose.bnInfoObject = Me.lblStatus
        Me.btnClose.bnInfoText = "Adressverwaltung schließen"
        Me.btnClose.bnLizenzVorhanden = True
        Me.btnClose.bnLogikVorhanden = True
        Me.btnClose.bnParentButton = Nothing
        Me.btnClose.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unten
        Me.btnClose.bnRechtVorhanden = True
        Me.btnClose.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Schließen
        Me.btnClose.CausesValidation = False
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClose.IsDefault = False
        Me.btnClose.Location = New System.Drawing.Point(867, 656)
        Me.btnClose.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 29)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Schli&eßen"
        '
        'btnOpListe
        '
        Me.btnOpListe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpListe.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpListe.bnAnzahl = Nothing
        Me.btnOpListe.bnImage = Global.ALVEDOR.Adressverwaltung.privoLia.My.Resources.Resources.rechnung
        Me.btnOpListe.bnImageDisabled = Global.ALVEDOR.Adressverwaltung.privoLia.My.Resources.Resources.rechnung
        Me.btnOpListe.bnImageDown = Global.ALVEDOR.Adressverwaltung.privoLia.My.Resources.Resources.rechnung
        Me.btnOpListe.bnInfoObject = Me.lblStatus
        Me.btnOpListe.bnInfoText = "OP-Liste zur Adresse anzeigen"
        Me.btnOpListe.bnLizenzVorhanden = True
        Me.btnOpListe.bnLogikVorhanden = True
        Me.btnOpListe.bnParentButton = Nothing
        Me.btnOpListe.bnRechtVorhanden = True
        Me.btnOpListe.bnWeitere = True
        Me.btnOpListe.CausesValidation = False
        Me.btnOpListe.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOpListe.IsDefault = False
        Me.btnOpListe.Location = New System.Drawing.Point(867, -1)
        Me.btnOpListe.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOpListe.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOpListe.Name = "btnOpListe"
        Me.btnOpListe.Size = New System.Drawing.Size(113, 29)
        Me.btnOpListe.TabIndex = 24
        Me.btnOpListe.Text = "&OP-Liste"
        Me.btnOpListe.Visible = False
        '
        'btnMoveNext
        '
        Me.btnMoveNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveNext.BackColor = System.Drawing.SystemColors.Control
        Me.btnMoveNext.bnAnzahl = Nothing
        Me.btnMoveNext.bnImage = CType(resources.GetObject("btnMoveNext.bnImage"), System.Drawing.Bitmap)
        Me.btnMoveNext.bnImageDisabled = CType(resources.GetObject("btnMoveNext.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnMoveNext.bnImageDown = CType(resources.GetObject("btnMoveNext.bnImageDown"), System.Drawing.Bitmap)
        Me.btnMoveNext.bnInfoObject = Me.lblStatus
        Me.btnMoveNext.bnInfoText = "Zur nächsten Adresse springen"
        Me.btnMoveNext.bnLizenzVorhanden = True
        Me.btnMoveNext.bnLogikVorhanden = True
        Me.btnMoveNext.bnParentButton = Nothing
        Me.btnMoveNext.bnRechtVorhanden = True
        Me.btnMoveNext.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Vor
        Me.btnMoveNext.CausesValidation = False
        Me.btnMoveNext.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnMoveNext.IsDefault = False
        Me.btnMoveNext.Location = New System.Drawing.Point(923, 430)
        Me.btnMoveNext.MaximumSize = New System.Drawing.Size(29, 29)
        Me.btnMoveNext.MinimumSize = New System.Drawing.Size(29, 29)
        Me.btnMoveNext.Name = "btnMoveNext"
        Me.btnMoveNext.Size = New System.Drawing.Size(29, 29)
        Me.btnMoveNext.TabIndex = 16
        '
        'btnMovePrevious
        '
        Me.btnMovePrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMovePrevious.BackColor = System.Drawing.SystemColors.Control
        Me.btnMovePrevious.bnAnzahl = Nothing
        Me.btnMovePrevious.bnImage = CType(resources.GetObject("btnMovePrevious.bnImage"), System.Drawing.Bitmap)
        Me.btnMovePrevious.bnImageDisabled = CType(resources.GetObject("btnMovePrevious.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnMovePrevious.bnImageDown = CType(resources.GetObject("btnMovePrevious.bnImageDown"), System.Drawing.Bitmap)
        Me.btnMovePrevious.bnInfoObject = Me.lblStatus
        Me.btnMovePrevious.bnInfoText = "Zur vorhergehenden Adresse springen"
        Me.btnMovePrevious.bnLizenzVorhanden = True
        Me.btnMovePrevious.bnLogikVorhanden = True
        Me.btnMovePrevious.bnParentButton = Nothing
        Me.btnMovePrevious.bnRechtVorhanden = True
        Me.btnMovePrevious.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Zurück
        Me.btnMovePrevious.CausesValidation = False
        Me.btnMovePrevious.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnMovePrevious.IsDefault = False
        Me.btnMovePrevious.Location = New System.Drawing.Point(895, 430)
        Me.btnMovePrevious.MaximumSize = New System.Drawing.Size(29, 29)
        Me.btnMovePrevious.MinimumSize = New System.Drawing.Size(29, 29)
        Me.btnMovePrevious.Name = "btnMovePrevious"
        Me.btnMovePrevious.Size = New System.Drawing.Size(29, 29)
        Me.btnMovePrevious.TabIndex = 6
        '
        'btnMoveLast
        '
        Me.btnMoveLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveLast.BackColor = System.Drawing.SystemColors.Control
        Me.btnMoveLast.bnAnzahl = Nothing
        Me.btnMoveLast.bnImage = CType(resources.GetObject("btnMoveLast.bnImage"), System.Drawing.Bitmap)
        Me.btnMoveLast.bnImageDisabled = CType(resources.GetObject("btnMoveLast.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnMoveLast.bnImageDown = CType(resources.GetObject("btnMoveLast.bnImageDown"), System.Drawing.Bitmap)
        Me.btnMoveLast.bnInfoObject = Me.lblStatus
        Me.btnMoveLast.bnInfoText = "Zur letzten Adresse springen"
        Me.btnMoveLast.bnLizenzVorhanden = True
        Me.btnMoveLast.bnLogikVorhanden = True
        Me.btnMoveLast.bnParentButton = Nothing
        Me.btnMoveLast.bnRechtVorhanden = True
        Me.btnMoveLast.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Ende
        Me.btnMoveLast.CausesValidation = False
        Me.btnMoveLast.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnMoveLast.IsDefault = False
        Me.btnMoveLast.Location = New System.Drawing.Point(951, 430)
        Me.btnMoveLast.MaximumSize = New System.Drawing.Size(29, 29)
        Me.btnMoveLast.MinimumSize = New System.Drawing.Size(29, 29)
        Me.btnMoveLast.Name = "btnMoveLast"
        Me.btnMoveLast.Size = New System.Drawing.Size(29, 29)
        Me.btnMoveLast.TabIndex = 7
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.BackColor = System.Drawing.SystemColors.Control
        Me.btnBack.bnAnzahl = Nothing
        Me.btnBack.bnImage = CType(resources.GetObject("btnBack.bnImage"), System.Drawing.Bitmap)
        Me.btnBack.bnImageDisabled = CType(resources.GetObject("btnBack.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnBack.bnImageDown = CType(resources.GetObject("btnBack.bnImageDown"), System.Drawing.Bitmap)
        Me.btnBack.bnInfoObject = Me.lblStatus
        Me.btnBack.bnInfoText = "Spezialsuche beenden"
        Me.btnBack.bnLizenzVorhanden = True
        Me.btnBack.bnLogikVorhanden = True
        Me.btnBack.bnParentButton = Nothing
        Me.btnBack.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unten
        Me.btnBack.bnRechtVorhanden = True
        Me.btnBack.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Beenden
        Me.btnBack.CausesValidation = False
        Me.btnBack.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnBack.IsDefault = False
        Me.btnBack.Location = New System.Drawing.Point(867, 647)
        Me.btnBack.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnBack.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(113, 29)
        Me.btnBack.TabIndex = 31
        Me.btnBack.Text = "Zurück"
        Me.btnBack.Visible = False
        '
        'btnSearchNew
        '
        Me.btnSearchNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchNew.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearchNew.bnAnzahl = Nothing
        Me.btnSearchNew.bnImage = CType(resources.GetObject("btnSearchNew.bnImage"), System.Drawing.Bitmap)
        Me.btnSearchNew.bnImageDisabled = CType(resources.GetObject("btnSearchNew.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSearchNew.bnImageDown = CType(resources.GetObject("btnSearchNew.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSearchNew.bnInfoObject = Me.lblStatus
        Me.btnSearchNew.bnInfoText = "Neue Suche"
        Me.btnSearchNew.bnLizenzVorhanden = True
        Me.btnSearchNew.bnLogikVorhanden = True
        Me.btnSearchNew.bnParentButton = Me.btnOk
        Me.btnSearchNew.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oberhalb
        Me.btnSearchNew.bnRechtVorhanden = True
        Me.btnSearchNew.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Neu
        Me.btnSearchNew.CausesValidation = False
        Me.btnSearchNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchNew.IsDefault = False
        Me.btnSearchNew.Location = New System.Drawing.Point(867, 523)
        Me.btnSearchNew.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchNew.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchNew.Name = "btnSearchNew"
        Me.btnSearchNew.Size = New System.Drawing.Size(113, 29)
        Me.btnSearchNew.TabIndex = 32
        Me.btnSearchNew.Text = "Neue Suche"
        Me.btnSearchNew.Visible = False
        '
        'btnSearchStart
        '
        Me.btnSearchStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchStart.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearchStart.bnAnzahl = Nothing
        Me.btnSearchStart.bnImage = CType(resources.GetObject("btnSearchStart.bnImage"), System.Drawing.Bitmap)
        Me.btnSearchStart.bnImageDisabled = CType(resources.GetObject("btnSearchStart.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSearchStart.bnImageDown = CType(resources.GetObject("btnSearchStart.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSearchStart.bnInfoObject = Me.lblStatus
        Me.btnSearchStart.bnInfoText = "Spezialsuche starten"
        Me.btnSearchStart.bnLizenzVorhanden = True
        Me.btnSearchStart.bnLogikVorhanden = True
        Me.btnSearchStart.bnParentButton = Me.btnSearchCancel
        Me.btnSearchStart.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oberhalb
        Me.btnSearchStart.bnRechtVorhanden = True
        Me.btnSearchStart.CausesValidation = False
        Me.btnSearchStart.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchStart.IsDefault = False
        Me.btnSearchStart.Location = New System.Drawing.Point(867, 492)
        Me.btnSearchStart.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchStart.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchStart.Name = "btnSearchStart"
        Me.btnSearchStart.Size = New System.Drawing.Size(113, 29)
        Me.btnSearchStart.TabIndex = 33
        Me.btnSearchStart.Text = "&Suchen"
        Me.btnSearchStart.Visible = False
        '
        'btnSearchCancel
        '
        Me.btnSearchCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearchCancel.bnAnzahl = Nothing
        Me.btnSearchCancel.bnImage = CType(resources.GetObject("btnSearchCancel.bnImage"), System.Drawing.Bitmap)
        Me.btnSearchCancel.bnImageDisabled = CType(resources.GetObject("btnSearchCancel.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSearchCancel.bnImageDown = CType(resources.GetObject("btnSearchCancel.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSearchCancel.bnInfoObject = Me.lblStatus
        Me.btnSearchCancel.bnInfoText = "Spezialsuche abbrechen"
        Me.btnSearchCancel.bnLizenzVorhanden = True
        Me.btnSearchCancel.bnLogikVorhanden = True
        Me.btnSearchCancel.bnParentButton = Me.btnSearchNew
        Me.btnSearchCancel.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.oberhalb
        Me.btnSearchCancel.bnRechtVorhanden = True
        Me.btnSearchCancel.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnSearchCancel.CausesValidation = False
        Me.btnSearchCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchCancel.IsDefault = False
        Me.btnSearchCancel.Location = New System.Drawing.Point(867, 461)
        Me.btnSearchCancel.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchCancel.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchCancel.Name = "btnSearchCancel"
        Me.btnSearchCancel.Size = New System.Drawing.Size(113, 29)
        Me.btnSearchCancel.TabIndex = 35
        Me.btnSearchCancel.Text = "Abbrechen"
        Me.btnSearchCancel.Visible = False
        '
        'chkSucheNurAdresskürzel
        '
        Me.chkSucheNurAdresskürzel.AutoSize = True
        Me.chkSucheNurAdresskürzel.Location = New System.Drawing.Point(3, 3)
        Me.chkSucheNurAdresskürzel.Name = "chkSucheNurAdresskürzel"
        Me.chkSucheNurAdresskürzel.Size = New System.Drawing.Size(106, 17)
        Me.chkSucheNurAdresskürzel.TabIndex = 39
        Me.chkSucheNurAdresskürzel.TabStop = False
        Me.chkSucheNurAdresskürzel.Text = "Nur Adresskürzel"
        Me.chkSucheNurAdresskürzel.UseVisualStyleBackColor = True
        '
        'bgwFindAdrNrGesAndInTextRech
        '
        Me.bgwFindAdrNrGesAndInTextRech.WorkerSupportsCancellation = True
        '
        'pnlSuchoptionen
        '
        Me.pnlSuchoptionen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSuchoptionen.Controls.Add(Me.chkSucheNurAdresskürzel)
        Me.pnlSuchoptionen.Location = New System.Drawing.Point(391, 42)
        Me.pnlSuchoptionen.Name = "pnlSuchoptionen"
        Me.pnlSuchoptionen.Size = New System.Drawing.Size(253, 22)
        Me.pnlSuchoptionen.TabIndex = 438
        Me.pnlSuchoptionen.Visible = False
        '
        'ImageListSuche
        '
        Me.ImageListSuche.ImageStream = CType(resources.GetObject("ImageListSuche.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSuche.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListSuche.Images.SetKeyName(0, "movedown.ico")
        Me.ImageListSuche.Images.SetKeyName(1, "moveup.ico")
        '
        'mnuPopUpKontakte
        '
        Me.mnuPopUpKontakte.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuPopUpKontakte.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpKontakteNew, Me.mnuPopUpKontakteSeparator1, Me.mnuPopUpKontakteDel, Me.mnuPopUpKontakteSeparator2, Me.mnuPopUpKontakteEinemAnsprechpartnerZuweisen})
        Me.mnuPopUpKontakte.Name = "mnuPopUp"
        Me.mnuPopUpKontakte.Size = New System.Drawing.Size(254, 94)
        '
        'mnuPopUpKontakteNew
        '
        Me.mnuPopUpKontakteNew.Image = Global.ALVEDOR.Adressverwaltung.privoLia.My.Resources.Resources.neu
        Me.mnuPopUpKontakteNew.Name = "mnuPopUpKontakteNew"
        Me.mnuPopUpKontakteNew.Size = New System.Drawing.Size(253, 26)
        Me.mnuPopUpKontakteNew.Text = "Neu"
        '
        'mnuPopUpKontakteSeparator1
        '
        Me.mnuPopUpKontakteSeparator1.Name = "mnuPopUpKontakteSeparator1"
        Me.mnuPopUpKontakteSeparator1.Size = New System.Drawing.Size(250, 6)
        '
        'mnuPopUpKontakteDel
        '
        Me.mnuPopUpKontakteDel.Image = CType(resources.GetObject("mnuPopUpKontakteDel.Image"), System.Drawing.Image)
        Me.mnuPopUpKontakteDel.Name = "mnuPopUpKontakteDel"
        Me.mnuPopUpKontakteDel.Size = New System.Drawing.Size(253, 26)
        Me.mnuPopUpKontakteDel.Text = "Löschen"
        '
        'mnuPopUpKontakteSeparator2
        '
        Me.mnuPopUpKontakteSeparator2.Name = "mnuPopUpKontakteSeparator2"
        Me.mnuPopUpKontakteSeparator2.Size = New System.Drawing.Size(250, 6)
        '
        'mnuPopUpKontakteEinemAnsprechpartnerZuweisen
        '
        Me.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Image = Global.ALVEDOR.Adressverwaltung.privoLia.My.Resources.Resources.alvedor_icon_monteursteuerung
        Me.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Name = "mnuPopUpKontakteEinemAnsprechpartnerZuweisen"
        Me.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Size = New System.Drawing.Size(253, 26)
        Me.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Text = "einem Ansprechpartner zuweisen"
        '
        'frmPrivoLia
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.bnButtonEinstellungenVisible = True
        Me.bnButtonHilfeVisible = True
        Me.bnShowInfoPanel = True
        Me.bnSimpleModeVerfügbar = True
        Me.ClientSize = New System.Drawing.Size(985, 702)
        Me.Controls.Add(Me.pnlSuchoptionen)
        Me.Controls.Add(Me.pnlAlvedorInfo)
        Me.Controls.Add(Me.btnListZoom)
        Me.Controls.Add(Me.btnErBuch)
        Me.Controls.Add(Me.btnTermine)
        Me.Controls.Add(Me.btnArchiv)
        Me.Controls.Add(Me.btnGeschichte)
        Me.Controls.Add(Me.btnArtikelStatistik)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.btnOpListe)
        Me.Controls.Add(Me.btnInfoText)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnSearchSpecial)
        Me.Controls.Add(Me.btnMoveNext)
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnMoveFirst)
        Me.Controls.Add(Me.C1fgAdressen)
        Me.Controls.Add(Me.btnMovePrevious)
        Me.Controls.Add(Me.tlpHeader)
        Me.Controls.Add(Me.btnMoveLast)
        Me.Controls.Add(Me.stsInfo)
        Me.Controls.Add(Me.tabDetails)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnSearchNew)
        Me.Controls.Add(Me.btnSearchStart)
        Me.Controls.Add(Me.btnSearchCancel)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(1001, 738)
        Me.Name = "frmPrivoLia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Adressverwaltung"
        Me.Controls.SetChildIndex(Me.MonthCalendar1, 0)
        Me.Controls.SetChildIndex(Me.btnSearchCancel, 0)
        Me.Controls.SetChildIndex(Me.btnSearchStart, 0)
        Me.Controls.SetChildIndex(Me.btnSearchNew, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.tabDetails, 0)
        Me.Controls.SetChildIndex(Me.stsInfo, 0)
        Me.Controls.SetChildIndex(Me.btnMoveLast, 0)
        Me.Controls.SetChildIndex(Me.tlpHeader, 0)
        Me.Controls.SetChildIndex(Me.btnMovePrevious, 0)
        Me.Controls.SetChildIndex(Me.C1fgAdressen, 0)
        Me.Controls.SetChildIndex(Me.btnMoveFirst, 0)
        Me.Controls.SetChildIndex(Me.btnDel, 0)
        Me.Controls.SetChildIndex(Me.btnCopy, 0)
        Me.Controls.SetChildIndex(Me.btnNew, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.btnOk, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.mnuMain, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnMoveNext, 0)
        Me.Controls.SetChildIndex(Me.btnSearchSpecial, 0)
        Me.Controls.SetChildIndex(Me.btnExport, 0)
        Me.Controls.SetChildIndex(Me.btnPrint, 0)
        Me.Controls.SetChildIndex(Me.btnInfoText, 0)
        Me.Controls.SetChildIndex(Me.btnOpListe, 0)
        Me.Controls.SetChildIndex(Me.btnReport, 0)
        Me.Controls.SetChildIndex(Me.btnArtikelStatistik, 0)
        Me.Controls.SetChildIndex(Me.btnGeschichte, 0)
        Me.Controls.SetChildIndex(Me.btnArchiv, 0)
        Me.Controls.SetChildIndex(Me.btnTermine, 0)
        Me.Controls.SetChildIndex(Me.btnErBuch, 0)
        Me.Controls.SetChildIndex(Me.btnListZoom, 0)
        Me.Controls.SetChildIndex(Me.pnlAlvedorInfo, 0)
        Me.Controls.SetChildIndex(Me.pnlSuchoptionen, 0)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tlpHeader.ResumeLayout(False)
        Me.pnlHeaderRight.ResumeLayout(False)
        Me.pnlHeaderRight.PerformLayout()
        CType(Me.C1cboKontakt3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1cboKontakt2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1cboKontakt1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeaderLeft.ResumeLayout(False)
        Me.pnlHeaderLeft.PerformLayout()
        Me.mnuPopUpAdresskürzel.ResumeLayout(False)
        Me.pnlSuche.ResumeLayout(False)
        Me.pnlSuche.PerformLayout()
        Me.mnuPopUpAddress.ResumeLayout(False)
        Me.tabDetails.ResumeLayout(False)
        Me.tabDetailsPgInfos.ResumeLayout(False)
        Me.tlpInfos.ResumeLayout(False)
        Me.pnlInfosRight.ResumeLayout(False)
        Me.gbBankVerbindung.ResumeLayout(False)
        Me.gbBankVerbindung.PerformLayout()
        Me.pnlInfosLeft.ResumeLayout(False)
        Me.pnlInfosLeft.PerformLayout()
        Me.tabDetailsPgZusatzInfos.ResumeLayout(False)
        Me.tabDetailsPgZusatzInfos.PerformLayout()
        CType(Me.C1fgKontakte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBenutzerFelder.ResumeLayout(False)
        Me.tabDetailsPgAnsprechpartner.ResumeLayout(False)
        Me.tabDetailsPgZahlungsVereinbarungen.ResumeLayout(False)
        Me.tabZahlungsKonditionen.ResumeLayout(False)
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.ResumeLayout(False)
        Me.pnlZahlungsKonditionen.ResumeLayout(False)
        Me.pnlZahlungsKonditionen.PerformLayout()
        Me.tabZahlungsBed.ResumeLayout(False)
        Me.tabZahlungsBedRechnung.ResumeLayout(False)
        Me.tabZahlungsBedRechnung.PerformLayout()
        Me.tabZahlungsBedAngebot.ResumeLayout(False)
        Me.tabZahlungsBedAngebot.PerformLayout()
        Me.tabZahlungsKonditionenPgNachlässe.ResumeLayout(False)
        Me.tabZahlungsKonditionenPgNachlässe.PerformLayout()
        CType(Me.C1fgNachlässe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabZahlungsKonditionenPgSonderPreise.ResumeLayout(False)
        CType(Me.C1fgSonderPreise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabZahlungsKonditionenPgSonderFaktoren.ResumeLayout(False)
        Me.tabDetailsPgVerknüpfungen.ResumeLayout(False)
        Me.tlpVerknüpfungen.ResumeLayout(False)
        Me.pnlVerküpfungen1.ResumeLayout(False)
        Me.pnlVerküpfungen2.ResumeLayout(False)
        Me.pnlVerküpfungen2.PerformLayout()
        Me.tabDetailsPgAktivitaeten.ResumeLayout(False)
        CType(Me.C1fgAktivitaeten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDetailsPgRechnungsJournal.ResumeLayout(False)
        CType(Me.C1fgRechnungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDetailsPgWartung.ResumeLayout(False)
        CType(Me.C1fgWartungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDetailsPgAuftragsJournal.ResumeLayout(False)
        CType(Me.C1fgAuftraege, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDetailsPgAngebotsJournal.ResumeLayout(False)
        CType(Me.C1fgAngebote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabInfoboard.ResumeLayout(False)
        Me.stsInfo.ResumeLayout(False)
        Me.stsInfo.PerformLayout()
        CType(Me.C1fgAdressen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuPopUpZahlKond.ResumeLayout(False)
        Me.mnuPopUpAddressDel.ResumeLayout(False)
        Me.mnuPopUp.ResumeLayout(False)
        Me.mnuPopUpVerknüpfungen.ResumeLayout(False)
        Me.mnuPopUPSpezialsuche.ResumeLayout(False)
        Me.mnuPopUpAktivitaeten.ResumeLayout(False)
        Me.mnuPopUpAufträge.ResumeLayout(False)
        Me.mnuPopUpAddressCopy.ResumeLayout(False)
        Me.mnuPopUpWartung.ResumeLayout(False)
        Me.pnlAlvedorInfo.ResumeLayout(False)
        Me.pnlSuchoptionen.ResumeLayout(False)
        Me.pnlSuchoptionen.PerformLayout()
        Me.mnuPopUpKontakte.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
