' Stands in for the maker's RenleTro.Threading library: a worker thread with a shutdown event.
Imports System.Threading
Imports RenleTro.Logger

Namespace RenleTro.Threading

    Public MustInherit Class ThreadManager
        Private Shared sShutdownStarted As Boolean
        Private ReadOnly mShutdownEvent As New ManualResetEvent(False)
        ''' <summary>Set by Run as the thread ends. WaitForShutdown waits on it, not on Thread.Join: Mono's Join with
        ''' a timeout can crash the process (SIGSEGV) when the thread exits during the wait.</summary>
        Private ReadOnly mEndedEvent As New ManualResetEvent(False)
        Private mThread As Thread

        Public MustOverride ReadOnly Property Name As String
        Protected MustOverride Sub ThreadMain()

        ''' <summary>Set by Shutdown; never reset.</summary>
        Protected ReadOnly Property ShutdownEvent As WaitHandle
            Get
                Return mShutdownEvent
            End Get
        End Property

        Protected Function ShutdownRequested() As Boolean
            Return mShutdownEvent.WaitOne(0, False)
        End Function

        Public ReadOnly Property IsRunning As Boolean
            Get
                Dim t = mThread
                Return t IsNot Nothing AndAlso t.IsAlive
            End Get
        End Property

        Public Shared ReadOnly Property ShutdownStarted As Boolean
            Get
                Return sShutdownStarted
            End Get
        End Property

        Public Sub Start()
            If IsRunning Then Return
            mEndedEvent.Reset()
            mThread = New Thread(AddressOf Run) With {.IsBackground = True, .Name = Name}
            mThread.Start()
        End Sub

        Private Sub Run()
            Try
                ThreadMain()
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Critical, "{0} thread failed: {1}", Name, ex)
            Finally
                mEndedEvent.Set()
            End Try
        End Sub

        Public Sub Shutdown()
            mShutdownEvent.Set()
        End Sub

        ''' <summary>True when the thread has ended (or never started) within timeoutMs (-1 waits forever).</summary>
        Public Function WaitForShutdown(timeoutMs As Integer) As Boolean
            Return mThread Is Nothing OrElse mEndedEvent.WaitOne(timeoutMs)
        End Function

        Public Function ShutdownWithWait(timeoutMs As Integer) As Boolean
            Shutdown()
            Return WaitForShutdown(timeoutMs)
        End Function

        ''' <summary>Marks shutdown started, signals every manager, then waits for them within timeoutMs in all.</summary>
        Public Shared Function ShutdownThreads(timeoutMs As Integer, ParamArray managers() As ThreadManager) As Boolean
            sShutdownStarted = True
            Dim live = managers.Where(Function(m) m IsNot Nothing).ToArray()
            For Each m In live
                m.Shutdown()
            Next
            Dim sw = Stopwatch.StartNew()
            Dim allDone As Boolean = True
            For Each m In live
                allDone = m.WaitForShutdown(Math.Max(0, timeoutMs - CInt(sw.ElapsedMilliseconds))) AndAlso allDone
            Next
            Return allDone
        End Function
    End Class

End Namespace
