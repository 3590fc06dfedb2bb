' Wire format of the command channel and the event channel.
'
' Every message is one frame: a 4-byte little-endian length N, then N bytes that
' BinaryFormatter wrote for one [Serializable] object graph.
'  - A request is the frame of a ClientRequestHeader (VI.SetRequestHeaderObj): client type,
'    command code, user, password, UID and the payload object of the command.
'  - The server answers a request with the frame of its reply object, or with no bytes, and
'    then closes the connection (VI.GetRemoteRequest reads until the connection closes).
'    VI.SendRemoteRequest closes its side right after the request, then waits for the server
'    to close, dropping any reply.
'    The server knows a request is whole from its length.
'  - Commands whose reply is data (GetFile_Type1, AccessControl_GetCustomerPhoto,
'    Video_GetTimeStamp's 192-byte minute map, media) get the bare bytes, not a frame.
'  - On the event channel the server writes one frame of a ServerEventItem per event.
' DeserializeObject returns Nothing while the buffer does not hold one whole frame yet.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Module VISerialization

    Private Const LENGTH_SIZE As Integer = 4

    Public Function SerializeToArray(ByVal obj As Object) As Byte()
        Using ms As New MemoryStream
            ms.Write(New Byte(LENGTH_SIZE - 1) {}, 0, LENGTH_SIZE)
            Dim bf As New BinaryFormatter
            bf.Serialize(ms, obj)
            Dim buf As Byte() = ms.ToArray()
            Array.Copy(BitConverter.GetBytes(buf.Length - LENGTH_SIZE), 0, buf, 0, LENGTH_SIZE)
            Return buf
        End Using
    End Function

    ''' <summary>
    ''' Reads the object of the frame that starts at iOffset. Returns Nothing when fewer than
    ''' iLength bytes make up the frame or the bytes are no frame.
    ''' </summary>
    Public Function DeserializeObject(ByVal buf As Byte(), ByVal iOffset As Integer, ByVal iLength As Integer) As Object
        Dim iFrame As Integer = FrameLength(buf, iOffset, iLength)
        If iFrame < 0 Then Return Nothing
        Try
            Using ms As New MemoryStream(buf, iOffset + LENGTH_SIZE, iFrame, False)
                Dim bf As New BinaryFormatter
                Return bf.Deserialize(ms)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The payload length of the frame at iOffset, or -1 while the frame is not whole.
    ''' </summary>
    Public Function FrameLength(ByVal buf As Byte(), ByVal iOffset As Integer, ByVal iLength As Integer) As Integer
        If buf Is Nothing OrElse iOffset < 0 OrElse iLength < LENGTH_SIZE OrElse iOffset + iLength > buf.Length Then Return -1
        Dim iFrame As Integer = BitConverter.ToInt32(buf, iOffset)
        If iFrame <= 0 OrElse iFrame > iLength - LENGTH_SIZE Then Return -1
        Return iFrame
    End Function

End Module
