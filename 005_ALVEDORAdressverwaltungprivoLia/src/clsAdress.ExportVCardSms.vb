' Exports the class's addresses to a printer, files, SMS and the clipboard. ExportAddress is the
' entry point: it reads the export dialog's options and builds the selection. For whole-database
' printing and criteria searches that selection is the shared recordset rsAdressen over an opened
' dbAdressen; otherwise it is an in-memory address list. It then sorts list selections if asked
' and hands the result to the chosen target. Export2VCard and Export2SMS write or send a single
' address, or, for a group SMS, collect mobile numbers. GetFirstFromRecordset turns the
' recordset's current row into a one-element list for them, and recordset selections are closed
' and cleared when ExportAddress ends.
Imports ALVEDOR.Common.bnNETBasis

Partial Class clsAdress
    Implements IDisposable


#Region "Export"
    ''' <summary>
    ''' Writes one vCard 2.1 file from element 0 of oAdr2Export only. Every main contact collection,
    ''' Anrede and Ort is read at index 0, so each must hold at least one entry. The method returns
    ''' without writing if the user cancels the dialog or no file name comes back.
    ''' </summary>
    Friend Sub Export2VCard(ByRef oAdr2Export As bnNETAdrSrv.Adressen)
        Dim sFileName As String = "", dlgSave As New SaveFileDialog
        Dim oDr As DialogResult
        Dim oWrite As IO.StreamWriter

        With dlgSave
            .DefaultExt = "vcf"
            .Filter = "VCard-Dateien (*.vcf)|*.vcf"
            .AddExtension = True
            .CheckPathExists = True
            .OverwritePrompt = True
            ' The title shows the number of the address at nActiveAddressIndex in oAdressen, not
            ' of the argument, so that index must be valid whenever this runs.
            .Title = "Adresse " & oAdressen(nActiveAddressIndex).AdrNrGes & " in VCard-Datei exportieren"
            oDr = .ShowDialog
        End With

        If oDr <> DialogResult.OK Then
            Exit Sub
        Else
            sFileName = dlgSave.FileName
        End If

        If sFileName = "" Then Exit Sub

        ' Passing False truncates an existing file, which the dialog has already asked about
        ' through OverwritePrompt. Text is written in the platform's default encoding.
        oWrite = New IO.StreamWriter(sFileName, False, System.Text.Encoding.Default)
        Try
        With oWrite
            .WriteLine("BEGIN:VCARD")
            .WriteLine("VERSION:2.1")
            ' The vCard N value is ordered family name; given name; additional names; prefix;
            ' suffix. The Anrede therefore fills the prefix slot, and the middle-name and suffix
            ' slots stay empty.
            .WriteLine("N:" & oAdr2Export(0).Name & ";" & oAdr2Export(0).Vorname & ";;" & oAdr2Export(0).Anrede(0).Anrede & ";")
            ' Without a family name, "Name Vorname" would begin with a space, so only the first
            ' name is used for FN.
            If oAdr2Export(0).Name <> "" Then
                .WriteLine("FN:" & oAdr2Export(0).Name & " " & oAdr2Export(0).Vorname)
            Else
                .WriteLine("FN:" & oAdr2Export(0).Vorname)
            End If
            ' The phone, URL and mail lines are written even when the contact is empty, which
            ' gives a property with no value after the colon.
            .WriteLine("TEL;WORK;VOICE:" & oAdr2Export(0).HauptTelefon(0).Kontakt)
            .WriteLine("TEL;CELL;VOICE:" & oAdr2Export(0).HauptMobil(0).Kontakt)
            .WriteLine("TEL;WORK;FAX:" & oAdr2Export(0).HauptFax(0).Kontakt)
            .WriteLine("URL;WORK:" & oAdr2Export(0).HauptInternet(0).Kontakt)
            .WriteLine("EMAIL;PREF;INTERNET:" & oAdr2Export(0).HauptMail(0).Kontakt)
            ' ADR parts are PO box; extended; street; locality; region; postal code. Street, Ort
            ' and PLZ fill their slots, region stays empty and no country part is written.
            .WriteLine("ADR;WORK:;;" & oAdr2Export(0).Strasse & ";" & oAdr2Export(0).Ort(0).Ort & ";;" & oAdr2Export(0).Ort(0).PLZ)
            ' REV is UTC in basic ISO form: the date as yyyyMMdd, then T, the time and Z. A time
            ' of 14:05:09 gives the suffix T140509Z.
            Dim dRev As Date = Date.UtcNow
            .WriteLine("REV:" & Format(dRev, "yyyyMMdd") & "T" & Format(dRev, "HHmmss") & "Z")
            .WriteLine("END:VCARD")
            .Close()
        End With
        Finally
            ' Runs even when a WriteLine throws, so the file handle is released on failure too.
            oWrite.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Works in two modes chosen by the field bSammelSMS. In group mode each address is reloaded by
    ''' its number, its main mobile number is reduced to digits and stored in sMobilNumbers, and
    ''' addresses without one are gathered in sNoMobil for a warning. In single mode a text is built
    ''' from the first address's name, street, place and main numbers and sent as the message body.
    ''' </summary>
    Friend Sub Export2SMS(ByRef oAdr2Export As bnNETAdrSrv.Adressen)
        Dim sMessage As String = ""
        Dim oSMS As ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS
        Dim sMobilNumbers() As String = Nothing
        Dim iCount As Integer = 0
        Dim sNoMobil As String = "", oAdrNoSMS As bnNETAdrSrv.Adressen
        Dim lAdresses As Integer
        Dim oAdress As bnNETAdrSrv.Adresse
        Dim oOrt As bnNETAdrSrv.Ort

        ' With oAdr2Export Nothing the addresses come from rsAdressen, which ExportAddress passes
        ' this way for recordset selections in group mode.
        If bSammelSMS Then
            oAdrNoSMS = New bnNETAdrSrv.Adressen(oAdrSrv)
            ' One scratch slot is reused for every address: its two key fields are overwritten and
            ' Refresh(0) reloads the rest of that record.
            oAdrNoSMS.NewAdresse()

            If oAdr2Export Is Nothing Then
                lAdresses = rsAdressen.RecordCount
            Else
                lAdresses = oAdr2Export.Count
            End If

            For iIndex As Integer = 0 To lAdresses - 1
                If oAdr2Export Is Nothing Then
                    oAdrNoSMS(0).AdrNrA = rsAdressen.Field("AdrNrA")
                    oAdrNoSMS(0).AdrNrN = rsAdressen.Field("AdrNrN")
                    oAdrNoSMS.Refresh(0)
                    ' The loop reads RecordCount rows starting from wherever the cursor stands,
                    ' advancing one row after each read.
                    rsAdressen.MoveNext(1)
                Else
                    oAdrNoSMS(0).AdrNrA = oAdr2Export(iIndex).AdrNrA
                    oAdrNoSMS(0).AdrNrN = oAdr2Export(iIndex).AdrNrN
                    oAdrNoSMS.Refresh(0)
                End If

                If oAdrNoSMS(0).HauptMobil(0).Kontakt = "" Then
                    ' Numbers are joined with a comma and space. Two addresses A and B without a
                    ' mobile number give "A, B".
                    If sNoMobil = "" Then
                        sNoMobil = oAdrNoSMS(0).AdrNrGes
                    Else
                        sNoMobil = sNoMobil & ", " & oAdrNoSMS(0).AdrNrGes
                    End If
                Else
                    'Ja - Nummer in Array speichern
                    ReDim Preserve sMobilNumbers(iCount)
                    ' ReDim Preserve grows the array by one per found number. If no address has a
                    ' mobile number, sMobilNumbers stays Nothing, which is why iCount is checked
                    ' for 0 before sending.
                    sMobilNumbers(iCount) = GetNum(oAdrNoSMS(0).HauptMobil(0).Kontakt)
                    iCount = iCount + 1
                End If
            Next iIndex
        Else
            ' Single mode uses only the first address of the list.
            oAdress = oAdr2Export(0)
            If oAdress.Vorname <> "" Then
                sMessage = oAdress.Vorname & " " & oAdress.Name
            Else
                sMessage = oAdress.Name
            End If

            If oAdress.Strasse <> "" Then
                sMessage = sMessage & vbNewLine & oAdress.Strasse
            End If
            oOrt = oAdress.Ort(0)

            ' Both PLZ and Ort give "PLZ Ort", and only one of them gives that one alone. With
            ' both empty, a line break followed by the empty Ort is still appended.
            If oOrt.PLZ <> "" And oOrt.Ort <> "" Then
                sMessage = sMessage & vbNewLine & oOrt.PLZ & " " & oOrt.Ort
            Else
                If oOrt.PLZ <> "" Then
                    sMessage = sMessage & vbNewLine & oOrt.PLZ
                Else
                    sMessage = sMessage & vbNewLine & oOrt.Ort
                End If
            End If
            oOrt = Nothing

            ' Phone, fax and mobile pass through GetNum, so "(030) 12-34" is sent as "0301234".
            ' The mail address is kept as entered.
            If oAdress.HauptTelefon(0).Kontakt <> "" Then
                sMessage = sMessage & vbNewLine & "Tel: " & GetNum(oAdress.HauptTelefon(0).Kontakt)
            End If
            If oAdress.HauptFax(0).Kontakt <> "" Then
                sMessage = sMessage & vbNewLine & "Fax: " & GetNum(oAdress.HauptFax(0).Kontakt)
            End If
            If oAdress.HauptMobil(0).Kontakt <> "" Then
                sMessage = sMessage & vbNewLine & "Mobil: " & GetNum(oAdress.HauptMobil(0).Kontakt)
            End If
            If oAdress.HauptMail(0).Kontakt <> "" Then
                sMessage = sMessage & vbNewLine & "Mail: " & oAdress.HauptMail(0).Kontakt
            End If
            oAdress = Nothing
        End If

        oSMS = New ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS
        With oSMS
            ' If Init returns False, nothing is sent and no message is shown.
            If .Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, "") Then
                If bSammelSMS Then
                    ' A group message needs at least one collected number, otherwise only the
                    ' notice is shown.
                    If iCount = 0 Then
                        MessageBox.Show("Die Sammel-SMS kann nicht versendet werden." & vbNewLine &
                                        "Bei keiner der Adressen ist eine Mobilnummer hinterlegt.", APP_NAME,
                                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Else
                        If sNoMobil <> "" Then
                            ' The user may stop the group message here after seeing which address
                            ' numbers lack a mobile number.
                            If MessageBox.Show("Bitte beachten Sie:" & vbNewLine & "Bei folgenden Adressen ist keine Mobilnummer hinterlegt:" &
                                               vbNewLine & sNoMobil &
                                               vbNewLine & "Soll trotzdem eine Sammel-SMS an die übrigen Adressen versendet werden?",
                                               APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                ' The group call passes an empty text together with the number
                                ' array. The single call below passes the composed text with an
                                ' empty recipient string.
                                .SendSMS("", sMobilNumbers, True, "")
                            Else
                                Exit Sub
                            End If
                        Else
                            .SendSMS("", sMobilNumbers, True, "")
                        End If
                    End If
                Else
                    .SendSMS(sMessage, "", True, "")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps only the characters IsNumeric accepts and drops spaces, brackets, dashes and slashes,
    ''' so "(030) 12-34" becomes "0301234". An empty input returns an empty string.
    ''' </summary>
    Private Function GetNum(ByVal sNum As String) As String
        Dim sReturn As String = ""
        For iCount As Integer = 0 To sNum.Length - 1
            If IsNumeric(sNum(iCount)) Then
                sReturn = sReturn & sNum(iCount)
            End If
        Next iCount

        Return sReturn
    End Function

    ''' <summary>
    ''' Loads the address at the current position of rsAdressen into a new list.
    ''' </summary>
    Private Function GetFirstFromRecordset() As bnNETAdrSrv.Adressen
        Dim oFirst As bnNETAdrSrv.Adressen = New bnNETAdrSrv.Adressen(oAdrSrv)
        oFirst.NewAdresse()
        ' Only the two key fields are set, and Refresh(0) fills in the rest of the record, just as
        ' in the group loop of Export2SMS.
        oFirst(0).AdrNrA = rsAdressen.Field("AdrNrA")
        oFirst(0).AdrNrN = rsAdressen.Field("AdrNrN")
        oFirst.Refresh(0)
        Return oFirst
    End Function

    ''' <summary>
    ''' Returns True when the export ran or was stopped on purpose, such as a declined deletion or
    ''' an empty selection. Returns False when opening the database, the query or the criteria
    ''' search failed, or when an exception was logged. sStep records the current stage so the log
    ''' names where the failure happened.
    ''' </summary>
    Friend Function ExportAddress(ByVal oFrmExport As frmExport, ByVal nExportTo As frmExport.enuExportTo) As Boolean
        Dim bReturn As Boolean
        Dim oAdr2Print As bnNETAdrSrv.Adressen = New bnNETAdrSrv.Adressen(oAdrSrv)
        Dim bDelAddress As Boolean = False
        Dim sFormPath As String = ""
        Dim sStep As String = ""

        Try
            If nExportTo = frmExport.enuExportTo.Printer Then
                sStep = "Auslesen, ob Adressen gelöscht werden sollen"
                bDelAddress = oFrmExport.chkDel.Checked
                sStep = "Abfrage, ob Adressen gelöscht werden sollen"
                ' Printing with deletion must be confirmed, and the dialog defaults to No through
                ' Button2. Declining ends the method with True before anything is loaded.
                If bDelAddress Then
                    If MessageBox.Show("Es wurde markiert, dass Adressen gelöscht werden sollen." & vbNewLine &
                                       "Listung der Adressen mit LÖSCHUNG jetzt durchführen?",
                                       APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                       MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                        Return True
                    End If
                End If
            End If

            oFrmExport.Cursor = Cursors.WaitCursor

            'Sortierung
            Dim eSort As bnNETAdrSrv.Adressen.enuSortBy
            ' Maps the combo index to a sort key. No selection (-1) and any index above 5 mean
            ' unsorted; for example, index 4 gives PLZOrt.
            Select Case oFrmExport.cboSort.SelectedIndex
                Case -1
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.Ohne
                Case 0
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.AdrNrGes
                Case 1
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.PLZ
                Case 2
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.Ort
                Case 3
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.Anrede
                Case 4
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.PLZOrt
                Case 5
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.Verteiler
                Case Else
                    eSort = bnNETAdrSrv.Adressen.enuSortBy.Ohne
            End Select


            'Sortierrichtung
            Dim eSortOrder As bnNETAdrSrv.Adressen.enuSortOrder
            ' Only index 1 gives descending order. No selection and every other index give
            ' ascending.
            Select Case oFrmExport.cboSortOrder.SelectedIndex
                Case -1
                    eSortOrder = bnNETAdrSrv.Adressen.enuSortOrder.Ascending
                Case 0
                    eSortOrder = bnNETAdrSrv.Adressen.enuSortOrder.Ascending
                Case 1
                    eSortOrder = bnNETAdrSrv.Adressen.enuSortOrder.Decending
                Case Else
                    eSortOrder = bnNETAdrSrv.Adressen.enuSortOrder.Ascending
            End Select


            If oFrmExport.optAll.Checked Then
                If nExportTo = frmExport.enuExportTo.Printer Then
                    ' Setting oAdr2Print to Nothing marks a recordset selection. Every later
                    ' branch and the cleanup test this to choose between the list and rsAdressen.
                    oAdr2Print = Nothing
                    If Not dbOpenAdress(oFilePath.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Adressdaten)) Then
                        oFrmExport.Cursor = Cursors.Default
                        dbAdressen = Nothing
                        Return False
                    End If
                    ' The query receives the sort key and direction, so this recordset arrives
                    ' already ordered. On failure the opened database is closed again before
                    ' returning False.
                    If Not QueryAdressen(eSort, eSortOrder) Then
                        oFrmExport.Cursor = Cursors.Default
                        rsAdressen = Nothing
                        dbAdressen.CloseDatabase()
                        dbAdressen = Nothing
                        Return False
                    End If
                Else
                    oAdr2Print.NewAdresse()
                    ' For targets other than the printer, "All" loads every address into the list
                    ' through a LIKE search with "%".
                    oAdr2Print.FindLike("%",
                                        bnNETAdrSrv.Adressen.enuAddressRange.All)
                End If
            ElseIf oFrmExport.optActiveAddress.Checked Then
                oAdr2Print.NewAdresse()
                oAdr2Print(0) = oAdressen(nActiveAddressIndex)
            ElseIf oFrmExport.optList.Checked Then
                ' The current list is rebuilt from its address numbers by GetCopy rather than used
                ' directly.
                oAdr2Print = GetCopy(oAdressen, eSort)
            ElseIf oFrmExport.optFromTo.Checked Then
                oAdr2Print.NewAdresse()
                ' When unsorted, a set restriction limits the number range; when sorted,
                ' LimitedRange is always used.
                If eSort = bnNETAdrSrv.Adressen.enuSortBy.Ohne Then
                    If sAdressEinschränkung <> "" Then
                        oAdr2Print.Find(oFrmExport.txtAdressFrom.Text, oFrmExport.txtAdressTo.Text,
                                        bnNETAdrSrv.Adressen.enuAddressRange.LimitedRange)
                    Else
                        oAdr2Print.Find(oFrmExport.txtAdressFrom.Text, oFrmExport.txtAdressTo.Text,
                                        bnNETAdrSrv.Adressen.enuAddressRange.All)
                    End If
                Else
                    oAdr2Print.Find(oFrmExport.txtAdressFrom.Text, oFrmExport.txtAdressTo.Text,
                                    bnNETAdrSrv.Adressen.enuAddressRange.LimitedRange)
                End If

                ' An active address restriction is applied to the found range afterwards,
                ' whichever range mode was used.
                If sAdressEinschränkung <> "" Then
                    oAdr2Print.AdresseEinschraenken(sAdressEinschränkung)
                End If
            ElseIf oFrmExport.optCriteria.Checked Then
                Dim sSel1 As String = ""
                Dim sSel2 As String = ""
                Dim sLand As String = ""
                Dim sPLZ As String = ""
                Dim sOrt As String = ""
                Dim sVerteiler As String = ""

                sStep = "Selekt1 auslesen"
                ' Wildcards are turned into SQL LIKE form: "*" becomes "%" and "?" becomes "_". So
                ' "Ber*" becomes "Ber%" and "M?ller" becomes "M_ller".
                sSel1 =
                    oFrmExport.cboSelekt1.Text.Replace("*", "%").Replace("?", "_")
                sStep = "Select2 auslesen"
                sSel2 =
                    oFrmExport.cboSelekt2.Text.Replace("*", "%").Replace("?", "_")
                sStep = "Länderkennzeichen auslesen"
                sLand =
                    oFrmExport.txtLand.Text.Replace("*", "%").Replace("?", "_")
                sStep = "PLZ auslesen"
                sPLZ =
                    oFrmExport.cboPLZ.Text.Replace("*", "%").Replace("?", "_")
                sStep = "Ort auslesen"
                sOrt =
                    oFrmExport.cboOrt.Text.Replace("*", "%").Replace("?", "_")
                sStep = "Verteiler auslesen"
                sVerteiler =
                    oFrmExport.cboVerteiler.Text.Replace("*", "%").Replace("?", "_")

                oAdr2Print = Nothing
                ' Search2Print builds the recordset from the six criteria with sort key and
                ' direction. On failure rsAdressen is cleared and dbAdressen is closed only if it
                ' was opened.
                If Not Search2Print(sSel1, sSel2, sLand, sPLZ, sOrt, sVerteiler,
                                    eSort,
                                    eSortOrder) Then
                    oFrmExport.Cursor = Cursors.Default
                    rsAdressen = Nothing
                    If Not dbAdressen Is Nothing Then
                        dbAdressen.CloseDatabase()
                    End If
                    dbAdressen = Nothing
                    Return False
                End If
            End If

            sStep = "Prüfen, ob Adressen vorhanden sind"
            ' Three empty cases give the same notice and return True: no recordset, a recordset
            ' with zero rows, or a list with zero addresses. The recordset cases also close the
            ' database.
            If oAdr2Print Is Nothing Then
                If rsAdressen Is Nothing Then
                    oFrmExport.Cursor = Cursors.Default
                    MessageBox.Show("Es sind keine Adressen in der Auswahl vorhanden!",
                                    APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    rsAdressen = Nothing
                    If Not dbAdressen Is Nothing Then
                        dbAdressen.CloseDatabase()
                    End If
                    dbAdressen = Nothing
                    Return True
                Else
                    If rsAdressen.RecordCount = 0 Then
                        oFrmExport.Cursor = Cursors.Default
                        MessageBox.Show("Es sind keine Adressen in der Auswahl vorhanden!",
                                        APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        rsAdressen = Nothing
                        If Not dbAdressen Is Nothing Then
                            dbAdressen.CloseDatabase()
                        End If
                        dbAdressen = Nothing
                        Return True
                    End If
                End If
            Else
                If oAdr2Print.Count = 0 Then
                    oFrmExport.Cursor = Cursors.Default
                    MessageBox.Show("Es sind keine Adressen in der Auswahl vorhanden!",
                                    APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return True
                End If
            End If

            ' Only list selections are sorted here; the All and Criteria selections are skipped.
            If eSort <> bnNETAdrSrv.Adressen.enuSortBy.Ohne Then
                If Not oFrmExport.optAll.Checked And Not oFrmExport.optCriteria.Checked Then
                    'Adressen müssen entsprechend dem gewählten Kriterium sortiert werden
                    oFrmExport.bnStatusText = "Adressen werden sortiert"
                    oAdr2Print.AdressenSort(eSort, eSortOrder)
                    oFrmExport.bnStatusText = ""
                End If
            End If

            Select Case nExportTo
                Case frmExport.enuExportTo.Printer
                    sStep = "Formularpfad ermitteln"
                    sFormPath = oFrmExport.BnNETcboLL1.AktualFormularPath

                    sStep = "Druck-Ziel ermitteln"
                    Dim nDestination As Integer
                    nDestination =
                        IIf(oFrmExport.chkPreview.Checked, 2, 0)

                    sStep = "Ausdruck als Liste oder als Etiketten"
                    If oFrmExport.optLabels.Checked Then
                        sStep = "Etiketten drucken"
                        Dim lRefCount As Integer
                        ' The reference count comes from the recordset for recordset selections
                        ' and from the list otherwise.
                        If oAdr2Print Is Nothing Then
                            lRefCount = rsAdressen.RecordCount
                        Else
                            lRefCount = oAdr2Print.Count
                        End If
                        PrintLabel(oFrmExport.Handle, oAdr2Print, sFormPath, nDestination, lRefCount, bDelAddress)
                    Else
                        sStep = "Liste drucken"
                        Dim lRefCount As Integer
                        If oAdr2Print Is Nothing Then
                            lRefCount = rsAdressen.RecordCount
                        Else
                            lRefCount = oAdr2Print.Count
                        End If
                        ' Val reads the leading number of the text and gives 0 for non-numeric
                        ' text, so "12abc" passes 12.
                        PrintList(oFrmExport.Handle, oAdr2Print, sFormPath, nDestination, lRefCount, bDelAddress,
                                  CInt(Val(oFrmExport.txtDel.Text)))
                    End If
                Case frmExport.enuExportTo.Word
                    sStep = "Adressen nach Word exportieren"
                    Export2Word(oAdr2Print)
                Case frmExport.enuExportTo.CSV
                    sStep = "Adressen in CSV-Datei exportieren"
                    Export2CSV(oAdr2Print)
                Case frmExport.enuExportTo.Outlook
                    sStep = "Adressen nach Outlook exportieren"
                    Export2Outlook(oAdr2Print)
                Case frmExport.enuExportTo.VCard
                    sStep = "Adresse in VCard exportieren"
                    ' A vCard needs a list, so a recordset selection is turned into a one-element
                    ' list holding only the recordset's current row.
                    If oAdr2Print Is Nothing Then
                        Export2VCard(GetFirstFromRecordset())
                    Else
                        Export2VCard(oAdr2Print)
                    End If
                Case frmExport.enuExportTo.SMS
                    sStep = "Adresse(n) als SMS exportieren"
                    ' For a single SMS a recordset selection is reduced to its current row. A
                    ' group SMS receives Nothing and walks rsAdressen itself.
                    If oAdr2Print Is Nothing And Not bSammelSMS Then
                        Export2SMS(GetFirstFromRecordset())
                    Else
                        Export2SMS(oAdr2Print)
                    End If
                Case frmExport.enuExportTo.ClipBoardEMail
                    sStep = "Haupt-Mail-Adressen in Zwischenablage exportieren"
                    ExportMail2Clipboard(oAdr2Print, False)
                Case frmExport.enuExportTo.ClipBoardEMailAll
                    sStep = "Alle Mail-Adressen in Zwischenablage exportieren"
                    ExportMail2Clipboard(oAdr2Print, True)
                Case frmExport.enuExportTo.ClipBoardFax
                    sStep = "Haupt-Fax-Nummern in Zwischenablage exportieren"
                    ExportFax2Clipboard(oAdr2Print, False)
                Case frmExport.enuExportTo.ClipBoardFaxAll
                    sStep = "Alle Fax-Nummern in Zwischenablage exportieren"
                    ExportFax2Clipboard(oAdr2Print, True)
            End Select

            ' The same cleanup runs again in Finally, so a recordset selection is also closed
            ' after an exception. CloseDatabase is guarded against a dbAdressen that is already
            ' Nothing.
            If oAdr2Print Is Nothing Then
                rsAdressen = Nothing
                If Not dbAdressen Is Nothing Then
                    dbAdressen.CloseDatabase()
                End If
                dbAdressen = Nothing
            End If

            oFrmExport.Cursor = Cursors.Default

            bReturn = True
        Catch oExc As Exception
            ' The message names the step held in sStep, and the error is turned into a False
            ' result instead of reaching the caller.
            ErrorLog(oExc, "Fehler beim Drucken!" & vbNewLine &
                     "Bei: '" & sStep & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation,
                     clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            bReturn = False
        Finally
            If oAdr2Print Is Nothing Then
                rsAdressen = Nothing
                If Not dbAdressen Is Nothing Then
                    dbAdressen.CloseDatabase()
                End If
                dbAdressen = Nothing
            End If
            oFrmExport.Cursor = Cursors.Default
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Makes a deep copy by serializing the list into memory and deserializing it again with a
    ''' Clone streaming context. Adressen and everything it references must be serializable, or
    ''' Serialize throws. 5000 is only the stream's starting capacity, which grows as needed.
    ''' </summary>
    Public Function ObjectCopy(ByVal obj As bnNETAdrSrv.Adressen) As bnNETAdrSrv.Adressen
        Dim stream As New IO.MemoryStream(5000)
        Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter(
            Nothing,
            New System.Runtime.Serialization.StreamingContext(
                System.Runtime.Serialization.StreamingContextStates.Clone))
        f.Serialize(stream, obj)
        ' The stream must be rewound before reading, or Deserialize would start at the end of the
        ' written data.
        stream.Seek(0L, IO.SeekOrigin.Begin)
        ObjectCopy = CType(f.Deserialize(stream), bnNETAdrSrv.Adressen)
        stream.Close()
    End Function

    ''' <summary>
    ''' Builds a new list by collecting every address's AdrNrGes and loading those numbers again
    ''' through Find. nSortBy chooses only the range mode: unsorted uses All, and any sort key uses
    ''' LimitedRange.
    ''' </summary>
    Private Function GetCopy(ByVal oAdr2Copy As bnNETAdrSrv.Adressen, ByVal nSortBy As bnNETAdrSrv.Adressen.enuSortBy) _
        As bnNETAdrSrv.Adressen
        Dim oTempAdr As bnNETAdrSrv.Adressen = New bnNETAdrSrv.Adressen(oAdrSrv)
        Dim iCount As Integer
        Dim sAdresses() As String

        ' An empty source list gives ReDim to -1, which makes an empty array and skips the loop.
        ReDim sAdresses(oAdr2Copy.Count - 1)

        For iCount = 0 To oAdr2Copy.Count - 1
            sAdresses(iCount) = oAdr2Copy(iCount).AdrNrGes
        Next iCount

        If nSortBy = bnNETAdrSrv.Adressen.enuSortBy.Ohne Then
            oTempAdr.Find(sAdresses, bnNETAdrSrv.Adressen.enuAddressRange.All)
        Else
            oTempAdr.Find(sAdresses,
                          bnNETAdrSrv.Adressen.enuAddressRange.LimitedRange)
        End If

        Return oTempAdr
    End Function
#End Region
End Class
