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

        Public Function SendSMS(ByVal sText As String, ByVal aNummern() As String, ByVal bAnzeigen As Boolean, Optional ByVal sParam As String = "") As Boolean
            Aufruf("SMS", "SendSMS", sText, String.Join("; ", aNummern.Where(Function(n) Not String.IsNullOrEmpty(n))))
            Return True
        End Function

        Public Function SendSMS(ByVal sText As String, ByVal sNummer As String, ByVal bAnzeigen As Boolean, Optional ByVal sParam As String = "") As Boolean
            Aufruf("SMS", "SendSMS", sText, sNummer)
            Return True
        End Function

        ''' <summary>To the fitters with the given personnel numbers ("12; 34").</summary>
        Public Function SendSMS(ByVal bAnzeigen As Boolean, ByVal sText As String, ByVal sMonteurNummern As String, ByVal sParam As String) As Boolean
            Aufruf("SMS", "SendSMS", sText, "Monteure " & sMonteurNummern, sParam)
            Return True
        End Function

        Public Sub Dispose()
        End Sub

    End Class

End Namespace
