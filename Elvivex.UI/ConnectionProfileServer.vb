' A dialog that lists servers from the list passed to the constructor in a combo box and reports
' the ID of the chosen server. The constructor stores the list, and the ServerID setter records a
' startup ID. LoadServerList runs on the form's Load event, so the startup ID has to be set before
' the dialog is shown for it to be preselected. After the dialog closes, the ServerID getter reads
' the current selection.
Imports Elvivex.LIB

Public Class ConnectionProfileServer
    Private m_aryLsi As ArrayList
    Private m_iStartupServerID As Integer
    ''' <summary>
    ''' Wraps a list entry so the combo box shows its name through ToString while keeping the whole
    ''' entry.
    ''' </summary>
    Private Class myComboBox
        Public strName As String
        Public lsi As LocalServerItem
        Public bAll As Boolean = False

        Public Overrides Function ToString() As String
            Return strName
        End Function
    End Class
    Private Sub ConnectionProfileServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        LoadServerList()
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' The getter returns the selected entry's server ID, or 0 when nothing is selected. The setter
    ''' only records the startup ID and does not change the current selection.
    ''' </summary>
    Public Property ServerID As Integer
        Get
            If cboServers.SelectedIndex >= 0 Then
                Dim mc As myComboBox = cboServers.SelectedItem
                Return mc.lsi.Server.ServerID
            End If

            Return 0
        End Get
        Set(ByVal value As Integer)
            m_iStartupServerID = value
        End Set
    End Property
    Private Sub LoadServerList()
        Dim mc As myComboBox
        Dim selMc As myComboBox = Nothing

        cboServers.Items.Clear()

        ' Entries with no Server are skipped, so every combo item has a Server for the ServerID
        ' getter to read.
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                mc = New myComboBox
                mc.strName = lsi.Name
                mc.lsi = lsi

                If lsi.Server IsNot Nothing Then
                    ' A startup ID of 0 or less never matches. If several entries share the ID,
                    ' the last one wins: with startup ID 5 and entries with IDs 5, 3 and 5, the
                    ' third is selected.
                    If m_iStartupServerID > 0 AndAlso lsi.Server.ServerID = m_iStartupServerID Then
                        selMc = mc
                    End If
                End If

                cboServers.Items.Add(mc)
            End If
        Next

        If selMc IsNot Nothing Then
            cboServers.SelectedItem = selMc
        ElseIf cboServers.Items.Count > 0 Then
            cboServers.SelectedIndex = 0
        End If
    End Sub
    Public Sub New(ByVal aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_aryLsi = aryLsi
    End Sub

End Class
