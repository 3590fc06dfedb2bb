Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The camera's privacy zones: rectangles of the picture the server blanks. Each is given in
    ''' percent of the picture; the camera keeps them among its motion zones as Privacy zones, in
    ''' 1/100000 of the picture.
    ''' </summary>
    Public Class PrivacySettingsForm
        Inherits System.Windows.Forms.Form
        Implements TabSetupInterface

        Private Const ZONE_SCALE As Integer = 1000

        Private m_cCamera As Camera
        Private m_lsi As LocalServerItem
        Private m_btnApply As Button
        Private m_bChanged As Boolean = False

        Private WithEvents lstZones As New ListBox With {.Dock = DockStyle.Fill, .FormattingEnabled = True}
        Private numLeft As New NumericUpDown With {.Maximum = 100}
        Private numTop As New NumericUpDown With {.Maximum = 100}
        Private numRight As New NumericUpDown With {.Maximum = 100, .Value = 100}
        Private numBottom As New NumericUpDown With {.Maximum = 100, .Value = 100}
        Private WithEvents btnAdd As New Button With {.Text = "Add", .AutoSize = True}
        Private WithEvents btnRemove As New Button With {.Text = "Remove", .AutoSize = True}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            Dock = DockStyle.Fill
            Dim pnlEdit As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 64}
            For Each item As Object() In New Object()() {New Object() {"Left %", numLeft}, New Object() {"Top %", numTop}, New Object() {"Right %", numRight}, New Object() {"Bottom %", numBottom}}
                pnlEdit.Controls.Add(New Label With {.Text = CStr(item(0)), .AutoSize = True, .Margin = New Padding(3, 6, 0, 0)})
                CType(item(1), NumericUpDown).Width = 50
                pnlEdit.Controls.Add(CType(item(1), Control))
            Next
            pnlEdit.Controls.Add(btnAdd)
            pnlEdit.Controls.Add(btnRemove)
            Controls.Add(lstZones)
            Controls.Add(pnlEdit)
        End Sub

        Public Function GetName() As String Implements TabSetupInterface.GetName
            Return "Privacy"
        End Function

        Public Function GetSetupForm() As Form Implements TabSetupInterface.GetSetupForm
            Return Me
        End Function

        Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
            Return m_cCamera.CameraID
        End Function

        Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged
            Return m_bChanged
        End Function

        Public Sub SetApplyButton(ByRef btnApply As Button) Implements TabSetupInterface.SetApplyButton
            m_btnApply = btnApply
        End Sub

        ''' <summary>The list works on its own copies, so the camera changes only on save.</summary>
        Public Sub LoadCamera(ByRef cCamera As Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
            m_cCamera = cCamera
            m_lsi = lsi
            lstZones.Items.Clear()
            If cCamera.MotionZones Is Nothing Then Return
            For Each mz As MotionZone In cCamera.MotionZones
                If mz.ZoneType = VITypes.MotionZoneType.Privacy Then
                    AddZone(mz.X1 \ ZONE_SCALE, mz.Y1 \ ZONE_SCALE, mz.X2 \ ZONE_SCALE, mz.Y2 \ ZONE_SCALE)
                End If
            Next
        End Sub

        Private Sub AddZone(ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer)
            lstZones.Items.Add(New Rectangle(iLeft, iTop, iRight - iLeft, iBottom - iTop))
        End Sub

        ''' <summary>Each zone reads as the four edges typed for it, in percent.</summary>
        Private Sub lstZones_Format(ByVal sender As Object, ByVal e As ListControlConvertEventArgs) Handles lstZones.Format
            Dim r As Rectangle = CType(e.ListItem, Rectangle)
            e.Value = String.Format("Left {0}%, Top {1}%, Right {2}%, Bottom {3}%", r.Left, r.Top, r.Right, r.Bottom)
        End Sub

        ''' <summary>Replaces the camera's privacy zones by the listed ones; other zones stay.</summary>
        Public Sub GetCameraChanges(ByRef cCamera As Camera) Implements TabSetupInterface.GetCameraChanges
            For Each mz As MotionZone In cCamera.MotionZones.ToArray
                If mz.ZoneType = VITypes.MotionZoneType.Privacy Then cCamera.MotionZones.Remove(mz)
            Next
            For Each r As Rectangle In lstZones.Items
                Dim mz As New MotionZone(cCamera.CameraID)
                mz.ZoneType = VITypes.MotionZoneType.Privacy
                mz.X1 = r.Left * ZONE_SCALE
                mz.Y1 = r.Top * ZONE_SCALE
                mz.X2 = r.Right * ZONE_SCALE
                mz.Y2 = r.Bottom * ZONE_SCALE
                mz.Width = r.Width * ZONE_SCALE
                mz.Height = r.Height * ZONE_SCALE
                cCamera.MotionZones.Add(mz)
            Next
        End Sub

        Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo
            GetCameraChanges(m_cCamera)
            m_bChanged = False
            Return CommandChannelCommands.SaveCameraToSystem(m_cCamera, m_lsi)
        End Function

        ''' <summary>Called by the host when it closes; the page goes with it.</summary>
        Public Sub Destroy()
            lstZones.Items.Clear()
            Dispose()
        End Sub

        Private Sub SetChanged()
            m_bChanged = True
            If m_btnApply IsNot Nothing Then m_btnApply.Enabled = True
        End Sub

        ''' <summary>A zone needs its right edge right of its left edge and its bottom below its top.</summary>
        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            If numRight.Value <= numLeft.Value OrElse numBottom.Value <= numTop.Value Then
                MessageBox.Show("The zone needs a right edge right of its left edge and a bottom edge below its top edge.", GetName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            AddZone(CInt(numLeft.Value), CInt(numTop.Value), CInt(numRight.Value), CInt(numBottom.Value))
            SetChanged()
        End Sub

        Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
            If lstZones.SelectedIndex < 0 Then Return
            lstZones.Items.RemoveAt(lstZones.SelectedIndex)
            SetChanged()
        End Sub
    End Class
End Namespace
