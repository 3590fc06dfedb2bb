Imports Elvivex.LIB
Imports Elvivex.UI
Imports MonitorStation

Namespace Jobs

''' <summary>
''' The program's main window logged in automatically and connected to the recording server
''' stand-in of stubs/ on a free port, started as MonitorStationStartupTests starts it. Message
''' boxes that a job shows are noted and closed.
''' </summary>
Public Class Station
    Implements IDisposable

    Private ReadOnly m_st As New StationWithStandIn
    Private WithEvents m_tmrBoxes As New Timer With {.Interval = 100}
    Public ReadOnly Form As MonitorStation.MonitorStation
    Public ReadOnly ServerNode As ServerItem
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Exceptions that reached the window's message loop unhandled.</summary>
    Public ReadOnly Errors As New List(Of Exception)
    ''' <summary>The file that a file dialog of the job is given (Cancel while it is Nothing).</summary>
    Public FileAnswer As String
    Private ReadOnly m_seen As New Dictionary(Of System.Windows.Forms.Form, DateTime)
    Private ReadOnly m_answers As New List(Of KeyValuePair(Of Type, Action(Of System.Windows.Forms.Form)))

    Public Sub New()
        m_tmrBoxes.Start()
        AddHandler Application.ThreadException, AddressOf Unhandled
        m_st.ShowStation()
        Form = m_st.Station
        ServerNode = m_st.ServerNode
    End Sub

    Public ReadOnly Property Server As StandInServer
        Get
            Return m_st.Server
        End Get
    End Property

    Public ReadOnly Property Tree As TreeView
        Get
            Return m_st.Tree
        End Get
    End Property

    Public ReadOnly Property Lsi As LocalServerItem
        Get
            Return ServerNode.LSI
        End Get
    End Property

    ''' <summary>Runs the window's messages until the condition holds (False after the seconds).</summary>
    Public Shared Function Until(ByVal cond As Func(Of Boolean), Optional ByVal iSeconds As Integer = 10) As Boolean
        Return StandInServer.WaitFor(cond, iSeconds)
    End Function

    Public Shared Sub Pump(ByVal iMilliseconds As Integer)
        Dim tEnd As DateTime = DateTime.Now.AddMilliseconds(iMilliseconds)
        Until(Function() DateTime.Now > tEnd, 600)
    End Sub

    ''' <summary>Clicks a button of the window as a user would.</summary>
    Public Shared Sub Press(ByVal f As Object, ByVal strButton As String)
        CType(Member(f, strButton), Button).PerformClick()
        Pump(200)
    End Sub

    ''' <summary>The grid's rows but the empty one for a new row.</summary>
    Public Shared Function Rows(ByVal dg As Object) As List(Of DataGridViewRow)
        Return CType(dg, DataGridView).Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
    End Function

    ''' <summary>Clicks a menu item or button of the main window as a user would.</summary>
    Public Sub Click(ByVal strName As String)
        Dim item As Object = Member(Form, strName)
        item.PerformClick()
        Pump(200)
    End Sub

    ''' <summary>The open window of this type that the job opened (waits for it).</summary>
    Public Function Opened(Of T As System.Windows.Forms.Form)() As T
        Dim f As T = Nothing
        Until(Function()
                  f = Application.OpenForms.OfType(Of T).LastOrDefault
                  Return f IsNot Nothing
              End Function)
        Return f
    End Function

    ''' <summary>
    ''' Types an event on the stand-in's console, which sends it on the event channel; typed again
    ''' while no event channel has joined yet.
    ''' </summary>
    Public Sub SendEvent(ByVal strLine As String)
        m_st.SendEvent(strLine)
    End Sub

    ''' <summary>Makes the node the one the tree's menus act on, as a click on it does.</summary>
    Public Sub SelectNode(ByVal tn As TreeNode)
        m_st.SelectNode(tn)
    End Sub

    ''' <summary>The camera IDs of each cell of a live layout.</summary>
    Public Shared Function LayoutCameras(ByVal vul As VIUniversalLayout) As Integer()
        Return vul.ServerLayoutCollection.Values.SelectMany(Function(sl) sl.CameraLayoutCollection).Select(Function(cl) cl.CameraID).ToArray
    End Function

    ''' <summary>A text of the program's resources.</summary>
    Public Shared Function Resource(ByVal strName As String) As String
        Dim t As Type = GetType(MonitorStation.MonitorStation).Assembly.GetType("MonitorStation.My.Resources.Resources")
        Return CStr(t.GetProperty(strName, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Nothing))
    End Function

    ''' <summary>A left click on the tree's node.</summary>
    Public Sub ClickNode(ByVal tn As TreeNode)
        Dim m As Reflection.MethodInfo = GetType(MonitorStation.MonitorStation).GetMethod("tvNetwork_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        m.Invoke(Form, New Object() {Tree, New TreeNodeMouseClickEventArgs(tn, MouseButtons.Left, 1, 0, 0)})
        Pump(200)
    End Sub

    ''' <summary>The tiles of the main grid's layout (none while it has none).</summary>
    Public Shared Function GridTiles() As IEnumerable(Of CameraLayoutItem)
        Dim vul As VIUniversalLayout = GetType(MonitorStation.MainLayoutControl).GetField("m_CurrentVIUniversalLayout", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        If vul Is Nothing Then Return Enumerable.Empty(Of CameraLayoutItem)
        Return vul.ServerLayoutCollection.Values.SelectMany(Function(sl) sl.CameraLayoutCollection)
    End Function

    ''' <summary>The main grid's tile of the camera, once a click on the server shows them.</summary>
    Public Function Tile(ByVal iCameraID As Integer) As CameraLayoutItem
        ClickNode(ServerNode)
        Dim cli As CameraLayoutItem = Nothing
        Until(Function()
                  cli = GridTiles().FirstOrDefault(Function(c) c.CameraID = iCameraID)
                  Return cli IsNot Nothing
              End Function)
        Return cli
    End Function

    ''' <summary>The label of the tile that shows its picture and takes the mouse.</summary>
    Public Shared Function TilePicture(ByVal cli As CameraLayoutItem) As Label
        Return CType(Member(cli, "lblImage"), Label)
    End Function

    ''' <summary>Presses the right button on the tile's picture and clicks its menu's item.</summary>
    Public Sub TileMenu(ByVal cli As CameraLayoutItem, ByVal strResource As String)
        Dim ctl As Control = TilePicture(cli)
        cli.SetCurrentLabel(ctl, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        ctl.ContextMenuStrip.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = Resource(strResource)).PerformClick()
        Pump(200)
    End Sub

    Public Function CameraNode(ByVal strName As String) As TreeNode
        Return ServerNode.Nodes.Cast(Of TreeNode).First(Function(tn) tn.Text = strName)
    End Function

    ''' <summary>Once a dialog of this type shows, the action fills and closes it as a user would.</summary>
    Public Sub Answer(Of T As System.Windows.Forms.Form)(ByVal act As Action(Of T))
        m_answers.Add(New KeyValuePair(Of Type, Action(Of System.Windows.Forms.Form))(GetType(T),
            Sub(f)
                Try
                    act(CType(f, T))
                Catch ex As Exception
                    Errors.Add(ex)
                Finally
                    ' A dialog left open would hold the test.
                    If f.Visible AndAlso f.Modal Then f.Close()
                End Try
            End Sub))
    End Sub

    ''' <summary>Drops the answers no window has taken (a dialog the job did not open).</summary>
    Public Sub ForgetAnswers()
        m_answers.Clear()
    End Sub

    Private Sub m_tmrBoxes_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrBoxes.Tick
        For Each f As System.Windows.Forms.Form In Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToArray
            Dim ans = m_answers.FirstOrDefault(Function(a) a.Key Is f.GetType)
            If ans.Key IsNot Nothing AndAlso f.Visible Then
                m_answers.Remove(ans)
                ' Later, outside the timer's tick, so that a message box the answer raises is seen.
                f.BeginInvoke(ans.Value, f)
            ElseIf f.GetType.Name = "MessageBoxForm" Then
                Messages.Add(CStr(Member(f, "msgbox_text")))
                f.Close()
            ElseIf f.GetType.Name = "DialogForm" AndAlso Answerable(f) AndAlso TypeOf Member(f, "owner") Is FileDialog Then
                Dim dlg As Object = Member(f, "owner")
                If FileAnswer IsNot Nothing Then Member(dlg, "fileNameComboBox").Text = FileAnswer
                f.BeginInvoke(New Action(AddressOf CType(Member(dlg, If(FileAnswer Is Nothing, "cancelButton", "openSaveButton")), Button).PerformClick))
            End If
        Next
    End Sub

    ''' <summary>True once, a second after the dialog showed, as a user takes a moment.</summary>
    Private Function Answerable(ByVal f As System.Windows.Forms.Form) As Boolean
        If Not m_seen.ContainsKey(f) Then m_seen(f) = DateTime.Now
        If m_seen(f) = DateTime.MaxValue OrElse DateTime.Now < m_seen(f).AddSeconds(1) Then Return False
        m_seen(f) = DateTime.MaxValue
        Return True
    End Function

    Private Sub Unhandled(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Errors.Add(e.Exception)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmrBoxes.Stop()
        RemoveHandler Application.ThreadException, AddressOf Unhandled
        m_st.Dispose()
    End Sub
End Class

End Namespace
