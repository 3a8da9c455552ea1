' Short example of 001's jobs: session context, registry values, names/paths, user rights,
' encryption, the error log (log file, report to the error-log service, error dialog) and the
' program-info dialog.
' Start: mono bnNETBasisBeispiel.exe [seconds]  - with seconds, each dialog closes by itself.
Module Beispiel

    Private WithEvents tmrClose As Timer

    <STAThread>
    Sub Main(ByVal args As String())
        If args.Length > 0 Then
            tmrClose = New Timer With {.Interval = CInt(args(0)) * 1000, .Enabled = True}
        End If

        ' Session context
        clsBnNETInit.AppPath = AppDomain.CurrentDomain.BaseDirectory
        clsBnNETInit.LoginInfo = "FIRMA1" & vbTab & "ADMIN"
        Console.WriteLine("AppPath=" & clsBnNETInit.AppPath & " FirmenID=" & clsBnNETInit.FirmenID & " BenutzerID=" & clsBnNETInit.BenutzerID)

        ' Registry: plain (HKCU) and encrypted (HKLM)
        Dim sWert As String = ""
        clsBnNETRegistry.ValueToRegistry("Beispielwert", clsBnNETRegistry.KEY_BASISTEST, "Wert")
        clsBnNETRegistry.ValueFromRegistry(sWert, clsBnNETRegistry.KEY_BASISTEST, "Wert")
        Console.WriteLine("HKCU Wert=" & sWert)
        clsBnNETRegistry.ValueToRegistryLocalMachine("Geheim", clsBnNETRegistry.KEY_BASISTEST, "Geheim", True)
        clsBnNETRegistry.ValueFromRegistryLocalMachine1(sWert, clsBnNETRegistry.KEY_BASISTEST, "Geheim", True)
        Console.WriteLine("HKLM Geheim=" & sWert & " (verschlüsselt: " & Security.encryptString("Geheim") & ")")

        ' Names, paths, calendar week, user rights
        Console.WriteLine(clsBnNETRessources.GetAppName("Beispiel") & ", bnwinlocal=" & clsBnNETRessources.BNWINLOCAL_PATH & ", KW(" & Today.ToShortDateString & ")=" & clsBnNETRessources.getKW(Today))
        Console.WriteLine("Rechte ADMIN auf Programmteil 160: " & clsBnNETUserRights.GetUserRights(160).ToString)

        ' Error log: log file, report to the error-log service, error dialog
        Try
            Dim nNull As Integer = 0
            Console.WriteLine(1 \ nNull)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "bnNETBasis-Beispiel", "Beispiel für einen protokollierten Fehler (Division durch 0).", MessageBoxIcon.Error)
        End Try
        Console.WriteLine("Protokoll: " & clsBnNETRessources.BNWINLOCAL_PATH & "log\bnNETBasisBeispiel.log")

        ' Program info
        Dim oAssemblyInfo As New clsBnNETAssemblyInfo
        oAssemblyInfo.ShowAssemblyInfo(Reflection.Assembly.GetExecutingAssembly, "Erika Beispiel")
    End Sub

    Private Sub tmrClose_Tick(sender As Object, e As EventArgs) Handles tmrClose.Tick
        For Each oForm As Form In Application.OpenForms
            oForm.Close()
            Exit For
        Next
    End Sub

End Module
