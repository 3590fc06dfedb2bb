Imports Elvivex.LIB
Imports Elvivex.UI
Public Class UpgradeSoftware
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caller's list of LocalServerItem entries; the Load handler scans it to pick the server whose
    ''' version is offered.
    ''' </summary>
    Dim m_aryLsi As ArrayList
    ''' <summary>
    ''' Server chosen at load and later handed to AutoUpdate; it stays Nothing when no server in the
    ''' list has a version.
    ''' </summary>
    Dim m_lsi As LocalServerItem

    Public Sub New(ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_aryLsi = aryLsi
        m_lsi = Nothing
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Cancel needs confirmation: the form closes only when the user answers Yes to the
        ' warning.
        If MessageBox.Show(My.Resources.WarningUpgradeNeeded, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub UpgradeSoftware_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        Dim strVersion As String = String.Empty

        Me.txtCurrent.Text = System.Windows.Forms.Application.ProductVersion.ToString

        For Each lsi As LocalServerItem In m_aryLsi
            If Not (lsi.Server Is Nothing) Then
                ' The parts are compared as numbers, so 10.0 ranks above 9.9.
                Dim aryPart As String() = (lsi.Server.Version & "...").Split("."c)
                ' The "..." appended above guarantees at least four parts, so indexes 0 to 3
                ' exist; "5.2" splits into "5","2","","" and Val turns the blanks into 0.
                ' strVersion starts empty, and a server replaces it whenever CheckMinVersion
                ' returns False for it.
                If Not String.IsNullOrEmpty(lsi.Server.Version) AndAlso Not VI.CheckMinVersion(strVersion, CInt(Val(aryPart(0))), CInt(Val(aryPart(1))), CInt(Val(aryPart(2))), CInt(Val(aryPart(3)))) Then
                    strVersion = lsi.Server.Version
                    m_lsi = lsi
                End If
            End If
        Next

        Me.txtUpgrade.Text = strVersion

        Call OEMControl.StampForm(Me, My.Resources.MonitorStation, True, True)
    End Sub

    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click
        Dim fRet As Boolean = False
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim strFile As String
            Dim strServerFile As String
            ' The executable name depends on OS bitness and is used both as the remote name and as
            ' the local file name.
            If (VI.Is64BitOS) Then
                strServerFile = "MS.EXE"
            Else
                strServerFile = "MS32.EXE"
            End If

            ' The Upgrade folder under the current directory must exist before AutoUpdate writes
            ' the file there.
            If IO.Directory.Exists(CurDir() & "\Upgrade") = False Then
                IO.Directory.CreateDirectory(CurDir() & "\Upgrade")
            End If

            If (VI.Is64BitOS) Then
                strFile = CurDir() & "\Upgrade\MS.EXE"
            Else
                strFile = CurDir() & "\Upgrade\MS32.EXE"
            End If

            fRet = CommandChannelCommands.AutoUpdate(strServerFile, strFile, m_lsi)

            ' The downloaded program is started only when AutoUpdate succeeded and the file is
            ' actually present.
            If (fRet) AndAlso (IO.File.Exists(strFile)) Then
                Dim proc As Process = New Process
                proc.StartInfo.FileName = strFile
                proc.StartInfo.Arguments = "/T=AUTO /LAUNCH 1"
                proc.StartInfo.CreateNoWindow = True
                proc.Start()
                ' Dispose frees only this Process object; the launched program keeps running after
                ' the form closes.
                proc.Dispose()
                ' Exit
                Me.Close()
            Else
                MessageBox.Show(My.Resources.ErrorSavingFile, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' An exception shows the same error as a failed download, but it also closes the form.
            MessageBox.Show(My.Resources.ErrorSavingFile, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        Finally
            ' Runs on every path, so the wait cursor is always restored.
            Me.Cursor = Cursors.Default
        End Try

    End Sub
End Class
