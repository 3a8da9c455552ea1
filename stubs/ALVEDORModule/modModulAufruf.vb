' Stand-in helper for the ALVEDOR modules that open applications of their own (journals, projects,
' maintenance, workflow, archive, ...): a call that would show such a module is recorded and shown
' in a small window; a data question is answered from the module's tables.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect

Friend Module modModulAufruf

    ''' <summary>Appends the call to log\Module.log beside the program and shows it in a small window.</summary>
    Friend Sub Aufruf(ByVal sModul As String, ByVal sAufruf As String, ByVal ParamArray aWerte() As Object)
        Dim sText As String = sAufruf & "(" & String.Join(", ", aWerte.Select(Function(o) If(o Is Nothing, "Nothing", o.ToString))) & ")"
        Dim sPfad As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log")
        Directory.CreateDirectory(sPfad)
        File.AppendAllText(Path.Combine(sPfad, "Module.log"), Now & vbTab & sModul & vbTab & sText & vbNewLine)
        Dim frm As New Form With {.Text = sModul, .Size = New Size(440, 150), .StartPosition = FormStartPosition.CenterScreen,
                                  .FormBorderStyle = FormBorderStyle.FixedToolWindow}
        frm.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(8),
                                         .Text = sModul & " wurde aufgerufen:" & vbNewLine & sText})
        frm.Show()
    End Sub

    ''' <summary>Path of a database kind for the program in sAppPath.</summary>
    Friend Function DbPfad(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal eArt As DBArten) As String
        Using oDBConnect As New DBConnect
            oDBConnect.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
            Return oDBConnect.GetDBPfad(eArt)
        End Using
    End Function

    ''' <summary>
    ''' The rows of a query as column -> value; each ? in the SQL takes the next of aWerte.
    ''' </summary>
    Friend Function Zeilen(ByVal sDbPfad As String, ByVal sSQL As String, ByVal aSpalten() As String, ByVal ParamArray aWerte() As Object) As List(Of Dictionary(Of String, Object))
        Dim oListe As New List(Of Dictionary(Of String, Object))
        Dim nErr As Short
        Using oDB As New clsConnDB, oRS As New clsConnRS
            oDB.OpenDatabase(sDbPfad, nErr)
            If nErr <> 0 Then Throw New InvalidOperationException("Datenbank nicht erreichbar: " & sDbPfad)
            oRS.Database = oDB
            oRS.SQL(sSQL, "Zeilen", nErr, 0, aWerte)
            If nErr <> 0 Then Throw New InvalidOperationException("Abfrage fehlgeschlagen: " & sSQL)
            Do Until oRS.EOF
                Dim oZeile As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For Each sSpalte As String In aSpalten
                    oZeile(sSpalte) = oRS.Field(sSpalte)
                Next
                oListe.Add(oZeile)
                oRS.MoveNext()
            Loop
            oDB.CloseDatabase()
        End Using
        Return oListe
    End Function

    ''' <summary>Compares two keys as the database does: case and trailing blanks do not count.</summary>
    Friend Function Gleich(ByVal oWert As Object, ByVal sWert As String) As Boolean
        Return String.Equals(CStr(oWert).TrimEnd, sWert.TrimEnd, StringComparison.OrdinalIgnoreCase)
    End Function

End Module
