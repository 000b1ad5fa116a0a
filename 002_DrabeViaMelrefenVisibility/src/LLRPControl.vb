' Drives an LLRP RFID reader from one worker thread. Public methods and timer callbacks only put
' CtrlEvent commands on a queue, and ThreadMain dequeues them, connects and initializes the
' reader, and builds, adds, enables or deletes a single ROSpec. Tag reports arrive on the comm
' library's callback thread and are copied into a bounded blocking queue. ThreadMain turns them
' into TagActivity lists, optionally filtered by serialized TID, and raises TagsObserved. A quick
' scan that sees tags is followed by a muster scan, which ends after a quiet period; disabling a
' read re-arms an idle timer that queues the next quick scan.
Imports System.Threading
Imports System.Collections.Generic
Imports RenleTro.Utility
Imports RenleTro.Logger
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID.EPCglobal.LLRP
Imports RenleTro.RFID.Impinj.LLRP

Partial Public Class LLRPControl
	Inherits RenleTro.Threading.ThreadManager

	''' <summary>
	''' Fixed identifier of the one ROSpec this class builds; HandleEnableRead deletes all specs
	''' before adding it again, so the reused id never collides with a spec still on the reader.
	''' </summary>
	Protected Const ROSPEC_ID As UInt32 = 14220

	''' <summary>
	''' Runs once before the class is first used, registering the vendor parameter and message
	''' factories so the comm library can produce the vendor types cast later, such as the detailed
	''' version and the serialized TID.
	''' </summary>
	Shared Sub New()
		RenleTro.RFID.Impinj.LLRP.ParameterFactory.Register()
		RenleTro.RFID.Impinj.LLRP.MessageFactory.Register()
	End Sub

#Region "Members"

	''' <summary>
	''' Default durations in milliseconds for the quick scan window, the muster quiet period and the
	''' wait in Idle before the next quick scan.
	''' </summary>
	Protected Const DEFAULT_QuickScanInterval As Integer = 4000
	Protected Const DEFAULT_MusterScanInterval As Integer = 15000
	Protected Const DEFAULT_IdleInterval As Integer = 6000
	''' <summary>
	''' Named bounds and default, in milliseconds, for mWakeupInterval.
	''' </summary>
	Protected Const MIN_WAKEUP_INTERVAL_MS As Integer = 250
	Protected Const MAX_WAKEUP_INTERVAL_MS As Integer = 60000
	Protected Const DEFAULT_WAKEUP_INTERVAL_MS As Integer = 250

	''' <summary>
	''' Timeout for WaitHandle.WaitAny in ThreadMain; when it elapses with nothing signaled, the
	''' loop polls the reader's supported version as a liveness check.
	''' </summary>
	Protected mWakeupInterval As Integer

	''' <summary>
	''' Measures time since the muster scan began or since the last non-empty tag report. ThreadMain
	''' queues DisableRead once it exceeds mMusterScan_Interval_MS, so with 15000 ms and a report at
	''' 10 s, the scan ends near 25 s if no more tags appear.
	''' </summary>
	Protected mMusteringStopWatch As System.Diagnostics.Stopwatch
	''' <summary>
	''' One-shot timer armed for mIdle_Interval_MS by HandleDisableRead and stopped with Change(-1,
	''' -1) when a quick or muster read starts.
	''' </summary>
	Protected mProcessIdleOutTimer As System.Threading.Timer
	''' <summary>
	''' One-shot timer armed for mQuickScan_Interval_MS when a quick scan starts; the EnableRead
	''' command halts it.
	''' </summary>
	Protected mQuickScanTimer As System.Threading.Timer
	Protected mQuickScan_Interval_MS As Integer
	Protected mMusterScan_Interval_MS As Integer
	Protected mIdle_Interval_MS As Integer
	''' <summary>
	''' Number of tag reports counted by HandleTagReport during RunningQuickScan; OnQuickScanTime
	''' checks it to decide whether a muster read follows.
	''' </summary>
	Protected mQuickScan_TagCount As Integer
	''' <summary>
	''' Set after a successful InitDevice so OnDisconnect raises ConnectionStatusChanged(False) once
	''' per connection, however often it is called.
	''' </summary>
	Protected mWasConnected As Boolean
	''' <summary>
	''' Upper limit applied to the reader-reported antenna count in GetReaderCapabilities.
	''' </summary>
	Protected Const MAX_ANTENNAS As Integer = 18
	''' <summary>
	''' Nothing while disconnected. ConnectToDevice creates it and attaches the handlers;
	''' OnDisconnect detaches them and sets it back to Nothing, and IsConnected tests both
	''' conditions.
	''' </summary>
	Protected mLLRPComm As RenleTro.RFID.EPCglobal.LLRP.LLRPComm
	Protected mIPAddress As String										' Network IP Address
	Protected mPortName As String										' Serial Port Name (Optional)
	Protected mBaudRate As Integer										' Serial port baud rate (possibly obsolete)
	''' <summary>
	''' Holds the detailed version filled in by GetReaderCapabilities; SerialNumber reads it. It
	''' must be non-Nothing before that capability parameter arrives.
	''' </summary>
	Protected mRdrCap As ReaderCapabilities

	' reader identification (serial number)
	Protected mId As String
	''' <summary>
	''' Numeric codes reported by the reader; MfrName and ModelName translate them for display.
	''' </summary>
	Protected mMfrNameCode As UInt32
	Protected mModelNameCode As UInt32
	Protected mFirmwareVersion As String

	''' <summary>
	''' Reset to zero by InitDevice and set by GetReaderCapabilities; InitDevice fails if it is
	''' still zero, and it bounds IsValidAntennaId.
	''' </summary>
	Protected mNumAntennas As Integer

	' reader power and receive sensitivity tables
	Protected mTxPowerList As TransmitPowerTable
	''' <summary>
	''' Tables filled from the reader's capabilities; they map requested dBm values to the table
	''' indexes LLRP parameters carry.
	''' </summary>
	Protected mRxSensitivityList As ReceiveSensitivityTable

	' reader operating specs
	Protected mROSpec As ROSpec

	''' <summary>
	''' Commands from any thread are enqueued here, and only ThreadMain dequeues them, so reader
	''' traffic for commands happens on the worker thread.
	''' </summary>
	Protected mCommandQueue As BlockingQueue(Of CtrlEvent)
	''' <summary>
	''' Lists of TagReportData copied out of the report callback; ThreadMain drains them in batches.
	''' </summary>
	Protected mTagEventQueue As BlockingQueue(Of List(Of TagReportData))

	Protected mPrevState As CtrlState
	Protected mCurState As CtrlState

	''' <summary>
	''' Desired power and sensitivity used by SetReaderConfiguration for the initial all-antenna
	''' configuration.
	''' </summary>
	Protected mTxPower_dBm As Double
	Protected mRxSensitivity_dBm As Int32
	''' <summary>
	''' Hashtable keyed by Int32 antenna id holding AntennaControl objects; BuildROSpec includes
	''' every entry whose Enabled flag is set.
	''' </summary>
	Protected mAntennaConfig As Hashtable
	''' <summary>
	''' Mode used whenever a ROSpec is built; GetRFIDConfig hands out a copy, so callers cannot edit
	''' it in place.
	''' </summary>
	Protected mConfig As RFIDMode
	''' <summary>
	''' When not Nothing, holds the TID strings already reported so each TID passes through once;
	''' Nothing turns filtering off.
	''' </summary>
	Protected mInventorySeenList As ArrayList

	''' <summary>
	''' Set by the worker after a successful DisableRead; DisableReadWithWait blocks on it.
	''' </summary>
	Private mReadDisabledEvent As AutoResetEvent
	''' <summary>
	''' Remembers whether reading should be running, so a reconnect restores reading and
	''' ChangeConfigSettings enables the rebuilt spec.
	''' </summary>
	Private mReadEnabled As Boolean

#End Region

#Region "Public classes and enums"

	''' <summary>
	''' One queued command; Data optionally carries an InventoryFilterType for the read commands.
	''' </summary>
	Public Class CtrlEvent
		Public EventId As CtrlEventId
		Public Data As Object

		Public Sub New(EventId As CtrlEventId)
			Me.New(EventId, Nothing)
		End Sub

		Public Sub New(EventId As CtrlEventId, Data As Object)
			Me.EventId = EventId
			Me.Data = Data
		End Sub


		''' <summary>
		''' For QuickRead carrying InventoryFilterType.ClearFilter, this yields
		''' "QuickRead@ClearFilter", because the boxed enum prints its name.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim st As String = EventId.ToString()
			If (Data IsNot Nothing) Then
				st += "@" & Data.ToString()
			End If
			Return st
		End Function
	End Class

	''' <summary>
	''' Reader settings fed into BuildROSpec: ReaderMode's numeric value goes to C1G2RFControl,
	''' Session's to C1G2SingulationControl, and SearchMode selects the inventory search parameter.
	''' </summary>
	Public Class RFIDMode
		Public ReaderMode As RFIDModeIdentifier
		Public SearchMode As RFIDSearchMode
		Public Session As RFIDSession

		Public Enum RFIDModeIdentifier As Integer
			MaxThroughput = 0
			HybridMode = 1
			DenseReader_M4 = 2
			DenseReader_M8 = 3
			MaxMiller = 4
			AutoSet = 1000
			AutoSet_Statid = 1002
			AutoSet_Static_Fast = 1003
			AutoSet_Static_DRM = 1004
		End Enum

		Public Enum RFIDSearchMode As Integer
			Reader_Selected = 0
			Single_Target
			Dual_Target
			Single_Target_With_Suppression
		End Enum
		Public Enum RFIDSession As Integer
			Session0 = 0
			Session1
			Session2
			Session3
		End Enum
		Public Sub New()
			Me.ReaderMode = RFIDMode.RFIDModeIdentifier.AutoSet
			Me.SearchMode = RFIDMode.RFIDSearchMode.Single_Target
			Me.Session = RFIDMode.RFIDSession.Session0
		End Sub
		Public Sub New(ReaderMode As RFIDModeIdentifier, SearchMode As RFIDSearchMode, Session As RFIDSession, ROSpec_TriggerDuration As UInt32)
			Me.ReaderMode = ReaderMode
			Me.SearchMode = SearchMode
			Me.Session = Session
		End Sub

		''' <summary>
		''' Copy constructor used by GetRFIDConfig, so the returned object shares no reference with
		''' mConfig.
		''' </summary>
		Public Sub New(NewValue As RFIDMode)
			Me.ReaderMode = NewValue.ReaderMode
			Me.SearchMode = NewValue.SearchMode
			Me.Session = NewValue.Session

		End Sub

		Public Overrides Function ToString() As String
			Return ReaderMode.ToString() & " : " & SearchMode.ToString() & " : " & Session.ToString()
		End Function

	End Class


	Public Class AntennaStatus
		Public Active As Boolean
		Public TxPower_dBm As Double
		Public RxSensitivity_dBm As Integer

		Public Sub New(Active As Boolean, TxPower_dBm As Double, RxSens_dBm As Integer)
			Me.Active = Active
			Me.TxPower_dBm = TxPower_dBm
			Me.RxSensitivity_dBm = RxSens_dBm
		End Sub
	End Class

	''' <summary>
	''' Class used internally to track antenna status
	''' </summary>
	Public Class AntennaControl
		''' <summary>
		''' SetAntennaConfiguration sets AntId and RFIDAntenna to the same id. Active starts False
		''' and is left unchanged when an existing entry is updated.
		''' </summary>
		Public AntId As UInt16
		Public RFIDAntenna As UInt16
		Public Enabled As Boolean
		Public Active As Boolean
		Public TxPower_dBm As Double
		Public RxSensitivity_dBm As Int32
		''' <summary>
		''' Queue slot for per-antenna activity; the shown code never assigns it.
		''' </summary>
		Public TagQueue As BlockingQueue(Of TagActivity)
	End Class

	''' <summary>
	''' Input shape for the SetAntennaConfiguration overload that takes a config object.
	''' </summary>
	Public Class AntennaConfig
		Public AntennaId As Integer
		Public TxPower_dBm As Double
		Public RxSens_dBm As Integer
		Public Enabled As Boolean

		Public Sub New(AntennaId As Integer, TxPower_dBm As Double, RxSens_dBm As Integer, Enabled As Boolean)
			Me.AntennaId = AntennaId
			Me.TxPower_dBm = TxPower_dBm
			Me.RxSens_dBm = RxSens_dBm
			Me.Enabled = Enabled
		End Sub
	End Class

	''' <summary>
	''' Class used to track tag activity
	''' </summary>
	Partial Public Class TagActivity
		''' <summary>
		''' One observed tag as raised through TagsObserved: the decoded EPC (Nothing when the
		''' report had no EPC words), antenna id, peak RSSI and the TID words as UInt16 values.
		''' </summary>
		Public EPCTag As RenleTro.RFID.EPCglobal.TDS.EPCEncoding
		Public Antenna As Integer
		Public RSSI As SByte
		Public SerializedTID As ArrayList
		Public UserMem As ArrayList

		Public Sub New(Tag As TDS.EPCMemory, Ant As Integer, RSSI As SByte)
			Me.New(Tag, Ant, RSSI, Nothing, Nothing)
		End Sub

		Public Sub New(Tag As TDS.EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As ArrayList)
			Me.New(Tag, Ant, RSSI, SerializedTID, Nothing)
		End Sub
		''' <summary>
		''' Writes the TID words through ByteWriter; SerializedTID must be non-Nothing, and ToArray
		''' throws InvalidCastException if any element is not UInt16.
		''' </summary>
		Public Function SerializedTIDAsBytes() As Byte()
			Dim bw As New ByteWriter
			Dim arr() As UInt16 = SerializedTID.ToArray(GetType(UInt16))
			bw.Write(arr)
			Return bw.Data
		End Function

		''' <summary>
		''' Returns Nothing for a missing or empty TID. Otherwise the space-separated text becomes
		''' the key of the inventory filter in HandleTagReport.
		''' </summary>
		Public Function SerializedTIDString() As String
			If SerializedTID Is Nothing OrElse SerializedTID.Count = 0 Then
				Return Nothing
			End If

			Dim arr() As UInt16 = SerializedTID.ToArray(GetType(UInt16))
			Return arr.AsString(" ")											' Convert to hex string with separating spaces
		End Function

		''' <summary>
		''' Returns an empty string when EPCTag is Nothing, adds the TID and user memory parts only
		''' when present, and returns Nothing if any conversion throws.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim st As String = ""
			Try
				If (EPCTag IsNot Nothing) Then
					st &= "Tag = " & EPCTag.ToString() & ", Antenna = " & Antenna.ToString() & ", RSSI = " & RSSI.ToString() & " dBm"
					If (SerializedTID IsNot Nothing) Then
						st &= ", TID = " & SerializedTIDString() & " dBm"
					End If
					If (UserMem IsNot Nothing) Then
						Dim st2 As String = CType(UserMem.ToArray(GetType(UInt16)), UInt16()).AsString(" ")
						st &= ", User Mem: " & st2 & " dBm"
					End If
				End If
			Catch ex As Exception
				Dim exmsg As String = ex.Message
				st = Nothing
			End Try
			Return st
		End Function

	End Class

	''' <summary>
	''' Reader facts gathered during initialization; only DetailedVersion is filled through mRdrCap
	''' in the shown code.
	''' </summary>
	Public Class ReaderCapabilities
		Public MaxSupportedAntennas As Integer
		Public DeviceManufacturer As UInt32
		Public ModelName As UInt32
		Public FirmwareVersion As String
		Public DetailedVersion As RenleTro.RFID.Impinj.LLRP.ImpinjDetailedVersion
	End Class

	Partial Public Class TagData
		Public EPCTag As RenleTro.RFID.EPCglobal.TDS.EPCEncoding
		Public Antenna As Integer
		Public RSSI As SByte
		Public SerializedTID As ArrayList
		Public UserMemoryWordCount As Integer
		Public UserMemory As ArrayList

		Public Sub New()
		End Sub
		Public Sub New(Tag As TDS.EPCMemory, Ant As Integer, RSSI As SByte)
			Me.New(Tag, Ant, RSSI, Nothing, Nothing)
		End Sub
		Public Sub New(Tag As TDS.EPCEncoding, Ant As Integer, RSSI As SByte)
			Me.New(Tag, Ant, RSSI, Nothing, Nothing)
		End Sub
		Public Sub New(Tag As TDS.EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As ArrayList)
			Me.New(Tag, Ant, RSSI, SerializedTID, Nothing)
		End Sub
		Public ReadOnly Property SerializedTIDString() As String
			Get
				If SerializedTID Is Nothing OrElse SerializedTID.Count = 0 Then
					Return Nothing
				End If
				Dim arr() As UInt16 = SerializedTID.ToArray(GetType(UInt16))
				Return arr.AsString(" ")
			End Get
		End Property
		''' <summary>
		''' Same rules as SerializedTIDString: Nothing when empty, otherwise space-separated words.
		''' </summary>
		Public ReadOnly Property UserMemoryHexString() As String
			Get
				If UserMemory Is Nothing OrElse UserMemory.Count = 0 Then
					Return Nothing
				End If
				Dim arr() As UInt16 = UserMemory.ToArray(GetType(UInt16))

				Return arr.AsString(" ")
			End Get
		End Property
	End Class

	Public Class InventoryRequest
		Public TagTimeout_ms As Integer

		Public Sub New(TagTimeout_ms As Integer)
			Me.TagTimeout_ms = TagTimeout_ms
		End Sub
	End Class

	''' <summary>
	''' Read request whose completion is signaled through a ManualResetEvent. Once SetComplete runs,
	''' the event stays signaled, so IsComplete and WaitForComplete keep returning True.
	''' </summary>
	Public Class ReadTagRequest
		Public AntennaId As Int32
		Public TagDataList As ArrayList
		Public DurationTime_ms As UInt32
		Protected mReadCompleteEvent As ManualResetEvent

		Public Sub New(DurationTime_ms As UInt32)
			Me.DurationTime_ms = DurationTime_ms
			TagDataList = New ArrayList
			mReadCompleteEvent = New ManualResetEvent(False)
		End Sub

		Public ReadOnly Property IsComplete() As Boolean
			Get
				' WaitOne with a zero timeout polls the event without blocking.
				Return mReadCompleteEvent.WaitOne(0, False)
			End Get
		End Property

		Public ReadOnly Property WaitHandle() As WaitHandle
			Get
				Return mReadCompleteEvent
			End Get
		End Property
		Public Function WaitForComplete(Timeout_ms As Int32) As Boolean
			Return mReadCompleteEvent.WaitOne(Timeout_ms, False)
		End Function

		Public Sub SetComplete()
			mReadCompleteEvent.Set()
		End Sub
	End Class

	''' <summary>
	''' OnCommand acts on ChangeConfigSettings, the three read kinds, IdleTimeExpired, DisableRead
	''' and ReaderFault; an id with no matching Case is dequeued and ignored.
	''' </summary>
	Public Enum CtrlEventId As Integer
		ChangeConfigSettings = 0
		EnableRead
		QuickRead
		MusterRead
		IdleTimeExpired
		DisableRead
		ROSpecStopped
		ReaderFault
		GetReaderStatus
	End Enum

	''' <summary>
	''' States moved through ChangeState; the shown code acts only on entry to Faulted.
	''' </summary>
	Public Enum CtrlState As Integer
		Initializing = 0
		Idle
		Running
		RunningQuickScan
		RunningMusterScan
		Stopped
		Faulted
	End Enum

	''' <summary>
	''' None turns filtering off, ClearFilter starts a fresh seen list, and FilterNoClear keeps the
	''' current list or creates one if there is none.
	''' </summary>
	Public Enum InventoryFilterType As Integer
		None = 0
		ClearFilter
		FilterNoClear
	End Enum

	''' <summary>
	''' Handlers for these events run on whichever thread raises them; in the shown flow that is the
	''' worker thread, so a slow handler delays command and tag processing.
	''' </summary>
	Public Delegate Sub ConnectionStatusChangedDelegate(IsConnected As Boolean)
	Public Delegate Sub StatusChangeDelegate(sender As LLRPControl, Status As CtrlState)
	Public Delegate Sub TagObservedDelegate(sender As Object, TagActivity As ArrayList)

	Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
	Public Event TagsObserved As TagObservedDelegate
	Public Event StatusChange As StatusChangeDelegate
#End Region

#Region "Configuration Property Accessors"

	Public Property IPAddress() As String
		Get
			Return mIPAddress
		End Get
		Set(value As String)
			mIPAddress = value
		End Set
	End Property

	''' <summary>
	''' False both when no comm object exists and when it has lost its connection; ThreadMain
	''' reconnects whenever this is False.
	''' </summary>
	Public ReadOnly Property IsConnected() As Boolean
		Get
			Return (mLLRPComm IsNot Nothing) AndAlso mLLRPComm.IsConnected
		End Get
	End Property
	Public ReadOnly Property Id() As String
		Get
			Return mId
		End Get
	End Property

	''' <summary>
	''' Maps the reported manufacturer code to a display name, with zero shown as "Unknown" and any
	''' unlisted code as its decimal text.
	''' </summary>
	Public ReadOnly Property MfrName() As String
		Get
			Select Case mMfrNameCode
				Case 0 : Return "Unknown"
				Case 25882 : Return "Impinj"
				Case 161 : Return "GoFreeRFID"		' :-)
				Case Else : Return mMfrNameCode.ToString()
			End Select
		End Get
	End Property

	''' <summary>
	''' Same pattern as MfrName for the model code.
	''' </summary>
	Public ReadOnly Property ModelName() As String
		Get
			Select Case mModelNameCode
				Case 0 : Return "Unknown"
				Case 1000000 : Return "Speedway"
				Case 1005000 : Return "xSpawn"
				Case 2001001 : Return "xArray"
				Case 2001002 : Return "xPortal"
				Case 2001003 : Return "Developer's Kit"
				Case Else : Return mModelNameCode.ToString()
			End Select
		End Get
	End Property

	Public ReadOnly Property FirmwareVersion() As String
		Get
			If Not String.IsNullOrEmpty(mFirmwareVersion) Then
				Return mFirmwareVersion
			Else
				Return "Unknown"
			End If
		End Get
	End Property

	Public ReadOnly Property NumAntennas() As Integer
		Get
			Return mNumAntennas
		End Get
	End Property

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "DrabeVia.BasicLLRPControl"
		End Get
	End Property

	Public ReadOnly Property IsIdle() As Boolean
		Get
			Return mCurState = CtrlState.Idle
		End Get
	End Property

	''' <summary>
	''' Empty until GetReaderCapabilities has stored a detailed version parameter.
	''' </summary>
	Public ReadOnly Property SerialNumber() As String
		Get
			If (mRdrCap Is Nothing OrElse mRdrCap.DetailedVersion Is Nothing) Then Return ""
			Return mRdrCap.DetailedVersion.SerialNumber
		End Get
	End Property

	''' <summary>
	''' Joins the serial number and Id with a dash; before initialization both parts are empty, so
	''' the result is just "-".
	''' </summary>
	Public ReadOnly Property ActivationKey() As String
		Get
			Return SerialNumber & "-" & Id
		End Get
	End Property

	''' <summary>
	''' The interval setters take effect the next time the timers or stopwatch checks use them, and
	''' they are not range-checked.
	''' </summary>
	Public Property IdleInterval() As Integer
		Get
			Return mIdle_Interval_MS
		End Get
		Set(value As Integer)
			mIdle_Interval_MS = value
		End Set
	End Property

	Public Property QuickScanInterval() As Integer
		Get
			Return mQuickScan_Interval_MS
		End Get
		Set(value As Integer)
			mQuickScan_Interval_MS = value
		End Set
	End Property
	Public Property MusterScanInterval() As Integer
		Get
			Return mMusterScan_Interval_MS
		End Get
		Set(value As Integer)
			mMusterScan_Interval_MS = value
		End Set
	End Property


	''' <summary>
	''' SetAntennaConfiguration only edits the local table; the reader sees those edits when the
	''' worker handles this command and rebuilds the ROSpec.
	''' </summary>
	Public Sub ChangeAntennaConfig()
		mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ChangeConfigSettings))
	End Sub

#End Region

#Region "Public Methods"


	''' <summary>
	''' After this, the next ROSpec built lists no antennas until entries are added again.
	''' </summary>
	Public Sub ClearAntennaConfiguration()
		mAntennaConfig.Clear()
	End Sub

	''' <summary>
	''' Valid ids run from 1 to mNumAntennas; with 4 antennas, 1 to 4 pass and 0 or 5 fail. Before
	''' initialization every id fails.
	''' </summary>
	Public Function IsValidAntennaId(AntennaId As Integer) As Boolean
		Return ((1 <= AntennaId) AndAlso (AntennaId <= mNumAntennas))
	End Function

	''' <summary>
	''' An id not yet in the table is handed to the field-based overload, which creates a new entry.
	''' </summary>
	Public Sub SetAntennaConfiguration(Config As AntennaConfig)
		If mAntennaConfig.Contains(Config.AntennaId) Then
			Dim antennaSettings As AntennaControl = mAntennaConfig(Config.AntennaId)
			antennaSettings.TxPower_dBm = Config.TxPower_dBm
			antennaSettings.RxSensitivity_dBm = Config.RxSens_dBm
			antennaSettings.Enabled = Config.Enabled
			' Note here that we do not change the antennas active status
		Else
			SetAntennaConfiguration(Config.AntennaId, Config.Enabled, Config.TxPower_dBm, Config.RxSens_dBm)
		End If
	End Sub

	''' <summary>
	''' Keys are boxed Int32 values. The Integer lookups elsewhere use the same type, so they match;
	''' a key of another integer type would not.
	''' </summary>
	Public Sub SetAntennaConfiguration(AntennaId As Int32, Enabled As Boolean, TxPower_dBm As Double, RxSensitivity_dBm As Int32)
		If mAntennaConfig.Contains(AntennaId) Then
			Dim ctl As AntennaControl = mAntennaConfig(AntennaId)
			ctl.AntId = AntennaId
			ctl.RFIDAntenna = AntennaId
			ctl.Enabled = Enabled
			ctl.TxPower_dBm = TxPower_dBm
			ctl.RxSensitivity_dBm = RxSensitivity_dBm
		Else
			Dim ctl As New AntennaControl
			ctl.AntId = AntennaId
			ctl.RFIDAntenna = AntennaId
			ctl.Enabled = Enabled
			ctl.Active = False
			ctl.TxPower_dBm = TxPower_dBm
			ctl.RxSensitivity_dBm = RxSensitivity_dBm

			mAntennaConfig.Add(AntennaId, ctl)
		End If
	End Sub

	''' <summary>
	''' An unconfigured id returns 0.0, which looks the same as a configured 0 dBm.
	''' </summary>
	Public Function GetAntennaTxPower(AntennaId As Integer) As Double
		If (mAntennaConfig.Contains(AntennaId)) Then
			If (mAntennaConfig.Contains(AntennaId)) Then
				Dim ctl As AntennaControl = mAntennaConfig(AntennaId)
				Return ctl.TxPower_dBm
			Else
				Return 0.0
			End If
		Else
			Return 0.0
		End If
	End Function

	''' <summary>
	''' Same rule as GetAntennaTxPower: an unconfigured id returns 0.
	''' </summary>
	Public Function GetAntennaRxSensitivity(AntennaId As Integer) As Int32
		If (mAntennaConfig.Contains(AntennaId)) Then
			If (mAntennaConfig.Contains(AntennaId)) Then
				Dim ctl As AntennaControl = mAntennaConfig(AntennaId)
				Return ctl.RxSensitivity_dBm
			Else
				Return 0
			End If
		Else
			Return 0
		End If
	End Function

	Public Function GetAntennaConfig(AntennaId As Integer) As AntennaControl
		If (mAntennaConfig.Contains(AntennaId)) Then
			Return mAntennaConfig(AntennaId)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Returns the live table rather than a copy, and Nothing when it is empty.
	''' </summary>
	Public Function GetAntennaList() As Hashtable
		If mAntennaConfig IsNot Nothing AndAlso mAntennaConfig.Count > 0 Then
			Return mAntennaConfig
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Only changes mConfig; the reader is affected when the next EnableRead, QuickRead, MusterRead
	''' or ChangeConfigSettings rebuilds the ROSpec.
	''' </summary>
	Public Sub SetRFIDConfig(ByVal ReaderMode As RFIDMode.RFIDModeIdentifier, ByVal Session As RFIDMode.RFIDSession, ByVal SearchMode As RFIDMode.RFIDSearchMode)
		mConfig.ReaderMode = ReaderMode
		mConfig.Session = Session
		mConfig.SearchMode = SearchMode
	End Sub
	Public Function GetRFIDConfig() As RFIDMode
		Return New RFIDMode(mConfig)
	End Function

	''' <summary>
	''' The event carries no Data, so OnCommand leaves the current inventory filter as it is.
	''' </summary>
	Public Sub EnableRead(Optional ReadType As CtrlEventId = CtrlEventId.EnableRead)
		mCommandQueue.Enqueue(New CtrlEvent(ReadType))
	End Sub

	Public Sub DisableRead()
		mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.DisableRead))
	End Sub

	''' <summary>
	''' The event is reset before the command is queued, so an earlier Set cannot satisfy this wait.
	''' A timeout returns False even though the queued disable may still complete later.
	''' </summary>
	Public Function DisableReadWithWait(Optional ByVal Timeout_ms As Integer = 1500) As Boolean
		Dim ret As Boolean = False
		mReadDisabledEvent.Reset()
		DisableRead()
		If (mReadDisabledEvent.WaitOne(Timeout_ms, False)) Then
			ret = True
		Else
			AppLogger.LogMsgUncond(LogLevel.Warning, "*** Disable read timeout ***")
		End If
		Return ret
	End Function
	''' <summary>
	''' Replacing the list also turns filtering on when it was Nothing.
	''' </summary>
	Public Sub ClearInventoryFilter()
		mInventorySeenList = New ArrayList
	End Sub
#End Region

#Region "Internal Methods"

	Protected Const ThreadSleep As Integer = 250
	''' <summary>
	''' Output arguments of GetSupportedVersion, which ThreadMain uses purely as a liveness probe.
	''' </summary>
	Protected mCurVer As UInt16
	Protected mSupVer As UInt16
	Private mReaderInfo As String

	''' <summary>
	''' Each pass checks for shutdown, reconnects if needed, drains all commands, handles a batch of
	''' tag reports, then waits for a signal or the wakeup timeout. Any exception faults the
	''' controller and disconnects, so the next pass reconnects.
	''' </summary>
	Protected Overrides Sub ThreadMain()
		' The order of this array fixes the indexes WaitAny returns: 0 shutdown, 1 command, 2 tag
		' report.
		Dim WaitList As WaitHandle() = New WaitHandle() {ShutdownEvent, mCommandQueue.WaitDequeue, mTagEventQueue.WaitDequeue}
		Dim ShutDownNow As Boolean = False
		Dim WaitEventId As Integer = -1
		Dim TagReportCount As Integer = 0

		Do
			Try
				' -- Take care of shutdown flag
				If ShutdownEvent.WaitOne(100, False) Then
					ShutDownNow = True
					Continue Do
				End If

				' -- Check if we disconnected from reader
				If Not IsConnected Then
					' OnThreadConnect sleeps one second after a failed attempt, so reconnects are
					' tried roughly every 1.1 seconds.
					OnThreadConnect()
					Continue Do
				End If

				' -- Process any commands
				TagReportCount = 0
				' Commands are drained before tag reports, so a DisableRead moves the state to
				' Idle before queued reports are examined.
				Do While (Not mCommandQueue.IsEmpty)
					OnCommand(mCommandQueue.Dequeue)
				Loop

				' -- Process Tag Events
				Do While (Not mTagEventQueue.IsEmpty) AndAlso (TagReportCount <= 100)
					HandleTagReport(mTagEventQueue.Dequeue)
					TagReportCount += 1
				Loop

				' -- Wait for next event, command, or the wakeup interval
				WaitEventId = WaitHandle.WaitAny(WaitList, mWakeupInterval, False)
				Select Case WaitEventId
					Case 0		' ShutdownEvent
					Case 1		' Command received
					Case 2		' Tag Event received
					Case Else
						' -- Main loop simply checks for fault state to see if it needs to reset LLRP connection
						If (WaitEventId = WaitHandle.WaitTimeout) Then
							If mLLRPComm IsNot Nothing Then
								If Not mLLRPComm.GetSupportedVersion(mCurVer, mSupVer) Then
									ChangeState(CtrlState.Faulted)
									OnDisconnect()
								End If
							End If
						End If
				End Select

				'  -- Take care of muster scan expired
				If (mCurState = CtrlState.RunningMusterScan AndAlso mMusteringStopWatch.ElapsedMilliseconds > mMusterScan_Interval_MS) Then
					mMusteringStopWatch.Stop()
					mMusteringStopWatch.Reset()
					mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.DisableRead))															 'Put DisableRead command on command queue
				End If

			Catch ex As Exception
				' If the state is already Faulted, ChangeState does nothing, so OnDisconnect is
				' called directly to make sure the connection is torn down.
				ChangeState(CtrlState.Faulted)
				OnDisconnect()
				AppLogger.LogMsg(LogLevel.Error, "LLRP Thread Exception: {0}", ex.Message)
			End Try
		Loop Until (ShutDownNow)


		' After shutdown the connection is closed before Stopped is announced.
		OnDisconnect()
		ChangeState(CtrlState.Stopped)
	End Sub


	Private Sub OnCommand(ev As CtrlEvent)
		Select Case ev.EventId
			Case CtrlEventId.ChangeConfigSettings
				If Not HandleChangeAntennaSettings() Then ChangeState(CtrlState.Faulted)
			Case CtrlEventId.QuickRead
				AppLogger.LogMsg(LogLevel.Debug, "Processing Quick Read Command")
				' A quick read, such as one queued by the idle timer, is ignored unless the
				' controller is Idle, so it cannot interrupt a read already running.
				If mCurState <> CtrlState.Idle Then Exit Select
				' Stopping the idle timer keeps it from queuing another quick read in the middle
				' of this scan.
				mProcessIdleOutTimer.Change(-1, -1)
				mReadEnabled = True
				' The same three-way filter handling is repeated for QuickRead, MusterRead and
				' EnableRead.
				If (ev.Data IsNot Nothing) Then
					Select Case CType(ev.Data, InventoryFilterType)
						Case InventoryFilterType.None
							' Do not filter any inventory data
							mInventorySeenList = Nothing
						Case InventoryFilterType.ClearFilter
							mInventorySeenList = New ArrayList
						Case InventoryFilterType.FilterNoClear
							If (mInventorySeenList Is Nothing) Then mInventorySeenList = New ArrayList
					End Select
				End If
				mQuickScan_TagCount = 0
				If (HandleEnableRead()) Then
					ChangeState(CtrlState.RunningQuickScan)
					' A period of -1 makes the timer one-shot, so OnQuickScanTime runs once per
					' scan.
					mQuickScanTimer.Change(mQuickScan_Interval_MS, -1)
					AppLogger.LogMsg(LogLevel.Debug, "Quick Read Enabled, quick = {0}ms, idle={1}ms", mQuickScan_Interval_MS.ToString, mIdle_Interval_MS.ToString)
				Else
					ChangeState(CtrlState.Faulted)
				End If
			Case CtrlEventId.MusterRead
				AppLogger.LogMsg(LogLevel.Debug, "Processing Muster Read Command")
				' Unlike QuickRead, a muster read starts from any state, because OnQuickScanTime
				' queues it right behind a DisableRead.
				mReadEnabled = True
				mProcessIdleOutTimer.Change(-1, -1)
				If (ev.Data IsNot Nothing) Then
					Select Case CType(ev.Data, InventoryFilterType)
						Case InventoryFilterType.None
							' Do not filter any inventory data
							mInventorySeenList = Nothing
						Case InventoryFilterType.ClearFilter
							mInventorySeenList = New ArrayList
						Case InventoryFilterType.FilterNoClear
							If (mInventorySeenList Is Nothing) Then mInventorySeenList = New ArrayList
					End Select
				End If
				mQuickScan_TagCount = 0
				If (HandleEnableRead()) Then
					ChangeState(CtrlState.RunningMusterScan)
					' Restart already zeroes and starts the stopwatch; the Start call after it has
					' no further effect.
					mMusteringStopWatch.Restart()
					mMusteringStopWatch.Start()
				Else
					ChangeState(CtrlState.Faulted)
				End If
			Case CtrlEventId.EnableRead
				AppLogger.LogMsg(LogLevel.Debug, "Processing Enable Read Command")
				mReadEnabled = True
				' A full read ends a pending quick scan, so its timer does not disable this read.
				mQuickScanTimer.Change(-1, -1)
				If (ev.Data IsNot Nothing) Then
					Select Case CType(ev.Data, InventoryFilterType)
						Case InventoryFilterType.None
							' Do not filter any inventory data
							mInventorySeenList = Nothing
						Case InventoryFilterType.ClearFilter
							mInventorySeenList = New ArrayList
						Case InventoryFilterType.FilterNoClear
							If (mInventorySeenList Is Nothing) Then mInventorySeenList = New ArrayList
					End Select
				End If

				If (HandleEnableRead()) Then
					ChangeState(CtrlState.Running)
				Else
					ChangeState(CtrlState.Faulted)
				End If
			Case CtrlEventId.IdleTimeExpired
				' The quick read is queued from the worker itself, and the drain loop in
				' ThreadMain checks IsEmpty again, so it runs in the same pass.
				mProcessIdleOutTimer.Change(-1, -1)														 'Timer is done
				mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.QuickRead))															 'Put quick read command on command queue
			Case CtrlEventId.DisableRead
				' HandleDisableRead arms the idle timer before disabling. With the defaults, Idle
				' lasts 6000 ms, then a 4000 ms quick scan runs and, if it saw tags, a muster scan
				' follows.
				If (HandleDisableRead()) Then
					mReadEnabled = False
					ChangeState(CtrlState.Idle)
					mReadDisabledEvent.Set()
				Else
					ChangeState(CtrlState.Faulted)
				End If
			Case CtrlEventId.ReaderFault
				ChangeState(CtrlState.Faulted)
		End Select
	End Sub

	''' <summary>
	''' Setting a state equal to the current one does nothing. StatusChange is raised before
	''' mCurState changes, so handlers that read IsIdle still see the old state.
	''' </summary>
	Protected Sub ChangeState(NewState As CtrlState)
		If (mCurState <> NewState) Then
			RaiseEvent StatusChange(Me, NewState)
			Try
				OnStateExit(mCurState)
				mPrevState = mCurState
				mCurState = NewState
				OnStateEntry(mCurState)
			Catch ex As Exception
				AppLogger.LogMsg(LogLevel.Error, "RFIDControl ChangeState entry/exit handler failed: {0}", ex)
			End Try
		End If
	End Sub

	Protected Sub OnStateEntry(EnteringState As CtrlState)
		Try
			Select Case EnteringState
				Case CtrlState.Faulted
					' Entering Faulted always drops the connection, so ThreadMain's next pass
					' reconnects and initializes again.
					OnDisconnect()
				Case CtrlState.Initializing

				Case CtrlState.Idle

				Case CtrlState.Running

				Case CtrlState.RunningQuickScan

				Case CtrlState.RunningMusterScan

				Case CtrlState.Stopped

			End Select
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "OnStateEntry exception: {0}", ex)
		End Try
	End Sub

	Protected Sub OnStateExit(ExitingState As CtrlState)
		Try
			Select Case ExitingState
				Case CtrlState.Initializing

				Case CtrlState.Idle

				Case CtrlState.Running

				Case CtrlState.RunningQuickScan

				Case CtrlState.RunningMusterScan

				Case CtrlState.Stopped

				Case CtrlState.Faulted

			End Select
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "OnStateExit exception: {0}", ex)
		End Try
	End Sub

	''' <summary>
	''' Connects when an address is set, then initializes and either resumes reading or goes Idle.
	''' Failure leaves the controller Faulted and pauses one second before ThreadMain retries.
	''' </summary>
	Private Sub OnThreadConnect()
		ChangeState(CtrlState.Initializing)

		' Try to connect if target address is set
		Dim hasConnected As Boolean = False
		If Not String.IsNullOrEmpty(mIPAddress) Then
			hasConnected = ConnectToDevice(mIPAddress)
		End If

		' Both flags are checked, so a connection that reports itself open is still initialized
		' even when ConnectToDevice returned False.
		If (Not hasConnected) AndAlso (Not IsConnected) Then
			ChangeState(CtrlState.Faulted)
			Thread.Sleep(1000)
			Exit Sub
		End If

		' We are now connected to the device - let's do some initialization
		If InitDevice() Then
			mWasConnected = True
			RaiseEvent ConnectionStatusChanged(True)
			' At this point our state is unknown - are we reading or not?
			If (mReadEnabled) Then
				' InitDevice deleted every spec, so the spec is added and enabled again.
				If Not HandleEnableRead() Then
					ChangeState(CtrlState.Faulted)
				ElseIf (mCurState = CtrlState.RunningMusterScan) Then
					ChangeState(CtrlState.RunningMusterScan)
				ElseIf (mCurState = CtrlState.RunningQuickScan) Then
					ChangeState(CtrlState.RunningQuickScan)
				Else
					ChangeState(CtrlState.Running)
				End If
			Else
				ChangeState(CtrlState.Idle)
			End If
		Else
			OnDisconnect()
		End If
	End Sub

	''' <summary>
	''' Handlers are attached only when a new comm object is created; an existing one is
	''' disconnected and reused. ConnectAndWait blocks the worker until the attempt settles.
	''' </summary>
	Private Function ConnectToDevice(ByVal IpAddressStr As String) As Boolean
		' -- Disconnect first if we are connected
		If mLLRPComm Is Nothing Then
			mLLRPComm = New LLRPComm
			AddHandler mLLRPComm.OnRoAccessReportReceived, AddressOf mLLRPComm_OnROAccessReportReceived
			AddHandler mLLRPComm.OnReaderEventNotification, AddressOf mLLRPComm_OnReaderEventNotification
			AddHandler mLLRPComm.OnKeepAlive, AddressOf mLLRPComm_OnKeepAlive

		Else
			mLLRPComm.Disconnect()
		End If

		' -- Try connecting
		Call mLLRPComm.ConnectAndWait(IpAddressStr)

		' -- Check if connection was successful
		Return mLLRPComm.IsConnected
	End Function

	''' <summary>
	''' Handlers are removed before ResetDevice so no report or event callbacks reach this object
	''' during teardown. Calling it again is harmless, because mLLRPComm is then Nothing.
	''' </summary>
	Private Sub OnDisconnect()
		If (mWasConnected) Then
			mWasConnected = False
			RaiseEvent ConnectionStatusChanged(False)
		End If

		If (mLLRPComm IsNot Nothing) Then
			RemoveHandler mLLRPComm.OnRoAccessReportReceived, AddressOf mLLRPComm_OnROAccessReportReceived
			RemoveHandler mLLRPComm.OnReaderEventNotification, AddressOf mLLRPComm_OnReaderEventNotification
			RemoveHandler mLLRPComm.OnKeepAlive, AddressOf mLLRPComm_OnKeepAlive
			If (mLLRPComm.IsConnected) Then

				' Resetting before disconnecting clears the reader's specs, so it does not keep an
				' inventory running after the link closes.
				ResetDevice()
				mLLRPComm.Disconnect()
			End If
			mLLRPComm = Nothing
		End If
	End Sub

	''' <summary>
	''' Runs on a timer thread, so it only queues a command and leaves the reader and state to the
	''' worker.
	''' </summary>
	Private Sub OnIdleOutTime(state As Object)
		mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.IdleTimeExpired))
	End Sub
	''' <summary>
	''' DisableRead is queued before MusterRead. The disable deletes the spec and arms the idle
	''' timer; the muster read then re-adds the spec and stops that timer. With 3 tags seen both
	''' commands run; with 0 tags only the disable runs.
	''' </summary>
	Private Sub OnQuickScanTime(state As Object)
		mQuickScanTimer.Change(-1, -1)												  'Halt the timer 
		mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.DisableRead))														  'Put DisableRead command in command queue
		If mQuickScan_TagCount > 0 Then
			mQuickScan_TagCount = 0
			mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.MusterRead))
		End If
	End Sub

	''' <summary>
	''' Each step runs only if every earlier one succeeded. The capabilities step must come before
	''' SetReaderConfiguration, because that step fills the power tables and antenna count the
	''' configuration needs.
	''' </summary>
	Protected Function InitDevice() As Boolean
		Dim isOK As Boolean = False
		mNumAntennas = 0

		isOK = ResetDevice()
		If (isOK) Then isOK = EnableImpinjExtensions()
		If (isOK) Then isOK = GetReaderCapabilities()
		If (isOK) Then isOK = GetReaderIdentification()
		' For example, a reader that reports 4 antennas but an empty transmit power table fails
		' initialization here.
		If (isOK) Then isOK = ((mNumAntennas > 0) AndAlso (mTxPowerList.Count > 0))
		If (isOK) Then isOK = SetReaderConfiguration()
		If (isOK) Then isOK = mLLRPComm.EnableEventsAndReports()

		Return isOK
	End Function

	''' <summary>
	''' LLRP treats ROSpec id 0 as all ROSpecs, so after a factory reset no inventory spec remains.
	''' </summary>
	Protected Function ResetDevice() As Boolean
		Dim isOK As Boolean = False

		isOK = mLLRPComm.ResetToFactoryDefaults()
		If (isOK) Then isOK = mLLRPComm.DeleteROSpec(0)

		Return isOK
	End Function

	''' <summary>
	''' Sends the vendor extension enable message and succeeds only on a response with success
	''' status. An ERROR_MESSAGE or a missing response is logged and returns False.
	''' </summary>
	Protected Function EnableImpinjExtensions() As Boolean
		Dim Ret As Boolean

		Dim msgEnableExtensions As New IMPINJ_ENABLE_EXTENSIONS(0)
		Dim msgResponse As RenleTro.RFID.EPCglobal.LLRP.Message = Nothing
		Dim msgErrorCB As ERROR_MESSAGE = Nothing

		mLLRPComm.SendMessage(msgEnableExtensions, msgResponse, msgErrorCB)

		Ret = False
		If Not (msgResponse Is Nothing) Then
			Dim ExtEnableResp As IMPINJ_ENABLE_EXTENSIONS_RESPONSE = Nothing
			ExtEnableResp = msgResponse
			If (ExtEnableResp IsNot Nothing) Then
				If (ExtEnableResp.LLRPStatus.StatusCode = StatusCode.M_Success) Then
					Ret = True
				Else
					AppLogger.LogMsg(LogLevel.Warning, "EnableExtensions: Received RESPONSE from device; Status={0}", ExtEnableResp.LLRPStatus.ToString)
				End If
			End If
		Else
			If (msgErrorCB IsNot Nothing) Then
				AppLogger.LogMsg(LogLevel.Warning, "EnableExtensions: Received ERROR_MESSAGE from device; Code={0} ({1}), Description={2}", CUShort(msgErrorCB.LLRPStatus.StatusCode), msgErrorCB.LLRPStatus.StatusCode.ToString, msgErrorCB.LLRPStatus.ErrorDescription)
			Else
				AppLogger.LogMsg(LogLevel.Error, "EnableExtensions: Did not receive RESPONSE from device")
			End If
		End If
		Return Ret
	End Function

	''' <summary>
	''' Stores the reader id: MAC addresses and other kinds as plain text, EPC ids prefixed with a
	''' bit count of eight per element, so 12 elements read "EPC 96 ...". It returns True even when
	''' no Identification parameter arrives, leaving mId unchanged.
	''' </summary>
	Protected Function GetReaderIdentification() As Boolean
		Dim outParams As List(Of Parameter) = Nothing

		' Ask the reader for the serial number and other identification
		If mLLRPComm.GetReaderConfig(GetReaderConfigRequestedData.Identification, outParams) Then
			For Each p As Parameter In outParams
				Select Case CType(p.Type, ParameterType)
					Case ParameterType.Identification
						Dim ident As Identification = DirectCast(p, Identification)
						Select Case ident.IDType
							Case IdentificationType.MAC_EUI48
								mId = ident.ReaderID.ToArray.AsString()
							Case IdentificationType.EPC
								mId = String.Format("EPC {0} {1}", ident.ReaderID.Count * 8, ident.ReaderID.ToArray.AsString(""))
							Case Else
								mId = ident.ReaderID.ToArray.AsString()
						End Select
				End Select
			Next
			Return True								' Return success
		Else
			AppLogger.LogMsg(LogLevel.Error, "GetReaderIdentification : Did NOT receive RESPONSE")
			Return False
		End If
	End Function

	Protected Function GetReaderCapabilities() As Boolean
		' -- Clear output lists
		mTxPowerList.Clear()
		mRxSensitivityList.Clear()

		' -- Get Reader Capabilities
		Dim outParams As List(Of Parameter) = Nothing

		If mLLRPComm.GetReaderCapabilities(GetReaderCapabilitiesRequestedData.All, outParams) Then
			For Each p As Parameter In outParams
				Select Case p.Type
					Case 137S
						Dim rdr As GeneralDeviceCapabilities = CType(p, GeneralDeviceCapabilities)

						mMfrNameCode = rdr.DeviceManufacturerName
						mModelNameCode = rdr.ModelName
						mFirmwareVersion = rdr.ReaderFirmwareVersion

						' A reader reporting more antennas than MAX_ANTENNAS is treated as having
						' exactly MAX_ANTENNAS, for example 32 becomes 18.
						mNumAntennas = Math.Min(rdr.MaxNumberOfAntennaSupported, MAX_ANTENNAS)

						' -- Extract receive sensitivity level array
						For Each p1 As Parameter In rdr.SubParameters
							If (p1.Type = 139) Then
								Dim rtle As ReceiveSensitivityTableEntry = p1
								mRxSensitivityList.Add(rtle.Index, rtle.ReceiveSensitivityValue)
							End If
						Next

					Case 143S
						' Extract the Transmit Power Level List
						Dim rdr As RegulatoryCapabilities = DirectCast(p, RegulatoryCapabilities)
						For Each ps As Parameter In rdr.SubParameters
							If (ps.Type = 144) Then			' UHFBandCapabilities
								Dim uhfCap As UHFBandCapabilities = CType(ps, UHFBandCapabilities)
								For Each d As Parameter In uhfCap.SubParameters
									If (d.Type = 145) Then
										Dim ttlt As TransmitPowerLevelTableEntry = CType(d, TransmitPowerLevelTableEntry)
										mTxPowerList.Add(ttlt.Index, ttlt.TransmitPowerValue)
									End If
								Next
							End If
						Next
					' Custom parameters are told apart by subtype; only the one cast here as the
					' detailed version is kept.
					Case 1023S
						' -- Extract the firmware version
						Dim cp As CustomParameter = DirectCast(p, CustomParameter)
						Dim ipst As UInt32 = cp.ParameterSubtype
						Select Case ipst
							Case 29
								' mRdrCap must already exist, or this assignment throws and the
								' exception ends in ThreadMain's handler.
								mRdrCap.DetailedVersion = DirectCast(p, ImpinjDetailedVersion)
						End Select
					' These parameter types are matched and deliberately ignored.
					Case 142S
					Case 327S

				End Select
			Next
			Return True
		Else
			AppLogger.LogMsg(LogLevel.Error, "GetReaderCapabilities : Did NOT receive RESPONSE")
			Return False
		End If
	End Function

	''' <summary>
	''' Sets which reader events are reported and gives all antennas a starting transmit power index
	''' near mTxPower_dBm. Per-antenna power and sensitivity come later from the ROSpec that
	''' BuildROSpec creates.
	''' </summary>
	Protected Function SetReaderConfiguration() As Boolean
		Dim rend As New ReaderEventNotificationSpec

		rend.EventNotificationState.Add(New EventNotificationState(NotificationEventType.ROSpecEvent, False))
		rend.EventNotificationState.Add(New EventNotificationState(NotificationEventType.ReportBufferLevelWarning, True))
		rend.EventNotificationState.Add(New EventNotificationState(NotificationEventType.ReaderExceptionEvent, True))
		rend.EventNotificationState.Add(New EventNotificationState(NotificationEventType.AISpecEvent, False))
		rend.EventNotificationState.Add(New EventNotificationState(NotificationEventType.AntennaEvent, True))

		' -- Find TX/RX parameters closest to what the user desires to select
		Dim txPowerIdx As UInt16 = mTxPowerList.GetTxPowerIndex(mTxPower_dBm)
		Dim rxSensitivityIdx As UInt16 = mRxSensitivityList.GetRxSensitivityIndex(mRxSensitivity_dBm)

		' -- Set the antennas to listen on.
		Dim antConfig As New AntennaConfiguration(0)

		' -- Define how the physical layer is configured
		antConfig.RFReceiver.Add(New RFReceiver(1))
		antConfig.RFTransmitter.Add(New RFTransmitter(1, 0, txPowerIdx))

		' -- Define the interface to the world (physical layer)
		Dim c1g2ic As New C1G2InventoryCommand(False)
		c1g2ic.SubParameters.Add(New C1G2RFControl(1000, 0))
		c1g2ic.SubParameters.Add(New C1G2SingulationControl(1, 10, 0))
		c1g2ic.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.DualTarget))
		antConfig.AirProtocolInventoryCommandSettings.Add(c1g2ic)

		' -- Define the reader configuration (address and buffer management)
		Dim setRdrCfg As New SET_READER_CONFIG(0, False)
		setRdrCfg.SubParameters.Add(rend)		' -- Set the event notification
		setRdrCfg.SubParameters.Add(antConfig)

		Dim responseMsg As RenleTro.RFID.EPCglobal.LLRP.Message = Nothing
		Dim errorCB As ERROR_MESSAGE = Nothing

		mLLRPComm.SendMessage(setRdrCfg, responseMsg)

		Dim ret As Boolean = False
		If Not (responseMsg Is Nothing) Then
			Dim rsp As SET_READER_CONFIG_RESPONSE = Nothing
			rsp = responseMsg
			If (rsp IsNot Nothing) Then
				If (rsp.LLRPStatus.StatusCode = StatusCode.M_Success) Then
					ret = True
				Else
					AppLogger.LogMsg(LogLevel.Warning, "SetReaderConfig: Received RESPONSE from device; Status={0}", rsp.LLRPStatus.ToString)
				End If
			End If
		Else
			errorCB = responseMsg

			If errorCB IsNot Nothing Then
				AppLogger.LogMsg(LogLevel.Warning, "SetReaderConfig: Received ERROR_MESSAGE from device; Code={0} ({1}), Description={2}", CUShort(errorCB.LLRPStatus.StatusCode), errorCB.LLRPStatus.StatusCode.ToString, errorCB.LLRPStatus.ErrorDescription)
			Else
				AppLogger.LogMsg(LogLevel.Error, "SetReaderConfig: Did not receive RESPONSE from device")
			End If
		End If
		Return ret
	End Function

	''' <summary>
	''' Writes one general-purpose output port state through SET_READER_CONFIG and returns True only
	''' when the response status is success.
	''' </summary>
	Protected Function SetGPOWriteData(PortNum As UInt16, State As Boolean) As Boolean
		'request SET_READER_CONFIG return message
		Dim returnMsg As RenleTro.RFID.EPCglobal.LLRP.Message = Nothing
		Dim GPODataResp As SET_READER_CONFIG_RESPONSE = Nothing
		Dim GPOData As New GPOWriteData(PortNum, State)
		Dim setReaderConfig As New SET_READER_CONFIG(0, False)
		Dim ret As Boolean
		Dim errorMSG As ERROR_MESSAGE = Nothing

		setReaderConfig.SubParameters.Add(GPOData)
		mLLRPComm.SendMessage(setReaderConfig, returnMsg)

		ret = False
		If (returnMsg IsNot Nothing) Then
			GPODataResp = TryCast(returnMsg, SET_READER_CONFIG_RESPONSE)
			If Not (GPODataResp Is Nothing) Then
				If (GPODataResp.LLRPStatus.StatusCode = StatusCode.M_Success) Then
					ret = True
				Else
					AppLogger.LogMsg(LogLevel.Warning, "SetReaderConfig: Received RESPONSE from device; Status={0}", GPODataResp.LLRPStatus.ToString)
				End If
			End If
		Else
			If Not (errorMSG Is Nothing) Then
				AppLogger.LogMsg(LogLevel.Warning, "SetReaderConfig: Received ERROR_MESSAGE from device; Code={0} ({1}), Description={2}", CUShort(errorMSG.LLRPStatus.StatusCode), errorMSG.LLRPStatus.StatusCode.ToString, errorMSG.LLRPStatus.ErrorDescription)
			Else
				AppLogger.LogMsg(LogLevel.Error, "SetReaderConfig: Did not receive RESPONSE from device")
			End If
		End If
		Return ret

	End Function

	' Delete all AccessSpecs and ROSpecs from device (leaves reader in safe state while we reconfigure it)
	Protected Function DeleteAllSpecs() As Boolean
		Dim ret As Boolean = True
		If Not (mLLRPComm Is Nothing) Then
			ret = mLLRPComm.DeleteAccessSpec(0)
			ret = mLLRPComm.DeleteROSpec(0)
		End If
		Return ret
	End Function

	' -- Receive a tag report from the RFID reader.  Make a fast exit after copying the data so we do not impact
	' ---- the processing rate of the reader.
	Protected Sub mLLRPComm_OnROAccessReportReceived(sender As LLRPComm, ROAccessReport As RO_ACCESS_REPORT)
		Try
			If (ROAccessReport Is Nothing) Then Exit Sub

			' -- Process Inventory Message
			If (ROAccessReport.TagReportData.Count > 0) Then
				If mCurState = CtrlState.RunningMusterScan Then
					mMusteringStopWatch.Restart()
				End If
			End If

			' -- Enqueue it up for processing elsewhere, but only wait for 250ms to enqueue
			' ---- it which should be plenty if we happen to bump into full queue and have
			' ---- to dump tag reads.
			mTagEventQueue.Enqueue(ROAccessReport.TagReportData, 250)
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Builds a text description for each event parameter; no controller state changes here.
	''' </summary>
	Protected Sub mLLRPComm_OnReaderEventNotification(sender As LLRPComm, ReaderEventNtfData As ReaderEventNotificationData)
		Dim p As ROSpecEvent
		For Each eventParam As Parameter In ReaderEventNtfData.SubParameters
			Dim str As String = Nothing
			Select Case CType(eventParam.Type, ParameterType)
				Case ParameterType.ROSpecEvent
					p = DirectCast(eventParam, ROSpecEvent)
					str = String.Format("ROSpec {0} : {1} -- Preempting ROSpec = {2}", p.ROSpecID, p.EventType, p.PreemptingROSpecID)
					If p.ROSpecID = mROSpec.ROSpecID AndAlso p.EventType = ROSpecEventType.End_Of_ROSpec Then
					End If
				Case ParameterType.AntennaEvent
					Dim pA As AntennaEvent = DirectCast(eventParam, AntennaEvent)
					str = String.Format("Antenna {0} : {1}", pA.AntennaID, pA.EventType)
				Case ParameterType.ConnectionAttemptEvent
					Dim pC As ConnectionAttemptEvent = DirectCast(eventParam, ConnectionAttemptEvent)
					str = String.Format("Connection Attempt : Status = {0}", pC.Status)
				Case ParameterType.ConnectionCloseEvent
					Dim pX As ConnectionCloseEvent = DirectCast(eventParam, ConnectionCloseEvent)
					str = String.Format("Connection Closed")

				Case ParameterType.AISpecEvent

				Case Else
					str = eventParam.ToString()
			End Select
		Next
	End Sub

	Protected Sub mLLRPComm_OnKeepAlive(sender As LLRPComm)
		' -- Nothing to do here
	End Sub

#End Region

#Region "Device Specific (Impinj)"

	''' <summary>
	''' The requested values pass through the tables' lookup methods before conversion to indexes,
	''' so a dBm value that is not in a table still maps to an index the reader offers.
	''' </summary>
	Protected Function BuildAntennaConfiguration(AntennaId As UInt16, TxPower_dBm As Double, RxSensitivity_dBm As Int32, C1G2IC As C1G2InventoryCommand) As AntennaConfiguration
		TxPower_dBm = mTxPowerList.FindClosestTxPower(TxPower_dBm)
		RxSensitivity_dBm = mRxSensitivityList.FindClosestRxSensitivity(RxSensitivity_dBm)

		Dim antConfig As New AntennaConfiguration(AntennaId)
		antConfig.RFReceiver.Add(New RFReceiver(mRxSensitivityList.GetRxSensitivityIndex(RxSensitivity_dBm)))
		antConfig.RFTransmitter.Add(New RFTransmitter(1, 0, mTxPowerList.GetTxPowerIndex(TxPower_dBm)))
		antConfig.AirProtocolInventoryCommandSettings.Add(C1G2IC)
		Return antConfig
	End Function
	''' <summary>
	''' The ROSpec starts immediately and has no stop trigger, so it runs until disabled. It has one
	''' AISpec over the enabled antennas and reports each tag with antenna id, peak RSSI and
	''' serialized TID. It is created Disabled; HandleEnableRead enables it after adding it.
	''' </summary>
	Protected Function BuildROSpec(Config As RFIDMode) As ROSpec
		' -- Define a reader boundary by start and end time.
		Dim rb As New ROBoundarySpec
		rb.ROSpecStartTrigger = New ROSpecStartTrigger(ROSpecStartTriggerType.Immediate)
		rb.ROSpecStopTrigger = New ROSpecStopTrigger(ROSpecStopTriggerType.Null, 0)

		Dim stopTrigger As New AISpecStopTrigger(AISpecStopTriggerType.Null, 0)
		Dim c1g2IC As New C1G2InventoryCommand(False)

		' The enum's numeric value is the mode index sent to the reader, for example AutoSet sends
		' 1000.
		c1g2IC.SubParameters.Add(New C1G2RFControl(Config.ReaderMode, 0))

		' The session number 0 to 3 comes from the enum value, with a tag population estimate of
		' 100.
		c1g2IC.SubParameters.Add(New C1G2SingulationControl(Config.Session, 100, 0))

		' -- Select our 'tag inventory' mode.
		Select Case Config.SearchMode
			Case RFIDMode.RFIDSearchMode.Dual_Target
				c1g2IC.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.DualTarget))
			Case RFIDMode.RFIDSearchMode.Reader_Selected
				c1g2IC.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.ReaderSelected))
			Case RFIDMode.RFIDSearchMode.Single_Target
				c1g2IC.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.SingleTarget))
			Case RFIDMode.RFIDSearchMode.Single_Target_With_Suppression
				c1g2IC.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.SingleTargetWithSuppression))
			Case Else
				c1g2IC.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.ReaderSelected))
		End Select

		' Antenna configuration
		' -- Assemble the AntennaConfig
		' -- The AISpec specifies what the inventory will look like
		Dim AI As New AISpec
		Dim IP As New InventoryParameterSpec(1, 1)
		' Entries come out in Hashtable order, which is not sorted by antenna id. An empty table
		' gives an AISpec with no antennas, and the same inventory command object is shared by
		' every antenna configuration.
		For Each v As DictionaryEntry In mAntennaConfig
			' -- Get the antenna config object at this index
			Dim c As AntennaControl = DirectCast(v.Value, AntennaControl)
			If c.Enabled Then
				AI.AntennaIDs.Add(c.AntId)
				IP.SubParameters.Add(BuildAntennaConfiguration(c.AntId, c.TxPower_dBm, c.RxSensitivity_dBm, c1g2IC))
			End If
		Next

		' -- Assign stop trigger if required
		AI.SubParameters.Add(stopTrigger)
		AI.SubParameters.Add(IP)

		' -- Define what data will be reported on each tag data.
		Dim reportContentSelector As New TagReportContentSelector
		reportContentSelector.EnableAccessSpecID = True
		reportContentSelector.EnableAntennaID = True
		reportContentSelector.EnableChannelIndex = False
		reportContentSelector.EnableFirstSeenTimestamp = False
		reportContentSelector.EnableInventoryParameterSpecID = False
		reportContentSelector.EnableLastSeenTimestamp = False
		reportContentSelector.EnablePeakRSSI = True
		reportContentSelector.EnableROSpecID = False
		reportContentSelector.EnableSpecIndex = False
		reportContentSelector.EnableTagSeenCount = False

		' -- Report the EPC in 96-bit (aka GRAI) format
		Dim epcMemSel As New C1G2EPCMemorySelector(False, True)
		reportContentSelector.SubParameters.Add(epcMemSel)

		' -- Enable the impinj extension that reports the TID (serial number + make/model information)
		Dim impinjReportSelector As New ImpinjTagReportContentSelector
		impinjReportSelector.SubParameters.Add(New ImpinjEnableSerializedTID(ImpinjSerializedTIDMode.Enabled))

		' -- Report on each n-tags where n is defined as below
		' ---- We must specify at least n=1 to obtain the TID though.  n>1 can't be enabled if
		' ---- an Impinj extension is installed (TID in our case).  Database disambiguation will be
		' ---- necessary at some point.
		Dim reportSpec As New ROReportSpec(ROReportTriggerType.Upon_N_Tags_Or_End_Of_ROSpec, 1)
		reportSpec.SubParameters.Add(reportContentSelector)
		reportSpec.SubParameters.Add(impinjReportSelector)

		Dim spec As New ROSpec(ROSPEC_ID, 0, ROSpecState.Disabled)
		spec.SubParameters.Add(rb)
		spec.SubParameters.Add(AI)
		spec.SubParameters.Add(reportSpec)
		Return spec
	End Function


#End Region

#Region "TagData queue processing"

	''' <summary>
	''' For each report, collects antenna, peak RSSI, PC bits, EPC words and TID. It builds an EPC
	''' only when words were found, wraps everything in TagActivity, applies the seen-list filter,
	''' and raises TagsObserved once with the whole batch.
	''' </summary>
	Protected Sub HandleTagReport(TRDList As List(Of TagReportData))
		Dim t As TagReportData
		If (TRDList Is Nothing) Then
			AppLogger.LogMsg(LogLevel.Error, "HandleTagReport, TagReportData = Null")
			Exit Sub
		End If

		' -- Enumerate through the TRD list to gather tag list into fresh arraylist and some basic
		' ---- information.  Keep track of EPCData.
		Try
			Dim ant As UInt16 = 0
			Dim pcbits As UInt16 = 0
			Dim words() As UInt16 = Nothing
			Dim tidData As ArrayList
			Dim tid As List(Of UInt16) = Nothing
			Dim rssi As SByte = 0
			Dim tagList As New ArrayList

			' Counts report entries rather than distinct tags, so one tag read five times adds 5.
			If (mCurState = CtrlState.RunningQuickScan) Then mQuickScan_TagCount += TRDList.Count

			For Each t In TRDList
				ant = 0
				pcbits = 0
				words = Nothing
				tidData = Nothing
				rssi = 0
				For Each p As Parameter In t.SubParameters
					Select Case CType(p.Type, ParameterType)
						Case ParameterType.AntennaID
							ant = CType(p, AntennaID).AntennaID
						Case ParameterType.PeakRSSI
							rssi = CType(p, PeakRSSI).PeakRSSI
						Case ParameterType.C1G2PC
							pcbits = CType(p, C1G2PC).PCBits
						Case ParameterType.EPC96
							words = CType(p, EPC96).EPCAsWords
						Case ParameterType.EPCData
							words = CType(p, EPCData).EPCAsWords
						Case ParameterType.CustomParameter
							Dim imp As UInt32 = (CType(p, CustomParameter)).ParameterSubtype
							Select Case imp
								Case 55
									tid = CType(p, ImpinjSerializedTID).TID
									' An empty TID leaves tidData as Nothing, and the resulting
									' TagActivity has no TID string.
									If (tid.Count > 0) Then
										tidData = New ArrayList
										For Each t1 As UInt16 In tid
											tidData.Add(t1)
										Next
									End If
							End Select
						Case ParameterType.AccessSpecID
							Dim accsSpecId As AccessSpecID = TryCast(p, AccessSpecID)
							If (accsSpecId IsNot Nothing) Then
								Dim accSpecId As UInt32 = accsSpecId.AccessSpecID
							End If
					End Select
				Next

				' -- Parse EPC data...
				Dim epc As RenleTro.RFID.EPCglobal.TDS.EPCEncoding = Nothing

				If (words IsNot Nothing) Then
					epc = RenleTro.RFID.EPCglobal.TDS.EPCEncodingFactory.Create(pcbits, words)
				End If

				Select Case mCurState
					Case CtrlState.Idle
						' Reports that are still queued when the controller has gone Idle are
						' dropped as a batch at the first entry, before any event is raised.
						Exit Sub
					Case CtrlState.Running, CtrlState.RunningQuickScan, CtrlState.RunningMusterScan
						Dim ta As New TagActivity(epc, ant, rssi, tidData)
						ta.RSSI = rssi

						' -- If we filter inventory events, only pass seen tags
						If mInventorySeenList IsNot Nothing Then
							' The first report of a TID string passes and is remembered; later
							' reports with the same string are withheld until the filter is
							' cleared.
							If (Not mInventorySeenList.Contains(ta.SerializedTIDString)) Then
								mInventorySeenList.Add(ta.SerializedTIDString)
								tagList.Add(ta)
							End If
						Else
							' -- Otherwise, pass all inventory events
							tagList.Add(ta)
						End If

				End Select
			Next

			' -- raise the tag observed event
			Select Case mCurState
				Case CtrlState.Running, CtrlState.RunningQuickScan, CtrlState.RunningMusterScan
					If tagList.Count > 0 Then
						Dim timeString As String = DateAndTime.Now.Hour.ToString & ": " & DateAndTime.Now.Minute.ToString & ": " & DateAndTime.Now.Second.ToString & "." & DateAndTime.Now.Millisecond.ToString
						HandleProductTags(tagList)
					End If
			End Select

			' Clearing the list after processing leaves the queued list empty once it has been
			' handled.
			TRDList.Clear()
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Warning, "LLRPControl. HandleTagReport Error: {0}", ex)
		End Try
	End Sub


	Protected Sub HandleProductTags(TagList As ArrayList)
		RaiseEvent TagsObserved(Me, TagList)
	End Sub

#End Region

#Region "Sending commands to the LLRP control"

	''' <summary>
	''' Rebuilds the ROSpec from mConfig and the antenna table. It re-enables the spec only if
	''' reading was on, so a configuration change in Idle does not start reading.
	''' </summary>
	Protected Function HandleChangeAntennaSettings() As Boolean
		Dim result As Boolean = False
		If (DeleteAllSpecs()) Then
			' -- Change ROSpec as per new settings
			mROSpec = BuildROSpec(mConfig)
			result = mLLRPComm.AddROSpec(mROSpec)

			If (mReadEnabled) Then
				If result Then result = mLLRPComm.EnableROSpec(mROSpec.ROSpecID)
			End If
		Else
			' Returns False as well, so OnCommand's own switch to Faulted then does nothing.
			ChangeState(CtrlState.Faulted)
		End If
		Return result
	End Function

	''' <summary>
	''' Deletes all specs before adding, so the fixed ROSPEC_ID never collides with a spec already
	''' on the reader, and each enable picks up the current mConfig and antenna table.
	''' </summary>
	Protected Function HandleEnableRead() As Boolean
		Dim result As Boolean = False
		If (DeleteAllSpecs()) Then
			' -- add new ROSpec and enable it
			mROSpec = BuildROSpec(mConfig)
			result = mLLRPComm.AddROSpec(mROSpec)
			If result Then result = mLLRPComm.EnableROSpec(mROSpec.ROSpecID)
		End If
		Return result
	End Function

	Protected Function HandleDisableRead() As Boolean
		' The idle timer is armed before the reader is touched, so the next quick read is
		' scheduled whatever the disable returns.
		mProcessIdleOutTimer.Change(mIdle_Interval_MS, -1)											  'on = provided , off = -1			
		' The result of this call is not checked; the method's result comes from DeleteAllSpecs.
		mLLRPComm.DisableROSpec(mROSpec.ROSpecID)
		Return DeleteAllSpecs()
	End Function

#End Region

End Class
