' Replaces DevExpress.XtraTab: XtraTabControl and XtraTabPage as a WinForms TabControl and its pages.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils

Namespace DevExpress.XtraTab
    Public Enum TabHeaderLocation
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum TabOrientation
        [Default]
        Horizontal
        Vertical
    End Enum

    Public Class PageAppearance
        Public ReadOnly Property Header As New AppearanceObject
        Public ReadOnly Property HeaderActive As New AppearanceObject
    End Class

    Public Class XtraTabPage
        Inherits TabPage
    End Class

    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private mSelected As XtraTabPage
        Private mShowTabHeader As DefaultBoolean = DefaultBoolean.Default

        Public ReadOnly Property AppearancePage As New PageAppearance
        Public ReadOnly Property LookAndFeel As New LookAndFeel.UserLookAndFeel
        ''' <summary>
        ''' Header orientation, header focus, page width and page appearance are only kept. The
        ''' TabControl draws its tabs without them.
        ''' </summary>
        Public Property HeaderOrientation As TabOrientation
        Public Property ShowHeaderFocus As DefaultBoolean
        Public Property TabPageWidth As Integer

        Public Property HeaderLocation As TabHeaderLocation
            Get
                Return CType(Alignment, TabHeaderLocation)
            End Get
            Set(value As TabHeaderLocation)
                Alignment = CType(value, TabAlignment)
            End Set
        End Property

        ' The designer sets the page before adding the pages, so EndInit selects it again.
        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                mSelected = value
                SelectedTab = value
            End Set
        End Property

        ' Hidden headers: flat one-pixel tabs, so the pages fill the control.
        Public Property ShowTabHeader As DefaultBoolean
            Get
                Return mShowTabHeader
            End Get
            Set(value As DefaultBoolean)
                mShowTabHeader = value
                ' Hidden headers still leave a flat tab strip one pixel high, whereas DevExpress
                ' leaves no header area at all.
                Dim hide = value = DefaultBoolean.False
                Appearance = If(hide, TabAppearance.FlatButtons, TabAppearance.Normal)
                SizeMode = If(hide, TabSizeMode.Fixed, TabSizeMode.Normal)
                If hide Then ItemSize = New Size(0, 1)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If mSelected IsNot Nothing Then SelectedTab = mSelected
        End Sub
    End Class
End Namespace
