' Drives the address form's contact, discount and special-price grids, the full-text index
' rebuild, the special-search mode and the letter-style clipboard export, all through the shared
' form oFrmPrivoLia and class state such as nActiveAddressIndex, oAdressen and bSpecialSearch.
' SpecialSearchOnOff calls ControlsPosSearch to swap the button set, then stores the detail tab
' pages in oTabPages when search mode is turned on and puts them back when it is turned off.
' Search2Print builds SQL filter and sort strings from place, Selekt and Verteiler criteria, using
' SearchOrtIds to turn place text into lists of IDs. It then leaves the query result in
' rsAdressen.
Imports bnNETBasics
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.Common.SystemUtils
Imports System.Collections.Generic
Imports ALVEDOR.Basics.modDataBase
Imports ALVEDOR.Basics.Controls.C1FLEXGRID
Imports ALVEDOR.Basics.Controls.bnNETForm
Imports ALVEDOR.Common
Imports ALVEDOR.Basics.Universals


Partial Friend Class clsAdress
    Implements IDisposable


#Region " Member-Variablen"

#End Region

#Region " Form-Steuerung"

    ''' <summary>
    ''' Fills the last grid row with default values for a new contact and opens it for editing; with
    ''' bAddRow False nothing is appended and the current last row is re-initialised in place.
    ''' </summary>
    Friend Sub KontaktNew(ByVal bAddRow As Boolean)
        Dim bCurr As Boolean
        Dim nActiveKontaktIndex As Integer
        With oFrmPrivoLia
            With .C1fgKontakte
                ' Commits any open cell edit first, so the pending value is saved to its own row
                ' and is not lost when rows change.
                If Not .Editor Is Nothing Then
                    .FinishEditing()
                End If

                If bAddRow = True Then
                    .Rows.Add()
                End If

                ' Whether or not a row was added, the target is always the last row of the grid.
                nActiveKontaktIndex = .Rows.Count - 1

                ' ID and AnsprechpartnerId of -1, KontaktArtTyp of -1 and KontaktArt 0 mark the
                ' row as a new entry with no stored record yet; the text columns start as empty
                ' strings rather than Nothing.
                .SetData(nActiveKontaktIndex, .Cols("ID").Index, -1)
                .SetData(nActiveKontaktIndex, .Cols("KontaktArt").Index, 0)
                .SetData(nActiveKontaktIndex, .Cols("Name").Index, "")
                .SetData(nActiveKontaktIndex, .Cols("Kontakt").Index, "")
                .SetData(nActiveKontaktIndex, .Cols("Bemerkung").Index, "")
                ' Index is one less than the row's grid index; for example, with Rows.Count 4
                ' after the add the row is 3 and Index is stored as 2.
                .SetData(nActiveKontaktIndex, .Cols("Index").Index, .Rows.Count - 2)
                .SetData(nActiveKontaktIndex, .Cols("AnsprechpartnerId").Index, -1)
                .SetData(nActiveKontaktIndex, .Cols("KontaktArtTyp").Index, -1)
            End With

            ' The old flag is saved and restored rather than set to False, so handlers that check
            ' bNoEvents ignore this selection change, and a caller that had already suppressed
            ' events keeps it suppressed.
            bCurr = .bNoEvents
            .bNoEvents = True

            .C1fgKontakte.Row = nActiveKontaktIndex
            .C1fgKontakte.Col = .C1fgKontakte.LeftCol

            .bNoEvents = bCurr

            ' Each of the three contact combo boxes gets an empty item appended; the selected
            ' index is read before and written back after, so the append does not change what is
            ' shown as selected.
            Dim idx As Integer = 0
            idx = .C1cboKontakt1.SelectedIndex
            .C1cboKontakt1.AddItem("")
            .C1cboKontakt1.SelectedIndex = idx
            .C1cboKontakt1.Refresh()

            idx = .C1cboKontakt2.SelectedIndex
            .C1cboKontakt2.AddItem("")
            .C1cboKontakt2.SelectedIndex = idx
            .C1cboKontakt2.Refresh()

            idx = .C1cboKontakt3.SelectedIndex
            .C1cboKontakt3.AddItem("")
            .C1cboKontakt3.SelectedIndex = idx
            .C1cboKontakt3.Refresh()

            ' Puts the user straight into the editor on the leftmost visible scrollable column of
            ' the new row.
            .C1fgKontakte.StartEditing(nActiveKontaktIndex, .C1fgKontakte.LeftCol)
        End With
    End Sub

    ''' <summary>
    ''' Appends a discount row with empty keys and zero amounts; unlike KontaktNew it always adds a
    ''' row and does not move the selection.
    ''' </summary>
    Friend Sub NachlassNew()
        Dim nActiveNachlassIndex As Integer

        With oFrmPrivoLia.C1fgNachlässe
            If Not .Editor Is Nothing Then
                .FinishEditing()
            End If

            .Rows.Add()

            nActiveNachlassIndex = .Rows.Count - 1

            .SetData(nActiveNachlassIndex, .Cols("RabattKey").Index, "")
            .SetData(nActiveNachlassIndex, .Cols("Katalog").Index, "")
            .SetData(nActiveNachlassIndex, .Cols("RabattGruppe").Index, "")
            ' Amounts are stored as strings with a decimal comma, matching the German number
            ' format used in the grid.
            .SetData(nActiveNachlassIndex, .Cols("Rabatt").Index, "0,00")
            .SetData(nActiveNachlassIndex, .Cols("Bezeichnung").Index, "")
            .SetData(nActiveNachlassIndex, .Cols("KundenNachlass").Index, "0,00")
        End With

    End Sub

    ''' <summary>
    ''' Appends a special-price row with empty key, article and expiry fields and a price of "0,00";
    ''' an open editor is committed first for the same reason as in NachlassNew.
    ''' </summary>
    Friend Sub SonderPreiseNew()
        Dim nActiveAPreisIndex As Integer

        With oFrmPrivoLia.C1fgSonderPreise
            If Not .Editor Is Nothing Then
                .FinishEditing()
            End If

            .Rows.Add()

            nActiveAPreisIndex = .Rows.Count - 1

            .SetData(nActiveAPreisIndex, .Cols("SonderPreisKey").Index, "")
            .SetData(nActiveAPreisIndex, .Cols("ArtikelNummer").Index, "")
            .SetData(nActiveAPreisIndex, .Cols("ArtikelKurztext").Index, "")
            .SetData(nActiveAPreisIndex, .Cols("Preis").Index, "0,00")
            .SetData(nActiveAPreisIndex, .Cols("GueltigBis").Index, "")
        End With

    End Sub

#End Region

#Region " Adress-Steuerung"

    ''' <summary>
    ''' Rebuilds the full-text search data. With no address loaded it rebuilds for all addresses
    ''' straight away; otherwise a dialog asks whether to rebuild for all addresses or only for the
    ''' current one.
    ''' </summary>
    Friend Sub TextRecherche()
        Dim oDlgTextRech As frmTextRech
        Dim enuTextRech As frmTextRech.enuTextRech
        Dim dlg As DialogResult

        With oFrmPrivoLia
            ' An index of -1 means no address is loaded, so there is no current address and no
            ' dialog is shown.
            If nActiveAddressIndex = -1 Then
                .Cursor = Cursors.WaitCursor

                ' The collection is created on demand here because this branch can run after
                ' oAdressen was set to Nothing, for example by SpecialSearchOnOff.
                If oAdressen Is Nothing Then
                    oAdressen = New ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen(oAdrSrv)
                End If

                If oAdressen.TextRecherche Then
                    MessageBox.Show("Die Textrecherche für alle Adressen wurde erfolgreich aufgebaut.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                .bnStatusProgress = clsBnNETForm.enuStatusProgress.IsReady
                .Cursor = Cursors.Default
            Else
                ' This branch indexes oAdressen with nActiveAddressIndex, so it relies on the
                ' collection being loaded whenever an address is active.
                oDlgTextRech = New frmTextRech()

                dlg = oDlgTextRech.ShowForm(enuTextRech)

                If dlg = DialogResult.OK Then
                    .Cursor = Cursors.WaitCursor

                    ' The success message appears only when TextRecherche returns True; on False
                    ' the method stays silent and only resets the status and cursor.
                    Select Case enuTextRech
                        Case frmTextRech.enuTextRech.All
                            If oAdressen.TextRecherche Then
                                MessageBox.Show("Die Textrecherche für alle Adressen wurde erfolgreich aufgebaut.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Case frmTextRech.enuTextRech.One
                            If oAdressen.TextRecherche(oAdressen(nActiveAddressIndex)) Then
                                MessageBox.Show("Die Textrecherche für die aktuelle Adresse wurde erfolgreich aufgebaut.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                    End Select

                    ' Status and cursor are reset only inside the OK branch because the wait
                    ' cursor is set only there; after Cancel nothing was changed.
                    .bnStatusProgress = clsBnNETForm.enuStatusProgress.IsReady
                    .Cursor = Cursors.Default
                End If

                ' The dialog is disposed on both OK and Cancel paths, since each call creates a
                ' new instance.
                oDlgTextRech.Dispose()
            End If
        End With
    End Sub

#End Region

#Region " Specials"

    ''' <summary>
    ''' Switches the form into or out of special-search mode. On SearchOn the current address is
    ''' dropped and only the two info tabs stay visible; SearchOff restores the stored tabs and the
    ''' normal buttons. Because SearchOff re-adds whatever oTabPages holds, SearchOn and SearchOff
    ''' calls have to alternate.
    ''' </summary>
    Public Sub SpecialSearchOnOff(ByVal nOnOff As enuSearchOnOff)
        Dim tpDetailsPgInfos As TabPage
        Dim tpDetailsPgZusatzInfos As TabPage

        ControlsPosSearch(nOnOff)

        ' The first tab is selected before the pages are removed, so the selection stays on a page
        ' that remains.
        If nOnOff = enuSearchOnOff.SearchOn Then
            oFrmPrivoLia.tabDetails.SelectedIndex = 0

            ' Indices and fields are cleared so the input controls act as empty search criteria
            ' rather than showing the previous address.
            IndicesReset()

            FieldsReset(True)

            oFrmPrivoLia.cboAdressArt.SelectedIndex = -1

            nActiveAddressIndex = -1

            ' Dropping the collection forces a later reload; TextRecherche and other code that
            ' needs oAdressen must recreate it.
            oAdressen = Nothing

            oFrmPrivoLia.mnuFile.Enabled = False
            oFrmPrivoLia.mnuEdit.Enabled = False

            bSpecialSearch = True

            With oFrmPrivoLia
                .bNoEvents = True

                ' The tab control is hidden while pages are removed and added, so it is not
                ' redrawn after each single change.
                .tabDetails.Visible = False

                ' The removed pages are kept in oTabPages so they can be added back later; Infos
                ' and ZusatzInfos are not stored because they are never removed.
                oTabPages(0) = .tabDetailsPgAnsprechpartner
                oTabPages(1) = .tabDetailsPgZahlungsVereinbarungen
                oTabPages(2) = .tabDetailsPgVerknüpfungen
                oTabPages(3) = .tabDetailsPgAktivitaeten
                oTabPages(4) = .tabDetailsPgRechnungsJournal
                oTabPages(5) = .tabDetailsPgWartung
                oTabPages(6) = .tabDetailsPgAuftragsJournal
                oTabPages(7) = .tabDetailsPgAngebotsJournal

                ' When Infoboard is set, ReDim Preserve grows the array to nine elements (indices
                ' 0 to 8) without losing the eight pages already stored.
                If Infoboard Then
                    ReDim Preserve oTabPages(8)
                    oTabPages(8) = .tabInfoboard
                End If

                tpDetailsPgInfos = .tabDetailsPgInfos
                tpDetailsPgZusatzInfos = .tabDetailsPgZusatzInfos

                ' Clearing removes all pages; the two info pages are then added back from the
                ' local references saved just before the clear.
                .tabDetails.TabPages.Clear()
                .tabDetails.TabPages.Add(tpDetailsPgInfos)
                .tabDetails.TabPages.Add(tpDetailsPgZusatzInfos)

                .tabDetails.Visible = True

                ' The "(-1) keine Abteilung" entry lets a search run without a department. It is
                ' inserted only if it is not already at position 0, so repeated calls do not add
                ' it twice.
                If Not CStr(.cboAbteilung.Items(0).ToString) = "(-1) keine Abteilung" Then
                    .cboAbteilung.Items.Insert(0, "(-1) keine Abteilung")
                    .cboAbteilung.SelectedIndex = 0

                End If
                ' The ampersand marks the Alt-key mnemonic. In search mode Suchen, Neue Suche and
                ' Zurück get the shortcuts, and in normal mode they move to Speichern, Neu and
                ' Spez.-Suche, so a key is never assigned twice among these buttons.
                .btnSave.Text = "Speichern"
                .btnSearchStart.Text = "&Suchen"
                .btnNew.Text = "Neu"
                .btnSearchNew.Text = "&Neue Suche"
                .btnSearchSpecial.Text = "Spez.-Suche"
                .btnBack.Text = "&Zurück"
                .pnlSuche.Visible = False

                .bNoEvents = False
            End With

            bSpecialSearch = True
        Else
            ' An address type left empty by search mode is set back to nDefaultAdrArt so the
            ' normal form always has a type selected.
            If oFrmPrivoLia.cboAdressArt.SelectedIndex = -1 Then
                oFrmPrivoLia.cboAdressArt.SelectedIndex = nDefaultAdrArt
            End If

            ' Fields are cleared only if no address was loaded during the search; an address that
            ' is loaded keeps its displayed values.
            If nActiveAddressIndex = -1 Then
                IndicesReset()

                FieldsReset(True)
            End If

            oFrmPrivoLia.mnuFile.Enabled = True
            oFrmPrivoLia.mnuEdit.Enabled = True

            With oFrmPrivoLia
                .bNoEvents = True

                .tabDetails.Visible = False

                ' The stored pages are appended after Infos and ZusatzInfos, so these two come
                ' first in the restored tab order.
                .tabDetails.TabPages.AddRange(oTabPages)

                .tabDetails.Visible = True

                ' Removes the search-only department entry again, so normal editing cannot pick
                ' it.
                If CStr(.cboAbteilung.Items(0).ToString) = "(-1) keine Abteilung" Then
                    .cboAbteilung.Items.RemoveAt(0)
                End If
                .btnSave.Text = "&Speichern"
                .btnSearchStart.Text = "Suchen"
                .btnNew.Text = "&Neu"
                .btnSearchNew.Text = "Neue Suche"
                .btnSearchSpecial.Text = "Spe&z.-Suche"
                .btnBack.Text = "Zurück"
                .pnlSuche.Visible = True

                .bNoEvents = False
            End With

            bSpecialSearch = False
        End If
    End Sub

    ''' <summary>
    ''' Swaps the visible button set. In search mode only Back, SearchCancel, SearchNew and
    ''' SearchStart are shown; outside it those four are hidden and the others are shown.
    ''' </summary>
    Private Sub ControlsPosSearch(ByVal nOnOff As enuSearchOnOff)
        Dim bVisible As Boolean

        If nOnOff = enuSearchOnOff.SearchOn Then
            bVisible = True

            ' The OK button's visibility is recorded only when entering search mode; on leaving,
            ' OK is shown again only if it was visible before. A form that never shows OK
            ' therefore keeps it hidden.
            bOkVisible = oFrmPrivoLia.btnOk.Visible
        Else
            bVisible = False
        End If

        With oFrmPrivoLia
            .SuspendLayout()

            .btnClose.Visible = Not bVisible
            ' If bOkVisible is False, OK is left as it is in both directions.
            If bOkVisible Then
                .btnOk.Visible = Not bVisible
            End If
            .btnSave.Visible = Not bVisible
            .btnNew.Visible = Not bVisible
            .btnCopy.Visible = Not bVisible
            .btnDel.Visible = Not bVisible

            ' With a non-empty sAdressEinschränkung the navigation buttons stay hidden in both
            ' modes, because the form is limited to one restricted address set.
            If Not sAdressEinschränkung = "" Then
                .btnMoveFirst.Visible = False
                .btnMovePrevious.Visible = False
                .btnMoveNext.Visible = False
                .btnMoveLast.Visible = False
            Else
                .btnMoveFirst.Visible = Not bVisible
                .btnMovePrevious.Visible = Not bVisible
                .btnMoveNext.Visible = Not bVisible
                .btnMoveLast.Visible = Not bVisible
            End If

            .btnPrint.Visible = Not bVisible
            .btnSearchSpecial.Visible = Not bVisible
            .btnExport.Visible = Not bVisible

            .btnInfoText.Visible = Not bVisible

            .btnTermine.Visible = Not bVisible
            .btnGeschichte.Visible = Not bVisible
            .btnArchiv.Visible = Not bVisible

            .btnArtikelStatistik.Visible = Not bVisible

            .btnReport.Visible = Not bVisible
            .btnErBuch.Visible = Not bVisible

            ' These four search buttons follow bVisible directly, while everything above uses Not
            ' bVisible.
            .btnBack.Visible = bVisible
            .btnSearchCancel.Visible = bVisible
            .btnSearchNew.Visible = bVisible
            .btnSearchStart.Visible = bVisible

            .ResumeLayout()
        End With

    End Sub

#End Region

#Region " Drucken & Export"

    ''' <summary>
    ''' Puts a plain-text address block for the active address on the clipboard, in this order:
    ''' Anrede line, first and last name, Zusatz, street or post box, an empty line, "Land PLZ Ort",
    ''' five line breaks and the letter salutation. Nothing happens when no address is active.
    ''' </summary>
    Friend Sub Export2ClipBoard()
        Dim sLetterText As String
        Dim oNETAdresse As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse
        Dim tAdresse As S_Ort

        sLetterText = ""
        tAdresse = Nothing

        ' Empty parts are skipped. For example, an empty Vorname gives a name line with only Name,
        ' and Land "D", PLZ "12345", Ort "X" give the line "D 12345 X".
        If nActiveAddressIndex > -1 Then
            oNETAdresse = oAdressen.Item(nActiveAddressIndex)

            If Not CStr(oNETAdresse.Anrede(0).Anrede) = "" Then
                sLetterText = CStr(oNETAdresse.Anrede(0).Anrede) & vbNewLine
            End If

            If Not CStr(oNETAdresse.Vorname) = "" Then
                sLetterText = sLetterText & CStr(oNETAdresse.Vorname) & " "
            End If
            If Not CStr(oNETAdresse.Name) = "" Then
                sLetterText = sLetterText & CStr(oNETAdresse.Name) & vbNewLine
            End If
            If Not CStr(oNETAdresse.Zusatz) = "" Then
                sLetterText = sLetterText & CStr(oNETAdresse.Zusatz) & vbNewLine
            End If

            ' Index 0 of the street/post-box combo selects the street address; any other index
            ' uses the post-box street and its place.
            If oFrmPrivoLia.cboStrassePostfach.SelectedIndex = 0 Then
                tAdresse.sStrasse = oNETAdresse.Strasse
                tAdresse.oOrt = oNETAdresse.Ort(0)
            Else
                tAdresse.sStrasse = oNETAdresse.StrassePstf
                tAdresse.oOrt = oNETAdresse.OrtPstf(0)
            End If
            If Not CStr(tAdresse.sStrasse) = "" Then
                sLetterText = sLetterText & CStr(tAdresse.sStrasse) & vbNewLine
            End If
            ' An empty line is always written between the street and the place line, even when the
            ' street is missing.
            sLetterText = sLetterText & vbNewLine
            If Not CStr(tAdresse.oOrt.Land) = "" Then
                sLetterText = sLetterText & CStr(tAdresse.oOrt.Land) & " "
            End If
            If Not CStr(tAdresse.oOrt.PLZ) = "" Then
                sLetterText = sLetterText & CStr(tAdresse.oOrt.PLZ) & " "
            End If
            If Not CStr(tAdresse.oOrt.Ort) = "" Then
                sLetterText = sLetterText & CStr(tAdresse.oOrt.Ort) & vbNewLine
            End If

            If Not CStr(oNETAdresse.Briefanrede(0).BriefAnrede) = "" Then
                ' The five line breaks leave space between the address block and the salutation,
                ' which is only written when a letter salutation exists.
                sLetterText = sLetterText & "" & vbNewLine & "" & vbNewLine & "" & vbNewLine & "" & vbNewLine & "" & vbNewLine & CStr(oNETAdresse.Briefanrede(0).BriefAnrede) & vbNewLine
            End If

            ' The clipboard is replaced only when an address is active; otherwise its contents
            ' stay as they were.
            Clipboard.SetDataObject(sLetterText)
        End If
    End Sub

    ''' <summary>
    ''' Picks the street pair if the street or its place name is filled. Otherwise it picks the
    ''' post-box pair if that is filled, and otherwise it falls back to the street pair. For
    ''' example, an empty street and place with post box "Postfach 5" returns the post-box values.
    ''' </summary>
    Friend Function GetOrt(ByVal sStrasse As String, ByVal oOrt As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort, ByVal sPostfach As String, ByVal oOrtPostfach As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort) As S_Ort
        GetOrt = Nothing

        ' VB's Or evaluates both operands, so oOrt must not be Nothing; oOrtPostfach is read only
        ' when the street pair is empty.
        If Not sStrasse = "" Or Not oOrt.Ort = "" Then
            GetOrt.sStrasse = sStrasse
            GetOrt.oOrt = oOrt
        Else
            ' When both pairs are empty, the street pair is returned, so the caller always gets
            ' the street fields in that case.
            If Not sPostfach = "" Or Not oOrtPostfach.Ort = "" Then
                GetOrt.sStrasse = sPostfach
                GetOrt.oOrt = oOrtPostfach
            Else
                GetOrt.sStrasse = sStrasse
                GetOrt.oOrt = oOrt
            End If
        End If

        Return GetOrt
    End Function

    ''' <summary>
    ''' Builds WHERE and ORDER BY strings from the criteria and runs the address query, leaving the
    ''' result in rsAdressen. It returns False if the database cannot be opened, the clauses fail to
    ''' build or the query fails. It returns True when a filter finds no matching IDs, before any
    ''' query is run, and also when the query returns no rows, in which case rsAdressen is Nothing.
    ''' </summary>
    Private Function Search2Print(ByVal sSelekt1 As String, ByVal sSelekt2 As String, ByVal sLand As String, ByVal sPLZ As String, ByVal sOrt As String, ByVal sVerteiler As String, ByVal nSortBy As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortBy, ByVal nSortOrder As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortOrder) As Boolean
        Dim sWhere As String
        Dim sOrderBy As String
        Dim sOrtIDs As String
        Dim sSelekt1IDs As String
        Dim sSelekt2IDs As String
        Dim sVerteilerIDs As String
        Dim sAND As String
        Dim sFIELD As String

        ' The result starts as True, so reaching the end with rows found reports success and
        ' leaves rsAdressen and dbAdressen open for the caller.
        Search2Print = True

        'Datenbank öffnen
        If dbOpenAdress(oFilePath.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Adressen)) = False Then
            dbAdressen = Nothing

            Search2Print = False

            Exit Function
        End If

        sWhere = ""
        sOrderBy = ""

        Try
            'WHERE-Klausel erstellen
            If sVerteiler = "" Then
                ' Without a distributor, the first filter starts with WHERE and each later one
                ' with AND. For example, place IDs "3,7" and Selekt1 ID "5" give "WHERE adr.Ort IN
                ' (3,7) AND adr.Selekt1 = 5 ".
                sAND = "AND"

                'Orte
                If Not sLand = "" Or Not sPLZ = "" Or Not sOrt = "" Then
                    ' Place filtering uses the place IDs found by SearchOrtIds rather than the
                    ' text, so Land, PLZ and Ort become a match on adr.Ort.
                    sOrtIDs = ""

                    sOrtIDs = Me.SearchOrtIds(sLand, sPLZ, sOrt)

                    If Not sOrtIDs = "" Then
                        sFIELD = IIf(sWhere = "", "WHERE ", sAND & " ").ToString

                        ' A comma in the ID list means several matches, which gives IN (...); a
                        ' single ID gives a plain equality test.
                        If sOrtIDs.IndexOf(",") > -1 Then
                            sWhere = sWhere & sFIELD & "adr.Ort IN (" & sOrtIDs & ") "
                        Else
                            sWhere = sWhere & sFIELD & "adr.Ort = " & sOrtIDs & " "
                        End If
                    Else
                        ' A place filter that matches no place ends the search with True and no
                        ' query, because no address could match it.
                        rsOrtId = Nothing

                        Search2Print = True

                        Exit Function
                    End If
                End If

                'Selekt1
                If Not sSelekt1 = "" Then
                    sSelekt1IDs = ""

                    sSelekt1IDs = SearchSelektIds(sSelekt1, 1, True)

                    If Not sSelekt1IDs = "" Then
                        sFIELD = IIf(sWhere = "", "WHERE ", sAND & " ").ToString

                        If sSelekt1IDs.IndexOf(",") > -1 Then
                            sWhere = sWhere & sFIELD & "adr.Selekt1 IN (" & sSelekt1IDs & ") "
                        Else
                            sWhere = sWhere & sFIELD & "adr.Selekt1 = " & sSelekt1IDs & " "
                        End If
                    Else
                        rsSelektId = Nothing

                        Search2Print = True

                        Exit Function
                    End If
                End If
                If Not sSelekt2 = "" Then
                    sSelekt2IDs = ""

                    sSelekt2IDs = SearchSelektIds(sSelekt2, 2, True)

                    If Not sSelekt2IDs = "" Then
                        sFIELD = IIf(sWhere = "", "WHERE ", sAND & " ").ToString

                        If sSelekt2IDs.IndexOf(",") > -1 Then
                            sWhere = sWhere & sFIELD & "adr.Selekt2 IN (" & sSelekt2IDs & ") "
                        Else
                            sWhere = sWhere & sFIELD & "adr.Selekt2 = " & sSelekt2IDs & " "
                        End If
                    Else
                        rsSelektId = Nothing

                        Search2Print = True

                        Exit Function
                    End If
                End If
            Else
                'Orte
                If Not sLand = "" Or Not sPLZ = "" Or Not sOrt = "" Then
                    ' In the distributor branch every fragment starts with "AND " and no WHERE is
                    ' written, so sWhere is passed to QueryAdressenVerteilerWhere as a chain of
                    ' extra conditions.
                    sOrtIDs = ""

                    sOrtIDs = Me.SearchOrtIds(sLand, sPLZ, sOrt)

                    If Not sOrtIDs = "" Then
                        If sOrtIDs.IndexOf(",") > -1 Then
                            sWhere = sWhere & "AND adr.Ort IN (" & sOrtIDs & ") "
                        Else
                            sWhere = sWhere & "AND adr.Ort = " & sOrtIDs & " "
                        End If
                    Else
                        rsOrtId = Nothing

                        Search2Print = True

                        Exit Function
                    End If
                End If

                'Selekt1
                If Not sSelekt1 = "" Then
                    sSelekt1IDs = ""

                    sSelekt1IDs = SearchSelektIds(sSelekt1, 1, True)

                    If Not sSelekt1IDs = "" Then
                        If sSelekt1IDs.IndexOf(",") > -1 Then
                            sWhere = sWhere & "AND adr.Selekt1 IN (" & sSelekt1IDs & ") "
                        Else
                            sWhere = sWhere & "AND adr.Selekt1 = " & sSelekt1IDs & " "
                        End If
                    Else
                        rsSelektId = Nothing

                        Search2Print = True

                        Exit Function
                    End If
                End If
                If Not sSelekt2 = "" Then
                    sSelekt2IDs = ""

                    sSelekt2IDs = SearchSelektIds(sSelekt2, 2, True)

                    If Not sSelekt2IDs = "" Then
                        If sSelekt2IDs.IndexOf(",") > -1 Then
                            sWhere = sWhere & "AND adr.Selekt2 IN (" & sSelekt2IDs & ") "
                        Else
                            sWhere = sWhere & "AND adr.Selekt2 = " & sSelekt2IDs & " "
                        End If
                    Else
                        rsSelektId = Nothing

                        Search2Print = True

                        Exit Function
                    End If
                End If

                'Verteiler
                If Not sVerteiler = "" Then
                    ' The distributor filter matches on vert.VerteilerId with the IDs returned by
                    ' SearchVerteilerIds, using the same IN/equality choice as the other filters.
                    sVerteilerIDs = ""

                    sVerteilerIDs = Me.SearchVerteilerIds(sVerteiler)

                    If Not sVerteilerIDs = "" Then
                        If sVerteilerIDs.IndexOf(",") > -1 Then
                            sWhere = sWhere & "AND vert.VerteilerId IN (" & sVerteilerIDs & ") "
                        Else
                            sWhere = sWhere & "AND vert.VerteilerId = " & sVerteilerIDs & " "
                        End If
                    Else
                        sVerteilerIDs = Nothing

                        Search2Print = True

                        Exit Function
                    End If
                End If
            End If
            'ORDER BY.Klausel erstellen
            If Not nSortBy = -1 Then
                ' A sort key of -1 means no ordering and sOrderBy stays empty. Otherwise the key
                ' is mapped to a column, for example svPLZ with vsOrderDesc gives "ORDER BY
                ' adrOrte.PLZ desc".
                sOrderBy = "ORDER BY "

                Select Case nSortBy
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortBy.svAdrNr
                        sOrderBy = sOrderBy & "adr.AdrNrGes"
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortBy.svPLZ
                        sOrderBy = sOrderBy & "adrOrte.PLZ"
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortBy.svOrt
                        sOrderBy = sOrderBy & "adrOrte.Ort"
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortBy.svSelekt1
                        sOrderBy = sOrderBy & "selekt1.Selekt"
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortBy.svSelekt2
                        sOrderBy = sOrderBy & "selekt2.Selekt"
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortBy.svDebNr
                        sOrderBy = sOrderBy & "adr.DebitKreditNr"
                End Select

                ' If nSortOrder is neither value, no direction is appended and the database's
                ' default order applies.
                Select Case nSortOrder
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortOrder.vsOrderAsc
                        sOrderBy = sOrderBy & " asc"
                    Case ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuSortOrder.vsOrderDesc
                        sOrderBy = sOrderBy & " desc"
                End Select
            End If
        Catch ex As Exception
            ' Any error while building the clauses is logged with a message and reported as False,
            ' before the query runs.
            ErrorLog(ex, "Fehler beim Erstellen der WHERE-Klausel!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Search2Print = False
            Exit Function
        End Try

        ' The distributor criterion decides which query runs, matching the two ways sWhere was
        ' built above.
        If sVerteiler = "" Then
            'Adressen-Datendank abfragen
            If Not QueryAdressenWhere(sWhere, sOrderBy) Then
                rsAdressen = Nothing
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing

                Search2Print = False

                Exit Function
            End If
        Else
            'Adressen-Datendank abfragen
            If Not QueryAdressenVerteilerWhere(sWhere, sOrderBy) Then
                rsAdressen = Nothing
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing

                Search2Print = False

                Exit Function
            End If
        End If

        ' An empty result is treated as success, but rsAdressen is set to Nothing and the database
        ' is closed, so callers must check rsAdressen before using it.
        If rsAdressen.RecordCount = 0 Then
            rsAdressen = Nothing
            dbAdressen.CloseDatabase()
            dbAdressen = Nothing

            Search2Print = True

            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Returns the OrtId values of the places that match the given Land, PLZ and Ort as a
    ''' comma-separated string. For example, records with IDs 3, 7 and 12 give "3,7,12". It returns
    ''' "" when the query fails, finds nothing or throws. nTyp defaults to the enum's zero value.
    ''' </summary>
    Private Function SearchOrtIds(ByVal sLand As String, ByVal sPLZ As String, ByVal sOrt As String, Optional ByVal nTyp As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort.enuTyp = Nothing, Optional ByVal bExact As Boolean = False) As String
        Dim sIDs As String

        SearchOrtIds = ""
        sIDs = ""

        Try
            ' The lookup runs with the LIKE operator; bExact is passed on to QueryOrtID unchanged.
            If Not QueryOrtID(sLand, sPLZ, sOrt, nTyp, enuOperator.opLike, bExact) Then
                SearchOrtIds = ""
                Exit Function
            End If

            If rsOrtId.RecordCount = 0 Then
                SearchOrtIds = ""
                Exit Function
            End If

            ' The first ID is written without a leading comma and each later one with a comma
            ' before it, so the list never starts or ends with a separator.
            While Not rsOrtId.EOF
                If Not sIDs = "" Then
                    sIDs = sIDs & "," & CStr(rsOrtId.Field("OrtId"))
                Else
                    sIDs = CStr(rsOrtId.Field("OrtId"))
                End If

                rsOrtId.MoveNext(1)
            End While

            SearchOrtIds = sIDs
        Catch ex As Exception
            ' Errors are logged with the searched place name and turned into an empty result,
            ' which callers such as Search2Print treat as no match.
            ErrorLog(ex, "Fehler beim Suchen nach dem Ort '" & sOrt & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            SearchOrtIds = ""
            Exit Function
        End Try
    End Function
#End Region

End Class
