' Dialog for adding or editing one antenna of a station. The caller passes the antenna to edit
' (Nothing for a new one), the station name and the station's existing antennas. OnLoad fills the
' labels and calls InitControlsAndEvents, which indexes those antennas by number, loads the
' controls and, for a new antenna, suggests a number. On OK, btnOK_Click rejects a new number that
' is already in use. ObtainAntennaRecord then writes the control values into AntennaConfig, and
' the dialog closes with DialogResult.OK so the caller can read AntennaConfig. GetRFIDAntenna
' converts an antenna number into the slot shown in the label and stored in the record.
Imports RenleTro.Melrefen.Core
Imports RenleTro.Windows.Forms
Imports RenleTro.Logger
Imports System.ComponentModel

Public Class frmAntennaEdit
    ''' <summary>
    ''' Stays Nothing while adding until OK is pressed; the enabled state of the number box and the
    ''' duplicate check both depend on that.
    ''' </summary>
    Public Property AntennaConfig As AntennaMaster
    Public Property StationConfig As StationMaster
    Public Property StationName As String
    ''' <summary>
    ''' The constructor does not set this, so callers set it before the form loads. It feeds the
    ''' portal label and the initial portal of a newly created record.
    ''' </summary>
    Public Property PortalName As String
    Private _formValidator As FormValidator
    Private ReadOnly _list As List(Of AntennaMaster)
    ''' <summary>
    ''' Keyed by AntennaID, and SortedList keeps its keys in ascending order, so the last key is the
    ''' highest number in use.
    ''' </summary>
    Private _chkList As New SortedList

    Public Sub New(AntennaConfig As AntennaMaster,
                   StnName As String,
                   AntennaList As List(Of AntennaMaster))
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.AntennaConfig = AntennaConfig
        Me.StationName = StnName
        _list = AntennaList
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Initialize window label, controls, events
        Me.Text = If(Me.AntennaConfig Is Nothing, "Adicionar", "Editar") & " Antena"

        If Not String.IsNullOrEmpty(Me.StationName) Then
            ' The label's Tag holds a format string with a {0} placeholder for the name.
            lblStationName.Text = String.Format(lblStationName.Tag.ToString, Me.StationName)
        End If
        If Not String.IsNullOrEmpty(Me.PortalName) Then
            lblPortal.Text = String.Format(lblPortal.Tag.ToString, Me.PortalName)
        End If

        InitControlsAndEvents()
    End Sub

    ''' <summary>
    ''' Each validated control sets the OK button from its own result. btnOK_Click still checks all
    ''' controls before accepting.
    ''' </summary>
    Private Sub FormValidator_ControlValidated(ctrl As Control, valid As Boolean)
        btnOK.Enabled = valid
    End Sub

    Private Sub InitControlsAndEvents()

        Try
            'initialize form validator
            _formValidator = New FormValidator
            AddHandler _formValidator.ControlValidated, AddressOf FormValidator_ControlValidated

            'enable antenna id selection only when adding new. On editing, no change is allowed
            nudAntennaID.Enabled = Me.AntennaConfig Is Nothing

            Dim config As AntennaMaster = Nothing

            If Not _chkList Is Nothing Then _chkList.Clear()
            ' The station's antennas by number, for the suggested number and the duplicate check.
            If Not _list Is Nothing Then _list.ForEach(Sub(a) _chkList(a.AntennaID) = a)

            If Not Me.AntennaConfig Is Nothing Then
                'Editing antenna
                config = Me.AntennaConfig

                nudAntennaID.Value = config.AntennaID
                lblRFIDAntenna.Text = String.Format(lblRFIDAntenna.Tag.ToString, config.RFIDAntenna.ToString)
                ' NumericUpDown throws on a value outside its range (Tx 12 to 32 in steps of 0.5,
                ' Rx -70 to -15), so a stored value outside it is shown at the nearest limit.
                nudTxPower.Value = Math.Min(Math.Max(config.TxPower, nudTxPower.Minimum), nudTxPower.Maximum)
                nudRxSensitivity.Value = Math.Min(Math.Max(config.RxSensitivity, nudRxSensitivity.Minimum), nudRxSensitivity.Maximum)

                ' The stored portal name is trimmed, and Nothing is treated as empty, so it can be
                ' compared with the trimmed texts of the combo items.
                Dim localPortalname As String
                If config IsNot Nothing Then
                    If config.PortalName Is Nothing Then
                        localPortalname = ""
                    ElseIf String.IsNullOrEmpty(config.PortalName) Then
                        localPortalname = ""
                    Else
                        localPortalname = config.PortalName.Trim()
                    End If
                Else
                    localPortalname = ""
                End If

                ' Selects the first item whose trimmed text matches. If nothing matches, cboPortal
                ' keeps its current selection.
                Dim indx As Integer = 0
                For Each item In Me.cboPortal.Items
                    If item.ToString.Trim = localPortalname Then
                        Me.cboPortal.SelectedIndex = indx
                        Exit For
                    End If
                    indx += 1
                Next

                ' Index 1 is the enabled choice and index 0 the disabled one; ObtainAntennaRecord
                ' reads the choice back through the text "Sim".
                If Me.AntennaConfig.Enabled Then
                    cboEnabled.SelectedIndex = 1
                Else
                    cboEnabled.SelectedIndex = 0
                End If
            Else
                'Adding antenna
                Dim antid As Integer = 0
                Try
                    ' The highest existing number is the starting point. For example, antennas 1,
                    ' 2 and 3 give antid 3 and a suggested number of 4; an empty list suggests 1.
                    If _chkList.Count > 0 Then antid = _chkList.GetKey(_chkList.Count - 1)
                Catch ex As Exception
                    AppLogger.LogMsg(LogLevel.Error, "Antenna Add(1) {0}", ex.Message)
                End Try
                ' From 4 upward the suggestion restarts at 1. For example, antennas 1 to 4 give
                ' antid 4, which is reset to 0, so the suggestion is 1.
                If antid >= 4 Then antid = 0
                nudAntennaID.Value = antid + 1
                lblRFIDAntenna.Text = String.Format(lblRFIDAntenna.Tag.ToString, GetRFIDAntenna(antid + 1))
                cboEnabled.SelectedIndex = 1

            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Lorawan Antennas InitControlsAndEvents() {0}", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the chosen number in the caller's list and updates that same object, so edits reach
    ''' the list directly. Only when there is no match does it create a record carrying this station
    ''' and portal. Control values then overwrite the slot, the powers, the portal (taken from the
    ''' cboPortal text) and the enabled flag.
    ''' </summary>
    Private Sub ObtainAntennaRecord()
        'initialize AntennaConfig object
        Me.AntennaConfig = Nothing

        If Not _list Is Nothing Then
            If _list.Count >= 0 Then
                For Each config As AntennaMaster In _list
                    If config.AntennaID = nudAntennaID.Value Then
                        Me.AntennaConfig = config
                        Exit For
                    End If
                Next
            End If
        End If

        If Me.AntennaConfig Is Nothing Then
            Me.AntennaConfig = New AntennaMaster
            Me.AntennaConfig.AntennaID = Convert.ToInt32(nudAntennaID.Value)
            Me.AntennaConfig.StationName = Me.StationName
            Me.AntennaConfig.PortalName = Me.PortalName
        End If

        Me.AntennaConfig.RFIDAntenna = GetRFIDAntenna(Me.AntennaConfig.AntennaID)
        Me.AntennaConfig.TxPower = nudTxPower.Value
        Me.AntennaConfig.RxSensitivity = nudRxSensitivity.Value
        Me.AntennaConfig.PortalName = Me.cboPortal.Text
        If Me.cboEnabled.Text = "Sim" Then
            Me.AntennaConfig.Enabled = True
        Else
            Me.AntennaConfig.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Numbers 1 to 9 map to themselves, 10 maps to 17 and 11 maps to 25. Any other value,
    ''' including 0, keeps the default of 1; for example, GetRFIDAntenna(10) returns 17.
    ''' </summary>
    Private Function GetRFIDAntenna(AntennaID As Integer) As Integer
        Dim rfidantenna As Integer = 1

        Select Case AntennaID
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                rfidantenna = AntennaID
            Case 10
                rfidantenna = 17
            Case 11
                rfidantenna = 25
        End Select
        Return rfidantenna
    End Function

#Region "Button Events"
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' If any control is invalid, nothing is saved and the dialog stays open.
        If _formValidator.AllControlsAreValid() Then
            Try
                ' A new antenna may not take the number of one the station has already.
                If Me.AntennaConfig Is Nothing AndAlso _chkList.ContainsKey(Convert.ToInt32(nudAntennaID.Value)) Then
                    MessageBox.Show(String.Format("A antena {0} já existe nesta estação! Escolha outro número.", nudAntennaID.Value), "Antena em Uso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            Catch ex As Exception

            End Try
            ObtainAntennaRecord()
            ' Setting DialogResult lets a caller that used ShowDialog tell a confirmed edit apart
            ' from a cancelled one.
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Closing a modal dialog without setting DialogResult gives the caller Cancel, and
        ' AntennaConfig stays as it was passed in.
        Me.Close()
    End Sub

    Private Sub nudAntennaID_ValueChanged(sender As Object, e As EventArgs) Handles nudAntennaID.ValueChanged
        ' Skips the update at 0. This label uses a fixed "Slot" prefix instead of the Tag format
        ' used at load.
        If nudAntennaID.Value > 0 Then
            Dim rfidAntenna As Integer = GetRFIDAntenna(Convert.ToInt32(nudAntennaID.Value))
            Try
                lblRFIDAntenna.Text = "Slot......: " & rfidAntenna.ToString
            Catch ex As Exception

            End Try
        End If
    End Sub
#End Region
End Class
