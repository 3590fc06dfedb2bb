''' <summary>
''' Exposes the inner lbl label's text and width as designer properties, so a form can set them
''' without reaching into the child control.
''' </summary>
Public Class LabeledComboBox

    <ComponentModel.DefaultValue("")> _
    Public Property LabelText() As String
        Get
            Return lbl.Text
        End Get
        Set(ByVal value As String)
            lbl.Text = value
        End Set
    End Property

    Private _labelWidth As Integer

    <ComponentModel.DefaultValue(0)> _
    Public Property LabelWidth() As Integer
        Get
            Return _labelWidth
        End Get
        Set(ByVal value As Integer)
            _labelWidth = value
            ' Zero lets the label size itself to its text; any other value turns auto-size off and
            ' is used as a fixed width.
            If value = 0 Then
                lbl.AutoSize = True
            Else
                lbl.AutoSize = False
                lbl.Width = _labelWidth
            End If
        End Set
    End Property
End Class
