Imports System.Net
Imports System.ServiceModel
Imports System.Threading
Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.Logger.AppLogger
Imports RenleTro.Melrefen.Core
Imports RenleTro.Threading


Public Class StationManager
  Inherits ThreadManager

#Region "  Class Local Declarations  "

  Const kMaxIdleInSecsBeforeTimeout As Integer = 50000
  Const kMaxMSsBeforeIdle As Integer = 45000
  Public Event StationChanged As StationChangedDelegate

#End Region

#Region "  Class Local variables  "

  Protected mShutdownInProgress As Boolean
  Protected mInitialized As Boolean = False
  Protected mStnInfoList As New List(Of StationInfo)
  Protected mUpdateStationList As New ManualResetEvent(False)
  Protected mCheckForIdleStationsEvent As New ManualResetEvent(False)
  Protected mCheckForIdleStationsTimer As Timers.Timer

#End Region

#Region "  Class Default Constructor  "

#End Region

#Region "   Class Public Properties   "

  Public Overrides ReadOnly Property Name As String
    Get
      Return "StationManager"
    End Get
  End Property

  Public ReadOnly Property IsInitialized As Boolean
    Get
      Return mInitialized
    End Get
  End Property

#End Region

#Region "   Class Public Methods   "

  ''' <summary>
  ''' This returns a new list, so callers can change it without touching the managed list; the
  ''' StationInfo objects in it are shared.
  ''' </summary>
  Public Function GetStationList() As List(Of StationInfo)
    Dim list As New List(Of StationInfo)

    SyncLock Me.mStnInfoList
      list.AddRange(mStnInfoList)
    End SyncLock
    Return list
  End Function

  ''' <summary>
  ''' This only signals; the reload runs in ResetAllStations on the worker thread.
  ''' </summary>
  Public Sub UpdateStationList()
    mUpdateStationList.Set()
  End Sub

#End Region

#Region "Thread Function"
  Protected Overrides Sub ThreadMain()

    If ShutdownRequested() Then
      Return
    End If

    Dim nonInitWaitHandleList() As WaitHandle
    Dim isShutdown As Boolean = False

    'We only do Work once successfully connected to the service
    While Not mInitialized And Not isShutdown
      mInitialized = InitManager()
      'Wait ten seconds before trying to init again
      If Not mInitialized Then
        ' Waiting on ShutdownEvent instead of sleeping lets a shutdown cut the 10 s retry delay
        ' short.
        If ShutdownEvent.WaitOne(10000, False) Then
          isShutdown = True
        End If
      End If
    End While

    'Do work of Init
    nonInitWaitHandleList = {mUpdateStationList, mCheckForIdleStationsEvent, ShutdownEvent}
    While Not isShutdown
      ' The two work events are manual-reset, so each is cleared before its work runs; a Set that
      ' arrives during the work stays signalled for the next pass. A pending station-list reload
      ' always runs before the idle check.
      If mUpdateStationList.WaitOne(0, False) Then
        mUpdateStationList.Reset()
        ResetAllStations()
      ElseIf mCheckForIdleStationsEvent.WaitOne(0, False) Then
        mCheckForIdleStationsEvent.Reset()
        CheckForIdleStations()
      Else
        ' Shutdown is only noticed when neither work event is set, so pending work finishes first.
        If ShutdownEvent.WaitOne(0, False) Then
          isShutdown = True
          Exit While
        End If
        'Wait for any event
        WaitHandle.WaitAny(nonInitWaitHandleList)
      End If
    End While

    ' This also runs when shutdown came before init succeeded; RemoveHandler for a handler that
    ' was never added does nothing.
    ShutdownManager()
  End Sub

  Protected Function InitManager() As Boolean
    Dim success As Boolean = False

    LogMsgUncond(LogLevel.Info, "StnMgrThread Starting")

    If Not InitializeAllStations() Then 'Reset the list of Managed Station in Memori
      success = False
    Else
      'Subscribe to the core service events to keep track of all Stations
      AddHandler DrabeViaCoreService.ClientStatusUpdate, AddressOf StationStatusUpdated
      AddHandler DrabeViaCoreService.ClientTransactionReceived, AddressOf StationTransactionReceived
      AddHandler DrabeViaCoreService.ClientConnectionChanged, AddressOf StationConnectionChanged

      'Register handler for checking idle Stations
      mCheckForIdleStationsTimer = New System.Timers.Timer(15000)
      mCheckForIdleStationsTimer.AutoReset = True
      mCheckForIdleStationsTimer.Enabled = True
      AddHandler mCheckForIdleStationsTimer.Elapsed, AddressOf OnTimer_CheckingDormantStations

      success = True
    End If

    Return success
  End Function

  Protected Sub ShutdownManager()
    mShutdownInProgress = True

    ' remove SATUSUPDATED event
    RemoveHandler DrabeViaCoreService.ClientStatusUpdate, AddressOf StationStatusUpdated
    RemoveHandler DrabeViaCoreService.ClientTransactionReceived, AddressOf StationTransactionReceived
    RemoveHandler DrabeViaCoreService.ClientConnectionChanged, AddressOf StationConnectionChanged

    CloseAllStations()
    RemoveAllStations()
    mCheckForIdleStationsTimer?.Dispose()

    LogMsgUncond(LogLevel.Info, "StnMgrThread Terminated")
  End Sub
#End Region

#Region "Managed Station List Action Methods"

  '*****************************************************************************************************
  '* If SQL DB was updated, run all stations from list here to get the latest table status and config.
  '*****************************************************************************************************
  Protected Function InitializeAllStations() As Boolean
    Dim success As Boolean = False
    Try
      success = DrabeViaCoreService.GetAllStationInfoFromLocalDB()
      If success Then
        Dim StationMasterList As List(Of StationMaster) = Nothing
        DrabeViaCoreService.GetLocalStationList(StationMasterList)
        ' An empty station table counts as a failure, so InitManager keeps retrying every 10 s
        ' until stations exist.
        If StationMasterList.Count > 0 Then
          ' New List
          mStnInfoList = New List(Of StationInfo)

          ' For Each Station in Local DB
          For Each StnMaster As StationMaster In StationMasterList

            ' Create a new StationInfo Class per Station
            Dim newStnInfo As New StationInfo(StnMaster, New StationStatus)

            ' Use List(Of stationINFO) to add it to List Of Station
            mStnInfoList.Add(newStnInfo)

            RaiseEvent StationChanged(StationEventType.Added, newStnInfo)
          Next

          success = True
        Else
          success = False
        End If
      End If
    Catch ex As Exception
      LogMsg(LogLevel.ErrorAlert, "StationManager.InitMagerFields FAILED", ex)
      success = False
    End Try

    'Returns TRUE if successful or False if Fails
    Return success
  End Function

  '*****************************************************************************************************
  '* True is all stations are updated with info
  '*****************************************************************************************************
  Protected Sub ResetAllStations()
    If ThreadManager.ShutdownStarted Then
      Return
    End If

    Try
      ' Subscribers run inside this lock, since StationChanged is raised within it.
      SyncLock Me.mStnInfoList
        'READS SQL DB "StationMaster" table into LocalStationList
        Dim LocalStationList As List(Of StationMaster) = Nothing
        DrabeViaCoreService.GetLocalStationList(LocalStationList)

        ' Stale stations are removed after this loop because removing from a List inside its own
        ' For Each throws InvalidOperationException.
        Dim staleStations As New List(Of StationInfo)

        'Loops through current list of Managed STation
        For Each StnInfo As StationInfo In mStnInfoList

          ' -------------------------------------------------------------------------------
          ' Note: If Station not found, remove it from Managed Station List/ Else, update
          ' STation in Memory info ( MasterINFO, NetINFO, PrtINFO, COneINFO) if change is noticed (old vs new)
          ' If STation in Managed Station List has been updated found, set found flag TRUE
          ' ------------------------------------------------------------------------------
          Dim found As Boolean = False

          For Each StnMaster As StationMaster In LocalStationList
            ' Stations are matched by Name only, so a renamed station shows up as one RemoveInfo
            ' and one Added.
            If StnMaster.Name = StnInfo.StnMaster.Name Then
              ' The changed fields are copied onto the existing StnMaster, so subscribers keep the
              ' same StationInfo object.
              If StnMaster <> StnInfo.StnMaster Then
                StnInfo.StnMaster.IPAddress = StnMaster.IPAddress
                StnInfo.StnMaster.Description = StnMaster.Description
                StnInfo.StnMaster.AuthToken = StnMaster.AuthToken
                StnInfo.StnMaster.AuthTimestamp = StnMaster.AuthTimestamp
                StnInfo.StnMaster.LicenseKey = StnMaster.LicenseKey

                'Notifies subscriber of STn Master Info is changes SvcMgr via SvcMgCoordinator for Client Service Event Management
                RaiseEvent StationChanged(StationEventType.Modified, StnInfo)
              End If

              found = True
              Exit For
            End If
          Next

          If found = False Then
            ' Save record for later removal
            staleStations.Add(StnInfo)
          End If

        Next

        'Deleted staleStations from stationList
        For Each staleStn As StationInfo In staleStations
          mStnInfoList.Remove(staleStn)
          'Notifies subscriber of STn Master Info is changes SvcMgr via SvcMgCoordinator for Client Service Event Management
          RaiseEvent StationChanged(StationEventType.Removed, staleStn)

        Next

        ' SECOND SAME OUT FOR LOOP
        ' No Managed Station in Station list, Add it
        For Each StnMaster As StationMaster In LocalStationList
          ' A name listed twice in the table is added once, because the first copy is already in
          ' mStnInfoList when the second is checked.
          Dim found As Boolean = False

          For Each StnInfo As StationInfo In mStnInfoList
            If StnMaster.Name = StnInfo.StnMaster.Name Then
              found = True
              Exit For
            End If
          Next

          If Not found Then
            'create a new station    
            Dim newStnInfo As New StationInfo(StnMaster, New StationStatus)
            mStnInfoList.Add(newStnInfo)
            'Notifies subscriber of STn Master Info is changes SvcMgr via SvcMgCoordinator for Client Service Event Management
            RaiseEvent StationChanged(StationEventType.Added, newStnInfo)

          End If
        Next
      End SyncLock
    Catch ex As Exception
      LogMsg(LogLevel.ErrorAlert, "StationManager.ResetAllStations FAILED", ex)
    End Try
  End Sub

  '*****************************************************************************************************
  '* Log each managed station on shutdown
  '*****************************************************************************************************
  Protected Sub CloseAllStations()
    If ThreadManager.ShutdownStarted Then
      Return
    End If

    Try
      SyncLock Me.mStnInfoList

        'INDIVIDUAL STATION
        For Each StnInfo As StationInfo In mStnInfoList
          ' No connection is attempted, only logged
          LogMsg(LogLevel.Info, "SKIP Connection Attempt", StnInfo.StnMaster.Name)

        Next


      End SyncLock
    Catch ex As Exception
      LogMsg(LogLevel.ErrorAlert, "StationManager.CloseAllStations FAILED", ex)
    End Try
  End Sub

  Protected Sub RemoveAllStations()
    SyncLock mStnInfoList
      While mStnInfoList.Count > 0

        '       For this Station, OnStationChannged event is fired for the Sch Mgr processing 
        RaiseEvent StationChanged(StationEventType.Removed, mStnInfoList(0))
        mStnInfoList.RemoveAt(0)

      End While
    End SyncLock
  End Sub
#End Region

#Region "Station Status Update Event Methods"
  ''' <summary>
  ''' Returns Nothing when the name is absent or the lookup fails; callers treat Nothing as an
  ''' unknown station.
  ''' </summary>
  Protected Function LookupStationByName(ByVal name As String) As StationInfo
    Try
      SyncLock mStnInfoList
        'LOOP THROUGH each info for each Managed Station
        For Each StnInfo As StationInfo In mStnInfoList
          'If Found return Station Info for Given Station Name
          If StnInfo.StnMaster.Name = name Then Return StnInfo
        Next
      End SyncLock
    Catch ex As Exception
      LogMsg(LogLevel.ErrorAlert, "StationManager.LookupStationByName FAILED", ex)
    End Try

    'NOT FOUND
    Return Nothing
  End Function

  Protected Function LookupStationByIPAddress(ByVal IPAdrs As String) As StationInfo

    Try
      Try
        ' Parsing and printing again gives one spelling per address, so an upper-case IPv6 address
        ' matches its lower-case ToString form. Stored addresses are compared as they are.
        IPAdrs = System.Net.IPAddress.Parse(IPAdrs).ToString
      Catch ex As Exception
        IPAdrs = IPAddress.None.ToString
      End Try
      SyncLock mStnInfoList
        For Each StnInfo As StationInfo In mStnInfoList
          If StnInfo.StnMaster.IPAddress = IPAdrs Then Return StnInfo
        Next
      End SyncLock
    Catch ex As Exception
      LogMsg(LogLevel.ErrorAlert, "StationManager.LookupStationByName FAILED", ex)
    End Try
    Return Nothing
  End Function

  Protected Sub OnStationStatusEvent(ByVal StnStatusEvent As StationStatusEvent)
    If ThreadManager.ShutdownStarted Then
      Return
    End If

    If StnStatusEvent Is Nothing Then
      Return
    End If

    Try
      'LOOKUP STATION IN FOUND LIST BY NAME
      Dim stnInfo As StationInfo = LookupStationByName(StnStatusEvent.StnMaster.Name)
      If stnInfo IsNot Nothing Then
        stnInfo.StnStatus = StnStatusEvent.NewStatus
        LogStationStatusEvent(StnStatusEvent)
        ' One status event can raise both Running and Logged.
        If StnStatusEvent.IsEnabledChanged Or StnStatusEvent.IsRunningChanged Then
          'Notifies subscriber of STn Master Info is changes SvcMgr via SvcMgCoordinator for Client Service Event Management
          RaiseEvent StationChanged(StationEventType.StatusChanged, stnInfo)

        End If
        If StnStatusEvent.IsOnLineChanged Then
          'Notifies subscriber of STn Master Info is changes SvcMgr via SvcMgCoordinator for Client Service Event Management
          RaiseEvent StationChanged(StationEventType.ConnectionStatusChanged, stnInfo)

        End If
      End If
    Catch ex As Exception
      LogMsg(LogLevel.ErrorAlert, "StationManager.OnStationStatusEvent FAILED", ex)
    End Try
  End Sub

  Protected Sub CheckForIdleStations()
    If ThreadManager.ShutdownStarted Then
      Return
    End If
    '******* Test Connection to each station *******
    Try
      Dim now As Date = DateTime.Now
      ' Example: at 12:00:45 tooOld is 12:00:00, so an online station last heard at or before
      ' 12:00:00 goes offline. With the 15 s timer, that happens at most about 60 s after its last
      ' transaction.
      Dim tooOld As Date = now.AddMilliseconds(-(kMaxMSsBeforeIdle))
      SyncLock mStnInfoList
        For Each stnInfo As StationInfo In mStnInfoList
          ' Offline stations are skipped, so each idle station is closed only once.
          If stnInfo.IsOnLine AndAlso stnInfo.LastTxTime.CompareTo(tooOld) <= 0 Then
            DrabeViaCoreService.CloseStationConnection(stnInfo.StnMaster)
            ' Only IsOnLine changes, so OnStationStatusUpdate logs OFFLINE and raises Logged.
            Dim newStnStatus As New StationStatus()
            newStnStatus.Copy(stnInfo.StnStatus)
            newStnStatus.IsOnLine = False
            ' This runs while holding the list lock, and it reaches LookupStationByName, which
            ' locks again; SyncLock is re-entrant on the same thread.
            OnStationStatusUpdate(stnInfo, newStnStatus)
          End If
        Next
      End SyncLock
    Catch ex As Exception
      LogMsg(LogLevel.ErrorAlert, "StationManager.ResetAllStations FAILED", ex)
    End Try
  End Sub

  Protected Sub LogStationStatusEvent(ByVal StnStatusEvent As StationStatusEvent)
    If ThreadManager.ShutdownStarted Then
      Return
    End If

    Dim msg As String

    If StnStatusEvent.IsOnLineChanged Then
      If StnStatusEvent.NewStatus.IsOnLine Then
        msg = String.Format("Station {0} Now ONLINE", StnStatusEvent.StnMaster.Name)
      Else
        msg = String.Format("Station {0} Now OFFLINE", StnStatusEvent.StnMaster.Name)
      End If
      LogMsg(LogLevel.Info, msg)
    End If

    If StnStatusEvent.IsEnabledChanged Then
      If StnStatusEvent.NewStatus.IsEnabled Then
        msg = String.Format("Station {0} Now ENABLED", StnStatusEvent.StnMaster.Name)
      Else
        msg = String.Format("Station {0} Now DISABLED", StnStatusEvent.StnMaster.Name)
      End If
      LogMsg(LogLevel.Info, msg)
    End If

    If StnStatusEvent.IsRunningChanged Then
      If StnStatusEvent.NewStatus.IsRunning Then
        msg = String.Format("Station {0} Now RUNNING", StnStatusEvent.StnMaster.Name)
      Else
        msg = String.Format("Station {0} Now SHUTDOWN", StnStatusEvent.StnMaster.Name)
      End If
      LogMsg(LogLevel.Info, msg)
    End If
  End Sub

  Protected Sub OnStationStatusUpdate(ByVal StnInfo As StationInfo, ByVal NewStnStatus As StationStatus)
    ' A Nothing status leaves the station unchanged and raises no event.
    If NewStnStatus Is Nothing Then Return

    ' Build the event before the Copy below overwrites StnInfo.StnStatus, so it is given the
    ' status as it was before this update.
    Dim stnEvent As New StationStatusEvent(StnInfo.StnMaster, StnInfo.StnStatus, NewStnStatus)

    '*****
    'Copy new status
    '*****
    StnInfo.StnStatus.Copy(NewStnStatus)

    '*****
    'Raise Event
    '*****
    If stnEvent.AnyStateChanges Then
      ' Handle the station status change
      OnStationStatusEvent(stnEvent)
    End If

  End Sub
#End Region

#Region "   Core Service Event Handler Methods   "

  Private Sub StationStatusUpdated(ByVal CommObj As StationMaster, ByVal StnStatus As StationStatus)
    Dim stnInfo As StationInfo = LookupStationByName(CommObj.Name)
    If stnInfo IsNot Nothing Then
      ' Here the whole StnMaster object is replaced, not copied field by field as in
      ' ResetAllStations.
      stnInfo.StnMaster = CommObj
      stnInfo.LogTransaction("STATUS Rcvd")
      ' Any status message counts as proof the station is online, whatever the sender put in
      ' IsOnLine.
      StnStatus.IsOnLine = True
      '*****
      'Station Status Changes
      '*****
      OnStationStatusUpdate(stnInfo, StnStatus)
    Else
      ' A name not in the list asks the worker thread to reload from the database; this message
      ' itself is dropped.
      mUpdateStationList.Set()
    End If
  End Sub

  Private Sub StationTransactionReceived(ByVal CommObj As StationMaster, ByVal StnTransaction As String)
    Dim stnInfo As StationInfo = LookupStationByName(CommObj.Name)
    If stnInfo IsNot Nothing Then
      stnInfo.LogTransaction(StnTransaction)
      stnInfo.StnMaster = CommObj
    Else
      mUpdateStationList.Set()
    End If
  End Sub

  Private Sub StationConnectionChanged(ByVal CommObj As StationMaster, ByVal ConnType As Boolean)
    Dim stnInfo As StationInfo = LookupStationByName(CommObj.Name)
    If stnInfo IsNot Nothing Then
      stnInfo.StnMaster = CommObj
      ' True means logon and False means logoff. Logged is raised for both.
      If ConnType Then
        stnInfo.StationLoggedOn()
      Else
        stnInfo.StationLoggedOff()
      End If

      RaiseEvent StationChanged(StationEventType.ConnectionStatusChanged, stnInfo)
    Else
      mUpdateStationList.Set()
    End If
  End Sub
#End Region

#Region "   Other Class Methods   "

  'Check each valid station to see if it is logged on to this office server and if it is
  'idle long enough to need to be 'forced' off.
  Private Sub OnTimer_CheckingDormantStations(ByVal source As Object, ByVal e As Timers.ElapsedEventArgs)
    ' Periodically check every STations for last communication time
    mCheckForIdleStationsEvent.Set()
  End Sub

  Private Sub UpdateStationMaster(ByVal updatedStationMaster As StationMaster)

    Dim stnInfo As StationInfo = LookupStationByName(updatedStationMaster.Name)
    If stnInfo IsNot Nothing Then
      ' An unknown name triggers a full reload instead of adding the station here.
      stnInfo.StnMaster = updatedStationMaster
      stnInfo.LogTransaction("Station Master Updated for " & updatedStationMaster.Name)
      RaiseEvent StationChanged(StationEventType.Modified, stnInfo)
    Else
      mUpdateStationList.Set()
    End If
  End Sub

#End Region

End Class
