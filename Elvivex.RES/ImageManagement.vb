Imports System.Resources
Imports System.IO


''' <summary>
''' Maps integer enum values to the program's embedded pictures and cursors through shared functions
''' that read My.Resources; the class keeps no fields, so its functions can be called in any order.
''' GetNewMainImgList and GetPtzImgList build ImageLists in which an image's position is a value of
''' mainImgList or ptzImgIndex, so each enum and its run of Add calls must change together. The
''' other lookups run a number through a Select Case and return the matching Image, or Nothing when
''' no case matches. GetCursor instead builds a new Cursor from a byte resource and falls back to
''' Cursors.Default. GetActionImgNames, GetActionIndex and GetActionImg form a chain from display
''' text to imgIndex value to picture, and the alias enums whose members are set from
''' GeneralImageList, here and after the class, can each be handed straight to GetImage.
''' </summary>
Public Class ImageManagement
    ''' <summary>
    ''' States accepted by GetAuxImage. Small is a size choice rather than a pointer state: it
    ''' returns the smaller image in the ON look.
    ''' </summary>
    Public Enum ButtonState
        ''' <summary>
        ''' For aux types 1 to 7 GetAuxImage pairs Normal with an _ON_24 resource. The enum number
        ''' is never used as an index in this class, so only the Case lines in GetAuxImage decide
        ''' which picture each state gets.
        ''' </summary>
        Normal = 0
        ''' <summary>
        ''' Over picks the _OVER_24 resource for a typed aux input and AuxInput_Over otherwise; it
        ''' is the only state whose resource name carries its own word in every branch.
        ''' </summary>
        Over = 1
        Down = 2
        Small = 3
    End Enum

    ''' <summary>
    ''' These are the numbers GetActionImg switches on and GetActionIndex returns. They are not in
    ''' layout-size order: Layout36 is 15 and Layout19 is 16, placed after the arrow and zoom
    ''' entries. A value therefore cannot be worked out from the camera count.
    ''' </summary>
    Public Enum imgIndex
        ''' <summary>
        ''' GetActionIndex returns these numbers and GetActionImg consumes them, and both switch on
        ''' the member names, so renumbering a member keeps the two in step but changes what any
        ''' stored number means. No ImageList is built from this enum, so its order does not shift
        ''' pictures by position the way mainImgList does.
        ''' </summary>
        Layout1 = 0
        Layout4 = 1
        Layout6 = 2
        Layout9 = 3
        Layout10 = 4
        Layout13 = 5
        Layout13_2 = 6
        Layout16 = 7
        Layout25 = 8
        ''' <summary>
        ''' Values 9 to 14 are the arrow and zoom actions sitting between the layouts, so a test
        ''' such as value &lt;= 8 for "is a layout" misses Layout36 at 15 and Layout19 at 16.
        ''' </summary>
        UpArrow = 9
        DownArrow = 10
        LeftArrow = 11
        RightArrow = 12
        ZoomIn = 13
        ZoomOut = 14
        ''' <summary>
        ''' GetActionIndex has no text that returns 15 or 16, so Layout36 and Layout19 reach
        ''' GetActionImg only from callers that pass the number itself.
        ''' </summary>
        Layout36 = 15
        Layout19 = 16
    End Enum

    ' Holds values corresponding to cursors
    Public Enum CursorName
        ''' <summary>
        ''' Each PTZ direction owns a block of five consecutive values, one per size, and the size
        ''' order inside a block is not the same for every direction. Up runs Large to Small (0 to
        ''' 4), while Down runs Small to Large (5 to 9). So a size cannot be found as the block
        ''' start plus a fixed offset; use the named value.
        ''' </summary>
        Ptz_Up_Large = 0
        Ptz_Up_Mid_Large = 1
        Ptz_UP_Mid = 2
        Ptz_UP_Mid_Small = 3
        Ptz_Up_Small = 4
        ''' <summary>
        ''' Of the eight direction blocks only Down starts with Small; Up, Left, Right and the four
        ''' diagonals all start with Large, so Ptz_Left_Small is 14 while Ptz_Down_Small is 5.
        ''' </summary>
        Ptz_Down_Small = 5
        Ptz_Down_Mid_Small = 6
        Ptz_Down_Mid = 7
        Ptz_Down_Mid_Large = 8
        Ptz_Down_Large = 9
        ''' <summary>
        ''' Blocks are ordered Up 0, Down 5, Left 10, Right 15 and then the diagonals, so the
        ''' directional values end at 39 and Magnify starts the single cursors at 40.
        ''' </summary>
        Ptz_Left_Large = 10
        Ptz_Left_Mid_Large = 11
        Ptz_Left_Mid = 12
        Ptz_Left_Mid_Small = 13
        Ptz_Left_Small = 14
        Ptz_Right_Large = 15
        Ptz_Right_Mid_Large = 16
        Ptz_Right_Mid = 17
        Ptz_Right_Mid_Small = 18
        Ptz_Right_Small = 19
        ''' <summary>
        ''' The diagonal blocks run down-right 20, up-right 25, up-left 30 and down-left 35, an
        ''' order unrelated to the clockwise order used by ptzImgIndex.
        ''' </summary>
        Ptz_DnRt_Large = 20
        Ptz_DnRt_Mid_Large = 21
        Ptz_DnRt_Mid = 22
        Ptz_DnRt_Mid_Small = 23
        Ptz_DnRt_Small = 24
        Ptz_UpRt_Large = 25
        Ptz_UpRt_Mid_Large = 26
        Ptz_UpRt_Mid = 27
        Ptz_UpRt_Mid_Small = 28
        Ptz_UpRt_Small = 29
        Ptz_UpLft_Large = 30
        Ptz_UpLft_Mid_Large = 31
        Ptz_UpLft_Mid = 32
        Ptz_UpLft_Mid_Small = 33
        Ptz_UpLft_Small = 34
        Ptz_DnLft_Large = 35
        Ptz_DnLft_Mid_Large = 36
        Ptz_DnLft_Mid = 37
        Ptz_DnLft_Mid_Small = 38
        Ptz_DnLft_Small = 39
        ''' <summary>
        ''' Magnify to MoveAllDirections, 40 to 46, are single cursors without sizes; each has one
        ''' Case in GetCursor that reads its own byte resource.
        ''' </summary>
        Magnify = 40
        TrackNwSe = 41
        HandOver = 42
        HandMove = 43
        HandArrow = 44
        Horizontal_Arrow = 45
        MoveAllDirections = 46
        ' Names of the drag-to-move PTZ cursors by direction and length (L = the shortest, then 1 to 4),
        ' and of the pan, zoom and move cursors, for the same cursor files.
        LD = Ptz_Down_Small
        ''' <summary>
        ''' Each of these names is another spelling of an existing value, so it shares that member's
        ''' Case in GetCursor and yields the same cursor file; D1 is 6, exactly Ptz_Down_Mid_Small.
        ''' </summary>
        D1 = Ptz_Down_Mid_Small
        D2 = Ptz_Down_Mid
        D3 = Ptz_Down_Mid_Large
        D4 = Ptz_Down_Large
        ''' <summary>
        ''' Lengths rise from L to 4 in every direction, yet the numbers rise for Down (LD 5 to D4
        ''' 9) and fall for Up (LU 4 to U4 0), because each name takes its base member's value.
        ''' </summary>
        LU = Ptz_Up_Small
        U1 = Ptz_UP_Mid_Small
        U2 = Ptz_UP_Mid
        U3 = Ptz_Up_Mid_Large
        U4 = Ptz_Up_Large
        LL = Ptz_Left_Small
        L1 = Ptz_Left_Mid_Small
        L2 = Ptz_Left_Mid
        L3 = Ptz_Left_Mid_Large
        L4 = Ptz_Left_Large
        LR = Ptz_Right_Small
        R1 = Ptz_Right_Mid_Small
        R2 = Ptz_Right_Mid
        R3 = Ptz_Right_Mid_Large
        R4 = Ptz_Right_Large
        ''' <summary>
        ''' The up-left names follow the same rule: LUL is Ptz_UpLft_Small 34 and UL4 is
        ''' Ptz_UpLft_Large 30.
        ''' </summary>
        LUL = Ptz_UpLft_Small
        UL1 = Ptz_UpLft_Mid_Small
        UL2 = Ptz_UpLft_Mid
        UL3 = Ptz_UpLft_Mid_Large
        UL4 = Ptz_UpLft_Large
        LUR = Ptz_UpRt_Small
        UR1 = Ptz_UpRt_Mid_Small
        UR2 = Ptz_UpRt_Mid
        UR3 = Ptz_UpRt_Mid_Large
        UR4 = Ptz_UpRt_Large
        LDL = Ptz_DnLft_Small
        DL1 = Ptz_DnLft_Mid_Small
        DL2 = Ptz_DnLft_Mid
        DL3 = Ptz_DnLft_Mid_Large
        DL4 = Ptz_DnLft_Large
        ''' <summary>
        ''' The down-right names come last here although their base block, 20 to 24, is the first
        ''' diagonal block; the order in which these names are listed has no effect on any value.
        ''' </summary>
        LDR = Ptz_DnRt_Small
        DR1 = Ptz_DnRt_Mid_Small
        DR2 = Ptz_DnRt_Mid
        DR3 = Ptz_DnRt_Mid_Large
        DR4 = Ptz_DnRt_Large
        ''' <summary>
        ''' Pan is HandMove 43, Zoom is Magnify 40 and ArrowToMove is MoveAllDirections 46. VB's
        ''' Select Case runs the first Case that matches, so a separate Case for one of these names
        ''' placed after its base member's Case in GetCursor would never run.
        ''' </summary>
        Pan = HandMove
        Zoom = Magnify
        ArrowToMove = MoveAllDirections
    End Enum

    ''' <summary>
    ''' Values accepted by GetFrameImage. The numbering does not go around the frame: Right is 3,
    ''' Left 4 and BottomLeft 5. A neighbouring piece cannot be reached by adding one.
    ''' </summary>
    Public Enum FramePositions
        ''' <summary>
        ''' GetFrameImage matches these by name, so their numbers matter only to code that stores
        ''' them or casts integers to FramePositions.
        ''' </summary>
        Top = 0
        TopLeft = 1
        TopRight = 2
        Right = 3
        Left = 4
        BottomLeft = 5
        Bottom = 6
        BottomRight = 7
    End Enum

    ''' <summary>
    ''' Builds a new list on every call. An image's position in the list is its index, and the
    ''' mainImgList enum names those positions, so the Add order must match that enum one for one.
    ''' Inserting, removing or reordering an Add shifts every later index, and tree nodes then show
    ''' the wrong picture. The finished list holds 77 images, indices 0 to 76.
    ''' </summary>
    Public Shared Function GetNewMainImgList() As System.Windows.Forms.ImageList
        ' The new ImageList keeps the default ImageSize of 16 by 16, and every resource added
        ' below is drawn from the list at that size whatever its own dimensions.
        Dim retImgList As New System.Windows.Forms.ImageList
        ' Several resources are added twice in a row so that both the plain and the _Selected enum
        ' value get their own slot. Dropping one of the pair moves every later index down by one.
        retImgList.Images.Add(My.Resources.cameraOn)
        retImgList.Images.Add(My.Resources.cameraOff)
        retImgList.Images.Add(My.Resources.cameraOn)
        retImgList.Images.Add(My.Resources.cameraOn)
        ' Up to index 22, each plain image and its selected twin come from one resource, except
        ' FacilityMap 10 and FacilityMap_Selected 11 just below, which use facilityMap and
        ' facilityMapOn. The pairs here fill ServerImage 4/5, ToolsImage 6/7, HealthImage 8/9 and
        ' LayoutImage 12/13.
        retImgList.Images.Add(My.Resources.allServers)
        retImgList.Images.Add(My.Resources.allServers)
        retImgList.Images.Add(My.Resources.treeimg6)
        retImgList.Images.Add(My.Resources.treeimg6)
        retImgList.Images.Add(My.Resources.treeimg8)
        retImgList.Images.Add(My.Resources.treeimg8)
        retImgList.Images.Add(My.Resources.facilityMap)
        retImgList.Images.Add(My.Resources.facilityMapOn)
        retImgList.Images.Add(My.Resources.layouts)
        retImgList.Images.Add(My.Resources.layouts)
        ' UsersImage 14 is a single Add, so every pair after it starts on an odd index:
        ' ScheduleImage 15/16, POSImage 17/18, ServerGood 19/20 and ServerBad 21/22, each added
        ' twice from one resource.
        retImgList.Images.Add(My.Resources.treeimg14)
        retImgList.Images.Add(My.Resources.events)
        retImgList.Images.Add(My.Resources.events)
        retImgList.Images.Add(My.Resources.treeimg17)
        retImgList.Images.Add(My.Resources.treeimg17)
        retImgList.Images.Add(My.Resources.newServer)
        retImgList.Images.Add(My.Resources.newServer)
        retImgList.Images.Add(My.Resources.treeimg21)
        retImgList.Images.Add(My.Resources.treeimg21)


        ' This block starts at index 23 (CameraGood), after the 23 images above.
        retImgList.Images.Add(My.Resources.cameraOn)
        retImgList.Images.Add(My.Resources.cameraOff)
        ' ServerUnknown 25/26 and ServerWarning 27/28 go back to one resource added twice per
        ' pair.
        retImgList.Images.Add(My.Resources.treeimg25)
        retImgList.Images.Add(My.Resources.treeimg25)
        retImgList.Images.Add(My.Resources.treeimg27)
        retImgList.Images.Add(My.Resources.treeimg27)
        ' Both pairs here use a different resource for each member: closedFolder and openFolder
        ' fill FolderImage 29 and FolderOpenImage 30, and tapeOff and tapeOn fill VideoFile 31 and
        ' VideoFile_Selected 32.
        retImgList.Images.Add(My.Resources.closedFolder)
        retImgList.Images.Add(My.Resources.openFolder)
        retImgList.Images.Add(My.Resources.tapeOff)
        retImgList.Images.Add(My.Resources.tapeOn)

        ' Indices 33 (Layout1) to 41 (Layout25), in the same order as the plain Layout entries of
        ' mainImgList.
        retImgList.Images.Add(My.Resources.layoutOne)
        retImgList.Images.Add(My.Resources.two)
        retImgList.Images.Add(My.Resources.three)
        retImgList.Images.Add(My.Resources.four)
        retImgList.Images.Add(My.Resources.five)
        retImgList.Images.Add(My.Resources.six)
        retImgList.Images.Add(My.Resources.seven)
        retImgList.Images.Add(My.Resources.eight)
        retImgList.Images.Add(My.Resources.nine)

        ' Range takes index 42, so the highlighted layouts run from 43 (Layout1on) to 51
        ' (Layout25On). Each sits ten above its plain counterpart, e.g. Layout4 34 and Layout4On
        ' 44.
        retImgList.Images.Add(My.Resources.Range)
        ' oneOn to nineOn mirror the order of layoutOne to nine above; moving one entry in either
        ' run without the other pairs a layout with another layout's highlighted picture.
        retImgList.Images.Add(My.Resources.oneOn)
        retImgList.Images.Add(My.Resources.twoOn)
        retImgList.Images.Add(My.Resources.threeOn)
        retImgList.Images.Add(My.Resources.fourOn)
        retImgList.Images.Add(My.Resources.fiveOn)
        retImgList.Images.Add(My.Resources.sixOn)
        retImgList.Images.Add(My.Resources.sevenOn)
        retImgList.Images.Add(My.Resources.eightOn)
        retImgList.Images.Add(My.Resources.nineOn)

        ' From index 52 on, each Add fills exactly one named mainImgList value.
        retImgList.Images.Add(My.Resources.cameraNull)
        retImgList.Images.Add(My.Resources.sound)

        retImgList.Images.Add(My.Resources.taskButtons)
        retImgList.Images.Add(My.Resources.taskButtonOn)
        retImgList.Images.Add(My.Resources.taskButtonoff)

        ' AccessClosed 57 is door and AccessOpen 58 is doorover, the same resources GetImage
        ' returns for GeneralImageList.Door_Closed and Door_Open.
        retImgList.Images.Add(My.Resources.door)
        retImgList.Images.Add(My.Resources.doorover)

        ' Indices 59 and 60, named Layout36 and Layout36On in mainImgList.
        retImgList.Images.Add(My.Resources.nine)
        retImgList.Images.Add(My.Resources.nineOn)

        ' Decoder 61 and CameraTour 62 each take one slot with no selected twin.
        retImgList.Images.Add(My.Resources.Decoder)
        retImgList.Images.Add(My.Resources.CameraTour)

        ' Layout19 63 and Layout19On 64 use LayoutSmall19 and LayoutSmall19On, which appear
        ' nowhere else in this class; GetActionImg and GetImage draw a 19 layout from lay19
        ' instead.
        retImgList.Images.Add(My.Resources.LayoutSmall19)
        retImgList.Images.Add(My.Resources.LayoutSmall19On)

        retImgList.Images.Add(My.Resources.LiveView)
        ' Indices 66 and 67 (ServerGood64 and its _Selected) use the same resource.
        retImgList.Images.Add(My.Resources.newServer64)
        retImgList.Images.Add(My.Resources.newServer64)
        ' CameraBlue 68 is the CameraGreen_Blue resource, which GetImage also returns for
        ' GeneralImageList.CameraGray_Selected.
        retImgList.Images.Add(My.Resources.CameraGreen_Blue)

        ' PtzOn 69 and PtzOff 70 use PtzCameraOn and PtzCameraOff; the earlier PtzCamera slot 3
        ' holds cameraOn, so only 69 and 70 hold PTZ camera resources in this list.
        retImgList.Images.Add(My.Resources.PtzCameraOn)
        retImgList.Images.Add(My.Resources.PtzCameraOff)

        ' PanicAlarmOn 71, PanicAlarmOff 72 and PanicAlarmOK 73 hold the same Alarm_ resources
        ' that GetImage returns for GeneralImageList values 2, 0 and 1; Connect 74 follows.
        retImgList.Images.Add(My.Resources.Alarm_On)
        retImgList.Images.Add(My.Resources.Alarm_Off)
        retImgList.Images.Add(My.Resources.Alarm_OK)
        retImgList.Images.Add(My.Resources.Connect)

        ' ServerSecure 75 has no selected twin, unlike ServerGood64 at 66 and 67.
        retImgList.Images.Add(My.Resources.ServerSecure)

        ' Index 76, the last one. An image added after it needs a new mainImgList value of 77.
        retImgList.Images.Add(My.Resources.GuardTour)

        ' Each call returns a separate ImageList, a Component that the caller owns and can dispose
        ' when done; this class keeps no reference to it.
        Return retImgList
    End Function

    ' Holds values corresponding to ptz buttons for the conrtolTray
    Public Enum ptzImgIndex
        ''' <summary>
        ''' Values are positions in GetPtzImgList. They come in Normal/Pressed pairs where Normal is
        ''' even and Pressed is Normal + 1, e.g. Up_Normal 2 and Up_Pressed 3. PTZCamera at 32 has
        ''' no pair.
        ''' </summary>
        Up_Left_Normal = 0
        ''' <summary>
        ''' GetPtzImgList fills each Pressed slot from the matching _over resource, the same image
        ''' GetImage returns for the PTZ_ member ending in _Over; Up_Pressed 3 and
        ''' GeneralImageList.PTZ_Up_Over both give ptz_Up_over.
        ''' </summary>
        Up_Left_Pressed = 1
        ''' <summary>
        ''' The eight direction pairs run clockwise from up-left: up-left 0, up 2, up-right 4, right
        ''' 6, down-right 8, down 10, down-left 12 and left 14.
        ''' </summary>
        Up_Normal = 2
        Up_Pressed = 3
        Up_Right_Normal = 4
        Up_Right_Pressed = 5
        Right_Normal = 6
        Right_Pressed = 7
        Down_Right_Normal = 8
        Down_Right_Pressed = 9
        Down_Normal = 10
        Down_Pressed = 11
        Down_Left_Normal = 12
        Down_Left_Pressed = 13
        Left_Normal = 14
        Left_Pressed = 15
        ''' <summary>
        ''' After the directions come camera 16, focus far 18, focus near 20, zoom in 22, zoom out
        ''' 24, shutter open 26, shutter closed 28 and preset 30, each with its Pressed value one
        ''' above.
        ''' </summary>
        Camera_Normal = 16
        Camera_Pressed = 17
        FocusFar_Normal = 18
        FocusFar_Pressed = 19
        FocusNear_Normal = 20
        FocusNear_Pressed = 21
        ZoomIn_Normal = 22
        ZoomIn_Pressed = 23
        ZoomOut_Normal = 24
        ZoomOut_Pressed = 25
        ShutterOpen_Normal = 26
        ShutterOpen_Pressed = 27
        ShutterClosed_Normal = 28
        ShutterClosed_Pressed = 29
        Preset_Normal = 30
        Preset_Pressed = 31
        ''' <summary>
        ''' Finding a pair with value Or 1 works only up to 31: PTZCamera 32 Or 1 is 33, one past
        ''' the last index of the 33-image list.
        ''' </summary>
        PTZCamera = 32
    End Enum

    ' Holds values corresponding to the indexed icon images in mainNewImgList
    Public Enum mainImgList
        ''' <summary>
        ''' Positions in GetNewMainImgList. Changing a value without moving the matching Add, or the
        ''' reverse, points tree nodes at another picture. Plain and selected images sit next to
        ''' each other, but some names have no _Selected partner: UsersImage 14, CameraGood 23 and
        ''' CameraBad 24.
        ''' </summary>
        Camera_Normal = 0
        ''' <summary>
        ''' Camera_Off sits between the plain and selected camera images, so Camera_Selected is
        ''' Camera_Normal plus two, the one place where a _Selected member is not its plain member
        ''' plus one.
        ''' </summary>
        Camera_Off = 1
        Camera_Selected = 2
        ''' <summary>
        ''' PtzCamera is 3 here but ptzImgIndex.PTZCamera is 32; the two enums index different
        ''' lists, so using one enum's value with the other's list picks an unrelated image, or none
        ''' past the end.
        ''' </summary>
        PtzCamera = 3

        ''' <summary>
        ''' From ServerImage 4 on, every _Selected member is its plain member plus one, for example
        ''' ScheduleImage 15 and ScheduleImage_Selected 16.
        ''' </summary>
        ServerImage = 4
        ServerImage_Selected = 5

        ToolsImage = 6
        ToolsImage_Selected = 7

        HealthImage = 8
        HealthImage_Selected = 9

        FacilityMap = 10
        FacilityMap_Selected = 11

        LayoutImage = 12
        LayoutImage_Selected = 13

        UsersImage = 14

        ScheduleImage = 15
        ScheduleImage_Selected = 16

        POSImage = 17
        PosImage_Selected = 18

        ServerGood = 19
        ServerGood_Selected = 20

        ServerBad = 21
        ServerBad_Selected = 22

        CameraGood = 23
        CameraBad = 24

        ServerUnknown = 25
        ServerUnknown_Selected = 26

        ServerWarning = 27
        ServerWarning_Selected = 28

        FolderImage = 29
        FolderOpenImage = 30

        VideoFile = 31
        VideoFile_Selected = 32
        ''' <summary>
        ''' These names and numbers do not match imgIndex: Layout1 is 33 here but 0 there, and this
        ''' enum has Layout8 where imgIndex has Layout6, so a value cannot be carried from one enum
        ''' to the other.
        ''' </summary>
        Layout1 = 33
        Layout4 = 34
        Layout8 = 35
        Layout9 = 36
        Layout10 = 37
        Layout13 = 38
        Layout13_2 = 39
        Layout16 = 40
        Layout25 = 41
        Range = 42
        ''' <summary>
        ''' Layout1on has a lower-case o, but VB identifiers ignore case, so Layout1On also names
        ''' 43.
        ''' </summary>
        Layout1on = 43
        Layout4On = 44
        Layout8On = 45

        Layout9On = 46
        Layout10On = 47

        Layout13On = 48
        Layout13_2On = 49
        Layout16On = 50
        Layout25On = 51

        ''' <summary>
        ''' CameraNull 52 and GeneralImageList.CameraNull 127 are different numbers that both lead
        ''' to the cameraNull resource; each works only with its own method, this one with
        ''' GetNewMainImgList and the other with GetImage.
        ''' </summary>
        CameraNull = 52
        Sound = 53
        TaskButtons = 54
        TaskButtonOn = 55
        TaskButtonOff = 56
        AccessClosed = 57
        AccessOpen = 58

        ''' <summary>
        ''' Layout36 59/60 and Layout19 63/64 are one apart, not ten, so the plus-ten rule that
        ''' links Layout1 to Layout25 with their On values does not extend to them.
        ''' </summary>
        Layout36 = 59
        Layout36On = 60

        Decoder = 61
        CameraTour = 62

        Layout19 = 63
        Layout19On = 64

        LiveView = 65

        ''' <summary>
        ''' ServerGood64 and its _Selected use newServer64, a separate resource from the newServer
        ''' at ServerGood 19 and 20.
        ''' </summary>
        ServerGood64 = 66
        ServerGood64_Selected = 67
        CameraBlue = 68
        PtzOn = 69
        PtzOff = 70
        PanicAlarmOn = 71
        PanicAlarmOff = 72
        PanicAlarmOK = 73
        Connect = 74

        ServerSecure = 75

        GuardTour = 76

    End Enum

    ''' <summary>
    ''' Only Alarm_Off, Alarm_OK and Alarm_On take 0, 1 and 2. Numbering restarts at 100, and each
    ''' later member is one more than the member above it. For example, ArrowLeft_Control is 101 and
    ''' BigG is 104. Inserting or removing a member in the middle renumbers everything after it,
    ''' which changes what any stored number resolves to in GetImage. Adding at the end leaves
    ''' existing numbers unchanged. Values 3 to 99 belong to no member.
    ''' </summary>
    Public Enum GeneralImageList
        Alarm_Off
        Alarm_OK
        Alarm_On

        ''' <summary>
        ''' For example BigLayout1 is 105 and Border0 116; removing BigG would make BigLayout1 104.
        ''' </summary>
        ArrowDown_Control = 100
        ArrowLeft_Control
        ArrowRight_Control
        ArrowUP_Control
        BigG
        BigLayout1
        BigLayout4
        BigLayout8
        BigLayout9
        BigLayout10
        ''' <summary>
        ''' BigLayout13_2 is 110 and BigLayout13 111, the reverse of mainImgList, where Layout13 38
        ''' comes before Layout13_2 39.
        ''' </summary>
        BigLayout13_2
        BigLayout13
        BigLayout16
        BigLayout19
        BigLayout25
        BigLayout36
        Border0
        BrowseFolder
        BrowseFolder_Down
        BrowseFolder_Over
        CameraBlue_Motion
        CameraGray
        CameraGray_Selected
        CameraGrayOff
        CameraGrayOff_Selected
        CameraGrayBlue
        CameraGrayBlue_Selected
        CameraNull
        CameraNullGrey
        CameraNull_Selected
        CameraRed_Blue
        CameraRed_Grey
        CameraTour_Blue
        CameraTour_Grey
        ChangeRecord
        ChangeRecord_off
        Config
        Control_Down
        Control_Down_Sel
        Control_In
        Control_In_Sel
        Control_Out
        Control_Out_Sel
        Control_Up
        ''' <summary>
        ''' Conrtol_Up_Sel is this member's actual spelling, and ImageID.ArrowUpSelected and the
        ''' Case in GetImage both use it, so renaming it means renaming those references too.
        ''' </summary>
        Conrtol_Up_Sel
        Disk
        DiskSel
        DiskPress
        Door_Closed
        Door_Open
        Enter
        Enter_down
        Enter_Over
        EnterpriseView
        FacilityMapView
        FileSave
        Film
        FileOpen
        FileOpen_Down
        FileOpen_Over
        FolderClosed
        FolderOpen
        ''' <summary>
        ''' There is no Icon1 or Icon2, so Icon0 is 162 and Icon3 163; the digit in each name is not
        ''' an offset from Icon0.
        ''' </summary>
        Icon0
        Icon3
        Icon4
        Icon5
        Icon6
        Icon7
        Icon8
        Icon9
        Icon10
        Icon11
        Icon12
        Icon13
        Icon14
        Icon15
        Key
        Layout
        LayoutView
        ''' <summary>
        ''' Lay1 179 to LayCustom_Down 202 are plain/_Down pairs with the _Down member one above its
        ''' plain member, such as Lay9 185 and Lay9_Down 186.
        ''' </summary>
        Lay1
        Lay1_Down
        Lay4
        Lay4_Down
        Lay8
        Lay8_Down
        Lay9
        Lay9_Down
        Lay10
        Lay10_Down
        Lay13
        Lay13_Down
        Lay13_2
        Lay13_2_Down
        Lay16
        Lay16_Down
        Lay19
        Lay19_Down
        Lay25
        Lay25_Down
        Lay32
        Lay32_Down
        LayCustom
        LayCustom_Down
        Light0
        Lock
        Lock_blue
        MediaBorder
        Microphone
        Microphone_on
        Motion
        Motion_Down
        Motion_Over
        MotionIndicator_off
        MotionIndicator_on
        Mult_1x
        Mult_2x
        Mult_3x
        NextBtn
        NextFile
        NextFile_Down
        NextFile_Over
        NoSound
        NoSound_Grey
        NoSound_Blue
        ObjectZoom
        ObjectZoom_Down
        ObjectZoom_Over
        Panel
        Panorama
        Panorama_24
        Panorama_tb
        Panorama_tb_sel
        Pause
        Pause_Down
        People
        Play0
        Play1
        Play2
        Panel_Background
        Panel_Background_Sel
        PopOut
        PopOut_sel
        PrevBtn
        PrevFile
        PrevFile_Down
        PrevFile_Over
        Print
        ''' <summary>
        ''' From here each PTZ control has four consecutive members, plain, _Disabled, _Down and
        ''' _Over, so PTZ_Camera is 247 and PTZ_Camera_Over 250; PTZ_Preset has no _Disabled member
        ''' and takes three.
        ''' </summary>
        PTZ_Camera
        PTZ_Camera_Disabled
        PTZ_Camera_Down
        PTZ_Camera_Over
        ''' <summary>
        ''' The PTZ members are grouped by control in an order unrelated to ptzImgIndex, so
        ''' PTZ_DownL 251 comes before PTZ_Down 255.
        ''' </summary>
        PTZ_DownL
        PTZ_DownL_Disabled
        PTZ_DownL_Down
        PTZ_DownL_Over
        PTZ_Down
        PTZ_Down_Disabled
        PTZ_Down_Down
        PTZ_Down_Over
        PTZ_DownR
        PTZ_DownR_Disabled
        PTZ_DownR_Down
        PTZ_DownR_Over
        PTZ_FocusFar
        PTZ_FocusFar_Disabled
        PTZ_FocusFar_Down
        PTZ_FocusFar_Over
        PTZ_FocusNear
        PTZ_FocusNear_Disabled
        PTZ_FocusNear_Down
        PTZ_FocusNear_Over
        PTZ_In
        PTZ_In_Disabled
        PTZ_In_Down
        PTZ_In_Over
        PTZ_Left
        PTZ_Left_Disabled
        PTZ_Left_Down
        PTZ_Left_Over
        PTZ_Out
        PTZ_Out_Disabled
        PTZ_Out_Down
        PTZ_Out_Over
        PTZ_Preset
        PTZ_Preset_Down
        PTZ_Preset_Over
        PTZ_Right
        PTZ_Right_Disabled
        PTZ_Right_Down
        PTZ_Right_Over
        PTZ_ShutterClose
        PTZ_ShutterClose_Disabled
        PTZ_ShutterClose_Down
        PTZ_ShutterClose_Over
        PTZ_ShutterOpen
        PTZ_ShutterOpen_Disabled
        PTZ_ShutterOpen_Down
        PTZ_ShutterOpen_Over
        PTZ_Stop
        PTZ_Stop_Disabled
        PTZ_Stop_Down
        PTZ_Stop_Over
        PTZ_UpL
        PTZ_UpL_Disabled
        PTZ_UpL_Down
        PTZ_UpL_Over
        PTZ_Up
        PTZ_Up_Disabled
        PTZ_Up_Down
        PTZ_Up_Over
        PTZ_UpR
        PTZ_UpR_Disabled
        PTZ_UpR_Down
        PTZ_UpR_Over
        PtzCameraOff_blue
        PtzCameraOff_grey
        PtzCameraOn_blue
        PtzCameraOn_grey
        PtzCameraOn_motion
        PtzCameraRecAlways_blue 'Recording, Always
        PtzCameraRecAlways_grey
        QuadView
        QuadView_24
        QuadView_Sel
        RemoveItem
        Retrieve
        Retrieve_over
        ''' <summary>
        ''' RightArrow and RightArrow_Down give ptz_Right and ptz_Right_over in GetImage, the same
        ''' pictures as PTZ_Right and PTZ_Right_Over.
        ''' </summary>
        RightArrow
        RightArrow_Down
        Save
        SaveCD
        SaveCDOver
        SaveCDPress
        Search
        Search_Cfg
        Search_Down
        Search_Next
        Search2
        Single_Mode
        Single_Mode_Down
        Single_Mode_Over
        SmallWindow_Blue
        SmallWindow_Blue_Down
        SmallWindow_Blue_Over
        SmallWindow_Grey
        SmallWindow_Grey_Down
        SmallWindow_Grey_Over
        Snapshot
        Snapshot24
        Sound
        Sound_Blue
        Sound_Grey
        StartHalf
        StopHalf
        Stop0
        Stop1
        Stop2
        StopButton
        StopButton_Down
        SynBackStep
        SynBackStepActive
        SynchPlayer
        SynFF
        SynFFActive
        SynGo
        SynGoActive
        SynPause
        SynPauseAcitve
        SynRev
        SynRevActive
        SynStep
        SynStepActive
        TapeOn
        Timeline
        Timeline_Down
        Timeline_Over
        ToolbarBorder
        Unlock
        Unlock_blue
        WideScreen6x3_18
        WideScreen6x3_18_Down
        WideScreen8x3_24
        WideScreen8x3_24_Down
        ''' <summary>
        ''' ZoomIn and ZoomOut give ptz_in2 and ptz_out2, whereas ZoomIn_Player and ZoomOut_Player
        ''' give the ZoomIn and ZoomOut resources that GetActionImg returns for imgIndex.ZoomIn and
        ''' ZoomOut.
        ''' </summary>
        ZoomIn
        ZoomIn_Player
        ZoomIn_Player_Down
        ZoomIn_Player_Over
        ZoomIn_Over
        ZoomIn_Round
        ZoomIn_Round_Down
        ZoomIn_Round_Over
        ZoomOut
        ZoomOut_Player
        ZoomOut_Player_Down
        ZoomOut_Player_Over
        ZoomOut_Over
        ZoomOut_Round
        ZoomOut_Round_Down
        ZoomOut_Round_Over
        ''' <summary>
        ''' NoPhoto is 399, and ImageContainer.NoPhoto carries the same number.
        ''' </summary>
        NoPhoto
        LowBandWidthPlaybackStreaming
        OnePlayer
        OnePlayer_dark
        TwoPlayers
        TwoPlayers_dark
        PANEL_Fill
        PANEL_Left
        PANEL_Right
        ''' <summary>
        ''' Most BTN_ members are followed by a _BackgroundImage member with its own resource in
        ''' GetImage; BTN_Thumb_Blue and the four BTN_ThumbNail members have none.
        ''' </summary>
        BTN_Play
        BTN_Play_BackgroundImage
        BTN_Stop
        BTN_Stop_BackgroundImage
        BTN_Pause
        BTN_Pause_BackgroundImage
        BTN_Mute_On
        BTN_Mute_On_BackgroundImage
        BTN_Mute_Off
        BTN_Mute_Off_BackgroundImage
        BTN_Thumb_Blue
        TRACK_Thumb
        movie_track_back
        sound_track_back
        menu_back
        BTN_FF
        BTN_FF_BackgroundImage
        BTN_FB
        BTN_FB_BackgroundImage
        BTN_STF
        BTN_STF_BackgroundImage
        BTN_STB
        BTN_STB_BackgroundImage
        BTN_Clip
        BTN_Clip_BackgroundImage
        BTN_Download
        BTN_Download_BackgroundImage
        BTN_Zoom
        BTN_Zoom_BackgroundImage
        BTN_ObjectSearch
        BTN_ObjectSearch_BackgroundImage
        BTN_SearchNext
        BTN_SearchNext_BackgroundImage
        BTN_SearchConfig
        BTN_SearchConfig_BackgroundImage
        BTN_PrevFile
        BTN_PrevFile_BackgroundImage
        BTN_NextFile
        BTN_NextFile_BackgroundImage
        BTN_ThumbNailPrevUp
        BTN_ThumbNailPrevDown
        BTN_ThumbNailNextUp
        BTN_ThumbNailNextDown

        ''' <summary>
        ''' Blank lines do not affect numbering: Trimmers_Type1 is 451, one above
        ''' BTN_ThumbNailNextDown 450.
        ''' </summary>
        Trimmers_Type1
        Trimmers_Type2
        Trimmers_Type3
        Trimmers_Type4

        ''' <summary>
        ''' Door_Locked's number depends on every member above it. Removing any earlier member
        ''' changes the value it has.
        ''' </summary>
        Door_Locked
        Door_closed_locked
        PanicButtonCP
        PreviousButton
        alarm_exclamation
        biggreendoor
        bigorangedoor
        bigreddoor
        camera
        heart
        zoom_in_hover
        zoom_in_off
        zoom_in_press
        zoom_out_hover
        zoom_out_off
        ''' <summary>
        ''' zoom_out_press is the last member and has the value 470; Door_Locked above is 455.
        ''' </summary>
        zoom_out_press
    End Enum

    ' Other names that callers pass to GetImage and GetAuxImage, for the same images.
    Public Enum ButtonImageIndex
        ''' <summary>
        ''' Only the plain, _Down and _Over states have names here; the _Disabled members of
        ''' GeneralImageList have none. TiltUp equals PTZ_Up, 306, so GetImage returns ptz_Up for
        ''' it.
        ''' </summary>
        TiltUp = GeneralImageList.PTZ_Up
        TiltUp_Down = GeneralImageList.PTZ_Up_Down
        TiltUp_Over = GeneralImageList.PTZ_Up_Over
        TiltDown = GeneralImageList.PTZ_Down
        TiltDown_Down = GeneralImageList.PTZ_Down_Down
        TiltDown_Over = GeneralImageList.PTZ_Down_Over
        PanLeft = GeneralImageList.PTZ_Left
        PanLeft_Down = GeneralImageList.PTZ_Left_Down
        PanLeft_Over = GeneralImageList.PTZ_Left_Over
        PanRight = GeneralImageList.PTZ_Right
        PanRight_Down = GeneralImageList.PTZ_Right_Down
        PanRight_Over = GeneralImageList.PTZ_Right_Over
        UpLeft = GeneralImageList.PTZ_UpL
        UpLeft_Down = GeneralImageList.PTZ_UpL_Down
        UpLeft_Over = GeneralImageList.PTZ_UpL_Over
        UpRight = GeneralImageList.PTZ_UpR
        UpRight_Down = GeneralImageList.PTZ_UpR_Down
        UpRight_Over = GeneralImageList.PTZ_UpR_Over
        DownLeft = GeneralImageList.PTZ_DownL
        DownLeft_Down = GeneralImageList.PTZ_DownL_Down
        DownLeft_Over = GeneralImageList.PTZ_DownL_Over
        DownRight = GeneralImageList.PTZ_DownR
        DownRight_Down = GeneralImageList.PTZ_DownR_Down
        DownRight_Over = GeneralImageList.PTZ_DownR_Over
        Zoom_In = GeneralImageList.PTZ_In
        Zoom_In_Down = GeneralImageList.PTZ_In_Down
        Zoom_In_Over = GeneralImageList.PTZ_In_Over
        Zoom_Out = GeneralImageList.PTZ_Out
        Zoom_Out_Down = GeneralImageList.PTZ_Out_Down
        Zoom_Out_Over = GeneralImageList.PTZ_Out_Over
        Focus_Near = GeneralImageList.PTZ_FocusNear
        Focus_Near_Down = GeneralImageList.PTZ_FocusNear_Down
        Focus_Near_Over = GeneralImageList.PTZ_FocusNear_Over
        Focus_Far = GeneralImageList.PTZ_FocusFar
        Focus_Far_Down = GeneralImageList.PTZ_FocusFar_Down
        Focus_Far_Over = GeneralImageList.PTZ_FocusFar_Over
        Shutter_Open = GeneralImageList.PTZ_ShutterOpen
        Shutter_Open_Down = GeneralImageList.PTZ_ShutterOpen_Down
        Shutter_Open_Over = GeneralImageList.PTZ_ShutterOpen_Over
        Shutter_Close = GeneralImageList.PTZ_ShutterClose
        Shutter_Close_Down = GeneralImageList.PTZ_ShutterClose_Down
        Shutter_Close_Over = GeneralImageList.PTZ_ShutterClose_Over
        ''' <summary>
        ''' Home maps to PTZ_Camera 247, so GetImage gives ptz_camera for Home and nextcamerad for
        ''' Home_Down.
        ''' </summary>
        Home = GeneralImageList.PTZ_Camera
        Home_Down = GeneralImageList.PTZ_Camera_Down
        Home_Over = GeneralImageList.PTZ_Camera_Over
    End Enum

    Public Enum enumImageList
        ''' <summary>
        ''' VideoPlayerMaxBtn is PopOut 240, so GetImage returns Pop_Out for it without a Case of
        ''' its own.
        ''' </summary>
        VideoPlayerMaxBtn = GeneralImageList.PopOut
        VideoPlayerMaxBtnOver = GeneralImageList.PopOut_sel
        VideoPlayerMinBtn = GeneralImageList.SmallWindow_Grey
        VideoPlayerMinBtnOver = GeneralImageList.SmallWindow_Grey_Over
        ''' <summary>
        ''' The dark rectangle pair shares Panel_Background and Panel_Background_Sel with
        ''' ImageID.AlarmTitleBar and AlarmTitleBarSelected, so both sets of names give
        ''' pnlBackground and pnlBackground_sel.
        ''' </summary>
        VideoPlayerDarkRect = GeneralImageList.Panel_Background
        VideoPlayerDarkRectOver = GeneralImageList.Panel_Background_Sel
        FINDBROWSE = GeneralImageList.BrowseFolder
        FINDBROWSEDOWN = GeneralImageList.BrowseFolder_Down
        FINDBROWSEOVER = GeneralImageList.BrowseFolder_Over
        ''' <summary>
        ''' The FIND search button has a DOWN value but no OVER one, unlike FINDBROWSE.
        ''' </summary>
        FINDSEARCH = GeneralImageList.Search
        FINDSEARCHDOWN = GeneralImageList.Search_Down
    End Enum

    Public Enum Key
        ''' <summary>
        ''' The 16x9 names map to WideScreen6x3_18 and WideScreen8x3_24, which GetImage serves from
        ''' lay18 and lay24.
        ''' </summary>
        MonitorLayout16x9_small = GeneralImageList.WideScreen6x3_18
        MonitorLayout16x9_big = GeneralImageList.WideScreen8x3_24
        FACILITY_MAP = GeneralImageList.FacilityMapView
        SHOW_LAYOUT = GeneralImageList.LayoutView
        ENTERPRISE = GeneralImageList.EnterpriseView
        ''' <summary>
        ''' LogoFull is BigG 104, which GetImage returns as bigG_resized.
        ''' </summary>
        LogoFull = GeneralImageList.BigG
    End Enum

    Public Enum BitmapIds
        ''' <summary>
        ''' BitmapIds.Pause is 232, the value of GeneralImageList.Pause, and gives the Pause
        ''' resource.
        ''' </summary>
        Pause = GeneralImageList.Pause
    End Enum

    Public Enum ImageContainer
        NoPhoto = GeneralImageList.NoPhoto
    End Enum

    ' GetAuxImage's numbers are camera aux types 1 to 7; any other number gets the default aux images.
    Public Enum AuxImages
        Aux_Default = 0
    End Enum
    ''' <summary>
    ''' The Add order must follow ptzImgIndex exactly. Each "_over" resource fills the Pressed slot
    ''' straight after its normal image, giving 33 images, indices 0 to 32.
    ''' </summary>
    Public Shared Function GetPtzImgList() As System.Windows.Forms.ImageList
        ' The resources are the same ptz_ images that GetImage returns for the plain PTZ_ members,
        ' so Up_Normal 2 here and GeneralImageList.PTZ_Up draw the same picture.
        Dim retImgList As New System.Windows.Forms.ImageList
        retImgList.Images.Add(My.Resources.ptz_UpL)
        retImgList.Images.Add(My.Resources.ptz_UpL_over)

        retImgList.Images.Add(My.Resources.ptz_Up)
        retImgList.Images.Add(My.Resources.ptz_Up_over)

        ' The up-right resource is named ptz_Up_R, not ptz_UpR; it fills Up_Right_Normal 4 and
        ' Up_Right_Pressed 5.
        retImgList.Images.Add(My.Resources.ptz_Up_R)
        retImgList.Images.Add(My.Resources.ptz_Up_R_over)

        retImgList.Images.Add(My.Resources.ptz_Right)
        retImgList.Images.Add(My.Resources.ptz_Right_over)

        retImgList.Images.Add(My.Resources.ptz_DownR)
        retImgList.Images.Add(My.Resources.ptz_DownR_over)

        retImgList.Images.Add(My.Resources.ptz_Down)
        retImgList.Images.Add(My.Resources.ptz_Down_over)

        retImgList.Images.Add(My.Resources.ptz_DownL)
        retImgList.Images.Add(My.Resources.ptz_DownL_over)

        retImgList.Images.Add(My.Resources.ptz_Left)
        retImgList.Images.Add(My.Resources.ptz_Left_over)

        ' Camera_Normal 16 uses ptz_camera, a different resource from the ptzCamera added last at
        ' index 32.
        retImgList.Images.Add(My.Resources.ptz_camera)
        retImgList.Images.Add(My.Resources.ptz_camera_over)

        retImgList.Images.Add(My.Resources.ptz_focusFar)
        retImgList.Images.Add(My.Resources.ptz_focusFar_over)

        retImgList.Images.Add(My.Resources.ptz_focusNear)
        retImgList.Images.Add(My.Resources.ptz_focusNear_over)

        retImgList.Images.Add(My.Resources.ptz_in)
        retImgList.Images.Add(My.Resources.ptz_in_over)

        retImgList.Images.Add(My.Resources.ptz_out)
        retImgList.Images.Add(My.Resources.ptz_out_over)

        retImgList.Images.Add(My.Resources.ptz_shutterOpen)
        retImgList.Images.Add(My.Resources.ptz_shutterOpen_over)

        ' The enum names this pair ShutterClosed 28 and 29 while the resources say shutterClose;
        ' only the position of the Add decides the slot.
        retImgList.Images.Add(My.Resources.ptz_shutterClose)
        retImgList.Images.Add(My.Resources.ptz_shutterClose_over)

        retImgList.Images.Add(My.Resources.ptz_preset)
        retImgList.Images.Add(My.Resources.ptz_preset_over)

        ' Unpaired last image, index 32 (PTZCamera).
        retImgList.Images.Add(My.Resources.ptzCamera)

        Return retImgList
    End Function


    ''' <summary>
    ''' Display names for the action list. An entry's array position is not its action index. For
    ''' example, "Up Arrow " sits at position 7 but maps to 9, so pass the text through
    ''' GetActionIndex rather than using the position. Some entries end in a space; GetActionIndex
    ''' trims before matching, so they still resolve.
    ''' </summary>
    Public Shared Function GetActionImgNames() As String()
        ' Positions 0 to 6 equal their imgIndex values, but from position 7 each arrow or zoom
        ' entry is two below its value because no 16 or 25 layout is listed; "Zoom In" at 11 maps
        ' to 13. The array literal builds a new array on each call, so a caller can change it
        ' without affecting later calls.
        Return New String() {"1 Camera Layout ", "4 Camera Layout ", "6 Camera Layout ", "9 Camera Layout ", "10 Camera Layout ", "13 Camera Layout ", "13-2 Camera Layout ", "Up Arrow ", "Down Arrow", "Left Arrow", "Right Arrow", "Zoom In", "Zoom Out"}
    End Function

    ''' <summary>
    ''' Maps a display name to an imgIndex value, ignoring leading and trailing spaces. Text that
    ''' matches no case returns 0, the same value as "1 Camera Layout", so an unknown name cannot be
    ''' told apart from that layout. A Nothing argument throws at Trim.
    ''' </summary>
    Public Shared Function GetActionIndex(ByVal strIn As String) As Integer
        ' 0 doubles as the result for unmatched text.
        Dim retindex As Integer = 0
        ' Trim strips only the ends, so "Up Arrow " gives 9 while "Up  Arrow" with two inner
        ' spaces matches nothing and gives 0.
        Select Case strIn.Trim
            Case "1 Camera Layout"
                retindex = imgIndex.Layout1
            Case "4 Camera Layout"
                retindex = imgIndex.Layout4
            Case "6 Camera Layout"
                retindex = imgIndex.Layout6
            Case "9 Camera Layout"
                retindex = imgIndex.Layout9
            Case "10 Camera Layout"
                retindex = imgIndex.Layout10
            Case "13 Camera Layout"
                retindex = imgIndex.Layout13
            Case "13-2 Camera Layout"
                retindex = imgIndex.Layout13_2
            ' "16 Camera Layout" and "25 Camera Layout" are accepted here even though
            ' GetActionImgNames does not offer them.
            Case "16 Camera Layout"
                retindex = imgIndex.Layout16
            Case "25 Camera Layout"
                retindex = imgIndex.Layout25
            Case "Up Arrow"
                retindex = imgIndex.UpArrow
            Case "Down Arrow"
                retindex = imgIndex.DownArrow
            Case "Left Arrow"
                retindex = imgIndex.LeftArrow
            Case "Right Arrow"
                retindex = imgIndex.RightArrow
            Case "Zoom Out"
                retindex = imgIndex.ZoomOut
            Case "Zoom In"
                retindex = imgIndex.ZoomIn
        End Select
        ' GetActionImg takes this Integer directly, so GetActionImg(GetActionIndex(name)) turns a
        ' list entry into its picture; for "Zoom In" that is 13 and the ZoomIn resource.
        Return retindex
    End Function

    ''' <summary>
    ''' Returns the image for an imgIndex value. Any number without a case, such as a negative one
    ''' or 17 and above, gives Nothing, so callers have to check before drawing. The cases are
    ''' listed out of numeric order, which has no effect because each value matches only one case.
    ''' </summary>
    Public Shared Function GetActionImg(ByVal iIndex As Integer) As System.Drawing.Image
        Dim retimg As System.Drawing.Image = Nothing
        ' An unknown name passed through GetActionIndex arrives as 0 and so gets the Layout1
        ' picture here, not Nothing; only numbers outside 0 to 16 reach the empty result.
        Select Case iIndex
            Case imgIndex.Layout1
                retimg = My.Resources.lay1
            Case imgIndex.Layout4
                retimg = My.Resources.layout4
            Case imgIndex.Layout6
                retimg = My.Resources.layout6
            Case imgIndex.Layout9
                retimg = My.Resources.lay9
            Case imgIndex.Layout10
                retimg = My.Resources.lay10
            Case imgIndex.Layout13
                retimg = My.Resources.lay13
            Case imgIndex.Layout13_2
                retimg = My.Resources.lay13_2
            Case imgIndex.Layout16
                retimg = My.Resources.lay16
            Case imgIndex.Layout19
                retimg = My.Resources.lay19
            Case imgIndex.Layout25
                retimg = My.Resources.lay25
            ' The four arrows reuse ptz_Up, ptz_Right, ptz_Left and ptz_Down, the Normal images of
            ' the matching directions in GetPtzImgList.
            Case imgIndex.UpArrow
                retimg = My.Resources.ptz_Up
            Case imgIndex.RightArrow
                retimg = My.Resources.ptz_Right
            Case imgIndex.LeftArrow
                retimg = My.Resources.ptz_Left
            Case imgIndex.DownArrow
                retimg = My.Resources.ptz_Down
            Case imgIndex.ZoomIn
                retimg = My.Resources.ZoomIn
            Case imgIndex.ZoomOut
                retimg = My.Resources.ZoomOut
            Case imgIndex.Layout36
                retimg = My.Resources.lay36
        End Select
        Return retimg
    End Function

    ''' <summary>
    ''' Picks an auxiliary camera button image from the aux type number and the button state. Down
    ''' shows the _OFF image, Normal the _ON image, Over the _OVER image, and Small the _18 version
    ''' of the ON image. A ButtonState outside the four named values leaves the result Nothing.
    ''' </summary>
    Public Shared Function GetAuxImage(ByVal iViCameraAuxEnum As Integer, ByVal iState As ImageManagement.ButtonState) As System.Drawing.Image
        ' The outer Select picks the aux type and every branch holds the same inner Select on
        ' iState; only the resource prefix changes, AF, AI, DN, H, L, WB or W for types 2, 3, 1,
        ' 6, 7, 4 and 5.
        Dim retimg As System.Drawing.Image = Nothing
        ' Each number appears in one Case only, so the listed order 2, 3, 1, 6, 7, 4, 5 has no
        ' effect. For example type 6 with Over returns H_OVER_24, and type 8 with Over returns
        ' AuxInput_Over.
        Select Case iViCameraAuxEnum
            Case 2 'vI_CAT_AF
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.AF_OFF_24
                        ' This Exit Select leaves only the inner Select. The Exit Select after its
                        ' End Select leaves the outer one.
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.AF_OVER_24
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.AF_ON_24
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.AF_ON_18
                        Exit Select
                End Select
                ' VB Select Case never falls through to the next Case, so removing these Exit
                ' Select lines would not change which image is returned.
                Exit Select

            Case 3 'vI_CAT_AI
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.AI_OFF_24
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.AI_OVER_24
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.AI_ON_24
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.AI_ON_18
                        Exit Select
                End Select
                Exit Select

            Case 1 'vI_CAT_DN
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.DN_OFF_24
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.DN_OVER_24
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.DN_ON_24
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.DN_ON_18
                        Exit Select
                End Select
                Exit Select

            Case 6 'vI_CAT_H
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.H_OFF_24
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.H_OVER_24
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.H_ON_24
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.H_ON_18
                        Exit Select
                End Select
                Exit Select

            Case 7 'vI_CAT_L
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.L_OFF_24
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.L_OVER_24
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.L_ON_24
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.L_ON_18
                        Exit Select
                End Select
                Exit Select

            Case 4 'vI_CAT_WB
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.WB_OFF_24
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.WB_OVER_24
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.WB_ON_24
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.WB_ON_18
                        Exit Select
                End Select
                Exit Select

            Case 5 'vI_CAT_W
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.W_OFF_24
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.W_OVER_24
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.W_ON_24
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.W_ON_18
                        Exit Select
                End Select
                Exit Select
            ' Every other type number, including 0 and negatives, gets the generic aux input
            ' images. Here Down gives AuxInput and Normal gives AuxInput_off.
            Case Else
                Select Case iState
                    Case ButtonState.Down
                        retimg = My.Resources.AuxInput
                        Exit Select
                    Case ButtonState.Over
                        retimg = My.Resources.AuxInput_Over
                        Exit Select
                    Case ButtonState.Normal
                        retimg = My.Resources.AuxInput_off
                        Exit Select
                    Case ButtonState.Small
                        retimg = My.Resources.AuxInput_Small
                        Exit Select
                End Select
        End Select
        ' The aux type alone cannot cause Nothing, because Case Else covers every number without
        ' its own Case; only an iState outside 0 to 3 leaves retimg as Nothing.
        Return retimg
    End Function

    ''' <summary>
    ''' Takes a plain Integer, so callers may pass GeneralImageList values or stored numbers. A
    ''' number with no Case here, including a new enum member that was never given one, returns
    ''' Nothing rather than throwing. Case order does not matter because each value matches one
    ''' case.
    ''' </summary>
    Public Shared Function GetImage(ByVal iImageIndex As Integer) As System.Drawing.Image
        ' Different values can share one resource: RightArrow and PTZ_Right both give ptz_Right,
        ' and Lay1 gives the same lay1 that GetActionImg returns for imgIndex.Layout1.
        Dim retimg As System.Drawing.Image = Nothing
        ' Each alias enum built from GeneralImageList can be passed directly, since an enum widens
        ' to Integer; ButtonImageIndex.TiltUp arrives as 306 and hits the PTZ_Up Case.
        Select Case iImageIndex
            ' Alarm_Off, Alarm_OK and Alarm_On are the only numbers below 100 with a Case, so 3 to
            ' 99 return Nothing.
            Case GeneralImageList.Alarm_Off
                retimg = My.Resources.Alarm_Off
            Case GeneralImageList.Alarm_OK
                retimg = My.Resources.Alarm_OK
            Case GeneralImageList.Alarm_On
                retimg = My.Resources.Alarm_On
            Case GeneralImageList.ArrowDown_Control
                retimg = My.Resources.arrowDown_Control
            Case GeneralImageList.ArrowLeft_Control
                retimg = My.Resources.arrowLeft_Control
            Case GeneralImageList.ArrowRight_Control
                retimg = My.Resources.arrowRight_Control
            Case GeneralImageList.ArrowUP_Control
                retimg = My.Resources.arrowup_Control
            Case GeneralImageList.BigG
                retimg = My.Resources.bigG_resized
            Case GeneralImageList.BigLayout1
                retimg = My.Resources.BigLayout1
            Case GeneralImageList.BigLayout4
                retimg = My.Resources.BigLayout4
            Case GeneralImageList.BigLayout8
                retimg = My.Resources.BigLayout8
            Case GeneralImageList.BigLayout9
                retimg = My.Resources.BigLayout9
            Case GeneralImageList.BigLayout10
                retimg = My.Resources.BigLayout10
            Case GeneralImageList.BigLayout13
                retimg = My.Resources.BigLayout13
            Case GeneralImageList.BigLayout13_2
                retimg = My.Resources.BigLayout13_2
            Case GeneralImageList.BigLayout16
                retimg = My.Resources.BigLayout16
            Case GeneralImageList.BigLayout19
                retimg = My.Resources.BigLayout19
            Case GeneralImageList.BigLayout25
                retimg = My.Resources.BigLayout25
            Case GeneralImageList.BigLayout36
                retimg = My.Resources.BigLayout39
            Case GeneralImageList.Border0
                retimg = My.Resources.Border0
            Case GeneralImageList.BrowseFolder
                retimg = My.Resources.browseFolder
            Case GeneralImageList.BrowseFolder_Down
                retimg = My.Resources.browsefolderd
            Case GeneralImageList.BrowseFolder_Over
                retimg = My.Resources.browseFoldero
            Case GeneralImageList.CameraBlue_Motion
                retimg = My.Resources.cameraBlue_motion
            Case GeneralImageList.CameraGray
                retimg = My.Resources.cameraGrey
            Case GeneralImageList.CameraGray_Selected
                retimg = My.Resources.CameraGreen_Blue
            Case GeneralImageList.CameraGrayBlue
                retimg = My.Resources.cameraBlue
            Case GeneralImageList.CameraGrayBlue_Selected
                retimg = My.Resources.cameraBlue_Blue
            Case GeneralImageList.CameraGrayOff
                retimg = My.Resources.cameraGreyOff
            Case GeneralImageList.CameraGrayOff_Selected
                retimg = My.Resources.cameraOff_blue
            Case GeneralImageList.CameraNull
                retimg = My.Resources.cameraNull
            Case GeneralImageList.CameraNull_Selected
                retimg = My.Resources.CameraNull_Blue
            Case GeneralImageList.CameraNullGrey
                retimg = My.Resources.cameraNullGrey
            Case GeneralImageList.CameraRed_Blue
                retimg = My.Resources.cameraRed_blue1
            Case GeneralImageList.CameraRed_Grey
                retimg = My.Resources.cameraRed_grey1
            Case GeneralImageList.CameraTour_Blue
                retimg = My.Resources.CameraTour_Blue
            Case GeneralImageList.CameraTour_Grey
                retimg = My.Resources.CameraTour_Grey
            Case GeneralImageList.ChangeRecord
                retimg = My.Resources.ChangeRecord
            Case GeneralImageList.ChangeRecord_off
                retimg = My.Resources.ChangeRecord_off
            Case GeneralImageList.Config
                retimg = My.Resources.config
            Case GeneralImageList.Control_Down
                retimg = My.Resources.control_down
            Case GeneralImageList.Control_Down_Sel
                retimg = My.Resources.control_down_sel
            Case GeneralImageList.Control_In
                retimg = My.Resources.control_in
            Case GeneralImageList.Control_In_Sel
                retimg = My.Resources.control_down_sel
            Case GeneralImageList.Control_Out
                retimg = My.Resources.control_out
            Case GeneralImageList.Control_Out_Sel
                retimg = My.Resources.control_Up_sel
            Case GeneralImageList.Control_Up
                retimg = My.Resources.control_Up
            Case GeneralImageList.Conrtol_Up_Sel
                retimg = My.Resources.control_Up_sel
            Case GeneralImageList.Disk
                retimg = My.Resources.disk
            Case GeneralImageList.DiskSel
                retimg = My.Resources.disk_sel
            Case GeneralImageList.DiskPress
                retimg = My.Resources.disk_press
            Case GeneralImageList.Door_Closed
                retimg = My.Resources.door
            Case GeneralImageList.Door_Open
                retimg = My.Resources.doorover
            Case GeneralImageList.Door_Locked
                retimg = My.Resources.doorLocked
            Case GeneralImageList.Door_closed_locked
                retimg = My.Resources.Door_closed_locked
            Case GeneralImageList.PanicButtonCP
                retimg = My.Resources.PanicButtonCP
            Case GeneralImageList.PreviousButton
                retimg = My.Resources.PreviousButton
            Case GeneralImageList.alarm_exclamation
                retimg = My.Resources.alarm_exclamation
            Case GeneralImageList.biggreendoor
                retimg = My.Resources.biggreendoor
            Case GeneralImageList.bigorangedoor
                retimg = My.Resources.bigorangedoor
            Case GeneralImageList.bigreddoor
                retimg = My.Resources.bigreddoor
            Case GeneralImageList.camera
                retimg = My.Resources.camera
            Case GeneralImageList.heart
                retimg = My.Resources.heart
            Case GeneralImageList.zoom_in_hover
                retimg = My.Resources.zoom_in_hover
            Case GeneralImageList.zoom_in_off
                retimg = My.Resources.zoom_in_off
            Case GeneralImageList.zoom_in_press
                retimg = My.Resources.zoom_in_press
            Case GeneralImageList.zoom_out_hover
                retimg = My.Resources.zoom_out_hover
            Case GeneralImageList.zoom_out_off
                retimg = My.Resources.zoom_out_off
            Case GeneralImageList.zoom_out_press
                retimg = My.Resources.zoom_out_press
            Case GeneralImageList.Enter
                retimg = My.Resources.Enter
            Case GeneralImageList.Enter_down
                retimg = My.Resources.Enter_down
            Case GeneralImageList.Enter_Over
                retimg = My.Resources.Enter_Over
            Case GeneralImageList.EnterpriseView
                retimg = My.Resources.EnterpriseView
            Case GeneralImageList.FacilityMapView
                retimg = My.Resources.FacilityMapView
            ' FileOpen and its states use sPlayer5, splayer5_d and sPlayer5_o; the same base, _d
            ' and _o naming serves Motion from sPlayer3, Single_Mode from sPlayer, NextFile from
            ' _next and PrevFile from prev.
            Case GeneralImageList.FileOpen
                retimg = My.Resources.sPlayer5
            Case GeneralImageList.FileOpen_Down
                retimg = My.Resources.splayer5_d
            Case GeneralImageList.FileOpen_Over
                retimg = My.Resources.sPlayer5_o
            Case GeneralImageList.Film
                retimg = My.Resources.film
            Case GeneralImageList.FileSave
                retimg = My.Resources.file_save
            Case GeneralImageList.FolderClosed
                ' FolderClosed and FolderOpen give closedFolder and openFolder, the pictures at
                ' mainImgList FolderImage 29 and FolderOpenImage 30.
                retimg = My.Resources.closedFolder
            Case GeneralImageList.FolderOpen
                retimg = My.Resources.openFolder
            Case GeneralImageList.Icon0
                retimg = My.Resources.Icon0
            Case GeneralImageList.Icon12
                retimg = My.Resources.Icon12
            Case GeneralImageList.Icon15
                retimg = My.Resources.Icon15
            Case GeneralImageList.Icon3
                retimg = My.Resources.Icon3
            Case GeneralImageList.Icon4
                retimg = My.Resources.Icon4
            Case GeneralImageList.Icon5
                retimg = My.Resources.Icon5
            Case GeneralImageList.Icon6
                retimg = My.Resources.Icon6
            Case GeneralImageList.Icon7
                retimg = My.Resources.Icon7
            Case GeneralImageList.Icon8
                retimg = My.Resources.Icon8
            Case GeneralImageList.Icon9
                retimg = My.Resources.Icon9
            Case GeneralImageList.Icon10
                retimg = My.Resources.Icon10
            Case GeneralImageList.Icon11
                retimg = My.Resources.Icon11
            Case GeneralImageList.Icon13
                retimg = My.Resources.Icon13
            Case GeneralImageList.Icon14
                retimg = My.Resources.Icon14
            Case GeneralImageList.Key
                retimg = My.Resources.key
            Case GeneralImageList.Layout
                retimg = My.Resources.layout
            Case GeneralImageList.LayoutView
                retimg = My.Resources.LayoutView
            Case GeneralImageList.Lay1
                retimg = My.Resources.lay1
            Case GeneralImageList.Lay1_Down
                retimg = My.Resources.lay1_down
            Case GeneralImageList.Lay4
                retimg = My.Resources.layout4
            Case GeneralImageList.Lay4_Down
                retimg = My.Resources.lay4_down
            Case GeneralImageList.Lay8
                retimg = My.Resources.layout6
            Case GeneralImageList.Lay8_Down
                retimg = My.Resources.lay6_down
            Case GeneralImageList.Lay9
                retimg = My.Resources.lay9
            Case GeneralImageList.Lay9_Down
                retimg = My.Resources.lay9_down

            Case GeneralImageList.Lay10
                retimg = My.Resources.lay10
            Case GeneralImageList.Lay10_Down
                retimg = My.Resources.lay3_down

            Case GeneralImageList.Lay13
                retimg = My.Resources.lay13
            Case GeneralImageList.Lay13_Down
                retimg = My.Resources.Lay13_down

            Case GeneralImageList.Lay13_2
                retimg = My.Resources.lay13_2
            Case GeneralImageList.Lay13_2_Down
                retimg = My.Resources.Lay13_2_down

            Case GeneralImageList.Lay16
                retimg = My.Resources.lay16
            Case GeneralImageList.Lay16_Down
                retimg = My.Resources.lay16_down
            Case GeneralImageList.Lay19
                retimg = My.Resources.lay19
            Case GeneralImageList.Lay19_Down
                retimg = My.Resources.lay19_down
            Case GeneralImageList.Lay25
                retimg = My.Resources.lay25
            Case GeneralImageList.Lay25_Down
                retimg = My.Resources.lay25_down
            Case GeneralImageList.Lay32
                retimg = My.Resources.lay36
            Case GeneralImageList.Lay32_Down
                retimg = My.Resources.lay36_sel
            Case GeneralImageList.LayCustom
                retimg = My.Resources.lay_custom
            Case GeneralImageList.LayCustom_Down
                retimg = My.Resources.lay_custom_down
            Case GeneralImageList.Light0
                retimg = My.Resources.Light0
            Case GeneralImageList.Lock
                retimg = My.Resources.Lock
            Case GeneralImageList.Lock_blue
                retimg = My.Resources.Lock_blue
            Case GeneralImageList.MediaBorder
                retimg = My.Resources.medaiborder
            Case GeneralImageList.Microphone
                retimg = My.Resources.Microphone
            Case GeneralImageList.Microphone_on
                retimg = My.Resources.Microphone_on
            Case GeneralImageList.Motion
                retimg = My.Resources.sPlayer3
            Case GeneralImageList.Motion_Down
                retimg = My.Resources.sPlayer3_d
            Case GeneralImageList.Motion_Over
                retimg = My.Resources.sPlayer3_o
            Case GeneralImageList.MotionIndicator_off
                retimg = My.Resources.motion_indicator_off
            Case GeneralImageList.MotionIndicator_on
                retimg = My.Resources.motion_indicator_on
            Case GeneralImageList.Mult_1x
                retimg = My.Resources._1x
            Case GeneralImageList.Mult_2x
                retimg = My.Resources._2x
            Case GeneralImageList.Mult_3x
                retimg = My.Resources._3x
            Case GeneralImageList.NextBtn
                retimg = My.Resources.NextBtn
            Case GeneralImageList.NextFile
                retimg = My.Resources._next
            Case GeneralImageList.NextFile_Down
                retimg = My.Resources.next_d
            Case GeneralImageList.NextFile_Over
                retimg = My.Resources.next_o
            Case GeneralImageList.NoSound
                retimg = My.Resources.nosound
            Case GeneralImageList.NoSound_Blue
                retimg = My.Resources.nosound_blue
            Case GeneralImageList.NoSound_Grey
                retimg = My.Resources.nosound_grey
            Case GeneralImageList.ObjectZoom
                retimg = My.Resources.ObjectZoom
            Case GeneralImageList.ObjectZoom_Down
                retimg = My.Resources.Object_Zoom_Down
            Case GeneralImageList.ObjectZoom_Over
                retimg = My.Resources.Object_Zoom_Over
            Case GeneralImageList.Panel
                retimg = My.Resources.panel
            Case GeneralImageList.Panel_Background
                retimg = My.Resources.pnlBackground
            Case GeneralImageList.Panel_Background_Sel
                retimg = My.Resources.pnlBackground_sel
            Case GeneralImageList.Panorama
                retimg = My.Resources.Panorama
            Case GeneralImageList.Panorama_24
                retimg = My.Resources.Panorama_24
            Case GeneralImageList.Panorama_tb
                retimg = My.Resources.tb_Panorama
            Case GeneralImageList.Panorama_tb_sel
                retimg = My.Resources.tb_Panorama_sel
            Case GeneralImageList.Pause
                retimg = My.Resources.Pause
            Case GeneralImageList.Pause_Down
                retimg = My.Resources.Pause_d
            Case GeneralImageList.People
                ' People gives treeimg14, the picture at mainImgList.UsersImage 14.
                retimg = My.Resources.treeimg14
            Case GeneralImageList.PopOut
                retimg = My.Resources.Pop_Out
            Case GeneralImageList.PopOut_sel
                retimg = My.Resources.Pop_Out_sel
            Case GeneralImageList.PrevBtn
                retimg = My.Resources.PrevBtn
            Case GeneralImageList.PrevFile
                retimg = My.Resources.prev
            Case GeneralImageList.PrevFile_Down
                retimg = My.Resources.prev_d
            Case GeneralImageList.PrevFile_Over
                retimg = My.Resources.prev_o
            Case GeneralImageList.Print
                retimg = My.Resources.print
            Case GeneralImageList.PTZ_Camera
                retimg = My.Resources.ptz_camera
            Case GeneralImageList.PTZ_Camera_Down
                retimg = My.Resources.nextcamerad
            Case GeneralImageList.PTZ_Camera_Over
                retimg = My.Resources.ptz_camera_over
            Case GeneralImageList.PTZ_Down
                retimg = My.Resources.ptz_Down
            Case GeneralImageList.PTZ_Down_Disabled
                retimg = My.Resources.ptz_Down_disabled
            Case GeneralImageList.PTZ_Down_Down
                ' The PTZ _Down states come from their own short-named resources such as downd,
                ' leftd and upd, not from the _over images that fill the Pressed slots of
                ' GetPtzImgList.
                retimg = My.Resources.downd
            Case GeneralImageList.PTZ_Down_Over
                retimg = My.Resources.ptz_Down_over
            Case GeneralImageList.PTZ_DownL
                retimg = My.Resources.ptz_DownL
            Case GeneralImageList.PTZ_DownL_Disabled
                retimg = My.Resources.ptz_DownL_disabled
            Case GeneralImageList.PTZ_DownL_Down
                retimg = My.Resources.downleftd
            Case GeneralImageList.PTZ_DownL_Over
                retimg = My.Resources.ptz_DownL_over
            Case GeneralImageList.PTZ_DownR
                retimg = My.Resources.ptz_DownR
            Case GeneralImageList.PTZ_DownR_Disabled
                retimg = My.Resources.ptz_DownR_disabled
            Case GeneralImageList.PTZ_DownR_Down
                retimg = My.Resources.downrighto
            Case GeneralImageList.PTZ_DownR_Over
                retimg = My.Resources.ptz_DownR_over
            Case GeneralImageList.PTZ_FocusFar
                retimg = My.Resources.ptz_focusFar
            Case GeneralImageList.PTZ_FocusFar_Disabled
                retimg = My.Resources.ptz_focusFar_disabled
            Case GeneralImageList.PTZ_FocusFar_Down
                retimg = My.Resources.focusfard
            Case GeneralImageList.PTZ_FocusFar_Over
                retimg = My.Resources.ptz_focusFar_over
            Case GeneralImageList.PTZ_FocusNear
                retimg = My.Resources.ptz_focusNear
            Case GeneralImageList.PTZ_FocusNear_Disabled
                retimg = My.Resources.ptz_focusNear_disabled
            Case GeneralImageList.PTZ_FocusNear_Down
                retimg = My.Resources.focusneard
            Case GeneralImageList.PTZ_FocusNear_Over
                retimg = My.Resources.ptz_focusNear_over
            Case GeneralImageList.PTZ_In
                retimg = My.Resources.ptz_in
            Case GeneralImageList.PTZ_In_Disabled
                retimg = My.Resources.ptz_in_disabled
            Case GeneralImageList.PTZ_In_Down
                retimg = My.Resources.zoomd
            Case GeneralImageList.PTZ_In_Over
                retimg = My.Resources.ptz_in_over
            Case GeneralImageList.PTZ_Left
                retimg = My.Resources.ptz_Left
            Case GeneralImageList.PTZ_Left_Disabled
                retimg = My.Resources.ptz_Left_disabled
            Case GeneralImageList.PTZ_Left_Down
                retimg = My.Resources.leftd
            Case GeneralImageList.PTZ_Left_Over
                retimg = My.Resources.ptz_Left_over
            Case GeneralImageList.PTZ_Out
                retimg = My.Resources.ptz_out
            Case GeneralImageList.PTZ_Out_Disabled
                retimg = My.Resources.ptz_out_disabled
            Case GeneralImageList.PTZ_Out_Down
                retimg = My.Resources.zoomoutd
            Case GeneralImageList.PTZ_Out_Over
                retimg = My.Resources.ptz_out_over
            Case GeneralImageList.PTZ_Preset
                retimg = My.Resources.ptz_preset
            Case GeneralImageList.PTZ_Preset_Down
                retimg = My.Resources.presetd
            Case GeneralImageList.PTZ_Preset_Over
                retimg = My.Resources.ptz_preset_over
            Case GeneralImageList.PTZ_Right
                retimg = My.Resources.ptz_Right
            Case GeneralImageList.PTZ_Right_Disabled
                retimg = My.Resources.ptz_Right_disabled
            Case GeneralImageList.PTZ_Right_Down
                retimg = My.Resources.rightd
            Case GeneralImageList.PTZ_Right_Over
                retimg = My.Resources.ptz_Right_over
            Case GeneralImageList.PTZ_ShutterClose
                retimg = My.Resources.ptz_shutterClose
            Case GeneralImageList.PTZ_ShutterClose_Disabled
                retimg = My.Resources.ptz_shutterClose_disabled
            Case GeneralImageList.PTZ_ShutterClose_Down
                retimg = My.Resources.apclosedd
            Case GeneralImageList.PTZ_ShutterClose_Over
                retimg = My.Resources.ptz_shutterClose_over
            Case GeneralImageList.PTZ_ShutterOpen
                retimg = My.Resources.ptz_shutterOpen
            Case GeneralImageList.PTZ_ShutterOpen_Disabled
                retimg = My.Resources.ptz_shutterOpen_disabled
            Case GeneralImageList.PTZ_ShutterOpen_Down
                retimg = My.Resources.apopend
            Case GeneralImageList.PTZ_ShutterOpen_Over
                retimg = My.Resources.ptz_shutterOpen_over
            ' The stop control has no slot in ptzImgIndex; in this class its images come only from
            ' GetImage.
            Case GeneralImageList.PTZ_Stop
                retimg = My.Resources._stop
            Case GeneralImageList.PTZ_Stop_Disabled
                retimg = My.Resources.stop_disabled
            Case GeneralImageList.PTZ_Stop_Down
                retimg = My.Resources.stopd
            Case GeneralImageList.PTZ_Stop_Over
                retimg = My.Resources.stopo
            Case GeneralImageList.PTZ_UpL
                retimg = My.Resources.ptz_UpL
            Case GeneralImageList.PTZ_UpL_Disabled
                retimg = My.Resources.ptz_UpL_disabled
            Case GeneralImageList.PTZ_UpL_Down
                retimg = My.Resources.upleftd
            Case GeneralImageList.PTZ_UpL_Over
                retimg = My.Resources.ptz_UpL_over
            Case GeneralImageList.PTZ_Up
                retimg = My.Resources.ptz_Up
            Case GeneralImageList.PTZ_Up_Disabled
                retimg = My.Resources.ptz_Up_disabled
            Case GeneralImageList.PTZ_Up_Down
                retimg = My.Resources.upd
            Case GeneralImageList.PTZ_Up_Over
                retimg = My.Resources.ptz_Up_over
            Case GeneralImageList.PTZ_UpR
                retimg = My.Resources.ptz_Up_R
            Case GeneralImageList.PTZ_UpR_Disabled
                retimg = My.Resources.ptz_Up_R_disabled
            Case GeneralImageList.PTZ_UpR_Down
                retimg = My.Resources.uprightd
            Case GeneralImageList.PTZ_UpR_Over
                retimg = My.Resources.ptz_Up_R_over
            Case GeneralImageList.PtzCameraOff_grey
                retimg = My.Resources.PtzCameraOff_grey
            Case GeneralImageList.PtzCameraOff_blue
                retimg = My.Resources.PtzCameraOff_blue
            Case GeneralImageList.PtzCameraOn_grey
                retimg = My.Resources.PtzCameraOn_grey
            Case GeneralImageList.PtzCameraOn_blue
                retimg = My.Resources.PtzCameraOn_blue
            Case GeneralImageList.PtzCameraOn_motion
                retimg = My.Resources.PtzCameraOn_motion
            Case GeneralImageList.PtzCameraRecAlways_blue
                retimg = My.Resources.PtzCameraRecAlways_motion
            Case GeneralImageList.PtzCameraRecAlways_grey
                retimg = My.Resources.PtzCameraBlue_grey
            Case GeneralImageList.QuadView
                retimg = My.Resources.tb_Quad
            Case GeneralImageList.QuadView_24
                retimg = My.Resources.Quad_24
            Case GeneralImageList.QuadView_Sel
                retimg = My.Resources.tb_Quad_sel
            Case GeneralImageList.Retrieve
                retimg = My.Resources.retrieve
            Case GeneralImageList.Retrieve_over
                retimg = My.Resources.retrievedataOver
            Case GeneralImageList.Play0
                retimg = My.Resources.Play0
            Case GeneralImageList.Play1
                retimg = My.Resources.Play1
            Case GeneralImageList.Play2
                retimg = My.Resources.Play2
            Case GeneralImageList.RemoveItem
                retimg = My.Resources.RemoveItem_grey
            Case GeneralImageList.RightArrow
                retimg = My.Resources.ptz_Right
            Case GeneralImageList.RightArrow_Down
                retimg = My.Resources.ptz_Right_over
            Case GeneralImageList.Save
                retimg = My.Resources.save
            Case GeneralImageList.SaveCD
                retimg = My.Resources.SaveCD
            Case GeneralImageList.SaveCDOver
                retimg = My.Resources.SaveCD_Over
            Case GeneralImageList.SaveCDPress
                retimg = My.Resources.SaveCD_press
            Case GeneralImageList.Search
                retimg = My.Resources.Search
            Case GeneralImageList.Search_Cfg
                retimg = My.Resources.Search_cfg
            Case GeneralImageList.Search_Down
                retimg = My.Resources.Search_Down
            Case GeneralImageList.Search_Next
                retimg = My.Resources.Search_Next
            Case GeneralImageList.Search2
                retimg = My.Resources.search2
            Case GeneralImageList.Single_Mode
                retimg = My.Resources.sPlayer
            Case GeneralImageList.Single_Mode_Down
                retimg = My.Resources.sPlayer_d
            Case GeneralImageList.Single_Mode_Over
                retimg = My.Resources.sPlayer_o
            Case GeneralImageList.SmallWindow_Blue
                retimg = My.Resources.smallWindow_blue
            Case GeneralImageList.SmallWindow_Blue_Down
                retimg = My.Resources.smallWindowd_blue
            Case GeneralImageList.SmallWindow_Blue_Over
                retimg = My.Resources.smallWindowo_blue
            Case GeneralImageList.SmallWindow_Grey
                retimg = My.Resources.smallWindow_grey
            Case GeneralImageList.SmallWindow_Grey_Down
                retimg = My.Resources.smallWindowd_grey
            Case GeneralImageList.SmallWindow_Grey_Over
                retimg = My.Resources.smallWindowo_grey
            Case GeneralImageList.Snapshot
                retimg = My.Resources.snapshot
            Case GeneralImageList.Snapshot24
                retimg = My.Resources.Snapshot24
            Case GeneralImageList.Sound
                retimg = My.Resources.sound
            Case GeneralImageList.Sound_Blue
                retimg = My.Resources.sound_blue
            Case GeneralImageList.Sound_Grey
                retimg = My.Resources.sound_grey
            Case GeneralImageList.Stop0
                retimg = My.Resources.Stop0
            Case GeneralImageList.Stop1
                retimg = My.Resources.Stop1
            Case GeneralImageList.Stop2
                retimg = My.Resources.Stop2
            Case GeneralImageList.StopButton
                retimg = My.Resources.stop_button
            Case GeneralImageList.StopButton_Down
                retimg = My.Resources.stop_button_over
            Case GeneralImageList.StopHalf
                retimg = My.Resources.stop_half
            Case GeneralImageList.StartHalf
                retimg = My.Resources.start_half
            Case GeneralImageList.SynBackStep
                retimg = My.Resources.syn_back_step
            Case GeneralImageList.SynBackStepActive
                retimg = My.Resources.syn_back_step_active
            Case GeneralImageList.SynchPlayer
                retimg = My.Resources.synchronized_player
            Case GeneralImageList.SynFF
                retimg = My.Resources.syn_ff
            Case GeneralImageList.SynFFActive
                retimg = My.Resources.syn_ff_active
            Case GeneralImageList.SynGo
                retimg = My.Resources.syn_go
            Case GeneralImageList.SynGoActive
                retimg = My.Resources.syn_go_active
            Case GeneralImageList.SynPause
                retimg = My.Resources.syn_pause
            Case GeneralImageList.SynPauseAcitve
                retimg = My.Resources.syn_pause_active
            Case GeneralImageList.SynRev
                retimg = My.Resources.syn_rev
            Case GeneralImageList.SynRevActive
                retimg = My.Resources.syn_rev_active
            Case GeneralImageList.SynStep
                retimg = My.Resources.syn_step
            Case GeneralImageList.SynStepActive
                retimg = My.Resources.syn_step_active
            ' TapeOn gives tapeOn_grey, a different resource from the tapeOn placed at
            ' mainImgList.VideoFile_Selected 32.
            Case GeneralImageList.TapeOn
                retimg = My.Resources.tapeOn_grey
            Case GeneralImageList.Timeline
                retimg = My.Resources.Timeline
            Case GeneralImageList.Timeline_Down
                retimg = My.Resources.Timeline_Down
            Case GeneralImageList.Timeline_Over
                retimg = My.Resources.Timeline_Over
            Case GeneralImageList.ToolbarBorder
                retimg = My.Resources.toolbar_border
            Case GeneralImageList.Unlock
                retimg = My.Resources.unlock
            Case GeneralImageList.Unlock_blue
                retimg = My.Resources.unlock_blue
            Case GeneralImageList.WideScreen6x3_18
                retimg = My.Resources.lay18
            Case GeneralImageList.WideScreen6x3_18_Down
                retimg = My.Resources.lay18_down
            Case GeneralImageList.WideScreen8x3_24
                retimg = My.Resources.lay24
            Case GeneralImageList.WideScreen8x3_24_Down
                retimg = My.Resources.lay24_down
            Case GeneralImageList.ZoomIn
                retimg = My.Resources.ptz_in2
            Case GeneralImageList.ZoomIn_Player
                retimg = My.Resources.ZoomIn
            Case GeneralImageList.ZoomIn_Player_Down
                retimg = My.Resources.ZoomIn_Down
            Case GeneralImageList.ZoomIn_Player_Over
                retimg = My.Resources.ZoomIn_Over
            Case GeneralImageList.ZoomIn_Over
                retimg = My.Resources.ptz_in_over2
            Case GeneralImageList.ZoomIn_Round
                retimg = My.Resources.ZoomIn_Round
            Case GeneralImageList.ZoomIn_Round_Down
                retimg = My.Resources.ZoomIn_Round_Down
            Case GeneralImageList.ZoomIn_Round_Over
                retimg = My.Resources.ZoomIn_Round_Over

            Case GeneralImageList.ZoomOut
                retimg = My.Resources.ptz_out2
            Case GeneralImageList.ZoomOut_Player
                retimg = My.Resources.ZoomOut
            Case GeneralImageList.ZoomOut_Player_Down
                retimg = My.Resources.ZoomOut_Down
            Case GeneralImageList.ZoomOut_Player_Over
                retimg = My.Resources.ZoomOut_Over
            Case GeneralImageList.ZoomOut_Over
                retimg = My.Resources.ptz_out_over2
            Case GeneralImageList.ZoomOut_Round
                retimg = My.Resources.ZoomOut_Round
            Case GeneralImageList.ZoomOut_Round_Down
                retimg = My.Resources.ZoomOut_Round_Down
            Case GeneralImageList.ZoomOut_Round_Over
                retimg = My.Resources.ZoomOut_Round_Over
            Case GeneralImageList.NoPhoto
                retimg = My.Resources.NoPhoto
            Case GeneralImageList.LowBandWidthPlaybackStreaming
                retimg = My.Resources.bw
            Case GeneralImageList.OnePlayer
                retimg = My.Resources.OnePlayer
            Case GeneralImageList.OnePlayer_dark
                retimg = My.Resources.OnePlayer_dark
            Case GeneralImageList.TwoPlayers
                retimg = My.Resources.TwoPlayers
            Case GeneralImageList.TwoPlayers_dark
                retimg = My.Resources.TwoPlayers_dark
            Case GeneralImageList.PANEL_Fill
                retimg = My.Resources.PANEL_Fill
            Case GeneralImageList.PANEL_Right
                retimg = My.Resources.PANEL_Right
            Case GeneralImageList.PANEL_Left
                retimg = My.Resources.PANEL_Left
            Case GeneralImageList.BTN_Play
                retimg = My.Resources.BTN_Play
            Case GeneralImageList.BTN_Play_BackgroundImage
                retimg = My.Resources.BTN_Play_BackgroundImage
            Case GeneralImageList.BTN_Stop
                retimg = My.Resources.BTN_Stop
            Case GeneralImageList.BTN_Stop_BackgroundImage
                retimg = My.Resources.BTN_Stop_BackgroundImage
            Case GeneralImageList.BTN_Pause
                retimg = My.Resources.BTN_Pause
            Case GeneralImageList.BTN_Pause_BackgroundImage
                retimg = My.Resources.BTN_Pause_BackgroundImage
            Case GeneralImageList.BTN_Mute_On
                retimg = My.Resources.BTN_Mute_On
            Case GeneralImageList.BTN_Mute_On_BackgroundImage
                retimg = My.Resources.BTN_Mute_On_BackgroundImage
            Case GeneralImageList.BTN_Mute_Off
                retimg = My.Resources.BTN_Mute_Off
            Case GeneralImageList.BTN_Mute_Off_BackgroundImage
                retimg = My.Resources.BTN_Mute_Off_BackgroundImage
            Case GeneralImageList.BTN_Thumb_Blue
                retimg = My.Resources.BTN_Thumb_Blue
            Case GeneralImageList.TRACK_Thumb
                retimg = My.Resources.TRACK_Thumb

            Case GeneralImageList.movie_track_back
                retimg = My.Resources.movie_track_back
            Case GeneralImageList.sound_track_back
                retimg = My.Resources.sound_track_back
            Case GeneralImageList.menu_back
                retimg = My.Resources.menu_back
            Case GeneralImageList.BTN_FF
                retimg = My.Resources.BTN_FF
            Case GeneralImageList.BTN_FF_BackgroundImage
                retimg = My.Resources.BTN_FF_BackGroundImage
            Case GeneralImageList.BTN_FB
                retimg = My.Resources.BTN_FB
            Case GeneralImageList.BTN_FB_BackgroundImage
                retimg = My.Resources.BTN_FB_BackgroundImage
            Case GeneralImageList.BTN_STB
                retimg = My.Resources.BTN_STB
            Case GeneralImageList.BTN_STB_BackgroundImage
                retimg = My.Resources.BTN_STB_BackgroundImage
            Case GeneralImageList.BTN_STF
                retimg = My.Resources.BTN_STF
            Case GeneralImageList.BTN_STF_BackgroundImage
                retimg = My.Resources.BTN_STF_BackgroundImage
            Case GeneralImageList.BTN_Clip
                retimg = My.Resources.BTN_Clip
            Case GeneralImageList.BTN_Clip_BackgroundImage
                retimg = My.Resources.BTN_Clip_BackgroundImage
            Case GeneralImageList.BTN_Download
                retimg = My.Resources.BTN_Download
            Case GeneralImageList.BTN_Download_BackgroundImage
                retimg = My.Resources.BTN_Download_BackgroundImage
            Case GeneralImageList.BTN_Zoom
                retimg = My.Resources.BTN_Zoom
            Case GeneralImageList.BTN_Zoom_BackgroundImage
                retimg = My.Resources.BTN_Zoom_BackgroundImage
            Case GeneralImageList.BTN_ObjectSearch
                retimg = My.Resources.BTN_ObjectSearch
            Case GeneralImageList.BTN_ObjectSearch_BackgroundImage
                retimg = My.Resources.BTN_ObjectSearch_BackgroundImage
            Case GeneralImageList.BTN_SearchConfig
                retimg = My.Resources.BTN_SearchConfig
            Case GeneralImageList.BTN_SearchConfig_BackgroundImage
                retimg = My.Resources.BTN_SearchConfig_BackgroundImage
            Case GeneralImageList.BTN_SearchNext
                retimg = My.Resources.BTN_SearchNext
            Case GeneralImageList.BTN_SearchNext_BackgroundImage
                retimg = My.Resources.BTN_SearchNext_BackgroundImage
            Case GeneralImageList.BTN_NextFile
                retimg = My.Resources.BTN_NextFile
            Case GeneralImageList.BTN_NextFile_BackgroundImage
                retimg = My.Resources.BTN_NextFile_BackgroundImage
            Case GeneralImageList.BTN_PrevFile
                retimg = My.Resources.BTN_PrevFile
            Case GeneralImageList.BTN_PrevFile_BackgroundImage
                retimg = My.Resources.BTN_PrevFile_BackgroundImage
            Case GeneralImageList.BTN_ThumbNailPrevUp
                retimg = My.Resources.BTN_ThumbNailPrevUp
            Case GeneralImageList.BTN_ThumbNailPrevDown
                retimg = My.Resources.BTN_ThumbNailPrevDown
            Case GeneralImageList.BTN_ThumbNailNextUp
                retimg = My.Resources.BTN_ThumbNailNextUp
            Case GeneralImageList.BTN_ThumbNailNextDown
                retimg = My.Resources.BTN_ThumbNailNextDown

            Case GeneralImageList.Trimmers_Type1
                retimg = My.Resources.Trimmers_Type1
            Case GeneralImageList.Trimmers_Type2
                retimg = My.Resources.Trimmers_Type2
            Case GeneralImageList.Trimmers_Type3
                retimg = My.Resources.Trimmers_Type3
            Case GeneralImageList.Trimmers_Type4
                retimg = My.Resources.Trimmers_Type4
        End Select
        ' Besides 3 to 99, negative numbers and numbers above 470 return Nothing, so code that
        ' assigns the result to a control's Image gets an empty picture rather than an error.
        Return retimg
    End Function

    ''' <summary>
    ''' Returns the splash2 resource; it takes no arguments and has no Nothing path.
    ''' </summary>
    Public Shared Function GetSplashScreen() As System.Drawing.Image
        Return My.Resources.splash2
    End Function

    ''' <summary>
    ''' All eight FramePositions have a case. An integer cast to FramePositions outside 0 to 7
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function GetFrameImage(ByVal iPosition As FramePositions) As System.Drawing.Image
        Dim retimg As System.Drawing.Image = Nothing
        ' The Cases test the FramePositions names, so the out-of-order numbering of that enum has
        ' no effect here.
        Select Case iPosition
            Case FramePositions.Bottom
                retimg = My.Resources.Frame_Bottom
            Case FramePositions.BottomLeft
                retimg = My.Resources.Frame_BottomLeft
            Case FramePositions.BottomRight
                retimg = My.Resources.Frame_BottomRight
            Case FramePositions.Left
                retimg = My.Resources.Frame_Left
            Case FramePositions.Right
                retimg = My.Resources.Frame_Right
            Case FramePositions.Top
                retimg = My.Resources.Frame_Top
            Case FramePositions.TopLeft
                retimg = My.Resources.Frame_TopLeft
            Case FramePositions.TopRight
                retimg = My.Resources.Frame_TopRight
        End Select
        Return retimg
    End Function

    ''' <summary>
    ''' Every matched case builds a new Cursor from the resource bytes through a MemoryStream, so
    ''' each result is a separate object owned by the caller. Every CursorName member has a case.
    ''' </summary>
    Public Shared Function GetCursor(ByVal iCursor As CursorName) As System.Windows.Forms.Cursor
        ' retcur has no initial value, but every path, Case Else included, assigns it before the
        ' Return.
        Dim retcur As System.Windows.Forms.Cursor
        Dim ms As Stream
        ' The Cases are grouped by resource rather than by number: the hand cursors, then Up,
        ' Down, the diagonals, Horizontal_Arrow, Left and Right, and finally Magnify,
        ' MoveAllDirections and TrackNwSe.
        Select Case iCursor
            Case CursorName.HandArrow

                ' The byte resource is read as cursor-file data by the Cursor(Stream) constructor.
                ms = New MemoryStream(My.Resources.harrow)
                ' A new MemoryStream starts at position 0, so the constructor reads the cursor
                ' data from the first byte.
                retcur = New System.Windows.Forms.Cursor(ms)
            Case CursorName.HandMove
                ' HandMove and its alias Pan both arrive here and load hmove.
                ms = New MemoryStream(My.Resources.hmove)
                retcur = New System.Windows.Forms.Cursor(ms)
            Case CursorName.HandOver

                ms = New MemoryStream(My.Resources.hns)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Up_Large

                ms = New MemoryStream(My.Resources.ptz_Up_Large)
                retcur = New System.Windows.Forms.Cursor(ms)

            Case CursorName.Ptz_Up_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_Up_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UP_Mid

                ms = New MemoryStream(My.Resources.ptz_Up_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UP_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_Up_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Up_Small

                ms = New MemoryStream(My.Resources.ptz_Up_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Down_Large

                ms = New MemoryStream(My.Resources.ptz_Down_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Down_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_Down_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Down_Mid

                ms = New MemoryStream(My.Resources.ptz_Down_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Down_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_Down_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Down_Small

                ms = New MemoryStream(My.Resources.ptz_Down_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnLft_Large

                ms = New MemoryStream(My.Resources.ptz_DnLft_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnLft_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_DnLft_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnLft_Mid

                ms = New MemoryStream(My.Resources.ptz_DnLft_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnLft_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_DnLft_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnLft_Small

                ms = New MemoryStream(My.Resources.ptz_DnLft_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnRt_Large

                ms = New MemoryStream(My.Resources.ptz_DnRt_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnRt_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_DnRt_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnRt_Mid

                ms = New MemoryStream(My.Resources.ptz_DnRt_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnRt_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_DnRt_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_DnRt_Small

                ms = New MemoryStream(My.Resources.ptz_DnRt_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpLft_Large

                ms = New MemoryStream(My.Resources.ptz_UpLft_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpLft_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_UpLft_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpLft_Mid

                ms = New MemoryStream(My.Resources.ptz_UpLft_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpLft_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_UpLft_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpLft_Small

                ms = New MemoryStream(My.Resources.ptz_UpLft_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpRt_Large

                ms = New MemoryStream(My.Resources.ptz_UpRt_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpRt_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_UpRt_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpRt_Mid

                ms = New MemoryStream(My.Resources.ptz_UpRt_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpRt_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_UpRt_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_UpRt_Small

                ms = New MemoryStream(My.Resources.ptz_UpRt_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Horizontal_Arrow

                ms = New MemoryStream(My.Resources.Horizontal_arrow)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Left_Large

                ms = New MemoryStream(My.Resources.ptz_Left_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Left_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_Left_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Left_Mid

                ms = New MemoryStream(My.Resources.ptz_Left_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Left_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_Left_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Left_Small

                ms = New MemoryStream(My.Resources.ptz_Left_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Right_Large

                ms = New MemoryStream(My.Resources.ptz_Right_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Right_Mid_Large

                ms = New MemoryStream(My.Resources.ptz_Right_Mid_Large)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Right_Mid

                ms = New MemoryStream(My.Resources.ptz_Right_Mid)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Right_Mid_Small

                ms = New MemoryStream(My.Resources.ptz_Right_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Ptz_Right_Small

                ms = New MemoryStream(My.Resources.ptz_Right_Mid_Small)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.Magnify

                ' Magnify and its alias Zoom both arrive here.
                ms = New MemoryStream(My.Resources.MAGNIFY)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.MoveAllDirections

                ' MoveAllDirections and its alias ArrowToMove both load move_il.
                ms = New MemoryStream(My.Resources.move_il)
                retcur = New System.Windows.Forms.Cursor(ms)


            Case CursorName.TrackNwSe

                ms = New MemoryStream(My.Resources.TRCKNWSE)
                retcur = New System.Windows.Forms.Cursor(ms)


            ' Reached only by numbers outside CursorName. It returns the shared Cursors.Default
            ' instance instead of a new cursor, so a caller that disposes the cursors it receives
            ' has to leave this one alone.
            Case Else
                retcur = System.Windows.Forms.Cursors.Default
        End Select
        ' A byte resource that the Cursor constructor cannot read throws out of this method, since
        ' nothing here catches it.
        Return retcur
    End Function

End Class

' Names that callers pass to ImageManagement.GetImage without the class name, for the same images.
Public Enum ResFiles
    ''' <summary>
    ''' StateImagePrevious is PrevFile 243, MouseDown 244 and MouseOver 245, giving prev, prev_d and
    ''' prev_o through GetImage; listing Over before Down here does not change the numbers.
    ''' </summary>
    StateImagePrevious = ImageManagement.GeneralImageList.PrevFile
    StateImagePreviousMouseOver = ImageManagement.GeneralImageList.PrevFile_Over
    StateImagePreviousMouseDown = ImageManagement.GeneralImageList.PrevFile_Down
    ''' <summary>
    ''' The Next entries are NextFile 218, NextFile_Down 219 and NextFile_Over 220, which GetImage
    ''' serves from _next, next_d and next_o.
    ''' </summary>
    StateImageNext = ImageManagement.GeneralImageList.NextFile
    StateImageNextMouseOver = ImageManagement.GeneralImageList.NextFile_Over
    StateImageNextMouseDown = ImageManagement.GeneralImageList.NextFile_Down
End Enum

Public Enum ImageID
    ''' <summary>
    ''' ArrowUp is 103 and ArrowDown 100, from the arrow _Control members, while their selected
    ''' forms come from the Control_ family, 144 and 138, whose pictures are control_Up_sel and
    ''' control_down_sel.
    ''' </summary>
    ArrowUp = ImageManagement.GeneralImageList.ArrowUP_Control
    ArrowUpSelected = ImageManagement.GeneralImageList.Conrtol_Up_Sel
    ArrowDown = ImageManagement.GeneralImageList.ArrowDown_Control
    ArrowDownSelected = ImageManagement.GeneralImageList.Control_Down_Sel
    AlarmTitleBar = ImageManagement.GeneralImageList.Panel_Background
    AlarmTitleBarSelected = ImageManagement.GeneralImageList.Panel_Background_Sel
End Enum

Public Enum ImageProperty
    ''' <summary>
    ''' MainBigLiveClose and MainBigLiveSelectClose share StopButton's number, 357, so GetImage
    ''' cannot tell them apart and ToString on either gives one name for both.
    ''' </summary>
    MainBigLiveClose = ImageManagement.GeneralImageList.StopButton
    MainBigLiveSelectClose = ImageManagement.GeneralImageList.StopButton
    ''' <summary>
    ''' MainBigLiveSelectDown is StopButton_Down 358, which GetImage serves from stop_button_over.
    ''' </summary>
    MainBigLiveSelectDown = ImageManagement.GeneralImageList.StopButton_Down
End Enum
