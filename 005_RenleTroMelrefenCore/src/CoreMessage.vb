' Base data contract for service messages. Each message carries a server timestamp, an error code
' and an error message, all required when serialized. The constructors and SetError/ClearError
' fill these fields, and IsError, IsTxError and ToString read them back.
Imports System.Runtime.Serialization
Imports DrabeVia.Melrefen.TagStructure
<DataContract()>
Public MustInherit Class CoreMessage
    ''' <summary>
    ''' Current time of the server, used by the client to determine their time offset
    ''' </summary>
    <DataMember(Order:=0, IsRequired:=True)>
    Public CurrentTime As DateTime
    <DataMember(Order:=1, IsRequired:=True)>
    Public ErrCode As ErrorCode
    <DataMember(Order:=2, IsRequired:=True)>
    Public ErrMsg As String

    Public Sub New()
        CurrentTime = Date.Now
        ErrCode = ErrorCode.Success
        ErrMsg = ""
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        Me.New()
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub

    ''' <summary>
    ''' Copies the source message's timestamp instead of taking a new one, so a copied reply keeps
    ''' the original time.
    ''' </summary>
    Public Sub New(ByVal Msg As CoreMessage)
        CurrentTime = Msg.CurrentTime
        ErrCode = Msg.ErrCode
        ErrMsg = Msg.ErrMsg
    End Sub

    Public Sub SetError(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub

    Public Sub ClearError()
        ' Unlike SetError, clearing also restamps the time.
        CurrentTime = Date.Now
        ErrCode = ErrorCode.Success
        ErrMsg = ""
    End Sub

    Public ReadOnly Property IsError As Boolean
        Get
            Return ErrCode <> ErrorCode.Success
        End Get
    End Property

    Public ReadOnly Property IsTxError As Boolean
        Get
            ' Depends on enum order: every code numerically at or above SpacesOne_Tx_Error counts
            ' as a Tx error.
            Return ErrCode >= ErrorCode.SpacesOne_Tx_Error
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return $"[Error={ErrCode.ToString}] {ErrMsg}"
    End Function
End Class
