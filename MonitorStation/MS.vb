' Holds a serializable user record and a set of shared helpers for the monitor station. The
' helpers generate random numeric IDs, copy a control's on-screen pixels into a bitmap through GDI
' BitBlt, and turn a layout selection index into a tile count, a MainLayoutControl display type or
' a VITypes grid. They also build a list of Axis PTZ camera endpoints from the configured servers.
' No state is shared between the helpers apart from the call counter kept inside GetUniqueID.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Elvivex.UI

Imports Elvivex.LIB

Imports System.Drawing.Drawing2D

''' <summary>
''' Serializable record of one monitor user: credentials, an admin flag, an all-servers flag and a
''' list of groups.
''' </summary>
<Serializable()> _
Public Class MonitorUser
    Private m_strName As String
    Private m_strPassword As String
    Private m_bAdmin As Boolean
    Private m_bAllServers As Boolean
    Private m_aryGroups As ArrayList

    Public Property Name() As String
        Get
            Return Me.m_strName
        End Get
        Set(ByVal Value As String)
            Me.m_strName = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return Me.m_strPassword
        End Get
        Set(ByVal Value As String)
            Me.m_strPassword = Value
        End Set
    End Property

    Public Property IsAdmin() As Boolean
        Get
            Return Me.m_bAdmin
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bAdmin = Value
        End Set
    End Property

    Public Property IsAllServers() As Boolean
        Get
            Return Me.m_bAllServers
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bAllServers = Value
        End Set
    End Property

    Public Property Groups() As ArrayList
        Get
            Return Me.m_aryGroups
        End Get
        Set(ByVal Value As ArrayList)
            Me.m_aryGroups = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts Groups as an empty list, so callers can add to it without a null check. Assigning
    ''' Groups later replaces this list.
    ''' </summary>
    Public Sub New()
        Me.m_aryGroups = New ArrayList
    End Sub
End Class

Public Class MS
    ''' <summary>
    ''' The n-th call in the process creates a fresh Random, draws n values and returns the last
    ''' one. Two calls whose Random instances start from the same seed therefore still return
    ''' different positions of that sequence; for example, the third call returns the third draw.
    ''' NextDouble is never negative, so the result is not negative either.
    ''' </summary>
    Public Shared Function GetUniqueID() As Long
        Static lCount As Long = 1
        Dim lRes As Long
        Dim random As New Random()
        Dim i As Integer

        For i = 1 To lCount
            lRes = CLng(random.NextDouble * Long.MaxValue)
        Next
        lCount += 1
        Return lRes
    End Function

    ''' <summary>
    ''' Win32 BitBlt imported from gdi32. dwRop takes a raster operation code, and GetBmpFromLabel
    ''' passes CopyPixelOperation.SourceCopy for a straight pixel copy.
    ''' </summary>
    Private Declare Auto Function [BitBlt] Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean

    ''' <summary>
    ''' Captures what the control currently shows on screen. A bitmap of the control's size is
    ''' created compatible with the control's Graphics, and BitBlt then copies pixels from the
    ''' control's device context into a device context on the bitmap. Any exception during the copy
    ''' is caught, and the bitmap is returned as it stands.
    ''' </summary>
    Public Shared Function GetBmpFromLabel(ByRef lblControl As Control) As Bitmap
        Dim m_objGraphic2 As Graphics = Nothing

        Dim m_objGraphic As Graphics = lblControl.CreateGraphics()
        Dim MyForm As Drawing.Size = lblControl.Size

        Dim objBitMap As New Bitmap(lblControl.Width, lblControl.Height, m_objGraphic)

        Try
            m_objGraphic2 = Drawing.Graphics.FromImage(objBitMap)
            Dim targetDC As IntPtr = m_objGraphic.GetHdc()
            Dim tmpDC As IntPtr = m_objGraphic2.GetHdc()

            BitBlt(tmpDC, 0, 0, lblControl.Width, lblControl.Height, targetDC, 0, 0, CopyPixelOperation.SourceCopy)
        Catch ex As Exception

        Finally
            ' Device contexts taken with GetHdc are released before each Graphics is disposed.
            ' While a context is held, its Graphics object cannot be used for drawing.
            m_objGraphic.ReleaseHdc()
            m_objGraphic2.ReleaseHdc()
            m_objGraphic2.Dispose()
            m_objGraphic.Dispose()
        End Try

        Return objBitMap
    End Function

    ''' <summary>
    ''' Returns how many camera tiles the layout at iIndex shows. Indexes 5 and 6 both give 13,
    ''' matching the two 13-tile display types, and index 11 gives 0. Any index outside 0 to 11
    ''' gives the default of 4.
    ''' </summary>
    Public Shared Function GetCameraNumberFromLayoutIndex(ByVal iIndex As Integer)
        Dim iNum As Integer = 4

        Select Case iIndex
            Case 0
                iNum = 1
            Case 1
                iNum = 4
            Case 2
                iNum = 8
            Case 3
                iNum = 9
            Case 4
                iNum = 10
            Case 5
                iNum = 13
            Case 6
                iNum = 13
            Case 7
                iNum = 16
            Case 8
                iNum = 19
            Case 9
                iNum = 25
            Case 10
                iNum = 36
            Case 11
                iNum = 0
        End Select

        Return iNum
    End Function

    ''' <summary>
    ''' Uses the same index positions as GetCameraNumberFromLayoutIndex. Index 11 and any other
    ''' unlisted index fall back to LayoutButton4.
    ''' </summary>
    Public Shared Function GetDisplayTypeFromLayoutIndex(ByVal iIndex As Integer) As MainLayoutControl.DisplayType
        Dim iType As MainLayoutControl.DisplayType = MainLayoutControl.DisplayType.LayoutButton4

        Select Case iIndex
            Case 0
                iType = MainLayoutControl.DisplayType.LayoutButton1
            Case 1
                iType = MainLayoutControl.DisplayType.LayoutButton4
            Case 2
                iType = MainLayoutControl.DisplayType.LayoutButton8
            Case 3
                iType = MainLayoutControl.DisplayType.LayoutButton9
            Case 4
                iType = MainLayoutControl.DisplayType.LayoutButton10
            Case 5
                iType = MainLayoutControl.DisplayType.LayoutButton13a
            Case 6
                iType = MainLayoutControl.DisplayType.LayoutButton13b
            Case 7
                iType = MainLayoutControl.DisplayType.LayoutButton16
            Case 8
                iType = MainLayoutControl.DisplayType.LayoutButton19
            Case 9
                iType = MainLayoutControl.DisplayType.LayoutButton25
            Case 10
                iType = MainLayoutControl.DisplayType.LayoutButton36
        End Select

        Return iType
    End Function

    ''' <summary>
    ''' After index 4, the index positions differ from the two functions above. For example, 5 maps
    ''' to SixteenPresentation here, while there it means a 13-tile layout. Unlisted indexes give
    ''' FourPresentation.
    ''' </summary>
    Public Shared Function GetLayoutTypeFromLayoutIndex(ByVal iIndex As Integer) As VITypes.LAYOUT_GRID
        Dim iType As VITypes.LAYOUT_GRID = VITypes.LAYOUT_GRID.FourPresentation

        Select Case iIndex
            Case 0
                iType = VITypes.LAYOUT_GRID.SinglePresentation
            Case 1
                iType = VITypes.LAYOUT_GRID.FourPresentation
            Case 2
                iType = VITypes.LAYOUT_GRID.EightPresentation
            Case 3
                iType = VITypes.LAYOUT_GRID.NinePresentation
            Case 4
                iType = VITypes.LAYOUT_GRID.TenPresentation
            Case 5
                iType = VITypes.LAYOUT_GRID.SixteenPresentation
            Case 6
                iType = VITypes.LAYOUT_GRID.NineteenPresentation
            Case 7
                iType = VITypes.LAYOUT_GRID.TwentyFivePresentation
            Case 8
                iType = VITypes.LAYOUT_GRID.OnePlusFiveHotSpot
            Case 9
                iType = VITypes.LAYOUT_GRID.OnePlusSevenHotSpot
            Case 10
                iType = VITypes.LAYOUT_GRID.SixteenPlusNineHotSpot
        End Select

        Return iType
    End Function

    ''' <summary>
    ''' Walks every server item that has a Server object and collects each camera flagged as both
    ''' Axis and PTZ as IP:port. Entries are joined by commas with no trailing separator, so two
    ''' matches give for example "hostA:80,hostB:8080". With no match the result is an empty string.
    ''' </summary>
    Public Shared Function GetAxisPtzCameras(ByRef aryLsi As ArrayList) As String
        Dim strRes As String = String.Empty
        Dim iCount As Integer = 0
        Dim cam As Camera

        For Each lsi As LocalServerItem In aryLsi
            If lsi.Server Is Nothing = False Then
                For Each cam In lsi.Server.Cameras
                    If cam.IPCType.IsAxisCamera And cam.IPCType.IsPTZ Then
                        If iCount > 0 Then strRes += ","
                        strRes += cam.IPAddress + ":" + CStr(cam.HTTPPort)
                        iCount += 1
                    End If
                Next
            End If
        Next

        Return strRes
    End Function
End Class
