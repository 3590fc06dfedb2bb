Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Elvivex.UI

''' <summary>
''' The recording server stand-in of stubs/, started on a free port of this machine; a line sent
''' to it goes out as an event on the event channels.
''' </summary>
Public Class StandInServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly m_Process As Process
    ' The last line it wrote that tells to how many event channels an event went.
    Private m_strSentTo As String

    Public Sub New()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        ' The stand-in is built beside the tests: stubs/ is found above the test's folder.
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While dir IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(dir.FullName, "stubs", "RecordingServer"))
            dir = dir.Parent
        End While
        Dim strExe As String = Path.Combine(dir.FullName, "stubs", "RecordingServer", "bin", "Debug", "net48", "RecordingServer.exe")
        m_Process = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & Port) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler m_Process.OutputDataReceived, Sub(sender As Object, e As DataReceivedEventArgs)
                                                       If e.Data IsNot Nothing AndAlso e.Data.StartsWith("Sent to ") Then m_strSentTo = e.Data
                                                   End Sub
        m_Process.BeginOutputReadLine()
        Dim tEnd As DateTime = DateTime.Now.AddSeconds(20)
        While DateTime.Now < tEnd
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(200)
            End Try
        End While
        Throw New TimeoutException("The recording server stand-in did not start.")
    End Sub

    ''' <summary>A server entry for the stand-in, logged in as admin.</summary>
    Public Function NewLsi() As LocalServerItem
        Return New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = Port, .Name = "Stand-in", .UserName = "admin", .Password = "admin"}
    End Function

    Public Sub Send(ByVal strLine As String)
        m_Process.StandardInput.WriteLine(strLine)
        m_Process.StandardInput.Flush()
    End Sub

    ''' <summary>
    ''' Pumps the window messages until a client's event channel takes the events it sends (an
    ''' event that no client acts on).
    ''' </summary>
    Public Function WaitForEventChannel() As Boolean
        Return WaitFor(Function()
                           If m_strSentTo IsNot Nothing AndAlso Not m_strSentTo.StartsWith("Sent to 0 ") Then Return True
                           m_strSentTo = Nothing
                           Send("SomeEngineEvent")
                           Return WaitFor(Function() m_strSentTo IsNot Nothing, 2) AndAlso Not m_strSentTo.StartsWith("Sent to 0 ")
                       End Function)
    End Function

    ''' <summary>Pumps the window messages until bDone is true or the time is out.</summary>
    Public Shared Function WaitFor(ByVal bDone As Func(Of Boolean), Optional ByVal iSeconds As Integer = 30) As Boolean
        Dim tEnd As DateTime = DateTime.Now.AddSeconds(iSeconds)
        While DateTime.Now < tEnd
            Application.DoEvents()
            If bDone() Then Return True
            Threading.Thread.Sleep(50)
        End While
        Return bDone()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Process.HasExited Then m_Process.Kill()
    End Sub
End Class
