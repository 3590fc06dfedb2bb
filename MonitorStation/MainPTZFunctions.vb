' Turns mouse activity on a camera tile label into pan/tilt commands and arrow cursors. Each
' handler first checks MainScreenAnalogPtz, then places the pointer in one of eight regions with
' GetRegionFromPoint, which tests four centre-to-edge triangles by counting crossings through
' IsPointInTriange and SegmentsIntersect. Movement only changes the cursor, picking it by region
' and by a distance band from GetLengthOfArrow. A press sends a start command with a speed of
' about 0 to 100 from GetSpeedFromArrowSize, and the release sends the matching stop command.
' Press and release share m_rPressRegion, and both take the target server and camera from
' UI.CameraLayoutItem.m_CurrentLayoutItem rather than from the label.
Imports System.Windows.Forms
Imports Elvivex

Public Class MainPtzFunctions

    ''' <summary>
    ''' The first four values name the triangles reaching from the centre to each edge; the last
    ''' four name the corner areas left between them.
    ''' </summary>
    Public Enum Quadrent
        StraightUp
        Right
        StraightDown
        Left
        UpLeft
        UpRigth
        DownLeft
        DownRight
    End Enum

    ' Region of the last press, so the release stops the same direction that was started.
    Private Shared m_rPressRegion As Quadrent? = Nothing

    ''' <summary>
    ''' Splits an iHeight by iWidth label into four triangles, each with its base on the middle half
    ''' of an edge and its apex at the centre, tested top, right, bottom, left, and four corner
    ''' areas for anything else. On 400x300 the top triangle is (100,0), (300,0), (200,150):
    ''' (200,10) lies inside and gives StraightUp, while (20,20) misses all four and gives UpLeft.
    ''' Height comes before width in this signature.
    ''' </summary>
    Public Shared Function GetRegionFromPoint(ByVal x As Integer, ByVal y As Integer, ByVal iHeight As Integer, ByVal iWidth As Integer) As Quadrent
        Dim x1, x2, y1, y2 As Integer
        ' The Double quotient is rounded half to even when stored, so a width of 6 gives x1 = 2
        ' (from 1.5) and x2 = 4 (from 4.5).
        x1 = iWidth / 4
        x2 = 3 * iWidth / 4
        y1 = iHeight / 4
        y2 = 3 * iHeight / 4

        If IsPointInTriange(x, y, x1, 0, x2, 0, iWidth / 2, iHeight / 2) Then
            Return Quadrent.StraightUp
        ElseIf IsPointInTriange(x, y, iWidth, y1, iWidth, y2, iWidth / 2, iHeight / 2) Then
            Return Quadrent.Right
        ElseIf IsPointInTriange(x, y, x1, iHeight, x2, iHeight, iWidth / 2, iHeight / 2) Then
            Return Quadrent.StraightDown
        ElseIf IsPointInTriange(x, y, 0, y1, 0, y2, iWidth / 2, iHeight / 2) Then
            Return Quadrent.Left
        Else
            ' Corners are split with strict less-than, so points on a centre line go right or
            ' down; the exact centre touches two edges of every triangle, fails all four tests
            ' above and ends as DownRight.
            If x < iWidth / 2 Then
                If y < iHeight / 2 Then
                    Return Quadrent.UpLeft
                Else
                    Return Quadrent.DownLeft
                End If
            Else
                If y < iHeight / 2 Then
                    Return Quadrent.UpRigth
                Else
                    Return Quadrent.DownRight
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the fifth of the way from centre to edge the point lies in: the distance along rType
    ''' (straight, or Euclidean for corners) over a fifth of the half-width, half-height or
    ''' half-diagonal. On 400x300 the corner divisor is 250 / 5 = 50, so (50,50), about 180 px from
    ''' (200,150), gives 3.6 and rounds to 4; for Right the divisor is 40, so x = 390 gives 4.75 and
    ''' rounds to 5.
    ''' </summary>
    Public Shared Function GetLengthOfArrow(ByVal iX As Integer, ByVal iY As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal rType As Quadrent) As Integer
        ' mid points
        Dim yMid As Integer = iHeight / 2
        Dim xMid As Integer = iWidth / 2
        Dim DeltaY, DeltaX As Integer
        ' the main line
        Dim SideLine As Integer = System.Math.Sqrt(yMid * yMid + xMid * xMid)
        ' This divisor is an Integer, so its fraction is rounded off before dividing, unlike in
        ' GetSpeedFromArrowSize.
        Dim rndPercent As Integer
        Select Case rType
            Case Quadrent.UpLeft, Quadrent.UpRigth, Quadrent.DownLeft, Quadrent.DownRight
                rndPercent = SideLine / 5
                DeltaX = System.Math.Sqrt((iX - xMid) * (iX - xMid) + (iY - yMid) * (iY - yMid))
                ' The quotient is rounded half to even on return, so 2.5 gives 2 and 3.5 gives 4.
                Return DeltaX / rndPercent
            Case Quadrent.StraightUp, Quadrent.StraightDown
                rndPercent = yMid / 5
                DeltaY = System.Math.Abs(iY - yMid)
                Return DeltaY / rndPercent
            Case Quadrent.Right, Quadrent.Left
                rndPercent = xMid / 5
                DeltaX = System.Math.Abs(iX - xMid)
                Return DeltaX / rndPercent
        End Select
    End Function

    ''' <summary>
    ''' Same geometry as GetLengthOfArrow but in hundredths, so the speed is the distance from the
    ''' centre as a percentage of the half-size along rtype; on a 400 px wide tile the Left/Right
    ''' divisor is 2.0, and x = 350 gives 150 / 2 = 75.
    ''' </summary>
    Public Shared Function GetSpeedFromArrowSize(ByVal iX As Integer, ByVal iY As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal rtype As Quadrent) As Integer
        Dim yMid As Integer = iHeight / 2
        Dim xMid As Integer = iWidth / 2
        Dim DeltaY, DeltaX As Integer
        Dim SideLine As Integer = System.Math.Sqrt(yMid * yMid + xMid * xMid)
        Dim rndPercent As Double
        Select Case rtype

            Case Quadrent.UpLeft, Quadrent.UpRigth, Quadrent.DownLeft, Quadrent.DownRight
                ' The divisor keeps its fraction, so on 400x300 the half-diagonal 250
                ' gives 2.5, and a corner reads 100.
                rndPercent = SideLine / 100
                DeltaX = System.Math.Sqrt((iX - xMid) * (iX - xMid) + (iY - yMid) * (iY - yMid))
                Return DeltaX / rndPercent
            Case Quadrent.StraightUp, Quadrent.StraightDown
                ' yMid / 100 keeps its fraction, so a 100 px tall tile gives a divisor of 0.5.
                rndPercent = yMid / 100
                DeltaY = System.Math.Abs(iY - yMid)
                Return DeltaY / rndPercent
            Case Quadrent.Right, Quadrent.Left
                rndPercent = xMid / 100
                DeltaX = System.Math.Abs(iX - xMid)
                Return DeltaX / rndPercent
        End Select
    End Function

    ''' <summary>
    ''' Counts how many triangle edges the segment from the point to (-1,-1) meets; (-1,-1) lies
    ''' outside any triangle with non-negative corners, so exactly one crossing means inside. For
    ''' the top triangle of a 400x300 label, (200,10) meets only edge a-c; outside points meet none
    ''' or two. A segment through a vertex meets both edges there and counts as outside.
    ''' </summary>
    Public Shared Function IsPointInTriange(ByVal iX As Integer, ByVal iY As Integer, ByVal iAx As Integer, ByVal iAy As Integer, ByVal iBx As Integer, ByVal iBy As Integer, ByVal iCx As Integer, ByVal iCy As Integer) As Boolean
        Dim m_iSegments As Integer = 0
        ' seg 1 a-b
        If SegmentsIntersect(iX, iY, -1, -1, iAx, iAy, iBx, iBy) Then m_iSegments += 1
        ' seg 2 a-c
        If SegmentsIntersect(iX, iY, -1, -1, iAx, iAy, iCx, iCy) Then m_iSegments += 1
        ' seg 3 c-b
        If SegmentsIntersect(iX, iY, -1, -1, iCx, iCy, iBx, iBy) Then m_iSegments += 1

        If m_iSegments = 1 Then Return True Else Return False

    End Function

    ''' <summary>
    ''' Solves for where the two lines meet as fractions along each segment; parallel or collinear
    ''' pairs give a zero denominator and return False even when they overlap.
    ''' </summary>
    Public Shared Function SegmentsIntersect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal A1 As Single, ByVal B1 As Single, ByVal A2 As Single, ByVal B2 As Single) As Boolean
        Dim denominator As Single
        Dim ua As Single
        Dim ub As Single
        Dim Dx1 As Single = X2 - X1
        Dim Dy1 As Single = Y2 - Y1
        Dim Da As Single = A2 - A1
        Dim Db As Single = B2 - B1

        denominator = Da * Dy1 - Db * Dx1

        ' denominator = (BY_2-BY_1)(AX_2-AX_1)-(BX_2-BX_1)(AY_2-AY_1)
        If denominator = 0 Then
            ' Here denominator = 0.
            ' Thus either there is no intersection between AB and CD, or AB
            ' and CD are coincident.
            Return False
        End If
        ' The areas of triangles BCA, BCD, ACD, and ABD are as follows,
        ' respectively:
        ' 0.5(BY_2-BY_1)(AX_2-BX_1)-(BX_2-BX_1)(AY_2-BY_1)
        ' 0.5(BY_2-BY_1)(DX_2-BX_1)-(BX_2-BX_1)(DY_2-BY_1)
        ' 0.5(DY_2-DY_1)(AX_2-DX_1)-(DX_2-DX_1)(AY_2-DY_1)
        ' 0.5(DY_2-DY_1)(BX_2-DX_1)-(DX_2-DX_1)(BY_2-DY_1)
        ' Note that each area is 0.5 multiplied by numerator as defined above.
        ' The area ACB and ADB are negatives, and thus have different signs.
        ' The same is true of the other two triangles.
        ' point of intersection = (BX_1+ub(BX_2-BX_1),BY_1+ub(BY_2-BY_1))

        ' point of intersection = (DX_1+ua(DX_2-DX_1),DY_2+ua(DY_2-DY_1))

        ua = (Dx1 * (B1 - Y1) + Dy1 * (X1 - A1)) / denominator
        ' ua is the fraction along (A1,B1)-(A2,B2) and ub the fraction along (X1,Y1)-(X2,Y2).
        ub = (Da * (Y1 - B1) + Db * (A1 - X1)) / (-denominator)

        ' Both bounds are inclusive, so segments that only touch at an endpoint count as meeting.
        Return (ua >= 0 And ua <= 1 And ub >= 0 And ub <= 1)
    End Function

    ''' <summary>
    ''' Sets the label's cursor from its region and GetLengthOfArrow band: band 0 picks the first
    ''' cursor listed for that direction, bands 1 to 3 the numbered ones, and 4 or more the last. It
    ''' sends nothing. Both casts throw unless the sender is a Label and the event carries
    ''' MouseEventArgs.
    ''' </summary>
    Public Shared Sub PtzMouseMovement(ByVal sender As Object, ByVal e As EventArgs)
        If m_mOptions.MainScreenAnalogPtz = False Then Return

        REM Here I need to see if cursor is in mouse region
        Dim lblSender As Label = CType(sender, Label)
        Dim MS As MouseEventArgs = CType(e, MouseEventArgs)
        Dim iLength As Integer
        ' GetRegionFromPoint takes height before width while the arrow functions take width first;
        ' each call passes its own order.
        Dim rType As Quadrent = GetRegionFromPoint(MS.X, MS.Y, lblSender.Height, lblSender.Width)

        iLength = GetLengthOfArrow(MS.X, MS.Y, lblSender.Width, lblSender.Height, rType)
        Select Case rType
            Case Quadrent.DownLeft
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LDL)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DL1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DL2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DL3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DL4)
                End Select
            Case Quadrent.DownRight
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LDR)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DR1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DR2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DR3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.DR4)
                End Select
            Case Quadrent.Left
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LL)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.L1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.L2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.L3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.L4)
                End Select
            Case Quadrent.Right
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LR)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.R1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.R2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.R3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.R4)
                End Select
            Case Quadrent.StraightDown
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LD)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.D1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.D2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.D3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.D4)
                End Select
            Case Quadrent.StraightUp
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LU)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.U1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.U2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.U3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.U4)
                End Select
            Case Quadrent.UpLeft
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LUL)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UL1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UL2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UL3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UL4)
                End Select
            ' Only UpRigth reaches Case Else, being the one value not listed above.
            Case Else
                Select Case iLength
                    Case 0
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.LUR)
                    Case 1
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UR1)
                    Case 2
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UR2)
                    Case 3
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UR3)
                    Case Else
                        lblSender.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.UR4)
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' A press is handled exactly as a click: it records the region and sends the start command.
    ''' </summary>
    Public Shared Sub PtzMouseDown(ByVal sender As Object, ByVal e As EventArgs)
        PtzMouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' Sends the stop command for the direction started, using the same key and server lookup as
    ''' PtzMouseClick and a speed from the release point. m_rPressRegion is set only by
    ''' PtzMouseClick and is not cleared here, so it holds the latest press until the next one.
    ''' </summary>
    Public Shared Sub PtzMouseUp(ByVal sender As Object, ByVal e As EventArgs)
        If m_mOptions.MainScreenAnalogPtz = False Then Return
        REM Here I need to see if cursor is in mouse region, If it is the larger
        Dim CameraParts() As String
        Dim strSender As String = ""
        Dim iCameraID As Integer
        Dim iSpeed As Integer
        Dim lsi As UI.LocalServerItem = Nothing
        Dim MS As MouseEventArgs = CType(e, MouseEventArgs)
        Dim lblSender As Label = CType(sender, Label)
        ' The stop direction comes from the press point when one was recorded, so a drag into
        ' another region still stops the direction that was started.
        Dim rType As Quadrent = If(m_rPressRegion.HasValue, m_rPressRegion.Value, GetRegionFromPoint(MS.X, MS.Y, lblSender.Height, lblSender.Width))
        ' The target comes from the current layout item, not the label; with none, nothing is
        ' sent.
        strSender = UI.CameraLayoutItem.m_CurrentLayoutItem
        If strSender Is Nothing Then Return
        CameraParts = strSender.Split("_")
        ' Only a four-part underscore key is acted on: part 1 is matched to UniqueServerID and
        ' part 2 is the camera, so "p_7_15_q" stops camera 15 on server 7. Any other part count
        ' does nothing.
        Select Case CameraParts.Length
            Case 4
                Try
                    lsi = Nothing
                    ' Takes the first entry whose Server has that ID, skipping entries without a
                    ' Server; if none match, lsi stays Nothing and is still passed to
                    ' SendPTZCommand.
                    For Each l1 As UI.LocalServerItem In MainLayoutControl.m_aryLsi
                        If l1.Server IsNot Nothing AndAlso l1.Server.UniqueServerID = CLng(CameraParts(1)) Then
                            lsi = l1
                            Exit For
                        End If
                    Next
                    ' Non-numeric parts throw here or in CLng; the Catch then shows the error.
                    iCameraID = CameraParts(2)
                    ' The speed uses the release point with the press region, so a release dragged
                    ' elsewhere is measured along the pressed direction.
                    iSpeed = GetSpeedFromArrowSize(MS.X, MS.Y, lblSender.Width, lblSender.Height, rType)
                    ' Each stop name is the start name from PtzMouseClick with Stop appended, so
                    ' the two lists must change together.
                    Select Case rType
                        Case Quadrent.DownLeft
                            strSender = "cmdDownLeftStop"
                        Case Quadrent.DownRight
                            strSender = "cmdDownRightStop"
                        Case Quadrent.Left
                            strSender = "cmdPanLeftStop"
                        Case Quadrent.Right
                            strSender = "cmdPanRightStop"
                        Case Quadrent.StraightDown
                            strSender = "cmdTiltDownStop"
                        Case Quadrent.StraightUp
                            strSender = "cmdTiltUpStop"
                        Case Quadrent.UpLeft
                            strSender = "cmdLeftUpStop"
                        Case Quadrent.UpRigth
                            strSender = "cmdRightUpStop"
                    End Select
                    UI.CommandChannelCommands.SendPTZCommand(lsi, iCameraID, iSpeed, 0, "PTZAction", strSender, "")
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select

    End Sub

    ''' <summary>
    ''' Starts motion: stores the region under the pointer in m_rPressRegion for PtzMouseUp, then
    ''' sends that region's start command with a speed from the press point. The region is stored
    ''' before the layout-item checks, so it is kept even when nothing is sent.
    ''' </summary>
    Public Shared Sub PtzMouseClick(ByVal sender As Object, ByVal e As EventArgs)
        If m_mOptions.MainScreenAnalogPtz = False Then Return
        REM Here I need to see if cursor is in mouse region, If it is the larger
        Dim CameraParts() As String
        Dim strSender As String = ""
        Dim iCameraID As Integer
        Dim iSpeed As Integer
        Dim lsi As UI.LocalServerItem = Nothing
        Dim MS As MouseEventArgs = CType(e, MouseEventArgs)
        Dim lblSender As Label = CType(sender, Label)
        Dim rType As Quadrent = GetRegionFromPoint(MS.X, MS.Y, lblSender.Height, lblSender.Width)
        m_rPressRegion = rType
        strSender = UI.CameraLayoutItem.m_CurrentLayoutItem
        If strSender Is Nothing Then Return
        CameraParts = strSender.Split("_")
        Select Case CameraParts.Length
            Case 4
                Try
                    lsi = Nothing
                    For Each l1 As UI.LocalServerItem In MainLayoutControl.m_aryLsi
                        If l1.Server IsNot Nothing AndAlso l1.Server.UniqueServerID = CLng(CameraParts(1)) Then
                            lsi = l1
                            Exit For
                        End If
                    Next
                    iCameraID = CameraParts(2)
                    iSpeed = GetSpeedFromArrowSize(MS.X, MS.Y, lblSender.Width, lblSender.Height, rType)
                    Select Case rType
                        Case Quadrent.DownLeft
                            strSender = "cmdDownLeft"
                        Case Quadrent.DownRight
                            strSender = "cmdDownRight"
                        Case Quadrent.Left
                            strSender = "cmdPanLeft"
                        Case Quadrent.Right
                            strSender = "cmdPanRight"
                        Case Quadrent.StraightDown
                            strSender = "cmdTiltDown"
                        Case Quadrent.StraightUp
                            strSender = "cmdTiltUp"
                        Case Quadrent.UpLeft
                            strSender = "cmdLeftUp"
                        Case Quadrent.UpRigth
                            strSender = "cmdRightUp"
                    End Select
                    ' The empty Catch below swallows any failure in lookup, conversion or send, so
                    ' a bad key starts nothing and shows no message.
                    UI.CommandChannelCommands.SendPTZCommand(lsi, iCameraID, iSpeed, 0, "PTZAction", strSender, "")
                Catch ex As Exception
                End Try
        End Select

    End Sub

    Public Shared Sub PtzMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Restores the default cursor when the pointer leaves, undoing PtzMouseMovement's arrow; it
    ''' runs whether or not MainScreenAnalogPtz is on.
    ''' </summary>
    Public Shared Sub PtzMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim lblSender As Label = CType(sender, Label)
        lblSender.Cursor = Cursors.Default
    End Sub


End Class
