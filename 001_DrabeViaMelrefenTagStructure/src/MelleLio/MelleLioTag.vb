' Provides an abstract tag base on top of NonEPCTag for tags whose URI has the form
' urn:mellelio:tag:<type>:<body>, with subclasses supplying the type through _UriTagType. The
' first EPC data word holds a header byte in its high eight bits and a sub-header byte in its low
' eight bits: the Header and SubHeader properties read them, and the shared CreateEPCDataArray
' writes them. The parameterised constructors encode a protocol control word or accept one
' ready-made, then call InitMelleLioTag, which hands off to the base initializer; its
' five-argument overload also rejects data whose first word carries the wrong bytes.
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID.EPCglobal.TDS

Namespace MelleLio

''' <summary>
''' RenleTro-specific abstract tag class, based on the Non-EPC Tag class.
''' </summary>
<CLSCompliant(False)> _
<System.Diagnostics.DebuggerDisplay("{ToString(),nq}")> _
Public MustInherit Class MelleLioTag
    Inherits NonEPCTag

    Public Const UrnMelleLioNamespaceId As String = "mellelio"
    Public Const UriMelleLioTagTypePrefix As String = "urn:mellelio:tag:"
    Public Const UriMelleLioTagTypeRegexPattern As String = "[a-z]+-[0-9]+"
    Public Const UriMelleLioTagBodyRegexPattern As String = ".+"
    ''' <summary>
    ''' Joins the prefix, type and body patterns above, anchored at both ends; the Short variant
    ''' below omits the prefix, so a value like "abc-1:xyz" matches it.
    ''' </summary>
    Public Const UriMelleLioTagEncodingRegexPattern As String = "^urn:mellelio:tag:[a-z]+-[0-9]+:.+$"
    Public Const UriMelleLioTagEncodingRegexPatternTagShort As String = "^[a-z]+-[0-9]+:.+$"

    ' override this to set the tag type used in the URI prefix
    Protected MustOverride ReadOnly Property _UriTagType() As String

    Public ReadOnly Property Header() As Byte
        Get
            If mEPCData.Length < 1 Then
                Throw New Exception("Tag does not contain any EPC data words!")
            End If
            ' For example, a first word of &H1234 gives a header of &H12 here and a sub-header of
            ' &H34 below.
            Return CByte(mEPCData(0) >> 8)
        End Get
    End Property

    Public ReadOnly Property SubHeader() As Byte
        Get
            If mEPCData.Length < 1 Then
                Throw New Exception("Tag does not contain any EPC data words!")
            End If
            Return CByte(mEPCData(0) And &HFFUS)
        End Get
    End Property

    Public Overrides ReadOnly Property UriTagPrefix() As String
        Get
            Dim PrefixString As String

            Dim TagTypeString As String = _UriTagType
            ' A tag type of Nothing yields a Nothing prefix rather than "urn:mellelio:tag::".
            If TagTypeString Is Nothing Then
                PrefixString = Nothing
            Else
                ' For a tag type "abc-1" this gives "urn:mellelio:tag:abc-1:".
                PrefixString = UriMelleLioTagTypePrefix & TagTypeString & ":"
            End If

            Return PrefixString
        End Get
    End Property

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal NumBits As Integer, ByVal AFI As Byte)
        MyBase.New()

        ' WordsForNumBits turns the bit count into a word count, which both sizes the data array
        ' on the next line and is encoded into the control word together with the AFI.
        Dim mControlWord As UShort = Functions.EncodeProtocolControl(Functions.WordsForNumBits(NumBits), True, AFI)
        Dim NewEpcData() As UShort = EPCEncoding.CreateEPCDataArray(Functions.WordsForNumBits(NumBits))
        InitMelleLioTag(NumBits, mControlWord, NewEpcData)
    End Sub

    Protected Sub New(ByVal NumBits As Integer, ByVal AFI As Byte, ByVal Header As Byte, ByVal SubHeader As Byte)
        MyBase.New()

        Dim mControlWord As UShort = Functions.EncodeProtocolControl(Functions.WordsForNumBits(NumBits), True, AFI)
        ' Calls the local CreateEPCDataArray overload, so the first word already carries the
        ' header and sub-header.
        Dim NewEpcData() As UShort = CreateEPCDataArray(Functions.WordsForNumBits(NumBits), Header, SubHeader)
        InitMelleLioTag(NumBits, mControlWord, NewEpcData)
    End Sub

    Protected Sub New(ByVal NumBits As Integer, ByVal AFI As Byte, ByVal EPCData() As UShort)
        MyBase.New()

        Dim mControlWord As UShort = Functions.EncodeProtocolControl(Functions.WordsForNumBits(NumBits), True, AFI)
        InitMelleLioTag(NumBits, mControlWord, EPCData)
    End Sub

    ''' <summary>
    ''' Takes an already encoded Gen2 protocol control word, so NumBits is not used to build one
    ''' here.
    ''' </summary>
    Protected Sub New(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData() As UShort)
        MyBase.New()
        InitMelleLioTag(NumBits, Gen2PC, EPCData)
    End Sub

    Protected Overloads Sub InitMelleLioTag(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData() As UShort)
        MyBase.InitNonEPCTag(NumBits, Gen2PC, EPCData)
    End Sub

    Protected Overloads Sub InitMelleLioTag(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData() As UShort, ByVal ExpectedHeaderByte As Byte, ByVal ExpectedSubHeaderByte As Byte)
        ' The checks below index EPCData(0) directly, so they rely on the array being non-empty
        ' after base initialization.
        Call InitMelleLioTag(NumBits, Gen2PC, EPCData)

        Dim Header As Byte = CByte(EPCData(0) >> 8)
        If (Header <> ExpectedHeaderByte) Then
            Throw New ArgumentException(String.Format("Invalid tag header byte {0} (expected {1})", Header, ExpectedHeaderByte), _
                "EPCData")
        End If

        Dim SubHeader As Byte = CByte(EPCData(0) And &HFFUS)
        If (SubHeader <> ExpectedSubHeaderByte) Then
            Throw New ArgumentException(String.Format("Invalid tag sub-header byte {0} (expected {1})", SubHeader, ExpectedSubHeaderByte), _
                "EPCData")
        End If
    End Sub

    Protected Shared Function CreateEPCDataArray(ByVal NumWords As Integer, ByVal Header As Byte, ByVal SubHeader As Byte) As UShort()
        ' The array holds NumWords elements and every word after the first stays zero. With a
        ' header of &H12 and a sub-header of &H34, the first word becomes &H1234. If NumWords is
        ' zero, the array is empty and the assignment to index 0 fails.
        Dim NewEpcData(NumWords - 1) As UShort
        NewEpcData(0) = (CUShort(Header) << 8) Or CUShort(SubHeader)
        Return NewEpcData
    End Function

End Class

End Namespace
