''' <summary>
''' Spezielle Klasse zum Initialisieren.
''' Für die Initialisierung von allen bnNET-Klassen.
''' </summary>
''' <remarks></remarks>
Public Class clsBnNETInit


#Region "Members"
    ' Muss so am Anfang definiert werden, das das abgedeckt wird.
    ''' <summary>
    ''' HINWEIS ZUM KOMPATIBITLITÄTSMODUS.
    ''' =================================
    ''' 
    ''' Bitte beachten, dass alle Datenbankpfade, die in dieser Klasen deklariert
    ''' werden, VORLÄUFIG auf "bnBase_4_5_1-kompatiblen"-Pfaden basieren.
    ''' 
    ''' Das soll helfen, um auf unterschiedlich interpretierten Life- (Server) und 
    ''' Demosystemene/PCs eine Kompatiblität zu begründen.
    ''' </summary>
    ''' <remarks></remarks>
    Structure DatenbankPfadeStructure

        Public AdressenPfadKomplett As String
        Public ProjektPfadKomplett As String
        Public RegiePfadKomplett As String
        Public JournalePfadKomplett As String
        Public GrunddatenPfadKomplett As String
        Public BestelldatenPfadKomplett As String
        Public BarverkaufPfadKomplett As String
        Public BarverkaufProtokollPfadKomplett As String
        Public WartungPfadKomplett As String
        Public GeschichtePfadKomplett As String
        Public TerminPfadKomplett As String
        Public ArchivdatenPfadKomplett As String
        Public PreisspiegelPfadKomplett As String
        Public HauptlagerPfadKomplett As String
        Public HauptlagerProtokollPfadKomplett As String
        Public ReferenzdatenPfadKomplett As String
        Public PersonalPfadKomplett As String
        Public BautagebuchPfadKomplett As String
        Public GeraetePfadKomplett As String
        Public EingangsRechnungsBuchPfadKomplett As String
        Public AktivitaetenmanagementPfadKomplett As String
        Public MontageauftragsjournalPfadKomplett As String
        Public ArtikelverzeichnisPfadKomplett As String


        Public BenutzerdatenPfadKomplett As String

        Public ArtikeldatenbankSQL As String

    End Structure

    Private Shared m_sLoginInfo As String
    Private Shared m_sAppPath As String = ""
    Private Shared m_password As String = ""

    Private Shared m_bEigeneGrundDaten As Boolean
    ''' <summary>
    ''' Merker, dass der Parameter bnEigeneGrundDaten bereits einmal definiert wurde.
    ''' Ist notwendig, die Meldung einer Aenderung unterdruecken zu koennen.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _eigeneGrunddatenGesetzt As Boolean

    Private Shared m_sParam As String = ""

    ''' <summary>
    ''' Stays Nothing until a caller assigns an array; nothing in this class fills it.
    ''' </summary>
    Public Shared Datenbankpfade As DatenbankPfadeStructure() = Nothing
#End Region

#Region "Constructor"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Initialisiert die Klasse zur Uebergabe von mehreren Parametern.
    ''' </summary>
    ''' <param name="sAppPath">Pfad zur Anwendung</param>
    ''' <param name="sLoginInfo">Zeichenkette zur Anmeldung</param>
    ''' <param name="bEigeneGrundDaten"></param>
    ''' <remarks></remarks>
    Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        ' All properties are Shared, so any constructor overwrites the process-wide values and may
        ' raise a change message. AppPath is set before LoginInfo, so the background load starts
        ' on the LoginInfo set once both hold values.
        AppPath = sAppPath
        LoginInfo = sLoginInfo
        EigeneGrundDaten = bEigeneGrundDaten
        Param = ""
    End Sub
    ''' <summary>
    ''' Initialisiert die Klasse zur Uebergabe von mehreren Parametern.
    ''' </summary>
    ''' <remarks></remarks>
    Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String)
        AppPath = sAppPath
        LoginInfo = sLoginInfo
        EigeneGrundDaten = bEigeneGrundDaten
        Param = sParam

    End Sub

    ''' <summary>
    ''' Copy-ctr für die Ableitung.
    ''' </summary>
    ''' <param name="oInit"></param>
    ''' <remarks></remarks>
    Sub New(ByVal oInit As clsBnNETInit)
        With oInit
            ' oInit only supplies the current shared values, so these assignments report nothing.
            ' They do start the base data load again.
            AppPath = .AppPath
            LoginInfo = .LoginInfo
            EigeneGrundDaten = .EigeneGrundDaten
            ' Param is not taken over from oInit but cleared.
            Param = ""
        End With
    End Sub
    ''' <summary>
    ''' Copy-ctr für die Ableitung.
    ''' </summary>
    ''' <param name="oInit"></param>
    ''' <remarks></remarks>
    Sub New(ByVal oInit As clsBnNETInit, ByRef sParam As String)
        With oInit
            AppPath = .AppPath
            LoginInfo = .LoginInfo
            EigeneGrundDaten = .EigeneGrundDaten
            Param = sParam
        End With
    End Sub

#End Region

#Region "Properties"
    'Wozu ist die AppPath wichtig zum Initialisieren der Datenbanken
    ''' <summary>
    ''' Klassenwert für den AppPath, um den der Anwendungs-Pfad zwischenspeichern zu können.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property AppPath() As String
        Get
            Return m_sAppPath
        End Get
        Set(ByVal Value As String)
            ' The first assignment, and the first after ResetAppPath, never reports. Paths
            ' differing only in case count as equal.
            If Not m_sAppPath = "" Then

                ' Wurde bereits einmal initialisiert.
                ' Falls sich der Wert geändert hat, Grunddaten neu einlesen.
                If Not m_sAppPath.ToUpper = Value.ToUpper Then
                    ' -> Zugriff auf die ClientLogin-Klasse wäre nur über IBNLogin-Interface möglich gewesen.
                    ' Darum nur eine Message-Box an dieser Stelle bei möglicher Aenderung.
                    ReportChange("AppPath wird geändert von '" & m_sAppPath & "' auf '" & Value & "'.")
                End If

            End If
            ' The report does not block the change; the new value is always stored.
            m_sAppPath = Value

            LadeGrunddaten()

        End Set
    End Property

    Private Shared Sub LadeGrunddaten()

        ' Interne Tabellen einlesen
        If Not String.IsNullOrEmpty(AppPath) AndAlso Not String.IsNullOrEmpty(LoginInfo) Then

            ' Nur Lesen, wenn bereits angemeldet.
            If System.IO.File.Exists(AppPath & "BNWININS.Log") Then Return

            ' Every failure here is swallowed: a missing DLL, a missing type (GetType gives
            ' Nothing, so GetMethod then throws), or a missing method. The base data then stays
            ' unloaded without any message.
            Try

                ' BnNET-Runtime-Library laden 
                Dim Assembly As System.Reflection.Assembly

                ' The test is case-sensitive and also matches deeper folders. "C:\App\bin\Debug"
                ' loads "C:\App\bin\Debug\bnNETBasics.dll", while "C:\App" loads
                ' "C:\App\bin\bnNETBasics.dll". A folder spelled "\Bin" takes the second branch.
                If My.Application.Info.DirectoryPath.Contains(IO.Path.DirectorySeparatorChar & "bin") Then
                    Assembly = Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\" & "bnNETBasics.dll")
                Else
                    Assembly = Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\bin\" & "bnNETBasics.dll")
                End If

                ' Namespace und Klasse übergeben, dann kann auf die Members/Methods der Klasse zugegriffen werden
                Dim objBnNetAlleGrdAsync As Object = Assembly.CreateInstance("ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv")
                Dim typeBnNetAlleGrdAsync As Type = Assembly.GetType("ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv")

                ' The lookup is by name only and Invoke passes no arguments, so the target must be
                ' a single parameterless method. An overload would make GetMethod throw, and that
                ' is swallowed below.
                Dim methodBnNetAlleGrdAsync As System.Reflection.MethodInfo = typeBnNetAlleGrdAsync.GetMethod("AufbauInterneTabelleAsync")
                methodBnNetAlleGrdAsync.Invoke(objBnNetAlleGrdAsync, Nothing)

            Catch ex As Exception

            End Try
        End If

    End Sub

    Public Shared Sub ResetAppPath()
        ' Clears without a report or a load, so the next AppPath assignment counts as the first
        ' one.
        m_sAppPath = ""
    End Sub
    ''' <summary>
    ''' Klassenwert für das Passwort, um das Anwendungs-Passwort zwischenspeichern zu können.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property Password() As String
        Get
            Return m_password
        End Get
        Set(ByVal Value As String)
            m_password = Value

        End Set
    End Property

    ''' <summary>
    ''' Klassenwert für die LoginInfo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property LoginInfo() As String
        Get
            Return m_sLoginInfo

        End Get
        Set(ByVal Value As String)
            Dim sFirmenIdFromValue As String = ""
            sFirmenIdFromValue = GetFirmenId(Value)

            ' Wurde bereits einmal initialisiert.
            ' Falls sich die FirmenId geändert hat, Fehlermeldung.
            If Not FirmenID = "" Then
                ' Only the company part is compared, ignoring case. A change of the user part
                ' alone gives no message, and so does any change while the old value had no tab
                ' (FirmenID is then "").
                If Not sFirmenIdFromValue.ToUpper = FirmenID.ToUpper Then
                    ' -> Zugriff auf die ClientLogin-Klasse wäre nur über IBNLogin-Interface möglich gewesen.
                    ' Darum nur eine Message-Box an dieser Stelle bei möglicher Aenderung.

                    ReportChange("Logininfo wird geändert von '" & m_sLoginInfo & "' auf '" & Value & "'.")

                End If
            End If

            m_sLoginInfo = Value

            LadeGrunddaten()

        End Set
    End Property

    Public Shared Sub ResetLoginInfo()
        ' With LoginInfo empty, FirmenID is "", so the next assignment reports nothing.
        m_sLoginInfo = ""
    End Sub

    ''' <summary>
    ''' Die aktuell aktive BenutzerID.
    ''' Ist aus der LoginInfo abgeleitet.
    ''' </summary>
    Public Shared ReadOnly Property BenutzerID() As String
        Get
            ' In Visual Basic, Nothing = "" is True, so the unset initial value also returns "".
            If m_sLoginInfo = "" Then
                Return ""
            Else
                ' LoginInfo is "<FirmenID><Tab><BenutzerID>", e.g. "A" & vbTab & "B" gives "B".
                ' Without a tab the whole string is taken as the user ID.
                Dim Parts() As String = Split(m_sLoginInfo, vbTab)
                If UBound(Parts) > 0 Then
                    Return Parts(1)
                Else
                    Return Parts(0)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Klassenwert für die FirmenId
    ''' Ist aus der LoginInfo abgeleitet.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property FirmenID() As String
        Get
            Return GetFirmenId(m_sLoginInfo)
        End Get
    End Property

    ''' <summary>
    ''' Klassenwert für EigeneGrundDaten
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property EigeneGrundDaten() As Boolean
        Get
            Return m_bEigeneGrundDaten
        End Get
        Set(ByVal Value As Boolean)
            ' Only the very first assignment skips the report. There is no reset for this flag, so
            ' it stays set for the rest of the process. This setter does not reload base data.
            If _eigeneGrunddatenGesetzt Then
                If Not m_bEigeneGrundDaten = Value Then

                    ' -> Zugriff auf die ClientLogin-Klasse wäre nur über IBNLogin-Interface möglich gewesen.
                    ' Darum nur eine Message-Box an dieser Stelle bei möglicher Aenderung.
                    ReportChange("EigeneGrundDaten wird geändert von '" & CStr(m_bEigeneGrundDaten) & "' auf '" & CStr(Value) & "'.")

                End If
            End If
            _eigeneGrunddatenGesetzt = True
            m_bEigeneGrundDaten = Value
        End Set
    End Property

    ''' <summary>
    ''' Klassenwert für den Param-Aufrufparameter
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property Param() As String
        Get
            Return m_sParam
        End Get
        Set(ByVal Value As String)
            m_sParam = Value
        End Set
    End Property

#End Region

#Region "Methods"


    ''' <summary>
    ''' Ermittelt die FirmenId-String aus der LoginInfo-Connection-String.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetFirmenId(ByVal sLoginInfo As String) As String

        If sLoginInfo = "" Then
            Return ""
        Else
            ' "A" & vbTab & "B" gives "A". A value without a tab has no company part and gives "".
            Dim Parts() As String = Split(sLoginInfo, vbTab)
            If UBound(Parts) > 0 Then
                Return Parts(0)
            Else
                Return ""
            End If
        End If

    End Function


    ''' <summary>
    ''' Stellt fest, welche Methode am nächsten an der aktuellen Assembly dran ist.
    ''' </summary>
    ''' <param name="sStackTrace"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetCallingMethod(ByRef sStackTrace As String) As String

        Dim sAufrufer As String = ""
        sStackTrace = ""

        Dim x As StackTrace = New StackTrace
        For Each Frame As StackFrame In x.GetFrames
            If sStackTrace = "" Then
                sStackTrace = Frame.GetMethod().Module.Name & ": " & Frame.GetMethod().Name
            Else
                sStackTrace &= vbCrLf & Frame.GetMethod().Module.Name & ": " & Frame.GetMethod().Name
            End If

            ' Frames from this assembly, including ReportChange and the property setters, are
            ' skipped. The first foreign frame is the caller, and the result is "" if the whole
            ' stack lies in this assembly.
            If Not Frame.GetMethod().Module.Assembly.GetName().Name = Reflection.Assembly.GetExecutingAssembly.GetName.Name And sAufrufer = "" Then
                sAufrufer = Frame.GetMethod().Module.Name & ": " & Frame.GetMethod().Name
            End If

        Next
        x = Nothing

        Return sAufrufer
    End Function

    ''' <summary>
    ''' Nötigenfalls eine Meldung ausgeben, dass eine Veränderung an der Einstellung vorgenommen wird.
    ''' </summary>
    ''' <param name="sInfo"></param>
    ''' <remarks></remarks>
    Private Shared Sub ReportChange(ByVal sInfo As String)

        Dim sAufrufer As String = ""
        Dim sStackTrace As String = ""
        sAufrufer = GetCallingMethod(sStackTrace)

        Dim sMessage As String = ""

        sMessage = sInfo & vbCrLf & "Aufrufer = '" & sAufrufer & "'"

        Try
            ' Clipboard access needs an STA thread. If it throws, the MessageBox is skipped as
            ' well, so off the UI thread a change may go unreported.
            Windows.Forms.Clipboard.Clear()
            Windows.Forms.Clipboard.SetText(sMessage & vbCrLf & "-------------------------" & vbCrLf & "StackTrace:" & vbCrLf & sStackTrace)

            MessageBox.Show(sMessage & vbCrLf & "Weitere Informationen in der Zwischenablage.",
               "bnNETBasis", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Kann innerhalb von Threads zu Fehlermeldungen führen.
        End Try

    End Sub

#Region "Geladen, um thirdparty-Libs in output-Pfad zu installieren"

    ''' <summary>
    ''' In einem Plugin/einem abhängigen Projekt müssen die Thirdparty-Libs
    ''' mitgeladen werden. Ansonsten kommt es zu Schutzverletzungen ("access violations")!
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DummyForLoadingThirdParty()

    End Sub


#End Region
#End Region

#Region "Lizenzierung und Archivinformationen"

    Public Shared Property Lizenzierung() As Object

    Public Shared Property LizenzierungEingeloggt As Boolean

    Public Shared Property ArchivInformationen As ArchivInformationen


#End Region

    ''' <summary>
    ''' HINWEIS:
    ''' Aus "Modul_befehle.vb"-Kopie. Da über bnNETBasis auf die Datentypen zugegriffen wird, muss das hier im Interface deklariert sein.
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IBnInit
        Inherits IDisposable

        ''' <summary>
        ''' Initialisierung mit dem Struct.
        ''' </summary>
        ''' <param name="oInit"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Function Init(ByVal oInit As clsBnNETInit) As Boolean

        ''' <summary>
        ''' Initialisierung mit dem Struct und dem Paramater-String.
        ''' </summary>
        ''' <param name="oInit"></param>
        ''' <param name="sParam"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean

        ''' <summary>
        ''' Initialisierung mit mehreren Eigenschaften.
        ''' </summary>
        ''' <param name="sAppPath"></param>
        ''' <param name="sLoginInfo"></param>
        ''' <param name="bEigeneGrundDaten"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean

        ''' <summary>
        ''' Initialisierung mit mehreren Eigenschaften.
        ''' Rückgabe dschParams (z.B. für die Initialisierung von bnDocAT32 etc.)
        ''' </summary>
        ''' <param name="sAppPath"></param>
        ''' <param name="sLoginInfo"></param>
        ''' <param name="bEigeneGrundDaten"></param>
        ''' <param name="sParam">dschParams als String</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
    End Interface

End Class
