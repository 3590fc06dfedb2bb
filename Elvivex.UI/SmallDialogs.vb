Imports Elvivex.LIB

''' <summary>A saved view of a Sentry 360 camera: its name and warp position. Kept serialized in the configuration.</summary>
<Serializable()>
Public Class SentryEntry
    Public strName As String
    Public iX As Integer
    Public iY As Integer

    Public Overrides Function ToString() As String
        Return strName
    End Function
End Class

''' <summary>Asks for a name; OK returns it in txtName.</summary>
Public Class InputName
    Inherits Form

    Friend txtName As New TextBox With {.Location = New Point(10, 30), .Width = 260}

    Public Sub New()
        Text = "Name"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(280, 96)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(110, 62)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(195, 62)}
        Controls.Add(New Label With {.Text = "Name:", .Location = New Point(10, 10), .AutoSize = True})
        Controls.AddRange(New Control() {txtName, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub
End Class

''' <summary>A camera in a combo box, shown by MyName.</summary>
Public Class myCameraCombo
    Public MyCamera As Camera
    Public MyName As String

    Public Overrides Function ToString() As String
        Return MyName
    End Function
End Class

''' <summary>Asks for the name of a new PTZ preset; OK returns it in txtLabel.</summary>
Public Class PTZAddPreset
    Inherits InputName

    Friend ReadOnly Property txtLabel() As TextBox
        Get
            Return txtName
        End Get
    End Property

    Public Sub New()
        Text = My.Resources.PTZ_PresetOperationTitle
    End Sub
End Class
