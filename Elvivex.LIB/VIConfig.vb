Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

''' <summary>
''' The client's settings, kept either under a registry key (HKEY_CURRENT_USER) or in a
''' section of an XML file. Strings are stored as text; other values as the bytes that
''' VISerialization makes (registry binary values, Base64 text in the XML file).
''' </summary>
Public Module VIConfig

    Public Enum ConfigSource
        WindowsRegistryMode = 0
        Registry = 0
        XmlFileMode = 1
        Xml_File = 1
    End Enum

    Private Const ROOT_NODE As String = "Configuration"
    Private Const ITEM_NODE As String = "Item"

    Private ReadOnly m_Lock As New Object
    Private m_Source As ConfigSource = ConfigSource.Registry
    ' Until SetConfigMode is called, values go to this key.
    Private m_strLocation As String = "Software\Elvivex\Client"
    Private m_strSection As String = "Settings"
    ' The XML file as last read or written in this mode.
    Private m_Doc As XmlDocument

    ''' <summary>
    ''' Registry mode: strLocation is the key under HKEY_CURRENT_USER. XML mode: strLocation is
    ''' the file and strSection the section of it that holds the values.
    ''' </summary>
    Public Sub SetConfigMode(ByVal source As ConfigSource, ByVal strLocation As String, ByVal strSection As String)
        SyncLock m_Lock
            m_Source = source
            m_strLocation = If(strLocation, String.Empty)
            m_strSection = If(String.IsNullOrEmpty(strSection), "Settings", strSection)
            m_Doc = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' The text value of strName; Nothing when it is not set. An object comes as the Base64
    ''' text of its bytes, which VISetConfigureValue takes back (the settings export does so).
    ''' </summary>
    Public Function VIGetConfigureValue(ByVal strName As String) As String
        Dim o As Object = ReadValue(strName)
        If o Is Nothing Then Return Nothing
        If TypeOf o Is Byte() Then Return Convert.ToBase64String(CType(o, Byte()))
        Return o.ToString
    End Function

    ''' <summary>
    ''' Stores value under strName: a String, number, Boolean or enum as text (an enum as its
    ''' number), bytes as they are (a caller's own serialized object), any other value
    ''' serialized.
    ''' </summary>
    Public Sub VISetConfigureValue(ByVal strName As String, ByVal value As Object)
        If value Is Nothing Then value = String.Empty
        If TypeOf value Is String OrElse value.GetType.IsPrimitive OrElse value.GetType.IsEnum Then
            WriteValue(strName, If(value.GetType.IsEnum, Convert.ToInt64(value).ToString, Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)))
        Else
            WriteValue(strName, If(TypeOf value Is Byte(), value, VISerialization.SerializeToArray(value)))
        End If
    End Sub

    ''' <summary>
    ''' The object that VISetConfigureValue stored serialized under strName, or given as the
    ''' Base64 text of its bytes (an imported setting); Nothing when none.
    ''' </summary>
    Public Function VIGetSerializedObject(ByVal strName As String) As Object
        Dim o As Object = ReadValue(strName)
        Dim buf As Byte() = TryCast(o, Byte())
        If buf Is Nothing AndAlso TypeOf o Is String Then
            Try
                buf = Convert.FromBase64String(CStr(o))
            Catch ex As FormatException
            End Try
        End If
        If buf Is Nothing Then Return Nothing
        Return VISerialization.DeserializeObject(buf, 0, buf.Length)
    End Function

    Public Function VIGetRegistryValue(ByVal strKey As String, ByVal strName As String) As String
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(strKey.Trim("\"c))
            If key Is Nothing Then Return Nothing
            Dim o As Object = key.GetValue(strName)
            If o Is Nothing Then Return Nothing
            Return o.ToString
        End Using
    End Function

    Public Sub VISetRegistryValue(ByVal strKey As String, ByVal strName As String, ByVal value As Object)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(strKey.Trim("\"c))
            key.SetValue(strName, If(value, String.Empty))
        End Using
    End Sub

    Private Function ReadValue(ByVal strName As String) As Object
        SyncLock m_Lock
            If m_Source = ConfigSource.Registry Then
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(m_strLocation.Trim("\"c))
                    If key Is Nothing Then Return Nothing
                    Return key.GetValue(strName)
                End Using
            End If
            Dim item As XmlElement = FindItem(LoadXml(), strName, False)
            If item Is Nothing Then Return Nothing
            If item.GetAttribute("type") = "object" Then Return Convert.FromBase64String(item.InnerText)
            Return item.InnerText
        End SyncLock
    End Function

    Private Sub WriteValue(ByVal strName As String, ByVal value As Object)
        SyncLock m_Lock
            If m_Source = ConfigSource.Registry Then
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(m_strLocation.Trim("\"c))
                    key.SetValue(strName, value)
                End Using
                Exit Sub
            End If
            Dim doc As XmlDocument = LoadXml()
            Dim item As XmlElement = FindItem(doc, strName, True)
            If TypeOf value Is Byte() Then
                item.SetAttribute("type", "object")
                item.InnerText = Convert.ToBase64String(CType(value, Byte()))
            Else
                item.RemoveAttribute("type")
                item.InnerText = CStr(value)
            End If
            Dim strDir As String = Path.GetDirectoryName(Path.GetFullPath(m_strLocation))
            If Not Directory.Exists(strDir) Then Directory.CreateDirectory(strDir)
            doc.Save(m_strLocation)
        End SyncLock
    End Sub

    Private Function LoadXml() As XmlDocument
        If m_Doc IsNot Nothing Then Return m_Doc
        Dim doc As New XmlDocument
        If File.Exists(m_strLocation) Then
            doc.Load(m_strLocation)
        Else
            doc.AppendChild(doc.CreateElement(ROOT_NODE))
        End If
        m_Doc = doc
        Return doc
    End Function

    ' The <Item name="..."> of the current section; made when bCreate and missing.
    Private Function FindItem(ByVal doc As XmlDocument, ByVal strName As String, ByVal bCreate As Boolean) As XmlElement
        Dim strSection As String = XmlConvert.EncodeLocalName(m_strSection)
        Dim section As XmlElement = Nothing
        For Each n As XmlNode In doc.DocumentElement.ChildNodes
            If n.NodeType = XmlNodeType.Element AndAlso n.Name = strSection Then section = CType(n, XmlElement)
        Next
        If section Is Nothing Then
            If Not bCreate Then Return Nothing
            section = doc.CreateElement(strSection)
            doc.DocumentElement.AppendChild(section)
        End If
        For Each n As XmlNode In section.ChildNodes
            Dim e As XmlElement = TryCast(n, XmlElement)
            If e IsNot Nothing AndAlso e.GetAttribute("name") = strName Then Return e
        Next
        If Not bCreate Then Return Nothing
        Dim item As XmlElement = doc.CreateElement(ITEM_NODE)
        item.SetAttribute("name", strName)
        section.AppendChild(item)
        Return item
    End Function

End Module

''' <summary>
''' Reads values of INI files ([Section] and Key=Value lines).
''' </summary>
Public Module VIConfigINI

    Public Function INIRead(ByVal strFile As String, ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String
        If Not File.Exists(strFile) Then Return strDefault
        Dim bInSection As Boolean = False
        For Each strLine As String In File.ReadAllLines(strFile)
            Dim s As String = strLine.Trim
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                bInSection = String.Equals(s.Substring(1, s.Length - 2).Trim, strSection, StringComparison.OrdinalIgnoreCase)
            ElseIf bInSection AndAlso s.Contains("=") AndAlso Not s.StartsWith(";") Then
                Dim iEq As Integer = s.IndexOf("="c)
                If String.Equals(s.Substring(0, iEq).Trim, strKey, StringComparison.OrdinalIgnoreCase) Then Return s.Substring(iEq + 1).Trim
            End If
        Next
        Return strDefault
    End Function

End Module
