' A small form that drives a main layout control through a timed cycle of camera layouts. Each
' layout button sets a mode and redraws the button images so only the chosen one looks pressed.
' The One, Four and Nine handlers also update the title and apply their layout to the main control
' at once. The start button toggles the timer. Each tick reapplies the current mode or, in custom
' mode, steps through a stored list of cycle entries. That list is read from configuration on
' load, replaced through the custom-layout dialog, and written back both when the dialog is
' accepted and when the form is disposed.
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.RES
Public Class miniCycleLayout
    Dim m_ttOne As New ToolTip
    Dim m_ttFour As New ToolTip
    Dim m_ttNine As New ToolTip
    Dim m_ttStart As New ToolTip
    Dim m_ttLayout As New ToolTip

    ''' <summary>
    ''' Tracks whether the timer is running; it picks the title suffix, the start button image and
    ''' its hover images.
    ''' </summary>
    Dim m_bStarted As Boolean = False
    ''' <summary>
    ''' Starts in single mode, which matches the pressed Lay1_Down image set on load.
    ''' </summary>
    Dim m_Mode As Layout_Mode = Layout_Mode.Single_Layout
    Dim m_ctlMain As Control
    Dim m_Layout As MainLayoutControl
    ''' <summary>
    ''' Server list from the constructor, handed to the custom-cycle dialog and to
    ''' ChangeLayoutToMultiLayoutClass for grid entries.
    ''' </summary>
    Dim m_arylsi As ArrayList
    Dim m_lsi As LocalServerItem
    ''' <summary>
    ''' Holds CustomLayoutCycle.MyListboxItem entries for custom mode, or Nothing until a list is
    ''' loaded or built.
    ''' </summary>
    Dim m_aryCycle As ArrayList
    ''' <summary>
    ''' Position of the next custom entry to show; the tick handler wraps it to 0, so a list that
    ''' has shrunk cannot be indexed past its end.
    ''' </summary>
    Dim m_iCycleIndex As Integer = 0
    ''' <summary>
    ''' Persists the cycle list when the form goes away; nothing is written while the list is
    ''' Nothing.
    ''' </summary>
    Private Sub miniCycleLayout_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If (m_aryCycle IsNot Nothing) Then
            VIConfig.VISetConfigureValue("MiniCycleLayouts", m_aryCycle)
        End If
    End Sub

    Private Sub miniCycleLayout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ttOne.SetToolTip(btnOne, My.Resources.CycleLayout_Single)
        m_ttFour.SetToolTip(btnFour, My.Resources.CycleLayout_Four)
        m_ttNine.SetToolTip(btnNine, My.Resources.CycleLayout_Nine)
        m_ttStart.SetToolTip(btnStart, My.Resources.CycleLayout_Start)
        m_ttLayout.SetToolTip(btnLayout, My.Resources.CycleLayout_Custom)
        Me.Text = My.Resources.Cycle + GetLayoutString(m_Mode)
        ' CycleTime is multiplied into the timer's milliseconds, so a CycleTime of 5 gives an
        ' interval of 5000 ms.
        Me.tmrMain.Interval = m_mOptions.CycleTime * 1000
        btnOne.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay1_Down)
        btnFour.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay4)
        btnNine.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay9)
        btnLayout.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.LayCustom)
        btnStart.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.RightArrow)
        ' If this yields Nothing, custom mode does nothing on each tick until the dialog supplies
        ' a list.
        m_aryCycle = CType(VIConfig.VIGetSerializedObject("MiniCycleLayouts"), ArrayList)
    End Sub
    ''' <summary>
    ''' Gives the digit shown in the title for the fixed modes; custom mode gets an empty string.
    ''' </summary>
    Private Function GetLayoutString(ByVal mTest As Layout_Mode) As String
        Select Case mTest
            Case Layout_Mode.Four_Layout
                Return "4"
            Case Layout_Mode.Nine_Layout
                Return "9"
            Case Layout_Mode.Single_Layout
                Return "1"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The One, Four and Nine handlers share one pattern: set the mode, show only their own button
    ''' as pressed, refresh the title, then apply that layout.
    ''' </summary>
    Private Sub btnOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOne.Click
        m_Mode = Layout_Mode.Single_Layout
        btnOne.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay1_Down)
        btnFour.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay4)
        btnNine.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay9)
        btnLayout.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.LayCustom)
        SetTitleBar()
        ' Applies the layout right away instead of waiting for the first timer tick.
        Me.m_Layout.LayoutButton1Pressed(Me.m_ctlMain)
    End Sub
    
    Private Sub btnFour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFour.Click
        m_Mode = Layout_Mode.Four_Layout
        btnOne.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay1)
        btnFour.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay4_Down)
        btnNine.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay9)
        btnLayout.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.LayCustom)
        SetTitleBar()
        Me.m_Layout.LayoutButton4Pressed(Me.m_ctlMain)
    End Sub

    Private Sub btnNine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNine.Click
        m_Mode = Layout_Mode.Nine_Layout
        btnOne.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay1)
        btnFour.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay4)
        btnNine.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay9_Down)
        btnLayout.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.LayCustom)
        SetTitleBar()
        Me.m_Layout.LayoutButton9Pressed(Me.m_ctlMain)
    End Sub

    ''' <summary>
    ''' Builds the title from the prefix, the mode digit and a running or stopped suffix; four mode
    ''' while running gives Cycle + "4" + Cycle_running.
    ''' </summary>
    Private Sub SetTitleBar()
        Me.Text = My.Resources.Cycle + GetLayoutString(m_Mode)
        If (m_bStarted) Then
            Me.Text += My.Resources.Cycle_running
        Else
            Me.Text += My.Resources.Cycle_stopped
        End If
    End Sub

    ''' <summary>
    ''' Toggles the timer, and the tool tip switches to the action the next click will perform.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If (m_bStarted) Then
            Me.tmrMain.Stop()
            btnStart.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.RightArrow)
            Me.m_bStarted = False
            m_ttStart.SetToolTip(btnStart, My.Resources.StartCycle)
        Else
            Me.tmrMain.Start()
            btnStart.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.RightArrow_Down)
            Me.m_bStarted = True
            m_ttStart.SetToolTip(btnStart, My.Resources.StopCycle)
        End If
        SetTitleBar()
    End Sub

    ''' <summary>
    ''' Hover images follow the running state, so while the timer runs the pointer shows a pressed
    ''' stop image.
    ''' </summary>
    Private Sub btnStart_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.MouseEnter
        If (m_bStarted) Then
            btnStart.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.StopButton_Down)
        Else
            btnStart.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.RightArrow_Down)
        End If
    End Sub

    Private Sub btnStart_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.MouseLeave
        If (m_bStarted) Then
            btnStart.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.StopButton)
        Else
            btnStart.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.RightArrow)
        End If
    End Sub

    ''' <summary>
    ''' The list must hold at least one item, because its first element is read and cast to
    ''' LocalServerItem.
    ''' </summary>
    Public Sub New(ByRef ctl As Control, ByRef mloControl As MainLayoutControl, ByRef aryLsi As ArrayList, ByVal bOnTop As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        m_ctlMain = ctl
        m_Layout = mloControl
        m_arylsi = aryLsi
        m_lsi = CType(aryLsi(0), LocalServerItem)
        Me.Icon = My.Resources.OEMManagement.viewer()
        ' Keeps the form above other windows when the caller asks for it.
        Me.TopMost = bOnTop
    End Sub

    ''' <summary>
    ''' The fixed modes carry their pane counts as values, while custom uses 10.
    ''' </summary>
    Private Enum Layout_Mode
        Single_Layout = 1
        Four_Layout = 4
        Nine_Layout = 9
        Custom_Layout = 10
    End Enum
    Private Sub tmrMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMain.Tick
        'reset the interval in case the user changed the option settings
        tmrMain.Interval = m_mOptions.CycleTime * 1000
        ' Fixed modes simply reapply the same layout on each tick.
        Select Case m_Mode
            Case Layout_Mode.Four_Layout
                Me.m_Layout.LayoutButton4Pressed(Me.m_ctlMain)
            Case Layout_Mode.Nine_Layout
                Me.m_Layout.LayoutButton9Pressed(Me.m_ctlMain)
            Case Layout_Mode.Single_Layout
                Me.m_Layout.LayoutButton1Pressed(Me.m_ctlMain)
            Case Layout_Mode.Custom_Layout
                ' With no list or an empty list, the tick does nothing and the index stays
                ' unchanged.
                If (m_aryCycle Is Nothing) Then Return
                If (m_aryCycle.Count = 0) Then Return
                ' Wraps the index. With three entries the ticks show entries 0, 1 and 2, then the
                ' index reaches 3, is reset to 0 and the cycle repeats.
                If (m_iCycleIndex >= m_aryCycle.Count) Then m_iCycleIndex = 0
                Dim mlb As CustomLayoutCycle.MyListboxItem = CType(m_aryCycle(m_iCycleIndex), CustomLayoutCycle.MyListboxItem)
                ' Advanced right after the read, so the next tick takes the next entry whatever
                ' this entry's type is.
                m_iCycleIndex += 1
                Select Case mlb.Type
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Grid
                        ' A grid entry is rebuilt as a LayoutClass from the stored camera string,
                        ' name and grid type, then applied through the shared method with the
                        ' server list.
                        Dim lc As New Elvivex.LIB.LayoutClass
                        lc.Cameras = mlb.ClassString
                        lc.Name = mlb.Name
                        lc.LayoutType = mlb.LayoutGrid
                        MainLayoutControl.ChangeLayoutToMultiLayoutClass(lc, Me.m_arylsi, Me.m_ctlMain)
                    ' The remaining types map one to one onto the main control's fixed layout
                    ' calls; a type not listed here shows nothing, but the index still moves on.
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_1
                        Me.m_Layout.LayoutButton1Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_4
                        Me.m_Layout.LayoutButton4Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_8
                        Me.m_Layout.LayoutButton8Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_9
                        Me.m_Layout.LayoutButton9Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_10
                        Me.m_Layout.LayoutButton10Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_13
                        Me.m_Layout.LayoutButton13Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_13b
                        Me.m_Layout.LayoutButton13bPressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_16
                        Me.m_Layout.LayoutButton16Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_19
                        Me.m_Layout.LayoutButton19Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_25
                        Me.m_Layout.LayoutButton25Pressed(Me.m_ctlMain)
                    Case CustomLayoutCycle.MyListboxItem.ListboxType.Layout_36
                        Me.m_Layout.LayoutButton36Pressed(Me.m_ctlMain)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' The mode switches to custom before the dialog opens, so cancelling still leaves the timer
    ''' cycling through the previous list.
    ''' </summary>
    Private Sub btnLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLayout.Click
        btnOne.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay1)
        btnFour.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay4)
        btnNine.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lay9)
        btnLayout.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.LayCustom_Down)
        m_Mode = Layout_Mode.Custom_Layout
        'throw up a new form for them to build their custom layout
        Dim ccl As CustomLayoutCycle
        ccl = New CustomLayoutCycle(m_arylsi)
        ' Pre-fills the dialog with the current list so the user edits it instead of starting
        ' over.
        If (m_aryCycle IsNot Nothing) Then ccl.SetLayouts(m_aryCycle)
        If (ccl.ShowDialog() = DialogResult.OK) Then
            ' An accepted list replaces the old one and is saved at once rather than only on
            ' dispose; the index is not reset, and the wrap on the next tick keeps it in range.
            m_aryCycle = ccl.GetLayouts
            VIConfig.VISetConfigureValue("MiniCycleLayouts", m_aryCycle)
        End If
    End Sub
End Class
