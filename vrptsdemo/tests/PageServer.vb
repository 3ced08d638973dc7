Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Starts the page through the start script on a free port, and stops it when disposed. Requests go
''' to it as a browser's would.
''' </summary>
Public Class PageServer
    Implements IDisposable

    Private ReadOnly m_server As Process
    Private ReadOnly m_url As String

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Friend Sub New(ByVal webRoot As String)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim info As New ProcessStartInfo("bash", Path.Combine(ProjectFolder(), "start")) With {.UseShellExecute = False}
        info.EnvironmentVariables("PORT") = port.ToString()
        If webRoot IsNot Nothing Then info.EnvironmentVariables("WEBROOT") = webRoot
        m_server = Process.Start(info)
        m_url = "http://127.0.0.1:" & port & "/VRptsDemo.aspx"
        For i As Integer = 1 To 120
            Try
                Request("")
                Return
            Catch ex As WebException
                Thread.Sleep(500)
            End Try
        Next
        Throw New TimeoutException("The page did not answer at " & m_url)
    End Sub

    ''' <summary>
    ''' The vrptsdemo folder, which holds the start script and the web root src.
    ''' </summary>
    Public Shared Function ProjectFolder() As String
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    End Function

    ''' <summary>
    ''' Requests the page with the query string given, such as "?1", and gives the response's bytes.
    ''' </summary>
    Public Function Request(ByVal query As String, Optional ByRef contentType As String = Nothing) As Byte()
        Using client As New WebClient
            Request = client.DownloadData(m_url & query)
            contentType = client.ResponseHeaders("Content-Type")
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", m_server.Id.ToString()).WaitForExit()
        m_server.WaitForExit(20000)
    End Sub
End Class
