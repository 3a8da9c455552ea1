' This partial of clsAdress declares helper enums, structures and a delegate for the address
' screen, fills the activities grid of the active address and manages the contact-person panel.
' AnsprechpartnerGet clears the panel, reloads oAnsprechpartner for the active address's AdrNrGes
' and lets AnsprechpartnerShow build one bnNETAnsprechpartner control per contact person. Clicking
' a control opens frmAnsprechpartner through the WithEvents field. Its Add, Update and Delete
' events, handled while that field holds the form, save the changes and set
' _AnsprechPartnerChanged. bnAnsprechpartner_Clicked checks that flag afterwards to refresh the
' panel, the contacts and the text search.
Imports C1.Win.C1FlexGrid
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Adressverwaltung.bnNETAdrFrame
Imports ALVEDOR.WorkFlow.bnNETWFlowSrv

Partial Friend Class clsAdress
    Implements IDisposable

    Friend Enum enuWartungsAdrType
        AnlagenAdr
        EigentuemerAdr
        MieterAdr
        HausverwalterAdr
        HausmeisterAdr
        PaechterAdr
        RechnungsAdr
    End Enum

    Friend Enum enuKontakte
        Telefon
        Fax
        eMail
        Internet
        SMS
        Sonstige
    End Enum

    Private Structure minMax
        Friend minValue As Long
        Friend maxValue As Long
    End Structure

    Friend Enum enuSearchOnOff
        SearchOff
        SearchOn
    End Enum

    Friend Enum enuSwitch
        AddressNewOn
        AddressNewOff
    End Enum

    Friend Enum enuFillType
        All = 0
        Add = 1
        Update = 2
    End Enum

    Friend Enum enuStrPostf
        Strasse
        Postfach
    End Enum

    Friend Structure S_Ort
        Friend sStrasse As String
        Friend oOrt As Ort
    End Structure

    Friend Structure T_Anschrift
        Dim sStrasse As String
        Dim nOrtIndex As Integer
        Dim nOrtId As Integer
        Dim sLand As String
        Dim sPLZ As String
        Dim sOrt As String
    End Structure

    Friend Structure T_AdrArtFarben
        Friend nBackColor As Integer
        Friend nForeColor As Integer
    End Structure

    Friend Structure T_StandardKontakte
        Friend sKontaktName As String
        Friend nKontaktArt As Integer
    End Structure

    ''' <summary>
    ''' Signature for handlers that receive a contact person picked for takeover.
    ''' bnAnsprechpartner_Uebernehmen passes that object on through the UebernahmeAnsprechpartner
    ''' event.
    ''' </summary>
    Friend Delegate Sub UebernahmeAnsprechpartnerEventHandler(ByVal ansprechpartnerObjekt As bnNETAdrSrv.Ansprechpartner)

    ''' <summary>
    ''' The Handles clauses below react only to the form held here. bnAnsprechpartner_Clicked fills
    ''' this field before calling the form and clears it afterwards, so only events raised during
    ''' that call are handled.
    ''' </summary>
    Private WithEvents oFrmAnsprechpartner As frmAnsprechpartner

    ''' <summary>
    ''' Runs QuerySelektID with a Like comparison and joins every matching SelektId into one
    ''' comma-separated string, e.g. ids 4, 7 and 12 give "4,7,12". A failed query, no hits or an
    ''' exception (logged and shown as a message) all return "", so callers cannot tell failure from
    ''' an empty result.
    ''' </summary>
    Private Function SearchSelektIds(ByVal sSelekt As String, ByVal nSelektIndex As Integer, ByVal bExact As Boolean) As String
        Dim sReturn As String = ""

        Try
            If Not QuerySelektID(sSelekt, nSelektIndex, enuOperator.opLike, bExact) Then Return ""

            If rsSelektId.RecordCount = 0 Then
                Return ""
            End If

            Do While Not rsSelektId.EOF
                ' The first id goes in without a separator, so the result never starts or ends
                ' with a comma.
                If sReturn = "" Then
                    sReturn = CStr(rsSelektId.Field("SelektId"))
                Else
                    sReturn = sReturn & "," & CStr(rsSelektId.Field("SelektId"))
                End If
                rsSelektId.MoveNext()
            Loop

            Return sReturn

        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Suchen nach dem Selekt" _
                & nSelektIndex.ToString & " '" & sSelekt & "'!", enuLogType.Full, _
                enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as SearchSelektIds, for distribution lists: QueryVerteilerID fills
    ''' rsVerteilerID and every VerteilerId is joined with commas. Failure, no rows or an exception
    ''' give "".
    ''' </summary>
    Private Function SearchVerteilerIds(ByVal sVerteiler As String) As String
        Dim sReturn As String = ""

        Try
            If Not QueryVerteilerID(sVerteiler) Then Return ""
            If rsVerteilerID.RecordCount = 0 Then
                Return ""
            End If
            Do While Not rsVerteilerID.EOF
                If sReturn = "" Then
                    sReturn = CStr(rsVerteilerID.Field("VerteilerId"))
                Else
                    sReturn = sReturn & "," & CStr(rsVerteilerID.Field("VerteilerId"))
                End If
                rsVerteilerID.MoveNext()
            Loop

            Return sReturn

        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Suchen nach dem Verteiler '" & sVerteiler & "'!", _
                enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads activities straight from the workflow database rather than through the workflow
    ''' service. The database is opened here and closed in the Finally block, even when filling the
    ''' grid throws. If the open or the query fails, it exits with the grid untouched.
    ''' </summary>
    Friend Sub AktivitaetenGet_old()

        With oFrmPrivoLia
            If oAdressen Is Nothing Then Exit Sub
            If Not dbOpenWorkFlow(oFilePath.GetDBPfad(DBArten.WorkFlow)) Then
                dbWorkFlow = Nothing
                Exit Sub
            End If

            If Not QueryAktivitäten(oAdressen(nActiveAddressIndex).AdrNrGes, 50) Then
                rsAktivitaeten = Nothing
                dbWorkFlow.CloseDatabase()
                dbWorkFlow = Nothing
                Exit Sub
            End If

            Try
            With .C1fgAktivitaeten
                ' Drops all data rows and keeps only the first row before the new rows are
                ' appended.
                .Rows.Count = 1
                .BeginInit()
                Do While Not rsAktivitaeten.EOF
                    .Rows.Add()
                    Dim nRow As Integer = .Rows.Count - 1
                    .SetData(nRow, .Cols("AktivitaetenId").Index, CStr(rsAktivitaeten.Field("AktivitaetenId")))
                    .SetData(nRow, .Cols("Vorgang").Index, GetVorgangsBezeichnung(CInt(rsAktivitaeten.Field("Vorgang"))))
                    .SetData(nRow, .Cols("VorgangsNr").Index, CStr(rsAktivitaeten.Field("VorgangsNr")))
                    .SetData(nRow, .Cols("Art").Index, CInt(rsAktivitaeten.Field("Art")))
                    .SetData(nRow, .Cols("Status").Index, GetStatusBezeichnung(CInt(rsAktivitaeten.Field("Status"))))
                    .SetData(nRow, .Cols("Betreff").Index, CStr(rsAktivitaeten.Field("Betreff")))
                    .SetData(nRow, .Cols("Eigentuemer").Index, CStr(rsAktivitaeten.Field("Eigentuemer")))
                    ' Empty date fields leave the cell as Nothing, so CDate is never called on an
                    ' empty string.
                    If CStr(rsAktivitaeten.Field("DatumErfasst")) = "" Then
                        .SetData(nRow, .Cols("Erfasst").Index, Nothing)
                    Else
                        .SetData(nRow, .Cols("Erfasst").Index, CDate(rsAktivitaeten.Field("DatumErfasst")))
                    End If
                    If CStr(rsAktivitaeten.Field("DatumAenderung")) = "" Then
                        .SetData(nRow, .Cols("Geaendert").Index, Nothing)
                    Else
                        .SetData(nRow, .Cols("Geaendert").Index, CDate(rsAktivitaeten.Field("DatumAenderung")))
                    End If
                    rsAktivitaeten.MoveNext()
                Loop
                .EndInit()
                .Refresh()
            End With

            Finally
            rsAktivitaeten = Nothing
            dbWorkFlow.CloseDatabase()
            dbWorkFlow = Nothing
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Clears the grid before the address check, so with no addresses loaded the grid ends up
    ''' empty. A workflow service is initialised from the shared login and base data, and
    ''' Aktivitaeten.Search loads the active address's activities by AdrNrGes. Each activity then
    ''' becomes one grid row.
    ''' </summary>
    Friend Sub AktivitaetenGet()
        With oFrmPrivoLia
            With .C1fgAktivitaeten
                .Rows.Count = 1
            End With
            If oAdressen Is Nothing Then Exit Sub

            Dim clsSrv As New ALVEDOR.WorkFlow.bnNETWFlowSrv.clsWorkFlowSrv
            Try
            clsSrv.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, _
                        ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DemoVersion)

            'Aktivitäten zu Adresse suchen
            Dim oAktivitaeten As New Aktivitaeten(clsSrv)
            oAktivitaeten.Search(oAdressen(nActiveAddressIndex).AdrNrGes, 50)
            With .C1fgAktivitaeten
                .BeginInit()
                ' EndInit sits in Finally so the grid leaves its init state even if converting a
                ' row throws; Refresh only runs on success.
                Try
                For ix As Integer = 0 To oAktivitaeten.Count - 1
                    .Rows.Add()
                    Dim nRow As Integer = .Rows.Count - 1
                    .SetData(nRow, .Cols("AktivitaetenId").Index, oAktivitaeten(ix).AktivitaetenId)
                    .SetData(nRow, .Cols("Vorgang").Index, GetVorgangsBezeichnung(oAktivitaeten(ix).Vorgang))
                    .SetData(nRow, .Cols("VorgangsNr").Index, oAktivitaeten(ix).VorgangsNr)
                    ' Only the first entry of the activity's Art list is shown in the Art column.
                    .SetData(nRow, .Cols("Art").Index, oAktivitaeten(ix).Art(0).Art)
                    .SetData(nRow, .Cols("Status").Index, GetStatusBezeichnung(oAktivitaeten(ix).Status))
                    .SetData(nRow, .Cols("Betreff").Index, oAktivitaeten(ix).Betreff)
                    .SetData(nRow, .Cols("Eigentuemer").Index, oAktivitaeten(ix).Eigentümer)
                    ' An empty date string stays Nothing in the cell; any other value must convert
                    ' with CDate or the fill stops.
                    If oAktivitaeten(ix).DatumErfasst = "" Then
                        .SetData(nRow, .Cols("Erfasst").Index, Nothing)
                    Else
                        .SetData(nRow, .Cols("Erfasst").Index, CDate(oAktivitaeten(ix).DatumErfasst))
                    End If
                    If oAktivitaeten(ix).DatumÄnderung = "" Then
                        .SetData(nRow, .Cols("Geaendert").Index, Nothing)
                    Else
                        .SetData(nRow, .Cols("Geaendert").Index, CDate(oAktivitaeten(ix).DatumÄnderung))
                    End If
                Next
                Finally
                .EndInit()
                End Try
                .Refresh()
            End With
            oAktivitaeten = Nothing
            ' The workflow service is created for this one call and disposed when the call
            ' ends.
            Finally
            clsSrv.Dispose()
            clsSrv = Nothing
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Maps workflow status codes to display text, e.g. 200 gives "in Arbeit". Any code not listed,
    ''' such as 150, gives "unbekannter Status".
    ''' </summary>
    Private Function GetStatusBezeichnung(ByVal nStatus As Integer) As String
        Select Case nStatus
            Case -1
                Return "kein Status"
            Case 100
                Return "offen"
            Case 200
                Return "in Arbeit"
            Case 210
                Return "zurückgestellt"
            Case 300
                Return "erledigt"
            Case Else
                Return "unbekannter Status"
        End Select
    End Function

    ''' <summary>
    ''' Maps process codes to display text. -1 gives an empty string, 2 gives the TEXT_WARTUNG
    ''' constant, and unlisted codes give "unbekannter Vorgang".
    ''' </summary>
    Friend Function GetVorgangsBezeichnung(ByVal nVorgang As Integer) As String
        Select Case nVorgang
            Case -1
                Return ""
            Case 0
                Return "Projekt"
            Case 1
                Return "Regie"
            Case 2
                Return TEXT_WARTUNG
            Case 3
                Return "Adresse"
            Case 4
                Return "Bestellung"
            Case 5
                Return "Eingangsrechnung"
            Case 99
                Return "Sonstiges"
            Case Else
                Return "unbekannter Vorgang"
        End Select
    End Function

    ''' <summary>
    ''' Releases the screen's references. The address service and the database connection are
    ''' disposed only when present, so a second call skips them instead of failing on Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        oFrmPrivoLia = Nothing
        If Not oAdrSrv Is Nothing Then oAdrSrv.Dispose()
        oAdrSrv = Nothing
        oFilePath = Nothing
        oTabPages = Nothing
        oBnArtOrg = Nothing
        If dbAddress IsNot Nothing Then
            dbAddress.Dispose()
            dbAddress = Nothing
        End If
        oHistory = Nothing
        tAnschrift = Nothing
    End Sub

    ''' <summary>
    ''' Existing controls are removed first so their handlers are detached before new controls are
    ''' wired. The collection is created once per instance and reused, and Find reloads it for the
    ''' active address.
    ''' </summary>
    Friend Sub AnsprechpartnerGet()

        AnsprechpartnerEntfernen()
        If oAnsprechpartner Is Nothing Then oAnsprechpartner = New Ansprechpartnern(oAdrSrv)
        'ansprechpartner holen und anzeigen
        oAnsprechpartner.Find(oAdressen(nActiveAddressIndex).AdrNrGes)
        AnsprechpartnerShow()

    End Sub

    ''' <summary>
    ''' Adds one control per contact person. The takeover button is enabled only when the screen
    ''' runs in the adresseMitAnsprechpartner takeover mode, and only these controls get the
    ''' takeover handler.
    ''' </summary>
    Private Sub AnsprechpartnerShow()
        Dim oBnAnsprechPartner As bnNETAnsprechpartner

        With oFrmPrivoLia
            If oAnsprechpartner.Count > 0 Then
                For i As Integer = 0 To oAnsprechpartner.Count - 1
                    oBnAnsprechPartner = New bnNETAnsprechpartner
                    With oBnAnsprechPartner
                        .bnAdrSrv = oAdrSrv
                        .bnAnsprechpartnerObjekt = oAnsprechpartner(i)
                        .bnUebernehmen = (oFrmPrivoLia.Uebernehmen = clsPrivoLia.Uebernahme.adresseMitAnsprechpartner)
                    End With
                    oFrmPrivoLia.flpAnsprechpartner.Controls.Add(oBnAnsprechPartner)
                    AddHandler oBnAnsprechPartner.bnAnsprechpartnerClicked, AddressOf bnAnsprechpartner_Clicked
                    AddHandler oBnAnsprechPartner.bnAnsprechpartnerUebernehmen, AddressOf bnAnsprechpartner_Uebernehmen
                Next
            End If
        End With
        ' Users with rights above 1 also get a trailing control holding a fresh, unsaved
        ' Ansprechpartner, which opens the editor for a new contact person. Takeover is off for
        ' it.
        If nUserRights > 1 Then
            oBnAnsprechPartner = New bnNETAnsprechpartner
            With oBnAnsprechPartner
                .bnAdrSrv = oAdrSrv
                .bnAnsprechpartnerObjekt = New Ansprechpartner(oAdrSrv)
                .bnUebernehmen = False
            End With
            oFrmPrivoLia.flpAnsprechpartner.Controls.Add(oBnAnsprechPartner)
            AddHandler oBnAnsprechPartner.bnAnsprechpartnerClicked, AddressOf bnAnsprechpartner_Clicked
        End If
    End Sub

    ''' <summary>
    ''' Walks backwards because each Remove shifts the later indices. Every control in the panel
    ''' must be a bnNETAnsprechpartner or DirectCast throws. Handlers are detached before disposal
    ''' so removed controls no longer call into this class.
    ''' </summary>
    Private Sub AnsprechpartnerEntfernen()
        With oFrmPrivoLia.flpAnsprechpartner
            For i As Integer = .Controls.Count - 1 To 0 Step -1
                Dim octl As bnNETAnsprechpartner = DirectCast(.Controls(i), bnNETAnsprechpartner)
                RemoveHandler octl.bnAnsprechpartnerClicked, AddressOf bnAnsprechpartner_Clicked
                RemoveHandler octl.bnAnsprechpartnerUebernehmen, AddressOf bnAnsprechpartner_Uebernehmen
                oFrmPrivoLia.flpAnsprechpartner.Controls.Remove(.Controls.Item(i))
                octl.Dispose()
            Next
        End With
    End Sub

    ''' <summary>
    ''' The flag is reset before the editor opens, so only Add, Update or Delete events raised by
    ''' this editor session trigger the refresh.
    ''' </summary>
    Private Sub bnAnsprechpartner_Clicked(ByVal AnsprechpartnerObjekt As bnNETAdrSrv.Ansprechpartner)
        _AnsprechPartnerChanged = False
        oFrmAnsprechpartner = New frmAnsprechpartner
        oFrmAnsprechpartner.Ansprechpartner(AnsprechpartnerObjekt, oAdressen(nActiveAddressIndex).AdrNrGes, nUserRights)
        oFrmAnsprechpartner = Nothing
        ' After a change the panel is rebuilt and the address's contacts are re-read and
        ' redisplayed, then the text search is rerun for the active address.
        If _AnsprechPartnerChanged Then
            'Anzeige aktualisieren
            AnsprechpartnerGet()
            oAdressen(nActiveAddressIndex).Kontakte.Find(oAdressen(nActiveAddressIndex).AdrNrGes)
            ' bNoEvents is set only for the duration of KontakteShow and cleared right after it.
            oFrmPrivoLia.bNoEvents = True
            KontakteShow(oAdressen(nActiveAddressIndex), False)
            oFrmPrivoLia.bNoEvents = False
            oAdressen.TextRecherche(oAdressen(nActiveAddressIndex))
        End If
    End Sub

    Private Sub bnAnsprechpartner_Uebernehmen(ByVal AnsprechpartnerObjekt As bnNETAdrSrv.Ansprechpartner)
        RaiseEvent UebernahmeAnsprechpartner(AnsprechpartnerObjekt)
    End Sub

    ''' <summary>
    ''' Add must run first: the contacts are stamped with the AnsprechpartnerId that Add leaves on
    ''' the ByRef object, and only then saved.
    ''' </summary>
    Private Sub oFrmAnsprechpartner_Add(ByRef Ansprechpartner As bnNETAdrSrv.Ansprechpartner, ByVal AnsprechpartnerKontakte() As bnNETAdrSrv.Kontakt) Handles oFrmAnsprechpartner.AnsprechpartnerAdd
        Dim ix As Integer

        _AnsprechPartnerChanged = True
        oAnsprechpartner.Add(Ansprechpartner)
        For ix = 0 To AnsprechpartnerKontakte.Length - 1
            AnsprechpartnerKontakte(ix).AnsprechpartnerId = Ansprechpartner.AnsprechpartnerId
        Next
        AnsprechpartnerKontakteSave(Ansprechpartner, AnsprechpartnerKontakte)

    End Sub

    Private Sub oFrmAnsprechpartner_Delete(ByVal AnsprechpartnerId As Integer) Handles oFrmAnsprechpartner.AnsprechpartnerDelete
        _AnsprechPartnerChanged = True
        oAnsprechpartner.Delete(AnsprechpartnerId)
    End Sub

    Private Sub oFrmAnsprechpartner_Update(ByRef Ansprechpartner As bnNETAdrSrv.Ansprechpartner, ByVal AnsprechpartnerKontakte() As bnNETAdrSrv.Kontakt) Handles oFrmAnsprechpartner.AnsprechpartnerUpdate

        _AnsprechPartnerChanged = True
        oAnsprechpartner.Update(Ansprechpartner)
        AnsprechpartnerKontakteSave(Ansprechpartner, AnsprechpartnerKontakte)

    End Sub

    ''' <summary>
    ''' Applies the editor's contact list to the partner: entries with KontaktID -1 are new, the
    ''' rest already exist, and a Bemerkung of "&lt;alvedor_delete&gt;" marks an entry for removal.
    ''' </summary>
    Private Sub AnsprechpartnerKontakteSave(ByRef Ansprechpartner As bnNETAdrSrv.Ansprechpartner, ByVal AnsprechpartnerKontakte() As bnNETAdrSrv.Kontakt)
        Dim sl As New SortedList 'Kontakte, die gelöscht werden müssen…
        Dim KontaktID As Integer

        ' New entries (KontaktID -1) are added unless marked for deletion, so a contact created
        ' and deleted in one session is never stored. Existing marked entries are collected and
        ' the rest are updated.
        For ix As Integer = AnsprechpartnerKontakte.Length - 1 To 0 Step -1
            KontaktID = AnsprechpartnerKontakte(ix).KontaktID
            If KontaktID = -1 Then
                'Neuen Kontakt anfügen, falls nicht zum Löschen markiert
                If AnsprechpartnerKontakte(ix).Bemerkung <> "<alvedor_delete>" Then
                    Ansprechpartner.Kontakte.Add(AnsprechpartnerKontakte(ix))
                End If
            Else
                If AnsprechpartnerKontakte(ix).Bemerkung = "<alvedor_delete>" Then
                    'zu löschende Kontakte …
                    If CInt(AnsprechpartnerKontakte(ix).TelNrN) > -1 Then sl.Add(CInt(AnsprechpartnerKontakte(ix).TelNrN), CInt(AnsprechpartnerKontakte(ix).TelNrN))
                Else
                    Ansprechpartner.Kontakte.Update(AnsprechpartnerKontakte(ix))
                End If
            End If
        Next

        'Gelöschte Kontakte entfernen
        For ix As Integer = sl.Count - 1 To 0 Step -1
            Ansprechpartner.Kontakte.Delete(CInt(sl.GetByIndex(ix)))
        Next

    End Sub

    ''' <summary>
    ''' Passes the contact value and its kind from the editor straight on to CallAddress.
    ''' </summary>
    Private Sub oFrmAnsprechpartner_CallKontakt(ByVal Kontakt As String, ByVal [Type] As enuKontakte) Handles oFrmAnsprechpartner.CallKontakt
        CallAddress(Kontakt, [Type])
    End Sub

End Class
