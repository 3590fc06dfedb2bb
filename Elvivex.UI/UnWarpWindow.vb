' Shows video frames in a panel, rendered either through a DirectShow-based display or with
' DrawDib onto the panel's device context, and keeps a copy of the latest frame in unmanaged
' memory so the picture can be redrawn when the form is resized. RefreshImage is the entry point:
' its first call with valid input runs InitWindow, which picks the renderer, fits the form to the
' frame's aspect ratio and allocates the copy buffer. Later calls draw each frame and copy it into
' that buffer. The SizeChanged handler redraws from the stored copy using the dimensions saved at
' init. ReleaseAll frees the buffer, the device context and the display object.
Imports Elvivex.LIB

Public Class UnWarpWindow
    Private m_Graphics As Graphics
    Private m_GH As IntPtr
    Private m_Disp As VIDisplay
    ''' <summary>
    ''' Set only when InitWindow finishes without an exception, so a failed initialisation is tried
    ''' again on the next RefreshImage call.
    ''' </summary>
    Private m_bInit As Boolean = False
    Private m_CamName As String = ""
    Private m_bUseDirectShow As Boolean = False

    Private m_CurImagePtr As IntPtr
    Private m_Width, m_Height As Integer
    Private m_bpp As Short
    Private m_CurImageSize As Integer
    Private m_Fourcc As MediaShare.FourCCValue

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ' True means we are using directshow
    ' False means we are using drawdib to render images.
    Public Sub New(Optional ByVal bUseDirectShow As Boolean = False)
        InitializeComponent()
        ' The renderer choice is read once in InitWindow and stays fixed for the life of this
        ' instance.
        m_bUseDirectShow = bUseDirectShow
    End Sub

    Private Sub InitWindow(ByVal CurWidth As Integer, ByVal CurHeight As Integer, ByVal Bpp As Short, ByVal Fourcc As MediaShare.FourCCValue)
        ' Later calls are ignored, so frame size, bpp and format stay those of the first
        ' initialised frame.
        If m_bInit Then Return

        m_Width = CurWidth
        m_Height = CurHeight
        m_bpp = Bpp
        m_Fourcc = Fourcc

        Try
            If m_bUseDirectShow Then
                m_Disp = New VIDisplayDShow(10, VIDisplay.DefaultViType, False, 0, 0)
            Else
                ' use drawdib to render image
                m_Graphics = PanelDisp.CreateGraphics
                ' The device context stays held while the window lives; the DrawDib path draws
                ' into it, and ReleaseAll gives it back.
                m_GH = m_Graphics.GetHdc
                m_Disp = New VIDisplayDrawDib()
            End If

            ' Keeps the current width and matches the frame's aspect ratio, e.g. a 640-wide form
            ' with a 320x240 frame becomes 640*240/320 = 480 high.
            Me.Height = CInt(CDbl(Me.Width) * CurHeight / CurWidth)

            If m_CurImagePtr = IntPtr.Zero Then
                ' Bytes for one frame, e.g. 640x480 at 24 bpp gives 640*480*24/8 = 921600.
                m_CurImageSize = CInt(CDbl(m_Width * m_Height) * m_bpp / 8)
                m_CurImagePtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(m_CurImageSize)
            End If

            m_bInit = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ReleaseAll()

        If m_CurImagePtr <> IntPtr.Zero Then
            Try
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(m_CurImagePtr)
            Catch ex As Exception

            Finally
                ' Resetting in Finally lets InitWindow allocate again and stops a second
                ' ReleaseAll from freeing the same block.
                m_CurImagePtr = IntPtr.Zero
            End Try
        End If

        If Not m_Graphics Is Nothing Then
            Try
                m_Graphics.ReleaseHdc(m_GH)
                m_Graphics.Dispose()
            Catch ex As Exception

            Finally
                m_Graphics = Nothing
            End Try
        End If

        If Not m_Disp Is Nothing Then
            Try
                m_Disp.Close()
            Catch ex As Exception

            Finally
                m_Disp = Nothing
            End Try
        End If
    End Sub

    Public Sub SetCameraName(ByVal name As String)
        If Not name Is Nothing Then
            m_CamName = name
            Me.Text = m_CamName
        End If
    End Sub

    Public Sub RefreshImage(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal CurBpp As Short, ByVal Fourcc As MediaShare.FourCCValue, ByVal CurWidth As Integer, ByVal CurHeight As Integer, ByVal bpp As Short)
        ' return right away if we have the wrong input
        If CurImage Is Nothing Or CurImageSize <= 0 Or CurBpp <= 0 Or CurWidth <= 0 Or CurHeight <= 0 Then
            Return
        End If

        ' initialize this window if it has not been initialized
        If m_bInit = False Then
            InitWindow(CurWidth, CurHeight, bpp, Fourcc)
        End If

        If Not m_Disp Is Nothing Then
            ' we should draw and copy the image now
            Dim bDraw As Boolean
            Try
                If m_bUseDirectShow Then
                    bDraw = m_Disp.Draw(CurImage, CurImageSize, Me.PanelDisp.Handle, _
                                          0, 0, Me.PanelDisp.Width, Me.PanelDisp.Height, _
                                          0, 0, CurWidth, CurHeight, CurWidth, CurHeight, CInt(Fourcc), CurBpp, False)
                Else
                    bDraw = m_Disp.Draw(CurImage, CurImageSize, m_GH, _
                                          0, 0, Me.PanelDisp.Width, Me.PanelDisp.Height, _
                                          0, 0, CurWidth, CurHeight, CurWidth, CurHeight, CInt(Fourcc), CurBpp, False)
                End If


                ' Uses the same formula as InitWindow, so a frame is stored only when its size and
                ' bpp match those captured at init; other frames are drawn but not kept for
                ' redraws.
                Dim ASize As Integer = CInt(CDbl(CurWidth) * CurHeight * bpp / 8)
                If Not m_CurImagePtr = IntPtr.Zero AndAlso m_CurImageSize = ASize Then
                    ' copy the snapshot image to another pointer
                    If TypeOf CurImage Is Byte() Then
                        ' Exactly m_CurImageSize bytes are copied; a CurImage that is neither a
                        ' byte array nor a pointer is drawn but not stored.
                        System.Runtime.InteropServices.Marshal.Copy(CType(CurImage, Byte()), 0, m_CurImagePtr, m_CurImageSize)
                    ElseIf TypeOf CurImage Is IntPtr Then
                        VI.CopyMemory(m_CurImagePtr, CType(CurImage, IntPtr), m_CurImageSize)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub UnWarpWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        Dim mark As Short = 1
        Try
            Using bmp As Bitmap = New Bitmap(RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.CameraGrayBlue_Selected))
                ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not take
                ' ownership of, so the icon is cloned into an owned copy before the handle is
                ' destroyed.
                Dim hIcon As IntPtr = bmp.GetHicon
                Try
                    Using windowIcon As Icon = Icon.FromHandle(hIcon)
                        Me.Icon = CType(windowIcon.Clone(), Icon)
                    End Using
                Finally
                    ' Runs in Finally so the handle is freed even if building the icon fails.
                    DestroyIcon(hIcon)
                End Try
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UnWarpWindow_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Before initialisation, or with no stored frame, a resize does nothing.
        If Not m_bInit Then Return

        ' resize the image
        If m_CurImagePtr = IntPtr.Zero Then Return
        If m_CurImageSize = 0 Then Return

        ' draw the image
        If Not m_Disp Is Nothing Then
            Dim bDraw As Boolean
            Try
                If m_bUseDirectShow Then
                    ' Redraws the last stored frame with the saved width, height, format and bpp,
                    ' stretched to the panel's new size.
                    bDraw = m_Disp.Draw(CType(m_CurImagePtr, Object), m_CurImageSize, Me.PanelDisp.Handle, _
                                          0, 0, Me.PanelDisp.Width, Me.PanelDisp.Height, _
                                          0, 0, m_Width, m_Height, m_Width, m_Height, CInt(m_Fourcc), m_bpp, False)
                Else
                    bDraw = m_Disp.Draw(CType(m_CurImagePtr, Object), m_CurImageSize, m_GH, _
                                          0, 0, Me.PanelDisp.Width, Me.PanelDisp.Height, _
                                          0, 0, m_Width, m_Height, m_Width, m_Height, CInt(m_Fourcc), m_bpp, False)

                End If
            Catch ex As Exception

            End Try

        End If
    End Sub
End Class
