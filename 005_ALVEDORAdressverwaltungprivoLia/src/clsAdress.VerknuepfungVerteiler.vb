' Manages three things for the active address: the links between addresses shown in the
' tvVerknuepfungen tree, the tree of addresses tied to it as billing address, and the distribution
' lists (Verteiler) assigned to it. Adding or editing a link collects input through modal dialogs
' and opens the address database through dbOpenAdress. It then runs its checks and calls
' VerknüpfungenGet after a successful insert or update. The cycle check keeps the class-level
' array sVerknüpfungAdrs and its counter nVerknüpfungAdrsCount across recursive calls, and it
' reads rsChild after each QueryVerknüpfungenChild. The distribution methods keep the checked list
' on frmVerteiler, the oVerteiler collection and oAdressVerteiler in step, by list index and by
' VerteilerID.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis

Partial Friend Class clsAdress
    Implements IDisposable

#Region " Declarations"

#End Region


#Region "Verknuepfung"

    ''' <summary>
    ''' Links another address to the one selected in tvVerknuepfungen. The steps run in this order:
    ''' ask for the short number and comment, add umlaut spellings, search, let the user pick when
    ''' several addresses match, reject a self-link, run two cycle checks, allow only one billing
    ''' address in the tree, then insert. A cancel or a failed check returns without writing.
    ''' </summary>
    Friend Sub VerknüpfungAdd()
        Dim sEigeneAdrNrGes As String = ""
        Dim sAdrNrGes As String = ""
        Dim sBemerkung As String = ""
        Dim sAdrNr As String = ""
        Dim sAdrNrSearch As String = ""
        Dim sAdrNrUmlaute As String = ""
        Dim rsAdressen As Adressen
        Dim sReturn As String = ""
        Dim Result As DialogResult

        ' The selected node's Tag holds the AdrNrGes of the address the new link is attached to,
        ' so SelectedNode must be set when this runs.
        sEigeneAdrNrGes = oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Tag.ToString.Trim

        '#### ADRNr der zu verknüpfenden Adresse abfragen
        Dim frmAdrNrInput As New frmAdrNrInput
        frmAdrNrInput.oClsAdress = Me
        ' The dialog is disposed on both branches, so only the two trimmed texts read from it are
        ' used afterwards.
        Result = frmAdrNrInput.ShowAsDialog()
        If Result = DialogResult.OK Then
            sAdrNr = frmAdrNrInput.txtAdrNrA.Text.Trim
            sBemerkung = frmAdrNrInput.cboBemerkung.Text.Trim
        Else
            frmAdrNrInput.Dispose()
            frmAdrNrInput = Nothing
            Return
        End If
        frmAdrNrInput.Dispose()
        frmAdrNrInput = Nothing
        ' An empty short number ends the method quietly, before any search or database access.
        If sAdrNr = "" Then Exit Sub

        '#### SUCHSTRING ZUSAMMENSTELLEN
        sAdrNrSearch = ""
        sAdrNrUmlaute = ""

        '>>>> UMLAUTE UMSETZEN
        sAdrNrSearch = sAdrNr
        ' Adds the umlaut spelling as a further search term. Example: input "MUELLER" gives
        ' "MÜLLER", which differs, so sAdrNr becomes "MUELLER,MÜLLER".
        sAdrNrUmlaute = sAdrNrSearch.ToUpper.Replace("OE", "Ö").Replace("AE", "Ä").Replace("UE", "Ü").Replace("SS", "ß")
        If sAdrNrUmlaute <> "" And sAdrNrUmlaute <> sAdrNrSearch Then sAdrNr = sAdrNr & "," & sAdrNrUmlaute
        '>>>> AUSGESCHRIEBENE UMLAUTE UMSETZEN
        sAdrNrUmlaute = sAdrNrSearch.ToUpper.Replace("Ö", "OE").Replace("Ä", "AE").Replace("Ü", "UE").Replace("ß", "SS")
        ' This is the reverse direction, spelling umlauts out. For "MUELLER" it yields "MUELLER"
        ' again, which equals the input, so nothing more is appended. An input of "MÜLLER" would
        ' gain ",MUELLER".
        If sAdrNrUmlaute <> "" And sAdrNrUmlaute <> sAdrNrSearch Then sAdrNr = sAdrNr & "," & sAdrNrUmlaute

        rsAdressen = New Adressen(oAdrSrv)
        ' The comma-joined variants are passed to FindLike over all address ranges. A False result
        ' ends the method without a message.
        If Not rsAdressen.FindLike(sAdrNr, Adressen.enuAddressRange.enuSearchAll) Then
            Exit Sub
        End If
        If rsAdressen.Count = 0 Then
            MessageBox.Show("Es wurde keine Adresse zum Adresskürzel '" & sAdrNr & "' gefunden.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        ElseIf rsAdressen.Count > 1 Then
            Dim nIndex As Integer = -1
            Dim C1GridAdressen As C1.Win.C1FlexGrid.C1FlexGrid

            ' With several matches the user picks one in frmAdressAuswahl. The position in
            ' rsAdressen comes from the grid's "Index" column of the current row, not from the row
            ' number.
            Dim frmAdressAuswahl As New frmAdressAuswahl
            Result = frmAdressAuswahl.ShowAsDialog(rsAdressen)
            If Result <> DialogResult.OK Then
                frmAdressAuswahl.Dispose()
                frmAdressAuswahl = Nothing
                Return
            Else
                C1GridAdressen = frmAdressAuswahl.C1fgAdressen
                nIndex = C1GridAdressen.GetData(C1GridAdressen.Row, C1GridAdressen.Cols.Item("Index").Index)
                C1GridAdressen = Nothing
                sAdrNr = rsAdressen(nIndex).AdrNrGes
                frmAdressAuswahl.Dispose()
                frmAdressAuswahl = Nothing
            End If
        Else
            ' With exactly one hit, its full number replaces the typed search text, so from here
            ' on sAdrNr is a real AdrNrGes.
            sAdrNr = rsAdressen(0).AdrNrGes
        End If

        '#### PRÜFUNG AUF VERKÜPFUNG MIT SICH SELBST
        If sAdrNr = sEigeneAdrNrGes Then
            ' The chosen number is compared with the selected node's tag. A match aborts before
            ' the database is opened.
            MessageBox.Show("Eine Adresse kann nicht mit sich selbst verknüpft werden!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        '#### PRÜFUNG AUF VERKÜPFUNG 
        ReDim sVerknüpfungAdrs(0)
        ' Seeds the visited list with the address to be linked, so the first walk below reports it
        ' if it already sits anywhere in the tree.
        sVerknüpfungAdrs(0) = sAdrNr
        nVerknüpfungAdrsCount = 1

        sAdrNrGes = ""
        ' The text of the first root node is taken as the top of the link tree, and both walks are
        ' measured against it.
        sAdrNrGes = oFrmPrivoLia.tvVerknuepfungen.Nodes.Item(0).Text
        sReturn = ""

        ' If opening fails, the method returns before any check, and nothing has been written yet.
        If Not dbOpenAdress(oFilePath.GetDBPfad(DBArten.Addresses)) Then dbAddress = Nothing : Return

        ' The first walk (bTest True) records the root and all its descendants in sVerknüpfungAdrs
        ' and stops at the first one already listed. Example: root A has child B and the user
        ' links C. The list [C] grows to [C,A,B] and the call returns "". If C were already under
        ' A, the walk would return "C".
        sReturn = VerknüpfungExists(sAdrNrGes, True)
        If sReturn <> "" Then
            ' A return value equal to the root means the new address is the root itself.
            If sReturn = sAdrNrGes Then
                MessageBox.Show("Die Adresse '" & sEigeneAdrNrGes & "' ist bereits mit '" & sAdrNrGes & "' verknüpft!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show("Die Adresse '" & sReturn & "' ist bereits mit '" & sAdrNrGes & "' verknüpft!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            rsChild = Nothing
            dbAdressen.CloseDatabase()
            dbAdressen = Nothing
            Return
        End If
        ' The second walk (bTest False) does not record sAdrNr again, since it is already entry 0,
        ' but checks its descendants against the list filled above. Continuing the example, if C
        ' has child B, then B is found and "B" is returned, because linking C would place B in the
        ' tree twice.
        sReturn = VerknüpfungExists(sAdrNr, False)
        If sReturn <> "" Then
            MessageBox.Show("Die Adresse '" & sReturn & "', die mit der Adresse '" & sAdrNr & "' verknüpft ist," &
                                    " ist bereits mit '" & sAdrNrGes & "' verknüpft!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            rsChild = Nothing
            dbAdressen.CloseDatabase()
            dbAdressen = Nothing
            Exit Sub
        End If
        ' rsChild is cleared on each path through the two checks, so no record set from the walks
        ' stays referenced.
        rsChild = Nothing

        '#### PRÜFUNG AUF RECHNUNGSADRESSE
        If sBemerkung.ToLower = "rechnungsadresse" Then
            ' Only one node in the whole tree may carry the comment "Rechnungsadresse", compared
            ' without regard to case. The tree as currently shown is searched, not the database.
            Dim sReturn2 As String = VerknüpfungRechnungsadresseExists(oFrmPrivoLia.tvVerknuepfungen.Nodes)
            If sReturn2 <> "" Then
                MessageBox.Show("Die Adresse '" & sAdrNr & "' kann nicht als Rechnungsadresse mit der Adresse '" & sEigeneAdrNrGes & "' verknüpft werden, " &
                                "da die Adresse '" & sReturn2 & "' bereits als Rechnungsadresse verknüpft ist!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                If dbAdressen IsNot Nothing Then dbAdressen.CloseDatabase() : dbAdressen = Nothing
                Return
            End If
        End If

        '#### EINFÜGEN DER VERKNÜPFUNG
        If InsertVerknüpfung(sEigeneAdrNrGes, sAdrNr, sBemerkung) Then
            ' The tree is reloaded only after a successful insert, so a failed insert leaves the
            ' displayed tree as it was.
            VerknüpfungenGet()
        End If
        ' Closes the database whether or not the insert succeeded.
        If dbAdressen IsNot Nothing Then dbAdressen.CloseDatabase() : dbAdressen = Nothing


    End Sub

    ''' <summary>
    ''' Changes only the comment of an existing link; the linked address itself stays the same. The
    ''' old comment is recovered from the node text, which has the form "AdrNrGes - comment".
    ''' </summary>
    Friend Sub VerknüpfungEdit()
        Dim sEigeneAdrNrGes As String = ""
        Dim sBemerkung As String = ""
        Dim sSuchString As String = ""

        sEigeneAdrNrGes = oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Tag.ToString.Trim
        ' Example: tag "MUELLER" and text "MUELLER - Lieferadresse" leave " - Lieferadresse" here,
        ' and the branch below yields "Lieferadresse". A node text without " - " gives an empty
        ' comment.
        sSuchString = Replace(oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Text, sEigeneAdrNrGes, "")

        If sSuchString.IndexOf(" - ") > -1 Then
            sBemerkung = Replace(oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Text, sEigeneAdrNrGes & " - ", "")
        Else
            sBemerkung = ""
        End If

        Dim sParentAdrNrGes As String = ""
        ' The link is stored as a parent/child pair, so the parent node's tag is needed as the
        ' key, and the selected node must have a parent.
        sParentAdrNrGes = oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Parent.Tag.ToString.Trim

        Dim Result As DialogResult
        Dim frmAdrNrInput As New frmAdrNrInput
        frmAdrNrInput.oClsAdress = Me
        ' The dialog opens in edit mode with the number and the old comment preset, and only the
        ' comment is read back.
        Result = frmAdrNrInput.ShowAsDialog(True, sEigeneAdrNrGes, sBemerkung)
        If Result = DialogResult.OK Then
            sBemerkung = frmAdrNrInput.cboBemerkung.Text.Trim
            frmAdrNrInput.Dispose()
            frmAdrNrInput = Nothing
        Else
            frmAdrNrInput.Dispose()
            frmAdrNrInput = Nothing
            Return
        End If
        If sEigeneAdrNrGes = "" Then Exit Sub

        '#### PRÜFUNG AUF RECHNUNGSADRESSE
        If sBemerkung.ToLower = "rechnungsadresse" Then
            ' Applies the same single-billing-address rule as VerknüpfungAdd, checked before the
            ' database is opened.
            Dim sReturn As String = VerknüpfungRechnungsadresseExists(oFrmPrivoLia.tvVerknuepfungen.Nodes)
            If sReturn <> "" Then
                MessageBox.Show("Die Adresse '" & sEigeneAdrNrGes & "' kann nicht als Rechnungsadresse gekennzeichnet werden, " &
                                "da die Adresse '" & sReturn & "' bereits als Rechnungsadresse verknüpft ist!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        '####BEMERKUNG AKTUALISIEREN
        If Not dbOpenAdress(oFilePath.GetDBPfad(DBArten.Addresses)) Then dbAddress = Nothing : Return
        ' Updates the comment of the pair (parent, selected node) and reloads the tree only on
        ' success.
        If UpdateVerknüpfung(sParentAdrNrGes, sEigeneAdrNrGes, sBemerkung) Then
            VerknüpfungenGet()
        End If
        If dbAddress IsNot Nothing Then dbAddress.Dispose()
        dbAddress = Nothing


    End Sub

    ''' <summary>
    ''' Walks the link graph depth-first from sAdrNrGes, using sVerknüpfungAdrs as the list of
    ''' addresses already seen. It returns the first address met twice, or "" if none is. With bTest
    ''' True the start address itself is checked and recorded; with False it is only expanded.
    ''' </summary>
    Private Function VerknüpfungExists(ByVal sAdrNrGes As String, ByVal bTest As Boolean) As String
        Dim nIndex As Integer
        Dim sReturn As String = ""

        If bTest Then
            For nIndex = 0 To nVerknüpfungAdrsCount - 1
                If sVerknüpfungAdrs(nIndex) = sAdrNrGes Then Return sAdrNrGes
            Next
            ' ReDim Preserve grows the array by one entry each time, and the counter, not the
            ' array length, marks the entries in use.
            ReDim Preserve sVerknüpfungAdrs(nVerknüpfungAdrsCount)
            sVerknüpfungAdrs(nVerknüpfungAdrsCount) = sAdrNrGes
            nVerknüpfungAdrsCount += 1
        End If

        QueryVerknüpfungenChild(sAdrNrGes)
        ' Children are copied into a local array before recursing, because each recursive call
        ' runs QueryVerknüpfungenChild again and replaces rsChild. With no children, RecordCount -
        ' 1 is -1, which gives an empty array and skips both loops.
        Dim sChilds(rsChild.RecordCount - 1) As String
        For nIndex = 0 To rsChild.RecordCount - 1
            sChilds(nIndex) = rsChild.Field("Child")
            rsChild.MoveNext(1)
        Next
        For nIndex = 0 To sChilds.Length - 1
            ' Children are checked with bTest True, so each one is recorded, and the first
            ' duplicate found anywhere below ends the whole walk.
            sReturn = VerknüpfungExists(sChilds(nIndex), True)
            If sReturn <> "" Then Return sReturn
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Returns the Parent field of the first record that QueryVerknüpfungenParent loads into
    ''' rsParent for sAdrNrGes. It returns "" when the query fails or finds nothing.
    ''' </summary>
    Private Function VerknüpfungChildExists(ByVal sAdrNrGes As String) As String
        '### CHILD DER ADRESSE AUFLISTEN
        If Not QueryVerknüpfungenParent(sAdrNrGes) Then Return ""
        If rsParent.RecordCount = 0 Then Return ""
        Return rsParent.Field("Parent")
    End Function

    ''' <summary>
    ''' Searches a tree node collection and all its sub-nodes, recursively, for a node whose comment
    ''' equals "rechnungsadresse" ignoring case. It returns that node's tag, or "" when there is
    ''' none. Node texts are parsed as in VerknüpfungEdit.
    ''' </summary>
    Private Function VerknüpfungRechnungsadresseExists(ByVal oNodes As TreeNodeCollection) As String
        Dim i As Integer
        Dim sEigeneAdrNrGes As String = ""
        Dim sAdrNrGes As String = ""
        Dim sBemerkung As String = ""
        Dim sReturn As String = ""

        For i = 0 To oNodes.Count - 1
            sEigeneAdrNrGes = oNodes.Item(i).Tag.ToString.Trim
            sBemerkung = Replace(oNodes.Item(i).Text, sEigeneAdrNrGes, "")
            If sBemerkung.IndexOf(" - ") > -1 Then
                ' Here sAdrNrGes receives the trimmed comment part of the node text.
                sAdrNrGes = Replace(oNodes.Item(i).Text, sEigeneAdrNrGes & " - ", "").Trim
            Else
                sAdrNrGes = ""
            End If
            ' A match on this level is returned before the node's children are searched.
            If sAdrNrGes.ToLower = "rechnungsadresse" Then Return sEigeneAdrNrGes
            If oNodes.Item(i).Nodes.Count > 0 Then
                '>>>> NÄCHSTER NODE EINEN EBENE TIEFER PRÜFEN
                sReturn = VerknüpfungRechnungsadresseExists(oNodes.Item(i).Nodes)
                If sReturn <> "" Then Return sReturn
            End If
        Next
        Return ""

    End Function


#End Region

#Region "Rechnungsadresse"


    ''' <summary>
    ''' Rebuilds tvRechnungsAdresseZu for the active address under one fixed root node with an empty
    ''' tag. GetRechnungsadresseChilds adds the entries and also decides whether the tree is
    ''' visible.
    ''' </summary>
    Friend Sub RechnungsAdresseZu()
        Dim oTreeView As TreeView
        Dim oTreeNode As TreeNode

        If Not dbOpenAdress(oFilePath.GetDBPfad(DBArten.Addresses)) Then dbAdressen = Nothing : Return
        oTreeView = oFrmPrivoLia.tvRechnungsAdresseZu
        oTreeView.Nodes.Clear()
        ' BeginUpdate and EndUpdate bracket the filling, so the control redraws only once.
        oTreeView.BeginUpdate()
        oTreeNode = New TreeNode("Rechnungsadresse zu:")
        oTreeNode.Tag = ""
        oTreeView.Nodes.Add(oTreeNode)

        GetRechnungsadresseChilds(oAdressen.Item(nActiveAddressIndex).AdrNrGes, oTreeView.Nodes(0))
        oTreeView.ExpandAll()
        oTreeView.EndUpdate()
        oTreeView = Nothing

        rsRechnungsAdresseChilds = Nothing
        dbAdressen.CloseDatabase()
        dbAdressen = Nothing
    End Sub

    ''' <summary>
    ''' Loads the records for sAdrNrGes through QueryRechnungsadresseChilds and adds one node per
    ''' record under oTreeNode, with the Parent field as both text and tag. It also lays out the
    ''' form. With records, the billing tree is shown and tvVerknuepfungen ends 5 pixels above it.
    ''' With none, the billing tree is hidden and tvVerknuepfungen reaches down to the bottom of the
    ''' panel.
    ''' </summary>
    Private Sub GetRechnungsadresseChilds(ByVal sAdrNrGes As String, ByVal oTreeNode As TreeNode)
        Dim nIndex As Integer
        Dim nRecordCount As Integer
        Dim sVerknuepfungen(,) As String
        Dim sBemerkung() As String
        Dim nNode As Integer

        If Not QueryRechnungsadresseChilds(sAdrNrGes) Then Exit Sub
        nRecordCount = rsRechnungsAdresseChilds.RecordCount
        If nRecordCount > 0 Then
            With oFrmPrivoLia
                .tvRechnungsAdresseZu.Visible = True
                ' Example: tvRechnungsAdresseZu.Top 300 and tvVerknuepfungen.Top 20 give a height
                ' of 300 - 20 - 5 = 275.
                .tvVerknuepfungen.Height = .tvRechnungsAdresseZu.Top - .tvVerknuepfungen.Top - 5
            End With
            ' All records are read into arrays first, and nodes are added only after the record
            ' set has been fully walked.
            ReDim sVerknuepfungen(nRecordCount - 1, 1)
            ReDim sBemerkung(nRecordCount - 1)
            For nIndex = 0 To nRecordCount - 1
                sVerknuepfungen(nIndex, 0) = rsRechnungsAdresseChilds.Field("Parent")
                sVerknuepfungen(nIndex, 1) = rsRechnungsAdresseChilds.Field("VerknuepfungsKey")
                sBemerkung(nIndex) = rsRechnungsAdresseChilds.Field("Bemerkung")
                rsRechnungsAdresseChilds.MoveNext(1)
            Next

            For nIndex = 0 To nRecordCount - 1
                nNode = oTreeNode.Nodes.Add(New TreeNode(sVerknuepfungen(nIndex, 0)))
                oTreeNode.Nodes.Item(nNode).Tag = sVerknuepfungen(nIndex, 0)
                ' The node that equals the active address is selected, so it is highlighted in the
                ' list.
                If sVerknuepfungen(nIndex, 0) = oAdressen(nActiveAddressIndex).AdrNrGes Then
                    oFrmPrivoLia.tvRechnungsAdresseZu.SelectedNode = oTreeNode.Nodes.Item(nNode)
                End If
            Next

        Else
            With oFrmPrivoLia
                .tvRechnungsAdresseZu.Visible = False
                .tvVerknuepfungen.Height = .pnlVerküpfungen1.Height - .tvVerknuepfungen.Top
            End With
        End If
    End Sub

#End Region

#Region "Adress Verteiler ADD, DELETE"

    ''' <summary>
    ''' Fills txtVerteiler with the names of the active address's distribution lists, joined by ";
    ''' ". sText names the current step, so the error log shows where a failure happened.
    ''' </summary>
    Friend Sub AdressVerteilerGet()
        Dim nIndex As Integer
        Dim sText As String = ""
        Dim sVerteiler As String = ""

        Try

            oFrmPrivoLia.Cursor = Cursors.WaitCursor
            sText = "Verteiler zur Adresse ermitteln"
            ' If Find fails, the cursor is reset and the text box keeps its previous content.
            If Not oAdressVerteiler.Find(oAdressen(nActiveAddressIndex).AdrNrGes) Then oFrmPrivoLia.Cursor = Cursors.Default : Exit Sub

            sText = "Verteiler auslesen"
            For nIndex = 0 To oAdressVerteiler.Count - 1
                ' Example: entries "Kunden" and "Presse" give "Kunden; Presse", and with no
                ' entries the box is set to "". Only Verteiler(0) of each entry is read.
                If sVerteiler = "" Then
                    sVerteiler = sVerteiler & oAdressVerteiler(nIndex).Verteiler(0).Verteiler
                Else
                    sVerteiler = sVerteiler & "; " & oAdressVerteiler(nIndex).Verteiler(0).Verteiler
                End If

            Next

            '>>>>>>>>>>>>>> VERTEILER ANZEIGEN
            sText = "Verteiler anzeigen"
            oFrmPrivoLia.txtVerteiler.Text = sVerteiler

            oFrmPrivoLia.Cursor = Cursors.Default

        Catch ex As Exception

            oFrmPrivoLia.Cursor = Cursors.Default
            Call ErrorLog(Err.GetException(), "Fehler beim Ermitteln der Verteiler zur Adresse!" & vbNewLine & "Bei: '" & sText & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the checked state of frmVerteiler's list into oAdressVerteiler for the active
    ''' address. List item i must correspond to oVerteiler(i), since the checked index is used
    ''' directly as the index into oVerteiler. With bQuestion set, the user may save, discard or
    ''' cancel.
    ''' </summary>
    Friend Sub AdressVerteilerSave(ByRef oFrmVerteiler As frmVerteiler, ByVal bQuestion As Boolean)
        Dim nIndex As Integer
        Dim i As Integer
        Dim sText As String = ""

        Try
            If bQuestion Then
                sText = "Abfragen, ob Änderungen gespeichert werden sollen"
                Select Case MessageBox.Show("Sollen die Änderungen an den Verteilern zur Adresse '" & oAdressen(nActiveAddressIndex).AdrNrGes & "' gespeichert werden?",
                                           APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    Case DialogResult.Yes
                        sText = "Änderungen an den Verteilern zur Adresse speichern"

                    Case DialogResult.No
                        sText = "Änderungen an den Verteilern zur Adresse rückgängig machen"

                        '>>>>>>>> ALLE MARKIERUNGEN ENTFERNEN UND DIE SELEKTION DER VER-
                        '>>>>>>>> TEILER DER ADRESSE WIEDER HERSTELLEN
                        sText = "Alle ausgewählten Verteiler nicht auswählen"
                        ' "No" resets every check to the stored assignments and clears bChanged.
                        ' Execution then still runs the loop below, which compares the restored
                        ' checks with the stored assignments.
                        oFrmVerteiler.chklstVerteiler.ClearSelected()
                        For i = 0 To oFrmVerteiler.chklstVerteiler.Items.Count - 1
                            oFrmVerteiler.chklstVerteiler.SetItemChecked(i, False)
                        Next

                        sText = "Verteiler der Adresse in der Liste markieren"
                        For nIndex = 0 To oAdressVerteiler.Count - 1
                            i = oFrmVerteiler.chklstVerteiler.FindStringExact(oAdressVerteiler(nIndex).Verteiler(0).Verteiler)
                            oFrmVerteiler.chklstVerteiler.SetItemChecked(i, True)
                        Next

                        oFrmVerteiler.bChanged = False

                    Case DialogResult.Cancel

                        ' Cancel leaves the checks and bChanged as they are and writes nothing.
                        sText = "Speichern der Verteiler zur Adresse abbrechen"
                        Exit Sub
                End Select
            End If

            sText = "Verteiler durchlaufen"
            ' A checked item without a stored assignment is added, and an unchecked item with one
            ' is deleted. Items whose state already matches are left alone.
            For nIndex = 0 To oFrmVerteiler.chklstVerteiler.Items.Count - 1
                If oFrmVerteiler.chklstVerteiler.GetItemChecked(nIndex) Then

                    '>>>>>>>> VERTEILER IST IN DER LISTE SELEKTIERT
                    sText = "Prüfen, ob Verteiler bereits gespeichert ist"
                    If Not oAdressVerteiler.Exists(oAdressen(nActiveAddressIndex).AdrNrGes, oVerteiler(nIndex).VerteilerID, enuSearchType.Exact) Then

                        sText = "Neuen Verteiler zur Adesse erzeugen"
                        ' A fresh collection provides a blank entry at index 0. It is filled with
                        ' the address and the distribution list and then passed to
                        ' oAdressVerteiler.Add.
                        Dim oPrivoLiaeVerteilerNew As New AdressVerteilern
                        oPrivoLiaeVerteilerNew.NewAdressVerteiler()

                        With oPrivoLiaeVerteilerNew(0)
                            .AdrNrGes = oAdressen(nActiveAddressIndex).AdrNrGes
                            .Verteiler(0) = oVerteiler(nIndex)
                        End With

                        sText = "Verteier zur Adresse speichern"
                        oAdressVerteiler.Add(oPrivoLiaeVerteilerNew(0))

                        oPrivoLiaeVerteilerNew = Nothing
                    End If
                Else
                    sText = "Prüfen, ob Verteiler noch gespeichert ist"
                    If oAdressVerteiler.Exists(oAdressen(nActiveAddressIndex).AdrNrGes, oVerteiler(nIndex).VerteilerID, enuSearchType.Exact) Then
                        sText = "Verteiler zur Adresse löschen"
                        oAdressVerteiler.Delete(oAdressen(nActiveAddressIndex).AdrNrGes, oVerteiler(nIndex).VerteilerID)
                    End If
                End If
            Next

            ' bChanged is cleared only after the loop completes, so an exception jumps past this
            ' line and leaves it set.
            oFrmVerteiler.bChanged = False

        Catch ex As Exception
            Call ErrorLog(Err.GetException(), "Fehler beim Speichern der Verteiler zur Adresse!" & vbNewLine & "Bei: '" & sText & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

#End Region

#Region "Verteiler ADD, DELETE, UPDATE"

    ''' <summary>
    ''' Asks for a name and creates a distribution list unless one with exactly that name already
    ''' exists. On success the name is appended as an unchecked item at the end of the checked list.
    ''' </summary>
    Friend Sub VerteilerAdd(ByRef oFrmVerteiler As frmVerteiler, ByRef oVerteiler As Verteilern)

        Dim sText As String = ""
        Dim sVerteilerName As String = ""
        Dim oVerteilerN As New Verteilern

        Try
            sText = "Name für den neuen Verteiler abfragen"
            sVerteilerName = InputBox("Bitte geben Sie eine Bezeichnung für den neuen Verteiler ein:", "Neuen Verteiler anlegen")

            ' InputBox returns "" when the user cancels or enters nothing, so both cases end here
            ' without a message.
            If sVerteilerName <> "" Then
                sText = "Prüfen, ob der Verteiler bereits existiert"
                If oVerteiler.Exists(sVerteilerName, enuSearchType.Exact) <> -1 Then
                    sText = "Verteiler ist bereits vorhanden"
                    MessageBox.Show("Der Verteiler '" & sVerteilerName & "' ist bereits vorhanden!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Else

                    sText = "Leeren Verteiler erzeugen"
                    oVerteilerN.NewVerteiler()

                    sText = "Verteiler übernehmen"
                    oVerteilerN(0).Verteiler = sVerteilerName

                    sText = "Verteiler hinzufügen"
                    ' A result other than -1 is taken as success, and only then is the list
                    ' changed.
                    If oVerteiler.Add(oVerteilerN(0)) <> -1 Then
                        sText = "Verteiler zur Liste hinzufügen"
                        oFrmVerteiler.chklstVerteiler.Items.Add(sVerteilerName, False)
                    End If
                End If
            End If

        Catch ex As Exception
            Call ErrorLog(Err.GetException(), "Fehler beim Anlegen des Verteilers '" & sVerteilerName & "'!" & vbNewLine & "Bei: '" & sText & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the distribution list at nIndex after confirmation, but only when no address uses
    ''' it. If addresses still use it, nothing is deleted, and the user may instead open the address
    ''' management for those addresses.
    ''' </summary>
    Friend Sub VerteilerDel(ByRef oFrmVerteiler As frmVerteiler, ByRef oVerteiler As Verteilern, ByVal nIndex As Integer)
        Dim i As Integer
        Dim sText As String = ""
        Dim Result As DialogResult
        Dim oAdressVerteiler_X As New AdressVerteilern(oAdrSrv)
        Dim sVerteilerName As String = oVerteiler(nIndex).Verteiler
        Dim sAdrNrGes As String = ""

        Try
            sText = "Sicherheitsabfrage, ob Verteiler gelöscht werden soll"
            ' Button2 makes "No" the default, so pressing Enter does not delete.
            Result = MessageBox.Show("Soll der Verteiler '" & sVerteilerName & "' wirklich gelöscht werden?",
                                     APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If Result = DialogResult.Yes Then

                '>>>>>>  PRÜFEN, OB DER VERTEILER NOCH VERWENDET WIRD
                sText = "Prüfen, ob der Verteiler noch verwendet wird"
                ' A separate AdressVerteilern is searched by VerteilerID, so oAdressVerteiler
                ' keeps its content. A failed search ends the method silently.
                If Not oAdressVerteiler_X.Find(oVerteiler(nIndex).VerteilerID) Then Exit Sub

                If oAdressVerteiler_X.Count > 0 Then

                    '>>>>>>>>>>>>>  DER VERTEILER WIRD NOCH VERWENDET. 
                    '>>>>>>>>>>>>>  DIE ADRESSEN, DIE DEN VERTEILER NOCH VERWENDEN, WERDEN ANGEZEIGT

                    sText = "Abfragen, ob Adressen angezeigt werden sollen"
                    Result = MessageBox.Show("Der Verteiler '" & sVerteilerName & "' wird noch von einer oder mehrern Adressen verwendet!" & vbNewLine & vbNewLine &
                                             "Diese Adressen jetzt anzeigen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If Result = DialogResult.Yes Then
                        sText = "Adressen zum Verteiler auslesen"
                        ' Example: addresses "A1" and "B2" give "A1,B2", the list passed to
                        ' AdressVerwaltung.
                        For i = 0 To oAdressVerteiler_X.Count - 1
                            If sAdrNrGes = "" Then
                                sAdrNrGes = sAdrNrGes & oAdressVerteiler_X(i).AdrNrGes
                            Else
                                sAdrNrGes = sAdrNrGes & "," & oAdressVerteiler_X(i).AdrNrGes
                            End If
                        Next

                        sText = "Adressverwaltung mit den Adressen anzeigen"
                        Dim oPrivoLia As New clsPrivoLia
                        oPrivoLia.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion, sLizenzOrt, bFibuFreigeschaltet)
                        oPrivoLia.AdressVerwaltung(True, sAdrNrGes)

                    End If
                Else
                    sText = "Verteiler löschen"
                    ' oVerteiler and the checked list are both shortened at nIndex, so their
                    ' indexes stay aligned.
                    If oVerteiler.Delete(nIndex) Then
                        sText = "Verteiler aus der Liste löschen"
                        oFrmVerteiler.chklstVerteiler.Items.RemoveAt(nIndex)
                    End If
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(Err.GetException(), "Fehler beim Löschen des Verteilers '" & sVerteilerName & "'!" & vbNewLine & "Bei: '" & sText & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)

        End Try
    End Sub

    ''' <summary>
    ''' Renames the distribution list at nIndex in the database, then in oVerteiler, in the first
    ''' matching oAdressVerteiler entry, in txtVerteiler and in the checked list. Cancel, an empty
    ''' name, a change of case only, or a name already in use ends the method without a rename.
    ''' </summary>
    Friend Sub VerteilerUpdate(ByRef oFrmVerteiler As frmVerteiler, ByRef oVerteiler As Verteilern, ByVal nIndex As Integer)
        Dim sText As String = ""
        Dim nVerteilerID As Integer = oVerteiler(nIndex).VerteilerID
        Dim sVerteilerAlt As String = oVerteiler(nIndex).Verteiler
        Dim sVerteilerNeu As String = ""
        Dim oVerteilerN As New Verteilern

        Try
            sText = "Neuen Namen für den Verteiler abfragen"
            sVerteilerNeu = InputBox("Bitte geben Sie eine neue Bezeichnung für den Verteiler '" & sVerteilerAlt & "' ein:", "Neuen Verteiler anlegen", sVerteilerAlt)
            ' The comparison ignores case, so renaming "Presse" to "PRESSE" is skipped.
            If sVerteilerNeu <> "" And sVerteilerNeu.ToLower <> sVerteilerAlt.ToLower Then
                sText = "Prüfen, ob der Verteiler bereits existiert"
                If oVerteiler.Exists(sVerteilerNeu, enuSearchType.Exact) <> -1 Then
                    sText = "Verteiler ist bereits vorhanden"
                    MessageBox.Show("Der Verteiler '" & sVerteilerAlt & "' konnte nicht in '" & sVerteilerNeu & "' umbenannt werden!" & vbNewLine &
                                    "Ein Verteiler mit dieser Bezeichnung ist bereits vorhanden!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                sText = "Adressdatenbank öffnen"
                ' The database is opened only after the name checks, so a rejected name needs no
                ' close.
                If Not dbOpenAdress(oFilePath.GetDBPfad(DBArten.Addresses)) Then dbAdressen = Nothing : Exit Sub
                sText = "Verteiler ändern"
                If UpdateVerteiler(nVerteilerID, sVerteilerNeu) Then
                    sText = "Verteiler aktualisieren"
                    oVerteiler(nIndex).Verteiler = sVerteilerNeu
                    sText = "Adressverteiler aktualisieren"
                    Dim i As Integer
                    ' Only the first entry with this VerteilerID is renamed, because the loop
                    ' exits there.
                    For i = 0 To oAdressVerteiler.Count - 1
                        If oAdressVerteiler(i).Verteiler(0).VerteilerID = nVerteilerID Then
                            oAdressVerteiler(i).Verteiler(0).Verteiler = sVerteilerNeu
                            Exit For
                        End If
                    Next

                    If sVerteilerAlt <> "" Then
                        ' Whole names are replaced, not substrings. Example: "Kunden; Presse" with
                        ' "Presse" renamed to "Medien" becomes "Kunden; Medien", while a name such
                        ' as "Presse Nord" is left unchanged.
                        Dim sNamen() As String = oFrmPrivoLia.txtVerteiler.Text.Split(New String() {"; "}, StringSplitOptions.None)
                        For i = 0 To sNamen.Length - 1
                            If sNamen(i) = sVerteilerAlt Then sNamen(i) = sVerteilerNeu
                        Next
                        oFrmPrivoLia.txtVerteiler.Text = String.Join("; ", sNamen)
                    End If

                    sText = "Verteiler in der Liste aktualisieren"
                    oFrmVerteiler.chklstVerteiler.Items.Item(nIndex) = sVerteilerNeu
                End If
                sText = "Adressdatenbank schließen"
                ' Closes the database whether or not UpdateVerteiler succeeded. The Catch block
                ' also closes it if an exception comes first.
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing

            End If

        Catch ex As Exception

            Call ErrorLog(Err.GetException(), "Fehler beim Ändern des Verteilers '" & sVerteilerAlt & "'!" & vbNewLine & "Bei: '" & sText & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            If dbAdressen IsNot Nothing Then dbAdressen.CloseDatabase() : dbAdressen = Nothing

        End Try

    End Sub

#End Region

End Class
