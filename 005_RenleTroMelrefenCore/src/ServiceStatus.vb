' Serializable record of one service's name, whether it is open, and its last error message.
Imports System.Runtime.Serialization


<Serializable, DataContract>
Public Class ServiceStatus
    <DataMember> Public ServiceName As String
    <DataMember> Public IsOpen As Boolean
    <DataMember> Public state As ServiceState

    <DataMember> Public ErrMsg As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal ServiceName As String, ByVal IsOpen As Boolean, ByVal ErrMsg As String)
        Me.ServiceName = ServiceName
        Me.IsOpen = IsOpen
        Me.ErrMsg = ErrMsg
    End Sub

    ''' <summary>
    ''' Updates only IsOpen and ErrMsg. The state field is never set here or by the constructors, so
    ''' it stays UnKnown unless assigned directly.
    ''' </summary>
    Public Sub SetState(ByVal IsOpen As Boolean, ByVal ErrMsg As String)
        Me.IsOpen = IsOpen
        Me.ErrMsg = ErrMsg
    End Sub

    Public Enum ServiceState
        UnKnown
        Open
        Closed
    End Enum
End Class
