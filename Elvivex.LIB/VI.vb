Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Shared members of the client: the command channel's request calls and general utilities.
''' The media members are in Media\VIMedia.vb.
''' </summary>
Partial Public NotInheritable Class VI

    ' No panorama type chosen.
    Public Const UNDEFIEND As Integer = -1

    Private Const CONNECT_TIMEOUT_MS As Integer = 5000
    Private Const REPLY_TIMEOUT_MS As Integer = 30000

    Private Shared m_iUniqueSeed As Integer = Environment.TickCount And &H7FFFFFFF
    Private Shared m_lUniqueSeed As Long = DateTime.UtcNow.Ticks

    Private Sub New()
    End Sub

#Region "Command channel"

    ''' <summary>
    ''' Builds a request frame: who asks, the command and its payload.
    ''' </summary>
    Public Shared Function SetRequestHeaderObj(ByVal iClientType As VITypes.ClientType, ByVal iCommand As VITypes.CommandCodes, _
                                               ByVal strUser As String, ByVal strPassword As String, ByVal lUID As Long, ByVal oPayload As Object) As Byte()
        Dim header As New ClientRequestHeader
        header.ClientType = iClientType
        header.CommandCode = iCommand
        header.UserName = If(strUser, String.Empty)
        header.Password = If(strPassword, String.Empty)
        header.UID = lUID
        header.Payload = oPayload
        Return VISerialization.SerializeToArray(header)
    End Function

    ''' <summary>
    ''' Sends the request to ip:port and returns every byte of the reply; Nothing when the server
    ''' can't be reached or sends nothing back.
    ''' </summary>
    Public Shared Function GetRemoteRequest(ByVal strIP As String, ByVal aryRequest As Byte(), ByVal iPort As Integer) As Byte()
        Using ms As New MemoryStream
            If Not RemoteRequest(strIP, aryRequest, iPort, ms) OrElse ms.Length = 0 Then Return Nothing
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Sends the request and writes the reply's bytes to strFile. True when a reply came.
    ''' </summary>
    Public Shared Function GetRemoteRequestSaveToFile(ByVal strIP As String, ByVal aryRequest As Byte(), ByVal iPort As Integer, ByVal strFile As String) As Boolean
        Dim bOK As Boolean
        Using fs As New FileStream(strFile, FileMode.Create, FileAccess.Write)
            bOK = RemoteRequest(strIP, aryRequest, iPort, fs) AndAlso fs.Length > 0
        End Using
        If Not bOK Then File.Delete(strFile)
        Return bOK
    End Function

    ''' <summary>
    ''' Sends the request and waits until the server has handled it and closed the connection, so
    ''' that requests sent one after another are handled in that order by a server that serves
    ''' each connection on its own thread. Any reply is dropped. True when it was sent and taken.
    ''' </summary>
    Public Shared Function SendRemoteRequest(ByVal strIP As String, ByVal aryRequest As Byte(), ByVal iPort As Integer) As Boolean
        Return RemoteRequest(strIP, aryRequest, iPort, Stream.Null)
    End Function

    Private Shared Function RemoteRequest(ByVal strIP As String, ByVal aryRequest As Byte(), ByVal iPort As Integer, ByVal target As Stream) As Boolean
        Dim sock As Socket = Connect(strIP, iPort)
        If sock Is Nothing Then Return False
        Try
            sock.ReceiveTimeout = REPLY_TIMEOUT_MS
            sock.Send(aryRequest)
            sock.Shutdown(SocketShutdown.Send)
            Dim buf(65535) As Byte
            Dim iRead As Integer = sock.Receive(buf)
            While iRead > 0
                target.Write(buf, 0, iRead)
                iRead = sock.Receive(buf)
            End While
            Return True
        Catch ex As SocketException
            Return False
        Finally
            CloseSocket(sock)
        End Try
    End Function

    Private Shared Function Connect(ByVal strIP As String, ByVal iPort As Integer) As Socket
        If String.IsNullOrEmpty(strIP) OrElse iPort <= 0 OrElse iPort > 65535 Then Return Nothing
        Dim sock As Socket = Nothing
        Try
            Dim addr As IPAddress = Nothing
            If Not IPAddress.TryParse(strIP, addr) Then addr = GetFirstIPv4(Dns.GetHostAddresses(strIP))
            If addr Is Nothing Then Return Nothing
            sock = New Socket(addr.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            Dim ar As IAsyncResult = sock.BeginConnect(addr, iPort, Nothing, Nothing)
            If ar.AsyncWaitHandle.WaitOne(CONNECT_TIMEOUT_MS) Then
                sock.EndConnect(ar)
                Return sock
            End If
        Catch ex As SocketException
        End Try
        CloseSocket(sock)
        Return Nothing
    End Function

    Public Shared Sub CloseSocket(ByVal sock As Socket)
        If sock Is Nothing Then Exit Sub
        Try
            If sock.Connected Then sock.Shutdown(SocketShutdown.Both)
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
        sock.Close()
    End Sub

    ''' <summary>
    ''' Sends an HTTP GET to strURL and returns the reply text; empty when it fails.
    ''' </summary>
    Public Shared Function SendHTTPCommand(ByVal strURL As String, ByVal strUser As String, ByVal strPassword As String, ByVal iTimeoutSeconds As Integer) As String
        Try
            Dim req As HttpWebRequest = CType(WebRequest.Create(strURL), HttpWebRequest)
            req.Timeout = iTimeoutSeconds * 1000
            If Not String.IsNullOrEmpty(strUser) Then req.Credentials = New NetworkCredential(strUser, strPassword)
            Using resp As WebResponse = req.GetResponse(), sr As New StreamReader(resp.GetResponseStream())
                Return sr.ReadToEnd()
            End Using
        Catch ex As WebException
            Return String.Empty
        Catch ex As UriFormatException
            Return String.Empty
        Catch ex As NotSupportedException
            Return String.Empty
        End Try
    End Function

#End Region

#Region "Network"

    Public Shared Function IsValidIP(ByVal strIP As String) As Boolean
        If String.IsNullOrEmpty(strIP) Then Return False
        Dim parts As String() = strIP.Trim.Split("."c)
        If parts.Length <> 4 Then Return False
        For Each p As String In parts
            Dim i As Integer
            If p.Length = 0 OrElse p.Length > 3 OrElse Not Integer.TryParse(p, i) OrElse i < 0 OrElse i > 255 Then Return False
        Next
        Return True
    End Function

    Public Shared Function GetFirstIPv4(ByVal aryAddresses As IPAddress()) As IPAddress
        If aryAddresses Is Nothing Then Return Nothing
        For Each addr As IPAddress In aryAddresses
            If addr.AddressFamily = AddressFamily.InterNetwork Then Return addr
        Next
        Return Nothing
    End Function

#End Region

#Region "Versions"

    ''' <summary>
    ''' True when strVersion (a.b.c.d) is at least iMajor.iMinor.iBuild.iRevision.
    ''' </summary>
    Public Shared Function CheckMinVersion(ByVal strVersion As String, ByVal iMajor As Integer, ByVal iMinor As Integer, ByVal iBuild As Integer, ByVal iRevision As Integer) As Boolean
        If String.IsNullOrEmpty(strVersion) Then Return False
        Dim aryWanted As Integer() = {iMajor, iMinor, iBuild, iRevision}
        Dim parts As String() = strVersion.Trim.Split("."c)
        For i As Integer = 0 To 3
            Dim iPart As Integer = 0
            If i < parts.Length Then iPart = CInt(Val(parts(i)))
            If iPart > aryWanted(i) Then Return True
            If iPart < aryWanted(i) Then Return False
        Next
        Return True
    End Function

    Public Shared Function Is64BitOS() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function

    ''' <summary>
    ''' True when the access control of this system is a Blackboard one.
    ''' </summary>
    Public Shared Function IsBlackboardSystem() As Boolean
        Return Val(VIConfig.VIGetConfigureValue("AccessControlType")) = VITypes.ACCESSCONTROLTYPE.Blackboard
    End Function

#End Region

#Region "Unique IDs"

    Public Shared Function GetUniqueIntID() As Integer
        Return Interlocked.Increment(m_iUniqueSeed)
    End Function

    Public Shared Function GetUniqueLongID() As Long
        Return Interlocked.Increment(m_lUniqueSeed)
    End Function

    Public Shared Function GetUniqueUint64() As ULong
        Return CULng(GetUniqueLongID())
    End Function

#End Region

#Region "Threads"

    ''' <summary>
    ''' Sleeps iMilliseconds in slices of iSliceMs while bContinue holds.
    ''' </summary>
    Public Shared Sub ShallowSleep(ByVal iMilliseconds As Integer, ByVal bContinue As Boolean, ByVal iSliceMs As Integer)
        If Not bContinue Then Exit Sub
        Dim dtEnd As DateTime = DateTime.UtcNow.AddMilliseconds(iMilliseconds)
        Dim iSlice As Integer = Math.Max(1, iSliceMs)
        While DateTime.UtcNow < dtEnd
            Thread.Sleep(CInt(Math.Min(iSlice, Math.Max(1, (dtEnd - DateTime.UtcNow).TotalMilliseconds))))
        End While
    End Sub

    ''' <summary>
    ''' Waits iTimeoutMs for the thread to end, then aborts it.
    ''' </summary>
    Public Shared Sub CloseThread(ByVal thrd As Thread, ByVal iTimeoutMs As Integer)
        If thrd Is Nothing OrElse Not thrd.IsAlive Then Exit Sub
        If thrd Is Thread.CurrentThread Then Exit Sub
        If Not thrd.Join(Math.Max(0, iTimeoutMs)) Then thrd.Abort()
    End Sub

#End Region

#Region "Text, files and controls"

    Public Shared Function CompareArray(ByVal aryA As Array, ByVal aryB As Array) As Boolean
        If aryA Is Nothing OrElse aryB Is Nothing Then Return aryA Is aryB
        If aryA.Length <> aryB.Length Then Return False
        For i As Integer = 0 To aryA.Length - 1
            If Not Object.Equals(aryA.GetValue(i), aryB.GetValue(i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The date and time in the US form the server parses (M/d/yyyy H:mm:ss).
    ''' </summary>
    Public Shared Function ConvertUSDateTimeString(ByVal dt As DateTime) As String
        Return dt.ToString("M/d/yyyy H:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The day of dtDay at the time of day of dtTime, in the US form.
    ''' </summary>
    Public Shared Function ConvertUSDateTimeString(ByVal dtDay As DateTime, ByVal dtTime As DateTime) As String
        Return ConvertUSDateTimeString(dtDay.Date + dtTime.TimeOfDay)
    End Function

    Public Shared Function RemoveSpecialCharacters(ByVal strIn As String) As String
        If strIn Is Nothing Then Return String.Empty
        Dim sb As New System.Text.StringBuilder(strIn.Length)
        For Each ch As Char In strIn
            If Char.IsLetterOrDigit(ch) OrElse ch = " "c OrElse ch = "-"c OrElse ch = "_"c OrElse ch = "."c Then sb.Append(ch)
        Next
        Return sb.ToString
    End Function

    Public Shared Function FindControl(ByVal parent As Control, ByVal strName As String) As Control
        If parent Is Nothing Then Return Nothing
        Dim found As Control() = parent.Controls.Find(strName, True)
        If found.Length > 0 Then Return found(0)
        Return Nothing
    End Function

    ' Paths may come from a Windows server with backslashes.
    Private Shared Function LastPart(ByVal strPath As String) As String
        If String.IsNullOrEmpty(strPath) Then Return String.Empty
        Dim s As String = strPath.TrimEnd("\"c, "/"c)
        Return s.Substring(s.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
    End Function

    Public Shared Function GetFileNameonly(ByVal strPath As String) As String
        Return LastPart(strPath)
    End Function

    Public Shared Function GetFolderName(ByVal strPath As String) As String
        Return LastPart(strPath)
    End Function

    ''' <summary>
    ''' The name a recorded file shows in lists: its file name without folder and extension.
    ''' </summary>
    Public Shared Function GetVideoFileDisplayName(ByVal strPath As String) As String
        Dim strName As String = LastPart(strPath)
        Dim iDot As Integer = strName.LastIndexOf("."c)
        If iDot > 0 Then strName = strName.Substring(0, iDot)
        Return strName
    End Function

    ''' <summary>
    ''' The subfolders (bFolders True) or the files of strFolder, sorted by path; Nothing when
    ''' the folder can't be read.
    ''' </summary>
    Public Shared Function LoadFileCollectionAsString(ByVal strFolder As String, ByVal bFolders As Boolean) As String()
        Try
            Dim ar As String() = If(bFolders, Directory.GetDirectories(strFolder), Directory.GetFiles(strFolder))
            Array.Sort(ar, StringComparer.OrdinalIgnoreCase)
            Return ar
        Catch ex As IOException
            Return Nothing
        Catch ex As UnauthorizedAccessException
            Return Nothing
        End Try
    End Function

    Public Shared Function GetDiskFreeSpace(ByVal strFolder As String) As Long
        Return New DriveInfo(Path.GetPathRoot(Path.GetFullPath(strFolder))).AvailableFreeSpace
    End Function

    Public Shared Sub SaveToText(ByVal strText As String, ByVal strFile As String)
        File.WriteAllText(strFile, strText)
    End Sub

    Public Shared Sub WriteTestString(ByVal strFile As String, ByVal strMessage As String)
        Try
            File.AppendAllText(strFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & strMessage & Environment.NewLine)
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub

    ''' <summary>
    ''' Exception filter: writes the error being caught to the trace and lets the Catch take it.
    ''' </summary>
    Public Shared Function HandleError() As Boolean
        Trace.WriteLine(DateTime.Now.ToString("s") & " " & Err.Description & Environment.NewLine & Err.GetException()?.StackTrace)
        Return True
    End Function

#End Region

End Class
