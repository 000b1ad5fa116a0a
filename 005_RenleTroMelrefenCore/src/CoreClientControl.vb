' Runs a background worker that keeps a WCF duplex client to the core service connected and
' authenticated, and forwards tag observations to that service. Callers pass observations to
' LogObservation or LogObservation_Shipping, which put clones on two in-memory blocking queues.
' When connected, ThreadMain sends these queues to the service. When not connected, it moves them
' into a TagObservationStore on disk and later sends the stored items ahead of newer queued ones.
' The loop wakes on station-status, queue, authentication, restart and shutdown handles, or on a
' timeout that also serves as a status heartbeat. Calls on the shared client are serialized by
' locking the client object, and logon state is guarded by _authLock.
Imports System.ServiceModel

Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.Utility
Imports RenleTro.Threading
Imports DrabeVia.Melrefen.TagStructure


''' <summary>
''' Class CoreClientControl
''' </summary>
Public Class CoreClientControl
    Inherits ThreadManager

#Region "Constants"
    ''' <summary>
    ''' Sizes passed to the two BlockingQueue constructors in InitializeClient. LogObservation and
    ''' LogObservation_Shipping refuse new items once the matching queue reports IsFull.
    ''' </summary>
    Private Const _queMinAvgSize As Integer = 1000
    Private Const _queShpngAvgSize As Integer = 2500

    ' Constants used for the interplay between the connection and authentication stuff
    Private Const _idleAuthTmoutMs As Integer = 15000 ' Normal wait timeout while connected (ms)
    ''' <summary>
    ''' This is also the starting WaitAny timeout in ThreadMain and the retry delay after
    ''' DatabaseError and ServerFault.
    ''' </summary>
    Private Const _authFailToConnTmoutMs As Integer = 5000 ' Connection timeout when authentication failure occurs (ms) 
    ''' <summary>
    ''' 60,000 ms is one minute between logon attempts after NotAuthorized.
    ''' </summary>
    Private Const _authFailNoAuthTmoutMs As Integer = 60000  ' Authentication timeout when a NotAuthorized error occurs (ms)
    ''' <summary>
    ''' 1,440,000 ms is 24 minutes, so after this error ThreadMain waits that long before trying to
    ''' log on again.
    ''' </summary>
    Private Const _authFailInvldKeyMs As Integer = 1440000  ' Authentication timeout when InvalidActivationKey error occurs (ms)
#End Region

#Region "Events"

    Public Delegate Sub ConnectionStatusChangedDelegate(ByVal sender As Object, ByVal IsConnected As Boolean)
    Public Delegate Sub AuthenticationChangedDelegate(ByVal sender As Object, ByVal AuthRsp As CoreAuthResponse)

    ''' <summary>
    ''' Raised from ThreadMain, so handlers run on the worker thread. It carries False on a restart
    ''' or when a subscribed connection is lost, and True after a successful Subscribe.
    ''' </summary>
    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
    ''' <summary>
    ''' Raised by ThreadMain after each logon attempt that got a reply, and by ClientLogon when the
    ''' error code changes. Handlers can therefore see the same response twice, and they may run on
    ''' a caller's thread when a send logs on again.
    ''' </summary>
    Public Event AuthenticationChanged As AuthenticationChangedDelegate

#End Region

#Region "Private Instance Data"

    ''' <summary>
    ''' Milliseconds the connect stopwatch must exceed before the next logon attempt. It starts at 1
    ''' in ThreadMain and is raised according to the logon error code.
    ''' </summary>
    Private _timeOut As Integer
    Private _endpointName As String
    Private _remoteUri As String
    Private _curClient As CoreClient
    Private _context As InstanceContext
    Private _serialNo As String
    ''' <summary>
    ''' Base64 of the UTF-8 serial number; this is the value AuthenticateStation receives.
    ''' </summary>
    Private _serialNoEncoded As String
    ''' <summary>
    ''' Last logon reply, read by IsAuthenticated under _authLock. DisconnectClient leaves it as it
    ''' is, so IsConnected reports false through the null client instead.
    ''' </summary>
    Private _authResponse As CoreAuthResponse
    ''' <summary>
    ''' Token from the last logon, sent with every service call and cleared by DisconnectClient.
    ''' </summary>
    Private _authToken As String
    Private _activationToken As String
    Private _lastErr As ErrorCode
    Private _lastErrMsg As String
    ''' <summary>
    ''' Set when ThreadMain starts; UpTime is measured from it.
    ''' </summary>
    Private _recoBaseline As DateTime
    Private _lastConnEvent As DateTime
    Private _stationStatus As New StationStatus
    Private ReadOnly _authLock As New Object

    ''' <summary>
    ''' Manual-reset events stay signaled until Reset is called, so ThreadMain polls and resets each
    ''' one itself. They are also part of the WaitAny array.
    ''' </summary>
    Private _restartEvent As System.Threading.ManualResetEvent
    Private _authStateChgEvent As System.Threading.ManualResetEvent
    Private _setStationStatusEvent As System.Threading.ManualResetEvent

    ''' <summary>
    ''' Disk store for observations that could not be sent, with separate ordinary and shipping
    ''' lists.
    ''' </summary>
    Private _obsStore As TagObservationStore
    Private _obsQue As BlockingQueue(Of Observation)
    Private _obsQueShipping As BlockingQueue(Of Observation)
    Private _obsStoreDirName As String

#End Region

#Region "Construction"

    ''' <summary>
    ''' The events are created outside InitializeClient's Try, so they exist even if that method
    ''' fails. No client is built here: the first timed logon attempt finds _curClient Nothing and
    ''' signals a restart, which builds one.
    ''' </summary>
    Public Sub New(ByVal EndPointName As String, ByVal RemoteUri As String, _
                   ByVal SerialNumber As String)
        MyBase.New()
        Me._remoteUri = RemoteUri
        Me._restartEvent = New System.Threading.ManualResetEvent(False)
        Me._authStateChgEvent = New System.Threading.ManualResetEvent(False)
        Me._setStationStatusEvent = New System.Threading.ManualResetEvent(False)
        Me.InitializeClient(EndPointName, SerialNumber)
    End Sub

    ''' <summary>
    ''' All steps share one Try, so an exception is logged and swallowed and later fields such as
    ''' _obsStore stay Nothing.
    ''' </summary>
    Private Sub InitializeClient(ByVal EndPointName As String, ByVal SerialNumber As String)
        Try
            AppLogger.LogMsg(LogLevel.Debug, "Core Client => Core Client Control constructed")

            ' Start it up!
            Me._serialNo = SerialNumber
            Me._serialNoEncoded = Me.EncodeText(Me._serialNo)
            Me._endpointName = EndPointName

            ' Create a new instance context. 
            Me._context = New InstanceContext(New CoreCallbackHandler())
            Me._obsQue = New BlockingQueue(Of Observation)(_queMinAvgSize)
            Me._obsQueShipping = New BlockingQueue(Of Observation)(_queShpngAvgSize)

            ' Resolves to CommonApplicationData\company\product\ObsStoreDirName and creates the
            ' folder if it is missing.
            Me._obsStoreDirName = System.IO.Path.GetFullPath( _
                    System.IO.Path.Combine(GetCommonAppDataPath, CoreClientConstants.ObsStoreDirName))
            If Not System.IO.Directory.Exists(Me._obsStoreDirName) Then
                System.IO.Directory.CreateDirectory(Me._obsStoreDirName)
            End If

            Me._obsStore = New TagObservationStore(Me._obsStoreDirName)

            AppLogger.LogMsg(LogLevel.Debug, "Core Client => Starting the thread")
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Core Client => Error starting Core Client:{0}", _
                             ex.Message + vbNewLine + ex.ToString)
        End Try
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Only records the new settings and signals _restartEvent. The worker thread disconnects and
    ''' builds a CoreClient on the new endpoint during its next pass, so this call returns before
    ''' any reconnection happens.
    ''' </summary>
    Public Sub Restart(ByVal EndPointName As String, ByVal RemoteUri As String, _
                    ByVal SerialNumber As String)

        Me._endpointName = EndPointName
        Me._remoteUri = RemoteUri
        Me._serialNoEncoded = Me.EncodeText(SerialNumber)

        ' Tell the machine to restart the client.
        Me._restartEvent.Set()

    End Sub
#End Region
#Region "Properties"

    ''' <summary>
    ''' True only when a client exists, its channel is Opened and the last logon succeeded.
    ''' CallingSub only labels the debug log.
    ''' </summary>
    Public ReadOnly Property IsConnected(Optional ByVal CallingSub As String = "unknown") As Boolean
        Get
            AppLogger.LogMsg(LogLevel.Debug, "Core Client => Entering function {0}", CallingSub)

            If Me._curClient Is Nothing Then
                AppLogger.LogMsg(LogLevel.Debug, "Core Client => Current client is nothing")
            End If
            If Not Me.IsAuthenticated Then
                AppLogger.LogMsg(LogLevel.Debug, "Core Client => IsConnected: IsAuthtenticated returns false:{0}", _
                    Me.IsAuthenticated.ToString)
            End If
            Return Me._curClient IsNot Nothing AndAlso _
                    Me._curClient.State = CommunicationState.Opened AndAlso _
                    Me.IsAuthenticated
        End Get
    End Property

    ''' <summary>
    ''' Before ThreadMain has run, _recoBaseline is DateTime.MinValue, so the result spans from year
    ''' one to now.
    ''' </summary>
    Public ReadOnly Property UpTime() As TimeSpan
        Get
            Return DateTime.Now() - Me._recoBaseline
        End Get
    End Property

    Public ReadOnly Property LastErrorCode() As ErrorCode
        Get
            Return Me._lastErr
        End Get
    End Property

    Public ReadOnly Property LastErrorMessage() As String
        Get
            Return Me._lastErrMsg
        End Get
    End Property

    ''' <summary>
    ''' Returns the service's version string, "NotConnected" when there is no connection, or
    ''' "NotAvail" after any exception. An exception also drops the client, which makes the worker
    ''' reconnect.
    ''' </summary>
    Public Function GetVersion() As String
        Dim str As String = String.Empty
        Try
            If Me.IsConnected("GetVersion") Then
                ' Locking the client object keeps this call from interleaving with the worker
                ' thread's use of the same channel.
                SyncLock Me._curClient
                    str = Me._curClient.GetVersion()
                End SyncLock
            Else
                str = "NotConnected"
            End If
        Catch ex As Exception
            str = "NotAvail"
            Me.DisconnectClient()
        End Try
        GetVersion = str
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Core Client Control"
        End Get
    End Property
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Clones the observation so the caller may reuse its object. When the queue is full it returns
    ''' False and the observation is dropped; nothing waits for space.
    ''' </summary>
    Public Function LogObservation(ByVal Obs As Observation) As Boolean
        If Not Me._obsQue.IsFull Then
            AppLogger.LogMsg(LogLevel.Debug, "Core Client => LogObservation: enqueue")
            Me._obsQue.Enqueue(Obs.Clone())
            Return (True)
        Else
            AppLogger.LogMsgUncond(LogLevel.Debug, "Core Client => Queue full:" & Me._obsQue.Count.ToString())
            Return (False)
        End If
    End Function


    ''' <summary>
    ''' Synchronous lookup on the caller's thread that logs on again and retries once on
    ''' NotAuthorized. The reply ends up as the service's answer, a NotConnected failure, or
    ''' ServerFault "NoReplyMsg" after an exception. Unlike SendObs, it does not update
    ''' LastErrorCode.
    ''' </summary>
    Public Function GetObservationByEPC(EPC As String, ByRef reply As ObservationLogListResponse) As Boolean

        reply = Nothing

        Try
            If (Me.IsConnected("GetObservationByEPC")) Then
                SyncLock (Me._curClient)
                    reply = Me._curClient.GetObservationByEPC(Me._authToken, EPC)
                    If reply.ErrCode = ErrorCode.NotAuthorized AndAlso Me.ClientLogon Then
                        reply = Me._curClient.GetObservationByEPC(Me._authToken, EPC)
                    End If
                End SyncLock
            Else
                ' create a failure result if not connected.
                reply = New ObservationLogListResponse(ErrorCode.NotAuthorized, "NotConnected")
            End If
        Catch ex As Exception
            Me.DisconnectClient()
            AppLogger.LogMsg(LogLevel.Error, "Core Client => Error getting observation by EPC:{0}", _
                ex.Message + vbNewLine + ex.ToString)
        End Try

        If reply Is Nothing Then
            reply = New ObservationLogListResponse(ErrorCode.ServerFault, "NoReplyMsg")
        End If

        Return Not reply.IsError()

    End Function

    ''' <summary>
    ''' Same as LogObservation, but for the shipping queue, which ThreadMain sends and stores
    ''' through its separate shipping path.
    ''' </summary>
    Public Function LogObservation_Shipping(ByVal Obs As Observation) As Boolean
        If Not Me._obsQueShipping.IsFull Then
            AppLogger.LogMsg(LogLevel.Debug, "Core Client => LogObservation_Shipping")
            Me._obsQueShipping.Enqueue(Obs.Clone())
            Return (True)
        Else
            AppLogger.LogMsgUncond(LogLevel.Debug, "Core Client => Queue full:" & Me._obsQueShipping.Count.ToString())
            Return (False)
        End If
    End Function

    ''' <summary>
    ''' Sends immediately on the caller's thread through SendObs, bypassing both queues and the
    ''' store, so a failed send is not retried.
    ''' </summary>
    Public Function LogDeactivate(ByVal obs As Observation, ByRef reply As CoreResponse) As Boolean
        Return Me.SendObs(obs, reply)
    End Function

    ''' <summary>
    ''' The fields are written before the event is set. ThreadMain posts the status on its next
    ''' connected pass; while disconnected, the request stays pending.
    ''' </summary>
    Public Sub SetStationStatus(ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean)
        Me._stationStatus.IsEnabled = IsEnabled
        Me._stationStatus.IsRunning = IsRunning
        Me._setStationStatusEvent.Set()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Each pass checks for shutdown, then handles a pending restart. It then either attempts a
    ''' timed logon and moves queued items to disk, or, when connected, posts status and sends
    ''' stored and then queued observations in bounded batches. Finally it blocks in WaitAny.
    ''' </summary>
    Protected Overrides Sub ThreadMain()

        Me._recoBaseline = DateTime.Now()
        Me._lastConnEvent = DateTime.Now().Subtract(New TimeSpan(0, 0, 10))

        ' Recover any stashed observations
        Me._obsStore.Recover()

        ' The order matters only for the index WaitAny returns. The loop checks only for
        ' WaitTimeout and polls each event again itself.
        Dim waitHandles(4) As System.Threading.WaitHandle

        waitHandles(0) = Me._setStationStatusEvent
        waitHandles(1) = Me._obsQue.WaitDequeue()
        waitHandles(2) = Me._authStateChgEvent
        waitHandles(3) = Me._restartEvent

        ' The Shutdown event has no Reset() method; 
        ' once we see it, we stop executing the thread.
        waitHandles(4) = MyBase.ShutdownEvent

        Dim keepGoing As Boolean = False
        Dim lastSubscribed As Boolean = False
        Dim swConnectTime As Stopwatch
        ' WaitAny timeout: 5 s until the first connected pass, then 15 s for the rest of the
        ' thread's life.
        Dim curAuthTimeOut As Integer = _authFailToConnTmoutMs

        ' Number of observations handled in the current pass
        Dim obsHandled As Integer

        swConnectTime = New Stopwatch()
        ' Connect on the first pass, then start the timer
        Me._timeOut = 1
        swConnectTime.Start()
        AppLogger.LogMsg(LogLevel.Debug, "Core Client => Entering main loop")
        Do

            Try
                obsHandled = 0

                ' Wait for shutdown first. Just to see if we should stop right now. We give it 10ms
                ' to see if it's being set.
                If MyBase.ShutdownEvent.WaitOne(10, False) Then

                    ' Write the rest of the observations to the store.
                    keepGoing = True
                    If Not Me._obsQue.IsEmpty() Then
                        Me.WriteQueueToStore(Me._obsQue.Count)
                    End If
                    If Not Me._obsQueShipping.IsEmpty() Then
                        Me.WriteShippingQueueToStore(Me._obsQueShipping.Count)
                    End If
                Else

                    ' (a) Wait for a restart request
                    If Me._restartEvent.WaitOne(0, False) Then
                        ' The old client is logged off and closed before a new one is built on the
                        ' current _endpointName. The event is reset here; as a manual-reset event
                        ' it would otherwise fire on every pass.
                        Me.DisconnectClient()
                        Me._restartEvent.Reset()
                        RaiseEvent ConnectionStatusChanged(Me, False)
                        AppLogger.LogMsg(LogLevel.Debug, "Core Client => Restarting client")
                        ' We forget about the client at this point
                        Me._curClient = Nothing
                        Me._curClient = New CoreClient(Me._context, Me._endpointName)
                        ' The new client gets a full _timeOut before its first logon attempt.
                        swConnectTime = Stopwatch.StartNew()
                    End If

                    '(b) See if we are connected. 
                    If Not Me.IsConnected("ThreadMain") Then
                        AppLogger.LogMsg(LogLevel.Debug, "Core Client => Not Connected main loop")

                        ' Make sure we restart the connection timer if we just lost connectivity (so
                        ' we do not immediately time out)
                        If lastSubscribed Then
                            swConnectTime = Stopwatch.StartNew()
                            RaiseEvent ConnectionStatusChanged(Me, False)
                            lastSubscribed = False
                        End If

                        AppLogger.LogMsg(LogLevel.Debug, "Core Client => lastSubscribed: {0} - swConnectTime: {1}", _
                            lastSubscribed.ToString(), swConnectTime.ElapsedMilliseconds.ToString())

                        ' For example, after NotAuthorized _timeOut is 60000, so the next logon
                        ' waits until the stopwatch passes one minute. The starting value of 1
                        ' retries almost at once.
                        If swConnectTime.ElapsedMilliseconds > Me._timeOut Then
                            swConnectTime.Reset()

                            AppLogger.LogMsg(LogLevel.Debug, "Core Client => swConnectTime > max connect time")
                            ' Log on again with the existing client, or ask for a new one
                            If Me._curClient IsNot Nothing Then
                                SyncLock Me._curClient

                                    Me.ClientLogon()

                                End SyncLock

                            Else
                                Me._restartEvent.Set()
                            End If
                            ' _authResponse stays Nothing until some logon gets a reply, for
                            ' example while AuthenticateStation keeps throwing.
                            If Me._authResponse Is Nothing Then
                                AppLogger.LogMsg(LogLevel.Debug, "Core Client => we have not authenticated")
                                swConnectTime = Stopwatch.StartNew()
                            Else
                                AppLogger.LogMsg(LogLevel.Debug, "Core Client => we have authenticated", _
                                    Me._authResponse.ErrMsg)
                                RaiseEvent AuthenticationChanged(Me, Me._authResponse)

                                If Me._authResponse.IsError Then

                                    ' Authentication failed: pick the reconnect timeout by error code.

                                    Select Case Me._authResponse.ErrCode
                                        Case ErrorCode.NotAuthorized
                                            Me._timeOut = _authFailNoAuthTmoutMs
                                        Case ErrorCode.InvalidActivationKey
                                            Me._timeOut = _authFailInvldKeyMs
                                        Case ErrorCode.DatabaseError
                                            Me._timeOut = _authFailToConnTmoutMs
                                        Case ErrorCode.ServerFault
                                            Me._timeOut = _authFailToConnTmoutMs
                                        ' No assignment here: InvalidStationNumber, like any code
                                        ' not listed, keeps the previous _timeOut.
                                        Case ErrorCode.InvalidStationNumber
                                    End Select

                                    swConnectTime = Stopwatch.StartNew()

                                Else

                                    ' Subscribe registers the duplex callbacks. The connection is
                                    ' reported as up only after it succeeds.
                                    If Not Me.SubscribeCallbacks() Then
                                        swConnectTime = Stopwatch.StartNew()
                                        AppLogger.LogMsg(LogLevel.Debug, "Core Client => Subscribe failed")
                                    Else

                                        lastSubscribed = True
                                        AppLogger.LogMsg(LogLevel.Debug, "Core Client => Subscribe OK")

                                        ' Post the station status right after subscribing.
                                        Me._setStationStatusEvent.Set()
                                        AppLogger.LogMsg(LogLevel.Debug, "Core Client => authenticated")

                                        RaiseEvent ConnectionStatusChanged(Me, True)
                                    End If
                                End If
                            End If
                        End If

                        ' Stash observations away until we can do something with them in the next pass
                        If Not Me._obsQue.IsEmpty() Then
                            AppLogger.LogMsg(LogLevel.Debug, "Core Client => write queue to store")
                            ' While disconnected, at most 26 items per queue move to disk on each
                            ' pass (the bound is 25, tested with i <= upperBound), so the queues
                            ' keep room for new observations.
                            Me.WriteQueueToStore(25)
                        End If

                        ' Shipping que needs to be written to store
                        If Not Me._obsQueShipping.IsEmpty() Then
                            AppLogger.LogMsg(LogLevel.Debug, "Core Client => write shipping queue to store")
                            Me.WriteShippingQueueToStore(25)
                        End If

                    Else

                        ' Post the station status if it was requested
                        If Me._setStationStatusEvent.WaitOne(0, False) Then
                            Me._setStationStatusEvent.Reset()
                            Me.PostStatusOnClient()
                        End If

                        ' Send the stored observations first
                        If Not Me._obsStore.IsEmpty() Then

                            ' Moves up to 26 queued items into the store first, so stored items
                            ' are sent before those still in the queue.
                            Me.WriteQueueToStore(25)

                            Dim storeID As Integer = 0
                            Dim storeObs As Observation = Nothing
                            Dim reply As CoreResponse = Nothing
                            ' obsHandled is not reset between this loop and the stored shipping
                            ' loop below, so both loops together handle at most 26 items per
                            ' pass. A rejected observation is not deleted and stays in the
                            ' store.
                            Do While Not Me._obsStore.IsEmpty() AndAlso _
                                    obsHandled <= 25

                                obsHandled += 1

                                ' Send the next stored observation and remove it once accepted.
                                If Me._obsStore.PeekNext(storeID, storeObs) Then
                                    Me.SendObs(storeObs, reply)
                                    If reply IsNot Nothing AndAlso Not reply.IsError Then
                                        Me._obsStore.Delete(storeID)
                                    End If
                                End If
                            Loop
                        End If

                        ' Stored shipping observations
                        If Not Me._obsStore.IsShippingEmpty() Then

                            AppLogger.LogMsg(LogLevel.Debug, "Core Client => save off observation queue")

                            Me.WriteShippingQueueToStore(25)

                            Dim shipID As Integer = 0
                            Dim shipObs As Observation = Nothing
                            Dim shipReply As CoreResponse = Nothing
                            Do While Not Me._obsStore.IsShippingEmpty() AndAlso _
                                    obsHandled <= 25

                                obsHandled += 1

                                ' SendObs returns False on an error reply, so an item is deleted
                                ' only when the service accepted it.
                                If Me._obsStore.PeekNextShipping(shipID, shipObs) AndAlso _
                                        Me.SendObs(shipObs, shipReply) AndAlso shipReply IsNot Nothing AndAlso Not shipReply.IsError Then
                                    Me._obsStore.DeleteShipping(shipID)
                                End If
                            Loop
                        End If

                        ' With the store empty, send the queue straight to the service.
                        If Me._obsStore.IsEmpty() Then

                            obsHandled = 0
                            ' obsHandled is reset here, so up to 26 more sends happen in this
                            ' pass. A rejected head item is not dequeued, so the same item is
                            ' sent again on the next turn.
                            Do While Not Me._obsQue.IsEmpty AndAlso _
                                    obsHandled <= 25

                                obsHandled += 1

                                Dim reply As CoreResponse = Nothing
                                ' Only this thread removes items from the queue, so the head
                                ' dequeued after a successful send is the one just sent.
                                Me.SendObs(Me._obsQue.Peek, reply)
                                If reply IsNot Nothing AndAlso Not reply.IsError Then
                                    Me._obsQue.Dequeue()
                                End If
                            Loop
                        End If

                        ' Shipping observations
                        If Me._obsStore.IsShippingEmpty() Then

                            obsHandled = 0
                            Do While Not Me._obsQueShipping.IsEmpty AndAlso _
                                    obsHandled <= 25

                                AppLogger.LogMsg(LogLevel.Debug, "UnitTracking => enter sink shipping loop")
                                obsHandled += 1

                                Dim reply As CoreResponse = Nothing
                                Me.SendObs(Me._obsQueShipping.Peek, reply)
                                If reply IsNot Nothing AndAlso Not reply.IsError Then
                                    Me._obsQueShipping.Dequeue()
                                End If

                            Loop
                        End If

                        ' Back to the idle wait time
                        curAuthTimeOut = _idleAuthTmoutMs

                    End If

                    ' Wait for something to do; post the status on a timeout
                    If System.Threading.WaitHandle.WaitAny(waitHandles, curAuthTimeOut, False) = System.Threading.WaitHandle.WaitTimeout AndAlso _
                            Me.IsConnected("PostStatusOnClient") Then
                        Me.PostStatusOnClient()
                    End If
                End If

            Catch ex As Exception
                ' Any exception is logged and the loop carries on, so one failed pass does not end
                ' the thread.
                AppLogger.LogMsg(LogLevel.Critical, "Threading => Error in thread: {0}", ex)
            End Try
        Loop Until keepGoing

        ' Runs after shutdown: unsubscribes, logs off and closes the channel.
        Me.DisconnectClient()
    End Sub

    ''' <summary>
    ''' Moves queued items into the store until the queue is empty or upperBound + 1 items have
    ''' moved, because i is tested before it is incremented; upperBound 25 moves at most 26. Returns
    ''' the number moved.
    ''' </summary>
    Private Function WriteQueueToStore(ByVal upperBound As Integer) As Integer
        Dim i As Integer = 0

        Do While Not Me._obsQue.IsEmpty AndAlso _
                i <= upperBound
            i += 1
            Me._obsStore.Add(Me._obsQue.Dequeue)
        Loop
        Return (i)
    End Function

    ''' <summary>
    ''' Same as WriteQueueToStore, but for the shipping queue, filling the store's shipping list.
    ''' </summary>
    Private Function WriteShippingQueueToStore(ByVal upperBound As Integer) As Integer
        Dim i As Integer = 0

        Do While Not Me._obsQueShipping.IsEmpty AndAlso _
                i <= upperBound
            i += 1
            Me._obsStore.AddShipping(Me._obsQueShipping.Dequeue)
        Loop
        Return (i)
    End Function

    ''' <summary>
    ''' Sends one observation, logging on again and retrying once on NotAuthorized. Any exception
    ''' drops the client and leaves rspMsg as ServerFault "NoReplyMsg". Every outcome, including
    ''' NotConnected, is recorded as the last error.
    ''' </summary>
    Private Function SendObs(ByVal Obs As Observation, ByRef rspMsg As CoreResponse) As Boolean

        rspMsg = Nothing

        Try
            If Me.IsConnected("SendObs") Then
                SyncLock Me._curClient
                    rspMsg = Me._curClient.LogObservation(Me._authToken, Obs)
                    If rspMsg.ErrCode = ErrorCode.NotAuthorized AndAlso Me.ClientLogon Then
                        rspMsg = Me._curClient.LogObservation(Me._authToken, Obs)
                    End If
                End SyncLock
            Else
                ' create a failure result if not connected.
                rspMsg = New CoreResponse(ErrorCode.NotAuthorized, "NotConnected")
            End If
        Catch ex As Exception
            Me.DisconnectClient()
        End Try

        If rspMsg Is Nothing Then
            rspMsg = New CoreResponse(ErrorCode.ServerFault, "NoReplyMsg")
        End If

        Me.PostErrCode(rspMsg)

        Return Not rspMsg.IsError()

    End Function

    ''' <summary>
    ''' Takes _authLock so it never reads _authResponse while ClientLogon is replacing it.
    ''' </summary>
    Private Function IsAuthenticated() As Boolean
        SyncLock Me._authLock
            Return Me._authResponse IsNot Nothing AndAlso Not Me._authResponse.IsError
        End SyncLock
    End Function

    Private Sub PostErrCode(ByVal msg As CoreMessage)
        Me._lastErr = msg.ErrCode
        Me._lastErrMsg = msg.ErrMsg
    End Sub

    ''' <summary>
    ''' A failed Subscribe disconnects the client, so the next timed attempt starts with a restart.
    ''' </summary>
    Private Function SubscribeCallbacks() As Boolean
        Try
            Me._curClient.Subscribe()
            Return True
        Catch ex As Exception
            Me.DisconnectClient()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A faulted channel cannot be closed normally, so it is aborted. A healthy one is first
    ''' unsubscribed and logged off if still connected, then closed. _curClient becomes Nothing even
    ''' when closing throws. p only labels the log line.
    ''' </summary>
    Private Sub DisconnectClient(Optional ByVal p As String = "unknown")
        Try
            AppLogger.LogMsg(LogLevel.Debug, "Core Client => DisconnectClient: {0} {1}", p, _
                    If(Me._curClient IsNot Nothing, Me._curClient.State.ToString, "none"))
            If Me._curClient IsNot Nothing Then

                If Not Me._curClient.State = CommunicationState.Faulted Then
                    If Me.IsConnected("DisconnectClient") Then
                        Me._curClient.Unsubscribe()
                        Me._curClient.StationLogOff(Me._authToken)
                    End If
                    Me._curClient.Close()
                Else
                    Me._curClient.Abort()
                End If

            End If
        Catch ex As Exception
            Me._curClient.Abort()
        Finally
            Me._curClient = Nothing
        End Try

        Me._authToken = Nothing

    End Sub

    ''' <summary>
    ''' Authenticates with the encoded serial and stores the reply and token. AuthenticationChanged
    ''' fires only when the error code differs from the previous reply's, so two NotAuthorized
    ''' replies in a row raise it once. On an exception the previous reply is kept, the error
    ''' becomes NoResponse, a restart is signaled and False is returned.
    ''' </summary>
    Private Function ClientLogon() As Boolean
        Dim ret As Boolean = False

        Try
            Dim lastErr As ErrorCode = If(Me._authResponse Is Nothing, ErrorCode.Unknown, Me._authResponse.ErrCode)
            SyncLock Me._authLock
                AppLogger.LogMsg(LogLevel.Debug, _
                                "Core Client => Calling ClientLogon, {0}, {1}", _
                                Me._curClient.Endpoint.Address.ToString, Me._serialNoEncoded)
                Me._authResponse = Me._curClient.AuthenticateStation(Me._serialNoEncoded)
                ret = Not Me._authResponse.IsError()
                Me._authToken = Me._authResponse.AuthToken
                If lastErr <> Me._authResponse.ErrCode Then
                    RaiseEvent AuthenticationChanged(Me, Me._authResponse)
                End If
                Me.PostErrCode(Me._authResponse)
                AppLogger.LogMsg(LogLevel.Debug, "Core Client => authenticate result {0} {1}", _
                        Me._authResponse.IsError.ToString, Me._authResponse.ErrMsg)
            End SyncLock
        Catch ex As Exception
            Me._lastErr = ErrorCode.NoResponse
            Me._lastErrMsg = ex.Message()
            Me._restartEvent.Set()
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Posts only when authenticated. If the service answers NotAuthorized and a fresh logon
    ''' succeeds, the status is sent once more. Any exception requests a client restart.
    ''' </summary>
    Private Sub PostStatusOnClient()
        Try
            If Me.IsAuthenticated AndAlso _
                    Me._curClient.SetStationStatus(Me._authToken, Me._stationStatus).ErrCode = ErrorCode.NotAuthorized AndAlso _
                    Me.ClientLogon Then
                Me._curClient.SetStationStatus(Me._authToken, Me._stationStatus)
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Core Client => posting machine status")
            Me._restartEvent.Set()
        End Try
    End Sub

    ''' <summary>
    ''' Base64 of the UTF-8 bytes, so "AB" (0x41 0x42) becomes "QUI=". A Nothing input makes
    ''' GetBytes throw, which is logged, and the function returns Nothing.
    ''' </summary>
    Private Function EncodeText(ByVal txt As String) As String
        Dim encoded As String = Nothing
        Try
            encoded = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(txt))
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Core Client => Error encoding text <{0}>:{1}", txt, ex.Message)
        End Try
        Return encoded
    End Function

    ''' <summary>
    ''' Builds the path on the first call and caches it in a Static local for later calls. Company
    ''' and product names are stripped of characters that are illegal in file names.
    ''' </summary>
    Public Shared Function GetCommonAppDataPath() As String
        Static commonAppDataPath As String = Nothing

        If commonAppDataPath Is Nothing Then
            commonAppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            commonAppDataPath = IO.Path.Combine(commonAppDataPath, _
                    Misc.RemoveIllegalCharsInFileName(My.Application.Info.CompanyName))
            commonAppDataPath = IO.Path.Combine(commonAppDataPath, _
                    Misc.RemoveIllegalCharsInFileName(My.Application.Info.ProductName))
        End If

        Return (commonAppDataPath)
    End Function

#End Region

End Class
