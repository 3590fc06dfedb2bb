''' <summary>
''' Lets the user place a circle, given by a center and radius in original image pixels, over a
''' picture shown in picImage, and returns the result through CenterX, CenterY and Radius. Callers
''' set ImageWidth before ImageHeight, and both before InputImage, because the height setter reads
''' the width and the image setter scales by both. The arrow and zoom buttons and mouse drags change
''' the display-pixel (normalized) fields. UpdateOriginalValues then scales those back into image
''' pixels, DrawCircle repaints, and UpdateParameters shows the numbers in the text boxes. The
''' circle is drawn both in the Paint handler and through a Graphics kept in m_g.
''' </summary>
Public Class Sentry360Parameters
    Private Shared m_iTempIndex As Integer = 0

    ''' <summary>
    ''' Private copy decoded from InputImage. While it is Nothing, SetImageParameters does nothing,
    ''' and Load rebuilds the original values from the normalized fields.
    ''' </summary>
    Private m_img As Image
    ''' <summary>
    ''' Original image size, supplied by the caller rather than read from m_img. The width alone
    ''' sets the scale for both axes in UpdateNormalizedValues and UpdateOriginalValues.
    ''' </summary>
    Private m_iWidth As Integer
    Private m_iHeight As Integer
    Private m_iCenterX As Integer
    Private m_iCenterY As Integer
    Private m_iRadius As Integer

    'Normalized for 640x480
    Private m_iNormalizedX As Integer
    Private m_iNormalizedY As Integer
    Private m_iNormalizedR As Integer

    ''' <summary>
    ''' Graphics created with CreateGraphics for drawing outside Paint. SizeChanged replaces it and
    ''' Disposed releases it.
    ''' </summary>
    Private m_g As Graphics
    ''' <summary>
    ''' Drag state. m_bRadius chooses resizing (right button) over moving, and m_iMouseX and
    ''' m_iMouseY hold the last pointer position so each MouseMove applies only the new motion.
    ''' </summary>
    Private m_bMouseDown As Boolean
    Private m_bRadius As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Public WriteOnly Property InputImage() As Byte()
        Set(ByVal value As Byte())
            ' A Nothing value leaves any earlier image and circle unchanged.
            If value Is Nothing Then
                Return
            End If
            ' The shared counter gives every image its own file name across all instances. The
            ' picture is copied out of the file, which is then deleted.
            Dim strTemp As String = Application.LocalUserAppDataPath + "\Sentry" + m_iTempIndex.ToString + ".jpg"
            m_iTempIndex += 1

            ' The bytes are written to the temp path so that Bitmap can load them from disk.
            [LIB].VI.SaveToJPEG(value, strTemp)
            Using bmpFile As New System.Drawing.Bitmap(strTemp)
                ' Copying into a fresh Bitmap separates the image from the file-backed one. GDI+
                ' keeps that file open until the Bitmap is disposed, so without the copy the
                ' Delete below could not succeed.
                m_img = New System.Drawing.Bitmap(bmpFile)
            End Using
            System.IO.File.Delete(strTemp)
            ' Scaling uses m_iWidth, m_iHeight and picImage's current size, so all three must
            ' already be set.
            SetImageParameters()
        End Set
    End Property

    Public Property CenterX() As Integer
        Get
            Return m_iCenterX
        End Get
        Set(ByVal value As Integer)
            m_iCenterX = value
        End Set
    End Property

    Public Property CenterY() As Integer
        Get
            Return m_iCenterY
        End Get
        Set(ByVal value As Integer)
            m_iCenterY = value
        End Set
    End Property

    Public Property Radius() As Integer
        Get
            Return m_iRadius
        End Get
        Set(ByVal value As Integer)
            m_iRadius = value
        End Set
    End Property

    Public Property ImageWidth() As Integer
        Get
            Return m_iWidth
        End Get
        Set(ByVal value As Integer)
            m_iWidth = value
        End Set
    End Property

    Public Property ImageHeight() As Integer
        Get
            Return m_iHeight
        End Get
        Set(ByVal value As Integer)
            m_iHeight = value
            ' VB / is floating division, so 640x480 input matches 4:3 exactly and leaves the
            ' layout as designed. For other ratios, the picture box is resized to match the image
            ' at a height of 480; for 1920x1080 that is CInt(1.7778 * 480) = 853. The form is then
            ' sized to keep 199 pixels beside it. A height of zero gives an infinite or NaN ratio,
            ' and CInt then throws OverflowException.
            If (m_iWidth / m_iHeight <> 4.0 / 3) Then
                picImage.Width = CInt(m_iWidth / m_iHeight * 480)
                Me.Width = picImage.Width + 199
            End If
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_g = picImage.CreateGraphics
        ' Before any property is set, every field is zero, so the text boxes start at 0.
        UpdateParameters()
    End Sub

    Private Sub Sentry360Parameters_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If m_g IsNot Nothing Then
            m_g.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when an image is present. A CenterX of 0 is taken to mean no center was supplied.
    ''' The circle then defaults to the image middle, with a radius 10 short of half the height; for
    ''' 640x480 that gives center (320,240) and radius 230. The image is stretched to picImage's
    ''' current size, the display values are derived, and the circle is drawn without clearing.
    ''' </summary>
    Private Sub SetImageParameters()
        If m_img IsNot Nothing Then
            If m_iCenterX = 0 Then
                m_iCenterX = m_iWidth \ 2
                m_iCenterY = m_iHeight \ 2
                m_iRadius = m_iCenterY - 10
            End If
            picImage.BackgroundImage = New Bitmap(m_img, New Size(picImage.Width, picImage.Height))
            UpdateNormalizedValues()
            DrawCircleOnly()
        End If
    End Sub

    ''' <summary>
    ''' Refresh repaints picImage at once, which redraws the background and, through the Paint
    ''' handler, the circle at its new place, erasing the old one. The ellipse is then drawn again
    ''' through m_g. The rectangle is the circle's bounding box: center (320,240) with radius 230
    ''' gives (90,10,460,460).
    ''' </summary>
    Private Sub DrawCircle()
        picImage.Refresh()
        m_g.DrawEllipse(Pens.White, New Rectangle(m_iNormalizedX - m_iNormalizedR, m_iNormalizedY - m_iNormalizedR, 2 * m_iNormalizedR, 2 * m_iNormalizedR))
    End Sub

    ''' <summary>
    ''' Draws over whatever is on screen without clearing, so an earlier circle stays visible. It is
    ''' used for the first drawing after an image is set and on the timer tick.
    ''' </summary>
    Private Sub DrawCircleOnly()
        m_g.DrawEllipse(Pens.White, New Rectangle(m_iNormalizedX - m_iNormalizedR, m_iNormalizedY - m_iNormalizedR, 2 * m_iNormalizedR, 2 * m_iNormalizedR))
    End Sub

    ''' <summary>
    ''' Shows the original image-pixel values, not the display ones.
    ''' </summary>
    Private Sub UpdateParameters()
        txtCenterX.Text = m_iCenterX.ToString
        txtCenterY.Text = m_iCenterY.ToString
        txtHeight.Text = m_iHeight.ToString
        txtRadius.Text = m_iRadius.ToString
        txtWidth.Text = m_iWidth.ToString
    End Sub

    ''' <summary>
    ''' Converts image pixels to display pixels. A 1280-wide image in a 640-wide box gives a ratio
    ''' of 0.5, so center (640,360) and radius 350 become (320,180) and 175. A zero m_iWidth makes
    ''' the ratio infinite, and CInt then throws.
    ''' </summary>
    Private Sub UpdateNormalizedValues()
        Dim dRatio As Double = picImage.Width / m_iWidth

        m_iNormalizedR = CInt(dRatio * m_iRadius)
        m_iNormalizedX = CInt(dRatio * m_iCenterX)
        m_iNormalizedY = CInt(dRatio * m_iCenterY)
    End Sub

    ''' <summary>
    ''' Inverse of UpdateNormalizedValues, run after every edit. Edits happen in display pixels, so
    ''' the original values move in steps of the ratio. With a ratio of 2, a 5-pixel button step
    ''' moves the center by 10 image pixels, and edited values stay even. CInt rounds halves to
    ''' even.
    ''' </summary>
    Private Sub UpdateOriginalValues()
        Dim dRatio As Double = m_iWidth / picImage.Width

        m_iRadius = CInt(dRatio * m_iNormalizedR)
        m_iCenterX = CInt(dRatio * m_iNormalizedX)
        m_iCenterY = CInt(dRatio * m_iNormalizedY)
    End Sub

    ''' <summary>
    ''' Without an image, the normalized fields are still zero unless they were edited. Rebuilding
    ''' the originals from them therefore sets CenterX, CenterY and Radius to zero, even if a caller
    ''' set them earlier.
    ''' </summary>
    Private Sub Sentry360Parameters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        picUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up)
        picDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down)
        picLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left)
        picRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right)
        picIncrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomIn_Player)
        picDecrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomOut_Player)

        If m_img Is Nothing Then UpdateOriginalValues()
        DrawCircle()
        UpdateParameters()

        ' The timer draws the circle once more through m_g after loading, then stops itself.
        tmrInit.Start()
    End Sub

    ''' <summary>
    ''' Each arrow moves the center 5 display pixels; picUp decreases Y because screen Y grows
    ''' downward. Each zoom button changes the radius by 5. All six follow the same sequence:
    ''' convert, redraw, show.
    ''' </summary>
    Private Sub picUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUp.Click
        m_iNormalizedY -= 5

        UpdateOriginalValues()
        DrawCircle()
        UpdateParameters()
    End Sub

    Private Sub picLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLeft.Click
        m_iNormalizedX -= 5

        UpdateOriginalValues()
        DrawCircle()
        UpdateParameters()
    End Sub

    Private Sub picRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRight.Click
        m_iNormalizedX += 5

        UpdateOriginalValues()
        DrawCircle()
        UpdateParameters()
    End Sub

    Private Sub picDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDown.Click
        m_iNormalizedY += 5

        UpdateOriginalValues()
        DrawCircle()
        UpdateParameters()
    End Sub

    ''' <summary>
    ''' The radius has no lower bound here, so repeated clicks can take it to zero or below.
    ''' </summary>
    Private Sub picDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDecrease.Click
        m_iNormalizedR -= 5

        UpdateOriginalValues()
        DrawCircle()
        UpdateParameters()
    End Sub

    Private Sub picIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picIncrease.Click
        m_iNormalizedR += 5

        UpdateOriginalValues()
        DrawCircle()
        UpdateParameters()
    End Sub

    ''' <summary>
    ''' The right button starts a resize drag, and any other button starts a move. The press point
    ''' becomes the first reference for MouseMove.
    ''' </summary>
    Private Sub picImage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseDown
        m_bMouseDown = True
        If e.Button = Windows.Forms.MouseButtons.Right Then
            m_bRadius = True
        Else
            m_bRadius = False
        End If

        m_iMouseX = e.X
        m_iMouseY = e.Y
    End Sub

    ''' <summary>
    ''' Motion between MouseDown and MouseUp is applied step by step. For example, pressing the
    ''' right button at x=100 and moving to 104 adds 4 to the display radius, and 104 becomes the
    ''' new reference. Resizing uses horizontal motion only.
    ''' </summary>
    Private Sub picImage_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        If Not m_bMouseDown Then
            Return
        End If

        Dim dx As Integer
        Dim dy As Integer

        If m_bRadius Then
            dx = e.X - m_iMouseX
            m_iNormalizedR += dx
            UpdateOriginalValues()
            DrawCircle()
            UpdateParameters()
        Else
            dx = e.X - m_iMouseX
            dy = e.Y - m_iMouseY

            m_iNormalizedX += dx
            m_iNormalizedY += dy

            UpdateOriginalValues()
            DrawCircle()
            UpdateParameters()
        End If

        ' Moving the reference after every event keeps each delta from counting motion already
        ' applied.
        m_iMouseX = e.X
        m_iMouseY = e.Y
    End Sub

    Private Sub picImage_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseUp
        m_bMouseDown = False
    End Sub

    ''' <summary>
    ''' Each arrow and zoom button switches between its normal, hover (Over) and pressed (Down)
    ''' images on leave, enter and press.
    ''' </summary>
    Private Sub picDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picDown.MouseDown
        picDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Down)
    End Sub

    Private Sub picDown_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDown.MouseEnter
        picDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Over)
    End Sub

    Private Sub picDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDown.MouseLeave
        picDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down)
    End Sub

    Private Sub picDecrease_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picDecrease.MouseDown
        picDecrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomOut_Player_Down)
    End Sub

    Private Sub picDecrease_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDecrease.MouseEnter
        picDecrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomOut_Player_Over)
    End Sub

    Private Sub picDecrease_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDecrease.MouseLeave
        picDecrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomOut_Player)
    End Sub

    Private Sub picIncrease_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picIncrease.MouseDown
        picIncrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomIn_Player_Down)
    End Sub

    Private Sub picIncrease_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picIncrease.MouseEnter
        picIncrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomIn_Player_Over)
    End Sub

    Private Sub picIncrease_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picIncrease.MouseLeave
        picIncrease.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ZoomIn_Player)
    End Sub

    Private Sub picLeft_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLeft.MouseDown
        picLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Down)
    End Sub

    Private Sub picLeft_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLeft.MouseEnter
        picLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Over)
    End Sub

    Private Sub picLeft_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLeft.MouseLeave
        picLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left)
    End Sub

    Private Sub picRight_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRight.MouseDown
        picRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Down)
    End Sub

    Private Sub picRight_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRight.MouseEnter
        picRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Over)
    End Sub

    Private Sub picRight_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRight.MouseLeave
        picRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right)
    End Sub

    Private Sub picUp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUp.MouseDown
        picUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Down)
    End Sub

    Private Sub picUp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUp.MouseEnter
        picUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Over)
    End Sub

    Private Sub picUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUp.MouseLeave
        picUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up)
    End Sub

    ''' <summary>
    ''' Draws the circle whenever picImage repaints, including the repaint that DrawCircle forces
    ''' with Refresh, so the circle survives invalidation.
    ''' </summary>
    Private Sub picImage_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImage.Paint
        e.Graphics.DrawEllipse(Pens.White, New Rectangle(m_iNormalizedX - m_iNormalizedR, m_iNormalizedY - m_iNormalizedR, 2 * m_iNormalizedR, 2 * m_iNormalizedR))
    End Sub

    ''' <summary>
    ''' Stopping on the first tick makes the extra drawing happen once per Load.
    ''' </summary>
    Private Sub tmrInit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInit.Tick
        DrawCircleOnly()
        tmrInit.Stop()
    End Sub

    ''' <summary>
    ''' A Graphics from CreateGraphics stays fixed to the control's bounds at creation, so it is
    ''' rebuilt after a resize such as the one ImageHeight makes. The Nothing check skips resizes
    ''' during InitializeComponent, which run before the constructor creates m_g.
    ''' </summary>
    Private Sub picImage_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picImage.SizeChanged
        If m_g IsNot Nothing Then
            m_g.Dispose()
            m_g = picImage.CreateGraphics()
        End If
    End Sub
End Class
