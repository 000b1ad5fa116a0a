' The other half of LLRPControl: its constructor, the tag classes' full constructors and the reader's power tables.
Imports System.Threading
Imports RenleTro.Utility
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID.EPCglobal.LLRP

Partial Public Class LLRPControl

	''' <summary>IPAddress is the reader's address, "host" or "host:port".</summary>
	Public Sub New(IPAddress As String)
		' Stores the address exactly as given and builds the working objects; nothing in this
		' constructor parses the address or contacts the reader.
		mIPAddress = IPAddress
		mCommandQueue = New BlockingQueue(Of CtrlEvent)(1000)
		' The tag-report queue is given ten times the figure of the command queue, since each
		' entry there is a whole batch of reports.
		mTagEventQueue = New BlockingQueue(Of List(Of TagReportData))(10000)
		mAntennaConfig = New Hashtable
		mConfig = New RFIDMode
		mTxPowerList = New TransmitPowerTable
		mRxSensitivityList = New ReceiveSensitivityTable
		mRdrCap = New ReaderCapabilities
		mMusteringStopWatch = New System.Diagnostics.Stopwatch
		' An Infinite due time and period leave both timers dormant until something calls Change
		' on them; their callbacks then run on thread-pool threads.
		mProcessIdleOutTimer = New System.Threading.Timer(AddressOf OnIdleOutTime, Nothing, Timeout.Infinite, Timeout.Infinite)
		mQuickScanTimer = New System.Threading.Timer(AddressOf OnQuickScanTime, Nothing, Timeout.Infinite, Timeout.Infinite)
		' Starts unsignalled, so the first wait blocks until Set is called, and each Set releases
		' one waiter before resetting.
		mReadDisabledEvent = New AutoResetEvent(False)
		mWakeupInterval = DEFAULT_WAKEUP_INTERVAL_MS
		mQuickScan_Interval_MS = DEFAULT_QuickScanInterval
		mMusterScan_Interval_MS = DEFAULT_MusterScanInterval
		mIdle_Interval_MS = DEFAULT_IdleInterval
	End Sub

	Partial Public Class TagActivity
		''' <summary>
		''' The ArrayLists are kept by reference, so later changes the caller makes to them show
		''' through this object.
		''' </summary>
		Public Sub New(Tag As TDS.EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As ArrayList, UserMem As ArrayList)
			Me.EPCTag = Tag
			Me.Antenna = Ant
			Me.RSSI = RSSI
			Me.SerializedTID = SerializedTID
			Me.UserMem = UserMem
		End Sub

		Public Sub New(Tag As TDS.EPCEncoding, Ant As UInt16, RSSI As SByte, SerializedTID As ArrayList)
			' Widens the antenna number to Integer and passes Nothing for user memory, so UserMem
			' is Nothing rather than an empty list.
			Me.New(Tag, CInt(Ant), RSSI, SerializedTID, Nothing)
		End Sub
	End Class

	Partial Public Class TagData
		Public Sub New(Tag As TDS.EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As ArrayList, UserMemory As ArrayList)
			Me.EPCTag = Tag
			Me.Antenna = Ant
			Me.RSSI = RSSI
			Me.SerializedTID = SerializedTID
			' As in TagActivity, the lists are held by reference, not copied.
			Me.UserMemory = UserMemory
		End Sub
	End Class

	''' <summary>The reader's levels by table index; lookups pick the entry nearest the value asked for.</summary>
	Public Class LevelTable
		''' <summary>
		''' Keyed by table index, so each index holds one level and enumeration runs in ascending
		''' index order.
		''' </summary>
		Protected mLevels As New SortedList(Of UInt16, Double)

		Public Sub Clear()
			mLevels.Clear()
		End Sub

		Public ReadOnly Property Count As Integer
			Get
				Return mLevels.Count
			End Get
		End Property

		Protected Function Nearest(Value As Double) As KeyValuePair(Of UInt16, Double)
			' Sorts every entry by its distance from Value and takes the first. OrderBy is stable,
			' so on a tie the lower index wins: levels 10.0 at 1 and 12.0 at 2, asked for 11.0,
			' give index 1. An empty table makes First throw.
			Return mLevels.OrderBy(Function(e) Math.Abs(e.Value - Value)).First()
		End Function
	End Class

	Public Class TransmitPowerTable
		Inherits LevelTable

		''' <summary>Value in hundredths of a dBm, as the reader reports it.</summary>
		Public Sub Add(Index As UInt16, Value As Int16)
			' The indexer overwrites an existing index. A reported 3000 is stored as 30.0 dBm.
			mLevels(Index) = Value / 100.0
		End Sub

		Public Function GetTxPowerIndex(TxPower_dBm As Double) As UInt16
			Return Nearest(TxPower_dBm).Key
		End Function

		Public Function FindClosestTxPower(TxPower_dBm As Double) As Double
			' Returns the table's own level, not the value asked for: with 30.0 stored, asking
			' 29.9 gives 30.0.
			Return Nearest(TxPower_dBm).Value
		End Function
	End Class

	Public Class ReceiveSensitivityTable
		Inherits LevelTable

		Public Sub Add(Index As UInt16, Value_dBm As Int16)
			' Sensitivity is kept in whole dBm, with no scaling.
			mLevels(Index) = Value_dBm
		End Sub

		Public Function GetRxSensitivityIndex(RxSensitivity_dBm As Int32) As UInt16
			Return Nearest(RxSensitivity_dBm).Key
		End Function

		Public Function FindClosestRxSensitivity(RxSensitivity_dBm As Int32) As Int32
			' Stored values came from Int16, so CInt only changes the type back.
			Return CInt(Nearest(RxSensitivity_dBm).Value)
		End Function
	End Class

End Class
