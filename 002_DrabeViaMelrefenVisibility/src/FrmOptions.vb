' Declares the controls of a tabbed options dialog, with pages for general, RFID reader, I/O and
' email notification settings, alongside a table panel of General, RFID Reader and Security
' buttons and OK/Cancel buttons. Dispose releases the component container, then always hands off
' to the base form. The class also holds an LLRPControl instance, an on-screen keyboard button and
' a form validator.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws, so
        ' the base form's cleanup is never skipped.
        Try
            ' When disposing is False, the container is left alone and only the base form is
            ' disposed; the Nothing check covers a form whose container was never created.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Receive sensitivity values are entered per antenna, with separate boxes for antennas 2 and
    ''' 3.
    ''' </summary>
    Friend WithEvents txtAnt2RxSensitivity As TextBox
    Friend WithEvents txtAnt3RxSensitivity As TextBox
    Friend WithEvents lblAntenna2 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents lblAnt3RG900PowerUoM As Label
    Friend WithEvents lblAntenna3 As Label
    Friend WithEvents txtAnt3RFIDPower As TextBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblOptionName As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents lblSeparator As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents chkSensor2 As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents chkSensor1 As CheckBox
    Friend WithEvents txtIOIP As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents tlpMenu As TableLayoutPanel
    Friend WithEvents btnSecurity As Button
    Friend WithEvents btnRFIDReader As Button
    Friend WithEvents btnGeneral As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents chkStackLight As CheckBox
    Friend WithEvents tabIO As TabPage
    Friend WithEvents lblSubject As Label
    Friend WithEvents btnSendTestEmail As Button
    Friend WithEvents tabEmailNotification As TabPage
    Friend WithEvents chkEnableEmailNotifications As CheckBox
    Friend WithEvents lblSMTPServerName As Label
    Friend WithEvents txtSMTPServerName As TextBox
    Friend WithEvents lblFromAdrs As Label
    Friend WithEvents txtFromAddress As TextBox
    Friend WithEvents lblToAddress As Label
    Friend WithEvents txtToAddress As TextBox
    Friend WithEvents txtSubject As TextBox
    Friend WithEvents chkMsgToggle As CheckBox
    Friend WithEvents lblVersion As Label
    Friend WithEvents tbcPanels As TabControl
    Friend WithEvents tabGeneral As TabPage
    Friend WithEvents Label7 As Label
    Friend WithEvents txtDupTagReportTimer As TextBox
    Friend WithEvents lblRescanResetTimer As Label
    Friend WithEvents txtRescanResetTimer As TextBox
    Friend WithEvents lblTimeResetCounter As Label
    Friend WithEvents txtTagCountResetTimer As TextBox
    Friend WithEvents lblStationName As Label
    Friend WithEvents txtStationName As TextBox
    Friend WithEvents lblHostIPAdrs As Label
    Friend WithEvents txtCoreEndpointName As TextBox
    Friend WithEvents tabRFIDReader As TabPage
    Friend WithEvents txtReaderIP As TextBox
    Friend WithEvents lblIPAddress As Label
    Private _shownPage As TabPage

#Region "Class Level Declarations"
    ''' <summary>
    ''' As ReadOnly, it can be assigned only here or in a constructor of this class, and then stays
    ''' the same instance for the form's lifetime.
    ''' </summary>
    Private ReadOnly _llrpControl As LLRPControl

    Private ReadOnly stationBtn As RenleTro.OnScreenKeyboardButton
    ''' <summary>
    ''' Unlike stationBtn, this field is not ReadOnly, so it can be replaced after construction.
    ''' </summary>
    Private _formValidator As RenleTro.Windows.Forms.FormValidator

#End Region

End Class
