' Stand-in for the Windows service manager (System.ServiceProcess), loaded through MONO_PATH in
' place of Mono's. Each named service of this process is Running until Stop, then Stopped until
' Start. Only the members that PConf calls are here.
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController
        Inherits Component

        Private Shared ReadOnly States As New Dictionary(Of String, ServiceControllerStatus)(StringComparer.OrdinalIgnoreCase)
        Private mStatus As ServiceControllerStatus = ServiceControllerStatus.Running

        Public Sub New()
        End Sub

        Public Property ServiceName As String = ""

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Refresh()
                Return mStatus
            End Get
        End Property

        ''' <summary> Reads the service's state as the service manager holds it. </summary>
        Public Sub Refresh()
            SyncLock States
                If Not States.TryGetValue(ServiceName, mStatus) Then mStatus = ServiceControllerStatus.Running
            End SyncLock
        End Sub

        Public Sub [Stop]()
            SetState(ServiceControllerStatus.Stopped)
        End Sub

        Public Sub Start()
            SetState(ServiceControllerStatus.Running)
        End Sub

        Private Sub SetState(state As ServiceControllerStatus)
            SyncLock States
                States(ServiceName) = state
            End SyncLock
        End Sub
    End Class

End Namespace
