' Main window of a station that reads RFID tags through an LLRP reader, shows each newly seen tag
' that decodes as CabinetTrk128 in a grid, and forwards an observation for it to a core service
' client. Startup runs as a chain of events. OnLoad calls StartRFID, and a connected reader
' reaching Idle starts the core client with the reader's activation key. A successful core
' authentication then pushes the antenna settings and enables reading, and the Running state lets
' mRFIDCtrl_TagsObserved accept tags. Reader and core callbacks are re-posted to the UI thread
' with BeginInvoke before they touch controls or fields. The Options menu pauses reading, may tear
' down and rebuild both clients, then resumes, while a one-shot timer clears the grid after a
' quiet period with no new tags.
#Region "Imports"
Imports System.IO
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID.Impinj
Imports RenleTro.RFID
Imports RenleTro.Logger
Imports RenleTro.Windows.Forms
Imports DrabeVia.Melrefen.TagStructure
Imports System.Threading
Imports RenleTro.Utility
Imports RenleTro.Melrefen.Core

#End Region
''' <summary>
''' mTagMgr and mReaderCanError are Shared, so every FrmMain instance sees the same tag manager and
''' the same gate flag; OnFormClosing sets mTagMgr to Nothing.
''' </summary>
Public Class FrmMain

#Region "Scanner"
    ''' <summary>
    ''' Replaced by each StartRFID call and set to Nothing by ShutdownRFID; the menu handlers test
    ''' it for Nothing to decide whether to start the reader again.
    ''' </summary>
    Protected RfidController As LLRPControl
    Protected mRFIDCtrl_isConnected As Boolean
    ''' <summary>
    ''' Last state passed to mRFIDCtrl_StatusChanged, or Stopped when that handler runs while no
    ''' controller exists.
    ''' </summary>
    Protected RFIDCtrlState As LLRPControl.CtrlState
    ''' <summary>
    ''' Set True on each reader connect event and cleared whenever the startup timer is re-armed, so
    ''' the timer restarts at most once per drop from connected to disconnected.
    ''' </summary>
    Protected ReaderConnectionStatusWasConnected As Boolean
#End Region
#Region "Core"
    ''' <summary>
    ''' Created only by StartCoreControl, which runs once the reader is connected and Idle, or from
    ''' Options; Nothing before that and after ShutdownCore.
    ''' </summary>
    Private mCoreCtrl As CoreClientControl
#End Region

    ''' <summary>
    ''' True only while a connected reader reports Running; it gates tag handling, and the
    ''' read-enable checks skip EnableRead while it is already True.
    ''' </summary>
    Protected mScanning As Boolean
    ''' <summary>
    ''' Filled from GetAntennaList after antenna settings are pushed; reading is only enabled when
    ''' it holds at least one entry.
    ''' </summary>
    Protected mAntennas As Hashtable
#Region "Visibility vars"

    Public Const EVENTLOGGER_SOURCE As String = "DrabeVia.Melrefen.Visibility"
    Public Const EVENTLOGGER_LOGNAME As String = "Melrefen"
    Public elog As EventLog

    Private mTagDataTable As dsTagData.TagDataDataTable
    Private mDataSetDsTagData As dsTagData
    Private SpecifyWindowLocation As Boolean = False
    Private mCoreEndPointName As String
    Private mStationName As String
    Private HMIFontSize As Single
    Private mFontSizeIsSet As Boolean
    ''' <summary>
    ''' Created in OnLoad with millisecond timings and cleared by the Clear button, the reset timer
    ''' and form closing; its AddTag result decides which reads go on to the grid.
    ''' </summary>
    Protected Shared mTagMgr As TagManager
    ''' <summary>
    ''' Shared, and False only while Options is open.
    ''' </summary>
    Protected Shared mReaderCanError As Boolean = False
    Private gridTagObsIdx As Integer
    Private mWatchdogIsActive As Boolean = False
#End Region

#Region "Form Behavior"
    ''' <summary>
    ''' Loggers and the CabinetTrk128 factory are set up before StartRFID. The grid is bound after
    ''' the Try block, so it exists even when reader or tag manager startup throws.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        RestoreWindowState()

        AppLogger.Add(New WindowsEventLogLogger(LogLevel.Info, "Visibility", "Starting Visibility"))

        TagStructure.CabinetTrk128Factory.Register()


        ' Open log file
        Try
            ' Verbose logging writes to file at Trace level; otherwise the file logger is created
            ' at Warn level.
            If App.Configuration.VerboseLoggingEnabled = True Then
                AppLogger.Add(New FileLogger(LogLevel.Trace))
            Else
                AppLogger.Add(New FileLogger(LogLevel.Warn))
            End If

            StartRFID()

            ' Seconds from configuration are passed as milliseconds: RescanResetTmr 5 gives 5000
            ' and RFID_ScanTime_Sec 3 gives 3000. VB's / divides in floating point, so the third
            ' value is 3 / 2 * 1000 = 1500, not 1000.
            mTagMgr = New TagManager(Nothing, App.Configuration.RescanResetTmr * 1000, App.Configuration.RFID_ScanTime_Sec * 1000, App.Configuration.RFID_ScanTime_Sec / 2 * 1000)
            mTagMgr.Start()

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.OnLoad", ex.Message & vbCrLf & ex.ToString)
        End Try

        ' Set grid data source
        mDataSetDsTagData = New dsTagData()
        ' The grid binds to the TagData table of the typed data set by name, so rows added to
        ' mDataSetDsTagData.TagData in the tag handler show up without further binding.
        gcTags.DataSource = mDataSetDsTagData
        gcTags.DataMember = "TagData"

        'Start Timer
        tmrCountResetCheck.Enabled = True


        Refresh()
    End Sub
    ''' <summary>
    ''' The core is shut down first, then the tag manager, then the reader. Each client shutdown
    ''' holds the UI thread about 4.5 seconds: a 2000 ms wait plus a 2500 ms sleep.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ShutdownCore()
        mTagMgr.Shutdown()
        mTagMgr = Nothing
        ShutdownRFID()
        ' Ends every process named Visibility whose MainWindowTitle is empty, leaving those that
        ' have a titled main window.
        For Each p As Process In Process.GetProcessesByName("Visibility")
            If p.MainWindowTitle = "" Then
                p.Kill()

            End If
        Next
    End Sub
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)

        ' After the form has closed, every process named Visibility is ended, whatever its window
        ' title.
        For Each p As Process In Process.GetProcessesByName("Visibility")
            p.Kill()

        Next
    End Sub

    ''' <summary>
    ''' The count label's Tag holds a format string, so formatting it with 0 shows a zero count.
    ''' Table, commit and tag manager are cleared together so the grid and mTagMgr start empty at
    ''' the same time.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        lblTagCount.Text = String.Format(lblTagCount.Tag.ToString, 0)
        ' Centres the label on the form width, for example a form 800 wide and a label 120 wide
        ' gives 400 - 60 = 340.
        lblTagCount.Left = (Me.Width / 2) - (lblTagCount.Width / 2)

        mDataSetDsTagData.TagData.Clear()
        mDataSetDsTagData.TagData.AcceptChanges()

        mTagMgr.Clear()

    End Sub

    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu.Click
        ' Shows the menu upward and to the right, anchored at the button's top-left corner
        ' converted to screen coordinates.
        cmsMenu.Show(btnMenu.PointToScreen(New Point(0, 0)), ToolStripDropDownDirection.AboveRight)
    End Sub

    ''' <summary>
    ''' Closing the menu, whether by an item or by dismissing it, is the retry point for a reader
    ''' controller that does not exist yet.
    ''' </summary>
    Private Sub cmsMenu_Closed(sender As Object, e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmsMenu.Closed
        If RfidController Is Nothing Then
            'There is still no reader connection. So, retry
            StartRFID()
        End If

    End Sub
    ''' <summary>
    ''' Pauses tag handling, asks for the password, stops reading and shows the options dialog. It
    ''' then applies the changed tag limit, station name and font size, and either rebuilds both
    ''' clients or resumes reading. Any exception is logged and leaves the flags as they stood.
    ''' </summary>
    Private Sub mnuOptions_Click(sender As Object, e As EventArgs) Handles mnuOptions.Click
        Try
            ' From here on, tags are ignored and the startup tick does nothing, until Options
            ' closes or StartRFID runs again and sets this flag back.
            mReaderCanError = False

            ' The stored resource code is the hashed value that CheckPasswordEntry compares the
            ' typed password against.
            Dim ValidPassword As String = App.Configuration.InstalledResourceCode
            Dim bPasswordOK As Boolean
            bPasswordOK = CheckPasswordEntry(ValidPassword, False)
            If Not bPasswordOK Then Exit Sub

            ' Reading is disabled before any setting can change, and the UI thread is held 2000 ms
            ' after that request.
            RfidController.DisableRead()
            Thread.Sleep(2000)
            ' Current values are captured so that changes made in the dialog can be detected after
            ' it closes.
            Dim Cur_Core As String = App.Configuration.CoreEndPointName
            Dim Cur_SName As String = App.Configuration.StationName
            Dim curMaxTags As Integer = App.Configuration.Max_Tags_On_Screen
            Dim DisableRFIDAtFormClose As Boolean = False

            ' bPasswordOK is True at this point, so the first argument is False;
            ' ReaderConfigChanged from the dialog decides below whether both clients are rebuilt.
            Using f As New FrmOptions(Not bPasswordOK, RfidController)
                f.ShowDialog()
                DisableRFIDAtFormClose = f.ReaderConfigChanged
            End Using


            ' Only a lowered limit trims the grid, oldest rows first: going from 50 to 30 with 45
            ' rows deletes row 0 fifteen times.
            If curMaxTags > App.Configuration.Max_Tags_On_Screen Then
                'check if the number of rows is now over the MaxTags
                While gvTags.RowCount > App.Configuration.Max_Tags_On_Screen
                    gvTags.DeleteRow(0)
                End While

            End If

            If Cur_SName <> App.Configuration.StationName Then
                'The name of the station Has been changed. Update the display
                lblStationName.Text = App.Configuration.StationName
                ' Recentred because the label width follows its new text.
                lblStationName.Left = (Me.Width / 2) - (lblStationName.Width / 2)
            End If

            ' Maps the size code: "sm" gives 18, "lg" 20 and "xlg" 22, and any other text falls
            ' back to 18.
            Select Case App.Configuration.View_Font_Size
                Case "lg"
                    HMIFontSize = 20

                Case "sm"
                    HMIFontSize = 18

                Case "xlg"
                    HMIFontSize = 22

                Case Else
                    'Set to default value
                    HMIFontSize = 18

            End Select


            ' A reader configuration change tears down both clients. RfidController is then
            ' Nothing, so the check below calls StartRFID, which builds a controller from the new
            ' settings and restarts the whole startup chain.
            If DisableRFIDAtFormClose Then
                ShutdownCore()
                ShutdownRFID()

            Else
                ' Tag handling is allowed again, and reading disabled above resumes only when both
                ' clients exist and run and at least one antenna is configured.
                mReaderCanError = True
                If Not RfidController Is Nothing AndAlso
                    Not mCoreCtrl Is Nothing AndAlso
                    RfidController.IsRunning AndAlso
                    mCoreCtrl.IsRunning AndAlso
                    mAntennas.Count > 0 Then
                    'Restart the RFID scanning process
                    RfidController.EnableRead(LLRPControl.CtrlEventId.EnableRead)

                End If

            End If
            ' Holds the UI thread 3000 ms before deciding which client needs restarting.
            Thread.Sleep(3000)

            If RfidController Is Nothing Then
                'RFID may have been shutdown because of changing the RFID Mode.... Try to restart it
                StartRFID()

            Else
                ' With a reader present but no core client, the core is started with the reader's
                ' activation key, as it is when the reader reaches Idle.
                If mCoreCtrl Is Nothing Then
                    'There is no core thread running. So, retry
                    If Not RfidController Is Nothing Then
                        StartCoreControl(RfidController.ActivationKey)
                    Else
                        StartRFID()
                    End If

                End If

            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "FrmMain.Options", ex)
        End Try
    End Sub
    Private Sub mnuTags_Click(sender As Object, e As EventArgs) Handles mnuTags.Click
        ' The report dialog receives the current core client, which is Nothing until the core has
        ' been started.
        Using f As New FrmReport(mCoreCtrl)
            f.ShowDialog()

        End Using
    End Sub
    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click

        Me.Close()
    End Sub
    ''' <summary>
    ''' One-shot: the tick turns the timer off, and only a newly added tag row turns it back on, so
    ''' the grid is cleared once after that long without a new tag. The first tick after OnLoad uses
    ''' whatever interval the timer already had.
    ''' </summary>
    Private Sub tmrCountResetCheck_Tick(sender As Object, e As EventArgs) Handles tmrCountResetCheck.Tick

        tmrCountResetCheck.Enabled = False


        'Remove all rows from the grid
        If Not mDataSetDsTagData Is Nothing Then
            lblTagCount.Text = String.Format(lblTagCount.Tag.ToString, 0)
            lblTagCount.Left = (Me.Width / 2) - (lblTagCount.Width / 2)

            mDataSetDsTagData.TagData.Clear()
            mDataSetDsTagData.TagData.AcceptChanges()

            mTagMgr.Clear()

        End If
    End Sub
    ''' <summary>
    ''' Runs when the reader has not reported a connect since the timer was armed by StartRFID or by
    ''' a disconnect. It turns itself off, logs, and shows the reader as disconnected if it still
    ''' is.
    ''' </summary>
    Private Sub tmrReaderStartupExpire_Tick(sender As Object, e As EventArgs) Handles tmrReaderStartupExpire.Tick
        Try
            ' Skipped while mReaderCanError is False, which holds from the start of mnuOptions
            ' until it, CheckPasswordEntry or StartRFID sets the flag again.
            If mReaderCanError Then
                'There is a problem because the reader COULD NOT be detected after re-starting it.
                tmrReaderStartupExpire.Enabled = False
                AppLogger.LogMsg(LogLevel.Info, "Visibility was unable to connect to the reader after startup.")
                If Not RfidController.IsConnected Then
                    lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString, "Disconnected")
                    lblReaderStatus.BackColor = Color.Red
                    lblRFIDState.BackColor = Color.Red
                    ' Re-arms only while ReaderConnectionStatusWasConnected is still True and then
                    ' clears it, so each connected period causes at most one re-arm.
                    If ReaderConnectionStatusWasConnected Then
                        'Reader just went from a connected & working state to NOT connected.
                        tmrReaderStartupExpire.Enabled = True
                        ReaderConnectionStatusWasConnected = False
                        AppLogger.LogMsg(LogLevel.Info, "30 sec timer started. LLRPConnect.IsConnected={0}", ReaderConnectionStatusWasConnected.ToString)

                    End If
                End If

            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.tmrReaderStartupExpire_Tick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exceptions from the colour toggle are swallowed so a failed tick never reaches the user.
    ''' </summary>
    Private Sub tmrStatusFlasher_Tick(sender As Object, e As EventArgs) Handles tmrStatusFlasher.Tick
        'When scanning, this timer flashes the status cell color to alert the user that scanning is active.

        Try
            FlashScanStatus()

        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Alternates between two shades of each colour: LimeGreen and Green while scanning, Red and
    ''' PaleVioletRed for faults; any other back colour is left unchanged. The flasher is only
    ''' enabled in the Running state, which sets LimeGreen, so from that timer the green pair
    ''' alternates on each tick.
    ''' </summary>
    Private Sub FlashScanStatus()

        Try

            Select Case lblRFIDState.BackColor
                Case Color.LimeGreen
                    lblRFIDState.BackColor = Color.Green
                    lblRFIDState.ForeColor = Color.Black

                Case Color.Green
                    lblRFIDState.BackColor = Color.LimeGreen
                    lblRFIDState.ForeColor = Color.Black

                Case Color.Red
                    lblRFIDState.BackColor = Color.PaleVioletRed
                    lblRFIDState.ForeColor = Color.Black

                Case Color.PaleVioletRed
                    lblRFIDState.BackColor = Color.Red
                    lblRFIDState.ForeColor = Color.Black
            End Select

        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "Window Save/Restore"
    ''' <summary>
    ''' Centres the tag count and station labels on the form's current width, shows the configured
    ''' station name and writes the configuration back. The saved Bounds and WindowState are not
    ''' applied here.
    ''' </summary>
    Protected Sub RestoreWindowState()
        lblTagCount.Left = (Me.Width / 2) - (lblTagCount.Width / 2)

        lblStationName.Text = App.Configuration.StationName
        lblStationName.Left = (Me.Width / 2) - (lblStationName.Width / 2)

        App.Configuration.Write()

    End Sub
    ''' <summary>
    ''' Stores the normal-state bounds, the window state and the current time in the configuration,
    ''' then writes it.
    ''' </summary>
    Protected Sub SaveWindowState()
        If WindowState = FormWindowState.Normal Then
            ' On this the bounds (location and size) are set to the last normal (not maximized, not minimized,...) state of the form.
            App.Configuration.Bounds = Me.Bounds
        Else
            ' When the form is not in normal state the restore bounds hold the last normal position and size.
            App.Configuration.Bounds = RestoreBounds
        End If
        App.Configuration.WindowState = Me.WindowState
        App.Configuration.Previous_Time_Interval = DateTime.Now

        App.Configuration.Write()

    End Sub

#End Region

#Region "Password"
    ''' <summary>
    ''' Returns True only when the dialog returns OK and the hash matches. A wrong password and a
    ''' cancel both let reading go on and return False, and Cancelled is set only on cancel. An
    ''' exception is logged and also returns False.
    ''' </summary>
    Protected Function CheckPasswordEntry(ByVal EncryptedValidPassword As String, Optional ByRef Cancelled As Boolean = False) As Boolean
        Dim bReturn As Boolean = False

        Try
            Using f As New FrmEnterPassword()
                If f.ShowDialog = DialogResult.OK Then
                    ' The typed text goes through Security.EncryptStringSHA256 and is compared as
                    ' a string with the stored value, so the plain password never has to be
                    ' stored.
                    If Security.EncryptStringSHA256(f.Password) = EncryptedValidPassword Then
                        bReturn = True

                    Else
                        MessageBox.Show("The password is not correct.", "Password Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' A wrong password or a cancel sets the flag back here, because mnuOptions
                        ' returns right away and never reaches the code that would set it.
                        mReaderCanError = True

                    End If
                Else
                    Cancelled = True
                    mReaderCanError = True

                End If
            End Using

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "FrmMain.CheckPasswordEntry", ex)
        End Try

        Return bReturn

    End Function
#End Region

#Region "RFID"

    ''' <summary>
    ''' Builds a new reader controller for the configured address and translates the mode, search
    ''' and session texts into its enums. It applies them, attaches the three event handlers and
    ''' starts the controller, then allows tag handling and arms the startup timer.
    ''' </summary>
    Private Sub StartRFID()

        RfidController = New LLRPControl(App.Configuration.Impinj_Reader_Address)

        Dim RFIDMode As New LLRPControl.RFIDMode()

        ' Only the exact texts listed select a mode; anything else, including an empty value,
        ' falls back to AutoSet.
        Select Case App.Configuration.RFID_ReaderMode
            Case "Max Throughput"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxThroughput

            Case "Hybrid Mode"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.HybridMode

            Case "Dense Reader M4"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M4

            Case "Dense Reader M8"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M8

            Case "Max Miller"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxMiller

            Case "Auto Set"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet

            Case "Auto Set Static"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Statid

            Case "Auto Set Static Fast"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_Fast

            Case "Auto Set Static DRM Mode"
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_DRM

            Case Else
                RFIDMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet

        End Select

        ' Unrecognised search mode text falls back to Single_Target.
        Select Case App.Configuration.RFID_SearchMode
            Case "Reader Selected"
                RFIDMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Reader_Selected

            Case "Single Target"
                RFIDMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target

            Case "Dual Target"
                RFIDMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Dual_Target

            Case "Single Target With Suppression"
                RFIDMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target_With_Suppression

            Case Else
                RFIDMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target

        End Select

        ' The session is stored as text, so only "0" to "3" match.
        Select Case App.Configuration.RFID_Session
            Case "0"
                RFIDMode.Session = LLRPControl.RFIDMode.RFIDSession.Session0

            Case "1"
                RFIDMode.Session = LLRPControl.RFIDMode.RFIDSession.Session1

            Case "2"
                RFIDMode.Session = LLRPControl.RFIDMode.RFIDSession.Session2

            Case "3"
                RFIDMode.Session = LLRPControl.RFIDMode.RFIDSession.Session3

            Case Else
                'Default value
                RFIDMode.Session = LLRPControl.RFIDMode.RFIDSession.Session1

        End Select

        ' Settings are applied before the handlers are attached and before Start is called.
        RfidController.SetRFIDConfig(RFIDMode.ReaderMode, RFIDMode.Session, RFIDMode.SearchMode)

        ' These handlers are attached to this instance only and detached again in ShutdownRFID.
        AddHandler RfidController.ConnectionStatusChanged, AddressOf mRFIDCtrl_ConnectionStatusChanged
        AddHandler RfidController.StatusChange, AddressOf mRFIDCtrl_StatusChanged
        AddHandler RfidController.TagsObserved, AddressOf mRFIDCtrl_TagsObserved

        RfidController.Start()

        ' Read is enabled here only when a core client is already running. On first start
        ' mCoreCtrl is Nothing, so the chain stops early, and reading is enabled later by
        ' mCoreCtrl_AuthenticationChanged.
        If Not mScanning AndAlso
            Not RfidController Is Nothing AndAlso
            RfidController.IsRunning AndAlso
            Not mCoreCtrl Is Nothing AndAlso
            mCoreCtrl.IsRunning AndAlso
            mAntennas.Count > 0 Then

            AppLogger.LogMsg(LogLevel.Info, "StartRFID: Enabling Read")

            RfidController.EnableRead(LLRPControl.CtrlEventId.EnableRead)
            btnClear.Enabled = True
        End If

        ' The first connect event cancels the startup timer; if none arrives, its tick reports the
        ' reader as unreachable.
        mReaderCanError = True

        tmrReaderStartupExpire.Enabled = True


    End Sub
    ''' <summary>
    ''' Stops the controller with a 2000 ms wait and a further 2500 ms sleep, detaches the handlers
    ''' and calls Shutdown. It leaves RfidController as Nothing so later menu actions start a fresh
    ''' controller.
    ''' </summary>
    Private Sub ShutdownRFID()

        Try
            If Not RfidController Is Nothing Then

                RfidController.ShutdownWithWait(2000)

                System.Threading.Thread.Sleep(2500)

                RemoveHandler RfidController.ConnectionStatusChanged, AddressOf mRFIDCtrl_ConnectionStatusChanged
                RemoveHandler RfidController.StatusChange, AddressOf mRFIDCtrl_StatusChanged
                RemoveHandler RfidController.TagsObserved, AddressOf mRFIDCtrl_TagsObserved
                RfidController.Shutdown()

                If Not RfidController Is Nothing Then
                    RfidController = Nothing
                End If

            End If

            ' Cleared even when no controller existed, so callers can test RfidController Is
            ' Nothing to decide on StartRFID.
            RfidController = Nothing

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "ShutdownRFID", ex.Message & vbCrLf & ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Called first on the reader's thread; BeginInvoke re-posts the same call with the same
    ''' argument to the UI thread and returns, so the rest only ever runs on the UI thread.
    ''' </summary>
    Private Sub mRFIDCtrl_ConnectionStatusChanged(connected As Boolean)
        Try

            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.ConnectionStatusChangedDelegate(AddressOf mRFIDCtrl_ConnectionStatusChanged), connected)
                Exit Sub
            End If

            mRFIDCtrl_isConnected = connected

            AppLogger.LogMsg(LogLevel.Trace, "mRFIDCtrl_ConnectionStatusChanged", connected.ToString)

            If connected Then
                lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString, "Connected")
                lblReaderStatus.BackColor = Color.LimeGreen
                lblRFIDState.BackColor = Color.LimeGreen

                ' Cancel timer
                tmrReaderStartupExpire.Enabled = False

                ' Antenna settings are pushed here only when the core is already connected;
                ' otherwise mCoreCtrl_AuthenticationChanged pushes them after authentication.
                If Not mCoreCtrl Is Nothing AndAlso mCoreCtrl.IsConnected("mRFIDCtrl_ConnectionStatusChanged") Then
                    pSetAntennaConfiguration()

                End If

                ReaderConnectionStatusWasConnected = True

            Else
                lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString, "Disconnected")
                lblReaderStatus.BackColor = Color.Red
                lblRFIDState.BackColor = Color.Red
                mWatchdogIsActive = True
                ' Arms the startup timer only on a drop from a connected state, and clears the
                ' flag so repeated disconnect events do not re-arm it.
                If ReaderConnectionStatusWasConnected Then
                    'Reader just went from a connected & working state to NOT connected.
                    tmrReaderStartupExpire.Enabled = True
                    ReaderConnectionStatusWasConnected = False
                    AppLogger.LogMsg(LogLevel.Error, "Visibility.mRFIDCtrl_ConnectionStatusChanged", "30 sec timer started. LLRPConnect.IsConnected=" & ReaderConnectionStatusWasConnected.ToString)

                End If

            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.mRFIDCtrl_ConnectionStatusChanged", String.Concat(ex.Message, vbCrLf, ex.ToString))

        End Try

    End Sub

    ''' <summary>
    ''' Turns each reader state into label text, colour and mScanning, starts the flasher for
    ''' Running, and starts the core client the first time a connected reader is Idle.
    ''' </summary>
    Private Sub mRFIDCtrl_StatusChanged(sender As LLRPControl, state As LLRPControl.CtrlState)

        Debug.Print("-->mRFIDStateChanged: " & state.ToString)

        Try
            'Handle cross thread invokation

            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.StatusChangeDelegate(AddressOf mRFIDCtrl_StatusChanged), sender, state)
                Exit Sub
            End If


            ' The flasher is stopped on every state change and restarted below only for Running.
            tmrStatusFlasher.Enabled = False

            Dim rfidCurIsConnected As Boolean = False


            If Not RfidController Is Nothing Then
                rfidCurIsConnected = RfidController.IsConnected
                RFIDCtrlState = state
                lblRFIDState.Text = String.Format(lblRFIDState.Tag.ToString, state.ToString)

                If rfidCurIsConnected Then
                    Select Case RFIDCtrlState
                        Case LLRPControl.CtrlState.Idle
                            'Display as Green
                            lblRFIDState.BackColor = Color.LimeGreen

                            mScanning = False

                        Case LLRPControl.CtrlState.Running
                            'Display as flashing Green
                            lblRFIDState.BackColor = Color.LimeGreen

                            mScanning = True


                        Case LLRPControl.CtrlState.Initializing, LLRPControl.CtrlState.Stopped, LLRPControl.CtrlState.Faulted
                            'Display as Red

                            lblRFIDState.BackColor = Color.Red

                            mScanning = False


                    End Select

                    If state = LLRPControl.CtrlState.Running Then
                        'Start flashing the scan status
                        lblRFIDState.Text = String.Format(lblRFIDState.Tag.ToString, "Scanning")
                        tmrStatusFlasher.Enabled = True

                    End If

                Else
                    ' A state event arriving while the reader is not connected stops scanning and
                    ' ends windowless Visibility processes, as OnFormClosing does.
                    mScanning = False
                    For Each p As Process In Process.GetProcessesByName("Visibility")
                        If p.MainWindowTitle = "" Then
                            p.Kill()

                        End If
                    Next
                    tmrStatusFlasher.Enabled = False


                End If

                ' Here the core client is first created: a connected reader in Idle with no core
                ' yet starts it with the reader's activation key.
                If rfidCurIsConnected AndAlso RFIDCtrlState = LLRPControl.CtrlState.Idle AndAlso
                    mCoreCtrl Is Nothing Then
                    StartCoreControl(RfidController.ActivationKey)

                End If

                mRFIDCtrl_isConnected = True
            Else

                ' With no controller the state is recorded as Stopped and shown as Disconnected.
                RFIDCtrlState = LLRPControl.CtrlState.Stopped

                lblRFIDState.BackColor = Color.Red
                lblRFIDState.Text = String.Format(lblRFIDState.Tag.ToString, "Disconnected")
                tmrStatusFlasher.Enabled = False

            End If


        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.mRFIDCtrl_StatusChanged", ex.Message & vbCrLf & ex.ToString)

        End Try

    End Sub
    ''' <summary>
    ''' Clears and then sets antennas 1 to 4 from configuration, each with its enabled flag,
    ''' transmit power and receive sensitivity in dBm, then reads back the list that gates
    ''' EnableRead. Skipped when the reader is not running, which leaves mAntennas as it was.
    ''' </summary>
    Private Sub pSetAntennaConfiguration()

        Try

            If Not RfidController Is Nothing AndAlso RfidController.IsRunning Then
                RfidController.ClearAntennaConfiguration()
                RfidController.SetAntennaConfiguration(1, App.Configuration.Ant1Enabled, App.Configuration.Ant1TxPower_dBm, App.Configuration.Ant1RxSens_dBm)
                RfidController.SetAntennaConfiguration(2, App.Configuration.Ant2Enabled, App.Configuration.Ant2TxPower_dBm, App.Configuration.Ant2RxSens_dBm)
                RfidController.SetAntennaConfiguration(3, App.Configuration.Ant3Enabled, App.Configuration.Ant3TxPower_dBm, App.Configuration.Ant3RxSens_dBm)
                RfidController.SetAntennaConfiguration(4, App.Configuration.Ant4Enabled, App.Configuration.Ant4TxPower_dBm, App.Configuration.Ant4RxSens_dBm)

                mAntennas = RfidController.GetAntennaList()
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.pSetAntennaConfiguration", ex.Message & vbCrLf & ex.ToString)

        End Try

    End Sub
    ''' <summary>
    ''' Adds one grid row and logs one observation for each tag that AddTag reports as New, decodes
    ''' as CabinetTrk128 and is not already in the table.
    ''' </summary>
    Private Sub mRFIDCtrl_TagsObserved(sender As Object, tags As ArrayList)

        'Handle cross thread invokation
        Dim lineFailure As Integer = 0
        If Me.InvokeRequired Then
            Me.BeginInvoke(New LLRPControl.TagObservedDelegate(AddressOf mRFIDCtrl_TagsObserved), sender, tags)
            Exit Sub
        End If

        Try
            AppLogger.LogMsg(LogLevel.Trace, "Visibility.mRFIDCtrl_TagsObserved", "Entered.")
            Dim epcBase As CabinetTrk128 = Nothing   'This is used to temporarily hold the Tag data. Tells the system what version of the TagStructure to compare to.
            Dim TagTypeStr As String

            ' All three must hold: a non-empty batch, mReaderCanError set (it is False while
            ' Options is open) and the reader in Running state; otherwise the whole batch is
            ' dropped.
            If tags.Count > 0 And mReaderCanError And mScanning Then

                For Each tag As LLRPControl.TagActivity In tags
                    lineFailure = 0

                    'Send the tag information and obtain the status
                    Dim tagIsDuplicated As String = ""
                    ' AddTag is keyed by the full EPC hex string. Only a New status goes on
                    ' to the grid and the core; any other status leaves both untouched.
                    Dim status As TagManager.TagStatus = mTagMgr.AddTag(tag.EPCTag.GetHexStringFull())
                    lineFailure = 1
                    If status = TagManager.TagStatus.New Then
                        'Convert Tag to EPCBase
                        epcBase = CabinetTrk128.TryConvertTagHexToCabinetTrk128(tag.EPCTag.GetHexStringFull)
                        If epcBase Is Nothing Then Continue For

                        lineFailure = 2

                        ' Looks the full EPC hex up in the table's primary key, so an EPC already
                        ' shown is not added a second time even when the tag manager reports it as
                        ' New again.
                        If mDataSetDsTagData.TagData.Rows.Find(tag.EPCTag.GetHexStringFull) Is Nothing Then
                            'This is a new tag

                            Select Case epcBase.TagType
                                ' Every branch yields the same text as TagType.ToString, since the
                                ' TagTester member's name is TagTester.
                                Case CabinetTrk128.Tag_Type.Box, CabinetTrk128.Tag_Type.Door, CabinetTrk128.Tag_Type.EnginePort, CabinetTrk128.Tag_Type.EngineStbd
                                    TagTypeStr = epcBase.TagType.ToString


                                Case CabinetTrk128.Tag_Type.TagTester
                                    TagTypeStr = "TagTester"

                                Case Else
                                    TagTypeStr = epcBase.TagType.ToString

                            End Select

                            lineFailure = 3

                            Dim FmainDataRow As dsTagData.TagDataRow = mDataSetDsTagData.TagData.NewTagDataRow()
                            FmainDataRow._Id = tag.EPCTag.GetHexStringFull
                            FmainDataRow.SerialNbr = epcBase.SerialNbr
                            FmainDataRow.Type = TagTypeStr
                            FmainDataRow.Year = epcBase.Year
                            FmainDataRow.DOY = epcBase.DOY
                            FmainDataRow.EndEdit()
                            mDataSetDsTagData.TagData.AddTagDataRow(FmainDataRow)

                            ' Committed at once so the new row does not stay in the Added state.
                            mDataSetDsTagData.TagData.AcceptChanges()

                            'Move to the NEW Row
                            gvTags.MoveLast()

                            ' The count comes from the grid's row count after the new row is
                            ' added, and the label is recentred because its width follows its
                            ' text.
                            lblTagCount.Text = String.Format(lblTagCount.Tag.ToString, gvTags.RowCount)
                            lblTagCount.Left = (Me.Width / 2) - (lblTagCount.Width / 2)
                            tmrCountResetCheck.Enabled = False
                            ' Turning the timer off and on restarts the countdown:
                            ' Time_Reset_Count 120 gives 120000 ms, so the grid clears two minutes
                            ' after the last new tag.
                            tmrCountResetCheck.Interval = App.Configuration.Time_Reset_Count * 1000
                            tmrCountResetCheck.Enabled = True

                            lineFailure = 4
                            gvTags.RefreshData()
                            ' RSSI is converted through its string form with CInt, Portal carries
                            ' the empty tagIsDuplicated text, and UserId holds the antenna number
                            ' as text.
                            Dim newObservation As New Observation With {.ObservationTime = DateAndTime.Now(), .EPCData = tag.EPCTag.GetHexStringFull, .SerializedTID = tag.SerializedTIDString, .Antenna = tag.Antenna, .RSSI = CInt(tag.RSSI.ToString), .StationName = App.Configuration.StationName, .Portal = tagIsDuplicated, .ObsType = Observation.ObservationType.Visibility, .UserId = CStr(tag.Antenna), .TagFilterValue = CShort(epcBase.FilterValue), .TagType = epcBase.TagType}
                            newObservation.TagType = epcBase.TagType
                            ' Without a core client the row still appears but no observation is
                            ' logged.
                            If Not mCoreCtrl Is Nothing Then
                                'Add the observation to the observation table
                                mCoreCtrl.LogObservation(newObservation)
                            End If


                        End If

                    End If

                Next
            End If


        Catch ex As Exception
            ' An exception ends handling of the rest of the batch. With MsgToggle set, a message
            ' naming the last stage reached for the failing tag is shown before the exception is
            ' logged.
            If App.Configuration.MsgToggle = True Then
                Dim msg As String = ""
                Select Case lineFailure
                    Case 0
                        msg = "Failed at the start of adding tags"

                    Case 1
                        msg = "Failed at adding tags to the observation database"

                    Case 2
                        msg = "Failed at adding tags to datatables"

                    Case 3
                        msg = "Failed at creating tag data"

                    Case 4
                        msg = "Failed at setting tag counter to variable rescantmr"

                End Select
                BigMessageBox.Show(msg)
            End If

            AppLogger.LogMsg(LogLevel.Error, "Visibility.mRFIDCtrl_TagsObserved", ex)

        End Try
    End Sub

#End Region

#Region "Core Messaging & Control"

    ''' <summary>
    ''' Shuts down any existing client first, so only one core client has handlers attached. The new
    ''' client uses the configured endpoint and the given key, and Start is called only after both
    ''' handlers are attached.
    ''' </summary>
    Private Sub StartCoreControl(ByVal key As String)
        Try
            If Not mCoreCtrl Is Nothing Then
                ShutdownCore()
            End If

            mCoreCtrl = New CoreClientControl(App.Configuration.CoreEndPointName, Nothing, key)

            AddHandler mCoreCtrl.ConnectionStatusChanged, AddressOf mCoreCtrl_ConnectionStatusChanged
            AddHandler mCoreCtrl.AuthenticationChanged, AddressOf mCoreCtrl_AuthenticationChanged

            mCoreCtrl.Start()

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "StartCoreControl", ex.Message & vbCrLf & ex.ToString)

        End Try

    End Sub
    ''' <summary>
    ''' Detaches the handlers before stopping, so no status events reach the form during shutdown,
    ''' then waits 2000 ms and sleeps 2500 ms. The label shows Disconnected whether or not a client
    ''' existed.
    ''' </summary>
    Private Sub ShutdownCore()
        Try
            If Not mCoreCtrl Is Nothing Then

                RemoveHandler mCoreCtrl.ConnectionStatusChanged, AddressOf mCoreCtrl_ConnectionStatusChanged
                RemoveHandler mCoreCtrl.AuthenticationChanged, AddressOf mCoreCtrl_AuthenticationChanged

                mCoreCtrl.ShutdownWithWait(2000)

                System.Threading.Thread.Sleep(2500)

                mCoreCtrl.Shutdown()

            End If

            mCoreCtrl = Nothing

            lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Disconnected")
            lblCoreStatus.BackColor = Color.Red
            lblCoreStatus.ForeColor = Color.Black

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.ShutdownCore", ex.Message & vbCrLf & ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the latest core connection or authentication result; the label turns green only when
    ''' this and the client's own IsConnected both hold.
    ''' </summary>
    Dim mCoreCtrlIsConnected As Boolean
    Private mCoreCtrlAllowsScanning As Boolean
    ''' <summary>
    ''' Turns the core's authentication result into the status label. On success it pushes antenna
    ''' settings and enables reading under the same checks as StartRFID.
    ''' </summary>
    Private Sub mCoreCtrl_AuthenticationChanged(ByVal sender As Object, ByVal e As CoreAuthResponse)

        AppLogger.LogMsg(LogLevel.Trace, "Visibility.mCoreCtrl_AuthenticationChanged", "Entered.")

        Try
            'Handle cross thread invokation
            Debug.Print("Visibility.mCoreCtrlAuthenticationChanged")

            If Me.InvokeRequired Then
                Me.BeginInvoke(New CoreClientControl.AuthenticationChangedDelegate(AddressOf mCoreCtrl_AuthenticationChanged), sender, e)
                Exit Sub
            End If

            Dim newAuth As Boolean

            ' Is response object NULL?
            If e Is Nothing Then
                ' Yes create invalid object
                e = New CoreAuthResponse(ErrorCode.Unknown, "Null object")
                newAuth = False
            Else
                ' Not IsError
                newAuth = Not e.IsError
            End If

            AppLogger.LogMsg(LogLevel.Trace, "Visibility.mCoreCtrl_AuthenticationChanged", e.ErrMsg.ToString)


            ' The hint is added only when the message does not already mention DeviceType, and
            ' only after the message has been logged.
            If Not newAuth AndAlso Not e.ErrMsg.Contains("DeviceType") Then
                e.ErrMsg &= "  Check DeviceType parameter in Visibility.config file."
            End If

            mCoreCtrlIsConnected = Not e.IsError


            ' Green requires a successful response and the client reporting itself connected;
            ' antenna setup then fills mAntennas before the read-enable check reads its count.
            If mCoreCtrlIsConnected And mCoreCtrl.IsConnected("mCoreCtrl_AuthenticationChanged") Then
                lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Connected")
                lblCoreStatus.BackColor = Color.LimeGreen
                lblCoreStatus.ForeColor = Color.Black

                pSetAntennaConfiguration()

                If Not mScanning AndAlso
                    Not RfidController Is Nothing AndAlso
                    Not mCoreCtrl Is Nothing AndAlso
                    RfidController.IsRunning AndAlso
                    mCoreCtrl.IsRunning AndAlso
                    mAntennas.Count > 0 Then

                    AppLogger.LogMsg(LogLevel.Info, "mCoreCtrl_AuthenticationChanged", "Enabling Read")

                    RfidController.EnableRead(LLRPControl.CtrlEventId.EnableRead)
                    btnClear.Enabled = True
                End If

            Else
                lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Disconnected")
                lblCoreStatus.BackColor = Color.Red
                lblCoreStatus.ForeColor = Color.Black

            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.mCoreCtrl_AuthenticationChanged", String.Concat(ex.Message, vbCrLf, ex.ToString))

        End Try

    End Sub

    ''' <summary>
    ''' A connect event while the client does not yet report itself connected changes nothing, so
    ''' the label keeps its state until authentication or a disconnect.
    ''' </summary>
    Private Sub mCoreCtrl_ConnectionStatusChanged(ByVal sender As Object, ByVal connected As Boolean)
        Try

            If Me.InvokeRequired Then
                Me.BeginInvoke(New CoreClientControl.ConnectionStatusChangedDelegate(AddressOf mCoreCtrl_ConnectionStatusChanged), sender, connected)
                Exit Sub
            End If

            AppLogger.LogMsg(LogLevel.Trace, "Visibility.mCoreCtrl_ConnectionStatusChanged", connected.ToString)

            mCoreCtrlIsConnected = connected

            ' Red also comes from a failed authentication or from ShutdownCore.
            If mCoreCtrlIsConnected And mCoreCtrl.IsConnected("mCoreCtrl_ConnectionStatusChanged") Then
                lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Connected")
                lblCoreStatus.BackColor = Color.LimeGreen
                lblCoreStatus.ForeColor = Color.Black
            ElseIf Not connected Then
                lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Disconnected")
                lblCoreStatus.BackColor = Color.Red
                lblCoreStatus.ForeColor = Color.Black
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Visibility.mCoreCtrl_ConnectionStatusChanged", String.Concat(ex.Message, vbCrLf, ex.ToString))

        End Try

    End Sub

#End Region
End Class
