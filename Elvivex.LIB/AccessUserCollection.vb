Imports System.IO
Imports System.Threading

''' <summary>
''' The photos of access control users the lane viewer shows. NewUser fetches a user's photo
''' from the user's server on a worker thread; GetUser returns it, fetching it then if the
''' worker has not. The servers are the client's server items (late bound: IPAddress, Port,
''' UserName, Password, UID and Server.UniqueServerID).
''' </summary>
Public Class AccessUserCollection

    Private ReadOnly m_aryLsi As ArrayList
    Private ReadOnly m_Photos As New Dictionary(Of String, Image)
    Private ReadOnly m_UserServer As New Dictionary(Of Integer, Long)
    Private ReadOnly m_Queue As New Queue(Of Integer)
    Private ReadOnly m_Lock As New Object
    Private m_Worker As Thread
    Private m_bStop As Boolean

    Public Sub New(ByVal aryLsi As ArrayList)
        m_aryLsi = If(aryLsi, New ArrayList)
    End Sub

    ' A user ID string longer than two characters names the user; otherwise the number does.
    Private Shared Function Key(ByVal iUserID As Integer, ByVal strUserID As String) As String
        If Len(strUserID) > 2 Then Return "s:" & strUserID
        Return "i:" & iUserID
    End Function

    ''' <summary>
    ''' Notes a user seen on the server lServerUniqueID and starts fetching the user's photo.
    ''' </summary>
    Public Sub NewUser(ByVal iUserID As Integer, ByVal lServerUniqueID As Long, ByVal strName As String)
        SyncLock m_Lock
            m_UserServer(iUserID) = lServerUniqueID
            If m_bStop Then Exit Sub
            m_Queue.Enqueue(iUserID)
            If m_Worker Is Nothing OrElse Not m_Worker.IsAlive Then
                m_Worker = New Thread(AddressOf FetchQueued)
                m_Worker.IsBackground = True
                m_Worker.Start()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' The user's photo; Nothing when no server has one.
    ''' </summary>
    Public Function GetUser(ByVal iUserID As Integer, ByVal strUserID As String) As Image
        SyncLock m_Lock
            Dim img As Image = Nothing
            If m_Photos.TryGetValue(Key(iUserID, strUserID), img) Then Return img
        End SyncLock
        Return Fetch(iUserID, strUserID)
    End Function

    Public Sub RemoveUser(ByVal iUserID As Integer, ByVal strUserID As String)
        SyncLock m_Lock
            m_Photos.Remove(Key(iUserID, strUserID))
            m_UserServer.Remove(iUserID)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Ends the worker; later users are fetched when asked for.
    ''' </summary>
    Public Sub StopThread()
        SyncLock m_Lock
            m_bStop = True
            m_Queue.Clear()
        End SyncLock
        VI.CloseThread(m_Worker, 2000)
    End Sub

    Private Sub FetchQueued()
        Do
            Dim iUserID As Integer
            SyncLock m_Lock
                If m_bStop OrElse m_Queue.Count = 0 Then Exit Do
                iUserID = m_Queue.Dequeue()
            End SyncLock
            Fetch(iUserID, String.Empty)
        Loop
    End Sub

    ' Asks the user's server (every server when it is not known) for the photo and keeps it.
    Private Function Fetch(ByVal iUserID As Integer, ByVal strUserID As String) As Image
        Dim lServer As Long = 0
        SyncLock m_Lock
            m_UserServer.TryGetValue(iUserID, lServer)
        End SyncLock
        Dim header As New CommonCMDHeader
        header.IntParameter1 = If(Len(strUserID) > 2, -1, iUserID)
        header.StrParameter1 = If(strUserID, String.Empty)
        For Each lsi As Object In m_aryLsi
            If lServer <> 0 AndAlso (lsi.Server Is Nothing OrElse lsi.Server.UniqueServerID <> lServer) Then Continue For
            Dim req As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, VITypes.CommandCodes.AccessControl_GetCustomerPhoto, _
                                                       lsi.UserName, lsi.Password, lsi.UID, header)
            Dim buf As Byte() = VI.GetRemoteRequest(lsi.IPAddress, req, lsi.Port)
            If buf Is Nothing Then Continue For
            Try
                Dim img As Image = Image.FromStream(New MemoryStream(buf))
                SyncLock m_Lock
                    m_Photos(Key(iUserID, strUserID)) = img
                End SyncLock
                Return img
            Catch ex As ArgumentException
            End Try
        Next
        Return Nothing
    End Function

End Class
