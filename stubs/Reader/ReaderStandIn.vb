' A stand-in for an RFID reader device: listens on 127.0.0.1 and speaks a plain line protocol of its own.
' Start: mono ReaderStandIn.exe <tags file> [port=5084] [id=<reader EPC hex>] [serial=<serial>] [antennas=4]
' Tags file, one tag a line ('#' starts a comment): <EPC hex> <antenna> <RSSI dBm> [<TID hex>]; re-read each round.
' The EPC hex may start with its own Gen2 PC word (full hex, as a non-EPC tag needs); else the PC holds the length only.
' Protocol (lines): the client sends a command, the reader answers "OK [data]", "ERR <status> <text>" or
' "ERROR_MESSAGE <status> <text>"; unasked, the reader sends "EVENT CONNECTION|ROSPEC|ANTENNA|CLOSE ..."
' and, while a ROSpec is enabled, "TAG <antenna> <rssi> <PC hex> <EPC hex> [tid=<TID hex>]".
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module ReaderStandIn
	Private Class Spec
		Public Enabled As Boolean
		Public Antennas As New List(Of Integer)
		Public RxIndex As New Dictionary(Of Integer, Integer)
	End Class

	Private Opt As New Dictionary(Of String, String) From {{"port", "5084"}, {"id", "00000000000000000000A5C1"}, {"serial", "370000000001"}, {"antennas", "4"}}
	Private TagsFile As String
	Private Writer As StreamWriter
	Private Specs As New Dictionary(Of UInt32, Spec)
	Private Events As New Dictionary(Of String, Boolean)
	Private Extensions As Boolean
	Private DefaultRxIndex As Integer = 1

	' Transmit power: index 1..89 = 10.00..32.00 dBm in 0.25 dB steps; receive sensitivity: index 1 = -80 dBm, 2..42 = -70..-30 dBm.
	Private Function TxPower(i As Integer) As Integer
		Return 1000 + (i - 1) * 25
	End Function
	Private Function RxSens(i As Integer) As Integer
		Return If(i = 1, -80, -72 + i)
	End Function

	Sub Main(args As String())
		If args.Length = 0 Then Console.Error.WriteLine("usage: ReaderStandIn <tags file> [port=N] [id=HEX] [serial=S] [antennas=N]") : Environment.Exit(2)
		TagsFile = Path.GetFullPath(args(0))
		For Each a In args.Skip(1)
			Opt(a.Split("="c)(0).ToLower()) = a.Substring(a.IndexOf("="c) + 1)
		Next
		Dim listener As New TcpListener(IPAddress.Loopback, CInt(Opt("port")))
		listener.Start()
		Console.WriteLine("Reader stand-in on 127.0.0.1:{0}, tags from {1}", Opt("port"), TagsFile)
		Dim rounds As New Thread(AddressOf Inventory) With {.IsBackground = True}
		rounds.Start()
		Do
			Dim client = listener.AcceptTcpClient()
			SyncLock Specs
				If Writer IsNot Nothing Then
					' One client at a time, as a reader does.
					Dim w As New StreamWriter(client.GetStream()) With {.NewLine = vbLf}
					w.WriteLine("EVENT CONNECTION Failed_A_Client_Initiated_Connection_Already_Exists")
					w.Flush() : client.Close()
					Continue Do
				End If
				Writer = New StreamWriter(client.GetStream()) With {.NewLine = vbLf, .AutoFlush = True}
				Send("EVENT CONNECTION Success")
			End SyncLock
			Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
			t.Start()
		Loop
	End Sub

	Private Sub Send(line As String)
		Try
			Writer.WriteLine(line)
		Catch ex As Exception
		End Try
	End Sub

	Private Sub Serve(client As TcpClient)
		Console.WriteLine("client connected")
		Try
			Dim reader As New StreamReader(client.GetStream())
			Do
				Dim line = reader.ReadLine()
				If line Is Nothing Then Exit Do
				SyncLock Specs
					Send(Handle(line.Split(" "c)))
					If line = "CLOSE" Then Send("EVENT CLOSE") : Exit Do
				End SyncLock
			Loop
		Catch ex As IOException
		End Try
		SyncLock Specs
			Writer = Nothing
			client.Close()
		End SyncLock
		Console.WriteLine("client disconnected")
	End Sub

	Private Function Arg(cmd As String(), key As String) As String()
		Return cmd.Where(Function(s) s.StartsWith(key & "=")).Select(Function(s) s.Substring(key.Length + 1)).ToArray()
	End Function

	Private Function Handle(cmd As String()) As String
		Select Case cmd(0)
			Case "GET_SUPPORTED_VERSION" : Return "OK 1 1"
			Case "RESET"
				Specs.Clear() : Events.Clear() : Extensions = False : DefaultRxIndex = 1
				Return "OK"
			Case "IMPINJ_ENABLE_EXTENSIONS"
				Extensions = True
				Return "OK"
			Case "GET_READER_CONFIG" : Return "OK EPC " & Opt("id")
			Case "GET_READER_CAPABILITIES"
				Dim tx = Enumerable.Range(1, 89).Select(Function(i) i & ":" & TxPower(i))
				Dim rx = Enumerable.Range(1, 42).Select(Function(i) i & ":" & RxSens(i))
				Return String.Format("OK mfr=25882 model=2001002 firmware=5.12.0.240 antennas={0} tx={1} rx={2}{3}", Opt("antennas"),
					String.Join(",", tx), String.Join(",", rx), If(Extensions, " serial=" & Opt("serial"), ""))
			Case "SET_READER_CONFIG"
				For Each ev In Arg(cmd, "events").SelectMany(Function(s) s.Split(","c))
					Events(ev.Split(":"c)(0)) = ev.EndsWith(":1")
				Next
				For Each a In Arg(cmd, "ant")
					Dim f = a.Split(":"c).Select(Function(s) CInt(s)).ToArray()
					If f(1) < 1 OrElse f(1) > 89 OrElse f(2) < 1 OrElse f(2) > 42 Then Return "ERR A_OutOfRange power or sensitivity index"
					If f(0) = 0 Then DefaultRxIndex = f(2)
					Console.WriteLine("config antenna {0}: transmit {1:0.00} dBm, receive {2} dBm", f(0), TxPower(f(1)) / 100, RxSens(f(2)))
				Next
				Return "OK"
			Case "ENABLE_EVENTS_AND_REPORTS"
				If Events.ContainsKey("AntennaEvent") AndAlso Events("AntennaEvent") Then
					For i = 1 To CInt(Opt("antennas"))
						Send("EVENT ANTENNA " & i & " Antenna_Connected")
					Next
				End If
				Return "OK"
			Case "ADD_ROSPEC"
				Dim id = CUInt(cmd(1))
				If Specs.ContainsKey(id) Then Return "ERR A_Invalid ROSpec " & id & " exists"
				Dim s As New Spec
				s.Antennas.AddRange(Arg(cmd, "antennas").SelectMany(Function(v) v.Split(","c)).Where(Function(v) v <> "").Select(Function(v) CInt(v)))
				For Each a In Arg(cmd, "ant")
					Dim f = a.Split(":"c).Select(Function(v) CInt(v)).ToArray()
					If f(1) < 1 OrElse f(1) > 89 OrElse f(2) < 1 OrElse f(2) > 42 Then Return "ERR A_OutOfRange power or sensitivity index"
					s.RxIndex(f(0)) = f(2)
					Console.WriteLine("ROSpec {0} antenna {1}: transmit {2:0.00} dBm, receive {3} dBm, mode {4}, session {5}, search {6}",
						id, f(0), TxPower(f(1)) / 100, RxSens(f(2)), Arg(cmd, "mode").LastOrDefault, Arg(cmd, "session").LastOrDefault, Arg(cmd, "search").LastOrDefault)
				Next
				Specs(id) = s
				Return "OK"
			Case "DELETE_ROSPEC", "ENABLE_ROSPEC", "DISABLE_ROSPEC"
				Dim id = CUInt(cmd(1))
				If id <> 0 AndAlso Not Specs.ContainsKey(id) Then Return "ERR A_Invalid ROSpec " & id & " not found"
				For Each k In Specs.Keys.Where(Function(x) id = 0 OrElse x = id).ToList()
					Dim wasOn = Specs(k).Enabled
					If cmd(0) = "DELETE_ROSPEC" Then Specs.Remove(k) Else Specs(k).Enabled = (cmd(0) = "ENABLE_ROSPEC")
					Dim isOn = Specs.ContainsKey(k) AndAlso Specs(k).Enabled
					If wasOn <> isOn AndAlso Events.ContainsKey("ROSpecEvent") AndAlso Events("ROSpecEvent") Then
						Send(String.Format("EVENT ROSPEC {0} {1} 0", k, If(isOn, "Start_Of_ROSpec", "End_Of_ROSpec")))
					End If
				Next
				Return "OK"
			Case "DELETE_ACCESSSPEC", "CLOSE" : Return "OK"
			Case Else : Return "ERROR_MESSAGE M_UnsupportedMessage unknown command " & cmd(0)
		End Select
	End Function

	' Each round, every enabled ROSpec reports the file's tags seen on its antennas at or above their receive sensitivity.
	Private Sub Inventory()
		Do
			Thread.Sleep(500)
			SyncLock Specs
				If Writer Is Nothing OrElse Not Specs.Values.Any(Function(s) s.Enabled) OrElse Not File.Exists(TagsFile) Then Continue Do
				Dim lines As String()
				Try
					lines = File.ReadAllLines(TagsFile)
				Catch ex As IOException
					Continue Do ' being written: read it next round
				End Try
				For Each line In lines
					Dim f = line.Split("#"c)(0).Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries), ant, rssi As Integer
					If f.Length < 3 OrElse f(0).Length Mod 4 <> 0 OrElse Not f(0).All(AddressOf Uri.IsHexDigit) OrElse Not Integer.TryParse(f(1), ant) OrElse Not Integer.TryParse(f(2), rssi) OrElse Not f.Skip(3).Take(1).All(Function(t) t.All(AddressOf Uri.IsHexDigit)) Then Continue For
					Dim epc = f(0).ToUpper()
					Dim pc = ((epc.Length \ 4) << 11).ToString("X4")
					If (Convert.ToUInt16(epc.Substring(0, 4), 16) >> 11) = epc.Length \ 4 - 1 Then pc = epc.Substring(0, 4) : epc = epc.Substring(4)
					For Each s In Specs.Values.Where(Function(x) x.Enabled AndAlso (x.Antennas.Contains(0) OrElse x.Antennas.Contains(ant)))
						If ant > CInt(Opt("antennas")) OrElse rssi < RxSens(If(s.RxIndex.ContainsKey(ant), s.RxIndex(ant), DefaultRxIndex)) Then Continue For
						Send(String.Format("TAG {0} {1} {2} {3}{4}", ant, rssi, pc, epc, If(f.Length > 3, " tid=" & f(3), "")))
					Next
				Next
			End SyncLock
		Loop
	End Sub
End Module
