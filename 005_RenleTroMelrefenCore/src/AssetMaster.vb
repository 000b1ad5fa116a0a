' Defines the asset record message and a list response that wraps it, both data contracts built on
' CoreMessage. The error constructors pass the code and message to the base. AssetMaster first
' runs its own default constructor, so RecordId is still set.
Imports System.Runtime.Serialization

<Serializable(), DataContract(), DebuggerDisplay("{ToString(),nq}")> _
Public Class AssetMaster
    Inherits CoreMessage
    <DataMember(Order:=0)> Public RecordId As Long
    <DataMember(Order:=1)> Public AssetId As String
    <DataMember(Order:=2)> Public RFIDEPC As String
    <DataMember(Order:=3)> Public RFIDTID As String
    <DataMember(Order:=4)> Public TagFilterValue As Short
    <DataMember(Order:=5)> Public TagType As String
    <DataMember(Order:=6)> Public CreateDate As Date
    <DataMember(Order:=7)> Public LastSeenStation As String
    <DataMember(Order:=8)> Public LastSeen As Date
    <DataMember(Order:=9)> Public Status As String
    <DataMember(Order:=10)> Public LoadDate As Date
    <DataMember(Order:=11)> Public LoadStatus As String
    <DataMember(Order:=12)> Public TimeStamp As Date
    <DataMember(Order:=13)> Public Field1Name As String
    <DataMember(Order:=14)> Public Field1Value As String
    <DataMember(Order:=15)> Public Field2Name As String
    <DataMember(Order:=16)> Public Field2Value As String

    Public Sub New()
        MyBase.new()
        ' This is the only field the constructor sets, so a new instance carries -1 instead of the
        ' Long default 0.
        RecordId = -1
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        Me.New()
        MyBase.ErrCode = ErrCode
        MyBase.ErrMsg = ErrMsg
    End Sub
End Class

<Serializable(), DataContract()>
Public Class AssetMstrListResponse
    Inherits CoreMessage
    ''' <summary>
    ''' IsRequired makes deserialization fail when ListCnt or AssettList is absent. Neither
    ''' constructor fills them, so AssettList stays Nothing until the sender sets it. ListCnt is
    ''' stored separately and never computed from the list.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=0)> Public ListCnt As Integer
    <DataMember(IsRequired:=True, Order:=1)> Public AssettList As List(Of AssetMaster)

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub
End Class
