' Saves the options form to the shared configuration and finds and highlights its menu buttons.
' SaveConfiguration needs admin clearance and copies every field into App.Configuration. It sets
' ReaderConfigChanged when reader settings differ from the stored values, then persists the
' configuration. FindButton and FindControlByName search the control tree by name, and
' ResetMenuButtons highlights one button in tlpMenu.
Imports DrabeVia.Melrefen.TagStructure

Partial Public Class FrmOptions
    Inherits System.Windows.Forms.Form

    Private Sub SaveConfiguration()

        ' Without admin clearance the method returns at once, so nothing is changed or written.
        If Requester.RequestClearance(StdRoles.Admin) = False Then Exit Sub

        ' This is read before the endpoint is overwritten, because the change test further down
        ' needs the old value.
        Dim endpointChanged As Boolean = App.Configuration.CoreEndPointName <> txtCoreEndpointName.Text

        App.Configuration.CoreEndPointName = txtCoreEndpointName.Text
        App.Configuration.StationName = txtStationName.Text

        App.Configuration.VerboseLoggingEnabled = cbEnableVerboseLogging.Checked
        App.Configuration.MsgToggle = chkMsgToggle.Checked

        App.Configuration.RescanResetTmr = txtRescanResetTimer.Text
        App.Configuration.Time_Reset_Count = txtTagCountResetTimer.Text

        App.Configuration.RFID_ScanTime_Sec = txtDupTagReportTimer.Text

        ' The test runs before any antenna or reader value is overwritten, so it compares stored
        ' values with the form. Only antennas 1 to 4, the endpoint and the reader address are
        ' compared. The flag is only ever set to True here, never cleared.
        If App.Configuration.Ant1Enabled <> cbEnableAnt1.Checked Or
            App.Configuration.Ant2Enabled <> cbEnableAnt2.Checked Or
            App.Configuration.Ant3Enabled <> cbEnableAnt3.Checked Or
             App.Configuration.Ant4Enabled <> cbEnableAnt4.Checked Or
             App.Configuration.Ant1TxPower_dBm <> txtAnt1RFIDPower.Text Or
             App.Configuration.Ant2TxPower_dBm <> txtAnt2RFIDPower.Text Or
             App.Configuration.Ant3TxPower_dBm <> txtAnt3RFIDPower.Text Or
             App.Configuration.Ant4TxPower_dBm <> txtAnt4RFIDPower.Text Or
             App.Configuration.Ant1RxSens_dBm <> txtAnt1RxSensitivity.Text Or
             App.Configuration.Ant2RxSens_dBm <> txtAnt2RxSensitivity.Text Or
             App.Configuration.Ant3RxSens_dBm <> txtAnt3RxSensitivity.Text Or
             App.Configuration.Ant4RxSens_dBm <> txtAnt4RxSensitivity.Text Or
             endpointChanged Or
             App.Configuration.Impinj_Reader_Address <> txtReaderIP.Text Then
            ReaderConfigChanged = True
        End If


        App.Configuration.Ant1TxPower_dBm = txtAnt1RFIDPower.Text
        App.Configuration.Ant2TxPower_dBm = txtAnt2RFIDPower.Text
        App.Configuration.Ant3TxPower_dBm = txtAnt3RFIDPower.Text
        App.Configuration.Ant4TxPower_dBm = txtAnt4RFIDPower.Text
        App.Configuration.Ant5TxPower_dBm = txtAnt5RFIDPower.Text
        App.Configuration.Ant6TxPower_dBm = txtAnt6RFIDPower.Text
        App.Configuration.Ant7TxPower_dBm = txtAnt7RFIDPower.Text
        App.Configuration.Ant8TxPower_dBm = txtAnt8RFIDPower.Text

        ' CDbl accepts decimal text, then CInt rounds it: "-70.6" gives -71, and "-70.5" gives -70
        ' by banker's rounding. Text that is not a number throws here, after earlier fields were
        ' already assigned, so Write is never reached.
        App.Configuration.Ant1RxSens_dBm = CInt(CDbl(txtAnt1RxSensitivity.Text))
        App.Configuration.Ant2RxSens_dBm = CInt(CDbl(txtAnt2RxSensitivity.Text))
        App.Configuration.Ant3RxSens_dBm = CInt(CDbl(txtAnt3RxSensitivity.Text))
        App.Configuration.Ant4RxSens_dBm = CInt(CDbl(txtAnt4RxSensitivity.Text))
        App.Configuration.Ant5RxSens_dBm = CInt(CDbl(txtAnt5RxSensitivity.Text))
        App.Configuration.Ant6RxSens_dBm = CInt(CDbl(txtAnt6RxSensitivity.Text))
        App.Configuration.Ant7RxSens_dBm = CInt(CDbl(txtAnt7RxSensitivity.Text))
        App.Configuration.Ant8RxSens_dBm = CInt(CDbl(txtAnt8RxSensitivity.Text))

        App.Configuration.Ant1Enabled = cbEnableAnt1.Checked
        App.Configuration.Ant2Enabled = cbEnableAnt2.Checked
        App.Configuration.Ant3Enabled = cbEnableAnt3.Checked
        App.Configuration.Ant4Enabled = cbEnableAnt4.Checked
        App.Configuration.Ant5Enabled = cbEnableAnt5.Checked
        App.Configuration.Ant6Enabled = cbEnableAnt6.Checked
        App.Configuration.Ant7Enabled = cbEnableAnt7.Checked
        App.Configuration.Ant8Enabled = cbEnableAnt8.Checked

        App.Configuration.Impinj_Reader_Address = txtReaderIP.Text

        ' Runs only after every field is assigned, so the saved data holds one complete set of
        ' form values.
        App.Configuration.Write()

    End Sub

    ''' <summary>
    ''' Returns Nothing when the panel is Nothing, no control has the name, or the match is not a
    ''' Button.
    ''' </summary>
    Private Function FindButton(panel As TableLayoutPanel, buttonName As String) As Button
        If panel Is Nothing Then Return Nothing
        Return TryCast(FindControlByName(panel, buttonName), Button)
    End Function

    ''' <summary>
    ''' Checks all direct children before recursing, so a direct child wins over a deeper control
    ''' with the same name. The first match found is returned. A Nothing parent is not guarded here.
    ''' </summary>
    Private Function FindControlByName(parent As Control, name As String) As Control

        For Each child As Control In parent.Controls
            If child.Name = name Then Return child
        Next

        For Each child As Control In parent.Controls
            Dim found = FindControlByName(child, name)
            If found IsNot Nothing Then Return found
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Replaces the first three characters with "btn", so "tabGeneral" gives "btnGeneral". A name
    ''' shorter than three characters throws.
    ''' </summary>
    Private Function GetTabKey(page As TabPage) As String
        Return "btn" & page.Name.Substring(3)
    End Function

    Private Sub ResetMenuButtons(tabButton As Button)

        ' The loop variable is typed Button, so any other kind of control in tlpMenu would throw a
        ' cast error.
        For Each c As Button In tlpMenu.Controls
            c.BackColor = SystemColors.Control
        Next

        ' Passing Nothing leaves every button at the default colour and selects no panel.
        If tabButton IsNot Nothing Then
            tabButton.BackColor = Color.LightGreen

            SelectPanelFromButton(tabButton)
        End If

    End Sub

End Class
