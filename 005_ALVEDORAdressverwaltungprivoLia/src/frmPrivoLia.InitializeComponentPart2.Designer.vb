Partial Class frmPrivoLia
    Inherits Basics.Controls.bnNETForm.clsBnNETForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrivoLia))
        Me.tvVerknuepfungen.Size = New System.Drawing.Size(416, 110)
        Me.tvVerknuepfungen.TabIndex = 0
        '
        'pnlVerküpfungen2
        '
        Me.pnlVerküpfungen2.Controls.Add(Me.lblVerknüpfungsInfo)
        Me.pnlVerküpfungen2.Controls.Add(Me.lblVerteiler)
        Me.pnlVerküpfungen2.Controls.Add(Me.txtVerteiler)
        Me.pnlVerküpfungen2.Controls.Add(Me.btnEditVerteiler)
        Me.pnlVerküpfungen2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVerküpfungen2.Location = New System.Drawing.Point(426, 3)
        Me.pnlVerküpfungen2.Name = "pnlVerküpfungen2"
        Me.pnlVerküpfungen2.Size = New System.Drawing.Size(418, 207)
        Me.pnlVerküpfungen2.TabIndex = 6
        '
        'lblVerknüpfungsInfo
        '
        Me.lblVerknüpfungsInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVerknüpfungsInfo.Location = New System.Drawing.Point(3, 3)
        Me.lblVerknüpfungsInfo.Name = "lblVerknüpfungsInfo"
        Me.lblVerknüpfungsInfo.Size = New System.Drawing.Size(412, 140)
        Me.lblVerknüpfungsInfo.TabIndex = 1
        '
        'lblVerteiler
        '
        Me.lblVerteiler.AutoSize = True
        Me.lblVerteiler.Location = New System.Drawing.Point(3, 157)
        Me.lblVerteiler.Name = "lblVerteiler"
        Me.lblVerteiler.Size = New System.Drawing.Size(51, 13)
        Me.lblVerteiler.TabIndex = 2
        Me.lblVerteiler.Text = "Verteiler:"
        '
        'txtVerteiler
        '
        Me.txtVerteiler.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVerteiler.Location = New System.Drawing.Point(60, 154)
        Me.txtVerteiler.Name = "txtVerteiler"
        Me.txtVerteiler.ReadOnly = True
        Me.txtVerteiler.Size = New System.Drawing.Size(330, 20)
        Me.txtVerteiler.TabIndex = 3
        '
        'tabDetailsPgAktivitaeten
        '
        Me.tabDetailsPgAktivitaeten.Controls.Add(Me.C1fgAktivitaeten)
        Me.tabDetailsPgAktivitaeten.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgAktivitaeten.Name = "tabDetailsPgAktivitaeten"
        Me.tabDetailsPgAktivitaeten.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgAktivitaeten.TabIndex = 5
        Me.tabDetailsPgAktivitaeten.Text = "Aktivitäten"
        Me.tabDetailsPgAktivitaeten.UseVisualStyleBackColor = True
        '
        'C1fgAktivitaeten
        '
        Me.C1fgAktivitaeten.AllowEditing = False
        Me.C1fgAktivitaeten.ColumnInfo = resources.GetString("C1fgAktivitaeten.ColumnInfo")
        Me.C1fgAktivitaeten.ContextMenuStrip = Me.mnuPopUpAktivitaeten
        Me.C1fgAktivitaeten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1fgAktivitaeten.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgAktivitaeten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgAktivitaeten.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.C1fgAktivitaeten.Location = New System.Drawing.Point(0, 0)
        Me.C1fgAktivitaeten.Name = "C1fgAktivitaeten"
        Me.C1fgAktivitaeten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgAktivitaeten.ShowCellLabels = True
        Me.C1fgAktivitaeten.Size = New System.Drawing.Size(847, 213)
        Me.C1fgAktivitaeten.StyleInfo = resources.GetString("C1fgAktivitaeten.StyleInfo")
        Me.C1fgAktivitaeten.TabIndex = 0
        Me.C1fgAktivitaeten.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabDetailsPgRechnungsJournal
        '
        Me.tabDetailsPgRechnungsJournal.Controls.Add(Me.lblRechnungenNoRights)
        Me.tabDetailsPgRechnungsJournal.Controls.Add(Me.C1fgRechnungen)
        Me.tabDetailsPgRechnungsJournal.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgRechnungsJournal.Name = "tabDetailsPgRechnungsJournal"
        Me.tabDetailsPgRechnungsJournal.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgRechnungsJournal.TabIndex = 6
        Me.tabDetailsPgRechnungsJournal.Text = "Rechnungen"
        Me.tabDetailsPgRechnungsJournal.UseVisualStyleBackColor = True
        '
        'lblRechnungenNoRights
        '
        Me.lblRechnungenNoRights.Location = New System.Drawing.Point(87, 78)
        Me.lblRechnungenNoRights.Name = "lblRechnungenNoRights"
        Me.lblRechnungenNoRights.Size = New System.Drawing.Size(536, 17)
        Me.lblRechnungenNoRights.TabIndex = 2
        Me.lblRechnungenNoRights.Text = "Sie haben nicht die erforderlichen Rechte, um die Rechnungen anzuzeigen!"
        Me.lblRechnungenNoRights.Visible = False
        '
        'C1fgRechnungen
        '
        Me.C1fgRechnungen.AllowEditing = False
        Me.C1fgRechnungen.ColumnInfo = resources.GetString("C1fgRechnungen.ColumnInfo")
        Me.C1fgRechnungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1fgRechnungen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgRechnungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgRechnungen.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.C1fgRechnungen.Location = New System.Drawing.Point(0, 0)
        Me.C1fgRechnungen.Name = "C1fgRechnungen"
        Me.C1fgRechnungen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgRechnungen.ShowCellLabels = True
        Me.C1fgRechnungen.Size = New System.Drawing.Size(847, 213)
        Me.C1fgRechnungen.StyleInfo = resources.GetString("C1fgRechnungen.StyleInfo")
        Me.C1fgRechnungen.TabIndex = 0
        Me.C1fgRechnungen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabDetailsPgWartung
        '
        Me.tabDetailsPgWartung.Controls.Add(Me.lblWartungenNoRights)
        Me.tabDetailsPgWartung.Controls.Add(Me.C1fgWartungen)
        Me.tabDetailsPgWartung.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgWartung.Name = "tabDetailsPgWartung"
        Me.tabDetailsPgWartung.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgWartung.TabIndex = 7
        Me.tabDetailsPgWartung.Text = "Wartung"
        Me.tabDetailsPgWartung.UseVisualStyleBackColor = True
        '
        'lblWartungenNoRights
        '
        Me.lblWartungenNoRights.Location = New System.Drawing.Point(87, 78)
        Me.lblWartungenNoRights.Name = "lblWartungenNoRights"
        Me.lblWartungenNoRights.Size = New System.Drawing.Size(536, 17)
        Me.lblWartungenNoRights.TabIndex = 2
        Me.lblWartungenNoRights.Text = "Sie haben nicht die erforderlichen Rechte, um die Wartungsanlagen anzuzeigen!"
        Me.lblWartungenNoRights.Visible = False
        '
        'C1fgWartungen
        '
        Me.C1fgWartungen.AllowEditing = False
        Me.C1fgWartungen.ColumnInfo = resources.GetString("C1fgWartungen.ColumnInfo")
        Me.C1fgWartungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1fgWartungen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgWartungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgWartungen.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.C1fgWartungen.Location = New System.Drawing.Point(0, 0)
        Me.C1fgWartungen.Name = "C1fgWartungen"
        Me.C1fgWartungen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgWartungen.ShowCellLabels = True
        Me.C1fgWartungen.Size = New System.Drawing.Size(847, 213)
        Me.C1fgWartungen.StyleInfo = resources.GetString("C1fgWartungen.StyleInfo")
        Me.C1fgWartungen.TabIndex = 0
        Me.C1fgWartungen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabDetailsPgAuftragsJournal
        '
        Me.tabDetailsPgAuftragsJournal.Controls.Add(Me.lbllAnzahlAufträge)
        Me.tabDetailsPgAuftragsJournal.Controls.Add(Me.lblAufträgeNoRights)
        Me.tabDetailsPgAuftragsJournal.Controls.Add(Me.C1fgAuftraege)
        Me.tabDetailsPgAuftragsJournal.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgAuftragsJournal.Name = "tabDetailsPgAuftragsJournal"
        Me.tabDetailsPgAuftragsJournal.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgAuftragsJournal.TabIndex = 8
        Me.tabDetailsPgAuftragsJournal.Text = "Aufträge"
        Me.tabDetailsPgAuftragsJournal.UseVisualStyleBackColor = True
        '
        'lbllAnzahlAufträge
        '
        Me.lbllAnzahlAufträge.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbllAnzahlAufträge.Location = New System.Drawing.Point(0, 196)
        Me.lbllAnzahlAufträge.Name = "lbllAnzahlAufträge"
        Me.lbllAnzahlAufträge.Size = New System.Drawing.Size(847, 17)
        Me.lbllAnzahlAufträge.TabIndex = 1
        '
        'lblAufträgeNoRights
        '
        Me.lblAufträgeNoRights.Location = New System.Drawing.Point(87, 78)
        Me.lblAufträgeNoRights.Name = "lblAufträgeNoRights"
        Me.lblAufträgeNoRights.Size = New System.Drawing.Size(536, 17)
        Me.lblAufträgeNoRights.TabIndex = 2
        Me.lblAufträgeNoRights.Text = "Sie haben nicht die erforderlichen Rechte, um die Aufträge anzuzeigen!"
        Me.lblAufträgeNoRights.Visible = False
        '
        'C1fgAuftraege
        '
        Me.C1fgAuftraege.AllowEditing = False
        Me.C1fgAuftraege.ColumnInfo = resources.GetString("C1fgAuftraege.ColumnInfo")
        Me.C1fgAuftraege.ContextMenuStrip = Me.mnuPopUpAufträge
        Me.C1fgAuftraege.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1fgAuftraege.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgAuftraege.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgAuftraege.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.C1fgAuftraege.Location = New System.Drawing.Point(0, 0)
        Me.C1fgAuftraege.Name = "C1fgAuftraege"
        Me.C1fgAuftraege.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgAuftraege.ShowCellLabels = True
        Me.C1fgAuftraege.Size = New System.Drawing.Size(847, 213)
        Me.C1fgAuftraege.StyleInfo = resources.GetString("C1fgAuftraege.StyleInfo")
        Me.C1fgAuftraege.TabIndex = 0
        Me.C1fgAuftraege.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabDetailsPgAngebotsJournal
        '
        Me.tabDetailsPgAngebotsJournal.Controls.Add(Me.lblAngeboteNoRights)
        Me.tabDetailsPgAngebotsJournal.Controls.Add(Me.C1fgAngebote)
        Me.tabDetailsPgAngebotsJournal.Location = New System.Drawing.Point(4, 22)
        Me.tabDetailsPgAngebotsJournal.Name = "tabDetailsPgAngebotsJournal"
        Me.tabDetailsPgAngebotsJournal.Size = New System.Drawing.Size(847, 213)
        Me.tabDetailsPgAngebotsJournal.TabIndex = 9
        Me.tabDetailsPgAngebotsJournal.Text = "Angebote"
        Me.tabDetailsPgAngebotsJournal.UseVisualStyleBackColor = True
        '
        'lblAngeboteNoRights
        '
        Me.lblAngeboteNoRights.Location = New System.Drawing.Point(87, 78)
        Me.lblAngeboteNoRights.Name = "lblAngeboteNoRights"
        Me.lblAngeboteNoRights.Size = New System.Drawing.Size(536, 17)
        Me.lblAngeboteNoRights.TabIndex = 2
        Me.lblAngeboteNoRights.Text = "Sie haben nicht die erforderlichen Rechte, um die Angebote anzuzeigen!"
        Me.lblAngeboteNoRights.Visible = False
        '
        'C1fgAngebote
        '
        Me.C1fgAngebote.AllowEditing = False
        Me.C1fgAngebote.ColumnInfo = resources.GetString("C1fgAngebote.ColumnInfo")
        Me.C1fgAngebote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1fgAngebote.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgAngebote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgAngebote.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.C1fgAngebote.Location = New System.Drawing.Point(0, 0)
        Me.C1fgAngebote.Name = "C1fgAngebote"
        Me.C1fgAngebote.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgAngebote.ShowCellLabels = True
        Me.C1fgAngebote.Size = New System.Drawing.Size(847, 213)
        Me.C1fgAngebote.StyleInfo = resources.GetString("C1fgAngebote.StyleInfo")
        Me.C1fgAngebote.TabIndex = 0
        Me.C1fgAngebote.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabInfoboard
        '
        Me.tabInfoboard.Controls.Add(Me.AdressInfoBoard1)
        Me.tabInfoboard.Location = New System.Drawing.Point(4, 22)
        Me.tabInfoboard.Name = "tabInfoboard"
        Me.tabInfoboard.Size = New System.Drawing.Size(847, 213)
        Me.tabInfoboard.TabIndex = 10
        Me.tabInfoboard.Text = "Infoboard"
        Me.tabInfoboard.UseVisualStyleBackColor = True
        '
        'AdressInfoBoard1
        '
        Me.AdressInfoBoard1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AdressInfoBoard1.Location = New System.Drawing.Point(0, 0)
        Me.AdressInfoBoard1.Name = "AdressInfoBoard1"
        Me.AdressInfoBoard1.Size = New System.Drawing.Size(847, 213)
        Me.AdressInfoBoard1.TabIndex = 0
        '
        'stsInfo
        '
        Me.stsInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsInfoLblStatus, Me.stsInfoLblErfasst, Me.stsInfoLblGeändert, Me.stsInfoLblLetzterZugriff})
        Me.stsInfo.Location = New System.Drawing.Point(0, 658)
        Me.stsInfo.Name = "stsInfo"
        Me.stsInfo.Size = New System.Drawing.Size(985, 22)
        Me.stsInfo.SizingGrip = False
        Me.stsInfo.TabIndex = 20
        '
        'stsInfoLblStatus
        '
        Me.stsInfoLblStatus.Name = "stsInfoLblStatus"
        Me.stsInfoLblStatus.Size = New System.Drawing.Size(380, 17)
        Me.stsInfoLblStatus.Spring = True
        Me.stsInfoLblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsInfoLblErfasst
        '
        Me.stsInfoLblErfasst.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stsInfoLblErfasst.Name = "stsInfoLblErfasst"
        Me.stsInfoLblErfasst.Size = New System.Drawing.Size(200, 17)
        Me.stsInfoLblErfasst.Text = "Erfasst:"
        '
        'stsInfoLblGeändert
        '
        Me.stsInfoLblGeändert.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stsInfoLblGeändert.Name = "stsInfoLblGeändert"
        Me.stsInfoLblGeändert.Size = New System.Drawing.Size(200, 17)
        Me.stsInfoLblGeändert.Text = "Geändert:"
        '
        'stsInfoLblLetzterZugriff
        '
        Me.stsInfoLblLetzterZugriff.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stsInfoLblLetzterZugriff.Name = "stsInfoLblLetzterZugriff"
        Me.stsInfoLblLetzterZugriff.Size = New System.Drawing.Size(200, 17)
        Me.stsInfoLblLetzterZugriff.Text = "Letzter Zugriff:"
        '
        'C1fgAdressen
        '
        Me.C1fgAdressen.AllowEditing = False
        Me.C1fgAdressen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1fgAdressen.ColumnInfo = resources.GetString("C1fgAdressen.ColumnInfo")
        Me.C1fgAdressen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1fgAdressen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1fgAdressen.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.C1fgAdressen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.C1fgAdressen.Location = New System.Drawing.Point(2, 498)
        Me.C1fgAdressen.Name = "C1fgAdressen"
        Me.C1fgAdressen.Rows.Count = 1
        Me.C1fgAdressen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1fgAdressen.ShowCellLabels = True
        Me.C1fgAdressen.Size = New System.Drawing.Size(830, 160)
        Me.C1fgAdressen.StyleInfo = resources.GetString("C1fgAdressen.StyleInfo")
        Me.C1fgAdressen.TabIndex = 5
        Me.C1fgAdressen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'imlInfoText
        '
        Me.imlInfoText.ImageStream = CType(resources.GetObject("imlInfoText.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlInfoText.TransparentColor = System.Drawing.Color.Transparent
        Me.imlInfoText.Images.SetKeyName(0, "leer.png")
        Me.imlInfoText.Images.SetKeyName(1, "gefuellt.png")
        '
        'imlKontakte
        '
        Me.imlKontakte.ImageStream = CType(resources.GetObject("imlKontakte.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlKontakte.TransparentColor = System.Drawing.Color.Transparent
        Me.imlKontakte.Images.SetKeyName(0, "telefon.png")
        Me.imlKontakte.Images.SetKeyName(1, "fax.png")
        Me.imlKontakte.Images.SetKeyName(2, "email.png")
        Me.imlKontakte.Images.SetKeyName(3, "web.png")
        Me.imlKontakte.Images.SetKeyName(4, "handy.png")
        Me.imlKontakte.Images.SetKeyName(5, "info.png")
        Me.imlKontakte.Images.SetKeyName(6, "ansprechpartner.png")
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(520, 300)
        Me.MonthCalendar1.MaxSelectionCount = 1
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 40
        Me.MonthCalendar1.Visible = False
        '
        'imlListZoom
        '
        Me.imlListZoom.ImageStream = CType(resources.GetObject("imlListZoom.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlListZoom.TransparentColor = System.Drawing.Color.Transparent
        Me.imlListZoom.Images.SetKeyName(0, "zoomin.png")
        Me.imlListZoom.Images.SetKeyName(1, "zoomout.png")
        '
        'mnuPopUpZahlKond
        '
        Me.mnuPopUpZahlKond.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpZahlKondDel})
        Me.mnuPopUpZahlKond.Name = "mnuPopUpZahlKond"
        Me.mnuPopUpZahlKond.Size = New System.Drawing.Size(240, 30)
        '
        'mnuPopUpZahlKondDel
        '
        Me.mnuPopUpZahlKondDel.Name = "mnuPopUpZahlKondDel"
        Me.mnuPopUpZahlKondDel.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpZahlKondDel.Text = "Zahlungskondition entfernen"
        '
        'mnuPopUpAddressDel
        '
        Me.mnuPopUpAddressDel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpAddressDelDel})
        Me.mnuPopUpAddressDel.Name = "mnuPopUpAddressDel"
        Me.mnuPopUpAddressDel.Size = New System.Drawing.Size(240, 30)
        '
        'mnuPopUpAddressDelDel
        '
        Me.mnuPopUpAddressDelDel.Name = "mnuPopUpAddressDelDel"
        Me.mnuPopUpAddressDelDel.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAddressDelDel.Text = "Adresse nur aus der Liste entfernen"
        '
        'mnuPopUp
        '
        Me.mnuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpNew, Me.mnuPopUpSeparator1, Me.mnuPopUpDel})
        Me.mnuPopUp.Name = "mnuPopUp"
        Me.mnuPopUp.Size = New System.Drawing.Size(240, 82)
        '
        'mnuPopUpNew
        '
        Me.mnuPopUpNew.Name = "mnuPopUpNew"
        Me.mnuPopUpNew.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpNew.Text = "Neu"
        '
        'mnuPopUpSeparator1
        '
        Me.mnuPopUpSeparator1.Name = "mnuPopUpSeparator1"
        Me.mnuPopUpSeparator1.Size = New System.Drawing.Size(236, 6)
        '
        'mnuPopUpDel
        '
        Me.mnuPopUpDel.Name = "mnuPopUpDel"
        Me.mnuPopUpDel.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpDel.Text = "Löschen"
        '
        'mnuPopUpVerknüpfungen
        '
        Me.mnuPopUpVerknüpfungen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpVerknüpfungenNew, Me.mnuPopUpVerknüpfungenSeparator1, Me.mnuPopUpVerknüpfungenDel, Me.mnuPopUpVerknüpfungenBemerkung})
        Me.mnuPopUpVerknüpfungen.Name = "mnuPopUpVerknüpfungen"
        Me.mnuPopUpVerknüpfungen.Size = New System.Drawing.Size(240, 108)
        '
        'mnuPopUpVerknüpfungenNew
        '
        Me.mnuPopUpVerknüpfungenNew.Name = "mnuPopUpVerknüpfungenNew"
        Me.mnuPopUpVerknüpfungenNew.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpVerknüpfungenNew.Text = "Neue Verknüpfung"
        '
        'mnuPopUpVerknüpfungenSeparator1
        '
        Me.mnuPopUpVerknüpfungenSeparator1.Name = "mnuPopUpVerknüpfungenSeparator1"
        Me.mnuPopUpVerknüpfungenSeparator1.Size = New System.Drawing.Size(236, 6)
        '
        'mnuPopUpVerknüpfungenDel
        '
        Me.mnuPopUpVerknüpfungenDel.Name = "mnuPopUpVerknüpfungenDel"
        Me.mnuPopUpVerknüpfungenDel.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpVerknüpfungenDel.Text = "Verknüpfung löschen"
        '
        'mnuPopUpVerknüpfungenBemerkung
        '
        Me.mnuPopUpVerknüpfungenBemerkung.Name = "mnuPopUpVerknüpfungenBemerkung"
        Me.mnuPopUpVerknüpfungenBemerkung.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpVerknüpfungenBemerkung.Text = "Bemerkung bearbeiten"
        '
        'mnuPopUPSpezialsuche
        '
        Me.mnuPopUPSpezialsuche.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUPSpezialsucheDel, Me.mnuPopUPSpezialsucheClear, Me.mnuPopUPSpezialsucheSeparator1, Me.mnuPopUPSpezialsucheMischliste})
        Me.mnuPopUPSpezialsuche.Name = "mnuPopUPSpezialsuche"
        Me.mnuPopUPSpezialsuche.Size = New System.Drawing.Size(240, 108)
        '
        'mnuPopUPSpezialsucheDel
        '
        Me.mnuPopUPSpezialsucheDel.Name = "mnuPopUPSpezialsucheDel"
        Me.mnuPopUPSpezialsucheDel.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUPSpezialsucheDel.Text = "Löschen"
        '
        'mnuPopUPSpezialsucheClear
        '
        Me.mnuPopUPSpezialsucheClear.Name = "mnuPopUPSpezialsucheClear"
        Me.mnuPopUPSpezialsucheClear.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUPSpezialsucheClear.Text = "Liste leeren"
        '
        'mnuPopUPSpezialsucheSeparator1
        '
        Me.mnuPopUPSpezialsucheSeparator1.Name = "mnuPopUPSpezialsucheSeparator1"
        Me.mnuPopUPSpezialsucheSeparator1.Size = New System.Drawing.Size(236, 6)
        '
        'mnuPopUPSpezialsucheMischliste
        '
        Me.mnuPopUPSpezialsucheMischliste.Name = "mnuPopUPSpezialsucheMischliste"
        Me.mnuPopUPSpezialsucheMischliste.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUPSpezialsucheMischliste.Text = "Mischliste"
        '
        'mnuPopUpAktivitaeten
        '
        Me.mnuPopUpAktivitaeten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpAktivitaetenNew, Me.mnuPopUpAktivitaetenSeparator1})
        Me.mnuPopUpAktivitaeten.Name = "mnuPopUpAktivitaeten"
        Me.mnuPopUpAktivitaeten.Size = New System.Drawing.Size(240, 56)
        '
        'mnuPopUpAktivitaetenNew
        '
        Me.mnuPopUpAktivitaetenNew.Name = "mnuPopUpAktivitaetenNew"
        Me.mnuPopUpAktivitaetenNew.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAktivitaetenNew.Text = "Neue Aktivität"
        '
        'mnuPopUpAktivitaetenSeparator1
        '
        Me.mnuPopUpAktivitaetenSeparator1.Name = "mnuPopUpAktivitaetenSeparator1"
        Me.mnuPopUpAktivitaetenSeparator1.Size = New System.Drawing.Size(236, 6)
        '
        'mnuPopUpAufträge
        '
        Me.mnuPopUpAufträge.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpAufträgeAuftragÖffnen, Me.mnuPopUpAufträgeAuftragÜbernehmen, Me.mnuPopUpAufträgeSeparator1, Me.mnuPopUpAufträgeRegieAuftragNeu, Me.mnuPopUpAufträgeProjektNeu})
        Me.mnuPopUpAufträge.Name = "mnuPopUpAufträge"
        Me.mnuPopUpAufträge.Size = New System.Drawing.Size(240, 134)
        '
        'mnuPopUpAufträgeAuftragÖffnen
        '
        Me.mnuPopUpAufträgeAuftragÖffnen.Name = "mnuPopUpAufträgeAuftragÖffnen"
        Me.mnuPopUpAufträgeAuftragÖffnen.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAufträgeAuftragÖffnen.Text = "Auftrag öffnen"
        '
        'mnuPopUpAufträgeAuftragÜbernehmen
        '
        Me.mnuPopUpAufträgeAuftragÜbernehmen.Name = "mnuPopUpAufträgeAuftragÜbernehmen"
        Me.mnuPopUpAufträgeAuftragÜbernehmen.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAufträgeAuftragÜbernehmen.Text = "Auftrag übernehmen"
        '
        'mnuPopUpAufträgeSeparator1
        '
        Me.mnuPopUpAufträgeSeparator1.Name = "mnuPopUpAufträgeSeparator1"
        Me.mnuPopUpAufträgeSeparator1.Size = New System.Drawing.Size(236, 6)
        '
        'mnuPopUpAufträgeRegieAuftragNeu
        '
        Me.mnuPopUpAufträgeRegieAuftragNeu.Name = "mnuPopUpAufträgeRegieAuftragNeu"
        Me.mnuPopUpAufträgeRegieAuftragNeu.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAufträgeRegieAuftragNeu.Text = "Neuer Regieauftrag"
        '
        'mnuPopUpAufträgeProjektNeu
        '
        Me.mnuPopUpAufträgeProjektNeu.Name = "mnuPopUpAufträgeProjektNeu"
        Me.mnuPopUpAufträgeProjektNeu.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAufträgeProjektNeu.Text = "Neues Projekt"
        '
        'mnuPopUpAddressCopy
        '
        Me.mnuPopUpAddressCopy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpAddressCopyContacts, Me.mnuPopUpAddressCopyComplete})
        Me.mnuPopUpAddressCopy.Name = "mnuPopUpAddressCopy"
        Me.mnuPopUpAddressCopy.Size = New System.Drawing.Size(240, 56)
        '
        'mnuPopUpAddressCopyContacts
        '
        Me.mnuPopUpAddressCopyContacts.Name = "mnuPopUpAddressCopyContacts"
        Me.mnuPopUpAddressCopyContacts.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAddressCopyContacts.Text = "Adresse mit Kontakten kopieren"
        '
        'mnuPopUpAddressCopyComplete
        '
        Me.mnuPopUpAddressCopyComplete.Name = "mnuPopUpAddressCopyComplete"
        Me.mnuPopUpAddressCopyComplete.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpAddressCopyComplete.Text = "Adresse vollständig kopieren"
        '
        'tmrComboBoxes
        '
        Me.tmrComboBoxes.Interval = 300
        '
        'tmrShowGeschichte
        '
        Me.tmrShowGeschichte.Interval = 300
        '
        'tmrShowArtikelStatistik
        '
        Me.tmrShowArtikelStatistik.Interval = 300
        '
        'tmrTxtAdrNrA
        '
        Me.tmrTxtAdrNrA.Interval = 300
        '
        'tmrSelectAll
        '
        Me.tmrSelectAll.Interval = 50
        '
        'mnuPopUpWartung
        '
        Me.mnuPopUpWartung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopUpWartungNeu})
        Me.mnuPopUpWartung.Name = "mnuPopUpWartung"
        Me.mnuPopUpWartung.Size = New System.Drawing.Size(240, 26)
        '
        'mnuPopUpWartungNeu
        '
        Me.mnuPopUpWartungNeu.Name = "mnuPopUpWartungNeu"
        Me.mnuPopUpWartungNeu.Size = New System.Drawing.Size(239, 22)
        Me.mnuPopUpWartungNeu.Text = "Neue Wartungsanlage"
        '
        'bgwSearchTextRech
        '
        Me.bgwSearchTextRech.WorkerSupportsCancellation = True
        '
        'bgwSpecialSearch
        '
        Me.bgwSpecialSearch.WorkerSupportsCancellation = True
        '
        'bgwAdressGet
        '
        Me.bgwAdressGet.WorkerSupportsCancellation = True
        '
        'pnlAlvedorInfo
        '
        Me.pnlAlvedorInfo.Controls.Add(Me.lblAlvedorInfoSoftwarePflege)
        Me.pnlAlvedorInfo.Controls.Add(Me.lblAlvedorInfoVpSupport)
        Me.pnlAlvedorInfo.Controls.Add(Me.lblAlvedorInfoSupportsOffen)
        Me.pnlAlvedorInfo.Controls.Add(Me.lblAlvedorInfoSupportsHeute)
        Me.pnlAlvedorInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAlvedorInfo.Location = New System.Drawing.Point(560, 2)
        Me.pnlAlvedorInfo.Name = "pnlAlvedorInfo"
        Me.pnlAlvedorInfo.Size = New System.Drawing.Size(297, 23)
        Me.pnlAlvedorInfo.TabIndex = 41
        Me.pnlAlvedorInfo.Visible = False
        '
        'btnSearchSpecial
        '
        Me.btnSearchSpecial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchSpecial.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearchSpecial.bnAnzahl = Nothing
        Me.btnSearchSpecial.bnImage = CType(resources.GetObject("btnSearchSpecial.bnImage"), System.Drawing.Bitmap)
        Me.btnSearchSpecial.bnImageDisabled = CType(resources.GetObject("btnSearchSpecial.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSearchSpecial.bnImageDown = CType(resources.GetObject("btnSearchSpecial.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSearchSpecial.bnInfoObject = Me.lblStatus
        Me.btnSearchSpecial.bnInfoText = "Spezialsuche starten"
        Me.btnSearchSpecial.bnLizenzVorhanden = True
        Me.btnSearchSpecial.bnLogikVorhanden = True
        Me.btnSearchSpecial.bnParentButton = Nothing
        Me.btnSearchSpecial.bnRechtVorhanden = True
        Me.btnSearchSpecial.CausesValidation = False
        Me.btnSearchSpecial.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchSpecial.IsDefault = False
        Me.btnSearchSpecial.Location = New System.Drawing.Point(867, 29)
        Me.btnSearchSpecial.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchSpecial.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSearchSpecial.Name = "btnSearchSpecial"
        Me.btnSearchSpecial.Size = New System.Drawing.Size(113, 29)
        Me.btnSearchSpecial.TabIndex = 50
        Me.btnSearchSpecial.Text = "Spe&zialsuche"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.BackColor = System.Drawing.SystemColors.Control
        Me.btnExport.bnAnzahl = Nothing
        Me.btnExport.bnImage = CType(resources.GetObject("btnExport.bnImage"), System.Drawing.Bitmap)
        Me.btnExport.bnImageDisabled = CType(resources.GetObject("btnExport.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnExport.bnImageDown = CType(resources.GetObject("btnExport.bnImageDown"), System.Drawing.Bitmap)
        Me.btnExport.bnInfoObject = Me.lblStatus
        Me.btnExport.bnInfoText = "Adressen exportieren"
        Me.btnExport.bnLizenzVorhanden = True
        Me.btnExport.bnLogikVorhanden = True
        Me.btnExport.bnParentButton = Me.btnSearchSpecial
        Me.btnExport.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnExport.bnRechtVorhanden = True
        Me.btnExport.CausesValidation = False
        Me.btnExport.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnExport.IsDefault = False
        Me.btnExport.Location = New System.Drawing.Point(867, 60)
        Me.btnExport.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnExport.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(113, 29)
        Me.btnExport.TabIndex = 51
        Me.btnExport.Text = "E&xport"
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrint.bnAnzahl = Nothing
        Me.btnPrint.bnImage = CType(resources.GetObject("btnPrint.bnImage"), System.Drawing.Bitmap)
        Me.btnPrint.bnImageDisabled = CType(resources.GetObject("btnPrint.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnPrint.bnImageDown = CType(resources.GetObject("btnPrint.bnImageDown"), System.Drawing.Bitmap)
        Me.btnPrint.bnInfoObject = Me.lblStatus
        Me.btnPrint.bnInfoText = "Adressen drucken"
        Me.btnPrint.bnLizenzVorhanden = True
        Me.btnPrint.bnLogikVorhanden = True
        Me.btnPrint.bnParentButton = Me.btnExport
        Me.btnPrint.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnPrint.bnRechtVorhanden = True
        Me.btnPrint.bnStandardButton = Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Drucken_Standard
        Me.btnPrint.CausesValidation = False
        Me.btnPrint.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnPrint.IsDefault = False
        Me.btnPrint.Location = New System.Drawing.Point(867, 91)
        Me.btnPrint.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnPrint.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(113, 29)
        Me.btnPrint.TabIndex = 52
        Me.btnPrint.Text = "&Drucken"
        '
        'btnInfoText
        '
        Me.btnInfoText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInfoText.BackColor = System.Drawing.SystemColors.Control
        Me.btnInfoText.bnAnzahl = Nothing
        Me.btnInfoText.bnImage = CType(resources.GetObject("btnInfoText.bnImage"), System.Drawing.Bitmap)
        Me.btnInfoText.bnImageDisabled = CType(resources.GetObject("btnInfoText.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnInfoText.bnImageDown = CType(resources.GetObject("btnInfoText.bnImageDown"), System.Drawing.Bitmap)
        Me.btnInfoText.bnInfoObject = Me.lblStatus
        Me.btnInfoText.bnInfoText = "Notiz zur Adresse anzeigen"
        Me.btnInfoText.bnLizenzVorhanden = True
        Me.btnInfoText.bnLogikVorhanden = True
        Me.btnInfoText.bnParentButton = Me.btnPrint
        Me.btnInfoText.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnInfoText.bnRechtVorhanden = True
        Me.btnInfoText.CausesValidation = False
        Me.btnInfoText.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnInfoText.IsDefault = False
        Me.btnInfoText.Location = New System.Drawing.Point(867, 122)
        Me.btnInfoText.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnInfoText.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnInfoText.Name = "btnInfoText"
        Me.btnInfoText.Size = New System.Drawing.Size(113, 29)
        Me.btnInfoText.TabIndex = 53
        Me.btnInfoText.Text = "&Notiz"
        '
        'btnReport
        '
        Me.btnReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReport.BackColor = System.Drawing.SystemColors.Control
        Me.btnReport.bnAnzahl = Nothing
        Me.btnReport.bnImage = CType(resources.GetObject("btnReport.bnImage"), System.Drawing.Bitmap)
        Me.btnReport.bnImageDisabled = CType(resources.GetObject("btnReport.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnReport.bnImageDown = CType(resources.GetObject("btnReport.bnImageDown"), System.Drawing.Bitmap)
        Me.btnReport.bnInfoObject = Me.lblStatus
        Me.btnReport.bnInfoText = "Berichte zur Adresse"
        Me.btnReport.bnLizenzVorhanden = True
        Me.btnReport.bnLogikVorhanden = True
        Me.btnReport.bnParentButton = Me.btnInfoText
        Me.btnReport.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnReport.bnRechtVorhanden = True
        Me.btnReport.CausesValidation = False
        Me.btnReport.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReport.IsDefault = False
        Me.btnReport.Location = New System.Drawing.Point(867, 153)
        Me.btnReport.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnReport.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(113, 29)
        Me.btnReport.TabIndex = 54
        Me.btnReport.Text = "&Berichte"
        '
        'btnArtikelStatistik
        '
        Me.btnArtikelStatistik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnArtikelStatistik.BackColor = System.Drawing.SystemColors.Control
        Me.btnArtikelStatistik.bnAnzahl = Nothing
        Me.btnArtikelStatistik.bnImage = CType(resources.GetObject("btnArtikelStatistik.bnImage"), System.Drawing.Bitmap)
        Me.btnArtikelStatistik.bnImageDisabled = CType(resources.GetObject("btnArtikelStatistik.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnArtikelStatistik.bnImageDown = CType(resources.GetObject("btnArtikelStatistik.bnImageDown"), System.Drawing.Bitmap)
        Me.btnArtikelStatistik.bnInfoObject = Me.lblStatus
        Me.btnArtikelStatistik.bnInfoText = "Artikelstatistik zur Adresse anzeigen"
        Me.btnArtikelStatistik.bnLizenzVorhanden = True
        Me.btnArtikelStatistik.bnLogikVorhanden = True
        Me.btnArtikelStatistik.bnParentButton = Me.btnReport
        Me.btnArtikelStatistik.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnArtikelStatistik.bnRechtVorhanden = True
        Me.btnArtikelStatistik.CausesValidation = False
        Me.btnArtikelStatistik.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnArtikelStatistik.IsDefault = False
        Me.btnArtikelStatistik.Location = New System.Drawing.Point(867, 184)
        Me.btnArtikelStatistik.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnArtikelStatistik.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnArtikelStatistik.Name = "btnArtikelStatistik"
        Me.btnArtikelStatistik.Size = New System.Drawing.Size(113, 29)
        Me.btnArtikelStatistik.TabIndex = 55
        Me.btnArtikelStatistik.Text = "&Artikelstatistik"
        '
        'btnGeschichte
        '
        Me.btnGeschichte.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGeschichte.BackColor = System.Drawing.SystemColors.Control
        Me.btnGeschichte.bnAnzahl = Nothing
        Me.btnGeschichte.bnImage = CType(resources.GetObject("btnGeschichte.bnImage"), System.Drawing.Bitmap)
        Me.btnGeschichte.bnImageDisabled = CType(resources.GetObject("btnGeschichte.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnGeschichte.bnImageDown = CType(resources.GetObject("btnGeschichte.bnImageDown"), System.Drawing.Bitmap)
        Me.btnGeschichte.bnInfoObject = Me.lblStatus
        Me.btnGeschichte.bnInfoText = "Historie zur Adresse anzeigen"
        Me.btnGeschichte.bnLizenzVorhanden = True
        Me.btnGeschichte.bnLogikVorhanden = True
        Me.btnGeschichte.bnParentButton = Me.btnArtikelStatistik
        Me.btnGeschichte.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnGeschichte.bnRechtVorhanden = True
        Me.btnGeschichte.CausesValidation = False
        Me.btnGeschichte.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnGeschichte.IsDefault = False
        Me.btnGeschichte.Location = New System.Drawing.Point(867, 215)
        Me.btnGeschichte.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnGeschichte.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnGeschichte.Name = "btnGeschichte"
        Me.btnGeschichte.Size = New System.Drawing.Size(113, 29)
        Me.btnGeschichte.TabIndex = 56
        Me.btnGeschichte.Text = "&Historie"
        '
        'btnArchiv
        '
        Me.btnArchiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnArchiv.BackColor = System.Drawing.SystemColors.Control
        Me.btnArchiv.bnAnzahl = Nothing
        Me.btnArchiv.bnImage = CType(resources.GetObject("btnArchiv.bnImage"), System.Drawing.Bitmap)
        Me.btnArchiv.bnImageDisabled = CType(resources.GetObject("btnArchiv.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnArchiv.bnImageDown = CType(resources.GetObject("btnArchiv.bnImageDown"), System.Drawing.Bitmap)
        Me.btnArchiv.bnInfoObject = Me.lblStatus
        Me.btnArchiv.bnInfoText = "Archiv zur Adresse anzeigen"
        Me.btnArchiv.bnLizenzVorhanden = True
        Me.btnArchiv.bnLogikVorhanden = True
        Me.btnArchiv.bnParentButton = Me.btnGeschichte
        Me.btnArchiv.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnArchiv.bnRechtVorhanden = True
        Me.btnArchiv.CausesValidation = False
        Me.btnArchiv.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnArchiv.IsDefault = False
        Me.btnArchiv.Location = New System.Drawing.Point(867, 246)
        Me.btnArchiv.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnArchiv.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnArchiv.Name = "btnArchiv"
        Me.btnArchiv.Size = New System.Drawing.Size(113, 29)
        Me.btnArchiv.TabIndex = 57
        Me.btnArchiv.Text = "Ar&chiv"
        '
        'btnTermine
        '
        Me.btnTermine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTermine.BackColor = System.Drawing.SystemColors.Control
        Me.btnTermine.bnAnzahl = Nothing
        Me.btnTermine.bnImage = CType(resources.GetObject("btnTermine.bnImage"), System.Drawing.Bitmap)
        Me.btnTermine.bnImageDisabled = CType(resources.GetObject("btnTermine.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnTermine.bnImageDown = CType(resources.GetObject("btnTermine.bnImageDown"), System.Drawing.Bitmap)
        Me.btnTermine.bnInfoObject = Me.lblStatus
        Me.btnTermine.bnInfoText = "Termine zur Adresse anzeigen"
        Me.btnTermine.bnLizenzVorhanden = True
        Me.btnTermine.bnLogikVorhanden = True
        Me.btnTermine.bnParentButton = Me.btnArchiv
        Me.btnTermine.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnTermine.bnRechtVorhanden = True
        Me.btnTermine.CausesValidation = False
        Me.btnTermine.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnTermine.IsDefault = False
        Me.btnTermine.Location = New System.Drawing.Point(867, 277)
        Me.btnTermine.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnTermine.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnTermine.Name = "btnTermine"
        Me.btnTermine.Size = New System.Drawing.Size(113, 29)
        Me.btnTermine.TabIndex = 58
        Me.btnTermine.Text = "&Termine"
        '
        'btnErBuch
        '
        Me.btnErBuch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnErBuch.BackColor = System.Drawing.SystemColors.Control
        Me.btnErBuch.bnAnzahl = Nothing
        Me.btnErBuch.bnImage = CType(resources.GetObject("btnErBuch.bnImage"), System.Drawing.Bitmap)
        Me.btnErBuch.bnImageDisabled = CType(resources.GetObject("btnErBuch.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnErBuch.bnImageDown = CType(resources.GetObject("btnErBuch.bnImageDown"), System.Drawing.Bitmap)
        Me.btnErBuch.bnInfoObject = Me.lblStatus
        Me.btnErBuch.bnInfoText = "Eingangsrechnungsbuch zur Adresse anzeigen"
        Me.btnErBuch.bnLizenzVorhanden = True
        Me.btnErBuch.bnLogikVorhanden = True
        Me.btnErBuch.bnParentButton = Me.btnTermine
        Me.btnErBuch.bnPositionierung = Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.unterhalb
        Me.btnErBuch.bnRechtVorhanden = True
        Me.btnErBuch.CausesValidation = False
        Me.btnErBuch.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnErBuch.IsDefault = False
        Me.btnErBuch.Location = New System.Drawing.Point(867, 308)
        Me.btnErBuch.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnErBuch.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnErBuch.Name = "btnErBuch"
        Me.btnErBuch.Size = New System.Drawing.Size(113, 29)
        Me.btnErBuch.TabIndex = 59
        Me.btnErBuch.Text = "&ER-Buch"
        '
        'btnMoveFirst
        '
        Me.btnMoveFirst.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveFirst.BackColor = System.Drawing.SystemColors.Control
        Me.btnMoveFirst.bnAnzahl = Nothing
        Me.btnMoveFirst.bnImage = CType(resources.GetObject("btnMoveFirst.bnImage"), System.Drawing.Bitmap)
        Me.btnMoveFirst.bnImageDisabled = CType(resources.GetObject("btnMoveFirst.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnMoveFirst.bnImageDown = CType(resources.GetObject("btnMoveFirst.bnImageDown"), System.Drawing.Bitmap)
        Me.btnMoveFirst.bnInfoObject = Me.lblStatus
        Me.btnMoveFirst.bnInfoText = "Zur ersten Adresse springen"
        Me.btnMoveFirst.bnLizenzVorhanden = True
        Me.btnMoveFirst.bnLogikVorhanden = True
        Me.btnMoveFirst.bnParentButton = Nothing
        Me.btnMoveFirst.bnRechtVorhanden = True
        Me.btnMoveFirst.CausesValidation = False
        Me.btnMoveFirst.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnMoveFirst.IsDefault = False
        Me.btnMoveFirst.Location = New System.Drawing.Point(867, 430)
        Me.btnMoveFirst.MaximumSize = New System.Drawing.Size(29, 29)
        Me.btnMoveFirst.MinimumSize = New System.Drawing.Size(29, 29)
        Me.btnMoveFirst.Name = "btnMoveFirst"
        Me.btnMoveFirst.Size = New System.Drawing.Size(29, 29)
        Me.btnMoveFirst.TabIndex = 60
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDel.BackColor = System.Drawing.SystemColors.Control
        Me.btnDel.bnAnzahl = Nothing
        Me.btnDel.ContextMenuStrip = Me.mnuPopUpAddressDel
    End Sub

End Class
