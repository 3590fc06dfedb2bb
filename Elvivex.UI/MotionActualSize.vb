' Shows a camera image at its actual pixel size and lets the user draw, resize, select, edit and
' delete motion zones on it, alongside a grid that lists the same zones. Zone coordinates are
' stored as fractions of the image size scaled to 100000, and are converted to and from pixels
' against the original image's width and height. Mouse down records the press point and, through
' IsZoneBorder, whether an existing zone edge was hit. Mouse move then resizes that zone or builds
' a new one, and mouse up clears the drag state and refreshes the grid and the picture. Grid edits
' write back into the same MotionZone objects held in the list supplied through MotionZones, and
' most changes end by calling DrawImage to repaint the overlay.
Imports Elvivex.LIB
Public Class MotionActualSize

    ''' <summary>
    ''' Unmodified source picture; DrawImage always draws on a fresh copy of it, so the zone
    ''' outlines never accumulate on this image.
    ''' </summary>
    Private m_imgOriginal As Image
    ''' <summary>
    ''' The caller's list is held by reference, so adds, removals and clears made here show up in
    ''' that same ArrayList; no copy is kept to restore on Cancel.
    ''' </summary>
    Private m_aryMotionZones As ArrayList
    Private m_iCameraID As Integer
    ''' <summary>
    ''' True between MouseDown and MouseUp on the picture; it switches MouseMove from setting the
    ''' cursor to editing a zone.
    ''' </summary>
    Private m_IsMouseDown As Boolean
    ''' <summary>
    ''' Zone being resized, drawn or selected; it is highlighted in orange, and Nothing means no
    ''' zone is selected.
    ''' </summary>
    Private m_mzCurrent As MotionZone
    ''' <summary>
    ''' Holds a Positions value as an Integer: the edge or corner being dragged, or None when the
    ''' drag draws a new zone.
    ''' </summary>
    Private m_iPosition As Integer
    ''' <summary>
    ''' Last mouse pixel position; during a resize it moves with each MouseMove, but while a new
    ''' zone is drawn it stays at the press point, which anchors the rectangle.
    ''' </summary>
    Private m_iCurrentX As Integer
    Private m_iCurrentY As Integer
    ''' <summary>
    ''' Upper bound checked only when a drag starts a new zone; rows added through the grid do not
    ''' check it.
    ''' </summary>
    Private m_iMaxZones As Integer = 99
    ''' <summary>
    ''' Set while UpdateDataGrid fills the grid, so CellValueChanged and RowsAdded ignore rows and
    ''' values added by code.
    ''' </summary>
    Private m_bUpdateDataGrid As Boolean = False

    ''' <summary>
    ''' Corners have values 4 to 7; MouseMove tests the raw numbers, so a corner moves both of its
    ''' edges, for example TopLeft (4) moves X1 and Y1.
    ''' </summary>
    Public Enum Positions
        Left = 0
        Right = 1
        Top = 2
        Bottom = 3
        TopLeft = 4
        TopRight = 5
        BottomRight = 6
        BottomLeft = 7
        None = 8
    End Enum

#Region "Accessors"

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
    End Property

    Public Property OriginalImage() As Image
        Get
            Return m_imgOriginal
        End Get
        Set(ByVal value As Image)
            m_imgOriginal = value
        End Set
    End Property

    Public Property MotionZones() As ArrayList
        Get
            Return m_aryMotionZones
        End Get
        Set(ByVal value As ArrayList)
            ' Replacing the list refreshes the grid at once; the picture is repainted later by
            ' Load or by the next edit.
            m_aryMotionZones = value
            UpdateDataGrid()
        End Set
    End Property

    Public Property MaximumZones() As Integer
        Get
            Return m_iMaxZones
        End Get
        Set(ByVal value As Integer)
            m_iMaxZones = value
        End Set
    End Property

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Rebuilds every grid row from the zone list in list order, which CellValueChanged and
    ''' btnDelete rely on when they index the list by row number.
    ''' </summary>
    Private Sub UpdateDataGrid()
        m_bUpdateDataGrid = True
        dgMotionZones.Rows.Clear()

        If Not m_aryMotionZones Is Nothing Then
            For Each mz As MotionZone In m_aryMotionZones
                Dim row(7) As String
                row(0) = mz.Name
                ' Stored units become pixels for display, for example X1 = 25000 on a
                ' 640-pixel-wide image shows as 160.
                row(1) = ConvertToXImageValue(mz.X1).ToString
                row(2) = ConvertToYImageValue(mz.Y1).ToString
                row(3) = ConvertToXImageValue(mz.Width).ToString
                row(4) = ConvertToYImageValue(mz.Height).ToString
                row(5) = mz.Triggered
                ' The grid shows the complement of PercentValue, so a stored 10 appears as 90;
                ' CellValueChanged applies the same inversion when it reads the value back.
                row(6) = (100 - mz.PercentValue)
                ' The hidden ZoneID column is how CellClick and btnProperties find the zone for a
                ' row.
                row(7) = mz.ZoneID.ToString
                dgMotionZones.Rows.Add(row)
            Next
        End If

        m_bUpdateDataGrid = False
    End Sub

    ''' <summary>
    ''' Paints zone outlines and names onto a copy of the original image and makes that copy the
    ''' picture box background, sized to the image so that mouse pixels match image pixels one to
    ''' one.
    ''' </summary>
    Private Sub DrawImage()
        If m_imgOriginal Is Nothing Then Return
        ' The copy has the same dimensions as the original, so scaling by imgNew matches the
        ' ConvertTo*ImageValue helpers.
        Dim imgNew As Image = New Bitmap(m_imgOriginal)
        Dim gtx As Graphics = Graphics.FromImage(imgNew)

        Dim selectPen As Pen = New Pen(Brushes.Orange, 2)
        Dim defaultPen As Pen = New Pen(Brushes.Blue, 2)

        Dim fontText As Font = New Font("Arial", 11, FontStyle.Bold)

        If Not m_aryMotionZones Is Nothing Then

            ' While an edge or corner is being dragged, only the zone being resized is drawn, in
            ' orange; otherwise every zone is drawn, including one being drawn new.
            If m_IsMouseDown And m_iPosition <> Positions.None Then
                If Not m_mzCurrent Is Nothing Then

                    Dim pen As Pen = selectPen

                    ' A stored value divided by 100000 gives the fraction of the image, for
                    ' example 50000 on a 640-pixel width is x = 320.
                    Dim x As Integer = CInt((m_mzCurrent.X1 * imgNew.Width) / 100000)
                    Dim y As Integer = CInt((m_mzCurrent.Y1 * imgNew.Height) / 100000)
                    Dim cx As Integer = CInt((m_mzCurrent.Width * imgNew.Width) / 100000)
                    Dim cy As Integer = CInt((m_mzCurrent.Height * imgNew.Height) / 100000)

                    gtx.DrawRectangle(pen, x, y, cx, cy)
                    gtx.DrawString(m_mzCurrent.Name, fontText, Brushes.Black, New Point(x + 5, y + 5))
                End If
            Else
                For Each mz As MotionZone In m_aryMotionZones

                    Dim x As Integer = CInt((mz.X1 * imgNew.Width) / 100000)
                    Dim y As Integer = CInt((mz.Y1 * imgNew.Height) / 100000)
                    Dim cx As Integer = CInt((mz.Width * imgNew.Width) / 100000)
                    Dim cy As Integer = CInt((mz.Height * imgNew.Height) / 100000)

                    Dim pen As Pen
                    ' The selected zone is matched by Name, so any other zone with the same name
                    ' is also drawn in orange.
                    If Not m_mzCurrent Is Nothing AndAlso m_mzCurrent.Name = mz.Name Then
                        pen = selectPen
                    Else
                        pen = defaultPen
                    End If

                    gtx.DrawRectangle(pen, x, y, cx, cy)
                    gtx.DrawString(mz.Name, fontText, Brushes.Black, New Point(x + 5, y + 5))
                Next
            End If

        End If

        picImage.Width = imgNew.Width
        picImage.Height = imgNew.Height
        ' The previous background is disposed only after the new one is assigned, so the control
        ' never holds a disposed image.
        Dim imgOld As Image = picImage.BackgroundImage
        picImage.BackgroundImage = imgNew
        If Not imgOld Is Nothing Then imgOld.Dispose()

        gtx.Dispose()
        selectPen.Dispose()
        defaultPen.Dispose()
        fontText.Dispose()
    End Sub

    Private Sub MotionActualSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        DrawImage()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub picImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseDown
        m_IsMouseDown = True
        ' IsZoneBorder fills m_mzCurrent and m_iPosition through ByRef only when an edge is hit;
        ' on a miss both are reset here so the drag creates a new zone.
        If Not IsZoneBorder(e.Location, m_mzCurrent, m_iPosition) Then
            m_mzCurrent = Nothing
            m_iPosition = Positions.None
            m_iCurrentX = e.X
            m_iCurrentY = e.Y
        Else
            m_iCurrentX = e.X
            m_iCurrentY = e.Y
        End If
    End Sub

    ''' <summary>
    ''' While the button is down, this resizes or creates a zone and repaints; otherwise it only
    ''' picks a resize cursor for the edge under the pointer.
    ''' </summary>
    Private Sub picImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        Dim tmp_mz As MotionZone = Nothing
        Dim position As Integer = 0
        If m_IsMouseDown Then
            ' Left, BottomLeft and TopLeft move the left edge by the pixel change since the last
            ' move; X1 is clamped to at least one unit left of X2, so the width stays positive.
            If m_iPosition = 0 Or m_iPosition = 7 Or m_iPosition = 4 Then
                Dim ix As Integer = ConvertPixelsToPercent(e.X - m_iCurrentX)
                If m_mzCurrent.X1 + ix < m_mzCurrent.X2 Then
                    m_mzCurrent.X1 += ix
                Else
                    m_mzCurrent.X1 = m_mzCurrent.X2 - 1
                End If
                m_mzCurrent.Width = m_mzCurrent.X2 - m_mzCurrent.X1
                m_iCurrentX = e.X
            End If

            ' Right, BottomRight and TopRight move the right edge; X2 is kept at least one unit
            ' past X1.
            If m_iPosition = 1 Or m_iPosition = 6 Or m_iPosition = 5 Then
                Dim ix As Integer = ConvertPixelsToPercent(e.X - m_iCurrentX)
                If m_mzCurrent.X2 + ix > m_mzCurrent.X1 Then
                    m_mzCurrent.X2 += ix
                Else
                    m_mzCurrent.X2 = m_mzCurrent.X1 + 1
                End If
                m_mzCurrent.Width = m_mzCurrent.X2 - m_mzCurrent.X1
                m_iCurrentX = e.X
            End If

            ' Top, TopLeft and TopRight move Y1, clamped one unit above Y2.
            If m_iPosition = 2 Or m_iPosition = 4 Or m_iPosition = 5 Then
                Dim iY As Integer = ConvertPixelsHeightToPercent(e.Y - m_iCurrentY)
                If m_mzCurrent.Y1 + iY < m_mzCurrent.Y2 Then
                    m_mzCurrent.Y1 += iY
                Else
                    m_mzCurrent.Y1 = m_mzCurrent.Y2 - 1
                End If
                m_mzCurrent.Height = m_mzCurrent.Y2 - m_mzCurrent.Y1
                m_iCurrentY = e.Y
            End If

            ' Bottom, BottomLeft and BottomRight move Y2, kept one unit below Y1.
            If m_iPosition = 3 Or m_iPosition = 7 Or m_iPosition = 6 Then
                Dim iY As Integer = ConvertPixelsHeightToPercent(e.Y - m_iCurrentY)
                If m_mzCurrent.Y2 + iY > m_mzCurrent.Y1 Then
                    m_mzCurrent.Y2 += iY
                Else
                    m_mzCurrent.Y2 = m_mzCurrent.Y1 + 1
                End If
                m_mzCurrent.Height = m_mzCurrent.Y2 - m_mzCurrent.Y1
                m_iCurrentY = e.Y
            End If

            ' With no edge hit, the first move after the press creates the zone and later moves
            ' reshape it from the fixed press point.
            If m_iPosition = Positions.None Then
                If m_mzCurrent Is Nothing Then
                    ' When the limit is reached, ending the drag here stops later moves from
                    ' retrying until the next press.
                    If m_aryMotionZones.Count >= m_iMaxZones Then
                        MessageBox.Show("Error: This Camera only supports the creation of " & m_iMaxZones & " Motion Zones.", My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        m_IsMouseDown = False
                        Return
                    End If
                    ' New zones get a unique "Zone - n" name, Triggered and PercentValue of 10 and
                    ' the Incident type, and are added to the shared list right away.
                    m_mzCurrent = New MotionZone(m_iCameraID)
                    m_mzCurrent.Name = GetNextZoneName()
                    m_mzCurrent.Triggered = 10
                    m_mzCurrent.PercentValue = 10
                    m_mzCurrent.ZoneType = VITypes.MotionZoneType.Incident
                    m_aryMotionZones.Add(m_mzCurrent)

                End If
                ' The press point and the current mouse position are opposite corners. X1 and Y1
                ' take the smaller of each pair, and X2 and Y2 the larger.
                Dim ix As Integer = ConvertPixelsToPercent(Math.Abs(e.X - m_iCurrentX))
                ' Example on a 640x480 image: a press at (100,50) and a move to (40,80) give X1 =
                ' 100000*40/640 = 6250, a width of 100000*60/640 = 9375 and X2 = 15625, with a
                ' height of 100000*30/480 = 6250.
                m_mzCurrent.X1 = ConvertPixelsToPercent(Math.Min(m_iCurrentX, e.X))
                m_mzCurrent.X2 = m_mzCurrent.X1 + ix
                m_mzCurrent.Width = ix

                m_mzCurrent.Y1 = ConvertPixelsHeightToPercent(Math.Min(m_iCurrentY, e.Y))
                Dim iY As Integer = ConvertPixelsHeightToPercent(Math.Abs(e.Y - m_iCurrentY))
                m_mzCurrent.Y2 = m_mzCurrent.Y1 + iY
                m_mzCurrent.Height = iY
            End If
            DrawImage()
        Else
            ' Hovering only changes the cursor; tmp_mz and position are throwaway outputs, so the
            ' selection is left as it is.
            If IsZoneBorder(e.Location, tmp_mz, position) Then
                Select Case position
                    Case Positions.Top, Positions.Bottom
                        Me.Cursor = Cursors.SizeNS
                    Case Positions.Left, Positions.Right
                        Me.Cursor = Cursors.SizeWE
                    Case Positions.TopRight, Positions.BottomLeft
                        Me.Cursor = Cursors.SizeNESW
                    Case Positions.TopLeft, Positions.BottomRight
                        Me.Cursor = Cursors.SizeNWSE
                End Select
            Else
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub


    Private Sub picImage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseUp
        m_IsMouseDown = False
        ' A zone that was just drawn is deselected on release, while a zone that was resized stays
        ' selected and orange.
        If m_iPosition = Positions.None Then
            m_mzCurrent = Nothing
        End If
        m_iPosition = Positions.None
        ' The grid is rebuilt so its pixel values match the zone's new bounds.
        UpdateDataGrid()
        DrawImage()
    End Sub

    ''' <summary>
    ''' Returns True for the first zone in list order with an edge within 5 pixels of pt, giving
    ''' that zone and its edge or corner through the ByRef arguments; on a miss both arguments are
    ''' left unchanged.
    ''' </summary>
    Private Function IsZoneBorder(ByVal pt As Point, ByRef mz As MotionZone, ByRef position As Integer) As Boolean
        If m_aryMotionZones Is Nothing Then Return False

        Try
            For Each m As MotionZone In m_aryMotionZones
                ' Left and right edges count only when pt.Y lies strictly between the top and
                ' bottom, and a corner is reported when pt is also within 5 pixels of that end.
                If Math.Abs(ConvertToXImageValue(m.X1) - pt.X) < 5 Then
                    If ConvertToYImageValue(m.Y1) < pt.Y And ConvertToYImageValue(m.Y2) > pt.Y Then
                        mz = m
                        If Math.Abs(ConvertToYImageValue(m.Y1) - pt.Y) < 5 Then
                            position = Positions.TopLeft
                            Return True
                        ElseIf Math.Abs(ConvertToYImageValue(m.Y2) - pt.Y) < 5 Then
                            position = Positions.BottomLeft
                            Return True
                        Else
                            position = Positions.Left
                            Return True
                        End If
                    End If
                ElseIf Math.Abs(ConvertToXImageValue(m.X2) - pt.X) < 5 Then
                    If ConvertToYImageValue(m.Y1) < pt.Y And ConvertToYImageValue(m.Y2) > pt.Y Then
                        mz = m
                        If Math.Abs(ConvertToYImageValue(m.Y1) - pt.Y) < 5 Then
                            position = Positions.TopRight
                            Return True
                        ElseIf Math.Abs(ConvertToYImageValue(m.Y2) - pt.Y) < 5 Then
                            position = Positions.BottomRight
                            Return True
                        Else
                            position = Positions.Right
                            Return True
                        End If
                    End If
                ElseIf Math.Abs(ConvertToYImageValue(m.Y1) - pt.Y) < 5 Then
                    If ConvertToXImageValue(m.X1) < pt.X And ConvertToXImageValue(m.X2) > pt.X Then
                        mz = m
                        position = Positions.Top
                        Return True
                    End If
                ElseIf Math.Abs(ConvertToYImageValue(m.Y2) - pt.Y) < 5 Then
                    If ConvertToXImageValue(m.X1) < pt.X And ConvertToXImageValue(m.X2) > pt.X Then
                        mz = m
                        position = Positions.Bottom
                        Return True
                    End If
                End If
            Next
        Catch e As Exception

        End Try


        Return False
    End Function

#Region "Convert to Pixels and Percentage"

    ''' <summary>
    ''' Stored units become pixels by multiplying by the image dimension and dividing by 100000;
    ''' with no image every result is 0.
    ''' </summary>
    Private Function ConvertToXImageValue(ByVal iX As Integer) As Integer
        If m_imgOriginal Is Nothing Then Return 0
        Return CInt((m_imgOriginal.Width * iX) / 100000)
    End Function

    Private Function ConvertToYImageValue(ByVal iY As Integer) As Integer
        If m_imgOriginal Is Nothing Then Return 0
        Return CInt((m_imgOriginal.Height * iY) / 100000)
    End Function

    ''' <summary>
    ''' Pixels become stored units by the reverse scaling, for example 64 pixels on a 640-pixel
    ''' width gives 10000; with no image the result is 0, which turns drags into no-ops.
    ''' </summary>
    Private Function ConvertPixelsToPercent(ByVal iXPixels As Integer) As Integer
        If m_imgOriginal Is Nothing Then Return 0
        Return (100000 * iXPixels) / m_imgOriginal.Width
    End Function

    Private Function ConvertPixelsHeightToPercent(ByVal iYPixels As Integer) As Integer
        If m_imgOriginal Is Nothing Then Return 0
        Return (100000 * iYPixels) / m_imgOriginal.Height
    End Function

#End Region

#Region "Data Grid Methods"

    ''' <summary>
    ''' Clicking a row selects its zone by ZoneID rather than by row index and repaints it in
    ''' orange; header clicks (row -1) are ignored.
    ''' </summary>
    Private Sub dgMotionZones_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMotionZones.CellClick
        If e.RowIndex < 0 Then Return
        Dim iZoneID As Integer = CInt(dgMotionZones.Rows(e.RowIndex).Cells("clmZoneID").Value)

        For Each mz As MotionZone In m_aryMotionZones
            If mz.ZoneID = iZoneID Then
                m_mzCurrent = mz
                Exit For
            End If
        Next
        DrawImage()
    End Sub

    Private Sub dgMotionZones_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMotionZones.CellValueChanged
        ' Edits are applied to m_mzCurrent, the zone of the edited row. The value is
        ' read from the first selected cell.
        If m_bUpdateDataGrid Then Return
        'Update the current MotionZone associated with this DataGrid Row
        If dgMotionZones.SelectedCells.Count < 1 Then Return
        ' The zone is taken by row index, which matches the list only because UpdateDataGrid adds
        ' rows in list order.
        If m_aryMotionZones Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= m_aryMotionZones.Count Then Return
        m_mzCurrent = CType(m_aryMotionZones(e.RowIndex), MotionZone)

        If e.ColumnIndex = 0 Then
            m_mzCurrent.Name = dgMotionZones.SelectedCells(0).Value.ToString
        Else
            Dim value As Integer
            ' Text that cannot be parsed becomes -1, so it fails every range check below and the
            ' old value is written back to the cell.
            If Not Integer.TryParse(Convert.ToString(dgMotionZones.SelectedCells(0).Value), value) Then value = -1
            Select Case e.ColumnIndex
                Case 1
                    'X1 value
                    If value < 0 Or value > m_imgOriginal.Width Then
                        MessageBox.Show(My.Resources.ErrorInvalidValue, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' On rejection, the cell is reset from the zone so the grid and the model
                        ' agree again.
                        dgMotionZones.SelectedCells(0).Value = ConvertToXImageValue(m_mzCurrent.X1)
                    Else
                        ' Moving X1 keeps the width and shifts X2 with it; the Y1 case below does
                        ' the same for Y2.
                        m_mzCurrent.X1 = ConvertPixelsToPercent(CInt(dgMotionZones.SelectedCells(0).Value))
                        m_mzCurrent.X2 = m_mzCurrent.X1 + m_mzCurrent.Width
                    End If
                Case 2
                    'Y1 Value
                    If value < 0 Or value > m_imgOriginal.Height Then
                        MessageBox.Show(My.Resources.ErrorInvalidValue, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        dgMotionZones.SelectedCells(0).Value = ConvertToYImageValue(m_mzCurrent.Y1)
                    Else
                        m_mzCurrent.Y1 = ConvertPixelsHeightToPercent(CInt(dgMotionZones.SelectedCells(0).Value))
                        m_mzCurrent.Y2 = m_mzCurrent.Y1 + m_mzCurrent.Height
                    End If
                Case 3
                    'Width Value
                    If value < 0 Or value > m_imgOriginal.Width Then
                        MessageBox.Show(My.Resources.ErrorInvalidValue, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        dgMotionZones.SelectedCells(0).Value = ConvertToXImageValue(m_mzCurrent.Width)
                    Else
                        ' Changing the width keeps X1 and moves X2; the Height case below does the
                        ' same for Y2.
                        m_mzCurrent.Width = ConvertPixelsToPercent(CInt(dgMotionZones.SelectedCells(0).Value))
                        m_mzCurrent.X2 = m_mzCurrent.X1 + m_mzCurrent.Width
                    End If
                Case 4
                    'Height Value
                    If value < 0 Or value > m_imgOriginal.Height Then
                        MessageBox.Show(My.Resources.ErrorInvalidValue, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        dgMotionZones.SelectedCells(0).Value = ConvertToYImageValue(m_mzCurrent.Height)
                    Else
                        m_mzCurrent.Height = ConvertPixelsHeightToPercent(CInt(dgMotionZones.SelectedCells(0).Value))
                        m_mzCurrent.Y2 = m_mzCurrent.Y1 + m_mzCurrent.Height
                    End If
                Case 5
                    'Triggered
                    If value < 0 Or value > 30 Then 'Just arbitrary value
                        MessageBox.Show(My.Resources.ErrorInvalidValue, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        dgMotionZones.SelectedCells(0).Value = m_mzCurrent.Triggered
                    Else
                        m_mzCurrent.Triggered = CInt(dgMotionZones.SelectedCells(0).Value)
                    End If
                Case 6
                    'PercentValue
                    If value < 0 Or value > 99 Then
                        MessageBox.Show(My.Resources.ErrorInvalidValue, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        dgMotionZones.SelectedCells(0).Value = 100 - m_mzCurrent.PercentValue
                    Else
                        m_mzCurrent.PercentValue = 100 - CInt(dgMotionZones.SelectedCells(0).Value)
                    End If
            End Select
        End If

        DrawImage()
    End Sub

    ''' <summary>
    ''' A row the user adds in the grid appends a MotionZone for this camera with no values set;
    ''' rows added by UpdateDataGrid are skipped by the flag.
    ''' </summary>
    Private Sub dgMotionZones_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgMotionZones.RowsAdded
        'Create a new MotionZone and add it to the array
        If m_bUpdateDataGrid Then Return
        If m_aryMotionZones Is Nothing Then Return

        Dim mz As MotionZone = New MotionZone(m_iCameraID)
        m_aryMotionZones.Add(mz)
        DrawImage()
    End Sub

    ''' <summary>
    ''' Returns the lowest unused "Zone - n", counting from 1; with "Zone - 1" and "Zone - 3" taken
    ''' it returns "Zone - 2", and with an empty list "Zone - 1".
    ''' </summary>
    Private Function GetNextZoneName() As String
        Dim bUnique As Boolean = False
        Dim iCount As Integer = 1
        Dim strNewName As String = String.Empty
        While Not bUnique
            bUnique = True
            strNewName = "Zone - " & iCount
            For Each mz As MotionZone In m_aryMotionZones
                If mz.Name = strNewName Then bUnique = False
            Next
            ' The counter rises after the name is built, so the name returned is the one that
            ' passed the uniqueness check.
            iCount += 1
        End While
        Return strNewName
    End Function

    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        Dim toDelete As ArrayList = New ArrayList
        If MessageBox.Show(My.Resources.WarningDeleteZones, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
            Return
        End If
        ' The shared list is emptied in place only after the user confirms.
        m_aryMotionZones.Clear()
        UpdateDataGrid()
        DrawImage()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If dgMotionZones.SelectedCells.Count < 1 Then
            MessageBox.Show("No Zones were selected for deletion." & vbCrLf & "Please select a row to be deleted.", My.Resources.OEMManagement.MonitorStation)
        Else
            Dim cell As DataGridViewCell = dgMotionZones.SelectedCells(0)
            ' The zone is removed by the row index of the first selected cell, which relies on
            ' rows and list sharing one order.
            m_aryMotionZones.RemoveAt(cell.RowIndex)
            UpdateDataGrid()
            DrawImage()
        End If
    End Sub

    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        If dgMotionZones.SelectedCells.Count < 1 Then
            MessageBox.Show("No Zones were selected." & vbCrLf & "Please select a row to view the properties.", My.Resources.OEMManagement.MonitorStation)
            Return
        End If

        Dim mzProp As MotionZoneProperties
        Dim badNames As List(Of String) = New List(Of String)
        ' The zone is found by its ZoneID text, not by row position.
        Dim currentZoneID As String = dgMotionZones.Rows(dgMotionZones.SelectedCells(0).RowIndex).Cells("clmZoneID").Value

        For Each mz As MotionZone In m_aryMotionZones
            If mz.ZoneID.ToString = currentZoneID Then
                mzProp = New MotionZoneProperties(mz)
                ' Every other zone's name is passed to the dialog as BadNames; the edited zone's
                ' own name is left out.
                For Each mzTmp As MotionZone In m_aryMotionZones
                    If Not mzTmp Is mz Then
                        badNames.Add(mzTmp.Name)
                    End If
                Next
                mzProp.BadNames = badNames
                mzProp.ShowDialog()
                mzProp.Dispose()
                ' The dialog edits the zone object directly, so the grid and picture are rebuilt
                ' after it closes, whatever the dialog's result.
                UpdateDataGrid()
                DrawImage()
                Return
            End If
        Next
    End Sub

#End Region


#End Region
End Class
