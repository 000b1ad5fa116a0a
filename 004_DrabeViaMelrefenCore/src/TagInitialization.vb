' Keeps a live SqlTableDependency on the TagInit2020 table from construction until disposal and
' reacts to its change notifications. Each notification is dropped unless both MelrefenId and
' StationId are non-blank, and its change type is then turned into a label. Only inserts go
' further: the row's values are copied into a new TagInit2020 and handed to
' SystemManager.mTagInitializationTableChanged. Exceptions in the handler are logged, not
' rethrown, so one bad notification does not escape the event.
Imports System
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Discovery
Imports System.ServiceProcess
Imports TableDependency.SqlClient
Imports TableDependency.SqlClient.EventArgs
Imports TableDependency.SqlClient.Base.Enums
Imports RenleTro.Melrefen.Core
Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.Timers
Imports RenleTro.Configuration
Imports RenleTro.Firebird
Imports RenleTro.Melrefen

''' <summary>
''' WCF keeps a single instance of this class and lets only one call into it run at a time.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.[Single], ConcurrencyMode:=ConcurrencyMode.[Single])>
Public Class TagInitialization
    Implements IDisposable
    Private LastSqlDependentReconDt As DateTime
    Private disposedValue As Boolean
    Private mStationType As String
    Private ReadOnly _tagInitTableDependency As SqlTableDependency(Of TagInit2020)
    Private mChangeTypeLabel As String
    Sub New()
        _tagInitTableDependency = New SqlTableDependency(Of TagInit2020)(GetLocalConnectionString(), "TagInit2020")
        AddHandler _tagInitTableDependency.OnChanged, AddressOf mSqlTableDependency_RecordChanged
        ' The handler is attached before Start, so notifications raised once listening begins
        ' already have a subscriber.
        _tagInitTableDependency.Start()
    End Sub

    'Handle the SqlDependency RecordChanged event
    Private Sub mSqlTableDependency_RecordChanged(ByVal sender As Object, ByVal e As SqlRecordChangedEventArgs(Of TagInit2020))
        AppLogger.LogMsg(LogLevel.[Debug], "TagInitialization._setTagInitTableDependency Record Changed  {SQL_DEP} event handler fired")
        Try
            ' A Nothing id makes Trim throw; that exception is caught below and logged rather than
            ' returning quietly like a blank id.
            If String.IsNullOrEmpty(e.Entity.MelrefenId.Trim()) Then
                AppLogger.LogMsg(LogLevel.[Debug], "TagInitialization._setTagInitTableDependency Record Changed Empty MelrefenID  {SQL_DEP} event handler fired")

                Return
            End If
            If String.IsNullOrEmpty(e.Entity.StationId.Trim()) Then
                AppLogger.LogMsg(LogLevel.[Debug], "TagInitialization._setTagInitTableDependency Record Changed Empty StationID  {SQL_DEP} event handler fired")

                Return
            End If
            'switch on change types and do something appropriate 
            Select Case e.ChangeType
                Case ChangeType.Insert
                    mChangeTypeLabel = "mSqlTableDependency_RecordChanged Insert"
                Case ChangeType.Update
                    mChangeTypeLabel = "mSqlTableDependency_RecordChanged Update"
                Case ChangeType.Delete
                    mChangeTypeLabel = "mSqlTableDependency_RecordChanged Delete"
                Case ChangeType.None
                    mChangeTypeLabel = "mSqlTableDependency_RecordChanged None"
                Case Else
                    mChangeTypeLabel = "mSqlTableDependency_RecordChanged None"
            End Select

            ' Only inserts are forwarded; updates, deletes and None still set the label but stop
            ' here. The label is a field, so it keeps the last change type seen between
            ' notifications.
            If mChangeTypeLabel = "mSqlTableDependency_RecordChanged Insert" Then

                ' The copy takes every value from the changed row except the first argument, which
                ' is always passed as 0.
                Dim lTagInitPassthrough = New TagInit2020(0, e.Entity.MelrefenId, e.Entity.StationId, e.Entity.Status2020, e.Entity.StatusCabTrk, e.Entity.TimeStamp)

                SystemManager.mTagInitializationTableChanged(lTagInitPassthrough)

                If lTagInitPassthrough IsNot Nothing Then
                    AppLogger.LogMsg(LogLevel.[Debug], "TagInitialization._setTagInitTableDependency Record Changed Found {SQL_DEP} event handler fired")
                Else
                    AppLogger.LogMsg(LogLevel.[Debug], "TagInitialization._setTagInitTableDependency Record Changed Not Found {SQL_DEP} event handler fired")

                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Err, "TagInitialization._setTagInitTableDependency: {0}", ex.Message + Environment.NewLine + ex.ToString())
        End Try
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' The disposedValue guard means repeated Dispose calls stop the dependency only once,
            ' and Stop runs whether or not disposing is True.
            _tagInitTableDependency.Stop()

            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
