Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports System.Threading
Imports DrabeVia.Melrefen
Imports DrabeVia.Melrefen.CoreUI
Imports RenleTro.Melrefen.Core
Imports Xunit

''' <summary>Starts the SQL Server stand-in on a new database and the core's hosts as SvcMain starts them (ports of
''' App.config), with station S1 at 127.0.0.1; the window watches a service named for this run.
''' Puts the settings files back afterwards.</summary>
Public Class CoreUIFixture
    Implements IDisposable

    Private mLock As String
    Private ReadOnly mSvc As New CoreHost
    Public Admin As CoreUIClient

    Public Sub New()
        Try
            Start()
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Private Sub Start()
        ' The core and the window share this process's thread pool here, and under Mono each open duplex channel
        ' holds a pool thread; Mono adds threads slowly, so a call could wait past a test's timeout.
        ThreadPool.SetMinThreads(64, 64)
        mSvc.StartSql()
        mSvc.Go()
        App.Configuration.ServiceNameHost = "CoreUITests" & Process.GetCurrentProcess.Id
        mLock = Path.Combine(Path.GetTempPath, App.Configuration.ServiceNameHost & ".lock")
        ServiceRuns(True)
        Admin = New CoreUIClient(New InstanceContext(New CoreUICallbackHandler), App.Configuration.CoreEndpointName)
        Assert.True(Admin.InsertStation(New StationMaster With {.Name = "S1", .Description = "Gate_A", .ActivationKey = Key("S1"), .LicenseKey = "LIC1"}))
        ' The core keeps the address a station logs on from; here S1's is written straight to its row.
        Sql("UPDATE StationMaster SET IPAddress = @p0 WHERE Name = @p1", "127.0.0.1", "S1")
        Admin.UpdateStationList()
        WaitFor(Function() Admin.GetAllStations.Any(Function(s) s.Name = "S1" AndAlso s.IPAddress = "127.0.0.1"), 30)
    End Sub

    ''' <summary>Runs a statement straight on the database, as another tool would; the values are @p0, @p1, ...</summary>
    Public Sub Sql(text As String, ParamArray values() As Object)
        Using db As New SqlClient.SqlConnection($"Data Source=127.0.0.1,{mSvc.SqlPort};Initial Catalog=Melrefen;User ID=melrefen;Password=melrefen;Enlist=false"),
              cmd As New SqlClient.SqlCommand(text, db)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            db.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Shows the service to the window as running or stopped the way mono-service does: by a lock file
    ''' named for the service that holds the id of the live process hosting it.</summary>
    Public Sub ServiceRuns(up As Boolean)
        If up Then File.WriteAllText(mLock, Process.GetCurrentProcess.Id.ToString) Else File.Delete(mLock)
    End Sub

    ''' <summary>Closes the core's admin service, or opens it again with a new Admin client, as the old one went with its host.</summary>
    Public Sub AdminServiceRuns(up As Boolean)
        mSvc.AdminHostRuns(up)
        If up Then Admin = New CoreUIClient(New InstanceContext(New CoreUICallbackHandler), App.Configuration.CoreEndpointName)
    End Sub

    Public Shared Function Key(name As String) As String
        Return Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(name & "hash|1"))
    End Function

    Public Shared Sub WaitFor(cond As Func(Of Boolean), seconds As Integer, <Runtime.CompilerServices.CallerLineNumber> Optional line As Integer = 0)
        Dim sw = Stopwatch.StartNew
        Do Until cond()
            Assert.True(sw.Elapsed.TotalSeconds < seconds, "timed out, line " & line)
            Thread.Sleep(300)
        Loop
    End Sub

    Private Shared Ui_ As Control

    ''' <summary>Opens the main window on its own STA thread, as ControlApp runs it; Ui and Later run code on that thread.</summary>
    Public Shared Function Open() As frmMain
        Dim f As frmMain = Nothing, shown As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                Ui_ = New Control
                                Dim h = Ui_.Handle
                                f = New frmMain
                                AddHandler f.Shown, Sub() shown.Set()
                                Application.Run(f)
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(shown.WaitOne(30000))
        Return f
    End Function

    ''' <summary>File - Exit, then waits until the window is gone.</summary>
    Public Shared Sub Close(m As frmMain)
        Later(Sub() m.mnuFileExit.PerformClick())
        WaitFor(Function() m.IsDisposed, 30)
    End Sub

    Public Shared Function Ui(Of T)(fn As Func(Of T)) As T
        Return DirectCast(Ui_.Invoke(fn), T)
    End Function

    Public Shared Sub Ui(a As Action)
        Ui_.Invoke(a)
    End Sub

    ''' <summary>For clicks that open a modal window: posted, not waited for.</summary>
    Public Shared Sub Later(a As Action)
        Ui_.BeginInvoke(a)
    End Sub

    ''' <summary>Waits for an open window of type T (and title, if given).</summary>
    Public Shared Function Dialog(Of T As Form)(Optional title As String = Nothing) As T
        Dim d As T = Nothing
        WaitFor(Function()
                    d = Ui(Function() Application.OpenForms.OfType(Of T).LastOrDefault(Function(x) x.Visible AndAlso (title Is Nothing OrElse x.Text = title)))
                    Return d IsNot Nothing
                End Function, 30)
        Return d
    End Function

    Public Shared Sub AnswerYes(title As String)
        Dim box = Dialog(Of Form)(title)
        Ui(Sub() box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mSvc.Sql?.Kill()
        mSvc.PutBackSettings()
        If mLock Is Nothing Then Return
        ServiceRuns(False)
        mSvc.Halt()
    End Sub
End Class

<CollectionDefinition("CoreUI")>
Public Class CoreUICollection
    Implements ICollectionFixture(Of CoreUIFixture)
End Class
