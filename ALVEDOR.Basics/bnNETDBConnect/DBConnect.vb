Imports System.IO

Namespace bnNETDBConnect

  ''' <summary>
  ''' Gives the path of each kind of database from the AppPath folder's bnContrl.ini, section
  ''' [Datenbanken]: the key named like the DBArten member, else the key "Standard".
  ''' </summary>
  Public Class DBConnect
    Implements IDisposable

    Private ReadOnly _pfade As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub Init(ByVal appPath As String, ByVal loginInfo As String, ByVal eigeneGrundDaten As Boolean)
      _pfade.Clear()
      Dim ini = If(Directory.Exists(appPath), Directory.GetFiles(appPath).FirstOrDefault(Function(f) String.Equals(Path.GetFileName(f), "bnContrl.ini", StringComparison.OrdinalIgnoreCase)), Nothing)
      If ini Is Nothing Then Throw New FileNotFoundException("bnContrl.ini fehlt im Programmordner", Path.Combine(appPath, "bnContrl.ini"))
      Dim section = ""
      For Each zeile In File.ReadAllLines(ini)
        zeile = zeile.Trim()
        If zeile.StartsWith("[") Then
          section = zeile.Trim("["c, "]"c)
        ElseIf String.Equals(section, "Datenbanken", StringComparison.OrdinalIgnoreCase) AndAlso zeile.Contains("=") AndAlso Not zeile.StartsWith(";") Then
          _pfade(zeile.Substring(0, zeile.IndexOf("=")).Trim()) = zeile.Substring(zeile.IndexOf("=") + 1).Trim()
        End If
      Next
    End Sub

    Public Function GetDBPfad(ByVal art As DBArten) As String
      Dim pfad As String = Nothing
      If _pfade.TryGetValue(art.ToString(), pfad) OrElse _pfade.TryGetValue("Standard", pfad) Then Return pfad
      Return ""
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      _pfade.Clear()
    End Sub
  End Class
End Namespace
