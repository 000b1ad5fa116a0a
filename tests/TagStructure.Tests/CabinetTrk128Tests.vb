Imports DrabeVia.Melrefen.TagStructure
Imports RenleTro.RFID.EPCglobal.TDS
Imports Xunit

Public Class CabinetTrk128Tests
    ' PC: 8 words, toggle set, AFI 9 (filter 1). Type 4, year 2027 (stored 3), day 45, prefix "AB", suffix 0x0123456789ABCDEF.
    Private Const Pc As UShort = &H4109US
    Private ReadOnly Words As UShort() = {&H0US, &H2006US, &H2D00US, &H4142US, &H123US, &H4567US, &H89ABUS, &HCDEFUS}

    ''' <summary>
    ''' xUnit builds a new instance of this class for every test, so the factory registration runs
    ''' before each test; EPCEncodingFactory.Create and TryParse below only return a CabinetTrk128
    ''' once it has been registered.
    ''' </summary>
    Public Sub New()
        CabinetTrk128Factory.Register()
    End Sub

    ''' <summary>
    ''' The expected values are the ones in the header comment, with ID_Only as its filter 1 and
    ''' 81985529216486895 as the decimal form of the suffix 0x0123456789ABCDEF.
    ''' </summary>
    Private Shared Sub AssertFields(tag As CabinetTrk128)
        Assert.Equal(CabinetTrk128.Tag_Type.Cabinet, tag.TagType)
        Assert.Equal(2027US, tag.Year)
        Assert.Equal(45US, tag.DOY)
        Assert.Equal("AB", tag.SerialNbrPrefix)
        Assert.Equal(81985529216486895UL, tag.SerialNbrSuffix)
        Assert.Equal(CabinetTrk128.FilterValues.ID_Only, tag.FilterValue)
    End Sub

    <Fact>
    Public Sub DecodesReadFromPcWordsAndHex()
        ' The same tag reaches the checks three ways: through the factory, through the PC word and
        ' data words, and as one hex string.
        Assert.IsType(Of CabinetTrk128)(EPCEncodingFactory.Create(Pc, Words))
        AssertFields(CabinetTrk128.TryConvertTagDataToCabinetTrk128(Pc, Words))
        ' The hex string is Pc followed by the eight Words, each written as four hex digits.
        AssertFields(CabinetTrk128.TryConvertTagHexToCabinetTrk128("4109000020062D0041420123456789ABCDEF"))
    End Sub

    <Fact>
    Public Sub BuildsTagAndParsesItsUriBack()
        ' Filter ID_Plus shows as the leading 2 of the encoding string.
        Dim tag As New CabinetTrk128(CabinetTrk128.FilterValues.ID_Plus, CabinetTrk128.Tag_Type.Inventory, 2030, 100, "XYZ1234567890123")
        Assert.Equal("410A0000600C6458595A0000011F71FB04CB", tag.GetHexStringFull())
        Assert.Equal("2.Inventory.2030.100.XYZ1234567890123", tag.GetEncodingString())
        Dim uri As String = tag.GetTagUriString()
        ' The URI splits the serial "XYZ1234567890123" into its letter prefix "XYZ" and a suffix
        ' padded with zeros to 20 digits, and writes year 2030 as 006.
        Assert.Equal("urn:mellelio:tag:cabinettrk-128:2.12.006.100.XYZ.00000001234567890123", uri)
        Assert.True(tag.Equals(CabinetTrk128.ParseTagEncodingURI(uri)))
        ' The parser also takes the URI without its "urn:mellelio:tag:" scheme part.
        Assert.True(tag.Equals(CabinetTrk128.ParseTagEncodingURI(uri.Substring("urn:mellelio:tag:".Length))))
        Dim parsed As EPCEncoding = Nothing
        Assert.True(EPCEncodingFactory.TryParse(uri, parsed))
        Assert.Equal(0, CabinetTrk128.Compare(tag, TryCast(parsed, CabinetTrk128)))
    End Sub

    <Fact>
    Public Sub NonZeroReservedFieldIsRefused()
        ' The clone leaves the Words field as it was, so only this copy carries the reserved bit.
        Dim data = CType(Words.Clone(), UShort())
        data(0) = &H8000US
        ' The conversion still yields a tag; the bad reserved value shows only when Reserved_1 is
        ' read or written, which is why both are asserted.
        Dim tag = CabinetTrk128.TryConvertTagDataToCabinetTrk128(Pc, data)
        Assert.Throws(Of EPCFieldOutOfRangeException)(Function() tag.Reserved_1)
        Assert.Throws(Of EPCFieldOutOfRangeException)(Sub() tag.Reserved_1 = 1)
    End Sub

    <Fact>
    Public Sub UnknownAfiIsRefused()
        ' A PC word that differs from Pc only in its last hex digit gives Nothing, not an
        ' exception, both as data and as hex, and IsValidGen2PC rejects it.
        Assert.Null(CabinetTrk128.TryConvertTagDataToCabinetTrk128(&H410BUS, Words))
        Assert.Null(CabinetTrk128.TryConvertTagHexToCabinetTrk128("410B000020062D0041420123456789ABCDEF"))
        Assert.False(CabinetTrk128.IsValidGen2PC(&H410BUS))
        ' A foreign tag (SGTIN-96) as the reader reports it, with its own PC word.
        Assert.Null(CabinetTrk128.TryConvertTagHexToCabinetTrk128("30003034257BF7194E4000001A85"))
    End Sub

    <Fact>
    Public Sub BadPrefixCharacterIsRefused()
        ' Unlike "XYZ1234567890123", this serial has a letter after a digit, and the constructor
        ' throws; the URI case refuses the lowercase prefix "ab" with a URI exception instead.
        Assert.Throws(Of EPCFieldInvalidException)(Function() New CabinetTrk128(0, CabinetTrk128.Tag_Type.Door, 2027, 45, "A1B42"))
        Assert.Throws(Of EPCUriInvalidException)(Function() CabinetTrk128.ParseTagEncodingURI("urn:mellelio:tag:cabinettrk-128:1.4.003.45.ab.00000000000000000042"))
    End Sub
End Class
