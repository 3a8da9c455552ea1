' Sets up the ListLabel print engine held in LL and runs a print job in two steps: llPrintDialog
' settles destination, page range and copies, and llStartDruck then opens the job for export, PDF
' or preview. FormularGeneratorLoad sets the engine options, normally once per session through
' bLLisLoaded. It then calls SetPrintDefPath, which creates the per-user form folder if it is
' missing and seeds it with .lsp templates. nSetCopiesFromLL carries the copy count from
' llPrintDialog into llStartDruck, so the dialog must run before the job starts. llErrorMessage
' turns engine error codes into German messages.
#Region " Option"
Imports System.Text

#End Region
Public Module modLL
    ''' <summary>
    ''' hJob Für drucken
    ''' </summary>
    ''' <remarks> nicht löschen </remarks>
    Public hJob As Integer

    ''' <summary>
    ''' nSetCopiesFromLL ist dazu da die LL Eistellungen für Kopien umzustellen. Da die Kopien vom Formulargenerator
    ''' gedruckt werden. Vorgabewert durch LL ist zweites Seite der Seiten wenn Duplexdruck gewählt wurde
    ''' mit der Variable mit llStartDruck umgesetzt 
    ''' </summary>
    ''' <remarks>remarks wird in llStartDruck und llPrintDialog verwendet</remarks>
    Private nSetCopiesFromLL As Integer

    ''' <summary>
    ''' LL
    ''' </summary>
    ''' ''' <remarks>öffentliche Variable</remarks>
    Public WithEvents LL As combit.ListLabel24.ListLabel


    ''' <summary>
    ''' Formulargenerator laden und einstellen
    ''' </summary>
    ''' ''' <remarks></remarks>
    Public Sub FormularGeneratorLoad(ByVal bLoadAllways As Boolean)
        ' Passing True forces a full reconfiguration; with False, every call after the first
        ' successful one returns at once.
        If Not bLoadAllways = True Then
            If bLLisLoaded Then Exit Sub
        End If

        ' LL is used without a Nothing check, so it must already hold a ListLabel instance or this
        ' line throws.
        With LL.Core
            .LlSetOptionString(CType(44, combit.ListLabel24.LlOptionString), "YOUR_LICENSING_INFO")
            ' The flag is set before the remaining options are applied, so if one of the calls
            ' below throws, later non-forced calls still skip setup.
            bLLisLoaded = True

            ' Options are passed partly by enum name and partly as raw numbers cast to LlOption;
            ' each call sends one value to the engine in the order listed.
            .LlSetOption(CType(42, combit.ListLabel24.LlOption), 1)
            .LlSetOption(CType(31, combit.ListLabel24.LlOption), 0)
            .LlSetOption(combit.ListLabel24.LlOption.HelpAvailable, 1)
            .LlSetOption(combit.ListLabel24.LlOption.OnlyOneTable, 0)
            .LlSetOption(CType(50, combit.ListLabel24.LlOption), 1)
            .LlSetOption(CType(47, combit.ListLabel24.LlOption), 0)
            .LlSetOption(combit.ListLabel24.LlOption.NewExpressions, 1)
            .LlSetOption(CType(79, combit.ListLabel24.LlOption), 0)
            .LlSetOption(CType(19, combit.ListLabel24.LlOption), 0)
            .LlSetOption(CType(21, combit.ListLabel24.LlOption), 1)
            .LlSetOption(CType(33, combit.ListLabel24.LlOption), 1)
            .LlSetOption(CType(32, combit.ListLabel24.LlOption), 0)
            .LlSetOption(combit.ListLabel24.LlOption.SortVariables, 1)
            .LlSetOption(combit.ListLabel24.LlOption.Supervisor, 1)
            .LlSetOption(CType(5, combit.ListLabel24.LlOption), 1)
            .LlSetOption(combit.ListLabel24.LlOption.SupportPageBreak, 1)
            .LlSetOption(CType(100, combit.ListLabel24.LlOption), 1)
            .LlSetOption(CType(102, combit.ListLabel24.LlOption), 1)
            .LlSetOption(CType(77, combit.ListLabel24.LlOption), 1)
            .LlSetOption(CType(163, combit.ListLabel24.LlOption), 0)

            '###################################################
            ';**********************************************
            '//Hier wird formdesigner aktiviert
            ';**********************************************
            combit.ListLabel24.LlCore.LlSetDlgboxMode(13)
            ' This option call follows the static dialog-mode call above and stays in that
            ' sequence.
            .LlSetOption(CType(25, combit.ListLabel24.LlOption), 100)


            'Gibt welche Endung die Standardendung ist, immer leer.
            .LlSetFileExtensions(combit.ListLabel24.LlProject.Label, "", "lsp", "")
            ' Parameters for the export extension are set by key string, and the value is passed
            ' as text.
            .LlXSetParameter(combit.ListLabel24.LlExtensionType.Export, "", "Export.Mail.ShowDialog", "1") 'Dialog bei Mail anzeigen 
            .LlXSetParameter(combit.ListLabel24.LlExtensionType.Export, "", "XLS.ConvertNumeric", "2")
        End With
        ' The form folder is checked again on every load that is not skipped, so a forced reload
        ' also recreates a deleted folder.
        SetPrintDefPath()
    End Sub
    ''' <summary>
    ''' Setzen des Formular Pfad, d.h. der Pfad wird auf KundenOrdner/Formular gesetzt, sofern der Ordner nicht vorhanden ist wird er anegelegt
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetPrintDefPath()
        Dim sFormulaerPath As String = ALVEDOR.Common.bnNETBasis.clsBnNETRessources.PrintDefPathinclBenutzerID("", True)

        ' The folder's existence is read once before anything is created, so bOrdnerNeu is True
        ' only when this call had to create it.
        Dim bOrdnerNeu As Boolean = Not System.IO.Directory.Exists(sFormulaerPath)
        If bOrdnerNeu Then
            System.IO.Directory.CreateDirectory(sFormulaerPath)  'Wenn kein Formular Ordner vorhanden ist anlegen
        End If
        If bOrdnerNeu Then
            System.IO.Directory.CreateDirectory(sFormulaerPath)
            ' Templates are copied only into a newly created folder; an existing folder is never
            ' refilled, even if it is empty.
            Try 'Formulare kopieren, Speicherplatz wird belegt aber so immer OK

                Dim sQuell As String = ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "Formular"
                Dim arrQuell As String() = System.IO.Directory.GetFiles(sQuell, "*.lsp")
                For Each sFile In arrQuell
                    ' Strips the source folder and its separator from the full path, for example
                    ' ...\Formular\Brief.lsp becomes Brief.lsp, which is then joined to both
                    ' folders.
                    Dim sFileShort As String = sFile.Substring(sQuell.Length + 1)
                    ' Overwrite is True, and any failing copy ends the loop silently in the empty
                    ' Catch, leaving the remaining templates uncopied.
                    System.IO.File.Copy(System.IO.Path.Combine(sQuell, sFileShort), System.IO.Path.Combine(sFormulaerPath, sFileShort), True)
                Next
            Catch ex As Exception
            End Try
        End If
        ' Runs whether or not the copy succeeded, so the engine always gets the per-user folder as
        ' its printer defaults directory.
        LL.Core.LlSetPrinterDefaultsDir(sFormulaerPath)
    End Sub

    ''' <summary>
    ''' Print Dialog von LL 
    ''' </summary>
    ''' <param name="ptrWindowHandle"></param>
    ''' <param name="sDialogText"></param>
    ''' <param name="sFileName"></param>
    ''' <param name="nDruckVonSeite"></param>
    ''' <param name="nDruckBisSeite"></param>
    ''' <param name="nSeitenZahl"></param>
    ''' <param name="nDestination"></param>
    ''' <param name="bNoDialog"></param>
    ''' <param name="nKopien"></param>
    ''' <returns></returns>
    ''' <remarks>´neu V25</remarks>
    Public Function llPrintDialog(ByVal ptrWindowHandle As IntPtr, ByVal sDialogText As String, ByRef sFileName As String, ByRef nDruckVonSeite As Integer, _
    ByRef nDruckBisSeite As Integer, ByRef nSeitenZahl As Integer, ByRef nDestination As Integer, ByVal bNoDialog As Boolean, ByRef nKopien As Integer) As Boolean

        ' Stays False if the function leaves early through Exit Function, which is the only False
        ' result; other failures throw to the caller.
        Dim bDruck As Boolean

        Dim nLen As Integer 'Länge des Hilfsstrings

        '----------------------
        'Abfragen, ob im bnContrl.ini ein Eintrag für die Duplexfähigkeit 
        'des Druckers existiert; wenn nicht, dann als duplexfähig annehmen
        '----------------------
        Dim nDuplexDrucker As Integer 'ist der Drucker duplexfähig? 0 = nicht vorhanden, 1 = bedruckbar, aber Dialogboxeinstellung, 2 = ein-/ausschaltbar Dialogbox, 3 = standardmäßig (nicht veränderbar) bedruckbar
        Dim sSektion As String = "DruckVerwaltung" 'Sektion im ini Datei
        Dim sKey As String = "SupportCopiesFromPrinter" 'key 
        Dim sVorgabe As String = "0" 'Vorgabe wert
        Dim sWert As New StringBuilder(256)
        Dim sIniDatei As String = ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "bnContrl.ini" 'Dateiname der .ini Datei
        ' The return value is the number of characters copied into sWert; if the key is missing,
        ' the default "0" is copied and 1 is returned.
        nLen = GetPrivateProfileString(sSektion, sKey, sVorgabe, sWert, sWert.Capacity, sIniDatei) 'ini datei lesen
        ' Because the default is copied when the key is missing, nLen is 0 only when the stored
        ' value is empty; the function then returns False without touching the engine.
        If nLen = 0 Then 'nichts gefunden: Einstellung damit bestimmen
            'kein Treiber ini Eintrag gefunden
            Exit Function
        Else
            ' For a stored value of "1", nLen is 1 and nDuplexDrucker becomes 1; text that is not
            ' numeric makes CInt throw out of the function.
            nDuplexDrucker = CInt(sWert.ToString.Substring(0, nLen))
        End If

        '++++++++++++++++++
        'Dialog abarbeiten
        '++++++++++++++++++
        With LL.Core

            '-----------------
            'In die Vorschau drucken ? Andere Methoden verwenden
            '-----------------
            nDestination = .LlPrintGetOption(CType(13, combit.ListLabel24.LlPrintOption))

            If (ALVEDOR.Common.bnNETBasis.clsBnNETRessources.IS_SOLTERIA) Then LL.Core.LlPrintSetOption(CType(12, combit.ListLabel24.LlPrintOption), 3)

            'PDF bereitstellen!
            .LlSetOptionString(CType(18, combit.ListLabel24.LlOptionString), "PRN;PRV;TTY;HTML;HTML;PICTURE_BMP;PICTURE_EMF;PICTURE_JPEG;RTF;PDF;TXT;XML;XLS")
            ' Only destination 2 is kept as read; any other value is reset to 1 before the dialog
            ' opens.
            Select Case nDestination
                Case 2
                    LL.Core.LlPrintSetOption(CType(13, combit.ListLabel24.LlPrintOption), 2)
                Case Else
                    LL.Core.LlPrintSetOption(CType(13, combit.ListLabel24.LlPrintOption), 1)

            End Select
            ' Chr(0) terminates the dialog text for the engine; with bNoDialog the current engine
            ' settings are used without asking the user.
            If bNoDialog = False Then .LlPrintOptionsDialog(ptrWindowHandle, sDialogText & Chr(0))

            'Kopien übernehmen V25, die werden vom PGM selber verwendet!
            'Nur wenn mehr als eine Kopei gefordert und der Drucker mehrere Kopien erstellen kann.
            nSetCopiesFromLL = 0
            ' All three conditions are evaluated because And does not short-circuit. When all
            ' hold, nKopien becomes 1 and nSetCopiesFromLL stays 0, so the copies are left to the
            ' printer.
            If nKopien <> 0 And nDuplexDrucker = 1 And .LlPrintGetOption(combit.ListLabel24.LlPrintOption.CopiesSupported) = 1 Then
                'Kopien als Seiten aufbereiten
                nKopien = 1
            Else
                ' Otherwise the engine's copy count is returned through nKopien. For example, 3
                ' copies makes nSetCopiesFromLL 3 and the engine is set to print one copy, so the
                ' program repeats the output itself.
                nKopien = .LlPrintGetOption(combit.ListLabel24.LlPrintOption.Copies)
                ''Wird Druck simuliert
                nSetCopiesFromLL = nKopien
                If nSetCopiesFromLL > 1 Then
                    .LlPrintSetOption(combit.ListLabel24.LlPrintOption.Copies, 1)
                    Dim nRet As Integer = .LlPrintGetOption(combit.ListLabel24.LlPrintOption.CopiesSupported)
                End If
            End If

            'Temppath bestimmen
            'Needed to wourk with w2000! ???
            Dim sWinTempDir As String = My.Computer.FileSystem.SpecialDirectories.Temp
            ' Ensures a trailing backslash, so C:\Temp becomes C:\Temp\ before file names are
            ' appended.
            If sWinTempDir.Substring(sWinTempDir.Length - 1, 1) <> "\" Then sWinTempDir = sWinTempDir & "\"

            'Print parameters
            sFileName = sWinTempDir & "llConfig.Sav" & Chr(0)
            ' The printer configuration is saved to the Chr(0)-terminated temp file whose name is
            ' handed back through sFileName.
            .LlPrintCopyPrinterConfiguration(sFileName, CType(1, combit.ListLabel24.LlPrinterConfiguration))

            '##########################
            'Wenn Vorschau 
            nDestination = .LlPrintGetOption(CType(13, combit.ListLabel24.LlPrintOption))
            ' Only a preview destination needs a temp path for its preview files.
            Select Case nDestination
                Case 2
                    .LlPreviewSetTempPath(sWinTempDir & Chr(0))
            End Select
            '##########################

            nDruckVonSeite = .LlPrintGetOption(CType(5, combit.ListLabel24.LlPrintOption))
            ' The page values read here go back to the caller through the ByRef parameters.
            nDruckBisSeite = .LlPrintGetOption(CType(6, combit.ListLabel24.LlPrintOption))
            nSeitenZahl = .LlPrintGetOption(CType(1, combit.ListLabel24.LlPrintOption))

            '##########################
            'Wenn Vorschau 
            If nDestination = 1 Then nDestination = 0
            '###############

            .LlPrintSetOption(CType(5, combit.ListLabel24.LlPrintOption), nDruckVonSeite)
            ' The same page values are written back unchanged, so the engine keeps the range
            ' chosen in the dialog.
            .LlPrintSetOption(CType(6, combit.ListLabel24.LlPrintOption), nDruckBisSeite)
            .LlPrintSetOption(CType(1, combit.ListLabel24.LlPrintOption), nSeitenZahl)

            bDruck = True
        End With
        Return bDruck
    End Function


#Region " LL print_start "
    ''' <summary>
    ''' llPrintStart, wenn der Value nSetCopiesFromLL '1 ist wird die Kopie auf 1 gesetzt
    ''' </summary>
    ''' <param name="nDruckArt"></param>
    ''' <param name="sFileName"></param>
    ''' <param name="nDruckVorschau"></param>
    ''' <param name="nBoxType"></param>
    ''' <param name="ptrWindowHandle"></param>
    ''' <param name="sDruckAnzeige"></param>
    ''' <param name="nKeineFehlerMeldungBeiFehlerNr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function llStartDruck(ByVal nDruckArt As combit.ListLabel24.LlProject, ByVal sFileName As String, ByVal nDruckVorschau As Integer,
                                 ByVal nBoxType As combit.ListLabel24.LlBoxType, ByVal ptrWindowHandle As IntPtr, ByVal sDruckAnzeige As String, ByRef nKeineFehlerMeldungBeiFehlerNr As Integer) As Boolean
        Dim sOutputFormat As String


        ' nDruckVorschau selects the mode: 0 is export, 8 is export with PDF forced, and any other
        ' value is preview.
        Try
            With LL.Core


                Select Case nDruckVorschau

                    Case 0
                        ' A box type of 0 starts the job without a progress box; any other value
                        ' opens a box owned by ptrWindowHandle that shows sDruckAnzeige.
                        If (nBoxType = CType(0, combit.ListLabel24.LlBoxType)) Then
                            .LlPrintStart(nDruckArt, sFileName, combit.ListLabel24.LlPrintMode.Export)
                        Else
                            .LlPrintWithBoxStart(nDruckArt, sFileName, combit.ListLabel24.LlPrintMode.Export, nBoxType, ptrWindowHandle, sDruckAnzeige)
                        End If

                        sOutputFormat = .LlPrintGetOptionString(CType(2, combit.ListLabel24.LlPrintOptionString))
                        ' RTF output keeps the destination option as it is; every other format
                        ' sets it to 1.
                        Select Case sOutputFormat.ToUpper
                            Case "RTF"

                            Case Else
                                LL.Core.LlPrintSetOption(CType(13, combit.ListLabel24.LlPrintOption), 1)
                        End Select
                    Case 8
                        If (nBoxType = CType(0, combit.ListLabel24.LlBoxType)) Then
                            .LlPrintStart(nDruckArt, sFileName, combit.ListLabel24.LlPrintMode.Export)
                        Else
                            .LlPrintWithBoxStart(nDruckArt, sFileName, combit.ListLabel24.LlPrintMode.Export, nBoxType, ptrWindowHandle, sDruckAnzeige)
                        End If


                        ' The output format is set to PDF after the job has started, replacing
                        ' whatever the dialog chose.
                        .LlPrintSetOptionString(CType(2, combit.ListLabel24.LlPrintOptionString), "PDF")


                    Case Else 'Vorschaudruck
                        If (nBoxType = CType(0, combit.ListLabel24.LlBoxType)) Then
                            .LlPrintStart(nDruckArt, sFileName, combit.ListLabel24.LlPrintMode.Preview)
                        Else
                            .LlPrintWithBoxStart(nDruckArt, sFileName, combit.ListLabel24.LlPrintMode.Preview, nBoxType, ptrWindowHandle, sDruckAnzeige)
                        End If


                        'Preview
                        LL.Core.LlPrintSetOption(CType(13, combit.ListLabel24.LlPrintOption), 2)
                        Dim sWinTempDir As String = My.Computer.FileSystem.SpecialDirectories.Temp
                        If sWinTempDir.Substring(sWinTempDir.Length - 1, 1) <> "\" Then sWinTempDir = sWinTempDir & "\"
                        ' The preview temp path gets the same trailing-backslash treatment as in
                        ' llPrintDialog.
                        .LlPreviewSetTempPath(sWinTempDir)
                End Select

                'Kopien übernehmen V25, die werden vom PGM selber verwendet!

                If nSetCopiesFromLL > 1 Then
                    ' When llPrintDialog took over a copy count above 1, the started job is set to
                    ' one copy again, so the program's own repeats are not multiplied by the
                    ' printer.
                    .LlPrintSetOption(combit.ListLabel24.LlPrintOption.Copies, 1)
                    Dim nRet As Integer = .LlPrintGetOption(combit.ListLabel24.LlPrintOption.CopiesSupported)
                End If

            End With
            Return True
        Catch exCfgNotfound As combit.ListLabel24.LL_CfgNotFound_Exception
            MessageBox.Show("Das Formular '" & sFileName & "' konnte nicht gefunden werden!", "Druckdialog", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Catch exExp_Formel As combit.ListLabel24.LL_Expression_Exception
            MessageBox.Show("Das Formular '" & sFileName & "' enthält nicht definierte Felder!", "Druckdialog", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Catch ex As Exception
            ' Err.Number reflects the caught exception. For example, a first failure of -12 with 0
            ' passed in shows the message and stores -12, and a repeat call that passes -12 back
            ' and fails with -12 stays silent.
            If Not Err.Number = nKeineFehlerMeldungBeiFehlerNr Then
                ' The extra parentheses pass a temporary copy, so llErrorMessage overwriting its
                ' ByRef argument cannot change Err.Number.
                llErrorMessage((Err.Number))
            End If
            nKeineFehlerMeldungBeiFehlerNr = Err.Number

            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Maps known negative codes to German texts, and any other code gets the generic text. The
    ''' ByRef argument is then overwritten with the MessageBox result, which is 1 for OK.
    ''' </summary>
    Public Sub llErrorMessage(ByRef nErrorNumber As Integer)
        Dim sError As String
        Select Case nErrorNumber
            Case -27, -22, -10
                sError = "Das Formular, mit dem Sie drucken wollen, ist entweder nicht vorhanden oder es wurde kein Formular zugeordnet."
            Case -24
                sError = "Das zum Druck ausgewählte Formular ist entweder defekt oder fehlerhaft."
            Case -23
                sError = "Das zum Druck ausgewählte Formular ist entweder defekt oder fehlerhaft. Bitte über Formular ändern überprüfen."
            Case -102
                sError = "Speicherprobleme!"
            Case -2
                sError = "Das Designerfenster des Formulargenerators kann nur einmal im Programm geöffnet werden."
            Case -18
                sError = "Kein Formular zugeordnet"
            Case -17, -16, -14, -13
                sError = "Nicht dokumentierter Fehler"
            Case -15, -11
                sError = "In WINDOWS ist entweder kein Drucker definiert oder dem Formular wurde noch kein Drucker zugewiesen."
            Case -12
                sError = "Während des Druckens trat ein Fehler auf." & vbLf & "Bitte Drucker und/oder dessen Einstellungen überprüfen."
            Case Else
                sError = "Nicht dokumentierter Fehler"

        End Select
        ' The code and the abort notice are always added, so even an unknown code is shown with
        ' its number.
        sError = "Fehlercode: " & nErrorNumber.ToString & vbLf & sError & vbLf & "Aufgerufener Programmteil des Formulargenerators wird abgebrochen!"
        nErrorNumber = CInt(MessageBox.Show(sError, "Fehler im Formulargenerator", MessageBoxButtons.OK, MessageBoxIcon.Error))
    End Sub

    ''' <summary>
    ''' The engine's DrawProject event is handled here but does nothing.
    ''' </summary>
    Private Sub LL_DrawProject(ByVal sender As Object, ByVal e As combit.ListLabel24.DrawProjectEventArgs) Handles LL.DrawProject
    End Sub


    ''' <summary>
    ''' Declared at module level, so it keeps its value between calls to FormularGeneratorLoad even
    ''' though it is declared after its use.
    ''' </summary>
    Private bLLisLoaded As Boolean = False
    Private Sub lDruckeDemo(ByVal bDesignerPreview As Long, ByVal bPreDraw As Long, ByVal hRefDC As Long, ByVal hPaintDC As Long, ByVal bAlways As Boolean)

    End Sub


    '-------------------------------
    'Aus API Konstanten
    '-------------------------------
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

End Module
