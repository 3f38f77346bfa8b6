' Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid.C1TrueDBGrid), written from the product's calls:
' a DataGridView in virtual mode showing the rows of DataSource/DataMember, with a group-by bar (drag a column
' header onto it; click a grouped name to remove it; click a group row to expand or collapse it), a filter bar,
' column footers, record-selector/column-header/cell-range selection, layouts and exports (C1TrueDBGridFiles.vb).
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1TrueDBGrid

    Partial Public Class C1TrueDBGrid
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly grid As New DataGridView
        Private ReadOnly groupPanel As New FlowLayoutPanel
        Private ReadOnly filterPanel As New Panel
        Private ReadOnly footerPanel As New Panel
        Private ReadOnly ownContext As New BindingContext
        Private ReadOnly filterTimer As New System.Windows.Forms.Timer With {.Interval = 400}
        Private mSource As Object, mMember As String = ""
        Private mList As IList
        Private mKeys()() As Object
        Private ReadOnly mOrder As New List(Of Integer)
        Friend ReadOnly mRows As New List(Of ViewRow)
        Private ReadOnly mExpanded As New HashSet(Of String)
        Private mView As DataViewEnum = DataViewEnum.Normal
        Private mRow As Integer = -1, mAlternating As Boolean, mGroupCaption As String = ""
        Private dragCol As C1DataColumn, anchorRow, anchorCol, lastRow As Integer, busy, binding As Boolean

        Public ReadOnly Property Columns As New C1DataColumnCollection
        Public ReadOnly Property GroupedColumns As New C1DataColumnCollection
        Public ReadOnly Property SelectedRows As New SelectedRowCollection
        Public ReadOnly Property SelectedCols As New C1DataColumnCollection
        Public ReadOnly Property Splits As SplitCollection
        Public ReadOnly Property EvenRowStyle As New GridStyle
        Public ReadOnly Property OddRowStyle As New GridStyle
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo
        ''' <summary>
        ''' AllowUpdate is only stored. The constructor makes the inner grid read-only, so cells can
        ''' never be edited here. In C1TrueDBGrid, AllowUpdate set to True lets the user change cell
        ''' values.
        ''' </summary>
        Public Property AllowUpdate As Boolean = True
        ''' <summary>
        ''' Both split flags are only stored, and the grid gives the user no way to divide its view.
        ''' In C1TrueDBGrid, these flags let the user drag out new horizontal or vertical splits.
        ''' </summary>
        Public Property AllowHorizontalSplit As Boolean
        Public Property AllowVerticalSplit As Boolean
        Public Property PropBag As String

        Public Event AfterFilter(sender As Object, e As FilterEventArgs)
        Public Event SelChange(sender As Object, e As CancelEventArgs)
        Public Event Expand(sender As Object, e As BandEventArgs)
        Public Event Collapse(sender As Object, e As BandEventArgs)

        Public Sub New()
            Splits = New SplitCollection(Me)
            EvenRowStyle.Owner = Me : OddRowStyle.Owner = Me
            SelectedRows.Changed = AddressOf grid.Invalidate
            SelectedCols.Changed = AddressOf grid.Invalidate
            GroupedColumns.Changed = AddressOf RefreshGroupPanel
            With grid
                .Dock = DockStyle.Fill : .VirtualMode = True : .ReadOnly = True : .MultiSelect = False
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToResizeRows = False
                .AllowUserToOrderColumns = True : .RowHeadersWidth = 24
            End With
            groupPanel.Dock = DockStyle.Top : groupPanel.Height = 26 : groupPanel.Visible = False
            groupPanel.BackColor = SystemColors.ControlDark
            filterPanel.Dock = DockStyle.Top : filterPanel.Height = 21 : filterPanel.Visible = False
            footerPanel.Dock = DockStyle.Bottom : footerPanel.Height = 20 : footerPanel.Visible = False
            footerPanel.BackColor = SystemColors.Control
            Controls.Add(grid) : Controls.Add(filterPanel) : Controls.Add(groupPanel) : Controls.Add(footerPanel)
            AddHandler grid.CellValueNeeded, Sub(s, e) e.Value = If(e.RowIndex < mRows.Count, CellText(e.RowIndex, Columns(e.ColumnIndex)), "")
            AddHandler grid.CellFormatting, AddressOf OnCellFormatting
            AddHandler grid.CellMouseDown, AddressOf OnCellMouseDown
            AddHandler grid.CellMouseMove, AddressOf OnCellMouseMove
            AddHandler grid.MouseUp, AddressOf OnGridMouseUp
            AddHandler grid.ColumnHeaderMouseClick, AddressOf OnHeaderClick
            AddHandler grid.CurrentCellChanged, Sub() If grid.CurrentCellAddress.Y >= 0 Then mRow = grid.CurrentCellAddress.Y
            AddHandler grid.Click, Sub(s, e) OnClick(e)
            AddHandler grid.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler grid.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler grid.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler grid.Scroll, Sub() InvalidateBars()
            AddHandler grid.ColumnWidthChanged, Sub() InvalidateBars()
            AddHandler grid.ColumnDisplayIndexChanged, Sub() InvalidateBars()
            AddHandler grid.ColumnStateChanged, Sub() InvalidateBars()
            AddHandler grid.SizeChanged, Sub() InvalidateBars()
            AddHandler footerPanel.Paint, AddressOf PaintFooter
            AddHandler grid.RowPostPaint, AddressOf PaintGroupLabel
            AddHandler filterTimer.Tick, Sub()
                                             ' typing in the filter bar applies all its texts once the typing pauses
                                             filterTimer.Stop() : busy = True
                                             Dim changed = False
                                             For Each c In Columns
                                                 If c.FilterText <> c.FilterBox.Text Then c.FilterText = c.FilterBox.Text : changed = True
                                             Next
                                             busy = False
                                             If changed Then ApplyFilter()
                                         End Sub
            RefreshGroupPanel()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then filterTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region "Binding and rows"
        Public Property DataSource As Object
            Get
                Return mSource
            End Get
            Set(value As Object)
                mSource = value : Bind()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return mMember
            End Get
            Set(value As String)
                mMember = If(value, "") : If mSource IsNot Nothing Then Bind()
            End Set
        End Property

        ''' <summary>Rebuilds the rows; with holdFields False the columns are rebuilt from the data source too.</summary>
        Public Sub Rebind(Optional holdFields As Boolean = False)
            If holdFields Then RebuildRows() Else Bind()
        End Sub

        Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            If mSource Is Nothing OrElse binding OrElse BindingContext Is Nothing Then Return
            Dim cm = TryCast(BindingContext(mSource, mMember), CurrencyManager)
            If cm Is Nothing OrElse cm.List IsNot mList Then Bind()
        End Sub

        Private Sub Bind()
            binding = True
            Try
                BindCore()
            Finally
                binding = False
            End Try
        End Sub

        Private Sub BindCore()
            Dim bl = TryCast(mList, IBindingList)
            If bl IsNot Nothing Then RemoveHandler bl.ListChanged, AddressOf OnListChanged
            If TypeOf mList Is IBindingListView AndAlso Columns.Any(Function(c) c.FilterText <> "") Then CType(mList, IBindingListView).RemoveFilter()
            mList = Nothing
            busy = True
            GroupedColumns.Clear() : SelectedCols.Clear() : Columns.Clear() : mExpanded.Clear()
            grid.Rows.Clear() : grid.Columns.Clear() : filterPanel.Controls.Clear()
            busy = False
            If mSource IsNot Nothing Then
                Dim bc = BindingContext
                Dim cm = TryCast(If(bc, ownContext)(mSource, mMember), CurrencyManager)
                If cm IsNot Nothing Then
                    mList = cm.List
                    For Each pd As PropertyDescriptor In cm.GetItemProperties()
                        If GetType(IList).IsAssignableFrom(pd.PropertyType) Then Continue For
                        Dim c As New C1DataColumn(Me, pd)
                        Dim gc As New DataGridViewTextBoxColumn With {.HeaderText = c.Caption, .Name = pd.Name, .SortMode = DataGridViewColumnSortMode.NotSortable}
                        If c.IsNumeric Then gc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        grid.Columns.Add(gc)
                        c.Display = New C1DisplayColumn(c, gc)
                        c.FilterBox = New TextBox With {.Tag = c}
                        AddHandler c.FilterBox.TextChanged, Sub() RestartTimer()
                        filterPanel.Controls.Add(c.FilterBox)
                        Columns.Add(c)
                    Next
                    bl = TryCast(mList, IBindingList)
                    If bl IsNot Nothing Then AddHandler bl.ListChanged, AddressOf OnListChanged
                End If
            End If
            RefreshGroupPanel()
            RebuildRows()
            mRow = If(mRows.Count > 0, 0, -1)
        End Sub

        Private Sub RestartTimer()
            filterTimer.Stop() : filterTimer.Start()
        End Sub

        Private Sub OnListChanged(sender As Object, e As ListChangedEventArgs)
            If Not busy Then RebuildRows()
        End Sub

        Private ReadOnly Property Grouping As Boolean
            Get
                Return mView = DataViewEnum.GroupBy AndAlso GroupedColumns.Count > 0
            End Get
        End Property

        Friend Sub RebuildRows()
            mOrder.Clear() : mRows.Clear() : SelectedRows.Clear()
            Dim n = If(mList Is Nothing, 0, mList.Count)
            For i = 0 To n - 1
                mOrder.Add(i)
            Next
            If Grouping Then
                ReDim mKeys(n - 1)
                For i = 0 To n - 1
                    mKeys(i) = New Object(GroupedColumns.Count - 1) {}
                    For g = 0 To GroupedColumns.Count - 1
                        mKeys(i)(g) = GroupedColumns(g).Prop.GetValue(mList(i))
                    Next
                Next
                mOrder.Sort(Function(a, b)
                                For g = 0 To GroupedColumns.Count - 1
                                    Dim r = CompareValues(mKeys(a)(g), mKeys(b)(g))
                                    If r <> 0 Then Return r
                                Next
                                Return a.CompareTo(b)
                            End Function)
            End If
            mRows.AddRange(Children(0, 0, n, ""))
            If mRow >= mRows.Count Then mRow = mRows.Count - 1
            SyncRowCount()
        End Sub

        Private Function Children(level As Integer, first As Integer, last As Integer, path As String) As List(Of ViewRow)
            Dim res As New List(Of ViewRow)
            If Not Grouping OrElse level = GroupedColumns.Count Then
                For k = first To last - 1
                    res.Add(New ViewRow With {.RowType = RowTypeEnum.DataRow, .Bookmark = mOrder(k), .Level = level})
                Next
                Return res
            End If
            Dim i = first
            While i < last
                Dim v = mKeys(mOrder(i))(level), e = i + 1
                While e < last AndAlso CompareValues(mKeys(mOrder(e))(level), v) = 0
                    e += 1
                End While
                Dim g As New ViewRow With {.Level = level, .First = i, .Last = e, .Value = v, .Key = path & ChrW(1) & Convert.ToString(v)}
                g.RowType = If(mExpanded.Contains(g.Key), RowTypeEnum.ExpandedGroupRow, RowTypeEnum.CollapsedGroupRow)
                res.Add(g)
                If g.RowType = RowTypeEnum.ExpandedGroupRow Then res.AddRange(Children(level + 1, i, e, g.Key))
                i = e
            End While
            Return res
        End Function

        Private Shared Function CompareValues(a As Object, b As Object) As Integer
            Dim na = a Is Nothing OrElse IsDBNull(a), nb = b Is Nothing OrElse IsDBNull(b)
            If na OrElse nb Then Return If(na, 0, 1) - If(nb, 0, 1)
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then Return CType(a, IComparable).CompareTo(b)
            Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture)
        End Function

        Private Sub SyncRowCount()
            ' Mono removes surplus rows one by one (slow): a shrinking grid is cleared and refilled.
            If grid.ColumnCount = 0 OrElse mRows.Count < grid.RowCount Then grid.Rows.Clear()
            If grid.ColumnCount > 0 Then
                grid.RowCount = mRows.Count
            End If
            grid.Invalidate() : InvalidateBars()
        End Sub

        Public Sub ExpandGroupRow(row As Integer)
            If row < 0 OrElse row >= mRows.Count OrElse mRows(row).RowType <> RowTypeEnum.CollapsedGroupRow Then Return
            Dim g = mRows(row)
            g.RowType = RowTypeEnum.ExpandedGroupRow : mExpanded.Add(g.Key)
            mRows.InsertRange(row + 1, Children(g.Level + 1, g.First, g.Last, g.Key))
            SelectedRows.Clear() : SyncRowCount()
            RaiseEvent Expand(Me, New BandEventArgs(0))
        End Sub

        Public Sub CollapseGroupRow(row As Integer)
            If row < 0 OrElse row >= mRows.Count OrElse mRows(row).RowType <> RowTypeEnum.ExpandedGroupRow Then Return
            Dim g = mRows(row), e = row + 1
            g.RowType = RowTypeEnum.CollapsedGroupRow : mExpanded.Remove(g.Key)
            While e < mRows.Count AndAlso mRows(e).Level > g.Level
                e += 1
            End While
            mRows.RemoveRange(row + 1, e - row - 1)
            SelectedRows.Clear() : SyncRowCount()
            RaiseEvent Collapse(Me, New BandEventArgs(0))
        End Sub

        ''' <summary>Index in the bound list of a split row; -1 (no list item) for a group row.</summary>
        Public Function RowBookmark(row As Integer) As Integer
            Return mRows(row).Bookmark
        End Function

        ''' <summary>Current row of the split; column Text reads from it.</summary>
        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(value As Integer)
                mRow = value
            End Set
        End Property

        ''' <summary>True when a cell range (rows and columns) is selected.</summary>
        Public ReadOnly Property SelRange As Boolean
            Get
                Return SelectedRows.Count > 0 AndAlso SelectedCols.Count > 0
            End Get
        End Property

        Friend Function CellText(row As Integer, c As C1DataColumn) As String
            Dim vr = mRows(row)
            If vr.RowType = RowTypeEnum.DataRow Then Return c.FormatValue(c.Prop.GetValue(mList(vr.Bookmark)))
            If c.Display Is FirstVisible() Then
                Return New String(" "c, vr.Level * 3) & If(vr.RowType = RowTypeEnum.ExpandedGroupRow, "- ", "+ ") &
                    GroupedColumns(vr.Level).Caption & ": " & GroupedColumns(vr.Level).FormatValue(vr.Value) & " (" & (vr.Last - vr.First) & ")"
            End If
            If c.Aggregate <> AggregateEnum.Sum Then Return ""
            Dim s As String = Nothing
            If Not vr.Sums.TryGetValue(c, s) Then
                Dim total As Decimal
                For k = vr.First To vr.Last - 1
                    Dim v = c.Prop.GetValue(mList(mOrder(k)))
                    If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Information.IsNumeric(v) Then total += Convert.ToDecimal(v)
                Next
                s = c.FormatValue(total) : vr.Sums(c) = s
            End If
            Return s
        End Function

        Friend Sub ClearSums()
            For Each r In mRows
                If r.RowType <> RowTypeEnum.DataRow Then r.Sums.Clear()
            Next
            grid.Invalidate()
        End Sub

        Private Function FirstVisible() As C1DisplayColumn
            Dim best As C1DisplayColumn = Nothing
            For Each c In Columns
                If c.Display.Visible AndAlso (best Is Nothing OrElse c.Display.GridColumn.DisplayIndex < best.GridColumn.DisplayIndex) Then best = c.Display
            Next
            Return best
        End Function

        ''' <summary>Applies the columns' filter texts to the bound list (a DataView): value starts with the text.</summary>
        Friend Sub ApplyFilter()
            Dim lv = TryCast(mList, IBindingListView)
            If busy OrElse lv Is Nothing OrElse Not lv.SupportsFiltering Then Return
            Dim parts As New List(Of String)
            For Each c In Columns
                If c.FilterText = "" Then Continue For
                Dim t = New System.Text.StringBuilder
                For Each ch In c.FilterText
                    t.Append(If("*%[]".IndexOf(ch) >= 0, "[" & ch & "]", If(ch = "'"c, "''", ch.ToString())))
                Next
                parts.Add("CONVERT([" & c.DataField.Replace("]", "\]") & "], 'System.String') LIKE '" & t.ToString() & "*'")
            Next
            busy = True
            Try
                If parts.Count = 0 Then lv.RemoveFilter() Else lv.Filter = String.Join(" AND ", parts)
            Finally
                busy = False
            End Try
            RebuildRows()
            RaiseEvent AfterFilter(Me, New FilterEventArgs)
        End Sub
#End Region

#Region "Display"
        Public Property DataView As DataViewEnum
            Get
                Return mView
            End Get
            Set(value As DataViewEnum)
                mView = value : groupPanel.Visible = (value = DataViewEnum.GroupBy) : RebuildRows()
            End Set
        End Property

        Public Property GroupByCaption As String
            Get
                Return mGroupCaption
            End Get
            Set(value As String)
                mGroupCaption = If(value, "") : RefreshGroupPanel()
            End Set
        End Property

        Public Property AlternatingRows As Boolean
            Get
                Return mAlternating
            End Get
            Set(value As Boolean)
                mAlternating = value : grid.Invalidate()
            End Set
        End Property

        Public Property FilterBar As Boolean
            Get
                Return filterPanel.Visible
            End Get
            Set(value As Boolean)
                filterPanel.Visible = value : InvalidateBars()
            End Set
        End Property

        Public Property ColumnFooters As Boolean
            Get
                Return footerPanel.Visible
            End Get
            Set(value As Boolean)
                footerPanel.Visible = value
            End Set
        End Property

        Public Overrides Sub Refresh()
            ClearSums() : InvalidateBars() : MyBase.Refresh()
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            MyBase.OnContextMenuStripChanged(e) : grid.ContextMenuStrip = ContextMenuStrip
        End Sub

        Protected Overrides Sub OnContextMenuChanged(e As EventArgs)
            MyBase.OnContextMenuChanged(e) : grid.ContextMenu = ContextMenu
        End Sub

        Private Sub RefreshGroupPanel()
            groupPanel.Controls.Clear()
            If GroupedColumns.Count = 0 Then
                groupPanel.Controls.Add(New Label With {.Text = mGroupCaption, .AutoSize = True, .ForeColor = SystemColors.ControlLightLight, .Margin = New Padding(4, 6, 0, 0)})
            End If
            For Each c In GroupedColumns
                Dim b As New Button With {.Text = c.Caption, .Tag = c, .AutoSize = True, .Height = 22, .BackColor = SystemColors.Control}
                AddHandler b.Click, Sub(s, e)
                                        Dim col = CType(CType(s, Button).Tag, C1DataColumn)
                                        GroupedColumns.Remove(col) : col.Display.Visible = True
                                        RefreshGroupPanel() : RebuildRows()
                                    End Sub
                groupPanel.Controls.Add(b)
            Next
        End Sub

        Friend Sub InvalidateBars()
            If filterPanel.Visible Then
                For Each c In Columns
                    Dim r = grid.GetColumnDisplayRectangle(c.Display.GridColumn.Index, False)
                    c.FilterBox.Visible = c.Display.Visible AndAlso r.Width > 0
                    c.FilterBox.SetBounds(r.X, 0, r.Width, filterPanel.Height)
                Next
            End If
            footerPanel.Invalidate()
        End Sub

        Private Sub PaintFooter(sender As Object, e As PaintEventArgs)
            For Each c In Columns
                Dim r = grid.GetColumnDisplayRectangle(c.Display.GridColumn.Index, False)
                If r.Width > 0 AndAlso c.FooterText <> "" Then
                    TextRenderer.DrawText(e.Graphics, c.FooterText, Font, New Rectangle(r.X, 0, r.Width - 2, footerPanel.Height), ForeColor,
                                          TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                End If
            Next
        End Sub

        ''' <summary>Draws a group row's label across the row, up to the first summed column.</summary>
        Private Sub PaintGroupLabel(sender As Object, e As DataGridViewRowPostPaintEventArgs)
            If e.RowIndex >= mRows.Count OrElse mRows(e.RowIndex).RowType = RowTypeEnum.DataRow Then Return
            Dim first = FirstVisible()
            If first Is Nothing Then Return
            Dim x0 = grid.GetColumnDisplayRectangle(first.GridColumn.Index, False).X, x1 = e.RowBounds.Right
            For Each d In Splits(0).DisplayColumns
                Dim r = grid.GetColumnDisplayRectangle(d.GridColumn.Index, False)
                If d IsNot first AndAlso d.Visible AndAlso d.DataColumn.Aggregate = AggregateEnum.Sum AndAlso r.Width > 0 AndAlso r.X > x0 Then x1 = Math.Min(x1, r.X)
            Next
            If x0 <= 0 AndAlso grid.RowHeadersVisible Then x0 = grid.RowHeadersWidth
            Dim box As New Rectangle(x0, e.RowBounds.Y, x1 - x0 - 1, e.RowBounds.Height - 1)
            Using b As New SolidBrush(If(SelectedRows.Has(e.RowIndex), SystemColors.Highlight, SystemColors.ControlLight))
                e.Graphics.FillRectangle(b, box)
            End Using
            TextRenderer.DrawText(e.Graphics, CellText(e.RowIndex, first.DataColumn), grid.Font, box, If(SelectedRows.Has(e.RowIndex), SystemColors.HighlightText, grid.ForeColor),
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub

        Private Function IsSelected(row As Integer, c As C1DataColumn) As Boolean
            If SelectedRows.Has(row) Then Return SelectedCols.Count = 0 OrElse SelectedCols.Contains(c)
            Return SelectedRows.Count = 0 AndAlso SelectedCols.Contains(c)
        End Function

        Private Sub OnCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.RowIndex >= mRows.Count OrElse e.ColumnIndex < 0 Then Return
            If mRows(e.RowIndex).RowType <> RowTypeEnum.DataRow Then
                e.CellStyle.BackColor = SystemColors.ControlLight
            ElseIf mAlternating Then
                Dim st = If(e.RowIndex Mod 2 = 0, EvenRowStyle, OddRowStyle)
                If Not st.BackColor.IsEmpty Then e.CellStyle.BackColor = st.BackColor
                If Not st.ForeColor.IsEmpty Then e.CellStyle.ForeColor = st.ForeColor
            End If
            If IsSelected(e.RowIndex, Columns(e.ColumnIndex)) Then
                e.CellStyle.BackColor = SystemColors.Highlight : e.CellStyle.ForeColor = SystemColors.HighlightText
            End If
            ' the DataGridView's own current-cell highlight is not a C1 selection
            e.CellStyle.SelectionBackColor = e.CellStyle.BackColor : e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
        End Sub
#End Region

#Region "Mouse: selection, grouping"
        Private Sub RaiseSelChange()
            grid.Invalidate()
            ' This event is raised only after the selection has already changed, and the Cancel
            ' value of its CancelEventArgs is never read. In C1TrueDBGrid, setting Cancel in
            ' SelChange keeps the previous selection.
            RaiseEvent SelChange(Me, New CancelEventArgs)
        End Sub

        Private Sub OnCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
            anchorRow = -1
            If e.Button <> MouseButtons.Left Then Return
            Dim ctrl = (ModifierKeys And Keys.Control) <> 0, shift = (ModifierKeys And Keys.Shift) <> 0
            If e.RowIndex = -1 Then
                dragCol = If(e.ColumnIndex >= 0, Columns(e.ColumnIndex), Nothing)
                Return
            End If
            mRow = e.RowIndex
            If mRows(e.RowIndex).RowType <> RowTypeEnum.DataRow AndAlso Not ctrl AndAlso Not shift Then
                If mRows(e.RowIndex).RowType = RowTypeEnum.CollapsedGroupRow Then ExpandGroupRow(e.RowIndex) Else CollapseGroupRow(e.RowIndex)
            ElseIf e.ColumnIndex = -1 Then
                ' record selector: select rows (Ctrl toggles, Shift extends)
                If Not ctrl Then SelectedCols.Clear()
                If shift AndAlso lastRow >= 0 AndAlso lastRow < mRows.Count Then
                    If Not ctrl Then SelectedRows.Clear()
                    For r = Math.Min(lastRow, e.RowIndex) To Math.Max(lastRow, e.RowIndex)
                        SelectedRows.Add(r)
                    Next
                ElseIf ctrl AndAlso SelectedRows.Has(e.RowIndex) Then
                    SelectedRows.Remove(e.RowIndex)
                Else
                    If Not ctrl Then SelectedRows.Clear()
                    SelectedRows.Add(e.RowIndex) : lastRow = e.RowIndex
                End If
                RaiseSelChange()
            Else
                anchorRow = e.RowIndex : anchorCol = e.ColumnIndex
                If Not ctrl AndAlso (SelectedRows.Count > 0 OrElse SelectedCols.Count > 0) Then
                    SelectedRows.Clear() : SelectedCols.Clear() : RaiseSelChange()
                End If
            End If
        End Sub

        Private Sub OnCellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
            If anchorRow < 0 OrElse e.Button <> MouseButtons.Left OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            If e.RowIndex = anchorRow AndAlso e.ColumnIndex = anchorCol AndAlso SelectedRows.Count = 0 Then Return
            Dim lo = Math.Min(grid.Columns(anchorCol).DisplayIndex, grid.Columns(e.ColumnIndex).DisplayIndex)
            Dim hi = Math.Max(grid.Columns(anchorCol).DisplayIndex, grid.Columns(e.ColumnIndex).DisplayIndex)
            SelectedRows.Clear() : SelectedCols.Clear()
            For r = Math.Min(anchorRow, e.RowIndex) To Math.Max(anchorRow, e.RowIndex)
                SelectedRows.Add(r)
            Next
            For Each d In Splits(0).DisplayColumns
                If d.Visible AndAlso d.GridColumn.DisplayIndex >= lo AndAlso d.GridColumn.DisplayIndex <= hi Then SelectedCols.Add(d.DataColumn)
            Next
        End Sub

        Private Sub OnGridMouseUp(sender As Object, e As MouseEventArgs)
            If anchorRow >= 0 AndAlso SelectedRows.Count > 0 Then RaiseSelChange()
            anchorRow = -1
            Dim c = dragCol : dragCol = Nothing
            If c Is Nothing OrElse Not groupPanel.Visible Then Return
            If groupPanel.RectangleToScreen(groupPanel.ClientRectangle).Contains(Cursor.Position) AndAlso Not GroupedColumns.Contains(c) Then
                GroupedColumns.Add(c) : c.Display.Visible = False
                RefreshGroupPanel() : RebuildRows()
            End If
        End Sub

        Private Sub OnHeaderClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse e.ColumnIndex < 0 Then Return
            Dim c = Columns(e.ColumnIndex)
            If (ModifierKeys And Keys.Control) <> 0 Then
                If SelectedCols.Contains(c) Then SelectedCols.Remove(c) Else SelectedCols.Add(c)
            Else
                SelectedRows.Clear() : SelectedCols.Clear() : SelectedCols.Add(c)
            End If
            RaiseSelChange()
        End Sub
#End Region
    End Class
End Namespace
