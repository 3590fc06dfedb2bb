' Implements a row of five image buttons for playback: play, reverse, pause, and two speed buttons
' (picFF and picRevFF). Each button swaps its picture from the shared image store on mouse enter,
' press and leave, giving it off, hover and on looks. A click raises GenericDisplayEvent with a
' command word and no data, so the host decides what Play, Reverse, Stop, Faster and Slower do.
' Play and reverse show the two speed buttons and pause hides them, so after a pause they stay
' hidden until play or reverse is clicked again.
Imports Elvivex.RES

Public Class SimplifiedSynchControls

    ''' <summary>
    ''' This is the single outgoing channel for every button. strCommand names the action, and every
    ''' raiser here passes 0, 0 and empty strings for the data arguments, so a handler has to branch
    ''' on the exact command text.
    ''' </summary>
    Public Event GenericDisplayEvent(ByVal strCommand As String, ByVal iData1 As Integer, ByVal iData2 As Integer, ByVal strData1 As String, ByVal strData2 As String)

    ''' <summary>
    ''' Pressing pause shows its on image, and entering below uses that same on image rather than a
    ''' hover one.
    ''' </summary>
    Private Sub picPause_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPause.MouseDown
        picPause.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PAUSE_ON)
    End Sub

    Private Sub picPause_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPause.MouseEnter
        picPause.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PAUSE_ON)
    End Sub

    Private Sub picPause_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPause.MouseLeave
        picPause.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PAUSE_OFF)
    End Sub

    ''' <summary>
    ''' Press, hover and leave move the play button through its on, hover and off images, and
    ''' leaving resets it to off even while it is held down.
    ''' </summary>
    Private Sub picgo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picgo.MouseDown
        picgo.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PLAY_ON)
    End Sub

    Private Sub picgo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picgo.MouseEnter
        picgo.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PLAY_HOVER)
    End Sub

    Private Sub picgo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picgo.MouseLeave
        picgo.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PLAY_OFF)
    End Sub

    Private Sub picBackwards_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBackwards.MouseDown
        picBackwards.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_ON)
    End Sub

    Private Sub picBackwards_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBackwards.MouseEnter
        picBackwards.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_HOVER)
    End Sub

    Private Sub picBackwards_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBackwards.MouseLeave
        picBackwards.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_OFF)
    End Sub

    Private Sub picFF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picFF.MouseDown
        picFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_FF_ON)
    End Sub

    Private Sub picFF_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFF.MouseEnter
        picFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_FF_HOVER)
    End Sub

    Private Sub picFF_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFF.MouseLeave
        picFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_FF_OFF)
    End Sub

    Private Sub picRevFF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRevFF.MouseDown
        picRevFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_FF_ON)
    End Sub

    Private Sub picRevFF_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRevFF.MouseEnter
        picRevFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_FF_HOVER)
    End Sub

    Private Sub picRevFF_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRevFF.MouseLeave
        picRevFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_FF_OFF)
    End Sub

    ''' <summary>
    ''' Re-shows the speed buttons that pause hid before telling the host to play forward.
    ''' </summary>
    Private Sub picgo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picgo.Click
        picFF.Visible = True
        picRevFF.Visible = True
        RaiseEvent GenericDisplayEvent("Play", 0, 0, "", "")
    End Sub

    ''' <summary>
    ''' Works like play but sends Reverse, so both directions make the speed buttons visible.
    ''' </summary>
    Private Sub picBackwards_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBackwards.Click
        picFF.Visible = True
        picRevFF.Visible = True
        RaiseEvent GenericDisplayEvent("Reverse", 0, 0, "", "")
    End Sub

    ''' <summary>
    ''' The speed buttons are hidden before Stop is raised, so Faster and Slower can't be sent while
    ''' paused until play or reverse shows them again.
    ''' </summary>
    Private Sub picPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPause.Click
        picFF.Visible = False
        picRevFF.Visible = False
        RaiseEvent GenericDisplayEvent("Stop", 0, 0, "", "")
    End Sub

    ''' <summary>
    ''' Its Handles clause binds this handler to picFF despite its name. It raises Faster without
    ''' changing visibility or images.
    ''' </summary>
    Private Sub picFaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picFF.Click
        RaiseEvent GenericDisplayEvent("Faster", 0, 0, "", "")
    End Sub

    ''' <summary>
    ''' Bound to picRevFF, it raises Slower.
    ''' </summary>
    Private Sub picSlower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRevFF.Click
        RaiseEvent GenericDisplayEvent("Slower", 0, 0, "", "")
    End Sub

    ''' <summary>
    ''' Gives every button its off image on load, so each one is drawn before any mouse event swaps
    ''' its picture.
    ''' </summary>
    Private Sub SimplifiedSynchControls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        picBackwards.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_OFF)
        picgo.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PLAY_OFF)
        picPause.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_PAUSE_OFF)
        picFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_FF_OFF)
        picRevFF.Image = ImageManagement.GetImage(GlobalObjects.ImagES.S20_REV_FF_OFF)
    End Sub
End Class
