''' <summary>
''' Zeigt die Programminfo (frmAssembyInfo) zu einer Assembly an.
''' </summary>
Public Class clsBnNETAssemblyInfo

    Public Sub ShowAssemblyInfo(ByVal oAssembly As System.Reflection.Assembly, ByVal sAutor As String)
        Using dlgAssemblyInfo As New frmAssembyInfo
            dlgAssemblyInfo.ShowAssemblyInfos(oAssembly, sAutor)
        End Using
    End Sub

End Class
