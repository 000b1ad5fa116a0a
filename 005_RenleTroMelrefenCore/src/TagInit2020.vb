' Defines a serializable message that carries a record id, two identifiers, two status strings and
' a timestamp on top of CoreMessage. Only the DataMember-marked properties are serialized, in
' order 0 to 5, and each is required when deserializing. Callers fill it through the six-value
' constructor or pass an error code and text to the base.
Imports System.Runtime.Serialization
Imports System.ServiceModel

<Serializable(), DataContract(), DebuggerDisplay("{ToString(),nq}")>
Public Class TagInit2020 : Inherits CoreMessage
    ''' <summary>
    ''' Public fields can be set directly without going through the properties, but only the
    ''' properties are serialized.
    ''' </summary>
    Public _RecId As ULong
    Public _MelrefenId As String
    Public _StationId As String
    Public _Status2020 As String
    Public _StatusCabTrk As String
    Public _TimeStamp As Date

    <DataMember(IsRequired:=True, Order:=0)> Public Property RecId As ULong
        Get
            Return _RecId
        End Get
        Set(value As ULong)
            _RecId = value
        End Set
    End Property
    <DataMember(IsRequired:=True, Order:=1)> Public Property MelrefenId As String
        Get
            Return _MelrefenId
        End Get
        Set(value As String)
            _MelrefenId = value
        End Set
    End Property
    <DataMember(IsRequired:=True, Order:=2)> Public Property StationId As String
        Get
            Return _StationId
        End Get
        Set(value As String)
            _StationId = value
        End Set
    End Property
    <DataMember(IsRequired:=True, Order:=3)> Public Property Status2020 As String
        Get
            Return _Status2020
        End Get
        Set(value As String)
            _Status2020 = value
        End Set
    End Property
    <DataMember(IsRequired:=True, Order:=4)> Public Property StatusCabTrk As String
        Get
            Return _StatusCabTrk
        End Get
        Set(value As String)
            _StatusCabTrk = value
        End Set
    End Property
    <DataMember(IsRequired:=True, Order:=5)> Public Property TimeStamp As Date
        Get
            Return _TimeStamp
        End Get
        Set(value As Date)
            _TimeStamp = value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub
    Public Sub New(RecId As Long, MelrefenId As String, StationId As String, Status2020 As String, StatusCabTrk As String, TimeStamp As DateTime)
        MyBase.New()
        ' CULng fits the signed argument into a ULong, so a negative RecId such as -1 raises an
        ' overflow error under Visual Basic's default checked conversion.
        Me.RecId = CULng(RecId)
        Me.MelrefenId = MelrefenId
        Me.StationId = StationId
        Me.Status2020 = Status2020
        Me.StatusCabTrk = StatusCabTrk
        Me.TimeStamp = TimeStamp
    End Sub
    Public Overrides Function ToString() As String
        ' Values are joined without quoting, so a comma inside a string field adds a separator.
        ' Nothing strings print empty, and the date uses the current culture's format.
        Return String.Format("{0},{1},{2},{3},{4},{5}", _RecId.ToString, _MelrefenId, _StationId, _Status2020, _StatusCabTrk, _TimeStamp.ToString)
    End Function
End Class
