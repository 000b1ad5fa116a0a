' Stands in for the maker's LLRP reader client (RenleTro.RFID.EPCglobal.LLRP.LLRPComm): talks to the reader
' stand-in (stubs/Reader) over its line protocol and turns its answers into the LLRP objects.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

Namespace RenleTro.RFID.EPCglobal.LLRP

	Public Class LLRPComm
		Public Event OnRoAccessReportReceived(sender As LLRPComm, ROAccessReport As RO_ACCESS_REPORT)
		Public Event OnReaderEventNotification(sender As LLRPComm, ReaderEventNtfData As ReaderEventNotificationData)
		Public Event OnKeepAlive(sender As LLRPComm)

		' Decoders of custom parameters (by their key in the reader's lines) and responses of custom messages; the vendor factories add theirs.
		Friend Shared ReadOnly CustomParameters As New Dictionary(Of String, Func(Of String, Parameter))
		Friend Shared ReadOnly Responses As New Dictionary(Of String, Func(Of Message)) From {{"SET_READER_CONFIG", Function() New SET_READER_CONFIG_RESPONSE}}

		Private Const Timeout_ms As Integer = 3000
		Private ReadOnly mLock As New Object
		Private mClient As TcpClient
		Private mWriter As StreamWriter
		Private mReplies As BlockingCollection(Of String)
		Private mConnected As Boolean

		Public ReadOnly Property IsConnected As Boolean
			Get
				Return mConnected
			End Get
		End Property

		''' <summary>Address is "host" or "host:port" (5084 by default). Waits for the reader's connection attempt event.</summary>
		Public Function ConnectAndWait(Address As String) As Boolean
			Disconnect()
			Dim hp = Address.Split(":"c), line As String = Nothing
			Try
				mClient = New TcpClient
				If Not mClient.ConnectAsync(hp(0), If(hp.Length > 1, CInt(hp(1)), 5084)).Wait(Timeout_ms) Then Throw New TimeoutException
				mWriter = New StreamWriter(mClient.GetStream()) With {.NewLine = vbLf, .AutoFlush = True}
				Dim replies As New BlockingCollection(Of String), reader As New StreamReader(mClient.GetStream())
				mReplies = replies
				Dim t As New Thread(Sub() Receive(reader, replies)) With {.IsBackground = True}
				t.Start()
				mConnected = replies.TryTake(line, Timeout_ms) AndAlso line = "EVENT CONNECTION Success"
			Catch ex As Exception
				mConnected = False
			End Try
			If Not mConnected Then Disconnect()
			Return mConnected
		End Function

		Public Sub Disconnect()
			If mClient Is Nothing Then Return
			If mConnected Then Request("CLOSE")
			mConnected = False
			mClient.Close()
			mClient = Nothing
		End Sub

		' Sends one command line and returns the reader's answer split in words; Nothing without an answer.
		Private Function Request(Line As String) As String()
			SyncLock mLock
				Dim reply As String = Nothing
				If Not mConnected Then Return Nothing
				While mReplies.TryTake(reply)
				End While
				Try
					mWriter.WriteLine(Line)
				Catch ex As Exception
					mConnected = False
					Return Nothing
				End Try
				If Not mReplies.TryTake(reply, Timeout_ms) Then Return Nothing
				Return reply.Split(" "c)
			End SyncLock
		End Function

		Private Function Ok(Line As String) As Boolean
			Dim r = Request(Line)
			Return r IsNot Nothing AndAlso r(0) = "OK"
		End Function

		Private Sub Receive(Reader As StreamReader, Replies As BlockingCollection(Of String))
			Try
				Do
					Dim line = Reader.ReadLine()
					If line Is Nothing Then Exit Do
					Dim f = line.Split(" "c)
					Select Case f(0)
						Case "TAG"
							' Each TAG line becomes its own RO_ACCESS_REPORT holding one
							' TagReportData, whereas an LLRP reader may put many tags into one
							' report.
							Dim words = HexWords(f(4)), trd As New TagReportData, report As New RO_ACCESS_REPORT
							trd.SubParameters.Add(If(words.Length = 6, CType(New EPC96 With {.EPCAsWords = words}, Parameter), New EPCData With {.EPCAsWords = words}))
							trd.SubParameters.Add(New AntennaID With {.AntennaID = CUShort(f(1))})
							trd.SubParameters.Add(New PeakRSSI With {.PeakRSSI = CSByte(f(2))})
							trd.SubParameters.Add(New C1G2PC With {.PCBits = Convert.ToUInt16(f(3), 16)})
							AddCustom(trd.SubParameters, f.Skip(5))
							report.TagReportData.Add(trd)
							RaiseEvent OnRoAccessReportReceived(Me, report)
						Case "EVENT"
							Dim ev As New ReaderEventNotificationData
							Select Case f(1)
								Case "ROSPEC" : ev.SubParameters.Add(New ROSpecEvent With {.ROSpecID = CUInt(f(2)), .EventType = [Enum].Parse(GetType(ROSpecEventType), f(3)), .PreemptingROSpecID = CUInt(f(4))})
								Case "ANTENNA" : ev.SubParameters.Add(New AntennaEvent With {.AntennaID = CUShort(f(2)), .EventType = [Enum].Parse(GetType(AntennaEventType), f(3))})
								Case "CONNECTION" : ev.SubParameters.Add(New ConnectionAttemptEvent With {.Status = [Enum].Parse(GetType(ConnectionAttemptStatusType), f(2))})
								Case "CLOSE" : ev.SubParameters.Add(New ConnectionCloseEvent)
							End Select
							RaiseEvent OnReaderEventNotification(Me, ev)
							If f(1) = "CONNECTION" Then Replies.Add(line)
						Case "KEEPALIVE"
							RaiseEvent OnKeepAlive(Me)
						Case Else
							Replies.Add(line)
					End Select
				Loop
			Catch ex As Exception
			End Try
			Replies.CompleteAdding()
			If Replies Is mReplies Then mConnected = False
		End Sub

		Friend Shared Function HexWords(Hex As String) As UInt16()
			Return Enumerable.Range(0, Hex.Length \ 4).Select(Function(i) Convert.ToUInt16(Hex.Substring(i * 4, 4), 16)).ToArray()
		End Function

		Private Shared Sub AddCustom(Params As List(Of Parameter), Words As IEnumerable(Of String))
			For Each w In Words
				Dim k = w.Split("="c)(0)
				If CustomParameters.ContainsKey(k) Then Params.Add(CustomParameters(k)(w.Substring(k.Length + 1)))
			Next
		End Sub

		Private Shared Function Table(Entries As String) As IEnumerable(Of Int16())
			Return Entries.Split(","c).Select(Function(e) e.Split(":"c).Select(Function(v) CShort(v)).ToArray())
		End Function

		Public Function GetSupportedVersion(ByRef CurrentVersion As UInt16, ByRef SupportedVersion As UInt16) As Boolean
			Dim r = Request("GET_SUPPORTED_VERSION")
			If r Is Nothing OrElse r(0) <> "OK" Then Return False
			CurrentVersion = CUShort(r(1))
			SupportedVersion = CUShort(r(2))
			Return True
		End Function

		Public Function GetReaderConfig(RequestedData As GetReaderConfigRequestedData, ByRef Params As List(Of Parameter)) As Boolean
			Dim r = Request("GET_READER_CONFIG " & RequestedData.ToString())
			If r Is Nothing OrElse r(0) <> "OK" Then Return False
			Params = New List(Of Parameter)
			If r.Length > 2 Then Params.Add(New Identification With {.IDType = [Enum].Parse(GetType(IdentificationType), r(1)),
				.ReaderID = Enumerable.Range(0, r(2).Length \ 2).Select(Function(i) Convert.ToByte(r(2).Substring(i * 2, 2), 16)).ToList()})
			Return True
		End Function

		Public Function GetReaderCapabilities(RequestedData As GetReaderCapabilitiesRequestedData, ByRef Params As List(Of Parameter)) As Boolean
			Dim r = Request("GET_READER_CAPABILITIES " & RequestedData.ToString())
			If r Is Nothing OrElse r(0) <> "OK" Then Return False
			Dim kv = r.Skip(1).ToDictionary(Function(w) w.Split("="c)(0), Function(w) w.Substring(w.IndexOf("="c) + 1))
			Dim gdc As New GeneralDeviceCapabilities With {.DeviceManufacturerName = CUInt(kv("mfr")), .ModelName = CUInt(kv("model")),
				.ReaderFirmwareVersion = kv("firmware"), .MaxNumberOfAntennaSupported = CUShort(kv("antennas"))}
			For Each e In Table(kv("rx"))
				gdc.SubParameters.Add(New ReceiveSensitivityTableEntry With {.Index = e(0), .ReceiveSensitivityValue = e(1)})
			Next
			Dim uhf As New UHFBandCapabilities, reg As New RegulatoryCapabilities
			For Each e In Table(kv("tx"))
				uhf.SubParameters.Add(New TransmitPowerLevelTableEntry With {.Index = e(0), .TransmitPowerValue = e(1)})
			Next
			reg.SubParameters.Add(uhf)
			Params = New List(Of Parameter) From {gdc, reg}
			AddCustom(Params, r.Skip(1))
			Return True
		End Function

		Public Function ResetToFactoryDefaults() As Boolean
			Return Ok("RESET")
		End Function
		Public Function DeleteROSpec(ROSpecID As UInt32) As Boolean
			Return Ok("DELETE_ROSPEC " & ROSpecID)
		End Function
		Public Function DeleteAccessSpec(AccessSpecID As UInt32) As Boolean
			Return Ok("DELETE_ACCESSSPEC " & AccessSpecID)
		End Function
		Public Function AddROSpec(Spec As ROSpec) As Boolean
			Return Ok(Spec.Encode())
		End Function
		Public Function EnableROSpec(ROSpecID As UInt32) As Boolean
			Return Ok("ENABLE_ROSPEC " & ROSpecID)
		End Function
		Public Function DisableROSpec(ROSpecID As UInt32) As Boolean
			Return Ok("DISABLE_ROSPEC " & ROSpecID)
		End Function
		Public Function EnableEventsAndReports() As Boolean
			Return Ok("ENABLE_EVENTS_AND_REPORTS")
		End Function

		''' <summary>Response is the reply message (Nothing without one); ErrorMsg is set when the reader refused the message as such.</summary>
		Public Sub SendMessage(Msg As Message, ByRef Response As Message, ByRef ErrorMsg As ERROR_MESSAGE)
			Response = Nothing
			ErrorMsg = Nothing
			Dim name = Msg.GetType().Name, r = Request(Msg.Encode())
			If r Is Nothing Then Return
			Dim status As New LLRPStatus With {.StatusCode = If(r(0) = "OK", StatusCode.M_Success, [Enum].Parse(GetType(StatusCode), r(1))), .ErrorDescription = String.Join(" ", r.Skip(2))}
			If r(0) = "ERROR_MESSAGE" Then
				ErrorMsg = New ERROR_MESSAGE With {.LLRPStatus = status}
			Else
				Response = If(Responses.ContainsKey(name), Responses(name)(), New Message)
				Response.LLRPStatus = status
			End If
		End Sub

		Public Sub SendMessage(Msg As Message, ByRef Response As Message)
			SendMessage(Msg, Response, Nothing)
		End Sub
	End Class

End Namespace
