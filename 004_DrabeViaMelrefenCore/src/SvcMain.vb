Imports RenleTro.Logger
Imports RenleTro.Threading
Imports RenleTro.Utility
Imports System.ServiceProcess
Imports System.ServiceModel
Imports System.ServiceModel.Discovery

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class SvcMain
  Inherits ServiceBase

  Public Const EVENTLOGGER_SOURCE As String = "DrabeVia.MelrefenCore"
  Public Const EVENTLOGGER_LOGNAME As String = "DrabeVia"

  Protected mSysMgr As SystemManager
  Protected mCoreHost As ServiceHost
  Protected mCoreUIHost As ServiceHost
  Protected mTagInitialization As TagInitialization

  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' In debug mode nothing is started. Any exception below is logged and swallowed, so the
  ''' service still reports started and every later step is skipped.
  ''' </summary>
  Protected Overrides Sub OnStart(ByVal args() As String)
    If AppDebug Then
      Return
    End If

    Try
      AppLogger.LogMsgUncond(LogLevel.eOpInfo, "DrabeVia Spaces Service is starting")

      ' General access to logging sub-system
      AppLogger.Clear()

      ' Add the Windows Event Log Logger
      AppLogger.Add(New WindowsEventLogLogger(LogLevel.eOpInfo, EVENTLOGGER_SOURCE, EVENTLOGGER_LOGNAME))

      AppLogger.LogMsgUncond(LogLevel.eOpInfo, "{0} version {1} started", My.Application.Info.Title, My.Application.Info.Version.ToString)

      ' Register the new 128-bit ISO compliant UNS scheme
      Melrefen.TagStructure.CabinetTrk128Factory.Register()

      ' Create the Uri based Service Host
      mCoreHost = New ServiceHost(GetType(DrabeViaCoreService))

      ' Create the Extended TCP Service Host
      mCoreUIHost = New ServiceHost(GetType(DrabeViaCoreUIService))

      ' Mono's WCF throws on the discovery endpoint, so discovery is added on .NET only.
      If Type.GetType("Mono.Runtime") Is Nothing Then
      ' Add a Discovery Behavior to the Uri based ServiceHost to enable Dynamic Lookup
      mCoreHost.Description.Behaviors.Add(New ServiceDiscoveryBehavior())
      ' Discovery behaviour and endpoint must be added before Open, because WCF does not allow
      ' the description to change once the host is open.
      mCoreHost.AddServiceEndpoint(New UdpDiscoveryEndpoint())
      End If
      mCoreHost.Open()

      AppLogger.LogMsgUncond(LogLevel.eOpInfo, "DrabeViaCoreService (main) is UP. Host loading is complete")
      ' Opened only after the main host succeeds. If the main host throws, this host stays
      ' closed.
      mCoreUIHost.Open()
      ' Mono's ServiceHost.Open leaves an ambient transaction on this thread: SQL opened here would join it and keep the database locked.
      System.Transactions.Transaction.Current = Nothing

      AppLogger.LogMsgUncond(LogLevel.eOpInfo, "DrabeViaCoreUIService is UP. Host loading is complete")

      ' Create and run the SystemManager
      mSysMgr = New SystemManager
      mSysMgr.Start()
      AppLogger.LogMsg(LogLevel.eOpInfo, "SystemManager is starting")

      ' Demand throws when SqlClient permission is missing. By then SystemManager is already
      ' running, and only TagInitialization is skipped.
      Dim perm As New SqlClient.SqlClientPermission(System.Security.Permissions.PermissionState.Unrestricted)
      perm.Demand()


      ' Create and run the TagInitialization
      mTagInitialization = New TagInitialization()
      AppLogger.LogMsg(LogLevel.eOpInfo, "TagInitialization Monitor is running")

    Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.eOpError, "SvcMain.OnStart() failed: {0}", ex.Message)
    End Try
  End Sub

  Protected Overrides Sub OnStop()
    EventLog.WriteEntry("DrabeVia Spaces Core Service is stopping", EventLogEntryType.Information)

    ' Hosts are closed first, so client calls stop before SystemManager is shut down. A host
    ' that was never made or opened (debug mode, a failed start) is aborted instead.
    If mCoreHost?.State = CommunicationState.Opened Then mCoreHost.Close() Else mCoreHost?.Abort()
    If mCoreUIHost?.State = CommunicationState.Opened Then mCoreUIHost.Close() Else mCoreUIHost?.Abort()
    mTagInitialization?.Dispose()

    ' 5 * 1000 passes the value 5000.
    ThreadManager.ShutdownThreads(5 * 1000, mSysMgr)
  End Sub

  '''<summary>
  ''' Clean up any resources being used.
  '''</summary>
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
    Finally
      ' In Finally, so the base class is disposed even if components.Dispose throws.
      MyBase.Dispose(disposing)
    End Try
  End Sub

  '''<summary>
  ''' The main entry point for the process
  '''</summary>
  <MTAThread()>
  <System.Diagnostics.DebuggerNonUserCode()>
  Public Shared Sub Main()
    Dim ServicesToRun() As System.ServiceProcess.ServiceBase
    ServicesToRun = New System.ServiceProcess.ServiceBase() {New SvcMain}
    ' Blocks until the service is stopped.
    System.ServiceProcess.ServiceBase.Run(ServicesToRun)
  End Sub

  <DebuggerStepThrough()>
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
    ServiceName = "DrabeVia-Melrefen"
  End Sub

End Class
