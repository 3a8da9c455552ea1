' Stand-in for the error-log web service that 001's clsBnNETErrorLog reports to (SOAP 1.1,
' operations LogError and LogError2 of de.alvedor_online.webservice.Service). It listens on
' this machine, appends every report it receives with all its fields to a text file and
' answers with the running number of the report.
'
' Start: mono ErrorLogService.exe [prefix] [file]
'   prefix  default http://127.0.0.1:8731/ErrorLogService/ (001's setting points there)
'   file    default ErrorLogService.received.log in the current folder
Imports System.IO
Imports System.Net
Imports System.Xml.Linq

Module Program

    Sub Main(ByVal args As String())
        Dim sPrefix As String = If(args.Length > 0, args(0), "http://127.0.0.1:8731/ErrorLogService/")
        Dim sFile As String = If(args.Length > 1, args(1), "ErrorLogService.received.log")
        Dim nReports As Integer = 0

        Dim oListener As New HttpListener
        oListener.Prefixes.Add(sPrefix)
        oListener.Start()
        Console.WriteLine("ErrorLogService listening on " & sPrefix & ", writing to " & Path.GetFullPath(sFile))

        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Dim oResponse As HttpListenerResponse = oContext.Response
            Try
                Dim oBody As XDocument
                Using oReader As New StreamReader(oContext.Request.InputStream, oContext.Request.ContentEncoding)
                    oBody = XDocument.Parse(oReader.ReadToEnd())
                End Using
                ' Envelope/Body/<Operation> with one element per parameter
                Dim oCall As XElement = oBody.Root.Elements().First(Function(e) e.Name.LocalName = "Body").Elements().First()
                Dim sOperation As String = oCall.Name.LocalName
                If sOperation <> "LogError" And sOperation <> "LogError2" Then Throw New InvalidOperationException("Unbekannte Operation '" & sOperation & "'")

                nReports += 1
                Dim sEntry As String = "=== " & nReports & " " & sOperation & " " & Now.ToString("yyyy-MM-dd HH:mm:ss") & vbLf
                For Each oParam As XElement In oCall.Elements()
                    sEntry &= oParam.Name.LocalName & ": " & oParam.Value & vbLf
                Next
                File.AppendAllText(sFile, sEntry)
                Console.Write(sEntry)

                Dim ns As XNamespace = oCall.Name.Namespace
                Dim soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
                Dim oAnswer As New XDocument(New XElement(soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", soap.NamespaceName),
                    New XElement(soap + "Body", New XElement(ns + (sOperation & "Response"), New XElement(ns + (sOperation & "Result"), nReports)))))
                Respond(oResponse, 200, "<?xml version=""1.0"" encoding=""utf-8""?>" & oAnswer.ToString(SaveOptions.DisableFormatting))
            Catch ex As Exception
                Dim sFault As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><soap:Fault><faultcode>soap:Client</faultcode><faultstring>" &
                    System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault></soap:Body></soap:Envelope>"
                Respond(oResponse, 500, sFault)
            End Try
        Loop
    End Sub

    Private Sub Respond(ByVal oResponse As HttpListenerResponse, ByVal nStatus As Integer, ByVal sXml As String)
        Dim aBytes As Byte() = Text.Encoding.UTF8.GetBytes(sXml)
        oResponse.StatusCode = nStatus
        oResponse.ContentType = "text/xml; charset=utf-8"
        oResponse.ContentLength64 = aBytes.Length
        oResponse.OutputStream.Write(aBytes, 0, aBytes.Length)
        oResponse.Close()
    End Sub

End Module
