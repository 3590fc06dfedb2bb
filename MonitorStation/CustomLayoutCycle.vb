' Builds an ordered list of layouts to cycle through. On load, one list is filled with the
' standard layouts from LayoutClass.GetConfigList, and another with every saved layout of each
' server in the list passed in. Add buttons and double-clicks copy the selected entries into
' lvCycleOrder as new MyListboxItem objects, so one layout can appear several times. Remove, up
' and down then edit that list in place. Callers seed it with SetLayouts and read it back with
' GetLayouts, and the OK button only closes the form.
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.RES
Imports System.Windows.Forms

Public Class CustomLayoutCycle

    ''' <summary>
    ''' This is the server list passed to the constructor; LoadCustom reads it and LayoutSetup
    ''' receives it.
    ''' </summary>
    Private m_aryLsi As ArrayList
    Private m_lsi As LocalServerItem
    Private m_imgList As ImageList
    Public Sub New(ByRef aryLsi As ArrayList)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        m_aryLsi = aryLsi
        ' The constructor reads aryLsi(0), so it needs a list with at least one entry, even though
        ' LoadCustom checks for Nothing.
        m_lsi = CType(aryLsi(0), LocalServerItem)
    End Sub
    Private Sub CustomLayoutCycle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.OEMManagement.viewer
        btnDown.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ArrowDown_Control)
        btnUp.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ArrowUP_Control)
        btnRemove.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ArrowLeft_Control)
        btnAdd.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ArrowRight_Control)
        btnAddCustom.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ArrowRight_Control)
        LoadStandard()
        LoadCustom()
    End Sub
    Private Sub LoadStandard()
        ' Numbering starts at 1 so that Type 0 stays for custom layouts, and standard items follow
        ' config list order: the third config entry gets Type 3.
        Dim indexG As Integer = 1
        m_imgList = ImageManagement.GetNewMainImgList
        Dim b As MyListboxItem
        Dim configList As String() = LayoutClass.GetConfigList(False)
        lvStandard.Items.Clear()

        For Each str As String In configList

            b = New MyListboxItem
            b.Name = str
            b.Type = indexG
            lvStandard.Items.Add(b)
            indexG += 1
        Next

    End Sub
    Private Sub LoadCustom()
        If m_aryLsi Is Nothing Then Exit Sub
        lvCustom.Items.Clear()
        Dim l As MyListboxItem
        For Each item As LocalServerItem In m_aryLsi
            For Each lyc As LayoutClass In item.LayoutArray
                l = New MyListboxItem
                ' Custom items are shown as server name, a backslash, then layout name. They keep
                ' Type 0 from the constructor and carry the cameras in ClassString and the grid in
                ' LayoutGrid.
                l.Name = item.Server.ServerName & "\" & lyc.Name
                l.ClassString = lyc.Cameras
                l.LayoutGrid = lyc.LayoutType
                lvCustom.Items.Add(l)
            Next
        Next

    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLayouts.Click

        Dim frmSetup As New LayoutSetup(m_lsi, m_aryLsi)
        ' The custom list is rebuilt only when the setup dialog returns OK. Entries already in
        ' lvCycleOrder are separate copies, so they keep their old values.
        If frmSetup.ShowDialog = DialogResult.OK Then
            LoadCustom()
        End If
        frmSetup.Dispose()


    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim item As MyListboxItem
        ' Each selected item is copied, so the source lists and lvCycleOrder never share objects.
        ' LayoutGrid is not copied and stays 0 for standard items.
        For Each selitem As MyListboxItem In lvStandard.SelectedItems
            item = New MyListboxItem
            item.Name = selitem.Name
            item.ClassString = selitem.ClassString
            item.Type = selitem.Type
            lvCycleOrder.Items.Add(item)
        Next
    End Sub

    Private Sub lvStandard_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd_Click(Nothing, Nothing)
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' The selection is gathered into a separate list first because removing items while
        ' enumerating SelectedItems would change the collection being walked.
        Dim lItem As New List(Of MyListboxItem)
        For Each selitem As MyListboxItem In lvCycleOrder.SelectedItems
            lItem.Add(selitem)
        Next

        For Each item As MyListboxItem In lItem
            lvCycleOrder.Items.Remove(item)
        Next
    End Sub

    Private Sub btnAddCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCustom.Click
        Dim item As MyListboxItem
        For Each selitem As MyListboxItem In lvCustom.SelectedItems
            item = New MyListboxItem
            item.Name = selitem.Name
            item.ClassString = selitem.ClassString
            item.LayoutGrid = selitem.LayoutGrid
            item.Type = selitem.Type
            lvCycleOrder.Items.Add(item)
        Next
    End Sub

    Private Sub lvCustom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAddCustom_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Items come back in displayed order, which is the cycle order. They are the same objects the
    ''' list box holds.
    ''' </summary>
    Public Function GetLayouts() As ArrayList
        Dim aryReturn As New ArrayList
        For Each item As MyListboxItem In lvCycleOrder.Items
            aryReturn.Add(item)
        Next
        Return aryReturn
    End Function

    ''' <summary>
    ''' New entries are appended after any already listed, with no clearing, and each element must
    ''' be a MyListboxItem or the loop's cast throws.
    ''' </summary>
    Public Sub SetLayouts(ByRef aryIn As ArrayList)
        For Each item As MyListboxItem In aryIn
            lvCycleOrder.Items.Add(item)
        Next
    End Sub
    ''' <summary>
    ''' Marked Serializable so the items handed out by GetLayouts can be serialized. ToString
    ''' returns Name, which is what the list boxes display.
    ''' </summary>
    <Serializable()> _
    Public Class MyListboxItem
        ''' <summary>Type 0 is a custom layout's grid; 1 on are the standard layouts in config list order.</summary>
        Public Enum ListboxType
            Grid = 0
            Layout_1
            Layout_4
            Layout_8
            Layout_9
            Layout_10
            Layout_13
            Layout_13b
            Layout_16
            Layout_19
            Layout_25
            Layout_36
        End Enum
        Public Name As String
        Public Type As Integer
        Public LayoutGrid As Integer
        Public ClassString As String
        Public Sub New()
            Name = String.Empty
            Type = 0
            LayoutGrid = 0
            ClassString = String.Empty
        End Sub
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ' SelectedIndex is -1 with no selection and 0 at the top, and both leave the list
        ' unchanged. Otherwise the item is removed and reinserted one place higher, e.g. from
        ' index 3 to 2, and the selection follows it.
        If lvCycleOrder.SelectedIndex <= 0 Then Exit Sub
        Dim oldIndex As Integer = lvCycleOrder.SelectedIndex
        Dim aObj As MyListboxItem = CType(lvCycleOrder.SelectedItem, MyListboxItem)
        lvCycleOrder.Items.RemoveAt(oldIndex)
        lvCycleOrder.Items.Insert(oldIndex - 1, aObj)
        lvCycleOrder.SelectedIndex = oldIndex - 1
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        ' This exits with no selection or when the last item is selected; with 5 items, index 4
        ' cannot move down.
        If lvCycleOrder.SelectedIndex < 0 Or lvCycleOrder.SelectedIndex >= lvCycleOrder.Items.Count - 1 Then Exit Sub

        Dim oldIndex As Integer = lvCycleOrder.SelectedIndex
        Dim aObj As MyListboxItem = CType(lvCycleOrder.SelectedItem, MyListboxItem)
        lvCycleOrder.Items.RemoveAt(oldIndex)
        lvCycleOrder.Items.Insert(oldIndex + 1, aObj)
        lvCycleOrder.SelectedIndex = oldIndex + 1

    End Sub

    Private Sub lvCustom_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCustom.DoubleClick
        btnAddCustom_Click(Nothing, Nothing)
    End Sub

    Private Sub lvStandard_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvStandard.DoubleClick
        btnAdd_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A double-click here removes every selected entry from the cycle, mirroring how double-clicks
    ''' on the source lists add them.
    ''' </summary>
    Private Sub lvCycleOrder_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCycleOrder.DoubleClick
        btnRemove_Click(Nothing, Nothing)
    End Sub
End Class
