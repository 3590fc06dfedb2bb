Imports Elvivex.UI
Imports System.Threading

''' <summary>
''' Shared class tracking which cameras are in motion at any moment
''' </summary>
''' <remarks></remarks>
Public Class CameraMotionDetectionTracker
	Public Shared Event MotionDetected(ByVal iCameraID As Integer)
	Private Shared m_aryLsi As ArrayList
	Private Shared m_iCountClients As Integer = 0
	Private Shared m_CallingThread As Thread
	Private Shared m_iCallingInterval As Integer = 250

	Public Shared Property AryLsi() As ArrayList
		Get
			Return m_aryLsi
		End Get
		Set(value As ArrayList)
			m_aryLsi = value
		End Set
	End Property

	Public Shared Property CallingInterval() As Integer
		Get
			Return m_iCallingInterval
		End Get
		Set(ByVal value As Integer)
			m_iCallingInterval = value
		End Set
	End Property
	Shared Sub New()

	End Sub
	''' <summary>
	''' Counts clients. The polling thread is created only when the count goes from 0 to 1.
	''' </summary>
	Shared Sub Start()
		m_iCountClients += 1
		If m_iCountClients = 1 Then
			m_CallingThread = New Thread(New ThreadStart(AddressOf ProcessingThread))
			m_CallingThread.Start()
		End If
	End Sub
	''' <summary>
	''' The count never drops below zero. The thread exits at its next check once the count reaches
	''' zero.
	''' </summary>
	Shared Sub StopClass()
		If m_iCountClients > 0 Then
			m_iCountClients -= 1
		End If
	End Sub
    Private Shared m_hshLastMotion As New Hashtable()

	Private Shared Sub ProcessingThread()
		While Not (MonitorStation.m_bShutDown Or (m_iCountClients = 0))
			Dim hshCurrentMotion As New Hashtable()
			If Not (m_aryLsi Is Nothing) Then
				Try
					For Each lsi As LocalServerItem In m_aryLsi
						Try
						If Not (lsi.Server Is Nothing) Then
							If lsi.Server.CheckMinVersion(5, 5, 20, 1) Then
								Dim strMotionStatus As String
								strMotionStatus = CommandChannelCommands.GetCameraMotionStatus(lsi)
								' The reply is comma-separated pairs of camera ID and status, e.g.
								' "3,1,7,1" marks cameras 3 and 7.
								If strMotionStatus.Length > 2 Then
									Dim aryMotionStatus() As String = strMotionStatus.Split(",")
									For i As Integer = 0 To aryMotionStatus.Count - 1 Step 2
										hshCurrentMotion(CInt(aryMotionStatus(i))) = aryMotionStatus(i + 1)
									Next
								End If
							End If
						End If
						Catch ex As Exception
							' The cameras of a server that failed this pass keep their previous state.
							If lsi.Server IsNot Nothing Then
								For Each cam As Elvivex.LIB.Camera In lsi.Server.Cameras
									If m_hshLastMotion.ContainsKey(cam.CameraID) Then hshCurrentMotion(cam.CameraID) = m_hshLastMotion(cam.CameraID)
								Next
							End If
						End Try
					Next
				Catch ex As Exception
					'Ignore it and hope it'll work out better next time
				End Try
			End If
			'New CameraID in hash = new motion sequence detected
			Dim lstIdsNew As New List(Of Integer)

			Try
				For Each iCId As Integer In hshCurrentMotion.Keys
					' A camera raises the event only when it was absent from the previous pass, so
					' continuous motion raises it once.
					If Not m_hshLastMotion.ContainsKey(iCId) Then
						lstIdsNew.Add(iCId)
					End If
				Next
				' The whole set is replaced, so a camera that stops and moves again raises a new
				' event.
				m_hshLastMotion = hshCurrentMotion
			Catch ex As Exception
				'Shouldn't happen, but if it does just pretend it didn't
			Finally

			End Try
			For Each lngCid As Integer In lstIdsNew
				RaiseEvent MotionDetected(lngCid)
			Next
			' Interval in milliseconds, 250 by default.
			Thread.Sleep(m_iCallingInterval)
		End While
	End Sub

End Class
