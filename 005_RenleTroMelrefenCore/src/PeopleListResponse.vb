' Reply message carrying Personnel records plus the inherited timestamp and error fields; only the
' list constructor creates People.
Imports System.Runtime.Serialization
Imports DrabeVia.Melrefen.TagStructure

<Serializable(), CLSCompliant(False)>
<DataContract()>
<DebuggerDisplay("{ToString(),nq}")>
Public Class PeopleListResponse
    Inherits CoreMessage

    <DataMember(Order:=0)>
    Public People As List(Of Personnel)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub

    ''' <summary>
    ''' The base parameterless constructor runs implicitly, stamping the time with Success; copying
    ''' into a new list keeps the caller's later edits out of People.
    ''' </summary>
    Public Sub New(ByVal value As List(Of Personnel))
        People = New List(Of Personnel)

        If value IsNot Nothing Then
            People.AddRange(value)
        End If
    End Sub

    Public Function NumberOfEmployees() As Integer
        If People Is Nothing Then
            Return 0
        Else
            Return People.Count
        End If
    End Function

    Public Overrides Function ToString() As String
        Return MyBase.ToString()

    End Function


End Class
