' Declares the controls of a Windows Forms options dialog: check boxes, a track bar, numeric
' inputs, and radio-button groups whose sound choices pair a file text box with browse and play
' buttons. It also holds a MonitorStationOptions reference and an ArrayList as per-instance state.
' Dispose releases the designer component container before the base Form cleanup.
Imports VIComponents
Imports VI_ExportImport.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MonitorOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring a control WithEvents lets methods with Handles clauses attach to its events, and
    ''' Friend access lets other code in the same assembly reach the control.
    ''' </summary>
    Friend WithEvents chkSynchQuad As System.Windows.Forms.CheckBox
    Friend WithEvents chkStartupPaused As System.Windows.Forms.CheckBox
    Friend WithEvents chkSnapshotCameraName As System.Windows.Forms.CheckBox
    Friend WithEvents chkSnapshotShowDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkLockPTZ As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tbDownsample As System.Windows.Forms.TrackBar
    Friend WithEvents tabPerformance As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents grpDewarpPerformance As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Radio buttons are mutually exclusive only within their shared parent container, so these
    ''' three act as one choice only if the designer places them in the same group.
    ''' </summary>
    Friend WithEvents rdoReduceNever As System.Windows.Forms.RadioButton
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents numReduceCameras As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdoReduceConditional As System.Windows.Forms.RadioButton
    Friend WithEvents rdoReduceAlways As System.Windows.Forms.RadioButton
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkLaneViewerStartup As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAlarmLaunchLive As System.Windows.Forms.CheckBox
    Friend WithEvents txtAlarmSound As System.Windows.Forms.TextBox
    Friend WithEvents btnAlarmBrowse As System.Windows.Forms.Button
    Friend WithEvents btnAlarmPlay As System.Windows.Forms.Button
    Friend WithEvents chkAlarmSound As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlarmFacilityMap As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowAssociations As System.Windows.Forms.CheckBox
    Friend WithEvents chkUsePtzZoomWindow As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowEvents As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These three radio buttons offer no sound, a default, or a sound file, and the file text box
    ''' is paired with its own browse and play buttons.
    ''' </summary>
    Friend WithEvents rdoLprSound As System.Windows.Forms.RadioButton
    Friend WithEvents txtLprSoundFile As System.Windows.Forms.TextBox
    Friend WithEvents btnLprBrowse As System.Windows.Forms.Button
    Friend WithEvents rdoLprDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLprNoSound As System.Windows.Forms.RadioButton
    Friend WithEvents btnLprPlay As System.Windows.Forms.Button
    Friend WithEvents numEventCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This group follows the same pattern, with a system beep in place of a default sound.
    ''' </summary>
    Friend WithEvents rdoAWSoundFile As System.Windows.Forms.RadioButton
    Friend WithEvents txtAWSoundFile As System.Windows.Forms.TextBox
    Friend WithEvents btnAwBrowse As System.Windows.Forms.Button
    Friend WithEvents rdoAWSystemBeep As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAwNoSound As System.Windows.Forms.RadioButton
    Friend WithEvents btnAWPlay As System.Windows.Forms.Button

    Private m_opts As MonitorStationOptions  ' stores user preferences for monitorstation
    ''' <summary>
    ''' ArrayList holds items as Object, so anything read back must be cast to its real type.
    ''' </summary>
    Private m_aryLsi As ArrayList

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The guard skips the container when it was never created, and a False disposing argument
        ' means the call came from the finalizer, where other managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs in both cases so the base Form can release its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
