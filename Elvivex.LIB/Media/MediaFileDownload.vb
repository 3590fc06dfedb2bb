''' <summary>
''' Copies a recorded file of a camera from the server to a local file (command GetFile_Type1
''' with the server's file name and the camera), and shows how it went.
''' </summary>
Public Class MediaFileDownload
    Inherits Form

    Private ReadOnly m_Lsi As Object
    Private ReadOnly m_CameraID As Integer
    Private ReadOnly m_SrcFile As String
    Private ReadOnly m_DstFile As String
    Private ReadOnly m_Status As New Label

    ''' <param name="lsi">The server's item: IPAddress, Port, UserName, Password and UID.</param>
    Public Sub New(ByVal lsi As Object, ByVal cameraID As Integer, ByVal srcFile As String, ByVal dstFile As String)
        m_Lsi = lsi
        m_CameraID = cameraID
        m_SrcFile = srcFile
        m_DstFile = dstFile
        Text = IO.Path.GetFileName(dstFile)
        ClientSize = New Size(360, 40)
        FormBorderStyle = FormBorderStyle.FixedDialog
        m_Status.SetBounds(10, 12, 340, 20)
        m_Status.Text = m_SrcFile
        Controls.Add(m_Status)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Dim t As New Threading.Thread(Sub()
                                          Dim ok As Boolean = Download()
                                          If IsHandleCreated Then BeginInvoke(New Action(Sub() m_Status.Text = If(ok, m_DstFile, "Failed: " & m_SrcFile)))
                                      End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>True when the server sent the file and it was saved.</summary>
    Public Function Download() As Boolean
        Try
            Dim h As New CommonCMDHeader
            h.StrParameter1 = m_SrcFile
            h.IntParameter1 = m_CameraID
            Dim req() As Byte = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, VITypes.CommandCodes.GetFile_Type1,
                                                       CStr(m_Lsi.UserName), CStr(m_Lsi.Password), CLng(m_Lsi.UID), h)
            Return VI.GetRemoteRequestSaveToFile(CStr(m_Lsi.IPAddress), req, CInt(m_Lsi.Port), m_DstFile)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
