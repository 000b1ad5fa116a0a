' Returns a station's authentication result. On success it holds the token, station type, name and
' antenna list; on failure it holds the inherited error fields.
Imports System.Runtime.Serialization

<Serializable(), DataContract(), DebuggerDisplay("{ToString(),nq}"), CLSCompliant(False)> _
Public Class CoreAuthResponse
    Inherits CoreMessage
    <DataMember(IsRequired:=True, Order:=0)> Public AuthToken As String
    <DataMember(IsRequired:=True, Order:=1)> Public StationType As String
    <DataMember(IsRequired:=True, Order:=2)> Public [Name] As String
    <DataMember(IsRequired:=True, Order:=3)> Public AntennaList As List(Of AntennaMaster)

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub

    ''' <summary>
    ''' The success constructor fills all four required members, while the error constructor leaves
    ''' them Nothing.
    ''' </summary>
    Public Sub New(ByVal AuthToken As String, ByVal StationType As String, ByVal Name As String,
                   ByVal lstAntennas As List(Of AntennaMaster))
        MyBase.new()
        Me.AuthToken = AuthToken
        Me.StationType = StationType
        Me.Name = Name
        Me.AntennaList = lstAntennas
    End Sub

    Public Overrides Function ToString() As String
        ' IsError comes from CoreMessage and picks the format. The success text leaves out Name
        ' and the antenna list.
        If IsError Then
            Return String.Format("[Err={0}] [Msg={1}]", ErrCode, ErrMsg)
        Else
            Return String.Format("[Token={0}] [Type={1}]", AuthToken, StationType)
        End If
    End Function
End Class
