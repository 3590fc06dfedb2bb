Imports Elvivex.LIB
Imports Elvivex.UI

Namespace UI

''' <summary>The list of saved servers: LocalServerItem.SaveLocalServerItems and GetLocalServerItems.</summary>
<Collection("VIConfig")>
Public Class LocalServerItemTests
    Implements IDisposable

    Private ReadOnly m_strConfig As String = IO.Path.Combine(IO.Path.GetTempPath(), "ui-config-" & Guid.NewGuid().ToString("N") & ".xml")

    Public Sub New()
        VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, m_strConfig, "Settings")
    End Sub

    Private ReadOnly m_strKey As String = "Software\ElvivexTests\" & Guid.NewGuid().ToString("N")

    Public Sub Dispose() Implements IDisposable.Dispose
        If IO.File.Exists(m_strConfig) Then IO.File.Delete(m_strConfig)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(m_strKey, False)
    End Sub

    Private Shared Function NewItem(ByVal lID As Long, ByVal strIP As String, ByVal strName As String, ByVal strPass As String) As LocalServerItem
        Dim lsi As New LocalServerItem
        lsi.SetLocalIDWithoutSaving(lID)
        lsi.IPAddress = strIP
        lsi.Port = 4011 + CInt(lID)
        lsi.Name = strName
        lsi.UserName = "user" & lID
        lsi.Password = strPass
        Return lsi
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SavedServersComeBackWithTheirAddressNameAndLogin(ByVal bRegistry As Boolean)
        If bRegistry Then VIConfig.SetConfigMode(VIConfig.ConfigSource.Registry, m_strKey, Nothing)
        Dim ary As New ArrayList From {NewItem(1, "127.0.0.1", "Lobby", "secret"), NewItem(3, "localhost", "Dock", "p;w")}
        LocalServerItem.SaveLocalServerItems(ary)

        Dim back As ArrayList = LocalServerItem.GetLocalServerItems()
        Assert.Equal(2, back.Count)
        Dim a As LocalServerItem = CType(back(0), LocalServerItem), b As LocalServerItem = CType(back(1), LocalServerItem)
        Assert.Equal(1L, a.LocalID)
        Assert.Equal("127.0.0.1", a.IPAddress)
        Assert.Equal(4012, a.Port)
        Assert.Equal("Lobby", a.Name)
        Assert.Equal("user1", a.UserName)
        Assert.Equal("secret", a.Password)
        Assert.Equal(3L, b.LocalID)
        Assert.Equal("Dock", b.Name)
        Assert.Equal("p;w", b.Password)
    End Sub

    <Fact>
    Public Sub TheStoredListIsEncryptedAndAnEntryWithoutSixFieldsIsSkipped()
        LocalServerItem.SaveLocalServerItems(New ArrayList From {NewItem(2, "127.0.0.1", "Gate", "pw")})
        Dim strRaw As String = VIConfig.VIGetConfigureValue(LocalServerItem.LOCAL_SERVER_ITEM)
        Assert.DoesNotContain("Gate", strRaw)

        Dim strPlain As String = Crypto.DecryptString(strRaw) & ";9,127.0.0.1,4011,Broken"
        VIConfig.VISetConfigureValue("LocalServerItem", Crypto.EncryptString(strPlain))
        Dim back As ArrayList = LocalServerItem.GetLocalServerItems()
        Assert.Single(back)
        Assert.Equal("Gate", CType(back(0), LocalServerItem).Name)
    End Sub

    <Fact>
    Public Sub NothingSavedGivesAnEmptyList()
        Assert.Empty(LocalServerItem.GetLocalServerItems())
    End Sub
End Class

End Namespace
