' Stands in for the maker's RenleTro.Utility.BlockingQueue: a bounded thread-safe FIFO queue.
Imports System.Threading

Namespace RenleTro.Utility

    Public Class BlockingQueue(Of T)
        Private ReadOnly mItems As New Queue(Of T)
        Private ReadOnly mCapacity As Integer
        Private ReadOnly mHasItems As New ManualResetEvent(False)

        Public Sub New(capacity As Integer)
            mCapacity = capacity
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                SyncLock mItems
                    Return mItems.Count
                End SyncLock
            End Get
        End Property

        Public Function IsEmpty() As Boolean
            Return Count = 0
        End Function

        Public Function IsFull() As Boolean
            Return Count >= mCapacity
        End Function

        ''' <summary>Signalled while the queue holds items.</summary>
        Public Function WaitDequeue() As WaitHandle
            Return mHasItems
        End Function

        ''' <summary>Waits up to timeoutMs (-1: forever) for room; False when still full.</summary>
        Public Function Enqueue(item As T, Optional timeoutMs As Integer = Timeout.Infinite) As Boolean
            SyncLock mItems
                Dim deadline = Environment.TickCount + timeoutMs
                While mItems.Count >= mCapacity
                    Dim left = If(timeoutMs = Timeout.Infinite, Timeout.Infinite, deadline - Environment.TickCount)
                    If timeoutMs <> Timeout.Infinite AndAlso left <= 0 Then Return False
                    Monitor.Wait(mItems, left)
                End While
                mItems.Enqueue(item)
                mHasItems.Set()
                Monitor.PulseAll(mItems)
            End SyncLock
            Return True
        End Function

        ''' <summary>Removes the head item, waiting while the queue is empty.</summary>
        Public Function Dequeue() As T
            SyncLock mItems
                While mItems.Count = 0
                    Monitor.Wait(mItems)
                End While
                Dim item = mItems.Dequeue()
                If mItems.Count = 0 Then mHasItems.Reset()
                Monitor.PulseAll(mItems)
                Return item
            End SyncLock
        End Function

        ''' <summary>The head item without removing it; Nothing when empty.</summary>
        Public Function Peek() As T
            SyncLock mItems
                Return If(mItems.Count = 0, Nothing, mItems.Peek())
            End SyncLock
        End Function
    End Class

End Namespace
