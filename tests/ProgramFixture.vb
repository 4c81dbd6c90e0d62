Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

''' <summary>
''' Starts the program through the README's start command on a free port, and stops it after.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Private ReadOnly process As Process
    Public ReadOnly BaseUrl As String

    Public Sub New()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' Port 0 lets the OS pick a free port, which is read and then released for the program to
        ' bind.
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        BaseUrl = "http://127.0.0.1:" & port
        ' The start script sits four folders above the test output folder and is run by bash with
        ' the port as its only argument.
        Dim start = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../start")
        process = Process.Start(New ProcessStartInfo("bash", """" & start & """ " & port) With {.UseShellExecute = False})
        ' Polls once a second, up to 120 times, until / answers 200; connection failures while the
        ' program starts are swallowed, and after the last try a timeout is thrown.
        For i = 1 To 120
            Try
                If Me.Get("/").Status = 200 Then Return
            Catch ex As WebException
            End Try
            Threading.Thread.Sleep(1000)
        Next
        Throw New TimeoutException("the program did not start")
    End Sub

    ''' <summary>Sends a request without following redirects; a form posts its fields back.</summary>
    Public Function [Get](path As String, Optional form As String = Nothing, Optional cookie As String = Nothing) As (Status As Integer, Body As String)
        Dim request = CType(WebRequest.Create(BaseUrl & path), HttpWebRequest)
        request.AllowAutoRedirect = False
        If cookie IsNot Nothing Then request.Headers.Add("Cookie", cookie)
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(form)
            End Using
        End If
        Dim response As HttpWebResponse
        Try
            response = CType(request.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            response = CType(ex.Response, HttpWebResponse)
        End Try
        Using reader As New StreamReader(response.GetResponseStream())
            Return (CInt(response.StatusCode), reader.ReadToEnd())
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", process.Id.ToString()).WaitForExit()
        process.WaitForExit()
    End Sub
End Class

''' <summary>
''' Puts the fixture under the Program collection, so one running program serves every test class in
''' it and those classes do not run in parallel.
''' </summary>
<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
