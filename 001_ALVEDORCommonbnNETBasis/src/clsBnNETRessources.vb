Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System
Imports System.Environment
Imports Microsoft.Win32.Registry

''' <summary>
''' The Obsolete attribute makes every use of this class produce a compiler warning that points
''' callers to the other DLL.
''' </summary>
<Obsolete("bnNETBasics.dll benutzen")> _
Public Class clsBnNETRessources

    ''' <summary>
    ''' This class only stores this object for callers through SpellCheckObject; nothing here uses
    ''' it.
    ''' </summary>
    Private Shared m_SpellCheckObject As Object

    'Steuert die Anzeige der SOLTERIA-Spezifischen Gegebenheiten im BN
    Private Shared m_bIsSolteria As Boolean = False

    'Allgemein
    Private m_sModulName As String = ""

    'Bnwin....
    Private Shared m_dtVerarbeitungsDatum As Date = Now
    ''' <summary>
    ''' Base product name, shown alone or appended to a module name by APP_NAME and GetAppName.
    ''' </summary>
    Private Shared m_sBnwinName As String = "alvedor-bnWin.net"
    ''' <summary>
    ''' Names of the embedded icon files; GetIcon puts the resource namespace in front of them.
    ''' </summary>
    Private Shared m_sIconName16x16 As String = "ALVEDORForms16.ico"
    Private Shared m_sIconName32x32 As String = "ALVEDORForms32.ico"
    ''' <summary>
    ''' Folder under Program Files that BNWINLOCAL_PATH builds on; the help and service DLL paths
    ''' derive from it.
    ''' </summary>
    Private Shared m_sPathBnwinLocal As String = "bnwinlocal"

    Public Enum enuCursors
        ContextMenu = 1
        ContextMenuHand = 2
        CopyCursor = 3
    End Enum

    Private Enum enuIconSize
        Icon16x16 = 0
        Icon32x32 = 1
    End Enum

    Public Shared ReadOnly Property IS_SOLTERIA() As Boolean
        Get
            Return m_bIsSolteria
        End Get
    End Property

    Public Shared ReadOnly Property BNWIN_NAME() As String
        Get
            Return m_sBnwinName
        End Get
    End Property

    ''' <summary>
    ''' Per-instance, unlike the shared fields, so each instance can show its own module title.
    ''' </summary>
    Public Property MODUL_NAME() As String
        Get
            Return m_sModulName
        End Get
        Set(ByVal Value As String)
            m_sModulName = Value
        End Set
    End Property

    '# Ermittelt den anzuzeigenden Titel des aktuellen Moduls
    Public ReadOnly Property APP_NAME() As String
        Get
            ' Nothing and "" both give only the product name; "Lager" gives "Lager für
            ' alvedor-bnWin.net".
            If m_sModulName Is Nothing Then
                Return m_sBnwinName
            ElseIf m_sModulName = "" Then
                Return m_sBnwinName
            Else
                Return m_sModulName & " für " & m_sBnwinName
            End If
        End Get
    End Property

    Public ReadOnly Property APP_ICON16x16() As Drawing.Icon
        Get
            Dim x As Bitmap = GetIcon(enuIconSize.Icon16x16)
            ' BitmapToIcon disposes the bitmap it receives, so x must not be used after this call.
            If x Is Nothing Then Return Nothing Else Return BitmapToIcon(x)
        End Get
    End Property

    Public ReadOnly Property APP_ICON32x32() As Drawing.Icon
        Get
            Dim x As Bitmap = GetIcon(enuIconSize.Icon32x32)
            If x Is Nothing Then Return Nothing Else Return BitmapToIcon(x)
        End Get
    End Property

    Public ReadOnly Property APP_ICON16x16AsImage() As Image
        Get
            Return GetIcon(enuIconSize.Icon16x16)
        End Get
    End Property


    Public ReadOnly Property APP_ICON32x32AsImage() As Image
        Get
            Return GetIcon(enuIconSize.Icon32x32)
        End Get
    End Property

    ''' <summary>
    ''' Each call reads the resource again and returns a new Bitmap, which the caller must dispose.
    ''' </summary>
    Public ReadOnly Property APP_ICON16x16AsBitmap() As Bitmap
        Get
            Return GetIcon(enuIconSize.Icon16x16)
        End Get
    End Property

    Public ReadOnly Property APP_ICON32x32AsBitmap() As Bitmap
        Get
            Return GetIcon(enuIconSize.Icon32x32)
        End Get
    End Property

    ''' <summary>
    ''' Reads the icon for the chosen size from the assembly of the runtime type, copies it into a
    ''' Bitmap, and frees the icon and the stream. Returns Nothing when the resource is not found.
    ''' </summary>
    Private Function GetIcon(ByVal nIconSize As enuIconSize) As Image

        Dim oAssembly As [Assembly]
        Dim sIconName As String
        Dim oStream As UnmanagedMemoryStream
        Dim oIcon As Drawing.Icon

        If nIconSize = enuIconSize.Icon16x16 Then
            sIconName = m_sIconName16x16
        Else
            sIconName = m_sIconName32x32
        End If
        'Zeile entsteht durch die Reihenfolge im Projekt Properties
        oAssembly = Me.GetType.Assembly
        ' The manifest name is the resource namespace plus the file name. Renaming either makes
        ' this return Nothing, and every icon property then returns Nothing.
        oStream = oAssembly.GetManifestResourceStream("ALVEDOR.Common.bnNETBasis." & sIconName)

        If oStream IsNot Nothing Then
            If nIconSize = enuIconSize.Icon16x16 Then
                ' The size arguments pick the image in the .ico file that comes closest to 16x16
                ' or 32x32.
                oIcon = New Drawing.Icon(oStream, 16, 16)
            Else
                oIcon = New Drawing.Icon(oStream, 32, 32)
            End If
            ' ToBitmap makes an independent bitmap, so the icon and stream can be disposed right
            ' after.
            Dim oBitmap As Bitmap = oIcon.ToBitmap
            oIcon.Dispose()
            oStream.Dispose()
            Return oBitmap
        Else
            Return Nothing
        End If

    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' GetHicon creates an unmanaged icon handle that must be freed with DestroyIcon, and
    ''' Icon.FromHandle does not free it. The caller therefore gets a clone while the temporary
    ''' wrapper is disposed.
    ''' </summary>
    Private Shared Function BitmapToIcon(ByVal x As Bitmap) As Drawing.Icon
        Dim hIcon As IntPtr = x.GetHicon
        Try
            Using oTemp As Drawing.Icon = Icon.FromHandle(hIcon)
                Return CType(oTemp.Clone, Drawing.Icon)
            End Using
        Finally
            ' The handle is destroyed only on NT platforms. The source bitmap is always disposed,
            ' so passing a bitmap hands it over to this method.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
            x.Dispose()
        End Try
    End Function


    Public Shared ReadOnly Property BNWINLOCAL_PATH() As String
        Get
            ' ProgramFiles(x86) exists only on 64-bit Windows; when it is missing the value is
            ' empty and ProgramFiles is used. For example, "C:\Program Files (x86)" becomes
            ' "C:\Program Files (x86)\bnwinlocal\".
            Dim sPathBase As String = System.Environment.GetEnvironmentVariable("ProgramFiles(x86)")
            If sPathBase = "" Then sPathBase = System.Environment.GetEnvironmentVariable("ProgramFiles")
            ' Adds the separator only if it is missing, so a base path that already ends in "\"
            ' does not get a double backslash.
            If Not sPathBase.EndsWith("\") Then sPathBase = sPathBase & "\"
            Return sPathBase & m_sPathBnwinLocal & "\"
        End Get
    End Property

    '# Versorgt den Anwender mit einfachen Cursor-Objekten
    Public ReadOnly Property Cursor(ByVal nCursor As clsBnNETRessources.enuCursors) As Cursor
        Get
            ' Cursor files are loaded as resources of the runtime type's assembly and namespace.
            ' CopyCursor has no case and falls through to the default cursor.
            Select Case nCursor
                Case enuCursors.ContextMenu
                    Return New Cursor(Me.GetType, "ContextMenu.cur")
                Case enuCursors.ContextMenuHand
                    Return New Cursor(Me.GetType, "ContextMenuHand.cur")
                Case Else
                    Return Cursors.Default
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Shared and initialised to the moment the class is first used, until a caller sets another
    ''' date.
    ''' </summary>
    Public Shared Property VERARBEITUNGS_DATUM() As Date
        Get
            Return m_dtVerarbeitungsDatum
        End Get
        Set(ByVal Value As Date)
            m_dtVerarbeitungsDatum = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the last two digits of the year*100+week value. For example, 202053 gives 53; the
    ''' error value -1 gives "-1", so -1 is returned.
    ''' </summary>
    Public Shared Function getKW(ByVal datum As Date) As Integer
        Return Strings.Right(GetCalendarWeek_WithYear(datum), 2)
    End Function

    Private Shared Function GetCalendarWeek_WithYear(ByVal dt As Date) As Integer
        Dim rtn As Integer = -1
        Try
            ' Monday to Wednesday (DayOfWeek 1–3) move forward to Thursday–Saturday of the same
            ' Monday-based week. The week stays the same, but the week and year come from the
            ' later day. For example, Monday 2007-12-31 becomes 2008-01-03, which is week 1 and
            ' gives 200801.
            If CInt(dt.DayOfWeek) >= 1 AndAlso CInt(dt.DayOfWeek) <= 3 Then dt = dt.AddDays(3)
            Dim cc As System.Globalization.Calendar = System.Threading.Thread.CurrentThread.CurrentCulture.Calendar
            Dim rtnVal As Integer = cc.GetWeekOfYear(dt, Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
            ' checking week (1-53) if null, first sunday to start of year added, so must be readjust
            If (rtnVal > 50 AndAlso cc.GetMonth(dt) = 1) Then
                Return (cc.GetYear(dt) - 1) * Multiplicator + rtnVal
            ElseIf (rtnVal < 2 AndAlso cc.GetMonth(dt) = 12) Then
                Return (cc.GetYear(dt) + 1) * Multiplicator + rtnVal
            End If
            Return (cc.GetYear(dt) * Multiplicator + rtnVal)
        Catch

            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Multiplying by 100 leaves two digits for week numbers 1–53 below the year.
    ''' </summary>
    Private Shared ReadOnly Property Multiplicator() As Integer
        Get
            Return 100
        End Get
    End Property

    ''' <summary>
    ''' Shared across all instances; only stored and returned here.
    ''' </summary>
    Public Shared Property SpellCheckObject() As Object
        Get
            Return m_SpellCheckObject
        End Get
        Set(ByVal Value As Object)
            m_SpellCheckObject = Value
        End Set
    End Property

    '# Zeigt das Thema sThema der Hilfedatei des Moduls sModul (bnwinlocal\Hilfe\<Modul>.chm)
    Public Shared Sub AufrufHilfe(ByVal sModul As String, ByVal sThema As String)
        ' No parent window is passed, and the topic file is sThema plus ".htm"; for example,
        ' "Start" opens "Start.htm" inside <sModul>.chm.
        Help.ShowHelp(Nothing, BNWINLOCAL_PATH & "Hilfe\" & sModul & ".chm", HelpNavigator.Topic, sThema & ".htm")
    End Sub

    '# Ordner der Druckvorlagen: <AppPath>Formular\ oder sPfad, mit bBenutzerID im Unterordner des Benutzers
    Public Shared Function PrintDefPathinclBenutzerID(ByVal sPfad As String, ByVal bBenutzerID As Boolean) As String
        If sPfad = "" Then sPfad = clsBnNETInit.AppPath & "Formular"
        If Not sPfad.EndsWith("\") Then sPfad = sPfad & "\"
        ' If BenutzerID is empty, no subfolder is added even when bBenutzerID is True. For
        ' example, "C:\Vorl", True, "ABC" gives "C:\Vorl\ABC\".
        If bBenutzerID AndAlso clsBnNETInit.BenutzerID <> "" Then sPfad = sPfad & clsBnNETInit.BenutzerID & "\"
        Return sPfad
    End Function

    '# Ermittelt zum Benutzerkürzel die Personalnummer desselben Mitarbeiters (Personal.BenutzerID -> PersonalNr).
    '# sKorrBenutzer bleibt "", wenn es keinen Mitarbeiter mit diesem Kürzel gibt.
    Public Shared Sub GETKorrBenutzer(ByRef sBenutzerkuerzel As String, ByRef sKorrBenutzer As String, ByVal sParam As String)
        Dim oDB As Object = Nothing
        Dim nErr As Short = 0

        ' The reset comes before the empty-input check, so an empty shortcut also returns "".
        ' sBenutzerkuerzel is passed ByRef but never changed.
        sKorrBenutzer = ""
        If sBenutzerkuerzel = "" Then Return
        Try
            ' Datenbankzugriff über bnNETBasics.dll, wie beim Laden der Grunddaten (clsBnNETInit)
            Dim oAssembly As [Assembly] = [Assembly].Load("bnNETBasics")
            Dim oDBConnect As Object = oAssembly.CreateInstance("ALVEDOR.Basics.bnNETDBConnect.DBConnect")
            oDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            ' The database kind is turned into the DBArten enum value by its name "DB_PERSONAL".
            Dim sPfad As String = oDBConnect.GetDBPfad([Enum].Parse(oAssembly.GetType("ALVEDOR.Basics.bnNETDBConnect.DBArten"), "DB_PERSONAL"))

            oDB = oAssembly.CreateInstance("ALVEDOR.Basics.bnNETDbConn.clsConnDB")
            oDB.OpenDatabase(sPfad, nErr)
            ' Returning inside Try still runs Finally, so the database is closed.
            If nErr <> 0 Then Return

            Dim oRS As Object = oAssembly.CreateInstance("ALVEDOR.Basics.bnNETDbConn.clsConnRS")
            oRS.Database = oDB
            ' The trimmed shortcut is passed as a separate argument for the ? placeholder instead
            ' of being concatenated into the SQL.
            oRS.SQL("SELECT Personal.PersonalNr FROM Personal WHERE Personal.BenutzerID = ?", "KorrBenutzer", nErr, 0, Trim(sBenutzerkuerzel))
            ' Only the first matching row is read if several employees share the shortcut.
            If nErr = 0 AndAlso Not oRS.EOF() Then sKorrBenutzer = CStr(oRS.Field("PersonalNr"))
            oRS.Dispose()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Benutzer", "Fehler beim Ermitteln der Personalnummer zum Benutzer '" & sBenutzerkuerzel & "'!", MessageBoxIcon.Error)
        Finally
            ' Runs after success, after the early Return and after a logged error alike; it is
            ' skipped only if the connection object was never created.
            If oDB IsNot Nothing Then
                oDB.CloseDatabase()
                oDB.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shared counterpart of APP_NAME for callers without an instance; it returns the same strings
    ''' for the same module name.
    ''' </summary>
    Public Shared Function GetAppName(ByVal sModulName As String) As String
        If sModulName Is Nothing Then
            Return m_sBnwinName
        ElseIf sModulName = "" Then
            Return m_sBnwinName
        Else
            Return sModulName & " für " & m_sBnwinName
        End If
    End Function

End Class
