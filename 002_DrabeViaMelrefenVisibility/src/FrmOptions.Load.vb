' Loads and edits the application's options in a dialog whose tab pages are reached through
' navigation buttons. The constructor keeps a view-only flag and the reader control, and OnLoad
' shows the version, locks the tabs when view-only, opens the General page and builds the
' validator. OK saves only after validation passes. The validator is created in OnLoad, so OnLoad
' runs before the OK button can check input.
Imports DrabeVia.Melrefen.TagStructure
Imports RenleTro
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.Windows.Forms

Partial Public Class FrmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, OnLoad disables every tab page so the settings can be seen but not changed.
    ''' </summary>
    Private _viewOnly As Boolean = False

    Private _keyboardButton As New OnScreenKeyboardButton

    Public ReaderConfigChanged As Boolean = False

    Public Sub New(ViewOnly As Boolean, ByRef mRFIDCtrl As LLRPControl)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _viewOnly = ViewOnly
        _llrpControl = mRFIDCtrl
    End Sub

    Protected Overrides Sub OnLoad(e As System.EventArgs)
        MyBase.OnLoad(e)

        lblVersion.Text = "v" & My.Application.Info.Version.ToString

        ' Disabling a tab page also disables the controls on it, so none of its fields can be
        ' edited in view-only mode.
        For Each tp As Control In tbcPanels.TabPages
            tp.Enabled = Not _viewOnly
        Next

        ' The shown page is cleared first so that selecting General starts with no page on screen.
        _shownPage = Nothing
        ResetMenuButtons(btnGeneral)

        SelectPanelFromButton(btnGeneral)

        ' A new validator is made on each load, and its focus handler is attached before any rule
        ' is added.
        _formValidator = New FormValidator()
        AddHandler _formValidator.MovingFocusToControl, AddressOf MValidator_MovingFocusToControl
        AddValidationRules()
    End Sub

    Private Sub AddValidationRules()
        ' Each rule pairs a text box with its current configuration value. Both name fields must
        ' not be blank.
        _formValidator.AddNotBlank(txtCoreEndpointName, App.Configuration.CoreEndPointName)
        _formValidator.AddNotBlank(txtStationName, App.Configuration.StationName)

        ' Both timers must be whole numbers from 1 to 99999, so 0 or 100000 is rejected.
        _formValidator.AddInteger(txtRescanResetTimer, App.Configuration.RescanResetTmr, 1, 99999, False, False)
        _formValidator.AddInteger(txtDupTagReportTimer, App.Configuration.RFID_ScanTime_Sec, 1, 99999, False, False)
        _formValidator.AddDouble(txtTagCountResetTimer, App.Configuration.Time_Reset_Count, 1, 3600, 4, False, False)
        ' Check boxes get no rule and are set straight from the configuration.
        cbEnableVerboseLogging.Checked = App.Configuration.VerboseLoggingEnabled
        chkMsgToggle.Checked = App.Configuration.MsgToggle

        ' Transmit power must be from 10 to 32 dBm on each of the eight antennas.
        _formValidator.AddDouble(txtAnt1RFIDPower, App.Configuration.Ant1TxPower_dBm, 10, 32, 5, False, False)
        _formValidator.AddDouble(txtAnt2RFIDPower, App.Configuration.Ant2TxPower_dBm, 10, 32, 5, False, False)
        _formValidator.AddDouble(txtAnt3RFIDPower, App.Configuration.Ant3TxPower_dBm, 10, 32, 5, False, False)
        _formValidator.AddDouble(txtAnt4RFIDPower, App.Configuration.Ant4TxPower_dBm, 10, 32, 5, False, False)
        _formValidator.AddDouble(txtAnt5RFIDPower, App.Configuration.Ant5TxPower_dBm, 10, 32, 5, False, False)
        _formValidator.AddDouble(txtAnt6RFIDPower, App.Configuration.Ant6TxPower_dBm, 10, 32, 5, False, False)
        _formValidator.AddDouble(txtAnt7RFIDPower, App.Configuration.Ant7TxPower_dBm, 10, 32, 5, False, False)
        _formValidator.AddDouble(txtAnt8RFIDPower, App.Configuration.Ant8TxPower_dBm, 10, 32, 5, False, False)

        ' Sensitivity is converted with CDbl before it is given to the validator. It must be from
        ' -80 to -30, so -85 is rejected.
        _formValidator.AddDouble(txtAnt1RxSensitivity, CDbl(App.Configuration.Ant1RxSens_dBm), -80, -30, 5, False, False)
        _formValidator.AddDouble(txtAnt2RxSensitivity, CDbl(App.Configuration.Ant2RxSens_dBm), -80, -30, 5, False, False)
        _formValidator.AddDouble(txtAnt3RxSensitivity, CDbl(App.Configuration.Ant3RxSens_dBm), -80, -30, 5, False, False)
        _formValidator.AddDouble(txtAnt4RxSensitivity, CDbl(App.Configuration.Ant4RxSens_dBm), -80, -30, 5, False, False)
        _formValidator.AddDouble(txtAnt5RxSensitivity, CDbl(App.Configuration.Ant5RxSens_dBm), -80, -30, 5, False, False)
        _formValidator.AddDouble(txtAnt6RxSensitivity, CDbl(App.Configuration.Ant6RxSens_dBm), -80, -30, 5, False, False)
        _formValidator.AddDouble(txtAnt7RxSensitivity, CDbl(App.Configuration.Ant7RxSens_dBm), -80, -30, 5, False, False)
        _formValidator.AddDouble(txtAnt8RxSensitivity, CDbl(App.Configuration.Ant8RxSens_dBm), -80, -30, 5, False, False)

        cbEnableAnt1.Checked = App.Configuration.Ant1Enabled
        cbEnableAnt2.Checked = App.Configuration.Ant2Enabled
        cbEnableAnt3.Checked = App.Configuration.Ant3Enabled
        cbEnableAnt4.Checked = App.Configuration.Ant4Enabled
        cbEnableAnt5.Checked = App.Configuration.Ant5Enabled
        cbEnableAnt6.Checked = App.Configuration.Ant6Enabled
        cbEnableAnt7.Checked = App.Configuration.Ant7Enabled
        cbEnableAnt8.Checked = App.Configuration.Ant8Enabled

        _formValidator.AddCustomRegEx(txtReaderIP, App.Configuration.Impinj_Reader_Address, "^[ ]*([0-9]{1,3}\.){3}[0-9]{1,3}[ ]*$", False)
    End Sub

    Private Sub OkButtonClick(c As Object, e As System.EventArgs) Handles btnOK.Click
        ' If validation fails, nothing is saved and DialogResult stays unset, so the modal dialog
        ' stays open.
        If ValidateInputs() Then
            SaveConfiguration()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub CancelButtonClick(c As Object, e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the modal dialog without saving.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub NavigationButtonClick(c As Object, e As System.EventArgs) Handles btnSecurity.Click, btnRFIDReader.Click, btnGeneral.Click
        ' TryCast gives Nothing when the sender is not a Button. All three handled senders are
        ' buttons.
        ResetMenuButtons(TryCast(c, Button))
    End Sub
End Class
