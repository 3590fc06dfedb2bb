' Keeps named toolbars in the configuration store under "ToolbarInformation" as rows of a DataSet,
' each holding a name and a comma-joined list of button names, and builds a ToolStrip from one of
' them. GetAllToolbars and AddNewToolbar read that DataSet, or fall back to an empty two-column
' one from MakeDataSet when nothing is stored. AddNewToolbar and DeleteByName write the whole
' DataSet back through SaveAllToolbars. GetToolStrip loads a toolbar by name, then loads each
' listed button and turns it into a ToolStripButton.
Imports Elvivex.LIB

<Serializable()> _
Public Class CustomToolbar

#Region " Class Member Declarations "
    Private m_strName As String
    Private m_aryButtons As ArrayList
#End Region

    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter joins entries with commas, so entries "A" and "B" give "A,B". The setter splits
    ''' on commas and replaces the list, so a button name containing a comma comes back as several
    ''' entries, and an empty string yields one empty entry.
    ''' </summary>
    Public Property Buttons() As String
        Get
            Dim strRet As String = String.Empty
            Dim iEntry As Integer = 0
            For Each strEntry As String In m_aryButtons
                If iEntry > 0 Then
                    strRet &= ","
                End If
                strRet &= strEntry
                iEntry += 1
            Next
            Return strRet
        End Get
        Set(ByVal Value As String)
            Dim ary() As String = Value.Split(New Char() {","c})
            m_aryButtons.Clear()
            For Each strEntry As String In ary
                m_aryButtons.Add(strEntry)
            Next
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the live list, so changes made through it also show up in Buttons.
    ''' </summary>
    Public Property ButtonArray() As ArrayList
        Get
            Return m_aryButtons
        End Get
        Set(ByVal Value As ArrayList)
            m_aryButtons = Value
        End Set
    End Property

    Public Sub New()
        m_strName = String.Empty
        m_aryButtons = New ArrayList
    End Sub

    Public Sub AddButton(ByRef ctb As CustomToolbarButton)
        m_aryButtons.Add(ctb.Name)
    End Sub

    Public Sub AutoUpdate()

    End Sub

    ''' <summary>
    ''' If no row matches, Name and Buttons keep their earlier values. If several rows share the
    ''' name, the last match wins.
    ''' </summary>
    Public Sub LoadByName(ByVal strToolbarName As String)
        Dim ds As DataSet = GetAllToolbars()
        For Each dr As DataRow In ds.Tables(0).Rows
            If dr("Name") = strToolbarName Then
                Name = strToolbarName
                Buttons = CStr(dr("Buttons"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only stored names that parse as numbers can match the integer argument. The method removes
    ''' and saves the first match only, and it returns at once because the For Each would fail if it
    ''' kept enumerating the modified row collection.
    ''' </summary>
    Public Shared Sub DeleteByName(ByVal strToolbarName As Integer)
        Dim ds As DataSet = GetAllToolbars()
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim dblName As Double
            If Double.TryParse(dr("Name").ToString, dblName) AndAlso dblName = strToolbarName Then
                ds.Tables(0).Rows.Remove(dr)
                SaveAllToolbars(ds)
                Return
            End If
        Next
    End Sub

    Public Shared Function GetAllToolbars() As DataSet
        Dim ds As DataSet
        ds = CType(VIConfig.VIGetSerializedObject("ToolbarInformation"), DataSet)
        If ds Is Nothing Then
            ds = MakeDataSet()
        End If

        Return ds
    End Function

    ''' <summary>
    ''' Names are not checked for duplicates, so an existing name gets a second row.
    ''' </summary>
    Public Shared Sub AddNewToolbar(ByRef ctb As CustomToolbar)
        Dim ds As DataSet
        Dim dr As DataRow
        ds = CType(VIConfig.VIGetSerializedObject("ToolbarInformation"), DataSet)
        If ds Is Nothing Then
            ds = MakeDataSet()
        End If

        dr = ds.Tables(0).NewRow
        dr("Name") = ctb.Name.ToString
        dr("Buttons") = ctb.Buttons.ToString

        ds.Tables(0).Rows.Add(dr)
        SaveAllToolbars(ds)
    End Sub

    Public Shared Sub SaveAllToolbars(ByRef dsData As DataSet)
        VIConfig.VISetConfigureValue("ToolbarInformation", dsData)
    End Sub


    Public Shared Function MakeDataSet() As DataSet
        Dim ds As New DataSet
        Dim dt As New DataTable

        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Buttons", GetType(String))

        ds.Tables.Add(dt)
        Return ds
    End Function

    Public Shared Function GetToolStrip(ByVal strName As String) As ToolStrip
        Dim ts As New ToolStrip
        Dim toolbar As New CustomToolbar
        toolbar.LoadByName(strName)

        ' Each entry is a button name that CustomToolbarButton.LoadByName resolves. Text appears
        ' only when ShowText is set, and Tag carries the button's Action.
        For Each action As String In toolbar.ButtonArray
            Dim ctb As New CustomToolbarButton
            ctb.LoadByName(action)
            Dim btn As New ToolStripButton
            If ctb.ShowText Then
                btn.Text = action
            End If
            btn.ImageScaling = ToolStripItemImageScaling.None
            btn.Tag = ctb.Action
            btn.BackgroundImage = Nothing
            btn.BackColor = Color.FromArgb(243, 244, 246)
            Dim actionImg As Image
            ' Any exception from the image lookup is caught, so that button is simply shown
            ' without an image.
            Try
                actionImg = Elvivex.RES.ImageManagement.GetActionImg( _
                    Elvivex.RES.ImageManagement.GetActionIndex(ctb.ImageName))
            Catch ex As Exception
                actionImg = Nothing
            End Try
            If Not actionImg Is Nothing Then
                btn.Image = actionImg
            End If
            btn.ToolTipText = ctb.BubbleText
            ts.Items.Add(btn)
        Next

        ts.BackColor = Color.FromArgb(243, 244, 246)
        ts.Renderer = New CustomToolStripRenderer()

        Return ts
    End Function
End Class
