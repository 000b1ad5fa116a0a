Imports System.IO
Imports System.Runtime.Serialization

Public NotInheritable Class CoreClientConstants
    ''' <summary>Folder of the observation store, under the common application data path.</summary>
    Public Const ObsStoreDirName As String = "ObservationStore"
End Class

''' <summary>
''' Store-and-forward of observations on disk: one DataContract file per observation, named by
''' a rising number, so they come back in arrival order after a restart. Shipping observations
''' keep their own extension and order. Used from the client's worker thread only.
''' </summary>
Public Class TagObservationStore
    Private Const ObsExt As String = ".obs"
    Private Const ShipExt As String = ".ship"
    Private ReadOnly _dir As String
    Private ReadOnly _serializer As New DataContractSerializer(GetType(Observation))
    Private _obsIds As SortedSet(Of Integer)
    Private _shipIds As SortedSet(Of Integer)
    Private _nextId As Integer

    Public Sub New(ByVal StoreDir As String)
        _dir = StoreDir
        Recover()
    End Sub

    ''' <summary>Rebuilds the index from the files left in the folder; the numbering goes on after the highest.</summary>
    Public Sub Recover()
        _obsIds = Scan(ObsExt)
        _shipIds = Scan(ShipExt)
        _nextId = Math.Max(_obsIds.Max, _shipIds.Max) + 1
    End Sub

    Public Function IsEmpty() As Boolean
        Return _obsIds.Count = 0
    End Function

    Public Function IsShippingEmpty() As Boolean
        Return _shipIds.Count = 0
    End Function

    Public Sub Add(ByVal Obs As Observation)
        Save(Obs, ObsExt, _obsIds)
    End Sub

    Public Sub AddShipping(ByVal Obs As Observation)
        Save(Obs, ShipExt, _shipIds)
    End Sub

    ''' <summary>Gives the oldest stored observation and its id without removing it; False when none.</summary>
    Public Function PeekNext(ByRef Id As Integer, ByRef Obs As Observation) As Boolean
        Return Peek(_obsIds, ObsExt, Id, Obs)
    End Function

    Public Function PeekNextShipping(ByRef Id As Integer, ByRef Obs As Observation) As Boolean
        Return Peek(_shipIds, ShipExt, Id, Obs)
    End Function

    Public Sub Delete(ByVal Id As Integer)
        File.Delete(FileOf(Id, ObsExt))
        _obsIds.Remove(Id)
    End Sub

    Public Sub DeleteShipping(ByVal Id As Integer)
        File.Delete(FileOf(Id, ShipExt))
        _shipIds.Remove(Id)
    End Sub

    Private Function Scan(ByVal ext As String) As SortedSet(Of Integer)
        Dim ids As New SortedSet(Of Integer)
        Dim id As Integer
        For Each f In Directory.GetFiles(_dir, "*" & ext)
            If Path.GetExtension(f) = ext AndAlso Integer.TryParse(Path.GetFileNameWithoutExtension(f), id) Then ids.Add(id)
        Next
        Return ids
    End Function

    ''' <summary>Written to a temporary name first, so a cut-off write never looks like a stored observation.</summary>
    Private Sub Save(ByVal obs As Observation, ByVal ext As String, ByVal ids As SortedSet(Of Integer))
        Dim id = _nextId
        Dim tmp = FileOf(id, ext) & ".tmp"
        Using s = File.Create(tmp)
            _serializer.WriteObject(s, obs)
        End Using
        File.Move(tmp, FileOf(id, ext))
        ids.Add(id)
        _nextId += 1
    End Sub

    Private Function Peek(ByVal ids As SortedSet(Of Integer), ByVal ext As String, ByRef id As Integer, ByRef obs As Observation) As Boolean
        If ids.Count = 0 Then Return False
        id = ids.Min
        Using s = File.OpenRead(FileOf(id, ext))
            obs = DirectCast(_serializer.ReadObject(s), Observation)
        End Using
        Return True
    End Function

    Private Function FileOf(ByVal id As Integer, ByVal ext As String) As String
        Return Path.Combine(_dir, id.ToString("D10") & ext)
    End Function
End Class
