' Stands in for the maker's Impinj LLRP extensions (RenleTro.RFID.Impinj.LLRP): the extension message and
' parameters LLRPControl uses, and the factories that teach LLRPComm to decode them.
Imports RenleTro.RFID.EPCglobal.LLRP

Namespace RenleTro.RFID.Impinj.LLRP

	Public Enum ImpinjInventorySearchType : ReaderSelected = 0 : SingleTarget = 1 : DualTarget = 2 : SingleTargetWithSuppression = 3 : End Enum
	Public Enum ImpinjSerializedTIDMode : Disabled = 0 : Enabled = 1 : End Enum

	Public Class ParameterFactory
		Public Shared Sub Register()
			LLRPComm.CustomParameters("serial") = Function(v) New ImpinjDetailedVersion With {.SerialNumber = v}
			LLRPComm.CustomParameters("tid") = Function(v) New ImpinjSerializedTID With {.TID = LLRPComm.HexWords(v).ToList()}
		End Sub
	End Class

	Public Class MessageFactory
		Public Shared Sub Register()
			LLRPComm.Responses("IMPINJ_ENABLE_EXTENSIONS") = Function() New IMPINJ_ENABLE_EXTENSIONS_RESPONSE
		End Sub
	End Class

	Public Class IMPINJ_ENABLE_EXTENSIONS : Inherits Message
		Public Sub New(MessageID As UInt32)
			Me.MessageID = MessageID
		End Sub
	End Class
	Public Class IMPINJ_ENABLE_EXTENSIONS_RESPONSE : Inherits Message
	End Class

	Public Class ImpinjDetailedVersion : Inherits CustomParameter
		Public SerialNumber As String
		Public Sub New()
			MyBase.New(29)
		End Sub
	End Class
	Public Class ImpinjSerializedTID : Inherits CustomParameter
		Public TID As List(Of UInt16)
		Public Sub New()
			MyBase.New(55)
		End Sub
	End Class
	Public Class ImpinjInventorySearchMode : Inherits CustomParameter
		Public InventorySearchMode As ImpinjInventorySearchType
		Public Sub New(InventorySearchMode As ImpinjInventorySearchType)
			Me.InventorySearchMode = InventorySearchMode
		End Sub
		''' <summary>
		''' Gives the text token search=N for the reader's line protocol, where ADD_ROSPEC only logs
		''' it; an LLRP library would instead encode this as a binary custom parameter, as the LLRP
		''' standard defines.
		''' </summary>
		Friend Overrides Function Encode() As String
			Return "search=" & CInt(InventorySearchMode)
		End Function
	End Class
	Public Class ImpinjTagReportContentSelector : Inherits CustomParameter
	End Class
	Public Class ImpinjEnableSerializedTID : Inherits CustomParameter
		Public SerializedTIDMode As ImpinjSerializedTIDMode
		Public Sub New(SerializedTIDMode As ImpinjSerializedTIDMode)
			Me.SerializedTIDMode = SerializedTIDMode
		End Sub
	End Class

End Namespace
