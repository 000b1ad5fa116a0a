Option Explicit On
Imports System.Text.RegularExpressions
Imports RenleTro
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.Utility

<CLSCompliant(False)>
Partial Public Class CabinetTrk128
	Inherits TagStructure.MelleLio.MelleLioTag
	Implements IComparable(Of CabinetTrk128)
	Implements IEquatable(Of CabinetTrk128)


#Region "Constants and Enumerations"

	''' <summary> Number of bits for CabinetTrk-128 EPCs </summary>
	''' <remarks>Used to compute the Protocol Control and otherwise validate the EPC.</remarks>
	Public Const NumBits As Integer = 128

	''' <summary> Encoding scheme name </summary>
	''' <remarks>Refers to the encoding scheme used for specific tag fields. 
	''' Does not refer to the protocol or numbering scheme used for the EPC itself.</remarks>
	Public Const EncodingScheme As String = "CabinetTrk-128"

	''' <summary> Tag type shortform for URI purposes </summary>
	Public Const UriTagType As String = "cabinettrk-128"

	''' <summary> The URI prefix for CabinetTrk-128 tags </summary>
	Public Const UriRegexPatternPrefix As String = "urn:mellelio:tag:" & UriTagType & ":"

	' Regex strings for the individual URI fields
	Private Const UriRegexPatternFilterValue As String = "[0-3]"
	Private Const UriRegexPatternTagTypeValue As String = "(12[0-7]|1[0-1][0-9]|0?[1-9][0-9]|0{0,2}[1-9])"
	Private Const UriRegexPatternYear As String = "(102[0-3]|10[0-1][0-9]|[0-9]{3})"
	Private Const UriRegexPatternDOY As String = "(36[0-6]|3[0-5][0-9]|[12][0-9]{2}|0?[1-9][0-9]|0{0,2}[1-9])"
	Private Const UriRegexPatternSNPrefix As String = "([A-Z]{1,3})"
	Private Const UriRegexPatternSNSuffix As String = "([0-9]{20})"

	''' <summary> The regex string for validating the body of the URI. </summary>
	Public Const UriRegexPatternTagBody As String _
		= UriRegexPatternFilterValue & "\." &
			UriRegexPatternTagTypeValue & "\." &
			UriRegexPatternYear & "\." &
			UriRegexPatternDOY & "\." &
			UriRegexPatternSNPrefix & "\." &
			UriRegexPatternSNSuffix

	''' <summary> The regex string for valdating the entire CabinetTrk-128 URI. </summary>
	Public Const UriRegexPatternTag As String _
		= "^(?i)" _
			   & UriRegexPatternPrefix & "(?-i)" & _
					   UriRegexPatternTagBody & "$"

	''' <summary> The regex string for valdating the short form CabinetTrk-128 URI. </summary>
	Public Const UriRegexPatternTagShort As String _
		= "^(?i)" _
			   & UriTagType & ":(?-i)" & _
					   UriRegexPatternTagBody & "$"

	' Filter Value Mandates / Range
	''' <summary>Minimum filter value; 0x00</summary>
	Public Const MinFilterValue As Byte = 0
	''' <summary>Maximum filter value; 0x07</summary>
	Public Const MaxFilterValue As Byte = 7
	' Constants supporting EPC Structure
	''' <summary>Minimum product type; 0x001</summary>
	Public Const MinTagTypeValue As UInt16 = 1
	''' <summary>Maximum product type; 0x07f</summary>
	Public Const MaxTagTypeValue As UInt16 = 127
	''' <summary>Minimum encoded year value; 0</summary>
	Public Const MinYearValue As UInt16 = 0
	''' <summary>Maximum encoded year value; 1023</summary>
	Public Const MaxYearValue As UInt16 = 1023
	''' <summary>Minimum day of year value; for creating dates; 001</summary>
	Public Const MinDOYValue As UInt16 = 1
	''' <summary>Maximum day of year value; for creating dates; 366</summary>
	Public Const MaxDOYValue As UInt16 = 366
	''' <summary>Minimum serial number suffix; 1</summary>
	Public Const MinSerialNbrSfxValue As UInt64 = 1
	''' <summary>Maximum serial number suffix; Max UInt64</summary>
	Public Const MaxSerialNbrSfxValue As UInt64 = UInt64.MaxValue
	''' <summary>Minimum serial number prefix; A</summary>
	Public Const MinSerialNbrPrefixValue As UInt64 = Asc("A")
	''' <summary>Maximum serial number prefix; Z</summary>
	Public Const MaxSerialNbrPrefixValue As UInt64 = Asc("Z")
	''' <summary>Minimum serial number prefix length; 1</summary>
	Public Const MinSerialNbrPrefixLength As UInt16 = 1
	''' <summary>Maximum serial number prefix length; 4</summary>
	Public Const MaxSerialNbrPrefixLength As UInt16 = 4

	''' <summary>
	''' Filter value enumeration for CabinetTrk-128 Tags.
	''' </summary>
	Public Enum FilterValues As Byte
		''' <summary>The item specified by the EPC</summary>
		SingleItem = 0
		''' <summary>The logical grouping of items specified by the EPC</summary>
		Grouping = 1
		''' <summary>The trade item contained in the pallet specified by the EPC</summary>
		Pallet = 2
		''' <summary>Reserved</summary>
		_Reserved_3 = 3
		''' <summary>Private; Implementer defined</summary>
		_Reserved_4 = 4
		''' <summary>Private; Implementer defined</summary>
		_Reserved_5 = 5
		''' <summary>Private; Implementer defined</summary>
		_Reserved_6 = 6
		''' <summary>Private; Implementer defined</summary>
		_Reserved_7 = 7
		None = 0
		ID_Only = 1
		ID_Plus = 2
	End Enum

	''' <summary>
	''' Enumerates the product types available for CabinetTrk-128 tags.
	''' </summary>
	Public Enum Tag_Type As Byte

		''' <summary>DrabeVia's Door</summary>
		Door = 1

		''' <summary>DrabeVia's Frame</summary>
		Frame = 2

		''' <summary>DrabeVia's Panel</summary>
		Panel = 3

		''' <summary>DrabeVia's Cabinet</summary>
		Cabinet = 4

		''' <summary>DrabeVia's Shelf</summary>
		Shelf = 5

		''' <summary>
		''' 255 is outside the 1 to 127 range passed to the TagType field accessors and cannot fit
		''' the 7-bit field.
		''' </summary>
		Unknown = 255
		InvalidTagType = 0
		Box = 6
		EnginePort = 7
		EngineStbd = 8
		TagTester = 9
		None = 10
		Manufactured = 11
		Inventory = 12
		Listing = 13
		Scanned = 14
		ListingSold = 15

	End Enum

#End Region

#Region "Properties"

	''' <summary> Filter value </summary>
	''' <remarks>See FilterValues for supported values.</remarks>
	Public Property FilterValue As FilterValues
		Get
			' Get the filter 
			Dim ret As FilterValues = AFIToFilterValue(AFI)
			' Validate the value to ensure that it is in range
			ValidateFilterValue(ret)
			Return ret
		End Get
		Set(ByVal Value As FilterValues)
			' Validate the value to ensure that it is in range
			ValidateFilterValue(Value)
			' Set the protocol control word
			mProtocolControl = FilterValueToGen2PC(Value)
		End Set
	End Property

	''' <summary> Raw value for reserved field </summary>
	Public Property Reserved_1 As UInt32
		Get
			' Bits 127 down to 114 form a 14-bit field; both bounds passed are 0.
			Return CUInt(GetEPCField(NameOf(Reserved_1), 127, 114, 0UL, 0UL))
		End Get
		Set(value As UInt32)
			SetEPCField(NameOf(Reserved_1), 127, 114, 0UL, 0UL,
				   value)
		End Set
	End Property

	''' <summary> Tag_Type </summary>
	''' <remarks>DrabeVia products in a DrabeVia network.</remarks>
	''' <value>Enumerated type Tag_Type; see <see cref="Tag_Type"></see></value>
	Public Property TagType As Tag_Type
		Get
			' Bits 113 down to 107 form a 7-bit field; its ceiling of 127 equals MaxTagTypeValue,
			' and 0 is below the minimum.
			Return CByte(GetEPCField(NameOf(TagType), 113, 107,
									 MinTagTypeValue, MaxTagTypeValue))
		End Get
		Set(Value As Tag_Type)
			SetEPCField(NameOf(TagType), 113, 107,
					MinTagTypeValue, MaxTagTypeValue,
					Value)
		End Set
	End Property

	''' <summary> Year value per CabinetTrk-128 EPC encoding. </summary>
	''' <remarks> Actual encoded value is the difference between the year and 
	''' the baseline of 2024. That is, the value 3 represents the year 2027.
	''' </remarks>
	''' <value>Four digits between 2024 and 3047, inclusive</value>
	Public Property Year As UInt16
		Get
			Dim ret As UInt16
			' Bits 106 down to 97 form a 10-bit field, holding 0 to 1023.
			ret = CUInt(GetEPCField(NameOf(Year), 106, 97, MinYearValue, MaxYearValue))
			' The largest stored value, 1023, maps to 3047, which still fits a UInt16.
			ret = ret + 2024
			Return ret
		End Get
		Set(Value As UInt16)
			' The stored value is the offset from 2024, so 2027 is written as 3; a year before
			' 2024 gives a negative difference that CUShort cannot represent, and years past 3047
			' exceed the 10-bit field range.
			Dim temp As UInt16 = CUShort(Value - 2024)
			SetEPCField(NameOf(Year), 106, 97,
					MinYearValue, MaxYearValue,
					temp)
		End Set
	End Property

	''' <summary> Day of Year per CabinetTrk-128 EPC encoding. </summary>
	''' <remarks>
	''' Actual date value, when converted to a string date representation, may 
	''' vary depending on current processing locale.
	''' </remarks>
	Public Property DOY As UInt16
		Get
			' Bits 96 down to 88 form a 9-bit field (0 to 511), narrowed by the bounds to 1
			' through 366.
			Return CUInt(GetEPCField(NameOf(DOY), 96, 88,
									 MinDOYValue, MaxDOYValue))
		End Get
		Set(ByVal Value As UInt16)
			SetEPCField(NameOf(DOY),
				   96,
				   88,
				   MinDOYValue,
				   MaxDOYValue,
				   Value)
		End Set
	End Property

	''' <summary> Serial Number per CabinetTrk-128 EPC encoding. </summary>
	Public ReadOnly Property SerialNbr() As String
		Get
			' No separator is placed between the parts, so prefix "AB" with suffix 42 reads
			' "AB42".
			Return SerialNbrPrefix & SerialNbrSuffix.ToString
		End Get
	End Property

	''' <summary>Prefix of Serial Number; A-Z</summary>
	''' <value>Assigns the value to the field while verifying that the value is 
	''' valid length, and that the value contains only valid characters.</value>
	Public Property SerialNbrPrefix As String
		Get
			' Bits 87 down to 64 span 24 bits, room for three one-byte characters.
			Return GetEPCField(NameOf(SerialNbrPrefix), 87, 64, 8, AddressOf DecodeSerialNbrPrefix)
		End Get
		Set(value As String)
			SetEPCField(NameOf(SerialNbrPrefix), 87, 64, 8, AddressOf EncodeSerialNbrPrefix, value)
		End Set
	End Property

	''' <value>Assigns the value to the field while verifying that the value is within range.</value>
	Public Property SerialNbrSuffix As UInt64
		Get
			' Bits 63 down to 0 span the full UInt64; only 0 falls below the minimum.
			Return GetEPCField(NameOf(SerialNbrSuffix), 63, 0, MinSerialNbrSfxValue, MaxSerialNbrSfxValue)
		End Get
		Set(value As UInt64)
			SetEPCField(NameOf(SerialNbrSuffix), 63, 0, MinSerialNbrSfxValue, MaxSerialNbrSfxValue, value)
		End Set
	End Property

	''' <summary>
	''' Returns the URI format unique data representing the CabinetTrk-128 
	''' EPC's data in an MelleLio Supported URI format
	''' </summary>
	''' <value>Read only</value>
	''' <remarks>DO NOT ADD "cab" PREFIX. That is specific to DrabeVia products, and NOT to the protocol standards used to contain Items in DrabeVia's network of product services. </remarks>
	Public ReadOnly Property UniqueData As String
		Get
			'Construct components of UniqueData to allow for easier interpretation when changes are needed.

			' tag type
			Dim tag_type_id As String = TagType.ToString
			' numeric string representing the year	
			Dim yearStr As String = Me.Year.ToString
			' numeric string representing the day of year
			Dim doyStr As String = Me.DOY.ToString
			' serial number: prefix and suffix
			Dim serialNbrStr As String = Me.SerialNbr
			' TagType.ToString yields the enum member name, such as "Door", or the bare number
			' when the stored value matches no member.
			Return String.Format(Tag_UniqueDataStr, tag_type_id, yearStr, doyStr, serialNbrStr)
		End Get
	End Property

#End Region

#Region "GetEncodingString Functions"

	Public Overrides Function GetEncodingString() As String
		' Reads FilterValue, so this throws when the stored AFI maps outside 0 to 7.
		Return String.Format(Tag_EncodingStr, FilterValue, UniqueData)
	End Function

	Public Function GetDisplayString() As String
		Return String.Format(Str_Display, UniqueData)
	End Function

#End Region

#Region "Compare Functions"

	Public Function CompareTo(obj As Object) As Integer
		' TryCast passes Nothing for any argument that is not an MelleLioTag.
		Return Compare(Me, TryCast(obj, MelleLio.MelleLioTag))
	End Function

	Public Function CompareTo(other As CabinetTrk128) As Integer Implements IComparable(Of CabinetTrk128).CompareTo
		Return Compare(Me, other)
	End Function

	Public Function Equals(other As CabinetTrk128) As Boolean Implements IEquatable(Of CabinetTrk128).Equals
		Return Compare(Me, other) = 0
	End Function

	Public Shared Shadows Function Compare(ByVal v1 As MelleLio.MelleLioTag, ByVal v2 As MelleLio.MelleLioTag) As Integer
		' Shadows the base Compare; ordering and equality both come from the EPC memory
		' comparison, so Equals agrees with CompareTo returning 0.
		Return TDS.EPCMemory.Compare(v1, v2)
	End Function

#End Region

#Region "Validity Functions"

	Public Function IsValid() As Boolean
		Dim ret As Boolean = True
		Try
			ret = IsEPCFieldInRange(NameOf(TagType),
									113,
									107,
									MinTagTypeValue,
									MaxTagTypeValue)
			' Each check runs only while all earlier ones passed, so the first failing field
			' decides the result.
			If ret Then _
				ret = IsEPCFieldInRange(NameOf(Year),
										106,
										97,
										MinYearValue,
										MaxYearValue)
			If ret Then _
				ret = IsEPCFieldInRange(NameOf(DOY),
										96,
										88,
										MinDOYValue,
										MaxDOYValue)
			' The prefix is decoded from the tag bits and then checked against the same pattern
			' the encoder uses.
			If ret Then _
				ret = IsSerialNbrPrefixValid(GetEPCField(NameOf(SerialNbrPrefix),
														 87,
														 64,
														 8,
														 AddressOf DecodeSerialNbrPrefix))
			If ret Then _
				ret = IsEPCFieldInRange(NameOf(SerialNbrSuffix),
										63,
										0,
										MinSerialNbrSfxValue,
										MaxSerialNbrSfxValue)
		Catch ex As Exception
			ret = False
			Logger.AppLogger.LogMsg(Logger.LogLevel.Error,
									NameOf(AlderexTags) & "." & NameOf(IsValid) & " EXCEPTION",
									ex.Message & " Full Exception: " & ex.ToString)
		End Try
		Return ret
	End Function

#End Region

#Region "Parse Functions"

#Region "'From EPC value elements' functions"
	''' <summary>
	''' Tries to create a CabinetTrk-128 object from values from a CabinetTrk-128 EPC in a 
	''' 9-value unit16 array, including the Gen2PC, as for a single reply tag.
	''' Performs no validity checking.
	''' To see if the result is a valid CabinetTrk-128 EPC, check the return's IsValid() 
	''' value.
	''' </summary>
	''' <param name="Data">The CabinetTrk-128 EPC data to be checked.</param>
	''' <returns>A CabinetTrk128 object representing the EPC, or nothing if a conversion is not possible.</returns>
	Public Shared Function TryConvertTagDataToAlderex128(ByVal Data As UInt16()) As CabinetTrk128
		If Data Is Nothing Then Return Nothing
		If Data.Length <> 9 Then Return Nothing
		' Word 0 is the protocol control; the remaining eight words are the 128-bit EPC.
		Dim Gen2PC As UInt16 = Data(0)
		Dim EPCData As UInt16() = ArrayEx.GetSubset(Of UInt16)(Data, 1, 8)
		Return TryConvertTagDataToCabinetTrk128(Gen2PC, EPCData)
	End Function

	''' <summary>
	''' Tries to create a CabinetTrk-128 object from values from a Gen2PC and Data.
	''' Performs no validity checking on the Generation 2 Protocol Control (Gen2PC) word.
	''' Performs no validity checking on the resulting converted object.
	''' To see if the result is a valid CabinetTrk-128 EPC, check the return's IsValid() 
	''' value.
	''' </summary>
	''' <param name="Gen2PC">Generation 2 Protocol Control (Gen2PC) word.</param>
	''' <param name="EPCData">The CabinetTrk-128 EPC data to be checked.</param>
	''' <returns>A CabinetTrk128 object representing the EPC, or nothing if a conversion is not possible.</returns>
	Public Shared Function TryConvertTagDataToCabinetTrk128(ByVal Gen2PC As UInt16, ByVal EPCData As UInt16()) As CabinetTrk128
		If EPCData Is Nothing Then Return Nothing
		' Eight 16-bit words make up the 128 bits given by NumBits.
		If EPCData.Length <> 8 Then Return Nothing
		' TryCast yields Nothing when the factory decodes the data as some other encoding type.
		Return TryCast(TryConvertTagDataToEPCEncoding(Gen2PC, EPCData), CabinetTrk128)
	End Function
#End Region

#Region "From raw tag EPC data formats as a string, or other element value strings"
	''' <summary>
	''' Tries to create a CabinetTrk-128 object from a properly formatted hex string value of a 
	''' CabinetTrk-128 EPC.
	''' Performs no validity checking of the format.
	''' </summary>
	''' <param name="HexString">The CabinetTrk-128 string to be checked.</param>
	''' <returns>A CabinetTrk128 object representing the EPC, or nothing if a conversion is not possible.</returns>
	Public Shared Function TryConvertTagHexToCabinetTrk128(ByVal HexString As String) As CabinetTrk128
		If String.IsNullOrEmpty(HexString) Then Return Nothing
		Dim EPC As TDS.EPCEncoding = Nothing
		Dim AlderexTag As CabinetTrk128 = Nothing
		EPC = TryConvertTagHexToEPCEncoding(HexString)
		If EPC IsNot Nothing AndAlso IsValidGen2PC(EPC.ProtocolControl) Then
			AlderexTag = New CabinetTrk128(EPC.ProtocolControl, EPC.GetEPCData)
		End If
		' Unlike the data and raw URI converters, this one also returns Nothing when the decoded
		' tag fails IsValid.
		If AlderexTag IsNot Nothing AndAlso AlderexTag.IsValid Then
			Return AlderexTag
		Else
			Return Nothing
		End If
	End Function


#End Region

#Region "From a valid raw EPC value URI"
	''' <summary>
	''' Tries to create a CabinetTrk-128 object from a properly formatted raw URI of a 
	''' CabinetTrk-128 EPC.
	''' Performs no validity checking of the format.
	''' To see if the result is a valid CabinetTrk-128 EPC, check the return's IsValid() 
	''' value.
	''' </summary>
	''' <param name="RawURI">The CabinetTrk-128 URI to be checked.</param>
	''' <returns>A CabinetTrk128 object representing the EPC, or nothing if a conversion is not possible.</returns>
	Public Shared Function TryConvertRawURItoCabinetTrk128(ByVal RawURI As String) As CabinetTrk128
		If String.IsNullOrEmpty(RawURI) Then Return Nothing
		' TryCast yields Nothing when the raw URI decodes to some other encoding type.
		Return TryCast(TryConvertRawURIToEPCEncoding(RawURI), CabinetTrk128)
	End Function
#End Region

#Region "From other EPC encoding representation formats"

	Public Shared Function TryConvertTagHexToEPCEncoding(ByVal TagHex As String) As TDS.EPCEncoding
		' Any exception from the factory is reported as Nothing rather than thrown.
		Try
			Dim EPC As TDS.EPCEncoding = Nothing
			TDS.EPCEncodingFactory.TryParseHex(TagHex, EPC)
			Return EPC
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Shared Function TryConvertTagDataToEPCEncoding(Gen2PC As UInt16, EPCData As UInt16()) As TDS.EPCEncoding
		' The PC word is placed ahead of the EPC words so the factory reads the whole reply as one
		' hex string.
		Try
			Dim EPCHex As String = Gen2PC.ToString("X4") & ArrayEx.AsString(EPCData, "X4", "")
			Dim EPC As TDS.EPCEncoding = Nothing
			TDS.EPCEncodingFactory.TryParseHex(EPCHex, EPC)
			Return EPC
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Shared Function TryConvertRawURIToEPCEncoding(ByVal RawURI As String) As TDS.EPCEncoding
		Try
			Dim EPC As TDS.EPCEncoding = Nothing
			TDS.EPCEncodingFactory.TryParseRawUri(RawURI, EPC)
			Return EPC
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

#End Region

	''' <summary>
	''' Tries to parse an EPC tag encoding scheme URI to create a specific 
	''' CabinetTrk-128 tag.
	''' </summary>
	''' <param name="Uri">The string to be checked.</param>
	''' <remarks>Throws an EPCUriInvalidException if the Uri string is not valid.</remarks>
	Public Shared Function ParseTagEncodingURI(ByVal Uri As String) As CabinetTrk128
		' The short form lacks the URN prefix; prepending Tag_Prefix lets the one full pattern
		' check both forms.
		If Regex.IsMatch(Uri, UriRegexPatternTagShort) Then Uri = Tag_Prefix & Uri
		Dim ret As CabinetTrk128
		' Start by making sure that the URI is in a valid format
		Dim uriMatch As Match = Regex.Match(Uri, UriRegexPatternTag)
		If uriMatch.Success Then
			' parse out the label ID and remainder
			Dim fields() As String = Uri.Split(":"c)(4).Split("."c)
			Dim FilterValueElem As FilterValues = CByte(fields(0))
			Dim TagTypeElem As UInt16 = CUInt(fields(1))
			Dim YearElem As UInt16 = CUInt(fields(2)) + 2024
			Dim DoYElem As UInt16 = CUInt(fields(3))
			Dim CharSetElem As String = fields(4)
			Dim SNSuffixElem As UInt64 = CULng(fields(5))
			Try
				ret = New CabinetTrk128(FilterValueElem, CType(TagTypeElem, Tag_Type), YearElem, DoYElem, CharSetElem & SNSuffixElem)
			Catch ex As Exception
				Throw ex
			End Try
		Else
			' Any string matching neither form ends here with EPCUriInvalidException.
			Throw New TDS.EPCUriInvalidException(EncodingScheme, Uri)
		End If
		Return ret
	End Function

	''' <summary>
	''' Tries to parse an EPC tag encoding scheme URI string to create a 
	''' CabinetTrk-128 tag object.
	''' </summary>
	''' <param name="Str">The URI string to be checked.</param>
	''' <param name="Tag">The resulting CabinetTrk-128 tag, or Nothing if the URI is not valid.</param>
	''' <returns>A Boolean value: True if the conversion is successful.</returns>
	''' <remarks>Tag Byref parameter is set to Nothing if parsing fails.</remarks>
	Public Shared Function TryParseTagEncodingURI(ByVal Str As String, ByRef Tag As CabinetTrk128) As Boolean
		Try
			Tag = ParseTagEncodingURI(Str)
			Return True
		Catch ex As Exception
			' Every failure, whether format or field conversion, leaves Tag as Nothing and returns
			' False instead of throwing.
			Tag = Nothing
			Return False
		End Try
	End Function

#End Region

#Region "Filter value convertions (FilterValues <-> AFI <-> Gen2PC"

	Public Shared Function FilterValueToAFI(ByVal FilterValue As FilterValues) As Byte
		' Sets bit 3 on top of the filter value, so Pallet (2) becomes AFI 10; with values capped
		' at 7 the result always fits a byte.
		Return 8UI Or FilterValue
	End Function

	Public Shared Function AFIToFilterValue(ByVal AFI As Byte) As FilterValues
		' Clears bit 3 and keeps every other bit, so AFI 10 gives 2 (Pallet), while an AFI of 0x18
		' gives 16, which the FilterValue getter then rejects as out of range.
		Return AFI And Not (8)
	End Function

	Public Shared Function FilterValueToGen2PC(ByVal FilterValue As FilterValues) As UInt16
		' The word count comes from NumBits and the NSI toggle is set; IsValidGen2PC checks these
		' same two parts, so both places must change together.
		Return TDS.Functions.EncodeProtocolControl(TDS.Functions.WordsForNumBits(NumBits), True, FilterValueToAFI(FilterValue))
	End Function

	Public Shared Function Gen2PCToFilterValue(ByVal Gen2PC As UInt16) As FilterValues
		Return AFIToFilterValue(TDS.Functions.GetAFIFromPC(Gen2PC))
	End Function

	Public Shared Function IsValidGen2PC(ByVal Gen2PC As UInt16) As Boolean
		' Check size indicator, NSI toggle, and AFI value according to the requirements for this tag.
		If Not (TDS.Functions.GetNumWordsFromPC(Gen2PC) = TDS.Functions.WordsForNumBits(NumBits)) Then Return False
		' Rejects a PC whose NSI toggle bit is clear, matching the True passed when
		' FilterValueToGen2PC builds one.
		If Not (TDS.Functions.GetNSIToggleBitFromPC(Gen2PC)) Then Return False
		Dim AFI As Byte = TDS.Functions.GetAFIFromPC(Gen2PC)
		Try
			' if AFI conversion fails, invalid; as in the constructor, only AFI 8 to 10 are taken:
			If AFI < 8 OrElse AFI > 10 Then Return False
			AFIToFilterValue(AFI)
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

#End Region

#Region "Shared structures between objects"

	''' <summary>
	''' Lets the shared base code report this subclass's scheme name and URI tag type.
	''' </summary>
	Protected Overrides ReadOnly Property _EncodingScheme As String
		Get
			Return EncodingScheme
		End Get
	End Property
	Protected Overrides ReadOnly Property _UriTagType As String
		Get
			Return UriTagType
		End Get
	End Property

#End Region

#Region "Property level validation"

	Protected Shared Sub ValidateFilterValue(ByVal FilterValue As FilterValues)
		If CByte(FilterValue) < MinFilterValue Or CByte(FilterValue) > MaxFilterValue Then
			Throw New TDS.EPCFieldOutOfRangeException(EncodingScheme, NameOf(FilterValue), FilterValue, MinFilterValue, MaxFilterValue)
		End If
	End Sub

#End Region

#Region "Field entry (data) validation and formattting functions"

	Protected Shared Function DecodeSerialNbrPrefix(ByVal EncodedJobPrefix As Byte()) As String
		If EncodedJobPrefix Is Nothing Then Return String.Empty
		If EncodedJobPrefix.Length > MaxSerialNbrPrefixLength Then
			Throw New TDS.EPCFieldOutOfRangeException(EncodingScheme, NameOf(EncodedJobPrefix), EncodedJobPrefix, MinSerialNbrPrefixValue, MaxSerialNbrPrefixValue)
		End If
		Dim ret As String = String.Empty
		' Fill the return, one character at a time
		Try
			For Each c In EncodedJobPrefix
				' A zero byte discards everything collected so far, so leading zero padding drops
				' out: {0, 65, 66} decodes to "AB", while {65, 0, 66} decodes to "B".
				If c = 0 Then
					ret = String.Empty
				ElseIf c >= MinSerialNbrPrefixValue AndAlso c <= MaxSerialNbrPrefixValue Then
					' Bytes outside A to Z are skipped without error; only the pattern check below
					' can reject the result.
					ret &= ChrW(c)
				End If
			Next
		Catch ex As Exception
			Throw New TDS.EPCFieldInvalidException(EncodingScheme, NameOf(EncodedJobPrefix), EncodedJobPrefix, "The serial number prefix could not be decoded.")
		End Try
		' An empty result, including the all-zero case, skips the format check and is returned as
		' is.
		If (Not String.IsNullOrEmpty(ret)) AndAlso (Not Regex.IsMatch(ret, RegexValidationSNPrefix)) Then
			Throw New TDS.EPCFieldInvalidException(EncodingScheme, NameOf(EncodedJobPrefix), EncodedJobPrefix, Err_Str_SNPInvalidFormat)
		End If
		Return ret
	End Function

	Protected Shared Function EncodeSerialNbrPrefix(ByVal SerialNbrPrefix As String) As Byte()
		If SerialNbrPrefix.Length > MaxSerialNbrPrefixLength Then
			Throw New TDS.EPCFieldOutOfRangeException(EncodingScheme, NameOf(SerialNbrPrefix), SerialNbrPrefix, 0, MaxSerialNbrPrefixLength)
		End If
		If (Not String.IsNullOrEmpty(SerialNbrPrefix)) AndAlso (Not Regex.IsMatch(SerialNbrPrefix, RegexValidationSNPrefix)) Then
			Throw New TDS.EPCFieldInvalidException(EncodingScheme, NameOf(SerialNbrPrefix), Err_Str_SNPInvalidCharacter)
		End If
		' Letters A to Z encode as one byte each in UTF-8, so "AB" becomes {65, 66}.
		Return System.Text.Encoding.UTF8.GetBytes(SerialNbrPrefix)
	End Function

	Public Function IsSerialNbrPrefixValid(ByVal SNPrefix As String) As Boolean
		Dim ret As Boolean = True
		Try
			' A null or empty prefix counts as valid.
			If Not String.IsNullOrEmpty(SNPrefix) Then ret = Regex.IsMatch(SNPrefix, RegexValidationSNPrefix)
		Catch ex As Exception
			Logger.AppLogger.LogMsg(Logger.LogLevel.Error,
									NameOf(AlderexTags) & "." & NameOf(IsSerialNbrPrefixValid) & " EXCEPTION",
									ex.Message & " Full Exception: " & ex.ToString)
		End Try
		Return ret
	End Function

#End Region

	''' <summary>
	''' Creates an instance of a CabinetTrk-128 tag. 
	''' </summary>
	''' <param name="Gen2PC">The 16-bit Generation 2 Protocol Control (Gen 2 PC) word. This value determines the interpretation of the remainder of the Gen2 EPC. Refer to the Gen2 specifications for more detailed information on creating this word.</param>
	''' <param name="EPCData">EPC formatted data for a CabinetTrk-128 tag EPC, including the product type, year, day of year (DOY), serial number prefix, and serial number suffix values.</param>
	''' <remarks>If values are invalid, use a different constructor to create a tag object.</remarks>
	Protected Friend Sub New(ByVal Gen2PC As UInt16,
						  ByVal EPCData As UInt16())
		' Check the AFI component before we go farther
		Dim AFI As Byte = TDS.Functions.GetAFIFromPC(Gen2PC)
		' Only AFI 8, 9 and 10 are accepted, which FilterValueToAFI produces for SingleItem,
		' Grouping and Pallet; filter values 3 to 7 (AFI 11 to 15) are rejected here even though
		' ValidateFilterValue allows up to 7.
		Select Case AFI
			Case 8 To 10
				' valid AFI, continue
			Case Else
				Throw New ArgumentException(String.Format(Err_Str_UnrecognizedGen2PC_Msg, Gen2PC, AFI), NameOf(Gen2PC))
		End Select
		' The base tag is initialized only after the AFI check, so a rejected PC never yields a
		' partly built object.
		InitMelleLioTag(NumBits, Gen2PC, EPCData)
	End Sub


End Class
