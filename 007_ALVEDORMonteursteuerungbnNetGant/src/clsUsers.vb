Imports Microsoft.VisualBasic
Imports System
Imports ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungSrv

''' <summary>
''' The class is exposed to COM under the three identifiers given here, and the constants below
''' repeat them; changing them changes the class and interface identities that COM clients bind to,
''' so attribute and constants are changed together.
''' </summary>
<Microsoft.VisualBasic.ComClass("649A1584-22EC-4f4b-8128-482A8F241BDB", "E546FD17-BF4C-430c-AEBE-A2554BE04EEB", "E590E8E2-6600-434c-BEFF-7AF463EA1047")> _
Public Class clsUsers

    Public Const ClassId As String = "649A1584-22EC-4f4b-8128-482A8F241BDB"
    Public Const InterfaceId As String = "E546FD17-BF4C-430c-AEBE-A2554BE04EEB"
    Public Const EventsId As String = "E590E8E2-6600-434c-BEFF-7AF463EA1047"

    'local variable for collection to hold Userobjects
    Private m_ArrUsers() As clsUser

    ''' <summary>
    ''' Only Dispose touches this connection. Every query and write method opens and disposes its
    ''' own clsConnDB instead, so none of them depends on this field being set.
    ''' </summary>
    Private dbcs As ALVEDOR.Basics.bnNETDbConn.clsConnDB
    ''' <summary>
    ''' Backing store of ohneMSGBoxen. While True, the overlap prompts of addNew, Save, Update and
    ''' SaveAnzeige are skipped, and RAZ passes "SILENT" to ermittleRAZ. Those save paths reset it
    ''' to False only at the end of a check that actually ran, so a True set by the ini switch or by
    ''' a caller carries over into later calls on the same instance.
    ''' </summary>
    Private mvar_blnohneMSGBoxen As Boolean
    ''' <summary>
    ''' Service mode. When True, addNew, Save, Update and the three delete methods set
    ''' modErrorLog.bNoMessages to True, and addNew, Save and Update skip the overlap check
    ''' entirely, so no prompt can stop the write. SaveAnzeige and the lookups do not read it.
    ''' </summary>
    Public bohneMSGBoxenService As Boolean
    ''' <summary>
    ''' Number of valid entries in m_ArrUsers, set by every Find method and by the Count setter.
    ''' When a lookup finds no rows it drops to 0 while the array keeps its previous entries, so
    ''' loops must run to Count and not to the array bound.
    ''' </summary>
    Private m_Zaehler As Int32           'Speichervariable: Anzahl Datasets. aus Execute Query
    ''' <summary>
    ''' Filled only by the addNew overload with sParam "A": one entry per Personal row that has a
    ''' BenutzerID, pairing that ID with the row's PersonalNr. It is set to Nothing when no such row
    ''' exists and is overwritten by each such call.
    ''' </summary>
    Public arrAusnahmen() As structAusnahmen

    ''' <summary>
    ''' Direct access to the array slot with no check against Count: an index past the array bound
    ''' throws, and an index between Count and the bound returns an entry left over from an earlier,
    ''' larger lookup.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As clsUser
        Get
            Return m_ArrUsers(Index)
        End Get
        Set(ByVal Value As clsUser)
            m_ArrUsers(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading gives the row count of the last lookup. Setting it allocates a new array of exactly
    ''' that many empty clsUser objects and discards the old entries, so a caller can fill the items
    ''' by index afterwards.
    ''' </summary>
    Public Property Count() As Integer
        Get
            Return m_Zaehler
        End Get
        Set(ByVal value As Integer)
            m_Zaehler = value
            ' ReDim to value - 1 gives the indices 0 to value-1: Count = 3 makes slots 0, 1 and 2,
            ' and Count = 0 makes an empty array, so the loop below does not run at all.
            ReDim m_ArrUsers(value - 1)
            Dim i As Integer
            For i = 0 To m_ArrUsers.GetUpperBound(0)
                Dim objUser As New clsUser
                m_ArrUsers(i) = objUser
            Next
        End Set
    End Property

    ''' <summary>
    ''' Copies the current recordset row into a clsUser. fkTerminID, ID, PersNr and PersArt are
    ''' converted directly, so a value that cannot be converted throws out to the calling Find
    ''' method; SyncDate alone is optional.
    ''' </summary>
    Private Sub FillUser(ByRef objUser As clsUser, ByRef tRec As ALVEDOR.Basics.bnNETDbConn.clsConnRS)
        With objUser
            .fkTerminID = CInt(tRec.Field("fkTerminID"))
            .ID = CInt(tRec.Field("ID"))
            .PersNr = CStr(tRec.Field("PersNr"))
            .PersArt = CInt(tRec.Field("PersArt"))
            ' SyncDate is set only when the column reads as non-empty text. An empty value leaves
            ' the object's previous date as it was, and any failure converting the value is
            ' swallowed here, so one unreadable date never stops a whole lookup.
            Try
                If CStr(tRec.Field("SyncDate")) <> "" Then .SyncDate = CDate(tRec.Field("SyncDate"))
            Catch ex As Exception
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Inserts one participant row for activeUser's appointment and writes the new row's ID back
    ''' into activeUser. Unless service mode or the ini switch turns it off, the overlap check runs
    ''' first, and a No on any clash prompt returns False before anything is written. Returns True
    ''' only when the recordset Update succeeds.
    ''' </summary>
    Public Function addNew(ByVal activeUser As clsUser) As Boolean
        Dim lDBError As Int16
        ' modErrorLog.bNoMessages is module-wide. Setting it here makes the error logging below
        ' follow this instance's service mode, and the value stays in place for whatever code logs
        ' next.
        If bohneMSGBoxenService Then
            modErrorLog.bNoMessages = True
        Else
            modErrorLog.bNoMessages = False
        End If
        ' Starting at False makes every early exit, including a No on a prompt, report that
        ' nothing was saved.
        addNew = False
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String
        Dim DBProvider As ALVEDOR.Basics.bnNETDBConnect.DBConnect
        Dim sDBPath As String

        If Not bohneMSGBoxenService Then
            ' Only an ini value of exactly "1" under [Monteursteuerung] turns the check off. The
            ' flag then stays True after this call, because the reset to False further down sits
            ' inside the branch that runs only while the check is on.
            If IniRead("Monteursteuerung", "ohneTerminUeberschneidung", "", modDefaultDim.AppPath & "bncontrl.ini") = "1" Then ohneMSGBoxen = True
            If Not ohneMSGBoxen Then
                Dim objTermine As New clsTermine
                Dim objTermin As New clsTermin
                ' The participant's own appointment is loaded by its ID. The check runs only if
                ' that appointment exists and TerminBis is later than the start of today, so rows
                ' for appointments that ended before today are saved without prompts.
                objTermin.TerminID = activeUser.fkTerminID
                objTermine.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                objTermine.Find(objTermin)
                If objTermine.Count > 0 Then
                    If objTermine(0).TerminBis > Today Then
                        Dim objUeberschneidungen As New clsTermine
                        objUeberschneidungen.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                        ' The search interval is narrowed by one minute at each end and this
                        ' appointment's ID is passed along: an appointment from 08:00 to 10:00 is
                        ' searched as 08:01 to 09:59.
                        objUeberschneidungen.FindUeberschneidungen(objTermine(0).TerminVon.AddMinutes(1), objTermine(0).TerminBis.AddMinutes(-1), objTermin.TerminID)
                        If objUeberschneidungen.Count > 0 Then
                            Dim iTermin As Integer
                            For iTermin = 0 To objUeberschneidungen.Count - 1
                                Dim iUser As Integer
                                For iUser = 0 To objUeberschneidungen(iTermin).oUsers.Count - 1
                                    ' Appointments with status "4" or "5" raise no prompt. The
                                    ' test sits inside the participant loop, so Continue For
                                    ' passes over each of their participants in turn.
                                    If objUeberschneidungen(iTermin).Status = "4" Or objUeberschneidungen(iTermin).Status = "5" Then
                                        Continue For
                                    End If
                                    ' A clash needs the same PersNr on a different appointment
                                    ' than the one being saved; a participant listed twice on this
                                    ' appointment is not reported.
                                    If activeUser.PersNr = objUeberschneidungen(iTermin).oUsers(iUser).PersNr And Not (activeUser.fkTerminID = objUeberschneidungen(iTermin).TerminID) Then
                                        ' Rights are reloaded before each prompt. A Benutzer level
                                        ' below 1 gets the short text without title and times, and
                                        ' so does any appointment marked Privat, so appointment
                                        ' details reach only users with level 1 or more.
                                        modRechte.Rechte()
                                        If Not (modRechte.Benutzer < 1) Then
                                            If Not objUeberschneidungen(iTermin).Privat Then
                                                ' Each prompt covers one participant of one clashing
                                                ' appointment, so several clashes mean several
                                                ' dialogs in a row. The first No returns False with
                                                ' nothing written; Yes moves on to the next clash.
                                                If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung mit dem Termin: " & objUeberschneidungen(iTermin).Kurzbezeichnung & " Von: " & objUeberschneidungen(iTermin).TerminVon & " Bis: " & objUeberschneidungen(iTermin).TerminBis & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                    addNew = False
                                                    Exit Function
                                                End If
                                            Else
                                                If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                    addNew = False
                                                    Exit Function
                                                End If
                                            End If
                                        Else
                                            If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                addNew = False
                                                Exit Function
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
                ' Reached only when every prompt was answered Yes or none was shown.
                ohneMSGBoxen = False
            End If
        End If

        ' For participants of kind MonteurIntern, RAZ updates the appointment's stored RAZ value
        ' before the row is inserted; its return value is ignored.
        If activeUser.PersArt = MonEnums.PersonalArt.MonteurIntern Then RAZ(activeUser.fkTerminID, activeUser.PersNr)
        dbRSUser = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        DBProvider = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        ' Only the path of the StundenErfassung database is needed, so the provider is disposed
        ' right after reading it.
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        Try
            ' An exception while opening is logged and not rethrown, and lDBError is not examined,
            ' so the method goes on to the query below either way.
            dbDBUser.OpenDatabase(sDBPath, lDBError)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim öffnen der Datenbank (AddNew) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser.Database = dbDBUser
        ' The query exists to give AddNew a recordset with the table's columns; it selects only
        ' rows with a negative ID.
        sSQL = "Select * FROM MontStrgPers where MontStrgPers.ID < 0"
        dbRSUser.SQL(sSQL, "addNewUser", lDBError)
        dbRSUser.AddNew()
        dbRSUser.Field("fkTerminID") = activeUser.fkTerminID
        dbRSUser.Field("PersNr") = activeUser.PersNr
        dbRSUser.Field("PersArt") = activeUser.PersArt
        Try
            ' Only a successful Update sets True. On failure the error is logged, a message box is
            ' shown as well, and the result is False.
            dbRSUser.Update()
            addNew = True
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Updatebefehl (AddNew) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
            addNew = False
            MsgBox("Fehler beim Speichern des neuen TerminUsers.", MsgBoxStyle.Critical, "Fehler")
        End Try
        ' The ID is read back from the recordset after Update and stored in activeUser, so callers
        ' can later address this exact row, for example through DeleteSelUserGantt or FindPersID.
        activeUser.ID = CInt(dbRSUser.Field("ID"))
        dbRSUser = Nothing
        dbDBUser.Dispose()
    End Function

    ''' <summary>
    ''' Same insert as the one-argument addNew, with two differences: RAZ is not called, and with
    ''' sParam "A" the stored PersNr can be replaced by a personnel number. activeUser.PersNr is
    ''' then treated as a BenutzerID and looked up among Personal rows; on a match the row gets that
    ''' PersonalNr and PersArt MonteurIntern, otherwise activeUser's own values are stored.
    ''' </summary>
    Public Function addNew(ByVal activeUser As clsUser, ByVal sParam As String) As Boolean
        Dim lDBError As Int16
        Dim bGefunden As Boolean
        If bohneMSGBoxenService Then
            modErrorLog.bNoMessages = True
        Else
            modErrorLog.bNoMessages = False
        End If
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String
        Dim DBProvider As ALVEDOR.Basics.bnNETDBConnect.DBConnect
        Dim sDBPath As String

        If Not bohneMSGBoxenService Then
            addNew = False
            If IniRead("Monteursteuerung", "ohneTerminUeberschneidung", "", modDefaultDim.AppPath & "bncontrl.ini") = "1" Then ohneMSGBoxen = True
            If Not ohneMSGBoxen Then
                Dim objTermine As New clsTermine
                Dim objTermin As New clsTermin
                objTermin.TerminID = activeUser.fkTerminID
                objTermine.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                objTermine.Find(objTermin)
                If objTermine.Count > 0 Then
                    If objTermine(0).TerminBis > Today Then
                        Dim objUeberschneidungen As New clsTermine
                        objUeberschneidungen.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                        objUeberschneidungen.FindUeberschneidungen(objTermine(0).TerminVon.AddMinutes(1), objTermine(0).TerminBis.AddMinutes(-1), objTermin.TerminID)
                        If objUeberschneidungen.Count > 0 Then
                            Dim iTermin As Integer
                            For iTermin = 0 To objUeberschneidungen.Count - 1
                                Dim iUser As Integer
                                For iUser = 0 To objUeberschneidungen(iTermin).oUsers.Count - 1
                                    If objUeberschneidungen(iTermin).Status = "4" Or objUeberschneidungen(iTermin).Status = "5" Then
                                        Continue For
                                    End If
                                    If activeUser.PersNr = objUeberschneidungen(iTermin).oUsers(iUser).PersNr And Not (activeUser.fkTerminID = objUeberschneidungen(iTermin).TerminID) Then
                                        modRechte.Rechte()
                                        If Not (modRechte.Benutzer < 1) Then
                                            If Not objUeberschneidungen(iTermin).Privat Then
                                                If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung mit dem Termin: " & objUeberschneidungen(iTermin).Kurzbezeichnung & " Von: " & objUeberschneidungen(iTermin).TerminVon & " Bis: " & objUeberschneidungen(iTermin).TerminBis & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                    addNew = False
                                                    Exit Function
                                                End If
                                            Else
                                                If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                    addNew = False
                                                    Exit Function
                                                End If
                                            End If
                                        Else
                                            If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                addNew = False
                                                Exit Function
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
                ohneMSGBoxen = False
            End If
        End If

        dbRSUser = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        DBProvider = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        Try
            dbDBUser.OpenDatabase(sDBPath, lDBError)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim öffnen der Datenbank (AddNew) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser.Database = dbDBUser
        sSQL = "Select * FROM MontStrgPers where MontStrgPers.ID < 0"
        dbRSUser.SQL(sSQL, "addNewUser", lDBError)
        dbRSUser.AddNew()
        dbRSUser.Field("fkTerminID") = activeUser.fkTerminID
        ' Any sParam other than "A" skips the lookup, and activeUser's PersNr and PersArt are
        ' stored unchanged.
        If sParam = "A" Then
            Dim lDBErrorPers As Int16
            Dim dbDBPers As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim dbRSPers As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim DBProviderPers As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            DBProviderPers.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            Try
                dbDBPers.OpenDatabase(DBProviderPers.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Personal), lDBErrorPers, True)
                DBProviderPers.Dispose()
                DBProviderPers = Nothing
            Catch ex As Exception
                modErrorLog.ErrorLog(ex, "Fehler beim öffnen der Datenbank (addnew) [clsUsers]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
                DBProviderPers.Dispose()
                DBProviderPers = Nothing
                ' When opening or querying the Personal database fails, the function returns
                ' before Update, so the new row prepared above is never written and the result
                ' stays False.
                Exit Function
            End Try
            If lDBErrorPers <> 0 Then
                MsgBox("Datenbank öffnen - - Fehler", MsgBoxStyle.OkOnly)
                Exit Function
            End If
            dbRSPers = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            dbRSPers.Database = dbDBPers
            Try
                dbRSPers.SQL("SELECT Personal.BenutzerID,Personal.PersonalNr FROM Personal where Personal.BenutzerID is not NULL", "Getper", lDBErrorPers)
            Catch ex As Exception
                modErrorLog.ErrorLog(ex, "Fehler beim erstellen des Pernalscts (addnew) [clsusers]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
                Exit Function
            End Try
            If lDBErrorPers <> 0 Then
                MsgBox("Daten abfragen - - Fehler", MsgBoxStyle.OkOnly)
                Exit Function
            End If
            If dbRSPers.RecordCount > 0 Then
                ' The array is sized from RecordCount before the loop, so the loop depends on
                ' RecordCount matching the number of rows that EOF walks through.
                ReDim arrAusnahmen(dbRSPers.RecordCount - 1)
                Dim iZaehler As Integer = 0
                Do While Not dbRSPers.EOF()
                    arrAusnahmen(iZaehler).sBenutzerID = CStr(dbRSPers.Field("BenutzerID"))
                    ' CInt on PersonalNr means a personnel number that is not numeric throws here
                    ' and ends the call with that exception.
                    arrAusnahmen(iZaehler).iMonteurNr = CInt(dbRSPers.Field("PersonalNr"))
                    dbRSPers.MoveNext()
                    iZaehler = iZaehler + 1
                Loop
            Else
                arrAusnahmen = Nothing
            End If
            If Not arrAusnahmen Is Nothing Then
                Dim iAusnahme As Integer = 0
                For iAusnahme = 0 To arrAusnahmen.GetUpperBound(0)
                    ' The first Personal row whose BenutzerID equals activeUser.PersNr wins. For
                    ' example, if activeUser.PersNr is "ABC" and the Personal row with BenutzerID
                    ' "ABC" has PersonalNr 42, the row is stored with PersNr 42 and PersArt
                    ' MonteurIntern.
                    If arrAusnahmen(iAusnahme).sBenutzerID = activeUser.PersNr Then
                        dbRSUser.Field("PersNr") = arrAusnahmen(iAusnahme).iMonteurNr
                        dbRSUser.Field("PersArt") = MonEnums.PersonalArt.MonteurIntern
                        bGefunden = True
                        Exit For
                    End If
                Next
            End If
            dbRSPers = Nothing
            dbDBPers.Dispose()
            dbRSPers = Nothing
        End If
        ' Without a match, or when sParam is not "A", activeUser's PersNr and PersArt are stored
        ' as given.
        If Not bGefunden Then
            dbRSUser.Field("PersNr") = activeUser.PersNr
            dbRSUser.Field("PersArt") = activeUser.PersArt
        End If
        ' bGefunden is local, so this reset has no effect beyond this call.
        bGefunden = False
        Try
            dbRSUser.Update()
            addNew = True
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Updatebefehl (AddNew) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
            addNew = False
            MsgBox("Fehler beim Speichern des neuen TerminUsers.", MsgBoxStyle.Critical, "Fehler")
        End Try
        activeUser.ID = CInt(dbRSUser.Field("ID"))
        dbRSUser = Nothing
        dbDBUser.Dispose()
    End Function

    ''' <summary>
    ''' Replaces all participants of activeUser's appointment with activeUser alone. After the
    ''' overlap check and RAZ, Delete removes every MontStrgPers row with the same fkTerminID, then
    ''' one new row is inserted and its ID is stored in activeUser. An Update failure here is logged
    ''' without the extra message box that addNew shows.
    ''' </summary>
    Public Function Save(ByRef activeUser As clsUser) As Boolean
        Dim lDBError As Int16
        If bohneMSGBoxenService Then
            modErrorLog.bNoMessages = True
        Else
            modErrorLog.bNoMessages = False
        End If
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String
        Dim DBProvider As ALVEDOR.Basics.bnNETDBConnect.DBConnect
        Dim sDBPath As String

        If Not bohneMSGBoxenService Then
            Save = False
            If IniRead("Monteursteuerung", "ohneTerminUeberschneidung", "", modDefaultDim.AppPath & "bncontrl.ini") = "1" Then ohneMSGBoxen = True
            If Not ohneMSGBoxen Then
                Dim objTermine As New clsTermine
                Dim objTermin As New clsTermin
                objTermin.TerminID = activeUser.fkTerminID
                objTermine.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                objTermine.Find(objTermin)
                If objTermine.Count > 0 Then
                    If objTermine(0).TerminBis > Today Then
                        Dim objUeberschneidungen As New clsTermine
                        objUeberschneidungen.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                        objUeberschneidungen.FindUeberschneidungen(objTermine(0).TerminVon.AddMinutes(1), objTermine(0).TerminBis.AddMinutes(-1), objTermin.TerminID)
                        If objUeberschneidungen.Count > 0 Then
                            Dim iTermin As Integer
                            For iTermin = 0 To objUeberschneidungen.Count - 1
                                Dim iUser As Integer
                                For iUser = 0 To objUeberschneidungen(iTermin).oUsers.Count - 1
                                    ' Save has no status filter, so appointments with status "4"
                                    ' or "5" also raise prompts here, unlike in addNew.
                                    If activeUser.PersNr = objUeberschneidungen(iTermin).oUsers(iUser).PersNr And Not (activeUser.fkTerminID = objUeberschneidungen(iTermin).TerminID) Then
                                        modRechte.Rechte()
                                        If Not (modRechte.Benutzer < 1) Then
                                            If Not objUeberschneidungen(iTermin).Privat Then
                                                If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung mit dem Termin: " & objUeberschneidungen(iTermin).Kurzbezeichnung & " Von: " & objUeberschneidungen(iTermin).TerminVon & " Bis: " & objUeberschneidungen(iTermin).TerminBis & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                    Save = False
                                                    Exit Function
                                                End If
                                            Else
                                                If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                    Save = False
                                                    Exit Function
                                                End If
                                            End If
                                        Else
                                            If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                Save = False
                                                Exit Function
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
                ohneMSGBoxen = False
            End If
        End If

        ' As in addNew, MonteurIntern participants go through RAZ before anything in MontStrgPers
        ' changes.
        If activeUser.PersArt = MonEnums.PersonalArt.MonteurIntern Then RAZ(activeUser.fkTerminID, activeUser.PersNr)
        dbRSUser = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        ' Delete opens and disposes its own connection and reports True even when the DELETE
        ' failed, so the insert below runs either way. When the appointment has several
        ' participants, all of them are removed here.
        Delete(activeUser)
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        DBProvider = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        Try
            dbDBUser.OpenDatabase(sDBPath, lDBError)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim öffnen der Datenbank (Save) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser.Database = dbDBUser
        ' Template query for AddNew, as in addNew; it selects only a row with ID -1.
        sSQL = "Select * FROM MontStrgPers WHERE ID = -1"
        dbRSUser.SQL(sSQL, "addNewUser", lDBError)
        dbRSUser.AddNew()
        dbRSUser.Field("fkTerminID") = activeUser.fkTerminID
        dbRSUser.Field("PersNr") = activeUser.PersNr
        dbRSUser.Field("PersArt") = activeUser.PersArt
        Try
            dbRSUser.Update()
            Save = True
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Updatebefehl (Save) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
            Save = False
        End Try
        activeUser.ID = CInt(dbRSUser.Field("ID"))
        dbRSUser = Nothing
        dbDBUser.Dispose()
    End Function

    ''' <summary>
    ''' Removes all participant rows of objUser's appointment, not just objUser's row, because only
    ''' fkTerminID is read from objUser. Returns True once the statement has been tried, since a
    ''' failed DELETE is only logged.
    ''' </summary>
    Public Function Delete(ByRef objUser As clsUser) As Boolean
        If bohneMSGBoxenService Then
            modErrorLog.bNoMessages = True
        Else
            modErrorLog.bNoMessages = False
        End If
        Delete = False
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String = "DELETE FROM MontStrgPers WHERE fkTerminID = " & objUser.fkTerminID
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim lDBError As Int16
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Dim sDBPath As String = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        Try
            dbDBUser.ExecuteSQL(sSQL)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim löschen eines Users (Delete) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser = Nothing
        Delete = True
    End Function

    ''' <summary>
    ''' Removes only the rows that pair objUser.PersNr with objUser.fkTerminID. Single quotes in
    ''' PersNr are doubled so the value stays one SQL string literal: A'B is sent as 'A''B'. Returns
    ''' True even when the DELETE failed, which is only logged.
    ''' </summary>
    Public Function DeleteSelUser(ByRef objUser As clsUser) As Boolean
        If bohneMSGBoxenService Then
            modErrorLog.bNoMessages = True
        Else
            modErrorLog.bNoMessages = False
        End If
        DeleteSelUser = False
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String = "DELETE FROM MontStrgPers WHERE PersNr = '" & Replace(objUser.PersNr, "'", "''") & "' and fkTerminID = " & objUser.fkTerminID
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim lDBError As Int16
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Dim sDBPath As String = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        Try
            dbDBUser.ExecuteSQL(sSQL)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim löschen eines Users (delseluser) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser = Nothing
        DeleteSelUser = True
    End Function

    ''' <summary>
    ''' Removes exactly one row, chosen by objUser.ID, which addNew and Save fill after inserting
    ''' and every Find method fills through FillUser. Returns True even when the DELETE failed,
    ''' which is only logged.
    ''' </summary>
    Public Function DeleteSelUserGantt(ByRef objUser As clsUser) As Boolean
        If bohneMSGBoxenService Then
            modErrorLog.bNoMessages = True
        Else
            modErrorLog.bNoMessages = False
        End If
        DeleteSelUserGantt = False
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String = "DELETE FROM MontStrgPers WHERE ID = " & objUser.ID
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim lDBError As Int16
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Dim sDBPath As String = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        Try
            dbDBUser.ExecuteSQL(sSQL)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim löschen eines Users (delSelUserGantt) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser = Nothing
        DeleteSelUserGantt = True
    End Function

    ''' <summary>
    ''' Stores the caller's settings in module-wide variables of modDefaultDim that every database
    ''' method of this class reads, and returns True unconditionally. LoginInfo itself is not stored
    ''' here, although the other methods pass modDefaultDim.LoginInfo on.
    ''' </summary>
    Public Function Init(ByVal AppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bDemoVersion As Boolean) As Boolean
        ' BenutzerID is the text after the first tab: "x<Tab>y" gives "y". Without a tab, InStr
        ' returns 0, Mid starts at position 1, and the whole string is taken.
        modDefaultDim.BenutzerID = Mid(sLoginInfo, InStr(sLoginInfo, vbTab) + 1)
        modDefaultDim.EigeneGrundDaten = bEigeneGrundDaten
        modDefaultDim.DemoVersion = bDemoVersion
        modDefaultDim.AppPath = AppPath
        Return True
    End Function

    ''' <summary>
    ''' Loads every participant of objUser.fkTerminID into the array; only that field of objUser is
    ''' read. Query errors are not caught here, and after the query RecordCount decides between
    ''' Count 0 and a full refill.
    ''' </summary>
    Public Function Find(ByRef objUser As clsUser) As Boolean
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim lDBError As Int16
        Dim sSQL As String = "SELECT MontStrgPers.* FROM MontStrgPers WHERE MontStrgPers.fkTerminID = " & objUser.fkTerminID & ";"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim sDBPath As String
        Dim objNewUser As clsUser
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        dbRSUser.SQL(sSQL, "findTermine", lDBError)
        ' With no rows only the count is reset; the old array entries stay in place until the next
        ' lookup that finds rows.
        If dbRSUser.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = dbRSUser.RecordCount
            ' The array is sized to RecordCount and filled while walking to EOF, and i advances
            ' once per row, so the two counts must agree or the index runs past the bound.
            ReDim m_ArrUsers(dbRSUser.RecordCount - 1)
            Dim i As Integer = 0
            Do While Not dbRSUser.EOF()
                objNewUser = New clsUser
                FillUser(objNewUser, dbRSUser)
                m_ArrUsers(i) = objNewUser
                i = i + 1
                dbRSUser.MoveNext()
            Loop
        End If
        dbRSUser = Nothing
        dbDBUser.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Loads the participant rows of PersNr whose appointment overlaps the range from Firstdate to
    ''' Lastdate. The date literals carry no time, so both bounds act as midnight of their days.
    ''' PersNr is passed ByRef but not changed.
    ''' </summary>
    Public Function FindPersNr(ByRef PersNr As String, ByVal Firstdate As DateTime, ByVal Lastdate As DateTime) As Boolean
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim lDBError As Int16
        Dim sSQL As String
        Dim sDBPath As String
        Dim objNewUser As clsUser
        ' Format with fixed MM, dd and yyyy parts always gives month/day/year order: the fifth of
        ' March becomes #03/05/ followed by the four-digit year and a closing #.
        Dim sVon As String = "#" & Format(Firstdate, "MM") & "/" & Format(Firstdate, "dd") & "/" & Format(Firstdate, "yyyy") & "#"
        Dim sBis As String = "#" & Format(Lastdate, "MM") & "/" & Format(Lastdate, "dd") & "/" & Format(Lastdate, "yyyy") & "#"
        ' The four OR clauses catch an appointment inside the range, one spanning it, one crossing
        ' its start and one crossing its end. With a range from day 3 to day 5 of a month, an
        ' appointment from day 1 to day 4 matches through the third clause, and one from day 4 to
        ' day 9 through the fourth.
        sSQL = "SELECT MontStrgPers.*, MontstrgTermine.TerminVon, MontstrgTermine.TerminBis FROM MontstrgTermine INNER JOIN MontStrgPers ON MontstrgTermine.TerminID = MontStrgPers.fkTerminID WHERE MontStrgPers.PersNr = '" & Replace(PersNr, "'", "''") & "'and ((TerminVon >= " & sVon & " and TerminBis <= " & sBis & ") or (TerminVon <= " & sVon & " and TerminBis >= " & sBis & ") or (Terminvon <= " & sVon & " and TerminBis >= " & sVon & ") or (Terminvon <= " & sBis & " and TerminBis >= " & sBis & "));"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        dbRSUser.SQL(sSQL, "findTermine", lDBError)
        If dbRSUser.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = dbRSUser.RecordCount
            ReDim m_ArrUsers(dbRSUser.RecordCount - 1)
            Dim i As Integer = 0
            Do While Not dbRSUser.EOF()
                objNewUser = New clsUser
                FillUser(objNewUser, dbRSUser)
                m_ArrUsers(i) = objNewUser
                i = i + 1
                dbRSUser.MoveNext()
            Loop
        End If
        dbRSUser = Nothing
        dbDBUser.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Loads the single row whose ID is PersID, or none. PersID is passed ByRef but not changed.
    ''' </summary>
    Public Function FindPersID(ByRef PersID As Integer) As Boolean
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim lDBError As Int16
        Dim sSQL As String = "SELECT MontStrgPers.* FROM MontStrgPers WHERE MontStrgPers.ID = " & PersID & ";"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim sDBPath As String
        Dim objNewUser As clsUser
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        dbRSUser.SQL(sSQL, "findTermine", lDBError)
        If dbRSUser.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = dbRSUser.RecordCount
            ReDim m_ArrUsers(dbRSUser.RecordCount - 1)
            Dim i As Integer = 0
            Do While Not dbRSUser.EOF()
                objNewUser = New clsUser
                FillUser(objNewUser, dbRSUser)
                m_ArrUsers(i) = objNewUser
                i = i + 1
                dbRSUser.MoveNext()
            Loop
        End If
        dbRSUser = Nothing
        dbDBUser.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Loads every participant row of every appointment, with no filter and no order.
    ''' </summary>
    Public Function Find() As Boolean
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim lDBError As Int16
        Dim sSQL As String = "SELECT MontStrgPers.* FROM MontStrgPers"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim sDBPath As String
        Dim objNewUser As clsUser
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        dbRSUser.SQL(sSQL, "findTermine", lDBError)
        If dbRSUser.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = dbRSUser.RecordCount
            ReDim m_ArrUsers(dbRSUser.RecordCount - 1)
            Dim i As Integer = 0
            Do While Not dbRSUser.EOF()
                objNewUser = New clsUser
                FillUser(objNewUser, dbRSUser)
                m_ArrUsers(i) = objNewUser
                i = i + 1
                dbRSUser.MoveNext()
            Loop
        End If
        dbRSUser = Nothing
        dbDBUser.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Gives the same rows as Find(objUser) but takes the appointment ID directly. Query errors are
    ''' swallowed, so a failed query does not throw here and the result depends on what RecordCount
    ''' then reports.
    ''' </summary>
    Public Function Find(ByRef fkTerminID As Integer) As Boolean
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim lDBError As Int16 = 0
        Dim sSQL As String = "SELECT MontStrgPers.* FROM MontStrgPers WHERE MontStrgPers.fkTerminID = " & fkTerminID & ";"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim objNewUser As clsUser
        Dim sDBPath As String
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        Try
            dbRSUser.SQL(sSQL, "findUserNeu", lDBError)
        Catch ex As Exception
        End Try
        If dbRSUser.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = dbRSUser.RecordCount
            ReDim m_ArrUsers(dbRSUser.RecordCount - 1)
            Dim i As Integer = 0
            Do While Not dbRSUser.EOF()
                objNewUser = New clsUser
                FillUser(objNewUser, dbRSUser)
                m_ArrUsers(i) = objNewUser
                i = i + 1
                dbRSUser.MoveNext()
            Loop
        End If
        lDBError = 0
        dbRSUser = Nothing
        sSQL = Nothing
        dbDBUser.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Runs the same query and fill as Find(fkTerminID). FillUser sets only fkTerminID, ID, PersNr,
    ''' PersArt and SyncDate, so the objects carry no name fields from this call.
    ''' </summary>
    Public Function FindinclName(ByRef fkTerminID As Integer) As Boolean
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim lDBError As Int16 = 0
        Dim sSQL As String = "SELECT MontStrgPers.* FROM MontStrgPers WHERE MontStrgPers.fkTerminID = " & fkTerminID & ";"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim objNewUser As clsUser
        Dim sDBPath As String
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        Try
            dbRSUser.SQL(sSQL, "findUserNeu", lDBError)
        Catch ex As Exception
        End Try
        If dbRSUser.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = dbRSUser.RecordCount
            ReDim m_ArrUsers(dbRSUser.RecordCount - 1)
            Dim i As Integer = 0
            Do While Not dbRSUser.EOF()
                objNewUser = New clsUser
                FillUser(objNewUser, dbRSUser)
                m_ArrUsers(i) = objNewUser
                i = i + 1
                dbRSUser.MoveNext()
            Loop
        End If
        lDBError = 0
        dbRSUser = Nothing
        sSQL = Nothing
        dbDBUser.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Like Find(fkTerminID) but limited to rows with PersArt = 1, the value that
    ''' TerminUeberschneidungenArray words as personnel.
    ''' </summary>
    Public Function FindMonteure(ByRef fkTerminID As Integer) As Boolean
        Dim dbRSUser As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim lDBError As Int16 = 0
        Dim sSQL As String = "SELECT MontStrgPers.* FROM MontStrgPers WHERE MontStrgPers.fkTerminID = " & fkTerminID & " and MontStrgPers.PersArt = 1;"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim objNewUser As clsUser
        Dim sDBPath As String
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        dbDBUser.OpenDatabase(sDBPath, lDBError)
        dbRSUser.Database = dbDBUser
        Try
            dbRSUser.SQL(sSQL, "findUserNeu", lDBError)
        Catch ex As Exception
        End Try
        If dbRSUser.RecordCount = 0 Then
            m_Zaehler = 0
        Else
            m_Zaehler = dbRSUser.RecordCount
            ReDim m_ArrUsers(dbRSUser.RecordCount - 1)
            Dim i As Integer = 0
            Do While Not dbRSUser.EOF()
                objNewUser = New clsUser
                FillUser(objNewUser, dbRSUser)
                m_ArrUsers(i) = objNewUser
                i = i + 1
                dbRSUser.MoveNext()
            Loop
        End If
        lDBError = 0
        dbRSUser = Nothing
        sSQL = Nothing
        dbDBUser.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Sets PersNr and PersArt on the row whose ID equals TerminItemKey; the overlap check and
    ''' the time account (Art 1) take that row's appointment (fkTerminID). The overlap prompt
    ''' here ignores bohneMSGBoxenService and makes no rights check; private appointments only hide
    ''' title and times. Art must be numeric, since CDbl is applied to it.
    ''' </summary>
    Public Function SaveAnzeige(ByVal TerminItemKey As String, ByVal PersNr As String, ByVal Art As String) As Boolean
        Dim lDBError As Int16
        SaveAnzeige = False
        ' The same ini switch as in the other save paths; once it has set the flag, the flag stays
        ' True for later calls.
        If IniRead("Monteursteuerung", "ohneTerminUeberschneidung", "", modDefaultDim.AppPath & "bncontrl.ini") = "1" Then ohneMSGBoxen = True
        Dim objPersons As clsUsers
        Dim objPerson As clsUser
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String
        Dim modSaveType As String
        Dim sDBPath As String
        Dim DBProvider As ALVEDOR.Basics.bnNETDBConnect.DBConnect

        objPersons = New clsUsers
        objPerson = New clsUser
        dbRSUser = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        ' Val turns the key into a number before it enters the SQL: "12" and "12abc" both give ID
        ' 12, and a key with no leading digits gives 0.
        sSQL = "Select * FROM MontStrgPers WHERE ID = " & CStr(Val(TerminItemKey)) & ";"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        DBProvider = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        Try
            dbDBUser.OpenDatabase(sDBPath, lDBError)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Speichern der Anzeige (SaveAnzeige) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser.Database = dbDBUser
        ' The query is not wrapped in Try, so a query failure throws out of SaveAnzeige with the
        ' connection still open.
        dbRSUser.SQL(sSQL, "save", lDBError)
        ' TerminItemKey is the participant row's ID; the overlap check and the time account take
        ' the row's own appointment.
        Dim iTerminID As Integer = CInt(dbRSUser.Field("fkTerminID"))

        If Not ohneMSGBoxen Then
            Dim objTermine As New clsTermine
            Dim objTermin As New clsTermin
            objTermin.TerminID = iTerminID
            objTermine.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
            objTermine.Find(objTermin)
            If objTermine.Count > 0 Then
                If objTermine(0).TerminBis > Today Then
                    Dim objUeberschneidungen As New clsTermine
                    objUeberschneidungen.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                    objUeberschneidungen.FindUeberschneidungen(objTermine(0).TerminVon.AddMinutes(1), objTermine(0).TerminBis.AddMinutes(-1), objTermin.TerminID)
                    If objUeberschneidungen.Count > 0 Then
                        Dim iTermin As Integer
                        For iTermin = 0 To objUeberschneidungen.Count - 1
                            Dim iUser As Integer
                            For iUser = 0 To objUeberschneidungen(iTermin).oUsers.Count - 1
                                ' Any participant with the same PersNr on a returned appointment
                                ' raises a prompt; there is no status filter and no test that the
                                ' appointment differs from this one.
                                If PersNr = objUeberschneidungen(iTermin).oUsers(iUser).PersNr Then
                                    If Not objUeberschneidungen(iTermin).Privat Then
                                        If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung mit dem Termin: " & objUeberschneidungen(iTermin).Kurzbezeichnung & " Von: " & objUeberschneidungen(iTermin).TerminVon & " Bis: " & objUeberschneidungen(iTermin).TerminBis & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                            SaveAnzeige = False
                                            ' The connection is disposed before leaving, so a
                                            ' cancelled prompt does not leave it open.
                                            dbDBUser.Dispose()
                                            Exit Function
                                        End If
                                    Else
                                        If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                            SaveAnzeige = False
                                            dbDBUser.Dispose()
                                            Exit Function
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            End If
            ohneMSGBoxen = False
        End If

        ' The comparison is numeric, so an Art of "1" or "1.0" calls RAZ and a non-numeric Art
        ' throws here before anything is written.
        If CDbl(Art) = 1 Then RAZ(iTerminID, PersNr)
        ' modSaveType is assigned "6" just before the test, so the Edit branch is the one that
        ' runs.
        modSaveType = "6"
        If modSaveType = "6" Then
            dbRSUser.Edit()
            dbRSUser.Field("PersNr") = PersNr
            ' PersArt is assigned the Art string itself.
            dbRSUser.Field("PersArt") = Art
            dbRSUser.Update()
            SaveAnzeige = True
        Else
            SaveAnzeige = False
            dbRSUser = Nothing
            dbDBUser.Dispose()
            Exit Function
        End If
        dbRSUser = Nothing
        dbDBUser.Dispose()
    End Function

    ''' <summary>
    ''' Overwrites PersNr and PersArt of the row whose ID is objUser.ID. The overlap check here
    ''' matches any participant with the same PersNr, without the status filter, the
    ''' same-appointment test and the rights lookup that addNew applies; private appointments still
    ''' get the short text. Returns True once the edit is written, and a failing recordset Update is
    ''' not caught.
    ''' </summary>
    Public Function Update(ByRef objUser As clsUser) As Boolean
        Dim lDBError As Int16
        If bohneMSGBoxenService Then
            modErrorLog.bNoMessages = True
        Else
            modErrorLog.bNoMessages = False
        End If
        Dim objPersons As clsUsers
        Dim objPerson As clsUser
        Dim dbDBUser As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSUser As ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String
        Dim modSaveType As String
        Dim sDBPath As String
        Dim DBProvider As ALVEDOR.Basics.bnNETDBConnect.DBConnect

        If Not bohneMSGBoxenService Then
            Update = False
            If IniRead("Monteursteuerung", "ohneTerminUeberschneidung", "", modDefaultDim.AppPath & "bncontrl.ini") = "1" Then ohneMSGBoxen = True
            If Not ohneMSGBoxen Then
                Dim objTermine As New clsTermine
                Dim objTermin As New clsTermin
                objTermin.TerminID = objUser.fkTerminID
                objTermine.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                objTermine.Find(objTermin)
                If objTermine.Count > 0 Then
                    If objTermine(0).TerminBis > Today Then
                        Dim objUeberschneidungen As New clsTermine
                        objUeberschneidungen.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, modDefaultDim.DemoVersion)
                        objUeberschneidungen.FindUeberschneidungen(objTermine(0).TerminVon.AddMinutes(1), objTermine(0).TerminBis.AddMinutes(-1), objTermin.TerminID)
                        If objUeberschneidungen.Count > 0 Then
                            Dim iTermin As Integer
                            For iTermin = 0 To objUeberschneidungen.Count - 1
                                Dim iUser As Integer
                                For iUser = 0 To objUeberschneidungen(iTermin).oUsers.Count - 1
                                    If objUser.PersNr = objUeberschneidungen(iTermin).oUsers(iUser).PersNr Then
                                        If Not objUeberschneidungen(iTermin).Privat Then
                                            If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung mit dem Termin: " & objUeberschneidungen(iTermin).Kurzbezeichnung & " Von: " & objUeberschneidungen(iTermin).TerminVon & " Bis: " & objUeberschneidungen(iTermin).TerminBis & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                Update = False
                                                Exit Function
                                            End If
                                        Else
                                            If MsgBox("Beim Monteur " & objUeberschneidungen(iTermin).oUsers(iUser).PersName & " mit der Personalnummer " & objUeberschneidungen(iTermin).oUsers(iUser).PersNr & " kommt es in diesem Zeitraum zu einer Terminüberschneidung" & vbCrLf & "Wollen Sie den Termin für diesen Teilnehmer trotzdem speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                                Update = False
                                                Exit Function
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
                ohneMSGBoxen = False
            End If
        End If

        ' MonteurIntern participants go through RAZ before the row is edited, as in addNew and
        ' Save.
        If objUser.PersArt = MonEnums.PersonalArt.MonteurIntern Then RAZ(objUser.fkTerminID, objUser.PersNr)
        objPersons = New clsUsers
        objPerson = New clsUser
        dbRSUser = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        ' The ID is compared with like against a quoted value. The value holds no wildcard, so
        ' this selects the row with that ID: ID 17 is sent as [ID] like '17'.
        sSQL = "Select * FROM MontStrgPers WHERE [ID] like '" & objUser.ID & "';"
        dbDBUser = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        DBProvider = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing
        Try
            dbDBUser.OpenDatabase(sDBPath, lDBError)
        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim öffnen der Datenbank (Update) [clsUser]", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, System.Windows.Forms.MessageBoxIcon.Exclamation, modDefaultDim.LoginInfo, modDefaultDim.AppPath, "Monteursteuerung.log")
        End Try
        dbRSUser.Database = dbDBUser
        dbRSUser.SQL(sSQL, "save", lDBError)
        modSaveType = "6"
        If modSaveType = "6" Then
            dbRSUser.Edit()
            dbRSUser.Field("PersNr") = objUser.PersNr
            dbRSUser.Field("PersArt") = objUser.PersArt
            dbRSUser.Update()
            Update = True
        Else
            Update = False
            dbRSUser = Nothing
            dbDBUser.Dispose()
            Exit Function
        End If
        dbRSUser = Nothing
        dbDBUser.Dispose()
    End Function

    ''' <summary>
    ''' Closes dbcs only if it was set. The query and write methods clean up their own connections
    ''' and do not depend on this call.
    ''' </summary>
    Public Sub Dispose()
        If Not dbcs Is Nothing Then
            dbcs.CloseDatabase()
            dbcs = Nothing
        End If
    End Sub

    ''' <summary>
    ''' COM creation needs this public parameterless constructor; the settings come later from Init.
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Read by the save paths and by RAZ: True suppresses the overlap prompts and makes RAZ call
    ''' ermittleRAZ with "SILENT".
    ''' </summary>
    Public Property ohneMSGBoxen() As Boolean
        Get
            ohneMSGBoxen = mvar_blnohneMSGBoxen
        End Get
        Set(ByVal value As Boolean)
            mvar_blnohneMSGBoxen = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a newly computed value to the RAZ field of one appointment for one person. It reads the
    ''' appointment row from MontStrgTermine, passes its TerminVon and TerminBis with PersNR to
    ''' clsSollRAZermitteln.ermittleRAZ, and adds fRaz to the stored RAZ. No return value is
    ''' assigned, so it returns False; every caller ignores the result.
    ''' </summary>
    Private Function RAZ(ByVal TerminID As Integer, ByVal PersNR As String) As Boolean

        Dim dbRSFind As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim dbDbFind As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim lDBerror As Int16                         'logical Statusvariable: aus Open-Database
        ' TerminID selects a single appointment, so the ORDER BY does not change which row is
        ' edited.
        Dim sSQL As String = "select * from MontStrgTermine where TerminID = " & TerminID & " ORDER BY TerminID;"  'to hold the sql-stmt
        dbDbFind = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim sDBPath As String      'Zwischenspeichervariable: abzuarbeitende Datenbank bzw. Datei.
        Dim DBProvider As New ALVEDOR.Basics.bnNETDBConnect.DBConnect

        DBProvider.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
        DBProvider.Dispose()
        DBProvider = Nothing


        'Open-Datenbank
        dbDbFind.OpenDatabase(sDBPath, lDBerror)

        dbRSFind.Database = dbDbFind
        'Datensätze holen

        dbRSFind.SQL(sSQL, "findTermine", lDBerror)
        Dim i As Integer
        Dim sGeloeschteIDs As String
        Dim fRaz As Single
        ' A negative stored RAZ skips the computation and leaves the field unchanged; only rows at
        ' 0 or above are updated.
        If dbRSFind.RecordCount > 0 And CInt(dbRSFind.Field("RAZ")) >= 0 Then
            i = 0
            Dim ObjSollRazZerm As New clsSollRAZermitteln
            sGeloeschteIDs = ""
            ObjSollRazZerm.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            Dim lUseFoEx As String = ""
            ' In silent mode ermittleRAZ gets "SILENT" as its last argument, otherwise an empty
            ' string.
            If Me.ohneMSGBoxen = True Then
                lUseFoEx = "SILENT"
            End If
            ' fRaz starts at 0 and sGeloeschteIDs empty when handed over; whatever fRaz holds
            ' after the call is added below.
            ObjSollRazZerm.ermittleRAZ(dbRSFind.Field("TerminVon"), dbRSFind.Field("TerminBis"), PersNR, fRaz, sGeloeschteIDs, lUseFoEx)
            'Raz speichern
            dbRSFind.Edit()
            ' The stored value is added unrounded: a stored 3.5 plus fRaz 3.5 gives 7.
            dbRSFind.Field("RAZ") = CSng(dbRSFind.Field("RAZ")) + fRaz
            dbRSFind.Update()
        End If

        'close all
        dbRSFind = Nothing
        dbDbFind.Dispose()


    End Function


    Private Overloads Function IniRead(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String, ByVal sFileName As String) As String
        '* Function: IniRead
        '*
        '* Description: Read a value from a key in a section of an ini file. If the
        '*   file, section, or key does not exist, the default-value is returned.
        '* parameters: [Section]
        '             Key=Value
        Dim sr As System.IO.StreamReader
        Dim sLine As String
        Dim bFoundSection As Boolean
        Dim bFoundKey As Boolean

        If Not System.IO.File.Exists(sFileName) Then
            Return sDefault
        End If

        bFoundSection = False
        bFoundKey = False

        sr = New System.IO.StreamReader(sFileName)
        sLine = sr.ReadLine
        Do While Not sLine Is Nothing
            ' The section header match ignores case and surrounding spaces: "[Monteursteuerung]"
            ' and " [MONTEURSTEUERUNG] " both match, and the first matching header wins.
            If sLine.Trim.ToUpper = "[" & sSection.ToUpper & "]" Then
                bFoundSection = True
                Exit Do
            End If
            sLine = sr.ReadLine
        Loop
        If Not bFoundSection Then
            Return sDefault
        End If

        sLine = sr.ReadLine
        Do While Not sLine Is Nothing
            ' A line starting with "[" ends the section. Only a bracket in the first column
            ' counts, since this test does not trim.
            If sLine.StartsWith("[") Then
                'end of section
                Exit Do
            End If
            ' The key match is a prefix test on the trimmed, upper-cased line, so the key "ohne"
            ' would also match "ohneTerminUeberschneidung=1". The first such line in the section
            ' is used.
            If sLine.Trim.ToUpper.StartsWith(sKey.ToUpper) Then
                bFoundKey = True
                Exit Do
            End If
            sLine = sr.ReadLine
        Loop
        sr.Close()
        If Not bFoundKey Then
            Return sDefault
        Else
            ' The value is everything after the first "=", trimmed: "ohneTerminUeberschneidung = 1
            ' " yields "1". A matched line without "=" gives IndexOf -1, so the start becomes 0,
            ' the length becomes the whole line, and the trimmed line is returned.
            sLine = sLine.Substring(sLine.IndexOf("=") + 1, sLine.Length - sLine.IndexOf("=") - 1)
            Return sLine.Trim
        End If

    End Function

    ''' <summary>
    ''' Writes Datum into the SyncDate column of the row whose ID is IDAusPers and returns True once
    ''' the recordset Update has run. When opening the database throws, it closes and disposes what
    ''' it can and returns False. Any other exception is appended, with the current time, the ID,
    ''' the date and the message, to a text file in the root of drive C, and the result stays as set
    ''' so far.
    ''' </summary>
    Public Function SaveSyncDate(ByVal IDAusPers As Integer, ByRef Datum As DateTime) As Boolean
        Try
            SaveSyncDate = False
            Dim objPersons As New clsUsers
            Dim objPerson As New clsUser
            Dim dbrsRelation As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim sSQL As String = "Select * FROM MontStrgPers WHERE [ID] = " & IDAusPers & ";"
            Dim dBError As Int16
            Dim dbDBRelation As ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim modSaveType As String


            dbDBRelation = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            'open database
            Dim sDBPath As String
            Dim DBConnect As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            ' AppPath and LoginInfo are used unqualified here, while the other methods pass the
            ' values from modDefaultDim.
            DBConnect.Init(AppPath, LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            sDBPath = DBConnect.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
            DBConnect.Dispose()
            DBConnect = Nothing
            'open db
            Try
                dbDBRelation.OpenDatabase(sDBPath, dBError)
            Catch ex As Exception
                Try
                    dbDBRelation.CloseDatabase()
                    dbrsRelation = Nothing
                    dbDBRelation.Dispose()
                Catch
                End Try
                SaveSyncDate = False
                Return SaveSyncDate
            End Try

            dbrsRelation.Database = dbDBRelation
            'create recordset
            dbrsRelation.SQL(sSQL, "save", dBError)
            modSaveType = "6"
            If modSaveType = "6" Then
                dbrsRelation.Edit()
                Try
                    ' A failure assigning SyncDate is swallowed and Update still runs, so the call
                    ' can report True while the date was not set.
                    dbrsRelation.Field("SyncDate") = Datum
                Catch ex As Exception

                End Try

                dbrsRelation.Update()
                SaveSyncDate = True
            Else
                SaveSyncDate = False
                dbrsRelation = Nothing
                dbDBRelation.Dispose()
                Exit Function
            End If
            ' The database may be locked: closing is tried on its own.
            Try
                dbDBRelation.CloseDatabase()
                dbDBRelation = Nothing
            Catch ex As Exception

            End Try


            ' Dispose is tried even when CloseDatabase threw. Each step has its own empty Catch,
            ' so a failure in one does not skip the other.
            Try
                dbrsRelation = Nothing
                dbDBRelation.Dispose()
            Catch ex As Exception

            End Try

        Catch excDaoErr As Exception
            ' The second argument True appends to the file instead of replacing it, and each entry
            ' ends with blank lines to keep entries apart.
            Dim sw As New System.IO.StreamWriter("c:\FehlerSaveSyncDate.txt", True)
            Dim ss As String
            ss = Now & "  ID Pers: " & IDAusPers & " Datum: " & Datum.ToString & " " & excDaoErr.Message
            ss = ss + vbNewLine
            ss = ss + vbNewLine
            sw.WriteLine(ss)
            sw.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds a readable list of clashes for the given users, personnel and devices in the interval
    ''' from dVon to dBis, leaving out iTerminIDQuelle. The text is appended to
    ''' sTerminueberschneidungen, at most 25 rows, with "...." added when the limit is reached.
    ''' Returns True when clashes were found, and False when none were, when all three arrays are
    ''' Nothing, or on an error, which is logged. ComVisible(False) keeps it out of the COM
    ''' interface.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Function TerminUeberschneidungenArray(ByVal sBenutzer() As String, ByVal sPersonal() As String, ByVal sGeraete() As String, ByVal dVon As DateTime, ByVal dBis As DateTime, ByVal iTerminIDQuelle As Integer, ByRef sTerminueberschneidungen As String, ByRef iTerminIDbeiEinzigerUeberschneidungfuerEinschieben As Integer) As Boolean
        Dim lDBError As Int16
        Try
            If sBenutzer Is Nothing And sPersonal Is Nothing And sGeraete Is Nothing Then
                TerminUeberschneidungenArray = False
                Exit Function
            End If
            ' A start in the year 1899 ends the call at once with False, before any query.
            If dVon.Year = 1899 Then Exit Function
            Dim dbDBTermine As ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim dbRSTermine As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim sSQL As String
            ' The query window is shortened by one minute at each end: 08:00–10:00 becomes 08:01
            ' to 09:59, so neighbours that only touch are not listed.
            Dim sVon As String = "#" & Format(dVon.AddMinutes(1), "MM") & "/" & Format(dVon.AddMinutes(1), "dd") & "/" & Format(dVon.AddMinutes(1), "yyyy") & " " & dVon.AddMinutes(1).ToLongTimeString & "#"
            ' Besides the date, the time of day is written with ToLongTimeString, which follows
            ' the current culture's long time pattern, for example 09:59:00 in a 24-hour culture.
            Dim sBis As String = "#" & Format(dBis.AddMinutes(-1), "MM") & "/" & Format(dBis.AddMinutes(-1), "dd") & "/" & Format(dBis.AddMinutes(-1), "yyyy") & " " & dBis.AddMinutes(-1).ToLongTimeString & "#"
            Dim i As Integer = 0
            Dim sAlle As String = ""
            Dim sBenutzerListe As String = ""
            Dim sPersonalListe As String = ""
            Dim sGeraeteListe As String = ""
            Dim dicNamen As Dictionary(Of String, String)
            Dim DBProvider As ALVEDOR.Basics.bnNETDBConnect.DBConnect
            Dim sDBPath As String

            If Not sBenutzer Is Nothing Then
                For i = 0 To sBenutzer.Length - 1
                    ' Users named ADMIN, in any letter case, are left out of both the clash search
                    ' and the name lookup.
                    If sBenutzer(i).ToUpper <> "ADMIN" Then
                        If sAlle = "" Then
                            sAlle = "'" & Replace(sBenutzer(i), "'", "''") & "'"
                        Else
                            sAlle = sAlle & ",'" & Replace(sBenutzer(i), "'", "''") & "'"
                        End If
                        If sBenutzerListe = "" Then
                            sBenutzerListe = "'" & Replace(sBenutzer(i), "'", "''") & "'"
                        Else
                            sBenutzerListe = sBenutzerListe & ",'" & Replace(sBenutzer(i), "'", "''") & "'"
                        End If
                    End If
                Next
            End If
            If Not sPersonal Is Nothing Then
                For i = 0 To sPersonal.Length - 1
                    ' Every entry, whatever its kind, goes into sAlle as a quoted text value,
                    ' because PersNr holds user names, personnel numbers and devices alike.
                    If sAlle = "" Then
                        sAlle = "'" & Replace(sPersonal(i), "'", "''") & "'"
                    Else
                        sAlle = sAlle & ",'" & Replace(sPersonal(i), "'", "''") & "'"
                    End If
                    If sPersonalListe = "" Then
                        ' For the Personal name query the number goes through Val: "12" stays 12,
                        ' "7x" becomes 7, and an entry that is not numeric becomes 0.
                        sPersonalListe = CStr(Val(sPersonal(i)))
                    Else
                        sPersonalListe = sPersonalListe & "," & CStr(Val(sPersonal(i)))
                    End If
                Next
            End If
            If Not sGeraete Is Nothing Then
                For i = 0 To sGeraete.Length - 1
                    If sAlle = "" Then
                        sAlle = "'" & Replace(sGeraete(i), "'", "''") & "'"
                    Else
                        sAlle = sAlle & ",'" & Replace(sGeraete(i), "'", "''") & "'"
                    End If
                    If sGeraeteListe = "" Then
                        sGeraeteListe = "'" & Replace(sGeraete(i), "'", "''") & "'"
                    Else
                        sGeraeteListe = sGeraeteListe & ",'" & Replace(sGeraete(i), "'", "''") & "'"
                    End If
                Next
            End If
            ' Names are fetched before the empty-list test. With both lists empty,
            ' GetPersonalNamen still opens its databases and returns an empty dictionary.
            dicNamen = GetPersonalNamen(sBenutzerListe, sPersonalListe)
            If sAlle = "" Then
                TerminUeberschneidungenArray = False
                Exit Function
            End If
            ' The RIGHT JOIN keeps participant rows even without a matching appointment, but the
            ' conditions on TerminID, TerminVon and TerminBis compare NULL as not true and so drop
            ' such rows. Ordering by PersNr keeps one person's clashes together, and TOP 25 caps
            ' the text.
            sSQL = "select top 25 * from MontStrgTermine RIGHT JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID where MontStrgPers.PersNr in (" & sAlle & ") and TerminID <> " & iTerminIDQuelle & " and ((TerminVon >= " & sVon & " and TerminBis <= " & sBis & ") or (TerminVon <= " & sVon & " and TerminBis >= " & sBis & ") or (Terminvon <= " & sVon & " and TerminBis >= " & sVon & ") or (Terminvon <= " & sBis & " and TerminBis >= " & sBis & ")) order by MontStrgPers.PersNr"
            dbDBTermine = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            DBProvider = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            DBProvider.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            sDBPath = DBProvider.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.StundenErfassung)
            DBProvider.Dispose()
            DBProvider = Nothing
            dbDBTermine.OpenDatabase(sDBPath, lDBError)
            dbRSTermine.Database = dbDBTermine
            dbRSTermine.SQL(sSQL, "findTermine", lDBError)
            ' The single TerminID is passed back only when exactly one row is found; otherwise the
            ' ByRef value stays as the caller set it.
            If dbRSTermine.RecordCount = 1 Then iTerminIDbeiEinzigerUeberschneidungfuerEinschieben = CInt(dbRSTermine.Field("TerminID"))
            If dbRSTermine.RecordCount = 0 Then
                dbRSTermine = Nothing
                dbDBTermine.CloseDatabase()
                dbDBTermine.Dispose()
                TerminUeberschneidungenArray = False
                Exit Function
            End If
            Dim iZeile As Integer
            ' Walks the rows by RecordCount and MoveNext and appends one paragraph per row,
            ' separated from the previous text, including any the caller passed in, by a blank
            ' line.
            For iZeile = 0 To dbRSTermine.RecordCount - 1
                If sTerminueberschneidungen <> "" Then sTerminueberschneidungen = sTerminueberschneidungen & vbCrLf & vbCrLf
                Dim sName As String = ""
                ' A PersNr missing from the dictionary leaves sName without a value, so the text
                ' shows an empty name.
                If Not dicNamen Is Nothing Then dicNamen.TryGetValue(CStr(dbRSTermine.Field("PersNr")), sName)
                ' PersArt selects the wording: 0 is a user with login name, 1 personnel with the
                ' number in brackets, 2 a device. Any other value adds no sentence, only the
                ' separator and possibly the appointment details.
                Select Case CInt(dbRSTermine.Field("PersArt"))
                    Case 0
                        sTerminueberschneidungen = sTerminueberschneidungen & "Beim Benutzer " & CStr(dbRSTermine.Field("PersNr")) & " mit dem Benutzernamen " & sName & " kommt es in diesem Zeitraum zu einer Terminüberschneidung"
                    Case 1
                        sTerminueberschneidungen = sTerminueberschneidungen & "Beim Personal " & sName & " mit der Personalnummer (" & CStr(dbRSTermine.Field("PersNr")) & ") kommt es in diesem Zeitraum zu einer Terminüberschneidung"
                    Case 2
                        sTerminueberschneidungen = sTerminueberschneidungen & "Beim Gerät " & CStr(dbRSTermine.Field("PersNr")) & " kommt es in diesem Zeitraum zu einer Terminüberschneidung"
                End Select
                modRechte.Rechte()
                ' Title and times are appended only when the Benutzer right is at least 1 and the
                ' clashing appointment is not marked Private.
                If Not (modRechte.Benutzer < 1 Or CBool(dbRSTermine.Field("Private"))) Then
                    sTerminueberschneidungen = sTerminueberschneidungen & " mit dem Termin: " & CStr(dbRSTermine.Field("Kurzbezeichnung")) & " Von: " & CStr(dbRSTermine.Field("TerminVon")) & " Bis: " & CStr(dbRSTermine.Field("TerminBis"))
                End If
                dbRSTermine.MoveNext()
            Next
            ' Exactly 25 rows means the TOP limit may have cut the list, so "...." signals that
            ' more clashes can exist.
            If dbRSTermine.RecordCount = 25 Then sTerminueberschneidungen = sTerminueberschneidungen & vbCrLf & "...."
            dbRSTermine = Nothing
            dbDBTermine.CloseDatabase()
            dbDBTermine.Dispose()
            TerminUeberschneidungenArray = True
        Catch ex As Exception
            ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Terminüberschneidungen", "TerminUeberschneidungenArray", System.Windows.Forms.MessageBoxIcon.Hand)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Maps identifiers to display names for the clash text: personnel numbers from the Personal
    ''' database to Personal.name, and login short names from the Benutzerverwaltung database to
    ''' first and last name. Returns an empty dictionary when either database cannot be opened.
    ''' sPersonal must be a comma list of numbers and sBenutzer a comma list of quoted strings, as
    ''' TerminUeberschneidungenArray builds them.
    ''' </summary>
    Private Function GetPersonalNamen(ByVal sBenutzer As String, ByVal sPersonal As String) As Dictionary(Of String, String)
        Dim lDBErrorPers As Int16
        Dim lDBErrorBen As Int16
        Dim dicNamen As New Dictionary(Of String, String)
        Dim dbDBPers As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSPers As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim DBProviderPers As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProviderPers.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Dim dbDBBen As ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Dim dbRSBen As ALVEDOR.Basics.bnNETDbConn.clsConnRS
        Dim DBProviderBen As ALVEDOR.Basics.bnNETDBConnect.DBConnect
        Try
            dbDBPers.OpenDatabase(DBProviderPers.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Personal), lDBErrorPers)
            DBProviderPers.Dispose()
            DBProviderPers = Nothing
        Catch ex As Exception
            DBProviderPers.Dispose()
            DBProviderPers = Nothing
            Return dicNamen
        End Try
        dbDBBen = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        dbRSBen = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        DBProviderBen = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
        DBProviderBen.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Try
            Dim sPfad As String = ""
            sPfad = DBProviderBen.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Benutzerverwaltung)
            dbDBBen.OpenDatabase(DBProviderBen.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Benutzerverwaltung), lDBErrorBen)
            DBProviderBen.Dispose()
            DBProviderBen = Nothing
        Catch ex As Exception
            DBProviderBen.Dispose()
            DBProviderBen = Nothing
            Return dicNamen
        End Try
        dbRSBen = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        dbRSBen.Database = dbDBBen
        dbRSPers = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
        dbRSPers.Database = dbDBPers
        If sPersonal <> "" Then
            dbRSPers.SQL("SELECT Personal.name,Personal.PersonalNr FROM Personal where PersonalNr  in (" & sPersonal & ")", "Getper", lDBErrorPers)
            If dbRSPers.RecordCount > 0 Then
                Dim iPers As Integer
                For iPers = 0 To dbRSPers.RecordCount - 1
                    ' Personal entries are added first, so when a personnel number equals a login
                    ' short name the personnel name is kept. A key that appears again is skipped,
                    ' so the first row wins.
                    If Not dicNamen.ContainsKey(CStr(dbRSPers.Field("PersonalNr"))) Then dicNamen.Add(CStr(dbRSPers.Field("PersonalNr")), CStr(dbRSPers.Field("Name")))
                    dbRSPers.MoveNext()
                Next
            End If
        End If
        If sBenutzer <> "" Then
            dbRSBen.SQL("SELECT Nachname,Vorname,Anmeldekuerzel FROM [logBenutzer] where Anmeldekuerzel in (" & sBenutzer & ")", "Getper", lDBErrorBen)
            If dbRSBen.RecordCount > 0 Then
                Dim iBen As Integer
                For iBen = 0 To dbRSBen.RecordCount - 1
                    If Not dicNamen.ContainsKey(CStr(dbRSBen.Field("Anmeldekuerzel"))) Then
                        ' A user without a first name is shown by last name alone; otherwise first
                        ' and last name are joined by one space.
                        If CStr(dbRSBen.Field("Vorname")) = "" Then
                            dicNamen.Add(CStr(dbRSBen.Field("Anmeldekuerzel")), CStr(dbRSBen.Field("Nachname")))
                        Else
                            dicNamen.Add(CStr(dbRSBen.Field("Anmeldekuerzel")), CStr(dbRSBen.Field("Vorname")) & " " & CStr(dbRSBen.Field("Nachname")))
                        End If
                    End If
                    dbRSBen.MoveNext()
                Next
            End If
        End If
        dbRSBen = Nothing
        dbDBBen.CloseDatabase()
        dbDBBen.Dispose()
        dbRSBen = Nothing
        dbRSPers = Nothing
        dbDBPers.Dispose()
        dbRSPers = Nothing
        Return dicNamen
    End Function

    ''' <summary>
    ''' Pairs a login BenutzerID with the PersonalNr of the same Personal row; filled by the addNew
    ''' overload with sParam "A".
    ''' </summary>
    Public Structure structAusnahmen
        Public iMonteurNr As Integer
        Public sBenutzerID As String
    End Structure

End Class
