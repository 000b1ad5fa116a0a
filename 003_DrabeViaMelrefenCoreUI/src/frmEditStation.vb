Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports RenleTro.Logger
Imports RenleTro.Melrefen.Core
Imports RenleTro.Windows.Forms


''' <summary>
''' Form for editing a station configuration.
''' </summary>
Public Class frmEditStation

    ' Regular Expressions.
    Private Const REGEX_STN_NAME As String = "^[A-Za-z][A-Za-z0-9_-]{0,17}$"
    ' A description is free text on one line, and may be empty.
    Private Const REGEX_DESCRIPTION As String = "^.*$"
    Private Const REGEX_ACTIVATION_KEY As String = "^[A-Za-z0-9/+]{1,100}$"
    Private Const REGEX_LICENSE_KEY As String = "^[A-Za-z0-9+/=]{1,1250}$"
    ' Properties.
    Public Property StnConfig As StationMaster

    Private ReadOnly mStnlist As List(Of StationMaster)

    Private mFormValidator As FormValidator
    Private mValidator As FormValidator

    ''' <summary>
    ''' Initialise frmEditStation. Only constructor available.
    ''' </summary>
    ''' 
    Public Sub New(StnConfig As StationMaster, StnList As List(Of StationMaster))
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialisation after the InitializeComponent() call.
        Me.StnConfig = StnConfig
        mStnlist = StnList
    End Sub

    ''' <summary>
    ''' Set form properties then load the form.
    ''' </summary>
    ''' <param name="e">EventArgs</param>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' A Nothing StnConfig means a new station. This also makes the Name field editable in
        ' LoadForm.
        Me.Text = (If(Me.StnConfig Is Nothing, "New", "Edit")) & " Station"

        LoadForm()
    End Sub

    ''' <summary>
    ''' Click event for OK button.
    ''' Save the configuration then close.
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Me.mFormValidator.AllControlsAreValid Then
            If CheckForDuplicate() Then
                SaveConfiguration()
                ' The result is set before Close so that ShowDialog returns OK. Cancel returns
                ' Cancel through the button's DialogResult.
                Me.DialogResult = DialogResult.OK
                Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Click event for Cancel button.
    ''' Close.
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Set OK button Enabled property.
    ''' </summary>
    ''' <param name="Ctrl">The previously validated control.</param>
    ''' <param name="Valid">Current validation state of the control.</param>
    Private Sub EnableDisableOK(Ctrl As Control, Valid As Boolean)
        Me.btnOK.Enabled = Valid
    End Sub

    ''' <summary>
    ''' Load values into form controls.
    ''' </summary>
    Private Sub LoadForm()
        mFormValidator = New FormValidator
        ' The OK button follows each control's validation result as it arrives, so btnOK_Click
        ' checks all controls again before saving.
        AddHandler mFormValidator.ControlValidated, AddressOf EnableDisableOK

        ' These fields are read only after creation.
        Me.txtName.Enabled = StnConfig Is Nothing

        ' Populate from an existing station configuration.
        ' Otherwise, populate from a default station configuration.
        Dim stn As New StationMaster
        ' A new station fills the fields from a default StationMaster.
        If Not StnConfig Is Nothing Then stn = StnConfig

        Me.mFormValidator.AddCustomRegEx(Me.txtName, stn.Name, REGEX_STN_NAME, True)
        Me.mFormValidator.AddCustomRegEx(Me.txtDescription, stn.Description, REGEX_DESCRIPTION, True)
        ' A missing station type is shown as empty text.
        If String.IsNullOrEmpty(stn.StationType) Then
            Me.txtStationType.Text = String.Empty
        Else
            Me.txtStationType.Text = stn.StationType
        End If
        Me.txtIPAddress.Text = stn.IPAddress
        Me.mFormValidator.AddCustom(Me.rtxActivationKey, stn.ActivationKey, AddressOf ValidateActivationKey, True)
        Me.mFormValidator.AddCustomRegEx(Me.rtxLicenseKey, stn.LicenseKey, REGEX_LICENSE_KEY, True)

    End Sub


    ''' <summary>
    ''' This is a custom validator for the activation key.
    ''' </summary>
    ''' <param name="Ctrl"></param>
    ''' <returns></returns>
    Protected Function ValidateActivationKey(Ctrl As Control) As Boolean
        ' Trim incoming string.
        If String.IsNullOrEmpty(Ctrl.Text) Then Return False
        ' The trimmed key is written back to the control because SaveConfiguration stores the
        ' control text without trimming it.
        Dim v As String = Ctrl.Text.Trim
        Ctrl.Text = v

        ' Activation key must decode to a hash key.
        Dim HashKey = ReadActivationKey(v)
        If Not String.IsNullOrEmpty(HashKey) Then
            Return True
        End If

        ' Invalid.
        Return False
    End Function

    ''' <summary>
    '''     Returns the hash key after the activation key was successfully decoded. Otherwise returns Nothing.
    ''' </summary>
    ''' <returns></returns>
    Private Function ReadActivationKey(ActivationKey As String) As String
        Dim hashKey As String = Nothing

        Try
            ' Text that is not valid Base64 throws here and ends up as a Nothing result, never an
            ' exception to the caller.
            Dim encodedBytes As Byte() = Convert.FromBase64String(ActivationKey)
            Dim info As String = System.Text.Encoding.UTF8.GetString(encodedBytes)
            Dim infoArr As String() = info.Split("|"c)
            ' Accepts one or two '|'-separated fields and takes the first as the hash key. For
            ' example, "abc|x" gives "abc", while "a|b|c" gives Nothing. An empty first field
            ' ("|x") gives an empty string, which ValidateActivationKey rejects.
            If infoArr.Count <= 2 Then
                hashKey = infoArr(0)    ' Hashkey from license
            Else
                hashKey = Nothing
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.DEBUG, "ReadActivationKey() decode failed. Key = '{0}'  Exception:{1}", ActivationKey, ex.Message)
        End Try

        Return hashKey
    End Function

    Private Function CheckForDuplicate() As Boolean
        Dim Name As String = Me.txtName.Text.Trim

        ' Only check duplicate for new config
        If Me.txtName.Enabled = True Then
            ' Only a new station is checked, and only by an exact, case-sensitive match on the
            ' trimmed name. mStnlist must not be Nothing here.
            For Each stn1 As StationMaster In mStnlist
                If Name = stn1.Name Then
                    MessageBox.Show(String.Format("Camera name '{0}' is already in use! Please select another name.", Name), "Camera Name in Use", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Store form values in the station configuration.
    ''' </summary>
    Private Sub SaveConfiguration()
        If mFormValidator.AllControlsAreValid Then

            ' An edited station keeps its other fields (IP address, creation date, auth); a new
            ' station starts from a new object, so callers must read StnConfig after OK.
            StnConfig = If(StnConfig, New StationMaster())
            StnConfig.Name = Me.txtName.Text.Trim
            StnConfig.Description = Me.txtDescription.Text.Trim
            StnConfig.StationType = Me.txtStationType.Text.Trim
            StnConfig.ActivationKey = Me.rtxActivationKey.Text
            StnConfig.LicenseKey = Me.rtxLicenseKey.Text

        End If
    End Sub

End Class
