Imports Elvivex.LIB

''' <summary>
''' The settings of the lane viewer, kept in the configuration under "LaneViewer_" names, and
''' the dialog that edits them.
''' </summary>
Public Class LaneConfig
    Inherits Form

    Private Const PREFIX As String = "LaneViewer_"

    ' name, default, smallest, largest
    Private Shared ReadOnly s_Numbers As Object(,) = {{"NumberOfLanes", 4, 1, 16}, {"LanePictureWidth", 320, 80, 1920}, {"LanePictureHeight", 240, 60, 1080},
                                                      {"BlackOutTime", 10, 0, 3600}, {"NumberLaneHistory", 5, 0, 50}}
    Private Shared ReadOnly s_Flags As String() = {"ShowLive", "LiveOnTop", "KeepLaneHistory", "ShowUserName", "ShowTime", "ShowMessage", "ViewValidAccess", "ViewInvalidAccess"}

    Private ReadOnly m_nums As New List(Of NumericUpDown)
    Private ReadOnly m_chks As New List(Of CheckBox)
    Private WithEvents btnOK As New Button With {.Text = "OK"}

    Private Shared Function GetNumber(ByVal i As Integer) As Integer
        Dim str As String = VIConfig.VIGetConfigureValue(PREFIX & CStr(s_Numbers(i, 0)))
        Dim v As Integer = If(String.IsNullOrEmpty(str), CInt(s_Numbers(i, 1)), CInt(Val(str)))
        Return Math.Max(CInt(s_Numbers(i, 2)), Math.Min(CInt(s_Numbers(i, 3)), v))
    End Function

    Private Shared Function GetFlag(ByVal strName As String) As Boolean
        Dim str As String = VIConfig.VIGetConfigureValue(PREFIX & strName)
        Return String.IsNullOrEmpty(str) OrElse str <> "0"
    End Function

    Public Shared Function NumberOfLanes() As Integer
        Return GetNumber(0)
    End Function
    Public Shared Function GetLanePictureWidth() As Integer
        Return GetNumber(1)
    End Function
    Public Shared Function GetLanePictureHeight() As Integer
        Return GetNumber(2)
    End Function
    ''' <summary>Seconds without an event after which a lane is blanked (0: never).</summary>
    Public Shared Function BlackOutTime() As Integer
        Return GetNumber(3)
    End Function
    Public Shared Function NumberLaneHistory() As Integer
        Return GetNumber(4)
    End Function
    Public Shared Function IsShowLive() As Boolean
        Return GetFlag("ShowLive")
    End Function
    Public Shared Function IsLiveOnTop() As Boolean
        Return GetFlag("LiveOnTop")
    End Function
    Public Shared Function IsKeepLaneHistory() As Boolean
        Return GetFlag("KeepLaneHistory")
    End Function
    Public Shared Function IsShowUserName() As Boolean
        Return GetFlag("ShowUserName")
    End Function
    Public Shared Function IsShowTime() As Boolean
        Return GetFlag("ShowTime")
    End Function
    Public Shared Function IsShowMessage() As Boolean
        Return GetFlag("ShowMessage")
    End Function
    Public Shared Function IsViewValidAccess() As Boolean
        Return GetFlag("ViewValidAccess")
    End Function
    Public Shared Function IsViewInvalidAccess() As Boolean
        Return GetFlag("ViewInvalidAccess")
    End Function

    Public Sub New()
        Text = "Lane viewer settings"
        FormBorderStyle = FormBorderStyle.FixedDialog
        Dim y As Integer = 10
        For i As Integer = 0 To s_Numbers.GetLength(0) - 1
            Controls.Add(New Label With {.Text = CStr(s_Numbers(i, 0)) & ":", .Location = New Point(10, y + 3), .AutoSize = True})
            Dim num As New NumericUpDown With {.Location = New Point(170, y), .Width = 80, .Minimum = CInt(s_Numbers(i, 2)), .Maximum = CInt(s_Numbers(i, 3)), .Value = GetNumber(i)}
            m_nums.Add(num)
            Controls.Add(num)
            y += 28
        Next
        For Each strFlag As String In s_Flags
            Dim chk As New CheckBox With {.Text = strFlag, .Location = New Point(10, y), .AutoSize = True, .Checked = GetFlag(strFlag)}
            m_chks.Add(chk)
            Controls.Add(chk)
            y += 24
        Next
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(175, y + 6)}
        btnOK.Location = New Point(90, y + 6)
        Controls.AddRange(New Control() {btnOK, btnCancel})
        CancelButton = btnCancel
        ClientSize = New Size(265, y + 40)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        For i As Integer = 0 To m_nums.Count - 1
            VIConfig.VISetConfigureValue(PREFIX & CStr(s_Numbers(i, 0)), CInt(m_nums(i).Value).ToString())
        Next
        For i As Integer = 0 To m_chks.Count - 1
            VIConfig.VISetConfigureValue(PREFIX & s_Flags(i), If(m_chks(i).Checked, "1", "0"))
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
