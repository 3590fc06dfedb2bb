Imports Elvivex.LIB

Namespace Global.DorbeTia.UI

    ''' <summary>The window that lists the layouts of every connected server.</summary>
    Public Class LayoutView
        Inherits Form

        Private ReadOnly tvLayouts As New TreeView

        Public Sub New()
            Text = "Layouts"
            Size = New Size(320, 420)
            tvLayouts.Dock = DockStyle.Fill
            Controls.Add(tvLayouts)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            tvLayouts.Nodes.Clear()
            If Elvivex.UI.LocalServerItem.GlobalArrayList Is Nothing Then Return
            For Each lsi As Elvivex.UI.LocalServerItem In Elvivex.UI.LocalServerItem.GlobalArrayList
                Dim tnServer As TreeNode = tvLayouts.Nodes.Add(lsi.Name)
                If lsi.LayoutArray Is Nothing Then Continue For
                For Each lc As LayoutClass In lsi.LayoutArray
                    tnServer.Nodes.Add(lc.Name)
                Next
                tnServer.Expand()
            Next
        End Sub
    End Class

    ''' <summary>The strip of the main window that shows the video walls of a server and their monitors.</summary>
    Public Class VideoWallControl
        Inherits Form

        Private ReadOnly flpWalls As New FlowLayoutPanel
        Private m_lsi As Elvivex.UI.LocalServerItem

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            Height = 28
            flpWalls.Dock = DockStyle.Fill
            Controls.Add(flpWalls)
        End Sub

        Public Property LSI() As Elvivex.UI.LocalServerItem
            Get
                Return m_lsi
            End Get
            Set(ByVal value As Elvivex.UI.LocalServerItem)
                m_lsi = value
                flpWalls.Controls.Clear()
                If value Is Nothing Then Return
                Dim walls As List(Of VideoWallItem) = Elvivex.UI.CommandChannelCommands.GetVideoWallItems(value)
                If walls Is Nothing Then Return
                For Each vw As VideoWallItem In walls
                    flpWalls.Controls.Add(New Label With {.AutoSize = True, .Text = vw.Name & " (" & vw.MonitorItems.Count & ")"})
                Next
            End Set
        End Property
    End Class

    ''' <summary>The PTZ helpers of the live windows: the servers they reach the cameras through.</summary>
    Public Module LiveWindowPtzFunctions
        Public Property AryLsi As ArrayList
    End Module

End Namespace

Namespace Global.Elvivex.Media

    ''' <summary>A recording server the player streams from.</summary>
    Public Class VIServer
    End Class

    ''' <summary>The search box of the streaming player.</summary>
    Public Class iPlayerStreamSearchBox
        Inherits TextBox
    End Class

End Namespace
