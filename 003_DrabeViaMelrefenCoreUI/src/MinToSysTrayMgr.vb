' Moves a window between the taskbar and a tray icon. Install attaches to the form's Resize,
' FormClosing and FormClosed events, fills in the icon and tooltip from the form, and sets the
' form to the state its window state calls for. HideForm minimizes the form, gives it a
' tool-window border, takes it off the taskbar and hides it, and ShowForm reverses those steps.
' Enabled gates all hiding, and a form that is hidden when Enabled is turned off is brought back.
' Once the form has closed, Uninstall detaches from it, so Install must be called again before the
' manager can handle another form.
Imports System.ComponentModel

''' <summary>
''' Manages moving a form between the taskbar and the
''' system tray.
''' </summary>
'''
''' <remarks>
'''    NotifyIcon.Text is set to Form Text
'''        by default if not already set.
'''    NotifyIcon.Icon is set to Form Icon if not already set
''' </remarks>
Partial Public Class MinToSysTrayMgr

#Region "Constructors"

    ''' <summary>
    ''' Install reads and writes NotifyIcon at once, so the chained parameterless constructor runs
    ''' first and the icon must already exist when Install is called.
    ''' </summary>
    Public Sub New(ByVal Form As Form, Optional ByVal Enabled As Boolean = True)
        Me.New()
        Install(Form, Enabled)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The icon shown in the system tray.
    ''' </summary>
    Private NotifyIcon As NotifyIcon

    Private ContextMenu As ContextMenuStrip

    ''' <summary>
    ''' The target form referenced during this session.
    ''' </summary>
    Private CurrentForm As Form

    ''' <summary>
    ''' True only while a Close started from the tray menu is running. FormClosing checks it so that
    ''' this close goes ahead even when MinimizeOnClose is set.
    ''' </summary>
    Private CurrentFormIsClosing As Boolean

    ''' <summary>
    ''' Hidden means off the taskbar, which is the flag HideForm clears and ShowForm sets. The
    ''' property is false when no form is installed.
    ''' </summary>
    Public ReadOnly Property FormIsHidden() As Boolean
        Get
            Return CurrentForm IsNot Nothing AndAlso Not CurrentForm.ShowInTaskbar
        End Get
    End Property

    Public ReadOnly Property FormIsMinimized() As Boolean
        Get
            Return CurrentForm IsNot Nothing AndAlso CurrentForm.WindowState = FormWindowState.Minimized
        End Get
    End Property

    Private m_Enabled As Boolean
    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change does anything. Turning Enabled on hides a form that is already
            ' minimized. Turning it off brings back a hidden form, which would otherwise have
            ' neither a taskbar button nor a working tray path to restore it.
            If value <> m_Enabled Then
                m_Enabled = value
                NotifyIcon.Visible = m_Enabled

                If m_Enabled Then
                    If FormIsMinimized Then
                        HideForm()
                    End If
                ElseIf FormIsHidden Then
                    ShowForm()
                End If
            End If
        End Set
    End Property

    Public Property BalloonTipIcon() As ToolTipIcon
        Get
            Return NotifyIcon.BalloonTipIcon
        End Get
        Set(ByVal value As ToolTipIcon)
            NotifyIcon.BalloonTipIcon = value
        End Set
    End Property

    Public Property BalloonTipText() As String
        Get
            Return NotifyIcon.BalloonTipText
        End Get
        Set(ByVal value As String)
            NotifyIcon.BalloonTipText = value
        End Set
    End Property

    Public Property BalloonTipTitle() As String
        Get
            Return NotifyIcon.BalloonTipTitle
        End Get
        Set(ByVal value As String)
            NotifyIcon.BalloonTipTitle = value
        End Set
    End Property

    Public Property Icon() As Icon
        Get
            Return NotifyIcon.Icon
        End Get
        Set(ByVal value As Icon)
            NotifyIcon.Icon = value
        End Set
    End Property

    ''' <summary>
    ''' If set, minimizes to sys-tray intercepting close event.
    ''' </summary>
    Private m_MinimizeOnClose As Boolean
    Public Property MinimizeOnClose() As Boolean
        Get
            Return m_MinimizeOnClose
        End Get
        Set(ByVal value As Boolean)
            m_MinimizeOnClose = value
        End Set
    End Property

    ''' <summary>
    ''' If set, the tray icon is hidden while the form is shown.
    ''' </summary>
    Private m_HideIconOnShow As Boolean
    Public Property HideIconOnShow() As Boolean
        Get
            Return m_HideIconOnShow
        End Get
        Set(ByVal value As Boolean)
            m_HideIconOnShow = value
        End Set
    End Property

    ''' <summary>
    ''' Tooltip info for the NotifyIcon
    ''' </summary>
    Public Property Text() As String
        Get
            Return NotifyIcon.Text
        End Get
        Set(ByVal value As String)
            NotifyIcon.Text = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Sub Install(ByVal Form As Form, Optional ByVal EnabledOnInstall As Boolean = True)

        ' A Nothing form is ignored, and any form attached earlier stays attached.
        If Form Is Nothing Then Return

        CurrentForm = Form

        AddHandler CurrentForm.FormClosed, AddressOf CurrentForm_FormClosed
        AddHandler CurrentForm.FormClosing, AddressOf CurrentForm_FormClosing
        AddHandler CurrentForm.Resize, AddressOf CurrentForm_Resize

        ' An icon or text that is already set is kept. A form titled "Editor" gives the tooltip
        ' "Editor (Double-click to restore)".
        If NotifyIcon.Icon Is Nothing Then NotifyIcon.Icon = CurrentForm.Icon
        If String.IsNullOrEmpty(NotifyIcon.Text) Then NotifyIcon.Text = CurrentForm.Text & " (Double-click to restore)"

        ' This writes the field rather than the Enabled property, so the setter's show and hide
        ' logic is skipped and the branch below picks the state instead.
        m_Enabled = EnabledOnInstall
        NotifyIcon.Visible = EnabledOnInstall

        ' HideForm returns at once when EnabledOnInstall is False, so in that case a minimized
        ' form stays on the taskbar.
        If CurrentForm.WindowState = FormWindowState.Minimized Then
            HideForm()
        Else
            ShowForm()
        End If
    End Sub

    ''' <summary>
    ''' The form's visibility, border and taskbar flag are left exactly as they are when this runs.
    ''' </summary>
    Public Sub Uninstall()
        m_Enabled = False
        NotifyIcon.Visible = False

        If CurrentForm IsNot Nothing Then
            RemoveHandler CurrentForm.FormClosed, AddressOf CurrentForm_FormClosed
            RemoveHandler CurrentForm.FormClosing, AddressOf CurrentForm_FormClosing
            RemoveHandler CurrentForm.Resize, AddressOf CurrentForm_Resize
            CurrentForm = Nothing
        End If
    End Sub

    Public Sub ShowForm()
        If CurrentForm Is Nothing Then Return

        ' ShowInTaskbar serves as the hidden marker, so visibility, taskbar button and border are
        ' restored only after HideForm has changed them. The border always returns as Sizable.
        If Not CurrentForm.ShowInTaskbar Then
            CurrentForm.Visible = True
            CurrentForm.ShowInTaskbar = True
            CurrentForm.FormBorderStyle = FormBorderStyle.Sizable
        End If

        If CurrentForm.WindowState = FormWindowState.Minimized Then
            CurrentForm.WindowState = FormWindowState.Normal
        End If

        ' With HideIconOnShow set, the tray icon disappears while the form is up, and HideForm
        ' shows it again.
        NotifyIcon.Visible = m_Enabled AndAlso Not m_HideIconOnShow
    End Sub

    Public Sub HideForm()
        If CurrentForm Is Nothing OrElse Not m_Enabled Then Return

        ' If setting the window state raises Resize and CurrentForm_Resize calls back in here, the
        ' ShowInTaskbar test below stops the hiding steps from running a second time.
        If CurrentForm.WindowState <> FormWindowState.Minimized Then CurrentForm.WindowState = FormWindowState.Minimized
        If CurrentForm.ShowInTaskbar = True Then
            CurrentForm.FormBorderStyle = FormBorderStyle.FixedToolWindow
            CurrentForm.ShowInTaskbar = False
            CurrentForm.Visible = False
        End If

        NotifyIcon.Visible = m_Enabled
    End Sub

    Public Sub ShowBalloonTip(ByVal Timeout As Integer)
        ' Timeout is in milliseconds. This overload uses the balloon title, text and icon set
        ' through the properties.
        NotifyIcon.ShowBalloonTip(Timeout)
    End Sub

    Public Sub ShowBalloonTip(ByVal Timeout As Integer, ByVal TipTitle As String, ByVal TipText As String, ByVal TipIcon As ToolTipIcon)
        NotifyIcon.ShowBalloonTip(Timeout, TipTitle, TipText, TipIcon)
    End Sub

#Region "Event Methods"

    Private Sub NotifyIcon_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        ShowForm()
    End Sub

    Private Sub MenuShow_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowForm()
    End Sub

    Private Sub MenuMinimize_Click(ByVal sender As Object, ByVal e As EventArgs)
        HideForm()
    End Sub

    Private Sub MenuClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        If CurrentForm IsNot Nothing Then
            ' The flag brackets Close because FormClosing is raised inside that call. Without it,
            ' a menu close would be turned into hiding whenever MinimizeOnClose is set.
            Me.CurrentFormIsClosing = True
            CurrentForm.Close()
            Me.CurrentFormIsClosing = False
        End If
    End Sub

    Private Sub CurrentForm_Resize(ByVal sender As Object, ByVal e As EventArgs)
        ' This handles minimizing and restoring done through the window's own buttons or by code.
        ' A visible form that becomes minimized goes to the tray, and a hidden form in any other
        ' state is shown again. Nothing happens while disabled.
        If sender IsNot CurrentForm OrElse Not m_Enabled Then Return

        Select Case CurrentForm.WindowState
            Case FormWindowState.Minimized
                If CurrentForm.Visible Then HideForm()
            Case Else
                If Not CurrentForm.Visible Then ShowForm()
        End Select
    End Sub

    Private Sub CurrentForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Only closes by the user are turned into hiding, and only while enabled, as HideForm hides
        ' nothing otherwise. Shutdown and closes from code go ahead.
        If sender IsNot CurrentForm OrElse e.CloseReason <> CloseReason.UserClosing OrElse Not m_MinimizeOnClose OrElse CurrentFormIsClosing OrElse Not m_Enabled Then Return

        HideForm()
        ' Cancelling keeps the form open but hidden in the tray until ShowForm, a double-click or
        ' a restore brings it back.
        e.Cancel = True
    End Sub

    Private Sub CurrentForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If sender IsNot CurrentForm Then Return

        ' Once the form has really closed, its handlers are removed and its reference dropped, and
        ' Enabled reads False from then on.
        Uninstall()
    End Sub

#End Region

#End Region

End Class
