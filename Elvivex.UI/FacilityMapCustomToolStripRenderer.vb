''' <summary>
''' The flat look of the facility map and zoom tool strips: the strip is drawn without its
''' border line.
''' </summary>
Public Class FacilityMapCustomToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
    End Sub
End Class
