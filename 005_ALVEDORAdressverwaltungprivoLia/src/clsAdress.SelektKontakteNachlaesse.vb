' Maintains the secondary data of the active address oAdressen(nActiveAddressIndex) on the form
' oFrmPrivoLia: select values, banks, contacts, the special factor and discounts. The add methods
' look up an exact match first, create a record only when none exists, then append it to the
' matching form combo and remember its combo index. The Get and Show methods fill form controls
' while bNoEvents suppresses the form's handlers. The Save methods write only when their change
' flag is set and clear it after success. Errors go through ErrorLog with the step named in
' sLastAction and return -1 or False.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis

Partial Friend Class clsAdress
    Implements IDisposable

#Region " Attribute "

    ' Form-Objekte

    ' allgemeine Attribute

    ' Adressen

    ' Banken

    ' Rabatte

    ' Selekts
    ' Banken

    ' Sonderfaktoren

#End Region

#Region "Selekt"

    ''' <summary>
    ''' Returns the id of the first-level select value sSelekt1. An exact match already in
    ''' oSelekt12Add is reused; otherwise a new entry is added. Empty input returns -1 and leaves
    ''' nSelekt1Id unchanged. An exception logs the failing step, also returns -1 and does not touch
    ''' nSelekt1Id.
    ''' </summary>
    Friend Function Selekt1Add(ByVal sSelekt1 As String, ByRef oSelekt12Add As Selekts, ByRef oFormParent As frmPrivoLia) As Integer

        ' sLastAction records the step in progress, so the error message names where an exception
        ' came from; each step below sets it before acting.
        Dim sLastAction As String = ""

        Try

            ' Leereinträge ignorieren
            If sSelekt1 = "" Then Return -1

            sLastAction = "Prüfen, ob der Selekt1 bereits existiert"

            ' Gibt es den Selekt1 bereits?
            Dim nSelekt1 As Integer = oSelekt12Add.Exists(sSelekt1, 1, enuSearchType.Exact)

            ' falls nicht, entsprechenden Selekt1 anlegen
            If nSelekt1 = -1 Then

                ' The new Selekt starts with SelektId -1 and is tagged as level Selekt1. The id
                ' used afterwards is the one Add returns.
                Dim oSelekt As Selekt = New Selekt

                With oSelekt

                    sLastAction = "SelektId festlegen"
                    .SelektId = -1

                    sLastAction = "Selekt1 übernehmen"
                    .Selekt = sSelekt1

                    sLastAction = "SelektIndex festlegen"
                    .SelektIndex = Selekts.enuSelektIndex.Selekt1

                End With

                sLastAction = "Selekt1 speichern"
                nSelekt1 = oSelekt12Add.Add(oSelekt)


                ' The combo is extended only for a newly added value with a valid id, and only
                ' when a form was passed; an existing value leaves the combo and nSelekt1Index as
                ' they are. The index is written to the form's own oClsAdress instance and equals
                ' the last combo position, e.g. 4 after a fifth item.
                If oFormParent IsNot Nothing AndAlso Not nSelekt1 = -1 Then

                    sLastAction = "Auswahl für Selekt1 aktualisieren"
                    oFormParent.cboSelekt1.Items.Add(sSelekt1)

                    sLastAction = "Selekt1Index festlegen"
                    oFormParent.oClsAdress.nSelekt1Index = oFormParent.cboSelekt1.Items.Count - 1

                End If

            End If

            ' Assigned for every non-empty call that does not throw, whether the value was found
            ' or added, so a failed Add sets the remembered id to -1.
            nSelekt1Id = nSelekt1

            Return nSelekt1

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern des Selekt1!" & vbNewLine & "Bei: '" & sLastAction & "' ",
                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation,
                LoginInfo, APP_NAME, sLogFile)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Same flow as Selekt1Add for the second level: level 2 is searched exactly, a new Selekt is
    ''' tagged Selekt2, and cboSelekt2 and nSelekt2Index grow only for a newly added value. Empty
    ''' input and exceptions return -1 without assigning nSelekt2Id.
    ''' </summary>
    Friend Function Selekt2Add(ByVal sSelekt2 As String, ByRef oSelekt22Add As Selekts, ByRef oFormParent As frmPrivoLia) As Integer

        Dim sLastAction As String = ""

        Try

            ' Leereinträge ignorieren
            If sSelekt2 = "" Then Return -1

            sLastAction = "Prüfen, ob Selekt2 bereits existiert"

            ' Gibt es den Selekt2 bereits?
            Dim nSelekt2 As Integer = oSelekt22Add.Exists(sSelekt2, 2, enuSearchType.Exact)

            ' falls noch nocht, entsprechenden Selekt2 anlegen
            If nSelekt2 = -1 Then

                Dim oSelekt As Selekt = New Selekt

                With oSelekt

                    sLastAction = "SelektId festlegen"
                    .SelektId = -1

                    sLastAction = "Selekt2 übernehmen"
                    .Selekt = sSelekt2

                    sLastAction = "SelektIndex festlegen"
                    .SelektIndex = Selekts.enuSelektIndex.Selekt2

                End With

                sLastAction = "Selekt2 speichern"
                nSelekt2 = oSelekt22Add.Add(oSelekt)


                ' nSelekt2Id still holds the result of the previous call here, because it is
                ' only overwritten further down. The combo is only extended when the current
                ' Add returned a valid id.
                If oFormParent IsNot Nothing Then

                    ' nur, wenn der Selekt2 gebuchten Datensätzen zugewiesen wird, werden auch Comboboxeinträge aktualisiert
                    If Not nSelekt2 = -1 Then

                        sLastAction = "Auswahl für Selekt2 aktualisieren"
                        oFormParent.cboSelekt2.Items.Add(sSelekt2)

                        sLastAction = "Selekt2Index festlegen"
                        oFormParent.oClsAdress.nSelekt2Index = oFormParent.cboSelekt2.Items.Count - 1

                    End If

                End If

            End If

            nSelekt2Id = nSelekt2

            Return nSelekt2

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern des Selekt2!" & vbNewLine & "Bei: '" & sLastAction & "' ",
                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation,
                LoginInfo, APP_NAME, sLogFile)
            Return -1
        End Try

    End Function

#End Region

#Region "Kontakte"

    ''' <summary>
    ''' Makes sure a bank with this BIC and name exists and leaves its id in nBankId. It works on
    ''' the class fields oBanken and oFrmPrivoLia rather than on parameters. The result only reports
    ''' whether an exception occurred: a failed Add still returns True, with nBankId at -1.
    ''' </summary>
    Friend Function BankAdd(ByVal sBIC As String, ByVal sBank As String) As Boolean

        Dim sLastAction As String = ""

        Try

            sLastAction = "Prüfen, ob Bankverbindung bereits existiert"

            ' Gibt es die Bank bereits?
            Dim nBankId As Integer = oBanken.Exists(sBIC, sBank, enuSearchType.Exact)

            ' falls Bankverbindung schon vorhanden, diesen nehmen
            If Not nBankId = -1 Then

                sLastAction = "Bankverbindung existiert bereits"

                ' Reusing an existing bank leaves nBankIndex unchanged, so the combo selection is
                ' not moved to it here.
                Me.nBankId = nBankId

            Else

                ' Neuanlage der Bank
                Dim oBank As Bank = New Bank

                With oBank

                    .BankID = -1

                    sLastAction = "Bank übernehmen"
                    .Bank = sBank

                    sLastAction = "BIC übernehmen"
                    .BIC = sBIC

                End With

                sLastAction = "Bankverbindung speichern"
                Me.nBankId = oBanken.Add(oBank)

                ' Only a bank that was added successfully gets a combo entry. It is appended last,
                ' so nBankIndex is Count - 1, e.g. 2 when the combo now holds three banks.
                If Not Me.nBankId = -1 Then

                    sLastAction = "Auswahl für Banken aktualisieren"
                    oFrmPrivoLia.cboBank.Items.Add(sBank)

                    sLastAction = "BankIndex festlegen"
                    Me.nBankIndex = oFrmPrivoLia.cboBank.Items.Count - 1

                End If

            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern der Bankverbindung!" & vbNewLine & "Bei: '" & sLastAction & "' ",
                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation,
                LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills the contact grid from oAdr.Kontakte. When MitHauptKontakte is True, it also rebuilds
    ''' the three main-contact combos from the same list, so combo position i matches grid Index i.
    ''' The grid is disabled while filling and enabled again at the end, with the cursor on the
    ''' first data row.
    ''' </summary>
    Friend Sub KontakteShow(oAdr As Adresse, ByVal MitHauptKontakte As Boolean)

        With oFrmPrivoLia

            ' Comboboxen leeren
            If MitHauptKontakte Then

                .C1cboKontakt1.ClearItems()
                .C1cboKontakt2.ClearItems()
                .C1cboKontakt3.ClearItems()

            End If

            ' Kontaktgrid leeren
            .C1fgKontakte.Rows.Count = 1

            ' Kontaktgrid temporär verkleinern
            .C1fgKontakte.Rows.Count = oAdr.Kontakte.Count + 2

            ' Kontaktgrid deaktivieren
            .C1fgKontakte.Enabled = False

            ' Kontakteobjekt durchlaufen
            If Not oAdr.Kontakte.Count <= 0 Then

                ' Row 0 is the header, row i+1 holds contact i, and one extra row after the
                ' contacts is left unfilled here. For example, three contacts give Rows.Count 5,
                ' with rows 1 to 3 filled.
                Dim nRow As Integer

                For i As Integer = 0 To oAdr.Kontakte.Count - 1

                    With .C1fgKontakte

                        ' The Index column keeps the contact's position in the list. KontaktDel
                        ' later uses it to address the combo entries, so it must match the combo
                        ' order.
                        nRow = i + 1

                        ' Werte in/aus Kontaktliste übertragen
                        .SetData(nRow, .Cols("Index").Index, i)
                        .SetData(nRow, .Cols("Id").Index, oAdr.Kontakte(i).KontaktID)
                        .SetData(nRow, .Cols("Name").Index, oAdr.Kontakte(i).Name)
                        .SetData(nRow, .Cols("Kontakt").Index, oAdr.Kontakte(i).Kontakt)
                        .SetData(nRow, .Cols("Bemerkung").Index, oAdr.Kontakte(i).Bemerkung)
                        ' KontaktArt and KontaktArtTyp are stored as their integer values, not as
                        ' enum names.
                        .SetData(nRow, .Cols("KontaktArt").Index, CInt(oAdr.Kontakte(i).KontaktArt))
                        .SetData(nRow, .Cols("AnsprechpartnerId").Index, oAdr.Kontakte(i).AnsprechpartnerID)
                        .SetData(nRow, .Cols("KontaktArtTyp").Index, CInt(oAdr.Kontakte(i).KontaktArtTyp))

                        ' Iconzuweisung und Zeilenbearbeitung deaktivieren, sofern Kontakt aus Ansprechparnter stammt
                        If oAdr.Kontakte(i).AnsprechpartnerID > -1 Then
                            ' A contact linked to an Ansprechpartner (id above -1) gets the last
                            ' image of imlKontakte as a marker, and its row becomes read-only.
                            .SetCellImage(nRow, .Cols("Ansprechpartner").Index, oFrmPrivoLia.imlKontakte.Images(oFrmPrivoLia.imlKontakte.Images.Count - 1))
                            .Rows(nRow).AllowEditing = False
                        Else
                            .SetCellImage(nRow, .Cols("Ansprechpartner").Index, Nothing)
                        End If

                    End With

                    ' The combos receive only names, in the same order as the grid rows, so a
                    ' combo item is matched to its contact by position alone.
                    If MitHauptKontakte Then
                        .C1cboKontakt1.AddItem(oAdr.Kontakte(i).Name)
                        .C1cboKontakt2.AddItem(oAdr.Kontakte(i).Name)
                        .C1cboKontakt3.AddItem(oAdr.Kontakte(i).Name)
                    End If

                Next

            End If

            ' Kontaktgrid zurücksetzen
            KontaktNew(False)

            ' Kontaktgrid aktivieren
            .C1fgKontakte.Enabled = True

            ' Cursor zurücksetzen
            .C1fgKontakte.Row = 1

        End With

    End Sub

    ''' <summary>
    ''' Builds a Kontakt for the active address and either adds it (nKontaktId -1) or updates the
    ''' existing one. Returns True only when Add gives a value above -1 or Update succeeds; in both
    ''' cases AddressChanged is reset. Failures return False, and exceptions return False after
    ''' logging the step in sLastAction.
    ''' </summary>
    Friend Function KontaktSave(ByVal nKontaktId As Integer,
                                ByVal sName As String,
                                ByVal sKontakt As String,
                                ByVal sBemerkung As String,
                                ByVal nKontaktArt As Kontakt.enuKontaktArt,
                                ByRef nAnsprechpartnerId As Integer,
                                ByVal nKontaktArtTyp As Kontakt.enuKontaktArtTyp) As Boolean

        Dim sLastAction As String = ""

        Try

            sLastAction = "Neues Kontaktobjekt erzeugen"
            Dim oKontakt As Kontakt = New Kontakt

            With oKontakt

                sLastAction = "Adresskürzel übernehmen"
                ' AdrNrGes always comes from the active address, not from the caller, so the
                ' contact belongs to the address being edited.
                .AdrNrGes = oAdressen(Me.nActiveAddressIndex).AdrNrGes

                sLastAction = "KontaktId übernehmen"
                .KontaktID = nKontaktId

                sLastAction = "Name übernehmen"
                .Name = sName

                sLastAction = "Kontakt übernehmen"
                .Kontakt = sKontakt

                sLastAction = "Bemerkung übernehmen"
                .Bemerkung = sBemerkung

                sLastAction = "KontaktArt übernehmen"
                .KontaktArt = nKontaktArt

                ' Prüfen, ob Kontakt zu Ansprechpartner gehört und wo AdrNrGes noch nicht dem Kontakt entspricht
                .AnsprechpartnerID = nAnsprechpartnerId
                ' Only a new contact linked to an Ansprechpartner goes through this check. The
                ' inner test repeats the range check, so ids below -1 pass here but skip the
                ' lookup.
                If nKontaktId = -1 And Not nAnsprechpartnerId = -1 Then

                    Dim oAnsprechpartner As Ansprechpartnern = New Ansprechpartnern(oAdrSrv)
                    If nAnsprechpartnerId > -1 AndAlso oAnsprechpartner.Find(nAnsprechpartnerId) AndAlso oAnsprechpartner.Count > 0 Then

                        Dim oTmpAnsprechpartner As Ansprechpartner = oAnsprechpartner(0)

                        ' If the Ansprechpartner found belongs to another address, a copy is
                        ' stored for the active address: AdrNrGes is replaced, the ID is set to -1
                        ' and the copy is added. The id that Add returns goes into the contact and
                        ' back to the caller through ByRef nAnsprechpartnerId; e.g.
                        ' Ansprechpartner 42 of another address may come back as 57.
                        If Not oTmpAnsprechpartner.AdrNrGes = oAdressen(Me.nActiveAddressIndex).AdrNrGes Then

                            oTmpAnsprechpartner.AdrNrGes = oAdressen(Me.nActiveAddressIndex).AdrNrGes
                            oTmpAnsprechpartner.AnsprechpartnerID = -1
                            .AnsprechpartnerID = oAnsprechpartner.Add(oTmpAnsprechpartner)
                            nAnsprechpartnerId = oKontakt.AnsprechpartnerID

                        End If

                    End If

                End If

                .KontaktArtTyp = nKontaktArtTyp

            End With

            ' Kontaktliste erzeugen, falls nicht vorhanden
            If oAdressen(Me.nActiveAddressIndex).Kontakte Is Nothing Then oAdressen(Me.nActiveAddressIndex).Kontakte = New Kontakte(oAdrSrv)

            ' New and existing contacts take different paths. Add signals success with a value
            ' above -1, while Update returns a Boolean.
            If nKontaktId = -1 Then

                sLastAction = "Kontakt speichern"
                If oAdressen(Me.nActiveAddressIndex).Kontakte.Add(oKontakt) > -1 Then
                    Me.AddressChanged = False
                Else
                    Return False
                End If

            Else

                sLastAction = "Kontakt ändern"
                If oAdressen(Me.nActiveAddressIndex).Kontakte.Update(oKontakt) Then
                    ' Addresse wurde gespeichert
                    Me.AddressChanged = False
                Else
                    Return False
                End If

            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern des Kontakts!" & vbNewLine & "Bei: '" & sLastAction & "' ",
                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation,
                LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deletes the contact in the grid's current row after a confirmation that defaults to No.
    ''' The database delete only runs for an existing address (bNew False) and a contact the
    ''' row's ID finds in Kontakte. If that delete fails, False is returned and the grid and
    ''' combos stay unchanged. Answering No also returns True.
    ''' </summary>
    Friend Function KontaktDel() As Boolean

        Dim sLastAction As String = ""
        Dim nRow As Integer

        Try

            sLastAction = "KontaktIndex ermitteln"
            Dim nKontaktIndex As Integer
            With oFrmPrivoLia.C1fgKontakte
                ' The Index column, not the grid row number, gives the position in the main
                ' contact combos. Grid row n normally holds Index n-1.
                nKontaktIndex = .GetData(.Row, .Cols("Index").Index)
            End With

            sLastAction = "Sicherheitsabfrage"
            Dim nAnswer As DialogResult = MessageBox.Show("Möchten Sie den Kontakt '" & CType(oFrmPrivoLia.C1fgKontakte.GetData(oFrmPrivoLia.C1fgKontakte.Row, oFrmPrivoLia.C1fgKontakte.Cols("Name").Index), String) & "' wirklich löschen?",
                   APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If nAnswer = DialogResult.Yes Then

                If Not Me.bNew Then

                    Dim oKontakte As Kontakte = oAdressen(Me.nActiveAddressIndex).Kontakte
                    ' The row's ID finds the contact in Kontakte: rows added after the empty entry
                    ' row carry an Index one above their position there. An unsaved row finds none.
                    Dim nKontaktPos As Integer = oKontakte.IndexFromId(CInt(oFrmPrivoLia.C1fgKontakte.GetData(oFrmPrivoLia.C1fgKontakte.Row, oFrmPrivoLia.C1fgKontakte.Cols("ID").Index)))

                    If nKontaktPos > -1 Then

                        sLastAction = "Kontakt aus Datenbank löschen"
                        If Not oKontakte.Delete(nKontaktPos) Then Return False

                    End If

                End If

                With oFrmPrivoLia

                    ' Ausfürhung von Events verhindern
                    .bNoEvents = True

                    sLastAction = "Kontakt aus Liste löschen"

                    ' Events ausschalten
                    .bNoEvents = True

                    ' Zellbearbeitung beenden
                    .C1fgKontakte.FinishEditing()

                    ' Selektierte Zeile löschen
                    .C1fgKontakte.SuspendLayout()
                    ' SuspendLayout and ResumeLayout wrap the removal and the reindexing, so the
                    ' grid lays out once after both are done.
                    .C1fgKontakte.Rows.Remove(.C1fgKontakte.Row)

                    sLastAction = "Indices anpassen"

                    ' Index neu festlegen
                    For nRow = 1 To .C1fgKontakte.Rows.Count - 1
                        ' Every remaining row whose Index is above the removed one moves down by
                        ' one, keeping Index equal to the combo position. For example, with Index
                        ' 0, 1 and 2, removing Index 1 leaves rows with 0 and 1.
                        Dim nTmpIndex As Integer = .C1fgKontakte.GetData(nRow, .C1fgKontakte.Cols("Index").Index)
                        If nTmpIndex > nKontaktIndex Then .C1fgKontakte.SetData(nRow, .C1fgKontakte.Cols("Index").Index, nTmpIndex - 1)
                    Next
                    ' Row -1 leaves no row selected after the removal.
                    .C1fgKontakte.Row = -1
                    .C1fgKontakte.ResumeLayout(True)

                    ' bKontaktDel records whether the deleted contact was selected as any of the
                    ' three main contacts. The item at nKontaktIndex is removed from every combo
                    ' whether or not it was selected, which keeps all three combos aligned with
                    ' the grid's Index column.
                    Dim bKontaktDel As Boolean = False

                    sLastAction = "Kontakt aus Comboboxen löschen"

                    ' falls bei Hauptkontakten kein Kontakt selektiert wurde, Textfeld anpassen
                    If .C1cboKontakt1.SelectedIndex = nKontaktIndex Then

                        ' The deleted contact was selected as main contact 1, so its combo
                        ' selection, text, tooltip, detail text box and button image are cleared.
                        ' The blocks for contacts 2 and 3 below do the same.
                        bKontaktDel = True
                        .C1cboKontakt1.SelectedIndex = -1
                        .C1cboKontakt1.Text = ""
                        .C1cboKontakt1.ToolTip = ""
                        .txtKontakt1.Text = ""
                        .btnKontakt1.Image = Nothing

                    End If

                    ' Kontakt löschen
                    .C1cboKontakt1.RemoveItem(nKontaktIndex)

                    ' Kontakt2
                    If .C1cboKontakt2.SelectedIndex = nKontaktIndex Then

                        bKontaktDel = True
                        .C1cboKontakt2.SelectedIndex = -1
                        .C1cboKontakt2.Text = ""
                        .C1cboKontakt2.ToolTip = ""
                        .txtKontakt2.Text = ""
                        .btnKontakt2.Image = Nothing

                    End If

                    ' Kontakt löschen
                    .C1cboKontakt2.RemoveItem(nKontaktIndex)

                    ' Kontakt3
                    If .C1cboKontakt3.SelectedIndex = nKontaktIndex Then

                        bKontaktDel = True
                        .C1cboKontakt3.SelectedIndex = -1
                        .C1cboKontakt3.Text = ""
                        .C1cboKontakt3.ToolTip = ""
                        .txtKontakt3.Text = ""
                        .btnKontakt3.Image = Nothing

                    End If

                    ' Kontakt löschen
                    .C1cboKontakt3.RemoveItem(nKontaktIndex)

                    ' The address is updated only for a saved address where a main contact was
                    ' cleared.
                    sLastAction = "Adresse aktualisieren"

                    ' Adresse aktualisieren (wurde ja direkt in Datenbank gelöscht)
                    If Not Me.bNew And bKontaktDel Then Me.AddressUpdate()

                    ' Flag aktualisieren
                    .bNoEvents = False

                End With

            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Löschen des Kontakts!" & vbNewLine & "Bei: '" & sLastAction & "' ",
                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation,
                LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            ' Runs on every exit, including the No answer, the early Return False and exceptions,
            ' so events are always re-enabled.
            oFrmPrivoLia.bNoEvents = False
        End Try

    End Function

#End Region

#Region "Sonderfaktoren"

    ''' <summary>
    ''' Loads the three special-factor choices into cboSonderFaktoren and selects the active
    ''' address's SonderFaktor, with events suppressed and a wait cursor shown. When
    ''' bSonderFaktorChanged is set, the combo is left alone so an unsaved choice is not
    ''' overwritten.
    ''' </summary>
    Friend Sub SonderFaktorenGet()

        oFrmPrivoLia.bNoEvents = True

        oFrmPrivoLia.Cursor = Cursors.WaitCursor

        ' Einträge für Combobox festlegen
        If Not bSonderFaktorChanged Then

            Dim sItems() As String = {"generelle Kalkulationsdaten verwenden", "Bruttopreise der Kalkulationsdaten verwenden", "adressbezogene Faktoren verwenden"}

            ' SonderFaktor is used directly as the index into the items in this order: 0 selects
            ' the general data, 1 the gross prices and 2 the address-based factors.
            With oFrmPrivoLia.cboSonderFaktoren

                With .Items

                    .Clear()
                    .AddRange(sItems)

                End With

                ' Selektierten Eintrag festlegen
                .SelectedIndex = oAdressen(Me.nActiveAddressIndex).SonderFaktor

            End With

        End If

        oFrmPrivoLia.bNoEvents = False

        oFrmPrivoLia.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes the selected special-factor index, with BenutzerID and the current time, only when
    ''' bSonderFaktorChanged is set. The flag is cleared only after a successful update. Without a
    ''' change it returns True without writing; exceptions are logged and give False.
    ''' </summary>
    Friend Function SonderFaktorSave() As Boolean

        Try

            If bSonderFaktorChanged Then

                If oAdressen.UpdateSonderFaktor(Me.nActiveAddressIndex,
                                    oFrmPrivoLia.cboSonderFaktoren.SelectedIndex,
                                    BenutzerID,
                                    Now) Then

                    bSonderFaktorChanged = False
                    Return True

                Else

                    Return False

                End If

            Else

                ' Speichern wurde scheinbar nicht benötigt
                Return True

            End If

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Speichern der Art des Sonderfaktors!",
            enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Error, LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function

#End Region

#Region "Nachlässe"

    ''' <summary>
    ''' Fills the general discount fields and the discount grid for the active address, but only
    ''' when neither discount flag is set, so pending edits survive a reload. oRabatt is replaced
    ''' here with the address's discounts; NachlässeSave and NachlassDel later use that same list.
    ''' </summary>
    Friend Sub NachlässeGet()
        oFrmPrivoLia.bNoEvents = True
        oFrmPrivoLia.Cursor = Cursors.WaitCursor
        If Not bNachlässeChanged AndAlso Not bGenerellerNachlassChanged Then
            With oFrmPrivoLia
                ' The format "#,##0.00" follows the current culture, e.g. 1234.5 shows as 1.234,50
                ' under German settings.
                .txtGenerellerNachlass.Text = oAdressen(nActiveAddressIndex).GenerellerNachlass.ToString("#,##0.00")
                .txtAusgenommeneKostenarten.Text = oAdressen(nActiveAddressIndex).AusgenommeneKostenarten
            End With
            oRabatt = New Rabatte(oAdrSrv)
            oRabatt.Find(oAdressen(nActiveAddressIndex).AdrNrGes)
            With oFrmPrivoLia.C1fgNachlässe
                ' Row 0 is the header and grid row i+1 holds oRabatt(i). The KundenNachlass column
                ' carries the customer discount, while Rabatt is set to the fixed text "0,00".
                .Rows.Count = 1
                For i As Integer = 0 To oRabatt.Count - 1
                    .Rows.Add()
                    .SetData(i + 1, .Cols("RabattKey").Index, oRabatt(i).RabattKey)
                    .SetData(i + 1, .Cols("Katalog").Index, oRabatt(i).Katalog)
                    .SetData(i + 1, .Cols("RabattGruppe").Index, oRabatt(i).RabattGruppe)
                    .SetData(i + 1, .Cols("Rabatt").Index, "0,00")
                    .SetData(i + 1, .Cols("Bezeichnung").Index, "")
                    .SetData(i + 1, .Cols("KundenNachlass").Index, oRabatt(i).Rabatt.ToString("#,##0.00"))
                Next
            End With
            NachlassNew()
        End If
        oFrmPrivoLia.bNoEvents = False
        oFrmPrivoLia.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prüft, ob für die aktuelle Adresse Nachlässe vorhanden sind, und gibt das Ergebnis als Boolean zurück
    ''' </summary>
    ''' <returns>True, wenn Nachlässe vorhanden. False, wenn Nachlässe nicht vorhanden</returns>
    ''' <remarks></remarks>
    Friend Function NachlässeVorhanden() As Boolean

        ' Opens the address database, counts the active address's discounts and returns True when
        ' at least one record exists; a failed open or query returns False. There is no Catch, so
        ' exceptions reach the caller, but Finally closes dbAdressen on every path.
        Try

            ' Verbindung zur DB herstellen
            If Not dbOpenAdress(oFilePath.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Adress)) Then Return False

            ' Nach Nachlässen der aktuellen Adresse suchen
            If Not QueryNachlässeCount(oAdressen(Me.nActiveAddressIndex).AdrNrGes, False) Then Return False

            ' Datensätze zurückgeben
            Return (rsNachlässeCount.RecordCount > 0)

        Finally

            ' Datenbankverbindung schliessen
            If Not dbAdressen Is Nothing Then dbAdressen.CloseDatabase()

        End Try

    End Function

    ''' <summary>
    ''' Saves the general discount first and the grid rows second. Each part runs only when its flag
    ''' is set, and its flag is cleared only after everything in that part succeeded. Any failure
    ''' returns False at once, so rows saved before it stay saved while bNachlässeChanged stays
    ''' True.
    ''' </summary>
    Friend Function NachlässeSave() As Boolean

        Try

            Dim nRow As Integer

            With oFrmPrivoLia

                ' Generellen Nachlass, sofern geändert, ändern
                If bGenerellerNachlassChanged Then

                    ' CType parses the text under the current culture, so "12,50" reads as 12.5
                    ' with German settings. Text that cannot be converted throws, is logged by the
                    ' Catch, and returns False.
                    If oAdressen.UpdateGenerellerNachlass(Me.nActiveAddressIndex, CType(.txtGenerellerNachlass.Text, Double), .txtAusgenommeneKostenarten.Text, BenutzerID, Now) Then
                        bGenerellerNachlassChanged = False
                    Else
                        Return False
                    End If

                End If

                ' Alle Nachlässe durchlaufen
                If bNachlässeChanged Then

                    Dim oRabatte As New Rabatte(oAdrSrv)

                    ' Rows whose first column is empty are skipped. Item 0 of the separate list
                    ' oRabatte serves as a buffer for one row, while the writing goes through
                    ' oRabatt.
                    For nRow = 1 To .C1fgNachlässe.Rows.Count - 1

                        ' Prüfen, ob neuer Datensatz
                        If Not .C1fgNachlässe.GetData(nRow, 0).ToString = "" Then

                            ' Daten übertragen
                            oRabatte.NewRabatt()
                            oRabatte(0).RabattKey = .C1fgNachlässe.GetData(nRow, .C1fgNachlässe.Cols("RabattKey").Index).ToString
                            oRabatte(0).AdrNrGes = oAdressen(Me.nActiveAddressIndex).AdrNrGes
                            oRabatte(0).Katalog = .C1fgNachlässe.GetData(nRow, .C1fgNachlässe.Cols("Katalog").Index).ToString
                            oRabatte(0).Rabatt = .C1fgNachlässe.GetData(nRow, .C1fgNachlässe.Cols("KundenNachlass").Index)
                            oRabatte(0).RabattGruppe = .C1fgNachlässe.GetData(nRow, .C1fgNachlässe.Cols("RabattGruppe").Index).ToString

                            ' An empty RabattKey marks a row that is not yet stored. Such a row is
                            ' added, and the returned key is written into the grid so a later save
                            ' updates the row instead of adding it again. An empty returned key
                            ' counts as failure.
                            If oRabatte(0).RabattKey = "" Then

                                ' Nachbehandlung von neuen Daten
                                Dim sRabattKeyReturn As String = oRabatt.Add(oRabatte(0))

                                ' aktualisieren, falls gespeichert wurden
                                If sRabattKeyReturn = "" Then

                                    Return False

                                Else

                                    .C1fgNachlässe.SetData(nRow, .C1fgNachlässe.Cols("RabattKey").Index, sRabattKeyReturn)

                                End If

                            Else

                                ' Speichern von neuen Werten
                                If Not oRabatt.Update(oRabatte(0)) Then Return False

                            End If

                        End If

                    Next

                    bNachlässeChanged = False

                End If

            End With

            Return True

        Catch ex As Exception

            ErrorLog(ex, "Fehler beim Speichern der Nachlässe!",
            enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Error, LoginInfo, APP_NAME, sLogFile)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Asks for confirmation with No as the default, then removes the current discount row. An
    ''' unsaved row (empty RabattKey) is only removed from the grid. A stored row is looked up in
    ''' oRabatt by key, and its grid row is removed only after Delete succeeds. Only exceptions
    ''' return False; a No answer or a failed Delete returns True.
    ''' </summary>
    Friend Function NachlassDel() As Boolean

        Try

            Dim sRabattGruppe As String = oFrmPrivoLia.C1fgNachlässe.GetData(oFrmPrivoLia.C1fgNachlässe.Row, oFrmPrivoLia.C1fgNachlässe.Cols("RabattGruppe").Index).ToString

            Dim nAnswer As DialogResult = MessageBox.Show("Möchten Sie den Nachlass der Rabattgruppe '" & sRabattGruppe & "' wirklich löschen?",
                                    APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If nAnswer = DialogResult.Yes Then

                Dim sRabattKey As String = oFrmPrivoLia.C1fgNachlässe.GetData(oFrmPrivoLia.C1fgNachlässe.Row, oFrmPrivoLia.C1fgNachlässe.Cols("RabattKey").Index).ToString

                If sRabattKey = "" Then
                    ' nicht gespeicherter Index
                    oFrmPrivoLia.C1fgNachlässe.Rows.Remove(oFrmPrivoLia.C1fgNachlässe.Row)
                Else

                    ' Nachlass aus Datenbank löschen
                    Dim nNachlassIndex As Integer = -1
                    ' Linear search for the first entry with the same key; nNachlassIndex stays -1
                    ' when none matches.
                    For i As Integer = 0 To oRabatt.Count - 1
                        If oRabatt(i).RabattKey = sRabattKey Then
                            nNachlassIndex = i
                            Exit For
                        End If
                    Next

                    ' Zeile löschen
                    If oRabatt.Delete(nNachlassIndex) Then
                        oFrmPrivoLia.C1fgNachlässe.Rows.Remove(oFrmPrivoLia.C1fgNachlässe.Row)
                    End If

                End If

            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Löschen des Nachlasses!",
            enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Error, LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try

    End Function

#End Region

End Class
