Imports System.IO
Imports Elvivex.LIB
Imports MonitorStation

' The options live in the process-wide VIConfig, so these tests share its collection.
<Collection("VIConfig")>
Public Class MonitorStationOptionsTests
    Implements IDisposable

    Private ReadOnly m_strXml As String = Path.Combine(Path.GetTempPath, "monitorstation-options-" & Guid.NewGuid.ToString("N") & ".xml")

    Public Sub New()
        VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, m_strXml, "MonitorStation")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(m_strXml)
    End Sub

    <Fact>
    Public Sub OptionsSetAreLoadedAtTheNextStart()
        Dim opts As New MonitorStationOptions
        opts.LayoutServerName = True
        opts.UseMaintenaceMode = False
        opts.LastStartMaximized = False
        opts.CurrentAudioMode = CType(1, VITypes.AudioMode)
        opts.AutoLoginPass = "s3cret"
        opts.LoginDatabaseConnection = "SERVER=127.0.0.1; UID=viewer;PWD=pw;Database=Station"

        ' Secrets are stored encrypted.
        Assert.NotEqual("s3cret", VIConfig.VIGetConfigureValue("AutoLoginPass"))
        Assert.DoesNotContain("viewer", VIConfig.VIGetConfigureValue("LoginDatabaseConnection"))

        Dim optsNext As New MonitorStationOptions
        Assert.True(optsNext.LayoutServerName)
        Assert.False(optsNext.UseMaintenaceMode)
        Assert.False(optsNext.LastStartMaximized)
        Assert.Equal(CType(1, VITypes.AudioMode), optsNext.CurrentAudioMode)
        Assert.Equal("s3cret", optsNext.AutoLoginPass)
        Assert.Equal("SERVER=127.0.0.1; UID=viewer;PWD=pw;Database=Station", optsNext.LoginDatabaseConnection)
    End Sub

    ''' <summary>A server typed in the login's database box keeps the saved user and password.</summary>
    <Fact>
    Public Sub TheLoginDatabaseBoxChangesOnlyTheServer()
        MonitorStation.MonitorStation.m_mOptions = New MonitorStationOptions With {.LoginDatabaseConnection = "SERVER=db1; UID=viewer;PWD=pw;Database=Station"}
        Using frm As New MonitorLogin
            frm.Show()
            frm.Controls.Find("txtDatabase", True)(0).Text = "db2"
            Assert.Equal("SERVER=db2; UID=viewer;PWD=pw;Database=Station", Member(frm, "m_strDB"))
        End Using
    End Sub

    <Fact>
    Public Sub TheOptionsDialogShowsTheOptionsKept()
        Dim opts As New MonitorStationOptions
        opts.LayoutServerName = True
        opts.AutoLoginPass = "s3cret"
        Using frm As New MonitorOptions(opts, New ArrayList)
            frm.Show()
            Assert.Equal("s3cret", frm.Controls.Find("txtPassword", True)(0).Text)
            Assert.True(CType(frm.Controls.Find("chkLayoutServerName", True)(0), CheckBox).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub TheOptionsDialogSavesTheSettingsAfterThePlayerSize()
        Dim opts As New MonitorStationOptions
        Using frm As New MonitorOptions(opts, New ArrayList)
            frm.Show()
            CType(frm.Controls.Find("numEventCount", True)(0), NumericUpDown).Value = 75
            CType(frm.Controls.Find("btnApply", True)(0), Button).PerformClick()
        End Using
        Assert.Equal(75, opts.EventItems)
    End Sub

    <Fact>
    Public Sub StoredValuesTheBoxesCannotShowLeaveTheRestOfTheOptionsShownAndSaved()
        Dim opts As New MonitorStationOptions
        opts.ForceRecordMinutes = 300
        opts.iPlayerWidth = 1920
        opts.AWAudioFile = "alarm.wav"
        Using frm As New MonitorOptions(opts, New ArrayList)
            frm.Show()
            Assert.Equal(200D, CType(frm.Controls.Find("numForceRecMinutes", True)(0), NumericUpDown).Value)
            Assert.Equal("alarm.wav", frm.Controls.Find("txtAWSoundFile", True)(0).Text)
            CType(frm.Controls.Find("numEventCount", True)(0), NumericUpDown).Value = 75
            CType(frm.Controls.Find("btnApply", True)(0), Button).PerformClick()
        End Using
        Assert.Equal(75, opts.EventItems)
        Assert.Equal(1920, opts.iPlayerWidth)
        Assert.Equal("alarm.wav", opts.AWAudioFile)
    End Sub

    <Fact>
    Public Sub TheSecurityLevelSavedIsTheOneTheSettingsExportCarries()
        Dim opts As New MonitorStationOptions
        opts.BypassSecurity = False
        opts.AutoUpdate()
        Dim strSaved As String = VIConfig.VIGetConfigureValue("StandardSecurityLevel")
        Assert.False(String.IsNullOrEmpty(strSaved))

        Dim strExport As String = Path.Combine(Path.GetTempPath, "monitorstation-export-" & Guid.NewGuid.ToString("N") & ".xml")
        Try
            XMLArchive.SaveToXmlFile(strExport)
            Dim ds As New System.Data.DataSet
            ds.ReadXml(strExport)
            Assert.Equal(strSaved, ds.Tables(0).Select("Key = 'StandardSecurityLevel'").Single()("Value"))
        Finally
            File.Delete(strExport)
        End Try
    End Sub

    <Fact>
    Public Sub MissingOptionsGiveTheDefaults()
        Dim opts As New MonitorStationOptions
        Assert.True(opts.LastStartMaximized)
        Assert.True(opts.UseMaintenaceMode)
        Assert.True(opts.ExitConfirm)
        Assert.False(opts.LayoutServerName)
        Assert.Equal(CType(2, VITypes.AudioMode), opts.CurrentAudioMode)
        Assert.Equal(MonitorStationOptions.LoginMode.AdministratorMode, opts.LoginModeType)
    End Sub

    <Fact>
    Public Sub AnUnknownLoginModeFallsBackToAdministratorMode()
        VIConfig.VISetConfigureValue("UserLoginMode", CStr(CInt(MonitorStationOptions.LoginMode.ActiveDirectoryLoginServerMode) + 1))
        Assert.Equal(MonitorStationOptions.LoginMode.AdministratorMode, New MonitorStationOptions().LoginModeType)

        VIConfig.VISetConfigureValue("UserLoginMode", CStr(CInt(MonitorStationOptions.LoginMode.DatabaseMode)))
        Assert.Equal(MonitorStationOptions.LoginMode.DatabaseMode, New MonitorStationOptions().LoginModeType)
    End Sub
End Class
