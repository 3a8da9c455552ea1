' Records errors: each report is appended to a per-assembly log file, sent to a remote error web
' service, and then either shown in an error dialog or, when a calling method has opted into
' silent mode, stored for that method to read. Silent mode is keyed by call-stack frames. A method
' registers itself by setting SilentMode to True, which adds its own type-and-signature key to a
' shared dictionary. While that method stays on the stack, ErrorLog finds the key by walking the
' stack and writes the message into its entry instead of showing the dialog. The registering
' method reads the result through SilentModeError and SilentErrorMessage with an empty token, then
' must set SilentMode back to False, which removes the entry and its stored message.
Imports System.IO

'''<summary>
''' Trägt einen sSilentModeMessage eines Errors ein
'''</summary>
'''<remarks>
''' VB.Net und C# Programmierer verwenden diese Klasse unmittelbar,
''' VBa Programmierer verwenden das Property clsBnNETErrorLog.SilentErrorMessage()
'''</remarks>
Friend Class clsSilentModeError

    ''' <summary>
    ''' Set to True by the SilentErrorMessage setter whenever a message is stored, so a registered
    ''' method can test it after a call to learn whether any error below it was silenced.
    ''' </summary>
    Public bSilentModeError As Boolean = False
    Public sSilentModeMessage As String = ""

End Class
'''<summary>
''' Klasse Error-Log
'''</summary>
<Obsolete("bnNETBasics.dll benutzen")> _
Public Class clsBnNETErrorLog

    Private Const LOGS As String = "log"

    Private Shared m_oInit As clsBnNETInit

    ''' <summary>
    ''' Keys are the reflected type name, a dot and the method signature text, e.g.
    ''' "MyNs.Worker.Void Run()". There is one entry per method, so recursive or repeated frames of
    ''' the same method share it. Entries live until that method sets SilentMode to False.
    ''' </summary>
    Private Shared oSilentModeMethodsSignedUp As New Dictionary(Of String, clsSilentModeError)

    Public Shared Property SilentModeError(ByVal sToken As String) As Boolean
        Get
            ' An empty token means the caller: frame 0 is this getter and frame 1 is the method
            ' reading the property, so only a method that registered itself finds its own entry
            ' this way. An unknown key yields False.
            If sToken.Length = 0 Then
                'Methode und Parent
                Dim stackTrace As StackTrace = New StackTrace(True)
                Dim stackFrame As StackFrame = stackTrace.GetFrame(1)
                sToken = sToken & stackFrame.GetMethod.ReflectedType.ToString & "." & stackFrame.GetMethod.ToString
            End If
            If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                Return oSilentModeMethodsSignedUp.Item(sToken).bSilentModeError
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            'KEY ist der Parent der über alle Hierarchien rekursiv aufwärts zwischengespeichert wird und gelöscht wird
            'wenn class Terminate passiert(siehe dort)
            '-----------------------------
            'Key in callstack generieren
            Dim key As String = ""
            Dim stackTrace As StackTrace = New StackTrace(True)
            Dim iFrameTiefe As Integer = stackTrace.FrameCount - 1
            ' Walks outward from the innermost frame and updates only the nearest registered
            ' method. If none is on the stack, the value is dropped without error. Unlike the
            ' getter, this ignores the token argument.
            For j As Integer = 0 To iFrameTiefe
                Dim stackFrame As StackFrame = stackTrace.GetFrame(j)
                key = stackFrame.GetMethod.ReflectedType.ToString & "." & stackFrame.GetMethod.ToString
                If oSilentModeMethodsSignedUp.ContainsKey(key) Then
                    oSilentModeMethodsSignedUp.Item(key).bSilentModeError = value
                    Exit For
                End If
            Next
        End Set
    End Property

    Public Shared Property SilentErrorMessage(ByVal sToken As String) As String
        Get
            ' Same frame-1 rule as SilentModeError. An unregistered or unknown key returns an
            ' empty string.
            If sToken.Length = 0 Then
                'Methode und Parent
                Dim stackTrace As StackTrace = New StackTrace(True)
                Dim stackFrame As StackFrame = stackTrace.GetFrame(1)
                sToken = stackFrame.GetMethod.ReflectedType.ToString & "." & stackFrame.GetMethod.ToString
            End If
            If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                Return oSilentModeMethodsSignedUp.Item(sToken).sSilentModeMessage
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            'KEY ist der Parent der über alle Hierarchien rekursiv aufwärts zwischengespeichert wird und gelöscht wird
            'wenn class Terminate passiert (siehe dort)
            '-----------------------------
            'Key in callstack generieren
            Dim key As String = ""
            Dim stackTrace As StackTrace = New StackTrace(True)
            Dim iFrameTiefe As Integer = stackTrace.FrameCount - 1
            ' Marks the nearest registered method up the stack as having a silenced error and
            ' overwrites any earlier message, so after two silenced errors only the last text
            ' survives. The token argument is ignored.
            For j As Integer = 0 To iFrameTiefe
                Dim stackFrame As StackFrame = stackTrace.GetFrame(j)
                key = stackFrame.GetMethod.ReflectedType.ToString & "." & stackFrame.GetMethod.ToString
                If oSilentModeMethodsSignedUp.ContainsKey(key) Then
                    oSilentModeMethodsSignedUp.Item(key).bSilentModeError = True
                    oSilentModeMethodsSignedUp.Item(key).sSilentModeMessage = value
                    Exit For
                End If
            Next
        End Set
    End Property


    Public Shared Property SilentMode() As Boolean
        Get
            ' With no registrations at all, the stack walk is skipped.
            If oSilentModeMethodsSignedUp.Count = 0 Then
                Return False
            Else
                'MethodenKey in Callstack finden und signed in werfen
                '-----------------------------
                'Key generieren und checken, ob Methode classifiziert ist
                Dim key As String = ""
                Dim stackTrace As StackTrace = New StackTrace(True)
                Dim iFrameTiefe As Integer = stackTrace.FrameCount - 1
                ' Includes frame 0 and every outer frame, so silent mode holds for all code
                ' called, however deeply, from a registered method. E.g. Import registers and
                ' calls Parse, which calls ErrorLog: the walk reaches Import and returns True.
                For j As Integer = 0 To iFrameTiefe
                    Dim stackFrame As StackFrame = stackTrace.GetFrame(j)
                    key = stackFrame.GetMethod.ReflectedType.ToString & "." & stackFrame.GetMethod.ToString
                    If oSilentModeMethodsSignedUp.ContainsKey(key) Then
                        Return True
                    End If
                Next
                Return False
            End If

        End Get
        Set(ByVal value As Boolean)
            'MethodenKey generieren
            Dim sKey As String = ""
            Dim stackTrace As StackTrace = New StackTrace(True)
            ' Frame 1 is the method assigning SilentMode, so registration and removal always apply
            ' to that caller itself, never to an outer frame.
            Dim stackFrame As StackFrame = stackTrace.GetFrame(1)
            sKey = stackFrame.GetMethod.ReflectedType.ToString & "." & stackFrame.GetMethod.ToString
            If value Then
                ' Registering twice keeps the existing entry, including a flag and message left
                ' from earlier errors. Setting False discards them, so results must be read before
                ' unregistering.
                If Not oSilentModeMethodsSignedUp.ContainsKey(sKey) Then oSilentModeMethodsSignedUp.Add(sKey, New clsSilentModeError)
            Else
                If oSilentModeMethodsSignedUp.ContainsKey(sKey) Then oSilentModeMethodsSignedUp.Remove(sKey)
            End If
        End Set
    End Property


    '
    '-------------------------------------------------------------------------------------
    ' Function: Init
    ' Datum   : 16.03.2005
    '
    ' - Initialisierung der bnNET Ressourcen-Klasse
    '-------------------------------------------------------------------------------------
    Public Shared Function Init(ByVal oInit As clsBnNETInit) As Boolean
        'clsBnNETErrorLog braucht die es ist essentiell vor jeder anderen Klasse
        Dim sParam As String = ""
        ' Delegates with an empty parameter string whose returned value is discarded.
        Return Init(oInit, sParam)

    End Function


    '
    '-------------------------------------------------------------------------------------
    ' Function: Init
    ' Datum   : 16.03.2005
    '
    ' - Initialisierung der bnNET Ressourcen-Klasse
    '-------------------------------------------------------------------------------------
    Public Shared Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        'clsBnNETErrorLog braucht die es ist essentiell vor jeder anderen Klasse
        m_oInit = oInit
        ' Only stores the given object and always reports success.
        Return True
    End Function


    '
    '-------------------------------------------------------------------------------------
    ' Function: Init
    ' Datum   : 16.03.2005
    '
    ' - Initialisierung der bnNET Ressourcen-Klasse
    '-------------------------------------------------------------------------------------
    Public Shared Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Dim sParam As String = ""
        ' Passes an empty sParam and discards whatever the full overload writes back to it.
        Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)
    End Function


    '
    '-------------------------------------------------------------------------------------
    ' Function: Init
    ' Datum   : 16.03.2005
    '
    ' - Initialisierung der bnNET Ressourcen-Klasse
    '-------------------------------------------------------------------------------------
    Public Shared Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        'clsBnNETInit ist essentiell vor jeder anderen Klasse
        m_oInit = New clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)

        ' Always returns True; an exception from the clsBnNETInit constructor propagates to the
        ' caller instead of turning into False.
        Return True

    End Function


    '
    '-------------------------------------------------------------------------------------
    ' Sub    : Dispose
    ' Datum   : 19.02.2008
    '
    ' - Ausblendung aller Aufrufe und freigabe aller Informationen
    '------------------------------------------------------------------------------------- 
    Public Shared Sub Dispose()
        ' Only clears the stored init object; silent-mode registrations in the dictionary remain.
        m_oInit = Nothing
    End Sub


    '
    '-------------------------------------------------------------------------------------
    ' Sub   : ErrorLog
    ' Datum : 20.07.2009
    '
    ' - Anzeige einer Fehlermeldung
    '-------------------------------------------------------------------------------------
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Sub ErrorLog(ByVal oError As Exception, ByVal sMessage As String)
        ' Defaults the caption to clsBnNETRessources.BNWIN_NAME and the icon to Error. NoInlining
        ' keeps each public overload a real stack frame, so Assembly.GetCallingAssembly names the
        ' assembly of whoever called ErrorLog rather than this library.
        ErrorLog(oError, clsBnNETRessources.BNWIN_NAME, sMessage, MessageBoxIcon.Error, System.Reflection.Assembly.GetCallingAssembly)
    End Sub

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Sub ErrorLog(ByVal oError As Exception, ByVal sCaption As String, ByVal sMessage As String)
        ErrorLog(oError, sCaption, sMessage, MessageBoxIcon.Error, System.Reflection.Assembly.GetCallingAssembly)
    End Sub

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Sub ErrorLog(ByVal oError As Exception, ByVal sCaption As String, ByVal sMessage As String, ByVal nMessageIcon As MessageBoxIcon)
        ErrorLog(oError, sCaption, sMessage, nMessageIcon, System.Reflection.Assembly.GetCallingAssembly)
    End Sub

    ''' <summary>
    ''' Shared worker for all public overloads: it writes the file entry, reports to the web
    ''' service, then shows or silences the error. oError must not be Nothing, since its members are
    ''' read unconditionally.
    ''' </summary>
    Private Shared Sub ErrorLog(ByVal oError As Exception, ByVal sCaption As String, ByVal sMessage As String, ByVal nMessageIcon As MessageBoxIcon, ByVal oCallingAssembly As System.Reflection.Assembly)
        Dim sProgrammTeil As String = ""
        Dim oAssybmly As System.Reflection.Assembly

        oAssybmly = System.Reflection.Assembly.GetEntryAssembly
        oAssybmly = System.Reflection.Assembly.GetExecutingAssembly

        Dim sAssemblyVersion As String = ""
        ' The path is concatenated directly, so BNWINLOCAL_PATH must end with a separator. The log
        ' subfolder is created on demand.
        Dim LOGS_PATH As String = clsBnNETRessources.BNWINLOCAL_PATH & LOGS & "\"

        If Not Directory.Exists(LOGS_PATH) Then
            Directory.CreateDirectory(LOGS_PATH)
        End If
        ' progr. Unter-Teil finden 
        If oCallingAssembly IsNot Nothing Then
            ' The public overloads take GetCallingAssembly, so it names the assembly whose
            ' method called ErrorLog. Each such assembly writes its own .log file.
            sProgrammTeil = oCallingAssembly.GetName.Name
            sAssemblyVersion = oCallingAssembly.GetName.Version.ToString()
        Else
            ' Fallback when no assembly is given: the file name comes from the exception's Source,
            ' or "Default" when Source is empty (e.g. Source "MyLib" gives MyLib.log). The version
            ' is then "unknown".
            If oError.Source = "" Then
                sProgrammTeil = "Default"
                sAssemblyVersion = "unknown"
            Else
                sProgrammTeil = oError.Source
                sAssemblyVersion = "unknown"
            End If
        End If

        ' E.g. a caller in assembly Reports appends to Reports.log in the log folder. Entries
        ' accumulate and the file is never truncated here.
        Dim LOG_FILE As String = LOGS_PATH & sProgrammTeil & ".log"

        Dim sErrorText As String = vbNewLine & "___________________________________________________________________________" & vbNewLine & vbNewLine
        ' Each entry opens with a blank line, a rule and a header of timestamp, login info,
        ' program part and version, so successive errors in one file stay apart.
        sErrorText = sErrorText & Now & " (" & clsBnNETInit.LoginInfo & ")" & vbTab & sProgrammTeil & " - Version: " & sAssemblyVersion & vbNewLine & vbNewLine

        ' An exception that was never thrown has no TargetSite and no StackTrace; both are then
        ' left empty.
        With oError
            sErrorText = sErrorText & sMessage & vbCr & .ToString & vbNewLine & vbNewLine & _
              "Komponente:" & vbNewLine & .Source & vbNewLine & vbNewLine & _
              "Prozedur:" & vbNewLine & .TargetSite?.ToString & vbNewLine & vbNewLine & _
              "Aufrufliste:" & vbNewLine & .StackTrace
        End With
        '=========================================
        Dim iCount As Integer
        'Driver setzt die Datei manchmal auf Schreibgeschützt
        For iCount = 1 To 5
            ' Makes up to five attempts with 100 ms pauses between them, at most 400 ms of
            ' waiting. After the fifth IOException the entry is dropped from the file but is still
            ' sent and shown. Any other exception type is not caught and leaves ErrorLog here.
            Try
                File.AppendAllText(LOG_FILE, sErrorText)
            Catch ex As IOException
                If iCount < 5 Then
                    Threading.Thread.Sleep(100)
                Else
                    Exit For
                End If
                ' Continue skips the Exit For below, so only a successful append leaves the loop
                ' early.
                Continue For
            End Try
            Exit For
        Next

        '
        ' Client Error-Log an Website übermitteln
        Dim sInnerException As String = ""
        ' Only the first inner exception is passed on; deeper ones appear only in the ToString
        ' text of the file entry.
        If oError.InnerException IsNot Nothing Then
            sInnerException = oError.InnerException.GetType.FullName & ": " & oError.InnerException.Message
        End If
        LogToWebService(oError.GetType.FullName & ": " & oError.Message, sInnerException, sProgrammTeil, oError.StackTrace, sAssemblyVersion, oError.Source, oError.TargetSite?.ToString)

        ' SilentMode's getter walks the stack from inside ErrorLog, so any registered method above
        ' this call suppresses the dialog. The stored text joins the caller's message with the
        ' full log entry.
        If SilentMode Then
            'Fehlertext zwischenspeichern
            SilentErrorMessage("") = sMessage & "(Log : " & sErrorText & ")"
        Else
            'Error-Log Anzeigen
            Dim dlgErrorlog As New frmErrorMessage
            ' The dialog receives both the exception and the prebuilt file text.
            dlgErrorlog.ErrorLog(oError, sCaption, sMessage, nMessageIcon, sErrorText)
            dlgErrorlog = Nothing
        End If


    End Sub

    Private Shared Sub LogToWebService(ByVal sErrorMessage As String, ByVal sErrorMessageInnerException As String, ByVal sProgrammTeil As String, ByVal sStackTrace As String, _
                                ByVal sAssemblyVersion As String, ByVal sKomponente As String, ByVal sProzedur As String)
        Dim oErrorWS As de.alvedor_online.webservice.Service
        ' If the proxy class cannot be constructed, the error is still logged locally and shown;
        ' only the remote report is skipped.
        Try
            oErrorWS = New de.alvedor_online.webservice.Service
        Catch ex As Exception
            Exit Sub
        End Try

        'Proxy nur übergeben, wenn eine Einstellung vorhanden ist
        Dim sCompany As String = "ALVEDOR Bauhandwerk 2000"
        Dim sApp As String = "OnlineUpdate"
        Try
            ' Proxy settings are read from the VB registry settings store. A proxy is set only
            ' when UseProxyHTTP is stored as "Wahr", and ProxyHttpWieFtp then picks the shared
            ' keys over the HTTP-specific ones. Without stored credentials, the process's default
            ' credentials are used.
            If GetSetting(sCompany, sApp, "UseProxyHTTP", "") = "Wahr" Then
                If GetSetting(sCompany, sApp, "ProxyHttpWieFtp", "") = "Wahr" Then
                    ' A missing or non-numeric port makes Integer.Parse throw. The Catch below
                    ' then leaves the client without an explicit proxy, and the call still
                    ' proceeds.
                    Dim oWebProxy As System.Net.WebProxy = New System.Net.WebProxy(GetSetting(sCompany, sApp, "ProxyAddress", ""), Integer.Parse(GetSetting(sCompany, sApp, "ProxyPort", "")))
                    If GetSetting(sCompany, sApp, "UseProxyAuth", "") = "Wahr" Then
                        Dim oNetworkCredential As System.Net.NetworkCredential = New System.Net.NetworkCredential(GetSetting(sCompany, sApp, "ProxyUser", ""), GetSetting(sCompany, sApp, "ProxyPassword", ""), GetSetting(sCompany, sApp, "ProxyDomain", ""))
                        oWebProxy.Credentials = oNetworkCredential
                    Else
                        oWebProxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                    End If
                    oErrorWS.Proxy = oWebProxy 'Proxyeinstellung hier
                Else
                    Dim oWebProxy As System.Net.WebProxy = New System.Net.WebProxy(GetSetting(sCompany, sApp, "ProxyAddressHTTP", ""), Integer.Parse(GetSetting(sCompany, sApp, "ProxyPortHTTP", "")))
                    If GetSetting(sCompany, sApp, "UseProxyAuthHTTP", "") = "Wahr" Then
                        Dim oNetworkCredential As System.Net.NetworkCredential = New System.Net.NetworkCredential(GetSetting(sCompany, sApp, "ProxyUserHTTP", ""), GetSetting(sCompany, sApp, "ProxyPasswordHTTP", ""), GetSetting(sCompany, sApp, "ProxyDomainHTTP", ""))
                        oWebProxy.Credentials = oNetworkCredential
                    Else
                        oWebProxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                    End If
                    oErrorWS.Proxy = oWebProxy 'Proxyeinstellung hier
                End If
            End If
        Catch
            'nichts machen sonst entsteht eine Fehlerbehandlungsendlosschleife
        End Try

        Dim seriennummer As String
        Dim Seriennummertype As String ' 0 = Vollversion, 1 = Einzelplatz, 2 = Anzahl der kaufmännischen Lizenzen
        Dim Versionsstring As String

        sCompany = "alvedor-bnWin.net"
        sApp = "Programm-Info"
        seriennummer = ""
        Seriennummertype = ""
        Versionsstring = ""
        ' These are read from a separate registry section. GetSetting without a default yields an
        ' empty string for a missing key, which is sent as is.
        seriennummer = GetSetting(sCompany, sApp, "Seriennummer")
        Seriennummertype = GetSetting(sCompany, sApp, "Seriennummertype")
        Versionsstring = GetSetting(sCompany, sApp, "Version")
        Const INT_SERVICETIMEOUT As Integer = 3000
        ' Timeout is in milliseconds, so a stalled service holds up ErrorLog, and the dialog shown
        ' after it, for about 3 seconds before the call gives up.
        oErrorWS.Timeout = INT_SERVICETIMEOUT

        Try
            Dim eProduct As de.alvedor_online.webservice.eProductCode
            ' IS_SOLTERIA selects which of the two product codes is reported.
            If clsBnNETRessources.IS_SOLTERIA Then
                eProduct = de.alvedor_online.webservice.eProductCode.winSOFT
            Else
                eProduct = de.alvedor_online.webservice.eProductCode.bnWin
            End If
            Dim sFehler As String = sErrorMessage
            ' E.g. "System.InvalidOperationException: A ---> System.IO.IOException: B". With no
            ' inner exception, only the first part is sent.
            If sErrorMessageInnerException <> "" Then sFehler = sFehler & " ---> " & sErrorMessageInnerException
            oErrorWS.LogError2("<SERVICE-KEY>", seriennummer, eProduct, sProgrammTeil, sFehler, sStackTrace, clsBnNETInit.LoginInfo, Versionsstring, Seriennummertype, sKomponente, sProzedur, "", "", "")
        Catch ex As Exception
            ' Every failure of the remote call is swallowed, so reporting never raises a second
            ' error from inside ErrorLog.
            Exit Sub
        End Try
    End Sub

End Class
