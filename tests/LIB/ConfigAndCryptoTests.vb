Imports System.IO
Imports Elvivex.LIB

' VIConfig is process-wide, so these tests run one after another in one collection.
<Collection("VIConfig")>
Public Class ConfigAndCryptoTests
    Implements IDisposable

    Private ReadOnly m_strKey As String = "Software\ElvivexTests\" & Guid.NewGuid.ToString("N")
    Private ReadOnly m_strXml As String = Path.Combine(Path.GetTempPath, "elvivex-config-" & Guid.NewGuid.ToString("N") & ".xml")

    Public Sub Dispose() Implements IDisposable.Dispose
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(m_strKey, False)
        File.Delete(m_strXml)
        VIConfig.SetConfigMode(VIConfig.ConfigSource.Registry, m_strKey, Nothing)
    End Sub

    ' What MonitorStationOptions and the saved server list do: a text, an encrypted text and
    ' an object, read back after the mode is set again.
    Private Sub SavesAndReadsBack(ByVal source As VIConfig.ConfigSource, ByVal strLocation As String)
        VIConfig.SetConfigMode(source, strLocation, "MonitorStation")
        VIConfig.VISetConfigureValue("LastStartX", "120")
        VIConfig.VISetConfigureValue("AutoLoginPass", Crypto.EncryptString("s3cret,with;marks"))
        VIConfig.VISetConfigureValue("PanelDownColor", Color.DarkRed)
        VIConfig.VISetConfigureValue("LastStartX", "140")

        VIConfig.SetConfigMode(source, strLocation, "MonitorStation")
        Assert.Equal("140", VIConfig.VIGetConfigureValue("LastStartX"))
        Assert.Equal("s3cret,with;marks", Crypto.DecryptString(VIConfig.VIGetConfigureValue("AutoLoginPass")))
        Assert.Equal(Color.DarkRed, VIConfig.VIGetSerializedObject("PanelDownColor"))
        Assert.Null(VIConfig.VIGetConfigureValue("NeverSaved"))
        Assert.Null(VIConfig.VIGetSerializedObject("LastStartX"))
    End Sub

    <Fact>
    Public Sub RegistryModeKeepsValuesUnderTheKey()
        SavesAndReadsBack(VIConfig.ConfigSource.WindowsRegistryMode, m_strKey)
        Assert.Equal("140", VIConfig.VIGetRegistryValue(m_strKey, "LastStartX"))
    End Sub

    <Fact>
    Public Sub XmlModeKeepsValuesInTheFileSection()
        SavesAndReadsBack(VIConfig.ConfigSource.XmlFileMode, m_strXml)
        Assert.True(File.Exists(m_strXml))
        ' Another section of the same file does not see them.
        VIConfig.SetConfigMode(VIConfig.ConfigSource.Xml_File, m_strXml, "OtherProgram")
        Assert.Null(VIConfig.VIGetConfigureValue("LastStartX"))
    End Sub

    <Fact>
    Public Sub TheEventViewersFilterIsKeptForTheNextStart()
        VIConfig.SetConfigMode(VIConfig.ConfigSource.Registry, m_strKey, "MonitorStation")
        Dim efi As New MonitorStation.EventFilterInfo
        efi.CameraMotion = False
        efi.DBDown = False
        efi.Save()
        Dim back As New MonitorStation.EventFilterInfo
        Assert.False(back.CameraMotion)
        Assert.False(back.DBDown)
        Assert.True(back.CameraDown)
    End Sub

    <Fact>
    Public Sub EncryptionHidesTheTextAndRejectsForeignInput()
        Dim strCipher As String = Crypto.EncryptString("password")
        Assert.DoesNotContain("password", strCipher)
        Assert.NotEqual(strCipher, Crypto.EncryptString("password"))
        ' MonitorStationOptions keeps a plain connection string when decrypting it throws.
        Assert.ThrowsAny(Of Exception)(Function() Crypto.DecryptString("SERVER=127.0.0.1;UID=sa"))
        Assert.ThrowsAny(Of Exception)(Function() Crypto.DecryptString(Convert.ToBase64String(New Byte(40) {})))
        Assert.ThrowsAny(Of Exception)(Function() Crypto.DecryptString(Convert.ToBase64String(New Byte(47) {})))
    End Sub

End Class
