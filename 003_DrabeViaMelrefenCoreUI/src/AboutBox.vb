''' <summary>The About window opened from Help - About: program title, version, product and company.</summary>
Public Class AboutBox
    Inherits Form

    Public Sub New()
        ' My.Application.Info reads the assembly's attributes, so every text shown follows the
        ' project's assembly settings.
        Dim info = My.Application.Info
        Text = "About " & info.Title
        Dim lbl As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12),
            .Text = String.Join(vbCrLf, info.Title, "Version " & info.Version.ToString, info.ProductName, info.CompanyName)}
        Dim btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        ' The button's DialogResult closes a modal dialog by itself; the Click handler also closes
        ' the form when it was opened with Show.
        AddHandler btnOK.Click, Sub() Close()
        Controls.AddRange(New Control() {lbl, btnOK})
        ' Enter presses OK.
        AcceptButton = btnOK
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 140)
    End Sub

End Class
