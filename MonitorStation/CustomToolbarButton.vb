' Describes one toolbar button and stores the full set of buttons as a single DataSet under the
' "ButtonInformation" configuration key through VIConfig. GetAllButtons reads that set and falls
' back to the empty table from MakeDataSet. LoadByName and IsNameAvailable scan the set by Name.
' AddButtonToConfigure appends a row and writes the whole set back through SaveAllButtons. Every
' method depends on table 0 having the columns Name, Type, Action, BubbleText, ImageName and
' ShowText.
Imports System.Data
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Elvivex.LIB
''' <summary>
''' Class to handle the actions for a custom toolbar
''' </summary>
<Serializable()> _
Public Class CustomToolbarButton
    Private m_strBubbleText As String
    Private m_cType As CustomToolbarType
    Private m_strName As String
    Private m_actAction As MSTypes.Actions
    Private m_strImageName As String
    Private m_bShowText As Boolean

    ''' <summary>
    ''' These values are stored as integers in the table's Int32 Type column.
    ''' </summary>
    Public Enum CustomToolbarType
        NumberButton
        TextButton
    End Enum
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(value As String)
            m_strName = value
        End Set
    End Property
    Public Property Type As CustomToolbarType
        Get
            Return m_cType
        End Get
        Set(value As CustomToolbarType)
            m_cType = value
        End Set
    End Property
    Public Property BubbleText() As String
        Get
            Return m_strBubbleText
        End Get
        Set(value As String)
            m_strBubbleText = value
        End Set
    End Property
    Public Property Action() As MSTypes.Actions
        Get
            Return m_actAction
        End Get
        Set(value As MSTypes.Actions)
            m_actAction = value
        End Set
    End Property
    Public Property ImageName() As String
        Get
            Return m_strImageName
        End Get
        Set(value As String)
            m_strImageName = value
        End Set
    End Property
    Public Property ShowText() As Boolean
        Get
            Return m_bShowText
        End Get
        Set(value As Boolean)
            m_bShowText = value
        End Set
    End Property
    ''' <summary>
    ''' The defaults give every field a non-null value, so a fresh button can be written straight
    ''' into a row.
    ''' </summary>
    Public Sub New()
        m_strBubbleText = String.Empty
        m_cType = CustomToolbarType.TextButton
        m_strName = String.Empty
        m_actAction = MSTypes.Actions.UndefinedAction
        m_strImageName = String.Empty
        m_bShowText = False
    End Sub
    ''' <summary>
    ''' The first row whose Name matches wins. If no row matches, the object keeps its current
    ''' values.
    ''' </summary>
    Public Sub LoadByName(ByVal strName As String)
        Dim rowData As DataRow
        Dim dsData As DataSet


        dsData = GetAllButtons()

        For Each rowData In dsData.Tables(0).Rows
            If rowData("Name") = strName Then
                m_strName = strName
                Me.BubbleText = rowData("BubbleText")
                ' The stored Type column is not read here, so every loaded button comes back as a
                ' TextButton.
                Me.Type = CustomToolbarType.TextButton
                Me.Action = CType(rowData("Action"), MSTypes.Actions)
                Me.ImageName = rowData("ImageName")
                Me.ShowText = rowData("ShowText")
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True when no stored row carries the name, which includes the case where the stored
    ''' set is empty.
    ''' </summary>
    Public Shared Function IsNameAvailable(ByVal strName As String) As Boolean
        Dim rowData As DataRow
        Dim dsData As DataSet

        dsData = GetAllButtons()

        For Each rowData In dsData.Tables(0).Rows
            If rowData("Name") = strName Then
                Return False
            End If
        Next
        Return True
    End Function
    Public Shared Sub SaveAllButtons(ByRef dsData As DataSet)
        VIConfig.VISetConfigureValue("ButtonInformation", dsData)
    End Sub
    Public Shared Sub AddButtonToConfigure(ByRef ctb As CustomToolbarButton)
        Dim rowData As DataRow
        Dim dsAllButtons As DataSet

        dsAllButtons = GetAllButtons()
        If dsAllButtons Is Nothing Then
            dsAllButtons = MakeDataSet()
        End If
        ' Nothing here checks for an existing row with the same name, so calling this twice adds
        ' two rows.
        rowData = dsAllButtons.Tables(0).NewRow
        rowData("Name") = ctb.Name.ToString()
        rowData("Type") = CInt(ctb.Type)
        rowData("BubbleText") = ctb.BubbleText.ToString()
        rowData("Action") = ctb.Action
        rowData("ImageName") = ctb.ImageName
        rowData("ShowText") = ctb.ShowText
        dsAllButtons.Tables(0).Rows.Add(rowData)
        ' The whole set is rewritten, so each add stores every button again.
        SaveAllButtons(dsAllButtons)
    End Sub
    ''' <summary>
    ''' Get all the buttons from the configuration
    ''' </summary>
    Public Shared Function GetAllButtons() As DataSet
        Dim dsData As DataSet
        Dim strName As String
        Dim intValue As Integer
        Dim bValue As Boolean

        dsData = Nothing

        Try
            ' The reads from row 0 act as a shape check. A missing key, a wrong object type, no
            ' table, no rows, a missing column or an unconvertible value throws an exception, and
            ' the method then returns a fresh empty set instead. Only row 0 is checked.
            dsData = DirectCast(VIConfig.VIGetSerializedObject("ButtonInformation"), DataSet)
            strName = CStr(dsData.Tables(0).Rows(0).Item("Name"))
            intValue = CInt(dsData.Tables(0).Rows(0).Item("Type"))
            intValue = CInt(dsData.Tables(0).Rows(0).Item("Action"))
            strName = CStr(dsData.Tables(0).Rows(0).Item("BubbleText"))
            strName = CStr(dsData.Tables(0).Rows(0).Item("ImageName"))
            bValue = CBool(dsData.Tables(0).Rows(0).Item("ShowText"))

        Catch ex As Exception
            dsData = Nothing
        End Try

        If dsData Is Nothing Then
            dsData = CustomToolbarButton.MakeDataSet()
        End If
        Return dsData
    End Function
    ''' <summary>
    ''' The column names and types must match what AddButtonToConfigure writes and what
    ''' GetAllButtons checks.
    ''' </summary>
    Public Shared Function MakeDataSet() As DataSet
        Dim dsData As New DataSet
        Dim tabData As New DataTable

        tabData.Columns.Add("Name", GetType(String))
        tabData.Columns.Add("Type", GetType(Int32))
        tabData.Columns.Add("Action", GetType(Int32))
        tabData.Columns.Add("BubbleText", GetType(String))
        tabData.Columns.Add("ImageName", GetType(String))
        tabData.Columns.Add("ShowText", GetType(Boolean))

        dsData.Tables.Add(tabData)
        Return dsData
    End Function
End Class
