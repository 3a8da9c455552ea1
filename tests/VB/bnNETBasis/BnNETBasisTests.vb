Imports System.IO
Imports System.Windows.Forms
Imports ALVEDOR.Common.bnNETBasis
Imports Microsoft.Win32
Imports Xunit

' 001 keeps its session context in shared members; the tests that set it run one after another.
<Collection("bnNETBasis")>
Public Class BnNETBasisTests

    ''' <summary>
    ''' BNWINLOCAL_PATH ends in a backslash, as the path test below checks, so the folder name is
    ''' appended directly; the error-log tests read Tests.VB.log from here.
    ''' </summary>
    Private Shared ReadOnly LogDir As String = clsBnNETRessources.BNWINLOCAL_PATH & "log\"

    ''' <summary>
    ''' LoginInfo holds firm and user separated by a tab; both shared values are reset before being
    ''' set so each test works with its own login, not one left by an earlier test of the
    ''' collection.
    ''' </summary>
    Private Shared Sub Anmelden(ByVal sLoginInfo As String)
        clsBnNETInit.ResetAppPath()
        clsBnNETInit.ResetLoginInfo()
        clsBnNETInit.AppPath = Path.GetTempPath()
        clsBnNETInit.LoginInfo = sLoginInfo
    End Sub

    ' Runs oAction while a modal dialog is open: the dialog's own message loop drives the timer.
    Private Shared Function MitDialog(ByVal oShow As Action, ByVal oAction As Action(Of Form)) As Boolean
        Dim bGesehen As Boolean = False
        ' A Windows Forms timer ticks on the UI thread; while oShow blocks in the modal dialog,
        ' that dialog's message loop keeps the 300 ms ticks coming.
        Using tmr As New Timer With {.Interval = 300}
            AddHandler tmr.Tick, Sub()
                                     ' Until the dialog is open each tick just returns and waits
                                     ' for the next one.
                                     If Application.OpenForms.Count = 0 Then Return
                                     ' Stopping first makes the action run once rather than on
                                     ' every tick while the form is still open.
                                     tmr.Stop()
                                     ' The first open form is taken as the dialog, so no other
                                     ' form may be open during the call.
                                     Dim oForm As Form = Application.OpenForms(0)
                                     bGesehen = True
                                     Try
                                         oAction(oForm)
                                     Finally
                                         ' Closing in Finally ends the modal loop and lets oShow
                                         ' return even when oAction throws.
                                         oForm.Close()
                                     End Try
                                 End Sub
            tmr.Start()
            oShow()
        End Using
        ' False means no form appeared while oShow ran.
        Return bGesehen
    End Function

    Private Shared Function Ctl(ByVal oForm As Form, ByVal sName As String) As Control
        ' Searches nested controls too and takes the first match; a missing name throws
        ' IndexOutOfRangeException.
        Return oForm.Controls.Find(sName, True)(0)
    End Function

    <Fact>
    Public Sub Sitzung_LoginInfo_ergibt_Firma_und_Benutzer()
        Anmelden("FIRMA7" & vbTab & "MEIER")
        Assert.Equal("FIRMA7", clsBnNETInit.FirmenID)
        Assert.Equal("MEIER", clsBnNETInit.BenutzerID)
        Assert.Equal(Path.GetTempPath(), clsBnNETInit.AppPath)
    End Sub

    <Fact>
    Public Sub ErrorLog_still_schreibt_Protokoll_und_meldet_an_den_Dienst()
        Anmelden("FIRMA7" & vbTab & "MEIER")
        Dim sEmpfangen As String = Path.GetTempFileName()
        ' The service runs under mono with the listening URL and a temp file, from which the test
        ' later reads what it received; paths are quoted because they may contain spaces.
        Dim oDienst As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ErrorLogService.exe") & """ http://127.0.0.1:8731/ErrorLogService/ """ & sEmpfangen & """") With {.UseShellExecute = False})
        Try
            ' Gives the service time to start listening before the report is sent.
            Threading.Thread.Sleep(1500)
            ' Silent mode suppresses the dialog and keeps the message for SilentErrorMessage
            ' instead.
            clsBnNETErrorLog.SilentMode = True
            Try
                Throw New IOException("Platte voll T001")
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Test", "Speichern fehlgeschlagen T001", MessageBoxIcon.Error)
            End Try
            Assert.StartsWith("Speichern fehlgeschlagen T001(Log :", clsBnNETErrorLog.SilentErrorMessage(""))
            clsBnNETErrorLog.SilentMode = False

            ' The local log is Tests.VB.log, the same name the report gives as program part.
            Assert.Contains("Platte voll T001", File.ReadAllText(LogDir & "Tests.VB.log"))
            Dim sBericht As String = File.ReadAllText(sEmpfangen)
            Assert.Contains("LogError2", sBericht)
            Assert.Contains("Meldung: System.IO.IOException: Platte voll T001", sBericht)
            Assert.Contains("Programmteil: Tests.VB", sBericht)
            Assert.Contains("LoginInfo: FIRMA7" & vbTab & "MEIER", sBericht)
        Finally
            ' The service is stopped and the temp file removed even when an assertion fails.
            If Not oDienst.HasExited Then oDienst.Kill()
            File.Delete(sEmpfangen)
        End Try
    End Sub

    <Fact>
    Public Sub ErrorLog_mit_nie_geworfener_Ausnahme_protokolliert_trotzdem()
        clsBnNETErrorLog.SilentMode = True
        ' The exception is created but never thrown, so it carries no stack trace; logging must
        ' still work.
        clsBnNETErrorLog.ErrorLog(New InvalidOperationException("nie geworfen T002"), "Test", "Meldung T002")
        Assert.StartsWith("Meldung T002", clsBnNETErrorLog.SilentErrorMessage(""))
        clsBnNETErrorLog.SilentMode = False
        Assert.Contains("nie geworfen T002", File.ReadAllText(LogDir & "Tests.VB.log"))
    End Sub

    <Fact>
    Public Sub ErrorLog_zeigt_den_Fehlerdialog()
        Dim sText As String = ""
        Dim sDetails As String = ""
        Dim bGesehen As Boolean = MitDialog(
            Sub() clsBnNETErrorLog.ErrorLog(New Exception("Ursache T003"), "Fehler T003", "Meldung T003", MessageBoxIcon.Error),
            Sub(f)
                ' The dialog title is the second ErrorLog argument and the label shows the third.
                sText = f.Text & "|" & Ctl(f, "lblMessage").Text
                ' The details text, holding the exception message, is read after clicking the
                ' details button.
                CType(Ctl(f, "btnDetails"), Button).PerformClick()
                sDetails = Ctl(f, "txtDetails").Text
            End Sub)
        Assert.True(bGesehen)
        Assert.Equal("Fehler T003|Meldung T003", sText)
        Assert.Contains("Ursache T003", sDetails)
    End Sub

    <Fact>
    Public Sub Registry_Werte_klar_und_verschluesselt()
        Dim sWert As String = ""
        Assert.True(clsBnNETRegistry.ValueToRegistry("Wert T004", clsBnNETRegistry.KEY_BASISTEST, "T004"))
        Assert.True(clsBnNETRegistry.ValueFromRegistry(sWert, clsBnNETRegistry.KEY_BASISTEST, "T004"))
        Assert.Equal("Wert T004", sWert)

        ' True requests encryption; comparing the raw HKLM value with encryptString expects the
        ' same input always to give the same cipher text.
        Assert.True(clsBnNETRegistry.ValueToRegistryLocalMachine("Geheim T004", clsBnNETRegistry.KEY_BASISTEST, "T004", True))
        Using rk As RegistryKey = Registry.LocalMachine.OpenSubKey(clsBnNETRegistry.KEY_BNWIN & clsBnNETRegistry.KEY_BASISTEST)
            Assert.Equal(Security.encryptString("Geheim T004"), rk.GetValue("T004"))
        End Using
        ' Reading with True decrypts back to the plain value.
        Assert.True(clsBnNETRegistry.ValueFromRegistryLocalMachine1(sWert, clsBnNETRegistry.KEY_BASISTEST, "T004", True))
        Assert.Equal("Geheim T004", sWert)
    End Sub

    <Fact>
    Public Sub Registry_unverschluesselter_Wert_in_HKLM_ist_ein_Lesefehler()
        Using rk As RegistryKey = Registry.LocalMachine.CreateSubKey(clsBnNETRegistry.KEY_BNWIN & clsBnNETRegistry.KEY_BASISTEST)
            ' Written directly, bypassing encryption.
            rk.SetValue("T005", "kein Base64 T005")
        End Using
        Dim sWert As String = "vorher"
        ' Reading with decryption reports failure as False instead of passing on the
        ' FormatException that decryptString throws for such text.
        Assert.False(clsBnNETRegistry.ValueFromRegistryLocalMachine1(sWert, clsBnNETRegistry.KEY_BASISTEST, "T005", True))
        Assert.Throws(Of FormatException)(Function() Security.decryptString("kein Base64 T005"))
    End Sub

    <Fact>
    Public Sub Formlayout_wird_gespeichert_und_wiederhergestellt()
        ' Manual start position keeps the location given by SetBounds.
        Using f As New Form With {.Name = "frmT006", .StartPosition = FormStartPosition.Manual}
            Dim grd As New C1.Win.C1FlexGrid.C1FlexGrid With {.Name = "grdT006"}
            ' Defines a grid with columns named A and B, widths 80 and 90.
            grd.ColumnInfo = "3,1,0,0,0,95,Columns:0{Width:17;}" & vbTab & "1{Width:80;Name:""A"";}" & vbTab & "2{Width:90;Name:""B"";}" & vbTab
            Dim lv As New ListView With {.Name = "lvT006", .View = View.Details}
            lv.Columns.Add("X", 50) : lv.Columns.Add("Y", 60)
            Dim pnl As New Panel
            ' The grid sits inside a panel, so saving and restoring must reach nested controls.
            pnl.Controls.Add(grd)
            f.Controls.Add(pnl) : f.Controls.Add(lv)
            f.SetBounds(40, 30, 500, 400)

            ' State to save: B moved before A, A widened to 120, B hidden, second list column 99
            ' wide, bounds 40, 30, 500, 400.
            grd.Cols.Move(2, 1) : grd.Cols("A").Width = 120 : grd.Cols("B").Visible = False
            lv.Columns(1).Width = 99
            Assert.True(clsBnNETRegistry.FormToRegistry(f, "T006"))

            ' Every saved value is changed before restoring, so the assertions can only pass if
            ' FormFromRegistry brings them back.
            f.SetBounds(0, 0, 300, 200)
            grd.Cols.Move(1, 2) : grd.Cols("A").Width = 10 : grd.Cols("B").Visible = True
            lv.Columns(1).Width = 5
            Assert.True(clsBnNETRegistry.FormFromRegistry(f, "T006"))

            Assert.Equal(New Drawing.Rectangle(40, 30, 500, 400), f.Bounds)
            ' After Move(2, 1) B sits at index 1 and A at 2; order, width and visibility must all
            ' return.
            Assert.Equal(1, grd.Cols("B").Index)
            Assert.Equal(2, grd.Cols("A").Index)
            Assert.Equal(120, grd.Cols("A").Width)
            Assert.False(grd.Cols("B").Visible)
            Assert.Equal(99, lv.Columns(1).Width)
        End Using
    End Sub

    <Fact>
    Public Sub Namen_Pfade_und_Kalenderwoche()
        ' The install path is built from the ProgramFiles variable with exactly one trailing
        ' backslash.
        Assert.Equal(Environment.GetEnvironmentVariable("ProgramFiles").TrimEnd("\"c) & "\bnwinlocal\", clsBnNETRessources.BNWINLOCAL_PATH)
        Assert.Equal("Adressverwaltung für alvedor-bnWin.net", clsBnNETRessources.GetAppName("Adressverwaltung"))
        ' Week numbers follow ISO 8601: a year-end Monday belongs to week 1 of the next year, an
        ' early-January Sunday to week 53 of the previous year.
        Assert.Equal(1, clsBnNETRessources.getKW(#12/30/2024#))
        Assert.Equal(53, clsBnNETRessources.getKW(#1/3/2021#))
        Assert.Equal(2, clsBnNETRessources.getKW(#1/8/2024#))
    End Sub

    <Fact>
    Public Sub Benutzerrechte_ADMIN_alle_andere_ohne_Rechtemodul_keine()
        Anmelden("FIRMA7" & vbTab & "ADMIN")
        ' ADMIN gets all rights; another user gets None and, in silent mode, leaves the error
        ' message checked below.
        Assert.Equal(clsBnNETUserRights.EnuUserRights.All, clsBnNETUserRights.GetUserRights(160))
        Anmelden("FIRMA7" & vbTab & "MEIER")
        clsBnNETErrorLog.SilentMode = True
        Assert.Equal(clsBnNETUserRights.EnuUserRights.None, clsBnNETUserRights.GetUserRights(160))
        Assert.Contains("Fehler beim Ermitteln der Benutzerrechte!", clsBnNETErrorLog.SilentErrorMessage(""))
        clsBnNETErrorLog.SilentMode = False
    End Sub

    <Fact>
    Public Sub KorrBenutzer_liefert_die_Personalnummer_zum_Kuerzel()
        clsBnNETInit.ResetAppPath()
        ' This test needs the real database path instead of the temp path set by Anmelden.
        clsBnNETInit.AppPath = AppPath
        Dim oDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
        Using oCon As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            oCon.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, False)
            oDB.OpenDatabase(oCon.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.DB_PERSONAL), 0)
        End Using
        Dim rs As New ALVEDOR.Basics.bnNETDbConn.clsConnRS With {.Database = oDB}
        ' A condition matching no row gives an empty recordset to add the test employee to.
        rs.SQL("SELECT * FROM Personal WHERE PersonalNr < 0", "neu", 0)
        rs.AddNew()
        rs.Field("PersonalNr") = 900111
        rs.Field("BenutzerID") = "T011KB"
        rs.Update()
        Try
            ' The lowercase abbreviation must find BenutzerID T011KB, so the lookup ignores case.
            Dim sKuerzel As String = "t011kb"
            Dim sPersNr As String = "alt"
            clsBnNETRessources.GETKorrBenutzer(sKuerzel, sPersNr, "")
            Assert.Equal("900111", sPersNr)
            sKuerzel = "T011XX"
            ' An unknown abbreviation overwrites the earlier number with an empty string.
            clsBnNETRessources.GETKorrBenutzer(sKuerzel, sPersNr, "")
            Assert.Equal("", sPersNr)
        Finally
            ' Removes the test row and closes the database even if an assertion failed.
            rs.SQL("SELECT * FROM Personal WHERE PersonalNr = ?", "weg", 0, 0, 900111)
            rs.Delete()
            oDB.CloseDatabase()
        End Try
    End Sub

    <Fact>
    Public Sub Verschluesselung_hin_und_zurueck()
        ' Umlauts check that the round trip keeps non-ASCII characters.
        Dim sGeheim As String = Security.encryptString("Passwort T009 äöü")
        Assert.NotEqual("Passwort T009 äöü", sGeheim)
        Assert.Equal("Passwort T009 äöü", Security.decryptString(sGeheim))
    End Sub

    <Fact>
    Public Sub Programminfo_zeigt_und_kopiert_die_referenzierten_Assemblies()
        Dim nZeilen As Integer = 0
        Dim sKopie As String = ""
        Dim bGesehen As Boolean = MitDialog(
            Sub() Call New clsBnNETAssemblyInfo().ShowAssemblyInfo(GetType(clsBnNETInit).Assembly, "Autor T010"),
            Sub(f)
                Dim grd As C1.Win.C1FlexGrid.C1FlexGrid = Ctl(f, "C1fgAssemblies")
                nZeilen = grd.Rows.Count
                ' An assembly without a company entry leaves its cell empty.
                grd.SetData(1, grd.Cols("Firma").Index, Nothing)
                ' An exception from copying is turned into text so it shows in the failing
                ' assertion instead of escaping from the timer handler.
                Try
                    CType(Ctl(f, "btnCopy"), Button).PerformClick()
                    sKopie = Clipboard.GetText()
                Catch ex As Exception
                    sKopie = ex.ToString
                End Try
            End Sub)
        Assert.True(bGesehen)
        Assert.True(nZeilen > 3)
        ' The copied text must contain the author passed in and the name of a referenced assembly.
        Assert.Contains("Autor T010", sKopie)
        Assert.Contains("System.Web.Services", sKopie)
    End Sub

End Class
