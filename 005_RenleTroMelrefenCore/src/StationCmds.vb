' Holds station data for the core service. StationMaster carries static configuration and
' StationStatus carries live flags, and StationInfo joins them with logon and last-transaction
' bookkeeping. StationMaster and StationStatus define field-by-field equality through Compare,
' which CompareTo and the = and <> operators all use. StationStatusEvent compares an old status
' with a new one and flags each Boolean that changed, so listeners can check AnyStateChanges.
' StationInfo's logon methods write into the shared StnStatus object, so that object must be set
' before they are called.
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization


<DataContract>
Public Class StationInfo
    <DataMember> Public StnMaster As StationMaster 'Static Configuration Data
    <DataMember> Public StnStatus As StationStatus 'Dynamic Status Data

    <DataMember> Public LastTxTime As Date
    <DataMember> Public LastTransaction As String
    <DataMember> Public LoggedOn As Date
    <DataMember> Public LoggedOff As Date

    Public Sub New(ByVal StnMaster As StationMaster, ByVal StnStatus As StationStatus)
        Me.StnMaster = StnMaster
        Me.StnStatus = StnStatus
    End Sub

    ''' <summary>
    ''' Logon time and last transaction time get the same timestamp, and StnStatus is marked online,
    ''' so StnStatus must not be Nothing.
    ''' </summary>
    Public Sub StationLoggedOn()
        LoggedOn = Date.Now
        LastTransaction = "Logon"
        LastTxTime = LoggedOn
        StnStatus.IsOnLine = True
    End Sub

    ''' <summary>
    ''' Mirrors StationLoggedOn: it records the logoff time as the last transaction and marks
    ''' StnStatus offline.
    ''' </summary>
    Public Sub StationLoggedOff()
        LoggedOff = Date.Now
        LastTransaction = "Logoff"
        LastTxTime = LoggedOff
        StnStatus.IsOnLine = False
    End Sub

    Public Sub LogTransaction(ByVal TransactionType As String)
        LastTxTime = Date.Now
        LastTransaction = TransactionType
    End Sub

    'Default properties to expose
    Public ReadOnly Property UniqueID As String
        Get
            ' The identity is just the configured station name, so two StationInfo objects with
            ' the same name share an ID.
            Return Name
        End Get
    End Property

    'Default properties to expose
    Public ReadOnly Property Name As String
        Get
            Return StnMaster.Name
        End Get
    End Property
    Public ReadOnly Property Description As String
        Get
            Return StnMaster.Description
        End Get
    End Property
    Public ReadOnly Property IPAddress As String
        Get
            Return StnMaster.IPAddress
        End Get
    End Property
    Public ReadOnly Property IsOnLine As Boolean
        Get
            ' Unlike the other pass-through properties, this one tolerates a missing status and
            ' reports offline instead of failing.
            Return If(StnStatus Is Nothing, False, StnStatus.IsOnLine)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0} || {1} || {2} || LastTx[{3}-{4}] [{5}-{6}]", Name, IPAddress, IsOnLine.ToString, LastTxTime.ToString, LastTransaction,
                                                                               LoggedOn.ToString, LoggedOff.ToString)
    End Function
End Class

<DataContract>
<Serializable()>
<DebuggerDisplay("{ToString(),nq}")>
Public Class StationMaster : Inherits CoreMessage

    <DataMember(Order:=0)> Public Name As String
    <DataMember(Order:=1)> Public StationType As String 'Portal, Mobile, etc.
    <DataMember(Order:=2)> Public Description As String
    <DataMember(Order:=3)> Public CreationDate As Date
    <DataMember(Order:=4)> Public ActivationKey As String
    ''' <summary>
    ''' Every assignment is normalized by FormatIPAddress. Text that cannot be parsed is stored as
    ''' Nothing, so an invalid address is dropped without an error.
    ''' </summary>
    <DataMember(Order:=5)> Public Property IPAddress As String
        Get
            Return mIPAddress
        End Get
        Set
            mIPAddress = FormatIPAddress(Value)
        End Set
    End Property
    <DataMember(Order:=6)> Public AuthToken As String
    <DataMember(Order:=7)> Public AuthTimestamp As Date 'Time the above token was created, will expires depending on timespan
    <DataMember(Order:=8)> Public LicenseKey As String


    ''' <summary>
    ''' Not a data member, so it is left out of contract serialization and is kept only on the local
    ''' object.
    ''' </summary>
    Public subscriber As ICoreServiceEvents


    Protected mIPAddress As String

    Public Sub New()
        MyBase.New()
        Name = Nothing
        StationType = Nothing
        Description = Nothing
        AuthToken = Nothing
        mIPAddress = Nothing
    End Sub

    ''' <summary>
    ''' Fills the ErrCode and ErrMsg members inherited from CoreMessage after the default base
    ''' construction.
    ''' </summary>
    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        MyBase.New()
        Name = Nothing
        StationType = Nothing
        Description = Nothing
        AuthToken = Nothing
        mIPAddress = Nothing
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub

    Public Sub New(ByVal Name As String, ByVal Description As String, ByVal IPAddress As String)
        MyBase.New()
        Me.Name = Nothing
        StationType = Nothing
        Me.Description = Nothing
        AuthToken = Nothing
        mIPAddress = Nothing
        Me.Name = Name
        Me.Description = Description
        ' Goes through the property so the address is normalized. For example, "2001:0db8:0000::1"
        ' is stored as "2001:db8::1".
        Me.IPAddress = IPAddress
    End Sub

    Public Overrides Function ToString() As String
        Return String.Join("|", New String() {Name, StationType, Description, IPAddress, CreationDate.ToString()})
    End Function

    Public Shared Function Compare(ByVal sc1 As StationMaster, ByVal sc2 As StationMaster) As Boolean
        ' Compares eight fields, leaving out CreationDate and subscriber. VB string "=" treats
        ' Nothing and "" as equal, and "And" evaluates every operand rather than stopping at the
        ' first mismatch.
        Return (sc1.Name = sc2.Name And
                sc1.StationType = sc2.StationType And
                sc1.Description = sc2.Description And
                sc1.IPAddress = sc2.IPAddress And
                sc1.ActivationKey = sc2.ActivationKey And
                sc1.AuthToken = sc2.AuthToken And
                sc1.AuthTimestamp = sc2.AuthTimestamp And
                sc1.LicenseKey = sc2.LicenseKey)
    End Function
    Public Function CompareTo(ByVal StnConfig As StationMaster) As Boolean
        Return Compare(Me, StnConfig)
    End Function
    Public Shared Operator =(ByVal sc1 As StationMaster, ByVal sc2 As StationMaster) As Boolean
        Return sc1.CompareTo(sc2)
    End Operator
    Public Shared Operator <>(ByVal sc1 As StationMaster, ByVal sc2 As StationMaster) As Boolean
        Return Not sc1.CompareTo(sc2)
    End Operator

    ''' <summary>
    ''' Parse throws on Nothing or malformed text, and the catch turns that into Nothing. A valid
    ''' address comes back in the canonical form of System.Net.IPAddress.
    ''' </summary>
    Protected Shared Function FormatIPAddress(ByVal IPAddress As String) As String
        Try
            Dim ipaddr As System.Net.IPAddress = System.Net.IPAddress.Parse(IPAddress)
            Return ipaddr.ToString
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
End Class

<DataContract>
<Serializable()>
<DebuggerDisplay("{ToString(),nq}")>
Public Class StationStatus
    <DataMember(Order:=0)> Public UpTime As TimeSpan 'The 'Uptime' for each mobile logon session
    <DataMember(Order:=1)> Public IsOnLine As Boolean 'Status of Connection to CoreService
    <DataMember(Order:=2)> Public IsEnabled As Boolean 'Validity Set By Administrator
    <DataMember(Order:=3)> Public IsRunning As Boolean 'State of RFID Processing..When a reader is attached

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UpTime As TimeSpan, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean)
        MyBase.New()
        Me.UpTime = UpTime
        ' A status built with values is always online, whatever the caller intends; only the other
        ' fields come from the arguments.
        Me.IsOnLine = True
        Me.IsEnabled = IsEnabled
        Me.IsRunning = IsRunning
    End Sub

    ''' <summary>
    ''' Copies values into this existing object, so anything holding a reference to it sees the new
    ''' state.
    ''' </summary>
    Public Sub Copy(ByVal StnStatus As StationStatus)
        UpTime = StnStatus.UpTime
        IsOnLine = StnStatus.IsOnLine
        IsEnabled = StnStatus.IsEnabled
        IsRunning = StnStatus.IsRunning
    End Sub

    Public Sub Reset()
        ' Returns every field to the same values a parameterless construction gives.
        UpTime = TimeSpan.Zero
        IsOnLine = False
        IsEnabled = False
        IsRunning = False
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("Online:{0} Enabled:{1} Running:{2}",
                             If(IsOnLine, "Yes", "No"),
                             If(IsEnabled, "Yes", "No"),
                             If(IsRunning, "Yes", "No"))
    End Function

    Public Shared Function Compare(ByVal ss1 As StationStatus, ByVal ss2 As StationStatus) As Boolean
        ' UpTime is part of equality, so two statuses that differ only in uptime are not equal.
        Return (ss1.UpTime = ss2.UpTime And
                ss1.IsOnLine = ss2.IsOnLine And
                ss1.IsEnabled = ss2.IsEnabled And
                ss1.IsRunning = ss2.IsRunning
               )
    End Function
    Public Function CompareTo(ByVal StnStatus As StationStatus) As Boolean
        Return Compare(Me, StnStatus)
    End Function
    Public Shared Operator =(ByVal ss1 As StationStatus, ByVal ss2 As StationStatus) As Boolean
        Return ss1.CompareTo(ss2)
    End Operator
    Public Shared Operator <>(ByVal ss1 As StationStatus, ByVal ss2 As StationStatus) As Boolean
        Return Not ss1.CompareTo(ss2)
    End Operator

End Class


Public Class StationStatusEvent
    ''' <summary>
    ''' Set at construction from local time, not UTC.
    ''' </summary>
    Public Timestamp As Date = Date.Now

    Public StnMaster As StationMaster
    ''' <summary>
    ''' Keeps the argument as passed, which may be Nothing. The substitutes made below are used only
    ''' for the comparison.
    ''' </summary>
    Public NewStatus As StationStatus

    Public IsOnLineChanged As Boolean
    Public IsEnabledChanged As Boolean
    Public IsRunningChanged As Boolean

    ''' <summary>
    ''' No constructor sets this. Callers set it directly, and AnyStateChanges counts it.
    ''' </summary>
    Public ReaderOnLineChanged As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal StnConfig As StationMaster)
        StnMaster = StnConfig
    End Sub
    Public Sub New(ByVal StnConfig As StationMaster, ByVal OldStnStatus As StationStatus, ByVal NewStnStatus As StationStatus)
        StnMaster = StnConfig
        NewStatus = NewStnStatus
        ' A missing status compares as all-false. For example, old Nothing and new online gives
        ' IsOnLineChanged True and the other two flags False. UpTime changes are never flagged.
        If OldStnStatus Is Nothing Then OldStnStatus = New StationStatus
        If NewStnStatus Is Nothing Then NewStnStatus = New StationStatus
        IsOnLineChanged = (Not OldStnStatus.IsOnLine = NewStnStatus.IsOnLine)
        IsEnabledChanged = (Not OldStnStatus.IsEnabled = NewStnStatus.IsEnabled)
        IsRunningChanged = (Not OldStnStatus.IsRunning = NewStnStatus.IsRunning)
    End Sub

    Public Function AnyStateChanges() As Boolean
        Return IsOnLineChanged OrElse IsEnabledChanged OrElse IsRunningChanged OrElse ReaderOnLineChanged
    End Function

End Class
