' Module-level helpers for the query designer form. They build JOIN conditions from the query's
' stored relationships, copy selected fields between ThisQuery and the form's tree list in both
' directions, reload the parameter list, and paint relationship lines between the table panels.
' All of them work on shared module state: ThisQuery, ThisConnection, RelCol, TabFieldDelim,
' LineCounter, MyLines and myPen. SaveQueryChanges and RefillSelectedFields use the same tree
' column layout: 0 ID, 1 type letter, 2 display text, 3 table, 4 to 7 group/sort/visible, 8 to 13
' criteria, 14 alias and 15 description. Both refill routines rebuild the SQL text only after the
' tree has been reloaded.
#Region " Imports "

Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Data.OracleClient
Imports JalveMex
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports
Imports DevExpress.XtraTreeList.Nodes

#End Region

Partial Module GlobalVariables
#Region " Public Variables "


#End Region

    ''' <summary>
    ''' Scans RelCol linearly from index 1, because a VB Collection is one-based, and compares each
    ''' item with id. An empty RelCol returns False, so every relationship counts as new.
    ''' </summary>
    Public Function IsRelationshipAlreadyPresent(ByVal id As String) As Boolean
        Dim i As Integer

        For i = 1 To RelCol.Count
            If RelCol.Item(i) = id Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns the concatenated join conditions for every relationship linking t1 and t2 in either
    ''' direction that RelCol has not yet recorded, or an empty string if none match.
    ''' </summary>
    Public Function AddAnyOtherRelationships(ByVal t1 As String, ByVal t2 As String, ByVal startfrom As Integer)
        Dim outstr As String = ""

        Dim ThisRelationship As QDQuery.QDRelationship
        Dim nt1, nt2, nf1, nf2 As Boolean
        Dim szT1, szT2, szF1, szF2 As String

        ' TabFieldDelim is shared module state, so this choice also affects any later code that
        ' joins table and field names with it.
        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP Then
            TabFieldDelim = "~"
        Else
            TabFieldDelim = "."
        End If

        For Each ThisRelationship In ThisQuery.QDRelationships
            ' Because RelCol persists across calls, a relationship whose tables appear in several
            ' JOIN clauses is emitted only once until RelCol is emptied.
            If IsRelationshipAlreadyPresent(ThisRelationship.ID) = False Then ' Then add this here only if it is not already in the string

                ' Figure out if this relationship needs to be added to this JOIN statement
                If (ThisRelationship.Table1 = t1 And ThisRelationship.Table2 = t2) Or _
                            (ThisRelationship.Table1 = t2 And ThisRelationship.Table2 = t1) Then

                    ' Get passed variables to convenient values
                    szT1 = ThisRelationship.Table1
                    ' These local copies are quoted below, so the relationship object itself keeps
                    ' its bare names.
                    szT2 = ThisRelationship.Table2
                    szF1 = ThisRelationship.field1
                    szF2 = ThisRelationship.field2

                    ' Check to see if values need [] or "" brackets added
                    nt1 = False
                    ' Quoting depends on the database. For Progress SQL92 PUB, each dot in a table
                    ' name gains a following quote and a closing quote is appended, so PUB.Order
                    ' Line becomes PUB."Order Line". For MSSQL, the name is bracketed and then
                    ' ".." becomes "]..[", so db..my table becomes [db]..[my table].
                    nt1 = NeedBrackets(szT1)
                    If nt1 = True Then
                        Select Case ThisConnection.DatabaseType
                            Case cDataConnections.cDatabaseType.Progress_V9
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    szT1 = szT1.Replace(".", ".""") & """"
                                Else
                                    szT1 = "[" & szT1 & "]"
                                End If
                            Case cDataConnections.cDatabaseType.MySQL_ODBC
                                szT1 = """" & szT1 & """"
                            Case cDataConnections.cDatabaseType.MSSQL
                                szT1 = "[" & szT1 & "]"
                                szT1 = szT1.Replace("..", "]..[")
                            Case Else
                                szT1 = "[" & szT1 & "]"
                        End Select
                    End If

                    nt2 = False
                    nt2 = NeedBrackets(szT2)
                    If nt2 = True Then
                        Select Case ThisConnection.DatabaseType
                            Case cDataConnections.cDatabaseType.Progress_V9
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    szT2 = szT2.Replace(".", ".""") & """"
                                Else
                                    szT2 = "[" & szT2 & "]"
                                End If
                            Case cDataConnections.cDatabaseType.MySQL_ODBC
                                szT2 = """" & szT2 & """"
                            Case cDataConnections.cDatabaseType.MSSQL
                                szT2 = "[" & szT2 & "]"
                                szT2 = szT2.Replace("..", "]..[")
                            Case Else
                                szT2 = "[" & szT2 & "]"
                        End Select
                    End If

                    ' For Access, a name containing a hyphen after its first character is
                    ' bracketed even when NeedBrackets said no. The StartsWith check keeps a name
                    ' that was already bracketed above from being wrapped twice.
                    If szT1.StartsWith("[") = False And ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Access Then
                        If szT1.IndexOf("-") > 0 Then
                            szT1 = "[" & szT1 & "]"
                        End If
                    End If

                    If szT2.StartsWith("[") = False And ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Access Then
                        If szT2.IndexOf("-") > 0 Then
                            szT2 = "[" & szT2 & "]"
                        End If
                    End If

                    ' For fields, the Access hyphen rule runs before NeedBrackets, the reverse of
                    ' the order used for tables.
                    If szF1.StartsWith("[") = False And ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Access Then
                        If szF1.IndexOf("-") > 0 Then
                            szF1 = "[" & szF1 & "]"
                        End If
                    End If

                    If szF2.StartsWith("[") = False And ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Access Then
                        If szF2.IndexOf("-") > 0 Then
                            szF2 = "[" & szF2 & "]"
                        End If
                    End If

                    nf1 = False
                    nf1 = NeedBrackets(szF1)
                    If nf1 = True Then
                        Select Case ThisConnection.DatabaseType
                            Case cDataConnections.cDatabaseType.Progress_V9
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    ' Progress field names are wrapped whole in quotes, unlike
                                    ' table names, whose schema prefix stays outside the quotes.
                                    szF1 = """" & szF1 & """"
                                Else
                                    szF1 = "[" & szF1 & "]"
                                End If
                            Case cDataConnections.cDatabaseType.MySQL_ODBC
                                szF1 = """" & szF1 & """"
                            Case cDataConnections.cDatabaseType.MSSQL
                                szF1 = "[" & szF1 & "]"
                                szF1 = szF1.Replace("..", "]..[")
                            Case Else
                                szF1 = "[" & szF1 & "]"
                        End Select
                    End If

                    nf2 = False
                    nf2 = NeedBrackets(szF2)
                    If nf2 = True Then
                        Select Case ThisConnection.DatabaseType
                            Case cDataConnections.cDatabaseType.Progress_V9
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    szF2 = """" & szF2 & """"
                                Else
                                    szF2 = "[" & szF2 & "]"
                                End If
                            Case cDataConnections.cDatabaseType.MySQL_ODBC
                                szF2 = """" & szF2 & """"
                            Case cDataConnections.cDatabaseType.MSSQL
                                szF2 = "[" & szF2 & "]"
                                szF2 = szF2.Replace("..", "]..[")
                            Case Else
                                szF2 = "[" & szF2 & "]"
                        End Select
                    End If

                    ' Each clause starts with " AND " so it can be appended straight after an
                    ' existing ON condition. For example, Orders/CustID and Customers/ID with
                    ' empty prefixes and suffixes give " AND (Orders.CustID = Customers.ID)".
                    outstr = outstr & " AND (" & ThisRelationship.Prefix1 & szT1 & TabFieldDelim & szF1 & ThisRelationship.Suffix1 & " = " & ThisRelationship.prefix2 & szT2 & TabFieldDelim & szF2 & ThisRelationship.suffix2 & ")"

                    ' Recording the ID here is what stops the reversed table pair, or a later
                    ' call, from adding the same condition again.
                    RelCol.Add(ThisRelationship.ID)

                End If

            End If 'If IsRelationshipAlreadyPresent(ThisRelationship.ID) Then

        Next ThisRelationship

        Return outstr

    End Function


    ''' <summary>
    ''' Copies the edited tree rows back into ThisQuery.QDSelectedFields by matching column 0
    ''' against each field ID, giving a nested nodes-by-fields scan. Any error is reported in a
    ''' message box and not rethrown.
    ''' </summary>
    Public Sub SaveQueryChanges(ByRef frm As RibbonForm2)
        Dim DType As QDQuery.QDTable.FieldType
        Try

            Dim NumRows As Integer
            Dim i As Integer

            For Each z As TreeListNode In frm.TreeList1.Nodes
                ' When the query has no selected fields, nothing is written back.
                If ThisQuery.QDSelectedFields Is Nothing = False Then

                    For i = 0 To ThisQuery.QDSelectedFields.GetUpperBound(0) Step 1

                        With ThisQuery.QDSelectedFields(i)
                            NumRows = z.ImageIndex
                            If ThisQuery.QDSelectedFields(i).ID = z.Item(0) Then
                                Dim bArg As String = z.Item(1).ToString
                                ' These letters mirror those written by RefillSelectedFields. Byte
                                ' fields were shown as "B", so they come back as BooleanField. Any
                                ' other letter keeps whatever DType held from the previous matched
                                ' node.
                                If bArg = "B" Then
                                    DType = QDQuery.QDTable.FieldType.BooleanField
                                ElseIf bArg = "D" Then
                                    DType = QDQuery.QDTable.FieldType.DateField
                                ElseIf bArg = "N" Then
                                    DType = QDQuery.QDTable.FieldType.NumberField
                                ElseIf bArg = "T" Then
                                    DType = QDQuery.QDTable.FieldType.TextField
                                ElseIf bArg = "U" Then
                                    DType = QDQuery.QDTable.FieldType.Unknown
                                End If

                                .FieldDataType = DType
                                .GroupBy = z.Item(4)
                                .SortOrder = z.Item(5)
                                .SortNumberOrder = z.Item(6)
                                .Visible = z.Item(7)
                                .AliasName = z.Item(14)

                                ' A state image of 1 marks a summary row, as set by the last
                                ' AppendNode argument in RefillSelectedFields.
                                If z.StateImageIndex = 0 Then
                                    .IsSummary = False
                                Else
                                    .IsSummary = True
                                End If

                                Dim p As Integer
                                Dim counter As Integer

                                counter = 6

                                ' ignore last two columns,
                                ' column 14 (AliasName) and 15 (Description)

                                ' Clear out ALL the criteria values for this SelectedField
                                ThisQuery.QDSelectedFields(i).QDFieldCriteria = Nothing

                                ' Columns 8 to 13 are always read, so the field ends with exactly
                                ' six criteria, at indices 0 to 5, even when cells are empty. On
                                ' each pass after the first, the array grows by one, so p - 8 is
                                ' always the new last index.
                                counter = 8
                                For p = counter To 13 Step 1
                                    If .QDFieldCriteria Is Nothing Then
                                        ReDim .QDFieldCriteria(0)
                                        .QDFieldCriteria(0) = New QDQuery.QDCriteria(z.Item(p))
                                    Else
                                        ReDim Preserve .QDFieldCriteria(.QDFieldCriteria.GetUpperBound(0) + 1)
                                        .QDFieldCriteria(p - 8) = New QDQuery.QDCriteria(z.Item(p))
                                    End If
                                Next

                            End If
                        End With
                    Next i

                End If
            Next

        Catch ex As Exception
            MsgBox("Error saving changes made to selected fields and criteria:  " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the selected-fields tree from ThisQuery, one node per field, between
    ''' BeginUnboundLoad and EndUnboundLoad, and then regenerates both SQL texts.
    ''' </summary>
    Public Sub RefillSelectedFields(ByRef frm As RibbonForm2)
        frm.TreeList1.Nodes.Clear()
        frm.TreeList1.BeginUnboundLoad()

        If ThisQuery.QDSelectedFields Is Nothing = False Then
            Dim DisplayText As String
            Dim ftype As String

            Dim o() As Object
            Dim i, z As Integer

            For i = 0 To ThisQuery.QDSelectedFields.GetUpperBound(0)

                ' Normalizes a bare line feed that follows a space into a CR/LF pair. This changes
                ' the stored field name itself, not just the displayed text.
                If ThisQuery.QDSelectedFields(i).FieldName.IndexOf(" " & vbLf) > 0 Then
                    ThisQuery.QDSelectedFields(i).FieldName = ThisQuery.QDSelectedFields(i).FieldName.Replace(" " & vbLf, " " & vbNewLine)
                End If

                ' A non-empty alias is shown as "Alias: FieldName", for example "Total:
                ' SUM(Amount)". A null or empty alias shows the field name alone.
                If ThisQuery.QDSelectedFields(i).AliasName Is Nothing Then
                    DisplayText = ThisQuery.QDSelectedFields(i).FieldName
                Else
                    If ThisQuery.QDSelectedFields(i).AliasName.Length > 0 Then
                        DisplayText = ThisQuery.QDSelectedFields(i).AliasName & ": " & ThisQuery.QDSelectedFields(i).FieldName
                    Else
                        DisplayText = ThisQuery.QDSelectedFields(i).FieldName
                    End If
                End If

                ' Both Boolean and Byte map to "B", and any unlisted type maps to "U".
                Select Case ThisQuery.QDSelectedFields(i).FieldDataType
                    Case QDQuery.QDTable.FieldType.BooleanField
                        ftype = "B"
                    Case QDQuery.QDTable.FieldType.Byte
                        ftype = "B"
                    Case QDQuery.QDTable.FieldType.DateField
                        ftype = "D"
                    Case QDQuery.QDTable.FieldType.NumberField
                        ftype = "N"
                    Case QDQuery.QDTable.FieldType.TextField
                        ftype = "T"
                    Case QDQuery.QDTable.FieldType.Unknown
                        ftype = "U"
                    Case Else
                        ftype = "U"
                End Select

                ' Columns 0 to 7 hold the fixed values that SaveQueryChanges reads back from items
                ' 0 to 7.
                ReDim o(7)
                o(0) = ThisQuery.QDSelectedFields(i).ID
                o(1) = ftype
                o(2) = DisplayText
                o(3) = ThisQuery.QDSelectedFields(i).TableName
                o(4) = ThisQuery.QDSelectedFields(i).GroupBy
                o(5) = ThisQuery.QDSelectedFields(i).SortOrder
                o(6) = ThisQuery.QDSelectedFields(i).SortNumberOrder
                o(7) = ThisQuery.QDSelectedFields(i).Visible

                ' Criteria fill columns from 8 upward. With three criteria, the array reaches
                ' index 10, and the resize to 15 leaves columns 11 to 13 empty. A seventh or
                ' eighth criterion would land on columns 14 and 15 and be overwritten below, so
                ' only six survive.
                If ThisQuery.QDSelectedFields(i).QDFieldCriteria Is Nothing = False Then
                    For z = 0 To ThisQuery.QDSelectedFields(i).QDFieldCriteria.GetUpperBound(0)
                        ReDim Preserve o(o.GetUpperBound(0) + 1)
                        o(o.GetUpperBound(0)) = ThisQuery.QDSelectedFields(i).QDFieldCriteria(z).ExpString
                    Next z
                End If
                ReDim Preserve o(15)

                o(14) = ThisQuery.QDSelectedFields(i).AliasName
                o(15) = ThisQuery.QDSelectedFields(i).Description

                If ThisQuery.QDSelectedFields(i).IsSummary = True Then
                    ' The last argument sets the state image that SaveQueryChanges reads as
                    ' IsSummary.
                    frm.TreeList1.AppendNode(o, -1, 0, 0, 1)
                Else
                    frm.TreeList1.AppendNode(o, -1, 0, 0, 0)
                End If

            Next

        End If

        frm.TreeList1.EndUnboundLoad()

        BuildSQLStatement(frm)
        BuildEXQSQLStatement(frm)

    End Sub


    ''' <summary>
    ''' The four values per row are the parameter GUID, SQL ID, description and default value. The
    ''' SQL is rebuilt afterwards so that it reflects the reloaded list.
    ''' </summary>
    Public Sub RefillParameters(ByRef frm As RibbonForm2)
        ' Here the selected parameters are loaded into the "treelistParameters" control

        frm.treelistParameters.Nodes.Clear()
        frm.treelistParameters.BeginUnboundLoad()

        If ThisQuery.ParamCollection Is Nothing = False Then

            Dim n As Integer
            For Each p As QDQuery.QParameter In ThisQuery.ParamCollection
                n = n + 1

                Dim o() As Object = {p.ParamGuid, p.ParamSQLID, p.ParamDesc, p.ParamDefaultVal}
                frm.treelistParameters.AppendNode(o, -1, -1, 0, -1)
            Next
        End If

        frm.treelistParameters.EndUnboundLoad()

        BuildSQLStatement(frm)
        BuildEXQSQLStatement(frm)
    End Sub


    ''' <summary>
    ''' Computes where a relationship line meets a table, level with the list row for ListItemText,
    ''' assuming 15-pixel rows. For example, Q.Top 100, P1.Top 20, L1.Top 5, row 4 and TopIndex 1
    ''' give 100+20+5+45+7.5, which rounds to 178. Scrolled-off or unmatched rows, where FindString
    ''' returns -1, are clamped to the table's top or bottom edge. X is the table's right edge
    ''' unless LeftSide is True.
    ''' </summary>
    Private Function FindTagPoint(ByRef Q As Q_Table, ByRef P1 As Panel, ByRef L1 As ListBox, ByVal ListItemText As String, ByVal LeftSide As Boolean) As Point

        Dim tagndx, topndx As Integer
        Dim p As New Point
        Dim vOffset As Integer

        tagndx = L1.FindString(ListItemText)
        topndx = L1.TopIndex
        vOffset = 15
        ' Position lines on relative line .5 of the way down
        Dim top As Integer = 0 + Q.Top + P1.Top + L1.Top + (vOffset * (tagndx - topndx)) + (0.5 * vOffset)

        If top < Q.Top Then
            top = Q.Top
        End If

        If top > Q.Height + Q.Top Then
            top = Q.Height + Q.Top
        End If

        If LeftSide = False Then
            p.X = Q.Left + Q.Width
            p.Y = top
        Else
            p.X = Q.Left
            p.Y = top
        End If

        Return p
    End Function

    ''' <summary>
    ''' Clears the layout panel and then, for each relationship, finds the table controls tagged
    ''' "ISTABLE" whose TableID matches table1ID and table2ID. BuildRelationshipLine is called only
    ''' when both are found. Any error in the whole pass is swallowed.
    ''' </summary>
    Public Sub DrawAllRelationships(ByRef frm1 As RibbonForm2, ByRef pnl As Panel)

        Try

            'Create a 2d Path by which to draw the lines
            frm1.gpBold = New System.Drawing.Drawing2D.GraphicsPath
            ' Starting at -1 makes the first increment yield index 0, so LineCounter ends as the
            ' last MyLines index to draw.
            LineCounter = -1

            Using g As Graphics = frm1.pnlLayout.CreateGraphics
                ' The panel is erased first because lines drawn through CreateGraphics are not
                ' kept, and old lines would otherwise remain.
                g.Clear(Color.FromKnownColor(KnownColor.Control))
            End Using

            If ThisQuery.QDRelationships Is Nothing = False Then

                Dim i As Integer
                Dim asel As Control
                Dim thisq, tp, tp2 As Q_Table

                For i = 0 To ThisQuery.QDRelationships.GetUpperBound(0)
                    For Each asel In pnl.Controls
                        'Filter Select to tables only
                        If asel.Tag = "ISTABLE" Then
                            thisq = asel
                            If thisq.TableID = ThisQuery.QDRelationships(i).table1ID Then
                                tp = thisq
                            End If
                            If thisq.TableID = ThisQuery.QDRelationships(i).table2ID Then
                                tp2 = thisq
                            End If
                        End If
                    Next

                    ' The counter advances even when a table is missing, so it stays aligned with
                    ' the relationship index.
                    LineCounter = LineCounter + 1
                    ' Set the starting and ending points for each line
                    If tp Is Nothing = False And tp2 Is Nothing = False Then
                        BuildRelationshipLine(frm1, tp, tp2, ThisQuery.QDRelationships(i).field1, ThisQuery.QDRelationships(i).field2, ThisQuery.QDRelationships(i).ID, ThisQuery.QDRelationships(i).JoinType)

                    End If

                    ' Resetting these prevents a table matched for an earlier relationship from
                    ' being reused when the next relationship's tables are not on the panel.
                    tp = Nothing
                    tp2 = Nothing
                    thisq = Nothing
                    asel = Nothing
                Next

            End If

            Try

                If MyLines Is Nothing = False Then
                    Dim i2 As Integer

                    ' If MyLines holds fewer paths than LineCounter implies, the inner Catch
                    ' swallows the exception and the bold path below is skipped for this pass.
                    For i2 = 0 To LineCounter
                        myPen = New Pen(Color.Black, 1)
                        ' Draw the lines on the panel
                        Using g As Graphics = frm1.pnlLayout.CreateGraphics
                            g.DrawPath(myPen, MyLines(i2).gp)
                        End Using
                        myPen.Dispose()
                    Next

                    ' Draw the bold lines on top of the thin black ones
                    myPen = New Pen(Color.Black, 3)
                    ' gpBold is stroked once and disposed, and a fresh path is created on the next
                    ' call.
                    Using g As Graphics = frm1.pnlLayout.CreateGraphics
                        g.DrawPath(myPen, frm1.gpBold)
                    End Using
                    frm1.gpBold.Dispose()

                    myPen.Dispose()
                    myPen = Nothing

                End If
            Catch ex As Exception
                'Happens most often when RELS have been nuked
            End Try

            ' Release the bold path and collect garbage
            frm1.gpBold = Nothing
            ' Forcing a collection and waiting for finalizers releases the pens and paths from
            ' this pass before control returns.
            GC.Collect()
            GC.WaitForPendingFinalizers() ' GDI+ objects finalized while this thread paints corrupt libgdiplus' heap under Mono

        Catch ex As Exception
        End Try

    End Sub


End Module
