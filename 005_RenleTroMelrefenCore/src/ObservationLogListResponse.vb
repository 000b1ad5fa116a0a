' Carries a list of observations back to a caller as a CoreMessage reply; the two-argument
' constructor passes an error code and message to the base.
Imports System.Runtime.Serialization

<DataContract()>
<Serializable()>
Public Class ObservationLogListResponse
    Inherits CoreMessage

    <DataMember(IsRequired:=True, order:=0)>
    Public ListCnt As Integer

    <DataMember(IsRequired:=True, Order:=1)>
    Public ObservationList As List(Of Observation)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub
End Class
