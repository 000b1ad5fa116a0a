' Runs the application through the Visual Basic application framework. Main creates the single
' shared instance, stores it so Get and CloseSplashScreen can reach it, and calls Run. The
' framework then calls OnInitialize, then OnStartup, then OnCreateMainForm to build frmMain. The
' process ends when that form closes. Unhandled exceptions show a French message box before the
' base handling runs.
Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Gestion du cycle de vie de l'application.
''' </summary>
Friend Class ControlApp
    Inherits WindowsFormsApplicationBase

    Private Shared myApp As ControlApp

    ''' <summary>
    ''' Main must run before Get or CloseSplashScreen is used, because myApp is only assigned here.
    ''' </summary>
    Public Shared Sub Main(ByVal args() As String)
        myApp = New ControlApp
        myApp.Run(args)
    End Sub

    ''' <summary>
    ''' Returns Nothing until Main has assigned the instance.
    ''' </summary>
    Public Shared ReadOnly Property [Get] As ControlApp
        Get
            Return myApp
        End Get
    End Property

    Public Sub New()
        MyBase.New(AuthenticationMode.Windows)

        EnableVisualStyles = True
        ' A second launch hands its arguments to the running instance instead of starting another
        ' process.
        IsSingleInstance = True
        SaveMySettingsOnExit = True
        ShutdownStyle = ShutdownMode.AfterMainFormCloses
    End Sub

    ''' <summary>
    ''' From another thread, the method re-invokes itself on the splash form's UI thread, because
    ''' WinForms forms must be closed by their owning thread. It does nothing when there is no
    ''' splash screen.
    ''' </summary>
    Public Shared Sub CloseSplashScreen()
        If myApp.SplashScreen IsNot Nothing Then
            If myApp.SplashScreen.InvokeRequired Then
                myApp.SplashScreen.Invoke(New MethodInvoker(AddressOf CloseSplashScreen))
            Else
                myApp.SplashScreen.Close()
            End If
        End If
    End Sub

    Public Shared Function Is64BitProcess() As Boolean
        ' A pointer is 8 bytes in a 64-bit process and 4 in a 32-bit one.
        Return IntPtr.Size = 8
    End Function

    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = New frmMain
    End Sub

    Protected Overrides Sub OnCreateSplashScreen()
    End Sub

    Protected Overrides Function OnInitialize(ByVal commandLineArgs As ReadOnlyCollection(Of String)) As Boolean
        ' The name makes this thread easy to identify in a debugger.
        System.Threading.Thread.CurrentThread.Name = "Startup Thread"

        ' Ensure process affinity never set to more than one processor
        Process.GetCurrentProcess.ProcessorAffinity = New IntPtr(&H1)

        Return MyBase.OnInitialize(commandLineArgs)
    End Function

    Protected Overrides Function OnStartup(e As StartupEventArgs) As Boolean
        Return MyBase.OnStartup(e)
    End Function

    ''' <summary>
    ''' Redéfiniton de la gestion des exceptions non gérées
    ''' </summary>
    Protected Overrides Function OnUnhandledException(ByVal e As ApplicationServices.UnhandledExceptionEventArgs) As Boolean
        MessageBox.Show("Une erreur est survenue pendant l'exécution de l'application." & "Voici le message :" & vbCrLf & e.Exception.Message,
                        "Erreur inattendue",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return MyBase.OnUnhandledException(e)
    End Function

End Class
