''' <summary>
''' Edits the preferred appointment days for one address record, identified by the key passed to the
''' constructor and held in lblAdrNrGes. On load it reads the first adrWunschtermin row with that
''' ADRNRGES. Each weekday's Boolean field goes to a check box, and its companion Art code (0, 1, 2)
''' selects one of three radio buttons. An optional validity period goes into the dVon and dBis
''' pickers. Saving reopens the same row, edits it or adds a new one, and writes the controls back,
''' while the date handlers keep dVon no later than dBis and refresh the calendar week labels beside
''' them.
''' </summary>
Friend Class frmWunschtermin

    ''' <summary>
    ''' The key is kept only as the label text, and both load and save read lblAdrNrGes.Text to
    ''' build their query, so changing the label changes which row is read and written.
    ''' </summary>
    Public Sub New(ByVal sADRNRGES As String)

        InitializeComponent()

        lblAdrNrGes.Text = sADRNRGES
    End Sub

    ''' <summary>
    ''' When True, both ValueChanged handlers return at once, skipping the range clamping and the
    ''' week label refresh.
    ''' </summary>
    Private bnoEvents As Boolean

    ''' <summary>
    ''' Reads the stored preferences once when the form loads. Each weekday and the validity block
    ''' sit in their own Try, so a missing or unconvertible field leaves only that group at its
    ''' defaults while the rest still load. Any other failure goes to the error log.
    ''' </summary>
    Private Sub frmWunschtermin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oConn As Basics.bnNETDbConn.clsConnRS
        Dim oDB As Basics.bnNETDbConn.clsConnDB
        Dim iDBOperationen As Short

        Try

            ' Both pickers start at today, so the range is valid even when no row exists or the
            ' stored dates are skipped. The Bis label can copy the Von label because the two dates
            ' are equal.
            dVon.Value = Today
            dBis.Value = Today

            lblKWVon.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(Today)
            lblKWBis.Text = lblKWVon.Text

            oConn = New Basics.bnNETDbConn.clsConnRS

            Dim sSQL As String = ""
            Dim sDBPfad As String

            ' The database path for the address data is resolved through the connect manager,
            ' which is disposed right after; only the path string is kept.
            Using dbMgr As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                dbMgr.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                sDBPfad = dbMgr.GetDBPfad(Basics.bnNETDBConnect.DBArten.Adressen)
            End Using

            oDB = New Basics.bnNETDbConn.clsConnDB
            oDB.OpenDatabase(sDBPfad, iDBOperationen, True, "Max Mustermann", "<PASSWORT>")

            ' The recordset must be attached to the opened database before any SQL runs on it.
            oConn.Database = oDB

            ' Single quotes in the key are doubled so it stays inside the string literal, so a key
            ' A'1 becomes 'A''1'. Top 1 limits the read to one row even if several rows share the
            ' key.
            sSQL = "SELECT top 1 * from adrWunschtermin where ADRNRGES = '" & Replace(lblAdrNrGes.Text, "'", "''") & "'"
            oConn.SQL(sSQL, "findRechnungen", iDBOperationen, 0)

            ' Without a matching row nothing below runs, and the form keeps its designer defaults
            ' and today's dates.
            If oConn.RecordCount > 0 Then

                Try
                    ' A False value does not clear the check box; it keeps whatever state it
                    ' already has. The Art code selects the matching radio button as in the save
                    ' handler, and any code outside 0 to 2 falls back to Vormittags. The same
                    ' pattern repeats for each day below.
                    If CType(oConn.Field("Montag"), Boolean) Then
                        chkMonday.Checked = True
                    End If
                    Select Case CType(oConn.Field("MontagArt"), Integer)
                        Case 0
                            rdbVormittagsM.Checked = True
                        Case 1
                            rdbNachmittagsM.Checked = True
                        Case 2
                            rdbGanztagsM.Checked = True
                        Case Else
                            rdbVormittagsM.Checked = True
                    End Select
                Catch

                End Try
                Try
                    If CType(oConn.Field("Dienstag"), Boolean) Then
                        chkTuesday.Checked = True
                    End If
                    Select Case CType(oConn.Field("DienstagArt"), Integer)
                        Case 0
                            rdbVormittagsD.Checked = True
                        Case 1
                            rdbNachmittagsD.Checked = True
                        Case 2
                            rdbGanztagsD.Checked = True
                        Case Else
                            rdbVormittagsD.Checked = True
                    End Select
                Catch

                End Try
                Try
                    If CType(oConn.Field("Mittwoch"), Boolean) Then
                        chkWednesday.Checked = True
                    End If
                    Select Case CType(oConn.Field("MittwochArt"), Integer)
                        Case 0
                            rdbVormittagsMi.Checked = True
                        Case 1
                            rdbNachmittagsMi.Checked = True
                        Case 2
                            rdbGanztagsMi.Checked = True
                        Case Else
                            rdbVormittagsMi.Checked = True
                    End Select
                Catch

                End Try
                Try
                    If CType(oConn.Field("Donnerstag"), Boolean) Then
                        chkThursday.Checked = True
                    End If
                    Select Case CType(oConn.Field("DonnerstagArt"), Integer)
                        Case 0
                            rdbVormittagsDo.Checked = True
                        Case 1
                            rdbNachmittagsDo.Checked = True
                        Case 2
                            rdbGanztagsDo.Checked = True
                        Case Else
                            rdbVormittagsDo.Checked = True
                    End Select
                Catch

                End Try
                Try
                    If CType(oConn.Field("Freitag"), Boolean) Then
                        chkFriday.Checked = True
                    End If
                    Select Case CType(oConn.Field("FreitagArt"), Integer)
                        Case 0
                            rdbVormittagsF.Checked = True
                        Case 1
                            rdbNachmittagsF.Checked = True
                        Case 2
                            rdbGanztagsF.Checked = True
                        Case Else
                            rdbVormittagsF.Checked = True
                    End Select
                Catch

                End Try
                Try
                    If CType(oConn.Field("Samstag"), Boolean) Then
                        chkSaturday.Checked = True
                    End If
                    Select Case CType(oConn.Field("SamstagArt"), Integer)
                        Case 0
                            rdbVormittagsSa.Checked = True
                        Case 1
                            rdbNachmittagsSa.Checked = True
                        Case 2
                            rdbGanztagsSa.Checked = True
                        Case Else
                            rdbVormittagsSa.Checked = True
                    End Select
                Catch

                End Try
                Try
                    If CType(oConn.Field("Sonntag"), Boolean) Then
                        chkSunday.Checked = True
                    End If
                    Select Case CType(oConn.Field("SonntagArt"), Integer)
                        Case 0
                            rdbVormittagsSo.Checked = True
                        Case 1
                            rdbNachmittagsSo.Checked = True
                        Case 2
                            rdbGanztagsSo.Checked = True
                        Case Else
                            rdbVormittagsSo.Checked = True
                    End Select
                Catch

                End Try

                Try
                    ' Unlike the weekday check boxes, the validity flag is set explicitly in both
                    ' directions.
                    If CType(oConn.Field("Gueltigkeit"), Boolean) Then
                        chkGueltigkeit.Checked = True
                    Else
                        chkGueltigkeit.Checked = False
                    End If
                    Dim sTime As String = ""

                    ' A stored date is only applied when its string form is neither empty nor
                    ' "00:00:00"; otherwise the picker keeps today. The week label is recomputed
                    ' here because the ValueChanged handler exits while the form is not yet
                    ' visible.
                    sTime = CStr(oConn.Field("GueltigkeitVon"))
                    If sTime <> "00:00:00" Then
                        If sTime <> "" Then
                            ' During load the controls are not visible yet, so a stored Von later
                            ' than the stored Bis is not clamped by the ValueChanged handlers.
                            dVon.Value = CDate(oConn.Field("GueltigkeitVon"))
                            lblKWVon.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dVon.Value))
                        End If
                    End If

                    sTime = CStr(oConn.Field("GueltigkeitBis"))
                    If sTime <> "00:00:00" Then
                        If sTime <> "" Then
                            dBis.Value = CDate(oConn.Field("GueltigkeitBis"))
                            lblKWBis.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dBis.Value))
                        End If
                    End If
                Catch

                End Try
            End If

            ' Once reading is done, the database is closed and the recordset disposed, so the form
            ' holds no connection between load and save.
            oDB.CloseDatabase()
            oDB = Nothing

            oConn.Dispose()
            oConn = Nothing

        Catch ex As Exception
            Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Wunschtermin", "Fehler beim Laden/Anzeogen der Wunschtermine", MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bnnetschließen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnnetschließen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the controls back to the single row for this key over a fresh connection. It uses the
    ''' same query as the load, but calls OpenDatabase with False instead of True as the third
    ''' argument.
    ''' </summary>
    Private Sub bnnetspeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnnetspeichern.Click
        Dim oConn As Basics.bnNETDbConn.clsConnRS
        Dim oDB As Basics.bnNETDbConn.clsConnDB
        Dim iDBOperationen As Short

        Try
            oConn = New Basics.bnNETDbConn.clsConnRS

            Dim sSQL As String = ""
            Dim sDBPfad As String

            Using dbMgr As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                dbMgr.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                sDBPfad = dbMgr.GetDBPfad(Basics.bnNETDBConnect.DBArten.Adressen)
            End Using

            oDB = New Basics.bnNETDbConn.clsConnDB
            oDB.OpenDatabase(sDBPfad, iDBOperationen, False, "Max Mustermann", "<PASSWORT>")

            oConn.Database = oDB

            sSQL = "SELECT top 1 * from adrWunschtermin where ADRNRGES = '" & Replace(lblAdrNrGes.Text, "'", "''") & "'"
            oConn.SQL(sSQL, "findRechnungen", iDBOperationen, 0)

            ' An existing row is edited in place and otherwise a new one is added, so repeated
            ' saves for one key keep updating the first matching row instead of adding more.
            If oConn.RecordCount > 0 Then
                oConn.Edit()
            Else
                oConn.AddNew()
            End If

            ' The key is written in both cases so that a newly added row can be found again by the
            ' load query.
            oConn.Field("AdrNrGes") = lblAdrNrGes.Text

            Try
                ' Each day writes its check box explicitly as True or False. The Art code is set
                ' by whichever radio button is checked, and if none of the three is checked the
                ' field keeps its previous or default value. Errors in one day's block are
                ' swallowed so the remaining days are still written.
                If chkMonday.Checked Then
                    oConn.Field("Montag") = True
                Else
                    oConn.Field("Montag") = False
                End If
                If rdbVormittagsM.Checked Then
                    oConn.Field("MontagArt") = 0         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbNachmittagsM.Checked Then
                    oConn.Field("MontagArt") = 1         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbGanztagsM.Checked Then
                    oConn.Field("MontagArt") = 2         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
            Catch

            End Try
            Try
                If chkTuesday.Checked Then
                    oConn.Field("Dienstag") = True
                Else
                    oConn.Field("Dienstag") = False
                End If
                If rdbVormittagsD.Checked Then
                    oConn.Field("DienstagArt") = 0         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbNachmittagsD.Checked Then
                    oConn.Field("DienstagArt") = 1         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbGanztagsD.Checked Then
                    oConn.Field("DienstagArt") = 2         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
            Catch

            End Try
            Try
                If chkWednesday.Checked Then
                    oConn.Field("Mittwoch") = True
                Else
                    oConn.Field("Mittwoch") = False
                End If
                If rdbVormittagsMi.Checked Then
                    oConn.Field("MittwochArt") = 0         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbNachmittagsMi.Checked Then
                    oConn.Field("MittwochArt") = 1         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbGanztagsMi.Checked Then
                    oConn.Field("MittwochArt") = 2         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
            Catch

            End Try
            Try
                If chkThursday.Checked Then
                    oConn.Field("Donnerstag") = True
                Else
                    oConn.Field("Donnerstag") = False
                End If
                If rdbVormittagsDo.Checked Then
                    oConn.Field("DonnerstagArt") = 0         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbNachmittagsDo.Checked Then
                    oConn.Field("DonnerstagArt") = 1         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbGanztagsDo.Checked Then
                    oConn.Field("DonnerstagArt") = 2         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
            Catch

            End Try
            Try
                If chkFriday.Checked Then
                    oConn.Field("Freitag") = True
                Else
                    oConn.Field("Freitag") = False
                End If
                If rdbVormittagsF.Checked Then
                    oConn.Field("FreitagArt") = 0         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbNachmittagsF.Checked Then
                    oConn.Field("FreitagArt") = 1         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbGanztagsF.Checked Then
                    oConn.Field("FreitagArt") = 2         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
            Catch

            End Try
            Try
                If chkSaturday.Checked Then
                    oConn.Field("Samstag") = True
                Else
                    oConn.Field("Samstag") = False
                End If
                If rdbVormittagsSa.Checked Then
                    oConn.Field("SamstagArt") = 0         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbNachmittagsSa.Checked Then
                    oConn.Field("SamstagArt") = 1         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbGanztagsSa.Checked Then
                    oConn.Field("SamstagArt") = 2         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
            Catch

            End Try
            Try
                If chkSunday.Checked Then
                    oConn.Field("Sonntag") = True
                Else
                    oConn.Field("Sonntag") = False
                End If
                If rdbVormittagsSo.Checked Then
                    oConn.Field("SonntagArt") = 0         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbNachmittagsSo.Checked Then
                    oConn.Field("SonntagArt") = 1         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
                If rdbGanztagsSo.Checked Then
                    oConn.Field("SonntagArt") = 2         '0 = Vormittags, 1 = Nachmittags, 2 = Ganztags
                End If
            Catch

            End Try
            Try
                ' With the validity check box cleared, both dates are written as database nulls
                ' regardless of what the pickers show.
                If chkGueltigkeit.Checked Then
                    oConn.Field("Gueltigkeit") = True
                    oConn.Field("GueltigkeitVon") = dVon.Value
                    oConn.Field("GueltigkeitBis") = dBis.Value
                Else
                    oConn.Field("Gueltigkeit") = False
                    oConn.Field("GueltigkeitVon") = DBNull.Value
                    oConn.Field("GueltigkeitBis") = DBNull.Value
                End If
            Catch

            End Try

            ' Update commits the edited or new row, and only after it succeeds are the database
            ' and recordset released.
            oConn.Update()
            oDB.CloseDatabase()
            oDB = Nothing

            oConn.Dispose()
            oConn = Nothing


        Catch ex As Exception
            Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Wunschtermin", "Fehler beim Laden/Anzeogen der Wunschtermine", MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the Von week label from the current value; the Bis handler below does the same for
    ''' its own label.
    ''' </summary>
    Private Sub dVon_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        lblKWVon.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dVon.Value))
    End Sub

    Private Sub dBis_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        lblKWBis.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dBis.Value))
    End Sub

    ''' <summary>
    ''' When focus leaves the Von picker, any open calendar dropdown is closed first. Typed text is
    ''' then committed as the value if it parses as a date.
    ''' </summary>
    Private Sub dVon_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dVon.Leave

        If dVon.DroppedDown Then
            dVon.CloseDropDown()

        End If

        ' Empty text, or text that is no date, keeps the previous value and week label unchanged.
        If dVon.Text = "" OrElse Not IsDate(dVon.Text) Then

            Exit Sub
        End If

        ' The value is only reassigned when it is null or differs from the parsed text, so leaving
        ' an unchanged picker raises no ValueChanged event. When it is reassigned,
        ' dVon_ValueChanged clamps the range.
        If (dVon.ValueIsDbNull OrElse CDate(dVon.Value) <> CDate(dVon.Text)) Then
            dVon.Value = CDate(dVon.Text)
        End If

        lblKWVon.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dVon.Value))

    End Sub

    ''' <summary>
    ''' Keeps Von no later than Bis, and a null Von is replaced by Bis. Example: with Bis on 10.03
    ''' and Von changed to 15.03, Bis is moved to 15.03. That raises dBis_ValueChanged, which finds
    ''' Von not later than Bis and only refreshes its own label.
    ''' </summary>
    Private Sub dVon_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dVon.ValueChanged

        ' While the form is not shown, as during the load, changes pass through without clamping
        ' or label updates.
        If Not dVon.Visible Then Exit Sub
        If bnoEvents Then Exit Sub
        If dVon.ValueIsDbNull Or dVon.Value Is Nothing Then
            dVon.Value = CDate(dBis.Value)
        ElseIf CDate(dVon.Value) > CDate(dBis.Value) Then
            dBis.Value = CDate(dVon.Value)
        End If

        lblKWVon.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dVon.Value))

    End Sub

    ''' <summary>
    ''' Mirrors the Von leave handler for the Bis picker.
    ''' </summary>
    Private Sub dBis_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dBis.Leave

        If dBis.DroppedDown Then
            dBis.CloseDropDown()

        End If

        ' Empty text, or text that is no date, keeps the previous value and week label unchanged.
        If dBis.Text = "" OrElse Not IsDate(dBis.Text) Then

            Exit Sub
        End If

        ' As with Von, reassigning the value raises dBis_ValueChanged, which may move Von down to
        ' the new Bis.
        If (dBis.ValueIsDbNull OrElse CDate(dBis.Value) <> CDate(dBis.Text)) Then
            dBis.Value = CDate(dBis.Text)
        End If

        lblKWBis.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dBis.Value))

    End Sub

    ''' <summary>
    ''' Keeps Bis no earlier than Von by pulling Von down. Example: with Von on 15.03 and Bis
    ''' changed to 12.03, Von becomes 12.03, and the nested dVon_ValueChanged sees an equal range
    ''' and just refreshes the Von label. A null Bis is set to Von.
    ''' </summary>
    Private Sub dBis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dBis.ValueChanged

        If Not dBis.Visible Then Exit Sub
        If bnoEvents Then Exit Sub
        If dBis.ValueIsDbNull Or dBis.Value Is Nothing Then
            dBis.Value = CDate(dVon.Value)
        ElseIf CDate(dVon.Value) > CDate(dBis.Value) Then
            dVon.Value = CDate(dBis.Value)
        End If

        lblKWBis.Text = "KW: " & Common.bnNETBasis.clsBnNETRessources.getKW(CDate(dBis.Value))

    End Sub
End Class
