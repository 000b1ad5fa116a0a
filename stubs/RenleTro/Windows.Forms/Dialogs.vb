' Stands in for the maker's RenleTro.Windows.Forms dialogs: BigMessageBox and FrmEnterPassword.
Imports System.Drawing
Imports System.Windows.Forms

Namespace RenleTro.Windows.Forms

    ''' <summary>A message box for touch screens; here the standard message box.</summary>
    Public NotInheritable Class BigMessageBox
        Public Shared Function Show(text As String) As DialogResult
            Return MessageBox.Show(text)
        End Function

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon,
                                    defaultButton As MessageBoxDefaultButton, options As MessageBoxOptions) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton, options)
        End Function
    End Class

    ''' <summary>Asks for a password; Password holds what was typed.</summary>
    Public Class FrmEnterPassword
        Inherits Form

        Private ReadOnly txtPassword As New TextBox With {.UseSystemPasswordChar = True, .Location = New Point(12, 36), .Width = 260}

        Public Sub New()
            Dim lbl As New Label With {.Text = "Password:", .Location = New Point(12, 12), .AutoSize = True}
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(116, 70)}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(197, 70)}
            Text = "Enter Password"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            ClientSize = New Size(284, 106)
            Controls.AddRange(New Control() {lbl, txtPassword, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Public ReadOnly Property Password As String
            Get
                Return txtPassword.Text
            End Get
        End Property
    End Class

End Namespace
