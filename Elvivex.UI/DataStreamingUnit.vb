' Receives a TCP stream of framed video packets for the cameras in a layout, reassembles each
' frame on a worker thread, decodes it per camera and draws the image into that camera's window.
' ThreadFunction owns the socket and the reassembly buffer (TB_* fields). OpenSocket sends a
' request built from the unpaused layout items, and HandleBuffered parses the header found after
' each marker. Each complete payload goes to ProcessData, which picks a cached decoder by camera
' ID and a cached renderer by window handle, then applies zoom, highlight, watermark, warping,
' zones and snapshots. Layout items must be added before Start, because the request lists the
' cameras at connect time. Close clears the loop flag first and then releases every cache.
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Net.Configuration
Imports System.Drawing
Imports System.Windows.Forms
Imports Elvivex.LIB
Imports Elvivex.LIB.MediaShare
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core


Public Class DataStreamingUnit
    ''' <summary>
    ''' Loop flag for ThreadFunction. It is set True when the thread starts and cleared by
    ''' StopStream and Close. The reconnect wait also checks it every 100 ms, so a stop takes effect
    ''' within about one sleep slice.
    ''' </summary>
    Private m_GO As Boolean
    ''' <summary>
    ''' Supplies the data port, host address, UID and credentials for the connection. It also
    ''' supplies the Server whose UniqueServerID keys the motion status lookups in ProcessData.
    ''' </summary>
    Private m_LocalServerItem As LocalServerItem
    Private m_ClientThread As Threading.Thread


    ''' <summary>
    ''' Meant to be called periodically from outside. Each layout item whose last decoded frame is
    ''' older than the threshold gets its window painted black. Its timestamp is then cleared, so a
    ''' stale window is blacked out only once until a new frame stamps it again in ProcessData. Any
    ''' exception ends the pass silently.
    ''' </summary>
    Public Sub BlackOut(ByVal timenow As DateTime)
        Try
            'check if no data for a while, fill black screen
            Dim VIDisp As VIDisplay
            ' The threshold is two seconds per camera, clamped to 10..60. With 3 cameras, 6 is
            ' raised to 10 seconds; with 12 cameras it is 24 seconds; with 40 cameras, 80 is
            ' capped at 60.
            Dim tmpMaxSeconds As Integer = Math.Max(10, Math.Min(60, m_CameraLayoutList.Count * 2))
            For Each tlc As CameraLayoutItem In m_CameraLayoutList
                ' A zero Ticks value marks items that were never fed or were already blacked out,
                ' so those are skipped.
                If tlc.LastSampleGetTime.Ticks > 0 Then
                    If timenow.Subtract(tlc.LastSampleGetTime).TotalSeconds > tmpMaxSeconds Then
                        tlc.LastSampleGetTime = Nothing
                        VIDisp = Nothing
                        ' The window's own display size is used, so the renderer lookup finds the
                        ' one bound to this window handle. GetViDisplay also resets the item's
                        ' image resolution and source rectangle when they differ from that size.
                        VIDisp = GetViDisplay(tlc, tlc.Window.DisplayWidth, tlc.Window.DisplayHeight, CType(255, VITypes.StreamingMode))
                        If Not (VIDisp Is Nothing) Then
                            VIDisp.Blackout(tlc.Window.Handle, tlc.Window.DisplayWidth, tlc.Window.DisplayHeight)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Event OnNewFrame(ByVal buffer() As Byte, ByVal DFHeader As DataFrameHeader)

    ''' <summary>
    ''' Only stores the server item. No socket, buffer or thread exists until Start.
    ''' </summary>
    Public Sub New(ByVal lLocalServerItem As LocalServerItem)
        m_LocalServerItem = lLocalServerItem
    End Sub

    ''' <summary>
    ''' Each call starts a new thread running ThreadFunction, which opens the socket itself. Layout
    ''' items should already be added, since the camera list is read when the request header is
    ''' built.
    ''' </summary>
    Public Sub Start()
        m_ClientThread = New Threading.Thread(AddressOf ThreadFunction)
        m_ClientThread.Start()
    End Sub

    ''' <summary>
    ''' ThreadFunction consumes this flag after its next receive. If the unpaused camera list no
    ''' longer matches the list that was sent, that receive is treated as a failure, which forces a
    ''' reconnect with a freshly built request.
    ''' </summary>
    Public Sub ResetPause()
        m_ResetPause = True
    End Sub
    ''' <summary>
    ''' Only clears the loop flag. The socket, the decoders and the renderers stay alive until
    ''' Close.
    ''' </summary>
    Public Sub StopStream()
        m_GO = False
    End Sub

    ''' <summary>
    ''' Closes every layout item and empties the list. Before that it records their IDs in
    ''' m_OldCameraList, wrapped in commas: items with IDs 3 and 7 give ",3,7,".
    ''' </summary>
    Public Sub ReleaseObj()

        m_OldCameraList = ","
        For Each tlc As CameraLayoutItem In m_CameraLayoutList
            m_OldCameraList = m_OldCameraList & tlc.CameraID & ","
            tlc.Close()
        Next
        m_CameraLayoutList.Clear()
    End Sub

    ''' <summary>
    ''' Builds the comma-separated list of unpaused camera IDs without duplicates. Matching against
    ''' ",ID," keeps ID 1 from being found inside 12. Example: unpaused items 3, 7 and 3 plus a
    ''' paused 9 give ",3,7," and then "3,7". With no unpaused items the result is "".
    ''' </summary>
    Protected Function GetCameraListStr() As String
        Dim s As String = ","
        For Each tlc As CameraLayoutItem In m_CameraLayoutList
            If tlc.Pause = False Then
                If s.IndexOf("," & tlc.CameraID & ",") < 0 Then
                    s = s & tlc.CameraID & ","
                End If
            End If
        Next
        ' The shortest non-empty form is one digit between commas, such as ",5,", which has length
        ' 3. The Substring strips only the outer commas.
        If s.Length > 2 Then
            s = s.Substring(1, s.Length - 2)
        Else
            s = ""
        End If
        Return s
    End Function
    ''' <summary>
    ''' Parses the ID string into integers. The result is Nothing when no unpaused camera exists.
    ''' CreateDataRequestHeader then leaves no request bytes, so OpenSocket fails and the thread
    ''' waits and retries. An entry that parses to zero or less is left as 0 in the array.
    ''' </summary>
    Protected Function GetCameraList() As Integer()
        Dim s As String = GetCameraListStr()
        Dim i As Integer
        Dim res() As Integer = Nothing
        If Not String.IsNullOrEmpty(s) Then
            Dim s1() As String = s.Split(","c)
            s1 = GetNonNegativeArray(s1)
            ReDim res(s1.Length - 1)
            For i = 0 To s1.Length - 1
                If CInt(s1(i)) > 0 Then
                    res(i) = CInt(s1(i))
                End If
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Drops only the first element, and only when it parses to zero or less; later elements are
    ''' returned untouched. {"0","4"} becomes {"4"}, and an empty array comes back as is. CInt
    ''' throws on text that is not a number.
    ''' </summary>
    Private Function GetNonNegativeArray(ByVal strIn() As String) As String()
        If strIn.Length = 0 Then Return strIn
        If CInt(strIn(0)) <= 0 Then
            Dim s1((strIn.Length) - 2) As String
            For k As Integer = 1 To strIn.Length - 1
                s1(k - 1) = strIn(k)
            Next
            Return s1
        Else
            Return strIn
        End If
    End Function

    ''' <summary>
    ''' There is no duplicate check here. GetCameraListStr removes repeated IDs from the request,
    ''' and ProcessData draws only to the first item with a matching camera ID.
    ''' </summary>
    Public Sub AddCameraLayoutItem(ByVal lCameraLayoutitem As CameraLayoutItem)
        m_CameraLayoutList.Add(lCameraLayoutitem)
    End Sub

    ''' <summary>
    ''' The steps run in this order: stop the loop, close the socket and thread, then free the
    ''' unmanaged header buffer, the shared DrawDib renderer, the layout items, the per-window
    ''' renderers, the motion detectors, the down-samplers and the decoders. Last, the framing
    ''' indexes are zeroed, so any later receive starts from an empty buffer.
    ''' </summary>
    Public Sub Close()

        'Make sure object is stopped
        m_GO = False

        'Close down the socket
        VI.CloseSocket(m_Socket)
        'Make sure thread is closed
        VI.CloseThread(m_ClientThread, 2000)
        VI.ClosePtr(m_DataFrameHeaderPtr)
        If Not m_VIDisplayDrawdib Is Nothing Then
            m_VIDisplayDrawdib.Close()
            m_VIDisplayDrawdib = Nothing
        End If
        ReleaseObj()
        ReleaseViDisplay()
        ReleaseMotionDetector()
        ReleaseDownSampler()
        ReleaseDecoders()

        If Not m_bDecWholeGOPTable Is Nothing Then
            m_bDecWholeGOPTable.Clear()
        End If

        ResetVariable()
    End Sub

    ''' <summary>
    ''' Target capacity of TB_TotalBuffer. It grows when a frame plus 1024 bytes would not fit and
    ''' never shrinks. A 150000-byte frame raises it to 152048.
    ''' </summary>
    Private AdjustedBufferSize As Integer = 100000
    ''' <summary>
    ''' Size of each Receive chunk. ThreadFunction lowers it to 36 the first time more than 10000
    ''' bytes remain after a frame, and it stays 36 for the life of this instance.
    ''' </summary>
    Private ReceiverBufferSize As Integer = 1024
    ''' <summary>
    ''' Reassembly buffer. Bytes from 0 up to TB_CurrentIndex hold received data that has not been
    ''' consumed yet.
    ''' </summary>
    Private TB_TotalBuffer() As Byte
    Private TB_CurrentIndex As Integer = 0
    Private TB_ThisCameraID As Integer = 0
    ''' <summary>
    ''' Total length of the pending frame, counted from its marker, as read from the header. Zero
    ''' means no header has been parsed for the current frame.
    ''' </summary>
    Private TB_ThisFrameSize As Integer = 0
    ''' <summary>
    ''' Offset in TB_TotalBuffer where the pending frame's marker starts. Any bytes before it are
    ''' discarded together with the frame once the frame is complete.
    ''' </summary>
    Private TB_VIStartIndex As Integer = 0
    ''' <summary>
    ''' Request bytes sent right after connecting. They are rebuilt on every OpenSocket call from
    ''' the current camera list.
    ''' </summary>
    Private m_DRHeaderArray() As Byte
    ''' <summary>
    ''' Resolved from the host name on the first OpenSocket call and then reused for every
    ''' reconnect.
    ''' </summary>
    Private m_objIPAddress As System.Net.IPAddress
    ''' <summary>
    ''' Counts consecutive failed loop passes and sets the reconnect wait. Every accepted receive
    ''' resets it to 0.
    ''' </summary>
    Private m_ErrorCounter As Long
    ''' <summary>
    ''' Byte marker that precedes every frame header in the stream. SearchArrayInArray looks for it
    ''' to find frame boundaries.
    ''' </summary>
    Private VIBytes() As Byte = New Byte() {86, 65}
    ''' <summary>
    ''' Header of the frame currently being assembled. HandleBuffered overwrites it, and it is
    ''' passed to ProcessData when the frame is complete.
    ''' </summary>
    Private m_DataFrameHeader As DataFrameHeader = Nothing
    ''' <summary>
    ''' Marshaled size of the header structure. It sets how many bytes after the marker are read as
    ''' the header, and it is subtracted from TotalLength to get the payload size.
    ''' </summary>
    Private m_DataFrameHeaderLen As Integer = Marshal.SizeOf(m_DataFrameHeader)
    ''' <summary>
    ''' Unmanaged scratch memory of header size. Received header bytes are copied here before being
    ''' marshaled into the structure.
    ''' </summary>
    Private m_DataFrameHeaderPtr As IntPtr = Marshal.AllocCoTaskMem(m_DataFrameHeaderLen)
    ''' <summary>
    ''' Equals the marker length, so the header starts right after the marker and the payload right
    ''' after the header.
    ''' </summary>
    Private m_LeftReserved As Integer = VIBytes.Length
    ''' <summary>
    ''' Streaming mode put into every request header. GetViDisplay is also called with this value
    ''' from BlackOut.
    ''' </summary>
    Friend m_DefaultStreamingMode As VITypes.StreamingMode = CType(255, VITypes.StreamingMode)
#Region "Layout Management"

    ''' <summary>
    ''' Windows served by this stream. Read by the worker thread in ProcessData and changed by
    ''' AddCameraLayoutItem and ReleaseObj.
    ''' </summary>
    Private m_CameraLayoutList As New List(Of CameraLayoutItem)

    Private m_OldCameraList As String = ""
#End Region

#Region "Viewer Support"

    ''' <summary>
    ''' Single DrawDib renderer shared by every window that uses that path. It is created lazily in
    ''' GetViDisplay and closed in Close.
    ''' </summary>
    Private m_VIDisplayDrawdib As VIDisplay

#End Region

    Private m_Socket As Socket
    Private m_ServerPort As Integer
    ''' <summary>
    ''' Camera IDs sent in the last request. ThreadFunction compares them with the current list when
    ''' a pause reset is pending.
    ''' </summary>
    Private m_Camlist() As Integer
    Private m_ResetPause As Boolean
    ''' <summary>
    ''' One renderer per window handle. GetViDisplay finds an entry by handle and replaces it when
    ''' the frame size changes.
    ''' </summary>
    Private m_VIDisplayDirectShowCollection As ArrayList 'VIDisplayDShow
    Private m_VIDisplayDirect3DCollection As ArrayList 'VIDisplayDX3D

#Region " MotionDetector "
    ''' <summary>
    ''' Detector used on the last motion pass. It is taken from m_MotionDetectorCollection, which
    ''' holds one detector per frame size.
    ''' </summary>
    Private m_md As MotionDetectorBase
    ''' <summary>
    ''' Time of the last motion detection pass. Its initial value is the earliest Date, so the first
    ''' pass always runs.
    ''' </summary>
    Private m_MDPrevTime As Date
    Private m_MotionDetectorCollection As ArrayList '//MotionDetector
#End Region

    ''' <summary>
    ''' Down-samplers reused by source size, bit depth and FourCC. The list is built lazily and set
    ''' to Nothing on release.
    ''' </summary>
    Private m_DownSamplerCollection As ArrayList ' //DownSampler
    ''' <summary>
    ''' Throttle timestamp shared by both HightLightRegion overloads.
    ''' </summary>
    Private m_CurHightLightTime As DateTime
    ''' <summary>
    ''' Decoders keyed by the camera ID as a string, one per camera.
    ''' </summary>
    Protected m_DecoderCollection As New Hashtable

#Region " Decoder & gop "
    ''' <summary>
    ''' Per-camera flags for low-CPU live view. On a key frame, SetFlag promotes "decode next GOP"
    ''' to "decode current GOP". If motion starts mid-GOP, bDecNextGOP is set and the rest of that
    ''' GOP is skipped. At the next key frame bDecCurGOP becomes True, so the whole GOP decodes. If
    ''' no motion is seen during it, the GOP after that decodes only its key frame.
    ''' </summary>
    Public Class DecGOPFlag
        Public bDecCurGOP As Boolean = False
        Public bDecNextGOP As Boolean = False

        Public Sub SetFlag()
            Me.bDecCurGOP = Me.bDecNextGOP
            Me.bDecNextGOP = False
        End Sub

    End Class
    ''' <summary>
    ''' Camera ID string mapped to DecGOPFlag. It is created lazily by GetDecGOPFlag and cleared in
    ''' Close.
    ''' </summary>
    Private m_bDecWholeGOPTable As Hashtable
    ''' <summary>
    ''' The value 100 marks that no renderer type has been chosen yet. GetViDisplay replaces it once
    ''' on the non-64-bit path.
    ''' </summary>
    Private m_DefRender As VITypes.VideoRenderer = 100
    ''' <summary>
    ''' The Direct3D support probe runs once per instance, and its result is kept in m_bSupportDX3D.
    ''' </summary>
    Private m_bDX3DDetected As Boolean = False
    Private m_bSupportDX3D As Boolean = False
#End Region

    ''' <summary>
    ''' For the item's window handle, closes and removes the first matching renderer from each of
    ''' the two renderer lists, searching from the end. An exception in either list stops only that
    ''' list's search.
    ''' </summary>
    Private Sub RemoveVIDisplayDirectX(ByVal tlc As CameraLayoutItem)
        If tlc Is Nothing Then Exit Sub
        If Not (m_VIDisplayDirectShowCollection Is Nothing) Then
            Try
                Dim VIDisp As VIDisplayDShow = Nothing
                If m_VIDisplayDirectShowCollection.Count > 0 Then
                    For i As Integer = m_VIDisplayDirectShowCollection.Count - 1 To 0 Step -1
                        VIDisp = CType(m_VIDisplayDirectShowCollection(i), VIDisplayDShow)
                        If Not VIDisp Is Nothing AndAlso VIDisp.m_ControlHandle = tlc.Window.Handle Then
                            VIDisp.Close()
                            VIDisp = Nothing
                            m_VIDisplayDirectShowCollection.RemoveAt(i)
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
        If Not (m_VIDisplayDirect3DCollection Is Nothing) Then
            Try
                Dim vidx3d As VIDisplayDX3D = Nothing
                If m_VIDisplayDirect3DCollection.Count > 0 Then
                    For i As Integer = m_VIDisplayDirect3DCollection.Count - 1 To 0 Step -1
                        vidx3d = CType(m_VIDisplayDirect3DCollection(i), VIDisplayDX3D)
                        If Not vidx3d Is Nothing AndAlso CType(vidx3d.CurCtrlHandle, IntPtr) = tlc.Window.Handle Then
                            vidx3d.Close()
                            vidx3d = Nothing
                            m_VIDisplayDirect3DCollection.RemoveAt(i)
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Closes every detector and then sets the list to Nothing, even after an exception, so
    ''' GetMotionDetector rebuilds it. Setting md to Nothing only clears the loop variable.
    ''' </summary>
    Private Sub ReleaseMotionDetector()
        If Not (m_MotionDetectorCollection Is Nothing) Then
            Try
                For Each md As MotionDetectorBase In m_MotionDetectorCollection
                    If Not md Is Nothing Then
                        md.Close()
                        md = Nothing
                    End If
                Next
                m_MotionDetectorCollection.Clear()
            Catch ex As Exception
            Finally
                m_MotionDetectorCollection = Nothing
            End Try
        End If
    End Sub

#Region "Communicate with devices"

    ''' <summary>
    ''' Scans array from arrayStartIndex to arrayEndIndex, both inclusive, for the byte sequence
    ''' value. It returns the start index of the first match, or -1. With a two-byte value whose
    ''' bytes sit at indices 5 and 6, ValueIndex reaches 2 at i = 6, giving 6 - 2 + 1 = 5. A
    ''' mismatch resets the match count to zero.
    ''' </summary>
    Private Function SearchArrayInArray(ByVal array() As Byte, ByVal arrayStartIndex As Integer, ByVal arrayEndIndex As Integer, ByVal value() As Byte) As Integer
        Dim ValueIndex As Integer = 0
        Dim bValueByte As Byte
        Dim i As Integer
        For i = arrayStartIndex To arrayEndIndex
            bValueByte = value(ValueIndex)
            If array(i) = bValueByte Then
                ValueIndex = ValueIndex + 1
            Else
                ValueIndex = 0
            End If

            If ValueIndex = value.Length Then
                Return i - ValueIndex + 1
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Builds the request from m_DefaultStreamingMode and the current unpaused camera list. The
    ''' list is also kept in m_Camlist for later comparison. More than four cameras sets
    ''' Use2ndStream: five cameras set it, four do not. With no cameras, m_DRHeaderArray becomes
    ''' Nothing, which OpenSocket treats as a failure.
    ''' </summary>
    Protected Overridable Sub CreateDataRequestHeader(ByVal lID As Long, ByVal strUser As String, ByVal strPass As String)

        Dim lDataRequestHeader As New DataRequestHeader
        With lDataRequestHeader
            .StreamingMode = m_DefaultStreamingMode
            m_Camlist = GetCameraList()
            .CameraList = m_Camlist
            If Not m_Camlist Is Nothing AndAlso m_Camlist.Count > 4 Then
                .Use2ndStream = True
            End If
        End With
        If Not m_Camlist Is Nothing Then
            m_DRHeaderArray = VI.SetRequestHeaderObj(VITypes.ClientType.DataStreaming, VITypes.CommandCodes.RequestStream, strUser, strPass, lID, lDataRequestHeader)
        Else
            m_DRHeaderArray = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Returns the stored flag for the camera, or creates one and stores it, so each camera keeps a
    ''' single flag object across frames.
    ''' </summary>
    Protected Function GetDecGOPFlag(ByVal cID As String) As DecGOPFlag
        Dim res As DecGOPFlag = Nothing
        If m_bDecWholeGOPTable Is Nothing Then
            m_bDecWholeGOPTable = New Hashtable
        End If
        If m_bDecWholeGOPTable.Count > 0 Then
            Dim tmpObj As Object = m_bDecWholeGOPTable.Item(cID)
            If Not tmpObj Is Nothing Then
                res = CType(tmpObj, DecGOPFlag)
            End If
        End If
        If res Is Nothing Then
            res = New DecGOPFlag()
            m_bDecWholeGOPTable.Add(cID, res)
        End If
        Return res
    End Function

    'Packet is coming in, handle it
    Protected Overridable Sub ProcessData(ByRef tmpArray() As Byte, ByVal lDataFrameHeader As DataFrameHeader)
        ' Decodes one frame payload for the header's camera and draws it into the first layout
        ' item with that ID. The method returns early when the layout list is empty, the server is
        ' missing, or no decoder is available. All drawing errors after a successful decode are
        ' swallowed.
        Dim iOffset As Integer = 0
        Dim VIDisp As VIDisplay
        Dim CID As Integer = lDataFrameHeader.CameraID
        If m_CameraLayoutList.Count = 0 Then Exit Sub
        Dim lDecGOPFlag As DecGOPFlag = Nothing
        If Not tmpArray Is Nothing Then

            Dim lStreamingMode As VITypes.StreamingMode = CType(lDataFrameHeader.StreamingMode, VITypes.StreamingMode)

            Dim OutWidth As Integer
            Dim OutHeight As Integer
            Dim ImgSize As Integer
            Dim tlc As CameraLayoutItem = Nothing

            Dim found As Boolean

            Dim ppImageData As IntPtr  'pointer for image data from decoder
            Dim dstQuality As MediaShare.ScalableQuality

            ' The config key is read once per process through the shared MediaShare flags. After
            ' that, m_bCheckLiveViewLowCPUMode stays True, so the GOP flag is fetched on every
            ' frame.
            If Not MediaShare.m_bCheckLiveViewLowCPUMode Then
                Dim str As String = VIConfig.VIGetConfigureValue("EnableLiveViewLowCPUMode")
                If Len(str) > 0 AndAlso "1" = str Then
                    MediaShare.m_bEnableLiveViewLowCPUMode = True
                Else
                    MediaShare.m_bEnableLiveViewLowCPUMode = False
                End If
                MediaShare.m_bCheckLiveViewLowCPUMode = True
            End If '//CheckConfig

            If MediaShare.m_bCheckLiveViewLowCPUMode Then
                lDecGOPFlag = GetDecGOPFlag(lDataFrameHeader.CameraID.ToString())
            End If

            ' Only a key frame rotates the GOP flags. Only a key frame with a positive size
            ' supplies OutWidth and OutHeight, which stay 0 otherwise. Because GetDecoder creates
            ' a decoder only when given a size, a camera's first decoder appears only on such a
            ' key frame.
            If lDataFrameHeader.IsKey = True Then
                If MediaShare.m_bCheckLiveViewLowCPUMode AndAlso Not lDecGOPFlag Is Nothing Then
                    lDecGOPFlag.SetFlag()
                End If
                If lDataFrameHeader.FrameWidth > 0 AndAlso lDataFrameHeader.FrameHeight > 0 Then
                    OutWidth = lDataFrameHeader.FrameWidth
                    OutHeight = lDataFrameHeader.FrameHeight
                End If
            End If

            If m_LocalServerItem.Server Is Nothing Then
                Exit Sub
            End If

            'Setup motion
            DataStreamingControl.CameraStatus.SetMotionTime(CID, m_LocalServerItem.Server.UniqueServerID, lDataFrameHeader.MotionTime)
            ' When the camera is reported in motion and no next-GOP decode is pending yet, the
            ' following GOP is marked for decoding. If this frame is itself a key frame, the
            ' current GOP is marked too.
            If MediaShare.m_bEnableLiveViewLowCPUMode AndAlso Not lDecGOPFlag Is Nothing AndAlso Not lDecGOPFlag.bDecNextGOP AndAlso DataStreamingControl.CameraStatus.IsMotion(CID, m_LocalServerItem.Server.UniqueServerID) Then
                lDecGOPFlag.bDecNextGOP = True
                If lDataFrameHeader.IsKey = True Then
                    lDecGOPFlag.bDecCurGOP = True
                End If
            End If

            Dim dec As VI_Decoder = Nothing
            Dim recfcc As FourCCValue = 0
            Dim recBpp As Short = 24
            ' In low-CPU mode a non-key frame is decoded only when its GOP is flagged. Otherwise
            ' dec stays Nothing, the method returns, and the window keeps its last image.
            If MediaShare.m_bEnableLiveViewLowCPUMode Then
                If lDataFrameHeader.IsKey OrElse (Not lDecGOPFlag Is Nothing AndAlso lDecGOPFlag.bDecCurGOP = True) Then
                    dec = GetDecoder(25, 1, lStreamingMode, CID.ToString, OutWidth, OutHeight, lDataFrameHeader.IsKey, recfcc, recBpp)
                End If
            Else
                dec = GetDecoder(25, 1, lStreamingMode, CID.ToString, OutWidth, OutHeight, lDataFrameHeader.IsKey, recfcc, recBpp)
            End If
            If dec Is Nothing Then Exit Sub

            ' output
            Dim CurImage As Object

            Dim bHasKeyFrame As Boolean = lDataFrameHeader.IsKey
            'get timestamping right
            Dim tmprealtime As DateTime = DateTime.Now
            ppImageData = IntPtr.Zero
            found = False
            dstQuality = ScalableQuality.SQ_Preview
            Dim lWinRect As New Rectangle
            Dim dNorX, dNorY, dNorW, dNorH As Double

            Dim JP2000Decoder As VI_JPEG2000Decoder = Nothing
            Dim tmpMatch As CameraLayoutItem = Nothing
            ' Only the first item with a matching camera ID is drawn, even if the same camera
            ' appears in several windows.
            If Not m_CameraLayoutList Is Nothing AndAlso m_CameraLayoutList.Count > 0 Then
                For Each tmpMatch In m_CameraLayoutList
                    If tmpMatch.CameraID = CID Then
                        tlc = tmpMatch
                        Exit For
                    End If
                Next
            End If

            If Not DataStreamingControl.ByPassDisplay AndAlso Not (tlc Is Nothing) Then
                ' Show on display control

                If lStreamingMode = VITypes.StreamingMode.H264_Live_Multiple OrElse lStreamingMode = VITypes.StreamingMode.H264_Live_Single OrElse lStreamingMode = VITypes.StreamingMode.H264_ReverseRecord Then
                    ' Any H.264 streaming mode marks the item as supporting privacy zones. Nothing
                    ' here sets it back to False.
                    If tlc.IsPrivateZoneSupported = False Then
                        tlc.IsPrivateZoneSupported = True
                    End If
                End If


                ' For JPEG 2000 the quality comes from the decoder, and the item's overview window
                ' is turned off.
                If dec.SrcVideoFcc = FourCCValue.JP2K Then
                    dstQuality = dec.ScalableQuality
                    JP2000Decoder = CType(dec, VI_JPEG2000Decoder)
                    If tlc.bEnableOverviewWindow = True Then
                        tlc.bEnableOverviewWindow = False
                    End If
                    tlc.GetNormalizedROI(dNorX, dNorY, dNorW, dNorH)

                    ' The ROI decode is used whenever a region is set, including one starting at
                    ' the left or top edge. Without a region, the full frame is decoded. The ROI
                    ' decode fills lWinRect, which playback drawing uses later.
                    If dNorW > 0.0 AndAlso dNorH > 0.0 Then
                        found = JP2000Decoder.DecodingOneFrm_ROI(tmpArray, tmpArray.Length, dNorX, dNorY, dNorW, dNorH, ppImageData, bHasKeyFrame, ImgSize, OutWidth, OutHeight, lWinRect.X, lWinRect.Y, lWinRect.Width, lWinRect.Height)
                    Else
                        found = JP2000Decoder.DecodingOneFrm(tmpArray, tmpArray.Length, ppImageData, bHasKeyFrame, ImgSize, OutWidth, OutHeight, False, dstQuality)
                    End If

                Else
                    found = dec.DecodingOneFrm(tmpArray, tmpArray.Length, ppImageData, bHasKeyFrame, ImgSize, OutWidth, OutHeight, False, ScalableQuality.SQ_Preview)

                End If
                ' A frame is drawn only when decoding reports success with a non-zero size and a
                ' non-null image pointer. CurImage holds that pointer boxed as an IntPtr.
                If found = True AndAlso ImgSize > 0 AndAlso Not ppImageData = IntPtr.Zero Then
                    Dim pppCurImage As Object = ppImageData
                    CurImage = pppCurImage
                    Dim tmpimgsize As Integer = ImgSize
                    Dim tmpwidth As Integer = OutWidth
                    Dim tmpheight As Integer = OutHeight
                    Try
                        ' In H264_Live_Multiple mode, a change in decoded size resets the item's
                        ' resolution and its source rectangle to the full frame, which drops any
                        ' zoom rectangle.
                        If lStreamingMode = VITypes.StreamingMode.H264_Live_Multiple Then
                            If tlc.ImageHeight <> tmpheight OrElse tlc.ImageWidth <> tmpwidth Then
                                tlc.SetImgResolution(tmpwidth, tmpheight)
                                tlc.SetSrcRect(0, 0, tmpwidth, tmpheight)
                            End If
                        End If
                        ' This stamp is what BlackOut compares against to find stale windows.
                        tlc.LastSampleGetTime = tmprealtime

                        If Not CurImage Is Nothing AndAlso ImgSize > 0 Then
                            VIDisp = Nothing
                            ' In smaller-resolution mode the image is reduced to a 640x480
                            ' thumbnail when it is at least that large. The motion outline is then
                            ' computed on the reduced image, but only for the camera selected for
                            ' motion display.
                            If tlc.UseSmallerResolution = True Then
                                Try
                                    ' get a thumbnail and display on the display control
                                    ObtainDownSampledImage(CurImage, ImgSize, tmpwidth, tmpheight, recfcc, recBpp, OutWidth, OutHeight, 0, 0)
                                    If (DataStreamingControl.ShowMotion AndAlso Not DataStreamingControl.MotionDetectionCamera Is Nothing AndAlso lDataFrameHeader.CameraID = DataStreamingControl.MotionDetectionCamera.CameraID) Then
                                        ObtainMotionOutline(tmprealtime, CurImage, OutWidth, OutHeight, ImgSize)
                                    End If
                                Catch ex1 As Exception
                                End Try
                            Else
                                CurImage = pppCurImage
                                ImgSize = tmpimgsize
                                OutWidth = tmpwidth
                                OutHeight = tmpheight
                            End If

                            Dim bDisplaySmallImg As Boolean = False
                            Dim dispW, dispH As Integer
                            ' In playback with an ROI, the renderer is sized from the item's
                            ' stored image resolution rather than from the smaller decoded region.
                            If lStreamingMode = VITypes.StreamingMode.ClipPlayBack AndAlso 0.0 < dNorW AndAlso 0.0 < dNorH Then
                                tlc.GetImgResolution(dispW, dispH)
                                VIDisp = GetViDisplay(tlc, dispW, dispH, lStreamingMode)
                            Else
                                VIDisp = GetViDisplay(tlc, OutWidth, OutHeight, lStreamingMode)
                            End If
                            ' Paused items get no drawing, warping, zones or snapshot, even though
                            ' the frame was decoded.
                            If Not (VIDisp Is Nothing) And Not tlc.Pause Then

                                Dim DispHWidth, DispHHeight, DispHTop, DispHLeft As Integer
                                tlc.GetSrcRect(DispHLeft, DispHTop, DispHWidth, DispHHeight)
                                ' Except in playback with an ROI, the drawing size is the decoded
                                ' size.
                                If lStreamingMode <> VITypes.StreamingMode.ClipPlayBack OrElse (0.0 >= dNorW AndAlso 0.0 >= dNorH) Then
                                    dispW = OutWidth
                                    dispH = OutHeight
                                End If

                                'Handle Zoom
                                If tlc.HandleZoom = True AndAlso tlc.UseSmallerResolution = False AndAlso tlc.ZoomType > 0 Then
                                    If tlc.Window.DisplayWidth > 0 OrElse tlc.Window.DisplayHeight > 0 Then
                                        ZoomProcess(tlc, VIDisp, tlc.Window.Handle, tlc.Window.DisplayWidth, tlc.Window.DisplayHeight, CurImage, ImgSize, dispW, dispH, DispHLeft, DispHTop, DispHWidth, DispHHeight, lStreamingMode)
                                    End If
                                Else
                                    'Draw Highlight
                                    If tlc.HighLightRegion Then
                                        Dim dX1, dX2, dY1, dY2 As Double
                                        tlc.GetZoomRegionParams(dX1, dY1, dX2, dY2)
                                        If Math.Abs(dX1 - dX2) > 0.01 AndAlso Math.Abs(dY1 - dY2) > 0.01 Then
                                            If TypeOf VIDisp Is VIDisplayDShow Then
                                                HightLightRegion(CType(VIDisp, VIDisplayDShow), dX1, dY1, dX2, dY2)
                                            ElseIf TypeOf VIDisp Is VIDisplayDX3D Then
                                                HightLightRegion(CType(VIDisp, VIDisplayDX3D), tlc.Window.Handle, dX1, dY1, dX2, dY2)
                                            End If
                                        End If
                                    Else
                                        If TypeOf VIDisp Is VIDisplayDX3D Then
                                            Dim tmpVIDisp As VIDisplayDX3D = CType(VIDisp, VIDisplayDX3D)
                                            tmpVIDisp.SetHighLightRegion(tlc.Window.Handle, False, 0, 0, 0.1, 0.1)
                                        End If
                                    End If

                                    ' Drawing needs a positive display control size, unless the
                                    ' item is a live window.
                                    If (tlc.DispCtrlWidth > 0 AndAlso tlc.DispCtrlHeight > 0) OrElse tlc.bIsLiveWindow Then
                                        'Display the image
                                        If VI.gDoCameraTitleWaterMark Then
                                            If OutWidth > 0 AndAlso OutHeight > 0 Then
                                                If tlc.SupportWarping AndAlso tlc.DoUnWarp Then
                                                    '// Warping will handle cameratitle and  the timestamp
                                                Else
                                                    If Not tlc.UseGenericWarp Then
                                                        If tlc.CamWaterMark Is Nothing Then
                                                            tlc.CamWaterMark = New Elvivex.LIB.CameraTitleWatermark(OutWidth, OutHeight, 24, tlc.CameraName, tlc.CamWaterMarkPosition, tlc.CamWaterMarkFontColor, True)
                                                        End If
                                                        tlc.CamWaterMark.BurnTitleRGB24(CurImage, DateTime.Now, OutWidth, OutHeight, False)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' In playback with an ROI, the source rectangle is the one
                                        ' the ROI decode filled in. In every other case the item's
                                        ' own source rectangle is used.
                                        If lStreamingMode = VITypes.StreamingMode.ClipPlayBack AndAlso dNorW > 0.0 AndAlso dNorH > 0.0 Then
                                            bDisplaySmallImg = VIDisp.Draw(CurImage, ImgSize, tlc.DispCtrlHandle, 0, 0, tlc.DispCtrlWidth, tlc.DispCtrlHeight, lWinRect.X, lWinRect.Y, lWinRect.Width, lWinRect.Height, OutWidth, OutHeight, CType(recfcc, Int32), recBpp, False)
                                        Else
                                            bDisplaySmallImg = VIDisp.Draw(CurImage, ImgSize, tlc.DispCtrlHandle, 0, 0, tlc.DispCtrlWidth, tlc.DispCtrlHeight, DispHLeft, DispHTop, DispHWidth, DispHHeight, OutWidth, OutHeight, CType(recfcc, Int32), recBpp, False)
                                        End If
                                    End If
                                End If
                                'Do WarpImage
                                If tlc.SupportWarping AndAlso tlc.DoUnWarp Then
                                    ' Unwarped views are refreshed from the same image, after the
                                    ' watermark has been burned in.
                                    tlc.RefreshUnWarpImages(CurImage, ImgSize, OutWidth, OutHeight, recBpp, recfcc, Nothing)
                                ElseIf tlc.UseGenericWarp Then
                                    tlc.RefreshGenericUnWarpImages(CurImage, ImgSize, OutWidth, OutHeight, recBpp, recfcc)
                                End If
                                'Show zones
                                If (tlc.ShowMotionZones = True) Then
                                    DrawMotionZone(tlc, False)
                                End If
                                If (tlc.ShowPrivacyZones = True) Then
                                    DrawMotionZone(tlc, True)
                                End If

                                'compose overview image
                                If tlc.ShowWindowsOverview AndAlso lStreamingMode <> VITypes.StreamingMode.ClipPlayBack Then
                                    'Do not show the overview in playback mode because it seems to be causing flicker on the main
                                    tlc.DrawWindowOverviewImage(CurImage, ImgSize, 0, 0, tmpwidth, tmpheight, OutWidth, OutHeight, CType(recfcc, Int32), recBpp)
                                End If

                                ' One-shot snapshot stored as JPEG in CurrentImage, with the
                                ' trigger then cleared. In live mode it encodes the image as
                                ' displayed, possibly reduced and watermarked. In playback the
                                ' payload is decoded again in full with the JPEG 2000 decoder, so
                                ' the snapshot is not cropped to the ROI. Without that decoder,
                                ' CurrentImage is set to Nothing.
                                If tlc.TriggerSaveImage Then
                                    Dim CurrentImageInJpg() As Byte = Nothing
                                    If lStreamingMode <> VITypes.StreamingMode.ClipPlayBack Then
                                        GetCurrentImageInJpg(CurImage, ImgSize, OutWidth, OutHeight, CurrentImageInJpg)
                                    Else
                                        Dim jpegpImage As IntPtr = IntPtr.Zero
                                        Dim newKeyFrame As Boolean
                                        Dim newSize As Integer
                                        Dim newW, newH As Integer

                                        If Not (JP2000Decoder Is Nothing) AndAlso JP2000Decoder.DecodingOneFrm(tmpArray, tmpArray.Length, jpegpImage, newKeyFrame, newSize, newW, newH, False, 0) Then
                                            GetCurrentImageInJpg(jpegpImage, newSize, newW, newH, CurrentImageInJpg)
                                        End If
                                    End If
                                    tlc.CurrentImage = CurrentImageInJpg
                                    tlc.TriggerSaveImage = False
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each decoder is closed separately, so one failure does not stop the rest, and then the table
    ''' is emptied.
    ''' </summary>
    Private Sub ReleaseDecoders()
        For Each dec As VI_Decoder In m_DecoderCollection.Values
            Try
                dec.Close()
            Catch ex As Exception
            Finally
                dec = Nothing
            End Try
        Next
        m_DecoderCollection.Clear()

    End Sub
    ''' <summary>
    ''' Same pattern as ReleaseMotionDetector: close each one, then set the list to Nothing even
    ''' after an error.
    ''' </summary>
    Private Sub ReleaseDownSampler()
        If Not (m_DownSamplerCollection Is Nothing) Then
            Try
                For Each DS As DownSampler In m_DownSamplerCollection
                    If Not DS Is Nothing Then
                        DS.Close()
                        DS = Nothing
                    End If
                Next
                m_DownSamplerCollection.Clear()
            Catch ex As Exception
            Finally
                m_DownSamplerCollection = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reuses the camera's cached decoder unless the streaming mode no longer matches, or a key
    ''' frame reports a size that differs from both the decoder's frame size and its reference size.
    ''' A decoder made for 1920x1080 that outputs 960x540 is kept when a key frame says 1920x1080.
    ''' It is rebuilt when a key frame says 1280x720. A new decoder is created only with a positive
    ''' size. RecFourcc and RecBpp return the decoder's output format.
    ''' </summary>
    Protected Function GetDecoder(ByVal dwRate As Integer, ByVal dwScale As Integer, ByVal mode As VITypes.StreamingMode, ByVal cID As String, ByVal W As Integer, ByVal H As Integer, ByVal isKey As Boolean, ByRef RecFourcc As FourCCValue, ByRef RecBpp As Short) As VI_Decoder
        Dim dec As VI_Decoder = Nothing
        Dim SrcFourcc As MediaShare.FourCCValue

        Dim tmpObj As Object = m_DecoderCollection.Item(cID)
        If Not (tmpObj Is Nothing) Then
            dec = CType(tmpObj, VI_Decoder)
            If dec.MatchStreamingMode(mode) = False OrElse (isKey AndAlso W > 0 AndAlso H > 0 AndAlso dec.FrameWidth > 0 AndAlso _
                ((dec.FrameWidth <> W) Or (dec.FrameHeight <> H)) AndAlso _
                ((dec.RefWidth <> W) Or (dec.RefHeight <> H))) Then
                dec.Close()
                m_DecoderCollection.Remove(cID)
                dec = Nothing
            End If
        End If

        SrcFourcc = MediaShare.StreamingMode2Fourcc(mode)
        If (dec Is Nothing) AndAlso W > 0 AndAlso H > 0 Then
            RecFourcc = MediaShare.FourCCValue.Unknown
            RecBpp = 24
            Dim useFFmpeg As Boolean = False
            ' Only H.264 input asks MediaShare.GetDecoder for the FFmpeg decoder.
            If SrcFourcc = MediaShare.FourCCValue.H264 Then useFFmpeg = True
            dec = MediaShare.GetDecoder(W, H, 24, RecBpp, SrcFourcc, RecFourcc, dwRate, dwScale, VI_Decoder.CodecsType.Undefined, True, useFFmpeg)
            If Not (dec Is Nothing) Then
                dec.StreamingMode = mode
                ' The reference size stores the size the decoder was created for. The mismatch
                ' test above checks it so that a decoder whose output is scaled down is not
                ' rebuilt on every key frame.
                dec.RefWidth = W
                dec.RefHeight = H
                If SrcFourcc = MediaShare.FourCCValue.JP2K Then VI.AdjustScalableQuality(dec)
                m_DecoderCollection.Add(cID, dec)
            End If
        End If
        If Not (dec Is Nothing) Then
            RecFourcc = dec.RecVideoFcc
            RecBpp = dec.RecBpp
        End If
        Return dec
    End Function

#End Region

#Region " functions from device "
    ''' <summary>
    ''' Encodes an RGB24 image to JPEG bytes and leaves Nothing on bad input or on any error. A
    ''' Byte() image is copied into temporary unmanaged memory that the Finally block frees. An
    ''' IntPtr image is read in place and never freed here, so its memory stays with its owner.
    ''' </summary>
    Private Sub GetCurrentImageInJpg(ByVal CurImage As Object, ByVal ImageSize As Integer, ByVal width As Integer, ByVal height As Integer, ByRef CurrentImageInJpg() As Byte)
        CurrentImageInJpg = Nothing

        If CurImage Is Nothing Then Exit Sub
        If ImageSize <= 0 Then Exit Sub
        If width <= 0 Then Exit Sub
        If height <= 0 Then Exit Sub

        Dim bitmaptmp As System.Drawing.Bitmap = Nothing
        Dim pImageData As IntPtr = IntPtr.Zero

        Try
            If TypeOf (CurImage) Is Byte() Then
                'duplicate object
                pImageData = Marshal.AllocCoTaskMem(ImageSize)
                Marshal.Copy(CType(CurImage, Byte()), 0, pImageData, ImageSize)

            ElseIf TypeOf (CurImage) Is IntPtr Then
                pImageData = CType(CurImage, IntPtr)
            End If

            If Not pImageData = IntPtr.Zero Then
                bitmaptmp = VI.RGB24ToBitmap(pImageData, ImageSize, width, height)
                If Not bitmaptmp Is Nothing Then
                    ' JPEG image
                    Dim savestream As New System.IO.MemoryStream
                    If Not savestream Is Nothing Then
                        bitmaptmp.Save(savestream, System.Drawing.Imaging.ImageFormat.Jpeg)
                        CurrentImageInJpg = savestream.ToArray
                    End If
                End If

            End If
        Catch ex As Exception
            CurrentImageInJpg = Nothing
        Finally
            If Not bitmaptmp Is Nothing Then bitmaptmp.Dispose()
            If TypeOf (CurImage) Is Byte() AndAlso Not pImageData = IntPtr.Zero Then Marshal.FreeCoTaskMem(pImageData)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the newest cached down-sampler that matches size, bit depth and FourCC. Otherwise it
    ''' creates one that outputs the same format it reads. dsRatio and MethodID are not part of the
    ''' match, so the values given when a down-sampler is first created stay with it.
    ''' </summary>
    Private Function GetDownSampler(ByVal OrigWidth As Integer, ByVal OrigHeight As Integer, ByVal SrcFourcc As FourCCValue, ByVal SrcBpp As Short, ByVal dsRatio As Integer, ByVal MethodID As Integer) As DownSampler
        Dim lDownSampler As DownSampler = Nothing
        If m_DownSamplerCollection Is Nothing Then
            m_DownSamplerCollection = New ArrayList
        End If
        If m_DownSamplerCollection.Count > 0 Then
            For i As Integer = m_DownSamplerCollection.Count - 1 To 0 Step -1
                lDownSampler = CType(m_DownSamplerCollection(i), DownSampler)
                If Not lDownSampler Is Nothing Then
                    If lDownSampler.OrigWidth = OrigWidth AndAlso lDownSampler.OrigHeight = OrigHeight AndAlso lDownSampler.SrcBpp = SrcBpp AndAlso lDownSampler.SrcFourcc = SrcFourcc Then
                        Return lDownSampler
                    End If
                End If
            Next
        End If
        ' if the down sampler for this size is not found, create a new one
        lDownSampler = New DownSampler(OrigWidth, OrigHeight, SrcFourcc, SrcBpp, SrcFourcc, SrcBpp, dsRatio, MethodID)
        m_DownSamplerCollection.Add(lDownSampler)
        Return lDownSampler

    End Function
    ''' <summary>
    ''' Only frames at least 640 wide and 480 high are reduced: 1920x1080 is reduced, while 800x400
    ''' passes through because its height is under 480. On success the ByRef image, size, width and
    ''' height are replaced by the thumbnail's values. Otherwise they are left unchanged.
    ''' </summary>
    Private Sub ObtainDownSampledImage(ByRef DispImage As Object, ByRef DispImageSize As Integer, ByVal OrigWidth As Integer, ByVal OrigHeight As Integer, ByVal SrcFourcc As FourCCValue, ByVal SrcBpp As Short, ByRef Width As Integer, ByRef Height As Integer, Optional ByVal dsRatio As Integer = 0, Optional ByVal dsMethodID As Integer = 0)
        Dim useDS As Boolean = False
        If OrigWidth >= 640 AndAlso OrigHeight >= 480 Then
            useDS = True
        End If
        Dim newH As Integer
        Dim tmpImage1 As IntPtr = IntPtr.Zero
        Dim tmpImgSize1, newW As Integer
        If useDS = True Then
            Dim newDosn As DownSampler = GetDownSampler(OrigWidth, OrigHeight, SrcFourcc, SrcBpp, dsRatio, dsMethodID)

            If Not newDosn Is Nothing AndAlso newDosn.GetThumbNailImage(DispImage, DispImageSize, 640, 480, tmpImage1, tmpImgSize1, newW, newH) Then
                ' replace the image data with the thumbnail
                DispImage = tmpImage1
                DispImageSize = tmpImgSize1
                Width = newW
                Height = newH
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draw the motion zones or the privacy zones of a camera
    ''' </summary>
    ''' <param name="cli"></param>
    Private Sub DrawMotionZone(ByRef cli As CameraLayoutItem, ByVal bPrivacyZone As Boolean)
        ' Zone coordinates are in units of 1/100000 of the control size, so X1 = 25000 on a
        ' 640-pixel-wide control maps to 160 px. Motion zones get a 4-pixel outline, orange when
        ' selected and blue otherwise, plus a translucent fill, their percentage and their name.
        ' Privacy zones get the outline and an opaque black fill. The Graphics object comes from
        ' CreateGraphics, so a window repaint erases the drawing until the next frame.
        Dim c As Color
        Dim bDraw As Boolean
        Dim gr As Graphics = cli.Window.Control.CreateGraphics()

        If cli.MotionZones.Count > 0 Then

            Dim theFont As New Font("Times New Roman", 8, FontStyle.Bold)
            Dim myBrush As Brush
            For i As Integer = 0 To cli.MotionZones.Count - 1
                Dim mz As MotionZone = cli.MotionZones(i)
                If mz.Selected = True Then
                    myBrush = New SolidBrush(Color.FromArgb(255, 132, 8))
                Else
                    myBrush = New SolidBrush(Color.FromArgb(128, 160, 255))
                End If
                If bPrivacyZone = True Then
                    If mz.ZoneType = VITypes.MotionZoneType.Privacy Then
                        bDraw = True
                    Else
                        bDraw = False
                    End If
                Else
                    If mz.ZoneType = VITypes.MotionZoneType.Privacy Then
                        bDraw = False
                    Else
                        bDraw = True
                    End If
                End If
                If bDraw = True Then
                    Dim myPen As New Pen(myBrush, 4)
                    Dim lRectangle As Rectangle = New Rectangle(CInt(mz.X1 * cli.Window.Control.Width / 100000), CInt(mz.Y1 * cli.Window.Control.Height / 100000), CInt(mz.Width * cli.Window.Control.Width / 100000), CInt(mz.Height * cli.Window.Control.Height / 100000))
                    Dim tmpInt1 As Integer = lRectangle.X
                    Dim tmpInt2 As Integer = lRectangle.Y
                    Dim tmpInt3 As Integer = lRectangle.Width
                    Dim tmpInt4 As Integer = lRectangle.Height


                    ' Places the percentage label 10 px left and 6 px up from the zone centre.
                    Dim tmp1 As Single = Convert.ToSingle(tmpInt1 - 10 + tmpInt3 / 2)
                    Dim tmp2 As Single = Convert.ToSingle(tmpInt2 - 6 + tmpInt4 / 2)
                    If Not gr Is Nothing Then gr.DrawRectangle(myPen, lRectangle)
                    myPen.Dispose()
                    myBrush.Dispose()
                    Dim motionPercentage As Integer = mz.PercentValue
                    ' A negative percentage, or a rectangle with zero width, leaves only the
                    ' outline.
                    If motionPercentage >= 0 And lRectangle.Width > 0 Then
                        ' The fill alpha scales the percentage to 0..255 with integer division:
                        ' 50% gives 127, and 120% gives 306, which is clamped to 255.
                        Dim tmpalpha As Integer = mz.PercentValue * 255 \ 100
                        If tmpalpha < 0 Then
                            tmpalpha = 0
                        ElseIf tmpalpha > 255 Then
                            tmpalpha = 255
                        End If
                        c = Color.FromArgb(tmpalpha, 128, 160, 255)
                        If Not gr Is Nothing Then
                            If bPrivacyZone = False Then
                                Using fillBrush As New SolidBrush(c), textBrush As New SolidBrush(Color.FromArgb(85, 87, 93))
                                    gr.FillRectangle(fillBrush, lRectangle)
                                    gr.DrawString(motionPercentage & "%", theFont, textBrush, tmp1, tmp2)
                                    tmp1 = tmpInt1 + 2
                                    tmp2 = tmpInt2 + 2
                                    gr.DrawString(mz.Name, theFont, textBrush, tmp1, tmp2)
                                End Using
                            Else
                                c = Color.FromArgb(255, 0, 0, 0)
                                Using fillBrush As New SolidBrush(c)
                                    gr.FillRectangle(fillBrush, lRectangle)
                                End Using
                            End If
                        End If
                    End If
                Else '//bDraw
                    myBrush.Dispose()
                    Continue For
                End If
            Next '//for
            theFont.Dispose()
        End If

        If Not gr Is Nothing Then
            gr.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Turns a pending zoom request into a pixel source rectangle. ZoomType 2 restores the full
    ''' image. Types 3 and 4 map the normalized region inside the current source rectangle, so
    ''' repeated zoom-ins nest, and clamp right and bottom to the last pixel. Only type 4 sets the
    ''' zoom flag here. Example: a rectangle of 0,0,1920,1080 with region 0.25..0.75 gives left 480,
    ''' top 270, right 1440 and bottom 810, so width 961 and height 541.
    ''' </summary>
    Private Sub SetDrawdibZoomParam(ByVal tlc As CameraLayoutItem, ByVal lStreamingMode As VITypes.StreamingMode, ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, ByVal cRectLeft As Integer, ByVal cRectTop As Integer, ByVal cRectWidth As Integer, ByVal cRectHeight As Integer)
        If tlc Is Nothing Then Exit Sub
        If ImageWidth <= 0 Then Exit Sub
        If ImageHeight <= 0 Then Exit Sub

        Dim nWidth, nHeight As Integer
        Dim nRectLeft, nRectTop, nRectRight, nRectBottom As Integer
        Dim dNorX, dNorY, dNorW, dNorH As Double
        If tlc.ZoomType > 0 Then
            Dim dX1, dY1, dX2, dY2 As Double
            tlc.GetZoomRegionParams(dX1, dY1, dX2, dY2)
            If tlc.ZoomType = 2 Then ' zoom out
                tlc.SetSrcRect(0, 0, ImageWidth, ImageHeight)
                DataStreamingControl.ZoomHash(tlc.CameraID) = False
            ElseIf tlc.ZoomType = 3 Then 'zoom in
                nRectLeft = CInt(cRectLeft + dX1 * cRectWidth)
                nRectTop = CInt(cRectTop + dY1 * cRectHeight)
                nRectRight = CInt(Math.Min(ImageWidth - 1, cRectLeft + dX2 * cRectWidth))
                nRectBottom = CInt(Math.Min(ImageHeight - 1, cRectTop + dY2 * cRectHeight))

                nWidth = Math.Max(0, nRectRight - nRectLeft + 1)
                nHeight = Math.Max(0, nRectBottom - nRectTop + 1)

                tlc.SetSrcRect(nRectLeft, nRectTop, nWidth, nHeight)
            ElseIf tlc.ZoomType = 4 Then
                nRectLeft = CInt(cRectLeft + dX1 * cRectWidth)
                nRectTop = CInt(cRectTop + dY1 * cRectHeight)
                nRectRight = CInt(Math.Min(ImageWidth - 1, cRectLeft + dX2 * cRectWidth))
                nRectBottom = CInt(Math.Min(ImageHeight - 1, cRectTop + dY2 * cRectHeight))

                nWidth = Math.Max(0, nRectRight - nRectLeft + 1)
                nHeight = Math.Max(0, nRectBottom - nRectTop + 1)
                tlc.SetSrcRect(nRectLeft, nRectTop, nWidth, nHeight)

                DataStreamingControl.ZoomHash(tlc.CameraID) = True
            End If
        End If

        ' In playback the new rectangle is also stored as a normalized ROI, so later JPEG 2000
        ' frames decode only that region: 480/1920 = 0.25, and 961/1920 is about 0.5005. Zooming
        ' out clears the ROI.
        If lStreamingMode = VITypes.StreamingMode.ClipPlayBack Then
            If tlc.ZoomType = 2 Then
                tlc.ResetNormalizedROI()
            ElseIf tlc.ZoomType = 3 OrElse tlc.ZoomType = 4 Then
                dNorX = nRectLeft / ImageWidth
                dNorY = nRectTop / ImageHeight
                dNorW = nWidth / ImageWidth
                dNorH = nHeight / ImageHeight
                tlc.SetNormalizedROI(dNorX, dNorY, dNorW, dNorH)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends a pending zoom request to the renderer type in use. DShow and live Direct3D renderers
    ''' zoom themselves. DrawDib, and Direct3D in playback, change the source rectangle or ROI
    ''' through SetDrawdibZoomParam. Each handled branch resets ZoomType to 0 so the request runs
    ''' once. For any other renderer type the request stays pending.
    ''' </summary>
    Private Sub ZoomProcess(ByVal tlc As CameraLayoutItem, ByVal lDisplay As VIDisplay, ByVal DispHandle As IntPtr, ByVal DispWidth As Integer, ByVal DispHeight As Integer, ByVal Image As Object, ByVal ImageSize As Integer, ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, ByVal cRectLeft As Integer, ByVal cRectTop As Integer, ByVal cRectWidth As Integer, ByVal cRectHeight As Integer, ByVal lStreamingMode As VITypes.StreamingMode)

        Dim dNorX, dNorY, dNorW, dNorH As Double
        Dim VIDisp As VIDisplayDShow = Nothing
        Dim VIDispDrawdib As VIDisplayDrawDib = Nothing
        Dim VIDispDx3d As VIDisplayDX3D = Nothing

        If TypeOf (lDisplay) Is VIDisplayDShow Then
            VIDisp = CType(lDisplay, VIDisplayDShow)
        ElseIf TypeOf (lDisplay) Is VIDisplayDrawDib Then
            VIDispDrawdib = CType(lDisplay, VIDisplayDrawDib)
        ElseIf TypeOf (lDisplay) Is VIDisplayDX3D Then
            VIDispDx3d = CType(lDisplay, VIDisplayDX3D)
        End If

        If Not VIDisp Is Nothing Then
            tlc.GetZoomRegionParams(dNorX, dNorY, dNorW, dNorH)
            If tlc.ZoomType > 0 Then
                VIDisp.DisableOverlay()
                dNorX = tlc.ZoomFactorX
                dNorY = tlc.ZoomFactorY

                tlc.GetZoomRegionParams(dNorX, dNorY, dNorW, dNorH)
                'zoom in
                If tlc.ZoomType = 1 Then
                    VIDisp.ProcessZoomIn(dNorX, dNorY)
                    ' zoom out
                ElseIf tlc.ZoomType = 2 Then
                    VIDisp.ProcessZoomOut(dNorX, dNorY)
                    DataStreamingControl.ZoomHash(tlc.CameraID) = False
                ElseIf tlc.ZoomType = 3 Then
                    ' to avoid using ZoomInOutChangeRatio
                    If tlc.IsZoomChangeSet Then
                        VIDisp.ProcessZoomOut(0, 0)
                        tlc.IsZoomChangeSet = False
                    End If
                    VIDisp.ProcessZoomRegion(dNorX, dNorY, dNorW, dNorH)
                    DataStreamingControl.ZoomHash(tlc.CameraID) = True
                ElseIf tlc.ZoomType = 4 Then
                    VIDisp.ProcessZoomRegion(dNorX, dNorY, dNorW, dNorH)
                    DataStreamingControl.ZoomHash(tlc.CameraID) = True
                End If
                tlc.ZoomType = 0
            End If
        ElseIf Not VIDispDrawdib Is Nothing Then
            SetDrawdibZoomParam(tlc, lStreamingMode, ImageWidth, ImageHeight, cRectLeft, cRectTop, cRectWidth, cRectHeight)
            tlc.ZoomType = 0
        ElseIf Not VIDispDx3d Is Nothing Then
            tlc.GetZoomRegionParams(dNorX, dNorY, dNorW, dNorH)
            If tlc.ZoomType > 0 Then
                dNorX = tlc.ZoomFactorX
                dNorY = tlc.ZoomFactorY

                tlc.GetZoomRegionParams(dNorX, dNorY, dNorW, dNorH)
                If lStreamingMode = VITypes.StreamingMode.ClipPlayBack Then
                    SetDrawdibZoomParam(tlc, lStreamingMode, ImageWidth, ImageHeight, cRectLeft, cRectTop, cRectWidth, cRectHeight)
                Else
                    'zoom in
                    If tlc.ZoomType = 1 Then
                        VIDispDx3d.ProcessZoomIn(tlc.DispCtrlHandle, dNorX, dNorY)
                        'zoom out
                    ElseIf tlc.ZoomType = 2 Then
                        VIDispDx3d.ProcessZoomOut(tlc.DispCtrlHandle, dNorX, dNorY, True)
                        DataStreamingControl.ZoomHash(tlc.CameraID) = False
                    ElseIf tlc.ZoomType = 3 Then
                        ' to avoid using ZoomInOutChangeRatio
                        If tlc.IsZoomChangeSet Then
                            VIDispDx3d.ProcessZoomOut(tlc.DispCtrlHandle, 0, 0, True)
                            tlc.IsZoomChangeSet = False
                        End If
                        VIDispDx3d.ProcessZoomRegion(tlc.DispCtrlHandle, dNorX, dNorY, dNorW, dNorH)
                        DataStreamingControl.ZoomHash(tlc.CameraID) = True
                    ElseIf tlc.ZoomType = 4 Then
                        VIDispDx3d.ProcessZoomRegion(tlc.DispCtrlHandle, dNorX, dNorY, dNorW, dNorH)
                        DataStreamingControl.ZoomHash(tlc.CameraID) = True
                    End If
                End If
                tlc.ZoomType = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the renderer for the item's window, or Nothing when the item, its window or the size
    ''' is missing, or when the source format is not in the list below. The item's image resolution
    ''' and source rectangle are first synced to the requested size. DrawDib items share a single
    ''' instance. The others get a per-handle DShow renderer when Direct3D is globally off and the
    ''' format is not JPEG 2000, and a per-handle Direct3D renderer otherwise.
    ''' </summary>
    Protected Function GetViDisplay(ByRef tlc As CameraLayoutItem, ByVal Width As Integer, ByVal Height As Integer, ByVal lStreamingMode As VITypes.StreamingMode) As VIDisplay
        Dim imgW, imgH As Integer
        If tlc Is Nothing OrElse 0 = Width OrElse 0 = Height Then
            Return Nothing
        End If
        If tlc.Window Is Nothing Then
            Return Nothing
        End If
        Dim bUseDrawDib As Boolean
        Dim DispHandle As IntPtr = tlc.Window.Handle
        bUseDrawDib = Not tlc.UseDirectX
        Dim lDisplay As VIDisplay
        Dim i, k As Integer
        Dim VIDispDShow As VIDisplayDShow = Nothing
        Dim VIDispDx3d As VIDisplayDX3D = Nothing
        Dim SrcFourcc As FourCCValue = MediaShare.StreamingMode2Fourcc(lStreamingMode)

        ' On 64-bit systems Direct3D support is probed once. If it is unsupported or globally
        ' disabled, the item is switched to DrawDib: UseDirectX is cleared and SetDevice is called
        ' on its window.
        If VI.Is64BitOS() Then
            If Not bUseDrawDib AndAlso tlc.UseDirectX AndAlso Not m_bDX3DDetected Then
                Try
                    m_bSupportDX3D = VIDisplayDX3D.bSupportDx3d()
                    m_bDX3DDetected = True
                Catch ex As Exception
                End Try
                If m_bSupportDX3D Then
                    If Not VI.gbEnableDX3D Then
                        VI.gbEnableDX3D = True
                    End If
                Else
                    VI.gbEnableDX3D = False
                End If
            End If
            If Not m_bSupportDX3D OrElse Not VI.gbEnableDX3D Then
                If Not bUseDrawDib OrElse tlc.UseDirectX Then
                    bUseDrawDib = True
                    tlc.UseDirectX = False
                    tlc.Window.SetDevice()
                End If
            End If
        End If

        ' On other systems the default renderer type is chosen once, from the detected DirectX
        ' version or else from VIDisplay.DefaultViType.
        If Not VI.Is64BitOS() AndAlso 100 = m_DefRender Then
            If Not VI.Is64BitOS() Then
                m_DefRender = VI.DetectDirectXVersion()
            End If
            If 100 = m_DefRender Then
                m_DefRender = VIDisplay.DefaultViType
            End If
        End If

        Try
            tlc.GetImgResolution(imgW, imgH)
            ' A size change resets the source rectangle to the full frame, which drops any zoom
            ' applied through it.
            If imgW = 0 OrElse imgH = 0 OrElse imgW <> Width OrElse imgH <> Height Then
                tlc.SetImgResolution(Width, Height)
                tlc.SetSrcRect(0, 0, Width, Height)
            End If

            If bUseDrawDib Then
                If m_VIDisplayDrawdib Is Nothing Then
                    m_VIDisplayDrawdib = New VIDisplayDrawDib()
                End If
                lDisplay = m_VIDisplayDrawdib
                Return lDisplay
            End If

            Select Case SrcFourcc
                Case FourCCValue.MJPG, FourCCValue.UYVY, FourCCValue.Unknown, FourCCValue.DIVX, _
                     FourCCValue.VIP4, FourCCValue.WMV1, FourCCValue.WMV2, FourCCValue.WMV3, _
                     FourCCValue.H264, FourCCValue.H263, FourCCValue.MXPG, FourCCValue.MXPL, _
                     FourCCValue.MXPR, FourCCValue.JP2K

                    If Not VI.gbEnableDX3D AndAlso SrcFourcc <> FourCCValue.JP2K Then
                        'DirectShow display
                        If m_VIDisplayDirectShowCollection Is Nothing Then
                            m_VIDisplayDirectShowCollection = New ArrayList
                        End If
                        ' Before a DShow renderer is used, a Direct3D renderer on the same handle
                        ' is closed, but only when its frame size differs.
                        If Not m_VIDisplayDirect3DCollection Is Nothing AndAlso m_VIDisplayDirect3DCollection.Count > 0 Then
                            For k = m_VIDisplayDirect3DCollection.Count - 1 To 0 Step -1
                                VIDispDx3d = CType(m_VIDisplayDirect3DCollection(k), VIDisplayDX3D)
                                If Not VIDispDx3d Is Nothing AndAlso VIDispDx3d.CurCtrlHandle = DispHandle AndAlso Width > 0 Then
                                    If VIDispDx3d.CurFrameWidth <> Width OrElse VIDispDx3d.CurFrameHeight <> Height Then
                                        VIDispDx3d.Close()
                                        VIDispDx3d = Nothing
                                        m_VIDisplayDirect3DCollection.RemoveAt(k)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        If m_VIDisplayDirectShowCollection.Count > 0 Then
                            For i = m_VIDisplayDirectShowCollection.Count - 1 To 0 Step -1
                                VIDispDShow = CType(m_VIDisplayDirectShowCollection(i), VIDisplayDShow)
                                ' An existing DShow renderer is reused only if its frame size
                                ' still matches; otherwise it is closed and a new one is created
                                ' below. Live windows and the single-camera main layout run with
                                ' low-CPU mode off. Multi-camera layouts run with it on.
                                If Not VIDispDShow Is Nothing AndAlso VIDispDShow.m_ControlHandle = DispHandle Then
                                    If Width > 0 Then
                                        If VIDispDShow.m_FrameHeight <> Height OrElse VIDispDShow.m_FrameWidth <> Width Then
                                            VIDispDShow.Close()
                                            VIDispDShow = Nothing
                                            m_VIDisplayDirectShowCollection.RemoveAt(i)
                                            Exit For
                                        End If
                                    End If
                                    If tlc.bIsLiveWindow OrElse (DataStreamingManager.MainLayoutSingleCameraMode AndAlso VIDispDShow.bIsLowCpuMode) Then
                                        VIDispDShow.UpdateCpuMode(False)
                                    ElseIf Not DataStreamingManager.MainLayoutSingleCameraMode AndAlso Not VIDispDShow.bIsLowCpuMode Then
                                        VIDispDShow.UpdateCpuMode(True)
                                    End If
                                    lDisplay = VIDispDShow
                                    Return lDisplay
                                End If
                            Next
                        End If
                        If tlc.bIsLiveWindow Then
                            ' Same CPU-mode rule as above, given here at construction: False for
                            ' live windows, otherwise True unless the main layout is in
                            ' single-camera mode.
                            VIDispDShow = New VIDisplayDShow(10, m_DefRender, False, Width, Height)
                        Else
                            VIDispDShow = New VIDisplayDShow(10, m_DefRender, Not DataStreamingManager.MainLayoutSingleCameraMode, Width, Height)
                        End If
                        m_VIDisplayDirectShowCollection.Add(VIDispDShow)
                        lDisplay = VIDispDShow
                        Return lDisplay
                    End If

                    'Direct3D display
                    If m_VIDisplayDirect3DCollection Is Nothing Then
                        m_VIDisplayDirect3DCollection = New ArrayList
                    End If
                    ' Choosing Direct3D always closes any DShow renderer on the same handle, so
                    ' the two never draw into one window.
                    If Not m_VIDisplayDirectShowCollection Is Nothing AndAlso m_VIDisplayDirectShowCollection.Count > 0 Then
                        For k = m_VIDisplayDirectShowCollection.Count - 1 To 0 Step -1
                            VIDispDShow = CType(m_VIDisplayDirectShowCollection(k), VIDisplayDShow)
                            If Not VIDispDShow Is Nothing AndAlso VIDispDShow.m_ControlHandle = DispHandle Then
                                VIDispDShow.Close()
                                VIDispDShow = Nothing
                                m_VIDisplayDirectShowCollection.RemoveAt(k)
                                Exit For
                            End If
                        Next
                    End If
                    If m_VIDisplayDirect3DCollection.Count > 0 Then
                        For i = m_VIDisplayDirect3DCollection.Count - 1 To 0 Step -1
                            VIDispDx3d = CType(m_VIDisplayDirect3DCollection(i), VIDisplayDX3D)
                            If Not VIDispDx3d Is Nothing AndAlso VIDispDx3d.CurCtrlHandle = DispHandle Then
                                If Width > 0 AndAlso Height > 0 Then
                                    ' A stored frame dimension of zero counts as not yet set and
                                    ' does not force recreating the renderer.
                                    If (VIDispDx3d.CurFrameHeight > 0 AndAlso VIDispDx3d.CurFrameHeight <> Height) OrElse (VIDispDx3d.CurFrameWidth > 0 AndAlso VIDispDx3d.CurFrameWidth <> Width) Then
                                        VIDispDx3d.Close()
                                        VIDispDx3d = Nothing
                                        m_VIDisplayDirect3DCollection.RemoveAt(i)
                                        Exit For
                                    End If
                                End If
                                lDisplay = VIDispDx3d
                                Return lDisplay
                            End If
                        Next
                    End If
                    VIDispDx3d = New VIDisplayDX3D(10)
                    m_VIDisplayDirect3DCollection.Add(VIDispDx3d)
                    lDisplay = VIDispDx3d
                    Return lDisplay

                Case Else
                    lDisplay = Nothing
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
        Return lDisplay
    End Function

    ''' <summary>
    ''' Closes every DShow and Direct3D renderer and sets both lists to Nothing, even after an
    ''' error. The shared DrawDib renderer is released separately in Close.
    ''' </summary>
    Private Sub ReleaseViDisplay()
        If Not (m_VIDisplayDirectShowCollection Is Nothing) Then
            Try
                For Each VIDisp As VIDisplayDShow In m_VIDisplayDirectShowCollection
                    If Not VIDisp Is Nothing Then
                        VIDisp.Close()
                        VIDisp = Nothing
                    End If
                Next
                m_VIDisplayDirectShowCollection.Clear()
            Catch ex As Exception
            Finally
                m_VIDisplayDirectShowCollection = Nothing
            End Try
        End If
        If Not (m_VIDisplayDirect3DCollection Is Nothing) Then
            Try
                For Each vidx3d As VIDisplayDX3D In m_VIDisplayDirect3DCollection
                    If Not vidx3d Is Nothing Then
                        vidx3d.Close()
                        vidx3d = Nothing
                    End If
                Next
                m_VIDisplayDirect3DCollection.Clear()
            Catch ex As Exception
            Finally
                m_VIDisplayDirect3DCollection = Nothing
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs motion detection on the displayed image no more often than the selected camera's
    ''' MotionSampleInterval in milliseconds. The result goes to DataStreamingControl.MotionExists.
    ''' When the detector reports a labelled image, that image replaces DispImage, so the outline is
    ''' what gets drawn.
    ''' </summary>
    Private Sub ObtainMotionOutline(ByVal timenow As DateTime, ByRef DispImage As Object, ByVal Width As Integer, ByVal Height As Integer, ByVal DispImageSize As Integer)
        If Width <= 0 OrElse Height <= 0 Then Exit Sub
        If DispImage Is Nothing OrElse DispImageSize <= 0 Then Exit Sub

        Dim grayImageIndex As Integer = 0
        m_md = GetMotionDetector(Width, Height)
        If Not (m_md Is Nothing) Then
            If timenow.Subtract(m_MDPrevTime).TotalMilliseconds > DataStreamingControl.MotionDetectionCamera.MotionSampleInterval Then
                m_MDPrevTime = timenow
                Try
                    If Not m_md Is Nothing Then
                        DataStreamingControl.MotionExists = m_md.DetectMotion(DispImage, DispImageSize, DataStreamingControl.MotionDetectionCamera, Width, Height, DataStreamingControl.MotionValue, grayImageIndex, False, DataStreamingControl.MDbZoneHasMotion)
                        If grayImageIndex > 0 Then
                            DispImage = m_md.m_MotionLabeledImage
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the newest detector whose frame size matches. Otherwise it creates one from the
    ''' selected camera's motion zones and caches it, giving one detector per distinct size.
    ''' </summary>
    Private Function GetMotionDetector(ByVal Width As Integer, ByVal Height As Integer) As MotionDetectorBase
        Dim tmpObject As MotionDetectorBase = Nothing
        If m_MotionDetectorCollection Is Nothing Then
            m_MotionDetectorCollection = New ArrayList
        End If
        If m_MotionDetectorCollection.Count > 0 Then
            For i As Integer = m_MotionDetectorCollection.Count - 1 To 0 Step -1
                tmpObject = CType(m_MotionDetectorCollection(i), MotionDetectorBase)
                If Not (tmpObject Is Nothing) Then
                    If tmpObject.FrameWidth = Width AndAlso tmpObject.FrameHeight = Height Then
                        Return tmpObject
                    End If
                End If
            Next
        End If
        ' if the MotionDetector for this size is not found, create a new one
        tmpObject = New MotionDetectorBase(DataStreamingControl.MotionDetectionCamera.MotionZones, FourCCValue.Unknown, 24, True)
        m_MotionDetectorCollection.Add(tmpObject)
        Return tmpObject

    End Function

    ''' <summary>
    ''' Ignores empty or inverted regions, where X1 &gt;= X2 or Y1 &gt;= Y2. It forwards the
    ''' highlight at most once per 100 ms. The Direct3D overload below allows once per 50 ms but
    ''' shares the same timestamp.
    ''' </summary>
    Private Sub HightLightRegion(ByVal lDisplayDSH As VIDisplayDShow, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
        If (lDisplayDSH Is Nothing Or X1 >= X2 OrElse Y1 >= Y2) Then
            Exit Sub
        End If
        Dim timenow As DateTime = DateTime.Now
        If timenow.Subtract(m_CurHightLightTime).TotalMilliseconds > 100 Then
            m_CurHightLightTime = timenow
            lDisplayDSH.HighlightRegion(X1, Y1, X2, Y2)
        End If
    End Sub
    Private Sub HightLightRegion(ByVal lDisplayDx3d As VIDisplayDX3D, ByVal DispHandle As IntPtr, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
        If (lDisplayDx3d Is Nothing Or X1 >= X2 OrElse Y1 >= Y2) Then
            Exit Sub
        End If
        Dim timenow As DateTime = DateTime.Now
        If timenow.Subtract(m_CurHightLightTime).TotalMilliseconds > 50 Then
            m_CurHightLightTime = timenow
            lDisplayDx3d.SetHighLightRegion(DispHandle, True, X1, Y1, X2, Y2)
        End If
    End Sub

#End Region

#Region "Support Functions"

    ''' <summary>
    ''' Connects to the server and sends the request. It returns False when there is no port, no
    ''' camera to request, or any exception. The port is read from the server item once, and the
    ''' host is resolved once and cached. Connect blocks the worker thread.
    ''' </summary>
    Protected Overridable Function OpenSocket() As Boolean

        Dim myIPEndPoint As IPEndPoint

        Try
            'Clean up the old socket, just in case
            VI.CloseSocket(m_Socket)

            If m_ServerPort = 0 Then
                m_ServerPort = m_LocalServerItem.DataPort
            End If
            If m_LocalServerItem Is Nothing OrElse m_ServerPort <= 0 Then
                Return False
            End If

            CreateDataRequestHeader(m_LocalServerItem.UID, m_LocalServerItem.UserName, m_LocalServerItem.Password)
            If m_DRHeaderArray Is Nothing Then
                ' Setting the counter to 1 makes ThreadFunction wait at least one second before
                ' the next try while no camera is unpaused, instead of retrying at once.
                m_ErrorCounter = 1
                Return False
            End If

            'Try and open the socket
            If m_objIPAddress Is Nothing Then
                m_objIPAddress = VI.GetFirstIPv4(Dns.GetHostAddresses(m_LocalServerItem.IPAddress))
            End If
            myIPEndPoint = New IPEndPoint(m_objIPAddress, m_ServerPort)
            m_Socket = New Socket(m_objIPAddress.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

            'Once we have the socket created, try to connect
            m_Socket.Connect(myIPEndPoint)

            'If we are connected, send the message
            If (m_Socket.Connected) Then
                m_Socket.Send(m_DRHeaderArray)
            End If

            'Return true if we are connected
            Return (m_Socket.Connected)

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the marker between startIndex and endIndex. The header is parsed only when more than
    ''' header-plus-marker bytes exist past the marker start. Its bytes are copied through unmanaged
    ''' memory and marshaled into DataFrameHeader. TotalLength and CameraID are returned, and
    ''' VIIndex gives the marker position that ThreadFunction uses as the frame start.
    ''' </summary>
    Protected Function HandleBuffered(ByVal buffer() As Byte, ByVal startIndex As Integer, ByVal endIndex As Integer, ByRef streamsize As Integer, ByRef cameraID As Integer, ByRef VIIndex As Integer) As Boolean
        VIIndex = SearchArrayInArray(buffer, startIndex, endIndex, VIBytes)

        If VIIndex >= 0 And endIndex > VIIndex + m_DataFrameHeaderLen + m_LeftReserved Then
            If m_DataFrameHeaderPtr.Equals(IntPtr.Zero) Then
                m_DataFrameHeaderPtr = Marshal.AllocCoTaskMem(m_DataFrameHeaderLen)
            End If
            Marshal.Copy(buffer, VIIndex + m_LeftReserved, m_DataFrameHeaderPtr, m_DataFrameHeaderLen)
            ' Reads the next streaming header
            Dim tmpPtr As Object = Marshal.PtrToStructure(m_DataFrameHeaderPtr, GetType(DataFrameHeader))

            m_DataFrameHeader = CType(tmpPtr, DataFrameHeader)
            streamsize = m_DataFrameHeader.TotalLength
            cameraID = m_DataFrameHeader.CameraID
            Return True
        Else
            Return False
        End If

    End Function
#End Region

    ''' <summary>
    ''' Worker loop. A frame is marker, header (H bytes), payload, then 2 trailing bytes, and
    ''' TotalLength counts all of them. Chunks are appended to TB_TotalBuffer. Once at least 1024
    ''' bytes are buffered, the header is parsed, and after TotalLength bytes from the marker the
    ''' payload goes to ProcessData. Any failed, empty or unplaceable receive leads to a backoff, a
    ''' reconnect and a framing reset.
    ''' </summary>
    Protected Sub ThreadFunction()
        m_GO = True
        Dim lastReceived As Integer = 0
        Dim newbuffer() As Byte = Nothing

        Dim myByteArray(ReceiverBufferSize - 1) As Byte
        ReDim TB_TotalBuffer(AdjustedBufferSize - 1)
        OpenSocket()
        While (m_GO)
            ' Initialize the received and the temp buffer, if open socket fails, receive should catch errors
            lastReceived = 0

            If Not m_Socket Is Nothing AndAlso m_Socket.Connected Then
                Try
                    lastReceived = m_Socket.Receive(myByteArray)
                Catch ex As Exception
                    lastReceived = 0
                End Try
            End If

            If m_ResetPause Then
                m_ResetPause = False
                If lastReceived > 0 Then
                    ' A pause reset with a changed camera list discards this receive, so the else
                    ' branch reconnects and OpenSocket sends a new request.
                    Dim tmpCameraIDList() As Integer = GetCameraList()
                    If Not VI.CompareArray(m_Camlist, tmpCameraIDList) Then
                        lastReceived = 0 '//to reset every thing
                    End If
                End If
            End If

            ' A chunk is appended only while it fits with room to spare. Otherwise the loop treats
            ' it as a failure and reconnects.
            If lastReceived > 0 AndAlso lastReceived <= ReceiverBufferSize AndAlso TB_CurrentIndex + lastReceived < TB_TotalBuffer.Length - 1 Then
                Array.Copy(myByteArray, 0, TB_TotalBuffer, TB_CurrentIndex, lastReceived)
                TB_CurrentIndex += lastReceived
                ' A header is parsed only when no frame is pending and at least 1024 bytes are
                ' buffered. A frame shorter than that waits until later data arrives.
                If TB_ThisFrameSize = 0 And TB_CurrentIndex > 0 And TB_CurrentIndex >= 1024 Then
                    If Not HandleBuffered(TB_TotalBuffer, 0, TB_CurrentIndex - 1, TB_ThisFrameSize, TB_ThisCameraID, TB_VIStartIndex) Then
                        'Should not happen - reset
                        ResetVariable()
                    ElseIf TB_ThisFrameSize < m_DataFrameHeaderLen + m_LeftReserved + 2 OrElse TB_ThisFrameSize > 20000000 Then
                        'Frame length outside what a frame can hold - reset
                        ResetVariable()
                    Else
                        ' The buffer grows to the frame size plus 2048. A 150000-byte frame gives
                        ' 152048, and ReDim Preserve then holds 152049 elements. Frames within
                        ' 2048 bytes of the 20,000,000 limit reset the framing instead.
                        If TB_ThisFrameSize + 1024 > AdjustedBufferSize Then
                            AdjustedBufferSize = TB_ThisFrameSize + 1024 * 2
                            If AdjustedBufferSize > 20000000 Then
                                '//2000p , 20 M is more than enough
                                ResetVariable()
                            Else
                                ReDim Preserve TB_TotalBuffer(AdjustedBufferSize)
                            End If
                        End If
                    End If
                End If
                ' The payload length is TotalLength minus H, 2 marker bytes and 2 trailing bytes,
                ' so TotalLength 5000 gives 4996 - H. It is copied from just past the header.
                If TB_ThisFrameSize > 0 AndAlso TB_CurrentIndex >= TB_VIStartIndex + TB_ThisFrameSize Then
                    ReDim newbuffer(TB_ThisFrameSize - m_DataFrameHeaderLen - m_LeftReserved - 2 - 1)
                    Array.Copy(TB_TotalBuffer, TB_VIStartIndex + m_LeftReserved + m_DataFrameHeaderLen, newbuffer, 0, newbuffer.Length)
                    ProcessData(newbuffer, m_DataFrameHeader)

                    'Shift back the buffer by this frame length
                    Dim tmpStreamSize As Integer = TB_CurrentIndex - (TB_VIStartIndex + TB_ThisFrameSize)
                    If tmpStreamSize > 0 Then
                        ' More than 10000 bytes left over shrinks the receive chunk to 36 bytes
                        ' for good.
                        If tmpStreamSize > 10000 AndAlso ReceiverBufferSize > 36 Then
                            ReceiverBufferSize = 36
                            ReDim myByteArray(ReceiverBufferSize - 1)
                        End If

                        ReDim newbuffer(tmpStreamSize - 1)
                        Array.Copy(TB_TotalBuffer, TB_VIStartIndex + TB_ThisFrameSize, newbuffer, 0, tmpStreamSize)
                        Array.Copy(newbuffer, 0, TB_TotalBuffer, 0, tmpStreamSize)
                        TB_CurrentIndex = tmpStreamSize
                    Else
                        TB_CurrentIndex = 0
                    End If
                    TB_ThisCameraID = 0
                    TB_ThisFrameSize = 0
                    TB_VIStartIndex = 0
                End If

                m_ErrorCounter = 0

            ElseIf m_GO Then
                '// restart the streaming
                Dim tmpSleepSeconds As Integer
                ' The wait grows with consecutive failures: 0 waits nothing, 1..5 wait that many
                ' seconds, 6..10 wait 10 s, and more than 10 wait 30 s. The wait is slept in 100
                ' ms slices so a stop ends it early.
                If m_ErrorCounter > 10 Then
                    tmpSleepSeconds = 30000
                ElseIf m_ErrorCounter > 5 Then
                    tmpSleepSeconds = 10000
                Else
                    tmpSleepSeconds = 1000 * CInt(m_ErrorCounter)
                End If
                VI.CloseSocket(m_Socket)
                m_Socket = Nothing

                If tmpSleepSeconds > 0 Then
                    For j As Integer = 1 To CInt(tmpSleepSeconds / 100)

                        If Not m_GO Then
                            Exit For
                        Else
                            Thread.Sleep(100)
                        End If
                    Next
                End If

                If m_GO Then
                    ' The counter is raised before reconnecting, so repeated failures lengthen the
                    ' next wait. The framing is reset because the new connection starts a fresh
                    ' stream.
                    m_ErrorCounter += 1
                    OpenSocket()
                    ResetVariable()
                End If

            End If
        End While
    End Sub
    ''' <summary>
    ''' Drops all buffered bytes and any pending frame state. Neither the buffer capacity nor
    ''' ReceiverBufferSize is restored.
    ''' </summary>
    Protected Sub ResetVariable()
        TB_CurrentIndex = 0
        TB_ThisCameraID = 0
        TB_ThisFrameSize = 0
        TB_VIStartIndex = 0
    End Sub
End Class
