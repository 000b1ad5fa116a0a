' Performs station list, update, insert and delete operations against the core service over a
' duplex WCF client. Each method builds a fresh CoreUIClient from the shared callback context and
' the configured endpoint, makes one call, and aborts the channel. On any exception it logs the
' error, aborts the channel and returns a fallback: Nothing for the list, False for the Boolean
' calls. Callers therefore see failures only through these return values. AddStation forwards to
' the private InsertStation.
Imports System.ServiceModel
Imports RenleTro.Logger
Imports RenleTro.Melrefen.Core

Public Class DBManager
    ''' <summary>
    ''' One InstanceContext around a single callback handler is shared by every client, so service
    ''' callbacks on the duplex channel all reach the same CoreUICallbackHandler.
    ''' </summary>
    Private Shared ReadOnly ctxins As New InstanceContext(New CoreUICallbackHandler())

    Shared Function GetStationList() As List(Of StationMaster)
        ' The client is declared outside Try so Catch can abort one that was created. It stays
        ' Nothing if the constructor threw, which the ?. guard covers.
        Dim client As CoreUIClient = Nothing

        Try
            ' A new client is opened per call and aborted after it: Mono never completes Close on a
            ' duplex net.tcp channel (it times out after a minute), and the call is done by then.
            client = New CoreUIClient(ctxins, App.Configuration.CoreEndpointName)
            Dim Result = client.GetStationList()
            client.Abort()

            Return Result
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Serious error occurred during GetStationInfo()", ex)
            client?.Abort()
            ' Nothing marks a failed call, as distinct from an empty list returned by the service.
            Return Nothing
        End Try
    End Function

    Shared Function UpdateStation(ByVal StnInfo As StationMaster) As Boolean
        Dim client As CoreUIClient = Nothing
        ' False is the default, so an exception yields the same result as the service answering
        ' False.
        Dim bRet As Boolean = False

        Try
            client = New CoreUIClient(ctxins, App.Configuration.CoreEndpointName)
            bRet = client.UpdateStation(StnInfo)
            client.Abort()
        Catch ex As Exception
            client?.Abort()
            AppLogger.LogMsg(LogLevel.Error, "Serious error occurred during UpdateStation()", ex)
        End Try

        ' A communication failure and a refusal by the service both reach the caller as False.
        Return bRet
    End Function

    Private Shared Function InsertStation(ByVal StnInfo As StationMaster) As Boolean
        Dim client As CoreUIClient = Nothing
        Dim bRet As Boolean = False

        Try
            client = New CoreUIClient(ctxins, App.Configuration.CoreEndpointName)
            bRet = client.InsertStation(StnInfo)
            client.Abort()
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Serious error occurred during InsertStation()", ex)
            client?.Abort()
        End Try

        Return bRet
    End Function

    Shared Function DeleteStation(ByVal LineNumber As String) As Boolean
        Dim client As CoreUIClient = Nothing
        Dim bRet As Boolean = False

        Try
            client = New CoreUIClient(ctxins, App.Configuration.CoreEndpointName)
            bRet = client.DeleteStation(LineNumber)
            client.Abort()
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Serious error occurred during DeleteStation()", ex)
            client?.Abort()
        End Try

        Return bRet
    End Function

    Shared Function AddStation(ByVal StnInfo As StationMaster, ByVal SeqNum As Integer) As Boolean
        ' Forwards to InsertStation, which is reachable from outside this class only through this
        ' method.
        Return InsertStation(StnInfo)
    End Function

End Class
