' The host's part for the address management: creates clsPrivoLia, initialises it with the program
' folder (AppPath, holding bnContrl.ini) and the login "FIRMA<Tab>ADMIN", opens the main window
' modally and reports when it was closed.
' Start: mono AdressverwaltungBeispiel.exe <AppPath> [Adressen], e.g. bnwin/ and "K100,K200";
' with <AppPath> <AdrNrGes> Wunschtermin it opens the preferred days of that address instead.
Module Beispiel

    Private WithEvents oAdressverwaltung As clsPrivoLia

    <STAThread>
    Sub Main(ByVal args As String())
        Dim sAppPath As String = If(args.Length > 0, IO.Path.GetFullPath(args(0)), AppDomain.CurrentDomain.BaseDirectory)
        If Not sAppPath.EndsWith(IO.Path.DirectorySeparatorChar) Then sAppPath &= IO.Path.DirectorySeparatorChar
        Application.EnableVisualStyles()

        oAdressverwaltung = New clsPrivoLia
        If Not oAdressverwaltung.Init(sAppPath, "FIRMA" & vbTab & "ADMIN", False, False, "", False) Then
            Console.WriteLine("Init fehlgeschlagen")
            Environment.Exit(1)
        End If
        If args.Length > 2 AndAlso args(2) = "Wunschtermin" Then
            oAdressverwaltung.ShowWunschtermin(True, args(1))
        ElseIf args.Length > 1 Then
            oAdressverwaltung.AdressVerwaltung(True, args(1))
        Else
            oAdressverwaltung.AdressVerwaltung(True)
        End If
    End Sub

    Private Sub oAdressverwaltung_AdrClosed() Handles oAdressverwaltung.AdrClosed
        Console.WriteLine("Adressverwaltung geschlossen")
    End Sub

End Module
