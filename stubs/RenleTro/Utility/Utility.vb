' Stands in for the maker's RenleTro.Utility library: array, string, hashing and byte helpers.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text

Namespace RenleTro.Utility

    Public NotInheritable Class ArrayEx
        Public Shared Function GetSubset(Of T)(arr() As T, start As Integer, count As Integer) As T()
            Dim r(count - 1) As T
            Array.Copy(arr, start, r, 0, count)
            Return r
        End Function

        ''' <summary>Each element formatted with format, joined by separator.</summary>
        Public Shared Function AsString(Of T As IFormattable)(arr() As T, format As String, separator As String) As String
            Return String.Join(separator, arr.Select(Function(x) x.ToString(format, Nothing)))
        End Function
    End Class

    Public Module ArrayExtensions
        ''' <summary>Words as 4-digit upper-case hex.</summary>
        <Extension>
        Public Function AsString(arr() As UShort, Optional separator As String = " ") As String
            Return ArrayEx.AsString(arr, "X4", separator)
        End Function

        ''' <summary>Bytes as 2-digit upper-case hex.</summary>
        <Extension>
        Public Function AsString(arr() As Byte, Optional separator As String = " ") As String
            Return ArrayEx.AsString(arr, "X2", separator)
        End Function
    End Module

    Public Module Misc
        Public Function RemoveIllegalCharsInFileName(name As String) As String
            Dim bad = Path.GetInvalidFileNameChars()
            Return New String(name.Where(Function(c) Not bad.Contains(c)).ToArray())
        End Function

        ''' <summary>True when a debugger is attached.</summary>
        Public ReadOnly Property AppDebug As Boolean
            Get
                Return Debugger.IsAttached
            End Get
        End Property
    End Module

    Public NotInheritable Class Security
        ''' <summary>SHA-256 of the UTF-8 text as 64 upper-case hex digits.</summary>
        Public Shared Function EncryptStringSHA256(text As String) As String
            Using sha = Global.System.Security.Cryptography.SHA256.Create()
                Return sha.ComputeHash(Encoding.UTF8.GetBytes(text)).AsString("")
            End Using
        End Function
    End Class

    ''' <summary>Collects written values as big-endian bytes.</summary>
    Public Class ByteWriter
        Private ReadOnly mData As New List(Of Byte)

        Public Sub Write(words() As UShort)
            For Each w In words
                mData.Add(CByte(w >> 8))
                mData.Add(CByte(w And &HFF))
            Next
        End Sub

        Public ReadOnly Property Data As Byte()
            Get
                Return mData.ToArray()
            End Get
        End Property
    End Class

End Namespace
