Imports System.IO
Imports System.Windows.Forms
Imports DrabeVia.Melrefen.TagStructure
Imports DrabeVia.Melrefen.Visibility
Imports RenleTro.Melrefen.Core
Imports Xunit

<Collection("Station")>
Public Class StationTests
    Private ReadOnly F As StationFixture
    Private ReadOnly Inv As String = StationFixture.Inventory.GetHexStringFull, Lst As String = StationFixture.Listing.GetHexStringFull

    ''' <summary>
    ''' xUnit creates this class anew for each test, so every test starts with the reader reporting
    ''' all three tags, whatever the previous test left in the file.
    ''' </summary>
    Public Sub New(f As StationFixture)
        Me.F = f
        f.SetTags(Inv, Lst, StationFixture.Sgtin)
    End Sub

    ''' <summary>
    ''' It reads FrmMain's private core client by reflection and returns how many observations the
    ''' core has logged for the EPC, or 0 if the query returns False.
    ''' </summary>
    Private Function Logged(hex As String) As Integer
        Dim core = CType(GetType(FrmMain).GetField("mCoreCtrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F.Main), CoreClientControl)
        Dim reply As ObservationLogListResponse = Nothing
        Return If(core.GetObservationByEPC(hex, reply), reply.ObservationList.Count, 0)
    End Function

    <Fact>
    Public Sub StartShowsEachCabinetTagOnceAndLogsIt()
        StationFixture.WaitFor(Function() F.Ui(Function() F.Main.lblReaderStatus.Text = "Reader: Connected" AndAlso F.Main.lblCoreStatus.Text = "Core: Connected"), 60)
        ' Once both tags are shown, two more seconds of polling check that repeated reads never
        ' add a duplicate row.
        StationFixture.WaitFor(Function() F.GridIds.Length = 2, 30)
        For i = 1 To 8
            Threading.Thread.Sleep(250)
            Assert.True(F.GridIds.Length <= 2)
        Next
        ' OrderBy on x <> Inv sorts False first, so Inv leads whatever order the grid uses.
        Assert.Equal({Inv, Lst}, F.GridIds.OrderBy(Function(x) x <> Inv))
        Assert.Equal("Tag Count 2", F.Ui(Function() F.Main.lblTagCount.Text))
        StationFixture.WaitFor(Function() Logged(Inv) > 0 AndAlso Logged(Lst) > 0, 20)
        ' The SGTIN is reported by the reader as well, yet it is never logged.
        Assert.Equal(0, Logged(StationFixture.Sgtin))
    End Sub

    <Fact>
    Public Sub ClearAndTheTimedResetEmptyTheGrid()
        StationFixture.WaitFor(Function() F.GridIds.Length = 2, 60)
        ' The reader stops reporting tags before Clear, and the one-second pause lets a round with
        ' the empty file pass, so no read refills the grid.
        F.SetTags()
        Threading.Thread.Sleep(1000)
        F.Ui(Sub() F.Main.btnClear.PerformClick())
        Assert.Empty(F.GridIds)
        Assert.Equal("Tag Count 0", F.Ui(Function() F.Main.lblTagCount.Text))
        F.SetTags(Inv)
        StationFixture.WaitFor(Function() F.GridIds.Length = 1, 20)
        ' With no tags reported, the timed reset has to empty the grid on its own within 10 s.
        F.SetTags()
        ' Time_Reset_Count is 5 s in the fixture.
        StationFixture.WaitFor(Function() F.GridIds.Length = 0, 10)
        Assert.Equal("Tag Count 0", F.Ui(Function() F.Main.lblTagCount.Text))
    End Sub

    <Fact>
    Public Sub OptionsTakeThePasswordRefuseBadValuesAndSaveGoodOnes()
        StationFixture.WaitFor(Function() F.GridIds.Length = 2, 60)
        ' The accept button goes through Click because it can open another modal dialog, such as
        ' "Password Error" or Options.
        Dim enterPassword = Sub(pw As String)
                                Dim p = F.Dialog("Enter Password")
                                F.Ui(Sub() p.Controls.OfType(Of TextBox).First.Text = pw)
                                F.Click(p.AcceptButton)
                            End Sub
        ' The menu opens the modal password dialog, so this click must not block.
        F.Click(F.Main.mnuOptions)
        enterPassword("wrong")
        ' After a wrong password only the error is shown, so the menu is opened again for the
        ' right one.
        F.Close(F.Dialog("Password Error"))
        F.Click(F.Main.mnuOptions)
        enterPassword("melrefen")
        Dim o = CType(F.Dialog("Options"), FrmOptions)
        For Each b In {o.btnRFIDReader, o.btnSecurity, o.btnGeneral}
            F.Ui(Sub() b.PerformClick())
            ' Each page button selects the tab named after it with "btn" replaced by "tab", for
            ' example btnSecurity selects tabSecurity.
            Assert.Equal("tab" & b.Name.Substring(3), F.Ui(Function() o.tbcPanels.SelectedTab.Name))
            Assert.Equal(b.Text & " - Einstellungen", F.Ui(Function() o.lblOptionName.Text))
        Next
        ' A rescan timer of 0 is refused with a message titled "3s Visibility Import Timer", and
        ' Options stays open.
        F.Ui(Sub() o.txtRescanResetTimer.Text = "0")
        F.Click(o.btnOK)
        F.Close(F.Dialog("3s Visibility Import Timer"))
        Assert.True(F.Ui(Function() o.Visible))
        F.Ui(Sub() o.txtRescanResetTimer.Text = "12")
        ' A bad value shows its own page, whichever page is up.
        For Each bad In {(o.txtAnt1RFIDPower, o.btnGeneral, "Antennenausgangsleistung 1", "tabRFIDReader"), (o.txtTagCountResetTimer, o.btnRFIDReader, "TagCount Timer", "tabGeneral")}
            Dim was = F.Ui(Function() bad.Item1.Text)
            F.Ui(Sub()
                     bad.Item1.Text = "abc"
                     bad.Item2.PerformClick()
                 End Sub)
            F.Click(o.btnOK)
            F.Close(F.Dialog(bad.Item3))
            ' SelectedTab is read with ?. so a missing selection fails the comparison instead of
            ' throwing.
            Assert.Equal(bad.Item4, F.Ui(Function() o.tbcPanels.SelectedTab?.Name))
            ' The good value is put back so that the next case and the final save see only the one
            ' fault.
            F.Ui(Sub() bad.Item1.Text = was)
        Next
        F.Ui(Sub()
                 o.btnSecurity.PerformClick()
                 o.txtCurrentPassword.Text = "melrefen"
                 o.txtNewPassword1.Text = "geheim"
                 o.txtNewPassword2.Text = "geheim"
                 o.btnSetNewPassword.PerformClick()
             End Sub)
        F.Click(o.btnOK)
        ' Options closes only after the save; the settings file then holds the new timer value and
        ' "geheim" in the form EncryptStringSHA256 gives, not the plain password.
        StationFixture.WaitFor(Function() Not F.Ui(Function() o.Visible), 20)
        Dim saved = File.ReadAllText(F.SettingsFile)
        Assert.Contains("<RescanResetTmr>12</RescanResetTmr>", saved)
        Assert.Contains(RenleTro.Utility.Security.EncryptStringSHA256("geheim"), saved)
        ' Reading goes on after Options: a new tag still comes to the grid.
        Dim extra = New CabinetTrk128(CabinetTrk128.FilterValues.None, CabinetTrk128.Tag_Type.Scanned, 2025, 5, "X1").GetHexStringFull
        ' Inv and Lst are kept in the file, so only extra is new to the grid.
        F.SetTags(Inv, Lst, extra)
        StationFixture.WaitFor(Function() F.GridIds.Contains(extra), 30)
    End Sub

    <Fact>
    Public Sub ACoreThatDropsShowsDisconnected()
        StationFixture.WaitFor(Function() F.Ui(Function() F.Main.lblCoreStatus.Text = "Core: Connected"), 60)
        ' The field holding the event's handlers is taken by reflection and called directly, so
        ' the label reacts to a drop without the core being stopped.
        Dim core = CType(GetType(FrmMain).GetField("mCoreCtrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F.Main), CoreClientControl)
        Dim raise = CType(GetType(CoreClientControl).GetField("ConnectionStatusChangedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(core), CoreClientControl.ConnectionStatusChangedDelegate)
        raise(core, False)
        StationFixture.WaitFor(Function() F.Ui(Function() F.Main.lblCoreStatus.Text = "Core: Disconnected" AndAlso F.Main.lblCoreStatus.BackColor = Drawing.Color.Red), 10)
        ' Raising True again leaves the shared window connected for the tests that follow.
        raise(core, True)
        StationFixture.WaitFor(Function() F.Ui(Function() F.Main.lblCoreStatus.Text = "Core: Connected"), 10)
    End Sub

    <Fact>
    Public Sub MarkingATagBadTakesItOffTheCountOnce()
        ' The TagManager is used on its own here, without the fixture's window.
        Dim m As New TagManager(0UI)
        m.AddTag(Inv)
        m.AddTag(Lst)
        m.MarkTagBad(Inv)
        ' Marking the same tag bad twice lowers the count once: two tags added, one taken off,
        ' leaving 1.
        m.MarkTagBad(Inv)
        Assert.Equal(1UI, m.ProductionCount)
        m.ResetProductionCounter()
        ' After the reset the count stays at 0 when a tag is marked bad.
        m.MarkTagBad(Lst)
        Assert.Equal(0UI, m.ProductionCount)
    End Sub

    <Fact>
    Public Sub ReportBringsALoggedTagsHistoryNewestFirst()
        ' More than one logged read of Inv is needed so that the history has an order to check.
        StationFixture.WaitFor(Function() Logged(Inv) > 1, 90)
        F.Click(F.Main.mnuTags)
        Dim r = CType(F.Dialog("DrabeVia Report"), FrmReport)
        ' The criteria are the fields of StationFixture.Inventory, so the serial alone decides
        ' what is found.
        Dim search = Function(sn As String)
                         F.Ui(Sub()
                                  r.cbType.SelectedItem = "Inventory"
                                  r.cbFilter.SelectedItem = "None"
                                  r.txtYear.Text = "2025"
                                  r.txtDOY.Text = "100"
                                  r.txtSN.Text = sn
                                  r.btnSearch.PerformClick()
                              End Sub)
                         Return F.Ui(Function() CType(r.gcReportList.DataSource, dsTagData).TagData.ToArray)
                     End Function
        Dim rows = search("AB123")
        Assert.True(rows.Length > 1)
        Assert.All(rows, Sub(x As dsTagData.TagDataRow) Assert.Equal(StationFixture.Station, x.Station))
        ' Rows must already be sorted by Timestamp, newest first, and all come from this station.
        Assert.Equal(rows.OrderByDescending(Function(x) x.Timestamp), rows)
        ' "AB124" differs from the logged serial in one digit and finds no rows.
        Assert.Empty(search("AB124"))
        F.Ui(Sub() r.btnClose.PerformClick())
    End Sub
End Class
