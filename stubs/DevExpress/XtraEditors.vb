' Replaces DevExpress.XtraEditors GroupControl and CheckEdit: a captioned GroupBox and a CheckBox.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors
    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize

        ''' <summary>
        ''' The caption appearance, look-and-feel and caption image are only kept. The GroupBox
        ''' paints its caption without them, unlike DevExpress, which draws the caption with them.
        ''' </summary>
        Public ReadOnly Property AppearanceCaption As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New LookAndFeel.UserLookAndFeel
        Public Property CaptionImage As Image
        Public Property CaptionImageLocation As GroupElementLocation

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckEdit
        Inherits CheckBox

        Public ReadOnly Property Properties As Repository.RepositoryItemCheckEdit

        Public Sub New()
            Properties = New Repository.RepositoryItemCheckEdit(Me)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Class RepositoryItemCheckEdit
        Implements ISupportInitialize

        Private ReadOnly mOwner As CheckEdit
        Public ReadOnly Property Appearance As New AppearanceObject

        Friend Sub New(owner As CheckEdit)
            mOwner = owner
        End Sub

        ' The caption is the check box's text.
        Public Property Caption As String
            Get
                Return mOwner.Text
            End Get
            Set(value As String)
                mOwner.Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
