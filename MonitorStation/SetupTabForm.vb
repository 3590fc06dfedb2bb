Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' A server setup page laid out as rows of a caption and a field. Editing a field enables the
''' host's Apply button; saving sends the changed server to the recording server.
''' </summary>
Public MustInherit Class SetupTabForm
    Inherits System.Windows.Forms.Form
    Implements ServerSetupInterface

    Protected m_server As Server
    Protected m_lsi As LocalServerItem
    Protected m_btnApply As Button
    Protected m_bChanged As Boolean = False
    Protected m_bLoading As Boolean = False
    ''' <summary>The server with the fields as this page showed them.</summary>
    Protected m_svrShown As Server
    Protected m_tblFields As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2, .Padding = New Padding(8)}

    Protected Sub New()
        FormBorderStyle = FormBorderStyle.None
        Dock = DockStyle.Fill
        AutoScroll = True
        m_tblFields.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 200))
        m_tblFields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Controls.Add(m_tblFields)
    End Sub

    Public MustOverride Function GetName() As String Implements ServerSetupInterface.GetName

    ''' <summary>Shows the loaded server's values in the fields.</summary>
    Protected MustOverride Sub ShowServer()

    Public Overridable Sub GetServerChanges(ByRef svr As Server) Implements ServerSetupInterface.GetServerChanges
    End Sub

    ''' <summary>
    ''' Adds a row; a caption-less row spans both columns. Edits of the field mark the page changed.
    ''' </summary>
    Protected Function AddField(Of T As Control)(ByVal strCaption As String, ByVal ctl As T) As T
        If strCaption Is Nothing Then
            m_tblFields.Controls.Add(ctl)
            m_tblFields.SetColumnSpan(ctl, 2)
        Else
            m_tblFields.Controls.Add(New Label With {.Text = strCaption, .AutoSize = True, .Anchor = AnchorStyles.Left})
            m_tblFields.Controls.Add(ctl)
        End If
        If TypeOf ctl Is Label OrElse TypeOf ctl Is Button Then Return ctl
        ctl.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        AddHandler ctl.TextChanged, AddressOf FieldChanged
        If TypeOf ctl Is CheckBox Then AddHandler CType(CObj(ctl), CheckBox).CheckedChanged, AddressOf FieldChanged
        If TypeOf ctl Is NumericUpDown Then AddHandler CType(CObj(ctl), NumericUpDown).ValueChanged, AddressOf FieldChanged
        If TypeOf ctl Is CheckedListBox Then AddHandler CType(CObj(ctl), CheckedListBox).ItemCheck, AddressOf FieldChanged
        If TypeOf ctl Is ComboBox Then AddHandler CType(CObj(ctl), ComboBox).SelectedIndexChanged, AddressOf FieldChanged
        Return ctl
    End Function

    Protected Shared Function NewNumber(ByVal iMax As Decimal) As NumericUpDown
        Return New NumericUpDown With {.Minimum = 0, .Maximum = iMax}
    End Function

    ''' <summary>NumericUpDown.Value throws outside its range, so a stored value is clamped.</summary>
    Protected Shared Sub SetNumber(ByVal num As NumericUpDown, ByVal dValue As Decimal)
        num.Value = Math.Min(num.Maximum, Math.Max(num.Minimum, dValue))
    End Sub

    Protected Sub FieldChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_bLoading Then Return
        m_bChanged = True
        If m_btnApply IsNot Nothing Then m_btnApply.Enabled = True
    End Sub

    Public Function GetSetupForm() As Form Implements ServerSetupInterface.GetSetupForm
        Return Me
    End Function

    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
        If m_server Is Nothing Then Return 0
        Return m_server.ServerID
    End Function

    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    Public Sub LoadServer(ByRef servIn As Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer
        m_server = servIn
        m_lsi = lsi
        m_bLoading = True
        ShowServer()
        m_bLoading = False
        m_bChanged = False
        m_svrShown = CopyOf(servIn)
        GetServerChanges(m_svrShown)
    End Sub

    Private Shared Function CopyOf(ByVal svr As Server) As Server
        Return CType(GetType(Object).GetMethod("MemberwiseClone", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(svr, Nothing), Server)
    End Function

    ''' <summary>
    ''' Writes only the fields edited on this page, so a field that another page of the server
    ''' changed keeps that change. The fields go into the server the client keeps now, which a
    ''' refresh may have replaced since the page was loaded. Returns False when there is no server
    ''' to save to or the server refused it.
    ''' </summary>
    Public Overridable Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo
        If m_lsi Is Nothing OrElse m_lsi.Server Is Nothing Then Return False
        m_server = m_lsi.Server
        Dim svrEdited As Server = CopyOf(m_svrShown)
        GetServerChanges(svrEdited)
        For Each p As System.Reflection.PropertyInfo In GetType(Server).GetProperties()
            If p.CanWrite AndAlso Not Equals(p.GetValue(svrEdited, Nothing), p.GetValue(m_svrShown, Nothing)) Then p.SetValue(m_server, p.GetValue(svrEdited, Nothing), Nothing)
        Next
        m_bChanged = False
        Return CommandChannelCommands.SaveServerToSystem(m_server, m_lsi)
    End Function

    Public Sub SetApplyButton(ByRef btnApply As Button) Implements ServerSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub
End Class
