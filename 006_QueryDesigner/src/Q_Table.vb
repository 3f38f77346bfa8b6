' Shows one database table as a box on a query-design surface: a painted title bar, a list of its
' field names and a search box that narrows that list. Field metadata (key flags, types,
' precisions, descriptions) is kept in parallel arrays that follow FieldNames and grow one entry
' per call of the Set/Add methods, while the Filtered arrays follow the rows shown under an active
' search. Dragging the title moves the box, and dragging its edges or corner grip resizes it; each
' change is copied into the ThisQuery.QDTables entry whose Id equals TableID, whose position is
' cached in IndexToQueryTables when the title or grip is pressed. Dropping a field from another
' box creates a relationship, double-clicking adds a selected field, and the menu removes the
' table, reloads or sorts its fields, or swaps its library or database prefix. Most changes end by
' calling DrawAllRelationships with the ancestor five Parent levels up and the direct Parent, so
' the box must sit at that fixed depth in its host.
Imports JalveMex.QDQuery
Imports CoreLab.Oracle
Imports DevExpress.XtraEditors
Public Class Q_Table
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads the title-bar bitmap and sets up the change-library menu for the current connection
    ''' type. Any exception is only logged, so a missing bitmap leaves img Nothing, which
    ''' Label1_Paint handles by drawing only the title.
    ''' </summary>
    Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        If ExqlINI.Debug Then
        End If
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        Try
            If ExqlINI.Debug Then
            End If
            ' libgdiplus opens the file itself, where MONO_IOMAP does not turn the backslashes.
            img = New Bitmap((ExqlINI.InstalledPath & "\Components\QueryTopper.bmp").Replace("\", IO.Path.DirectorySeparatorChar))
            ' AS400, iSeriesODBC and SystemDSN keep the menu's own text. SQL Server renames it,
            ' because mnu_ChangeLib_Click swaps the first part of a three-part name there. Every
            ' other connection type disables the menu.
            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.AS400 Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC _
                Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SystemDSN Then
                mnu_ChangeLib.Enabled = True
            ElseIf ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
                mnu_ChangeLib.Text = "Change Database"
                mnu_ChangeLib.Enabled = True
            Else
                mnu_ChangeLib.Enabled = False
            End If
            If ExqlINI.Debug Then
            End If

        Catch ex As Exception
            EXQL.AddtoEventLog(" Error in NEW Q_Table " & ex.Message)
        End Try
    End Sub

    Public movebottom As Boolean = False, movetop As Boolean = False, moveleft As Boolean = False, moveright As Boolean = False
    ''' <summary>
    ''' Set by the corner grip's mouse-down and cleared by its mouse-up. While it is True, mouse
    ''' moves over the grip resize the box.
    ''' </summary>
    Public moveit As Boolean = False
    Public TableID As String '  "TableID" is the Unique GUID for each table

    ''' <summary>
    ''' Background stretched over the title bar on each paint. It is Nothing if the bitmap could not
    ''' be loaded.
    ''' </summary>
    Dim img As Image

    ''' <summary>
    ''' Position of this box's entry in ThisQuery.QDTables. It is refreshed by scanning for TableID
    ''' on a title or grip press, and it stays 0 until one of those happens.
    ''' </summary>
    Dim IndexToQueryTables As Integer

    ''' <summary>
    ''' Key icon scaled to 16x16 and drawn at the left of key-field rows. For SAP and SQL Server the
    ''' field name is drawn 20 px in to leave room for it.
    ''' </summary>
    Dim ic As New Bitmap(New Bitmap(My.Resources.Key.ToBitmap), 16, 16)

#Region "More Public Declarations"
    Public Keyfields() As Boolean ' the db says that these fields are key fields
    ''' <summary>
    ''' Entry k of each Filtered array describes the k-th row shown while search text is present.
    ''' txt_SearchFor_EditValueChanged fills them in FieldNames order.
    ''' </summary>
    Public FilteredKeyFields() As Boolean ' the db says that these fields are key fields

    ''' <summary>
    ''' One field type per entry of FieldNames, in the same order, appended by SetFieldType.
    ''' </summary>
    Public FieldType() As QDTable.FieldType
    Public FilteredFieldTypes() As QDTable.FieldType
    Public FilteredFieldPrecision() As Integer
    Public FieldPrecision() As Integer
    Public Descriptions() As String
    Public FieldNames() As String
#End Region

    ''' <summary>
    ''' Upper-cased search text applied last. The change handler compares it with the raw box text
    ''' to skip a refill when nothing changed.
    ''' </summary>
    Public Filter As String = ""
    ' these are all of our brushes that will be used in painting the lisbox items
    Dim BlackBrush As New SolidBrush(Color.Black), WhiteBrush As New SolidBrush(Color.White), BlueBrush As New SolidBrush(Color.Blue), _
        RedBrush As New SolidBrush(Color.Red), CoralBrush As New SolidBrush(Color.Coral), darkBlueBrush As New SolidBrush(Color.DarkBlue), _
        ThisBrush As SolidBrush ' this one holds the one at hand
    ''' <summary>
    ''' Grows by the height of each row that DrawItem skips because it does not match the search
    ''' text.
    ''' </summary>
    Public ItemsListOffset As Integer
    Dim fsize As Single = 8.0
    Dim Bfont As New Font("Trebuchet MS", fsize, FontStyle.Bold)
    Dim RFont As New Font("Trebuchet MS", fsize, FontStyle.Regular)

    ''' <summary>
    ''' List TopIndex seen at the previous item draw, so relationship lines are redrawn only after
    ''' the list has scrolled.
    ''' </summary>
    Dim LastTop As Integer


    ''' <summary>
    ''' Starts a title-bar drag. It records where the label was grabbed, sets MoveTable so
    ''' Label1_MouseMove follows the cursor, raises the box above the others, and snapshots position
    ''' and size into this table's QDTables entry.
    ''' </summary>
    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        Dim y As Integer

        Try

            Refx = Panel1.Left
            Refy = Panel1.Top
            InPRefx = e.X
            InPRefy = e.Y
            MoveTable = True
            Dim InOffset As Integer = Panel1.Height - ListBox1.Height


            ' The grab point inside the label. MouseMove subtracts it so the same point of the
            ' title stays under the cursor.
            OffSetX = InPRefx
            OffSetY = InPRefy
            Me.BringToFront()

            ' also record "IndexToQueryTables" so the table position can be followed and recorded
            For y = 0 To ThisQuery.QDTables.GetUpperBound(0)

                ' The scan has no early exit, so if two entries share the Id the last one supplies
                ' IndexToQueryTables.
                If ThisQuery.QDTables(y).Id = TableID Then
                    Dim Lt_Corner As New Point
                    Lt_Corner.X = Me.Left
                    Lt_Corner.Y = Me.Top

                    ThisQuery.QDTables(y).TLCorner = Lt_Corner
                    ThisQuery.QDTables(y).Width = Me.Width
                    ThisQuery.QDTables(y).Height = Me.Height
                    IndexToQueryTables = y
                End If
            Next


        Catch ex As Exception
            ' The message includes the loop position and the table array's upper bound, to show
            ' how far the scan got before failing.
            MsgBox("A Critical Error has occured upon the mouse down event: " & vbCrLf & ex.Message & vbCrLf & "y=" & y & "  #Tbls=" & ThisQuery.QDTables.GetUpperBound(0))
        End Try

    End Sub

    ''' <summary>
    ''' Ends the drag, redraws the relationship lines at the final position and marks the query as
    ''' changed.
    ''' </summary>
    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp

        Try

            MoveTable = False
            DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)
            gQueryChanged = True
        Catch ex As Exception
            MsgBox("A Critical Error has occured upon the mouse up event: " & ex.Message)
        End Try
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove

        Try
            If MoveTable Then

                Dim NewLocation As Point
                ' e is relative to the label, which moves with the box, so adding the cursor's
                ' offset from the grab point shifts the box by the mouse movement. For example,
                ' grabbed at (10,5) and now reported at (14,3), the box moves 4 px right and 2 px
                ' up.
                NewLocation.X = Location.X + e.X - OffSetX
                NewLocation.Y = Location.Y + e.Y - OffSetY
                ' The box is clamped only at the container's top and left edges. Moving past the
                ' right or bottom is not limited.
                If NewLocation.X < 0 Then NewLocation.X = 0
                If NewLocation.Y < 0 Then NewLocation.Y = 0
                Location = NewLocation
                DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)

                ' The position is written only when the cached index still holds this table's Id,
                ' so a shifted QDTables array never receives another table's corner.
                If ThisQuery.QDTables(IndexToQueryTables).Id = TableID Then
                    Dim Lt_Corner As New Point

                    Lt_Corner.X = Me.Left
                    Lt_Corner.Y = Me.Top

                    ThisQuery.QDTables(IndexToQueryTables).TLCorner = Lt_Corner


                End If

            End If
        Catch ex As Exception
            MsgBox("A Critical Error has occured drawing the table", MsgBoxStyle.Critical, "Error in Mousemove event")
            If ExqlINI.Debug Then
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Appends one key flag. The first call creates a one-slot array, and each later call grows it
    ''' by one with ReDim Preserve. Callers add one flag per field in FieldNames order, so slot i
    ''' describes FieldNames(i).
    ''' </summary>
    Public Sub AddKeyField(ByVal iskey As Boolean)
        If Keyfields Is Nothing Then
            ReDim Keyfields(0)
        Else
            ReDim Preserve Keyfields(Keyfields.GetUpperBound(0) + 1)
        End If
        Keyfields(Keyfields.GetUpperBound(0)) = iskey
    End Sub
    ''' <summary>
    ''' Appends D as the next field name, the same way AddKeyField grows its array. OriginalIndex
    ''' searches this array to map a displayed name back to its slot in all the parallel arrays. Any
    ''' exception is swallowed.
    ''' </summary>
    Public Sub SetFieldNames(ByVal D As String)
        Try
            If FieldNames Is Nothing Then
                ReDim FieldNames(0)
            Else
                ReDim Preserve FieldNames(FieldNames.GetUpperBound(0) + 1)
            End If
            FieldNames(FieldNames.GetUpperBound(0)) = D
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends the next field description in FieldNames order. The list's drag and double-click
    ''' handlers read it back through OriginalIndex.
    ''' </summary>
    Public Sub SetFieldDescriptions(ByVal D As String)
        Try
            If Descriptions Is Nothing Then
                ReDim Descriptions(0)
            Else
                ReDim Preserve Descriptions(Descriptions.GetUpperBound(0) + 1)
            End If
            Descriptions(Descriptions.GetUpperBound(0)) = D
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends the next precision in FieldNames order. DrawItem treats -1 as "no precision" and
    ''' shows any other value after a comma in the type tag.
    ''' </summary>
    Public Sub SetFieldPrecision(ByVal P As Integer)
        Try
            If FieldPrecision Is Nothing Then
                ReDim FieldPrecision(0)
            Else
                ReDim Preserve FieldPrecision(FieldPrecision.GetUpperBound(0) + 1)
            End If
            FieldPrecision(FieldPrecision.GetUpperBound(0)) = P
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends the next field type in FieldNames order. DrawItem picks the row's type tag from this
    ''' value.
    ''' </summary>
    Public Sub SetFieldType(ByVal ThisFieldtype As QDQuery.QDTable.FieldType)
        Try
            If FieldType Is Nothing Then
                ReDim FieldType(0)
            Else
                ReDim Preserve FieldType(FieldType.GetUpperBound(0) + 1)
            End If
            FieldType(FieldType.GetUpperBound(0)) = ThisFieldtype
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Owner-draws one list row: an optional key icon, a type tag with precision and the
    ''' description after it, then the field name. Selected rows draw the tag in white. Unselected
    ''' rows draw it in blue for text fields and dark blue otherwise, with the name in black. After
    ''' the row is drawn, relationships are redrawn if the list has scrolled.
    ''' </summary>
    Private Sub ListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem
        Try

            ' if user chose to make this database order by Graphical Key fields, the paint the key images
            e.DrawBackground()
            ' The field arrays follow FieldNames, so a row of the sorted list finds its entry by name.
            Dim FieldRow As Integer = e.Index
            If ListBox1.Sorted AndAlso e.Index > -1 Then FieldRow = OriginalIndex(ListBox1.Items(e.Index))

            Dim NeedsToBePainted As Boolean = False

            If e.Index > -1 Then
                If txt_SearchFor.Text.Length > 0 Then
                    ' Case-insensitive substring test against the search box. A row without the
                    ' search text gets only the focus rectangle and the scroll check.
                    If CStr(ListBox1.Items(e.Index)).ToUpper.IndexOf(txt_SearchFor.Text.ToUpper) < 0 Then
                        ' DON'T paint this one
                        ItemsListOffset += e.Bounds.Height ' make sure we have the correct offset for the custom buttons
                        ' Skips to the shared ending so the focus rectangle and scroll tracking
                        ' still run for the skipped row.
                        GoTo ExitThisSub

                    End If
                    NeedsToBePainted = True
                End If
            End If
            If (e.State And DrawItemState.Selected) <> 0 Then

                Dim CurrentText As String = ListBox1.Items(e.Index)
                Dim desc As String = ListBox1.Items(e.Index)
                ' Item text is split at the first "  (": the part before it is the field name, and
                ' the part from the "(" onward is the description. For example, "CUSTNO
                ' (Customer)" gives "CUSTNO" and "(Customer)". Text without the marker, or
                ' starting with it, has no description.
                If CurrentText.IndexOf("  (") > 0 Then
                    CurrentText = CurrentText.Substring(0, CurrentText.IndexOf("  ("))
                    desc = desc.Substring(desc.IndexOf("  (") + 2)
                Else
                    desc = ""
                End If

                Try
                    ' Key icons are drawn only for SAP and SQL Server connections.
                    If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP _
                    Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
                        ' While a search is active, e.Index is a filtered position, so the
                        ' Filtered arrays are used. Otherwise FieldRow, the row's position in
                        ' FieldNames, is used.
                        If Not FilteredKeyFields Is Nothing And txt_SearchFor.Text.Length > 0 Then
                            If e.Index <= FilteredKeyFields.GetUpperBound(0) Then
                                If FilteredKeyFields(e.Index) Then
                                    e.Graphics.DrawImage(ic, e.Bounds.X, e.Bounds.Y)
                                End If
                            End If
                        Else
                            If Not Keyfields Is Nothing AndAlso FieldRow <= Keyfields.GetUpperBound(0) Then
                                If Keyfields(FieldRow) Then
                                    e.Graphics.DrawImage(ic, e.Bounds.X, e.Bounds.Y)
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Draw Item - Error in setting Key field - Selected item" & ex.Message)
                End Try
                If Not FieldType Is Nothing Then
                    Dim prec As String = ""
                    If FieldRow <= FieldType.GetUpperBound(0) Then
                        If Not FieldPrecision Is Nothing AndAlso FieldRow <= FieldPrecision.GetUpperBound(0) Then
                            ' -1 adds nothing; any other value becomes ",p". For example, a number
                            ' field with precision 2 and description "(Customer)" draws "  (N,2)
                            ' (Customer)".
                            If FieldPrecision(FieldRow) = -1 Then
                            Else
                                prec = "," & FieldPrecision(FieldRow)
                            End If
                        End If
                        ' While a search is active, the filtered precision for this displayed row
                        ' replaces the value found by field position.
                        If Not FilteredFieldPrecision Is Nothing And txt_SearchFor.Text.Length > 0 Then
                            If e.Index <= FilteredFieldPrecision.GetUpperBound(0) Then
                                If FilteredFieldPrecision(e.Index) = -1 Then
                                Else
                                    prec = "," & FilteredFieldPrecision(e.Index)
                                End If
                            End If
                        End If

                        ThisBrush = WhiteBrush
                        Dim MyFieldtype As QDTable.FieldType
                        ' While search text is present, the type comes from the filtered array by
                        ' displayed row. Otherwise it comes from the field's position in
                        ' FieldNames.
                        If txt_SearchFor.Text.Length > 0 Then
                            MyFieldtype = FilteredFieldTypes(e.Index)
                        Else
                            MyFieldtype = FieldType(FieldRow)
                        End If
                        ' Tags are T text, N number, b binary, D date and B boolean. Any other
                        ' type is tagged like a number. Each tag is drawn TableSpacing px in from
                        ' the row's left edge.
                        Select Case MyFieldtype


                            Case QDTable.FieldType.TextField

                                desc = "  (T) " & desc
                                e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                e.Bounds.Width - TableSpacing, e.Bounds.Height))
                            Case QDTable.FieldType.NumberField
                                desc = "  (N" & prec & ") " & desc
                                e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                e.Bounds.Width - TableSpacing, e.Bounds.Height))
                            Case QDTable.FieldType.BinaryField
                                desc = "  (b" & prec & ") " & desc
                                e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                e.Bounds.Width - TableSpacing, e.Bounds.Height))
                            Case QDTable.FieldType.DateField
                                desc = "  (D) " & desc
                                e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                e.Bounds.Width - TableSpacing, e.Bounds.Height))
                            Case QDTable.FieldType.BooleanField
                                desc = "  (B) " & desc
                                e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                e.Bounds.Width - TableSpacing, e.Bounds.Height))
                            Case Else
                                desc = "  (N" & prec & ") " & desc
                                e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                e.Bounds.Width - TableSpacing, e.Bounds.Height))
                        End Select
                    End If
                Else

                    e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                   New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                   e.Bounds.Width - TableSpacing, e.Bounds.Height))
                End If

                ' whether or not it has a field type, now draw the db field name
                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP _
                Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
                    e.Graphics.DrawString(CurrentText, e.Font, ThisBrush, _
                                    New RectangleF(e.Bounds.X + 20, e.Bounds.Y, _
                                    e.Bounds.Width, e.Bounds.Height))
                Else
                    e.Graphics.DrawString(CurrentText, e.Font, ThisBrush, _
                                    New RectangleF(e.Bounds.X, e.Bounds.Y, _
                                    e.Bounds.Width, e.Bounds.Height))
                End If


            Else
                ' Unselected row: the same layout as the selected branch, but text fields get a
                ' blue tag, other types a dark blue tag, and the name is black.
                If e.Index > -1 Then

                    ' need to pick up "key" field from listbox1.items
                    Dim CurrentText As String = ListBox1.Items(e.Index)
                    Dim desc As String = ListBox1.Items(e.Index)
                    If CurrentText.IndexOf("  (") > 0 Then
                        CurrentText = CurrentText.Substring(0, CurrentText.IndexOf("  ("))
                        desc = desc.Substring(desc.IndexOf("  (") + 2)
                    Else
                        desc = ""
                    End If



                    Try
                        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP _
                    Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
                            If Not FilteredKeyFields Is Nothing And txt_SearchFor.Text.Length > 0 Then
                                If e.Index <= FilteredKeyFields.GetUpperBound(0) Then
                                    If FilteredKeyFields(e.Index) Then
                                        e.Graphics.DrawImage(ic, e.Bounds.X, e.Bounds.Y)
                                    End If
                                End If
                            Else
                                If Not Keyfields Is Nothing AndAlso FieldRow <= Keyfields.GetUpperBound(0) Then
                                    If Keyfields(FieldRow) Then
                                        e.Graphics.DrawImage(ic, e.Bounds.X, e.Bounds.Y)
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox("Draw Item - Error in setting Key field - unselected item" & ex.Message)
                    End Try

                    Dim prec As String = ""
                    If Not FieldType Is Nothing Then
                        If FieldRow <= FieldType.GetUpperBound(0) Then
                            If Not FieldPrecision Is Nothing Then
                                If FieldRow <= FieldPrecision.GetUpperBound(0) Then
                                    If FieldPrecision(FieldRow) = -1 Then
                                    Else
                                        prec = "," & FieldPrecision(FieldRow)
                                    End If
                                End If
                            End If
                            If Not FilteredFieldPrecision Is Nothing And txt_SearchFor.Text.Length > 0 Then
                                If e.Index <= FilteredFieldPrecision.GetUpperBound(0) Then
                                    If FilteredFieldPrecision(e.Index) = -1 Then
                                    Else
                                        prec = "," & FilteredFieldPrecision(e.Index)
                                    End If
                                End If
                            End If


                            ' The default tag colour for unselected rows. Only the text-field case
                            ' changes it to BlueBrush.
                            ThisBrush = darkBlueBrush
                            Dim MyFieldtype As QDTable.FieldType
                            If txt_SearchFor.Text.Length > 0 Then
                                MyFieldtype = FilteredFieldTypes(e.Index)
                            Else
                                MyFieldtype = FieldType(FieldRow)
                            End If
                            Select Case MyFieldtype

                                Case QDTable.FieldType.TextField

                                    desc = "  (T) " & desc
                                    ThisBrush = BlueBrush
                                    e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                    New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                    e.Bounds.Width - TableSpacing, e.Bounds.Height))
                                Case QDTable.FieldType.NumberField
                                    desc = "  (N" & prec & ") " & desc
                                    e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                    New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                    e.Bounds.Width - TableSpacing, e.Bounds.Height))
                                Case QDTable.FieldType.BinaryField
                                    desc = "  (b" & prec & ") " & desc
                                    e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                    New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                    e.Bounds.Width - TableSpacing, e.Bounds.Height))

                                Case QDTable.FieldType.DateField
                                    desc = "  (D) " & desc
                                    e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                    New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                    e.Bounds.Width - TableSpacing, e.Bounds.Height))

                                Case QDTable.FieldType.BooleanField
                                    desc = "  (B) " & desc
                                    e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                    New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                    e.Bounds.Width - TableSpacing, e.Bounds.Height))

                                Case Else
                                    desc = "  (N" & prec & ") " & desc
                                    e.Graphics.DrawString(desc, e.Font, ThisBrush, _
                                                    New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                                    e.Bounds.Width - TableSpacing, e.Bounds.Height))

                            End Select
                        End If
                    Else
                        ' With no type data loaded, only the description is drawn, in black.
                        e.Graphics.DrawString(desc, e.Font, BlackBrush, _
                                   New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, _
                                   e.Bounds.Width - TableSpacing, e.Bounds.Height))

                    End If


                    If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP _
                    Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
                        e.Graphics.DrawString(CurrentText, e.Font, BlackBrush, _
                                            New RectangleF(e.Bounds.X + 20, e.Bounds.Y, _
                                            e.Bounds.Width, e.Bounds.Height))
                    Else
                        e.Graphics.DrawString(CurrentText, e.Font, BlackBrush, _
                                          New RectangleF(e.Bounds.X, e.Bounds.Y, _
                                          e.Bounds.Width, e.Bounds.Height))
                    End If


                End If
            End If

ExitThisSub:
            e.DrawFocusRectangle()
            ' Scrolling changes TopIndex. Since this runs on every item draw, the relationship
            ' lines are redrawn once after a scroll rather than on every row.
            If LastTop <> ListBox1.TopIndex Then
                DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)
            End If
            LastTop = ListBox1.TopIndex
            If e.Bounds.Top < 5 Then

            End If
        Catch ex As Exception
            ' An exception ends drawing of this row silently.
            If ExqlINI.Debug Then

            End If
        End Try

    End Sub

    Private Sub ListBox1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragEnter
        ' Only a field dragged from a table box (the TnFnPair that MouseDown sends) is accepted, as
        ' a copy; other data gets no drop.
        e.Effect = If(e.Data.GetDataPresent(GetType(TnFnPair)), DragDropEffects.Copy, DragDropEffects.None)
    End Sub



    ''' <summary>
    ''' Handles a field dropped onto this list. The dragged field is read from the shared tfpair
    ''' filled by the source box's MouseDown, not from e.Data. The row under the drop point gives
    ''' the target field, and a relationship is added unless source and target are the same table.
    ''' </summary>
    Private Sub ListBox1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragDrop

        Dim Index As Integer
        ' Determine which item was selected when the drag-and 
        ' drop operation occured by looking up the y point
        ' at which the drop occured.
        Dim P As Point

        ' The drop point arrives in screen coordinates and is converted to list coordinates before
        ' the row lookup.
        P.X = e.X
        P.Y = e.Y
        ' Map the y point which occurred on the form to a point
        ' in the listbox
        Index = ListBox1.IndexFromPoint(ListBox1.PointToClient(P)) + 1  'copy it to the listbox on the summary table
        If Index = 0 Then Exit Sub ' dropped below the last row: there is no field to join to
        AttachField2 = ListBox1.Items(Index - 1) ' minus 1 because index is an ordinal number
        ' tempAttachField1 holds the name of the field the source box's MouseDown started
        ' dragging.
        AttachField1 = tempAttachField1
        'if we are dragging from the same item, then don't add a relationship
        If tfpair.TableGUID = TableID Then
        Else
            ' Links the source table and field to this table and the field under the drop point,
            ' with join type "Standard".
            ThisQuery.AddRelationship(tfpair.TableGUID, TableID, tfpair.TableName, Label1.Text, tfpair.FieldName, AttachField2, "Standard")
        End If

        DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)

        ' Both SQL texts are rebuilt from the host five levels up, so they include the new
        ' relationship.
        BuildSQLStatement(Parent.Parent.Parent.Parent.Parent)
        BuildEXQSQLStatement(Parent.Parent.Parent.Parent.Parent)


    End Sub


    ''' <summary>
    ''' A single press on a field fills the shared tfpair with its name, table, GUID, precision,
    ''' description and type, then starts a copy drag. A drop on another box's list reads these
    ''' values back.
    ''' </summary>
    Private Sub ListBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDown

        Try
            ' The second press of a double-click starts no drag, so ListBox1_DoubleClick can add
            ' the field instead.
            If e.Clicks <> 2 Then ' let the other handler take care of the doubleclick

                ' I didn't choose selected index because you seem to get stuck on the first item.  Don't know why.

                Try

                    Dim p As Point
                    Dim myIndex As Integer

                    p.X = e.X
                    p.Y = e.Y
                    ' e is already in list coordinates. IndexFromPoint returns -1 when the press
                    ' is below the last row.
                    Dim i As Integer = ListBox1.IndexFromPoint(p)
                    myIndex = i
                    ' Precision is looked up by the selected item's name, so it still finds the
                    ' right slot when the list is sorted or filtered.
                    Dim OrigIndex As Integer = OriginalIndex(ListBox1.SelectedItem)
                    If myIndex < 0 Then myIndex = 0 ' avoid scenarios where the user clicks after the end of the list
                    If myIndex <= ListBox1.Items.Count - 1 Then
                        ' hang on to the original values in a common object currently called tfpair
                        If tfpair Is Nothing Then tfpair = New TnFnPair
                        tfpair.FieldName = ListBox1.Items(myIndex)
                        tfpair.TableName = Label1.Text
                        tfpair.TableGUID = TableID
                        tfpair.FieldPrecision = FieldPrecision(OrigIndex)
                        tempAttachField1 = ListBox1.Items(myIndex)
                        If Descriptions Is Nothing Then
                            tfpair.Description = ""
                        Else
                            ' Description and type are found by the selected item's name through
                            ' OriginalIndex. The SelectedIndex bound checks fall back to an empty
                            ' description or the Unknown type.
                            If ListBox1.SelectedIndex > Descriptions.GetUpperBound(0) Then
                                tfpair.Description = ""
                            Else

                                tfpair.Description = Descriptions(OriginalIndex(ListBox1.Items(ListBox1.SelectedIndex)))

                            End If
                        End If
                        If ListBox1.SelectedIndex > FieldType.GetUpperBound(0) Then
                            tfpair.FieldType = QDTable.FieldType.Unknown
                        Else
                            tfpair.FieldType = FieldType(OriginalIndex(ListBox1.Items(ListBox1.SelectedIndex)))
                        End If
                        ' DoDragDrop returns only after the drag ends, so the redraw below runs
                        ' after any drop has added its relationship.
                        ListBox1.DoDragDrop(tfpair, DragDropEffects.Copy)
                    End If

                    DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)

                Catch ex As Exception
                End Try

            End If
        Catch ex As Exception
            MsgBox("A Critical Error has occured drawing the table", MsgBoxStyle.Critical, "Error in ListBox1_MouseDown event")
            If ExqlINI.Debug Then

            End If
        End Try

    End Sub


    ''' <summary>
    ''' Maps a displayed field name to its slot in FieldNames, and so in all the parallel arrays. It
    ''' uses an exact, case-sensitive comparison and returns the first match, or -1 if none matches.
    ''' For example, with FieldNames {"A","C","B"}, sorted row "C" maps to 1.
    ''' </summary>
    Private Function OriginalIndex(ByVal SearchFieldname As String) As Integer
        Dim y As Integer
        For y = 0 To FieldNames.GetUpperBound(0)
            If FieldNames(y) = SearchFieldname Then
                Return y
            End If
        Next
        Return -1 ' return a "not found" status
    End Function

    ''' <summary>
    ''' Adds the double-clicked field to the query's selected fields, using the table title,
    ''' "(none)", True, an empty string and "Group By", plus the field's type, precision and
    ''' description. Any exception is swallowed, for example when nothing is selected and
    ''' OriginalIndex returns -1.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Try
            Dim y As Integer
            Dim IndexToField As Integer = OriginalIndex(ListBox1.SelectedItem)
            ' If the field lies beyond the type array, Unknown is passed as its type.
            If IndexToField > FieldType.GetUpperBound(0) Then
                ThisQuery.AddSelectedField(Label1.Text, ListBox1.SelectedItem, "(none)", True, "", "Group By", QDTable.FieldType.Unknown, FieldPrecision(IndexToField), Descriptions(IndexToField))

            Else
                ThisQuery.AddSelectedField(Label1.Text, ListBox1.SelectedItem, "(none)", True, "", "Group By", FieldType(IndexToField), FieldPrecision(IndexToField), Descriptions(IndexToField))

            End If


            y = ThisQuery.QDSelectedFields.GetUpperBound(0)
            RefillSelectedFields(Parent.Parent.Parent.Parent.Parent)
            ' Drops the shared drag payload after the field is added, and marks the query as
            ' changed.
            tfpair = Nothing
            gQueryChanged = True
        Catch ex As Exception


        End Try


    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        'remove this table from the QTable
        Dim t As String = Label1.Text
        ' Titles use the same "  (" suffix as list items, so only the text before it is passed as
        ' the table name.
        If t.IndexOf("  (") > 0 Then

            t = t.Substring(0, t.IndexOf("  ("))
        End If
        ' The table is removed by both name and GUID, and then the selected fields and
        ' relationship lines are redrawn without it.
        ThisQuery.RemoveTable(t, TableID)

        RefillSelectedFields(Parent.Parent.Parent.Parent.Parent)
        DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)

        ' Dispose waits until the menu's click is done: the title's mouse-up that follows it under
        ' Mono walks the Parent chain, which is no longer available once the control is disposed.
        Me.BeginInvoke(New MethodInvoker(AddressOf Dispose))

    End Sub


    ''' <summary>
    ''' Stretches img across the whole title bar and then writes the title in white bold at offset
    ''' (3,1). If img is Nothing (the bitmap file is missing), only the title is written.
    ''' </summary>
    Private Sub Label1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label1.Paint


        ' wrap everything in a try/catch
        Try

            'a run every time the title bar is painted.
            Dim r As New Rectangle()
            ' The rectangle covers the whole label, so img is stretched to the title bar's current
            ' size.
            r.X = 0
            r.Y = 0
            r.Width = Label1.Width
            r.Height = Label1.Height

            If img Is Nothing Then
                If ExqlINI.Debug Then
                    EXQL.AddtoEventLog("Label1_Paint: img is Nothing")
                End If
            Else
                e.Graphics.DrawImage(img, r)
            End If

            'Draw title text 
            Dim szTitle As String
            szTitle = Label1.Text

            'Set up paint
            Const FontSize As Single = 8.0
            Dim TitleFont As New Font("Trebuchet MS", FontSize, FontStyle.Bold)
            Dim Brush As New SolidBrush(Color.White)
            Dim TextX As Single = 3.0, TextY As Single = 1.0, TextWidth As Single = Label1.Width - 3, TextHeight As Single = Label1.Height
            Dim TextRect As New RectangleF(TextX, TextY, TextWidth, TextHeight)
            Dim sFormat1 As New StringFormat
            sFormat1.Alignment = StringAlignment.Near
            e.Graphics.DrawString(szTitle, TitleFont, Brush, TextRect, sFormat1)
            ' Released here: under Mono a font finalized on the finalizer thread while a paint runs crashes GDI+.
            TitleFont.Dispose() : Brush.Dispose() : sFormat1.Dispose()
            ' Label2 is kept as wide as the area the title text is drawn in, which is the label
            ' width less 3 px.
            Label2.Width = TextWidth
        Catch ex As Exception
            MsgBox("A Critical Error has occured drawing the table" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Error in Label1_Paint event")
            If ExqlINI.Debug Then
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts a corner-grip resize. It takes the same QDTables snapshot as the title press, so
    ''' IndexToQueryTables points at this table before any move writes a size.
    ''' </summary>
    Private Sub MyCornerDrager_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyCornerDrager.MouseDown

        Try
            moveit = True
            Dim y As Integer
            For y = 0 To ThisQuery.QDTables.GetUpperBound(0)

                If ThisQuery.QDTables(y).Id = TableID Then
                    Dim Lt_Corner As New Point
                    Lt_Corner.X = Me.Left
                    Lt_Corner.Y = Me.Top

                    ThisQuery.QDTables(y).TLCorner = Lt_Corner
                    ThisQuery.QDTables(y).Width = Me.Width
                    ThisQuery.QDTables(y).Height = Me.Height
                    IndexToQueryTables = y
                End If
            Next
        Catch ex As Exception
            MsgBox("A Critical Error has occured drawing the table", MsgBoxStyle.Critical, "Error in MyCornerDrager_MouseDown event")
            If ExqlINI.Debug Then

            End If
        End Try

    End Sub


    ''' <summary>
    ''' Ends the grip resize and marks the query as changed.
    ''' </summary>
    Private Sub MyCornerDrager_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyCornerDrager.MouseUp
        moveit = False
        gQueryChanged = True
    End Sub

    ''' <summary>
    ''' e gives the cursor's offset from the grip's origin, which is added directly to the width and
    ''' height. For example, a 200 px wide box with e.X = 6 becomes 206 px wide.
    ''' </summary>
    Private Sub MyCornerDrager_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyCornerDrager.MouseMove

        Try
            If moveit Then

                Dim NeedsRefresh As Boolean = False

                ' The condition reduces to e.X > 0 or e.Y > 0, so a repaint is forced only when
                ' the box grows in some direction.
                If e.X + Me.Width > Me.Width Or e.Y + Me.Height > Me.Height Then NeedsRefresh = True

                Me.Height = e.Y + Me.Height
                Me.Width = e.X + Me.Width
                ' Sizes are floored at 20 px wide and 40 px high.
                If Me.Width < 20 Then Me.Width = 20
                If Me.Height < 40 Then Me.Height = 40

                If NeedsRefresh Then Me.Refresh()
                ' The new size is written to the cached QDTables entry without checking its Id.
                ThisQuery.QDTables(IndexToQueryTables).Width = Me.Width
                ThisQuery.QDTables(IndexToQueryTables).Height = Me.Height
                DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)

            End If

        Catch ex As Exception
            MsgBox("A Critical Error has occured drawing the table", MsgBoxStyle.Critical, "Error in MyCornerDrager_MouseMove event")
            If ExqlINI.Debug Then

            End If
        End Try

    End Sub
    ''' <summary>
    ''' Toggles alphabetical order of the field list. Sorting sets ListBox.Sorted, and DrawItem maps
    ''' rows back to their fields by name. Turning sorting off does not reorder the items, so the
    ''' list is rebuilt from the table entry's FieldNames in their stored order.
    ''' </summary>
    Private Sub mnu_Sorted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Sorted.Click

        Dim y As Integer

        If mnu_Sorted.Checked = True Then ' use the click character of this menu item as a toggle switch
            mnu_Sorted.Checked = False
            ListBox1.Sorted = False


            Me.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor appear before the list is refilled.
            System.Windows.Forms.Application.DoEvents()

            ' if the fieldnames is empty then this was a pre 10/7/05 query table so get more fields
            If ThisQuery.QDTables(IndexToQueryTables).FieldNames Is Nothing Then
                ' The title text is passed as the table whose fields are fetched. The second check
                ' catches a fetch that still produced no names.
                GetServerFieldNames(Label1.Text)
            End If
            If ThisQuery.QDTables(IndexToQueryTables).FieldNames Is Nothing Then
                MsgBox("No field names were retrieved from that table")
            Else
                ListBox1.Items.Clear()
                For y = 0 To ThisQuery.QDTables(IndexToQueryTables).FieldNames.GetUpperBound(0)
                    ListBox1.Items.Add(ThisQuery.QDTables(IndexToQueryTables).FieldNames(y))
                Next
            End If


        Else
            mnu_Sorted.Checked = True
            ListBox1.Sorted = True
        End If
        Me.Cursor = Cursors.Default

        ' repaint the table prviews when you sort that table
        DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)
    End Sub

    ''' <summary>
    ''' Reloads this table's fields from the server. It clears the search and the sort, fetches the
    ''' fields into ThisQuery's QDAvail arrays, copies them into this table's QDTables entry, and
    ''' then rebuilds the list and the local parallel arrays one field at a time in server order.
    ''' </summary>
    Private Sub mnu_RefreshFieldNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_RefreshFieldNames.Click
        Try
            txt_SearchFor.Text = ""
            mnu_Sorted.Checked = False ' use the click character of this menu item as a toggle switch
            ListBox1.Sorted = False

            Me.Cursor = Cursors.WaitCursor
            GetServerFieldNames(Label1.Text)

            ' The local arrays are cleared so the Set and Add calls below start new one-slot
            ' arrays instead of appending to the old field list.
            Keyfields = Nothing
            FieldType = Nothing
            FieldNames = Nothing
            FieldPrecision = Nothing
            Descriptions = Nothing

            ' and do the same code as the getserverfieldnames function
            ' copy the field names into the Query Table object
            ReDim ThisQuery.QDTables(IndexToQueryTables).FieldNames(ThisQuery.QDAvailFields.GetUpperBound(0))
            ReDim ThisQuery.QDTables(IndexToQueryTables).F_Description(ThisQuery.QDAvailFieldsDescription.GetUpperBound(0))
            ReDim ThisQuery.QDTables(IndexToQueryTables).F_Precision(ThisQuery.QDAvailFieldsPrecision.GetUpperBound(0))
            ReDim ThisQuery.QDTables(IndexToQueryTables).FieldTypes(ThisQuery.QDAvailFieldsType.GetUpperBound(0)) '  more flexible
            Dim y As Integer
            For y = 0 To ThisQuery.QDAvailFields.GetUpperBound(0)
                ' Each copy has its own Try, so a shorter source array leaves the remaining slots
                ' at default values instead of ending the loop.
                Try
                    ThisQuery.QDTables(IndexToQueryTables).FieldNames(y) = ThisQuery.QDAvailFields(y)
                Catch ex As Exception


                End Try
                ' Description is holding a database field comment
                Try
                    ThisQuery.QDTables(IndexToQueryTables).F_Description(y) = ThisQuery.QDAvailFieldsDescription(y)
                Catch ex As Exception

                End Try
                Try
                    ThisQuery.QDTables(IndexToQueryTables).F_Precision(y) = ThisQuery.QDAvailFieldsPrecision(y)
                Catch ex As Exception

                End Try
                Try
                    ThisQuery.QDTables(IndexToQueryTables).FieldTypes(y) = ThisQuery.QDAvailFieldsType(y)
                Catch ex As Exception

                End Try
            Next y

            If ThisQuery.QDTables(IndexToQueryTables).FieldNames Is Nothing Then
                MsgBox("No field names were retrieved from that table")
                Exit Sub
            Else
                ListBox1.Items.Clear()
                ' Added Jan, 2008 for new keyfield array
                ThisQuery.QDTables(IndexToQueryTables).KeyFields = Nothing
                ThisQuery.QDTables(IndexToQueryTables).FieldTypes = Nothing ' the types are added again below, one per field
                For y = 0 To ThisQuery.QDTables(IndexToQueryTables).FieldNames.GetUpperBound(0)
                    ListBox1.Items.Add(ThisQuery.QDTables(IndexToQueryTables).FieldNames(y))
                    SetFieldNames(ThisQuery.QDTables(IndexToQueryTables).FieldNames(y))
                    SetFieldPrecision(ThisQuery.QDTables(IndexToQueryTables).F_Precision(y))
                    SetFieldDescriptions(ThisQuery.QDTables(IndexToQueryTables).F_Description(y))
                    ' Without key data the local array still gets one False per field, but the
                    ' table entry's KeyFields stays Nothing.
                    If Not ThisQuery.QDAvailFieldsKey Is Nothing Then
                        If ThisQuery.QDAvailFieldsKey(y) Then
                            AddKeyField(True)
                            ThisQuery.QDTables(IndexToQueryTables).AddKeyField(True)
                        Else
                            AddKeyField(False)
                            ThisQuery.QDTables(IndexToQueryTables).AddKeyField(False)
                        End If
                    Else
                        AddKeyField(False)
                    End If

                    If Not ThisQuery.QDAvailFieldsType Is Nothing Then

                        ' Each recognised type is appended to both the local array and the table
                        ' entry. Any other value becomes Unknown in both.
                        Select Case ThisQuery.QDAvailFieldsType(y)
                            Case QDTable.FieldType.BinaryField
                                Me.SetFieldType(QDTable.FieldType.BinaryField)
                                ThisQuery.QDTables(IndexToQueryTables).SetFieldType(QDTable.FieldType.BinaryField)

                            Case QDTable.FieldType.NumberField
                                Me.SetFieldType(QDTable.FieldType.NumberField)
                                ThisQuery.QDTables(IndexToQueryTables).SetFieldType(QDTable.FieldType.NumberField)

                            Case QDTable.FieldType.TextField
                                Me.SetFieldType(QDTable.FieldType.TextField)
                                ThisQuery.QDTables(IndexToQueryTables).SetFieldType(QDTable.FieldType.TextField)

                            Case QDTable.FieldType.BooleanField
                                Me.SetFieldType(QDTable.FieldType.BooleanField)
                                ThisQuery.QDTables(IndexToQueryTables).SetFieldType(QDTable.FieldType.BooleanField)

                            Case QDTable.FieldType.DateField
                                Me.SetFieldType(QDTable.FieldType.DateField)
                                ThisQuery.QDTables(IndexToQueryTables).SetFieldType(QDTable.FieldType.DateField)

                            Case Else
                                Me.SetFieldType(QDTable.FieldType.Unknown)
                                ThisQuery.QDTables(IndexToQueryTables).SetFieldType(QDTable.FieldType.Unknown)


                        End Select
                    Else
                        ' Without type data only the table entry gets Unknown. The local FieldType
                        ' stays Nothing, so DrawItem shows descriptions without type tags.
                        ThisQuery.QDTables(IndexToQueryTables).SetFieldType(QDTable.FieldType.Unknown)
                    End If 'If Not ThisQuery.QDAvailFieldsType Is Nothing Then


                Next
            End If 'If ThisQuery.QDTables(IndexToQueryTables).FieldNames Is Nothing Then


        Catch ex As Exception
            MsgBox("A Critical Error has occured drawing the table", MsgBoxStyle.Critical, "Error in mnu_RefreshFieldNames_Click event")
            If ExqlINI.Debug Then

            End If
        End Try
    End Sub


    ''' <summary>
    ''' The edge or corner under the cursor, chosen on hover and used while the mouse is held down.
    ''' None means the cursor is away from the edges.
    ''' </summary>
    Public Enum resizePos
        None = -1
        Left = 0
        Right = 1
        Top = 2
        Bottom = 3
        NWSE = 4
    End Enum

    ''' <summary>
    ''' Without the button down, it picks the resize zone under the cursor and sets the matching
    ''' cursor. With the button down, it resizes from the size, location and screen cursor position
    ''' saved by Q_Table_MouseDown, then stores the new size in the QDTables entry and redraws the
    ''' relationship lines.
    ''' </summary>
    Private Sub Q_Table_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Try
            If Not MDown Then
                ' Zones are tested in order: left 0 to 5 px, the bottom-right 8 px square, right 5
                ' px, top 5 px, bottom 5 px. In a 200x100 box, (196,95) is NWSE because the corner
                ' comes before Right, while (196,50) is Right.
                If e.X >= 0 And e.X <= 5 Then
                    Me.Cursor = System.Windows.Forms.Cursors.SizeWE
                    RPos = resizePos.Left
                ElseIf e.X <= Me.Width And e.X >= Me.Width - 8 And e.Y <= Me.Height And e.Y >= Me.Height - 8 Then
                    Me.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                    RPos = resizePos.NWSE
                ElseIf e.X <= Me.Width And e.X >= Me.Width - 5 Then
                    Me.Cursor = System.Windows.Forms.Cursors.SizeWE
                    RPos = resizePos.Right
                ElseIf e.Y >= 0 And e.Y <= 5 Then
                    Me.Cursor = System.Windows.Forms.Cursors.SizeNS
                    RPos = resizePos.Top
                ElseIf e.Y <= Me.Height And e.Y >= Me.Height - 5 Then
                    Me.Cursor = System.Windows.Forms.Cursors.SizeNS
                    RPos = resizePos.Bottom
                Else
                    If Not MDown Then
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        RPos = resizePos.None
                    End If
                End If

            End If


            ' Screen cursor deltas are used instead of e, because e moves with the control while
            ' it is being resized or relocated.
            If MDown Then
                Select Case RPos
                    Case resizePos.Left
                        ' The new left edge is the cursor's screen X less the form's left, and the
                        ' width shrinks by the same amount so the right edge stays put. For
                        ' example, with start X 100, width 200, form left 50 and cursor 170, X
                        ' becomes 120 and width 180, so the right edge stays at 300. This is
                        ' applied only while the width stays above 50 and X above 1.
                        If StartSize.Width - (Cursor.Position.X - StartLocation.X) + Me.FindForm.Left > 50 Then
                            If StartLocation.X + (Cursor.Position.X - StartLocation.X) - Me.FindForm.Left > 1 Then
                                Me.Location = New Point(StartLocation.X + (Cursor.Position.X - StartLocation.X) - Me.FindForm.Left, StartLocation.Y)
                                Me.Width = StartSize.Width - (Cursor.Position.X - StartLocation.X) + Me.FindForm.Left
                            End If
                        End If

                    ' The width and height grow by the cursor's screen movement since the press,
                    ' floored at 50 and 40.
                    Case resizePos.NWSE
                        Me.Width = StartSize.Width + (Cursor.Position.X - CursorPos.X)
                        Me.Height = StartSize.Height + (Cursor.Position.Y - CursorPos.Y)
                        If Me.Width < 50 Then Me.Width = 50
                        If Me.Height <= 40 Then Me.Height = 40

                    Case resizePos.Right
                        Me.Width = StartSize.Width + (Cursor.Position.X - CursorPos.X)
                        If Me.Width < 50 Then Me.Width = 50

                    Case resizePos.Top
                        ' The top edge follows the cursor and the bottom stays fixed, only while
                        ' the height stays above 30 and the top above 1. For example, with start Y
                        ' 60 and height 100, moving up 20 gives Y 40 and height 120.
                        If StartSize.Height - (Cursor.Position.Y - CursorPos.Y) > 30 Then
                            If StartLocation.Y + (Cursor.Position.Y - CursorPos.Y) > 1 Then
                                Me.Location = New Point(StartLocation.X, StartLocation.Y + (Cursor.Position.Y - CursorPos.Y))
                                Me.Height = StartSize.Height - (Cursor.Position.Y - CursorPos.Y)
                            End If
                        End If

                    Case resizePos.Bottom
                        Me.Height = StartSize.Height + (Cursor.Position.Y - CursorPos.Y)
                        If Me.Height <= 40 Then Me.Height = 40
                End Select

                Dim NeedsRefresh As Boolean = False

                ' As with the corner grip, this forces a repaint whenever e.X or e.Y is positive.
                If e.X + Me.Width > Me.Width Or e.Y + Me.Height > Me.Height Then NeedsRefresh = True
                If NeedsRefresh Then Me.Refresh()
                ' If writing through the cached index fails, the handler rescans QDTables for this
                ' TableID to repair IndexToQueryTables, and the size is stored on the next move.
                Try
                    ThisQuery.QDTables(IndexToQueryTables).Width = Me.Width
                    ThisQuery.QDTables(IndexToQueryTables).Height = Me.Height
                    DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)
                Catch ex As Exception

                    Dim y As Integer
                    For y = 0 To ThisQuery.QDTables.GetUpperBound(0)
                        If ThisQuery.QDTables(y).Id = TableID Then
                            IndexToQueryTables = y
                        End If
                    Next
                End Try
            End If

            ' trying to free up memory on scroll
            GC.Collect()
            GC.WaitForPendingFinalizers() ' GDI+ objects finalized while this thread paints corrupt libgdiplus' heap under Mono

        Catch ex As Exception
            MsgBox("A Critical Error has occured drawing the table", MsgBoxStyle.Critical, "Error in Q_Table_MouseMove event")
            If ExqlINI.Debug Then

            End If
        End Try

    End Sub

    ''' <summary>
    ''' Only the left button starts a resize, saving the screen cursor, size and location that the
    ''' move handler measures from. A press away from the edges leaves RPos None, so later moves
    ''' resize nothing.
    ''' </summary>
    Private Sub Q_Table_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            CursorPos = Cursor.Position
            StartSize = Me.Size
            StartLocation = Me.Location
            MDown = True
        End If
    End Sub

    ''' <summary>
    ''' Ends the resize and resets the cursor and zone so the next hover chooses a zone afresh.
    ''' </summary>
    Private Sub Q_Table_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If MDown Then
            MDown = False
            Me.Cursor = System.Windows.Forms.Cursors.Default
            RPos = resizePos.None
        End If
    End Sub

    ''' <summary>
    ''' RPos is set on hover, and MDown records the pressed state. CursorPos is the screen cursor at
    ''' the press, and StartSize and StartLocation are the box's size and location at the press.
    ''' </summary>
    Dim RPos As resizePos
    Dim MDown As Boolean = False
    Dim CursorPos As New Point()
    Dim StartSize As New Size()
    Dim StartLocation As New Point()
    Public AllItems As ListBox.ObjectCollection

    Private Sub mnu_ChangeLib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ChangeLib.Click

        ' We have to show the library selector for this table
        ' need to pull the existing library name from Label1.Text and swap it with the chosen library
        ' Identify fields with the library name and swap that just like replace.

        Try
            Dim frmUseTheseLibz As New frm_LibSelect
            frmUseTheseLibz.ShowDialog()
            ' The chooser returns its choice in Tag. An empty Tag ends the handler without
            ' changes.
            If frmUseTheseLibz.Tag = "" Then Exit Sub
            Dim NewLib As String = frmUseTheseLibz.Tag
            Dim SearchString1 As String
            Dim SearchString2 As String
            Dim Searchparts As String()
            ' The table name is split on "." to find the part to replace. SearchString1 is the old
            ' qualified name to look for, and SearchString2 is the same name under the new library
            ' or database.
            Searchparts = ThisQuery.QDTables(IndexToQueryTables).TableName.Split(".")
            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
                If Searchparts.GetUpperBound(0) > 0 Then
                    ' For example, "Sales.dbo.Orders" with "Archive" chosen gives SearchString1
                    ' "Sales.dbo.Orders" and SearchString2 "Archive.dbo.Orders".
                    SearchString1 = Searchparts(0) & "." & Searchparts(1) & "." & Searchparts(2)
                    SearchString2 = NewLib & "." & Searchparts(1) & "." & Searchparts(2)
                    ThisQuery.QDTables(IndexToQueryTables).TableName = NewLib & "." & Searchparts(1) & "." & Searchparts(2)
                End If
            Else
                If Searchparts.GetUpperBound(0) > 0 Then
                    Dim Subparts As String()
                    ' The search strings use only the text before the first space of the second
                    ' part, but the table name keeps that whole part. For example, "LIB1.ORDERS X"
                    ' becomes "NEWLIB.ORDERS X", with SearchString1 "LIB1.ORDERS" and
                    ' SearchString2 "NEWLIB.ORDERS". Parts after the second are dropped.
                    Subparts = Searchparts(1).Split(" ")

                    SearchString1 = Searchparts(0) & "." & Subparts(0)
                    SearchString2 = NewLib & "." & Subparts(0)
                    ThisQuery.QDTables(IndexToQueryTables).TableName = NewLib & "." & Searchparts(1)
                Else
                    Dim Subparts As String()
                    Subparts = Searchparts(0).Split(" ")

                    ' An unqualified name gains the prefix. For example, "ORDERS" becomes
                    ' "NEWLIB.ORDERS".
                    SearchString1 = Subparts(0)
                    SearchString2 = NewLib & "." & Subparts(0)
                    ThisQuery.QDTables(IndexToQueryTables).TableName = NewLib & "." & Subparts(0)
                End If
            End If

            Label1.Text = ThisQuery.QDTables(IndexToQueryTables).TableName

            ' then replace the selected fields with this new library name
            If Not ThisQuery.QDSelectedFields Is Nothing Then
                For Each F_Field As QDSelectedField In ThisQuery.QDSelectedFields
                    ' A table name is changed only on an exact match. For table "(none)", the old
                    ' name is replaced as a substring inside the field name text.
                    If F_Field.TableName = SearchString1 Then F_Field.TableName = SearchString2
                    If F_Field.TableName = "(none)" Then F_Field.FieldName = F_Field.FieldName.Replace(SearchString1, SearchString2)

                    If Not F_Field.QDFieldCriteria Is Nothing Then

                        For y As Integer = 0 To F_Field.QDFieldCriteria.GetUpperBound(0) - 1
                            If Not F_Field.QDFieldCriteria(y).ExpString Is Nothing Then
                                ' Criteria expressions get the same substring replacement of the
                                ' old qualified name.
                                If F_Field.QDFieldCriteria(y).ExpString.Length > 0 Then F_Field.QDFieldCriteria(y).ExpString = F_Field.QDFieldCriteria(y).ExpString.Replace(SearchString1, SearchString2)

                            End If
                        Next
                    End If
                Next
            End If

            ' followed by all realtionships refering to this table
            If Not ThisQuery.QDRelationships Is Nothing Then
                For Each F_Relation As QDRelationship In ThisQuery.QDRelationships
                    ' Relationships are changed only on an exact match of either table name.
                    If F_Relation.Table1 = SearchString1 Then F_Relation.Table1 = SearchString2
                    If F_Relation.Table2 = SearchString1 Then F_Relation.Table2 = SearchString2
                Next
            End If
            RefillSelectedFields(Parent.Parent.Parent.Parent.Parent)
            tfpair = Nothing
            gQueryChanged = True

        Catch ex As Exception
            MsgBox("Error trying to change table's " & _
                   "Library" & vbCrLf & vbCrLf & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the list from FieldNames, keeping the names that contain the search text regardless
    ''' of case. For each kept name it copies the key flag, type and precision into the Filtered
    ''' arrays at the row's display position, which DrawItem then reads by e.Index.
    ''' </summary>
    Private Sub txt_SearchFor_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_SearchFor.EditValueChanged

        Try

            If ExqlINI.Debug Then

            End If
            If Filter = txt_SearchFor.Text Then
                ' nothing to do
                Exit Sub
            End If
            ' Filtering is refused while sorted, because the Filtered arrays follow FieldNames
            ' order and DrawItem reads them by displayed row. That only lines up when the list is
            ' unsorted.
            If txt_SearchFor.Text.Length > 0 And mnu_Sorted.Checked Then
                MsgBox("You must un-check the sorted option to use this filter", MsgBoxStyle.Information, "Sort and Filter not allowed together")
                txt_SearchFor.Text = ""
                Exit Sub
            End If


            If ExqlINI.Debug Then
            End If
            ' clear exising filtered item array
            Dim LastFilteredIndex As Integer

            If txt_SearchFor.Text.Length >= 0 Then
                Filter = txt_SearchFor.Text.ToUpper
            End If

            ' The search text turns red while a filter is in force.
            If Filter = "" Then
                txt_SearchFor.ForeColor = SystemColors.ActiveCaptionText
            Else
                txt_SearchFor.ForeColor = Color.Red
            End If

            If ExqlINI.Debug Then

            End If
            Me.Cursor = Cursors.WaitCursor
            ' BeginUpdate holds back repaints while the list is cleared and refilled. EndUpdate
            ' below releases them.
            ListBox1.BeginUpdate()
            ListBox1.Items.Clear()

            Dim i As Integer
            ' The Filtered* arrays are grown with ReDim Preserve and never shrunk here. When a
            ' filter matches fewer fields than the previous one, the slots past LastFilteredIndex keep
            ' their old values.
            LastFilteredIndex = -1
            For i = 0 To FieldNames.GetUpperBound(0)
                If ExqlINI.Debug Then

                End If
                Try
                    ' An empty filter matches every name, because IndexOf of an empty string
                    ' returns 0. For example, "no" becomes "NO" and keeps both "CUSTNO" and
                    ' "Notes".
                    If FieldNames(i).ToUpper.IndexOf(Filter) > -1 Then
                        If ExqlINI.Debug Then
                        End If
                        LastFilteredIndex += 1

                        ' If an array is shorter than FieldNames, the exception skips the
                        ' remaining copies for this field, but the name is still added to the
                        ' list.
                        Try
                            ReDim Preserve FilteredFieldTypes(LastFilteredIndex)
                            ReDim Preserve FilteredFieldPrecision(LastFilteredIndex)
                            ReDim Preserve FilteredKeyFields(LastFilteredIndex)
                            FilteredKeyFields(LastFilteredIndex) = Keyfields(i)
                            FilteredFieldTypes(LastFilteredIndex) = FieldType(i)
                            FilteredFieldPrecision(LastFilteredIndex) = FieldPrecision(i)
                        Catch ex As Exception

                        End Try
                        ListBox1.Items.Add(FieldNames(i))
                        If ExqlINI.Debug Then
                        End If


                    End If

                Catch ex As Exception

                End Try
            Next

            ListBox1.EndUpdate()
            Me.Cursor = Cursors.Default
            Me.Refresh()
            ' The list's rows have changed, so the relationship lines are redrawn.
            DrawAllRelationships(Parent.Parent.Parent.Parent.Parent, Parent)
        Catch ex As Exception
            MsgBox("An error occured in the search box" & ex.Message, MsgBoxStyle.Information, "Error in search")
            txt_SearchFor.Text = ""
            If ExqlINI.Debug Then
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each time the pointer enters the title, a new ToolTip is created that shows the full title
    ''' text for five seconds, reappearing after half a second.
    ''' </summary>
    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Dim MyTip As ToolTip
        Try
            MyTip = New ToolTip
            MyTip.AutoPopDelay = 5000
            MyTip.InitialDelay = 1000 ' had to set this back because it crashed the app on the startup scripts
            MyTip.ReshowDelay = 500
            MyTip.ShowAlways = True

            ' Set up the ToolTip text for the Object.
            MyTip.SetToolTip(Me.Label1, Me.Label1.Text)
        Catch ex As Exception

            Exit Sub
        End Try


    End Sub

End Class
