' Holds the branding that replaces the default product name, icon, logos and URLs when an OEM
' profile is present. Load first resolves an OEM folder through GetOEMFolder, then reads
' custom.ini, where the "Company Info" section must have OEMEnabled set to "1" and a non-empty
' CompanyName, and the product type picks the section holding the app name, form icon and about
' image. When no folder with custom.ini is found, LoadBackwardCompatible falls back to the older
' Logo and LogoSupport settings. The shared helpers IsOEM, ReplaceOEMAppString and StampForm read
' only glbOEMControl, so Load must run on that instance before they apply any branding.
Imports Elvivex.LIB

Public Class OEMControl
    ''' <summary>
    ''' The shared instance that every static helper consults; calling Load on some other instance
    ''' has no effect on IsOEM, ReplaceOEMAppString or StampForm.
    ''' </summary>
    Public Shared glbOEMControl As New OEMControl
    Public Property OEMEnabled() As Boolean
        Get
            Return m_OEMEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_OEMEnabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts with OEM off and the default vendor name; every other field stays Nothing until Load
    ''' or a setter fills it.
    ''' </summary>
    Public Sub New()
        m_CompanyName = "Video Insight"
        m_OEMEnabled = False
    End Sub
    ''' <summary>
    ''' Chooses which custom.ini section Load reads; None, HM, VideoWall and Initialization fall to
    ''' the Case Else branch and use the DesktopClient section, while IPSM also switches
    ''' LoadBackwardCompatible to a fixed registry key.
    ''' </summary>
    Public Enum OEMProductType
        None = -1
        MS
        IPSM
        IPServer
        HM
        VideoWall
        Initialization
    End Enum

    Public Property CompanyName() As String
        Get
            Return m_CompanyName
        End Get
        Set(ByVal Value As String)
            m_CompanyName = Value
        End Set
    End Property
    Public Property OEMAppName() As String
        Get
            Return m_OEMAppName
        End Get
        Set(ByVal Value As String)
            m_OEMAppName = Value
        End Set
    End Property
    Public Property OEMIcon() As Icon
        Get
            Return m_OEMIcon
        End Get
        Set(ByVal Value As Icon)
            m_OEMIcon = Value
        End Set
    End Property
    Public Property OEMLogo() As System.Drawing.Image
        Get
            Return m_OEMLogo
        End Get
        Set(ByVal Value As System.Drawing.Image)
            m_OEMLogo = Value
        End Set
    End Property
    Public Property OEMWelcome() As System.Drawing.Image
        Get
            ' Lazy load: the first get with no image and a non-empty InitLogo loads that file from
            ' the folder Load resolved; if the file is missing or unreadable the field stays
            ' Nothing and the load is retried on the next get.
            If m_OEMWelcome Is Nothing AndAlso String.IsNullOrEmpty(m_InitLogo) = False Then
                m_OEMWelcome = GetOEMLogo(m_OEMFolder, m_InitLogo)
            End If

            Return m_OEMWelcome
        End Get
        Set(ByVal Value As System.Drawing.Image)
            m_OEMWelcome = Value
        End Set
    End Property

    Public Property InitLogo() As String
        Get
            Return m_InitLogo
        End Get
        Set(ByVal Value As String)
            m_InitLogo = Value
        End Set
    End Property

    Public Property WebURL() As String
        Get
            Return m_WebURL
        End Get
        Set(ByVal Value As String)
            m_WebURL = Value
        End Set
    End Property
    Public Property SupportURL() As String
        Get
            Return m_SupportURL
        End Get
        Set(ByVal Value As String)
            m_SupportURL = Value
        End Set
    End Property
    Public Property LicenseURL() As String
        Get
            Return m_LicenseURL
        End Get
        Set(ByVal Value As String)
            m_LicenseURL = Value
        End Set
    End Property
    Public Property LicenseFile() As String
        Get
            Return m_LicenseFile
        End Get
        Set(ByVal Value As String)
            m_LicenseFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Fallback used when no OEM folder exists: IPSM reads Logo and LogoSupport from a fixed
    ''' registry key, and every other type reads them through VIGetConfigureValue.
    ''' </summary>
    Public Sub LoadBackwardCompatible(ByVal lProductType As OEMProductType)
        'Load oem information
        Dim lOEMCompany As String = ""
        Dim lOEMSupport As String = ""
        Dim lOEMApp As String = ""

        Select Case lProductType
            Case OEMProductType.IPSM
                'For back ward compatible
                lOEMCompany = VIConfig.VIGetRegistryValue("Software\Video Insight\IP Server Ent\", "Logo")
                lOEMSupport = VIConfig.VIGetRegistryValue("Software\Video Insight\IP Server Ent\", "LogoSupport")
                'End of back ward compatible
            Case Else
                'For back ward compatible
                lOEMCompany = VIConfig.VIGetConfigureValue("Logo")
                lOEMSupport = VIConfig.VIGetConfigureValue("LogoSupport")
                'End of back ward compatible
        End Select

        Try
            ' A company value needs at least two characters, so "A" turns OEM off while "AB" turns
            ' it on and copies the support value into SupportURL; only this branch changes
            ' CompanyName.
            If (String.IsNullOrEmpty(lOEMCompany) = False AndAlso Len(lOEMCompany) > 1) Then
                m_OEMEnabled = True
                m_CompanyName = lOEMCompany
                m_SupportURL = lOEMSupport
            Else
                m_OEMEnabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' RegFolder is passed to GetOEMFolder, so an empty value reads OEMPath from the configuration
    ''' and any other value reads it from that registry key.
    ''' </summary>
    Public Sub Load(ByVal lProductType As OEMProductType, Optional ByVal RegFolder As String = "")

        Dim lValue As String = ""
        Dim lSectionName As String = ""

        ' Any exception ends loading silently, and fields assigned up to that point keep their
        ' values.
        Try
            m_OEMFolder = GetOEMFolder(RegFolder)
            ' An empty folder means none was found, so the older configuration values decide
            ' whether OEM is on.
            If String.IsNullOrEmpty(m_OEMFolder) Then
                m_OEMEnabled = False
                LoadBackwardCompatible(lProductType)
                Return
            End If
            ' Only the exact text "1" enables OEM; values such as "true" or "yes" leave it off.
            lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", "Company Info", "OEMEnabled", "")

            If String.IsNullOrEmpty(lValue) OrElse lValue <> "1" Then
                m_OEMEnabled = False
                Return
            End If

            m_OEMEnabled = True

            ' Even with OEMEnabled set, a missing CompanyName turns OEM off and CompanyName keeps
            ' its earlier value.
            lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", "Company Info", "CompanyName", "")
            If String.IsNullOrEmpty(lValue) Then
                m_OEMEnabled = False
                Return
            End If
            m_CompanyName = lValue

            ' Keys that are absent come back as empty strings, so these fields end up empty rather
            ' than Nothing.
            m_InitLogo = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", "Company Info", "InitLogo", "")
            m_WebURL = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", "Company Info", "WebURL", "")
            m_SupportURL = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", "Company Info", "SupportURL", "")
            m_LicenseURL = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", "Company Info", "LicenseURL", "")
            ' The EULA always uses the fixed name eula.txt in the OEM folder, and the path is
            ' cleared to "" when that file is absent, so callers can test for an empty string.
            m_LicenseFile = m_OEMFolder & "eula.txt"

            If System.IO.File.Exists(m_LicenseFile) = False Then
                m_LicenseFile = ""
            End If

            ' Section by product: MS reads DesktopClient, IPSM reads ServiceManager, IPServer
            ' reads Diagnostics, and every other type reads DesktopClient. Icon and logo are
            ' replaced only when their key is non-empty, so otherwise they keep their previous
            ' values.
            Select Case lProductType
                Case OEMProductType.MS
                    lSectionName = "DesktopClient"
                    m_OEMAppName = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "OEMAppName", "")

                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "FormsLogo", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMIcon = GetIcon(m_OEMFolder, lValue)
                    End If
                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "AboutImage", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMLogo = GetOEMLogo(m_OEMFolder, lValue)
                    End If
                Case OEMProductType.IPSM
                    lSectionName = "ServiceManager"
                    m_OEMAppName = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "OEMAppName", "")

                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "FormsLogo", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMIcon = GetIcon(m_OEMFolder, lValue)
                    End If
                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "AboutImage", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMLogo = GetOEMLogo(m_OEMFolder, lValue)
                    End If
                Case OEMProductType.IPServer
                    lSectionName = "Diagnostics"
                    m_OEMAppName = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "OEMAppName", "")
                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "FormsLogo", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMIcon = GetIcon(m_OEMFolder, lValue)
                    End If
                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "AboutImage", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMLogo = GetOEMLogo(m_OEMFolder, lValue)
                    End If
                Case Else
                    lSectionName = "DesktopClient"
                    m_OEMAppName = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "OEMAppName", "")

                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "FormsLogo", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMIcon = GetIcon(m_OEMFolder, lValue)
                    End If
                    lValue = VIConfigINI.INIRead(m_OEMFolder & "custom.ini", lSectionName, "AboutImage", "")
                    If String.IsNullOrEmpty(lValue) = False Then
                        m_OEMLogo = GetOEMLogo(m_OEMFolder, lValue)
                    End If
            End Select
        Catch ex As Exception
        End Try

        Select Case lProductType
            Case OEMProductType.MS
            Case OEMProductType.IPSM
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when the shared instance exists and Load or the setter has enabled OEM.
    ''' </summary>
    Public Shared Function IsOEM() As Boolean
        If glbOEMControl IsNot Nothing AndAlso glbOEMControl.OEMEnabled Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces every occurrence of lOrigAppStr with OEMAppName, so "About App" with OEMAppName
    ''' "NewApp" becomes "About NewApp"; null or empty input, OEM off, or an empty app name all
    ''' return the input unchanged.
    ''' </summary>
    Public Shared Function ReplaceOEMAppString(ByVal oldString As String, ByVal lOrigAppStr As String) As String
        If String.IsNullOrEmpty(oldString) Then
            Return oldString
        End If
        If IsOEM() AndAlso String.IsNullOrEmpty(glbOEMControl.OEMAppName) = False Then
            Return oldString.Replace(lOrigAppStr, glbOEMControl.OEMAppName)
        Else
            Return oldString
        End If

    End Function

    ''' <summary>
    ''' Stamps a form only when OEM is on and an app name is set; the caption and the control texts
    ''' are each stamped only when their flag is True.
    ''' </summary>
    Public Shared Sub StampForm(ByRef myForm As Form, ByVal productName As String, ByVal stampCaption As Boolean, ByVal stampControls As Boolean)
        If myForm Is Nothing Then Exit Sub

        If (IsOEM() = True) Then
            Dim oemAppName As String
            If String.IsNullOrEmpty(glbOEMControl.OEMAppName) Then
                Exit Sub
            End If
            oemAppName = glbOEMControl.OEMAppName

            If stampCaption = True AndAlso String.IsNullOrEmpty(myForm.Text) = False AndAlso myForm.Text.IndexOf(productName) >= 0 Then
                myForm.Text = myForm.Text.Replace(productName, oemAppName)
            End If

            ' An empty productName skips control stamping entirely.
            If stampControls = True AndAlso productName.Length > 0 AndAlso oemAppName.Length > 0 Then

                ' Walks only the form's direct children, so text inside panels or group boxes is
                ' left untouched; the try around each control stops one failing control from
                ' halting the rest.
                For Each ctl As Control In myForm.Controls
                    Try
                        If String.IsNullOrEmpty(ctl.Text) = False AndAlso ctl.Text.IndexOf(productName) >= 0 Then
                            ctl.Text = ctl.Text.Replace(productName, oemAppName)
                        End If
                    Catch exCtl As Exception

                    End Try
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the path by plain concatenation, which relies on the folder ending in "\" as
    ''' GetOEMFolder guarantees; returns Nothing when the file is missing or cannot be read.
    ''' Image.FromFile keeps the file locked while the image is alive.
    ''' </summary>
    Private Function GetOEMLogo(ByVal lFolderName As String, ByVal lFileName As String) As System.Drawing.Image
        Dim lOemImage As System.Drawing.Image = Nothing
        Dim lFullFileName As String

        lFullFileName = lFolderName & lFileName
        If System.IO.File.Exists(lFullFileName) Then
            Try
                lOemImage = System.Drawing.Image.FromFile(lFullFileName)
            Catch ex As Exception
            End Try
            Return lOemImage
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same pattern as GetOEMLogo for icons: returns Nothing if the file is absent or fails to
    ''' load.
    ''' </summary>
    Private Function GetIcon(ByVal lFolderName As String, ByVal lIconFileName As String) As Icon
        Dim lOemIcon As Icon = Nothing
        Dim lFullIconFileName As String

        lFullIconFileName = lFolderName & lIconFileName
        If System.IO.File.Exists(lFullIconFileName) Then
            Try
                lOemIcon = New Icon(lFullIconFileName)
            Catch ex As Exception
            End Try
            Return lOemIcon
        End If
        Return Nothing
    End Function

    Private m_CompanyName As String

    Private m_OEMEnabled As Boolean
    Private m_OEMAppName As String
    Private m_OEMIcon As Icon

    Private m_OEMLogo As System.Drawing.Image
    Private m_OEMWelcome As System.Drawing.Image
    Private m_InitLogo As String

    Private m_WebURL As String
    Private m_SupportURL As String
    Private m_LicenseURL As String
    Private m_LicenseFile As String
    ''' <summary>
    ''' Set by Load to the folder with a trailing backslash, or to "" when none is found; the lazy
    ''' OEMWelcome getter also resolves InitLogo against it.
    ''' </summary>
    Private m_OEMFolder As String

    ''' <summary>
    ''' Returns a folder only when the configured path exists and holds custom.ini; in every other
    ''' case, including exceptions, it returns "".
    ''' </summary>
    Private Function GetOEMFolder(ByVal RegFolder As String) As String
        Dim lRegValue As String = ""
        Dim lOEMFolder As String = ""
        Try
            If String.IsNullOrEmpty(RegFolder) Then
                lRegValue = VIConfig.VIGetConfigureValue("OEMPath")
            Else
                lRegValue = VIConfig.VIGetRegistryValue(RegFolder, "OEMPath")
            End If
            If String.IsNullOrEmpty(lRegValue) = False Then
                lOEMFolder = lRegValue
                ' Appends a trailing backslash when missing, so "D:\Brand" becomes "D:\Brand\" and
                ' later file names can be concatenated directly.
                If lOEMFolder.LastIndexOf("\") <> lOEMFolder.Length - 1 Then
                    lOEMFolder &= "\"
                End If
                If System.IO.Directory.Exists(lOEMFolder) Then
                    If System.IO.File.Exists(lOEMFolder & "custom.ini") Then
                        Return lOEMFolder
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

End Class
