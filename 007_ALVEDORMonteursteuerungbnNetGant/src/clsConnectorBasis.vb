' Provides shared helpers for connector code: a logging switch read from an ini file,
' reflection-based member copying between objects, and a call counter kept in a database table.
' LogFunction ties the parts together: it checks LogingEnabled and then takes two stack frames
' (the calling connector method and its caller) and passes them to WriteIntoDB. That method either
' inserts a ConnectorLog row for the pair or increments its Count. The only state shared across
' calls is the cached logging flag.
Imports System.Text

Friend Class clsConnectorBasis
    ''' <summary>
    ''' ANSI import of the Win32 ini reader: it copies the value (or lpDefault when the key or file
    ''' is missing) into lpReturnedString, limited to nSize characters.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (
                          ByVal lpApplicationName As String,
                          ByVal lpKeyName As String,
                          ByVal lpDefault As String,
                          ByVal lpReturnedString As StringBuilder,
                          ByVal nSize As Int32,
                          ByVal lpFileName As String) As Int32

    ''' <summary>
    ''' Caches the logging switch; once set to True it stays True for the process lifetime.
    ''' </summary>
    Private Shared _bLogingEnabled As Boolean = False

    ''' <summary>
    ''' Re-reads bncontrl.ini under AppPath on every call while logging is off, so switching
    ''' Logging=1 on takes effect without a restart; after that the ini is no longer consulted, so
    ''' switching it back to 0 has no effect until the process restarts.
    ''' </summary>
    Friend Shared ReadOnly Property LogingEnabled As Boolean
        Get
            If Not _bLogingEnabled Then
                If (IniRead("ALVEDOR", "Logging", "0", Common.bnNETBasis.clsBnNETInit.AppPath + "bncontrl.ini") = "1") Then
                    _bLogingEnabled = True
                Else
                    _bLogingEnabled = False
                End If
            Else
                Return _bLogingEnabled
            End If
            Return _bLogingEnabled
        End Get
    End Property

    Private Shared Function IniRead(sSection As String, sKey As String, sDefault As String, sFileName As String) As String
        ' Capacity 255 is passed as nSize, so longer ini values come back truncated.
        Dim oString As New StringBuilder(255)

        GetPrivateProfileString(sSection, sKey, sDefault, oString, oString.Capacity, sFileName)
        Return oString.ToString()
    End Function

    ''' <summary>
    ''' Copies by name from oInput to oOutput: readable properties onto readable-and-writable
    ''' properties of the same name, then every instance field (public or not) onto the field of the
    ''' same name, with no type check. Unmatched members are left unchanged. Returns True boxed as
    ''' Object.
    ''' </summary>
    Public Shared Function HardCopyObject(ByRef oInput As Object, ByRef oOutput As Object) As Object
        Dim iDiv As Integer

        Dim proGet As Reflection.PropertyInfo() = oInput.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        Dim proSet As Reflection.PropertyInfo() = oOutput.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)

        Dim iPropCount = proSet.Length

        Dim iElem As Integer = 0
        Dim iCount As Integer = 0


        For Each Prop As Reflection.PropertyInfo In proGet
            ' The search starts at output index iCount (the input member's position) and wraps
            ' with Mod, so types with the same member order match on the first try. Example: 3
            ' output properties and the input property at position 4 check indexes 1, 2, 0. With
            ' zero output members the loop runs zero times, so Mod never divides by zero.
            For iElem = iCount To iPropCount + iCount - 1
                iDiv = iElem \ iPropCount
                If Prop.CanRead And proSet(iElem Mod iPropCount).CanRead And proSet(iElem Mod iPropCount).CanWrite And Prop.Name = proSet(iElem Mod iPropCount).Name Then
                    proSet(iElem Mod iPropCount).SetValue(oOutput, Prop.GetValue(oInput, Nothing), Nothing)
                    Exit For
                End If
            Next
            iCount += 1
        Next


        Dim fleGet As Reflection.FieldInfo() = oInput.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        Dim fleSet As Reflection.FieldInfo() = oOutput.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)

        iPropCount = fleSet.Length
        iElem = 0
        iCount = 0

        ' A field whose name exists on the input but not the output is skipped silently; a type
        ' mismatch makes SetValue throw.
        For Each Fle As Reflection.FieldInfo In fleGet
            For iElem = iCount To iPropCount + iCount - 1
                iDiv = iElem \ iPropCount
                If Fle.Name = fleSet(iElem Mod iPropCount).Name Then
                    fleSet(iElem Mod iPropCount).SetValue(oOutput, Fle.GetValue(oInput))
                    Exit For
                End If
            Next
            iCount += 1
        Next

        Return True

    End Function

    ''' <summary>
    ''' Same property pass as HardCopyObject, but the second pass maps input fields onto output
    ''' properties of the same name rather than onto fields.
    ''' </summary>
    Public Shared Function CopyObject(ByRef oInput As Object, ByRef oOutput As Object) As Object
        Dim iDiv As Integer

        Dim proGet As Reflection.PropertyInfo() = oInput.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        Dim proSet As Reflection.PropertyInfo() = oOutput.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)

        Dim iPropCount = proSet.Length

        Dim iElem As Integer = 0
        Dim iCount As Integer = 0


        For Each Prop As Reflection.PropertyInfo In proGet
            For iElem = iCount To iPropCount + iCount - 1
                iDiv = iElem \ iPropCount
                If Prop.CanRead And proSet(iElem Mod iPropCount).CanRead And proSet(iElem Mod iPropCount).CanWrite And Prop.Name = proSet(iElem Mod iPropCount).Name Then
                    proSet(iElem Mod iPropCount).SetValue(oOutput, Prop.GetValue(oInput, Nothing), Nothing)
                    Exit For
                End If
            Next
            iCount += 1
        Next


        Dim fleGet As Reflection.FieldInfo() = oInput.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        ' Output properties, not fields, are the targets here, so only input fields whose names
        ' equal a property name get copied.
        Dim fleSet As Reflection.PropertyInfo() = oOutput.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)

        iPropCount = fleSet.Length
        iElem = 0
        iCount = 0

        For Each Fle As Reflection.FieldInfo In fleGet
            For iElem = iCount To iPropCount + iCount - 1
                iDiv = iElem \ iPropCount
                If Fle.Name = fleSet(iElem Mod iPropCount).Name Then
                    fleSet(iElem Mod iPropCount).SetValue(oOutput, Fle.GetValue(oInput), Nothing)
                    ' After a match the next field's search starts two past the matched index.
                    ' Example: a match at index 3 gives iCount 4, then 5 after the increment
                    ' below.
                    iCount = iElem + 1
                    Exit For
                End If
            Next
            iCount += 1
        Next

        Return True

    End Function

    Public Shared Function getBinPath() As String
        Return Common.bnNETBasis.clsBnNETRessources.BNWINLOCAL_PATH & "bin\"
    End Function

    ''' <summary>
    ''' Does nothing unless the ini switch is on. Only the stack frames are recorded; the name and
    ''' parameter text go into sLog, which is not passed on.
    ''' </summary>
    Public Shared Sub LogFunction(ByRef sFunctionName As String, ByRef sParameters As String)

        If LogingEnabled Then
            Dim log As Diagnostics.StackTrace = New Diagnostics.StackTrace(True)

            Dim sLog As Collections.Generic.List(Of String) = New Collections.Generic.List(Of String)
            sLog.Add(String.Format("Log: Method: {0} , Parameters: {1}", sFunctionName, sParameters))

            ' Frame 0 is LogFunction itself, frame 1 its caller and frame 2 the caller's caller,
            ' so at least three frames must exist before frame 2 is read.
            If log.FrameCount > 2 Then
                WriteIntoDB(log.GetFrame(1).GetMethod.ToString(), log.GetFrame(1).GetMethod.DeclaringType.FullName, log.GetFrame(2).GetMethod.ToString(), log.GetFrame(2).GetMethod.DeclaringType.FullName)
            End If

        End If
    End Sub

    ''' <summary>
    ''' File.AppendText creates Logfile.txt if absent but throws if the folder C:\tmp\Log does not
    ''' exist. Lines are written in list order.
    ''' </summary>
    Public Shared Sub AppendToLogFile(ByRef sLine As Generic.List(Of String))
        Dim objStreamWriter As IO.StreamWriter

        objStreamWriter = IO.File.AppendText("C:\tmp\Log\Logfile.txt")
        For Each line As String In sLine
            objStreamWriter.WriteLine(line)
        Next
        objStreamWriter.Flush()
        objStreamWriter.Close()
    End Sub

    ''' <summary>
    ''' Keeps one ConnectorLog row per distinct (connector method, connector type, calling method,
    ''' calling type) combination and counts how many times it was seen.
    ''' </summary>
    Private Shared Sub WriteIntoDB(ByVal sConnectorFunction As String, ByVal sConnectorType As String, ByVal sCallingFunction As String, ByVal sCallingType As String)
        Dim db As Basics.bnNETDbConn.clsConnDB
        Dim rs As Basics.bnNETDbConn.clsConnRS
        Dim sSQL As String
        Dim iRet As Int16
        Dim sDBPfad As String = ""

        Using oDBConnect As Basics.bnNETDBConnect.DBConnect = New Basics.bnNETDBConnect.DBConnect
            oDBConnect.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            sDBPfad = oDBConnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.eMIC)
        End Using

        Dim sDBConnect As String = sDBPfad
        rs = Nothing
        db = Nothing

        Try
            db = New Basics.bnNETDbConn.clsConnDB
            rs = New Basics.bnNETDbConn.clsConnRS

            Dim sDBPfadMandant As String = ""

            ' Resolves the database path for the eMIC database kind from the current login and
            ' base data; this path is what is opened below.
            Using oDBConnect As Basics.bnNETDBConnect.DBConnect = New Basics.bnNETDBConnect.DBConnect
                oDBConnect.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                sDBPfadMandant = oDBConnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.eMIC)
            End Using

            Dim sDBConnectMandant As String = sDBPfadMandant

            Try
                db.OpenDatabase(sDBConnectMandant, iRet)
            Catch ex As Exception
                Throw
            End Try

            rs.Database = db
            sSQL = "SELECT * "
            sSQL += " FROM [ConnectorLog]"
            ' Single quotes are doubled so that method signatures containing quotes stay inside
            ' the SQL string literals.
            sSQL += "   where ConnectorFunction='" & sConnectorFunction.Replace("'", "''") & "' and ConnectorType='" & sConnectorType.Replace("'", "''") & "' and CallingFunction= '" & sCallingFunction.Replace("'", "''") & "' and CallingType='" & sCallingType.Replace("'", "''") & "'"
            rs.SQL(sSQL, "ConnetorLog", iRet)

            ' No matching row means this call path is new: Timestamp records when it was first
            ' logged and Count starts at 1. Later calls only increment Count, and Timestamp is
            ' left unchanged.
            If rs.EOF Then
                rs.AddNew()
                rs("ConnectorFunction") = sConnectorFunction
                rs("ConnectorType") = sConnectorType
                rs("CallingFunction") = sCallingFunction
                rs("CallingType") = sCallingType
                rs("Timestamp") = Now()
                rs("Count") = 1
            Else
                rs("Count") += 1
            End If
            ' Update writes either the new row or the incremented count; nothing is saved without
            ' it.
            rs.Update()

        Catch ex As Exception
            Throw
        Finally
            If Not rs Is Nothing Then
                rs.Dispose()
            End If

            If Not db Is Nothing Then
                db.CloseDatabase()
                db.Dispose()
            End If
        End Try

    End Sub

End Class
