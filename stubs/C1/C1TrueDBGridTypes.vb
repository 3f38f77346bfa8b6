' Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid): the column, split, row, style, enum and
' event-argument types the product's results grids use, written from the product's own calls.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1TrueDBGrid

    Public Enum DataViewEnum
        Normal
        Inverted
        Form
        GroupBy
        MultipleLines
        Hierarchical
        MultipleLinesFixed
    End Enum

    ''' <summary>
    ''' Only None and Sum exist here, while the library's AggregateEnum also offers other aggregates
    ''' such as Count, Average, Min and Max.
    ''' </summary>
    Public Enum AggregateEnum
        None
        Sum
    End Enum

    Public Enum RowTypeEnum
        DataRow
        CollapsedGroupRow
        ExpandedGroupRow
    End Enum

    Public Class FilterEventArgs
        Inherits EventArgs
    End Class

    Public Class CancelEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
    End Class

    Public Class BandEventArgs
        Inherits EventArgs
        Public ReadOnly Property Band As Integer
        Public Sub New(band As Integer)
            Me.Band = band
        End Sub
    End Class

    ''' <summary>Row style: the colours are applied to the grid's cells.</summary>
    Public Class GridStyle
        Friend Owner As Control
        Private mBack, mFore As Color
        Public Property BackColor As Color
            Get
                Return mBack
            End Get
            Set(value As Color)
                mBack = value : If Owner IsNot Nothing Then Owner.Invalidate(True)
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return mFore
            End Get
            Set(value As Color)
                mFore = value : If Owner IsNot Nothing Then Owner.Invalidate(True)
            End Set
        End Property
    End Class

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Property PageSettings As System.Drawing.Printing.PageSettings
    End Class

    ''' <summary>A field of the data source: caption, format, footer, filter text, group aggregate.</summary>
    Public Class C1DataColumn
        Friend ReadOnly Owner As C1TrueDBGrid
        Friend ReadOnly Prop As PropertyDescriptor
        Friend Display As C1DisplayColumn
        Friend FilterBox As TextBox
        Private mCaption, mFooter, mFilter, mFormat As String
        Private mAggregate As AggregateEnum

        Friend Sub New(owner As C1TrueDBGrid, prop As PropertyDescriptor)
            Me.Owner = owner : Me.Prop = prop
            mCaption = prop.Name : mFooter = "" : mFilter = "" : mFormat = ""
        End Sub

        Public ReadOnly Property DataField As String
            Get
                Return Prop.Name
            End Get
        End Property

        Public ReadOnly Property DataType As Type
            Get
                Return If(Nullable.GetUnderlyingType(Prop.PropertyType), Prop.PropertyType)
            End Get
        End Property

        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = value
                If Display IsNot Nothing Then Display.GridColumn.HeaderText = value
            End Set
        End Property

        Public Property FooterText As String
            Get
                Return mFooter
            End Get
            Set(value As String)
                mFooter = If(value, "") : Owner.InvalidateBars()
            End Set
        End Property

        ''' <summary>Filter bar text: rows whose value starts with it are kept.</summary>
        Public Property FilterText As String
            Get
                Return mFilter
            End Get
            Set(value As String)
                value = If(value, "")
                If value = mFilter Then Return
                mFilter = value
                If FilterBox IsNot Nothing AndAlso FilterBox.Text <> value Then FilterBox.Text = value
                Owner.ApplyFilter()
            End Set
        End Property

        Public Property NumberFormat As String
            Get
                Return mFormat
            End Get
            Set(value As String)
                mFormat = If(value, "") : Owner.ClearSums()
            End Set
        End Property

        Public Property Aggregate As AggregateEnum
            Get
                Return mAggregate
            End Get
            Set(value As AggregateEnum)
                mAggregate = value : Owner.ClearSums()
            End Set
        End Property

        ''' <summary>The displayed text of this column in the grid's current Row.</summary>
        Public ReadOnly Property Text As String
            Get
                If Owner.Row < 0 OrElse Owner.Row >= Owner.mRows.Count Then Return ""
                Return Owner.CellText(Owner.Row, Me)
            End Get
        End Property

        Friend ReadOnly Property IsNumeric As Boolean
            Get
                Select Case Type.GetTypeCode(DataType)
                    Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                         TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                        Return True
                End Select
                Return False
            End Get
        End Property

        Friend Function FormatValue(v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If mFormat <> "" AndAlso (IsNumeric OrElse TypeOf v Is Date) Then
                Try
                    Return Strings.Format(v, mFormat)
                Catch
                End Try
            End If
            Return v.ToString()
        End Function
    End Class

    ''' <summary>A column as shown in the split: name, width, visibility, backed by a DataGridView column.</summary>
    Public Class C1DisplayColumn
        Public ReadOnly Property DataColumn As C1DataColumn
        Friend ReadOnly GridColumn As DataGridViewColumn
        Friend Sub New(col As C1DataColumn, gc As DataGridViewColumn)
            DataColumn = col : GridColumn = gc
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return DataColumn.Caption
            End Get
        End Property
        Public Property Visible As Boolean
            Get
                Return GridColumn.Visible
            End Get
            Set(value As Boolean)
                GridColumn.Visible = value
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return GridColumn.Width
            End Get
            Set(value As Integer)
                GridColumn.Width = value
            End Set
        End Property
        ''' <summary>Fits the width to the caption and the first rows' text.</summary>
        Public Sub AutoSize()
            Dim g = DataColumn.Owner, f = g.Font
            Dim w = TextRenderer.MeasureText(Name, f).Width
            For r = 0 To Math.Min(g.mRows.Count, 500) - 1
                w = Math.Max(w, TextRenderer.MeasureText(g.CellText(r, DataColumn), f).Width)
            Next
            Width = Math.Min(w + 12, 600)
        End Sub
    End Class

    Public Class C1DataColumnCollection
        Inherits Collection(Of C1DataColumn)
        Friend Changed As Action
        Default Public Overloads ReadOnly Property Item(name As String) As C1DataColumn
            Get
                For Each c In Me
                    If String.Equals(c.Caption, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                For Each c In Me
                    If String.Equals(c.DataField, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Throw New ArgumentException("No column " & name)
            End Get
        End Property
        Protected Overrides Sub InsertItem(index As Integer, item As C1DataColumn)
            If Contains(item) Then Return
            MyBase.InsertItem(index, item) : Changed?.Invoke()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : Changed?.Invoke()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Changed?.Invoke()
        End Sub
    End Class

    Public Class C1DisplayColumnCollection
        Inherits Collection(Of C1DisplayColumn)
        Friend Sub New(list As IList(Of C1DisplayColumn))
            MyBase.New(list)
        End Sub
    End Class

    ''' <summary>Selected rows, as row indexes of the split (no repeats).</summary>
    Public Class SelectedRowCollection
        Inherits Collection(Of Integer)
        Private ReadOnly mSet As New HashSet(Of Integer)
        Friend Changed As Action
        Friend Function Has(row As Integer) As Boolean
            Return mSet.Contains(row)
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As Integer)
            If Not mSet.Add(item) Then Return
            MyBase.InsertItem(index, item) : Changed?.Invoke()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            mSet.Remove(Me(index)) : MyBase.RemoveItem(index) : Changed?.Invoke()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As Integer)
            RemoveItem(index) : InsertItem(index, item)
        End Sub
        Protected Overrides Sub ClearItems()
            If Count = 0 Then Return
            mSet.Clear() : MyBase.ClearItems() : Changed?.Invoke()
        End Sub
    End Class

    ''' <summary>A row of the split: a data row (Bookmark = index in the bound list) or a group row.</summary>
    Public Class ViewRow
        Public Property RowType As RowTypeEnum
        Friend Bookmark As Integer = -1, Level, First, Last As Integer
        Friend Key As String, Value As Object
        Friend Sums As New Dictionary(Of C1DataColumn, String)
    End Class

    Public Class GridSplit
        Private ReadOnly mOwner As C1TrueDBGrid
        Friend Sub New(owner As C1TrueDBGrid)
            mOwner = owner
        End Sub
        ''' <summary>Display columns in the order they are shown.</summary>
        Public ReadOnly Property DisplayColumns As C1DisplayColumnCollection
            Get
                ' Each call builds a new list from the columns' current display indexes, so
                ' changes to the returned collection do not reach the grid, unlike the library's
                ' collection, which the split keeps.
                Dim l As New List(Of C1DisplayColumn)
                For Each c In mOwner.Columns
                    l.Add(c.Display)
                Next
                l.Sort(Function(a, b) a.GridColumn.DisplayIndex.CompareTo(b.GridColumn.DisplayIndex))
                Return New C1DisplayColumnCollection(l)
            End Get
        End Property
        Public ReadOnly Property Rows As ReadOnlyCollection(Of ViewRow)
            Get
                Return New ReadOnlyCollection(Of ViewRow)(mOwner.mRows)
            End Get
        End Property
    End Class

    Public Class SplitCollection
        Private ReadOnly mSplit As GridSplit
        Friend Sub New(owner As C1TrueDBGrid)
            mSplit = New GridSplit(owner)
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As GridSplit
            Get
                ' The library's grid can hold several splits, but this stub has exactly one, so
                ' any index other than 0 throws.
                If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return mSplit
            End Get
        End Property
        ''' <summary>
        ''' Count is fixed at 1 here because the stub never adds a split.
        ''' </summary>
        Public ReadOnly Property Count As Integer = 1
    End Class
End Namespace

