''' <summary>
''' Lets the user pick one of ten standard colours through radio buttons and exchanges the choice
''' with the caller as a shared Brushes instance. A caller calls SetBrush before showing the form to
''' preselect a colour, then GetBrush after it closes to read the choice. Both the OK and Cancel
''' handlers only close the form, without setting DialogResult.
''' </summary>
Public Class ColorSelector
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Matching uses reference identity (Is) against the shared Brushes properties, so a brush
    ''' built elsewhere with the same colour selects no button. Only rdoBlack is explicitly cleared
    ''' first, and a brush outside the ten leaves every other button as it was.
    ''' </summary>
    Public Sub SetBrush(ByVal bBrush As Brush)
        Me.rdoBlack.Checked = False
        If bBrush Is Brushes.Black Then
            Me.rdoBlack.Checked = True
        End If
        If bBrush Is Brushes.Brown Then
            Me.rdoBrown.Checked = True
        End If
        If bBrush Is Brushes.Red Then
            Me.rdoRed.Checked = True
        End If
        If bBrush Is Brushes.Orange Then
            Me.rdoOrange.Checked = True
        End If
        If bBrush Is Brushes.Yellow Then
            Me.rdoYellow.Checked = True
        End If
        If bBrush Is Brushes.Green Then
            Me.rdoGreen.Checked = True
        End If
        If bBrush Is Brushes.Blue Then
            Me.rdoBlue.Checked = True
        End If
        If bBrush Is Brushes.Violet Then
            Me.rdoViolet.Checked = True
        End If
        If bBrush Is Brushes.Gray Then
            Me.rdoGrey.Checked = True
        End If
        If bBrush Is Brushes.White Then
            Me.rdoWhite.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Buttons are tested in a fixed order and the first checked one wins. White is the fallback,
    ''' so if no button is checked, White is returned too.
    ''' </summary>
    Public Function GetBrush() As Brush
        If Me.rdoBlack.Checked Then
            Return Brushes.Black
        End If
        If Me.rdoBrown.Checked Then
            Return Brushes.Brown
        End If
        If Me.rdoRed.Checked Then
            Return Brushes.Red
        End If
        If Me.rdoOrange.Checked Then
            Return Brushes.Orange
        End If
        If Me.rdoYellow.Checked Then
            Return Brushes.Yellow
        End If
        If Me.rdoGreen.Checked Then
            Return Brushes.Green
        End If
        If Me.rdoBlue.Checked Then
            Return Brushes.Blue
        End If
        If Me.rdoViolet.Checked Then
            Return Brushes.Violet
        End If
        If Me.rdoGrey.Checked Then
            Return Brushes.Gray
        End If
        Return Brushes.White
    End Function
End Class
