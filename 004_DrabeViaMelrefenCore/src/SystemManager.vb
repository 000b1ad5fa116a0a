' Runs a background worker that drains a queue of system events, acting only on tag-initialization
' events, and relays database-connection and station changes to its own shared events. ThreadMain
' first calls InitManager, which hooks the database handler, probes the two database connections,
' creates the shared event queue and starts a StationManager. It then wakes at most every 500 ms
' and handles one queued event per wake until the shutdown event is set, after which
' ShutdownManager unhooks handlers and stops the StationManager. mTagInitializationTableChanged
' feeds the queue and needs InitManager to have created it.
Imports System.Data.SqlClient
Imports RenleTro.Logger
Imports RenleTro.Threading
Imports RenleTro.Utility
Imports RenleTro.Melrefen.Core


Public Class SystemManager
  Inherits ThreadManager

  Protected Enum SysEventCode
    Initialize = 0
    ReInitialize
    ReaderStartupTimerExpired
    StationLogOn
    StationLogOff
    StartLoad
    StopLoad
    ItemScanned
    TagObserved
    SensorChange
    TagInitialization
    ShippingResetIWSStatus
    AntennaAlert
    StopSystem
    StationManagerInitialized
    RFIDStatusChanged
    RFIDConnectionChanged
    DigitalIOConnectionChanged
    HostStatusChanged
    HostIPAddressChanged
    NetworkSettingsChanged
    ReaderSettingsChanged
    ResetFault
  End Enum

  Public Enum RunState
    Startup
    Idle
    Running
    Faulted
    Stopped
  End Enum

  ''' <summary>
  ''' Listeners receive the manager along with both the old and the new RunState.
  ''' </summary>
  Public Delegate Sub StateChangedDelegate(ByVal SysMgr As SystemManager, ByVal OldState As RunState, ByVal NewState As RunState)

  ''' <summary>
  ''' Wraps a requested target RunState; ToString gives just the state name, e.g. "Faulted".
  ''' </summary>
  Private Class StateChangeRequest
    Private mNewState As RunState

    Public Sub New(ByVal NewState As RunState)
      mNewState = NewState
    End Sub

    Public ReadOnly Property NewState() As RunState
      Get
        Return mNewState
      End Get
    End Property

    Public Overrides Function ToString() As String
      Return mNewState.ToString
    End Function

  End Class

  Private Class EventError
    Dim ErrorMsg As String

    ''' <summary>
    ''' The message is formatted once, here: New EventError("Reader {0} down", 3) holds "Reader 3
    ''' down"; a placeholder index with no matching parameter makes String.Format throw.
    ''' </summary>
    Public Sub New(ByVal Msg As String, ByVal ParamArray Params() As Object)
      ErrorMsg = String.Format(Msg, Params)
    End Sub

    Public ReadOnly Property Message() As String
      Get
        Return ErrorMsg
      End Get
    End Property

    Public Overrides Function ToString() As String
      Return ErrorMsg
    End Function

  End Class


  ''' <summary>
  ''' Queue item pairing an event code with an optional payload; for TagInitialization the worker
  ''' loop casts the payload to TagInit2020.
  ''' </summary>
  Protected Class SysEvent
    Private mEventCode As SysEventCode
    Private mData As Object

    Public ReadOnly Property EventCode() As SysEventCode
      Get
        Return mEventCode
      End Get
    End Property

    Public ReadOnly Property Data() As Object
      Get
        Return mData
      End Get
    End Property

    Public Sub New(ByVal EventCode As SysEventCode, ByVal Data As Object)
      mEventCode = EventCode
      mData = Data
    End Sub

    ''' <summary>
    ''' Gives "TagInitialization" when there is no data, or "TagInitialization Data: x " with a
    ''' trailing space when data is set.
    ''' </summary>
    Public Overrides Function ToString() As String
      If (mData Is Nothing) Then
        Return mEventCode.ToString
      Else
        Return mEventCode.ToString & " Data: " & mData.ToString & " "
      End If

    End Function
  End Class

  ' System Manager Main Loop Sleep Time in milliseconds
  Protected Const WakeUpInterval_ms As Integer = 500

  ''' <summary>
  ''' Shared so the Shared station functions can reach it; it stays Nothing until InitManager
  ''' creates it.
  ''' </summary>
  Protected Shared mStnMgr As StationManager

  ' Current state of this ThreadManager
  Dim mRunState As RunState = RunState.Startup
  Dim mPreviousState As RunState = RunState.Startup
  Dim mStateChangeRequest As StateChangeRequest = Nothing
  Dim mErrorCombination As EventError = Nothing
  ''' <summary>
  ''' Created in InitManager; the worker loop consumes it and mTagInitializationTableChanged feeds
  ''' it.
  ''' </summary>
  Private Shared mEvents As BlockingQueue(Of SysEvent)

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "SystemManager"
    End Get
  End Property

#Region "Shared events for network clients"
  ''' <summary>
  ''' Cached statuses start closed with an empty message and change only through the database
  ''' handler or GetDatabaseStatus.
  ''' </summary>
  Shared lstDBStatus As ServiceStatus = New ServiceStatus(App.Configuration.SQL_MELLELIO_InitialCatalog, False, "")
  Shared lstCustomerDBStatus As ServiceStatus = New ServiceStatus(App.Configuration.SQLCustomerInitialCatalog, False, "")

  Public Event StateChanged As StateChangedDelegate
  Public Shared Event DatabaseConnectionStateChanged As ServiceStateChangedDelegate
  Public Shared Event StationChanged As StationChangedDelegate

#End Region

#Region "SystemManager Class Implementation"
  Protected Overrides Sub ThreadMain()
    If Not AppDebug Then
      Dim waits(0) As System.Threading.WaitHandle

      InitManager()

      ' Only the shutdown event is waited on, so WaitAny returns on shutdown or after the 500 ms
      ' timeout; queuing an event does not wake the loop.
      waits(0) = ShutdownEvent

      Do While True
        'Check if event has occurred, if so process it
        If (ShutdownEvent.WaitOne(0, False)) Then
          Exit Do
        Else
          ' When shutdown ends this wait, the body below still handles one event before the check
          ' at the loop top exits.
          System.Threading.WaitHandle.WaitAny(waits, WakeUpInterval_ms, False)

        End If

        Try
          ' mEvents stays Nothing if InitManager failed before creating it, and the loop then only
          ' idles.
          If mEvents IsNot Nothing AndAlso mEvents.IsEmpty = False Then
            Dim TagInit As TagInit2020 = Nothing

            AppLogger.LogMsg(LogLevel.eOpInfo, "System Manager Event Queue Count: {0}", mEvents.Count.ToString)
            Dim Evt As SysEvent = Nothing
            ' Peek leaves the event at the head while it is processed. If processing throws, the
            ' Catch below removes it, so the events behind it are not blocked.
            Evt = mEvents.Peek()
            AppLogger.LogMsg(LogLevel.eOpInfo, "System Manager Event break point A")
            If Not (Evt Is Nothing) Then
              ' Only TagInitialization events with a payload are acted on; every other code, or a
              ' missing payload, falls through to the Dequeue and is dropped.
              If Evt.EventCode = SysEventCode.TagInitialization Then
                AppLogger.LogMsg(LogLevel.eOpInfo, "System Manager Event break point B")
                If Evt.Data IsNot Nothing Then
                  TagInit = CType(Evt.Data, TagInit2020)
                  AppLogger.LogMsg(LogLevel.eOpInfo, "System Manager Event break point C")
                  If Not (TagInit Is Nothing) Then
                    AppLogger.LogMsg(LogLevel.eOpInfo, "System Manager Event break point D")
                    DrabeViaCoreService.Tag_Initialization(TagInit)
                  End If
                End If
              End If
            Else
              AppLogger.LogMsg(LogLevel.eOpInfo, "System Manager Event break point E")
            End If

            ' One event is removed per wake, so the queue drains at two events per second at most.
            mEvents.Dequeue()
          End If
        Catch ex As Exception
          AppLogger.LogMsgUncond(LogLevel.eOpError, "System Manager Process ThreadMain Peek loop error {0}", ex.Message)
          ' The failing head event is dropped rather than retried on the next wake.
          If mEvents IsNot Nothing AndAlso Not mEvents.IsEmpty Then mEvents.Dequeue()
        End Try
      Loop

      ' Cleanup the Control Manager
      ShutdownManager()
    End If
  End Sub

#Region "Manager Specific"            'Inits the current manager object

  Protected Sub InitManager()
    If AppDebug Then
      Return
    End If

    Try
      AppLogger.LogMsgUncond(LogLevel.eOpInfo, "SystemManager.InitManager() starting")

      ' Attached before the two connection checks, so any DBConnectionStateChange raised during
      ' them reaches the cached statuses.
      AddHandler DrabeViaCoreService.DBConnectionStateChange, AddressOf mDrabeViaCoreService_DBConnectionStateChange

      DrabeViaCoreService.Public_Nucleus2Service(GlobalFunctions.isOpen_Nucleus2)
      DrabeViaCoreService.Public_Nucleus2Service(GlobalFunctions.isOpen_Tracker100)

      ' Queue object to store the events to process
      mEvents = New BlockingQueue(Of SysEvent)(10000)


      AppLogger.LogMsgUncond(LogLevel.eOpInfo, "SystemManager.InitManager() starting StationManager.Start()")

      mStnMgr = New StationManager

      AddHandler mStnMgr.StationChanged, AddressOf mStnMgr_StationChanged

      mStnMgr.Start()
      mStnMgr.UpdateStationList()


    Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.eOpError, "SystemManager.InitManager() failed: {0}", ex.Message)

    End Try

  End Sub

  ''' <summary>
  ''' Updates the cached status whose catalog name matches; the shared event is raised for every
  ''' notification, even one matching neither catalog.
  ''' </summary>
  Private Sub mDrabeViaCoreService_DBConnectionStateChange(p As ServiceStatus)
    Select Case p.ServiceName
      Case App.Configuration.SQL_MELLELIO_InitialCatalog
        lstDBStatus.SetState(p.IsOpen, p.ErrMsg)

      Case App.Configuration.SQLCustomerInitialCatalog
        lstCustomerDBStatus.SetState(p.IsOpen, p.ErrMsg)

    End Select

    RaiseEvent DatabaseConnectionStateChanged(p)
  End Sub

  ''' <summary>
  ''' Returns a new empty list while no StationManager exists, otherwise the StationManager's list.
  ''' </summary>
  Public Shared Function GetAllStations() As List(Of StationInfo)
    Dim Result As New List(Of StationInfo)

    If mStnMgr IsNot Nothing Then
      Result = mStnMgr.GetStationList()
    End If

    Return Result
  End Function

  ''' <summary>
  ''' Does nothing and returns False while no StationManager exists.
  ''' </summary>
  Public Shared Function UpdateStationList() As Boolean
    Dim Result As Boolean = False

    If Not (mStnMgr Is Nothing) Then
      mStnMgr.UpdateStationList()
      Result = True
    End If

    Return Result
  End Function

  ''' <summary>
  ''' Only the main catalog is probed live; the customer entry comes back as last cached. An open
  ''' probe also sets its state to Open, while a closed probe leaves the state as it was and only
  ''' passes the flag to SetState.
  ''' </summary>
  Public Shared Function GetDatabaseStatus() As List(Of ServiceStatus)
    Dim lstStatus = New List(Of ServiceStatus)({lstDBStatus, lstCustomerDBStatus})

    For Each svcstat In lstStatus
      Select Case svcstat.ServiceName
        Case App.Configuration.SQL_MELLELIO_InitialCatalog
          svcstat.IsOpen = DrabeViaCoreService.Public_Nucleus2Service(GlobalFunctions.isOpen_Nucleus2)
          If svcstat.IsOpen Then
            svcstat.state = ServiceStatus.ServiceState.Open
          End If
          lstDBStatus.SetState(svcstat.IsOpen, svcstat.ErrMsg)

      End Select
    Next

    lstStatus = New List(Of ServiceStatus)({lstDBStatus, lstCustomerDBStatus})

    Return lstStatus
  End Function

  ''' <summary>
  ''' Handlers are removed before the StationManager is stopped, so no relayed events fire during
  ''' its shutdown.
  ''' </summary>
  Protected Sub ShutdownManager()
    AppLogger.LogMsgUncond(LogLevel.eOpInfo, "SystemManager.ShutdownManager()")
    RemoveHandler DrabeViaCoreService.DBConnectionStateChange, AddressOf mDrabeViaCoreService_DBConnectionStateChange
    ' No StationManager exists when InitManager failed before creating it.
    If mStnMgr Is Nothing Then Return
    RemoveHandler mStnMgr.StationChanged, AddressOf mStnMgr_StationChanged

    mStnMgr.Shutdown()
    mStnMgr.WaitForShutdown(-1)
  End Sub

  Sub mStnMgr_StationChanged(ByVal EventType As StationEventType, ByVal StnInfo As StationInfo)
    RaiseEvent StationChanged(EventType, StnInfo)

  End Sub

  ''' <summary>
  ''' Requires InitManager to have created mEvents; the event is handled later on the SystemManager
  ''' thread, not on the caller's thread.
  ''' </summary>
  Public Shared Sub mTagInitializationTableChanged(ByVal TagInit As TagInit2020)
    AppLogger.LogMsg(LogLevel.eOpInfo, "TagInitialization Table Updated")
    mEvents.Enqueue(New SysEvent(SysEventCode.TagInitialization, TagInit))
  End Sub

#End Region

#End Region
End Class
