' Stand-in for the ELO archive client's COM object "Elo.Professional" (ELO, not to be had): keeps the
' search mask and its field values, and records the search and the jump to its result like the
' other module calls. CreateObject("Elo.Professional") finds it by its ProgId: under Mono in the
' loaded bnNETModule.dll, under Windows once the class is registered for COM (regasm).
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("Elo.Professional")>
Public Class EloProfessional

    Private m_sMaske As String = ""
    Private ReadOnly m_aFelder As New Dictionary(Of Integer, String)

    Public Function LookupMaskName(ByVal sMaske As String) As String
        Return sMaske
    End Function

    Public Sub PrepareObject(ByVal nId As Integer, ByVal nTyp As Integer, ByVal sMaske As String)
        m_sMaske = sMaske
        m_aFelder.Clear()
    End Sub

    Public Sub setobjattrib(ByVal nFeld As Integer, ByVal sWert As String)
        m_aFelder(nFeld) = sWert
    End Sub

    Public Function DoInvisibleSearch() As Integer
        Aufruf("ELO", "DoInvisibleSearch", m_sMaske, String.Join(", ", m_aFelder.Values))
        Return 0
    End Function

    Public Function GetEntryId(ByVal nIndex As Integer) As Integer
        Return -1
    End Function

    Public Sub gotoid(ByVal nId As Integer)
        Aufruf("ELO", "gotoid", nId)
    End Sub

End Class
