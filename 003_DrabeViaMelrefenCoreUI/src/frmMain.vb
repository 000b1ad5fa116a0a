Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Text.RegularExpressions
Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.Melrefen.Core
Imports RenleTro.Threading
Imports RenleTro.Utility
Imports RenleTro.Windows.Forms

''' <summary>
''' This is the main window: one grid row per station, keyed by the text in column 0. All grid and
''' label updates run on the UI thread, and callbacks from worker threads are brought there with
''' BeginInvoke.
''' </summary>
Public Class frmMain
    Const CORE_APP_NAME = "DrabeVia_Melrefen"
    Const CORE_ENDPOINT_NAME = "DrabeVia_Melrefen"

    ' =============================================================================
    ' Column numbers in the DataGridView.
    ' =============================================================================
    Const COL_STNNAME = 0 ' Station Name (unique identifier)
    Const COL_STNDESC = 1 ' Station Description (i.e. Location)
    Const COL_STNTYPE = 2 ' Station Type (i.e. ENTRANCE, CABINE, SATELLITE, LOGISTICS)
    Const COL_IPADDRS = 3 ' Station IP Address on 5000 Series
    Const COL_IPADDRS_STAT = 4 ' Station Status
    Const COL_UPTIME = 5 ' Station UpTime (since logged on)
    ''' <summary>
    ''' Column 7, Service Status, has no constant and is hidden.
    ''' </summary>
    Const COL_STNENABLED = 6 ' Station Enabled (in the APPDB it is enabled or not)

    ' =============================================================================
    ' Service monitoring
    ' =============================================================================
    Private ServiceHostMonitor As ServiceMonitor
    Private CoreMonitor As ServiceMonitor

    '===============================================
    ' Value to remember if minimize to system tray
    ' is enabled.
    '===============================================
    Private m_MinimizeToSysTray As Boolean = False

    '===============================================
    ' This is a system tray icon manager. Shows
    ' the icon into the tray.
    '===============================================
    Private m_SysTrayMgr As MinToSysTrayMgr

    '===============================================
    ' List of stations.
    '===============================================
    Private m_listStationMasters As List(Of StationMaster)
    Private m_listServiceStatus As List(Of ServiceStatus)

    '===============================================
    ' This object manages connections
    ' back to the CORE application. It
    ' auto-connects to the core when it
    ' can after this class starts running
    ' initially. It also automatically
    ' reconnects to the core if it
    ' ever gets disconnected.
    ' This class also gives off events
    ' whenever connection state
    ' changes. This form subscribes to
    ' the CORE callback events and if
    ' the service monitoring events and the CORE are connected,
    ' then the CORE callbacks get relayed
    ' back to this form from the CORE's
    ' own service.
    '===============================================
    Private m_CoreUIClientCtrl As CoreUIClientControl

    ''' <summary>
    ''' Each group accepts one octet from 0 to 255, with leading zeros allowed, so "010" matches.
    ''' The pattern is not anchored; callers add ^ and $ to match a whole string.
    ''' </summary>
    Const msFMK_IPADDR_REGEX = "(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)"

    '===============================================
    ' Constructor.
    '===============================================
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    '===============================================
    ' Occurs when the form's Load event got raised.
    '===============================================
    Protected Overrides Sub OnLoad(e As EventArgs)
        ' The base call raises Load first, so any Load handlers run before the grid is cleared and
        ' the saved state is restored.
        MyBase.OnLoad(e)
        ' Mono raises Load again each time ShowInTaskbar recreates the handle (the tray manager
        ' toggles it); the window is set up once.
        If m_SysTrayMgr IsNot Nothing Then Return

        ' Clean out the grid...
        ' Toss in all the rows that represent
        ' each station...
        dgvStationStatus.Rows.Clear()

        ' Create the system tray manager (off by default)
        m_SysTrayMgr = New MinToSysTrayMgr(Me, False)

        ' Restore our window state that we saved away at the last
        ' shutdown, before the program closed, if any...
        RestoreWindowState()

        ' Setting Checked raises CheckedChanged, which writes back into KeepWindowOnTop. The value
        ' is already equal, so the setter's guard makes this a no-op.
        chkKeepWindowOnTop.Checked = Me.TopMost
        ' This reads the manager's state, not m_MinimizeToSysTray. If the restored setting was
        ' False, the setter never touched the manager. The checkbox then shows the manager's own
        ' state, and its CheckedChanged copies that state into m_MinimizeToSysTray.
        chkMinimizeToSysTray.Checked = If(m_SysTrayMgr IsNot Nothing, m_SysTrayMgr.Enabled, False)
        Me.Refresh()

        ' Start up all the service monitoring services and
        ' enable their event queues to begin receiving standard
        ' events. e.g. Service status changes, started, stopped,
        ' failed, etc...
        StartServiceMonitoring()

        ' Always start the refresh timer at program startup
        tmrStnStatRefsh.Enabled = True

    End Sub

    '===============================================
    ' Occurs when the form starts to close, after
    ' the user has selected Close or pressed Alt-F4,
    ' etc.
    '
    ' Shuts the CORE client and the service
    ' monitoring down before the form closes.
    '===============================================
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Monitoring is stopped even when a FormClosing handler has set e.Cancel, because the
        ' cancel flag is not checked here.
        MyBase.OnFormClosing(e)

        ' Shut the CORE UI and service monitor stuff down
        ' so we dont get any more events...
        StopServiceMonitoring()
    End Sub

    '===============================================
    ' Screen has been closed.
    '===============================================
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' State is saved after close, while the form's bounds and properties can still be read.
        MyBase.OnFormClosed(e)

        ' Save all our settings...
        SaveWindowState()
    End Sub

    '===============================================
    ' Property (read-only, write-only)
    ' to set/change the window's
    ' TOPMOST (keep on top) attribute.
    '===============================================
    Protected Property KeepWindowOnTop As Boolean
        Get
            Return Me.TopMost
        End Get
        Set(value As Boolean)
            ' This guard ends the loop between the property and the checkbox. The setter sets
            ' Checked, CheckedChanged sets the property again with the same value, and the guard
            ' stops it there.
            If value <> Me.TopMost Then
                Me.TopMost = value
                chkKeepWindowOnTop.Checked = Me.TopMost
            End If
        End Set
    End Property

    '===============================================
    ' Property (read-only, write-only)
    ' to enable/disable the
    ' minimize-to-tray enable option.
    '===============================================
    Protected Property MinimizeToSysTray As Boolean
        Get
            Return m_MinimizeToSysTray
        End Get
        Set(value As Boolean)
            ' This uses the same guard as KeepWindowOnTop to stop the checkbox from re-entering
            ' the setter without end.
            If value <> m_MinimizeToSysTray Then
                m_MinimizeToSysTray = value
                ' The manager is Nothing only before OnLoad has created it; in that case only the
                ' field and the checkbox change.
                If m_SysTrayMgr IsNot Nothing Then
                    m_SysTrayMgr.Enabled = m_MinimizeToSysTray
                End If
                chkMinimizeToSysTray.Checked = MinimizeToSysTray
            End If
        End Set
    End Property

#Region "Callbacks for events"

    '===============================================
    ' Occurs when "File - Exit" is selected
    ' in the menu.
    '===============================================
    Private Sub mnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        ' Close runs OnFormClosing, which stops monitoring, and then OnFormClosed, which saves the
        ' window state.
        Me.Close()
    End Sub

    '===============================================
    ' Occurs when "Tools - Edit Stations" is
    ' selected in the menu.
    '===============================================
    Private Sub mnuToolsEditStations_Click(sender As Object, e As EventArgs) Handles mnuToolsEditStations.Click
        ' Edit stations dialog control state
        Using dlgmodal = New frmEditStations()
            ' The dialog is modal; the change flags are read only after it closes.
            dlgmodal.ShowDialog()

            ' Reached only through the menu item, which OnServiceStatusChanged and
            ' OnUIClientConnectionStatusChanged disable while the CORE is down.
            If dlgmodal.StnConfigChanged Then

                ' The station list has changed
                ' from the CONFIG pregram, so
                ' just refresh it by reconnecting
                ' to SQL...
                m_CoreUIClientCtrl.UpdateStationList()

                ' Get all station information
                ' and make certain that the
                ' table layout that we're
                ' displaying has all the
                ' entries that it should in
                ' the DB.
                Dim listStations As List(Of StationInfo) = m_CoreUIClientCtrl.GetAllStations()
                ' Existing rows are refreshed and new stations are added. Rows for stations no
                ' longer in the list stay in the grid.
                For Each stnInfo As StationInfo In listStations
                    ' for any entry not found in the
                    ' table, this will update
                    ' a specific row based on the
                    ' event type.
                    StnMstr_update(stnInfo)
                Next
            End If

            ' Update the display of stations
            ' in the table layout view according to the
            ' order that was updated in the setting
            ' APP.CFG file.
            If dlgmodal.StnViewOrderChanged Then
                ' Change the order the
                ' stations show in.
                UpdateStationOrder()
            End If
        End Using
    End Sub

    '===============================================
    ' Occurs when "Tools - Edit Antennae" is
    ' selected in the menu.
    '===============================================
    Private Sub mnuToolsEditAntennae_Click(sender As Object, e As EventArgs) Handles mnuToolsEditAntennae.Click
        ' Edit antennas dialog control state
        Using dlgmodal = New frmEditAntennas()
            ' Nothing in the grid is refreshed after antennas are edited.
            dlgmodal.ShowDialog()
        End Using
    End Sub

    '===============================================
    ' Occurs when "Tools - Options..." is
    ' selected in the menu.
    '===============================================
    Private Sub mnuToolsOptions_Click(sender As Object, e As EventArgs) Handles mnuToolsOptions.Click

    End Sub

    '===============================================
    ' Occurs when "Help - About..." is selected in
    ' the menu.
    '===============================================
    Private Sub mnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        ' Show is modeless, so the About box can stay open beside this form.
        AboutBox.Show()
    End Sub

    '===============================================
    ' Occurs when the user checks/unchecks the
    ' KeepWindowOnTop option.
    '
    ' This changes the application's ability to
    ' override and appear in front of all other
    ' windows on the desktop.
    '===============================================
    Private Sub chkKeepWindowOnTop_CheckedChanged(sender As Object, e As EventArgs) Handles chkKeepWindowOnTop.CheckedChanged
        KeepWindowOnTop = chkKeepWindowOnTop.Checked
    End Sub

    '===============================================
    ' Occurs when the user checks/unchecks the
    ' MinimizeToSystemTray option.
    '
    ' This changes the application's ability to
    ' Minimize into the system tray.
    '===============================================
    Private Sub chkMinimizeToSysTray_CheckedChanged(sender As Object, e As EventArgs) Handles chkMinimizeToSysTray.CheckedChanged
        MinimizeToSysTray = chkMinimizeToSysTray.Checked
    End Sub

    '=====================================================
    ' Occurs when a station within the CORE server
    ' has just started up, changed it's status,
    ' or is about to shut down.
    '=====================================================
    Private Sub mCallbackHandler_StationEvent(eventType As StationEventType, stnInfo As StationInfo)
        ' Every exception is caught and logged, including any thrown by the grid updates below. A
        ' failing event leaves its row as it was. If the window handle does not exist yet, the
        ' exception from BeginInvoke is logged too.
        Try
            ' Check if marshal back to the UI thread is required.
            If InvokeRequired Then
                ' Invokation is required. Attempt to
                ' invoke the function with the parameters
                ' asynchronously.
                ' Notes:
                '		BeginInvoke shall be used here since
                '		Invoke() will force the "other thread" to wait
                '		for this thread.
                ' 	System.Delegate is used here because it
                ' 		is the base class for all delegates.
                BeginInvoke(New StationChangedDelegate(AddressOf mCallbackHandler_StationEvent), eventType, stnInfo)

            Else
                ' Invokation not required. Call function directly.
                Select Case eventType
                    ' Added adds a row unless the station has one already. StatusChanged changes only
                    ' rows already in the grid. ConnectionStatusChanged adds the row or refreshes it. Removed removes
                    ' the row. Modified rewrites the row from stnInfo.StnMaster and leaves it in
                    ' the grid, so only Removed takes a row away.
                    Case StationEventType.Added
                        StnMstr_Created(stnInfo)
                    Case StationEventType.StatusChanged
                        ' Only covers the area starting at and below column
                        ' 2 (i.e. Station type, IP address, Status, Up time,
                        ' etc. Does not include Name or Description.)
                        StnMonitor_Logon(stnInfo)
                    Case StationEventType.ConnectionStatusChanged
                        StnMstr_update(stnInfo)
                    Case StationEventType.Removed
                        StnMonitor_Logout(stnInfo)
                    Case StationEventType.Modified
                        StnMstr_Changed(stnInfo)
                End Select
            End If

        Catch ex As Exception
            Logger.AppLogger.LogMsg(LogLevel.Error, "Station event {0} failed: {1}", eventType.ToString, ex.Message)
        End Try
    End Sub

    '====================================================
    ' Occurs when the state of a service has changed.
    '====================================================
    Private Sub mCallbackHandler_ServiceStateStateChanged(svcStatus As ServiceStatus)
        ' Check if marshal back to the UI thread is required.
        Try
            If InvokeRequired Then
                ' Invokation is required. Attempt to
                ' invoke the function with the parameters
                ' asynchronously.
                ' Notes:
                '		BeginInvoke shall be used here since
                '		Invoke() will force the "other thread" to wait
                '		for this thread.
                ' 	System.Delegate is used here because it
                ' 		is the base class for all delegates.
                BeginInvoke(New ServiceStateChangedDelegate(AddressOf mCallbackHandler_ServiceStateStateChanged), svcStatus)

            Else
                ' Invokation not required. Call function directly.
                Dim svcName As String = svcStatus.ServiceName
                ' Only the status named as the SQL_MELLELIO_InitialCatalog value changes a label. Every other
                ' service name is ignored, so tsslCustomerDBStatus is never set Active from here.
                Select Case svcName
                    Case App.Configuration.SQL_MELLELIO_InitialCatalog
                        UpdateDatabaseStatus(tsslGalaxyTrackDBStatus, App.Configuration.SQL_MELLELIO_InitialCatalog, svcStatus.IsOpen)

                    Case Else

                End Select
            End If

        Catch ex As Exception
            '' Dont care...
        End Try
    End Sub

#End Region

#Region "Service monitoring"

    '######################################################
    '######################################################
    '######################################################
    '######################################################
    '######################################################
    ' SERVICE MONITORING CODE
    '######################################################
    '######################################################
    '######################################################
    '######################################################
    '######################################################

    '=====================================================
    ' Starts up a system service monitoring filter and
    ' start dequeing messages sent from a windows
    ' system service running in the background.
    '=====================================================
    Private Sub StartServiceMonitoring()
        ' Clearing first means exactly one FileLogger is attached, at Debug level when
        ' VerboseLogging is set and at Info level otherwise.
        Try
            Logger.AppLogger.Clear()
            If App.Configuration.VerboseLogging = True Then
                Logger.AppLogger.Add(New FileLogger(LogLevel.Debug))
            Else
                Logger.AppLogger.Add(New FileLogger(LogLevel.Info))
            End If

            Logger.AppLogger.LogMsgUncond(LogLevel.Debug, "STATION monitor {0} is starting up (v{1}, {2})...",
                                          My.Application.Info.Title,
                                          My.Application.Info.Version,
                                          IIf(IsInDesignMode, "! DESIGN MODE !", "RUNTIME")
                                          )

            ' Initially set the service status label to NOT RUNNING.
            ' It will be updated to track the service momentarily.
            UpdateServiceState(tsslCoreServiceStatus, "Core App Service", False)

            ' Initially say both DBs are down since we're not
            ' initialized...
            UpdateDatabaseStatus(tsslGalaxyTrackDBStatus, App.Configuration.SQL_MELLELIO_InitialCatalog, False)
            ' Both database labels start red until the first status arrives.
            UpdateDatabaseStatus(tsslCustomerDBStatus, App.Configuration.CustomerInitialCatalog, False)

            ' Create and start the service monitor
            ' so that we can start monitoring
            ' services for status changes
            ' to update our display...
            ServiceHostMonitor = New ServiceMonitor(App.Configuration.ServiceNameHost)

            ' The service monitor has "events" which
            ' are "Service state changed" events. We are going
            ' to tunnel down into it and monitor it's
            ' state, which will give us real-time status
            ' of the service.
            ' Add notice that is called when the service just started running or has stopped.
            AddHandler ServiceHostMonitor.StatusChanged, AddressOf OnServiceStatusChanged

            ' starts this background thread running
            ServiceHostMonitor.Start()

        Catch ex As Exception
            '='=============================
            ' Write to event log in case you care...
            Logger.AppLogger.LogMsg(LogLevel.Error, "Error trying to monitor/Connect with CORE SERVICE: {0}", ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    '=====================================================
    ' Stops the CORE client and the system monitoring
    ' service filter.
    '=====================================================
    Private Sub StopServiceMonitoring()
        ' Handlers are detached before shutdown so that no callback reaches a form that is
        ' closing. This runs on the UI thread, and each object present costs at least 1200 ms of
        ' sleep, plus 1000 ms more if its thread is still running.
        If m_CoreUIClientCtrl IsNot Nothing Then
            ' Let go of the CORE events...
            RemoveHandler m_CoreUIClientCtrl.ConnectionStatusChanged, AddressOf OnUIClientConnectionStatusChanged
            RemoveHandler CoreUICallbackHandler.StationEvent, AddressOf mCallbackHandler_StationEvent
            RemoveHandler CoreUICallbackHandler.ServiceStateStateChanged, AddressOf mCallbackHandler_ServiceStateStateChanged

            ' Call for the client thread to
            ' start shutting down...
            m_CoreUIClientCtrl.ShutdownWithWait(1000)

            ' Give it a second to exit gracefully...
            System.Threading.Thread.Sleep(1200)

            ' Check if the thread is still running...
            If m_CoreUIClientCtrl.IsRunning Then
                ' Force the shutdown to occur immediately
                m_CoreUIClientCtrl.Shutdown()

                ' Give it a little bit after doing that...
                System.Threading.Thread.Sleep(1000)
            End If

            m_CoreUIClientCtrl = Nothing
        End If

        If ServiceHostMonitor IsNot Nothing Then
            ' Let go of the service changed event...
            RemoveHandler ServiceHostMonitor.StatusChanged, AddressOf OnServiceStatusChanged

            ' First, call for the threads to
            ' start shutting down at the
            ' same time...
            ServiceHostMonitor.ShutdownWithWait(1000)

            ' Give it a second to exit gracefully...
            System.Threading.Thread.Sleep(1200)

            ' Check if the thread is still
            ' running. It shouldn't be, but
            ' this is just in case something went wrong...
            If ServiceHostMonitor.IsRunning Then
                ' Force the shutdown to occur immediately
                ServiceHostMonitor.Shutdown()

                ' Give it a little bit after doing that...
                System.Threading.Thread.Sleep(1000)

            End If

            ' Make the system garbage collector grab it,
            '  OR, you could just let this go out of scope
            '  and it would be automatically garbage collected
            '  itself when the GC system determines it
            '  isn't needed anymore.
            ServiceHostMonitor = Nothing
        End If

        ' Make sure any remaining threads are shut down...
        ThreadManager.ShutdownThreads(3000, m_CoreUIClientCtrl)

        Logger.AppLogger.LogMsgUncond(LogLevel.Debug, "{0} stopped.", My.Application.Info.Title)

    End Sub

    '=====================================================
    ' Occurs when the service we monitor has a
    ' status change.
    '
    ' For use with ServiceMonitor class.
    '=====================================================
    Private Sub OnServiceStatusChanged(svcName As String, status As ServiceProcess.ServiceControllerStatus)
        ' Check if marshal back to the UI thread is required.
        If InvokeRequired Then
            ' Invokation is required. Attempt to
            ' invoke the function with the parameters
            ' asynchronously.
            ' Notes:
            '		BeginInvoke shall be used here since
            '		Invoke() will force the "other thread" to wait
            '		for this thread.
            ' 	System.Delegate is used here because it
            ' 		is the base class for all delegates.
            BeginInvoke(New ServiceMonitor.StatusChangedDelegate(AddressOf OnServiceStatusChanged),
                        svcName, status)
            ' Return is needed so the worker thread never reaches the control updates below; they
            ' run once BeginInvoke brings the call back on the UI thread.
            Return
        End If

        '=============================================
        ' At this point, we assume that we are now
        ' in the main UI thread and can now update
        ' the service panel within the here and now...
        '=============================================
        If svcName = App.Configuration.ServiceNameHost Then
            '=============================================
            ' STATE: Running
            ' ACTION: Start new CoreUIClientControl
            ' and allow the messages to flow...
            If ServiceHostMonitor.CurrentStatus = ServiceProcess.ServiceControllerStatus.Running Then
                ' Create a new client control which will
                ' manage a thread for executing all the
                ' communication functions between this
                ' STATION monitor program and the CORE
                ' service.
                m_CoreUIClientCtrl = New CoreUIClientControl(App.Configuration.CoreEndpointName)

                ' Have the control tell us when we connect
                ' or reconnect and/or disconnect from the
                ' CABINE core
                AddHandler m_CoreUIClientCtrl.ConnectionStatusChanged, AddressOf OnUIClientConnectionStatusChanged

                'Have the coreUIcallback handler tell us when
                ' the station updates itself (logged on, stats, interval based events)
                ' and when the service state is changed
                AddHandler CoreUICallbackHandler.StationEvent, AddressOf mCallbackHandler_StationEvent
                ' CoreUICallbackHandler is referenced by type, so these handlers attach to shared
                ' events and stay attached until RemoveHandler, whichever client instance is
                ' current. Every path that drops the client detaches them.
                AddHandler CoreUICallbackHandler.ServiceStateStateChanged, AddressOf mCallbackHandler_ServiceStateStateChanged

                ' When the startup routine executes
                ' in the CoreUIClientControl it will
                ' connect to the server application
                ' and start receiving CORE callback
                ' events to handle.
                ' So, now we have attached our
                ' even handlers so that we'll
                ' get their notifications during
                ' this startup procedure.
                m_CoreUIClientCtrl.Start()

                ' Enable station editing from here
                ' now that we have a connection
                ' to the STATION monitor...
                mnuToolsEditStations.Enabled = True

                ' Grab all of the currently running services on
                ' the CORE app...
                m_listServiceStatus = m_CoreUIClientCtrl.GetServiceStatuses

            Else
                '=============================================
                ' NOT Running (in any state)
                ' ACTION: Delete the Connection and disable
                ' packet distribution and connection attempts

                ' Disable editing stations here
                ' now that we're not monitoing stations.
                mnuToolsEditStations.Enabled = False

                ' Shutdown the UI removing all
                ' callback handlers...
                If m_CoreUIClientCtrl IsNot Nothing Then
                    ' Only the handlers are detached here. The client is handed to
                    ' ThreadManager.ShutdownThreads below.
                    RemoveHandler m_CoreUIClientCtrl.ConnectionStatusChanged, AddressOf OnUIClientConnectionStatusChanged
                    RemoveHandler CoreUICallbackHandler.StationEvent, AddressOf mCallbackHandler_StationEvent
                    RemoveHandler CoreUICallbackHandler.ServiceStateStateChanged, AddressOf mCallbackHandler_ServiceStateStateChanged
                End If

                ' Clean out the grid...
                dgvStationStatus.Rows.Clear()

                ' Say the services monitoring Connection is down
                UpdateServiceState(tsslCoreServiceStatus, "Core App Service", False)

                ' Say the DB Connections are down
                UpdateDatabaseStatus(tsslGalaxyTrackDBStatus, App.Configuration.SQL_MELLELIO_InitialCatalog, False)
                UpdateDatabaseStatus(tsslCustomerDBStatus, App.Configuration.CustomerInitialCatalog, False)

                ' Make sure ALL ThreadManager objects
                ' are shutdown at this point
                ' in time to perform their own
                ' preshutdown cleanup...
                ThreadManager.ShutdownThreads(1000, m_CoreUIClientCtrl)
            End If
        End If

        '=============================================
        ' Log the message generically...
        Logger.AppLogger.LogMsg(LogLevel.Debug, "CORE status changed to: {0} ({1})", svcName, status.ToString)
    End Sub

#End Region

#Region "Status events from CORE Service"

    ' =============================================================================
    ' Occurs when the connection to the CORE service goes up or down...
    ' =============================================================================
    Private Sub OnUIClientConnectionStatusChanged(Sender As Object, bConnected As Boolean)
        ' Check if marshal back to the UI thread is required.
        If InvokeRequired Then
            ' Invokation is required. Attempt to
            ' invoke the function with the parameters
            ' asynchronously.
            ' Notes:
            '		BeginInvoke shall be used here since
            '		Invoke() will force the "other thread" to wait
            '		for this thread.
            ' 	System.Delegate is used here because it
            ' 		is the base class for all delegates.
            BeginInvoke(New CoreUIClientControl.ConnectionStatusChangedDelegate(AddressOf OnUIClientConnectionStatusChanged), Sender, bConnected)
            ' The UI-thread call made by BeginInvoke does the work; the worker thread stops here.
            Return
        End If

        ' The core service label follows the connection state in both branches.
        UpdateServiceState(tsslCoreServiceStatus, "Core App Service", bConnected)

        ' Initialize everything once having determined
        ' that the connection is up and working...

        If bConnected = True Then

            ' Allow user to edit stations
            ' even if the DBs are down
            ' (to fix the problem in the DB
            ' itself from this option menu)
            ' Enable editing stations now that CORE is up...
            mnuToolsEditStations.Enabled = True

            ' Grab all of the currently running services on
            ' the CORE app and start rendering them
            ' on the screen...
            Dim listServiceStatus As List(Of ServiceStatus)
            listServiceStatus = m_CoreUIClientCtrl.GetServiceStatuses
            If listServiceStatus IsNot Nothing Then
                ' Each status is replayed through the callback handler so the status bar rules
                ' live in one place. This code is already on the UI thread, so the handler runs
                ' directly.
                For Each svcStat As ServiceStatus In listServiceStatus
                    ' Show the state of each service...
                    mCallbackHandler_ServiceStateStateChanged(svcStat)
                Next
            End If

            ' Now add all the stations
            ' to the display view here...
            Dim listStations As List(Of StationInfo)
            listStations = m_CoreUIClientCtrl.GetAllStations()
            For Each stnInfo As StationInfo In listStations
                ' Add a station record to the table...
                ' RULES: If the same exact record already is added
                ' to the station then do not add another one.
                ' If found, change just one column.
                StnMstr_update(stnInfo)
            Next
        Else
            ' Refuse to allow the user to edit the stations
            ' DB if these DBs are all down...
            ' Disable editing stations now that CORE is down...
            mnuToolsEditStations.Enabled = False

            ' All rows are dropped on disconnect. They are rebuilt from GetAllStations when the
            ' connection comes back up.
            dgvStationStatus.Rows.Clear()

            UpdateServiceState(tsslCoreServiceStatus, "Core App Service", False)

            ' Say labels are down
            UpdateDatabaseStatus(tsslGalaxyTrackDBStatus, App.Configuration.SQL_MELLELIO_InitialCatalog, False)
            UpdateDatabaseStatus(tsslCustomerDBStatus, App.Configuration.CustomerInitialCatalog, False)

        End If

    End Sub

#End Region

#Region "Update GUI"

    '======================================================
    ' Stationmaster updates itself
    '======================================================
    Private Sub StnMstr_update(stnInfo As StationInfo)
        Dim myrow As DataGridViewRow
        ' The lookup compares stnInfo.UniqueID with the text in column 0, but StnMaster_GridUpdate
        ' fills column 0 from StnMaster.Name. A station is found again only when those two strings
        ' are equal; otherwise every refresh takes the create path and adds another row.
        myrow = inGrid_GetRowByName(stnInfo.UniqueID)
        If myrow Is Nothing Then
            '=============================================
            ' Event Type: CREATE
            ' Did not find a corresponding row, so
            ' assume a row needs to be added to the
            ' table.
            StnMstr_Created(stnInfo)
        Else
            '=============================================
            ' Event Type: UPDATE
            ' Update an existing row with updated information.
            Station_ManualUpdate(myrow, stnInfo)
        End If
    End Sub

    '=====================================================
    ' New record added. e.g. Logon
    '=====================================================
    Private Sub StnMstr_Created(stnInfo As StationInfo)
        ' CreateCells builds one cell per grid column (eight here), so Cells(0) to Cells(6) can be
        ' written before the row is added. stnInfo.StnMaster must be set, because column 0 is
        ' filled only from it and every later lookup calls ToString on column 0.
        Dim myrow As New DataGridViewRow
        myrow.CreateCells(dgvStationStatus)

        'Apartment so no other processes work on the GUI
        Me.SuspendLayout()

        ' Update everything including the row...
        Station_ManualUpdate(myrow, stnInfo)
        ' An event for the same station handled during Station_ManualUpdate may have added its row.
        If inGrid_GetRowByName(stnInfo.UniqueID) Is Nothing Then dgvStationStatus.Rows.Add(myrow)

        ' Update the view
        UpdateStationOrder()

        ' UpdateStationOrder runs on every added row, so the whole grid is reordered each time.
        Me.ResumeLayout()
    End Sub

    '=====================================================
    ' Record removed. e.g. Logoff
    '=====================================================
    Private Sub StnMonitor_Logout(stnInfo As StationInfo)
        Dim myrow As DataGridViewRow
        myrow = inGrid_GetRowByName(stnInfo.UniqueID)

        If myrow IsNot Nothing Then
            ' A Logout for a station with no row does nothing.
            dgvStationStatus.Rows.Remove(myrow)
        End If
    End Sub

    '=====================================================
    ' Updates the IP information, up time and the
    ' station status of an existing row.
    '=====================================================
    Private Sub StnMonitor_Logon(stnInfo As StationInfo)
        'Do not change name or location, but changes the station status to green and updates time based on START TIME (as contained in the StationInfo data object)

        Dim myrow As DataGridViewRow
        myrow = inGrid_GetRowByName(stnInfo.UniqueID)
        ' An update for a station that has no row is ignored; rows are created only by Created or
        ' Logon.
        If myrow IsNot Nothing Then
            StnMstr_UpdateIPInfo(myrow, stnInfo)
            'other updates to label are part of other functions
            If stnInfo.IsOnLine Then
                ServiceStatuschanged(myrow, stnInfo.StnStatus)
            Else
                ServiceStatusIsDown(myrow)
            End If
        End If
    End Sub

    '=====================================================
    ' Updates the station master information and the
    ' station status of an existing row.
    '=====================================================
    Private Sub StnMstr_Changed(stnInfo As StationInfo)
        Dim myrow As DataGridViewRow
        myrow = inGrid_GetRowByName(stnInfo.UniqueID)
        If myrow IsNot Nothing Then
            StnMaster_GridUpdate(myrow, stnInfo.StnMaster)
            ' stnInfo.StnStatus may be Nothing; ServiceStatuschanged then falls back to a new
            ' StationStatus.
            ServiceStatuschanged(myrow, stnInfo.StnStatus)
        End If
    End Sub

    '=====================================================
    ' If logged out then station is offline
    '=====================================================
    Private Sub Station_ManualUpdate(myrow As DataGridViewRow, stnInfo As StationInfo)
        ' Order matters here. StnMaster_GridUpdate writes StnMaster.IPAddress into column 3, and
        ' StnMstr_UpdateIPInfo then overwrites it with stnInfo.IPAddress, so the value from
        ' stnInfo is the one shown.
        StnMaster_GridUpdate(myrow, stnInfo.StnMaster)
        StnMstr_UpdateIPInfo(myrow, stnInfo)

        If stnInfo.IsOnLine Then
            ServiceStatuschanged(myrow, stnInfo.StnStatus)
        Else
            ServiceStatusIsDown(myrow)
        End If

    End Sub

    '=====================================================
    ' This updates: Name, Description(Location), IP address
    '=====================================================
    Private Sub StnMaster_GridUpdate(myrow As DataGridViewRow, stnMaster As StationMaster)
        ' If the master is Nothing, the row is left untouched and nothing is logged.
        If stnMaster IsNot Nothing Then
            'Apartment so no other processes work on the GUI
            Me.SuspendLayout()
            'Name is a string and the rest for type changed
            myrow.Tag = stnMaster.Name
            myrow.Cells(COL_STNNAME).Value = stnMaster.Name
            myrow.Cells(COL_STNDESC).Value = stnMaster.Description
            myrow.Cells(COL_STNTYPE).Value = stnMaster.StationType
            myrow.Cells(COL_IPADDRS).Value = stnMaster.IPAddress
            Me.ResumeLayout()
            Logger.AppLogger.LogMsg(LogLevel.Debug, "updated station: {0} ({1})", stnMaster.Name, stnMaster.IPAddress)
        End If
    End Sub

    '=====================================================
    ' IP Address. Whatever is connected to and able to be
    ' pingable. Can become active or disable with a
    ' (red) or (green) color.
    '=====================================================
    Private Sub StnMstr_UpdateIPInfo(myrow As DataGridViewRow, stnInfo As StationInfo)
        'resume tells the program to resume drawing gui after all the updates.
        'apartment so only one update happens at a time
        Me.SuspendLayout()
        myrow.Cells(COL_IPADDRS).Value = stnInfo.IPAddress

        ' Uptime is computed from LoggedOn even for an offline station. tmrUpTime blanks it for
        ' offline stations within its next 3000 ms tick.
        myrow.Cells(COL_UPTIME).Value = FormatTimeElapsed(stnInfo.LoggedOn, Date.Now)
        Logger.AppLogger.LogMsgUncond(LogLevel.Debug, "updated servicestatus for {0}: {1}", stnInfo.Name, stnInfo.StnStatus?.UpTime.TotalMinutes.ToString)

        If stnInfo.IsOnLine Then
            NewInLineCell(myrow.Cells(COL_IPADDRS_STAT), "Connected", Color.Black, Color.LimeGreen)
        Else
            NewInLineCell(myrow.Cells(COL_IPADDRS_STAT), "Disconnected", Color.White, Color.Red)
        End If

        Me.ResumeLayout()
        ' DoEvents lets queued BeginInvoke calls and timer ticks run here, before the caller
        ' returns. Coming from StnMstr_Created, that happens before the new row has been added to
        ' the grid, so an event for the same station can be handled in the meantime; StnMstr_Created
        ' then adds no second row.
        Application.DoEvents()

    End Sub

    '=====================================================
    ' Shows whether the station's service is running.
    '=====================================================
    Private Sub ServiceStatuschanged(myrow As DataGridViewRow, stnStatus As StationStatus)
        'resume tells the program to resume drawing gui after all the updates.
        'apartment so only one update happens at a time
        Me.SuspendLayout()

        ' A missing status falls back to a new StationStatus so the reads below do not fail. The
        ' cell then shows whatever that object's defaults give.
        If stnStatus Is Nothing Then
            stnStatus = New StationStatus
        End If

        ' Column 6 is colEnabled, which is hidden in the designer. The text and colours written
        ' here appear only if that column is made visible.
        If stnStatus.IsRunning Then
            NewInLineCell(myrow.Cells(COL_STNENABLED), "Enabled", Color.Black, Color.LimeGreen)
        Else
            NewInLineCell(myrow.Cells(COL_STNENABLED), "Service Stopped", Color.White, Color.Red)
        End If

        Logger.AppLogger.LogMsg(LogLevel.Debug, "updated upTime: {0}", stnStatus.UpTime.TotalMinutes.ToString)
        Me.ResumeLayout()
    End Sub

    '=====================================================
    ' Upttime is computed on the monitor program so
    ' that the monitor code says X hours and X Min instead
    ' of a total number of min or secs.
    '=====================================================
    Private Sub UpdateUpTimeColumn(myrow As DataGridViewRow, upTimeText As String)
        'Apartment so no other processes work on the GUI
        Me.SuspendLayout()
        'Single Cell
        StatusUpdate(myrow.Cells(COL_UPTIME), upTimeText)

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Calls that pass only the row bind to the one-argument overload below, which clears the cell
    ''' instead.
    ''' </summary>
    Private Sub ServiceStatusIsDown(myrow As DataGridViewRow, stnStatus As StationStatus)
        'Apartment so no other processes work on the GUI
        Me.SuspendLayout()
        If stnStatus Is Nothing Then
            stnStatus = New StationStatus
        End If
        If stnStatus.IsRunning Then
            NewInLineCell(myrow.Cells(COL_STNENABLED), "Enabled", Color.Black, Color.LimeGreen)
        Else
            NewInLineCell(myrow.Cells(COL_STNENABLED), "Service Stopped", Color.White, Color.Red)
        End If

        Logger.AppLogger.LogMsg(LogLevel.Debug, "updated upTime: {0}", stnStatus.UpTime.TotalMinutes.ToString)

        Me.ResumeLayout()
    End Sub

    '=====================================================
    ' Station is offline: clear the status cell.
    '=====================================================
    Private Sub ServiceStatusIsDown(myrow As DataGridViewRow)
        'Apartment so no other processes work on the GUI
        Me.SuspendLayout()
        ' A Nothing value leaves the cell empty; light gray marks a station that is offline.
        NewInLineCell(myrow.Cells(COL_STNENABLED), Nothing, Color.Black, Color.LightGray)
        Me.ResumeLayout()
    End Sub

    '=====================================================
    ' Changes the order of the stations as they are seen.
    '=====================================================
    Private Sub UpdateStationOrder()
        ' StationViewOrder is a comma-separated list of names; empty entries are dropped but names
        ' are not trimmed, so "A, B" looks up " B". Named rows move to the top in list order and
        ' the rest keep their relative order after them. Example: grid C,A,B with order "B,A"
        ' gives B,A,C. A name with no row takes no slot. A name listed twice moves its row down:
        ' "A,B,A" on A,B,C gives B,C,A.
        Dim myrow As DataGridViewRow

        ' Apartment so no other processes work on the GUI
        Me.SuspendLayout()

        ' It gets the list of stations as they show in the list
        Dim listStation As New List(Of String)(App.Configuration.StationViewOrder.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries))

        ' Loop thru all stations and get the insertion position
        Dim index As Integer = 0
        For n As Integer = 0 To listStation.Count - 1
            ' Get the name of the station
            Dim strStationName As String = listStation(n)

            ' Get the rowinformation associated with the station
            myrow = inGrid_GetRowByName(strStationName)

            ' If it the station is found
            '	then remove rowinformationfrom the grid
            ' 	and insert it into the next position
            If myrow IsNot Nothing Then
                ' The row is removed before it is inserted because DataGridView throws
                ' InvalidOperationException when a row that already belongs to a grid is inserted.
                dgvStationStatus.Rows.Remove(myrow)
                dgvStationStatus.Rows.Insert(index, myrow)

                ' Stations not found will be at the end, so
                ' add to the insertion point index just for
                ' the rows that got inserted
                index = index + 1
            End If
        Next

        ' All of the text may now be shown correctly and so
        ' resize the columns to fit all the text automatically
        dgvStationStatus.AutoResizeColumns()

        ' Columns are resized to their content after every reorder, which replaces the widths set
        ' in the designer.
        Me.ResumeLayout()
    End Sub

    '=====================================================
    ' This function does a look-up of the table to find
    ' the station name. Then returns the row number associated
    ' with it if found. If not found return -1
    '=====================================================
    Private Function inGrid_GetRowIndexByName(stationName As String) As Integer
        Dim i As Integer
        Dim j As Integer = -1
        For i = 0 To dgvStationStatus.Rows.Count - 1
            ' This compares trimmed text, unlike inGrid_GetRowByName, so " A" and "A" match here
            ' but not there.
            If dgvStationStatus.Rows.Item(i).Cells(COL_STNNAME).Value.ToString.Trim = stationName.Trim Then
                j = i
                Exit For
            End If
        Next
        Return j
    End Function

    Private Function inGrid_GetRowByName(stationName As String) As DataGridViewRow
        For Each row As DataGridViewRow In dgvStationStatus.Rows
            ' Every row must have a value in column 0, because ToString is called on it. The match
            ' is exact with no trimming, and the first matching row wins, so a later duplicate row
            ' is never returned.
            If row.Cells(COL_STNNAME).Value.ToString = stationName Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    '=====================================================
    ' SQLServer connects with core process (TRUE) or
    ' disconnects with core process (FALSE). Same states
    ' that show on the top status bar.
    '=====================================================
    Private Sub UpdateDatabaseStatus(lbl As ToolStripStatusLabel,
                                      DBname As String,
                                      connected As Boolean)
        ' Update the station class status AND
        ' display its status in the GUI...

        ' Apartment so no other processes work on the GUI
        Me.SuspendLayout()

        If connected Then
            lbl.Text = DBname & " is Active"
            lbl.ForeColor = Color.Black
            lbl.BackColor = Color.LimeGreen
            lbl.ToolTipText = Nothing
            ' With ToolTipText set to Nothing, AutoToolTip shows the label's own text as its
            ' tooltip.
            lbl.AutoToolTip = True

        Else
            lbl.Text = DBname & " is Inactive"
            lbl.ForeColor = Color.White
            lbl.BackColor = Color.Red
            lbl.ToolTipText = "The " + DBname + " database status may be either not started or not responding to queries."
            ' AutoToolTip is turned off so the explicit explanation set above is shown instead of
            ' the label text.
            lbl.AutoToolTip = False
        End If

        Me.ResumeLayout()
        ' Refresh repaints the whole form at once, on every status change.
        Me.Refresh()

    End Sub

    '=====================================================
    ' If the monitor->core connection is up and running.
    '=====================================================
    Private Sub UpdateServiceState(lbl As ToolStripStatusLabel,
                                   ServiceText As String,
                                   connected As Boolean)
        'Apartment so no other processes work on the GUI
        Me.SuspendLayout()
        If connected Then
            lbl.Text = ServiceText & " is Active"
            lbl.ForeColor = Color.Black
            lbl.BackColor = Color.LimeGreen
            lbl.ToolTipText = Nothing
            lbl.AutoToolTip = True
        Else
            lbl.Text = ServiceText & " is Inactive"
            lbl.ForeColor = Color.White
            lbl.BackColor = Color.Red
            ' ToolTipText is not set in this branch, so the inactive service label keeps whatever
            ' tooltip text it had, and with AutoToolTip off it shows no label text as a tooltip.
            lbl.AutoToolTip = False
        End If

        Me.ResumeLayout()
        Me.Refresh()

    End Sub

#End Region

#Region "Registry state persistance"

    '###################################################################
    '###################################################################
    'Application State Persistance
    '###################################################################
    '###################################################################

    Protected Sub SaveWindowState()
        ' Save the bounds away into the registry
        ' if we are not ir the min/max state.
        If Me.WindowState = FormWindowState.Normal Then
            App.Configuration.Bounds = Me.Bounds
        Else
            ' RestoreBounds holds the normal-state rectangle while the window is minimized or
            ' maximized, so the next start restores to the normal size.
            App.Configuration.Bounds = Me.RestoreBounds
        End If

        ' Save the minimize state to the registry.
        App.Configuration.WindowState = Me.WindowState

        ' Save the KeepWindowOnTop attribute away
        ' in the registry.
        App.Configuration.KeepWindowOnTop = Me.KeepWindowOnTop

        ' Save the minimize state to the registry.
        App.Configuration.MinimizeToSysTray = Me.MinimizeToSysTray

        ' Save away the data into registry
        App.Configuration.Write()

    End Sub

    '=====================================================
    ' Restore Values (from previous session state)
    '=====================================================
    Protected Sub RestoreWindowState()
        ' Restore the boundaries of the form
        If Not App.Configuration.Bounds.IsEmpty Then
            ' Empty bounds on a first run leave the designer size and CenterScreen in effect.
            ' Bounds are restored before WindowState so a maximized window keeps a normal size to
            ' return to.
            ' Mono centres a CenterScreen form when it is shown, after Load; Manual keeps these bounds.
            Me.StartPosition = FormStartPosition.Manual
            Me.Bounds = App.Configuration.Bounds
        End If

        ' Restore the form's window state.
        Me.WindowState = App.Configuration.WindowState

        ' Restore the KeepWindowOnTop state...
        Me.KeepWindowOnTop = App.Configuration.KeepWindowOnTop

        ' Make certain that we restore the
        ' MinimizeToSysTray state...
        Me.MinimizeToSysTray = App.Configuration.MinimizeToSysTray

    End Sub

#End Region

    '=====================================================
    ' Change values right away in the GUI without any
    ' subsequent error checking.
    '=====================================================
    Private Shared Sub NewInLineCell(cell As DataGridViewCell, value As String, textColor As System.Drawing.Color, BackColor As Color)
        cell.Value = value
        NewInLineCellColor(cell, textColor, BackColor)
    End Sub

    '=====================================================
    ' Change values right away in the GUI without any
    ' subsequent error checking.
    '=====================================================
    Private Shared Sub StatusUpdate(cell As DataGridViewCell, value As String)
        cell.Value = value
    End Sub

    '=====================================================
    ' Change values right away in the GUI without any
    ' subsequent error checking.
    '=====================================================
    Private Shared Sub NewInLineCellColor(cell As DataGridViewCell, TextColor As System.Drawing.Color, BackColor As Color)
        ' The style applies to this cell only and overrides the column and row defaults.
        cell.Style.ForeColor = TextColor
        cell.Style.BackColor = BackColor
    End Sub

#Region "StationMonitor States vs CORE service state"

    Private Sub ForceDatabaseUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForceDatabaseUpdateToolStripMenuItem.Click
        ' Have the CORE re-read its station list from
        ' SQL, then add or refresh the rows as Edit
        ' Stations does. Both calls do nothing while
        ' the CORE is not connected.
        If m_CoreUIClientCtrl IsNot Nothing Then
            m_CoreUIClientCtrl.UpdateStationList()
            For Each stnInfo As StationInfo In m_CoreUIClientCtrl.GetAllStations()
                StnMstr_update(stnInfo)
            Next
        End If
    End Sub

#End Region

    Private Sub dgvStationStatus_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvStationStatus.CellContentDoubleClick
        If e.ColumnIndex = COL_IPADDRS Then
            Dim IPAddress As String = dgvStationStatus.CurrentCell.Value.ToString
            Dim isvalidIP As Boolean = Regex.IsMatch(IPAddress, "^" & msFMK_IPADDR_REGEX & "$")
            'If the IP address is valid, open a view-only remote viewer on the station.
            If isvalidIP Then
                ' The arguments passed are "<address>:5000 -viewonly". Only text that passed the
                ' anchored pattern check reaches them.
                Process.Start(App.Configuration.PathToTVNC, IPAddress & ":5000 -viewonly")
            End If
        End If

    End Sub

#Region "TIMERS (tmrUpTime = green refresh, tmrInterval = Press station button and request a response if in certain amount of time an active station does not respond change to inactive station.  Also auto-check which stations are active stations (green).)"

    ' =====================================================
    ' Periodically refreshes every station row from the
    ' station list held by the CORE service.
    '=====================================================
    Private Sub tmrStnStatRefsh_Tick(sender As Object, e As EventArgs) Handles _
tmrStnStatRefsh.Tick
        ' Perform a periodic station status update
        ' by asking the CORE Service for the
        ' current station list. That way
        ' this STATION monitor program can poll
        ' as fast as it wants to whenever it wants
        ' to and keep its data structure up-to-date
        ' and responsive...
        If m_CoreUIClientCtrl IsNot Nothing Then
            ' This runs every 600000 ms (10 minutes). It only adds or refreshes rows and never
            ' removes any.
            Dim listStations As List(Of StationInfo) = m_CoreUIClientCtrl.GetAllStations()
            For Each stnInfo As StationInfo In listStations
                ' for any entry not found in the
                ' table, this will update
                ' a specific row based on the
                ' event type.
                StnMstr_update(stnInfo)
            Next
        End If

    End Sub

    ' =====================================================
    ' Create pointer to the current row, get the stat object,
    ' use a function that gets current time and subtracts
    ' the time start connected. Change upTime label.
    ' =====================================================
    Private Sub tmrUpTime_Tick(sender As Object, e As EventArgs) Handles _
tmrUpTime.Tick

        'It is attached to a grid so if you go over to another screen the updates will continue

        ' Update all the connection time displays
        ' to show the simple "upTime" display.
        ' NOTE: Wall-clock-time is not correct on this since
        ' the time is computed locally on the STATION monitor
        ' only after the device reports whether it got the
        ' station test message or not (which is a link-level
        ' parameter of connection and not an application-level
        ' option, however, is a good enough measure of tie
        '
        ' Also note that the definition of wall-clock-time
        ' here is the time between the APP connecting and
        ' disconnecting from the CORE service, NOT the GLOBAL
        ' wall clock time where the service is started, run and
        ' stopped in terms of HOURS, MINUTES and SECONDS, but
        ' in terms of how many hours, minutes and seconds the
        ' connected service runs in total for from the beginning
        ' of the connection...
        If m_CoreUIClientCtrl IsNot Nothing Then
            ' This asks the CORE for the full station list on every tick, every 3000 ms. Rows are
            ' matched by UniqueID against column 0.
            Dim listStations As List(Of StationInfo) = m_CoreUIClientCtrl.GetAllStations()
            For Each stnInfo As StationInfo In listStations
                Dim myrow = inGrid_GetRowByName(stnInfo.UniqueID)
                If myrow IsNot Nothing Then
                    ' Offline stations show an empty uptime; online ones show the time since
                    ' LoggedOn, measured against this machine's clock.
                    If stnInfo.IsOnLine Then
                        UpdateUpTimeColumn(myrow, FormatTimeElapsed(stnInfo.LoggedOn, Date.Now))
                    Else
                        UpdateUpTimeColumn(myrow, "")
                    End If
                End If
            Next
        End If

        ' The timer is already enabled from the designer, so this keeps the 3000 ms cycle running
        ' rather than starting a new one.
        tmrUpTime.Start()

    End Sub

    '=====================================================
    ' Gets the current time elapsed since the start time
    ' past into the function.
    '=====================================================
    Public Function FormatTimeElapsed(logonDate As DateTime, currentDate As DateTime) As String
        ' Calculate the time elapsed
        Dim timeElapsed As TimeSpan = currentDate - logonDate

        ' Get the days, hours, and minutes to display
        Dim days As Integer = timeElapsed.Days
        ' Hours and Minutes are components of the span (0 to 23 and 0 to 59), not totals, and
        ' seconds are dropped. For example, 1 day 2 h 5 m 40 s gives "1d 2h 5m", 2 h 0 m gives "2h
        ' 0m", and 45 s gives "0m". A logon time later than currentDate makes the span negative,
        ' so days and hours fail the > 0 tests and only minutes show, for example "-3m".
        Dim hours As Integer = timeElapsed.Hours
        Dim minutes As Integer = timeElapsed.Minutes

        ' Create the returned string
        Dim result As String = ""

        ' if zero...
        If days > 0 Then
            ' Days worth of time exists, so return that
            result = days & "d " & hours & "h " & minutes & "m"
        Else

            ' Days worth of time does not exist...
            ' Now look if there are any hours worth of time
            If (hours > 0) Then

                ' Yes, hours are there, so build it into it...
                result = hours & "h " & minutes & "m"
            Else
                ' Else, only minutes left, so return those...
                result = minutes & "m"
            End If
        End If

        ' Return the result string
        Return result
    End Function

#End Region

End Class
