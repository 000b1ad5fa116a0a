' Options dialog: OK writes the application configuration and closes, Cancel closes without
' writing, and the SQL login checkbox decides whether the login panel accepts input.
Imports RenleTro

Public Class frmOptions
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        LoadSnapshotAlertSettings()
    End Sub


    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' A failed check leaves the dialog open and unsaved, since both the write and the close
        ' sit inside this test.
        If IsValidOptions() Then
            SaveOptions()
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadSnapshotAlertSettings()
    End Sub

    Private Function IsValidOptions() As Boolean
        Return True
    End Function

    Private Sub SaveOptions()
        App.Configuration.Write()
    End Sub

    Private Sub btnGalaxyTrackTestSqlConnectionString_Click(sender As Object, e As EventArgs) Handles btnGalaxyTrackTestSqlConnectionString.Click
    End Sub

    Private Sub chkGalaxyTrackUseSqlLogin_CheckedChanged(sender As Object, e As EventArgs) Handles chkGalaxyTrackUseSqlLogin.CheckedChanged
        ' Unchecking disables the whole panel along with its child controls.
        pnlSnapshotSQLLogin.Enabled = chkGalaxyTrackUseSqlLogin.Checked
    End Sub

End Class
