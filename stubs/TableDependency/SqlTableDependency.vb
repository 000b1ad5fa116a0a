' Stands in for TableDependency.SqlClient: polls the watched table through System.Data.SqlClient.
Imports System.Data.SqlClient
Imports System.Threading
Imports TableDependency.SqlClient.Base.Enums
Imports TableDependency.SqlClient.EventArgs

Namespace TableDependency.SqlClient.Base.Enums
    Public Enum ChangeType
        None
        Delete
        Insert
        Update
    End Enum
End Namespace

Namespace TableDependency.SqlClient.EventArgs
    Public Class SqlRecordChangedEventArgs(Of T)
        Public Property Entity As T
        Public Property ChangeType As ChangeType
    End Class
End Namespace

Namespace TableDependency.SqlClient
    ''' <summary>Raises OnChanged for rows inserted, updated or deleted (keyed by the first column) since Start.</summary>
    Public Class SqlTableDependency(Of T As New)
        Public Event OnChanged As EventHandler(Of SqlRecordChangedEventArgs(Of T))
        Private ReadOnly mConnectionString, mTableName As String
        Private mRows As Dictionary(Of String, Dictionary(Of String, Object))
        Private mThread As Thread
        Private mStopping As Boolean

        Public Sub New(connectionString As String, tableName As String)
            mConnectionString = connectionString
            mTableName = tableName
        End Sub

        Public Sub Start()
            mRows = ReadRows()
            mStopping = False
            mThread = New Thread(AddressOf Poll) With {.IsBackground = True}
            mThread.Start()
        End Sub

        Public Sub [Stop]()
            mStopping = True
            If mThread IsNot Nothing Then mThread.Join()
        End Sub

        ''' <summary>
        ''' Unlike the library, which learns of changes through SQL Server triggers and Service
        ''' Broker, this stub compares a full snapshot every 500 ms, keyed by the first column's
        ''' text; several changes to a row between polls give one event, and a changed key shows as
        ''' a delete plus an insert.
        ''' </summary>
        Private Sub Poll()
            Do Until mStopping
                Thread.Sleep(500)
                Try
                    Dim rows = ReadRows()
                    For Each k In rows.Keys
                        If Not mRows.ContainsKey(k) Then
                            Raise(ChangeType.Insert, rows(k))
                        ElseIf Not rows(k).Values.SequenceEqual(mRows(k).Values) Then
                            Raise(ChangeType.Update, rows(k))
                        End If
                    Next
                    For Each k In mRows.Keys.Except(rows.Keys)
                        Raise(ChangeType.Delete, mRows(k))
                    Next
                    mRows = rows
                Catch ex As SqlException
                    ' Server not reachable: try again on the next round.
                End Try
            Loop
        End Sub

        Private Function ReadRows() As Dictionary(Of String, Dictionary(Of String, Object))
            Dim rows As New Dictionary(Of String, Dictionary(Of String, Object))
            Using cn As New SqlConnection(mConnectionString), cmd As New SqlCommand("SELECT * FROM " & mTableName, cn)
                cn.Open()
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim row As New Dictionary(Of String, Object)
                        For i = 0 To r.FieldCount - 1
                            row(r.GetName(i)) = r.GetValue(i)
                        Next
                        rows(r.GetValue(0).ToString()) = row
                    End While
                End Using
            End Using
            Return rows
        End Function

        Private Sub Raise(change As ChangeType, row As Dictionary(Of String, Object))
            Dim entity As New T
            For Each col In row
                Dim p = GetType(T).GetProperty(col.Key)
                If p IsNot Nothing AndAlso p.CanWrite AndAlso Not IsDBNull(col.Value) Then p.SetValue(entity, Convert.ChangeType(col.Value, p.PropertyType))
            Next
            RaiseEvent OnChanged(Me, New SqlRecordChangedEventArgs(Of T) With {.Entity = entity, .ChangeType = change})
        End Sub
    End Class
End Namespace
