' Stand-in for the SMS gateway module (ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS in bnNETSMS.dll),
' which is not to be had. It sends nothing: every message it is asked to send is appended to
' <AppPath>bnNETSMS.log (time, recipients, text, parameters), so a run can read what went out.

''' <summary>
''' SMS gateway stand-in with the members the fitter planner calls.
''' </summary>
Public Class clsSMS
    Implements IDisposable

    Private m_sAppPath As String = ""
    Private m_sLoginInfo As String = ""

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        m_sAppPath = sAppPath
        m_sLoginInfo = sLoginInfo
        Return Not String.IsNullOrEmpty(sAppPath)
    End Function

    ''' <summary>
    ''' One message to one mobile number.
    ''' </summary>
    Public Function SendSMS(ByVal sText As String, ByVal sEmpfaengerHandynummer As String, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Return Versenden(sEmpfaengerHandynummer, sText, sParam)
    End Function

    ''' <summary>
    ''' One message to the fitters with the given personnel numbers ("12; 34").
    ''' </summary>
    Public Function SendSMS(ByVal bZeigeFenster As Boolean, ByVal sText As String, ByVal sMonteurNummern As String, ByVal sParam As String) As Boolean
        Return Versenden("Monteure " & sMonteurNummern, sText, sParam)
    End Function

    Private Function Versenden(ByVal sEmpfaenger As String, ByVal sText As String, ByVal sParam As String) As Boolean
        If String.IsNullOrEmpty(m_sAppPath) Or String.IsNullOrEmpty(sEmpfaenger) Or String.IsNullOrEmpty(sText) Then Return False
        Dim sLogin As String = Replace(m_sLoginInfo, vbTab, " ")
        IO.File.AppendAllText(m_sAppPath & "bnNETSMS.log", Now.ToString("dd.MM.yyyy HH:mm:ss") & vbTab & sLogin & vbTab & sEmpfaenger & vbTab & Replace(Replace(sText, vbCr, ""), vbLf, " | ") & vbTab & sParam & vbLf)
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_sAppPath = ""
    End Sub

End Class
