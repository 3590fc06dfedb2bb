' Stands in for the disc burner of the machine (the Windows disc mastering service), which
' can't be had here. Files are staged for the disc as a burner would stage them; burning
' reports that no burner answered.
Imports System.IO

Public Class CDRom

    Private ReadOnly m_strStaging As String = Path.Combine(Path.GetTempPath, "ElvivexDisc")

    ''' <summary>
    ''' Copies strSource into the disc's staging area under the name of strDiscName.
    ''' </summary>
    Public Sub SaveFileToCD(ByVal strSource As String, ByVal strDiscName As String)
        Directory.CreateDirectory(m_strStaging)
        File.Copy(strSource, Path.Combine(m_strStaging, VI.GetFileNameonly(strDiscName)), True)
    End Sub

    ''' <summary>
    ''' Writes the staged files to the disc. False: no burner is present.
    ''' </summary>
    Public Function Burnit() As Boolean
        Return False
    End Function

End Class
