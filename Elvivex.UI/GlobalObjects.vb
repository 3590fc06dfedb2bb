Imports Elvivex.RES

''' <summary>Values the player controls share.</summary>
Public Module GlobalObjects
    ''' <summary>
    ''' The 20-pixel buttons of the simplified synchronized player and their states (off, hover,
    ''' pressed), as images of ImageManagement.
    ''' </summary>
    Public Enum ImagES
        S20_PLAY_OFF = ImageManagement.GeneralImageList.SynGo
        S20_PLAY_HOVER = ImageManagement.GeneralImageList.SynGoActive
        S20_PLAY_ON = ImageManagement.GeneralImageList.SynGoActive
        S20_PAUSE_OFF = ImageManagement.GeneralImageList.SynPause
        S20_PAUSE_ON = ImageManagement.GeneralImageList.SynPauseAcitve
        S20_REV_OFF = ImageManagement.GeneralImageList.SynRev
        S20_REV_HOVER = ImageManagement.GeneralImageList.SynRevActive
        S20_REV_ON = ImageManagement.GeneralImageList.SynRevActive
        S20_FF_OFF = ImageManagement.GeneralImageList.SynFF
        S20_FF_HOVER = ImageManagement.GeneralImageList.SynFFActive
        S20_FF_ON = ImageManagement.GeneralImageList.SynFFActive
        S20_REV_FF_OFF = ImageManagement.GeneralImageList.SynBackStep
        S20_REV_FF_HOVER = ImageManagement.GeneralImageList.SynBackStepActive
        S20_REV_FF_ON = ImageManagement.GeneralImageList.SynBackStepActive
    End Enum
End Module
