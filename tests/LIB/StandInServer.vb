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

    Public ReadOnly Port As Integer = FreePort()
    ''' <summary>The lines it wrote on its console, oldest first.</summary>
    Public ReadOnly ConsoleLines As New List(Of String)
    Private m_Process As Process

    Public Sub New()
        Start()
    End Sub

    Public Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return iPort
    End Function

    ''' <summary>
    ''' The folder the stand-in is built in (with the solution): stubs/ is found above the test's
    ''' folder.
    ''' </summary>
    Public Shared Function BuildFolder() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While dir IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(dir.FullName, "stubs", "RecordingServer"))
            dir = dir.Parent
        End While
        If dir Is Nothing Then Throw New DirectoryNotFoundException("No stubs/RecordingServer above " & AppDomain.CurrentDomain.BaseDirectory)
        Return Path.Combine(dir.FullName, "stubs", "RecordingServer", "bin", "Debug", "net48")
    End Function

    ''' <summary>Starts the stand-in on its port (again after Kill) and waits until it takes connections.</summary>
    Public Sub Start()
        Dim strExe As String = Path.Combine(BuildFolder(), "RecordingServer.exe")
        If Not File.Exists(strExe) Then Throw New FileNotFoundException("The recording server stand-in is not built.", strExe)
        m_Process = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & Port) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler m_Process.OutputDataReceived, Sub(sender As Object, e As DataReceivedEventArgs)
                                                       If e.Data IsNot Nothing Then SyncLock ConsoleLines : ConsoleLines.Add(e.Data) : End SyncLock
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

    Public Sub Kill()
        If m_Process IsNot Nothing AndAlso Not m_Process.HasExited Then
            m_Process.Kill()
            m_Process.WaitForExit()
        End If
    End Sub

    ''' <summary>A server entry of its own for the stand-in, logged in as admin.</summary>
    Public Function NewLsi() As LocalServerItem
        Return New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = Port, .Name = "Stand-in", .UserName = "admin", .Password = "admin"}
    End Function

    Public Sub Send(ByVal strLine As String)
        m_Process.StandardInput.WriteLine(strLine)
        m_Process.StandardInput.Flush()
    End Sub

    ''' <summary>
    ''' Types the event line on the console, again while no event channel is open to take it,
    ''' pumping the window messages meanwhile; False when none took it in the time.
    ''' </summary>
    Public Function SendEvent(ByVal strLine As String, Optional ByVal iSeconds As Integer = 30) As Boolean
        Return WaitFor(Function()
                           Dim iFrom As Integer = ConsoleLines.Count
                           Dim strSentTo As String = Nothing
                           Send(strLine)
                           Return WaitFor(Function()
                                              SyncLock ConsoleLines
                                                  strSentTo = ConsoleLines.Skip(iFrom).FirstOrDefault(Function(s) s.StartsWith("Sent to "))
                                              End SyncLock
                                              Return strSentTo IsNot Nothing
                                          End Function, 2) AndAlso Not strSentTo.StartsWith("Sent to 0 ")
                       End Function, iSeconds)
    End Function

    ''' <summary>
    ''' Pumps the window messages until a client's event channel takes the events it sends (an
    ''' event that no client acts on).
    ''' </summary>
    Public Function WaitForEventChannel() As Boolean
        Return SendEvent("SomeEngineEvent")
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
        Kill()
    End Sub
End Class
