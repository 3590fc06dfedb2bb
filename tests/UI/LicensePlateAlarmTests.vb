Namespace UI

''' <summary>The plate alarm: a read-only LicensePlateAdd shown modeless, as the program shows it.</summary>
Public Class LicensePlateAlarmTests

    <Fact>
    Public Sub ThePlateAlarmClosesFromItsCloseButton()
        Dim lpa As New Elvivex.UI.LicensePlateAdd
        lpa.SetLicensePlate(New Elvivex.LIB.LicensePlateItem With {.LicenseID = 3, .LicensePlate = "ABC123"})
        lpa.SetAsReadOnly()
        lpa.Show()
        lpa.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Close").PerformClick()
        Assert.True(lpa.IsDisposed)
    End Sub

End Class

End Namespace
