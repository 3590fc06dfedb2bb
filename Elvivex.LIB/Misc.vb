Imports System.IO
Imports System.Net

''' <summary>
''' The kinds of server item the client lists.
''' </summary>
Public Enum ServerTypes
    MonitorServer = 1
End Enum

''' <summary>
''' How a PTZ command moves the camera.
''' </summary>
Public Enum PTZCommandType
    Momentary = 0
End Enum

''' <summary>
''' What a SwitchLayout event asks the client to show (the event's iData1).
''' </summary>
Public Class AppLoad
    Public Enum LoadType
        None = 0
        LoadAnIPCamera = 1
        LoadAServer = 2
        LoadALayout = 3
    End Enum
End Class

Namespace VIAnalog
    ''' <summary>
    ''' A protocol that analog PTZ cameras speak over a serial line. BriefDesc is what a camera
    ''' stores.
    ''' </summary>
    Public Class PTZ_Type
        Public ReadOnly BriefDesc As String
        Public ReadOnly Description As String

        Public Sub New(ByVal strBrief As String, ByVal strDescription As String)
            BriefDesc = strBrief
            Description = strDescription
        End Sub

        Public Shared Function GetPTZTypes() As List(Of PTZ_Type)
            Return New List(Of PTZ_Type) From {
                New PTZ_Type("PelcoD", "Pelco D"),
                New PTZ_Type("PelcoP", "Pelco P"),
                New PTZ_Type("AD", "American Dynamics"),
                New PTZ_Type("Vicon", "Vicon")}
        End Function

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class
End Namespace

Namespace EdgeStorage
    Public Enum ESDriverStatus
        Processing = 0
        Completed = 1
        CompleteWithSuccess = 2
        CompleteWithSuccess_Partial = 3
        CompleteWithSuccess_NoDataWasFound = 4
        CompleteWithSuccess_MaxIndexReclaimed = 5
        CompleteWithError = 6
    End Enum

    ''' <summary>
    ''' A span of video a server copies from a camera's own storage, and how far it got.
    ''' </summary>
    <Serializable()> _
    Public Class ESTimeSpanItem
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property CurrentProcessingTime As DateTime = DateTime.MinValue
        Public Property CurrentStatus As ESDriverStatus

        Public Function GetMessage() As String
            Dim strSpan As String = StartTime.ToString("g") & " - " & EndTime.ToString("g")
            Select Case CurrentStatus
                Case ESDriverStatus.Processing
                    Return strSpan & ": copying"
                Case ESDriverStatus.CompleteWithError
                    Return strSpan & ": failed"
                Case ESDriverStatus.CompleteWithSuccess_Partial
                    Return strSpan & ": partly copied"
                Case ESDriverStatus.CompleteWithSuccess_NoDataWasFound
                    Return strSpan & ": no video found"
                Case ESDriverStatus.CompleteWithSuccess_MaxIndexReclaimed
                    Return strSpan & ": copied, oldest index reclaimed"
                Case Else
                    Return strSpan & ": copied"
            End Select
        End Function
    End Class
End Namespace

''' <summary>
''' Names in the domain form the directory expects.
''' </summary>
Public Module ActiveDirectoryFunctionsEX
    ''' <summary>
    ''' DOMAIN\user for a bare user name (this machine's domain); other forms stay as they are.
    ''' </summary>
    Public Function GetTopDomainAndUserName(ByVal strUser As String) As String
        If String.IsNullOrEmpty(strUser) OrElse strUser.Contains("\") OrElse strUser.Contains("@") Then Return strUser
        Return Environment.UserDomainName & "\" & strUser
    End Function
End Module

''' <summary>
''' Reads the body of an HTTP GET (a camera's snapshot or stream) in pieces.
''' </summary>
Public Class VIConnectionClient_HttpRequest_Get
    Private ReadOnly m_strURL As String
    Private ReadOnly m_strUser As String
    Private ReadOnly m_strPassword As String
    Private m_Response As WebResponse
    Private m_Stream As Stream

    Public Sub New(ByVal strURL As String, ByVal strUser As String, ByVal strPassword As String)
        m_strURL = strURL
        m_strUser = strUser
        m_strPassword = strPassword
    End Sub

    ''' <summary>
    ''' Sends the request. True when the server answered with a body to read.
    ''' </summary>
    Public Function MakeConnection() As Boolean
        Try
            Dim req As WebRequest = WebRequest.Create(m_strURL)
            req.Timeout = 10000
            If Not String.IsNullOrEmpty(m_strUser) Then req.Credentials = New NetworkCredential(m_strUser, m_strPassword)
            m_Response = req.GetResponse()
            m_Stream = m_Response.GetResponseStream()
            Return True
        Catch ex As WebException
            Return False
        Catch ex As UriFormatException
            Return False
        Catch ex As NotSupportedException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads up to iCount bytes; 0 at the end of the body or when not connected.
    ''' </summary>
    Public Function Read(ByVal buf As Byte(), ByVal iOffset As Integer, ByVal iCount As Integer) As Integer
        If m_Stream Is Nothing Then Return 0
        Try
            Return m_Stream.Read(buf, iOffset, iCount)
        Catch ex As IOException
            Return 0
        End Try
    End Function

    Public Sub CloseConnection()
        If m_Stream IsNot Nothing Then m_Stream.Close()
        m_Stream = Nothing
    End Sub

    Public Sub Close()
        CloseConnection()
        If m_Response IsNot Nothing Then m_Response.Close()
        m_Response = Nothing
    End Sub
End Class
