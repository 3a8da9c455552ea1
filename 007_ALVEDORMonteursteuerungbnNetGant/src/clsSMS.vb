' Wraps an SMS component that is loaded at runtime from a DLL in the bin folder and driven
' entirely through reflection, so this project compiles without a reference to it. The assembly is
' cached in a shared field for all instances, while each instance keeps its own target object in
' oSMS, either handed to the wrapping constructor or created by an Init overload. Each public
' member resolves the same-named method on the loaded type by its exact parameter types, invokes
' it on oSMS and copies any ByRef values back to the caller. An Init overload, or the wrapping
' constructor, must run before the other calls. Failures are logged and turned into False, 0 or a
' plain return, and Dispose forwards to the target's Dispose before dropping the reference.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' SMS Verteiler
''' </summary>
Public Class clsSMS : Implements IDisposable

#Region "SMS"
    ''' <summary>
    ''' Shared across all instances, so the DLL is loaded at most once per process once a load has
    ''' succeeded.
    ''' </summary>
    Private Shared _assmSMS As Reflection.Assembly
    Private ReadOnly Property assmSMS() As Reflection.Assembly
        Get
            Try
                ' Lazy load: a failed load leaves the field Nothing, so the next access tries
                ' again. The file name is appended directly to getBinPath(), so that path must
                ' already end with a directory separator.
                If _assmSMS Is Nothing Then
                    Dim sAssemblyPath As String = clsConnectorBasis.getBinPath() & "bnNETSMS.dll"
                    _assmSMS = System.Reflection.Assembly.LoadFrom(sAssemblyPath)
                End If
                Return _assmSMS
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly SMS im Connector")
                ' After a load failure, callers get Nothing, and their own GetType or GetMethod
                ' call then raises a NullReferenceException inside their Try, which is logged a
                ' second time.
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Per-instance cache of the target type, unlike the shared assembly. If Assembly.GetType finds
    ''' no such type it returns Nothing, so the lookup is repeated on every access.
    ''' </summary>
    Private _oTypeSMS As Type
    Private ReadOnly Property oTypeSMS() As Type
        Get
            Try
                If _oTypeSMS Is Nothing Then _oTypeSMS = assmSMS.GetType("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS")
                Return _oTypeSMS
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsPrivoLia im Connector")
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The instance that every forwarding method invokes on. While it is Nothing, the public
    ''' methods throw inside their own Try and only log the error.
    ''' </summary>
    Public oSMS As Object = Nothing
#End Region
    ''' <summary>
    ''' Copies of the values last passed to InitErrorLog; the code shown here only writes them.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String


    ''' <summary>
    ''' Leaves oSMS Nothing; one of the Init overloads must create the target before anything else
    ''' is called.
    ''' </summary>
    Sub New() : End Sub

    ''' <summary>
    ''' Wraps an object that was created elsewhere. The parameter e is never read; it only gives
    ''' this constructor a signature distinct from any other overload.
    ''' </summary>
    Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oSMS = oObject
            ' Reading oTypeSMS loads the assembly and resolves the type up front. The resolved
            ' type is not compared with oObject.
            Dim oType = oTypeSMS() 'Object auf Typ SMS testen
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub

#Region "Init/Dispose"
#Region "Init..."
    ''' <summary>
    ''' initSMS receives the shared AppPath, LoginInfo and EigeneGrundDaten of clsBnNETInit, not
    ''' members of oInit, while the target's own Init(clsBnNETInit) receives oInit itself.
    ''' </summary>
    Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            If Not initSMS(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo _
                           , clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            ' A one-element signature array makes GetMethod pick only the single-parameter Init
            ' overload. If no method matches, mi is Nothing and the next line throws, so the call
            ' is logged and returns False.
            Dim lTypes() As Type = New System.Type(0) {}
            lTypes.SetValue(GetType(clsBnNETInit), 0)
            Dim mi As System.Reflection.MethodInfo = oTypeSMS.GetMethod("Init", lTypes)
            ' Sizing the array from the resolved method's parameter count keeps it in step with
            ' the signature; here the upper bound is 1 - 1 = 0, giving one slot.
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = oInit
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            ' DirectCast needs the boxed result to be exactly a Boolean. Any other result type
            ' raises InvalidCastException, which is logged and returns False.
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Same flow as the single-argument overload, plus a string the target may change and hand
    ''' back.
    ''' </summary>
    Function Init(ByVal oInit As clsBnNETInit _
        , ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If Not initSMS(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo _
                           , clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If
            Dim lTypes() As Type = New System.Type(1) {}
            lTypes.SetValue(GetType(clsBnNETInit), 0)
            ' MakeByRefType is needed so GetMethod matches a String ByRef parameter; a plain
            ' GetType(String) would not match that signature.
            lTypes.SetValue(GetType(String).MakeByRefType, 1) 'Parameter byRef
            Dim mi As System.Reflection.MethodInfo = oTypeSMS.GetMethod("Init", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = oInit
            lParam(1) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            ' Invoke writes ByRef results back into the argument array, not into sParam. Copying
            ' the slot back is what makes the target's change visible to the caller.
            sParam = CType(lParam(1), String)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Here the same three explicit values both set up the error log through initSMS and go to the
    ''' target's Init.
    ''' </summary>
    Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String _
        , ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(System.String, System.String, Boolean)")
            If Not initSMS(sAppPath, sLoginInfo _
                           , bEigeneGrundDaten) Then
                Return False
            End If

            ' Signature String, String, Boolean, in this order; a different order would resolve a
            ' different overload or none.
            Dim lTypes() As Type = New System.Type(2) {}
            lTypes.SetValue(GetType(String), 0)
            lTypes.SetValue(GetType(String), 1)
            lTypes.SetValue(GetType(Boolean), 2)
            Dim mi As System.Reflection.MethodInfo = oTypeSMS.GetMethod("Init", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sAppPath
            lParam(1) = sLoginInfo
            lParam(2) = bEigeneGrundDaten
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Same as the three-argument overload, with a fourth String ByRef that the target can rewrite.
    ''' </summary>
    Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String _
        , ByVal bEigeneGrundDaten As Boolean _
        , ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
            If Not initSMS(sAppPath, sLoginInfo _
                           , bEigeneGrundDaten) Then
                Return False
            End If

            Dim lTypes() As Type = New System.Type(3) {}
            lTypes.SetValue(GetType(String), 0)
            lTypes.SetValue(GetType(String), 1)
            lTypes.SetValue(GetType(Boolean), 2)
            lTypes.SetValue(GetType(String).MakeByRefType, 3)
            Dim mi As System.Reflection.MethodInfo = oTypeSMS.GetMethod("Init", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sAppPath
            lParam(1) = sLoginInfo
            lParam(2) = bEigeneGrundDaten
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            ' Copies the ByRef result out of slot 3. If Invoke throws, this line is skipped and
            ' the caller's sParam keeps its input value.
            sParam = CType(lParam(3), String)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Reached only through DisposeSMS. Errors here are logged and not rethrown, so DisposeSMS
    ''' still clears oSMS afterwards.
    ''' </summary>
    Private Sub DisposeInternal()
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void Dispose()")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            ' An empty type array selects the parameterless Dispose of the target type.
            Dim lTypes() As Type = New Type() _
                {}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("Dispose", lTypes)
            ' For zero parameters the upper bound is 0 - 1 = -1, which makes an empty argument
            ' array, as Invoke expects for a parameterless method.
            Dim lParam() As Object = New Object(mi.GetParameters.Length - 1) {}
            Dim oRet As Object = mi.Invoke(oSMS, lParam)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sends one text to one mobile number by forwarding all four values unchanged. bZeigeFenster
    ''' is only passed through; this wrapper shows no window itself.
    ''' </summary>
    Function SendSMS(ByVal sText As String, ByVal sEmpfängerHandynummer As String, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, System.String, Boolean, System.String)")
            ' Throwing inside the Try only sends the call to the Catch, which logs it and returns
            ' False; no exception reaches the caller.
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(String), GetType(String), GetType(Boolean), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sText
            lParam(1) = sEmpfängerHandynummer
            lParam(2) = bZeigeFenster
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Array form for several numbers; GetType(String()) matches a String-array parameter, not a
    ''' single String.
    ''' </summary>
    Function SendSMS(ByVal sText As String, ByVal sEmpfängerHandynummern() As String, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, System.String[], Boolean, System.String)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(String), GetType(String()), GetType(Boolean), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sText
            lParam(1) = sEmpfängerHandynummern
            lParam(2) = bZeigeFenster
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Recipient given as an Adresse, so the target type must accept the same Adresse type that
    ''' this project references.
    ''' </summary>
    Function SendSMS(ByVal sText As String, ByVal aAdresse As Adresse, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse, Boolean, System.String)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(String), GetType(Adresse), GetType(Boolean), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sText
            lParam(1) = aAdresse
            lParam(2) = bZeigeFenster
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Collection variant; it resolves only if the target declares a parameter of exactly type
    ''' Adressen.
    ''' </summary>
    Function SendSMS(ByVal sText As String, ByVal aAdressen As Adressen, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen, Boolean, System.String)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(String), GetType(Adressen), GetType(Boolean), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sText
            lParam(1) = aAdressen
            lParam(2) = bZeigeFenster
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Recipient given as a single Kontakt, matched by exact type.
    ''' </summary>
    Function SendSMS(ByVal sText As String, ByVal kKontakt As Kontakt, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakt, Boolean, System.String)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(String), GetType(Kontakt), GetType(Boolean), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sText
            lParam(1) = kKontakt
            lParam(2) = bZeigeFenster
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Recipient given as a Kontakte collection, matched by exact type.
    ''' </summary>
    Function SendSMS(ByVal sText As String, ByVal kKontakte As Kontakte, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakte, Boolean, System.String)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(String), GetType(Kontakte), GetType(Boolean), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sText
            lParam(1) = kKontakte
            lParam(2) = bZeigeFenster
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Recipient given by an integer ID; GetType(Int32) is the same type as Integer. The value is
    ''' boxed into the argument array.
    ''' </summary>
    Function SendSMS(ByVal sText As String, ByVal iKurzwahlID As Integer, ByVal ZeigeFenster As Boolean, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, Int32, Boolean, System.String)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(String), GetType(Int32), GetType(Boolean), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = sText
            lParam(1) = iKurzwahlID
            lParam(2) = ZeigeFenster
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The leading Boolean sets this apart from the String-first overloads: its signature Boolean,
    ''' String, String, String differs from String, String, Boolean, String.
    ''' </summary>
    Function SendSMS(ByVal ZeigeFenster As Boolean, ByVal sText As String, ByVal sMonteurNummern As String, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(Boolean), GetType(String), GetType(String), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = ZeigeFenster
            lParam(1) = sText
            lParam(2) = sMonteurNummern
            lParam(3) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Like the previous overload with one more String before sParam; the five-type array selects
    ''' it.
    ''' </summary>
    Function SendSMS(ByVal ZeigeFenster As Boolean, ByVal sText As String, ByVal sMonteurNummern As String, ByVal sBenutzerKuerzel As String, ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(Boolean, System.String, System.String, System.String, System.String)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(Boolean), GetType(String), GetType(String), GetType(String), GetType(String)}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", lTypes)
            Dim lParam(mi.GetParameters.Length - 1) As Object
            lParam(0) = ZeigeFenster
            lParam(1) = sText
            lParam(2) = sMonteurNummern
            lParam(3) = sBenutzerKuerzel
            lParam(4) = sParam
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Opens a function of the target that takes no arguments and returns nothing. Errors are only
    ''' logged, so the caller gets no sign of failure.
    ''' </summary>
    Sub OpenVerteilerVerwaltung()
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void OpenVerteilerVerwaltung()")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("OpenVerteilerVerwaltung", lTypes)
            Dim lParam() As Object = New Object(mi.GetParameters.Length - 1) {}
            Dim oRet As Object = mi.Invoke(oSMS, lParam)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as OpenVerteilerVerwaltung: a parameterless call whose errors are only logged.
    ''' </summary>
    Sub OpenEinstellungen()
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void OpenEinstellungen()")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("OpenEinstellungen", lTypes)
            Dim lParam() As Object = New Object(mi.GetParameters.Length - 1) {}
            Dim oRet As Object = mi.Invoke(oSMS, lParam)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' The list is passed ByRef, so the target may fill it or replace it with another instance. The
    ''' copy back after Invoke hands any new list to the caller.
    ''' </summary>
    Sub AuswahlKurzwahlEintrag(ByRef IDs As Collections.ArrayList)
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void AuswahlKurzwahlEintrag(System.Collections.ArrayList ByRef)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {GetType(Collections.ArrayList).MakeByRefType} 'Parameter ByRef
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("AuswahlKurzwahlEintrag", lTypes)
            Dim lParam() As Object = New Object(mi.GetParameters.Length - 1) {}
            lParam(0) = IDs
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            ' Skipped when Invoke throws, so on error IDs keeps the reference the caller passed
            ' in.
            IDs = CType(lParam(0), Collections.ArrayList)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Reads a speed-dial entry by ID into six ByRef outputs. The caller's current values go in as
    ''' inputs, and the values afterwards come from the target.
    ''' </summary>
    Sub getKurzwahlInfosByID(ByVal ID As Integer, ByRef Name As String, ByRef Bemerkung As String, ByRef Kontakt As String, ByRef AnzahlEmpfaenger As Integer, ByRef ItemType As String, ByRef Adresse As String)
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void getKurzwahlInfosByID(Int32, System.String ByRef, System.String ByRef, System.String ByRef, Int32 ByRef, System.String ByRef, System.String ByRef)")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            ' Only the first parameter is passed by value; the other six are ByRef, and their
            ' order must match the target's declaration exactly.
            Dim lTypes() As Type = New Type() _
                {GetType(Integer), GetType(String).MakeByRefType, GetType(String).MakeByRefType, GetType(String).MakeByRefType, GetType(Integer).MakeByRefType, GetType(String).MakeByRefType, GetType(String).MakeByRefType}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("getKurzwahlInfosByID", lTypes)
            Dim lParam() As Object = New Object(mi.GetParameters.Length - 1) {}
            lParam(0) = ID
            lParam(1) = Name
            lParam(2) = Bemerkung
            lParam(3) = Kontakt
            lParam(4) = AnzahlEmpfaenger
            lParam(5) = ItemType
            lParam(6) = Adresse
            ' All outputs are copied back only after Invoke returns. If it throws, every ByRef
            ' argument keeps the value it had on entry.
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Name = CType(lParam(1), String)
            Bemerkung = CType(lParam(2), String)
            Kontakt = CType(lParam(3), String)
            ' CType turns a Nothing slot into 0 for the Integer count, while the String outputs
            ' can come back as Nothing.
            AnzahlEmpfaenger = CType(lParam(4), Integer)
            ItemType = CType(lParam(5), String)
            Adresse = CType(lParam(6), String)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Returns the integer the target reports. On any failure, Return Nothing in an Integer
    ''' function yields 0.
    ''' </summary>
    Function getGuthabenBeiALVEDOR() As Integer
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Int32 getGuthabenBeiALVEDOR()")
            If IsNothing(oSMS) Then Throw New Exception("Object SMS Connector is nothing.")

            Dim lTypes() As Type = New Type() _
                {}
            Dim mi As Reflection.MethodInfo = oTypeSMS.GetMethod("getGuthabenBeiALVEDOR", lTypes)
            Dim lParam() As Object = New Object(mi.GetParameters.Length - 1) {}
            Dim oRet As Object = mi.Invoke(oSMS, lParam)
            Return DirectCast(oRet, Integer)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Delegates to DisposeSMS, which clears oSMS, so a second Dispose finds Nothing and does no
    ''' further work.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeSMS()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the values and initializes the shared error log with them, so errors from later steps
    ''' are logged with these settings. It returns True whenever clsBnNETErrorLog.Init does not
    ''' throw.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String _
        , ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Saves the current cursor and restores that one rather than Cursors.Default. The Init callers
    ''' have already set the wait cursor, and it stays until their own Finally resets it.
    ''' </summary>
    Private Function initSMS(ByVal sAppPath As String, ByVal sLoginInfo As String _
        , ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            ' The error log is set up before the target object is created, so a failure in
            ' initObject is written with the new settings.
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initSMS.")
            Return False
        Finally
            Cursor.Current = oCursor
        End Try
    End Function

    ''' <summary>
    ''' An existing oSMS is kept, so Init after the wrapping constructor or a repeated Init does not
    ''' replace the target; only the target's Init runs again.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        'Wird das SubObject übergeben
        If Not IsNothing(oSMS) Then Return True

        Try
            ' None of the shown callers pass an argument array, so from this class the default
            ' constructor path runs.
            If oTypeArraySubClass Is Nothing Then
                ' Assembly.CreateInstance returns Nothing when the type name is not found. oSMS
                ' then stays Nothing, this still returns True, and the following reflective Init
                ' call fails and returns False.
                oSMS = _
                    assmSMS.CreateInstance("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS")
            Else
                ' Passes oTypeArraySubClass as constructor arguments, so the target needs a
                ' constructor whose parameters fit those values.
                oSMS = _
                    assmSMS.CreateInstance("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", _
                                                         False, _
                                                         Reflection.BindingFlags.CreateInstance, _
                                                         Nothing, _
                                                         oTypeArraySubClass, _
                                                         Nothing, _
                                                         Nothing)
            End If
            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der SMS-init.")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks for Nothing, so a repeated Dispose does no further work. oSMS is cleared even when
    ''' DisposeInternal logged an error, because that method does not rethrow.
    ''' </summary>
    Private Sub DisposeSMS()
        If Not IsNothing(oSMS) Then
            DisposeInternal()
            oSMS = Nothing
        End If
    End Sub

End Class
