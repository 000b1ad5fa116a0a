Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Text.RegularExpressions
Imports RenleTro.Logger
Imports RenleTro.Melrefen.Core
Imports RenleTro.RFID.EPCglobal.TDS

''' <summary>
''' The main service: stations log on with their activation key and get a token for every later
''' call. Its Shared members keep the stations, antennas and observations in the local database
''' for the admin service and the managers. One instance serves all calls.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple)>
Public Class DrabeViaCoreService
    Implements ICoreService

    ''' <summary>
    ''' These events are Shared, so a handler attached once hears every call's raise, on whichever
    ''' service thread made it.
    ''' </summary>
    Public Shared Event ClientStatusUpdate(ByVal CommObj As StationMaster, ByVal StnStatus As StationStatus)
    Public Shared Event ClientTransactionReceived(ByVal CommObj As StationMaster, ByVal StnTransaction As String)
    ''' <summary>True on logon, False on logoff.</summary>
    Public Shared Event ClientConnectionChanged(ByVal CommObj As StationMaster, ByVal ConnType As Boolean)
    ''' <summary>
    ''' Raised only by Public_Nucleus2Service, and only when the probe result differs from the
    ''' caller's stored state.
    ''' </summary>
    Public Shared Event DBConnectionStateChange As ServiceStateChangedDelegate

    ''' <summary>
    ''' Callback channels of subscribed clients. Every access takes SyncLock on this list, since the
    ''' single instance serves calls concurrently.
    ''' </summary>
    Private Shared ReadOnly Subscribers As New List(Of ICoreServiceEvents)
    ''' <summary>
    ''' These names serve as INSERT column lists and, through Pars and Sets, as parameter names, so
    ''' each must match a public field or property of the object bound by Command.
    ''' </summary>
    Private Const AntennaCols = "StationName, PortalName, AntennaID, RFIDAntenna, TxPower, RxSensitivity, Enabled, TagMgrTimeOut, TagMgrDupTime"
    Private Const ObsCols = "ObservationTime, EPCData, SerializedTID, Antenna, RSSI, StationName, Portal, ObsType, UserId, TagFilterValue, TagType, ErrorCode, Code1, FieldValue, Notes"
    Private Const AssetCols = "AssetId, RFIDEPC, RFIDTID, TagFilterValue, TagType, CreateDate, LastSeenStation, LastSeen, Status, LoadDate, LoadStatus, TimeStamp, Field1Name, Field1Value, Field2Name, Field2Value"

#Region "Station calls"
    ''' <summary>
    ''' Needs no token; reports the service assembly's version.
    ''' </summary>
    Public Function GetVersion() As String Implements ICoreService.GetVersion
        Return My.Application.Info.Version.ToString
    End Function

    Public Sub Subscribe() Implements ICoreService.Subscribe
        SyncLock Subscribers
            Dim cb = OperationContext.Current.GetCallbackChannel(Of ICoreServiceEvents)
            ' Contains keeps a client that subscribes twice from getting every callback twice.
            If Not Subscribers.Contains(cb) Then Subscribers.Add(cb)
        End SyncLock
    End Sub

    Public Sub Unsubscribe() Implements ICoreService.Unsubscribe
        SyncLock Subscribers
            ' Removing a channel that is not in the list does nothing.
            Subscribers.Remove(OperationContext.Current.GetCallbackChannel(Of ICoreServiceEvents))
        End SyncLock
    End Sub

    ''' <summary>A new token for the station holding the key; the caller's address is kept as the station's.</summary>
    Public Function AuthenticateStation(ByVal ActivationKey As String) As CoreAuthResponse Implements ICoreService.AuthenticateStation
        Try
            ' FirstOrDefault takes the first row returned; with no ORDER BY, the database decides
            ' which one when two stations share a key.
            Dim stn = Query(Of StationMaster)("SELECT * FROM StationMaster WHERE ActivationKey = @ActivationKey", New With {ActivationKey}).FirstOrDefault
            If stn Is Nothing Then Return New CoreAuthResponse(ErrorCode.InvalidActivationKey, "Unknown activation key")
            ' "N" gives 32 hex digits with no hyphens. A new logon replaces the old token, so the
            ' earlier session's calls are refused from then on.
            stn.AuthToken = Guid.NewGuid.ToString("N")
            stn.AuthTimestamp = Date.Now
            Dim props = OperationContext.Current.IncomingMessageProperties
            ' When the transport supplies no remote endpoint, IPAddress keeps the value read from
            ' the table.
            If props.ContainsKey(RemoteEndpointMessageProperty.Name) Then stn.IPAddress = CType(props(RemoteEndpointMessageProperty.Name), RemoteEndpointMessageProperty).Address
            Exec("UPDATE StationMaster SET AuthToken = @AuthToken, AuthTimestamp = @AuthTimestamp, IPAddress = @IPAddress WHERE Name = @Name", stn)
            ' Raised after the token is saved, so a handler that looks the station up sees the new
            ' token.
            RaiseEvent ClientConnectionChanged(stn, True)
            Return New CoreAuthResponse(stn.AuthToken, stn.StationType, stn.Name, Query(Of AntennaMaster)("SELECT * FROM AntennaMaster WHERE StationName = @Name ORDER BY AntennaID", stn))
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "DrabeViaCoreService.AuthenticateStation failed: {0}", ex.Message)
            ' A failing query, update or event handler all end here as DatabaseError.
            Return New CoreAuthResponse(ErrorCode.DatabaseError, ex.Message)
        End Try
    End Function

    Public Sub StationLogOff(ByVal AuthToken As String) Implements ICoreService.StationLogOff
        ' The response is built and discarded; an unknown token does nothing.
        ForStation(AuthToken, Function(stn)
                                  CloseStationConnection(stn)
                                  RaiseEvent ClientConnectionChanged(stn, False)
                                  Return New CoreResponse
                              End Function, Function(c, m) New CoreResponse(c, m))
    End Sub

    Public Function SetStationStatus(ByVal AuthToken As String, ByVal Status As StationStatus) As CoreResponse Implements ICoreService.SetStationStatus
        Return ForStation(AuthToken, Function(stn)
                                         ' The status is only passed on to handlers; nothing is
                                         ' written to the database.
                                         RaiseEvent ClientStatusUpdate(stn, Status)
                                         Return New CoreResponse
                                     End Function, Function(c, m) New CoreResponse(c, m))
    End Function

    ''' <summary>The station's observations, newest first.</summary>
    Public Function GetStationActivity(ByVal Authtoken As String, ByVal Station As String) As RFIDTagReadInfoResponse Implements ICoreService.GetStationActivity
        ' The token only has to belong to some station; the rows are chosen by Station, not by the
        ' caller's own name.
        Return ForStation(Authtoken, Function(stn) New RFIDTagReadInfoResponse(
            Query(Of Observation)("SELECT * FROM ObservationLog WHERE StationName = @Station ORDER BY ObservationTime DESC", New With {Station}).Select(
                Function(o)
                    Dim t As RFIDTagReadInfo.ObservationType
                    ' Enum.TryParse accepts a member name or a number string; anything else leaves
                    ' t at its default value.
                    [Enum].TryParse(o.ObsType.ToString, t)
                    Return New RFIDTagReadInfo(o.ObservationTime, o.EPCData, o.SerializedTID, o.StationName, o.Antenna, t, o.ErrorCode, o.Code1, 0, Nothing, Nothing, 0)
                End Function).ToList), Function(c, m) New RFIDTagReadInfoResponse(c, m))
    End Function

    Public Function GetAntennaMaster(ByVal Authtoken As String, ByVal AntennaId As Integer) As AntennaMaster Implements ICoreService.GetAntennaMaster
        ' A missing antenna comes back as an AntennaMaster carrying NotFound, never Nothing; the
        ' anonymous object's stn.Name becomes the @Name parameter.
        Return ForStation(Authtoken, Function(stn) If(Query(Of AntennaMaster)("SELECT * FROM AntennaMaster WHERE StationName = @Name AND AntennaID = @AntennaId", New With {stn.Name, AntennaId}).FirstOrDefault,
                                                      New AntennaMaster(ErrorCode.NotFound, "No such antenna")), Function(c, m) New AntennaMaster(c, m))
    End Function

    Public Function LogObservation(ByVal AuthToken As String, ByVal Obs As Observation) As CoreResponse Implements ICoreService.LogObservation
        Return ForStation(AuthToken, Function(stn)
                                         ' Every ObsCols column is bound from Obs, so the station
                                         ' name saved is the one in Obs, not the token's station.
                                         Exec("INSERT INTO ObservationLog (" & ObsCols & ") VALUES (" & Pars(ObsCols) & ")", Obs)
                                         RaiseEvent ClientTransactionReceived(stn, "Observation " & Obs.EPCData)
                                         Return New CoreResponse
                                     End Function, Function(c, m) New CoreResponse(c, m))
    End Function

    ''' <summary>Stations log a tag as its full hex; a key that parses as a tag (a URI, say) is asked for in that form.</summary>
    Public Function GetObservationByEPC(ByVal AuthToken As String, ByVal EPC As String) As ObservationLogListResponse Implements ICoreService.GetObservationByEPC
        Dim tag As EPCEncoding = Nothing
        ' An EPC that does not parse is looked up as given.
        If EPCEncodingFactory.TryParse(EPC, tag) Then EPC = tag.GetHexStringFull
        Return ForStation(AuthToken, Function(stn)
                                         ' Oldest first here, the reverse of GetStationActivity.
                                         Dim list = Query(Of Observation)("SELECT * FROM ObservationLog WHERE EPCData = @EPC ORDER BY ObservationTime", New With {EPC})
                                         Return New ObservationLogListResponse With {.ListCnt = list.Count, .ObservationList = list}
                                     End Function, Function(c, m) New ObservationLogListResponse(c, m))
    End Function

    Public Function AntennaMaster_Upsert(ByVal AuthToken As String, ByVal StationName As String, ByVal AntennaMstr As AntennaMaster) As CoreResponse Implements ICoreService.AntennaMaster_Upsert
        Return ForStation(AuthToken, Function(stn)
                                         ' The StationName argument replaces whatever the antenna
                                         ' record carried.
                                         AntennaMstr.StationName = StationName
                                         ' OrElse tries the update first and inserts only when it
                                         ' returns False, which Change also gives when the update
                                         ' throws. If both give False, the reply is DatabaseError.
                                         Return If(UpdateAntennaMaster(AntennaMstr) OrElse InsertAntennaMaster(AntennaMstr), New CoreResponse, New CoreResponse(ErrorCode.DatabaseError, "Antenna not saved"))
                                     End Function, Function(c, m) New CoreResponse(c, m))
    End Function

    ''' <summary>Updates the asset with the same AssetId, else adds it.</summary>
    Public Function AssetMaster_Upsert(ByVal AuthToken As String, ByVal _Asset As AssetMaster) As CoreResponse Implements ICoreService.AssetMaster_Upsert
        Return ForStation(AuthToken, Function(stn)
                                         ' Exec rather than Change, so a database error reaches
                                         ' ForStation's catch and comes back as DatabaseError.
                                         If Exec("UPDATE AssetMaster SET " & Sets(AssetCols) & " WHERE AssetId = @AssetId", _Asset) = 0 Then
                                             Exec("INSERT INTO AssetMaster (" & AssetCols & ") VALUES (" & Pars(AssetCols) & ")", _Asset)
                                         End If
                                         Return New CoreResponse
                                     End Function, Function(c, m) New CoreResponse(c, m))
    End Function
#End Region

#Region "Shared members for the admin service and the managers"
    Public Shared Function GetStationList(ByRef result As List(Of StationMaster)) As Boolean
        ' If Query throws, the assignment never happens, so result keeps the caller's earlier
        ' list.
        Return Fetch(result, "SELECT * FROM StationMaster ORDER BY Name")
    End Function

    Public Shared Function GetLocalStationList(ByRef result As List(Of StationMaster)) As Boolean
        Return GetStationList(result)
    End Function

    ''' <summary>True when the station table can be read.</summary>
    Public Shared Function GetAllStationInfoFromLocalDB() As Boolean
        ' The list is thrown away; only whether the read succeeded is returned.
        Return GetStationList(Nothing)
    End Function

    Public Shared Function InsertStation(ByVal StnMaster As StationMaster) As Boolean
        ' The logon fields are left unset; CreationDate comes from the server's clock.
        Return Change("INSERT INTO StationMaster (Name, StationType, Description, ActivationKey, LicenseKey, CreationDate) VALUES (@Name, @StationType, @Description, @ActivationKey, @LicenseKey, GETDATE())", StnMaster)
    End Function

    ''' <summary>The admin window sends only these fields; the logon fields stay.</summary>
    Public Shared Function UpdateStation(ByVal StnMaster As StationMaster) As Boolean
        ' Returns False when no station has that Name.
        Return Change("UPDATE StationMaster SET StationType = @StationType, Description = @Description, ActivationKey = @ActivationKey, LicenseKey = @LicenseKey WHERE Name = @Name", StnMaster)
    End Function

    Public Shared Function DeleteStation(ByVal LineNumber As String) As Boolean
        ' The value passed is matched against the station's Name.
        Return Change("DELETE FROM StationMaster WHERE Name = @LineNumber", New With {LineNumber})
    End Function

    Public Shared Function GetAntennaMasterList(ByVal StationName As String, ByRef result As List(Of AntennaMaster)) As Boolean
        Return Fetch(result, "SELECT * FROM AntennaMaster WHERE StationName = @StationName ORDER BY AntennaID", New With {StationName})
    End Function

    Public Shared Function InsertAntennaMaster(ByVal AntMstr As AntennaMaster) As Boolean
        ' TimeStamp is set by the server, not by the record.
        Return Change("INSERT INTO AntennaMaster (" & AntennaCols & ", TimeStamp) VALUES (" & Pars(AntennaCols) & ", GETDATE())", AntMstr)
    End Function

    ''' <summary>An antenna is known by its station and antenna ID.</summary>
    Public Shared Function UpdateAntennaMaster(ByVal AntMstr As AntennaMaster) As Boolean
        ' Sets also writes StationName and AntennaID, each to the same value the WHERE clause
        ' matched.
        Return Change("UPDATE AntennaMaster SET " & Sets(AntennaCols) & ", TimeStamp = GETDATE() WHERE StationName = @StationName AND AntennaID = @AntennaID", AntMstr)
    End Function

    Public Shared Function DeleteAntennaMaster(ByVal StnName As String, ByVal AntId As Integer) As Boolean
        Return Change("DELETE FROM AntennaMaster WHERE StationName = @StnName AND AntennaID = @AntId", New With {StnName, AntId})
    End Function

    ''' <summary>Drops the station's token, so its next call is refused until it logs on again.</summary>
    Public Shared Sub CloseStationConnection(ByVal StnMaster As StationMaster)
        ' The result is ignored. A NULL token can match no later call, because ForStation compares
        ' with = and SQL treats = NULL as never true.
        Change("UPDATE StationMaster SET AuthToken = NULL WHERE Name = @Name", StnMaster)
    End Sub

    ''' <summary>Sends a new tag initialisation to every subscribed station; a station that fails is dropped.</summary>
    Public Shared Sub Tag_Initialization(ByVal TagInit As TagInit2020)
        SyncLock Subscribers
            ' The lock is held through every callback, so Subscribe and Unsubscribe wait until the
            ' broadcast finishes. ToList lets Remove run inside the loop.
            For Each cb In Subscribers.ToList
                Try
                    cb.Tag_Initialization(TagInit)
                Catch ex As Exception
                    ' Any exception drops the client, which must call Subscribe again to get later
                    ' broadcasts.
                    Subscribers.Remove(cb)
                End Try
            Next
        End SyncLock
    End Sub

    ''' <summary>Probes the local database; when the result differs from IsOpen, IsOpen takes it and DBConnectionStateChange is raised.</summary>
    Public Shared Function Public_Nucleus2Service(ByRef IsOpen As Boolean) As Boolean
        Dim open As Boolean, msg As String = ""
        Try
            Using cn As New SqlConnection(GetLocalConnectionString())
                ' Opened and closed at once; only reachability is tested.
                cn.Open()
            End Using
            open = True
        Catch ex As Exception
            msg = ex.Message
        End Try
        ' IsOpen is the caller's remembered state, so repeated failures raise one event. With
        ' IsOpen True and a failing probe, IsOpen becomes False and the event carries the message;
        ' the next failing probe raises nothing.
        If open <> IsOpen Then
            IsOpen = open
            RaiseEvent DBConnectionStateChange(New ServiceStatus(App.Configuration.SQL_MELLELIO_InitialCatalog, open, msg))
        End If
        Return open
    End Function
#End Region

#Region "Database helpers"
    ''' <summary>Runs op for the station holding AuthToken. An unknown token gives NotAuthorized and a failure DatabaseError, both made by fail.</summary>
    Private Shared Function ForStation(Of T)(AuthToken As String, op As Func(Of StationMaster, T), fail As Func(Of ErrorCode, String, T)) As T
        Try
            ' A Nothing token returns before any query. Only the token is compared; AuthTimestamp
            ' is not read.
            Dim stn = If(AuthToken Is Nothing, Nothing, Query(Of StationMaster)("SELECT * FROM StationMaster WHERE AuthToken = @AuthToken", New With {AuthToken}).FirstOrDefault)
            If stn Is Nothing Then Return fail(ErrorCode.NotAuthorized, "Not logged on")
            ' Exceptions from op, including its event handlers, fall into the same catch.
            Return op(stn)
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "DrabeViaCoreService station call failed: {0}", ex.Message)
            Return fail(ErrorCode.DatabaseError, ex.Message)
        End Try
    End Function

    Private Shared Function Fetch(Of T As New)(ByRef result As List(Of T), sql As String, Optional src As Object = Nothing) As Boolean
        Try
            result = Query(Of T)(sql, src)
            Return True
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "DrabeViaCoreService: {0} failed: {1}", sql, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>True when the statement changed a row.</summary>
    Private Shared Function Change(sql As String, src As Object) As Boolean
        Try
            ' A statement that matches no row gives False, the same as one that throws.
            Return Exec(sql, src) > 0
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "DrabeViaCoreService: {0} failed: {1}", sql, ex.Message)
            Return False
        End Try
    End Function

    Private Shared Function Exec(sql As String, src As Object) As Integer
        ' Each statement opens its own connection, so the two steps of an upsert share no
        ' transaction.
        Using cn As New SqlConnection(GetLocalConnectionString()), cmd = Command(cn, sql, src)
            cn.Open()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Each row into a new T, column by column into the field or property of that name.</summary>
    Private Shared Function Query(Of T As New)(sql As String, Optional src As Object = Nothing) As List(Of T)
        Dim list As New List(Of T)
        Using cn As New SqlConnection(GetLocalConnectionString()), cmd = Command(cn, sql, src)
            cn.Open()
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim o As New T
                    For i = 0 To r.FieldCount - 1
                        ' A field takes precedence over a property of the same name; columns with
                        ' neither are skipped.
                        Dim f = GetType(T).GetField(r.GetName(i)), p = GetType(T).GetProperty(r.GetName(i))
                        Dim ty = If(f?.FieldType, p?.PropertyType)
                        ' A NULL column leaves the member at the value New T gave it.
                        If ty Is Nothing OrElse r.IsDBNull(i) Then Continue For
                        ' Enums are built from the raw column value; other types go through
                        ' Convert.ChangeType, so an integer column read into a String member
                        ' becomes its text.
                        Dim v = If(ty.IsEnum, [Enum].ToObject(ty, r(i)), Convert.ChangeType(r(i), ty))
                        If f IsNot Nothing Then f.SetValue(o, v) Else p.SetValue(o, v)
                    Next
                    list.Add(o)
                End While
            End Using
        End Using
        Return list
    End Function

    ''' <summary>Each @name of the statement takes the value of src's field or property of that name; dates before SQL Server's range go as NULL.</summary>
    Private Shared Function Command(cn As SqlConnection, sql As String, src As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, cn)
        ' Distinct binds a name used twice only once. With no @name in sql the loop body never
        ' runs, so src may be Nothing; otherwise src.GetType needs an object.
        For Each name In Regex.Matches(sql, "@(\w+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value).Distinct
            Dim f = src.GetType.GetField(name)
            Dim v = If(f IsNot Nothing, f.GetValue(src), src.GetType.GetProperty(name).GetValue(src))
            ' SQL Server's datetime type starts in 1753, so an unset Date, with year 1, is sent as
            ' NULL.
            If TypeOf v Is Date AndAlso CDate(v).Year < 1753 Then v = Nothing
            cmd.Parameters.AddWithValue("@" & name, If(v, DBNull.Value))
        Next
        Return cmd
    End Function

    Private Shared Function Pars(cols As String) As String
        ' "A, B" becomes "@A, @B"; the list must use exactly ", " between names.
        Return "@" & cols.Replace(", ", ", @")
    End Function

    Private Shared Function Sets(cols As String) As String
        ' Trims each name, so "A, B" gives "A = @A, B = @B" whatever the spacing.
        Return String.Join(", ", cols.Split(","c).Select(Function(c) c.Trim & " = @" & c.Trim))
    End Function
#End Region
End Class
