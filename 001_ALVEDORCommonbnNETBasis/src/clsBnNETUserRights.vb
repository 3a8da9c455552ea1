Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Data.Common
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid


''' <summary>
''' Marked obsolete like clsBnNETRessources, so every use of this class gives a compiler warning.
''' </summary>
<Obsolete("bnNETBasics.dll benutzen")> _
Public Class clsBnNETUserRights

    ' Protokolldatei
    Private Shared m_sLogFile As String = "bnNETUserRights.log"
    Private Shared m_sAppName As String = "Benutzerverwaltung"
    ''' <summary>
    ''' Set by the Init overloads and cleared by Dispose. The rights queries below read the shared
    ''' clsBnNETInit members directly, not this field.
    ''' </summary>
    Private Shared m_oInit As clsBnNETInit

    Private UserTableOpen As Boolean
    Private strUserRights As String

    ''' <summary>
    ''' Standard_New für die Userrights
    ''' </summary>
    Public Sub New()
        ' Each instance starts with a buffer of 1000 spaces.
        strUserRights = Space(1000)
    End Sub

    ''' <summary>
    ''' Initialisierungsmethode
    ''' </summary>
    ''' <param name="oInit"></param>
    ''' <returns></returns>
    Public Shared Function Init(ByVal oInit As clsBnNETInit) As Boolean
        ' Forwards with an empty sParam.
        Return Init(oInit, "")
    End Function

    ''' <summary>
    ''' Initialisierungsmethode
    ''' </summary>
    ''' <param name="oInit"></param>
    ''' <param name="sParam"></param>
    ''' <returns></returns>
    Public Shared Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        ' Stores only the reference and always returns True.
        m_oInit = oInit

        Return True
    End Function

    Public Shared Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten, "")
    End Function

    Public Shared Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        ' Builds a new clsBnNETInit from the raw login data; sParam is passed on ByRef.
        m_oInit = New clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)

        Return True
    End Function

    Public Shared Sub Dispose()
        m_oInit = Nothing
    End Sub

    ''' <summary>
    ''' Values rise with access, so a check such as rights &gt;= Write accepts both Write and All.
    ''' </summary>
    Enum EnuUserRights
        None = 0
        Read = 1
        Write = 2
        All = 3
        ' Other spellings of the same four levels, as the calling parts name them.
        Ohne_Recht = None
        KeinRecht = None
        Lese_Rechte = Read
        LeseRecht = Read
        bnLesen = Read
        [ReadOnly] = Read
        Modifitierungsrecht_auf_erlaubte_veränderungen = Write
        EditRecht = Write
        bnChange = Write
        VollZugriff = All
        ReadWrite = All
    End Enum

    Public Shared Function GetUserRights(nProgrammTeil As Integer) As EnuUserRights
        Dim sPath As String = ""
        Dim sTask As String = ""

        Try
            ' ADMIN or an empty user ID gets full rights without the service DLL being loaded.
            If clsBnNETInit.BenutzerID = "ADMIN" Or clsBnNETInit.BenutzerID = "" Then Return EnuUserRights.All

            sTask = "bnwinlocal\bin Pfad ermitteln"
            ' The service DLL is taken from bnwinlocal\bin under Program Files, not from the
            ' application folder.
            sPath = clsBnNETRessources.BNWINLOCAL_PATH & "bin\"

            sTask = "Assembly laden"
            ' sTask records the step reached so the error log names where it failed. LoadFrom on a
            ' path that is already loaded returns the loaded assembly.
            Dim oA As [Assembly] = [Assembly].LoadFrom(sPath & "bnNETBenVerwSrv.dll")

            sTask = "Type der Assembly ermitteln"
            Dim oTService As Type = oA.GetType("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")

            sTask = "Instanz erstellen"
            Dim oService As Object = oA.CreateInstance("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")

            sTask = "Init aufrufen"
            Dim oMI As MethodInfo
            Dim oParam() As Object
            Dim oRet As Object

            '== Init aufrufen ==
            Dim oPTypen(2) As Type
            ' Init is looked up by its exact parameter types (String, String, Boolean). If no such
            ' overload exists, GetMethod returns Nothing and Invoke fails, which is logged under
            ' the step "Init aufrufen".
            oPTypen.SetValue(GetType(String), 0)
            oPTypen.SetValue(GetType(String), 1)
            oPTypen.SetValue(GetType(Boolean), 2)
            oMI = oTService.GetMethod("Init", oPTypen)
            oParam = New Object(2) {}
            oParam(0) = clsBnNETInit.AppPath
            oParam(1) = clsBnNETInit.LoginInfo
            oParam(2) = clsBnNETInit.EigeneGrundDaten

            ' The return value of Init is not checked; the rights query follows in any case.
            oRet = oMI.Invoke(oService, oParam)


            '== verfügbare Rechte abfragen ==
            sTask = "Methode getUserRigt aufrufen"
            ' Looked up by name only, so an overloaded getUserRight would make GetMethod throw an
            ' ambiguity error.
            oMI = oTService.GetMethod("getUserRight")
            oParam = New Object(1) {}
            oParam(0) = clsBnNETInit.BenutzerID
            oParam(1) = nProgrammTeil

            oRet = oMI.Invoke(oService, oParam)

            sTask = "Rückgabewert in enum konvertieren"
            ' Maps the service codes to levels: 10 is Read, 20 is Write, and 30, 40 and 90 are
            ' All. Any other code, such as 25, gives None.
            Select Case CInt(oRet)
                Case 0
                    Return EnuUserRights.None  'Benutzer nicht angemeldet
                Case 10
                    Return EnuUserRights.Read
                Case 20
                    Return EnuUserRights.Write
                Case 30
                    Return EnuUserRights.All
                Case 40
                    Return EnuUserRights.All
                Case 90
                    Return EnuUserRights.All
                Case Else
                    Return EnuUserRights.None 'unbekannt
            End Select


        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Benutzerrechte", "Fehler beim Ermitteln der Benutzerrechte!" & vbNewLine & "Bei: " & sTask & vbNewLine & "bnwinlocal-Pfad = '" & sPath & "'", MessageBoxIcon.Error)
            Return EnuUserRights.None
        End Try

    End Function


    ''' <summary>
    ''' Returns the user's address wildcards joined by commas. Both "no restriction" and failure
    ''' return "", so callers cannot tell them apart.
    ''' </summary>
    Public Shared Function GetAdressEinschraenkung() As String
        Dim sPath As String = ""
        Dim sTask As String = ""

        Try
            ' The same ADMIN and empty-ID shortcut as GetUserRights; here it means no address
            ' restriction.
            If clsBnNETInit.BenutzerID = "ADMIN" Or clsBnNETInit.BenutzerID = "" Then Return ""

            sTask = "bnwinlocal\bin Pfad ermitteln"
            sPath = clsBnNETRessources.BNWINLOCAL_PATH & "bin\"

            sTask = "Assembly laden"
            Dim oA As [Assembly] = [Assembly].LoadFrom(sPath & "bnNETBenVerwSrv.dll")

            sTask = "Typ der Assembly ermitteln"
            Dim oTService As Type = oA.GetType("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")

            sTask = "Instanz erstellen"
            Dim oService As Object = oA.CreateInstance("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")

            sTask = "Init aufrufen"
            Dim oMI As MethodInfo
            Dim oParam() As Object
            Dim oRet As Object

            '== Init aufrufen ==
            Dim oPTypen(2) As Type
            oPTypen.SetValue(GetType(String), 0)
            oPTypen.SetValue(GetType(String), 1)
            oPTypen.SetValue(GetType(Boolean), 2)
            oMI = oTService.GetMethod("Init", oPTypen)
            oParam = New Object(2) {}
            oParam(0) = clsBnNETInit.AppPath
            oParam(1) = clsBnNETInit.LoginInfo
            oParam(2) = clsBnNETInit.EigeneGrundDaten

            oRet = oMI.Invoke(oService, oParam)


            '== verfügbare Rechte abfragen ==
            sTask = "Methode getUserInfo aufrufen"
            ' The array is resized and reused to look up the getUserInfo overload that takes a
            ' single String.
            ReDim oPTypen(0)
            oPTypen.SetValue(GetType(String), 0)
            oMI = oTService.GetMethod("getUserInfo", oPTypen)

            ReDim oParam(0)
            oParam(0) = clsBnNETInit.BenutzerID

            oRet = oMI.Invoke(oService, oParam)
            ' The property is looked up on the type of the returned object, so no compile-time
            ' reference to the service types is needed.
            oTService = oRet.GetType

            sTask = "Eigenschaft getWildCards_Adressen ermitteln"
            Dim oPI As PropertyInfo = oTService.GetProperty("getWildCards_Adressen")

            sTask = "Eigenschaft getWildCards_Adressen auslesen"
            Dim oRet2 = oPI.GetValue(oRet, Nothing)

            sTask = "WildCards in ListOf konvertieren"
            ' If the property is missing, of another type or Nothing, this cast or the loop below
            ' throws; the Catch then logs the error and returns "".
            Dim x As List(Of String) = CType(oRet2, List(Of String))

            Dim sResult As String = ""

            sTask = "WildCards auslesen"
            ' For example, {"A*", "B*"} gives "A*,B*", and an empty list gives "".
            For Each w As String In x
                If sResult = "" Then
                    sResult = w
                Else
                    sResult = sResult & "," & w
                End If
            Next

            Return sResult

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Adresseinschränkungen auslesen", "Fehler beim Auslesen der Adresseinschränkungen!" & vbNewLine & "Bei: " & sTask & vbNewLine & "bnwinlocal-Pfad = '" & sPath & "'", MessageBoxIcon.Error)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Obsolete with error set to True turns any call to this method into a compile error.
    ''' </summary>
    <Obsolete("This method is deprecated, use XXXX instead.", True)> _
    Private Shared Function QueryUserRights(ByVal sProgrammteil As String) As Boolean

        Dim sErr As String = ""
        Dim x As Short

        Try

            If x = 0 Then
                Return True
            Else
                clsBnNETErrorLog.ErrorLog(Err.GetException, m_sAppName, "Fehler beim Lesen der Benutzerrechte für den Programmteil '" & sProgrammteil & "'!", MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(Err.GetException, m_sAppName, "Fehler beim Lesen der Benutzerrechte für den Programmteil '" & sProgrammteil & "'!", MessageBoxIcon.Exclamation)
            Return False
        End Try

    End Function

End Class
