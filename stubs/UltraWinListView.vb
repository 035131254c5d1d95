' Stand-in for the Infragistics list view (Infragistics.Win.UltraWinListView), which no package
' registry serves: a Windows Forms list view, whose items show their sub-items in the columns of
' the Details view, with the settings objects that the library sets.
Namespace Infragistics.Win.UltraWinListView

    Public Enum UltraListViewStyle
        Details
    End Enum

    Public Enum SelectionType
        [Single]
        Extended
    End Enum

    ''' <summary>A group of items; the library only keeps a dictionary of them.</summary>
    Public Class UltraListViewGroup
    End Class

    Public Class UltraListView
        Inherits ListView
        Implements ISupportInitialize

        Private _View As UltraListViewStyle

        Public Sub New()
            ItemSettings = New UltraListViewItemSettings(Me)
            ViewSettingsDetails = New UltraListViewDetailsSettings(Me)
        End Sub

        Public ReadOnly Property ItemSettings() As UltraListViewItemSettings

        Public ReadOnly Property ViewSettingsDetails() As UltraListViewDetailsSettings

        Public Shadows Property View() As UltraListViewStyle
            Get
                Return _View
            End Get
            Set(ByVal value As UltraListViewStyle)
                _View = value
                MyBase.View = System.Windows.Forms.View.Details
            End Set
        End Property

        ' A Windows Forms list view has nothing to defer while it is initialized.
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>How the items of a list view are edited, shown and selected.</summary>
    Public Class UltraListViewItemSettings
        Private ReadOnly _Owner As ListView

        Friend Sub New(ByVal owner As ListView)
            _Owner = owner
        End Sub

        Public Property AllowEdit() As DefaultableBoolean
            Get
                Return If(_Owner.LabelEdit, DefaultableBoolean.True, DefaultableBoolean.False)
            End Get
            Set(ByVal value As DefaultableBoolean)
                _Owner.LabelEdit = value = DefaultableBoolean.True
            End Set
        End Property

        Public Property DefaultImage() As Image

        Public Property HotTracking() As Boolean
            Get
                Return _Owner.HotTracking
            End Get
            Set(ByVal value As Boolean)
                _Owner.HotTracking = value
            End Set
        End Property

        Public Property SelectionType() As SelectionType
            Get
                Return If(_Owner.MultiSelect, SelectionType.Extended, SelectionType.Single)
            End Get
            Set(ByVal value As SelectionType)
                _Owner.MultiSelect = value = SelectionType.Extended
            End Set
        End Property
    End Class

    ''' <summary>How the Details view shows its rows.</summary>
    Public Class UltraListViewDetailsSettings
        Private ReadOnly _Owner As ListView

        Friend Sub New(ByVal owner As ListView)
            _Owner = owner
        End Sub

        Public Property FullRowSelect() As Boolean
            Get
                Return _Owner.FullRowSelect
            End Get
            Set(ByVal value As Boolean)
                _Owner.FullRowSelect = value
            End Set
        End Property
    End Class

End Namespace
