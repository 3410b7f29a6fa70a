' Stand-in for the TerraServer-USA web servers, which no longer exist. It listens on
' 127.0.0.1 only, at the port given as its one argument, and takes the requests that the
' program sends through http_proxy (absolute URIs). ASP.NET, hosted here, runs the two .asmx
' services of this folder; Mono's System.Web.Services does the SOAP work.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Web
Imports System.Web.Hosting

Module Server

    Sub Main(ByVal args() As String)
        ' This folder is the web application's root; the build puts the assemblies in its bin.
        Dim strRoot As String = Path.GetDirectoryName(Path.GetDirectoryName(GetType(Server).Assembly.Location))
        Dim host As AspHost = CType(ApplicationHost.CreateApplicationHost(GetType(AspHost), "/", strRoot), AspHost)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("TerraServer stand-in listening on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim thrClient As New Thread(Sub() Serve(client, host))
            thrClient.IsBackground = True
            thrClient.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Reads the requests of one connection, hands each to ASP.NET and writes back its answer,
    ''' until the client closes the connection.
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient, ByVal host As AspHost)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim strHead As String = ReadHead(stream)
                Do Until strHead = ""
                    Dim astrLines() As String = strHead.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim astrRequest() As String = astrLines(0).Split(" "c)
                    Dim headers As New List(Of String())
                    Dim intLength As Integer = 0
                    For Each strLine As String In astrLines.Skip(1)
                        Dim intColon As Integer = strLine.IndexOf(":"c)
                        Dim strName As String = strLine.Substring(0, intColon).Trim()
                        Dim strValue As String = strLine.Substring(intColon + 1).Trim()
                        headers.Add(New String() {strName, strValue})
                        If String.Equals(strName, "Content-Length", StringComparison.OrdinalIgnoreCase) Then intLength = CInt(strValue)
                        ' Any Expect header gets 100 Continue whatever its value. An HTTP/1.1
                        ' server answers an expectation it does not know with 417.
                        If String.Equals(strName, "Expect", StringComparison.OrdinalIgnoreCase) Then Send(stream, Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf))
                    Next
                    ' Only Content-Length bodies are read. A request with Transfer-Encoding:
                    ' chunked, which an HTTP/1.1 server accepts, gets an empty body here, and its
                    ' chunks are then read as the next request head.
                    Dim abytBody(intLength - 1) As Byte
                    Dim intRead As Integer = 0
                    Do While intRead < intLength
                        Dim n As Integer = stream.Read(abytBody, intRead, intLength - intRead)
                        If n = 0 Then Exit Do
                        intRead += n
                    Loop
                    ' A proxied request names the whole URI; ASP.NET wants the path alone.
                    Dim strTarget As String = astrRequest(1)
                    If strTarget.StartsWith("http://") Then strTarget = New Uri(strTarget).PathAndQuery
                    Dim strQuery As String = ""
                    If strTarget.Contains("?") Then
                        strQuery = strTarget.Substring(strTarget.IndexOf("?"c) + 1)
                        strTarget = strTarget.Substring(0, strTarget.IndexOf("?"c))
                    End If
                    Send(stream, host.Process(astrRequest(0), strTarget.TrimStart("/"c), strQuery, headers.ToArray(), abytBody))
                    strHead = ReadHead(stream)
                Loop
            End Using
        Catch exc As IOException
            ' The client dropped the connection.
        Catch exc As Exception
            Console.Error.WriteLine(exc.ToString())
        End Try
    End Sub

    Private Function ReadHead(ByVal stream As Stream) As String
        Dim head As New StringBuilder
        Do Until head.ToString().EndsWith(vbCrLf & vbCrLf)
            Dim intByte As Integer = stream.ReadByte()
            If intByte < 0 Then Exit Do
            head.Append(ChrW(intByte))
        Loop
        Return head.ToString()
    End Function

    Private Sub Send(ByVal stream As Stream, ByVal abytData() As Byte)
        stream.Write(abytData, 0, abytData.Length)
        stream.Flush()
    End Sub

End Module

''' <summary>
''' Lives in ASP.NET's application domain and runs one request there.
''' </summary>
Public Class AspHost
    Inherits MarshalByRefObject

    Public Function Process(ByVal strVerb As String, ByVal strPage As String, ByVal strQuery As String, ByVal headers()() As String, ByVal abytBody() As Byte) As Byte()
        Dim request As New Request(strVerb, strPage, strQuery, headers, abytBody)
        HttpRuntime.ProcessRequest(request)
        request.Done.WaitOne()
        Return request.Answer()
    End Function

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

End Class

''' <summary>
''' The request as ASP.NET reads it, and the answer as ASP.NET writes it.
''' </summary>
Public Class Request
    Inherits SimpleWorkerRequest

    Private ReadOnly strVerb As String
    Private ReadOnly headers()() As String
    Private ReadOnly abytBody() As Byte
    Private intStatus As Integer = 200
    Private strStatus As String = "OK"
    Private ReadOnly responseHeaders As New StringBuilder
    Private ReadOnly responseBody As New MemoryStream
    Public ReadOnly Done As New ManualResetEvent(False)

    Public Sub New(ByVal strVerb As String, ByVal strPage As String, ByVal strQuery As String, ByVal headers()() As String, ByVal abytBody() As Byte)
        MyBase.New(strPage, strQuery, TextWriter.Null)
        Me.strVerb = strVerb
        Me.headers = headers
        Me.abytBody = abytBody
    End Sub

    Public Function Answer() As Byte()
        ' Every answer is labelled HTTP/1.1 and gets a Content-Length counted from the fully
        ' buffered body, so nothing is streamed. The connection then stays open for the next
        ' request.
        Dim strHead As String = "HTTP/1.1 " & intStatus & " " & strStatus & vbCrLf & responseHeaders.ToString() & _
            "Content-Length: " & responseBody.Length & vbCrLf & vbCrLf
        Return Encoding.ASCII.GetBytes(strHead).Concat(responseBody.ToArray()).ToArray()
    End Function

    Public Overrides Function GetHttpVerbName() As String
        Return strVerb
    End Function

    Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
        Return GetUnknownRequestHeader(GetKnownRequestHeaderName(index))
    End Function

    Public Overrides Function GetUnknownRequestHeader(ByVal name As String) As String
        For Each header As String() In headers
            If String.Equals(header(0), name, StringComparison.OrdinalIgnoreCase) Then Return header(1)
        Next
        Return Nothing
    End Function

    Public Overrides Function GetUnknownRequestHeaders() As String()()
        Return headers.Where(Function(h) GetKnownRequestHeaderIndex(h(0)) < 0).ToArray()
    End Function

    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return abytBody
    End Function

    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function

    Public Overrides Function GetTotalEntityBodyLength() As Integer
        Return abytBody.Length
    End Function

    Public Overrides Sub SendStatus(ByVal statusCode As Integer, ByVal statusDescription As String)
        intStatus = statusCode
        strStatus = statusDescription
    End Sub

    Public Overrides Sub SendKnownResponseHeader(ByVal index As Integer, ByVal value As String)
        SendUnknownResponseHeader(GetKnownResponseHeaderName(index), value)
    End Sub

    Public Overrides Sub SendUnknownResponseHeader(ByVal name As String, ByVal value As String)
        If name <> "Content-Length" Then responseHeaders.Append(name & ": " & value & vbCrLf)
    End Sub

    Public Overrides Sub SendResponseFromMemory(ByVal data() As Byte, ByVal length As Integer)
        responseBody.Write(data, 0, length)
    End Sub

    Public Overrides Sub EndOfRequest()
        Done.Set()
    End Sub

End Class
