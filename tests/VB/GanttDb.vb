Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis
Imports MySqlConnector

''' <summary>
''' Session and rows for the tests of 002 and 007: AppPath is the repository's bnwin folder (its
''' bnContrl.ini names the database; the other VB tests use it too); rows are written with parameters
''' straight into that database. Warten and PrivoLiaStarten serve the tests that work the address
''' management's windows.
''' </summary>
Friend Module GanttDb

    Friend Const LOGIN As String = "ALVEDOR" & vbTab & "ADMIN"

    Friend ReadOnly AppPath As String = BnwinOrdner()

    Private Function BnwinOrdner() As String
        Dim d As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.Directory.Exists(IO.Path.Combine(d.FullName, "bnwin"))
            d = d.Parent
        Loop
        Return IO.Path.Combine(d.FullName, "bnwin") & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>Sets the shared session the way a host does (without the change report).</summary>
    Friend Sub Anmelden()
        clsBnNETInit.ResetAppPath()
        clsBnNETInit.ResetLoginInfo()
        clsBnNETInit.AppPath = AppPath
        clsBnNETInit.LoginInfo = LOGIN
        clsBnNETInit.EigeneGrundDaten = False
    End Sub

    ''' <summary>Starts the address management as its host does, on a reset session.</summary>
    Friend Sub PrivoLiaStarten(ByVal oPrivoLia As ALVEDOR.Adressverwaltung.privoLia.clsPrivoLia, Optional ByVal sBenutzer As String = "ADMIN")
        clsBnNETInit.ResetAppPath()
        clsBnNETInit.ResetLoginInfo()
        Xunit.Assert.True(oPrivoLia.Init(AppPath, "FIRMA" & vbTab & sBenutzer, False, False, "", False))
    End Sub

    Private Function Verbindung() As MySqlConnection
        Dim sPfad As String
        Using oDBConnect As New DBConnect
            oDBConnect.Init(AppPath, LOGIN, False)
            sPfad = oDBConnect.GetDBPfad(DBArten.DB_MobALVEDOR)
        End Using
        Dim teile() As String = sPfad.Split("|"c)
        Dim c As New MySqlConnection("Server=" & teile(1) & ";Database=" & teile(2) & ";User ID=" & teile(4) & ";Password=" & teile(5) & ";AllowUserVariables=true")
        c.Open()
        Return c
    End Function

    Private Function Befehl(ByVal c As MySqlConnection, ByVal sSql As String, ByVal werte() As Object) As MySqlCommand
        Dim cmd = c.CreateCommand()
        cmd.CommandText = sSql
        For i = 0 To werte.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, werte(i))
        Next
        Return cmd
    End Function

    ''' <summary>Runs sSql with the values as @p0, @p1, ...; returns the rows changed.</summary>
    Friend Function Sql(ByVal sSql As String, ParamArray werte() As Object) As Integer
        Using c = Verbindung(), cmd = Befehl(c, sSql, werte)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>First column of the first row, Nothing when there is none.</summary>
    Friend Function Wert(ByVal sSql As String, ParamArray werte() As Object) As Object
        Using c = Verbindung(), cmd = Befehl(c, sSql, werte)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Lets the windows work (message loop, background search) until the condition gives an object.</summary>
    Friend Function Warten(Of T As Class)(ByVal fBedingung As Func(Of T)) As T
        Dim dEnde As Date = Now.AddSeconds(30)
        Do
            Windows.Forms.Application.DoEvents()
            Dim oErgebnis As T = fBedingung()
            If oErgebnis IsNot Nothing Then Return oErgebnis
            Threading.Thread.Sleep(20)
        Loop While Now < dEnde
        Throw New TimeoutException()
    End Function

End Module
