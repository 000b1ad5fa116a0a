' Replaces DevExpress.XtraGrid: GridControl hosts a DataGridView that shows its DataSource's rows in the
' GridView's visible GridColumns (VisibleIndex order, caption, width, display format).
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid
    Public Class ViewCollection
        Inherits Collection(Of BaseView)

        Public Sub AddRange(views As BaseView())
            For Each v In views : Add(v) : Next
        End Sub
    End Class

    Public Class GridControl
        Inherits UserControl
        Implements ISupportInitialize

        Friend ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
        Private mInit As Boolean
        Private mDataSource As Object
        Private mDataMember As String = ""
        Private mMainView As BaseView

        Public ReadOnly Property ViewCollection As New ViewCollection

        Public Sub New()
            Controls.Add(Grid)
        End Sub

        Public Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(value As Object)
                mDataSource = value
                Bind()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return mDataMember
            End Get
            Set(value As String)
                mDataMember = value
                Bind()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return mMainView
            End Get
            Set(value As BaseView)
                mMainView = value
                Bind()
            End Set
        End Property

        Friend ReadOnly Property Manager As CurrencyManager
            Get
                Return CType(Grid.BindingContext(Grid.DataSource, Grid.DataMember), CurrencyManager)
            End Get
        End Property

        ' Rebuilds the DataGridView's columns from the main view and binds it to DataSource/DataMember.
        Friend Sub Bind()
            If mInit Then Return
            ' As WinForms' own grid does: a source still in its BeginInit is bound once it is initialised.
            Dim pending = TryCast(mDataSource, ISupportInitializeNotification)
            If pending IsNot Nothing AndAlso Not pending.IsInitialized Then
                RemoveHandler pending.Initialized, AddressOf Rebind
                AddHandler pending.Initialized, AddressOf Rebind
                Return
            End If
            Dim view = TryCast(mMainView, GridView)
            Grid.DataSource = Nothing
            Grid.DataMember = ""
            Grid.Columns.Clear()
            If view IsNot Nothing Then
                ' Of the view's settings, only Editable and RowHeight reach the DataGridView. The
                ' find panel, menus, group panel, automatic column width and scroll setting are
                ' kept but not used. GridView, by contrast, shows a group panel and stretches its
                ' columns to the control's width by default.
                Grid.ReadOnly = Not view.OptionsBehavior.Editable
                ' Cells use the control's font; rows are made tall enough for it (Mono draws no text that does not fit).
                Grid.DefaultCellStyle.Font = Font
                Grid.RowTemplate.Height = Math.Max(view.RowHeight, Font.Height + 9)
                ' Columns are read only when Bind runs. A column changed later shows no change
                ' until DataSource, DataMember or MainView is set again, whereas DevExpress
                ' updates the grid at once.
                For Each c In view.Columns.Where(Function(x) x.Visible).OrderBy(Function(x) x.VisibleIndex)
                    ' Every column is a text box column, and the column's cell and header
                    ' appearance are not applied. A Boolean field therefore shows as text, where
                    ' GridView gives it a check editor.
                    Dim dc As New DataGridViewTextBoxColumn With {.DataPropertyName = c.FieldName, .Name = c.Name,
                        .HeaderText = If(String.IsNullOrEmpty(c.Caption), c.FieldName, c.Caption), .Width = c.Width, .MinimumWidth = Math.Max(2, c.MinWidth)}
                    If c.DisplayFormat.FormatType <> FormatType.None Then dc.DefaultCellStyle.Format = c.DisplayFormat.FormatString
                    Grid.Columns.Add(dc)
                Next
            End If
            Grid.DataSource = mDataSource
            Grid.DataMember = mDataMember
        End Sub

        Private Sub Rebind(sender As Object, e As EventArgs)
            Bind()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInit = False
            Bind()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Enum ScrollVisibility
        Never
        Always
        Auto
    End Enum

    Public Class BaseView
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property GridControl As Global.DevExpress.XtraGrid.GridControl

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            GridControl?.Bind()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Enum GridFindPanelLocation
        [Default]
        Panel
        GroupPanel
        Bottom
    End Enum

    Public Class GridViewAppearances
        Public ReadOnly Property HeaderPanel As New AppearanceObject
    End Class

    Public Class GridOptionsBehavior
        Public Property Editable As Boolean = True
    End Class

    Public Class GridOptionsFind
        Public Property AlwaysVisible As Boolean
        Public Property FindPanelLocation As GridFindPanelLocation
    End Class

    Public Class GridOptionsMenu
        Public Property EnableFooterMenu As Boolean = True
        Public Property EnableGroupPanelMenu As Boolean = True
    End Class

    Public Class GridOptionsView
        Public Property ColumnAutoWidth As Boolean = True
        Public Property ColumnHeaderAutoHeight As DefaultBoolean = DefaultBoolean.Default
        Public Property ShowGroupPanel As Boolean = True
    End Class

    Public Class GridView
        Inherits BaseView

        Public ReadOnly Property Columns As New GridColumnCollection
        Public ReadOnly Property Appearance As New GridViewAppearances
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsFind As New GridOptionsFind
        Public ReadOnly Property OptionsMenu As New GridOptionsMenu
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public Property HorzScrollVisibility As ScrollVisibility = ScrollVisibility.Auto
        Public Property RowHeight As Integer = -1

        Public ReadOnly Property RowCount As Integer
            Get
                Return GridControl.Grid.Rows.Count
            End Get
        End Property

        ' Deletes the row shown at rowHandle from the data source.
        Public Sub DeleteRow(rowHandle As Integer)
            GridControl.Manager.RemoveAt(rowHandle)
        End Sub

        ' Focuses the last row and scrolls it into view.
        Public Sub MoveLast()
            Dim g = GridControl.Grid
            If g.Rows.Count = 0 OrElse g.Columns.Count = 0 Then Return
            g.CurrentCell = g.Rows(g.Rows.Count - 1).Cells(0)
            g.FirstDisplayedScrollingRowIndex = g.Rows.Count - 1
        End Sub

        Public Sub RefreshData()
            GridControl.Manager.Refresh()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class GridColumn
        Public Property Name As String = ""
        Public Property FieldName As String = ""
        Public Property Caption As String = ""
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer = -1
        Public Property Width As Integer = 75
        Public Property MinWidth As Integer = 20
        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property AppearanceCell As New AppearanceObject
        Public ReadOnly Property AppearanceHeader As New AppearanceObject
    End Class

    Public Class GridColumnCollection
        Inherits Collection(Of GridColumn)

        Public Sub AddRange(columns As GridColumn())
            For Each c In columns : Add(c) : Next
        End Sub
    End Class
End Namespace
