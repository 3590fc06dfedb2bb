' My.Resources of Elvivex.RES. The button images, tree images and cursors themselves are not
' part of the source: every image name returns a blank picture and every cursor name the bytes
' of one blank cursor file (blank.cur, embedded beside this file).
Namespace My.Resources

    Friend Module Resources

        Private Function BlankImage() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(24, 24)
        End Function

        Private Function BlankCursor() As Byte()
            Using s As System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("Elvivex.RES.blank.cur")
                Dim data(CInt(s.Length) - 1) As Byte
                s.Read(data, 0, data.Length)
                Return data
            End Using
        End Function

        Friend ReadOnly Property AF_OFF_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AF_ON_18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AF_ON_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AF_OVER_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AI_OFF_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AI_ON_18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AI_ON_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AI_OVER_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Alarm_Off() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Alarm_OK() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Alarm_On() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property allServers() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property apclosedd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property apopend() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property arrowDown_Control() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property arrowLeft_Control() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property arrowRight_Control() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property arrowup_Control() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AuxInput() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AuxInput_off() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AuxInput_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property AuxInput_Small() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property bigG_resized() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout1() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout10() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout13() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout13_2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout16() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout19() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout25() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout39() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout4() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout8() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BigLayout9() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Border0() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property browseFolder() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property browsefolderd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property browseFoldero() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Clip() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Clip_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Download() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Download_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_FB() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_FB_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_FF() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_FF_BackGroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Mute_Off() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Mute_Off_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Mute_On() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Mute_On_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_NextFile() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_NextFile_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_ObjectSearch() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_ObjectSearch_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Pause() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Pause_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Play() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Play_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_PrevFile() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_PrevFile_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_SearchConfig() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_SearchConfig_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_SearchNext() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_SearchNext_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_STB() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_STB_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_STF() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_STF_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Stop() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Stop_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_ThumbNailNextDown() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_ThumbNailNextUp() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_ThumbNailPrevDown() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_ThumbNailPrevUp() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Thumb_Blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Zoom() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property BTN_Zoom_BackgroundImage() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property bw() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraBlue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraBlue_Blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraBlue_motion() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property CameraGreen_Blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraGrey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraGreyOff() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraNull() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraNullGrey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property CameraNull_Blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraOff() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraOff_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraRed_blue1() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property cameraRed_grey1() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property CameraTour() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property CameraTour_Blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property CameraTour_Grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ChangeRecord() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ChangeRecord_off() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property closedFolder() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property config() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Connect() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property control_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property control_down_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property control_in() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property control_out() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property control_Up() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property control_Up_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Decoder() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property disk() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property disk_press() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property disk_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property DN_OFF_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property DN_ON_18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property DN_ON_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property DN_OVER_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property door() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property doorLocked() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property doorover() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property downd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property downleftd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property downrighto() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property eight() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property eightOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Enter() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property EnterpriseView() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Enter_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Enter_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property events() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property facilityMap() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property facilityMapOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property FacilityMapView() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property file_save() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property film() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property five() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property fiveOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property focusfard() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property focusneard() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property four() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property fourOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_Bottom() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_BottomLeft() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_BottomRight() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_Left() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_Right() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_Top() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_TopLeft() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Frame_TopRight() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property GuardTour() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property harrow() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property hmove() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property hns() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property Horizontal_arrow() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property H_OFF_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property H_ON_18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property H_ON_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property H_OVER_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon0() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon10() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon11() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon12() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon13() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon14() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon15() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon3() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon4() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon5() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon6() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon7() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon8() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Icon9() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property key() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay1() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay10() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay13() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay13_2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Lay13_2_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Lay13_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay16() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay16_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay18_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay19() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay19_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay1_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay24_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay25() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay25_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay36() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay36_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay3_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay4_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay6_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay9() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay9_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property layout() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property layout4() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property layout6() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property layoutOne() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property layouts() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property LayoutSmall19() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property LayoutSmall19On() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property LayoutView() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay_custom() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property lay_custom_down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property leftd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Light0() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property LiveView() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Lock() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Lock_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property L_OFF_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property L_ON_18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property L_ON_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property L_OVER_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property MAGNIFY() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property medaiborder() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property menu_back() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Microphone() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Microphone_on() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property motion_indicator_off() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property motion_indicator_on() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property move_il() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property movie_track_back() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property newServer() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property newServer64() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property NextBtn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property nextcamerad() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property next_d() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property next_o() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property nine() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property nineOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property NoPhoto() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property nosound() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property nosound_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property nosound_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ObjectZoom() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Object_Zoom_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Object_Zoom_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property oneOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property OnePlayer() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property OnePlayer_dark() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property openFolder() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property panel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PANEL_Fill() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PANEL_Left() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PANEL_Right() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Panorama() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Panorama_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Pause() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Pause_d() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Play0() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Play1() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Play2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property pnlBackground() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property pnlBackground_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Pop_Out() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Pop_Out_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property presetd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property prev() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PrevBtn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property prev_d() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property prev_o() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property print() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptzCamera() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraBlue_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraOff() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraOff_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraOff_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraOn_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraOn_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraOn_motion() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PtzCameraRecAlways_motion() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_camera() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_camera_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnLft_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnLft_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnLft_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnLft_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnRt_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnRt_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnRt_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_DnRt_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_DownL() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_DownL_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_DownL_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_DownR() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_DownR_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_DownR_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Down_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_focusFar() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_focusFar_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_focusFar_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_focusNear() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_focusNear_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_focusNear_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_in() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_in2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_in_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_in_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_in_over2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Left() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Left_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Left_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Left_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Left_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Left_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Left_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_out() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_out2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_out_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_out_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_out_over2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_preset() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_preset_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Right() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Right_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Right_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Right_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Right_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Right_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Right_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_shutterClose() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_shutterClose_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_shutterClose_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_shutterOpen() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_shutterOpen_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_shutterOpen_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpL() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpLft_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpLft_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpLft_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpLft_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpL_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpL_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpRt_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpRt_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpRt_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_UpRt_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_Mid() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_Mid_Large() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_Mid_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_R() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_R_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_R_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ptz_Up_Small() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property Quad_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Range() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property RemoveItem_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property retrieve() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property retrievedataOver() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property rightd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property SaveCD() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property SaveCD_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property SaveCD_press() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Search() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property search2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Search_cfg() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Search_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Search_Next() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ServerSecure() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property seven() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sevenOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property six() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sixOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property smallWindowd_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property smallWindowd_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property smallWindowo_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property smallWindowo_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property smallWindow_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property smallWindow_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property snapshot() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Snapshot24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sound() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sound_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sound_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sound_track_back() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property splash2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer3() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer3_d() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer3_o() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer5() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property splayer5_d() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer5_o() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer_d() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property sPlayer_o() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property start_half() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Stop0() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Stop1() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Stop2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property stopd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property stopo() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property stop_button() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property stop_button_over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property stop_disabled() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property stop_half() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property synchronized_player() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_back_step() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_back_step_active() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_ff() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_ff_active() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_go() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_go_active() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_pause() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_pause_active() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_rev() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_rev_active() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_step() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property syn_step_active() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property tapeOff() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property tapeOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property tapeOn_grey() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property taskButtonoff() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property taskButtonOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property taskButtons() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property tb_Panorama() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property tb_Panorama_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property tb_Quad() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property tb_Quad_sel() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property three() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property threeOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Timeline() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Timeline_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Timeline_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property toolbar_border() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property TRACK_Thumb() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property TRCKNWSE() As Byte()
            Get
                Return BlankCursor()
            End Get
        End Property

        Friend ReadOnly Property treeimg14() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property treeimg17() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property treeimg21() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property treeimg25() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property treeimg27() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property treeimg6() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property treeimg8() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Trimmers_Type1() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Trimmers_Type2() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Trimmers_Type3() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Trimmers_Type4() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property two() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property twoOn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property TwoPlayers() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property TwoPlayers_dark() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property unlock() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property unlock_blue() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property upd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property upleftd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property uprightd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property WB_OFF_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property WB_ON_18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property WB_ON_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property WB_OVER_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property W_OFF_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property W_ON_18() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property W_ON_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property W_OVER_24() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoomd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomIn() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomIn_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomIn_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomIn_Round() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomIn_Round_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomIn_Round_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomOut() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoomoutd() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomOut_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomOut_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomOut_Round() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomOut_Round_Down() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property ZoomOut_Round_Over() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property _1x() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property _2x() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property _3x() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property _next() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property _stop() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property Door_closed_locked() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PanicButtonCP() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property PreviousButton() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property alarm_exclamation() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property biggreendoor() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property bigorangedoor() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property bigreddoor() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property camera() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property heart() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoom_in_hover() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoom_in_off() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoom_in_press() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoom_out_hover() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoom_out_off() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property zoom_out_press() As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

    End Module
End Namespace
