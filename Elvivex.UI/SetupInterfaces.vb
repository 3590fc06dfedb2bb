''' <summary>
''' A server setup page: the host loads it with a server, shows its form on a tab page and saves
''' it from the Apply button.
''' </summary>
Public Interface ServerSetupInterface
    Function GetName() As String
    Function GetSetupForm() As Form
    Function GetServerID() As Integer
    Function IsTabChanged() As Boolean
    Sub LoadServer(ByRef servIn As Elvivex.LIB.Server, ByRef lsi As LocalServerItem)
    Sub GetServerChanges(ByRef svr As Elvivex.LIB.Server)
    Function SaveServerInfo() As Boolean
    Sub SetApplyButton(ByRef btnApply As Button)
End Interface

''' <summary>
''' A camera setup page: the host loads it with a camera, shows its form on a tab page, collects
''' its changes into a camera and saves it from the Apply button.
''' </summary>
Public Interface TabSetupInterface
    Function GetName() As String
    Function GetSetupForm() As Form
    Function GetCameraID() As Integer
    Function IsTabChanged() As Boolean
    Sub LoadCamera(ByRef cCamera As Elvivex.LIB.Camera, ByRef lsi As LocalServerItem)
    Sub GetCameraChanges(ByRef cCamera As Elvivex.LIB.Camera)
    Function SaveCameraInfo() As Boolean
    Sub SetApplyButton(ByRef btnApply As Button)
End Interface

''' <summary>The setup dialog of one task action.</summary>
Public Interface ActionSetupInterface
    Sub Initialize(ByVal ta As Elvivex.LIB.TaskAction, ByRef lsi As LocalServerItem)
    Function ShowDialog() As DialogResult
End Interface

''' <summary>The setup dialog of one task condition.</summary>
Public Interface ConditionSetupInterface
    Sub Initialize(ByVal tc As Elvivex.LIB.TaskCondition, ByRef lsi As LocalServerItem)
    Function ShowDialog() As DialogResult
End Interface

''' <summary>An item kept in the local configuration under its item type and id.</summary>
Public Interface LocalItemInterface
    Sub AutoUpdate()
    Function GetItemType() As String
    Sub LoadItemById(ByVal iId As Integer)
End Interface
