' A stand-in for the office's FS_WS web service, which can't be had here. It serves
' POST <address>/FS_WS/FS_WS.asmx in SOAP 1.1 document/literal, as the FS_WS proxy of
' libTalvafenWS calls it, over a folder with one subfolder a device:
'   GetFile         the text of <folder>/<DeviceID>/<sFileName>
'   GetFileDateTime that file's last write time
'   PutFile         appends Content to that file, creating it, and answers True, or False
'                   where the file can't be written
' A file the folder lacks answers a SOAP fault, as a service method that throws would.
' Start: FS_WS.exe <folder> <port>; it listens on 127.0.0.1 only.
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Threading
Imports System.Xml

Public Module Server
    Private Const ServiceNamespace As String = "http://tempuri.org/FS_WS/FS_WS"
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Public Sub Main(ByVal args() As String)
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: FS_WS.exe <folder> <port>")
            Environment.Exit(2)
        End If
        Start(args(0), Integer.Parse(args(1)))
        Console.WriteLine("FS_WS stand-in at http://127.0.0.1:" & args(1) & "/FS_WS/FS_WS.asmx over " & args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Serves the folder on the loopback port until the listener is stopped.</summary>
    Public Function Start(ByVal folder As String, ByVal port As Integer) As HttpListener
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/FS_WS/")
        listener.Start()
        Dim serving As New Thread(Sub() Serve(listener, folder))
        serving.IsBackground = True
        serving.Start()
        Return listener
    End Function

    Private Sub Serve(ByVal listener As HttpListener, ByVal folder As String)
        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Exit Do ' stopped
            End Try
            Answer(context, folder)
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext, ByVal folder As String)
        Dim body As String
        Try
            If context.Request.HttpMethod <> "POST" OrElse Not context.Request.Url.AbsolutePath.Equals("/FS_WS/FS_WS.asmx", StringComparison.OrdinalIgnoreCase) Then
                context.Response.StatusCode = 404
                context.Response.Close()
                Return
            End If
            Dim request As New XmlDocument()
            request.Load(context.Request.InputStream)
            Dim names As New XmlNamespaceManager(request.NameTable)
            names.AddNamespace("soap", SoapNamespace)
            names.AddNamespace("fs", ServiceNamespace)
            Dim method As XmlElement = DirectCast(request.SelectSingleNode("/soap:Envelope/soap:Body/fs:*", names), XmlElement)
            Dim arg As Func(Of String, String) = Function(name) method.SelectSingleNode("fs:" & name, names)?.InnerText
            Dim filePath As String = Path.Combine(folder, arg("DeviceID"), arg("sFileName"))
            Dim result As String
            Select Case method.LocalName
                Case "GetFile"
                    result = File.ReadAllText(filePath)
                Case "GetFileDateTime"
                    If Not File.Exists(filePath) Then Throw New FileNotFoundException("Could not find file " & filePath)
                    result = XmlConvert.ToString(File.GetLastWriteTime(filePath), XmlDateTimeSerializationMode.Local)
                Case "PutFile"
                    Try
                        Directory.CreateDirectory(Path.GetDirectoryName(filePath))
                        File.AppendAllText(filePath, arg("Content"))
                        result = "true"
                    Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                        result = "false"
                    End Try
                Case Else
                    Throw New InvalidOperationException("FS_WS has no method " & method.LocalName)
            End Select
            body = "<" & method.LocalName & "Response xmlns=""" & ServiceNamespace & """><" & method.LocalName & "Result>" &
                SecurityElement.Escape(result) & "</" & method.LocalName & "Result></" & method.LocalName & "Response>"
        Catch ex As Exception
            context.Response.StatusCode = 500
            body = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>"
        End Try
        Dim envelope As Byte() = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNamespace & """><soap:Body>" & body & "</soap:Body></soap:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.OutputStream.Write(envelope, 0, envelope.Length)
        context.Response.Close()
    End Sub
End Module
