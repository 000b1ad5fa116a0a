' Handles the options form's password change, navigation between settings pages, the verbose
' logging switch and the checks run before settings are accepted. ShowPanel is the one place that
' switches the visible tab page and sets the caption. SelectPanelFromButton reaches it from a menu
' button, and MValidator_MovingFocusToControl reaches it from a control the validator is about to
' focus. The field _shownPage is shared between these calls and keeps ShowPanel from redoing work
' for the page already on screen. ValidateInputs asks _formValidator about each input in a fixed
' order and stops at the first failure, showing a message and moving the user to the faulty field.
Option Explicit On
Option Strict On
Imports RenleTro.Logger
Imports RenleTro.Utility
Imports RenleTro.Windows.Forms
Imports DrabeVia.Melrefen.TagStructure.Configuration

Partial Public Class FrmOptions
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Hashes the typed current password and compares it with the stored InstalledResourceCode. Only
   ''' when that matches and both new entries are equal is the hash of the new password stored and
   ''' the configuration written; otherwise nothing is changed.
   ''' </summary>
   Private Sub ChangePasswordClick(sender As Object, e As EventArgs) Handles btnSetNewPassword.Click
      If RenleTro.Utility.Security.EncryptStringSHA256(txtCurrentPassword.Text) = App.Configuration.InstalledResourceCode Then
         If txtNewPassword1.Text = txtNewPassword2.Text Then

            ' The hash is stored, not the typed text, so the comparison above works by hashing the
            ' user's input the same way.
            App.Configuration.InstalledResourceCode = RenleTro.Utility.Security.EncryptStringSHA256(txtNewPassword1.Text).ToString

            ' Write to configuration!
            App.Configuration.Write()

            ' The three boxes are cleared only after a successful change, so the passwords do not
            ' stay in the form.
            txtCurrentPassword.Text = Nothing
            txtNewPassword1.Text = Nothing
            txtNewPassword2.Text = Nothing
         Else
            ' Neither the configuration nor the text boxes are changed here, so the user can
            ' correct the entries.
            BigMessageBox.Show("Die neuen Passwörter stimmen nicht überein.", "Neues Passwort eingeben!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         End If
      Else
         ' A wrong current password ends the attempt before the new entries are compared.
         BigMessageBox.Show("Das aktuelle Passwort ist nicht korrekt.", "Neues Passwort eingeben!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
      End If
   End Sub


   ''' <summary>
   ''' Receives the control that validation is about to focus and brings its tab page forward first,
   ''' so the focused control is visible.
   ''' </summary>
   Public Sub MValidator_MovingFocusToControl(Ctrl As Control)
      ' Only the control's direct parent is tried as a TabPage. For a control inside a nested
      ' container, TryCast yields Nothing and ShowPanel leaves the view as it is. Passing Nothing
      ' for the button makes ShowPanel look up the matching menu button itself.
      Me.ShowPanel(TryCast(Ctrl.Parent, TabPage), Nothing)
   End Sub


   ''' <summary>
   ''' Relies on naming. The page name is "tab" plus the button name without its first three
   ''' characters, so "btnCore" looks for "tabCore". A name shorter than three characters makes
   ''' Substring throw.
   ''' </summary>
   Private Sub SelectPanelFromButton(menuButton As Button)
      If menuButton IsNot Nothing Then
         ' If the lookup yields no TabPage, page is Nothing and ShowPanel does nothing.
         Dim page As TabPage = TryCast(Me.FindControlByName(Me.tbcPanels, "tab" & menuButton.Name.Substring(3)), TabPage)
         Me.ShowPanel(page, menuButton)
      End If
   End Sub

   ''' <summary>
   ''' Selects the page and updates the caption only when page is set and differs from _shownPage.
   ''' Repeated clicks on the current page therefore leave everything untouched. While _shownPage is
   ''' still Nothing, any page passes the test.
   ''' </summary>
   Private Sub ShowPanel(page As TabPage, menuButton As Button)

      If page IsNot Nothing AndAlso (Not page.Equals(Me._shownPage)) Then
         Me.tbcPanels.SelectedTab = page
         Me._shownPage = page
         If menuButton Is Nothing Then
            ' Reverse lookup for callers that know only the page: the key from GetTabKey is used
            ' to find the button in tlpMenu.
            menuButton = Me.FindButton(tlpMenu, Me.GetTabKey(page))
         End If

         If menuButton IsNot Nothing Then
            ' The caption is built from the button's text, so a button labelled "Allgemein" gives
            ' "Allgemein - Einstellungen".
            Me.lblOptionName.Text = menuButton.Text & " - Einstellungen"
         Else
            ' No matching button was found, but the page itself is still shown.
            Me.lblOptionName.Text = "Keine Einstellungen"
         End If
      End If

   End Sub

   ''' <summary>
   ''' Runs on every CheckedChanged. It registers a file logger at the newly chosen level and
   ''' removes one at the other level. Remove is given a newly created instance rather than the one
   ''' added earlier, so what it takes out depends on how AppLogger matches entries.
   ''' </summary>
   Private Sub ToggleVerboseLogging(sender As Object, e As EventArgs) Handles cbEnableVerboseLogging.CheckedChanged

      If cbEnableVerboseLogging.Checked = True Then
         ' Image 0 marks the checked state and image 1 the unchecked state.
         cbEnableVerboseLogging.ImageIndex = 0
         AppLogger.Add(New FileLogger(LogLevel.Verbose))
         AppLogger.Remove(New FileLogger(LogLevel.Information))
      Else
         cbEnableVerboseLogging.ImageIndex = 1
         AppLogger.Add(New FileLogger(LogLevel.Information))
         AppLogger.Remove(New FileLogger(LogLevel.Verbose))
      End If

   End Sub

   ''' <summary>
   ''' Returns True only when all 22 listed controls pass _formValidator. The order is: the five
   ''' fields on the general page, then eight antenna powers, eight sensitivities and the reader IP
   ''' on the reader page. The first failure shows a message, selects the owning page, focuses the
   ''' control and returns False, so later fields are not checked. The ranges in the messages are
   ''' only what the user is told; the actual rules live in _formValidator.
   ''' </summary>
   Private Function ValidateInputs() As Boolean

      ' Check all values ...

      If _formValidator.IsControlValid(txtCoreEndpointName) = False Then
         ' The message comes first, then the page switch, then Select. The page must be shown
         ' before Select so the text box is visible and can take focus.
         BigMessageBox.Show("Minimum 1 Zeichen!", "Kernel Name", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         ' The page is found by its Name key, so this string must match the page name set in the
         ' designer.
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabGeneral")
         txtCoreEndpointName.Select()
         Return False
      End If

      If _formValidator.IsControlValid(txtStationName) = False Then
         BigMessageBox.Show("Minimum 1 Zeichen!", "Stationsname", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabGeneral")
         txtStationName.Select()
         Return False
      End If


      ' The three timer fields share the message for the range 1 to 24.
      If _formValidator.IsControlValid(txtTagCountResetTimer) = False Then
         BigMessageBox.Show("Zahl zwischen 1 und 24!", "TagCount Timer", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabGeneral")
         txtTagCountResetTimer.Select()
         Return False
      End If

      If _formValidator.IsControlValid(txtRescanResetTimer) = False Then
         BigMessageBox.Show("Zahl zwischen 1 und 24!", "3s Visibility Import Timer", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabGeneral")
         txtRescanResetTimer.Select()
         Return False
      End If

      If _formValidator.IsControlValid(txtDupTagReportTimer) = False Then
         BigMessageBox.Show("Zahl zwischen 1 und 24!", "Doppelte Tag Reporting Timer", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabGeneral")
         txtDupTagReportTimer.Select()
         Return False
      End If


      ' Each of the eight power fields gets the same message with the range 0 to 29, plus its
      ' antenna number in the caption.
      If _formValidator.IsControlValid(txtAnt1RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 1", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt1RFIDPower.Select()
         Return False
      End If
      If _formValidator.IsControlValid(txtAnt2RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 2", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt2RFIDPower.Select()
         Return False
      End If
      If _formValidator.IsControlValid(txtAnt3RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 3", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt3RFIDPower.Select()
         Return False
      End If
      If _formValidator.IsControlValid(txtAnt4RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 4", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt4RFIDPower.Select()
         Return False
      End If

      If _formValidator.IsControlValid(txtAnt5RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 5", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt5RFIDPower.Select()
         Return False
      End If

      If _formValidator.IsControlValid(txtAnt6RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 6", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt6RFIDPower.Select()
         Return False
      End If

      If _formValidator.IsControlValid(txtAnt7RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 7", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt7RFIDPower.Select()
         Return False
      End If
      ' From here on the checks form one ElseIf chain. Every earlier branch returns, so this
      ' behaves the same as separate If blocks.
      If _formValidator.IsControlValid(txtAnt8RFIDPower) = False Then
         BigMessageBox.Show("Zahl zwischen 0 und 29 für Antennenausgangsleistung!", "Antennenausgangsleistung 8", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt8RFIDPower.Select()
         Return False

      ElseIf _formValidator.IsControlValid(txtAnt1RxSensitivity) = False Then
         ' The sensitivity messages state a range of -80 to -20, checked for antennas 1 to 8 in
         ' turn.
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 1", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt1RxSensitivity.Select()
         Return False

      ElseIf _formValidator.IsControlValid(txtAnt2RxSensitivity) = False Then
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 2", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt2RxSensitivity.Select()
         Return False

      ElseIf _formValidator.IsControlValid(txtAnt3RxSensitivity) = False Then
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 3", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt3RxSensitivity.Select()
         Return False


      ElseIf _formValidator.IsControlValid(txtAnt4RxSensitivity) = False Then
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 4", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt4RxSensitivity.Select()
         Return False


      ElseIf _formValidator.IsControlValid(txtAnt5RxSensitivity) = False Then
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 5", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt5RxSensitivity.Select()
         Return False


      ElseIf _formValidator.IsControlValid(txtAnt6RxSensitivity) = False Then
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 6", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt6RxSensitivity.Select()
         Return False


      ElseIf _formValidator.IsControlValid(txtAnt7RxSensitivity) = False Then
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 7", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt7RxSensitivity.Select()
         Return False


      ElseIf _formValidator.IsControlValid(txtAnt8RxSensitivity) = False Then
         BigMessageBox.Show("Zahl zwischen -80 und -20 für Antennenempfindlichkeit!", "Antennenempfindlichkeit 8", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtAnt8RxSensitivity.Select()
         Return False

      ElseIf Not _formValidator.IsControlValid(txtReaderIP) Then

         ' The reader IP is checked last, after all antenna fields. Using Not here has the same
         ' effect as comparing with False above.
         BigMessageBox.Show("Ungültige IP-Adresse!", "Lesegerät IP-Adresse", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
         tbcPanels.SelectedTab = tbcPanels.TabPages("tabRFIDReader")
         txtReaderIP.Select()
         Return False

      Else
         ' Reached only after every earlier check has passed, since each failing branch returns
         ' False.
         Return True
      End If

   End Function

End Class
