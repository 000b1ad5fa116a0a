Imports System.IO
Imports System.Reflection
Imports DrabeVia.Melrefen.CoreUI
Imports RenleTro.Melrefen.Core
Imports Xunit
Imports CoreUI.Tests.CoreUIFixture

''' <summary>
''' Every test in the "CoreUI" collection shares one CoreUIFixture, so the core, database and
''' station S1 carry over between tests, and xUnit runs these tests one at a time; each test leaves
''' stations, settings and service state as it found them.
''' </summary>
<Collection("CoreUI")>
Public Class CoreUITests
    Private ReadOnly F As CoreUIFixture

    Public Sub New(f As CoreUIFixture)
        Me.F = f
    End Sub

    ''' <summary>
    ''' Reads the grid on the window's thread and returns Nothing while no row's first cell holds
    ''' the name, which lets callers poll it with WaitFor.
    ''' </summary>
    Private Shared Function Row(m As frmMain, name As String) As DataGridViewRow
        Return Ui(Function() m.dgvStationStatus.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CStr(r.Cells(0).Value) = name))
    End Function

    ''' <summary>
    ''' Clearing first leaves exactly the named item selected, so the button clicked next acts on it
    ''' alone; First throws when no item has that text.
    ''' </summary>
    Private Shared Sub Pick(lv As ListView, text As String)
        Ui(Sub()
                   lv.SelectedItems.Clear()
                   lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text).Selected = True
               End Sub)
    End Sub

    <Fact>
    Public Sub WindowListsStationsWithStatusAndShowsServiceStopped()
        Dim m = Open()
        WaitFor(Function() Row(m, "S1") IsNot Nothing, 30)
        Assert.Equal("Core App Service is Active", Ui(Function() m.tsslCoreServiceStatus.Text))
        Assert.Equal("Melrefen is Active", Ui(Function() m.tsslGalaxyTrackDBStatus.Text))
        ' The expected connection text follows the core's own view of S1 instead of a fixed value,
        ' because column 4 is compared with IsOnLine.
        Dim online = F.Admin.GetAllStations.Single(Function(s) s.Name = "S1").IsOnLine
        Assert.Equal(If(online, "Connected", "Disconnected"), Row(m, "S1").Cells(4).Value)
        ' Two events queued for a station without a row give it one row; a station sent without a status is listed.
        Dim h As New RenleTro.Melrefen.Core.CoreUICallbackHandler, s7 As New StationInfo(New StationMaster With {.Name = "S7"}, New StationStatus)
        ' Both events are posted from the window's thread, so both sit in its message queue before
        ' either runs; this is the case where the second event could add a duplicate row.
        Ui(Sub()
                  m.BeginInvoke(Sub() h.StationChanged(StationEventType.ConnectionStatusChanged, s7))
                  m.BeginInvoke(Sub() h.StationChanged(StationEventType.ConnectionStatusChanged, s7))
              End Sub)
        ' Called straight from the test thread, with no StationStatus at all.
        h.StationChanged(StationEventType.ConnectionStatusChanged, New StationInfo(New StationMaster With {.Name = "S8"}, Nothing))
        WaitFor(Function() Row(m, "S8") IsNot Nothing, 10)
        ' The S8 row can appear before the queued S7 events have run, so the pause lets them
        ' finish before the S7 rows are counted.
        Threading.Thread.Sleep(1000)
        Assert.Equal(1, Ui(Function() m.dgvStationStatus.Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells(0).Value) = "S7")))
        ' With the lock file gone, the window must report the service inactive and empty its grid;
        ' putting the file back must bring S1's row back within 60 s.
        F.ServiceRuns(False)
        WaitFor(Function() Ui(Function() m.tsslCoreServiceStatus.Text = "Core App Service is Inactive" AndAlso m.dgvStationStatus.Rows.Count = 0), 30)
        F.ServiceRuns(True)
        WaitFor(Function() Row(m, "S1") IsNot Nothing, 60)
        Close(m)
    End Sub

    <Fact>
    Public Sub WindowOpenedBeforeTheAdminServiceConnectsOnceItIsUp()
        ' Only the admin host is closed, while the lock file still shows the service running.
        F.AdminServiceRuns(False)
        Dim m = Open()
        ' The service counts as running, so the window's first subscribe is refused.
        Threading.Thread.Sleep(5000)
        Assert.Equal("Melrefen is Inactive", Ui(Function() m.tsslGalaxyTrackDBStatus.Text))
        ' The window gets no prompt when the host comes back, so the row and status turning up
        ' show that it retries on its own.
        F.AdminServiceRuns(True)
        WaitFor(Function() Row(m, "S1") IsNot Nothing AndAlso Ui(Function() m.tsslGalaxyTrackDBStatus.Text) = "Melrefen is Active", 30)
        Close(m)
    End Sub

    <Fact>
    Public Sub ForceDatabaseUpdateShowsAStationAddedToTheDatabase()
        Dim m = Open()
        WaitFor(Function() Row(m, "S1") IsNot Nothing, 30)
        ' The row is written straight to the table, past the core, so only the forced update can
        ' bring S9 into the window.
        F.Sql("INSERT INTO StationMaster (Name, Description, ActivationKey) VALUES (@p0, @p1, @p2)", "S9", "Gate_Z", Key("S9"))
        Ui(Sub() m.ForceDatabaseUpdateToolStripMenuItem.PerformClick())
        WaitFor(Function() Row(m, "S9") IsNot Nothing, 30)
        Close(m)
        ' S9 is removed and the core's list is refreshed, so the station-list assertions of other
        ' tests see only S1 and their own stations.
        Assert.True(F.Admin.DeleteStation("S9"))
        F.Admin.UpdateStationList()
    End Sub

    <Fact>
    Public Sub EditStationsAddsEditsDeletesMovesAndRefusesBadEntries()
        Dim m = Open()
        WaitFor(Function() Ui(Function() m.mnuToolsEditStations.Enabled), 30)
        ' The click is posted with Later because it opens a modal dialog, and Ui would block until
        ' that dialog closed.
        Later(Sub() m.mnuToolsEditStations.PerformClick())
        Dim d = Dialog(Of frmEditStations)()
        For Each n In {"T1", "T2"}
            Later(Sub() d.btnNew.PerformClick())
            Dim e = Dialog(Of frmEditStation)()
            ' Each pair is a name and an activation key: a blank name, a name beginning with a
            ' digit, a blank key, two other keys that are not Key(n), and last the valid pair,
            ' which alone may close the editor.
            For Each entry In {("", Key(n)), ("9" & n, Key(n)), (n, ""), (n, "YXxifGM="), (n, "%%"), (n, Key(n))}
                Ui(Sub()
                          e.txtName.Text = entry.Item1
                          e.txtDescription.Text = "Dock"
                          e.rtxActivationKey.Text = entry.Item2
                          e.rtxLicenseKey.Text = "LIC2"
                          e.btnOK.PerformClick()
                      End Sub)
                ' Every rejected pair must leave the editor open; after the last, valid pair it
                ' closes, which the wait below checks.
                If entry.Item2 <> Key(n) OrElse entry.Item1 <> n Then Assert.True(Ui(Function() e.Visible), entry.ToString)
            Next
            WaitFor(Function() e.IsDisposed, 10)
        Next
        Assert.Equal(3, Ui(Function() d.lvwStations.Items.Count))
        Assert.Equal({"S1", "T1", "T2"}, F.Admin.GetStationList.Select(Function(s) s.Name).OrderBy(Function(s) s))

        Pick(d.lvwStations, "S1")
        Later(Sub() d.btnEdit.PerformClick())
        Dim ed = Dialog(Of frmEditStation)()
        Ui(Sub()
                   ed.txtDescription.Text = "Gate B"
                   ed.btnOK.PerformClick()
               End Sub)
        WaitFor(Function() ed.IsDisposed, 10)
        ' Column 2 still shows the address the fixture wrote, so saving a description leaves the
        ' IP address as it was.
        Assert.Equal("127.0.0.1", Ui(Function() d.lvwStations.SelectedItems(0).SubItems(2).Text))
        Assert.Equal("Gate B", F.Admin.GetStationList.Single(Function(s) s.Name = "S1").Description)

        Pick(d.lvwStations, "T2")
        Later(Sub() d.btnDelete.PerformClick())
        ' The delete asks for confirmation in a message box with this title; AnswerYes clicks its
        ' Yes button.
        AnswerYes("Delete Relay Station Configuration")
        WaitFor(Function() Ui(Function() d.lvwStations.Items.Count = 2), 10)
        Assert.DoesNotContain(F.Admin.GetStationList, Function(s) s.Name = "T2")

        ' With S1 and T1 left, moving T1 up puts it first, and closing the dialog stores that
        ' order as "T1,S1".
        Pick(d.lvwStations, "T1")
        Ui(Sub() d.btnMoveUp.PerformClick())
        Ui(Sub() d.btnClose.PerformClick())
        Assert.Equal("T1,S1", App.Configuration.StationViewOrder)
        Close(m)
        ' With no such endpoint the calls report failure instead of throwing.
        Dim endpoint = App.Configuration.CoreEndpointName
        App.Configuration.CoreEndpointName = "none"
        Assert.Null(DBManager.GetStationList)
        ' OrElse stops at the first call that returns True, so the assertion passes only if each
        ' call in turn returns False.
        Assert.False(DBManager.UpdateStation(New StationMaster) OrElse DBManager.AddStation(New StationMaster, 0) OrElse DBManager.DeleteStation("T1"))
        App.Configuration.CoreEndpointName = endpoint
    End Sub

    <Fact>
    Public Sub EditAntennasAddsEditsAndDeletes()
        Dim m = Open()
        Later(Sub() m.mnuToolsEditAntennae.PerformClick())
        Dim d = Dialog(Of frmEditAntennas)()
        ' The first pass adds antenna 3 with New and the second pass edits that same antenna to
        ' the next power.
        Ui(Sub() d.cboStations.SelectedItem = "S1")
        ' SingleOrDefault throws once S1 has more than one antenna, so this is read only while
        ' antenna 3 is the only one.
        Dim antenna = Function() F.Admin.GetAntennaMasterList("S1").SingleOrDefault
        For Each power In {20D, 25D}
            Later(Sub() If power = 20 Then d.btnNew.PerformClick() Else d.btnEdit.PerformClick())
            Dim e = Dialog(Of frmAntennaEdit)()
            Ui(Sub()
                      If power = 20 Then e.nudAntennaID.Value = 3
                      e.nudTxPower.Value = power
                      e.btnOK.PerformClick()
                  End Sub)
            WaitFor(Function() e.IsDisposed, 10)
            Assert.Equal(power.ToString, Ui(Function() d.lvwAntennas.Items(0).SubItems(2).Text))
            Assert.Equal(3, antenna().AntennaID)
            Assert.Equal(power, antenna().TxPower)
        Next
        ' New with antenna 3's ID is refused with a warning; with a free ID it adds that antenna.
        For Each id In {3, 4}
            Later(Sub() d.btnNew.PerformClick())
            Dim e = Dialog(Of frmAntennaEdit)()
            Ui(Sub() e.nudAntennaID.Value = id)
            ' OK is posted with Later because a duplicate ID raises a modal warning that would
            ' block Ui.
            Later(Sub() e.btnOK.PerformClick())
            If id = 3 Then
                ' The warning is found by the title the window shows; once it is dismissed the
                ' editor is still open and is cancelled.
                Dim box = Dialog(Of Form)("Antena em Uso")
                Ui(Sub() box.Controls.OfType(Of Button).First.PerformClick())
                Ui(Sub() e.btnCancel.PerformClick())
            End If
            WaitFor(Function() e.IsDisposed, 10)
        Next
        Assert.Equal({"3", "4"}, Ui(Function() d.lvwAntennas.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray))
        Assert.Equal({3, 4}, F.Admin.GetAntennaMasterList("S1").Select(Function(a) a.AntennaID).OrderBy(Function(i) i))
        ' Deleting the selected new antenna leaves antenna 3 as it was.
        Later(Sub() d.btnDelete.PerformClick())
        AnswerYes("Delete Antenna?")
        WaitFor(Function() Ui(Function() d.lvwAntennas.Items.Count = 1), 10)
        Assert.Equal(25D, antenna().TxPower)
        ' An antenna stored with a power above the editor's range keeps its portal and stays enabled.
        F.Sql("UPDATE AntennaMaster SET TxPower = @p0, PortalName = @p1 WHERE StationName = @p2", 40, "1DIR", "S1")
        ' Clearing and then reselecting the station reloads its list from the core, which now
        ' holds the power of 40 written past the editor.
        Ui(Sub() d.cboStations.SelectedIndex = -1)
        Ui(Sub() d.cboStations.SelectedItem = "S1")
        Pick(d.lvwAntennas, "3")
        Later(Sub() d.btnEdit.PerformClick())
        Dim ed = Dialog(Of frmAntennaEdit)()
        Ui(Sub() ed.btnOK.PerformClick())
        WaitFor(Function() ed.IsDisposed, 10)
        ' The stored 40 is above the editor's range and is saved back as 32, the editor's top,
        ' while PortalName and Enabled survive the save.
        Assert.True(antenna().Enabled AndAlso antenna().PortalName = "1DIR" AndAlso antenna().TxPower = 32)
        Ui(Sub() d.btnClose.PerformClick())
        Close(m)
    End Sub

    <Fact>
    Public Sub TrayKeepOnTopAboutAndBoundsAreKept()
        Dim m = Open()
        ' The tray icon's menu is private to MinToSysTrayMgr, so it is reached through reflection;
        ' item 1 hides the window to the tray and item 0 restores it.
        Dim trayMgr = GetType(frmMain).GetField("m_SysTrayMgr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m)
        Dim tray = DirectCast(GetType(MinToSysTrayMgr).GetField("NotifyIcon", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(trayMgr), NotifyIcon).ContextMenuStrip.Items
        Ui(Sub()
                  m.chkMinimizeToSysTray.Checked = True
                  tray(1).PerformClick()
              End Sub)
        Assert.False(Ui(Function() m.Visible OrElse m.ShowInTaskbar))
        Ui(Sub() tray(0).PerformClick())
        Assert.True(Ui(Function() m.Visible AndAlso m.WindowState = FormWindowState.Normal))
        Ui(Sub() m.chkKeepWindowOnTop.Checked = True)
        Assert.True(Ui(Function() m.TopMost))
        Ui(Sub() m.mnuHelpAbout.PerformClick())
        Dim about = Dialog(Of AboutBox)()
        Ui(Sub() about.Close())
        Dim b As New Rectangle(40, 50, 700, 380)
        Ui(Sub() m.Bounds = b)
        Close(m)
        ' The host database login is stored encrypted and read back as it was.
        Assert.DoesNotContain(">melrefen<", File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DrabeVia", "Melrefen", "config.json")))
        Dim c As New AppConfig
        c.Initialize()
        Assert.Equal({"melrefen", "melrefen"}, {c.SQL_MELLELIO_User, c.SQL_MELLELIO_Password})
        m = Open()
        Assert.Equal(b, Ui(Function() m.Bounds))
        Assert.True(Ui(Function() m.TopMost AndAlso m.chkMinimizeToSysTray.Checked))
        ' A manager made enabled sends its form to the tray; a disabled one lets its form close.
        Dim f = Ui(Function() New Form), g = Ui(Function() New Form)
        Ui(Sub()
                  f.Show()
                  Call New MinToSysTrayMgr(f).HideForm()
                  g.Show()
                  Dim gm As New MinToSysTrayMgr(g, False) With {.MinimizeOnClose = True}
                  g.Close()
              End Sub)
        Assert.False(Ui(Function() f.Visible))
        Assert.True(Ui(Function() g.IsDisposed))
        Ui(Sub() f.Dispose())
        ' Unchecking before closing keeps these saved settings from opening later tests' windows
        ' on top or sending them to the tray.
        Ui(Sub()
                  m.chkKeepWindowOnTop.Checked = False
                  m.chkMinimizeToSysTray.Checked = False
              End Sub)
        Close(m)
    End Sub

    <Fact>
    Public Sub DoubleClickOnStationAddressStartsViewer()
        Dim script = Path.Combine(Path.GetTempPath, "viewer" & Guid.NewGuid.ToString("N") & ".sh")
        ' The script writes its own arguments to a file beside it, and stands in for the viewer
        ' that PathToTVNC names.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$@"" > ""$0.args""" & vbLf)
        Process.Start("chmod", "+x " & script).WaitForExit()
        App.Configuration.PathToTVNC = script
        Dim m = Open()
        WaitFor(Function() Row(m, "S1") IsNot Nothing, 30)
        Ui(Sub()
                  Dim r = Row(m, "S1")
                  m.dgvStationStatus.CurrentCell = r.Cells(3)
                  ' OnCellContentDoubleClick is protected, so it is invoked by reflection on the
                  ' address cell (column 3) of S1's row.
                  GetType(DataGridView).GetMethod("OnCellContentDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m.dgvStationStatus, {New DataGridViewCellEventArgs(3, r.Index)})
              End Sub)
        ' The shell creates the file before echo writes to it, so an empty file does not yet
        ' count.
        WaitFor(Function() File.Exists(script & ".args") AndAlso New FileInfo(script & ".args").Length > 0, 10)
        Assert.Equal("127.0.0.1:5000 -viewonly", File.ReadAllText(script & ".args").Trim)
        Close(m)
        File.Delete(script)
        File.Delete(script & ".args")
    End Sub
End Class
