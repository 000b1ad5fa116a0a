Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Start of the station window: creates FrmMain as the main form.
''' </summary>
Friend Class ControlApp
    Inherits WindowsFormsApplicationBase

    Public Shared Sub Main(ByVal args() As String)
        Call New ControlApp().Run(args)
    End Sub

    Public Sub New()
        EnableVisualStyles = True
        ShutdownStyle = ShutdownMode.AfterMainFormCloses
    End Sub

    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = New FrmMain
    End Sub

    ''' <summary>
    ''' Shows a dialog over the whole screen.
    ''' </summary>
    Public Shared Sub ConfigureFullScreenForm(ByVal f As Form)
        f.WindowState = FormWindowState.Maximized
    End Sub

End Class
