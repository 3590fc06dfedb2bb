Imports Elvivex.UI.CommandChannelCommands
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes

Public Class MaintenanceSettingsTab
    Inherits System.Windows.Forms.Form
    Implements TabSetupInterface, ServerSetupInterface


    Private Const SERVER_TAB_HELP As String = "Server Contact Information"
    Private Const CAMERA_TAB_HELP As String = "Camera Contact"

#Region "Camera From CameraSetupInterface"

    Private m_btnApply As System.Windows.Forms.Button
    Private m_bLoaded As Boolean = False
    Private m_iCameraID As Integer
    Private m_iServerID As Integer
    Private m_iContactID As Integer
    Private m_ContactInfo As ContactInformation = Nothing
    Private m_iLastLoaded As Integer

    Private m_lsi As LocalServerItem
#End Region


#Region "Functions Into Tab"

    Public Sub New(ByRef lsi As LocalServerItem)
        MyBase.New()
        'This call is required by the [Friend WithEvents] Form Designer.
        InitializeComponent()
        m_lsi = lsi

        'Add any initialization after the InitializeComponent() call.
        AddHandler Me.HelpRequested, AddressOf ProcessHelp

    End Sub
    Private m_bChanged As Boolean = False

    Public Function GetName() As String Implements ServerSetupInterface.GetName, TabSetupInterface.GetName
        Return My.Resources.Maintenance
    End Function

    Public Function GetSetupForm() As Form Implements TabSetupInterface.GetSetupForm, ServerSetupInterface.GetSetupForm
        Return Me

    End Function


    ''' <summary>
    ''' Load a Camera into the interface
    ''' </summary>
    ''' <param name="camIn">The Camera to load</param>
    ''' <remarks></remarks>
    Public Sub LoadCamera(ByRef camIn As Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera

        grpMain.Text = My.Resources.CameraInformation
        lblName.Text = My.Resources.CameraName


        If camIn Is Nothing Then
            Exit Sub
        End If

        m_ContactInfo = camIn.ContactInfo

        If m_ContactInfo Is Nothing Then
            m_ContactInfo = New ContactInformation
            m_ContactInfo.CameraID = camIn.CameraID

        End If

        m_iContactID = m_ContactInfo.ContactID

        ' This runs before the camera type fields below, which fill the building and city boxes
        ' only where the stored contact left them empty.
        LoadUIFromContactInfo()

        m_iCameraID = camIn.CameraID
        m_iServerID = 0

        txtCameraName.Text = camIn.CameraName
        txtIPAddress.Text = camIn.IPAddress
        If txtBuilding.Text.Length < 1 Then
            txtBuilding.Text = camIn.IPCType.Description
        End If
        If txtCity.Text.Length < 1 Then
            txtCity.Text = camIn.IPCType.Brand
        End If


        ' m_bLoaded is set after the boxes are filled, so the first load does not enable Apply.
        ' Apply is still disabled below in case an earlier load had already set the flag.
        m_bLoaded = True

        If m_btnApply Is Nothing = False Then
            m_btnApply.Enabled = False
        End If

    End Sub

    Public Sub LoadMaintence(ByVal iCameraID As Integer)
        m_iCameraID = iCameraID

        GetInfo()
        LoadUIFromContactInfo()

        ' Any failure here, such as the camera lookup failing, leaves the fields as loaded, and
        ' the tab is still marked loaded.
        Try
            Dim c As Camera = m_lsi.Server.Cameras.GetCameraID(iCameraID)
            ' Camera type text is used only where the stored contact left the box empty.
            If txtBuilding.Text.Length < 1 Then
                txtBuilding.Text = c.IPCType.Description
            End If
            If txtCity.Text.Length < 1 Then
                txtCity.Text = c.IPCType.Brand
            End If

        Catch ex As Exception

        End Try
        m_bLoaded = True
    End Sub


    Public Sub SetCameraName(ByVal strName As String)
        txtCameraName.Text = strName

    End Sub

    ''' <summary>
    ''' Reloading the boxes raises TextChanged, which would enable Apply and set m_bChanged once
    ''' m_bLoaded is true. Both are saved first and restored at the end, so a reload alone never
    ''' counts as an edit.
    ''' </summary>
    Public Sub GetInfo()
        Dim bApply As Boolean = False
        Dim bChangedSaved As Boolean = m_bChanged
        Me.Cursor = Cursors.WaitCursor
        If m_btnApply Is Nothing = False Then
            bApply = m_btnApply.Enabled
        End If
        If m_iCameraID > 0 Then
            ' The server is queried only when the ID differs from the last one fetched. The same
            ' field holds camera IDs and negated server IDs.
            If m_iLastLoaded <> m_iCameraID Then
                m_ContactInfo = GetContactInformation(ContactType.CameraContact, m_iCameraID, m_lsi)
                If m_ContactInfo Is Nothing Then
                    m_ContactInfo = New ContactInformation
                    m_ContactInfo.CameraID = m_iCameraID
                End If
                m_iContactID = m_ContactInfo.ContactID

                LoadUIFromContactInfo()
                m_iLastLoaded = m_iCameraID
            End If
        ElseIf m_iServerID > 0 Then
            If m_iLastLoaded <> -m_iServerID Then
                m_ContactInfo = GetContactInformation(ContactType.ServerContact, m_iServerID, m_lsi)
                If m_ContactInfo Is Nothing Then
                    m_ContactInfo = New ContactInformation
                    m_ContactInfo.ServerID = m_iServerID
                End If
                m_iContactID = m_ContactInfo.ContactID
                LoadUIFromContactInfo()
                m_iLastLoaded = -m_iServerID
            End If

        End If
        m_bChanged = bChangedSaved
        If m_btnApply Is Nothing = False Then
            m_btnApply.Enabled = bApply
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub LoadServer(ByVal iServerID As Integer)

        If m_ContactInfo Is Nothing Then
            m_ContactInfo = New ContactInformation
            m_ContactInfo.ServerID = iServerID
        End If
        m_iContactID = m_ContactInfo.ContactID
        LoadUIFromContactInfo()

        m_iServerID = iServerID
        ' Clearing the camera ID makes GetInfo and help take the server path.
        m_iCameraID = 0

        grpMain.Text = My.Resources.ServerInformation
        lblName.Text = My.Resources.ServerName

        m_bLoaded = True

        If m_btnApply Is Nothing = False Then
            m_btnApply.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Saves the current camera information to the database. A server's contact also goes into
    ''' the server the client holds now, which a later save of the server sends whole.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo, ServerSetupInterface.SaveServerInfo

        LoadContactInfoFromUI()
        If m_iServerID > 0 AndAlso m_lsi.Server IsNot Nothing Then m_lsi.Server.ContactInfo = m_ContactInfo
        SetContactInformation(m_ContactInfo, m_lsi)
        m_bChanged = False
        Return False
    End Function

    ''' <summary>
    ''' Set the current button that is  the apply button ont he dialog
    ''' so that the tab can enable it when the information on the tab changes
    ''' </summary>
    ''' <param name="btnApply"></param>
    ''' <remarks></remarks>
    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements TabSetupInterface.SetApplyButton, ServerSetupInterface.SetApplyButton
        m_btnApply = btnApply

    End Sub


    ''' <summary>
    ''' Called when text changed on the tab. Used to enable the apply button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtBuilding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBuilding.TextChanged, _
        txtCameraName.TextChanged, txtCity.TextChanged, txtCountry.TextChanged, txtDescription.TextChanged, txtFloor.TextChanged, _
        txtSecondaryPhone.TextChanged, txtPrimaryContact.TextChanged, txtPrimaryPhone.TextChanged, txtPhone.TextChanged, _
        txtNotes.TextChanged, txtState.TextChanged, txtRoom.TextChanged, txtPoliceNumber.TextChanged, txtNewService.TextChanged


        ' Changes count only after a load and once an apply button has been given. The read-only
        ' name box also triggers this when it is set from code.
        If m_btnApply Is Nothing Then
            Exit Sub
        End If
        If m_bLoaded = False Then
            Exit Sub
        End If


        m_btnApply.Enabled = True
        m_bChanged = True

    End Sub

    Private Sub SetEnabled(ByVal bIn As Boolean)
        txtBuilding.Enabled = bIn
        txtCity.Enabled = bIn
        txtCountry.Enabled = bIn
        txtDescription.Enabled = bIn
        txtFloor.Enabled = bIn
        txtNotes.Enabled = bIn
        txtPhone.Enabled = bIn
        txtPoliceNumber.Enabled = bIn
        txtPrimaryContact.Enabled = bIn
        txtPrimaryPhone.Enabled = bIn
        txtRoom.Enabled = bIn
        txtSecondaryPhone.Enabled = bIn
        txtState.Enabled = bIn


    End Sub

    ''' <summary>
    ''' Load the current contact info from the UI
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadContactInfoFromUI()
        ' The contact ID comes from m_iContactID, not from the object being filled, so the new
        ' objects built in GetCameraChanges and GetServerChanges keep the ID that was loaded.
        m_ContactInfo.ContactID = m_iContactID
        m_ContactInfo.Building = txtBuilding.Text
        m_ContactInfo.City = txtCity.Text
        m_ContactInfo.Country = txtCountry.Text
        m_ContactInfo.Description = txtDescription.Text
        m_ContactInfo.Floor = txtFloor.Text
        ' New service text is appended to the read-only notes as a header line and then the text.
        ' For example, notes "A" and new text "B" become "A", a line with the added-note text,
        ' user name, added-on text, long date and " ----", then "B", each ending with vbCrLf.
        If txtNewService.Text.Length > 0 Then
            m_ContactInfo.Notes = txtNotes.Text & vbCrLf & My.Resources.MaintenanceAddedNote & m_lsi.UserName & My.Resources.MaintenanceAddedOn & Now.ToLongDateString & " ----" & vbCrLf & txtNewService.Text & vbCrLf

        Else
            m_ContactInfo.Notes = txtNotes.Text

        End If

        m_ContactInfo.Phone = txtPhone.Text
        m_ContactInfo.PoliceNumber = txtPoliceNumber.Text
        m_ContactInfo.PrimaryContact = txtPrimaryContact.Text
        m_ContactInfo.PrimaryPhone = txtPrimaryPhone.Text
        m_ContactInfo.Room = txtRoom.Text
        m_ContactInfo.SecondaryPhone = txtSecondaryPhone.Text
        m_ContactInfo.State = txtState.Text

    End Sub

    ''' <summary>
    ''' m_ContactInfo must be set before this is called, because every field is read from it.
    ''' </summary>
    Private Sub LoadUIFromContactInfo()

        ' Building and City are always copied, so an empty value clears what the box showed.
        txtBuilding.Text = m_ContactInfo.Building

        txtCity.Text = m_ContactInfo.City


        txtCountry.Text = m_ContactInfo.Country
        txtDescription.Text = m_ContactInfo.Description
        txtFloor.Text = m_ContactInfo.Floor
        txtNotes.Text = m_ContactInfo.Notes
        txtPhone.Text = m_ContactInfo.Phone
        txtPoliceNumber.Text = m_ContactInfo.PoliceNumber
        txtPrimaryContact.Text = m_ContactInfo.PrimaryContact
        txtPrimaryPhone.Text = m_ContactInfo.PrimaryPhone
        txtRoom.Text = m_ContactInfo.Room
        txtSecondaryPhone.Text = m_ContactInfo.SecondaryPhone
        txtState.Text = m_ContactInfo.State


    End Sub

    ''' <summary>
    ''' Sets the UI to Read Only
    ''' </summary>
    ''' <remarks>
    ''' Used to let non admin users view the data but not change it
    ''' Turns out only authorized users can load contact information
    ''' so this is really just for the case of having multiple admins
    ''' running programs at the same time
    ''' </remarks>
    Public Sub SetToReadOnly()
        'When a non administrator is using the client we should not
        'let them change any of this information so that we dont get
        'multiple people trying to update it at the same time and stepping
        'over each other.

        txtBuilding.ReadOnly = True
        txtCity.ReadOnly = True
        txtCountry.ReadOnly = True
        txtDescription.ReadOnly = True
        txtFloor.ReadOnly = True
        txtNotes.ReadOnly = True
        txtPhone.ReadOnly = True
        txtPoliceNumber.ReadOnly = True
        txtPrimaryContact.ReadOnly = True
        txtPrimaryPhone.ReadOnly = True
        txtRoom.ReadOnly = True
        txtSecondaryPhone.ReadOnly = True

        txtState.ReadOnly = True
        txtNewService.ReadOnly = True

    End Sub


#End Region


#Region "Functions From Tab Control Setup that are similar to the interface but need to be done separately"

    Public Sub LoadServer(ByRef servIn As Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer
        If servIn Is Nothing = False Then
            txtCameraName.Text = servIn.ServerName
            ' The server's own contact info is set first, so the call below keeps it and does not
            ' create a blank one.
            m_ContactInfo = servIn.ContactInfo

            LoadServer(servIn.ServerID)

        End If
    End Sub

    Public Sub GetCameraChanges(ByRef cCamera As Camera) Implements TabSetupInterface.GetCameraChanges
        ' Set the camera contact info with the current client edits:

        m_ContactInfo = New ContactInformation
        m_ContactInfo.CameraID = cCamera.CameraID
        LoadContactInfoFromUI()
        cCamera.ContactInfo = m_ContactInfo
        SetContactInformation(m_ContactInfo, m_lsi)


    End Sub

    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged, ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    Public Sub GetServerChanges(ByRef svr As Server) Implements ServerSetupInterface.GetServerChanges

        ' As with cameras, a fresh object is filled from the boxes and sent to the server at once.
        m_ContactInfo = New ContactInformation
        m_ContactInfo.ServerID = svr.ServerID
        LoadContactInfoFromUI()
        svr.ContactInfo = m_ContactInfo
        SetContactInformation(m_ContactInfo, m_lsi)



    End Sub

    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
        Return m_iServerID
    End Function
#End Region

#Region "Properties on Maintenance Tab"

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
    End Property

    Public Property ServerID() As Integer
        Get
            Return m_iServerID
        End Get
        Set(ByVal value As Integer)
            m_iServerID = value
        End Set
    End Property

    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
        Return m_iCameraID
    End Function

#End Region

#Region "Help"


    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As System.Windows.Forms.HelpEventArgs)
        Dim hn As HelpNavigator
        hn = HelpNavigator.KeywordIndex
        ' A nonzero camera ID selects the camera help keyword. Otherwise the server keyword is
        ' used.
        If m_iCameraID > 0 Then
            Help.ShowHelp(Me, My.Resources.HelpFileName, hn, CAMERA_TAB_HELP)

        Else

            Help.ShowHelp(Me, My.Resources.HelpFileName, hn, SERVER_TAB_HELP)
        End If

    End Sub
#End Region

End Class
