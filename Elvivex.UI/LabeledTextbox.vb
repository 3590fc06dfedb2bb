''' <summary>
''' Pairs a label (lbl) with a text box (txt) and passes the text box's Text, PasswordChar and
''' TextChanged through this control, so callers can treat the pair as one text input. LabelWidth
''' works the same way as in LabeledComboBox: 0 lets the label size itself, and any other value
''' fixes its width. The DefaultEvent attribute makes TextChanged the handler the designer creates
''' when the control is double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("TextChanged")> _
Public Class LabeledTextbox

    Public Property LabelText() As String
        Get
            Return lbl.Text
        End Get
        Set(ByVal value As String)
            lbl.Text = value
        End Set
    End Property
    Private m_labelWidth As Integer

    <ComponentModel.DefaultValue(0)> _
    Public Property LabelWidth() As Integer
        Get
            Return m_labelWidth
        End Get
        Set(ByVal value As Integer)
            m_labelWidth = value
            If value = 0 Then
                lbl.AutoSize = True
            Else
                lbl.AutoSize = False
                lbl.Width = m_labelWidth
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Text override is marked visible and serialized, so the designer stores and edits the
    ''' inner text box's contents.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), _
    System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always), _
    System.ComponentModel.Browsable(True)> Overrides Property Text() As String
        Get
            Return txt.Text
        End Get
        Set(ByVal value As String)
            txt.Text = value
        End Set
    End Property

    Public Property PasswordChar() As Char
        Get
            Return txt.PasswordChar
        End Get
        Set(ByVal value As Char)
            txt.PasswordChar = value
        End Set
    End Property

    Private Sub LabeledTextbox_PaddingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PaddingChanged
        ' Resizes this control around its children whenever the padding changes: for example, with
        ' lbl.Left 0, txt.Right 200 and padding 3 on every side, the width becomes 206.
        Me.Height = txt.Height + Me.Padding.Top + Me.Padding.Bottom
        Me.Width = ((txt.Right - lbl.Left) + Me.Padding.Left) + Me.Padding.Right
    End Sub

    ''' <summary>
    ''' Shadows the base TextChanged so that subscribers are notified when the inner text box
    ''' changes.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), _
    System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always), _
    System.ComponentModel.Browsable(True)> _
    Public Shadows Event TextChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt.TextChanged
        ' Passes Me as the sender, so handlers see the combined control rather than txt.
        RaiseEvent TextChanged(Me, e)
    End Sub
End Class
