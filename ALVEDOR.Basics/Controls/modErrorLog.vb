Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Namespace Global.ALVEDOR.Common.bnNETBasis

    ''' <summary>
    ''' Error report of the modules: writes the error to the module's log file (folder "log" beside
    ''' the program) and shows the message, with the error text when asked for.
    ''' </summary>
    Public Module modErrorLog

        Public Enum enuLogType
            Full = 0
        End Enum

        Public Enum enuMessageType
            MessageOnly = 0
            MessageAndError = 1
        End Enum

        Public Sub ErrorLog(ByVal oError As Exception, ByVal sText As String, ByVal nLogType As enuLogType, ByVal nMessageType As enuMessageType,
                            ByVal nIcon As MessageBoxIcon, ByVal sLoginInfo As String, ByVal sAppName As String, ByVal sLogFile As String)
            Try
                Dim sPfad As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log")
                Directory.CreateDirectory(sPfad)
                File.AppendAllText(Path.Combine(sPfad, If(sLogFile = "", sAppName & ".log", sLogFile)),
                                   Now & " (" & sLoginInfo & ")" & vbTab & sText & vbNewLine & oError.ToString & vbNewLine & vbNewLine)
            Catch ex As IOException
            End Try
            If nMessageType = enuMessageType.MessageAndError Then sText = sText & vbNewLine & vbNewLine & oError.Message
            MessageBox.Show(sText, sAppName, MessageBoxButtons.OK, nIcon)
        End Sub

    End Module

End Namespace
