' Stands in for the maker's RenleTro.ServiceMonitor: Mono's ServiceController throws, so a service
' counts as Running while the process whose id is in mono-service's lock file (<temp>/<name>.lock) lives.
Imports System.IO
Imports System.ServiceProcess
Imports RenleTro.Threading

Namespace RenleTro

    Public Class ServiceMonitor
        Inherits ThreadManager

        Public Delegate Sub StatusChangedDelegate(svcName As String, status As ServiceControllerStatus)
        Public Event StatusChanged As StatusChangedDelegate

        Private ReadOnly mServiceName As String
        Public ReadOnly Property CurrentStatus As ServiceControllerStatus = ServiceControllerStatus.Stopped

        Public Sub New(serviceName As String)
            mServiceName = serviceName
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "ServiceMonitor " & mServiceName
            End Get
        End Property

        ''' <summary>Polls once a second and raises StatusChanged when the status differs from the last one.</summary>
        Protected Overrides Sub ThreadMain()
            Do
                Dim status = If(ServiceRuns(), ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
                If status <> _CurrentStatus Then
                    _CurrentStatus = status
                    RaiseEvent StatusChanged(mServiceName, status)
                End If
            Loop Until ShutdownEvent.WaitOne(1000, False)
        End Sub

        Private Function ServiceRuns() As Boolean
            Try
                Dim text As String
                Using r As New StreamReader(New FileStream(Path.Combine(Path.GetTempPath(), mServiceName & ".lock"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    text = r.ReadToEnd()
                End Using
                Using p = Process.GetProcessById(Integer.Parse(text.Trim()))
                    Return Not p.HasExited
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

End Namespace
