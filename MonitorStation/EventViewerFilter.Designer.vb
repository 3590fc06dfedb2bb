<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EventViewerFilter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkAccessAlarm = New System.Windows.Forms.CheckBox()
        Me.chkLprAcknowledge = New System.Windows.Forms.CheckBox()
        Me.chkLprEvent = New System.Windows.Forms.CheckBox()
        Me.chkLprAlarm = New System.Windows.Forms.CheckBox()
        Me.chkSwitchToCamera = New System.Windows.Forms.CheckBox()
        Me.chkMessageAlert = New System.Windows.Forms.CheckBox()
        Me.chkAudioAlert = New System.Windows.Forms.CheckBox()
        Me.chkWriteError = New System.Windows.Forms.CheckBox()
        Me.chkDBRestored = New System.Windows.Forms.CheckBox()
        Me.chkDBDown = New System.Windows.Forms.CheckBox()
        Me.chkLiveWindow = New System.Windows.Forms.CheckBox()
        Me.chkDio = New System.Windows.Forms.CheckBox()
        Me.chkCameraRestored = New System.Windows.Forms.CheckBox()
        Me.chkCameraDown = New System.Windows.Forms.CheckBox()
        Me.chkCameraMotion = New System.Windows.Forms.CheckBox()
        Me.chkSwitchToLayout = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(195, 285)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(276, 285)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkSwitchToLayout)
        Me.GroupBox1.Controls.Add(Me.chkCameraMotion)
        Me.GroupBox1.Controls.Add(Me.chkAccessAlarm)
        Me.GroupBox1.Controls.Add(Me.chkLprAcknowledge)
        Me.GroupBox1.Controls.Add(Me.chkLprEvent)
        Me.GroupBox1.Controls.Add(Me.chkLprAlarm)
        Me.GroupBox1.Controls.Add(Me.chkSwitchToCamera)
        Me.GroupBox1.Controls.Add(Me.chkMessageAlert)
        Me.GroupBox1.Controls.Add(Me.chkAudioAlert)
        Me.GroupBox1.Controls.Add(Me.chkWriteError)
        Me.GroupBox1.Controls.Add(Me.chkDBRestored)
        Me.GroupBox1.Controls.Add(Me.chkDBDown)
        Me.GroupBox1.Controls.Add(Me.chkLiveWindow)
        Me.GroupBox1.Controls.Add(Me.chkDio)
        Me.GroupBox1.Controls.Add(Me.chkCameraRestored)
        Me.GroupBox1.Controls.Add(Me.chkCameraDown)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(339, 249)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Show Event Types"
        '
        'chkAccessAlarm
        '
        Me.chkAccessAlarm.AutoSize = True
        Me.chkAccessAlarm.Location = New System.Drawing.Point(61, 41)
        Me.chkAccessAlarm.Name = "chkAccessAlarm"
        Me.chkAccessAlarm.Size = New System.Drawing.Size(90, 17)
        Me.chkAccessAlarm.TabIndex = 13
        Me.chkAccessAlarm.Text = "Access Alarm"
        Me.chkAccessAlarm.UseVisualStyleBackColor = True
        '
        'chkLprAcknowledge
        '
        Me.chkLprAcknowledge.AutoSize = True
        Me.chkLprAcknowledge.Location = New System.Drawing.Point(189, 64)
        Me.chkLprAcknowledge.Name = "chkLprAcknowledge"
        Me.chkLprAcknowledge.Size = New System.Drawing.Size(115, 17)
        Me.chkLprAcknowledge.TabIndex = 12
        Me.chkLprAcknowledge.Text = "LPR Acknowledge"
        Me.chkLprAcknowledge.UseVisualStyleBackColor = True
        '
        'chkLprEvent
        '
        Me.chkLprEvent.AutoSize = True
        Me.chkLprEvent.Location = New System.Drawing.Point(189, 110)
        Me.chkLprEvent.Name = "chkLprEvent"
        Me.chkLprEvent.Size = New System.Drawing.Size(78, 17)
        Me.chkLprEvent.TabIndex = 11
        Me.chkLprEvent.Text = "LPR Event"
        Me.chkLprEvent.UseVisualStyleBackColor = True
        '
        'chkLprAlarm
        '
        Me.chkLprAlarm.AutoSize = True
        Me.chkLprAlarm.Location = New System.Drawing.Point(189, 87)
        Me.chkLprAlarm.Name = "chkLprAlarm"
        Me.chkLprAlarm.Size = New System.Drawing.Size(76, 17)
        Me.chkLprAlarm.TabIndex = 10
        Me.chkLprAlarm.Text = "LPR Alarm"
        Me.chkLprAlarm.UseVisualStyleBackColor = True
        '
        'chkSwitchToCamera
        '
        Me.chkSwitchToCamera.AutoSize = True
        Me.chkSwitchToCamera.Location = New System.Drawing.Point(189, 156)
        Me.chkSwitchToCamera.Name = "chkSwitchToCamera"
        Me.chkSwitchToCamera.Size = New System.Drawing.Size(109, 17)
        Me.chkSwitchToCamera.TabIndex = 9
        Me.chkSwitchToCamera.Text = "Switch to Camera"
        Me.chkSwitchToCamera.UseVisualStyleBackColor = True
        '
        'chkMessageAlert
        '
        Me.chkMessageAlert.AutoSize = True
        Me.chkMessageAlert.Location = New System.Drawing.Point(189, 133)
        Me.chkMessageAlert.Name = "chkMessageAlert"
        Me.chkMessageAlert.Size = New System.Drawing.Size(93, 17)
        Me.chkMessageAlert.TabIndex = 8
        Me.chkMessageAlert.Text = "Message Alert"
        Me.chkMessageAlert.UseVisualStyleBackColor = True
        '
        'chkAudioAlert
        '
        Me.chkAudioAlert.AutoSize = True
        Me.chkAudioAlert.Location = New System.Drawing.Point(61, 64)
        Me.chkAudioAlert.Name = "chkAudioAlert"
        Me.chkAudioAlert.Size = New System.Drawing.Size(77, 17)
        Me.chkAudioAlert.TabIndex = 7
        Me.chkAudioAlert.Text = "Audio Alert"
        Me.chkAudioAlert.UseVisualStyleBackColor = True
        '
        'chkWriteError
        '
        Me.chkWriteError.AutoSize = True
        Me.chkWriteError.Location = New System.Drawing.Point(189, 202)
        Me.chkWriteError.Name = "chkWriteError"
        Me.chkWriteError.Size = New System.Drawing.Size(79, 17)
        Me.chkWriteError.TabIndex = 6
        Me.chkWriteError.Text = "Writer Error"
        Me.chkWriteError.UseVisualStyleBackColor = True
        '
        'chkDBRestored
        '
        Me.chkDBRestored.AutoSize = True
        Me.chkDBRestored.Location = New System.Drawing.Point(61, 179)
        Me.chkDBRestored.Name = "chkDBRestored"
        Me.chkDBRestored.Size = New System.Drawing.Size(87, 17)
        Me.chkDBRestored.TabIndex = 5
        Me.chkDBRestored.Text = "DB Restored"
        Me.chkDBRestored.UseVisualStyleBackColor = True
        '
        'chkDBDown
        '
        Me.chkDBDown.AutoSize = True
        Me.chkDBDown.Location = New System.Drawing.Point(61, 156)
        Me.chkDBDown.Name = "chkDBDown"
        Me.chkDBDown.Size = New System.Drawing.Size(72, 17)
        Me.chkDBDown.TabIndex = 4
        Me.chkDBDown.Text = "DB Down"
        Me.chkDBDown.UseVisualStyleBackColor = True
        '
        'chkLiveWindow
        '
        Me.chkLiveWindow.AutoSize = True
        Me.chkLiveWindow.Location = New System.Drawing.Point(189, 41)
        Me.chkLiveWindow.Name = "chkLiveWindow"
        Me.chkLiveWindow.Size = New System.Drawing.Size(88, 17)
        Me.chkLiveWindow.TabIndex = 3
        Me.chkLiveWindow.Text = "Live Window"
        Me.chkLiveWindow.UseVisualStyleBackColor = True
        '
        'chkDio
        '
        Me.chkDio.AutoSize = True
        Me.chkDio.Location = New System.Drawing.Point(61, 202)
        Me.chkDio.Name = "chkDio"
        Me.chkDio.Size = New System.Drawing.Size(76, 17)
        Me.chkDio.TabIndex = 2
        Me.chkDio.Text = "DIO Event"
        Me.chkDio.UseVisualStyleBackColor = True
        '
        'chkCameraRestored
        '
        Me.chkCameraRestored.AutoSize = True
        Me.chkCameraRestored.Location = New System.Drawing.Point(61, 133)
        Me.chkCameraRestored.Name = "chkCameraRestored"
        Me.chkCameraRestored.Size = New System.Drawing.Size(108, 17)
        Me.chkCameraRestored.TabIndex = 1
        Me.chkCameraRestored.Text = "Camera Restored"
        Me.chkCameraRestored.UseVisualStyleBackColor = True
        '
        'chkCameraDown
        '
        Me.chkCameraDown.AutoSize = True
        Me.chkCameraDown.Location = New System.Drawing.Point(61, 87)
        Me.chkCameraDown.Name = "chkCameraDown"
        Me.chkCameraDown.Size = New System.Drawing.Size(93, 17)
        Me.chkCameraDown.TabIndex = 0
        Me.chkCameraDown.Text = "Camera Down"
        Me.chkCameraDown.UseVisualStyleBackColor = True
        '
        'chkCameraMotion
        '
        Me.chkCameraMotion.AutoSize = True
        Me.chkCameraMotion.Location = New System.Drawing.Point(61, 110)
        Me.chkCameraMotion.Name = "chkCameraMotion"
        Me.chkCameraMotion.Size = New System.Drawing.Size(97, 17)
        Me.chkCameraMotion.TabIndex = 14
        Me.chkCameraMotion.Text = "Camera Motion"
        Me.chkCameraMotion.UseVisualStyleBackColor = True
        '
        'chkSwitchToLayout
        '
        Me.chkSwitchToLayout.AutoSize = True
        Me.chkSwitchToLayout.Location = New System.Drawing.Point(189, 179)
        Me.chkSwitchToLayout.Name = "chkSwitchToLayout"
        Me.chkSwitchToLayout.Size = New System.Drawing.Size(105, 17)
        Me.chkSwitchToLayout.TabIndex = 15
        Me.chkSwitchToLayout.Text = "Switch to Layout"
        Me.chkSwitchToLayout.UseVisualStyleBackColor = True
        '
        'EventViewerFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 320)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EventViewerFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Event Viewer Filter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCameraDown As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccessAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkLprAcknowledge As System.Windows.Forms.CheckBox
    Friend WithEvents chkLprEvent As System.Windows.Forms.CheckBox
    Friend WithEvents chkLprAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkSwitchToCamera As System.Windows.Forms.CheckBox
    Friend WithEvents chkMessageAlert As System.Windows.Forms.CheckBox
    Friend WithEvents chkAudioAlert As System.Windows.Forms.CheckBox
    Friend WithEvents chkWriteError As System.Windows.Forms.CheckBox
    Friend WithEvents chkDBRestored As System.Windows.Forms.CheckBox
    Friend WithEvents chkDBDown As System.Windows.Forms.CheckBox
    Friend WithEvents chkLiveWindow As System.Windows.Forms.CheckBox
    Friend WithEvents chkDio As System.Windows.Forms.CheckBox
    Friend WithEvents chkCameraRestored As System.Windows.Forms.CheckBox
    Friend WithEvents chkCameraMotion As System.Windows.Forms.CheckBox
    Friend WithEvents chkSwitchToLayout As System.Windows.Forms.CheckBox
End Class
