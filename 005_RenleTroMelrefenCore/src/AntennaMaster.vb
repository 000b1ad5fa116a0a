' Carries one antenna's configuration as a data contract message built on CoreMessage, with the
' wire order fixed by the DataMember Order values. Equality is by value: the = and <> operators
' and CompareTo all lead into the shared Compare.
Imports System.Runtime.Serialization

<Serializable(), CLSCompliant(False), DataContract(), DebuggerDisplay("{ToString(),nq}")> _
Public Class AntennaMaster
    Inherits CoreMessage
    <DataMember(Order:=0)> Public RecId As Integer
    <DataMember(Order:=1)> Public StationName As String
    <DataMember(Order:=2)> Public PortalName As String
    <DataMember(Order:=3)> Public AntennaID As Integer
    <DataMember(Order:=4)> Public RFIDAntenna As Integer
    <DataMember(Order:=5)> Public TxPower As Double
    <DataMember(Order:=6)> Public RxSensitivity As Integer
    <DataMember(Order:=7)> Public Enabled As Boolean
    <DataMember(Order:=8)> Public TagMgrTimeOut As Integer
    <DataMember(Order:=9)> Public TagMgrDupTime As Integer
    <DataMember(Order:=10)> Public TimeStamp As Date

    ''' <summary>
    ''' Resets every field except Enabled, which keeps the Boolean default False. TimeStamp =
    ''' Nothing leaves it at Date.MinValue.
    ''' </summary>
    Public Sub New()
        RecId = 0
        StationName = Nothing
        PortalName = Nothing
        AntennaID = 0
        RFIDAntenna = 0
        TxPower = 0.0
        RxSensitivity = 0
        TagMgrTimeOut = 0
        TagMgrDupTime = 0
        TimeStamp = Nothing
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        Me.New()
        MyBase.ErrCode = ErrCode
        MyBase.ErrMsg = ErrMsg
    End Sub

    ''' <summary>
    ''' Joins nine fields for DebuggerDisplay and leaves out RecId and TimeStamp. A Nothing name
    ''' becomes an empty slot, so StationName Nothing with PortalName "P1" and AntennaID 3 starts
    ''' ",P1,3,".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Join(",", {StationName, PortalName, AntennaID.ToString,
                                 RFIDAntenna.ToString, TxPower.ToString,
                                 RxSensitivity.ToString, Enabled.ToString,
                                 TagMgrTimeOut.ToString, TagMgrDupTime.ToString})
    End Function

    ''' <summary>
    ''' Checks every field except RecId, so two rows that differ only in record id count as equal.
    ''' And does not short-circuit, so all ten tests run. VB string = treats Nothing and "" as
    ''' equal.
    ''' </summary>
    Public Shared Function Compare(ByVal am1 As AntennaMaster,
                       ByVal am2 As AntennaMaster) As Boolean
        Return am1.StationName = am2.StationName And
              am1.PortalName = am2.PortalName And
              am1.AntennaID = am2.AntennaID And
              am1.RFIDAntenna = am2.RFIDAntenna And
              am1.TxPower = am2.TxPower And
              am1.RxSensitivity = am2.RxSensitivity And
              am1.Enabled = am2.Enabled And
              am1.TagMgrTimeOut = am2.TagMgrTimeOut And
              am1.TagMgrDupTime = am2.TagMgrDupTime And
              am1.TimeStamp = am2.TimeStamp
    End Function

    Public Function CompareTo(ByVal AntMaster As AntennaMaster) As Boolean
        Return Compare(Me, AntMaster)
    End Function

    ''' <summary>
    ''' CompareTo is called on am1 and Compare reads am2's fields, so both operands must be
    ''' non-null.
    ''' </summary>
    Public Shared Operator =(ByVal am1 As AntennaMaster, ByVal am2 As AntennaMaster) As Boolean
        Return am1.CompareTo(am2)
    End Operator

    Public Shared Operator <>(ByVal am1 As AntennaMaster, ByVal am2 As AntennaMaster) As Boolean
        Return Not am1.CompareTo(am2)
    End Operator

End Class
