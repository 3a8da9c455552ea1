Imports System.Windows.Forms

''' <summary>
''' Error log of this part: appends the error to a log file in the AppPath folder and shows it,
''' unless bNoMessages is set (service and mobile callers).
''' </summary>
Module modErrorLog

    Public bNoMessages As Boolean = False

    Public Enum enuLogType
        Full
    End Enum

    Public Enum enuMessageType
        MessageAndError
    End Enum

    Public Sub ErrorLog(ByVal oError As Exception, ByVal sMessage As String, ByVal eLogType As enuLogType, ByVal eMessageType As enuMessageType, ByVal eIcon As MessageBoxIcon, ByVal sLoginInfo As String, ByVal sAppPath As String, ByVal sLogFile As String)
        Dim sText As String = Now.ToString() & " [" & Replace(sLoginInfo, vbTab, " ") & "] " & sMessage & vbCrLf & oError.ToString() & vbCrLf
        Try
            IO.File.AppendAllText(sAppPath & sLogFile, sText)
        Catch
        End Try

        If Not bNoMessages Then
            MessageBox.Show(sMessage & vbCrLf & vbCrLf & oError.Message, "Monteursteuerung", MessageBoxButtons.OK, eIcon)
        End If
    End Sub

End Module
