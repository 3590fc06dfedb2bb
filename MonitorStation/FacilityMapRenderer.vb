Imports ElviVex.LIB
Imports ElviVex.RES

Public Class FacilityMapRenderer

    ''' <summary>
    ''' Read once from the closed-door image. Every door image is scaled to this size and the frame
    ''' is drawn to match it.
    ''' </summary>
    Private Shared _doorSize As Size = ImageManagement.GetImage(ImageManagement.GeneralImageList.Door_closed).Size

    Public Shared Function GetDoorImage(ByVal imgType As ImageManagement.GeneralImageList) As Image
        ' Returns a new scaled Bitmap on each call, which the caller must dispose, as
        ' DrawDoorImage does.
        Return New Bitmap(ImageManagement.GetImage(imgType), _doorSize)
    End Function

    Public Shared Sub DrawDoorImage(ByRef g As Graphics, ByVal di As DoorItem, ByVal startPoint As Point)
        Dim doorBackgroundColor As Color = Color.White

        If Not di Is Nothing Then
            'Set the background color.
            Select Case di.DoorType
                Case DoorItem.DoorItemType.Door
                    ' Colour priority for doors is alarmed red, then open orange, then locked
                    ' green, else yellow. For motion items, masked yellow beats alarmed red, else
                    ' white. Other types and Nothing stay white.
                    doorBackgroundColor = IIf(di.DoorAlarmed, Color.Red, IIf(di.DoorOpen, Color.Orange, IIf(di.DoorLocked, Color.Green, Color.Yellow)))
                Case DoorItem.DoorItemType.Motion
                    doorBackgroundColor = IIf(di.Masked, Color.Yellow, IIf(di.DoorAlarmed, Color.Red, Color.White))
            End Select
        End If

        ' Width and height are one less so that DrawRectangle's outline stays within the image's
        ' area.
        Dim doorRectangle As New Rectangle(startPoint.X, startPoint.Y, _doorSize.Width - 1, _doorSize.Height - 1)
        Using doorBrush As New SolidBrush(doorBackgroundColor)
            g.FillRectangle(doorBrush, doorRectangle)
        End Using
        g.DrawRectangle(Pens.Black, doorRectangle)
        ' Starts with the closed image and swaps it, disposing the old one, for open or locked.
        ' Open wins when both flags are set.
        Dim drawingImage As Image = GetDoorImage(ImageManagement.GeneralImageList.Door_closed)
        If Not di Is Nothing Then
            If di.DoorOpen Then
                drawingImage.Dispose()
                drawingImage = GetDoorImage(ImageManagement.GeneralImageList.Door_open)
            ElseIf di.DoorLocked Then
                drawingImage.Dispose()
                drawingImage = GetDoorImage(ImageManagement.GeneralImageList.Door_closed_locked)
            End If
        End If

        g.DrawImage(drawingImage, startPoint)
        drawingImage.Dispose()
    End Sub

    Public Shared Sub DrawDoorStatusCaption(ByRef g As Graphics, ByVal di As DoorItem, ByVal startPoint As Point, ByVal textFont As Font, ByVal textColor As Color)
        If di Is Nothing Then Return
        Dim statusString As String
        Select Case di.DoorType
            Case DoorItem.DoorItemType.Door
                ' Unarmed-motion items, other types, and an idle motion item produce an empty
                ' string, so nothing is drawn.
                statusString = IIf(di.DoorOpen, "OPEN", IIf(di.DoorLocked, "LOCKED", "UNLOCKED"))
            Case DoorItem.DoorItemType.Motion
                statusString = IIf(di.Masked, "MASKED", IIf(di.DoorAlarmed, "ACTIVE", ""))
            Case DoorItem.DoorItemType.MotionUnarmed
                statusString = ""
            Case Else
                statusString = ""
        End Select

        If statusString.Length = 0 Then Return
        Dim statusStringLenght As SizeF = g.MeasureString(statusString, textFont)
        ' The caption sits directly under the door image. Its box is two pixels taller than the
        ' measured text, and the text is inset by 1 and 2 pixels.
        Dim captionLocation As New Point(startPoint.X, startPoint.Y + _doorSize.Height)
        Dim captionRectangle As New Rectangle(captionLocation.X, captionLocation.Y + 1, statusStringLenght.Width, statusStringLenght.Height + 2)
        Using captionBrush As New SolidBrush(Color.White), captionPen As New Pen(textColor), textBrush As New SolidBrush(textColor)
            g.FillRectangle(captionBrush, captionRectangle)
            g.DrawRectangle(captionPen, captionRectangle)
            g.DrawString(statusString, textFont, textBrush, New Point(captionLocation.X + 1, captionLocation.Y + 2))
        End Using
    End Sub

End Class
