''' <summary>
''' Holds three Boolean flags as plain properties, with no logic.
''' </summary>
Public Class ArchivInformationen
    Public Property Demoversion As Boolean
    Public Property OCRErkennung As Boolean
    Public Property RevisionssicherheitLizenzAktiv As Boolean
End Class
