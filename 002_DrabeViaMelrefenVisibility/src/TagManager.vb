' Keeps a table of tag IDs that have been read, classifies each new read of an ID as new,
' duplicate or re-read from its stored times, and counts reads of IDs not already in the table as
' production. A background loop wakes at a fixed interval and drops entries older than the removal
' timeout, so an ID read again after it has been dropped is added and counted again. Every access
' to the table synchronizes on the table object itself, which the loop shares with AddTag,
' MarkTagBad and Clear.
Imports System.Threading
Imports System.Collections

Imports RenleTro
Imports RenleTro.Threading
Imports RenleTro.Logger

Public Class TagManager
    Inherits ThreadManager

    Private Const DefaultTableSize As Integer = 300
    Private Const DefaultProductionCount As Integer = 0
    Private Const DefaultRemoveTimeOut As Integer = 20000
    Private Const DefaultDupReportTime As Integer = 20000
    Private Const DefaultWakeupInterval As Integer = 5000

    ''' <summary>
    ''' Timeouts and the wake-up interval are in milliseconds and are read on each pass, so changes
    ''' made by callers apply from the next comparison.
    ''' </summary>
    Public Remove_TimeOut As Integer
    Public Dup_Report_Time As Integer
    Public WakeupInterval As Integer

    ''' <summary>
    ''' Keyed by tag ID with TagData values; the table is also the lock object for all table access.
    ''' </summary>
    Private m_Tags As Hashtable
    Private m_ProductionCount As UInteger

    Public Sub New(ProductionCount As UInteger)
        m_ProductionCount = ProductionCount
        m_Tags = New Hashtable(DefaultTableSize)
        Remove_TimeOut = DefaultRemoveTimeOut
        Dup_Report_Time = DefaultDupReportTime
        WakeupInterval = DefaultWakeupInterval
    End Sub

    Public Sub New(
            ProductionCount As UInteger,
            RemoveTO As Integer,
            DupRptTime As Integer,
            Wakeup As Integer
    )
        m_ProductionCount = ProductionCount
        m_Tags = New Hashtable(DefaultTableSize)
        Remove_TimeOut = RemoveTO
        Dup_Report_Time = DupRptTime
        ' Only this constructor divides the wake-up value, so the sweep runs four times per given
        ' period, e.g. 20000 gives 5000; CInt rounds halves to even, so 10 gives 2.
        WakeupInterval = CInt(Wakeup / 4)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return ""
        End Get
    End Property

    Protected Overrides Sub ThreadMain()
        Dim waitHandles As WaitHandle()
        Dim done As Boolean
        Dim waitResult As Integer
        Dim currentTime As DateTime
        Dim expiredKeys As ArrayList
        Dim enumerator As IDictionaryEnumerator
        Dim entry As DictionaryEntry
        Dim tag As TagData

        ' Index 0 of this array is the shutdown event, which is what the Case 0 branch below
        ' relies on.
        waitHandles = New WaitHandle() {MyBase.ShutdownEvent}
        done = False
        waitResult = -1
        expiredKeys = New ArrayList()

        While Not done
            Try
                ' Returns 0 when shutdown is signalled and WaitTimeout when the interval passes,
                ' which triggers a sweep.
                waitResult = WaitHandle.WaitAny(waitHandles, WakeupInterval, False)
                Select Case waitResult
                    Case 0
                        done = True
                    Case WaitHandle.WaitTimeout
                        currentTime = DateTime.Now
                        expiredKeys.Clear()
                        SyncLock m_Tags
                            enumerator = m_Tags.GetEnumerator()
                            While enumerator.MoveNext()
                                entry = CType(enumerator.Current, DictionaryEntry)
                                tag = CType(entry.Value, TagData)
                                ' An entry expires by age since its Timestamp, which only a New
                                ' classification refreshes, so repeated re-reads do not keep it
                                ' alive.
                                If tag IsNot Nothing AndAlso currentTime.CompareTo(tag.Timestamp.AddMilliseconds(Remove_TimeOut)) >= 0 Then
                                    expiredKeys.Add(entry.Key)
                                    AppLogger.LogMsg(LogLevel.Debug, "", New Object() {tag.TagId})
                                End If
                            End While
                            ' Keys are removed after enumeration ends, because changing a
                            ' Hashtable while enumerating it makes the enumerator throw.
                            For Each key As String In expiredKeys
                                m_Tags.Remove(key)
                            Next
                        End SyncLock
                End Select
            Catch ex As Exception
                ' An exception in one pass is logged and the loop keeps running until shutdown.
                AppLogger.LogMsg(LogLevel.Error, "", New Object() {ex.Message})
            End Try
        End While

        If expiredKeys IsNot Nothing Then
            expiredKeys = Nothing
        End If
        If m_Tags IsNot Nothing Then
            m_Tags = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Zeroes the count and empties the table under the same lock, so no AddTag can interleave
    ''' between the two.
    ''' </summary>
    Public Sub Clear()
        SyncLock m_Tags
            m_ProductionCount = 0UI
            m_Tags.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Read-only Property for the running ProductionCount.
    ''' </summary>
    Public ReadOnly Property ProductionCount As UInteger
        Get
            Return m_ProductionCount
        End Get
    End Property

    Public ReadOnly Property TagManagerCount As Integer
        Get
            Return m_Tags.Count
        End Get
    End Property

    Public Sub ResetProductionCounter()
        m_ProductionCount = 0UI
    End Sub

    Public Enum TagStatus As Integer
        [New] = 0
        Duplicate = 1
        ReRead = 2
    End Enum

    ''' <summary>
    ''' Example with Remove_TimeOut 20000 and Dup_Report_Time 5000, first read at 0 s: a read at 6 s
    ''' gives Duplicate and sets DuplicateTime to 6 s, at 8 s gives ReRead, at 21 s gives New again.
    ''' Since DuplicateTime is never earlier than Timestamp, Duplicate only occurs when
    ''' Dup_Report_Time is below Remove_TimeOut.
    ''' </summary>
    Public Function AddTag(TagId As String) As TagStatus
        SyncLock m_Tags
            If m_Tags.Contains(TagId) Then
                Dim currentTime As DateTime = DateTime.Now
                Dim tag As TagData = CType(m_Tags(TagId), TagData)
                Dim removeCompare As Integer = currentTime.CompareTo(tag.Timestamp.AddMilliseconds(Remove_TimeOut))
                Dim dupCompare As Integer = currentTime.CompareTo(tag.DuplicateTime.AddMilliseconds(Dup_Report_Time))
                ' An expired entry still in the table is reset in place; the count is not
                ' incremented on this path.
                If removeCompare >= 0 Then
                    tag.Timestamp = currentTime
                    tag.DuplicateTime = currentTime
                    tag.Status = TagStatus.New
                ElseIf dupCompare >= 0 Then
                    tag.DuplicateTime = currentTime
                    tag.Status = TagStatus.Duplicate
                Else
                    tag.Status = TagStatus.ReRead
                End If
                Return tag.Status
            End If
            AppLogger.LogMsg(LogLevel.Debug, "", New Object() {})
            m_Tags.Add(TagId, New TagData(TagId))
            ' The count increases only when the ID was absent from the table.
            m_ProductionCount = CUInt(m_ProductionCount + 1)
            Return TagStatus.New
        End SyncLock
    End Function

    Public Sub MarkTagBad(TagId As String)
        SyncLock m_Tags
            If m_Tags.Contains(TagId) AndAlso CType(m_Tags(TagId), TagData).GoodTag Then
                CType(m_Tags(TagId), TagData).GoodTag = False
                ' Only a good tag is taken off the count, once, and never below 0 (a reset may
                ' have zeroed it since the tag was counted).
                If m_ProductionCount > 0UI Then m_ProductionCount = CUInt(m_ProductionCount - 1)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Per-ID state; Timestamp and DuplicateTime both start at creation time, so the first
    ''' duplicate window begins at the first read.
    ''' </summary>
    Public Class TagData
        Public Timestamp As DateTime
        Public DuplicateTime As DateTime
        Public TagId As String
        Public Status As TagStatus
        Public GoodTag As Boolean

        Public Sub New(Tag_Id As String)
            TagId = Tag_Id
            Timestamp = DateTime.Now
            DuplicateTime = Timestamp
            Status = TagStatus.New
            GoodTag = True
        End Sub
    End Class
End Class
