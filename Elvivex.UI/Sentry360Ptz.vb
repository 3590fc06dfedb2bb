''' <summary>
''' A control that steers a view point around the centre (500, 500) and keeps named, saved view
''' points for one camera. The direction buttons turn the current point into a radius and an angle
''' about the centre, change one of them, and raise MoveWarpedPosition with the change in X and Y.
''' The saved list, the Stop button and WarpPositionChanged set the point directly instead. Every
''' move updates m_iWarpX and m_iWarpY, which the next relative move starts from. The saved list is
''' stored in configuration under a key built from CameraID. Each button also swaps its image for
''' its normal, hover and pressed states.
''' </summary>
Public Class Sentry360Ptz
    ''' <summary>
    ''' Carries a relative step: the difference between the new point and the point held before the
    ''' move, not the new point itself.
    ''' </summary>
    Public Event MoveWarpedPosition(ByVal iXMove As Integer, ByVal iYMove As Integer)
    ''' <summary>
    ''' Carries the target point itself; raised when a saved view is chosen (before the stored point
    ''' is updated) and by Stop with the centre.
    ''' </summary>
    Public Event MoveWarpAbsolute(ByVal iX As Integer, ByVal iY As Integer)
    ''' <summary>
    ''' True asks for zoom in, False for zoom out; the control keeps no zoom state of its own.
    ''' </summary>
    Public Event DoWarpZoom(ByVal bZoomIn As Boolean)
    ''' <summary>
    ''' Current point, with (500, 500) treated as the centre by GetRadius and GetAngle; every
    ''' relative move is computed from this pair and then overwritten with the result.
    ''' </summary>
    Private m_iWarpX As Integer
    Private m_iWarpY As Integer
    Private m_iCameraID As Integer
    ''' <summary>
    ''' Part of the configuration key "SentryEntries-" &amp; ID, so it must be set before Load fires
    ''' for LoadBox to read the right list; Save uses whatever value it holds at save time.
    ''' </summary>
    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal iID As Integer)
            m_iCameraID = iID
        End Set
    End Property
    ''' <summary>
    ''' Lets the host report where the view actually is, so the next button step starts from there;
    ''' it raises no event, so calling it never loops back into the host.
    ''' </summary>
    Public Sub WarpPositionChanged(ByVal iX As Integer, ByVal iY As Integer)
        m_iWarpX = iX
        m_iWarpY = iY
    End Sub
    ''' <summary>
    ''' Sets the normal image on every button, then fills the saved-view list, which depends on
    ''' CameraID already being set.
    ''' </summary>
    Private Sub Sentry360Ptz_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL)
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up)
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR)
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left)
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop)
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right)
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL)
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down)
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR)
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar)
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear)
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In)
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out)
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen)
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose)
        LoadBox()
    End Sub
    ''' <summary>
    ''' Each button has three image handlers: MouseDown shows the pressed image, MouseEnter the
    ''' hover image and MouseLeave the normal one; with no MouseUp handler, the pressed image stays
    ''' until the pointer leaves.
    ''' </summary>
    Private Sub btnClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnClose.MouseDown
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose_Down)
    End Sub
    Private Sub btnClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose_Over)
    End Sub
    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose)
    End Sub
    Private Sub btnDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDown.MouseDown
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Down)
    End Sub
    Private Sub btnDown_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.MouseEnter
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Over)
    End Sub
    Private Sub btnDown_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.MouseLeave
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down)
    End Sub
    Private Sub btnDownRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDownRight.MouseDown
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR_Down)
    End Sub
    Private Sub btnDownRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseEnter
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR_Over)
    End Sub
    Private Sub btnDownRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseLeave
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR)
    End Sub
    Private Sub btnFocusFar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusFar.MouseDown
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar_Down)
    End Sub
    Private Sub btnFocusFar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseEnter
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar_Over)
    End Sub
    Private Sub btnFocusFar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseLeave
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar)
    End Sub
    Private Sub btnFocusNear_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusNear.MouseDown
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear_Down)
    End Sub
    Private Sub btnFocusNear_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseEnter
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear_Over)
    End Sub
    Private Sub btnFocusNear_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseLeave
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear)
    End Sub
    Private Sub btnLeft_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeft.MouseDown
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Down)
    End Sub
    Private Sub btnLeft_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeft.MouseEnter
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Over)
    End Sub
    Private Sub btnLeft_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeft.MouseLeave
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left)
    End Sub
    Private Sub btnLeftDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftDown.MouseDown
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL_Down)
    End Sub
    Private Sub btnLeftDown_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseEnter
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL_Over)
    End Sub
    Private Sub btnLeftDown_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseLeave
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL)
    End Sub
    Private Sub btnLeftUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftUp.MouseDown
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL_Down)
    End Sub
    Private Sub btnLeftUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseEnter
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL_Over)
    End Sub
    Private Sub btnLeftUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseLeave
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL)
    End Sub
    Private Sub btnOpen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpen.MouseDown
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen_Down)
    End Sub
    Private Sub btnOpen_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.MouseEnter
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen_Over)
    End Sub
    Private Sub btnOpen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.MouseLeave
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen)
    End Sub
    Private Sub btnRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRight.MouseDown
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Down)
    End Sub
    Private Sub btnRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRight.MouseEnter
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Over)
    End Sub
    Private Sub btnRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRight.MouseLeave
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right)
    End Sub
    Private Sub btnStop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStop.MouseDown
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop_Down)
    End Sub
    Private Sub btnStop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.MouseEnter
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop_Over)
    End Sub
    Private Sub btnStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.MouseLeave
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop)
    End Sub
    Private Sub btnUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUp.MouseDown
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Down)
    End Sub
    Private Sub btnUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.MouseEnter
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Over)
    End Sub
    Private Sub btnUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.MouseLeave
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up)
    End Sub
    Private Sub btnUpRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUpRight.MouseDown
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR_Down)
    End Sub
    Private Sub btnUpRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseEnter
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR_Over)
    End Sub
    Private Sub btnUpRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseLeave
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR)
    End Sub
    Private Sub btnZoomIn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomIn.MouseDown
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In_Down)
    End Sub
    Private Sub btnZoomIn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseEnter
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In_Over)
    End Sub
    Private Sub btnZoomIn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseLeave
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In)
    End Sub
    Private Sub btnZoomOut_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomOut.MouseDown
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out_Down)
    End Sub
    Private Sub btnZoomOut_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseEnter
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out_Over)
    End Sub
    Private Sub btnZoomOut_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseLeave
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out)
    End Sub
    ''' <summary>
    ''' Pushes the point 10 units further out from the centre along its current angle, e.g. from
    ''' (400, 500) the radius is 100 and the angle 0, so iX becomes 110, is negated to -110 because
    ''' X is left of centre, and the event gets (-10, 0), leaving the point at (390, 500).
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim iRadius As Integer
        Dim iX As Integer
        Dim iY As Integer
        Dim dAngle As Double

        iRadius = GetRadius()
        dAngle = GetAngle()
        ' Math.Cos returns a Double that is rounded to the nearest Integer on assignment, so steps
        ' land on whole units; from the centre the radius is 0 and the angle 0, giving (10, 0) and
        ' a new point of (510, 500).
        iX = Math.Cos(dAngle) * (iRadius + 10)
        iY = Math.Sin(dAngle) * (iRadius + 10)
        ' And binds tighter than Or, so the signs of X and Y are flipped only when the current X is
        ' below 500.
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iX = -iX
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iY = -iY

        ' The delta is taken before the stored point changes; swapping these lines would make
        ' every delta zero.
        RaiseEvent MoveWarpedPosition(iX + 500 - m_iWarpX, iY + 500 - m_iWarpY)
        m_iWarpX = iX + 500
        m_iWarpY = iY + 500
    End Sub
    ''' <summary>
    ''' Turns the point around the centre by -0.1 radians at the same radius, e.g. from (600, 500)
    ''' the radius is 100, cos(-0.1)*100 rounds to 100 and sin(-0.1)*100 to -10, so the event gets
    ''' (0, -10) and the point becomes (600, 490).
    ''' </summary>
    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        Dim iRadius As Integer
        Dim iX As Integer
        Dim iY As Integer
        Dim dAngle As Double

        iRadius = GetRadius()
        dAngle = GetAngle()
        dAngle = dAngle - 0.1
        iX = Math.Cos(dAngle) * (iRadius)
        iY = Math.Sin(dAngle) * (iRadius)
        ' And binds tighter than Or, so the signs are flipped only when the current X is below
        ' 500.
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iX = -iX
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iY = -iY

        RaiseEvent MoveWarpedPosition(iX + 500 - m_iWarpX, iY + 500 - m_iWarpY)
        m_iWarpX = iX + 500
        m_iWarpY = iY + 500
    End Sub
    ''' <summary>
    ''' Mirror of btnRight_Click, turning the point by +0.1 radians at the same radius.
    ''' </summary>
    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        Dim iRadius As Integer
        Dim iX As Integer
        Dim iY As Integer
        Dim dAngle As Double

        iRadius = GetRadius()
        dAngle = GetAngle()
        dAngle = dAngle + 0.1
        iX = Math.Cos(dAngle) * (iRadius)
        iY = Math.Sin(dAngle) * (iRadius)
        ' Same half-plane correction as in btnUp_Click, using the point held before this step.
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iX = -iX
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iY = -iY

        RaiseEvent MoveWarpedPosition(iX + 500 - m_iWarpX, iY + 500 - m_iWarpY)
        m_iWarpX = iX + 500
        m_iWarpY = iY + 500
    End Sub
    ''' <summary>
    ''' Pulls the point 10 units in toward the centre; a radius below 10 is clamped to 0 so the
    ''' point never passes through the centre, e.g. from (505, 500) the radius 5 becomes 0 and the
    ''' point snaps to (500, 500).
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim iRadius As Integer
        Dim iX As Integer
        Dim iY As Integer
        Dim dAngle As Double

        iRadius = GetRadius()
        If iRadius < 10 Then
            iRadius = 0
        Else
            iRadius = iRadius - 10
        End If
        dAngle = GetAngle()
        iX = Math.Cos(dAngle) * iRadius
        iY = Math.Sin(dAngle) * iRadius
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iX = -iX
        If 500 > m_iWarpX Or m_iWarpX > 500 And m_iWarpX < 500 Then iY = -iY

        RaiseEvent MoveWarpedPosition(iX + 500 - m_iWarpX, iY + 500 - m_iWarpY)
        m_iWarpX = iX + 500
        m_iWarpY = iY + 500
    End Sub
    ''' <summary>
    ''' A diagonal is two separate steps, each raising its own MoveWarpedPosition; the second step
    ''' starts from the point left by the first, so swapping the calls gives a slightly different
    ''' end point.
    ''' </summary>
    Private Sub btnLeftDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftDown.Click
        btnDown_Click(Nothing, Nothing)
        btnLeft_Click(Nothing, Nothing)
    End Sub
    Private Sub btnDownRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownRight.Click
        btnDown_Click(Nothing, Nothing)
        btnRight_Click(Nothing, Nothing)
    End Sub
    Private Sub btnUpRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpRight.Click
        btnUp_Click(Nothing, Nothing)
        btnRight_Click(Nothing, Nothing)
    End Sub
    Private Sub btnLeftUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftUp.Click
        btnUp_Click(Nothing, Nothing)
        btnLeft_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The point starts at the centre before any Load, list selection or button handler can read
    ''' it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        m_iWarpX = 500
        m_iWarpY = 500
    End Sub
    ''' <summary>
    ''' Distance of the current point from the centre, rounded to an Integer, e.g. (503, 504) gives
    ''' Sqrt(9 + 16) = 5.
    ''' </summary>
    Private Function GetRadius() As Integer
        Dim iX As Integer
        Dim iY As Integer

        iX = m_iWarpX - 500
        iY = m_iWarpY - 500
        Return Math.Sqrt(iX * iX + iY * iY)
    End Function
    ''' <summary>
    ''' Angle of the current point about the centre in the range -pi/2 to pi/2; callers restore the
    ''' left half themselves by negating X and Y when X is below 500.
    ''' </summary>
    Private Function GetAngle() As Double
        ' When X is at the centre, the angle is taken straight up or down from Y, so the division
        ' never has a zero divisor.
        If m_iWarpX <> 500 Then
            Return Math.Atan(CDbl(m_iWarpY - 500) / CDbl(m_iWarpX - 500))
        ElseIf m_iWarpY > 500 Then
            Return Math.PI / 2
        ElseIf m_iWarpY < 500 Then
            Return -Math.PI / 2
        End If
        ' Only reached at the exact centre, where the radius is 0 and any angle gives the same
        ' point.
        Return 0
    End Function
    ''' <summary>
    ''' Saves the current point under a name typed into the dialog; nothing is added or written
    ''' unless the dialog returns OK, and the dialog is disposed either way.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim box As New InputName
        If box.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim entry As New SentryEntry
            entry.strName = box.txtName.Text
            entry.iX = m_iWarpX
            entry.iY = m_iWarpY
            lstViews.Items.Add(entry)
            Save()
        End If
        box.Dispose()

    End Sub
    ''' <summary>
    ''' Copies every list item into a List(Of SentryEntry) and writes the whole list under this
    ''' camera's key, replacing what was stored; the For Each cast expects each item to be a
    ''' SentryEntry.
    ''' </summary>
    Private Sub Save()
        Dim colList As New List(Of SentryEntry)
        Dim Item As SentryEntry
        For Each Item In lstViews.Items
            colList.Add(Item)
        Next
        [LIB].VIConfig.VISetConfigureValue("SentryEntries-" & m_iCameraID, colList)
    End Sub
    ''' <summary>
    ''' Clears the list and then reloads it from this camera's key; any exception, such as no stored
    ''' list, is swallowed, leaving the list with whatever items were added before the failure.
    ''' </summary>
    Private Sub LoadBox()
        Try
            Dim colList As List(Of SentryEntry)
            Dim Stream As SentryEntry
            lstViews.Items.Clear()
            colList = [LIB].VIConfig.VIGetSerializedObject("SentryEntries-" & m_iCameraID)
            For Each Stream In colList
                lstViews.Items.Add(Stream)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Choosing a saved view jumps straight to its point and makes it the base for the next
    ''' relative step; when no item is selected, Remove is disabled so btnRemove_Click has nothing
    ''' to act on.
    ''' </summary>
    Private Sub lstViews_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstViews.SelectedIndexChanged
        If lstViews.SelectedIndex >= 0 Then
            Dim stream As SentryEntry
            stream = lstViews.SelectedItem
            RaiseEvent MoveWarpAbsolute(stream.iX, stream.iY)
            m_iWarpX = stream.iX
            m_iWarpY = stream.iY
            btnRemove.Enabled = True
        Else
            btnRemove.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected view and rewrites the stored list at once, so the saved configuration
    ''' matches the list after every removal.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If lstViews.SelectedIndex < 0 Then
            Exit Sub
        Else
            lstViews.Items.RemoveAt(lstViews.SelectedIndex)
            Save()
        End If
    End Sub

    ''' <summary>
    ''' Resets the point to the centre before raising the event, so the next direction step starts
    ''' from (500, 500).
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        m_iWarpX = 500
        m_iWarpY = 500

        RaiseEvent MoveWarpAbsolute(500, 500)
    End Sub

    ''' <summary>
    ''' Only forwards the request; the point is not changed, so later direction steps keep the same
    ''' radius and angle.
    ''' </summary>
    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        RaiseEvent DoWarpZoom(False)
    End Sub

    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click
        RaiseEvent DoWarpZoom(True)
    End Sub
End Class
