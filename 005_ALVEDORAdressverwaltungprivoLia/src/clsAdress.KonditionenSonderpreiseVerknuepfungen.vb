Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common

Imports ALVEDOR.Common.bnNETBasis.modErrorLog.enuLogType
Imports ALVEDOR.Common.bnNETBasis.modErrorLog.enuMessageType


Partial Friend Class clsAdress
    Implements IDisposable



#Region "bnNETAdrSrv-Verwaltung"

    'STANDARD FELDER

    Friend Sub RabattGruppeGet()
        Dim sRabattGruppen As String = ""
        Dim Nachlass() As String
        Dim EinzelRabattGruppe() As String
        Dim oFrmRabattGruppen As New frmRabattGruppen
        Dim i As Integer
        Dim j As Integer

        oFrmRabattGruppen.oFrmPrivoLia = oFrmPrivoLia
        ' The dialog returns all chosen discount groups in one string, and an empty string means
        ' nothing was chosen, so the grid stays untouched.
        sRabattGruppen = oFrmRabattGruppen.GetRabattGruppen()
        If Not sRabattGruppen = "" Then
            ' Groups are separated by "||" and the fields inside a group by "|" in the order
            ' Katalog|RabattGruppe|Bezeichnung|Rabatt. For example
            ' "A|01|Text|5,00||B|02|Other|3,00" gives two groups, and the first splits into A, 01,
            ' Text and 5,00.
            Nachlass = Split(expression:=sRabattGruppen, delimiter:="||", Compare:=CompareMethod.Binary)
            For j = 0 To Nachlass.GetUpperBound(0)
                EinzelRabattGruppe = Split(expression:=Nachlass(j), delimiter:="|", Compare:=CompareMethod.Binary)
                ' The first group is written into whatever row is currently selected. Every later
                ' group moves to the last row, which is the blank row appended after the previous
                ' insert.
                If j > 0 Then oFrmPrivoLia.C1fgNachlässe.Row = oFrmPrivoLia.C1fgNachlässe.Rows.Count - 1
                Dim bGefunden As Boolean = False
                ' Row 0 is skipped by starting at 1. A row counts as a duplicate only when both
                ' Katalog and RabattGruppe match. A duplicate shows a warning and skips only that
                ' group, and the outer loop goes on with the next one.
                For i = 1 To oFrmPrivoLia.C1fgNachlässe.Rows.Count - 1
                    If oFrmPrivoLia.C1fgNachlässe.GetData(i, oFrmPrivoLia.C1fgNachlässe.Cols("Katalog").Index).ToString = EinzelRabattGruppe(0) And oFrmPrivoLia.C1fgNachlässe.GetData(i, oFrmPrivoLia.C1fgNachlässe.Cols("RabattGruppe").Index).ToString = EinzelRabattGruppe(1) Then
                        MessageBox.Show("Rabattgruppe '" + EinzelRabattGruppe(0) + EinzelRabattGruppe(1) + "' ist bereits vorhanden!",
                            APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        bGefunden = True
                        Exit For
                    End If
                Next i
                If Not bGefunden Then
                    With oFrmPrivoLia.C1fgNachlässe
                        ' The selected row receives the group's values. A fresh blank row with
                        ' zero amounts is then appended, so there is always an empty row at the
                        ' end for the next group or manual entry.
                        .SetData(oFrmPrivoLia.C1fgNachlässe.Row, .Cols("Katalog").Index, EinzelRabattGruppe(0))
                        .SetData(oFrmPrivoLia.C1fgNachlässe.Row, .Cols("RabattGruppe").Index, EinzelRabattGruppe(1))
                        .SetData(oFrmPrivoLia.C1fgNachlässe.Row, .Cols("Bezeichnung").Index, EinzelRabattGruppe(2))
                        .SetData(oFrmPrivoLia.C1fgNachlässe.Row, .Cols("Rabatt").Index, EinzelRabattGruppe(3))
                        oFrmPrivoLia.C1fgNachlässe.Rows.Add()
                        Dim nCurrentRow As Integer = oFrmPrivoLia.C1fgNachlässe.Rows.Count - 1
                        .SetData(nCurrentRow, oFrmPrivoLia.C1fgNachlässe.Cols("RabattKey").Index, "")
                        .SetData(nCurrentRow, oFrmPrivoLia.C1fgNachlässe.Cols("Katalog").Index, "")
                        .SetData(nCurrentRow, oFrmPrivoLia.C1fgNachlässe.Cols("RabattGruppe").Index, "")
                        .SetData(nCurrentRow, oFrmPrivoLia.C1fgNachlässe.Cols("Rabatt").Index, "0,00")
                        .SetData(nCurrentRow, oFrmPrivoLia.C1fgNachlässe.Cols("Bezeichnung").Index, "")
                        .SetData(nCurrentRow, oFrmPrivoLia.C1fgNachlässe.Cols("KundenNachlass").Index, "0,00")
                    End With
                    ' These flags mark the address and the discount list as modified, so the
                    ' changes are picked up by a later save.
                    AddressChanged = True
                    bNachlässeChanged = True
                End If
            Next j
        End If
        oFrmRabattGruppen = Nothing
    End Sub

    ''' <summary>
    ''' Writes only when the condition was edited, and an unchanged condition counts as success. On
    ''' failure the flag stays set, so the next call tries the write again. Exceptions are logged
    ''' and reported as False.
    ''' </summary>
    Friend Function ZahlungsKonditionSave(ByVal nKonditionsNr As Integer) As Boolean
        Try
            If bZahlungsKonditionChanged Then
                If oAdressen.UpdateZahlungsKondition(nActiveAddressIndex,
                                                     nKonditionsNr,
                                                     clsBnNETInit.BenutzerID, Now) Then
                    bZahlungsKonditionChanged = False
                    Return True
                Else
                    'fehler
                    Return False
                End If
            Else
                Return True
            End If
        Catch oEx As System.Exception
            ErrorLog(oEx, "Fehler beim Speichern der Zahlungskondition!", Full, MessageAndError,
                     MessageBoxIcon.Error, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function
    Friend Sub ZahlungsKonditionenGet()
        ' bNoEvents keeps the form's change handlers quiet while the text boxes are filled from
        ' code. It and the wait cursor are reset at the end.
        oFrmPrivoLia.bNoEvents = True
        oFrmPrivoLia.Cursor = Cursors.WaitCursor
        ' While an unsaved edit is pending, the displayed values are kept instead of being
        ' reloaded from the server.
        If Not bZahlungsKonditionChanged Then
            If oAdressen.RefreshZahlungsKondition(nActiveAddressIndex) Then
                ' A condition number of -1 means the address has no payment condition, so every
                ' field is reset to its empty or zero default.
                If oAdressen.Item(nActiveAddressIndex).ZahlungsKondition = -1 Then
                    With oFrmPrivoLia
                        .txtKonditionsNr.Text = ""
                        .txtSkontoPercent.Text = "0,00"
                        .txtSkontoArt.Text = ""
                        .txtSkontoTage.Text = "0"
                        .txtNettoTage.Text = "0"
                        .txtZahlungsBedRechnung.Text = ""
                        .txtZahlungsBedAngebot.Text = ""
                    End With
                Else
                    Dim oKonditionen As bnNETAdrSrv.Konditionen = New bnNETAdrSrv.Konditionen(oAdrSrv)
                    ' Only the first found condition, Item(0), is shown. If Find returns False,
                    ' the fields keep whatever they showed before.
                    If oKonditionen.Find(oAdressen.Item(nActiveAddressIndex).ZahlungsKondition) Then
                        With oFrmPrivoLia
                            .txtKonditionsNr.Text = oKonditionen.Item(0).KonditionsNr
                            .txtSkontoPercent.Text = oKonditionen.Item(0).Skonto
                            .txtSkontoTage.Text = oKonditionen.Item(0).SkontoTage
                            .txtNettoTage.Text = oKonditionen.Item(0).NettoTage
                            .txtZahlungsBedRechnung.Text = oKonditionen.Item(0).SkontoText
                            .txtZahlungsBedAngebot.Text = oKonditionen.Item(0).SkontoTextAngebot
                            ' Translates the enum into display text. A value outside these four
                            ' cases leaves txtSkontoArt unchanged.
                            Select Case oKonditionen.Item(0).SkontoArt
                                Case bnNETAdrSrv.Konditionen.enuSkontoArt.Nichts : .txtSkontoArt.Text = ""
                                Case bnNETAdrSrv.Konditionen.enuSkontoArt.zahlbarInNTagen : .txtSkontoArt.Text = "zahlbar in 'n' Tagen"
                                Case bnNETAdrSrv.Konditionen.enuSkontoArt.zahlbarAmNTagDesMonats : .txtSkontoArt.Text = "zahlbar am 'n'. des Monats"
                                Case bnNETAdrSrv.Konditionen.enuSkontoArt.zahlbarInNWerktagen : .txtSkontoArt.Text = "zahlbar in 'n' Werktagen"
                            End Select
                            .tabZahlungsBed.SelectedTab = .tabZahlungsBedRechnung
                        End With
                    End If
                End If
            End If
        End If
        oFrmPrivoLia.bNoEvents = False
        oFrmPrivoLia.Cursor = Cursors.Default
    End Sub

#Region "Sonderpreise"
    ''' <summary>
    ''' Opens the address database, lets QuerySonderpreiseCount fill rsSonderpreiseCount for the
    ''' active address's AdrNrGes, and reports whether any record was counted. The Finally block
    ''' closes the database on every path, including the early Return False inside Try.
    ''' </summary>
    Friend Function SonderpreiseVorhanden() As Boolean
        Dim bVorhanden As Boolean = False
        Try
            If dbOpenAdress(oFilePath.GetDBPfad(DBArten.bnNETAdrSrv)) Then
                If Not QuerySonderpreiseCount(oAdressen.Item(nActiveAddressIndex).AdrNrGes, False) Then Return False
                bVorhanden = rsSonderpreiseCount.RecordCount > 0
            Else
                Return False
            End If
        Finally
            If Not dbAdressen Is Nothing Then
                dbAdressen.CloseDatabase()
            End If
        End Try
        Return bVorhanden

    End Function

    Friend Sub SonderPreiseGet()
        oFrmPrivoLia.bNoEvents = True
        oFrmPrivoLia.Cursor = Cursors.WaitCursor
        If Not bSonderPreiseChanged Then
            ' The new SonderPreise object is kept in the field oSonderPreis, because the save and
            ' delete methods look up and change records through this same object.
            oSonderPreis = New bnNETAdrSrv.SonderPreise(oAdrSrv)
            oSonderPreis.Find(oAdressen.Item(nActiveAddressIndex).AdrNrGes)
            With oFrmPrivoLia.C1fgSonderPreise
                ' Setting the count to 1 keeps only row 0, so grid row i+1 corresponds to
                ' oSonderPreis.Item(i).
                .Rows.Count = 1
                For i As Integer = 0 To oSonderPreis.Count - 1
                    .Rows.Add()
                    .SetData(i + 1, .Cols("SonderPreisKey").Index, oSonderPreis.Item(i).SonderPreisKey)
                    .SetData(i + 1, .Cols("ArtikelNummer").Index, oSonderPreis.Item(i).ArtikelNr)
                    .SetData(i + 1, .Cols("ArtikelKurztext").Index, oSonderPreis.Item(i).ArtikelKurztext)
                    ' The format "#,##0.00" adds group separators and two decimals according to
                    ' the current culture, for example 1234.5 shows as 1.234,50 in German.
                    .SetData(i + 1, .Cols("Preis").Index, oSonderPreis.Item(i).SonderPreis.ToString("#,##0.00"))
                    .SetData(i + 1, .Cols("GueltigBis").Index, oSonderPreis.Item(i).GueltigBis)
                Next
            End With
            SonderPreiseNew()
        End If
        oFrmPrivoLia.bNoEvents = False
        oFrmPrivoLia.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The article picker of the article management fills number and short text of the current
    ''' row; an empty answer leaves the row as it is.
    ''' </summary>
    Friend Sub ArtikelGet()
        With oFrmPrivoLia.C1fgSonderPreise
            ' The picker receives the form's Left and Top and answers "number|short text", which
            ' is split at "|".
            Dim sArtikel() As String = oBnArtOrg.ArtikelAuswahl(oFrmPrivoLia.Left, oFrmPrivoLia.Top).Split("|"c)
            If sArtikel(0) = "" Then Exit Sub
            .SetData(.Row, .Cols("ArtikelNummer").Index, sArtikel(0))
            .SetData(.Row, .Cols("ArtikelKurztext").Index, sArtikel(1))
            ' Setting both flags ensures that SonderPreiseSave writes the row and that the address
            ' counts as modified.
            bSonderPreiseChanged = True
            AddressChanged = True
        End With
    End Sub

    Friend Function SonderPreiseSave() As Boolean
        Try
            If bSonderPreiseChanged Then
                Dim i As Integer
                Dim oMySonderpreis As New bnNETAdrSrv.SonderPreise(oAdrSrv)
                ' Only rows with both an article number and a short text are written; other rows
                ' are ignored. The same oMySonderpreis object is reused for every row, and after
                ' NewSonderPreis the code reads the row's data back through Item(0).
                For i = 1 To oFrmPrivoLia.C1fgSonderPreise.Rows.Count - 1
                    If Not oFrmPrivoLia.C1fgSonderPreise.GetData(i, oFrmPrivoLia.C1fgSonderPreise.Cols("ArtikelNummer").Index).ToString = "" And
                            Not oFrmPrivoLia.C1fgSonderPreise.GetData(i, oFrmPrivoLia.C1fgSonderPreise.Cols("ArtikelKurztext").Index).ToString = "" Then
                        oMySonderpreis.NewSonderPreis()
                        With oMySonderpreis.Item(0)
                            .SonderPreisKey = oFrmPrivoLia.C1fgSonderPreise.GetData(i, oFrmPrivoLia.C1fgSonderPreise.Cols("SonderPreisKey").Index).ToString
                            .AdrNrGes = oAdressen.Item(nActiveAddressIndex).AdrNrGes
                            .ArtikelNr = oFrmPrivoLia.C1fgSonderPreise.GetData(i, oFrmPrivoLia.C1fgSonderPreise.Cols("ArtikelNummer").Index).ToString
                            ' CDbl converts the price cell according to the current culture. Text
                            ' that cannot be converted raises an exception, so the Catch block
                            ' returns False and the flag stays set.
                            .SonderPreis = CDbl(oFrmPrivoLia.C1fgSonderPreise.GetData(i, oFrmPrivoLia.C1fgSonderPreise.Cols("Preis").Index))
                            .GueltigBis = CStr(oFrmPrivoLia.C1fgSonderPreise.GetData(i, oFrmPrivoLia.C1fgSonderPreise.Cols("GueltigBis").Index))
                        End With
                        ' An empty key marks a row that is not yet stored. Add returns the new
                        ' key, which is written back into the grid so that the next save updates
                        ' this row instead of inserting it again. An empty key from Add stops the
                        ' save with False, and rows written before it stay written.
                        If oMySonderpreis.Item(0).SonderPreisKey = "" Then
                            Dim sSonderPreisKey As String = oSonderPreis.Add(oMySonderpreis.Item(0))
                            If sSonderPreisKey = "" Then Return False
                            oFrmPrivoLia.C1fgSonderPreise.SetData(i, oFrmPrivoLia.C1fgSonderPreise.Cols("SonderPreisKey").Index, sSonderPreisKey)
                        Else
                            If Not oSonderPreis.Update(oMySonderpreis.Item(0)) Then Return False
                        End If
                    End If
                Next i
                ' The flag is cleared only after every row has been added or updated without
                ' failure.
                bSonderPreiseChanged = False
            End If
            Return True
        Catch oEx As System.Exception
            ErrorLog(oEx, "Fehler beim Speichern der Sonderpreise!", Full, MessageAndError,
                     MessageBoxIcon.Error, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks for confirmation, with No as the default button. A row without a key exists only in the
    ''' grid and is simply removed. A stored row is looked up in oSonderPreis by its key and removed
    ''' from the grid only when Delete returns True. The result is True even when the user declines
    ''' or Delete fails; only an exception gives False.
    ''' </summary>
    Friend Function SonderPreisDel() As Boolean
        Try

            Dim sArtikelNummer As String = oFrmPrivoLia.C1fgSonderPreise.GetData(oFrmPrivoLia.C1fgSonderPreise.Row, oFrmPrivoLia.C1fgSonderPreise.Cols("ArtikelNummer").Index).ToString
            Dim oRes As DialogResult = MessageBox.Show("Möchten Sie den Sonderpreis zum Artikel '" & sArtikelNummer & "' wirklich löschen?",
                                                 APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                 MessageBoxDefaultButton.Button2)
            If oRes = DialogResult.Yes Then
                Dim sSonderPreisKey As String = oFrmPrivoLia.C1fgSonderPreise.GetData(oFrmPrivoLia.C1fgSonderPreise.Row, oFrmPrivoLia.C1fgSonderPreise.Cols("SonderPreisKey").Index).ToString
                If sSonderPreisKey = "" Then
                    oFrmPrivoLia.C1fgSonderPreise.Rows.Remove(oFrmPrivoLia.C1fgSonderPreise.Row)
                Else
                    Dim i As Integer
                    Dim nIndex As Integer = -1
                    For i = 0 To oSonderPreis.Count - 1
                        If oSonderPreis.Item(i).SonderPreisKey = sSonderPreisKey Then
                            nIndex = i
                            Exit For
                        End If
                    Next i
                    If oSonderPreis.Delete(nIndex) Then
                        oFrmPrivoLia.C1fgSonderPreise.Rows.Remove(oFrmPrivoLia.C1fgSonderPreise.Row)
                    End If
                End If
            End If
            Return True
        Catch oEx As System.Exception
            ErrorLog(oEx, "Fehler beim Löschen des Sonderpreises!", Full, MessageAndError,
                     MessageBoxIcon.Error, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

#End Region

#Region "Verknüpfungen"
    ''' <summary>
    ''' If the database cannot be opened, the method returns before the tree is cleared, so the old
    ''' tree stays visible.
    ''' </summary>
    Friend Sub VerknüpfungenGet()

        If Not dbOpenAdress(oFilePath.GetDBPfad(DBArten.bnNETAdrSrv)) Then
            dbAdressen = Nothing
            Exit Sub
        End If
        With oFrmPrivoLia.tvVerknuepfungen
            .Nodes.Clear()
            ' BeginUpdate and EndUpdate suspend redrawing while the whole link tree is added node
            ' by node.
            .BeginUpdate()

            ' GetRoot returns "VerknuepfungsKey;Parent" for the topmost ancestor, or "" when the
            ' active address has no parent, in which case the address itself becomes the root.
            ' Example: with links A→B→C and C active, GetRoot(C) finds B, GetRoot(B) finds A, and
            ' GetRoot(A) finds nothing, so A becomes the root.
            Dim root As String = GetRoot(oAdressen.Item(nActiveAddressIndex).AdrNrGes)
            If root = "" Then
                .Nodes.Add(New Windows.Forms.TreeNode(oAdressen.Item(nActiveAddressIndex).AdrNrGes))
                .Nodes(0).Tag = oAdressen.Item(nActiveAddressIndex).AdrNrGes
            Else
                Dim rootArr() As String = root.Split(";".ToCharArray)
                .Nodes.Add(New Windows.Forms.TreeNode(rootArr(1)))
                .Nodes(0).Tag = rootArr(1)
            End If

            ' The root node's text is a bare address number, so it can be passed as the query key.
            ' Child nodes carry " - Bemerkung" in their text, but GetChild recurses with their
            ' keys, not with that text.
            GetChild(.Nodes(0).Text, .Nodes(0))

            .ExpandAll()

            .EndUpdate()
        End With

        rsParent = Nothing

        dbAdressen.CloseDatabase()
        dbAdressen = Nothing
    End Sub

    ''' <summary>
    ''' Builds a multi-line address summary for a node's address number. The loaded active address
    ''' is used when the number matches; otherwise the address is fetched with a local Adressen
    ''' object that hides the class field. An unknown number leaves the label empty.
    ''' </summary>
    Friend Sub VerknüpfungShow(sAdrNrGesNode As String)
        Dim oAdress As bnNETAdrSrv.Adresse
        Dim sInfo As String = ""

        If sAdrNrGesNode = oAdressen.Item(nActiveAddressIndex).AdrNrGes Then
            oAdress = oAdressen.Item(nActiveAddressIndex)
        Else
            Dim oAdressen As New bnNETAdrSrv.Adressen(oAdrSrv)
            Dim AdrNrGesArr(0) As String
            AdrNrGesArr(0) = sAdrNrGesNode
            If oAdressen.Find(AdrNrGesArr, bnNETAdrSrv.Adressen.enuAddressRange.AdrNrGes) Then
                oAdress = oAdressen.Item(0)
            Else
                oAdress = Nothing
            End If
        End If
        If Not oAdress Is Nothing Then
            With oAdress
                ' Lines are added in this order: salutation, "Vorname Name" (or only Name),
                ' Zusatz, and then a street line followed by a place line. The street address is
                ' preferred over the PO box, and a place without a street or PO box is used last.
                If Not .Anrede.Item(0).Anrede = "" Then
                    sInfo = .Anrede.Item(0).Anrede & vbNewLine
                End If
                If Not .Vorname = "" Then
                    sInfo = sInfo & .Vorname & " " & .Name & vbNewLine
                ElseIf Not .Name = "" Then
                    sInfo = sInfo & .Name & vbNewLine
                End If
                If Not .Zusatz = "" Then
                    sInfo = sInfo & .Zusatz & vbNewLine
                End If
                If Not .Strasse = "" Then
                    sInfo = sInfo & .Strasse & vbNewLine
                    ' Builds the place line as "Land-PLZ Ort" and drops each separator when the
                    ' part before it is empty. For example "D", "12345" and "Stadt" give "D-12345
                    ' Stadt", and an empty Land gives "12345 Stadt".
                    sInfo = sInfo & .Ort.Item(0).Land & IIf(.Ort.Item(0).Land = "", "", "-").ToString & .Ort.Item(0).PLZ & IIf(.Ort.Item(0).PLZ = "", "", " ").ToString & .Ort.Item(0).Ort
                ElseIf Not .StrassePstf = "" Then
                    sInfo = sInfo & .StrassePstf & vbNewLine
                    sInfo = sInfo & .OrtPstf.Item(0).Land & IIf(.OrtPstf.Item(0).Land = "", "", "-").ToString & .OrtPstf.Item(0).PLZ & IIf(.OrtPstf.Item(0).PLZ = "", "", " ").ToString & .OrtPstf.Item(0).Ort
                ElseIf Not .Ort.Item(0).Ort = "" Then
                    sInfo = sInfo & .Strasse & vbNewLine
                    sInfo = sInfo & .Ort.Item(0).Land & IIf(.Ort.Item(0).Land = "", "", "-").ToString & .Ort.Item(0).PLZ & IIf(.Ort.Item(0).PLZ = "", "", " ").ToString & .Ort.Item(0).Ort
                ElseIf Not .OrtPstf.Item(0).Ort = "" Then
                    sInfo = sInfo & .StrassePstf & vbNewLine
                    sInfo = sInfo & .OrtPstf.Item(0).Land & IIf(.OrtPstf.Item(0).Land = "", "", "-").ToString & .OrtPstf.Item(0).PLZ & IIf(.OrtPstf.Item(0).PLZ = "", "", " ").ToString & .OrtPstf.Item(0).Ort
                End If
            End With
        End If

        oFrmPrivoLia.lblVerknüpfungsInfo.Text = sInfo

    End Sub

    ''' <summary>
    ''' Follows parent links upward recursively and returns "VerknuepfungsKey;Parent" of the last
    ''' link before an address without a parent. The records are copied into sKey before recursing
    ''' because every QueryVerknüpfungenParent call refills the shared rsParent. The loop returns
    ''' during its first pass, so only the first parent record is ever followed. A failed query or
    ''' no parent gives "".
    ''' </summary>
    Private Function GetRoot(sAdrNrGes As String) As String
        Dim sqlResult As Boolean = QueryVerknüpfungenParent(sAdrNrGes)
        If Not sqlResult Then Return ""
        Dim nCount As Integer = rsParent.RecordCount
        If nCount > 0 Then
            Dim i As Integer
            Dim sKey(nCount - 1, 1) As String
            For i = 0 To nCount - 1
                sKey(i, 0) = rsParent.Field("Parent")
                sKey(i, 1) = rsParent.Field("VerknuepfungsKey")
                rsParent.MoveNext(1)
            Next i
            For i = 0 To nCount - 1
                Dim root As String = GetRoot(sKey(i, 0))
                If root = "" Then
                    Return sKey(i, 1) & ";" & sKey(i, 0)
                Else
                    Return root
                End If
            Next i
            Return ""
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Recursively adds the ancestors of sAdrNrGes to oTreeView from the top down. The topmost one
    ''' becomes a root node, and each lower one is added under the node returned by the deeper call.
    ''' The node for the direct parent is returned, with text "AdrNrGes - Bemerkung" and the address
    ''' number in Tag. As in GetRoot, only the first parent record is followed.
    ''' </summary>
    Private Function GetParent(sAdrNrGes As String, ByRef oTreeView As System.Windows.Forms.TreeView) As TreeNode
        Dim sqlResult As Boolean = QueryVerknüpfungenParent(sAdrNrGes)
        If sqlResult = False Then Return Nothing
        Dim nCount As Integer = rsParent.RecordCount
        Dim temp As New System.Windows.Forms.TreeNode

        If nCount > 0 Then
            Dim i As Integer
            Dim sKey(nCount - 1, 1) As String
            Dim sBemerkung(nCount - 1) As String
            Dim node As TreeNode
            For i = 0 To nCount - 1
                sKey(i, 0) = rsParent.Field("Parent")
                sKey(i, 1) = rsParent.Field("VerknuepfungsKey")
                sBemerkung(i) = rsParent.Field("Bemerkung")
                rsParent.MoveNext(1)
            Next i
            For i = 0 To nCount - 1
                temp = GetParent(sKey(i, 0), oTreeView)

                If IsNothing(temp) Then
                    node = oTreeView.Nodes.Item(oTreeView.Nodes.Add(New TreeNode(sKey(i, 0) & " - " & sBemerkung(i))))
                    node.Tag = sKey(i, 0)
                    Return node
                Else
                    node = temp.Nodes.Item(temp.Nodes.Add(New TreeNode(sKey(i, 0) & " - " & sBemerkung(i))))
                    node.Tag = sKey(i, 0)
                    Return node
                End If

            Next i
            Return Nothing
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Adds every child link of sAdrNrGes under oTreeNode, depth first. The rsChild records are
    ''' copied into arrays first because each recursive QueryVerknüpfungenChild call refills
    ''' rsChild. A failed query or no children adds nothing.
    ''' </summary>
    Private Sub GetChild(sAdrNrGes As String, oTreeNode As TreeNode)
        Dim nIndex As Integer
        Dim sqlResult As Boolean = QueryVerknüpfungenChild(sAdrNrGes)
        If sqlResult = False Then Exit Sub
        Dim nCount As Integer = rsChild.RecordCount
        If nCount > 0 Then
            Dim i As Integer
            Dim sKey(nCount - 1, 1) As String
            Dim sBemerkung(nCount - 1) As String
            For i = 0 To nCount - 1
                sKey(i, 0) = rsChild.Field("Child")
                sKey(i, 1) = rsChild.Field("VerknuepfungsKey")
                sBemerkung(i) = rsChild.Field("Bemerkung")
                rsChild.MoveNext(1)
            Next i
            For i = 0 To nCount - 1
                ' Nodes.Add returns the new node's index, which is used to set its Tag, to select
                ' it when it is the active address, and to recurse beneath it.
                nIndex = oTreeNode.Nodes.Add(New TreeNode(sKey(i, 0) & " - " & sBemerkung(i)))
                oTreeNode.Nodes(nIndex).Tag = sKey(i, 0)
                If sKey(i, 0) = oAdressen.Item(nActiveAddressIndex).AdrNrGes Then
                    oFrmPrivoLia.tvVerknuepfungen.SelectedNode = oTreeNode.Nodes.Item(nIndex)
                End If
                GetChild(sKey(i, 0), oTreeNode.Nodes.Item(nIndex))
            Next i
        End If
    End Sub

    Friend Sub VerknüpfungDel()
        ' A root node has no parent link to remove, so the method does nothing for it. Both tags
        ' hold address numbers and are trimmed before use.
        If oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Parent Is Nothing Then Exit Sub
        Dim sChildNode As String = ""
        sChildNode = oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Tag.ToString.Trim
        Dim sParentNode As String = ""
        sParentNode = oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Parent.Tag.ToString.Trim
        Dim r As DialogResult
        ' GetNodeCount(True) counts all descendants, not just direct children. If there are any,
        ' the user is warned that the address is linked further before confirming.
        If oFrmPrivoLia.tvVerknuepfungen.SelectedNode.GetNodeCount(True) > 0 Then
            r = MessageBox.Show("Die Adresse '" & sChildNode & "' ist mit weiteren Adressen verknüpft!" &
                                vbNewLine &
                                "Soll die Verknüpfung von Adresse '" & sChildNode &
                                "' zu '" & sParentNode &
                                "' trotzdem gelöscht werden?",
                                APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2)
        Else
            r = MessageBox.Show("Soll die Verknüpfung von Adresse '" & sChildNode &
                                "' zu '" & sParentNode & "' wirklich gelöscht werden?",
                                APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2)
        End If
        If Not r = Windows.Forms.DialogResult.Yes Then Exit Sub

        If Not dbOpenAdress(oFilePath.GetDBPfad(DBArten.bnNETAdrSrv)) Then
            dbAdressen = Nothing
            Exit Sub
        End If

        ' Removes the link between the parent and child address numbers. On failure the database
        ' is closed and the tree is left unchanged.
        If Not DeleteVerknüpfung(sParentNode, sChildNode) Then
            dbAdressen.CloseDatabase()
            dbAdressen = Nothing
            Exit Sub
        End If

        dbAdressen.CloseDatabase()
        dbAdressen = Nothing
        ' If the active address itself was unlinked, it no longer belongs under the old root. The
        ' tree is therefore cleared and the node is added back as the only root, keeping its
        ' subtree. Otherwise only the selected node and its descendants are removed from the
        ' display.
        If sChildNode = oAdressen.Item(nActiveAddressIndex).AdrNrGes Then
            With oFrmPrivoLia.tvVerknuepfungen
                Dim node As TreeNode = .SelectedNode
                .Nodes.Clear()
                .Nodes.Add(node)
            End With

        Else
            oFrmPrivoLia.tvVerknuepfungen.SelectedNode.Remove()
        End If
    End Sub

#End Region

#End Region


End Class
