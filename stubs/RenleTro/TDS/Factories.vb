' Stands in for the maker's RenleTro.RFID.EPCglobal.TDS library: tag factories, Gen2 PC functions and EPC exceptions.
Imports System.Text.RegularExpressions

Namespace RenleTro.RFID.EPCglobal.TDS

    ''' <summary>A scheme's factory for non-EPC tags, chosen by AFI or by tag URI.</summary>
    <CLSCompliant(False)>
    Public MustInherit Class NonEPCTagSubFactory
        Public MustOverride Function IsValidAFI(AFI As Byte) As Boolean
        Public MustOverride Function IsValidTagEncoding(Uri As String) As Boolean
        Public MustOverride Function Create(Gen2PC As UShort, EPCData() As UShort) As NonEPCTag
        Public MustOverride Function Create(NumBits As Integer, Gen2PC As UShort, EPCData() As UShort) As NonEPCTag
        Public MustOverride Function ParseTagEncodingUri(Uri As String) As NonEPCTag
    End Class

    <CLSCompliant(False)>
    Public NotInheritable Class NonEPCTagFactory
        Private Shared ReadOnly sFactories As New List(Of NonEPCTagSubFactory)

        Public Shared Sub Register(SubFactory As NonEPCTagSubFactory)
            SyncLock sFactories
                If Not sFactories.Contains(SubFactory) Then sFactories.Add(SubFactory)
            End SyncLock
        End Sub

        Private Shared Function Registered() As NonEPCTagSubFactory()
            SyncLock sFactories
                Return sFactories.ToArray()
            End SyncLock
        End Function

        ''' <summary>The first tag made by a factory that takes this AFI, or Nothing.</summary>
        Friend Shared Function Create(Gen2PC As UShort, EPCData() As UShort) As NonEPCTag
            Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
            For Each f In Registered().Where(Function(x) x.IsValidAFI(AFI))
                Dim tag As NonEPCTag = f.Create(Gen2PC, EPCData)
                If tag IsNot Nothing Then Return tag
            Next
            Return Nothing
        End Function

        Friend Shared Function ParseTagEncodingUri(Uri As String) As NonEPCTag
            Dim f = Registered().FirstOrDefault(Function(x) x.IsValidTagEncoding(Uri))
            Return If(f Is Nothing, Nothing, f.ParseTagEncodingUri(Uri))
        End Function
    End Class

    <CLSCompliant(False)>
    Public NotInheritable Class EPCEncodingFactory
        Private Const RawUriPattern As String = "^(?i)urn:epc:raw:(\d+)\.(?:x([0-9a-f]{2})\.)?x([0-9a-f]*)$"

        ''' <summary>Non-EPC PCs (toggle set) go to the registered scheme factories; SGTIN-96 by header; else the raw encoding.</summary>
        Public Shared Function Create(Gen2PC As UShort, EPCData() As UShort) As EPCEncoding
            Dim ret As EPCEncoding = Nothing
            If Functions.GetNSIToggleBitFromPC(Gen2PC) Then
                ret = NonEPCTagFactory.Create(Gen2PC, EPCData)
            ElseIf EPCData.Length = 6 AndAlso (EPCData(0) >> 8) = &H30 Then
                ret = New SGTIN96(Gen2PC, EPCData)
            End If
            Return If(ret, New EPCEncoding(Gen2PC, EPCData))
        End Function

        ''' <summary>Hex of the PC word followed by as many data words as the PC's length field says.</summary>
        Public Shared Function TryParseHex(Hex As String, ByRef EPC As EPCEncoding) As Boolean
            EPC = Nothing
            Dim words As UShort() = HexToWords(Hex)
            If words Is Nothing OrElse words.Length < 1 OrElse Functions.GetNumWordsFromPC(words(0)) <> words.Length - 1 Then Return False
            EPC = Create(words(0), words.Skip(1).ToArray())
            Return True
        End Function

        Public Shared Function TryParseRawUri(Uri As String, ByRef EPC As EPCEncoding) As Boolean
            EPC = Nothing
            Dim m As Match = Regex.Match(If(Uri, ""), RawUriPattern)
            If Not m.Success Then Return False
            Dim words As UShort() = HexToWords(m.Groups(3).Value)
            Dim numWords As Integer = Functions.WordsForNumBits(CInt(m.Groups(1).Value))
            If words Is Nothing OrElse words.Length <> numWords Then Return False
            Dim toggle As Boolean = m.Groups(2).Success
            Dim pc As UShort = Functions.EncodeProtocolControl(numWords, toggle, If(toggle, Convert.ToByte(m.Groups(2).Value, 16), CByte(0)))
            EPC = Create(pc, words)
            Return True
        End Function

        ''' <summary>A raw URI, a tag URI of a registered scheme, or full hex.</summary>
        Public Shared Function TryParse(Str As String, ByRef EPC As EPCEncoding) As Boolean
            EPC = Nothing
            If String.IsNullOrEmpty(Str) Then Return False
            If Regex.IsMatch(Str, RawUriPattern) Then Return TryParseRawUri(Str, EPC)
            If Str.StartsWith("urn:", StringComparison.OrdinalIgnoreCase) Then
                Try
                    EPC = NonEPCTagFactory.ParseTagEncodingUri(Str)
                Catch ex As Exception
                    EPC = Nothing
                End Try
                Return EPC IsNot Nothing
            End If
            Return TryParseHex(Str, EPC)
        End Function

        Private Shared Function HexToWords(Hex As String) As UShort()
            If Hex Is Nothing OrElse Hex.Length Mod 4 <> 0 OrElse Not Regex.IsMatch(Hex, "^[0-9A-Fa-f]*$") Then Return Nothing
            Return Enumerable.Range(0, Hex.Length \ 4).Select(Function(i) Convert.ToUInt16(Hex.Substring(i * 4, 4), 16)).ToArray()
        End Function
    End Class

    ''' <summary>Gen2 PC word: bits 15-11 EPC length in words, bit 8 toggle (set: non-EPC), bits 7-0 AFI when the toggle is set.</summary>
    <CLSCompliant(False)>
    Public NotInheritable Class Functions
        Public Shared Function WordsForNumBits(NumBits As Integer) As Integer
            Return (NumBits + 15) \ 16
        End Function

        Public Shared Function EncodeProtocolControl(NumWords As Integer, Toggle As Boolean, AFI As Byte) As UShort
            Return CUShort(((NumWords And &H1F) << 11) Or If(Toggle, &H100 Or AFI, 0))
        End Function

        Public Shared Function GetNumWordsFromPC(Gen2PC As UShort) As Integer
            Return Gen2PC >> 11
        End Function

        Public Shared Function GetNSIToggleBitFromPC(Gen2PC As UShort) As Boolean
            Return (Gen2PC And &H100US) <> 0
        End Function

        Public Shared Function GetAFIFromPC(Gen2PC As UShort) As Byte
            Return If(GetNSIToggleBitFromPC(Gen2PC), CByte(Gen2PC And &HFFUS), CByte(0))
        End Function
    End Class

    Public Class EPCUriInvalidException
        Inherits Exception
        Public Sub New(Scheme As String, Uri As String)
            MyBase.New(String.Format("'{1}' is not a valid {0} URI.", Scheme, Uri))
        End Sub
    End Class

    Public Class EPCFieldOutOfRangeException
        Inherits Exception
        Public Sub New(Scheme As String, Field As String, Value As Object, Min As Object, Max As Object)
            MyBase.New(String.Format("{0} field {1} value {2} is outside {3} to {4}.", Scheme, Field, ValueText(Value), Min, Max))
        End Sub
        Friend Shared Function ValueText(Value As Object) As String
            Dim b = TryCast(Value, Byte())
            Return If(b Is Nothing, CStr(If(Value, "")), BitConverter.ToString(b))
        End Function
    End Class

    Public Class EPCFieldInvalidException
        Inherits Exception
        Public Sub New(Scheme As String, Field As String, Message As String)
            MyBase.New(String.Format("{0} field {1}: {2}", Scheme, Field, Message))
        End Sub
        Public Sub New(Scheme As String, Field As String, Value As Object, Message As String)
            MyBase.New(String.Format("{0} field {1} value {2}: {3}", Scheme, Field, EPCFieldOutOfRangeException.ValueText(Value), Message))
        End Sub
    End Class

End Namespace
