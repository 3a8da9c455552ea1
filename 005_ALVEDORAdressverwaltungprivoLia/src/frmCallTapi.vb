' Invisible helper form that does its whole job in Load and then closes itself. The caller sets
' sAddress, oTapi and bSMS before showing it. When bSMS is False it dials through oTapi; otherwise
' it sends an SMS to the digits of sAddress.
Imports ALVEDOR.Basics

Public Class frmCallTapi

    Friend sAddress As String
    Friend oTapi As ALVEDOR.Kommunikation.Tapi.bnNETTapiConnect.clsBnNETTapiConnect
    Friend bSMS As Boolean = False

    Private Sub frmCallAddress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Moves the window far off screen so the brief Load-and-close never shows on the desktop.
        Me.Left = -1000
        Me.Top = -1000

        If bSMS = False Then
            Call oTapi.PhoneMobile(Me.sAddress)
        Else
            Dim oSMS As ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS = New ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS
            With oSMS
                ' If the SMS component cannot initialise, it is disposed and the form closes
                ' without sending.
                If Not .Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                    Call .Dispose()
                    oSMS = Nothing
                    Me.Close()
                    Exit Sub
                End If

                Call .SendSMS("", Me.GetNum(sAddress), True)
                Call .Dispose()
                oSMS = Nothing
            End With
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Keeps only the characters that IsNumeric accepts, so "030 12345" becomes "03012345"; a
    ''' string with no digits gives an empty string.
    ''' </summary>
    Private Function GetNum(ByVal sNum As String) As String
        Dim I As Integer
        Dim sRet As String = ""
        For I = 0 To sNum.Length - 1
            If IsNumeric(sNum(I)) Then
                sRet = sRet & sNum(I)
            End If
        Next

        GetNum = sRet
    End Function

End Class
