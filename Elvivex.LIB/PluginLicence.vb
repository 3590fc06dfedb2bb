' Stands in for the plug-in licence service that checks plate reader activation keys. The
' service can't be had here, so this stand-in refuses every key.

Namespace VIPlugin
    Public Module PluginControlManager
        ''' <summary>
        ''' The number of cameras an activation key licenses; 0 (the key is refused).
        ''' </summary>
        Public Function TestLPRCount(ByVal strActivationKey As String) As Integer
            Return 0
        End Function
    End Module
End Namespace
