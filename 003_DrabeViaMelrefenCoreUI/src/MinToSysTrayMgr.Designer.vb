Partial Public Class MinToSysTrayMgr
    Inherits System.ComponentModel.Component

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>Creates the tray icon and its menu (Show, Minimize, Close) with the class's handlers attached.</summary>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        NotifyIcon = New NotifyIcon(components)
        ContextMenu = New ContextMenuStrip(components)
        ContextMenu.Items.Add("Show", Nothing, AddressOf MenuShow_Click)
        ContextMenu.Items.Add("Minimize", Nothing, AddressOf MenuMinimize_Click)
        ContextMenu.Items.Add("Close", Nothing, AddressOf MenuClose_Click)
        NotifyIcon.ContextMenuStrip = ContextMenu
        AddHandler NotifyIcon.DoubleClick, AddressOf NotifyIcon_DoubleClick
    End Sub

End Class
