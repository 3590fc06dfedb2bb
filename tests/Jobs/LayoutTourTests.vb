Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' The layout tour and the pause of the main grid, from the main window connected to the stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class LayoutTourTests

    ''' <summary>The grid's tiles: camera and where its cell is on the screen.</summary>
    Private Shared Function Cells() As Dictionary(Of Integer, Point)
        Return Station.GridTiles().ToDictionary(Function(c) c.CameraID, Function(c) Station.TilePicture(c).PointToScreen(Point.Empty))
    End Function

    ''' <summary>
    ''' A tour of a server layout chosen in the custom cycle shows the layout's cameras, each in a
    ''' cell of its own, when its time comes.
    ''' </summary>
    <Fact>
    Public Sub TourShowsTheChosenLayoutWithACellForEachCamera()
        Using st As New Station
            st.Tile(1)
            MonitorStation.MonitorStation.m_mOptions.CycleTime = 1
            st.Click("mnuCycleLayouts")
            Dim cycle As MonitorStation.miniCycleLayout = st.Opened(Of MonitorStation.miniCycleLayout)()
            Member(Of Button)(cycle, "btnOne").PerformClick()
            Station.Until(Function() Cells().Count = 1)
            st.Answer(Of MonitorStation.CustomLayoutCycle)(Sub(c)
                                                              Dim lv As ListBox = CType(Member(c, "lvCustom"), ListBox)
                                                              lv.SelectedIndex = lv.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.ToString.EndsWith("\All Cameras"))
                                                              Member(Of Button)(c, "btnAddCustom").PerformClick()
                                                              Member(Of Button)(c, "btnOK").PerformClick()
                                                          End Sub)
            Member(Of Button)(cycle, "btnLayout").PerformClick()
            Member(Of Button)(cycle, "btnStart").PerformClick()
            Station.Until(Function() Cells().Count = 3)
            Member(Of Button)(cycle, "btnStart").PerformClick()
            Dim shown As Dictionary(Of Integer, Point) = Cells()
            Assert.Equal({1, 2, 3}, shown.Keys.OrderBy(Function(i) i).ToArray)
            Assert.Equal(3, shown.Values.Distinct.Count)
        End Using
    End Sub

    ''' <summary>Pause stops the grid's tiles and a second press resumes them.</summary>
    <Fact>
    Public Sub PauseStopsTheGridsTilesAndResumesThem()
        Using st As New Station
            Dim tiles As List(Of CameraLayoutItem) = {1, 2, 3}.Select(Function(i) st.Tile(i)).ToList
            st.Click("tsbPause")
            Assert.All(tiles, Sub(c) Assert.True(c.Pause))
            st.Click("tsbPause")
            Assert.All(tiles, Sub(c) Assert.False(c.Pause))
        End Using
    End Sub

End Class

End Namespace
