' Decides whether any connected server reports a newer version than this client, and shows a
' Yes/No upgrade warning built from resource strings.
Imports Elvivex.UI
Imports Elvivex.LIB
Imports System.Timers

Public Class UpgradeProduct

    Public Shared Function NeedToUpgrade(ByRef m_aryLsi As ArrayList) As Boolean
        Dim bRC As Boolean = False
        Dim strCurrentVersion As String = Application.ProductVersion
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                Dim verServer As System.Version = Nothing
                Dim verCurrent As System.Version = Nothing
                ' When both strings parse, they are compared as System.Version, so "10.0.1" beats
                ' "9.5"; if either fails to parse, the raw strings are compared as text. Items
                ' without a Server are ignored, and one newer server is enough to return True.
                If System.Version.TryParse(lsi.Server.Version, verServer) AndAlso System.Version.TryParse(strCurrentVersion, verCurrent) Then
                    If verServer > verCurrent Then bRC = True
                ElseIf lsi.Server.Version > strCurrentVersion Then
                    bRC = True
                End If
            End If
        Next
        Return bRC
    End Function

    Public Shared Sub GetLatestVersion()

    End Sub


    Public Shared Sub OptionalInstallNewVersion()
        If MessageBox.Show(OEMControl.ReplaceOEMAppString(My.Resources.Resources.UpgradeWarning, My.Resources.Resources.MonitorStation), My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then


        End If
    End Sub

End Class
