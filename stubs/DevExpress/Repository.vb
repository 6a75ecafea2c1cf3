' Stand-in for the DevExpress WinForms suite, written from the library's callers: editor settings
' (repository items), editor buttons and the enums the editors take.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
        Flat
        HotFlat
        UltraFlat
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum SearchMode
        OnlyInPopup
    End Enum

    Public Enum PictureSizeMode
        Clip
        Stretch
    End Enum

    Public Enum StyleIndeterminate
        Inactive
        Grayed
    End Enum

    Public Enum ButtonPredefines
        Ellipsis
        Combo
        Down
    End Enum

    Public Class EditorButton
        Private _visible As Boolean = True
        Friend Owner As EditorButtonCollection
        Public Property Kind As ButtonPredefines
        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub
        Public Sub New(ByVal kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If _visible = value Then Return
                _visible = value
                If Owner IsNot Nothing Then Owner.OnChanged()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An editor's buttons. It starts with one default button, which the first Add or AddRange
    ''' (the designer's) replaces.
    ''' </summary>
    Public Class EditorButtonCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)
        Private isDefault As Boolean
        Public Event Changed As EventHandler
        Friend Sub New(ByVal defaultKind As ButtonPredefines)
            Add(New EditorButton(defaultKind))
            isDefault = True
        End Sub
        Public Sub AddRange(ByVal buttons() As EditorButton)
            For Each b As EditorButton In buttons
                Add(b)
            Next
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As EditorButton)
            If isDefault Then
                isDefault = False
                MyBase.ClearItems()
                index = 0
            End If
            item.Owner = Me
            MyBase.InsertItem(index, item)
            OnChanged()
        End Sub
        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' The value an editor is about to write; the handler may replace it.
    ''' </summary>
    Public Class BaseContainerValidateEditorEventArgs
        Inherits EventArgs
        Public Property Value As Object
        Public Sub New(ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>
    ''' An editor's settings. Every change raises PropertiesChanged, which the editor shows.
    ''' </summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize
        Private _readOnly As Boolean
        Private _borderStyle As BorderStyles = BorderStyles.Default
        Public Event PropertiesChanged As EventHandler
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property AppearanceFocused As New AppearanceObject
        Public Property AutoHeight As Boolean = True
        Public Property Name As String = ""
        Public Sub New()
            AddHandler Appearance.Changed, AddressOf OnChanged
        End Sub
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                If _readOnly = value Then Return
                _readOnly = value
                OnChanged()
            End Set
        End Property
        Public Property BorderStyle As BorderStyles
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyles)
                _borderStyle = value
                OnChanged()
            End Set
        End Property
        ''' <summary>
        ''' Whether the user may type into the editor.
        ''' </summary>
        Public Overridable ReadOnly Property Editable As Boolean
            Get
                Return True
            End Get
        End Property
        Protected Sub OnChanged()
            RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub
        Protected Sub OnChanged(ByVal sender As Object, ByVal e As EventArgs)
            OnChanged()
        End Sub
        ''' <summary>
        ''' BeginInit does nothing here, so each change during designer initialization raises
        ''' PropertiesChanged at once. The library holds such notifications back until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnChanged()
        End Sub
    End Class

    Public Class MaskProperties
        Public Property EditMask As String = ""
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property EditFormat As New FormatInfo
        Public ReadOnly Property Mask As New MaskProperties
        Public Property EditMask As String
            Get
                Return Mask.EditMask
            End Get
            Set(value As String)
                Mask.EditMask = value
            End Set
        End Property
        Public Property NullText As String = ""
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Private _style As TextEditStyles = TextEditStyles.Standard
        Public ReadOnly Property Buttons As EditorButtonCollection
        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub
        Protected Sub New(ByVal defaultKind As ButtonPredefines)
            Buttons = New EditorButtonCollection(defaultKind)
            AddHandler Buttons.Changed, AddressOf OnChanged
        End Sub
        ''' <summary>
        ''' Standard lets the user type; DisableTextEditor and HideTextEditor only let them pick.
        ''' </summary>
        Public Property TextEditStyle As TextEditStyles
            Get
                Return _style
            End Get
            Set(value As TextEditStyles)
                _style = value
                OnChanged()
            End Set
        End Property
        Public Overrides ReadOnly Property Editable As Boolean
            Get
                Return TextEditStyle = TextEditStyles.Standard
            End Get
        End Property
    End Class

    Public Class ComboBoxItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of Object)
        Public Event Changed As EventHandler
        Public Sub AddRange(ByVal items() As Object)
            For Each o As Object In items
                Add(o)
            Next
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Object)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property Items As New ComboBoxItemCollection
        Public Sub New()
            MyBase.New(ButtonPredefines.Combo)
            AddHandler Items.Changed, AddressOf OnChanged
        End Sub
    End Class

    Public Class RepositoryItemMRUEdit
        Inherits RepositoryItemComboBox
        ''' <summary>
        ''' This is only kept, and nothing here reads it. In the library it lets the user remove
        ''' entries from the editor's MRU list.
        ''' </summary>
        Public Property AllowRemoveMRUItems As Boolean = True
    End Class

    ''' <summary>
    ''' This is a plain combo here, whose Items take any object. In the library the items are
    ''' ImageComboBoxItem entries that carry a value, a description and an image index.
    ''' </summary>
    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemComboBox
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property VistaTimeProperties As New RepositoryItemButtonEdit
        Public Property ShowToday As Boolean = True
        Public Property VistaDisplayMode As DefaultBoolean = DefaultBoolean.Default
        Public Property VistaEditTime As DefaultBoolean = DefaultBoolean.Default
        Public Sub New()
            MyBase.New(ButtonPredefines.Combo)
            DisplayFormat.FormatString = "d"
            DisplayFormat.FormatType = FormatType.DateTime
        End Sub
    End Class

    ''' <summary>
    ''' This class has no DataSource, ValueMember, DisplayMember or Columns. The library's lookup
    ''' settings use those to fill the dropdown list and to map a shown text to its stored value.
    ''' </summary>
    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit
        Public Property ImmediatePopup As Boolean
        Public Property SearchMode As SearchMode
        Public Property DropDownRows As Integer = 7
        Public Property AutoSearchColumnIndex As Integer
        Public Sub New()
            MyBase.New(ButtonPredefines.Combo)
        End Sub
    End Class

    Public Class RepositoryItemPopupContainerEdit
        Inherits RepositoryItemButtonEdit
        Public Sub New()
            MyBase.New(ButtonPredefines.Combo)
        End Sub
    End Class

    Public Class RepositoryItemColorEdit
        Inherits RepositoryItemButtonEdit
        Public Sub New()
            MyBase.New(ButtonPredefines.Combo)
        End Sub
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem
        Private _sizeMode As PictureSizeMode
        Public Property SizeMode As PictureSizeMode
            Get
                Return _sizeMode
            End Get
            Set(value As PictureSizeMode)
                _sizeMode = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private _caption As String = ""
        Public Property ValueChecked As Object = True
        Public Property ValueUnchecked As Object = False
        Public Property NullStyle As StyleIndeterminate = StyleIndeterminate.Grayed
        Public Property AutoWidth As Boolean
        ''' <summary>
        ''' Boxes with the same index (not -1) in one parent exclude each other.
        ''' </summary>
        Public Property RadioGroupIndex As Integer = -1
        Public Event CheckedChanged As EventHandler
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                OnChanged()
            End Set
        End Property
        Friend Sub RaiseCheckedChanged(ByVal sender As Object)
            RaiseEvent CheckedChanged(sender, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' The repository items a grid holds for its column editors.
    ''' </summary>
    Public Class RepositoryItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of RepositoryItem)
        Public Sub AddRange(ByVal items() As RepositoryItem)
            For Each r As RepositoryItem In items
                Add(r)
            Next
        End Sub
    End Class

End Namespace
