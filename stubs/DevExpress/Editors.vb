' Stand-in for DevExpress XtraEditors (buttons, text/combo/memo editors, list boxes, progress bar, colour editor),
' written from the product's calls. Each editor is the nearest standard WinForms control.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
        Flat
        HotFlat
        UltraFlat
        Style3D
        Office2003
    End Enum

    Public Enum ButtonPredefines
        Ellipsis
        Glyph
        Combo
        DropDown
    End Enum

    Public Enum ProgressViewStyle
        Broken
        Solid
    End Enum

    Public Class EditorButton
        Public Property Kind As ButtonPredefines

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits List(Of EditorButton)
    End Class

    ' An item of a CheckedListBoxControl; its check state is kept in step with the list box showing it.
    Public Class CheckedListBoxItem
        Private _state As CheckState
        Friend Owner As CheckedListBoxControl
        Public Property Value As Object

        Public Sub New(value As Object, isChecked As Boolean)
            Me.Value = value
            _state = If(isChecked, CheckState.Checked, CheckState.Unchecked)
        End Sub

        Public Property CheckState As CheckState
            Get
                Return _state
            End Get
            Set(value As CheckState)
                _state = value
                If Owner IsNot Nothing Then Owner.ShowState(Me)
            End Set
        End Property

        Friend Sub SetState(value As CheckState)
            _state = value
        End Sub

        Public Overrides Function ToString() As String
            Return If(Value Is Nothing, "", Value.ToString())
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ' The Properties object of an editor: settings that act on the owning control.
    Public Class RepositoryItem
        Implements ISupportInitialize
        Protected ReadOnly Owner As Control
        ''' <summary>
        ''' Buttons added to this collection are never drawn on the editor in this stub, unlike
        ''' DevExpress, which shows them beside the text.
        ''' </summary>
        Public ReadOnly Property Buttons As New EditorButtonCollection
        Public ReadOnly Property Appearance As AppearanceObject
        ''' <summary>
        ''' BorderStyle is only stored here and never changes the editor's border, whereas
        ''' DevExpress draws the border in the chosen style.
        ''' </summary>
        Public Property BorderStyle As BorderStyles

        Public Sub New(owner As Control)
            Me.Owner = owner
            Appearance = New AppearanceObject(owner)
        End Sub

        Public Property Enabled As Boolean
            Get
                Return Owner.Enabled
            End Get
            Set(value As Boolean)
                Owner.Enabled = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItem

        Public Sub New(owner As ComboBox)
            MyBase.New(owner)
        End Sub

        Public ReadOnly Property Items As ComboBox.ObjectCollection
            Get
                Return CType(Owner, ComboBox).Items
            End Get
        End Property
    End Class

    Public Class RepositoryItemBaseProgressBar
        Inherits RepositoryItem
        Public Property ProgressViewStyle As ProgressViewStyle

        Public Sub New(owner As ProgressBar)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItemBaseProgressBar

        Public Sub New(owner As ProgressBar)
            MyBase.New(owner)
        End Sub

        Public Property Maximum As Integer
            Get
                Return CType(Owner, ProgressBar).Maximum
            End Get
            Set(value As Integer)
                CType(Owner, ProgressBar).Maximum = value
            End Set
        End Property

        Public Property [Step] As Integer
            Get
                Return CType(Owner, ProgressBar).Step
            End Get
            Set(value As Integer)
                CType(Owner, ProgressBar).Step = value
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraEditors

    Public Enum ImageLocation
        [Default]
        TopCenter
        TopLeft
        TopRight
        MiddleCenter
        MiddleLeft
        MiddleRight
        BottomCenter
        BottomLeft
        BottomRight
    End Enum

    Public Class SimpleButton
        Inherits Button
        Private Shared ReadOnly Tips As New ToolTip
        Private _toolTip As String
        Private _imageLocation As ImageLocation
        Public ReadOnly Property Appearance As AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        ''' <summary>
        ''' ButtonStyle, LookAndFeel and ToolTipIconType are only stored here and change neither the
        ''' button's look nor its hint, as they do in DevExpress.
        ''' </summary>
        Public Property ButtonStyle As BorderStyles
        Public Property ToolTipIconType As ToolTipIconType

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub

        Public Property ToolTip As String
            Get
                Return _toolTip
            End Get
            Set(value As String)
                _toolTip = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property

        Public Property ImageLocation As ImageLocation
            Get
                Return _imageLocation
            End Get
            Set(value As ImageLocation)
                _imageLocation = value
                If value <> ImageLocation.Default Then ImageAlign = CType([Enum].Parse(GetType(ContentAlignment), value.ToString()), ContentAlignment)
            End Set
        End Property
    End Class

    ' A push button that stays down; buttons sharing a GroupIndex in one container act as a radio group.
    Public Class CheckButton
        Inherits SimpleButton
        Private _checked As Boolean
        Public Property GroupIndex As Integer = -1
        Public Property AllowAllUnchecked As Boolean
        Public Event CheckedChanged As EventHandler

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If value = _checked Then Return
                _checked = value
                FlatStyle = If(value, FlatStyle.Flat, FlatStyle.Standard)
                If value AndAlso GroupIndex >= 0 AndAlso Parent IsNot Nothing Then
                    For Each c As Control In Parent.Controls
                        Dim other = TryCast(c, CheckButton)
                        If other IsNot Nothing AndAlso other IsNot Me AndAlso other.GroupIndex = GroupIndex Then other.Checked = False
                    Next
                End If
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            If Not (Checked AndAlso GroupIndex >= 0 AndAlso Not AllowAllUnchecked) Then Checked = Not Checked
            MyBase.OnClick(e)
        End Sub
    End Class

    Public Class LabelControl
        Inherits Label
        Public ReadOnly Property Appearance As AppearanceObject

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Private _border As BorderStyles
        Public ReadOnly Property Appearance As AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub

        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return _border
            End Get
            Set(value As BorderStyles)
                _border = value
                ' Every style other than NoBorder gives the same plain single-line border in this
                ' stub, where DevExpress draws each style differently.
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Text editor: EditValue is the text.
    Public Class TextEdit
        Inherits TextBox
        Public ReadOnly Property Properties As RepositoryItem
        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties = New RepositoryItem(Me)
        End Sub

        ''' <summary>
        ''' Always gives back the text in this stub, so a number set in comes back as a string and
        ''' Nothing or DBNull comes back as an empty string; DevExpress's TextEdit keeps the object
        ''' that was set.
        ''' </summary>
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, e)
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            Multiline = True
            ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        End Sub
    End Class

    ' Combo editor: Properties.Items are the combo's items, EditValue its text.
    Public Class ComboBoxEdit
        Inherits ComboBox
        Public ReadOnly Property Properties As RepositoryItemComboBox
        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties = New RepositoryItemComboBox(Me)
        End Sub

        Public Property EditValue As Object
            Get
                Return If(SelectedItem, CObj(Text))
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, e)
        End Sub
    End Class

    Public Class ListBoxControl
        Inherits BaseListBoxControl
    End Class

    Public Class BaseListBoxControl
        Inherits ListBox
        Implements ISupportInitialize
        Public ReadOnly Property Appearance As AppearanceObject
        Public Shadows Property BorderStyle As BorderStyles

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub

        Public Property SortOrder As System.Windows.Forms.SortOrder
            Get
                Return If(Sorted, System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.None)
            End Get
            Set(value As System.Windows.Forms.SortOrder)
                ' Descending switches on the same ascending sort as Ascending here and then reads
                ' back as Ascending, unlike DevExpress, which sorts the items in descending order.
                Sorted = value <> System.Windows.Forms.SortOrder.None
            End Set
        End Property

        Public Sub UnSelectAll()
            ClearSelected()
        End Sub

        Public Shadows ReadOnly Property SelectedIndices As SelectedIndexCollection
            Get
                Dim result As New SelectedIndexCollection
                For Each i As Integer In MyBase.SelectedIndices
                    result.Add(i)
                Next
                Return result
            End Get
        End Property

        Public Class SelectedIndexCollection
            Inherits List(Of Integer)
        End Class

        ' Without a data source the selected value is the selected item itself.
        Public Shadows Property SelectedValue As Object
            Get
                Return If(DataSource Is Nothing, SelectedItem, MyBase.SelectedValue)
            End Get
            Set(value As Object)
                If DataSource Is Nothing Then SelectedItem = value Else MyBase.SelectedValue = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Checked list of CheckedListBoxItem objects whose CheckState follows the boxes.
    Public Class CheckedListBoxControl
        Inherits CheckedListBox
        Implements ISupportInitialize
        ''' <summary>
        ''' This collection only adds and enumerates items here, while DevExpress's item collection
        ''' also counts, indexes and removes them.
        ''' </summary>
        Public Shadows ReadOnly Property Items As CheckedItemCollection
        Public ReadOnly Property Appearance As AppearanceObject

        Public Sub New()
            Items = New CheckedItemCollection(Me)
            Appearance = New AppearanceObject(Me)
            CheckOnClick = True
        End Sub

        Friend Sub ShowState(item As CheckedListBoxItem)
            Dim i = MyBase.Items.IndexOf(item)
            If i >= 0 AndAlso GetItemCheckState(i) <> item.CheckState Then SetItemCheckState(i, item.CheckState)
        End Sub

        Protected Overrides Sub OnItemCheck(ice As ItemCheckEventArgs)
            Dim item = TryCast(MyBase.Items(ice.Index), CheckedListBoxItem)
            If item IsNot Nothing Then item.SetState(ice.NewValue)
            MyBase.OnItemCheck(ice)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Class CheckedItemCollection
            Implements IEnumerable
            Private ReadOnly _box As CheckedListBoxControl

            Friend Sub New(box As CheckedListBoxControl)
                _box = box
            End Sub

            Public Sub Add(item As CheckedListBoxItem)
                item.Owner = _box
                CType(_box, CheckedListBox).Items.Add(item, item.CheckState)
            End Sub

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return CType(_box, CheckedListBox).Items.GetEnumerator()
            End Function
        End Class
    End Class

    ' Progress bar: Position is the value, kept within the range as the original does.
    Public Class ProgressBarControl
        Inherits ProgressBar
        Public ReadOnly Property Properties As RepositoryItemProgressBar

        Public Sub New()
            Properties = New RepositoryItemProgressBar(Me)
        End Sub

        Public Property Position As Integer
            Get
                Return Value
            End Get
            Set(v As Integer)
                Value = Math.Max(Minimum, Math.Min(Maximum, v))
            End Set
        End Property
    End Class

    ' Colour editor: a button showing the colour that opens a colour dialog.
    Public Class ColorEdit
        Inherits Button
        Private _color As System.Drawing.Color
        Public ReadOnly Property Properties As RepositoryItem
        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties = New RepositoryItem(Me)
        End Sub

        Public Property Color As System.Drawing.Color
            Get
                Return _color
            End Get
            Set(value As System.Drawing.Color)
                If value = _color Then Return
                _color = value
                BackColor = value
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return _color
            End Get
            Set(value As Object)
                Color = If(TypeOf value Is System.Drawing.Color, CType(value, System.Drawing.Color), System.Drawing.Color.Empty)
            End Set
        End Property

        ''' <summary>
        ''' A click opens the standard ColorDialog in this stub, where DevExpress drops down a
        ''' colour palette from the editor instead.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog With {.Color = Color}
                If dlg.ShowDialog(Me) = DialogResult.OK Then Color = dlg.Color
            End Using
        End Sub
    End Class

End Namespace
