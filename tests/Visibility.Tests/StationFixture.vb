Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports System.Threading
Imports System.Windows.Forms
Imports DrabeVia.Melrefen.TagStructure
Imports DrabeVia.Melrefen.Visibility
Imports RenleTro.Melrefen.Core
Imports Xunit

''' <summary>The SQL Server stand-in, the core as SvcMain starts it (ports of App.config), the reader stand-in on 127.0.0.1:5084 and the station window from its start.</summary>
Public Class StationFixture
    Implements IDisposable

    ''' <summary>
    ''' Station is both the name the core is given and the station name in the settings; Sgtin is a
    ''' non-cabinet tag the reader reports, which the tests expect never to be logged.
    ''' </summary>
    Public Const Station = "Dock 1", Sgtin = "3005FB63AC1F3681EC880468"
    ''' <summary>
    ''' These are Shared so the tests can take their hex strings without going through the fixture
    ''' instance.
    ''' </summary>
    Public Shared ReadOnly Inventory As New CabinetTrk128(CabinetTrk128.FilterValues.None, CabinetTrk128.Tag_Type.Inventory, 2025, 100, "AB123")
    Public Shared ReadOnly Listing As New CabinetTrk128(CabinetTrk128.FilterValues.ID_Only, CabinetTrk128.Tag_Type.Listing, 2026, 7, "C9")
    Public ReadOnly TagsFile As String = Path.GetTempFileName()
    ''' <summary>
    ''' The file is deleted before the window starts so the station begins from its defaults;
    ''' PutBackSettings in CoreHost restores the old content afterwards.
    ''' </summary>
    Public ReadOnly SettingsFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DrabeVia", "Melrefen", "Visibility.xml")
    Public ReadOnly Main As FrmMain
    Private mReader As Process, mSvcUp As Boolean
    Private ReadOnly mSvc As New CoreHost

    Public Sub New()
        ' A constructor that throws leaves no object to dispose, so the processes are killed and
        ' the settings restored here before the error is rethrown.
        Try
            Start()
        Catch
            Dispose()
            Throw
        End Try
        ' Start has already waited for FrmMain to open, so First finds it.
        Main = Application.OpenForms.OfType(Of FrmMain).First
    End Sub

    ''' <summary>
    ''' The order matters: SQL before the core, the core before the station is inserted, the tags
    ''' file before the reader, and the settings written before ControlApp.Main reads them.
    ''' </summary>
    Private Sub Start()
        mSvc.StartSql()
        mSvc.Go()
        ' The flag is set only after Go returns, so Dispose calls Halt only on a core that
        ' actually started.
        mSvcUp = True
        Dim admin As New CoreUIClient(New InstanceContext(New CoreUICallbackHandler), New NetTcpBinding(SecurityMode.None), New EndpointAddress("net.tcp://localhost:8742/DrabeViaCoreUIService"))
        Assert.True(admin.InsertStation(New StationMaster With {.Name = Station, .StationType = "Visibility", .ActivationKey = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("370000000042-EPC 96 00000000000000000000BEEF"))}))
        SetTags(Inventory.GetHexStringFull, Listing.GetHexStringFull, Sgtin)
        mReader = CoreHost.RunStandIn("ReaderStandIn.exe", $"""{TagsFile}"" id=00000000000000000000BEEF serial=370000000042")
        File.Delete(SettingsFile)
        App.Configuration.StationName = Station
        App.Configuration.Time_Reset_Count = 5
        App.Configuration.Write()
        ' The window's message loop runs on its own STA thread so the constructor can return; as a
        ' background thread it doesn't keep the test process alive.
        Dim ui As New Thread(Sub() ControlApp.Main({})) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        WaitFor(Function() Application.OpenForms.OfType(Of FrmMain).Any, 30)
    End Sub

    ''' <summary>The tags the reader reports from its next round on: full hex, antenna 1, RSSI -50.</summary>
    Public Sub SetTags(ParamArray hex As String())
        ' Each line is the hex, then antenna 1, then RSSI -50, separated by spaces; with no
        ' arguments the file is emptied and no tags are reported.
        File.WriteAllLines(TagsFile, hex.Select(Function(h) h & " 1 -50"))
    End Sub

    ''' <summary>
    ''' Invoke runs the function on the window's thread and blocks until it returns, which is
    ''' required for every read or change of a WinForms control.
    ''' </summary>
    Public Function Ui(Of T)(f As Func(Of T)) As T
        Return CType(Main.Invoke(f), T)
    End Function

    Public Sub Ui(a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>Clicks on the window's thread without waiting, for clicks that open a modal dialog.</summary>
    Public Sub Click(b As Object)
        ' Invoke would not return until the modal dialog closed; b is late bound, so it can be a
        ' button or a menu item.
        Main.BeginInvoke(Sub() b.PerformClick())
    End Sub

    Public Sub Close(f As Form)
        Ui(Sub() f.Close())
    End Sub

    ''' <summary>The open form with this title, once it is there.</summary>
    Public Function Dialog(title As String) As Form
        Dim f As Form = Nothing
        WaitFor(Function()
                    ' LastOrDefault takes the most recently opened form when several have the same
                    ' title.
                    f = Ui(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Text = title))
                    Return f IsNot Nothing
                End Function, 20)
        Return f
    End Function

    Public Function GridIds() As String()
        ' The ids come from the _Id column of the dataset bound to the grid.
        Return Ui(Function() CType(Main.gcTags.DataSource, dsTagData).TagData.Select(Function(r) r._Id).ToArray)
    End Function

    ''' <summary>
    ''' It checks every 250 ms and fails the calling test with "timed out" once the time is up.
    ''' </summary>
    Public Shared Sub WaitFor(cond As Func(Of Boolean), seconds As Integer)
        Dim sw = Stopwatch.StartNew
        Do Until cond()
            Assert.True(sw.Elapsed.TotalSeconds < seconds, "timed out")
            Thread.Sleep(250)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' mReader or Sql can still be Nothing if Start failed before creating them.
        For Each p In {mReader, mSvc.Sql}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
        Next
        If mSvcUp Then mSvc.Halt()
        mSvc.PutBackSettings()
    End Sub
End Class

''' <summary>
''' All test classes in the "Station" collection share one StationFixture, and so one core, one
''' reader and one window, and run one after another.
''' </summary>
<CollectionDefinition("Station")>
Public Class StationCollection
    Implements ICollectionFixture(Of StationFixture)
End Class
