' Edits a digital input's name, trigger condition and port in a dialog. The constructor stores the
' given IPCDigitalIn, and Load fills the controls from it. OK runs SaveFromUI, which writes the
' values back into the stored input only if every check passes, then closes with DialogResult.OK.
' Cancel closes without writing anything. AvailablePorts is read only while the form loads, so it
' must be set before showing the dialog.
Imports Elvivex.LIB
Public Class AddNewDigitalIn

    Private m_DigitalIn As IPCDigitalIn
    Private m_availablePorts As ArrayList
    Public Property AvailablePorts() As ArrayList
        Get
            Return m_availablePorts
        End Get
        Set(ByVal value As ArrayList)
            m_availablePorts = value
        End Set
    End Property

    Public Sub New(ByRef dIn As IPCDigitalIn)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_DigitalIn = dIn
    End Sub

    Private Sub LoadUI()
        ' Item order fixes the indexes: 0 inactive, 1 active, 2 change. SaveFromUI stores
        ' SelectedIndex + 1 as the signal.
        cboTrigger.Items.Clear()
        cboTrigger.Items.Add(My.Resources.DIO_Inactive)
        cboTrigger.Items.Add(My.Resources.DIO_Active)
        cboTrigger.Items.Add(My.Resources.DIO_Change)

        'adjust dio signal to 0,1,2
        Select Case m_DigitalIn.DISignal

            Case VITypes.DIO_SIGNAL.DI
                cboTrigger.SelectedIndex = 1
            Case VITypes.DIO_SIGNAL.NO_DI
                cboTrigger.SelectedIndex = 0
            Case VITypes.DIO_SIGNAL.DI_CHG
                cboTrigger.SelectedIndex = 2
            Case Else
                cboTrigger.SelectedIndex = 0 'or default to none.
        End Select

        ' A port of 0 or less counts as unassigned. An assigned port becomes the only choice and
        ' is preselected, so it can't be changed here. Otherwise every available port is listed
        ' with nothing selected, and the user must pick one before OK succeeds.
        If m_DigitalIn.DIPort > 0 Then
            'the DI is only specified if the port is also specified
            cboPort.Items.Add(m_DigitalIn.DIPort)
            cboPort.SelectedIndex = 0
        Else
            If m_availablePorts IsNot Nothing Then
                Dim lPort As Integer
                ' Each ArrayList element is converted to Integer as it is read, so the list must
                ' hold values that convert.
                For Each lPort In m_availablePorts
                    cboPort.Items.Add(lPort)
                Next
            End If
            cboPort.SelectedIndex = -1
        End If

        txtName.Text = m_DigitalIn.DIName()
    End Sub

    Private Function SaveFromUI() As Boolean
        Dim lPort As Integer
        ' The checks run in order: name, then trigger, then port. The first failure shows a
        ' message and returns False before anything is written, which keeps the dialog open. A
        ' name made only of spaces is rejected.
        If txtName.Text.Trim = "" Then
            MessageBox.Show((My.Resources.WarningDINoName), (My.Resources.DIO), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If cboTrigger.SelectedIndex < 0 Then
            MessageBox.Show((My.Resources.WarningDINoTriggerCondition), (My.Resources.DIO), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If cboPort.SelectedIndex < 0 Then
            MessageBox.Show((My.Resources.WarningDINoPort), (My.Resources.DIO), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        m_DigitalIn.DIName = Me.txtName.Text
        ' For example, choosing "Change" at index 2 stores the enum value 3.
        m_DigitalIn.DISignal = CType(Me.cboTrigger.SelectedIndex + 1, VITypes.DIO_SIGNAL)
        lPort = CInt(cboPort.Items(cboPort.SelectedIndex))
        m_DigitalIn.DIPort = lPort

        Return True
    End Function

    Public Sub SetToProperties()
        ' Used when the dialog edits an existing input: the title becomes its name followed by the
        ' Properties text.
        Me.Text = (m_DigitalIn.DIName & " - ") + My.Resources.Properties
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If SaveFromUI() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub AddNewDigitalIn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()
        ' LoadUI runs only here, so the digital input and AvailablePorts must be ready before the
        ' form is shown.
        LoadUI()

    End Sub
End Class
