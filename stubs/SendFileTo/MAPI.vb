' Stand-in for SendFileTo.MAPI, the Simple-MAPI helper that opens the Windows mail client's compose
' window. There is no mail client here: SendMailPopup writes the mail it would have shown as an
' .eml file into the folder "Postausgang" in the temp directory and returns 0 (MAPI: success).

''' <summary>
''' Collects recipients and hands a mail to the (stand-in) mail client.
''' </summary>
Public Class MAPI

    Private ReadOnly m_lstTo As New List(Of String)

    Public Function AddRecipientTo(ByVal sEmail As String) As Boolean
        m_lstTo.Add(sEmail)
        Return True
    End Function

    Public Function SendMailPopup(ByVal sSubject As String, ByVal sBody As String) As Integer
        Dim sOrdner As String = IO.Path.Combine(IO.Path.GetTempPath(), "Postausgang")
        IO.Directory.CreateDirectory(sOrdner)
        Dim sDatei As String = IO.Path.Combine(sOrdner, Now.ToString("yyyyMMdd-HHmmss-fff") & ".eml")
        IO.File.WriteAllText(sDatei, "To: " & String.Join(", ", m_lstTo) & vbCrLf & "Subject: " & sSubject & vbCrLf & vbCrLf & sBody & vbCrLf)
        m_lstTo.Clear()
        Return 0
    End Function

End Class
