' Stand-in for the ALVEDOR SMS module (bnNETSMS.dll, the SMS gateway is not to be had): a message
' to send is recorded and shown in a small window.
Option Strict Off
Option Explicit On

Namespace Global.ALVEDOR.Schnittstellen.SMS.bnNetSMS

    Public Class clsSMS

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal sParam As String) As Boolean
            Return True
        End Function

        Public Sub SendSMS(ByVal sText As String, ByVal aNummern() As String, ByVal bAnzeigen As Boolean, Optional ByVal sParam As String = "")
            Aufruf("SMS", "SendSMS", sText, String.Join("; ", aNummern.Where(Function(n) Not String.IsNullOrEmpty(n))))
        End Sub

        Public Sub SendSMS(ByVal sText As String, ByVal sNummer As String, ByVal bAnzeigen As Boolean, Optional ByVal sParam As String = "")
            Aufruf("SMS", "SendSMS", sText, sNummer)
        End Sub

        Public Sub Dispose()
        End Sub

    End Class

End Namespace
