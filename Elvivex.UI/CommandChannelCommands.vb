Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes

Public Class CommandChannelCommands
    ''' <summary>
    ''' Results come back through the ByRef arguments rather than a return value. A String reply is
    ''' taken as an error message and put in ErrorMsg, and a List(Of String) reply replaces
    ''' colOfGroups. Any other reply, or no reply, leaves both as the caller passed them, so callers
    ''' should preset them to the values they want on failure.
    ''' </summary>
    Public Shared Sub GetADGroups(ByRef colOfGroups As List(Of String), ByRef ErrorMsg As String, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ActiveDirectoryGroups_GetList, lsi.UserName, lsi.Password, lsi.UID, "SetADGroups")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                ErrorMsg = o
            ElseIf TypeOf o Is List(Of String) Then
                Dim li = o
                ' An empty list is not copied out, so a caller's existing colOfGroups survives an
                ' empty reply; e.g. a reply with zero groups leaves a list the caller filled with
                ' three groups untouched.
                If Not li Is Nothing AndAlso li.Count > 0 Then
                    colOfGroups = li
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the server's String reply as it is, or String.Empty when there is no reply or it is
    ''' not exactly a String, so a blank status and a failed request look the same to the caller.
    ''' </summary>
    Public Shared Function GetCameraMotionStatus(ByRef lsi As LocalServerItem) As String
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VideoInfo_GetCurrentMotionStatusString, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                Return o
            End If
        End If

        Return String.Empty
    End Function

    Public Shared Sub SetADGroups(ByVal colOfGroups As List(Of String), ByRef lsi As LocalServerItem)
        ' Nothing is rejected before any header is built, while an empty list is still sent; the
        ' server's answer is not read either way.
        If colOfGroups Is Nothing Then Exit Sub
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ActiveDirectoryGroups_SetList, lsi.UserName, lsi.Password, lsi.UID, colOfGroups)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Sub SetDoorState(ByVal strDoorID As String, ByVal iDoorState As Integer, ByVal iType As Integer, ByRef lsi As LocalServerItem)
        ' Passes an empty device address to the five-argument overload, so both overloads send
        ' Lock_SetDoorState and differ only in StrParameter2.
        SetDoorState(strDoorID, "", iDoorState, iType, lsi)
    End Sub

    ''' <summary>The same for a door reached through an access-control device: its address goes in StrParameter2.</summary>
    Public Shared Sub SetDoorState(ByVal strDoorID As String, ByVal strDeviceAddressID As String, ByVal iDoorState As Integer, ByVal iType As Integer, ByRef lsi As LocalServerItem)
        ' Slot layout for Lock_SetDoorState: IntParameter1 the door state, IntParameter2 the type,
        ' StrParameter1 the door ID, StrParameter2 the device address.
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iDoorState
        Header.IntParameter2 = iType
        Header.StrParameter1 = strDoorID
        Header.StrParameter2 = strDeviceAddressID

        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Lock_SetDoorState, lsi.UserName, lsi.Password, lsi.UID, Header)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub


#Region "General Functions"

    Public Shared Function SaveServerToSystem(ByRef svr As Server, ByRef lsi As LocalServerItem) As Boolean
        ' The result is always False: bServerADD is not assigned after this line in either branch,
        ' so the return value carries no success signal.
        Dim bServerADD As Boolean = False
        ' With the service version the whole Server object is the payload of Server_SetSettings
        ' and no reply is read; otherwise the Server writes itself through AutoUpdate and the
        ' system log switch is set locally, turned off exactly when SystemLogOn is False.
        If [LIB].Board.ServiceVersion Then
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Server_SetSettings, lsi.UserName, lsi.Password, lsi.UID, svr)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Else
            svr.AutoUpdate()
            SystemLogControl.TurnOffSystemLog = Not svr.SystemLogOn
        End If
        ' Both branches then store svr in lsi, copy its name and set NeedsUpdate, so the client's
        ' cached server reflects the edit even though no reply from the server is checked.
        lsi.Server = svr
        lsi.Name = svr.ServerName
        lsi.NeedsUpdate = True
        Return bServerADD
    End Function

    Public Shared Sub SaveDoorItems(ByRef lstDoors As List(Of DoorItem), ByRef lsi As LocalServerItem)
        ' The whole list goes in one DoorItem_UpdateList command; unlike SetFacilityMap, nothing
        ' in lsi is re-read afterwards.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.DoorItem_UpdateList, lsi.UserName, lsi.Password, lsi.UID, lstDoors)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function GetServerSerialNumber(ByRef lsi As LocalServerItem) As String
        ' strTmp is first the empty payload and later the result, so a missing or non-String reply
        ' returns String.Empty.
        Dim strTmp As String = String.Empty
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.SerialNumber_Get, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                strTmp = o
            End If
        End If
        Return strTmp
    End Function

    Public Shared Sub SetForceRecordMode(ByVal iCameraID As Integer, ByVal iRecordType As VITypes.ForcedRecordMode, ByRef lsi As LocalServerItem)
        Dim Parameters As New CommonCMDHeader()
        Parameters.IntParameter1 = iCameraID
        ' The enum goes into an integer slot; ForceRecordMode further down sends the same
        ' ForcedRecordMode_Set command with a plain Integer mode in the same two slots.
        Parameters.IntParameter2 = iRecordType

        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ForcedRecordMode_Set, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub


    Public Shared Function SaveCameraToSystem(ByRef cma As Camera, ByRef lsi As LocalServerItem) As Boolean
        ' As in SaveServerToSystem, bServerADD is never assigned after this line, so the function
        ' returns False in both branches.
        Dim bServerADD As Boolean = False
        ' With the service version the Camera is the payload of Camera_SettingsUpdate and the
        ' reply is not read; otherwise the camera writes itself through AutoUpdate.
        If [LIB].Board.ServiceVersion Then
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_SettingsUpdate, lsi.UserName, lsi.Password, lsi.UID, cma)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Else
            cma.AutoUpdate()
        End If
        ' The server the client holds now, if any (a refresh may have replaced it), takes the camera
        ' as saved; its own camera stays where it is, so a loop over its cameras that saves them
        ' goes on.
        If lsi.Server IsNot Nothing AndAlso lsi.Server.Cameras.GetCameraID(cma.CameraID) IsNot cma Then lsi.Server.AddCamera(cma)

        ' NeedsUpdate is set in both branches, even when lsi.Server is Nothing and no cached
        ' camera changed.
        lsi.NeedsUpdate = True
        Return bServerADD
    End Function

    Public Shared Sub FileExportOccured(ByVal strIn As String, ByRef lsi As LocalServerItem)
        ' Any exception while building or sending the notice is swallowed, so a failed export
        ' notice never reaches the caller.
        Try
            Dim Parameters As New CommonCMDHeader
            Parameters.StrParameter1 = strIn
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VideoFile_Exported, lsi.UserName, lsi.Password, lsi.UID, Parameters)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns True only when a camera was created: with the service version, when the server's
    ''' reply is a Camera with a positive CameraID; without it, when AutoUpdate reports success. The
    ''' passed Camera is updated in place with the IDs the server assigned. Any exception in the
    ''' body is swallowed and the method returns whatever bReturn held at that point.
    ''' </summary>
    Public Shared Function SaveNewCameraToSystem(ByRef cma As Camera, ByRef lsi As LocalServerItem) As Boolean
        Dim bServerAdd As Boolean = False
        Dim bReturn As Boolean = False
        Dim cmaNew As Camera = Nothing
        Dim bErrorOccured As Boolean = False

        Try
            If [LIB].Board.ServiceVersion Then
                Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_Add, lsi.UserName, lsi.Password, lsi.UID, cma)
                Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
                ' With no reply at all, bErrorOccured stays False and bReturn stays False, so the
                ' method returns False without reloading the cached server.
                If Not bResponse Is Nothing Then
                    Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                    ' Nothing is tested before GetType here, so a reply that decodes to Nothing
                    ' just leaves cmaNew as Nothing and falls into the failure branch below.
                    If Not o Is Nothing AndAlso o.GetType Is GetType(Camera) Then
                        cmaNew = o
                    End If

                    ' The IDs in the reply decide among three outcomes. CameraID 12 with ServerID
                    ' 3 copies both IDs and adds the camera to the cached server. CameraID 12 with
                    ' ServerID 0 copies the IDs but adds nothing, since the camera belongs to no
                    ' server. Any reply without a positive CameraID zeroes both IDs on the passed
                    ' camera and counts as an error.
                    If Not cmaNew Is Nothing AndAlso cmaNew.CameraID > 0 AndAlso cmaNew.ServerID > 0 Then
                        cma.CameraID = cmaNew.CameraID
                        cma.ServerID = cmaNew.ServerID
                        lsi.Server.AddCamera(cma)
                        lsi.NeedsUpdate = True
                        bErrorOccured = False
                        bReturn = True
                    ElseIf Not cmaNew Is Nothing AndAlso cmaNew.CameraID > 0 AndAlso cmaNew.ServerID <= 0 Then
                        cma.CameraID = cmaNew.CameraID
                        cma.ServerID = cmaNew.ServerID
                        lsi.NeedsUpdate = True
                        bErrorOccured = False
                        bReturn = True
                    Else
                        cma.CameraID = 0
                        cma.ServerID = 0
                        bErrorOccured = True
                        bReturn = False
                    End If
                End If

                ' Only a reply without a usable camera reloads the cached server. GetServerClass
                ' already stores a Server it receives in lsi.Server; assigning its result here
                ' also sets lsi.Server to Nothing when the reload returns Nothing.
                If bErrorOccured Then
                    lsi.Server = GetServerClass(lsi)
                End If
            Else
                ' Locally, the camera is bound to the cached server's ID before AutoUpdate writes
                ' it. It joins the cached camera list only when GetCameraID finds nothing for that
                ' ID, so saving the same camera twice does not add it twice.
                cma.ServerID = lsi.Server.ServerID
                bReturn = cma.AutoUpdate
                If bReturn AndAlso lsi.Server.Cameras.GetCameraID(cma.CameraID) Is Nothing Then
                    lsi.Server.AddCamera(cma)
                End If
            End If

        Catch ex As Exception

        End Try
        Return bReturn

    End Function

    ''' <summary>
    ''' Removing detaches cameras from their server rather than deleting them. With the service
    ''' version, their IDs go to Camera_RemoveFromServer and they leave the cached camera list.
    ''' Without it, each camera gets ServerID 0 and is written back, which is the condition the
    ''' local query in getUnassignedCameras selects.
    ''' </summary>
    Public Shared Sub RemoveCameraFromSystem(ByVal aryCamera As ArrayList, ByRef lsi As LocalServerItem)
        If Board.ServiceVersion Then
            Dim aryIDs As New ArrayList
            ' The cached list is pruned inside the loop that collects the IDs, before anything is
            ' sent, and the send's result is not checked, so the local view changes whatever the
            ' server does.
            For Each cam As Camera In aryCamera
                ' collect all ids to be sent
                aryIDs.Add(cam.CameraID)
                ' update local list to remove
                lsi.Server.Cameras.Remove(cam.CameraID)
            Next
            ' The IDs travel as an untyped ArrayList of Integers, one per camera in the order the
            ' caller gave them.
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_RemoveFromServer, lsi.UserName, lsi.Password, lsi.UID, aryIDs)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
            lsi.NeedsUpdate = True
        Else
            For Each cam As Camera In aryCamera
                cam.ServerID = 0
                cam.AutoUpdate()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same steps as RemoveCameraFromSystem, but the server gets Camera_Delete, and the local path
    ''' deletes each record by ID with Camera.DeleteFromDB instead of clearing its ServerID.
    ''' </summary>
    Public Shared Sub DeleteCameraFromSystem(ByVal aryCamera As ArrayList, ByRef lsi As LocalServerItem)
        If Board.ServiceVersion Then
            Dim aryIDs As New ArrayList
            For Each cam As Camera In aryCamera
                ' collect all ids to be sent
                aryIDs.Add(cam.CameraID)
                ' update local list to remove
                lsi.Server.Cameras.Remove(cam.CameraID)
            Next
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_Delete, lsi.UserName, lsi.Password, lsi.UID, aryIDs)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
            lsi.NeedsUpdate = True
        Else
            For Each cam As Camera In aryCamera
                Camera.DeleteFromDB(cam.CameraID)
            Next
        End If
    End Sub
    Public Shared Function getUnassignedCameras(ByRef lsi As LocalServerItem) As Cameras
        ' Starts as an empty Cameras collection, so the method returns an empty collection, not
        ' Nothing, when there is no reply, when the reply is another type, or when the local query
        ' gives no DataSet.
        Dim colUnassignedCameras As New Cameras

        If Board.ServiceVersion Then
            Dim strData As String = ""
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_GetListOfUnassigned, lsi.UserName, lsi.Password, lsi.UID, strData)
            Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
            If Not bResponse Is Nothing Then
                Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                If o.GetType Is GetType(Cameras) Then
                    colUnassignedCameras = o
                End If
            End If
        Else
            ' Locally, unassigned means ServerID = 0, the value RemoveCameraFromSystem writes, and
            ' rows come back ordered by Priority, so the collection keeps that order.
            Dim strTmp As String = "SELECT * from Cameras where ServerID=0 order by Priority"
            Dim ds As DataSet = SQLDB.VIExecuteDatesetE(strTmp, "", 0)
            If Not ds Is Nothing Then
                ' Only the first table of the DataSet is read; each row becomes a new Camera
                ' filled by LoadCamera.
                For Each dataRow As DataRow In ds.Tables(0).Rows
                    Dim c As New Camera
                    c.LoadCamera(dataRow)
                    colUnassignedCameras.Add(c)
                Next
            End If
        End If


        Return colUnassignedCameras

    End Function
#End Region


    Public Shared Function GetCameraTypeList(ByRef lsi As LocalServerItem) As Collection
        Dim mStrData As String = ""
        Dim ch As New ClientRequestHeader
        ' Returns an empty VB Collection when the reply is missing or is not exactly a Collection.
        Dim colRet As New Collection
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_TypeList, lsi.UserName, lsi.Password, lsi.UID, mStrData)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(Collection) Then
                colRet = o
            End If
        End If
        Return colRet
    End Function

    Public Shared Function DatabaseTest(ByVal strConnect As String, ByRef lsi As LocalServerItem) As Boolean
        Dim bReturn As Boolean = False
        ' The connection string is sent as it is, and only the exact String reply "Pass" gives
        ' True; any other string, any other reply type or no reply gives False.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Database_Test, lsi.UserName, lsi.Password, lsi.UID, strConnect)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim oData As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If oData.GetType Is GetType(String) Then
                Dim strReturn As String = oData
                If strReturn = "Pass" Then
                    bReturn = True
                End If
            End If
        End If
        Return bReturn
    End Function
    Public Shared Sub SetRemoteConfigureValue(ByVal strValueName As String, ByVal strValue As String, ByRef lsi As LocalServerItem)
        ' With the service version, the name and value travel in StrParameter1 and StrParameter2;
        ' otherwise VIConfig writes them locally. GetRemoteConfigureValue branches on the same
        ' switch, so a value set in one mode is read back in the same mode.
        If [LIB].Board.ServiceVersion Then
            Dim Header As New CommonCMDHeader
            Header.StrParameter1 = strValueName
            Header.StrParameter2 = strValue

            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.GeneralVIConfigValue_Set, lsi.UserName, lsi.Password, lsi.UID, Header)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Else
            VIConfig.VISetConfigureValue(strValueName, strValue)
        End If
    End Sub
    Public Shared Function GetLayoutGroups(ByRef lsi As LocalServerItem) As List(Of LayoutGroup)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Layout_GetPopulatedLayoutGroups, lsi.UserName, lsi.Password, lsi.UID, "")
        ' Empty list on failure. DeleteLayoutGroup and UpdateLayoutGroup assign this result
        ' straight to lsi.LayoutGroups, so a failed re-read leaves that cache empty.
        Dim colLayoutGroups As New List(Of LayoutGroup)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of LayoutGroup)) Then
                colLayoutGroups = o
            End If
        End If
        Return colLayoutGroups
    End Function
    Public Shared Sub UpdateCameraOrder(ByVal strOrder As String, ByRef lsi As LocalServerItem)
        ' The order is a single string built by the caller; its format is not checked here.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_OrderUpdate, lsi.UserName, lsi.Password, lsi.UID, strOrder)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Sub UpdateLayoutOrder(ByVal strOrder As String, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Layout_UpdateOrder, lsi.UserName, lsi.Password, lsi.UID, strOrder)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' The cached layouts are cleared before the re-read, so if GetServerLayouts returns
        ' Nothing the cache stays empty rather than keeping the old order.
        lsi.LayoutArray.Clear()
        Dim ds As DataSet = CommandChannelCommands.GetServerLayouts(lsi)
        If Not ds Is Nothing AndAlso Not ds.Tables(0) Is Nothing Then
            ' Each row of the first table becomes a new LayoutClass filled by assignValue with 0
            ' as its third argument, appended in the order the DataSet gives.
            For Each row As DataRow In ds.Tables(0).Rows
                Dim layout As New LayoutClass
                LayoutClass.assignValue(layout, row, 0)
                lsi.LayoutArray.Add(layout)
            Next
        End If

    End Sub

    Public Shared Sub RestartService(ByRef lsi As LocalServerItem)
        Dim strTmp As String = ""
        ' No reply is read. A caller that needs to know when the service is back can poll
        ' QuickConnectionTest.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VIServer_RestartService, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function GetRemoteConfigureValue(ByVal strValue As String, ByRef lsi As LocalServerItem) As String
        ' Remote reads fall back to String.Empty on a missing or non-String reply; local reads
        ' return whatever VIConfig.VIGetConfigureValue gives.
        Dim strReturn As String = String.Empty
        If [LIB].Board.ServiceVersion Then
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.GeneralVIConfigValue_Get, lsi.UserName, lsi.Password, lsi.UID, strValue)
            Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
            If Not bResponse Is Nothing Then
                Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                If o.GetType Is GetType(String) Then
                    strReturn = o
                End If
            End If
        Else
            strReturn = VIConfig.VIGetConfigureValue(strValue)
        End If
        Return strReturn
    End Function

#Region "Contact Information"
    Public Shared Function GetContactInformation(ByVal iContactType As VITypes.ContactType, ByVal iID As Integer, ByRef lsi As LocalServerItem) As ContactInformation
        ' With the service version, the result is Nothing when the reply is missing or not exactly
        ' a ContactInformation. Locally, it is always a new object.
        Dim ci As ContactInformation = Nothing
        If Board.ServiceVersion Then
            Dim Parameters As New CommonCMDHeader
            Parameters.IntParameter1 = iContactType
            Parameters.IntParameter2 = iID
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ContactInformtion_Get, lsi.UserName, lsi.Password, lsi.UID, Parameters)
            Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
            If Not bResponse Is Nothing Then
                Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                If o.GetType Is GetType(ContactInformation) Then
                    ci = o
                End If
            End If
        Else
            ci = New ContactInformation()
            ' Locally, the object is loaded by camera ID or by server ID; any other contact type
            ' returns the new object unloaded.
            Select Case iContactType
                Case VITypes.ContactType.ContactType_Camera
                    ci.LoadByCameraID(iID)
                Case VITypes.ContactType.ContactType_Server
                    ci.LoadByServerID(iID)
            End Select
        End If
        Return ci
    End Function
    Public Shared Sub SetContactInformation(ByRef cTact As ContactInformation, ByRef lsi As LocalServerItem)
        ' Only the local path checks for Nothing; the service path sends cTact as the payload
        ' whatever it holds.
        If Board.ServiceVersion Then
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ContactInformtion_Set, lsi.UserName, lsi.Password, lsi.UID, cTact)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Else
            If Not cTact Is Nothing Then
                cTact.AutoUpdate()
            End If
        End If
    End Sub
#End Region


#Region " Server Event "


    Public Shared Sub SetServerAlarmState(ByVal iServerEventId As Integer, ByVal bAcknowledge As Boolean, lsi As LocalServerItem)
        ' The Boolean lands in an Integer slot through VB's implicit conversion, which gives -1
        ' for True and 0 for False. SetLockPTZCommand and GetSystemLog map True to 1 explicitly
        ' instead.
        Dim cmd As New CommonCMDHeader With {.IntParameter1 = iServerEventId, .IntParameter2 = bAcknowledge}
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.SerevrAlarms_SetServerAlarmState, lsi.UserName, lsi.Password, lsi.UID, cmd)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function GetServerAlarms(ByVal lsi As LocalServerItem) As List(Of ServerEventItem)
        Dim list As New List(Of ServerEventItem)
        ' The empty CommonCMDHeader carries no filter.
        Dim cmd As New CommonCMDHeader
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ServerAlarms_GetServerAlarms, lsi.UserName, lsi.Password, lsi.UID, cmd)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            ' Only the decode and the type check are guarded, so a failed decode returns the empty
            ' list created above.
            Try
                Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)

                If o.GetType Is GetType(List(Of ServerEventItem)) Then
                    list = o
                End If


            Catch ex As Exception

            End Try
        End If
        Return list
    End Function

#End Region

#Region "Plugin"

    Public Shared Function GetPluginCollection(ByRef lsi As LocalServerItem) As List(Of VIPlugin.PlugInBase)
        ' The reply is assigned without a type check. Any object that converts to List(Of
        ' PlugInBase) is returned, while a decode error or a failed conversion is caught and
        ' returns Nothing, as does a missing reply.
        Dim plugins As List(Of VIPlugin.PlugInBase) = Nothing
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.PlugIn_GetListOfAllPlugins, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)

        If Not bResponse Is Nothing Then
            Try
                plugins = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return plugins
    End Function

#End Region

    ''' <summary>The edge storage jobs: list 0 holds the finished ones, lists 1 onward the running queues.</summary>
    Public Shared Function GetEdgeStorageTSItems(ByRef lsi As LocalServerItem) As List(Of List(Of EdgeStorage.ESTimeSpanItem))
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.EdgeStorage_GetTimeSpanItems, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' No reply returns Nothing at once.
        If bResponse Is Nothing Then Return Nothing
        ' TryCast yields Nothing for any other reply type, so Nothing covers both a missing and an
        ' unexpected reply.
        Return TryCast(VISerialization.DeserializeObject(bResponse, 0, bResponse.Length), List(Of List(Of EdgeStorage.ESTimeSpanItem)))
    End Function

    ''' <summary>
    ''' Gets the ptz cycling based on the items in the db.  These items are live and not a log.
    ''' </summary>
    Public Shared Function GetPtzCycling(ByRef lsi As LocalServerItem) As List(Of PTZCycleItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.PTZCycleItem_Get, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Try
                Dim list As New List(Of PTZCycleItem)
                ' The reply is expected as an untyped ArrayList and copied item by item into a
                ' typed list. A reply of another type, a Nothing reply or an element that is not a
                ' PTZCycleItem throws, and the method falls through to a new empty list.
                Dim ary As ArrayList = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                For Each item As PTZCycleItem In ary
                    list.Add(item)
                Next

                Return list
            Catch ex As Exception

            End Try
        End If

        Return New List(Of PTZCycleItem)
    End Function

    Public Shared Function AddNewPlugin(ByRef lsi As LocalServerItem, lPlugin As VIPlugin.PlugInBase) As List(Of VIPlugin.PlugInBase)
        ' Returns the plug-in list the server sends back after the add, or Nothing on a missing or
        ' unconvertible reply. Unlike DeletePlugin, it does not store that list in
        ' lsi.ServerPlugins.
        Dim plugins As List(Of VIPlugin.PlugInBase) = Nothing
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.PlugIn_Add, lsi.UserName, lsi.Password, lsi.UID, lPlugin)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)

        If Not bResponse Is Nothing Then
            Try
                plugins = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return plugins
    End Function

    Public Shared Function UpdatePlugin(ByRef lsi As LocalServerItem, lPlugin As VIPlugin.PlugInBase) As List(Of VIPlugin.PlugInBase)
        ' Same pattern as AddNewPlugin with Plugin_Update: the returned list is handed back, not
        ' cached in lsi.ServerPlugins.
        Dim plugins As List(Of VIPlugin.PlugInBase) = Nothing
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Plugin_Update, lsi.UserName, lsi.Password, lsi.UID, lPlugin)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)

        If Not bResponse Is Nothing Then
            Try
                plugins = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return plugins
    End Function

    Public Shared Function DeletePlugin(ByRef lsi As LocalServerItem, lPlugin As VIPlugin.PlugInBase) As List(Of VIPlugin.PlugInBase)
        Dim plugins As List(Of VIPlugin.PlugInBase) = Nothing
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Plugin_Delete, lsi.UserName, lsi.Password, lsi.UID, lPlugin)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)

        If Not bResponse Is Nothing Then
            Try
                plugins = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                ' Only deletion refreshes lsi.ServerPlugins, and only after a successful decode; a
                ' decode failure returns Nothing and leaves the cache as it was.
                lsi.ServerPlugins = plugins
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return plugins
    End Function

    Public Shared Function GetServerClass(ByRef lsi As LocalServerItem) As Server
        Dim strTmp As String = ""
        ' A first connection sends an empty payload, and a refresh of an item that already holds a
        ' Server sends "NOLOGIN", so the two cases reach the server differently.
        If Not lsi.Server Is Nothing Then strTmp = "NOLOGIN"
        Dim svr As Server = Nothing
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Server_Registered, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim oInfo As Object
            Try
                oInfo = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            Catch ex As Exception
                ' A decode failure is shown in a message box that names the server's IP address,
                ' and returns Nothing without changing lsi.Status.
                MessageBox.Show(OEMControl.ReplaceOEMAppString(My.Resources.ErrorDeserializingServer, My.Resources.MonitorStation) & vbCrLf & My.Resources.ServerIP & lsi.IPAddress, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            ' A Server reply marks the item CONNECTED, caches the server with its name, and is
            ' returned. The Integer 100 sets LOGIN_ERROR with a message about a login elsewhere,
            ' and a String sets LOGIN_ERROR with no message. Any other Integer or other type
            ' changes nothing, and every case except the Server returns Nothing.
            If oInfo.GetType Is GetType(Server) Then
                svr = oInfo
                lsi.Status = LocalServerItem.ConnectionStatus.CONNECTED
                lsi.Name = svr.ServerName
                lsi.Server = svr
                ' LocalID follows the server's UniqueServerID and is persisted with lsi.AutoUpdate
                ' only when it changed, so routine refreshes do not rewrite the stored item.
                If lsi.LocalID <> svr.UniqueServerID Then
                    lsi.LocalID = svr.UniqueServerID
                    lsi.AutoUpdate()
                End If
                lsi.NeedsUpdate = True
                Return svr
            ElseIf oInfo.GetType Is GetType(Integer) Then
                If CInt(oInfo) = 100 Then
                    lsi.Status = LocalServerItem.ConnectionStatus.LOGIN_ERROR
                    lsi.LoginMessage = "This user is logged-in in another location."
                End If
            ElseIf oInfo.GetType Is GetType(String) Then
                lsi.Status = LocalServerItem.ConnectionStatus.LOGIN_ERROR
            End If

        End If
        Return Nothing
    End Function

    Public Shared Function GetServerVersion(lsi As LocalServerItem) As String
        Dim strVersion As String = Nothing
        Dim strTmp As String = String.Empty
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Server_GetVersion, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' Only a non-empty String reply updates lsi.Version. The caller gets Nothing for a missing
        ' or non-String reply and for "Login Error", and an empty string for an empty reply.
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                strVersion = o
                If Not String.IsNullOrEmpty(strVersion) Then
                    lsi.Version = strVersion
                End If
            End If
        End If

        If strVersion = "Login Error" Then
            strVersion = Nothing
        End If

        Return strVersion
    End Function
    Public Shared Function QuickConnectionTest(ByRef lsi As LocalServerItem) As Boolean
        Dim bReturn As Boolean = False
        Dim strTmp As String = "Test"
        ' The word "Test" is the payload, and only the String reply "OK" gives True; strTmp is
        ' reused to hold the reply.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Server_GetQuickConnectionTest, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                strTmp = o
                If strTmp = "OK" Then bReturn = True
            End If
        End If

        Return bReturn
    End Function

#Region "Logs"

#Region "Alarm Logs"
    Public Shared Function GetAlarmLog(ByRef lsi As LocalServerItem, ByVal LogDate As DateTime, ByVal iServerID As Integer, ByVal iPageNumber As Integer, Optional SearchText As String = "") As DataSet
        Dim theDataset As DataSet = Nothing

        ' The date is built by hand as month/day/year without zero padding, so it does not depend
        ' on the client's culture; e.g. month 3 and day 5 give "3/5/" followed by the year. The
        ' page number and optional search text go in as given.
        Dim Parameters As New CommonCMDHeader With {
            .IntParameter1 = iServerID,
            .IntParameter2 = iPageNumber,
            .StrParameter1 = LogDate.Month.ToString & "/" & LogDate.Day.ToString & "/" & LogDate.Year.ToString,
            .StrParameter2 = SearchText
        }

        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AlarmLog_GetDataSet, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                theDataset = o
            End If
        End If
        Return theDataset
    End Function
    Public Shared Function UpdateAlarmLog(ByRef lsi As LocalServerItem, ByVal iLogID As Integer, ByVal Description As String) As Boolean
        Dim theDataset As DataSet = Nothing
        ' Returns True unless the send call itself throws.
        Dim cmd As New CommonCMDHeader
        Dim bReturn As Boolean = True
        cmd.IntParameter1 = iLogID
        cmd.StrParameter1 = Description
        ' The header is built before the Try, so an exception while building it reaches the caller
        ' instead of returning False.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AlarmLog_Update, lsi.UserName, lsi.Password, lsi.UID, cmd)
        Try
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)

        Catch ex As Exception
            bReturn = False
        End Try

        Return bReturn
    End Function

    Public Shared Sub SetAlarmLogDescriptionByLogID(ByVal iLogID As Integer, ByVal strDescription As String, ByVal lsi As LocalServerItem)
        ' Same slots as UpdateAlarmLog, but with a different command code and no result.
        Dim cmd As New CommonCMDHeader With {.IntParameter1 = iLogID, .StrParameter1 = strDescription}
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AlarmLog_SetDescriptionByLogID, lsi.UserName, lsi.Password, lsi.UID, cmd)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

#End Region

#Region "System Logs"
    Public Shared Function GetSystemLog(ByRef lsi As LocalServerItem, Optional ByVal iType As VITypes.LogType = VITypes.LogType.Log_System, Optional ByVal bAppOnly As Boolean = True, _
                                        Optional ByVal iCameraID As Integer = 0) As DataSet
        Dim theDataset As DataSet = Nothing
        Dim Parameters As New CommonCMDHeader
        ' The log type goes in IntParameter1 and the camera ID in IntParameter3, and bAppOnly
        ' becomes 1 or 0 explicitly.
        Parameters.IntParameter1 = iType
        Parameters.IntParameter2 = IIf(bAppOnly = True, 1, 0)
        Parameters.IntParameter3 = iCameraID
        ' The cached server's ID goes as text in StrParameter3, so lsi.Server must be set before
        ' calling.
        Parameters.StrParameter3 = lsi.Server.ServerID.ToString
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.SystemLog_Get, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                theDataset = o
            End If
        End If
        Return theDataset
    End Function

    Public Shared Function GetServiceCrashEvent(ByRef lsi As LocalServerItem) As List(Of VISystemEvent)
        ' Nothing when the reply is missing or not exactly a List(Of VISystemEvent).
        Dim lst As List(Of VISystemEvent) = Nothing
        Dim Parameters As New CommonCMDHeader
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.CrashEvent_Get, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of VISystemEvent)) Then
                lst = o
            End If
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Get the system log(s)
    ''' </summary>
    ''' <returns>DataSet</returns>
    Public Shared Function GetSystemLog(ByRef lsi As LocalServerItem, ByVal LogDate As String, ByVal iPageNumber As Integer, Optional iLogType As VITypes.LogType = VITypes.LogType.Log_System, Optional iAppID As VITypes.ApplicationID = VITypes.ApplicationID.AppID_ClientApplication, Optional ByVal SearchText As String = "") As DataSet
        Dim theDataset As DataSet = Nothing
        ' Shares SystemLog_Get with the other overload but fills the slots differently.
        ' IntParameter2 carries the application ID instead of an app-only flag, IntParameter3 the
        ' page number instead of a camera ID, and StrParameter1 and StrParameter2 the date text
        ' and search text. StrParameter3 again carries the cached server's ID, so lsi.Server must
        ' be set.
        Dim Parameters As New CommonCMDHeader
        Parameters.IntParameter1 = iLogType
        Parameters.IntParameter2 = iAppID
        Parameters.IntParameter3 = iPageNumber
        Parameters.StrParameter1 = LogDate
        Parameters.StrParameter2 = SearchText
        Parameters.StrParameter3 = lsi.Server.ServerID.ToString
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.SystemLog_Get, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                theDataset = o
            End If
        End If
        Return theDataset
    End Function
#End Region

#End Region

    Public Shared Function GetDirectoryInfo(ByRef strDir As String, ByRef iCameraID As Integer, ByRef lsi As LocalServerItem, Optional ByVal bIsFolder As Boolean = True) As String()
        Dim arLogFiles() As String = Nothing
        Dim Parameters As New CommonCMDHeader
        ' IntParameter1 is 1 when folders are asked for and 0 otherwise; GetFileInfo sends the
        ' same command with it fixed at 0.
        If bIsFolder = True Then
            Parameters.IntParameter1 = 1
        Else
            Parameters.IntParameter1 = 0
        End If
        Parameters.IntParameter2 = iCameraID
        Parameters.StrParameter1 = strDir
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LogFile_GetListofFilesAndFolders, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' A decode error is caught and returns Nothing; strDir and iCameraID are ByRef but are not
        ' changed.
        Try
            If Not bResponse Is Nothing Then
                Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                If o.GetType Is GetType(String()) Then
                    arLogFiles = o
                End If
            End If
        Catch ex As Exception
            arLogFiles = Nothing
        End Try
        ' The server's order is reversed before returning; e.g. a reply {a, b, c} comes back as
        ' {c, b, a}. GetFileInfo returns its reply unreversed.
        If Not arLogFiles Is Nothing Then
            Array.Reverse(arLogFiles)
        End If
        Return arLogFiles
    End Function
    Public Shared Function GetFileInfo(ByRef strDir As String, ByRef iCameraID As Integer, ByRef lsi As LocalServerItem) As String()
        Dim arLogFiles() As String = Nothing
        ' Same command and slots as GetDirectoryInfo with the flag at 0, but the reply is returned
        ' in the server's order and a decode error is not caught.
        Dim Parameters As New CommonCMDHeader
        Parameters.IntParameter1 = 0
        Parameters.IntParameter2 = iCameraID
        Parameters.StrParameter1 = strDir
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LogFile_GetListofFilesAndFolders, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String()) Then
                arLogFiles = o
            End If
        End If
        Return arLogFiles
    End Function


#Region "FacilityMap Functions"
    Public Shared Sub SetFacilityMap(ByRef fm As FaciltyMap, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.FacilityMap_SetMap, lsi.UserName, lsi.Password, lsi.UID, fm)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' After the map is sent, the full list is fetched again and replaces lsi.FacilityMapArray.
        ' GetAllFacilityMaps returns a new empty ArrayList rather than Nothing on failure, so a
        ' failed re-read replaces the cache with an empty list.
        Dim ary As ArrayList = CommandChannelCommands.GetAllFacilityMaps(lsi)
        If Not ary Is Nothing Then
            lsi.FacilityMapArray = ary
        End If
        lsi.NeedsUpdate = True
    End Sub

    Public Shared Function GetFacilityMap(ByVal iMapID As Integer, ByRef lsi As LocalServerItem) As FaciltyMap
        ' Nothing when the reply is missing or not exactly a FaciltyMap.
        Dim fm As FaciltyMap = Nothing
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iMapID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.FacilityMap_GetMap, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(FaciltyMap) Then
                fm = o
            End If
        End If
        Return fm
    End Function
#End Region

#Region "Access Control"

    Public Shared Function TestAccessControlConnection(ByRef aco As AccessControlOptions, ByRef lsi As LocalServerItem) As Boolean
        Dim bReturn As Boolean = False
        ' The options are sent with the test rather than read from the server, and only the String
        ' reply "OK" counts as success.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AccessControl_TestConnection, lsi.UserName, lsi.Password, lsi.UID, aco)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                Dim s As String = o
                If s = "OK" Then
                    bReturn = True
                End If
            End If
        End If
        Return bReturn
    End Function

#Region "Generic Access Control"
    Public Shared Function GetAccessControlGenericDisplayName(ByRef lsi As LocalServerItem) As String
        Dim stmp As String = String.Empty
        Dim Parameters As New CommonCMDHeader
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AccessControl_GetGenericDisplayName, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                stmp = o
            End If
        End If

        ' A missing or empty name becomes "Generic", so callers always get a non-empty label.
        If String.IsNullOrEmpty(stmp) Then stmp = "Generic"
        Return stmp
    End Function
    Public Shared Function GetAccessControlGenericDoorStateSupported(ByRef lsi As LocalServerItem) As Boolean
        ' Left at its default of False, so anything but a Boolean reply reads as not supported;
        ' GetAccessControlGenericPhotoSupported below works the same way.
        Dim bReturn As Boolean
        Dim Parameters As New CommonCMDHeader
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AccessControl_IsDoorPresent, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(Boolean) Then
                bReturn = o
            End If
        End If
        Return bReturn
    End Function
    Public Shared Function GetAccessControlGenericPhotoSupported(ByRef lsi As LocalServerItem) As Boolean
        Dim bReturn As Boolean
        Dim Parameters As New CommonCMDHeader
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AccessControl_IsPhotoPresent, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(Boolean) Then
                bReturn = o
            End If
        End If
        Return bReturn
    End Function

    Public Shared Function GetAllDoorItems(ByRef lsi As LocalServerItem) As List(Of DoorItem)
        ' Empty list, not Nothing, on any failure; GetAvailableDoors, ImportDoorItems,
        ' DeleteDoorItem and DeleteAllDoorItems below fall back the same way.
        Dim nlstDoorItems As New List(Of DoorItem)
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.DoorItem_GetAll, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of DoorItem)) Then
                nlstDoorItems = o
            End If
        End If
        Return nlstDoorItems
    End Function

    Public Shared Function GetAvailableDoors(ByRef aco As AccessControlOptions, ByRef lsi As LocalServerItem) As List(Of DoorItem)
        Dim nlstDoorItems As New List(Of DoorItem)
        ' The passed options are the payload, so the doors come from the options given here rather
        ' than from stored ones.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.DoorItem_GetAvailableDoors, lsi.UserName, lsi.Password, lsi.UID, aco)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of DoorItem)) Then
                nlstDoorItems = o
            End If
        End If
        Return nlstDoorItems
    End Function

    Public Shared Sub UpdateDoorItem(ByRef oDoorItem As DoorItem, ByRef lsi As LocalServerItem)
        ' The whole DoorItem is sent, and no reply is read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.DoorItem_Update, lsi.UserName, lsi.Password, lsi.UID, oDoorItem)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function ImportDoorItems(ByRef lsi As LocalServerItem) As List(Of DoorItem)
        Dim nlstDoorItems As New List(Of DoorItem)
        Dim strTmp As String = ""
        ' An empty string is the payload; the imported list is returned, and lsi is not updated.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.DoorItem_Import, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of DoorItem)) Then
                nlstDoorItems = o
            End If
        End If
        Return nlstDoorItems
    End Function


    Public Shared Sub DeleteLayoutGroup(ByVal iLayoutGroupID As Integer, ByRef lsi As LocalServerItem)
        ' The ID is sent as a bare Integer payload, and the group list is then re-read into
        ' lsi.LayoutGroups, so a failed re-read empties that cache.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LayoutGroup_Delete, lsi.UserName, lsi.Password, lsi.UID, iLayoutGroupID)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.LayoutGroups = GetLayoutGroups(lsi)
    End Sub

    Public Shared Sub UpdateLayoutGroup(ByRef lg As LayoutGroup, ByRef lsi As LocalServerItem)
        ' The whole LayoutGroup is sent, followed by the same re-read into lsi.LayoutGroups as
        ' DeleteLayoutGroup.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LayoutGroup_Update, lsi.UserName, lsi.Password, lsi.UID, lg)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.LayoutGroups = GetLayoutGroups(lsi)
    End Sub

    Public Shared Function DeleteDoorItem(ByRef oDoorItem As DoorItem, ByRef lsi As LocalServerItem) As List(Of DoorItem)
        ' Returns the door list carried in the server's reply to the delete, so one round trip
        ' both deletes and gives the updated list; an empty list on failure.
        Dim nlstDoorItems As New List(Of DoorItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.DoorItem_Delete, lsi.UserName, lsi.Password, lsi.UID, oDoorItem)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of DoorItem)) Then
                nlstDoorItems = o
            End If
        End If
        Return nlstDoorItems
    End Function

    Public Shared Function DeleteAllDoorItems(ByRef lsi As LocalServerItem) As List(Of DoorItem)
        Dim nlstDoorItems As New List(Of DoorItem)
        Dim strTmp As String = ""
        ' Same reply handling as DeleteDoorItem, with an empty string as the payload.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.DoorItem_DeleteAll, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of DoorItem)) Then
                nlstDoorItems = o
            End If
        End If
        Return nlstDoorItems
    End Function

    Public Shared Function GetAccessControlCustomerPhoto(ByVal iCust_ID As Integer, ByRef lsi As LocalServerItem, Optional strCustomerID As String = "") As Byte()
        Dim Parameters As New CommonCMDHeader()
        ' A customer ID string longer than two characters takes precedence and replaces iCust_ID
        ' with -1. E.g. "A123" sends -1 and "A123", while "12" or the empty default keeps the
        ' numeric ID and sends it alongside the string.
        If Len(strCustomerID) > 2 Then iCust_ID = -1
        Parameters.IntParameter1 = iCust_ID
        Parameters.StrParameter1 = strCustomerID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AccessControl_GetCustomerPhoto, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        ' The raw reply bytes are returned without deserializing, so the caller gets the bytes as
        ' they arrived or Nothing.
        Return VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Function
#End Region
#End Region

#Region "Facility Map"
    Public Shared Function GetAllFacilityMaps(ByRef lsi As LocalServerItem) As ArrayList
        ' Starts as a new ArrayList, so the method never returns Nothing; SetFacilityMap and
        ' DeleteFacilityMap rely on that when they replace their cache.
        Dim aryReturn As New ArrayList
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.FacilityMaps_GetAll, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(ArrayList) Then
                aryReturn = o
            End If
        End If
        Return aryReturn
    End Function
#End Region

    Public Shared Function GetServerRegistrationInformation(ByRef lsi As LocalServerItem) As RegActInformation
        ' Nothing when the reply is missing or not exactly a RegActInformation.
        Dim ri As RegActInformation = Nothing
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Registration_Get, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(RegActInformation) Then
                ri = o
            End If
        End If
        Return ri
    End Function

#Region " User Setup Functions "
    Public Shared Function GetAllUsers(ByRef lsi As LocalServerItem) As UserSetup
        ' Nothing, not an empty object, when the reply is missing or not exactly a UserSetup.
        Dim us As UserSetup = Nothing
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.UserSetup_Get, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(UserSetup) Then
                us = o
            End If
        End If
        Return us
    End Function
    ''' <summary>
    ''' Get the current logged in users groups
    ''' </summary>
    Public Shared Function GetUserGroups(ByRef lsi As LocalServerItem) As String
        ' The groups arrive as one String; String.Empty on failure.
        Dim str As String = String.Empty
        Dim Parameters As New CommonCMDHeader()
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.User_GetGroups, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                str = o
            End If
        End If

        Return str
    End Function
#End Region

    Public Shared Sub DeleteFacilityMap(ByVal iMapID As Integer, ByRef lsi As LocalServerItem)
        ' The map ID is sent as a bare Integer, then the same facility-map re-read as in
        ' SetFacilityMap replaces lsi.FacilityMapArray and NeedsUpdate is set.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.FacilityMap_Delete, lsi.UserName, lsi.Password, lsi.UID, iMapID)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Dim ary As ArrayList = GetAllFacilityMaps(lsi)
        If Not ary Is Nothing Then
            lsi.FacilityMapArray = ary
        End If
        lsi.NeedsUpdate = True
    End Sub

    Public Shared Function GetServerStatus(ByRef lsi As LocalServerItem) As HealthMonitorStatus
        ' Nothing when the reply is missing or not exactly a HealthMonitorStatus.
        Dim hms As HealthMonitorStatus = Nothing
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Server_GetStatus, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(HealthMonitorStatus) Then
                hms = o
            End If
        End If
        Return hms
    End Function


#Region "Tasks"
    Public Shared Function GetAllTasks(ByRef lsi As LocalServerItem) As List(Of VITask)
        ' Nothing, not an empty list, when the reply is missing, fails to decode or is not exactly
        ' a List(Of VITask), so callers must test for Nothing.
        Dim lstTasks As List(Of VITask) = Nothing
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Task_Get, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Try
                Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                If o.GetType Is GetType(List(Of VITask)) Then
                    lstTasks = o
                End If
            Catch ex As Exception
            End Try
        End If
        Return lstTasks
    End Function
    Public Shared Sub UpdateTaskInformation(ByRef vTask As VITask, ByRef lsi As LocalServerItem)
        ' Unlike the client-task methods further down, no list is re-read; only NeedsUpdate is
        ' set.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Task_Update, lsi.UserName, lsi.Password, lsi.UID, vTask)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.NeedsUpdate = True
    End Sub
    Public Shared Sub DeleteTask(ByRef vTask As VITask, ByRef lsi As LocalServerItem)
        ' The whole VITask is the delete payload; as with updates, only NeedsUpdate is set.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Task_Delete, lsi.UserName, lsi.Password, lsi.UID, vTask)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.NeedsUpdate = True
    End Sub
#End Region

    Public Shared Sub UpdateUserSetup(ByRef us As UserSetup, ByRef lsi As LocalServerItem)
        ' No reply is read; NeedsUpdate is set.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.UserSetup_Update, lsi.UserName, lsi.Password, lsi.UID, us)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.NeedsUpdate = True
    End Sub
    Public Shared Sub RefreshUserSetup(ByRef lsi As LocalServerItem)
        ' An empty string is the payload, no reply is read and NeedsUpdate is not set.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.UserSetup_Refresh, lsi.UserName, lsi.Password, lsi.UID, "")
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

#Region " IPDigital Input"
    Public Shared Function GetDInput(ByVal iCameraID As Integer, ByVal iDIn As Integer, ByRef lsi As LocalServerItem) As IPCDigitalIn
        ' The input is addressed by camera ID and input number in the first two integer slots;
        ' Nothing when the reply is not exactly an IPCDigitalIn.
        Dim dInput As IPCDigitalIn = Nothing
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iCameraID
        Header.IntParameter2 = iDIn
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.IPCDigitalInput_GetDInput, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(IPCDigitalIn) Then
                dInput = o
            End If
        End If
        Return dInput
    End Function

    Public Shared Sub SetDInput(ByRef dInput As IPCDigitalIn, ByRef lsi As LocalServerItem)
        ' The whole IPCDigitalIn is sent, with no reply read, and NeedsUpdate is set; DeleteDInput
        ' below does the same with the remove command.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.IPCDigitalInput_SetDInput, lsi.UserName, lsi.Password, lsi.UID, dInput)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.NeedsUpdate = True
    End Sub
    Public Shared Sub DeleteDInput(ByRef dInput As IPCDigitalIn, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.IPCDigitalInput_RemoveDInput, lsi.UserName, lsi.Password, lsi.UID, dInput)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.NeedsUpdate = True
    End Sub
#End Region


#Region "Button Input Functions"
    Public Shared Sub TaskButtonPressed(ByVal iButtonID As Integer, ByRef lsi As LocalServerItem)
        ' Pressed and released are separate commands, each carrying only the button ID in
        ' IntParameter1.
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iButtonID

        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Task_ButtonPressed, lsi.UserName, lsi.Password, lsi.UID, Header)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Sub TaskButtonReleased(ByVal iButtonID As Integer, ByRef lsi As LocalServerItem)
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iButtonID

        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Task_ButtonReleased, lsi.UserName, lsi.Password, lsi.UID, Header)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
#End Region

#Region "Server Registration"
    Public Shared Sub SetServerRegistration(ByRef ri As RegActInformation, ByRef lsi As LocalServerItem)
        ' The whole RegActInformation is sent, and no reply is read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Registration_Set, lsi.UserName, lsi.Password, lsi.UID, ri)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

#End Region

#Region "Activity Reports"
    Public Shared Function GetVideoLogInformation(ByVal iCameraID As Integer, ByVal iType As Integer, ByRef lsi As LocalServerItem, Optional ByVal strStartTime As String = "", _
                                                  Optional ByVal strEndTime As String = "", Optional ByVal iNumberOfRecords As Integer = 0) As DataSet
        ' Both overloads use ActivityReport_GetInformation. This one names a single camera in
        ' IntParameter1, puts the record count in IntParameter3 (0 by default) and leaves
        ' StrParameter3 empty. The other sends camera ID 0 with a camera list in StrParameter3.
        Dim Header As New CommonCMDHeader
        Dim ds As DataSet = Nothing
        Header.IntParameter1 = iCameraID
        Header.IntParameter2 = iType
        Header.IntParameter3 = iNumberOfRecords
        Header.StrParameter1 = strStartTime
        Header.StrParameter2 = strEndTime
        Header.StrParameter3 = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ActivityReport_GetInformation, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                ds = o
            End If
        End If
        Return ds
    End Function

    Public Shared Function GetVideoLogInformation(ByVal strCameraList As String, ByVal iType As Integer, ByRef lsi As LocalServerItem, Optional ByVal strStartTime As String = "", Optional ByVal strEndTime As String = "") As DataSet
        ' Camera ID 0 with the caller's camera list string in StrParameter3; IntParameter3 keeps
        ' whatever a new CommonCMDHeader holds.
        Dim Header As New CommonCMDHeader
        Dim ds As DataSet = Nothing
        Header.IntParameter1 = 0
        Header.IntParameter2 = iType
        Header.StrParameter1 = strStartTime
        Header.StrParameter2 = strEndTime
        Header.StrParameter3 = strCameraList
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ActivityReport_GetInformation, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                ds = o
            End If
        End If
        Return ds
    End Function

    Public Shared Function GetUserList(ByRef lsi As LocalServerItem) As String
        ' The users come as one String; String.Empty on failure.
        Dim strList As String = String.Empty
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Users_GetLists, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                strList = o
            End If
        End If
        Return strList
    End Function

#End Region

#Region "Http Request "
    Public Shared Function GetOnlineUserList(ByRef lsi As LocalServerItem) As List(Of String)
        ' Nothing when the reply is missing or not exactly a List(Of String).
        Dim colOfUsers As List(Of String) = Nothing
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Users_GetOnlineUsers, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of String)) Then
                colOfUsers = o
            End If
        End If
        Return colOfUsers
    End Function
#End Region

#Region "Video Information Functions"
    Public Shared Function GetVideoInformation(ByVal iCameraID As Integer, ByVal iType As Integer, ByRef lsi As LocalServerItem, Optional ByVal strStartTime As String = "", _
                                               Optional ByVal strEndTime As String = "") As DataSet
        ' Camera ID, type and optional start and end times go in the same slots as the
        ' single-camera GetVideoLogInformation, but under VideoInfo_GetInformation.
        Dim Header As New CommonCMDHeader
        Dim ds As DataSet = Nothing
        Header.IntParameter1 = iCameraID
        Header.IntParameter2 = iType
        Header.StrParameter1 = strStartTime
        Header.StrParameter2 = strEndTime
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VideoInfo_GetInformation, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                ds = o
            End If
        End If
        Return ds
    End Function

#End Region


#Region "Layout Functions"
    Public Shared Function GetServerLayouts(ByRef lsi As LocalServerItem) As DataSet
        ' Nothing on failure; UpdateLayoutOrder tests for that before reading the rows.
        Dim theDataset As DataSet = Nothing
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Layout_GetServerLayouts, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                theDataset = o
            End If
        End If
        Return theDataset
    End Function
    Public Shared Function SetServerLayout(ByRef sLayout As LayoutClass, ByRef lsi As LocalServerItem) As Integer
        ' Returns 0 without sending anything when lsi, its Server or the layout is missing.
        If lsi Is Nothing Then Return 0
        If lsi.Server Is Nothing Then Return 0
        If sLayout Is Nothing Then Return 0
        ' The layout is bound to the cached server's ID before sending, overwriting any ServerID
        ' it had.
        sLayout.ServerID = lsi.Server.ServerID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Layout_SetServerLayout, lsi.UserName, lsi.Password, lsi.UID, sLayout)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Dim iLayoutID As Integer
        If Not bResponse Is Nothing Then
            Dim o = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            ' Only an Integer reply sets the new ID on the layout. Otherwise the method returns 0
            ' and the layout keeps its previous LayoutID, yet the cache refresh below still runs.
            If o.GetType Is GetType(Integer) Then
                iLayoutID = o
                sLayout.LayoutID = iLayoutID
            End If
        End If
        ' The layout cache is flagged and rebuilt whether or not an ID came back.
        lsi.NeedsUpdateLayouts = True
        lsi.InitializeLayouts()
        lsi.NeedsUpdate = True
        Return iLayoutID
    End Function
    Public Shared Sub DeleteServerLayout(ByVal iLayoutID As Integer, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Layout_DeleteServerLayout, lsi.UserName, lsi.Password, lsi.UID, iLayoutID)
        ' InitializeLayouts runs right after the send, without setting NeedsUpdateLayouts first as
        ' SetServerLayout does.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.InitializeLayouts()
        lsi.NeedsUpdate = True
    End Sub
#End Region

#Region "PTZ CONTROL FUNCTIONS"
    Public Shared Sub SendPTZCommand(ByRef lsi As LocalServerItem, ByVal iCameraID As Integer, ByVal iSpeed As Integer, ByVal iIntParam3 As Integer, ByVal strParam1SubCommand As String, ByVal strParam2 As String, ByVal strParam3 As String)
        ' Slots: camera ID, speed, a third integer, a sub-command string and two further strings,
        ' passed through as given. A reply is requested but not read; GetPTZCommand builds the
        ' same header and returns the decoded reply.
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iCameraID
        Header.IntParameter2 = iSpeed
        Header.IntParameter3 = iIntParam3
        Header.StrParameter1 = strParam1SubCommand
        Header.StrParameter2 = strParam2
        Header.StrParameter3 = strParam3
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.PTZ_Command, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Function GetPTZCommand(ByRef lsi As LocalServerItem, ByVal iCameraID As Integer, ByVal iSpeed As Integer, ByVal iIntParam3 As Integer, ByVal strParam1SubCommand As String, ByVal strParam2 As String, ByVal strParam3 As String) As Object
        ' Returns the decoded reply untyped, or Nothing on a missing reply or a decode error, so
        ' callers must check its type themselves.
        Dim oRet As Object = Nothing
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iCameraID
        Header.IntParameter2 = iSpeed
        Header.IntParameter3 = iIntParam3
        Header.StrParameter1 = strParam1SubCommand
        Header.StrParameter2 = strParam2
        Header.StrParameter3 = strParam3
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.PTZ_Command, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Try
            If Not bResponse Is Nothing Then
                oRet = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            End If
        Catch ex As Exception

        End Try
        Return oRet
    End Function
#End Region

    Public Shared Sub FixMediaFile(ByRef fOptions As FixOptions, ByRef lsi As LocalServerItem)
        ' The whole FixOptions object is sent, and no reply is read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VIMedia_FixIndex, lsi.UserName, lsi.Password, lsi.UID, fOptions)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub


#Region "Email Functions"
    Public Shared Sub SendTestEmail(ByRef strDest As String, ByRef lsi As LocalServerItem, Optional ByVal strFromAddress As String = "")
        ' The destination, the current user name and an optional sender address travel in the
        ' three string slots, so the user name goes both in the header credentials and in
        ' StrParameter2.
        Dim Header As New CommonCMDHeader
        Header.StrParameter1 = strDest
        Header.StrParameter2 = lsi.UserName
        Header.StrParameter3 = strFromAddress
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Email_SendTest, lsi.UserName, lsi.Password, lsi.UID, Header)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
#End Region

#Region "Clear Logs"

    Public Shared Sub ClearAlarmLog(ByRef lsi As LocalServerItem)
        Dim strTmp As String = String.Empty
        ' No filter is sent: the payload is an empty string, and no reply is read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AlarmLog_Delete, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Sub ClearSystemLog(ByRef lsi As LocalServerItem)
        Dim strTmp As String = String.Empty
        ' Same as ClearAlarmLog but with SystemLog_Clear.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.SystemLog_Clear, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
#End Region

#Region "Send Events"
    Public Shared Sub SendGenericEventMessage(ByRef sei As ServerEventItem, ByRef lsi As LocalServerItem)
        ' The whole ServerEventItem is sent, and no reply is read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.SystemEvents_SendEvent, lsi.UserName, lsi.Password, lsi.UID, sei)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
#End Region

#Region "VideoSetting Functions"
    Public Shared Sub SetSingleVideoSetting(ByVal c As Camera, ByVal iSetType As VITypes.VideoSetType, ByVal iValue As Integer, ByRef lsi As LocalServerItem)
        ' With the service version, the camera ID, setting kind and value go to the server in the
        ' integer slots; otherwise the value is applied straight to the camera's local stream.
        If [LIB].Board.ServiceVersion Then
            Dim Header As New CommonCMDHeader
            Header.IntParameter1 = c.CameraID
            Header.IntParameter2 = iSetType
            Header.IntParameter3 = iValue
            Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VideoInformation_Set, lsi.UserName, lsi.Password, lsi.UID, Header)
            VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        Else
            Dim VidStream As VIStream = Board.GetStream(c)
            ' A camera with no local stream is skipped silently, and a setting kind without a
            ' matching case below does nothing.
            If VidStream Is Nothing Then Exit Sub
            Select Case iSetType
                Case VITypes.VideoSetType.VS_BRIGHTNESS
                    VidStream.SetBrightness(iValue)
                Case VITypes.VideoSetType.VS_CONTRAST
                    VidStream.SetContrast(iValue)
                Case VITypes.VideoSetType.VS_HUE
                    VidStream.setHue(iValue)
                Case VITypes.VideoSetType.VS_SHARPNESS
                    VidStream.SetSharpness(iValue)
                Case VITypes.VideoSetType.VS_SATURATION
                    VidStream.SetSaturation(iValue)
                Case VITypes.VideoSetType.VS_RGB_RED
                    VidStream.setRGBRed(iValue)
                Case VITypes.VideoSetType.VS_RGB_GREEN
                    VidStream.setRGBGreen(iValue)
                Case VITypes.VideoSetType.VS_RGB_BLUE
                    VidStream.setRGBBlue(iValue)
            End Select
        End If
    End Sub

#End Region

#Region "Digital Decoder"
#Region "Camera Decoder Function"

    Public Shared Function GetAllNetworkDecoders(ByRef lsi As LocalServerItem) As List(Of NetworkDecoder)
        ' Nothing when the reply is missing or not exactly a List(Of NetworkDecoder).
        Dim nlstNetworkDecoders As List(Of NetworkDecoder) = Nothing
        Dim strTmp As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.NetworkDecoder_GetNetworkDecoders, lsi.UserName, lsi.Password, lsi.UID, strTmp)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of NetworkDecoder)) Then
                nlstNetworkDecoders = o
            End If
        End If
        Return nlstNetworkDecoders
    End Function
    Public Shared Function RefreshNetworkDecoderVideoSrc(ByRef nd As NetworkDecoder, ByRef lsi As LocalServerItem) As List(Of NetworkDecoder)
        ' The decoder is the payload, and the reply is a whole List(Of NetworkDecoder), not just
        ' this decoder's sources; Nothing on failure.
        Dim nlstNetworkDecoders As List(Of NetworkDecoder) = Nothing
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.NetworkDecoder_GetVideoSources, lsi.UserName, lsi.Password, lsi.UID, nd)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of NetworkDecoder)) Then
                nlstNetworkDecoders = o
            End If
        End If
        Return nlstNetworkDecoders
    End Function
    Public Shared Sub SetNetworkDecoder(ByRef nd As NetworkDecoder, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.NetworkDecoder_SetNetworkDecoder, lsi.UserName, lsi.Password, lsi.UID, nd)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' The cached decoder with the same DecoderID is replaced by nd. The loop removes the first
        ' match and leaves at once, since going on enumerating after Remove would throw. nd is
        ' then appended, so an edited decoder moves to the end of the list, and a new one is
        ' simply added.
        If Not lsi Is Nothing AndAlso Not lsi.Server Is Nothing Then
            For Each decd As NetworkDecoder In lsi.Server.NetworkDecoders
                If decd.DecoderID = nd.DecoderID Then
                    lsi.Server.NetworkDecoders.Remove(decd)
                    Exit For
                End If
            Next
            lsi.Server.NetworkDecoders.Add(nd)
        End If
    End Sub
    Public Shared Sub DeleteNetworkDecoder(ByRef nd As NetworkDecoder, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.NetworkDecoder_DeleteNetworkDecoder, lsi.UserName, lsi.Password, lsi.UID, nd)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' Same search as in SetNetworkDecoder: only the first cached decoder with a matching
        ' DecoderID is removed, and nothing is appended.
        If Not lsi Is Nothing AndAlso Not lsi.Server Is Nothing Then
            For Each decd As NetworkDecoder In lsi.Server.NetworkDecoders
                If decd.DecoderID = nd.DecoderID Then
                    lsi.Server.NetworkDecoders.Remove(decd)
                    Exit For
                End If
            Next
        End If
    End Sub
    Public Shared Sub GoToVideoSource(ByVal iDecoderID As Integer, ByVal iVideoSrcID As Integer, ByRef lsi As LocalServerItem)
        Dim Header As New CommonCMDHeader
        ' The decoder ID goes in IntParameter1 and the video source ID in IntParameter2; no reply
        ' is read.
        Header.IntParameter1 = iDecoderID
        Header.IntParameter2 = iVideoSrcID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.NetworkDecoder_GoToVideoSource, lsi.UserName, lsi.Password, lsi.UID, Header)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Sub AddVideoSource(ByRef vs As VideoSource, ByRef lsi As LocalServerItem)
        ' The whole VideoSource is sent, and no reply is read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.NetworkDecoder_AddVideoSource, lsi.UserName, lsi.Password, lsi.UID, vs)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Sub DeleteVideoSource(ByRef vs As VideoSource, ByRef lsi As LocalServerItem)
        Dim Header As New CommonCMDHeader
        ' Deletion is addressed by decoder ID and source ID, rather than by sending the whole
        ' VideoSource as AddVideoSource does.
        Header.IntParameter1 = vs.DecoderID
        Header.IntParameter2 = vs.ID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.NetworkDecoder_DeleteVideoSource, lsi.UserName, lsi.Password, lsi.UID, Header)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
#End Region
#End Region

    Public Shared Function AutoUpdate(ByVal strSourceFile As String, ByVal strDestFile As String, ByRef lsi As LocalServerItem) As Boolean
        Dim nlstNetworkDecoders As List(Of NetworkDecoder) = Nothing
        Dim Header As New CommonCMDHeader
        ' Asks for the file named by strSourceFile with GetFile_Type1, and returns the Boolean
        ' from VI.GetRemoteRequestSaveToFile, which is given strDestFile.
        Header.StrParameter1 = strSourceFile
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.GetFile_Type1, lsi.UserName, lsi.Password, lsi.UID, Header)
        Return VI.GetRemoteRequestSaveToFile(lsi.IPAddress, mHeader, lsi.Port, strDestFile)
    End Function

#Region "Force Record Mode Commands"
    Public Shared Sub ForceRecordMode(ByVal iCameraID As Integer, ByVal iMode As Integer, ByRef lsi As LocalServerItem)
        ' Same command and slots as SetForceRecordMode, with the mode as a plain Integer.
        Dim Parameters As New CommonCMDHeader()
        Parameters.IntParameter1 = iCameraID
        Parameters.IntParameter2 = iMode

        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ForcedRecordMode_Set, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
#End Region

    Public Shared Sub RenameFile(ByRef vfi As VideoFileItem, ByRef lsi As LocalServerItem)
        Dim nlstNetworkDecoders As List(Of NetworkDecoder) = Nothing
        Dim Header As New CommonCMDHeader
        ' The current and new names come from the VideoFileItem.
        Header.StrParameter1 = vfi.FileName
        Header.StrParameter2 = vfi.UpdatedFile
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.FileSystem_RenameFile, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            ' A Boolean True reply makes the change permanent on the item, and False shows an
            ' error box; a missing or other reply does neither and leaves the item unchanged.
            If o.GetType Is GetType(Boolean) Then
                If CBool(o) Then
                    vfi.MakeChangePermenant()
                Else
                    MessageBox.Show(My.Resources.ErrorFileRename, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

    Public Shared Function GetFileStorageSizeByCamera(ByVal iCameraID As Integer, ByRef lsi As LocalServerItem) As Long
        Dim Header As New CommonCMDHeader
        ' IntParameter1 is 1 here and 0 in GetFileStorageSizeByServer, the only difference in how
        ' the two requests are built apart from the path.
        Header.IntParameter1 = 1
        ' With no cached server, 0 is returned without a request.
        If lsi.Server Is Nothing Then Return 0
        ' If no cached camera matches iCameraID, StrParameter1 stays unset and the request is
        ' still sent.
        For Each cma As Camera In lsi.Server.Cameras
            If cma.CameraID = iCameraID Then
                Header.StrParameter1 = cma.RecordingLocalDataPath
                ' A camera without its own recording path falls back to the server's data path
                ' plus a folder named by address and ID; e.g. data path P, address A and camera 7
                ' give P\A-7.
                If Len(Header.StrParameter1) < 1 Then
                    Header.StrParameter1 = lsi.Server.LocalDataPath & "\" & cma.IPAddress & "-" & cma.CameraID
                End If
                Exit For
            End If
        Next
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.FileSystem_GetFileStorageSize, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            ' Only an exact Long reply counts; any other reply, including an Integer, returns 0.
            If o.GetType Is GetType(Long) Then
                Return CLng(o)
            End If
        End If
        Return 0
    End Function
    Public Shared Function GetFileStorageSizeByServer(ByRef lsi As LocalServerItem) As String
        ' The size comes back as the server's String, unlike the per-camera Long; String.Empty on
        ' failure.
        Dim strTmp As String = String.Empty
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = 0
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.FileSystem_GetFileStorageSize, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(String) Then
                strTmp = CStr(o)
            End If
        End If
        Return strTmp
    End Function

    Public Shared Function GetNumberOfDaysOfVideo(ByVal iCameraID As Integer, ByRef lsi As LocalServerItem) As Integer
        Dim strTmp As String = String.Empty
        ' The path is chosen as in GetFileStorageSizeByCamera; with no cached server or no
        ' matching camera, an empty path is sent.
        If Not lsi.Server Is Nothing Then
            For Each cma As Camera In lsi.Server.Cameras
                If cma.CameraID = iCameraID Then
                    strTmp = cma.RecordingLocalDataPath
                    If Len(strTmp) < 1 Then
                        strTmp = lsi.Server.LocalDataPath & "\" & cma.IPAddress & "-" & cma.CameraID.ToString
                    End If
                    Exit For
                End If
            Next
        End If
        ' The result is the number of entries GetDirectoryInfo lists with its folder flag set;
        ' e.g. 30 folders give 30, and a failed listing gives 0.
        Dim strLogFiles() As String = CommandChannelCommands.GetDirectoryInfo(strTmp, iCameraID, lsi)
        If strLogFiles Is Nothing Then
            Return 0
        Else
            Return strLogFiles.Length
        End If
    End Function

#Region "General AcessControl functions"
    Public Shared Sub SetAccessControlInfo(ByRef aco As AccessControlOptions, ByRef lsi As LocalServerItem)
        ' The whole AccessControlOptions object is sent, and no reply is read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AccessControlOptions_Set, lsi.UserName, lsi.Password, lsi.UID, aco)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Function GetAccessControlInfo(ByRef lsi As LocalServerItem) As AccessControlOptions
        ' Nothing when the reply is missing or not exactly an AccessControlOptions.
        Dim aco As AccessControlOptions = Nothing
        Dim strData As String = ""
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.AccessControlOptions_Get, lsi.UserName, lsi.Password, lsi.UID, strData)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(AccessControlOptions) Then
                aco = o
            End If
        End If
        Return aco
    End Function
#End Region

#Region "Get Camera Settings"
    Public Shared Sub GetCameraSetting(ByRef lsi As LocalServerItem, ByRef cam As Camera, Optional ByVal eGetCamInfo As VITypes.GetCameraSetting = VITypes.GetCameraSetting.GCS_ALL)
        Dim Parameters As New CommonCMDHeader
        ' The camera ID and the part to fetch, GCS_ALL by default, go in the first two integer
        ' slots.
        Parameters.IntParameter1 = cam.CameraID
        Parameters.IntParameter2 = eGetCamInfo
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_GetSetting, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim oTemp As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            ' Because cam is ByRef, a full Camera reply replaces the caller's object outright,
            ' while a Video or Audio settings reply updates only that part of the existing camera.
            ' A String reply or any other type leaves the camera unchanged.
            If oTemp.GetType Is GetType(Camera) Then
                cam = oTemp
            ElseIf oTemp.GetType Is GetType(CameraSetting.Video) Then
                cam.VideoSettings = oTemp
            ElseIf oTemp.GetType Is GetType(CameraSetting.Audio) Then
                cam.AudioSettings = oTemp
            ElseIf oTemp.GetType Is GetType(String) Then
                Return
            End If
        End If
    End Sub
#End Region

#Region "Live View"
    Public Shared Function GetAllLiveViews(ByRef lsi As LocalServerItem) As List(Of LiveView)
        ' Returns a new empty list when the reply is missing or not exactly a List(Of LiveView).
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LiveView_GetAll, lsi.UserName, lsi.Password, lsi.UID, 1)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of LiveView)) Then
                Return CType(o, List(Of LiveView))
            End If
        End If
        Return New List(Of LiveView)
    End Function

    Public Shared Sub SetLiveView(ByVal lv As LiveView, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LiveView_Set, lsi.UserName, lsi.Password, lsi.UID, lv)
        ' A reply is requested but not read.
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Sub DeleteLiveView(ByVal iLiveViewID As Integer, ByRef lsi As LocalServerItem)
        Dim Parameters As New CommonCMDHeader
        Parameters.IntParameter1 = iLiveViewID
        ' The live view is addressed only by its ID in IntParameter1; the reply is not read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LiveView_Delete, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

#End Region

    Public Shared Function GetVideoWallItems(ByRef lsi As LocalServerItem) As List(Of VideoWallItem)
        ' Empty list on failure; a matching reply is returned directly instead of through this
        ' list.
        Dim aryVideWallItems As New List(Of VideoWallItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VideoWall_GetAll, lsi.UserName, lsi.Password, lsi.UID, 1)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of VideoWallItem)) Then
                Return CType(o, List(Of VideoWallItem))
            End If
        End If
        Return aryVideWallItems
    End Function

    Public Shared Sub ChangeVideoWallLayout(ByVal vwMonitorID As Integer, ByVal iDisplayType As Integer, ByVal iLayoutType As Integer, ByVal strLayoutClass As String, ByRef lsi As LocalServerItem)
        Dim Header As New CommonCMDHeader
        ' The layout type goes in IntParameter2 and the display type in IntParameter3, the reverse
        ' of their order in the parameter list.
        Header.IntParameter1 = vwMonitorID
        Header.IntParameter2 = iLayoutType
        Header.IntParameter3 = iDisplayType
        Header.StrParameter1 = strLayoutClass
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VideoWall_ChangeLayout, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function GetAllPtzPriorities(ByRef lsi As LocalServerItem) As List(Of PTZPriority)
        ' Empty list when the reply is missing or not exactly a List(Of PTZPriority).
        Dim lstPriorities As New List(Of PTZPriority)
        Dim Parameters As New CommonCMDHeader()
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ptzPriority_GetAll, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of PTZPriority)) Then
                lstPriorities = o
            End If
        End If
        Return lstPriorities
    End Function
    Public Shared Sub SavePtzPriorities(ByVal lstPtzPris As List(Of PTZPriority), ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ptzPriority_Save, lsi.UserName, lsi.Password, lsi.UID, lstPtzPris)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        ' The cache is replaced by the very list object that was sent, whatever the reply, so
        ' later changes the caller makes to that list also show in lsi.PTZPrioritys.
        lsi.PTZPrioritys = lstPtzPris
    End Sub

    Public Shared Sub DeletePtzPriority(ByVal ptzPri As PTZPriority, ByRef lsi As LocalServerItem)
        ' The priority is sent whole, and lsi.PTZPrioritys is not updated here.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ptzPriority_Delete, lsi.UserName, lsi.Password, lsi.UID, ptzPri)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function GetDateTimeTracker(ByVal iCameraID As Integer, ByVal strDay As String, ByRef lsi As LocalServerItem) As VideoPerMinute
        Dim pm As VideoPerMinute = Nothing
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iCameraID
        Header.StrParameter1 = strDay
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Video_GetTimeStamp, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            ' Only a reply of exactly 192 bytes is wrapped as it is; any other length, or no
            ' reply, falls through to the zero-filled buffer below.
            If bResponse.Length = 192 Then
                pm = New VideoPerMinute(bResponse)
                pm.CameraID = iCameraID
                pm.DayOfVideo = strDay
            End If
        End If

        If pm Is Nothing Then
            ' New Byte(191) gives upper bound 191, so 192 elements, the same length accepted
            ' above. The caller therefore always gets a VideoPerMinute with the camera ID and day
            ' set, never Nothing.
            bResponse = New Byte(191) {}
            pm = New VideoPerMinute(bResponse)
            pm.CameraID = iCameraID
            pm.DayOfVideo = strDay
        End If

        Return pm

    End Function

    Public Shared Sub SP_CloseWriter(ByVal camList As List(Of Integer), ByRef lsi As LocalServerItem)
        ' Nothing or an empty camera list sends nothing; otherwise the list of camera IDs is the
        ' Data_Reconnect payload.
        If camList Is Nothing Then Exit Sub
        If camList.Count = 0 Then Exit Sub

        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Data_Reconnect, lsi.UserName, lsi.Password, lsi.UID, camList)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Sub DoSpecialAuxFunction(ByVal iCameraID As Integer, ByVal iAuxCommand As Integer, lsi As LocalServerItem)
        Dim Header As New CommonCMDHeader
        ' The camera ID and auxiliary command go in the first two integer slots, and the reply is
        ' not read.
        Header.IntParameter1 = iCameraID
        Header.IntParameter2 = iAuxCommand
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_DoSpecialAuxFunction, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Function GetVideoFileForDate(ByVal iCameraID As Integer, ByVal dtDate As DateTime, ByRef lsi As LocalServerItem) As List(Of VISPlayer.SP_VideoFile)
        Dim aryVideoFiles As New List(Of VISPlayer.SP_VideoFile)
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iCameraID
        Header.IntParameter2 = 1000
        ' The date is sent as its Ticks count in text, so the full date and time of day travel
        ' without any culture formatting.
        Header.StrParameter1 = dtDate.Ticks.ToString
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.VideoFile_GetForDate, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of VISPlayer.SP_VideoFile)) Then
                Return CType(o, List(Of VISPlayer.SP_VideoFile))
            End If
        End If
        Return aryVideoFiles
    End Function


    Public Shared Function GetServerStartStopHistory(ByVal iServerId As Integer, ByRef lsi As LocalServerItem) As DataSet
        ' Returns this new, empty DataSet rather than Nothing on failure, unlike the log getters.
        Dim ds As New DataSet
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ServerStartStopHistory_Get, lsi.UserName, lsi.Password, lsi.UID, iServerId)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                Return CType(o, DataSet)
            End If
        End If
        Return ds
    End Function

    Public Shared Sub SetLockPTZCommand(ByVal iCameraID As Integer, ByVal bLock As Boolean, ByRef lsi As LocalServerItem)
        Dim Parameters As New CommonCMDHeader
        Parameters.IntParameter1 = iCameraID
        ' The lock flag is sent as 1 or 0 explicitly, and the reply is not read.
        Parameters.IntParameter2 = IIf(bLock = True, 1, 0)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_LockPTZ, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function GetLiveSnapshot(ByVal iCameraID As Integer, ByRef lsi As LocalServerItem) As Image
        Dim img As Image = Nothing
        Dim Header As New CommonCMDHeader
        Header.IntParameter1 = iCameraID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_GetLiveSnapshot, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(Byte()) Then
            End If
        End If
        Return img
    End Function

    Public Shared Function GetTextDataByID(ByVal iStartID As Integer, ByVal iStopID As Integer, ByRef lsi As LocalServerItem) As DataSet
        Dim dataset As DataSet = Nothing
        Dim Header As New CommonCMDHeader
        ' The start and stop IDs go in the first two integer slots; Nothing unless a DataSet comes
        ' back.
        Header.IntParameter1 = iStartID
        Header.IntParameter2 = iStopID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_GetLiveSnapshot, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                dataset = CType(o, DataSet)
            End If
        End If
        Return dataset
    End Function

    Public Shared Function GetTextDataByQuery(ByVal strQuery As String, ByRef lsi As LocalServerItem) As DataSet
        Dim dataset As DataSet = Nothing
        Dim Header As New CommonCMDHeader
        ' The query text is passed through unchanged in StrParameter1; Nothing unless a DataSet
        ' comes back.
        Header.StrParameter1 = strQuery
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.Camera_GetLiveSnapshot, lsi.UserName, lsi.Password, lsi.UID, Header)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataSet) Then
                dataset = CType(o, DataSet)
            End If
        End If
        Return dataset
    End Function

#Region "Server Connection Information"


    ''' <summary>
    ''' Get a LocalServerItem collection of all servers and connection information.  Only the IP Address, Port, Name and the current credentials are filled in.
    ''' </summary>
    Public Shared Function GetServerConnectionInformation(ByRef lsi As LocalServerItem) As ArrayList
        Dim aryServers As New ArrayList
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ServerConnection_Get, lsi.UserName, lsi.Password, lsi.UID, 0)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then

            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            Try
                ' The reply is converted straight to List(Of ServerConnectionInformation). Any
                ' conversion or enumeration error is swallowed and the servers collected so far
                ' are returned, none when the conversion itself fails.
                Dim li As List(Of ServerConnectionInformation) = o
                For Each item As ServerConnectionInformation In li
                    ' Each entry becomes a new LocalServerItem that takes this item's user name
                    ' and password, but not its UID.
                    Dim se As New LocalServerItem
                    se.IPAddress = item.IPAddress
                    se.Port = item.Port
                    se.UserName = lsi.UserName
                    se.Password = lsi.Password
                    se.Name = item.ServerName
                    aryServers.Add(se)
                Next

            Catch ex As Exception
            End Try

        End If

        Return aryServers
    End Function
#End Region

#Region "Location Server Items"
    Public Shared Function GetLocationServerItems(ByRef lsi As LocalServerItem) As List(Of LocationServerItem)
        Dim lstTmp As New List(Of LocationServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LocationServerItem_Get, lsi.UserName, lsi.Password, lsi.UID, 0)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Try
                Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
                ' The decoded reply is assigned without a type check, so a reply that does not
                ' convert leaves the new empty list.
                lstTmp = o
            Catch ex As Exception
            End Try
        End If
        Return lstTmp
    End Function
    ''' <summary>False when the profiles did not reach the server.</summary>
    Public Shared Function SetLocationServerItems(ByVal lstItems As List(Of LocationServerItem), ByRef lsi As LocalServerItem) As Boolean
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LocationServerItems_Set, lsi.UserName, lsi.Password, lsi.UID, lstItems)
        ' Returns the Boolean from VI.SendRemoteRequest, the only setter here that passes it on.
        Return VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Function
#End Region


#Region "User Client Tasks"
    Public Shared Function GetClientTasks(ByRef lsi As LocalServerItem) As List(Of ClientTask)
        ' Empty list on failure. The update and delete methods below assign this result to
        ' lsi.ClientTasks, so a failed re-read empties that cache.
        Dim lstItems As New List(Of ClientTask)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasks_Get, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of ClientTask)) Then
                lstItems = CType(o, List(Of ClientTask))
            End If
        End If
        Return lstItems
    End Function
    Public Shared Sub UpdateClientTask(ByRef item As ClientTask, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasks_Update, lsi.UserName, lsi.Password, lsi.UID, item)
        ' The task is sent, and then the task list is re-read into lsi.ClientTasks.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.ClientTasks = GetClientTasks(lsi)
    End Sub
    Public Shared Sub DeleteClientTask(ByVal itemId As Integer, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasks_Delete, lsi.UserName, lsi.Password, lsi.UID, itemId)
        ' The ID is sent as a bare Integer, followed by the same re-read into lsi.ClientTasks.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.ClientTasks = GetClientTasks(lsi)
    End Sub

    Public Shared Function GetClientTasksQueue(ByRef lsi As LocalServerItem) As List(Of ClientTaskQueue)
        Dim lstItems As New List(Of ClientTaskQueue)
        ' The current user name is the payload as well as part of the credentials; empty list on
        ' failure.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasksQueue_GetByUser, lsi.UserName, lsi.Password, lsi.UID, lsi.UserName)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of ClientTaskQueue)) Then
                lstItems = CType(o, List(Of ClientTaskQueue))
            End If
        End If
        Return lstItems
    End Function

    Public Shared Sub UpdateClientTasksQueue(ByRef item As ClientTaskQueue, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasksQueue_Update, lsi.UserName, lsi.Password, lsi.UID, item)
        ' The queue entry is sent, and then the queue for the current user is re-read into
        ' lsi.ClientTasksQueue.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.ClientTasksQueue = GetClientTasksQueue(lsi)
    End Sub

    Public Shared Sub DeleteClientTasksQueue(ByVal queueId As Integer, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasksQueue_Delete, lsi.UserName, lsi.Password, lsi.UID, queueId)
        ' The queue ID is sent as a bare Integer, followed by the same re-read into
        ' lsi.ClientTasksQueue.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.ClientTasksQueue = GetClientTasksQueue(lsi)
    End Sub

    Public Shared Function GetClientTaskReports(ByRef lsi As LocalServerItem) As List(Of ClientTaskReport)
        ' Empty list on failure, which the update and delete methods below then store in
        ' lsi.ClientTasksReports.
        Dim lstItems As New List(Of ClientTaskReport)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasksReports_Get, lsi.UserName, lsi.Password, lsi.UID, "")
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(List(Of ClientTaskReport)) Then
                lstItems = CType(o, List(Of ClientTaskReport))
            End If
        End If
        Return lstItems
    End Function

    Public Shared Sub UpdateClientTaskReport(ByRef item As ClientTaskReport, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasksReports_Update, lsi.UserName, lsi.Password, lsi.UID, item)
        ' The report is sent, and then the reports are re-read into lsi.ClientTasksReports.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.ClientTasksReports = GetClientTaskReports(lsi)
    End Sub

    Public Shared Sub DeleteClientTaskReport(ByVal reportId As Integer, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasksReports_Delete, lsi.UserName, lsi.Password, lsi.UID, reportId)
        ' The report ID is sent as a bare Integer, followed by the same re-read into
        ' lsi.ClientTasksReports.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.ClientTasksReports = GetClientTaskReports(lsi)
    End Sub

    Public Shared Function GetGuardTourReport(taskId As Integer, runDate As DateTime, ByRef lsi As LocalServerItem) As DataTable
        Dim dt As DataTable = Nothing
        Dim Parameters As New CommonCMDHeader
        Parameters.IntParameter1 = taskId
        ' The run date goes through ToShortDateString, so its text follows the client's current
        ' culture, unlike the hand-built month/day/year in GetAlarmLog.
        Parameters.StrParameter1 = runDate.ToShortDateString
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.ClientTasks_GenerateGuardTourReport, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            If o.GetType Is GetType(DataTable) Then
                dt = CType(o, DataTable)
            End If
        End If

        Return dt
    End Function
#End Region

#Region "License Places"
    Public Shared Sub AddLicenseGroup(lpgi As LicensePlateGroupItem, ByRef lsi As LocalServerItem)
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LPItemGroup_Add, lsi.UserName, lsi.Password, lsi.UID, lpgi)
        ' The group is sent, and then the group list is re-read into lsi.LicenseGroups.
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        lsi.LicenseGroups = GetLicenseGroupList(lsi)
    End Sub
    Public Shared Sub AddLicenseItem(lpi As LicensePlateItem, iGroupID As Integer, ByRef lsi As LocalServerItem)
        ' Only the LicensePlateItem travels as the payload, and the group cache is not re-read.
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LPNItem_Add, lsi.UserName, lsi.Password, lsi.UID, lpi)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Sub AddLicenseList(strList As String, iGroupID As Integer, ByRef lsi As LocalServerItem)
        Dim Parameters As New CommonCMDHeader
        ' The group ID goes in IntParameter1 and the whole list as one string in StrParameter1;
        ' the string's format is left to the caller.
        Parameters.IntParameter1 = iGroupID
        Parameters.StrParameter1 = strList
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LPNItem_Add_with_list, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
    Public Shared Sub RemoveLicenseList(strList As String, ByRef lsi As LocalServerItem)
        Dim Parameters As New CommonCMDHeader
        ' Only the list string is sent, with no group ID.
        Parameters.StrParameter1 = strList
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LPNItem_Remove_list, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub

    Public Shared Function GetLicenseList(iGroupID As Integer, ByRef lsi As LocalServerItem) As List(Of LicensePlateItem)
        Dim ary As ArrayList
        Dim colLpList As New List(Of LicensePlateItem)
        Dim Parameters As New CommonCMDHeader
        Parameters.IntParameter1 = iGroupID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LPNItem_List, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            ' The reply is an untyped ArrayList copied into a typed list. Nothing is caught here,
            ' so an element of another type makes the cast throw out of this method.
            If o.GetType Is GetType(ArrayList) Then
                ary = o
                For Each lpi As LicensePlateItem In ary
                    colLpList.Add(lpi)
                Next
            End If

        End If

        Return colLpList
    End Function

    Public Shared Function GetLicenseGroupList(ByRef lsi As LocalServerItem) As List(Of LicensePlateGroupItem)
        Dim ary As ArrayList
        Dim colLpList As New List(Of LicensePlateGroupItem)
        Dim Parameters As New CommonCMDHeader
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LPItemGroup_List, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        Dim bResponse As Byte() = VI.GetRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
        If Not bResponse Is Nothing Then
            Dim o As Object = VISerialization.DeserializeObject(bResponse, 0, bResponse.Length)
            ' Same copy as GetLicenseList, with LicensePlateGroupItem elements and the same
            ' behaviour on an element of another type.
            If o.GetType Is GetType(ArrayList) Then
                ary = o
                For Each lpi As LicensePlateGroupItem In ary
                    colLpList.Add(lpi)
                Next
            End If

        End If

        Return colLpList
    End Function

    Public Shared Sub RemoveLicenseGroup(iGroupID As Integer, ByRef lsi As LocalServerItem)
        Dim Parameters As New CommonCMDHeader
        ' Unlike AddLicenseGroup, lsi.LicenseGroups is not re-read after the removal.
        Parameters.IntParameter1 = iGroupID
        Dim mHeader As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ClientType_WindowsClient, CommandCodes.LPItemGroup_Remove, lsi.UserName, lsi.Password, lsi.UID, Parameters)
        VI.SendRemoteRequest(lsi.IPAddress, mHeader, lsi.Port)
    End Sub
#End Region

End Class
