' Stands in for the maker's RenleTro.RFID.EPCglobal.TDS library: EPC memory, encodings and non-EPC tags.
Namespace RenleTro.RFID.EPCglobal.TDS

    ''' <summary>A Gen2 PC word with its EPC data words.</summary>
    <CLSCompliant(False)>
    Public Class EPCMemory
        Protected mProtocolControl As UShort
        Protected mEPCData As UShort()

        Public ReadOnly Property ProtocolControl As UShort
            Get
                Return mProtocolControl
            End Get
        End Property

        Public ReadOnly Property AFI As Byte
            Get
                Return Functions.GetAFIFromPC(mProtocolControl)
            End Get
        End Property

        Public Function GetEPCData() As UShort()
            Return CType(mEPCData.Clone(), UShort())
        End Function

        ''' <summary>The data words as hex, four digits each.</summary>
        Public Function GetHexString() As String
            Return String.Concat(mEPCData.Select(Function(w) w.ToString("X4")))
        End Function

        ''' <summary>The PC word followed by the data words, as hex.</summary>
        Public Function GetHexStringFull() As String
            Return mProtocolControl.ToString("X4") & GetHexString()
        End Function

        ''' <summary>Orders by PC word, then data words; Nothing sorts first.</summary>
        Public Shared Function Compare(v1 As EPCMemory, v2 As EPCMemory) As Integer
            If v1 Is Nothing OrElse v2 Is Nothing Then Return If(v1 Is Nothing, 0, 1) - If(v2 Is Nothing, 0, 1)
            Dim c As Integer = v1.mProtocolControl.CompareTo(v2.mProtocolControl)
            If c <> 0 Then Return c
            For i = 0 To Math.Min(v1.mEPCData.Length, v2.mEPCData.Length) - 1
                c = v1.mEPCData(i).CompareTo(v2.mEPCData(i))
                If c <> 0 Then Return c
            Next
            Return v1.mEPCData.Length.CompareTo(v2.mEPCData.Length)
        End Function
    End Class

    ''' <summary>An EPC in some encoding; this base class is the raw form (urn:epc:raw:Bits[.xAFI].xHex).</summary>
    <CLSCompliant(False)>
    Public Class EPCEncoding
        Inherits EPCMemory
        Protected mNumBits As Integer

        Protected Sub New()
        End Sub

        Friend Sub New(Gen2PC As UShort, EPCData As UShort())
            mProtocolControl = Gen2PC
            mEPCData = EPCData
            ' The bit count comes from the array length, such as 6 words giving 96. In Gen2
            ' memory, the EPC length is given by the length field of the PC word, which this stub
            ' ignores.
            mNumBits = EPCData.Length * 16
        End Sub

        Public Shared Function CreateEPCDataArray(NumWords As Integer) As UShort()
            Return New UShort(NumWords - 1) {}
        End Function

        Public Overridable ReadOnly Property UriTagPrefix As String
            Get
                Return "urn:epc:raw:"
            End Get
        End Property

        Public Overridable Function GetEncodingString() As String
            Dim afiPart As String = If(Functions.GetNSIToggleBitFromPC(mProtocolControl), "x" & AFI.ToString("X2") & ".", "")
            Return mNumBits & "." & afiPart & "x" & GetHexString()
        End Function

        Public Overridable Function GetTagUriString() As String
            Return UriTagPrefix & GetEncodingString()
        End Function

        Public Overrides Function ToString() As String
            Return GetTagUriString()
        End Function
    End Class

    ''' <summary>Base of tags whose PC toggle bit is set: their AFI names the scheme, fields are bit ranges.</summary>
    <CLSCompliant(False)>
    Public MustInherit Class NonEPCTag
        Inherits EPCEncoding

        Protected MustOverride ReadOnly Property _EncodingScheme As String

        Public MustOverride Overrides Function GetEncodingString() As String

        Protected Sub InitNonEPCTag(NumBits As Integer, Gen2PC As UShort, EPCData As UShort())
            If EPCData Is Nothing OrElse EPCData.Length < Functions.WordsForNumBits(NumBits) Then
                Throw New ArgumentException(String.Format("{0} bits need {1} EPC words.", NumBits, Functions.WordsForNumBits(NumBits)), NameOf(EPCData))
            End If
            mNumBits = NumBits
            mProtocolControl = Gen2PC
            mEPCData = EPCData
        End Sub

        ' Bit NumBits-1 is the top bit of the first data word; fields run from MSB down to LSB.
        Private Function ReadBits(MSB As Integer, LSB As Integer) As ULong
            Dim v As ULong = 0
            For b = MSB To LSB Step -1
                Dim o As Integer = mNumBits - 1 - b
                v = (v << 1) Or CULng((mEPCData(o \ 16) >> (15 - o Mod 16)) And 1US)
            Next
            Return v
        End Function

        Private Sub WriteBits(MSB As Integer, LSB As Integer, Value As ULong)
            For b = LSB To MSB
                Dim o As Integer = mNumBits - 1 - b
                Dim mask As UShort = CUShort(1 << (15 - o Mod 16))
                mEPCData(o \ 16) = If(((Value >> (b - LSB)) And 1UL) = 1UL, mEPCData(o \ 16) Or mask, mEPCData(o \ 16) And Not mask)
            Next
        End Sub

        Private Shared Function FitsBits(MSB As Integer, LSB As Integer, Value As ULong) As Boolean
            Return MSB - LSB >= 63 OrElse (Value >> (MSB - LSB + 1)) = 0UL
        End Function

        Protected Function IsEPCFieldInRange(Name As String, MSB As Integer, LSB As Integer, Min As ULong, Max As ULong) As Boolean
            Dim v As ULong = ReadBits(MSB, LSB)
            Return v >= Min AndAlso v <= Max
        End Function

        Protected Function GetEPCField(Name As String, MSB As Integer, LSB As Integer, Min As ULong, Max As ULong) As ULong
            Dim v As ULong = ReadBits(MSB, LSB)
            If v < Min OrElse v > Max Then Throw New EPCFieldOutOfRangeException(_EncodingScheme, Name, v, Min, Max)
            Return v
        End Function

        Protected Sub SetEPCField(Name As String, MSB As Integer, LSB As Integer, Min As ULong, Max As ULong, Value As ULong)
            If Value < Min OrElse Value > Max OrElse Not FitsBits(MSB, LSB, Value) Then
                Throw New EPCFieldOutOfRangeException(_EncodingScheme, Name, Value, Min, Max)
            End If
            WriteBits(MSB, LSB, Value)
        End Sub

        ''' <summary>Reads the field as elements of BitsPerElement bits, MSB first, and decodes them.</summary>
        Protected Function GetEPCField(Name As String, MSB As Integer, LSB As Integer, BitsPerElement As Integer, Decoder As Func(Of Byte(), String)) As String
            Dim n As Integer = (MSB - LSB + 1) \ BitsPerElement
            Dim bytes(n - 1) As Byte
            For i = 0 To n - 1
                bytes(i) = CByte(ReadBits(MSB - i * BitsPerElement, MSB - (i + 1) * BitsPerElement + 1))
            Next
            Return Decoder(bytes)
        End Function

        ''' <summary>Encodes the value and writes its elements right-aligned, zero elements in front.</summary>
        Protected Sub SetEPCField(Name As String, MSB As Integer, LSB As Integer, BitsPerElement As Integer, Encoder As Func(Of String, Byte()), Value As String)
            Dim n As Integer = (MSB - LSB + 1) \ BitsPerElement
            Dim bytes As Byte() = Encoder(Value)
            If bytes.Length > n Then Throw New EPCFieldOutOfRangeException(_EncodingScheme, Name, Value, 0, n)
            For i = 0 To n - 1
                Dim j As Integer = i - (n - bytes.Length)
                WriteBits(MSB - i * BitsPerElement, MSB - (i + 1) * BitsPerElement + 1, If(j < 0, 0UL, CULng(bytes(j))))
            Next
        End Sub
    End Class

    ''' <summary>An SGTIN-96 EPC (header 0x30); no field accessors are called in this tree.</summary>
    <CLSCompliant(False)>
    Public Class SGTIN96
        Inherits EPCEncoding

        ''' <summary>
        ''' Nothing is overridden, so ToString gives the raw URI (urn:epc:raw:96.x followed by the
        ''' hex) rather than the Tag Data Standard form urn:epc:tag:sgtin-96:…, and no SGTIN field
        ''' is decoded.
        ''' </summary>
        Friend Sub New(Gen2PC As UShort, EPCData As UShort())
            MyBase.New(Gen2PC, EPCData)
        End Sub
    End Class

End Namespace
