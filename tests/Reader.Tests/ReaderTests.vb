Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports DrabeVia.Melrefen.Visibility
Imports Xunit

' LLRPControl as the station window drives it, against the reader stand-in started on a free port with its own tags file.
Public Class ReaderTests
	Implements IDisposable

	Private Const TagA As String = "3005FB63AC1F3681EC880468", TagB As String = "300833B2DDD9014000000001", TagC As String = "E2801160600002040000ABCD"
	''' <summary>
	''' Each line of this file holds an EPC, an antenna number and an RSSI, as Connect writes them.
	''' </summary>
	Private ReadOnly mTags As String = Path.GetTempFileName()
	Private ReadOnly mOutput As New ConcurrentQueue(Of String)
	Private ReadOnly mSeen As New ConcurrentQueue(Of LLRPControl.TagActivity)
	Private ReadOnly mStates As New ConcurrentQueue(Of LLRPControl.CtrlState)
	''' <summary>
	''' Stays Nothing until the control raises ConnectionStatusChanged, which the unreachable-reader
	''' test relies on.
	''' </summary>
	Private mConnected As Boolean?
	Private mReader As Process
	Private mPort As Integer
	Private mCtl As LLRPControl

	Private Shared Function FreePort() As Integer
		Dim l As New TcpListener(IPAddress.Loopback, 0)
		l.Start()
		FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
		l.Stop()
	End Function

	''' <summary>
	''' Returns the condition's value rather than asserting, and checks it once more after the time
	''' runs out.
	''' </summary>
	Private Shared Function WaitFor(cond As Func(Of Boolean), Optional ms As Integer = 10000) As Boolean
		Dim sw = Stopwatch.StartNew()
		While Not cond() AndAlso sw.ElapsedMilliseconds < ms
			Threading.Thread.Sleep(50)
		End While
		Return cond()
	End Function

	' Starts the stand-in and an LLRPControl on it the way FrmMain.StartRFID does.
	Private Sub Connect(ParamArray tagLines As String())
		mPort = FreePort()
		File.WriteAllLines(mTags, tagLines)
		RunReader()
		Start("127.0.0.1:" & mPort)
		Assert.True(WaitFor(Function() mConnected = True AndAlso mStates.Contains(LLRPControl.CtrlState.Idle)))
	End Sub

	Private Sub RunReader()
		Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReaderStandIn.exe"), lines = mOutput.Count
		mReader = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" port={2} id=00000000000000000000BEEF serial=370000000042", exe, mTags, mPort)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
		AddHandler mReader.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then mOutput.Enqueue(e.Data)
		mReader.BeginOutputReadLine()
		Assert.True(WaitFor(Function() mOutput.Count > lines))
	End Sub

	Private Sub Start(address As String)
		mCtl = New LLRPControl(address)
		mCtl.SetRFIDConfig(LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet, LLRPControl.RFIDMode.RFIDSession.Session1, LLRPControl.RFIDMode.RFIDSearchMode.Single_Target)
		AddHandler mCtl.ConnectionStatusChanged, Sub(c) mConnected = c
		AddHandler mCtl.StatusChange, Sub(s, st) mStates.Enqueue(st)
		AddHandler mCtl.TagsObserved, Sub(s, tags)
										  For Each t As LLRPControl.TagActivity In tags
											  mSeen.Enqueue(t)
										  Next
									  End Sub
		mCtl.Start()
	End Sub

	Private Sub SetAntennas(ParamArray ants As Object())
		mCtl.ClearAntennaConfiguration()
		' Arguments come in threes (enabled, power, sensitivity), and antenna numbers start at 1,
		' so i = 3 sets antenna 2.
		For i = 0 To ants.Length - 1 Step 3
			mCtl.SetAntennaConfiguration(i \ 3 + 1, ants(i), ants(i + 1), ants(i + 2))
		Next
	End Sub

	<Fact>
	Public Sub ConnectingReportsConnectedAndTheReadersIdentity()
		Connect()
		Assert.True(mCtl.IsConnected)
		Assert.Equal("Impinj", mCtl.MfrName)
		Assert.Equal("xPortal", mCtl.ModelName)
		Assert.Equal("5.12.0.240", mCtl.FirmwareVersion)
		Assert.Equal(4, mCtl.NumAntennas)
		Assert.Equal("EPC 96 00000000000000000000BEEF", mCtl.Id)
		Assert.Equal("370000000042-EPC 96 00000000000000000000BEEF", mCtl.ActivationKey)
	End Sub

	<Fact>
	Public Sub EnableReadBringsTheFilesTagsWithAntennaAndRssi()
		Connect(TagA & " 1 -55", TagB & " 2 -61")
		SetAntennas(True, 30.0, -80, True, 30.0, -80)
		mCtl.EnableRead()
		Assert.True(WaitFor(Function() mSeen.Any(Function(t) t.Antenna = 2)))
		Dim a = mSeen.First(Function(t) t.Antenna = 1), b = mSeen.First(Function(t) t.Antenna = 2)
		' The full hex string carries "3000" ahead of the 24-digit EPC from the tags file, while
		' GetHexString gives the EPC alone.
		Assert.Equal("3000" & TagA, a.EPCTag.GetHexStringFull())
		Assert.Equal(-55, CInt(a.RSSI))
		Assert.Equal("3000" & TagB, b.EPCTag.GetHexStringFull())
		Assert.Equal(-61, CInt(b.RSSI))
		Assert.Contains(LLRPControl.CtrlState.Running, mStates)
	End Sub

	<Fact>
	Public Sub AntennaConfigurationPicksTheNearestTableEntries()
		Connect(TagA & " 1 -60", TagB & " 1 -72", TagC & " 2 -40")
		SetAntennas(True, 20.1, -74, False, 30.0, -80)
		mCtl.EnableRead()
		Assert.True(WaitFor(Function() mSeen.Count >= 3))
		Assert.Contains("ROSpec 14220 antenna 1: transmit 20.00 dBm, receive -70 dBm, mode 1000, session 1, search 1", mOutput)
		' TagB at -72 is weaker than the -70 sensitivity, and TagC is on the disabled antenna 2,
		' so only TagA is reported.
		Assert.True(mSeen.All(Function(t) t.EPCTag.GetHexString() = TagA))
	End Sub

	<Fact>
	Public Sub AReaderThatIsNotThereReportsNotConnected()
		Start("127.0.0.1:" & FreePort())
		Assert.True(WaitFor(Function() mStates.Contains(LLRPControl.CtrlState.Faulted)))
		Assert.False(mCtl.IsConnected)
		' No ConnectionStatusChanged is raised when the first connect fails; only the Faulted
		' state is reported.
		Assert.Null(mConnected)
	End Sub

	<Fact>
	Public Sub AnAntennaConfigObjectSetsUpItsAntenna()
		Connect(TagA & " 1 -55")
		' Antenna 1 is set up only through this config object, so any tag seen shows that this
		' overload configures it.
		mCtl.SetAntennaConfiguration(New LLRPControl.AntennaConfig(1, 30.0, -80, True))
		mCtl.EnableRead()
		Assert.True(WaitFor(Function() mSeen.Count > 0))
	End Sub

	<Fact>
	Public Sub DisableReadWithWaitReturnsTrueOnceReadingIsOff()
		Connect(TagA & " 1 -55")
		SetAntennas(True, 30.0, -80)
		mCtl.EnableRead()
		Assert.True(WaitFor(Function() mStates.Contains(LLRPControl.CtrlState.Running)))
		' Returns True once reading is off within 5000 ms, so the control is idle straight
		' afterwards.
		Assert.True(mCtl.DisableReadWithWait(5000))
		Assert.True(mCtl.IsIdle)
	End Sub

	<Fact>
	Public Sub AfterTheIdleTimeAQuickScanThatSeesTagsStartsAMusterScan()
		Connect(TagA & " 1 -55")
		SetAntennas(True, 30.0, -80)
		' Both intervals are set low so that the idle wait and the quick scan finish inside the 10
		' s WaitFor after reading is disabled.
		mCtl.IdleInterval = 500
		mCtl.QuickScanInterval = 1500
		mCtl.EnableRead()
		Assert.True(WaitFor(Function() mStates.Contains(LLRPControl.CtrlState.Running)))
		mCtl.DisableRead()
		Assert.True(WaitFor(Function() mStates.Contains(LLRPControl.CtrlState.RunningMusterScan)))
	End Sub

	<Fact>
	Public Sub ReadingGoesOnWhenTheReaderComesBack()
		Connect(TagA & " 1 -55")
		SetAntennas(True, 30.0, -80)
		mCtl.EnableRead()
		Assert.True(WaitFor(Function() mSeen.Count > 0))
		mReader.Kill()
		Assert.True(WaitFor(Function() mConnected = False))
		File.WriteAllLines(mTags, {TagB & " 1 -55"})
		RunReader()
		Assert.True(WaitFor(Function() mSeen.Any(Function(t) t.EPCTag.GetHexString() = TagB)))
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		mCtl?.ShutdownWithWait(5000)
		If mReader IsNot Nothing AndAlso Not mReader.HasExited Then mReader.Kill()
		File.Delete(mTags)
	End Sub
End Class
