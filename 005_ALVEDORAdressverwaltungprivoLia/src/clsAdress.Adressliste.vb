' Loads the addresses for a comma-separated list of address codes into the form's address grid and
' then shows the first one. AddressesGet finds the addresses through the shared oAdressen
' collection and applies the optional restriction filter. It then passes the collection to
' AddressListFill, which writes one grid row per address, and finally calls AddressShow for index
' 0. Both methods set oFrmPrivoLia.bNoEvents while they change the grid and restore it afterwards.
' Each step also stores a short label in sTestError, so a caught exception is logged with the step
' that was running.
Imports ALVEDOR.Adressverwaltung
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common.bnNETCommon
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Common.bnNETBasis.modErrorLog
Imports ALVEDOR.Common.bnNETBasis.modErrorLog.enuLogType
Imports ALVEDOR.Common.bnNETBasis.modErrorLog.enuMessageType

Imports System.Net.Mail
Imports ALVEDOR.Adressverwaltung.bnNETTAPI.clsBnNETTapi
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports ALVEDOR.Bausteine.bnNETWFlow.clsBnNETWFlow
Imports ALVEDOR.Common.bnNETCommon.bnNETWord.clsBnNetWord
Imports bn = ALVEDOR.Common.privoLiaInfoBoard
Imports System.Runtime.InteropServices.Marshal

Partial Friend Class clsAdress
    Implements IDisposable

    ''' <summary>
    ''' Returns True only when the addresses were found, survived the filter, were listed and the
    ''' first was shown. Any failure or exception returns False with the wait cursor removed.
    ''' </summary>
    Friend Function AddressesGet(ByVal sAdrNrGesParam As String) As Boolean

        Dim sTestError As String = ""

        Try

            With oFrmPrivoLia

                sTestError = "Mauszeiger auf Sanduhr setzen"
                .Cursor = Cursors.WaitCursor
                .bNoEvents = True

                sTestError = "Neues Adressobjekt erzeugen"
                ' The collection is created once, bound to oAdrSrv, and reused by later calls.
                If oAdressen Is Nothing Then oAdressen = New ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen(oAdrSrv)

                sTestError = "Adresskürzel aufsplitten"
                ' The codes are not trimmed, so "A1, B2" yields "A1" and " B2" with a leading
                ' space. An empty parameter yields a single empty code.
                Dim sAdrNrGes() As String = sAdrNrGesParam.Split(",".ToCharArray)
                sTestError = "Adresse zu Adresskürzel ermitteln"
                ' If Find fails, the method returns before the grid is touched, so the previous
                ' list stays visible.
                If oAdressen.Find(sAdrNrGes, CType(2, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen.enuAddressRange)) = False Then
                    .Cursor = Cursors.Default
                    .bNoEvents = False
                    Return False
                End If
                'Adresseinschränkungsfilter einarbeiten
                If Not sAdressEinschränkung = "" Then oAdressen.AdresseEinschraenken(sAdressEinschränkung)
                ' The count is checked after the restriction filter, so a filter that removes
                ' every found address also returns False.
                If oAdressen.Count = 0 Then
                    sTestError = "Keine Adresse zu Adresskürzel gefunden"
                    .Cursor = Cursors.Default
                    .bNoEvents = False
                    Return False
                End If
                sTestError = "Adresse(n) in Liste anzeigen"
                ' On success only the event flag is cleared here. The wait cursor stays until the
                ' first address has been shown.
                If AddressListFill(oAdressen, .C1fgAdressen) = False Then
                    .Cursor = Cursors.Default
                    .bNoEvents = False
                    Return False
                Else
                    .bNoEvents = False
                End If

                sTestError = "Erste Adresse anzeigen"
                If AddressShow(oAdressen, 0, True) = False Then
                    .Cursor = Cursors.Default
                    .bNoEvents = False
                    Return False
                End If

                .Cursor = Cursors.Default

            End With

            Return True

        Catch ex As Exception
            ' The message includes the sTestError label of the last step reached, which tells
            ' where the failure happened.
            ErrorLog(ex, "Fehler beim Ermitteln der Adresse(n)!" & vbNewLine & "Bei: '" & sTestError & "'", Full, MessageOnly, MessageBoxIcon.Exclamation, LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            ' The Finally block runs on every path, including the early returns and exceptions, so
            ' the flag and cursor are always reset.
            oFrmPrivoLia.bNoEvents = False
            oFrmPrivoLia.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' With All, the grid is cleared to its header row and every address is appended. With Add,
    ''' rows are appended to the existing ones. With Update, each address is written into the grid's
    ''' current row instead of a new one.
    ''' </summary>
    Friend Function AddressListFill(ByVal oAdressen2Show As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen, _
                                    ByRef oC1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid, _
                                    Optional ByVal nFillType As enuFillType = enuFillType.All) As Boolean

        Dim sTestError As String = ""
        Dim bInitEnded As Boolean = False

        Try
            ' The caller's flag value is saved so each temporary True can be undone to that value,
            ' not forced to False. When called from AddressesGet, the flag is already True and
            ' stays True.
            Dim boolNoEvents As Boolean = oFrmPrivoLia.bNoEvents
            ' Both cancel flags are cleared first and checked on every iteration. If either is set
            ' during the fill, the loop stops, and the rows already written remain.
            oFrmPrivoLia.bCancelSearchTextRech = False
            oFrmPrivoLia.bCancelSpecialSearch = False

            If nFillType = enuFillType.All Then
                sTestError = "Adressliste zurücksetzen"
                oFrmPrivoLia.bNoEvents = True
                ' A row count of 1 keeps only the fixed header row.
                oC1FlexGrid.Rows.Count = 1
                oFrmPrivoLia.bNoEvents = boolNoEvents
            End If

            sTestError = "Adresse(n) in Liste anzeigen"
            ' Batching is used only when new rows are appended and there are at least two
            ' addresses. A single address, or Update mode, writes directly.
            If Not nFillType = enuFillType.Update And oAdressen2Show.Count > 1 Then oC1FlexGrid.BeginInit()

            'Zeilenzähler für den Fall der Aktualisierung einer Zeile eines Adressobjekts
            Dim nRow As Integer
            Dim oAdresse As Adresse

            For nAdresse As Integer = 0 To oAdressen2Show.Count - 1

                If (oFrmPrivoLia.bCancelSearchTextRech Or oFrmPrivoLia.bCancelSpecialSearch) = True Then Exit For
                If nFillType = enuFillType.Update Then
                    ' In Update mode, every address targets the same current row. With several
                    ' addresses, each one overwrites the last and the final address wins.
                    nRow = oC1FlexGrid.Row
                Else

                    sTestError = "Zeile an die Adressliste anhängen"
                    oFrmPrivoLia.bNoEvents = True
                    oC1FlexGrid.Rows.Add()
                    ' The row just added is always the last index.
                    nRow = oC1FlexGrid.Rows.Count - 1
                    oFrmPrivoLia.bNoEvents = boolNoEvents
                End If

                oAdresse = oAdressen2Show.Item(nAdresse)

                ' A row may have no style of its own, and one must exist before its colors are
                ' set.
                If oC1FlexGrid.Rows.Item(nRow).Style Is Nothing Then oC1FlexGrid.Rows.Item(nRow).Style = oC1FlexGrid.Rows.Item(nRow).StyleNew
                ' Addresses of type Alle get white on black. Other types take ARGB integer colors
                ' from tAdrArtFarben, indexed by the address type.
                If oAdresse.AdressArt = enuAdressArten.Alle Then
                    oC1FlexGrid.Rows.Item(nRow).Style.BackColor = Color.White
                    oC1FlexGrid.Rows.Item(nRow).Style.ForeColor = Color.Black
                Else
                    'Farben an C1FlexGrid zuweisen
                    oC1FlexGrid.Rows.Item(nRow).Style.BackColor = Color.FromArgb(tAdrArtFarben(oAdresse.AdressArt).nBackColor)
                    oC1FlexGrid.Rows.Item(nRow).Style.ForeColor = Color.FromArgb(tAdrArtFarben(oAdresse.AdressArt).nForeColor)
                End If

                sTestError = "Adresskürzel anzeigen"
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("AdrNrGes").Index, oAdresse.AdrNrGes)

                sTestError = "Anrede anzeigen"
                If oAdresse.Anrede.Count > 0 Then oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Anrede").Index, oAdresse.Anrede(0).Anrede)
                sTestError = "Vorname anzeigen"
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Vorname").Index, oAdresse.Vorname)
                sTestError = "Name anzeigen"
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Name").Index, oAdresse.Name)
                sTestError = "Zusatz anzeigen"
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Zusatz").Index, oAdresse.Zusatz)

                sTestError = "Ort anzeigen"
                ' The post-box data is used only when the street is empty and a post-box value
                ' exists. Otherwise the street and the first Ort entry are shown, even if the
                ' street is empty. Land, PLZ and Ort are written only when the chosen list has an
                ' entry.
                If oAdresse.Strasse = "" And Not oAdresse.StrassePstf = "" Then
                    sTestError = "StrassePstf anzeigen"
                    oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("StrPstf").Index, oAdresse.StrassePstf)
                    If oAdresse.OrtPstf.Count > 0 Then
                        sTestError = "LandPstf anzeigen"
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Land").Index, oAdresse.OrtPstf(0).Land)
                        sTestError = "PLZPstf anzeigen"
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("PLZ").Index, oAdresse.OrtPstf(0).PLZ)
                        sTestError = "OrtPstf anzeigen"
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Ort").Index, oAdresse.OrtPstf(0).Ort)
                    End If
                Else
                    sTestError = "Strasse anzeigen"
                    oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("StrPstf").Index, oAdresse.Strasse)
                    If oAdresse.Ort.Count > 0 Then
                        sTestError = "Land anzeigen"
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Land").Index, oAdresse.Ort(0).Land)
                        sTestError = "PLZ anzeigen"
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("PLZ").Index, oAdresse.Ort(0).PLZ)
                        sTestError = "Ort anzeigen"
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Ort").Index, oAdresse.Ort(0).Ort)
                    End If
                End If

                sTestError = "Debit-/Kredit-Nr anzeigen"
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("DebitKreditNr").Index, oAdresse.DebitKreditNr)
                sTestError = "Sperrvermerk anzeigen"
                ' Warnings get a "W:" prefix and blocks an "S:" prefix. Any other value leaves the
                ' cell untouched, which in Update mode keeps the text the row already had.
                Select Case oAdresse.SperrVermerk
                    Case enuSperrvermerk.Infomeldung
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Sperrvermerk").Index, oAdresse.SperrVermerkText)
                    Case enuSperrvermerk.Warnmeldung
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Sperrvermerk").Index, "W:" & oAdresse.SperrVermerkText)
                    Case enuSperrvermerk.Sperrfall
                        oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Sperrvermerk").Index, "S:" & oAdresse.SperrVermerkText)
                End Select

                sTestError = "Benutzerferlder anzeigen"
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Benutzerfeld1").Index, oAdresse.BenutzerFeld1)
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Benutzerfeld2").Index, oAdresse.BenutzerFeld2)
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Benutzerfeld3").Index, oAdresse.BenutzerFeld3)
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Benutzerfeld4").Index, oAdresse.BenutzerFeld4)
                oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Benutzerfeld5").Index, oAdresse.BenutzerFeld5)

                ' For All, the index is the position in the collection. For Add, it is the
                ' zero-based data-row position: with a header and three data rows, Count is 4 and
                ' 2 is stored. Update leaves the index cell as it was.
                If nFillType = enuFillType.All Then
                    sTestError = "Index anzeigen"
                    oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Index").Index, nAdresse)
                ElseIf nFillType = enuFillType.Add Then
                    sTestError = "Index anzeigen"
                    oC1FlexGrid.SetData(nRow, oC1FlexGrid.Cols("Index").Index, oC1FlexGrid.Rows.Count - 2)
                End If

                oAdresse = Nothing

            Next

            'Rasterbearbeitung freigeben
            If Not nFillType = enuFillType.Update And oAdressen2Show.Count > 1 Then
                ' bInitEnded stops the Finally block from calling EndInit a second time.
                oFrmPrivoLia.C1fgAdressen.EndInit()
                bInitEnded = True
                oFrmPrivoLia.C1fgAdressen.Refresh()
            End If

            oFrmPrivoLia.ShowZoomButton()

            'erste oder letzte Zeile aktivieren, zum Ersten geht auch, wenn bereits eine Selektion vorliegt (Suche, Vsw, etc.)
            If nFillType = enuFillType.All Then
                ' A data row is selected only if at least one row exists below the header.
                If oC1FlexGrid.Rows.Count > 1 Then
                    sTestError = "Erste Zeile in der Liste auswählen"
                    oC1FlexGrid.Row = 1
                End If
            ElseIf nFillType = enuFillType.Add Then
                sTestError = "Letzte Zeile in der Liste auswählen"
                ' In Add mode, the newly appended last row becomes the selected row.
                oC1FlexGrid.Row = oC1FlexGrid.Rows.Count - 1
            End If

            'Aktive Zeile fett darstellen
            With oC1FlexGrid
                ' The row that is current after the selection above gets a style whose font is a
                ' bold copy of its existing font.
                Dim oCellStyle As C1.Win.C1FlexGrid.CellStyle = .Rows(.Row).StyleNew
                oCellStyle.Font = New Font(oCellStyle.Font, FontStyle.Bold)
                .Rows(.Row).Style = oCellStyle
            End With

            Return True

        Catch ex As Exception
            ' The logged text names the last sTestError step reached before the exception.
            ErrorLog(ex, "Fehler beim Anzeigen der Adresse(n)!" & vbNewLine & "Bei: '" & sTestError & "'", Full, MessageOnly, MessageBoxIcon.Exclamation, LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            ' This must use the same test as the BeginInit call at 117, skipped when the body
            ' has already called EndInit, so the calls pair up even when the loop throws.
            ' EndInit goes to the form's C1fgAdressen, so they only pair when oC1FlexGrid is
            ' that grid.
            If Not bInitEnded AndAlso (Not nFillType = enuFillType.Update And oAdressen2Show.Count > 1) Then
                oFrmPrivoLia.C1fgAdressen.EndInit()
                oFrmPrivoLia.C1fgAdressen.Refresh()
            End If
        End Try

    End Function

End Class
