''' <summary>
''' Aufrufe der Garbage Collection für die bnNET-Klassen.
''' </summary>
Public Class clsGarbageCollection

    Public Shared Sub GCCollect()
        GC.Collect()
    End Sub

    Public Shared Sub GCSuppressFinalize(ByVal oObject As Object)
        GC.SuppressFinalize(oObject)
    End Sub

End Class
