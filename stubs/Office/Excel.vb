' Stand-in for Microsoft Excel (Microsoft.Office.Interop.Excel), a host program that can't be had here, written
' from the project's calls (003 ribbon, 004 installer, 005 JalveMex). Workbooks, sheets, cells, names and tables
' live in memory; Application.Run and SendKeys are recorded; formulas know numbers, cell references, + - * /
' and SUM, and are recalculated as Excel's calculation mode says.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
        xlCalculationSemiautomatic = 2
    End Enum
    Public Enum XlPasteType
        xlPasteAll = -4104
        xlPasteFormulas = -4123
        xlPasteValues = -4163
    End Enum
    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum
    Public Enum XlPivotTableSourceType
        xlDatabase = 1
    End Enum
    Public Enum XlPivotTableVersionList
        xlPivotTableVersion10 = 1
    End Enum
    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum
    Public Enum XlInsertShiftDirection
        xlShiftDown = -4121
        xlShiftToRight = -4161
    End Enum
    Public Enum XlListObjectSourceType
        xlSrcRange = 1
    End Enum

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        ''' <summary>The Excel that GetObject(, "Excel.Application") attaches to: the last one started.</summary>
        Friend Shared Running As Application
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property AddIns As New AddIns
        ''' <summary>Every Application.Run, as "Macro" or "Macro(arg1,arg2)".</summary>
        Public ReadOnly Property MacrosRun As New List(Of String)
        Public ReadOnly Property KeysSent As New List(Of String)
        Public Property ScreenUpdating As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        ''' <summary>
        ''' This value is fixed in the stub, while Excel reports the version that is actually
        ''' running.
        ''' </summary>
        Public ReadOnly Property Version As String = "12.0"
        Friend Clipboard As Range
        Private mCalculation As XlCalculation = XlCalculation.xlCalculationAutomatic

        Public Sub New()
            Workbooks = New Workbooks(Me)
            Running = Me
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property
        Public ReadOnly Property ActiveCell As Range
            Get
                Return ActiveWorkbook.ActiveSheet.ActiveCell
            End Get
        End Property
        Public ReadOnly Property Selection As Object
            Get
                Return ActiveWorkbook.ActiveSheet.Selection
            End Get
        End Property
        Public ReadOnly Property Sheets As Sheets
            Get
                Return ActiveWorkbook.Sheets
            End Get
        End Property
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Sheets
            End Get
        End Property
        Public ReadOnly Property Names As Names
            Get
                Return ActiveWorkbook.Names
            End Get
        End Property
        Public ReadOnly Property Cells As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Cells
            End Get
        End Property
        Public ReadOnly Property Rows As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Cells.Rows
            End Get
        End Property
        Public ReadOnly Property Columns As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Cells.Columns
            End Get
        End Property
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public Property Calculation As XlCalculation
            Get
                Return mCalculation
            End Get
            Set(ByVal value As XlCalculation)
                mCalculation = value
                If value = XlCalculation.xlCalculationAutomatic Then CalculateFull()
            End Set
        End Property

        Public Property CutCopyMode As Boolean
            Get
                Return Clipboard IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If Not value Then Clipboard = Nothing
            End Set
        End Property

        ''' <summary>Runs a macro of a loaded add-in by name: the stand-in records the call.</summary>
        Public Function Run(ByVal Macro As Object, ByVal ParamArray Args() As Object) As Object
            MacrosRun.Add(CStr(Macro) & If(Args.Length > 0, "(" & String.Join(",", Args) & ")", ""))
            ' This stub always returns Nothing, while Excel returns whatever the macro itself
            ' returns.
            Return Nothing
        End Function

        ''' <summary>Keystrokes to the active window are recorded; Ctrl+T makes a table of the selection, as Excel's does.</summary>
        Public Sub SendKeys(ByVal Keys As Object, Optional ByVal Wait As Object = Nothing)
            KeysSent.Add(CStr(Keys))
            If CStr(Keys) = "^t" Then ActiveWorkbook.ActiveSheet.ListObjects.Add(XlListObjectSourceType.xlSrcRange, Selection)
        End Sub

        Public Sub CalculateFull()
            For Each b As Workbook In Workbooks
                For Each s As Worksheet In b.Sheets
                    s.Calculate()
                Next
            Next
        End Sub

        Friend Sub Changed()
            ' This stub recalculates on a change only in automatic mode, so semiautomatic acts
            ' like manual. Excel in semiautomatic mode still recalculates everything except data
            ' tables.
            If mCalculation = XlCalculation.xlCalculationAutomatic Then CalculateFull()
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly App As Application
        Private ReadOnly List As New List(Of Workbook)
        Friend Active As Workbook
        Friend Sub New(ByVal app As Application)
            Me.App = app
        End Sub
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            ' Template is ignored and each new book gets exactly one sheet. Excel opens the
            ' template file, or creates as many sheets as its SheetsInNewWorkbook setting asks.
            Active = New Workbook(App, "Book" & (List.Count + 1))
            List.Add(Active)
            Return Active
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Public Property Name As String
        Public ReadOnly Property Sheets As Sheets
        Public ReadOnly Property Names As Names
        Friend ActiveSheet As Worksheet
        Friend Sub New(ByVal app As Application, ByVal name As String)
            Me.App = app
            Me.Name = name
            Names = New Names(Me)
            Sheets = New Sheets(Me)
            Sheets.Add()
        End Sub
        Public ReadOnly Property PivotCaches As PivotCaches
            Get
                Return New PivotCaches(Me)
            End Get
        End Property
        ''' <summary>Refreshes every pivot table of the workbook (the stand-in has no external data ranges).</summary>
        Public Sub RefreshAll()
            For Each s As Worksheet In Sheets
                For Each p As PivotTable In s.PivotTables
                    p.RefreshDate = DateTime.Now
                Next
            Next
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly Book As Workbook
        Friend ReadOnly List As New List(Of Worksheet)
        Private Made As Integer
        Friend Sub New(ByVal book As Workbook)
            Me.Book = book
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        ''' <summary>A sheet by position (1-based) or name; a missing one throws, as Excel's does.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Dim s As Worksheet
                If TypeOf Index Is String Then
                    s = List.Find(Function(w) String.Equals(w.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= List.Count Then
                    s = List(CInt(Index) - 1)
                End If
                If s Is Nothing Then Throw New COMException("Subscript out of range", &H8002000B)
                Return s
            End Get
        End Property
        ''' <summary>A new sheet before the active one, or where Before/After say; it becomes the active sheet.</summary>
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Type As Object = Nothing) As Object
            ' Count and Type are ignored, so one worksheet is added per call. Excel adds Count
            ' sheets of the given Type.
            Dim name As String
            Do
                Made += 1
                name = "Sheet" & Made
            Loop While List.Exists(Function(w) String.Equals(w.Name, name, StringComparison.OrdinalIgnoreCase))
            Dim s As New Worksheet(Book, name)
            If After IsNot Nothing Then
                List.Insert(List.IndexOf(CType(After, Worksheet)) + 1, s)
            ElseIf Before IsNot Nothing OrElse Book.ActiveSheet IsNot Nothing Then
                List.Insert(List.IndexOf(CType(If(Before, Book.ActiveSheet), Worksheet)), s)
            Else
                List.Add(s)
            End If
            s.Activate()
            Return s
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Friend Class Cell
        Public Formula As String
        Public Value As Object
        Public NumberFormat As String = "General"
        Public Function Copy() As Cell
            Return CType(MemberwiseClone(), Cell)
        End Function
    End Class

    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384
        Friend ReadOnly Book As Workbook
        Friend Store As New Dictionary(Of Long, Cell)
        Private mName As String
        Public ReadOnly Property ListObjects As ListObjects
        Public ReadOnly Property PivotTables As New List(Of PivotTable)
        Friend Selection As Range, ActiveCell As Range

        Friend Sub New(ByVal book As Workbook, ByVal name As String)
            Me.Book = book
            mName = name
            ListObjects = New ListObjects(Me)
            Selection = New Range(Me, 1, 1, 1, 1)
            ActiveCell = Selection
        End Sub

        ''' <summary>Excel refuses a name longer than 31 characters or one another sheet has.</summary>
        Public Property Name As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                ' This stub checks only length and duplicates. Excel also refuses an empty name
                ' and one containing characters such as : \ / ? * [ ].
                If value.Length > 31 OrElse Book.Sheets.List.Exists(Function(w) w IsNot Me AndAlso String.Equals(w.Name, value, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New COMException("Cannot rename a sheet to the same name as another sheet or to a name longer than 31 characters.", &H800A03EC)
                End If
                mName = value
            End Set
        End Property
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property
        ''' <summary>An address ("A1", "$B$2:C5", "A:CZ", "Sheet1!A1"), a workbook name or a table name; or the span of two cells.</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim a As Range = If(TypeOf Cell1 Is Range, CType(Cell1, Range), Resolve(CStr(Cell1)))
                If Cell2 Is Nothing Then Return a
                Dim b As Range = If(TypeOf Cell2 Is Range, CType(Cell2, Range), Resolve(CStr(Cell2)))
                Return New Range(a.Sheet, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
            End Get
        End Property

        Public Sub Activate()
            Book.ActiveSheet = Me
            Book.App.Workbooks.Active = Book
        End Sub
        Public Sub [Select]()
            Activate()
        End Sub
        Public Sub Calculate()
            Cells.Calculate()
        End Sub
        ''' <summary>Pastes what was copied at this sheet's selection.</summary>
        Public Sub Paste(Optional ByVal Destination As Object = Nothing, Optional ByVal Link As Object = Nothing)
            Dim at As Range = If(CType(Destination, Range), Selection)
            PasteFrom(Book.App.Clipboard, at.R1, at.C1, False)
        End Sub

        Private Shared ReadOnly Address As New Regex("^(?:'?([^'!]+)'?!)?\$?([A-Za-z]{0,3})\$?(\d*)(?::\$?([A-Za-z]{0,3})\$?(\d*))?$")
        Friend Function Resolve(ByVal text As String) As Range
            text = text.TrimStart("="c)
            Dim m As Match = Address.Match(text)
            If m.Success AndAlso (m.Groups(4).Success OrElse (m.Groups(2).Length > 0 AndAlso m.Groups(3).Length > 0)) Then
                Dim s As Worksheet = If(m.Groups(1).Success, CType(Book.Sheets(m.Groups(1).Value), Worksheet), Me)
                Dim last As Integer = If(m.Groups(4).Success, 4, 2)
                Dim r1 As Integer = If(m.Groups(3).Length > 0, CInt(m.Groups(3).Value), 1)
                Dim c1 As Integer = If(m.Groups(2).Length > 0, ColumnNumber(m.Groups(2).Value), 1)
                Dim r2 As Integer = If(m.Groups(last + 1).Length > 0, CInt(m.Groups(last + 1).Value), If(m.Groups(3).Length > 0 OrElse last = 2, r1, MaxRow))
                Dim c2 As Integer = If(m.Groups(last).Length > 0, ColumnNumber(m.Groups(last).Value), If(m.Groups(2).Length > 0 OrElse last = 2, c1, MaxCol))
                Return New Range(s, r1, c1, r2, c2)
            End If
            Dim n As Name = Book.Names.Find(text)
            If n IsNot Nothing Then Return n.RefersToRange
            For Each s As Worksheet In Book.Sheets
                For Each t As ListObject In s.ListObjects
                    If String.Equals(t.Name, text, StringComparison.OrdinalIgnoreCase) Then Return t.DataBodyRange
                Next
            Next
            Throw New COMException("Method 'Range' of object '_Global' failed", &H800A03EC)
        End Function
        Private Shared Function ColumnNumber(ByVal letters As String) As Integer
            ' This stub sets no upper bound, so XFE gives column 16385, past the last column, and
            ' row numbers past 1048576 also pass Resolve. Excel refuses such addresses.
            For Each ch As Char In letters.ToUpper()
                ColumnNumber = ColumnNumber * 26 + AscW(ch) - 64
            Next
        End Function

        Friend Shared Function Key(ByVal r As Integer, ByVal c As Integer) As Long
            Return CLng(r) * 100000 + c
        End Function
        Friend Function GetCell(ByVal r As Integer, ByVal c As Integer, ByVal make As Boolean) As Cell
            Dim x As Cell = Nothing
            If Not Store.TryGetValue(Key(r, c), x) AndAlso make Then
                x = New Cell
                Store(Key(r, c)) = x
            End If
            Return x
        End Function
        ''' <summary>The stored cells inside a block, as (row, column, cell).</summary>
        Friend Function CellsIn(ByVal g As Range) As List(Of Tuple(Of Integer, Integer, Cell))
            Dim found As New List(Of Tuple(Of Integer, Integer, Cell))
            For Each kv As KeyValuePair(Of Long, Cell) In Store
                Dim r As Integer = CInt(kv.Key \ 100000), c As Integer = CInt(kv.Key Mod 100000)
                If r >= g.R1 AndAlso r <= g.R2 AndAlso c >= g.C1 AndAlso c <= g.C2 Then found.Add(Tuple.Create(r, c, kv.Value))
            Next
            Return found
        End Function

        ''' <summary>Copies a block to row/column here: everything, or only the values (formulas become their results).</summary>
        Friend Sub PasteFrom(ByVal source As Range, ByVal r As Integer, ByVal c As Integer, ByVal valuesOnly As Boolean)
            If source Is Nothing Then Throw New COMException("Paste method of Worksheet class failed", &H800A03EC)
            Dim copied As List(Of Tuple(Of Integer, Integer, Cell)) = source.Sheet.CellsIn(source)
            For Each t As Tuple(Of Integer, Integer, Cell) In CellsIn(New Range(Me, r, c, Math.Min(MaxRow, r + source.R2 - source.R1), Math.Min(MaxCol, c + source.C2 - source.C1)))
                Store.Remove(Key(t.Item1, t.Item2))
            Next
            For Each t As Tuple(Of Integer, Integer, Cell) In copied
                Dim x As Cell = t.Item3.Copy()
                If valuesOnly Then x.Formula = Nothing
                Store(Key(r + t.Item1 - source.R1, c + t.Item2 - source.C1)) = x
            Next
            Book.App.Changed()
        End Sub

        ''' <summary>Inserts (n &gt; 0) or deletes (n &lt; 0) rows from row 'at' within columns c1..c2, moving cells, names and tables.</summary>
        Friend Sub ShiftRows(ByVal at As Integer, ByVal n As Integer, ByVal c1 As Integer, ByVal c2 As Integer)
            ' Formula text is never rewritten, so references in other cells don't follow the moved
            ' rows as they do in Excel. Cells pushed past the last row are dropped, where Excel
            ' refuses the insert.
            Dim moved As New Dictionary(Of Long, Cell)
            For Each kv As KeyValuePair(Of Long, Cell) In Store
                Dim r As Integer = CInt(kv.Key \ 100000), c As Integer = CInt(kv.Key Mod 100000)
                If c >= c1 AndAlso c <= c2 AndAlso r >= at Then
                    If n < 0 AndAlso r < at - n Then Continue For
                    r += n
                End If
                If r <= MaxRow Then moved(Key(r, c)) = kv.Value
            Next
            Store = moved
            Dim held As New List(Of Range)
            For Each nm As Name In Book.Names
                held.Add(nm.Held)
            Next
            For Each t As ListObject In ListObjects
                held.Add(t.Held)
            Next
            For Each g As Range In held
                If g.Sheet Is Me AndAlso g.C1 >= c1 AndAlso g.C2 <= c2 Then
                    If n > 0 Then
                        If g.R1 >= at Then g.R1 += n
                        If g.R2 >= at Then g.R2 += n
                    Else
                        Dim last As Integer = at - n - 1
                        g.R1 = If(g.R1 > last, g.R1 + n, If(g.R1 >= at, at, g.R1))
                        g.R2 = If(g.R2 > last, g.R2 + n, If(g.R2 >= at, at - 1, g.R2))
                    End If
                End If
            Next
            Book.App.Changed()
        End Sub

        ''' <summary>The block of filled cells around a cell, as Excel's current region.</summary>
        Friend Function CurrentRegion(ByVal g As Range) As Range
            Dim b As New Range(Me, g.R1, g.C1, g.R2, g.C2)
            Dim grown As Boolean = True
            While grown
                Dim around As New Range(Me, Math.Max(1, b.R1 - 1), Math.Max(1, b.C1 - 1), Math.Min(MaxRow, b.R2 + 1), Math.Min(MaxCol, b.C2 + 1))
                grown = False
                For Each t As Tuple(Of Integer, Integer, Cell) In CellsIn(around)
                    If t.Item3.Value IsNot Nothing AndAlso (t.Item1 < b.R1 OrElse t.Item1 > b.R2 OrElse t.Item2 < b.C1 OrElse t.Item2 > b.C2) Then
                        b = New Range(Me, Math.Min(b.R1, t.Item1), Math.Min(b.C1, t.Item2), Math.Max(b.R2, t.Item1), Math.Max(b.C2, t.Item2))
                        grown = True
                    End If
                Next
            End While
            Return b
        End Function
    End Class

    Public Class Range
        Friend Sheet As Worksheet
        Friend R1, C1, R2, C2 As Integer
        ''' <summary>"c" cells, "r" rows, "k" columns: what Count and Item(i) count in.</summary>
        Friend Kind As Char

        Friend Sub New(ByVal sheet As Worksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal kind As Char = "c"c)
            Me.Sheet = sheet
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2 : Me.Kind = kind
        End Sub
        Private Function Block(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal kind As Char = "c"c) As Range
            If r1 < 1 OrElse c1 < 1 OrElse r2 > Worksheet.MaxRow OrElse c2 > Worksheet.MaxCol Then Throw New COMException("Application-defined or object-defined error", &H800A03EC)
            Return New Range(Sheet, r1, c1, r2, c2, kind)
        End Function

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property
        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return If(Kind = "r"c, R2 - R1 + 1, If(Kind = "k"c, C2 - C1 + 1, (R2 - R1 + 1) * (C2 - C1 + 1)))
            End Get
        End Property
        Public ReadOnly Property Rows As Range
            Get
                Return Block(R1, C1, R2, C2, "r"c)
            End Get
        End Property
        Public ReadOnly Property Columns As Range
            Get
                Return Block(R1, C1, R2, C2, "k"c)
            End Get
        End Property
        Public ReadOnly Property Cells As Range
            Get
                Return Block(R1, C1, R2, C2)
            End Get
        End Property
        Public ReadOnly Property EntireRow As Range
            Get
                Return Block(R1, 1, R2, Worksheet.MaxCol, "r"c)
            End Get
        End Property

        ''' <summary>Cell (row, column) of the block, the i-th row/column/cell, or an address; setting it sets the value.</summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                If TypeOf RowIndex Is String Then Return Sheet.Resolve(CStr(RowIndex))
                Dim i As Integer = CInt(RowIndex)
                If ColumnIndex IsNot Nothing Then Return Block(R1 + i - 1, C1 + CInt(ColumnIndex) - 1, R1 + i - 1, C1 + CInt(ColumnIndex) - 1)
                If Kind = "r"c Then Return Block(R1 + i - 1, C1, R1 + i - 1, C2)
                If Kind = "k"c Then Return Block(R1, C1 + i - 1, R2, C1 + i - 1)
                Dim w As Integer = C2 - C1 + 1
                Return Block(R1 + (i - 1) \ w, C1 + (i - 1) Mod w, R1 + (i - 1) \ w, C1 + (i - 1) Mod w)
            End Get
            Set(ByVal value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property
        Public Function Offset(Optional ByVal RowOffset As Object = 0, Optional ByVal ColumnOffset As Object = 0) As Range
            Return Block(R1 + CInt(RowOffset), C1 + CInt(ColumnOffset), R2 + CInt(RowOffset), C2 + CInt(ColumnOffset))
        End Function
        Public Function Resize(Optional ByVal RowSize As Object = Nothing, Optional ByVal ColumnSize As Object = Nothing) As Range
            Return Block(R1, C1, If(RowSize Is Nothing, R2, R1 + CInt(RowSize) - 1), If(ColumnSize Is Nothing, C2, C1 + CInt(ColumnSize) - 1))
        End Function

        ''' <summary>The top-left cell's value; setting it fills every cell ("=..." becomes a formula).</summary>
        Public Property Value As Object
            Get
                ' This stub reads only the top-left cell. Excel returns a two-dimensional array
                ' for a block of several cells.
                Dim x As Cell = Sheet.GetCell(R1, C1, False)
                Return If(x Is Nothing, Nothing, x.Value)
            End Get
            Set(ByVal v As Object)
                For r As Integer = R1 To R2
                    For c As Integer = C1 To C2
                        Dim x As Cell = Sheet.GetCell(r, c, True)
                        ' An array assigned to a block is stored whole in every cell. Excel
                        ' spreads it one element per cell.
                        x.Formula = If(TypeOf v Is String AndAlso CStr(v).StartsWith("="), CStr(v), Nothing)
                        x.Value = If(x.Formula Is Nothing, v, Formulas.Evaluate(Sheet, x.Formula, 0))
                    Next
                Next
                Sheet.Book.App.Changed()
            End Set
        End Property
        Public Property Formula As Object
            Get
                Dim x As Cell = Sheet.GetCell(R1, C1, False)
                Return If(x Is Nothing, "", If(x.Formula, If(x.Value Is Nothing, "", CStr(x.Value))))
            End Get
            Set(ByVal v As Object)
                Value = v
            End Set
        End Property
        Public Property NumberFormat As Object
            Get
                Dim x As Cell = Sheet.GetCell(R1, C1, False)
                Return If(x Is Nothing, "General", x.NumberFormat)
            End Get
            Set(ByVal v As Object)
                For r As Integer = R1 To R2
                    For c As Integer = C1 To C2
                        Sheet.GetCell(r, c, True).NumberFormat = CStr(v)
                    Next
                Next
            End Set
        End Property
        ''' <summary>The table the top-left cell is in, or Nothing.</summary>
        Public ReadOnly Property ListObject As ListObject
            Get
                For Each t As ListObject In Sheet.ListObjects
                    If R1 >= t.Held.R1 AndAlso R1 <= t.Held.R2 AndAlso C1 >= t.Held.C1 AndAlso C1 <= t.Held.C2 Then Return t
                Next
                Return Nothing
            End Get
        End Property

        Public Sub ClearContents()
            For Each t As Tuple(Of Integer, Integer, Cell) In Sheet.CellsIn(Me)
                t.Item3.Value = Nothing
                t.Item3.Formula = Nothing
            Next
            Sheet.Book.App.Changed()
        End Sub
        Public Sub Clear()
            For Each t As Tuple(Of Integer, Integer, Cell) In Sheet.CellsIn(Me)
                Sheet.Store.Remove(Worksheet.Key(t.Item1, t.Item2))
            Next
            Sheet.Book.App.Changed()
        End Sub
        ''' <summary>Removes the rows of the block, cells below moving up (whole rows for EntireRow).</summary>
        Public Sub Delete(Optional ByVal Shift As Object = Nothing)
            ' Shift is ignored, so cells below always move up. Excel moves them left when
            ' xlShiftToLeft is given.
            Sheet.ShiftRows(R1, -(R2 - R1 + 1), C1, C2)
        End Sub
        ''' <summary>Inserts rows above the block, cells moving down; with cells copied, inserts those.</summary>
        Public Sub Insert(Optional ByVal Shift As Object = Nothing, Optional ByVal CopyOrigin As Object = Nothing)
            ' Shift and CopyOrigin are ignored, so cells always move down and no formatting comes
            ' from the neighbouring rows. Excel moves cells right for xlShiftToRight.
            Dim clip As Range = Sheet.Book.App.Clipboard
            Dim n As Integer = If(clip Is Nothing, R2 - R1 + 1, clip.R2 - clip.R1 + 1)
            Sheet.ShiftRows(R1, n, C1, C2)
            If clip IsNot Nothing Then
                If clip.Sheet Is Sheet AndAlso clip.R1 >= R1 Then clip = New Range(clip.Sheet, clip.R1 + n, clip.C1, clip.R2 + n, clip.C2)
                Sheet.PasteFrom(clip, R1, C1, False)
            End If
        End Sub
        Public Sub Copy(Optional ByVal Destination As Object = Nothing)
            If Destination Is Nothing Then
                Sheet.Book.App.Clipboard = New Range(Sheet, R1, C1, R2, C2)
            Else
                CType(Destination, Range).Sheet.PasteFrom(Me, CType(Destination, Range).R1, CType(Destination, Range).C1, False)
            End If
        End Sub
        Public Sub PasteSpecial(Optional ByVal Paste As XlPasteType = XlPasteType.xlPasteAll, Optional ByVal Operation As XlPasteSpecialOperation = XlPasteSpecialOperation.xlPasteSpecialOperationNone, Optional ByVal SkipBlanks As Object = Nothing, Optional ByVal Transpose As Object = Nothing)
            ' Only xlPasteValues differs from a full paste here: xlPasteFormulas also brings
            ' number formats, and Operation, SkipBlanks and Transpose are ignored. Excel honours
            ' all of these.
            Sheet.PasteFrom(Sheet.Book.App.Clipboard, R1, C1, Paste = XlPasteType.xlPasteValues)
        End Sub
        ''' <summary>Copies the top row of the block into the rows below it.</summary>
        Public Sub FillDown()
            ' Formulas are copied as plain text, without the row-by-row shift of relative
            ' references that Excel makes. A blank top cell leaves the cells below it untouched,
            ' where Excel clears them.
            For Each t As Tuple(Of Integer, Integer, Cell) In Sheet.CellsIn(Block(R1, C1, R1, C2))
                For r As Integer = R1 + 1 To R2
                    Sheet.Store(Worksheet.Key(r, t.Item2)) = t.Item3.Copy()
                Next
            Next
            Sheet.Book.App.Changed()
        End Sub
        Public Sub [Select]()
            ' Any range becomes its sheet's selection here, and the sheet is not activated. Excel
            ' fails to select a range on a sheet that isn't active.
            Sheet.Selection = Me
            Sheet.ActiveCell = Block(R1, C1, R1, C1)
        End Sub
        ''' <summary>Column widths are not held by the stand-in.</summary>
        Public Sub AutoFit()
        End Sub

        ''' <summary>Recomputes the formulas in the block.</summary>
        Public Sub Calculate()
            For Each t As Tuple(Of Integer, Integer, Cell) In Sheet.CellsIn(Me)
                If t.Item3.Formula IsNot Nothing Then t.Item3.Value = Formulas.Evaluate(Sheet, t.Item3.Formula, 0)
            Next
        End Sub
    End Class

    ''' <summary>Formula results: numbers, cell references, + - * /, parentheses and SUM; an unknown function is #NAME?.</summary>
    Friend Class Formulas
        Private ReadOnly Sheet As Worksheet, Text As String, Depth As Integer
        Private Pos As Integer
        ''' <summary>
        ''' A reference here carries no sheet name, so a formula such as =Sheet2!A1 ends as #NAME?,
        ''' though Excel reads it.
        ''' </summary>
        Private Shared ReadOnly Ref As New Regex("\G\$?[A-Z]{1,3}\$?\d+(:\$?[A-Z]{1,3}\$?\d+)?")
        Private Sub New(ByVal sheet As Worksheet, ByVal text As String, ByVal depth As Integer)
            Me.Sheet = sheet : Me.Text = text.ToUpper().Replace(" ", "") : Me.Depth = depth
        End Sub
        Friend Shared Function Evaluate(ByVal sheet As Worksheet, ByVal formula As String, ByVal depth As Integer) As Object
            ' A circular chain throws through every nested level and the outermost cell shows
            ' #NAME?. Excel instead warns of the circular reference and shows 0.
            If depth > 100 Then Throw New InvalidOperationException("circular reference")
            Try
                Dim f As New Formulas(sheet, formula.Substring(1), depth)
                Dim v As Double = f.Sum()
                Return If(f.Pos = f.Text.Length, CObj(v), "#NAME?")
            Catch ex As DivideByZeroException
                Return "#DIV/0!"
            Catch ex As InvalidCastException
                Return "#VALUE!"
            Catch ex As Exception When depth = 0
                Return "#NAME?"
            End Try
        End Function
        Private Function Sum() As Double
            Sum = Product()
            While Pos < Text.Length AndAlso (Text(Pos) = "+"c OrElse Text(Pos) = "-"c)
                Pos += 1
                Sum += If(Text(Pos - 1) = "+"c, Product(), -Product())
            End While
        End Function
        Private Function Product() As Double
            Product = Factor()
            While Pos < Text.Length AndAlso (Text(Pos) = "*"c OrElse Text(Pos) = "/"c)
                Pos += 1
                If Text(Pos - 1) = "*"c Then
                    Product *= Factor()
                Else
                    Dim d As Double = Factor()
                    If d = 0 Then Throw New DivideByZeroException()
                    Product /= d
                End If
            End While
        End Function
        Private Function Factor() As Double
            If Text(Pos) = "-"c Then Pos += 1 : Return -Factor()
            If Text(Pos) = "("c Then
                Pos += 1
                Factor = Sum()
                Pos += 1
                Return Factor
            End If
            Dim number As Match = Regex.Match(Text.Substring(Pos), "^\d+(\.\d+)?")
            If number.Success Then Pos += number.Length : Return Double.Parse(number.Value, Globalization.CultureInfo.InvariantCulture)
            If Text.Substring(Pos).StartsWith("SUM(") Then
                Pos += 4
                Do
                    Factor += Values()
                    Pos += 1
                Loop While Text(Pos - 1) = ","c
                Return Factor
            End If
            Dim m As Match = Ref.Match(Text, Pos)
            If Not m.Success OrElse m.Groups(1).Success Then Throw New InvalidOperationException("not a number")
            Pos += m.Length
            Return CellValue(Sheet.Resolve(m.Value))
        End Function
        ''' <summary>An argument of SUM: a block of cells (blanks and text count nothing) or a sum.</summary>
        Private Function Values() As Double
            Dim m As Match = Ref.Match(Text, Pos)
            If Not m.Success OrElse Not m.Groups(1).Success Then Return Sum()
            Pos += m.Length
            For Each t As Tuple(Of Integer, Integer, Cell) In Sheet.CellsIn(Sheet.Resolve(m.Value))
                Dim v As Object = If(t.Item3.Formula Is Nothing, t.Item3.Value, Evaluate(Sheet, t.Item3.Formula, Depth + 1))
                ' Text holding a number, such as "5", is counted here. Excel's SUM skips all text
                ' in referenced cells.
                If IsNumeric(v) Then Values += CDbl(v)
            Next
        End Function
        Private Function CellValue(ByVal g As Range) As Double
            Dim x As Cell = Sheet.GetCell(g.R1, g.C1, False)
            If x Is Nothing OrElse (x.Formula Is Nothing AndAlso x.Value Is Nothing) Then Return 0
            Dim v As Object = If(x.Formula Is Nothing, x.Value, Evaluate(Sheet, x.Formula, Depth + 1))
            ' A referenced cell holding an error text such as #DIV/0! fails this conversion and
            ' gives #VALUE!. Excel passes the original error on.
            Return CDbl(v)
        End Function
    End Class

    Public Class Names
        Implements IEnumerable
        Private ReadOnly Book As Workbook
        Private ReadOnly List As New List(Of Name)
        Friend Sub New(ByVal book As Workbook)
            Me.Book = book
        End Sub
        Friend Function Find(ByVal text As String) As Name
            Return List.Find(Function(n) String.Equals(n.Name, text, StringComparison.OrdinalIgnoreCase))
        End Function
        ''' <summary>Defines a name, or moves an existing one, to a range or an "=Sheet1!$A$1:$B$2" reference.</summary>
        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal RefersTo As Object = Nothing) As Name
            ' RefersTo is resolved against the active sheet and must be an address or a known
            ' name, and the new name itself is not checked. Excel also accepts constants and
            ' formulas, and refuses invalid names.
            Dim g As Range = If(TypeOf RefersTo Is Range, CType(RefersTo, Range), Book.ActiveSheet.Resolve(CStr(RefersTo)))
            List.RemoveAll(Function(n) String.Equals(n.Name, CStr(Name), StringComparison.OrdinalIgnoreCase))
            Dim made As New Name With {.Name = CStr(Name), .Held = New Range(g.Sheet, g.R1, g.C1, g.R2, g.C2)}
            List.Add(made)
            Return made
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class Name
        Public Property Name As String
        Friend Held As Range
        Public ReadOnly Property RefersToRange As Range
            Get
                Return New Range(Held.Sheet, Held.R1, Held.C1, Held.R2, Held.C2)
            End Get
        End Property
    End Class

    Public Class ListObjects
        Implements IEnumerable
        Private ReadOnly Sheet As Worksheet
        Private ReadOnly List As New List(Of ListObject)
        Friend Sub New(ByVal sheet As Worksheet)
            Me.Sheet = sheet
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal Index As Object) As ListObject
            Get
                Dim t As ListObject = If(TypeOf Index Is String, List.Find(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase)), List(CInt(Index) - 1))
                If t Is Nothing Then Throw New COMException("Subscript out of range", &H8002000B)
                Return t
            End Get
        End Property
        ''' <summary>A table over the source's current region, its first row the header; a lone header row gets one empty data row.</summary>
        Public Function Add(Optional ByVal SourceType As Object = Nothing, Optional ByVal Source As Object = Nothing, Optional ByVal LinkSource As Object = Nothing, Optional ByVal XlListObjectHasHeaders As Object = Nothing, Optional ByVal Destination As Object = Nothing) As ListObject
            ' XlListObjectHasHeaders, LinkSource and Destination are ignored, so the first row is
            ' always the header. A table overlapping an existing one is also allowed here, where
            ' Excel refuses it.
            Dim g As Range = CType(If(Source, Sheet.Selection), Range)
            If g.R1 = g.R2 AndAlso g.C1 = g.C2 Then g = Sheet.CurrentRegion(g)
            Dim t As New ListObject(Sheet, New Range(Sheet, g.R1, g.C1, Math.Max(g.R2, g.R1 + 1), g.C2))
            Dim made As Integer = 0
            Do
                made += 1
                t.Name = "Table" & made
            Loop While Sheet.Book.Sheets.List.Exists(Function(s) s.ListObjects.List.Exists(Function(x) x.Name = t.Name))
            For c As Integer = g.C1 To g.C2
                If Sheet.GetCell(g.R1, c, False) Is Nothing Then Sheet.GetCell(g.R1, c, True).Value = "Column" & (c - g.C1 + 1)
            Next
            List.Add(t)
            Return t
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class ListObject
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Held As Range
        Public Property Name As String
        Public Property ShowHeaders As Boolean = True
        ''' <summary>
        ''' This stub only stores the flag and adds no totals row, where Excel adds one to the
        ''' table.
        ''' </summary>
        Public Property ShowTotals As Boolean
        Public Property Comment As String
        Public ReadOnly Property SourceType As XlListObjectSourceType = XlListObjectSourceType.xlSrcRange
        Friend Sub New(ByVal sheet As Worksheet, ByVal held As Range)
            Me.Sheet = sheet
            Me.Held = held
        End Sub
        Public ReadOnly Property Range As Range
            Get
                Return New Range(Sheet, Held.R1, Held.C1, Held.R2, Held.C2)
            End Get
        End Property
        Public ReadOnly Property HeaderRowRange As Range
            Get
                Return If(ShowHeaders, New Range(Sheet, Held.R1, Held.C1, Held.R1, Held.C2), Nothing)
            End Get
        End Property
        ''' <summary>The rows under the header; Nothing when the table has none.</summary>
        Public ReadOnly Property DataBodyRange As Range
            Get
                Dim top As Integer = If(ShowHeaders, Held.R1 + 1, Held.R1)
                Return If(top > Held.R2, Nothing, New Range(Sheet, top, Held.C1, Held.R2, Held.C2))
            End Get
        End Property
        Public ReadOnly Property ListRows As ListRows
            Get
                Return New ListRows(Me)
            End Get
        End Property
        Public ReadOnly Property ListColumns As ListColumns
            Get
                Return New ListColumns(Me)
            End Get
        End Property
    End Class

    Public Class ListRows
        Private ReadOnly Table As ListObject
        Friend Sub New(ByVal table As ListObject)
            Me.Table = table
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Dim body As Range = Table.DataBodyRange
                Return If(body Is Nothing, 0, body.R2 - body.R1 + 1)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal Index As Object) As ListRow
            Get
                Return New ListRow(CType(Table.DataBodyRange.Rows(CInt(Index)), Range))
            End Get
        End Property
        ''' <summary>Adds an empty row at the end of the table, moving the cells under it down.</summary>
        Public Function AddEx(Optional ByVal Position As Object = Nothing, Optional ByVal AlwaysInsert As Object = Nothing) As ListRow
            ' Position is ignored, so the row always goes at the end of the table. Excel inserts
            ' it at the given position.
            Dim h As Range = Table.Held
            Table.Sheet.ShiftRows(h.R2 + 1, 1, h.C1, h.C2)
            h.R2 += 1
            Return New ListRow(New Range(Table.Sheet, h.R2, h.C1, h.R2, h.C2))
        End Function
    End Class

    Public Class ListRow
        Public ReadOnly Property Range As Range
        Friend Sub New(ByVal range As Range)
            Me.Range = range
        End Sub
        Public Sub Delete()
            Range.Delete()
        End Sub
    End Class

    Public Class ListColumns
        Private ReadOnly Table As ListObject
        Friend Sub New(ByVal table As ListObject)
            Me.Table = table
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Table.Held.C2 - Table.Held.C1 + 1
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal Index As Object) As ListColumn
            Get
                Return New ListColumn(Table, Table.Held.C1 + CInt(Index) - 1)
            End Get
        End Property
        ''' <summary>Widens the table by the column on its right, headed "ColumnN".</summary>
        Public Function Add(Optional ByVal Position As Object = Nothing) As ListColumn
            Dim h As Range = Table.Held
            ' Position is ignored: the column on the right joins the table as it stands, and its
            ' header cell is overwritten. Excel inserts a new column at the given position and
            ' shifts the cells beyond it.
            h.C2 += 1
            If Table.ShowHeaders Then Table.Sheet.GetCell(h.R1, h.C2, True).Value = "Column" & (h.C2 - h.C1 + 1)
            Return New ListColumn(Table, h.C2)
        End Function
    End Class

    Public Class ListColumn
        Private ReadOnly Table As ListObject, Col As Integer
        Friend Sub New(ByVal table As ListObject, ByVal col As Integer)
            Me.Table = table
            Me.Col = col
        End Sub
        Public ReadOnly Property DataBodyRange As Range
            Get
                Dim body As Range = Table.DataBodyRange
                Return If(body Is Nothing, Nothing, New Range(Table.Sheet, body.R1, Col, body.R2, Col))
            End Get
        End Property
    End Class

    Public Class PivotCaches
        Private ReadOnly Book As Workbook
        Friend Sub New(ByVal book As Workbook)
            Me.Book = book
        End Sub
        Public Function Add(ByVal SourceType As XlPivotTableSourceType, Optional ByVal SourceData As Object = Nothing, Optional ByVal Version As Object = Nothing) As PivotCache
            Return New PivotCache With {.Book = Book, .SourceData = CStr(SourceData)}
        End Function
    End Class

    Public Class PivotCache
        Friend Book As Workbook
        Public Property SourceData As String
        ''' <summary>With no destination Excel puts the pivot table on a new sheet; its source must resolve.</summary>
        Public Function CreatePivotTable(ByVal TableDestination As Object, Optional ByVal TableName As Object = Nothing, Optional ByVal ReadData As Object = Nothing, Optional ByVal DefaultVersion As Object = Nothing) As PivotTable
            Book.ActiveSheet.Resolve(SourceData)
            ' This stub ignores a destination given as an address string and uses a new sheet, and
            ' it writes no pivot cells. Excel accepts the address and lays the pivot table out.
            Dim at As Range = If(TypeOf TableDestination Is Range, CType(TableDestination, Range), Nothing)
            If at Is Nothing Then at = CType(Book.Sheets.Add(), Worksheet).Range("A3")
            Dim p As New PivotTable With {.Name = CStr(TableName), .SourceData = SourceData, .TableRange1 = at, .RefreshDate = DateTime.Now}
            at.Sheet.PivotTables.Add(p)
            Return p
        End Function
    End Class

    Public Class PivotTable
        Public Property Name As String
        Public Property SourceData As String
        Public Property TableRange1 As Range
        Public Property RefreshDate As DateTime
    End Class

    Public Class AddIns
        Implements IEnumerable
        Private ReadOnly List As New List(Of AddIn)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        ''' <summary>Lists an add-in file in Excel's add-ins dialog; it is not installed until Installed is set.</summary>
        Public Function Add(ByVal Filename As String, Optional ByVal CopyFile As Object = Nothing) As AddIn
            Dim a As New AddIn With {.FullName = Filename}
            List.Add(a)
            Return a
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class AddIn
        Public Property FullName As String
        ''' <summary>
        ''' This stub only stores the flag, while Excel loads or unloads the add-in and makes its
        ''' macros available.
        ''' </summary>
        Public Property Installed As Boolean
        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(FullName.Replace("\"c, "/"c))
            End Get
        End Property
    End Class

End Namespace
