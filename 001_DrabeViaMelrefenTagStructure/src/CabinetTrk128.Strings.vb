' The rest of CabinetTrk128: its texts and format strings, the field constructor and the tag URI writer.
Partial Public Class CabinetTrk128

	' Name used in log titles.
	Private Const AlderexTags As String = EncodingScheme

	' UniqueData: {0} tag type, {1} year, {2} day of year, {3} serial number.
	Private Const Tag_UniqueDataStr As String = "{0}.{1}.{2}.{3}"
	' GetEncodingString: {0} filter value (as a number), {1} UniqueData.
	Private Const Tag_EncodingStr As String = "{0:D}.{1}"
	Private Const Str_Display As String = EncodingScheme & " {0}"
	' Prepended to the short URI form ("cabinettrk-128:...").
	Private Const Tag_Prefix As String = UriMelleLioTagTypePrefix
	' Tag URI body: filter.type.year (stored offset from 2024).day.prefix.suffix (20 digits), as UriRegexPatternTagBody reads it.
	Private Const Tag_UriBodyStr As String = "{0:D}.{1:D}.{2:000}.{3}.{4}.{5:D20}"
	' The serial number prefix: one to three letters A to Z (three bytes of the field).
	Private Const RegexValidationSNPrefix As String = "^[A-Z]{1,3}$"
	Private Const Err_Str_UnrecognizedGen2PC_Msg As String = "Gen2 PC 0x{0:X4} holds AFI 0x{1:X2}, which is not a " & EncodingScheme & " AFI."
	Private Const Err_Str_SNPInvalidFormat As String = "The serial number prefix must be one to three letters A to Z."
	Private Const Err_Str_SNPInvalidCharacter As String = "The serial number prefix may hold only the letters A to Z."

	''' <summary>Creates a tag from its fields; SerialNbr is the prefix letters followed by the suffix digits, as SerialNbr reads.</summary>
	Public Sub New(ByVal FilterValue As FilterValues, ByVal TagType As Tag_Type, ByVal Year As UInt16, ByVal DOY As UInt16, ByVal SerialNbr As String)
		MyBase.New(NumBits, FilterValueToAFI(FilterValue))
		ValidateFilterValue(FilterValue)
		Me.TagType = TagType
		Me.Year = Year
		Me.DOY = DOY
		Dim prefix As String = SerialNbr.TrimEnd("0123456789".ToCharArray())
		SerialNbrPrefix = prefix
		SerialNbrSuffix = CULng(SerialNbr.Substring(prefix.Length))
	End Sub

	''' <summary>The tag URI, urn:mellelio:tag:cabinettrk-128:F.T.YYY.D.PFX.SUFFIX, which ParseTagEncodingURI reads back.</summary>
	Public Overrides Function GetTagUriString() As String
		Return UriTagPrefix & String.Format(Tag_UriBodyStr, FilterValue, TagType, Year - 2024, DOY, SerialNbrPrefix, SerialNbrSuffix)
	End Function

End Class
