Imports System.IO
Imports System.Linq
Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' The client's own requests (CommandChannelCommands) against the recording server stand-in.
''' </summary>
Partial Public Class RecordingServerTests

    Private Shared ReadOnly ServerPort As Integer = StartServer()

    ''' <summary>
    ''' Starts the stand-in (stubs/RecordingServer, built with the solution) in this process on a
    ''' free port of 127.0.0.1.
    ''' </summary>
    Private Shared Function StartServer() As Integer
        Dim strBin As String = StandInServer.BuildFolder()
        Dim program As Type = Reflection.Assembly.LoadFrom(Path.Combine(strBin, "RecordingServer.exe")).GetType("RecordingServer.Program", True)
        Dim iPort As Integer = StandInServer.FreePort()
        program.GetMethod("Start").Invoke(Nothing, New Object() {iPort, Path.Combine(strBin, "RecordingServer.xml")})
        Return iPort
    End Function

    Private Shared Function ServerItem(ByVal strUser As String, ByVal strPassword As String) As LocalServerItem
        Dim lsi As New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = ServerPort, .UserName = strUser, .Password = strPassword, .UID = 1}
        lsi.SetLocalIDWithoutSaving(1)
        Return lsi
    End Function

    <Fact>
    Public Sub WrongPasswordGetsTheLoginError()
        Dim lsi As LocalServerItem = ServerItem("admin", "not-the-password")
        Assert.Null(CommandChannelCommands.GetServerClass(lsi))
        Assert.Equal(LocalServerItem.ConnectionStatus.LOGIN_ERROR, lsi.Status)
    End Sub

    ''' <summary>
    ''' The setup tabs open for a server with security on only when the user data the login brings
    ''' names the user an administrator.
    ''' </summary>
    <Fact>
    Public Sub LoginBringsTheUserDataThatTellsAnAdministrator()
        Dim svr As Server = CommandChannelCommands.GetServerClass(ServerItem("admin", "admin"))
        Assert.True(svr.SecurityEnabled)
        Assert.True(svr.AllUserData.ClientSide_IsAdministrator("admin", "admin"))
        Assert.False(svr.AllUserData.ClientSide_IsAdministrator("operator", "operator"))
    End Sub

    <Fact>
    Public Sub RecordedFilePlaysInTheStreamingPlayer()
        Dim lsi As LocalServerItem = ServerItem("admin", "admin")
        lsi.Server = CommandChannelCommands.GetServerClass(lsi)
        Dim file As New VITypes.MediaFileFolder With {.FullPath = "1\2026-01-05\080000.avi"}
        Using player As New VIMediaPlayerStreamingControl_OldSkin(lsi, file, 1, False, False)
            Dim bar As Object = player.Controls.Find("MediaTrackBar", True)(0)
            Assert.Equal(600 * 5 - 1, CLng(bar.Maximum))
            ' The shown frame moves the bar on as the pictures play.
            Assert.True(StandInServer.WaitFor(Function() CLng(bar.Value) > 0, 10))
            player.CloseMediaPlayer()
        End Using
    End Sub

End Class
