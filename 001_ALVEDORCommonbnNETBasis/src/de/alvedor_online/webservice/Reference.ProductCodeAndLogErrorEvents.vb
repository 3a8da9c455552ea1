' Declares types for asynchronous calls to an XML web service: a product code enumeration
' serialized under the service's XML namespace, plus completion event arguments and handler
' delegates. The event arguments keep the reply as a raw object array. Their Result property reads
' the first element as an Integer, but only after any error or cancellation has been raised.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.alvedor_online.webservice
    
    ''' <summary>
    ''' The XmlType namespace ties this enumeration to the service's schema, so renaming a member
    ''' changes the value sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.alvedor-info.de/webservice/alvedor_ErrorLogService")>  _
    Public Enum eProductCode
        
        bnWin
        
        winSOFT
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub LogErrorCompletedEventHandler(ByVal sender As Object, ByVal e As LogErrorCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LogError2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the reply values in order; Result reads only index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws, wrapping the stored error or reporting cancellation, before the array is
                ' touched, so a failed call never yields a value.
                Me.RaiseExceptionIfNecessary
                ' Fails if the array is empty or its first element can't be converted to Integer.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub LogError2CompletedEventHandler(ByVal sender As Object, ByVal e As LogError2CompletedEventArgs)
    
End Namespace
