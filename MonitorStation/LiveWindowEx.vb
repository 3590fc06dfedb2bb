Namespace Global.Elvivex.UI
    ''' <summary>
    ''' A live window of the station: a LiveWindow that shows one camera, a server's cameras
    ''' (ServerInit) or a layout (InitialLayout), steps its tour cameras every TourTime seconds and,
    ''' when RedOutline is set, is framed in red.
    ''' </summary>
    Public Class LiveWindowEx
        Inherits Global.MonitorStation.LiveWindow

        ''' <summary>Frames every live window opened after it is set.</summary>
        Public Shared RedOutline As Boolean = False

        Private WithEvents tmrTour As New System.Windows.Forms.Timer

        Public Sub New(ByRef aryLsi As ArrayList)
            MyBase.New(aryLsi)
        End Sub

        ''' <summary>Seconds each tour camera stays; 0 stops the tours.</summary>
        Public Property TourTime() As Integer
            Get
                Return tmrTour.Interval \ 1000
            End Get
            Set(ByVal value As Integer)
                tmrTour.Enabled = value > 0
                If value > 0 Then tmrTour.Interval = value * 1000
            End Set
        End Property

        ''' <summary>The layout the window opens with.</summary>
        Public Property InitialLayout() As Elvivex.LIB.LayoutClass
            Get
                Return InitLayoutClass
            End Get
            Set(ByVal value As Elvivex.LIB.LayoutClass)
                InitLayoutClass = value
                ClassInit = value IsNot Nothing
                LayoutID = If(value Is Nothing, 0, value.LayoutID)
            End Set
        End Property

        ''' <summary>
        ''' A window given only its layout's ID, as one restored at the start, opens as that layout
        ''' of its server. Its server's layouts may not be loaded yet then, so the layout is read
        ''' from the server; a layout not found leaves the ID as it is.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            If InitialLayout Is Nothing AndAlso LayoutID <> 0 AndAlso Lsi IsNot Nothing Then
                Dim lcFound As Elvivex.LIB.LayoutClass = Lsi.LayoutArray.Cast(Of Elvivex.LIB.LayoutClass).FirstOrDefault(Function(lc) lc.LayoutID = LayoutID)
                Dim ds As DataSet = If(lcFound Is Nothing, CommandChannelCommands.GetServerLayouts(Lsi), Nothing)
                If ds IsNot Nothing Then
                    For Each dr As DataRow In ds.Tables(0).Rows
                        Dim lc As New Elvivex.LIB.LayoutClass
                        Elvivex.LIB.LayoutClass.assignValue(lc, dr)
                        If lc.LayoutID = LayoutID Then lcFound = lc
                    Next
                End If
                If lcFound IsNot Nothing Then InitialLayout = lcFound
            End If
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Builds the view again, so cameras added or removed on the server show.</summary>
        Public Sub RefreshDisplay()
            If ServerInit Then
                InitializeServer()
            ElseIf ClassInit Then
                InitializeClass()
            Else
                InitializeImage()
            End If
        End Sub

        Public Shared Function GetCameraFromAryLsi(ByVal iServerID As Integer, ByVal iCameraID As Integer, ByRef aryLsi As ArrayList) As Elvivex.LIB.Camera
            Return Global.MonitorStation.MainLayoutControl.GetCameraFromAryLsi(iServerID, iCameraID, aryLsi)
        End Function

        Public Shared Function GetLsiByServerID(ByRef aryLsi As ArrayList, ByVal iServerID As Integer) As LocalServerItem
            Return Global.MonitorStation.MainLayoutControl.GetLsiByServerID(aryLsi, iServerID)
        End Function

        Private Sub LiveWindowEx_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            If RedOutline Then
                BackColor = Color.Red
                Padding = New Padding(2)
            End If
        End Sub

        ''' <summary>Each tour camera of the view moves on to its next camera.</summary>
        Private Sub tmrTour_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrTour.Tick
            If m_CurrentVIUniversalLayout Is Nothing Then Return
            For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                For Each cl As CameraLayoutItem In sl.CameraLayoutCollection
                    If cl.IsTourCamera Then cl.NextCameraOnTour()
                Next
            Next
        End Sub

        Private Sub LiveWindowEx_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            tmrTour.Stop()
        End Sub
    End Class
End Namespace
