Imports System.IO
Imports System.Linq
Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' The jobs of the program that the recording server stand-in answers, through the client's own
''' requests.
''' </summary>
Partial Public Class RecordingServerTests

    Private Shared Function LoggedIn() As LocalServerItem
        Dim lsi As LocalServerItem = ServerItem("admin", "admin")
        lsi.Server = CommandChannelCommands.GetServerClass(lsi)
        Return lsi
    End Function

    <Fact>
    Public Sub DownFileWritesAnAviThatHoldsEveryRecordedFrameWithItsTime()
        Dim lsi As LocalServerItem = LoggedIn()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")
        Assert.True(New MediaFileDownload(lsi, 1, "1\2026-01-05\080000.avi", strFile).Download())
        Dim core As New AviCore(strFile)
        Try
            Assert.Equal(600 * 5, core.SrcTotalFrames)
            Assert.Equal(MediaShare.FourCCValue.MJPG, core.SrcVideoCodecFourcc)
            Assert.Equal(New DateTime(2026, 1, 5, 8, 0, 2), core.FrameCaptureTime(10))
            Dim p As IntPtr, n As Integer, key As Boolean
            Assert.True(core.GetOneFrame(10, VideoCoreBase.ReturnImageFormat.RGB24, p, n, key))
            Assert.Equal(320 * 3 * 240, n)
        Finally
            core.Close()
            File.Delete(strFile)
        End Try
        ' A file the server has not recorded leaves nothing behind.
        Assert.False(New MediaFileDownload(lsi, 1, "1\2026-01-05\090000.avi", strFile).Download())
        Assert.False(File.Exists(strFile))
    End Sub

    <Fact>
    Public Sub RenameRenamesTheRecordingTheFolderLists()
        Dim lsi As LocalServerItem = LoggedIn()
        Dim vfi As New VideoFileItem("2\2026-01-05\080000.avi", lsi, 2)
        vfi.Text = "Delivery"
        CommandChannelCommands.RenameFile(vfi, lsi)
        Try
            Assert.Equal("2\2026-01-05\Delivery.avi", vfi.FileName)
            Assert.Equal(New String() {"2\2026-01-05\Delivery.avi"}, CommandChannelCommands.GetDirectoryInfo("2\2026-01-05", 2, lsi, False))
        Finally
            vfi.Text = "080000"
            CommandChannelCommands.RenameFile(vfi, lsi)
        End Try
        Assert.Equal("2\2026-01-05\080000.avi", vfi.FileName)
    End Sub

    <Fact>
    Public Sub PresetsOfThePtzCameraAreListedAddedAndDeleted()
        Dim lsi As LocalServerItem = LoggedIn()
        Dim ipc As IPCType = lsi.Server.Cameras.GetCameraID(3).IPCType
        Assert.True(ipc.isPreset AndAlso ipc.isPresetAdd AndAlso ipc.isPresetDelete)
        Dim names As Func(Of Object, String()) = Function(o) CType(o, ArrayList).Cast(Of IPCPreset)().Select(Function(p) p.PresetID & " " & p.PresetName).ToArray()
        Assert.Equal(New String() {"1 Lobby Doors", "2 Reception Desk"}, names(CommandChannelCommands.GetPTZCommand(lsi, 3, 50, 0, "GetPresets", "1", "")))
        Assert.Equal(New String() {"1 Lobby Doors", "2 Reception Desk", "3 Stairs"}, names(CommandChannelCommands.GetPTZCommand(lsi, 3, 50, 0, "SetPreset", "-1", "Stairs")))
        Assert.Equal(New String() {"1 Lobby Doors", "2 Reception Desk"}, names(CommandChannelCommands.GetPTZCommand(lsi, 3, 50, 0, "DeletePreset", "3", "Stairs")))
    End Sub

    ''' <summary>
    ''' The motion tracker's poll: while the generated pictures' mark travels every camera is
    ''' named, while it rests none is (a cycle is 12 s).
    ''' </summary>
    <Fact>
    Public Sub MotionStatusNamesTheCamerasWhileTheirPicturesMove()
        Dim lsi As LocalServerItem = LoggedIn()
        Dim seen As New HashSet(Of String)
        Assert.True(StandInServer.WaitFor(Function()
                                              seen.Add(CommandChannelCommands.GetCameraMotionStatus(lsi))
                                              Threading.Thread.Sleep(200)
                                              Return seen.Contains("") AndAlso seen.Contains("1,1,2,1,3,1")
                                          End Function, 13))
        Assert.Equal(2, seen.Count)
    End Sub

    <Fact>
    Public Sub SynchronizedStreamSendsTheRecordedFramesOfTwoCamerasFromTheAskedTime()
        Dim lsi As LocalServerItem = LoggedIn()
        Dim dtAt As New DateTime(2026, 1, 5, 8, 0, 10)
        Dim frames As New Dictionary(Of Integer, VISPlayer.SPHeader_Video)
        Dim pictures As New List(Of Byte())
        Dim cc As New VISPlayer.SPClientController(1, lsi.IPAddress, lsi.DataPort, lsi.Port, lsi.Server.ServerID, lsi.UserName, lsi.Password)
        AddHandler cc.OnNewData, Sub(k, h, d, sid)
                                     If k <> PacketInfoType.SP_Video Then Exit Sub
                                     Dim hdr = CType(New VISerializer().DeSerialize(h, 0, h.Length, GetType(VISPlayer.SPHeader_Video)), VISPlayer.SPHeader_Video)
                                     SyncLock frames
                                         If Not frames.ContainsKey(hdr.CameraID) Then frames(hdr.CameraID) = hdr
                                         pictures.Add(d)
                                     End SyncLock
                                 End Sub
        cc.AddCameraListNew(New Integer() {1, 2})
        cc.Play_Nocaching(dtAt, 1, False)
        Dim bBoth As Boolean = StandInServer.WaitFor(Function()
                                                         SyncLock frames
                                                             Return frames.Count = 2
                                                         End SyncLock
                                                     End Function, 5)
        cc.Close()
        Assert.True(bBoth)
        For Each hdr As VISPlayer.SPHeader_Video In frames.Values
            Assert.Equal(dtAt, hdr.FrameTime)
            Assert.Equal(10 * 5, hdr.FrameIndex)
        Next
        Using bmp As New Bitmap(New MemoryStream(pictures(0)))
            Assert.Equal(320, bmp.Width)
        End Using
    End Sub

    <Fact>
    Public Sub ContactInformationThatIsSetIsGotBack()
        Dim lsi As LocalServerItem = LoggedIn()
        Dim ci As ContactInformation = CommandChannelCommands.GetContactInformation(VITypes.ContactType.CameraContact, 2, lsi)
        Assert.Equal("Parking Lot B", ci.Room)
        ci.Room = "Gate House"
        CommandChannelCommands.SetContactInformation(ci, lsi)
        Assert.True(StandInServer.WaitFor(Function() CommandChannelCommands.GetContactInformation(VITypes.ContactType.CameraContact, 2, lsi).Room = "Gate House", 3))
        Assert.Equal("Server Room", CommandChannelCommands.GetContactInformation(VITypes.ContactType.ServerContact, 1, lsi).Room)
    End Sub

End Class
