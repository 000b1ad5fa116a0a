Imports System.Runtime.InteropServices
Imports RenleTro.RFID.EPCglobal.TDS

''' <summary>
''' Derived from <see cref="NonEPCTagSubFactory"/>, provides
''' factory methods for CAB-DV User Memory.
''' </summary>
<CLSCompliant(False)>
Public Class CabinetTrk128Factory
    Inherits NonEPCTagSubFactory

#Region "Class Data"

    ''' <summary>
    ''' Singleton instance.
    ''' </summary>
    Protected Shared mInstance As CabinetTrk128Factory = New CabinetTrk128Factory()

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Create the singleton instance.
    ''' </summary>
    Protected Sub New()
    End Sub

#End Region

#Region "Class Properties"

    ''' <summary>
    ''' Get the singleton instance of this class.
    ''' </summary>
    ''' <returns>This class's Singleton instance.</returns>
    Public Shared ReadOnly Property Instance As CabinetTrk128Factory
        Get
            Return mInstance
        End Get
    End Property

#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Register this class with the <see cref="NonEPCTagFactory"/>.
    ''' </summary>
    Public Shared Sub Register()
        ' This registers the same object that Instance returns.
        NonEPCTagFactory.Register(mInstance)
    End Sub

    ''' <summary>
    ''' Determine if an AFI is valid for creating CAB-DV tags.
    ''' </summary>
    ''' <param name="AFI">AFI value to test.</param>
    ''' <returns>True if the AFI is in the AFI range for CAB-DV tags (8 to 10); otherwise, false.</returns>
    Public Overrides Function IsValidAFI(AFI As Byte) As Boolean
        ' The range is inclusive, so 8, 9 and 10 pass while 7 and 11 fail.
        Select Case AFI
            Case 8 To 10
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Determine if a Tag Encoding URI is valid for creating CAB-DV tags.
    ''' </summary>
    ''' <param name="Uri">Tag Encoding URI to test.</param>
    ''' <returns>True if the URI matches one of the valid CAB-DV URI types; otherwise, false.</returns>
    Public Overrides Function IsValidTagEncoding(Uri As String) As Boolean
        ' The full tag URI form that CabinetTrk128 writes and parses. A null Uri makes
        ' Regex.IsMatch throw.
        Return Text.RegularExpressions.Regex.IsMatch(Uri, CabinetTrk128.UriRegexPatternTag)
    End Function

    ''' <summary>
    ''' Try to create a <see cref="CabinetTrk128"/> instance from a particular set of EPC words.
    ''' </summary>
    ''' <param name="Gen2PC">Gen2 PC to examine.</param>
    ''' <param name="EPCData">EPC words.</param>
    ''' <returns>
    ''' A new <see cref="CabinetTrk128"/> instance created from the given bytes if the Gen2 PC bits are correct; otherwise, 
    ''' nothing
    ''' </returns>
    Public Overloads Overrides Function Create(Gen2PC As UShort, EPCData() As UShort) As NonEPCTag
        ' Both overloads share the same PC and validity checks.
        Return Create(-1, Gen2PC, EPCData)
    End Function

    ''' <summary>
    ''' Try to create a <see cref="CabinetTrk128"/> instance from a particular set of EPC words.
    ''' </summary>
    ''' <param name="NumBits">Number of valid bits of data in EPCData.</param>
    ''' <param name="Gen2PC">Gen2 PC to examine.</param>
    ''' <param name="EPCData">EPC words.</param>
    ''' <returns>
    ''' A new <see cref="CabinetTrk128"/> instance created from the given bytes if the Gen2 PC bits are correct; otherwise, 
    ''' nothing
    ''' </returns>
    Public Overloads Overrides Function Create(NumBits As Integer, Gen2PC As UShort, EPCData() As UShort) As NonEPCTag
        ' The PC is checked before any tag is built, so a wrong PC never constructs an object.
        If Not CabinetTrk128.IsValidGen2PC(Gen2PC) Then
            Return Nothing
        End If
        Dim Result As New CabinetTrk128(Gen2PC, EPCData)
        ' A tag that fails its own check is returned as Nothing, the same as a wrong PC.
        If Not Result.IsValid() Then
            Result = Nothing
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Try to create a <see cref="CabinetTrk128"/> instance from an Tag Encoding URI string.
    ''' </summary>
    ''' <param name="Uri">URI string.</param>
    ''' <returns>
    ''' A new <see cref="CabinetTrk128"/> instance if the URI string is in the correct form; otherwise, 
    ''' nothing
    ''' </returns>
    Public Overrides Function ParseTagEncodingUri(Uri As String) As NonEPCTag
        ' Parsing is left to CabinetTrk128. IsValidTagEncoding is not called here, so any URI
        ' check comes from that method alone.
        Return CabinetTrk128.ParseTagEncodingURI(Uri)
    End Function

#End Region

End Class
