Option Strict Off
Imports ADODB.DataTypeEnum
Partial Module GlobalVariables

    ''' <summary>
    ''' Reads the globals ThisQuery and ThisConnection, recreates RelCol, and sets gSQLText and
    ''' ThisQuery.StoredAutoGeneratedDetailSQL as side effects. frm is only used to fill txt_Sql,
    ''' and txt_SqlSummary on the empty path. The returned text keeps CRLF breaks between clauses,
    ''' while gSQLText gets the same text flattened to one line.
    ''' </summary>
    Public Function BuildSQLStatement(ByRef frm As RibbonForm2) As String
        Dim strTemp, strTemp1, strTemp2, strTemp3, strOutput, strOneTable As String
        Dim SelectFields As String
        Dim SelectedItem As QDQuery.QDSelectedField
        Dim ctr, i, HavingStackIndex, z As Integer
        Dim SortArr() As String
        Dim NumberOfRelationships As Integer
        Dim CountField As String
        Dim Brackets As Boolean
        Dim CurRelationship As QDQuery.QDRelationship
        Dim Brackets1, Brackets2, BracketsTbl1, BracketsTbl2 As Boolean
        Dim strTable1, strTable2, strField1, strField2 As String
        Dim BracketsExist As Boolean
        Dim UseBrackets As Boolean
        Dim SharedStack() As String
        Dim SharedStackIndex, CriteriaLength As Integer
        Dim CurrExp As String
        Dim SingleCurrentFieldTable As String
        Dim AliasName As String
        Dim CurrentFieldInUse As QDQuery.QDSelectedField
        Dim Comment As String
        Dim TableFieldSeparator As String
        ' SAP separates table and field with "~" instead of ".". Every table-qualified reference
        ' below uses TableFieldSeparator, including join conditions and criteria.
        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP Then
            TableFieldSeparator = "~"
        Else
            TableFieldSeparator = "."
        End If


        SelectFields = ""
        ' Indices 0 to 100, one slot per criteria row. ReDim leaves every slot Nothing, so the
        ' clearing loops below must run before EndsWith and Length are called on the slots.
        ' Criteria rows beyond index 100 do not fit.
        ReDim SharedStack(100)
        ' Recreated on each build. Each relationship that is turned into a join has its ID added
        ' here before AddAnyOtherRelationships is called for it.
        RelCol = New Collection
        ' With no tables there is nothing to query. The display and gSQLText are blanked only in
        ' auto-generate mode, so a hand-written statement stays visible.
        ' StoredAutoGeneratedDetailSQL is not touched on this path.
        If ThisQuery.QdNumberofTables = 0 Then
            If ThisQuery.DetailAutoGenerate = True Then
                gSQLText = ""
                frm.txt_Sql.Text = ""
                frm.txt_SqlSummary.Text = ""
            End If
            Return ("")
        End If
        ' Manual mode: only the displayed copy and gSQLText are normalised. Replacing LF with CRLF
        ' and then collapsing a doubled CR settles mixed endings on CRLF: a bare LF becomes CRLF,
        ' and CR LF first becomes CR CR LF and then CR LF again.
        If ThisQuery.DetailAutoGenerate = False Then
            If ThisQuery.StoredDetailSQL Is Nothing Then
                frm.txt_Sql.Text = ""
                gSQLText = ""
            Else
                frm.txt_Sql.Text = ThisQuery.StoredDetailSQL.Replace(vbLf, vbCrLf)
                frm.txt_Sql.Text = frm.txt_Sql.Text.Replace(Chr(13) & Chr(13), Chr(13))
                gSQLText = ThisQuery.StoredDetailSQL.Replace(vbLf, vbCrLf)
                gSQLText = gSQLText.Replace(Chr(13) & Chr(13), Chr(13))
            End If
            ' Returns StoredDetailSQL unconverted, so the caller gets the original line endings.
            ' It returns Nothing when no statement is stored, even though the text box and
            ' gSQLText were set to empty strings.
            Return (ThisQuery.StoredDetailSQL)
        End If

        ' For SAP, a block comment listing the visible columns is built here and put in front of
        ' the statement at the end. Each entry is the alias if one is set, otherwise the
        ' description, otherwise the raw field name.
        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP Then
            'Comment it out to do not overload SAP with lots of fields
            If ThisQuery.QDSelectedFields Is Nothing = False Then
                Comment = "/*"
                For Each selField As QDQuery.QDSelectedField In ThisQuery.QDSelectedFields
                    If selField.Visible = True Then
                        If selField.AliasName <> "" Then
                            Comment = Comment & selField.AliasName.Replace("'", "") & ","
                        Else
                            If selField.Description.Trim <> "" Then
                                ' Apostrophes and parentheses are dropped, commas, slashes and
                                ' hyphens become spaces, and the result is trimmed, so the
                                ' comma-separated list keeps one entry per column. For example,
                                ' "Net Amt (USD)" becomes "Net Amt USD".
                                Comment = Comment & selField.Description.Replace("'", "").Replace(",", " ").Replace("/", " ").Replace("-", " ").Replace("(", "").Replace(")", "").Trim & ","
                            Else
                                Comment = Comment & selField.FieldName & ","
                            End If
                        End If
                    End If
                Next
                Comment = Comment.TrimEnd(",")
                Comment = Comment & "*/"
            End If
        End If
        ' Everything from here through ORDER BY depends on QDSelectedFields. When it is Nothing
        ' the statement stays empty; for SAP it is only a space and a line break, because Comment
        ' was never assigned.
        If ThisQuery.QDSelectedFields Is Nothing = False Then
            SelectFields = "SELECT "
            i = 10
            For Each frmrow As QDQuery.QDSelectedField In ThisQuery.QDSelectedFields
                SelectedItem = frmrow
                CountField = ""
                UseBrackets = False
                ' Column text for the SELECT list. A name flagged by NeedBrackets is quoted only
                ' when it has a real table: double quotes for Oracle or the ProgressSQL92PUB
                ' syntax, square brackets otherwise. A positive FieldPrecision divides by 10 to
                ' that power, so precision 2 gives "[Unit Price]/100" or "Amount/100". The
                ' double-quoted branch applies no division.
                UseBrackets = NeedBrackets(SelectedItem.FieldName)
                If UseBrackets = True And SelectedItem.TableName <> "(none)" Then
                    If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                        strTemp = """" & SelectedItem.FieldName & """"
                    Else
                        If SelectedItem.FieldPrecision > 0 Then
                            strTemp = "[" & SelectedItem.FieldName & "]/" & (10 ^ SelectedItem.FieldPrecision)
                        Else
                            strTemp = "[" & SelectedItem.FieldName & "]"
                        End If
                    End If
                Else
                    ' A binary field with a precision is turned into a CAST. CountField carries
                    ' the opening "CAST(" and is placed before the table qualifier below, so field
                    ' F of table T with precision 10 renders as " CAST(T.F as VARCHAR(10) ccsid
                    ' 037)". Binary fields never get the precision division.
                    If SelectedItem.FieldDataType = QDQuery.QDTable.FieldType.BinaryField Then ' AS400 Binary Character fields need to be translate into char in order to be read
                        If SelectedItem.FieldPrecision > 0 Then
                            strTemp = SelectedItem.FieldName & " as VARCHAR(" & SelectedItem.FieldPrecision & ") ccsid 037)"
                            CountField = "CAST("
                        Else
                            strTemp = SelectedItem.FieldName
                        End If
                    Else
                        If SelectedItem.FieldPrecision > 0 Then
                            strTemp = SelectedItem.FieldName & "/" & (10 ^ SelectedItem.FieldPrecision)
                        Else
                            strTemp = SelectedItem.FieldName
                        End If
                    End If
                End If
                BracketsExist = False
                ' Table qualifier by dialect. For Oracle with the ProgressSQL92PUB syntax, each
                ' dot gets a quote after it and a closing quote is appended, so PUB.Order Line
                ' becomes PUB."Order Line". For SQL Server, dots become "].[" and doubled brackets
                ' collapse, so both dbo.My Table and [dbo].[My Table] end up as [dbo].[My Table].
                ' The same block recurs in every later clause, and the copies must be changed
                ' together.
                BracketsExist = NeedBrackets(SelectedItem.TableName)
                If BracketsExist = True Then
                    Select Case ThisConnection.DatabaseType
                        Case cDataConnections.cDatabaseType.Oracle
                            If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                SingleCurrentFieldTable = SelectedItem.TableName.Replace(".", ".""") & """"
                            Else
                                SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                            End If
                        Case cDataConnections.cDatabaseType.Progress 'becareful those may have been mapped through setup
                            SingleCurrentFieldTable = """" & SelectedItem.TableName & """"
                        Case cDataConnections.cDatabaseType.SQLServer 'becareful those may have been mapped through setup
                            SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                            SingleCurrentFieldTable = SingleCurrentFieldTable.Replace(".", "].[")
                            SingleCurrentFieldTable = SingleCurrentFieldTable.Replace("[[", "[").Replace("]]", "]")
                        Case Else
                            SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                    End Select
                Else
                    ' Names not flagged by NeedBrackets are used exactly as stored, so any quoting
                    ' already in the stored name is kept.
                    SingleCurrentFieldTable = SelectedItem.TableName
                End If
                ' Hidden fields are left out of the SELECT list but still take part in the
                ' criteria, grouping and sorting passes below.
                If SelectedItem.Visible = True Then
                    If SelectedItem.TableName <> "(none)" Then
                        ' A table name of (none) marks a computed column: the field text is used
                        ' without a table qualifier or separator.
                        strOneTable = " " & CountField & SingleCurrentFieldTable & TableFieldSeparator & strTemp
                    Else
                        strOneTable = " " & CountField & strTemp
                    End If
                    ' With totals on, GroupBy holds either one of the markers Group By, Expression
                    ' or Where (compared with exact case), or an aggregate name that is used
                    ' verbatim as the function wrapped around the column.
                    If ThisQuery.ShowTotals = True Then
                        If Not SelectedItem.GroupBy = "Group By" And Not SelectedItem.GroupBy = "Expression" And Not SelectedItem.GroupBy = "Where" Then
                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP Then
                                ' SAP aggregates get no alias. The wrapped text keeps its leading
                                ' space, for example "Sum( T.Qty) ".
                                strOneTable = SelectedItem.GroupBy & "(" & strOneTable & ") "
                            Else
                                If SelectedItem.AliasName.Length = 0 Then
                                    ' The generated alias is the aggregate, then "Of", then the
                                    ' table name with spaces, dots, brackets and hyphens removed.
                                    ' For example, Sum on a field of dbo.Order Lines gives "as
                                    ' SumOfdboOrderLines".
                                    strOneTable = SelectedItem.GroupBy & "(" & strOneTable & ") as " & SelectedItem.GroupBy & "Of" & SelectedItem.TableName.Replace(" ", "").Replace(".", "").Replace("[", "").Replace("]", "").Replace("-", "")
                                Else
                                    strOneTable = SelectedItem.GroupBy & "(" & strOneTable & ") as " & SelectedItem.AliasName
                                End If
                            End If
                        Else
                            If SelectedItem.AliasName.Length > 0 Then
                                If ThisConnection.DatabaseType <> cDataConnections.cDatabaseType.SAP Then
                                    strOneTable = strOneTable & " AS " & SelectedItem.AliasName
                                End If
                            End If
                        End If
                    Else
                        If SelectedItem.AliasName.Length > 0 Then
                            If ThisConnection.DatabaseType <> cDataConnections.cDatabaseType.SAP Then
                                strOneTable = strOneTable & " AS " & SelectedItem.AliasName
                            End If
                        End If
                    End If
                    ' Each entry starts with a space and ends with a comma. The last comma is
                    ' removed after the loop, so with no visible fields the clause is just "SELECT
                    ' ".
                    SelectFields = SelectFields & strOneTable & ","
                End If
            Next
            If SelectFields.EndsWith(",") = True Then SelectFields = SelectFields.Remove(SelectFields.Length - 1, 1) 'remove last comma
            SelectFields = SelectFields & vbCrLf
            ' Without relationships, the tables are listed separated by commas and no join
            ' condition is generated. With relationships, a nested JOIN chain is built instead.
            If ThisQuery.QDRelationships Is Nothing Then
                strTemp1 = "FROM "
                For ctr = 0 To ThisQuery.QDTables.GetUpperBound(0)
                    ' A table name may carry a suffix that starts with two spaces and an opening
                    ' parenthesis, and only the part before it is used. The test is greater than
                    ' 0, so a name that begins with that sequence is kept whole.
                    If ThisQuery.QDTables(ctr).TableName.IndexOf("  (") > 0 Then
                        strTable1 = ThisQuery.QDTables(ctr).TableName.Substring(0, ThisQuery.QDTables(ctr).TableName.IndexOf("  ("))
                    Else
                        strTable1 = ThisQuery.QDTables(ctr).TableName
                    End If
                    BracketsExist = False
                    BracketsExist = NeedBrackets(strTable1)
                    If BracketsExist = True Then
                        Select Case ThisConnection.DatabaseType
                            Case cDataConnections.cDatabaseType.Oracle
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    SingleCurrentFieldTable = strTable1.Replace(".", ".""") & """"
                                Else
                                    SingleCurrentFieldTable = "[" & strTable1 & "]"
                                End If
                            Case cDataConnections.cDatabaseType.Progress 'becareful those may have been mapped through setup
                                SingleCurrentFieldTable = """" & strTable1 & """"
                            Case cDataConnections.cDatabaseType.SQLServer 'becareful those may have been mapped through setup
                                SingleCurrentFieldTable = "[" & strTable1 & "]"
                                SingleCurrentFieldTable = SingleCurrentFieldTable.Replace(".", "].[")
                                SingleCurrentFieldTable = SingleCurrentFieldTable.Replace("[[", "[").Replace("]]", "]")
                            Case Else
                                SingleCurrentFieldTable = "[" & strTable1 & "]"
                        End Select
                    Else
                        SingleCurrentFieldTable = strTable1
                    End If
                    ' A table is skipped if its quoted name is already a whole entry in the list.
                    ' This stops a table added twice from appearing twice.
                    If strTemp1.IndexOf(" " & SingleCurrentFieldTable & ",") <= -1 Then 'field was not already included,then include it
                        strTemp1 = strTemp1 & " " & SingleCurrentFieldTable & ","
                    End If
                Next
                ' Tables referenced by selected fields are added as well, so a field's table still
                ' appears in FROM even when it is not in QDTables. (none) computed columns are
                ' skipped, and the same whole-entry test prevents repeats.
                For Each frmrow As QDQuery.QDSelectedField In ThisQuery.QDSelectedFields
                    SelectedItem = frmrow
                    BracketsExist = False 'begin
                    BracketsExist = NeedBrackets(SelectedItem.TableName)
                    If SelectedItem.TableName <> "(none)" Then
                        If BracketsExist = True Then
                            Select Case ThisConnection.DatabaseType
                                Case cDataConnections.cDatabaseType.Oracle
                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        SingleCurrentFieldTable = SelectedItem.TableName.Replace(".", ".""") & """"
                                    Else
                                        SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                    End If
                                Case cDataConnections.cDatabaseType.Progress 'becareful those may have been mapped through setup
                                    SingleCurrentFieldTable = """" & SelectedItem.TableName & """"
                                Case cDataConnections.cDatabaseType.SQLServer 'becareful those may have been mapped through setup
                                    SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                    SingleCurrentFieldTable = SingleCurrentFieldTable.Replace(".", "].[")
                                    SingleCurrentFieldTable = SingleCurrentFieldTable.Replace("[[", "[").Replace("]]", "]")
                                Case Else
                                    SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                            End Select
                        Else
                            SingleCurrentFieldTable = SelectedItem.TableName
                        End If
                        If strTemp1.IndexOf(" " & SingleCurrentFieldTable & ",") <= -1 Then
                            strTemp1 = strTemp1 & " " & SingleCurrentFieldTable & ","
                        End If
                    End If
                Next
                If strTemp1.EndsWith(",") = True Then strTemp1 = strTemp1.Remove(strTemp1.Length - 1, 1) 'remove last comma
            Else
                ' Join chain: the first relationship yields "(T1 JOIN T2 ON (...))", and each
                ' later one wraps everything built so far in a new parenthesis and adds only its
                ' Table2. Table1 of any later relationship must therefore already be in the chain.
                ' With an inner A-B join, a left B-C join, empty prefixes and suffixes, and
                ' nothing from AddAnyOtherRelationships, the result is "FROM (((A INNER JOIN B ON
                ' (A.x = B.y)) LEFT JOIN C ON (B.z = C.w)) )".
                strTemp1 = "FROM "
                strTemp1 = strTemp1 & "("
                NumberOfRelationships = 0
                For Each CurRelationship In ThisQuery.QDRelationships
                    ' A relationship whose ID IsRelationshipAlreadyPresent reports is skipped
                    ' entirely. It does not advance NumberOfRelationships, which decides whether
                    ' the next join opens the chain.
                    If IsRelationshipAlreadyPresent(CurRelationship.ID) = False Then
                        Brackets1 = False
                        ' Join field names are quoted like SELECT fields, but with no precision
                        ' division and regardless of the table.
                        Brackets1 = NeedBrackets(CurRelationship.field1)
                        If Brackets1 = True Then
                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                strField1 = """" & CurRelationship.field1 & """"
                            Else
                                strField1 = "[" & CurRelationship.field1 & "]"
                            End If
                        Else
                            strField1 = CurRelationship.field1
                        End If
                        Brackets2 = False
                        Brackets2 = NeedBrackets(CurRelationship.field2)
                        If Brackets2 = True Then
                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                strField2 = """" & CurRelationship.field2 & """"
                            Else
                                strField2 = "[" & CurRelationship.field2 & "]"
                            End If
                        Else
                            strField2 = CurRelationship.field2
                        End If
                        BracketsTbl1 = False 'begin
                        BracketsTbl1 = NeedBrackets(CurRelationship.Table1)
                        ' Table quoting mirrors the SELECT pass, except that a (none) table name
                        ' is left unquoted.
                        If BracketsTbl1 = True And CurRelationship.Table1 <> "(none)" Then
                            Select Case ThisConnection.DatabaseType
                                Case cDataConnections.cDatabaseType.Oracle
                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        strTable1 = CurRelationship.Table1.Replace(".", ".""") & """"
                                    Else
                                        strTable1 = "[" & CurRelationship.Table1 & "]"
                                    End If
                                Case cDataConnections.cDatabaseType.Progress
                                    strTable1 = """" & CurRelationship.Table1 & """"
                                Case cDataConnections.cDatabaseType.SQLServer
                                    strTable1 = "[" & CurRelationship.Table1 & "]"
                                    strTable1 = strTable1.Replace(".", "].[")
                                    strTable1 = strTable1.Replace("[[", "[").Replace("]]", "]")
                                Case Else
                                    strTable1 = "[" & CurRelationship.Table1 & "]"
                            End Select
                        Else
                            strTable1 = CurRelationship.Table1
                        End If
                        BracketsTbl2 = False 'begin
                        BracketsTbl2 = NeedBrackets(CurRelationship.Table2)
                        If BracketsTbl2 = True And CurRelationship.Table2 <> "(none)" Then
                            Select Case ThisConnection.DatabaseType
                                Case cDataConnections.cDatabaseType.Oracle
                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        strTable2 = CurRelationship.Table2.Replace(".", ".""") & """"
                                    Else
                                        strTable2 = "[" & CurRelationship.Table2 & "]"
                                    End If
                                Case cDataConnections.cDatabaseType.Progress
                                    strTable2 = """" & CurRelationship.Table2 & """"
                                Case cDataConnections.cDatabaseType.SQLServer
                                    strTable2 = "[" & CurRelationship.Table2 & "]"
                                    strTable2 = strTable2.Replace(".", "].[")
                                    strTable2 = strTable2.Replace("[[", "[").Replace("]]", "]")
                                Case Else
                                    strTable2 = "[" & CurRelationship.Table2 & "]"
                            End Select
                        Else
                            strTable2 = CurRelationship.Table2
                        End If
                        ' The ID is recorded before AddAnyOtherRelationships runs for this table
                        ' pair.
                        RelCol.Add(CurRelationship.ID)
                        NumberOfRelationships = NumberOfRelationships + 1
                        ' Only the first join names both tables. Later joins use the chain already
                        ' held in strTemp2 as their left side.
                        If NumberOfRelationships = 1 Then
                            Select Case CurRelationship.JoinType
                                Case QDQuery.Join_Type.Standard, QDQuery.Join_Type.Inner
                                    strTemp2 = "(" & strTable1 & " INNER JOIN " & strTable2 & " ON ("
                                    ' Any JoinFunction other than None compares TRIM of both sides
                                    ' and ignores the prefix and suffix strings. With None,
                                    ' Prefix1/Suffix1 and prefix2/suffix2 are placed around the
                                    ' two sides exactly as stored.
                                    If CurRelationship.JoinFunction <> QDQuery.Join_Function.None Then
                                        strTemp2 = strTemp2 & "TRIM(" & strTable1 & TableFieldSeparator & strField1 & ")  = "
                                        strTemp2 = strTemp2 & "TRIM(" & strTable2 & TableFieldSeparator & strField2 & ") )"
                                    Else
                                        strTemp2 = strTemp2 & CurRelationship.Prefix1 & strTable1 & TableFieldSeparator & strField1 & CurRelationship.Suffix1 & " = "
                                        strTemp2 = strTemp2 & CurRelationship.prefix2 & strTable2 & TableFieldSeparator & strField2 & CurRelationship.suffix2 & ")"
                                    End If
                                    ' Whatever AddAnyOtherRelationships returns for this table
                                    ' pair is placed after the ON condition and before the join's
                                    ' closing parenthesis, so it belongs to this join.
                                    strTemp2 = strTemp2 & AddAnyOtherRelationships(CurRelationship.Table1, CurRelationship.Table2, NumberOfRelationships)
                                    strTemp2 = strTemp2 & ")"
                                Case QDQuery.Join_Type.Left
                                    strTemp2 = "(" & strTable1 & " LEFT JOIN " & strTable2 & " ON ("
                                    If CurRelationship.JoinFunction <> QDQuery.Join_Function.None Then
                                        strTemp2 = strTemp2 & "TRIM(" & strTable1 & TableFieldSeparator & strField1 & ")  = "
                                        strTemp2 = strTemp2 & "TRIM(" & strTable2 & TableFieldSeparator & strField2 & ") )"
                                    Else
                                        strTemp2 = strTemp2 & CurRelationship.Prefix1 & strTable1 & TableFieldSeparator & strField1 & CurRelationship.Suffix1 & " = "
                                        strTemp2 = strTemp2 & CurRelationship.prefix2 & strTable2 & TableFieldSeparator & strField2 & CurRelationship.suffix2 & ")"
                                    End If
                                    strTemp2 = strTemp2 & AddAnyOtherRelationships(CurRelationship.Table1, CurRelationship.Table2, NumberOfRelationships)
                                    strTemp2 = strTemp2 & ")"
                                Case QDQuery.Join_Type.Right
                                    strTemp2 = "(" & strTable1 & " RIGHT JOIN " & strTable2 & " ON ("
                                    If CurRelationship.JoinFunction <> QDQuery.Join_Function.None Then
                                        strTemp2 = strTemp2 & "TRIM(" & strTable1 & TableFieldSeparator & strField1 & ")  = "
                                        strTemp2 = strTemp2 & "TRIM(" & strTable2 & TableFieldSeparator & strField2 & ") )"
                                    Else
                                        strTemp2 = strTemp2 & CurRelationship.Prefix1 & strTable1 & TableFieldSeparator & strField1 & CurRelationship.Suffix1 & " = "
                                        strTemp2 = strTemp2 & CurRelationship.prefix2 & strTable2 & TableFieldSeparator & strField2 & CurRelationship.suffix2 & ")"
                                    End If
                                    strTemp2 = strTemp2 & AddAnyOtherRelationships(CurRelationship.Table1, CurRelationship.Table2, NumberOfRelationships)
                                    strTemp2 = strTemp2 & ")"
                            End Select
                        Else
                            ' For a later join, the existing chain becomes the left operand: one
                            ' "(" is put in front here, and ") " closes it after the ON clause.
                            strTemp2 = "(" & strTemp2 'begin from the beginning
                            Select Case CurRelationship.JoinType
                                Case QDQuery.Join_Type.Standard, QDQuery.Join_Type.Inner
                                    strTemp2 = strTemp2 & " INNER JOIN " & strTable2 & " ON ("
                                    If CurRelationship.JoinFunction <> QDQuery.Join_Function.None Then
                                        strTemp2 = strTemp2 & "TRIM(" & strTable1 & TableFieldSeparator & strField1 & ")  = "
                                        strTemp2 = strTemp2 & "TRIM(" & strTable2 & TableFieldSeparator & strField2 & ") )"
                                    Else
                                        strTemp2 = strTemp2 & CurRelationship.Prefix1 & strTable1 & TableFieldSeparator & strField1 & CurRelationship.Suffix1 & " = "
                                        strTemp2 = strTemp2 & CurRelationship.prefix2 & strTable2 & TableFieldSeparator & strField2 & CurRelationship.suffix2 & ")"
                                    End If
                                    strTemp2 = strTemp2 & AddAnyOtherRelationships(CurRelationship.Table1, CurRelationship.Table2, NumberOfRelationships)
                                    strTemp2 = strTemp2 & ""
                                Case QDQuery.Join_Type.Left
                                    strTemp2 = strTemp2 & " LEFT JOIN " & strTable2 & " ON ("
                                    If CurRelationship.JoinFunction <> QDQuery.Join_Function.None Then
                                        strTemp2 = strTemp2 & "TRIM(" & strTable1 & TableFieldSeparator & strField1 & ")  = "
                                        strTemp2 = strTemp2 & "TRIM(" & strTable2 & TableFieldSeparator & strField2 & ") )"
                                    Else
                                        strTemp2 = strTemp2 & CurRelationship.Prefix1 & strTable1 & TableFieldSeparator & strField1 & CurRelationship.Suffix1 & " = "
                                        strTemp2 = strTemp2 & CurRelationship.prefix2 & strTable2 & TableFieldSeparator & strField2 & CurRelationship.suffix2 & ")"
                                    End If
                                    strTemp2 = strTemp2 & AddAnyOtherRelationships(CurRelationship.Table1, CurRelationship.Table2, NumberOfRelationships)
                                    strTemp2 = strTemp2 & ""
                                Case QDQuery.Join_Type.Right
                                    strTemp2 = strTemp2 & " RIGHT JOIN " & strTable2 & " ON ("
                                    If CurRelationship.JoinFunction <> QDQuery.Join_Function.None Then
                                        strTemp2 = strTemp2 & "TRIM(" & strTable1 & TableFieldSeparator & strField1 & ")  = "
                                        strTemp2 = strTemp2 & "TRIM(" & strTable2 & TableFieldSeparator & strField2 & ") )"
                                    Else
                                        strTemp2 = strTemp2 & CurRelationship.Prefix1 & strTable1 & TableFieldSeparator & strField1 & CurRelationship.Suffix1 & " = "
                                        strTemp2 = strTemp2 & CurRelationship.prefix2 & strTable2 & TableFieldSeparator & strField2 & CurRelationship.suffix2 & ")"
                                    End If
                                    strTemp2 = strTemp2 & AddAnyOtherRelationships(CurRelationship.Table1, CurRelationship.Table2, NumberOfRelationships)
                                    strTemp2 = strTemp2 & ""
                            End Select
                            strTemp2 = strTemp2 & ") "
                        End If
                    End If
                Next
                strTemp1 = strTemp1 & strTemp2 & ")"
            End If
            ' FROM is placed on its own line after the SELECT list.
            SelectFields = SelectFields & strTemp1 & vbCrLf
            ' Clears all 101 slots to empty strings before the WHERE pass.
            i = 0
            Do
                SharedStack(i) = ""
                i += 1
            Loop While i <= 100
            ' Builds WHERE by criteria row: the n-th criterion of every field goes into
            ' SharedStack(n), ANDed with the rest of that row, and the rows are then ORed. With A
            ' having =1 and =2 and B having ='x', all on table T, the clause is "WHERE  (( T.A =1)
            ' AND ( T.B ='x') ) OR (( T.A =2) ) ".
            For Each SelectedItem In ThisQuery.QDSelectedFields
                ' With totals on, only fields marked Where filter rows here, and the other fields'
                ' criteria go to HAVING below. With totals off, every field's criteria are used.
                If (ThisQuery.ShowTotals = True And SelectedItem.GroupBy = "Where") Or ThisQuery.ShowTotals = False Then

                    If Not (SelectedItem.QDFieldCriteria Is Nothing) Then
                        Brackets = False
                        Brackets = NeedBrackets(SelectedItem.FieldName)
                        ' Row index for this field's criteria. It advances even for an empty
                        ' criterion, so a blank row keeps the later rows aligned with the other
                        ' fields' rows.
                        Dim indexCriteria As Integer = 0
                        For Each criteria As QDQuery.QDCriteria In SelectedItem.QDFieldCriteria
                            If criteria.ExpString Is Nothing Then
                                CriteriaLength = 0
                            Else
                                CriteriaLength = criteria.ExpString.Length
                            End If
                            If CriteriaLength > 0 Then
                                ' The field text repeats the SELECT logic, including the precision
                                ' division, but binary fields are not wrapped in the CAST here.
                                If Brackets = True And SelectedItem.TableName <> "(none)" Then
                                    If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        strTemp = """" & SelectedItem.FieldName & """"
                                    Else
                                        If SelectedItem.FieldPrecision > 0 Then
                                            strTemp = "[" & SelectedItem.FieldName & "]/" & (10 ^ SelectedItem.FieldPrecision)
                                        Else
                                            strTemp = "[" & SelectedItem.FieldName & "]"
                                        End If
                                    End If
                                Else
                                    If SelectedItem.FieldPrecision > 0 Then
                                        strTemp = SelectedItem.FieldName & "/" & (10 ^ SelectedItem.FieldPrecision)
                                    Else
                                        strTemp = SelectedItem.FieldName
                                    End If
                                End If
                                BracketsExist = False 'begin
                                BracketsExist = NeedBrackets(SelectedItem.TableName)
                                If BracketsExist = True Then
                                    Select Case ThisConnection.DatabaseType
                                        Case cDataConnections.cDatabaseType.Oracle
                                            If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                                SingleCurrentFieldTable = SelectedItem.TableName.Replace(".", ".""") & """"
                                            Else
                                                SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                            End If
                                        Case cDataConnections.cDatabaseType.Progress
                                            SingleCurrentFieldTable = """" & SelectedItem.TableName & """"
                                        Case cDataConnections.cDatabaseType.SQLServer
                                            SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                            SingleCurrentFieldTable = SingleCurrentFieldTable.Replace(".", "].[")
                                            SingleCurrentFieldTable = SingleCurrentFieldTable.Replace("[[", "[").Replace("]]", "]")
                                        Case Else
                                            SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                    End Select
                                Else
                                    SingleCurrentFieldTable = SelectedItem.TableName
                                End If
                                ' For a computed (none) field, any trailing alias after the last "
                                ' AS " (in any case) is cut off, so "Qty*Price AS Total" is
                                ' compared as "Qty*Price". The test needs " AS " to occur after
                                ' position 0.
                                If SelectedItem.TableName = "(none)" Then
                                    If strTemp.ToUpper.IndexOf(" AS ") > 0 Then
                                        CurrExp = strTemp.Substring(0, strTemp.ToUpper.LastIndexOf(" AS "))
                                    Else
                                        CurrExp = strTemp
                                    End If
                                    SharedStack(indexCriteria) = SharedStack(indexCriteria) & "( " & CurrExp & " "
                                Else
                                    SharedStack(indexCriteria) = SharedStack(indexCriteria) & "( " & SingleCurrentFieldTable & TableFieldSeparator & strTemp & " "
                                End If
                                SharedStack(indexCriteria) = SharedStack(indexCriteria) & criteria.ExpString & ") AND "
                            End If
                            indexCriteria += 1
                        Next

                    End If
                End If
            Next
            ' Each row ends with "AND ". Only those four characters are cut, which leaves a
            ' trailing space before the row's closing parenthesis.
            i = 0
            Do
                If SharedStack(i).EndsWith("AND ") = True Then SharedStack(i) = SharedStack(i).Remove(SharedStack(i).Length - 4, 4)
                i += 1
            Loop While i <= 100
            strTemp2 = ""
            SharedStackIndex = 0
            Do
                ' Empty rows, including rows whose criteria were all blank, are skipped so that no
                ' empty parentheses reach the OR list.
                If SharedStack(SharedStackIndex).Length > 0 Then strTemp2 = strTemp2 & "(" & SharedStack(SharedStackIndex) & ") OR "
                SharedStackIndex += 1
            Loop While SharedStackIndex <= 100
            If strTemp2.EndsWith("OR ") = True Then strTemp2 = strTemp2.Remove(strTemp2.Length - 3, 3) 'remove last OR
            ' WHERE is added only when at least one row received a criterion.
            If strTemp2.Length > 0 Then
                SelectFields = SelectFields & "WHERE "
                SelectFields = SelectFields & " " & strTemp2
                SelectFields = SelectFields & vbCrLf
            End If


            ' GROUP BY lists every field marked Group By, visible or not. Each is qualified as in
            ' SELECT but without the precision division or the binary CAST.
            If ThisQuery.ShowTotals = True Then
                strTemp3 = ""
                For Each SelectedItem In ThisQuery.QDSelectedFields
                    If SelectedItem.GroupBy = "Group By" Then
                        Brackets = False
                        Brackets = NeedBrackets(SelectedItem.FieldName)
                        If Brackets = True And SelectedItem.TableName <> "(none)" Then
                            ' The field name loses everything from its first " AS" (matched with
                            ' exact case) before quoting, so "Region AS R" groups on Region.
                            If SelectedItem.FieldName.IndexOf(" AS") > 0 Then 'bracket it up but remove the alias
                                Dim FieldNameWithoutAlias As String = SelectedItem.FieldName
                                FieldNameWithoutAlias = FieldNameWithoutAlias.Substring(0, FieldNameWithoutAlias.IndexOf(" AS"))
                                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    strTemp = """" & FieldNameWithoutAlias & """"
                                Else
                                    strTemp = "[" & FieldNameWithoutAlias & "]"
                                End If
                            Else
                                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    strTemp = """" & SelectedItem.FieldName & """"
                                Else
                                    strTemp = "[" & SelectedItem.FieldName & "]"
                                End If
                            End If
                        Else 'no bracket parse through remove any alias not displayed
                            If SelectedItem.FieldName.IndexOf(" AS") > 0 Then
                                Dim FieldNameWithoutAlias As String = SelectedItem.FieldName
                                FieldNameWithoutAlias = FieldNameWithoutAlias.Substring(0, FieldNameWithoutAlias.IndexOf(" AS"))
                                strTemp = FieldNameWithoutAlias
                            Else
                                strTemp = SelectedItem.FieldName
                            End If
                        End If
                        BracketsExist = False 'reinitialize
                        BracketsExist = NeedBrackets(SelectedItem.TableName)
                        If BracketsExist = True Then
                            Select Case ThisConnection.DatabaseType
                                Case cDataConnections.cDatabaseType.Oracle
                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        SingleCurrentFieldTable = SelectedItem.TableName.Replace(".", ".""") & """"
                                    Else
                                        SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                    End If
                                Case cDataConnections.cDatabaseType.Progress
                                    SingleCurrentFieldTable = """" & SelectedItem.TableName & """"
                                Case cDataConnections.cDatabaseType.SQLServer
                                    SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                    SingleCurrentFieldTable = SingleCurrentFieldTable.Replace(".", "].[")
                                    SingleCurrentFieldTable = SingleCurrentFieldTable.Replace("[[", "[").Replace("]]", "]")
                                Case Else
                                    SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                            End Select
                        Else
                            SingleCurrentFieldTable = SelectedItem.TableName
                        End If
                        strOutput = "" 'begin by initializing
                        If SelectedItem.TableName <> "(none)" Then
                            strOutput = " " & SingleCurrentFieldTable & TableFieldSeparator & strTemp
                        Else
                            strOutput = " " & strTemp
                        End If
                        strTemp3 = strTemp3 & strOutput & ","
                    End If
                Next
                ' GROUP BY is emitted only when at least one field is marked Group By.
                If strTemp3.EndsWith(",") = True Then strTemp3 = strTemp3.Remove(strTemp3.Length - 1, 1) 'remove last comma
                If strTemp3.Length > 0 Then
                    SelectFields = SelectFields & "GROUP BY "
                    SelectFields = SelectFields & strTemp3
                    SelectFields = SelectFields & vbCrLf
                End If
            End If

            ' HAVING uses the same row-wise AND/OR scheme as WHERE and reuses SharedStack after
            ' clearing it. It takes every field not marked Where, including Group By and
            ' Expression fields.
            If ThisQuery.ShowTotals = True Then
                i = 0
                Do
                    SharedStack(i) = ""
                    i += 1
                Loop While i <= 100
                For Each SelectedItem In ThisQuery.QDSelectedFields
                    ' The comparison uses exact case, so only the exact text Where is excluded
                    ' here.
                    If SelectedItem.GroupBy <> "Where" Then
                        If Not (SelectedItem.QDFieldCriteria Is Nothing) Then
                            Dim IndexOfCriteria As Integer = 0
                            Brackets = False
                            Brackets = NeedBrackets(SelectedItem.FieldName)
                            For Each criteria As QDQuery.QDCriteria In SelectedItem.QDFieldCriteria
                                If Not (criteria.ExpString Is Nothing) Then
                                    If criteria.ExpString.Length > 0 Then
                                        If Brackets = True And SelectedItem.TableName <> "(none)" Then
                                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                                strTemp = """" & SelectedItem.FieldName & """"
                                            Else
                                                If SelectedItem.FieldPrecision > 0 Then
                                                    strTemp = "[" & SelectedItem.FieldName & "]/" & (10 ^ SelectedItem.FieldPrecision)
                                                Else
                                                    strTemp = "[" & SelectedItem.FieldName & "]"
                                                End If
                                            End If
                                        Else
                                            If SelectedItem.FieldPrecision > 0 Then
                                                strTemp = SelectedItem.FieldName & "/" & (10 ^ SelectedItem.FieldPrecision)
                                            Else
                                                strTemp = SelectedItem.FieldName
                                            End If
                                        End If
                                        BracketsExist = False 'begin
                                        BracketsExist = NeedBrackets(SelectedItem.TableName)
                                        If BracketsExist = True Then
                                            Select Case ThisConnection.DatabaseType
                                                Case cDataConnections.cDatabaseType.Oracle
                                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                                        SingleCurrentFieldTable = SelectedItem.TableName.Replace(".", ".""") & """"
                                                    Else
                                                        SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                                    End If
                                                Case cDataConnections.cDatabaseType.Progress 'becareful those may have been mapped through setup
                                                    SingleCurrentFieldTable = """" & SelectedItem.TableName & """"
                                                Case cDataConnections.cDatabaseType.SQLServer 'becareful those may have been mapped through setup
                                                    SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                                    SingleCurrentFieldTable = SingleCurrentFieldTable.Replace(".", "].[")
                                                    SingleCurrentFieldTable = SingleCurrentFieldTable.Replace("[[", "[").Replace("]]", "]")
                                                Case Else
                                                    SingleCurrentFieldTable = "[" & SelectedItem.TableName & "]"
                                            End Select
                                        Else
                                            SingleCurrentFieldTable = SelectedItem.TableName
                                        End If
                                        ' Aggregate fields are wrapped in their function; Group By
                                        ' and Expression fields are not. Sum on T.Qty with >10
                                        ' gives "(Sum(T.Qty)>10) AND ", and a Group By field gives
                                        ' "((T.Qty)>10) AND ". No space is put before the
                                        ' criterion, unlike WHERE. The case is ignored in this
                                        ' test.
                                        SharedStack(IndexOfCriteria) = SharedStack(IndexOfCriteria) & "("
                                        If Not (SelectedItem.GroupBy.ToUpper = "GROUP BY") And Not (SelectedItem.GroupBy.ToUpper = "EXPRESSION") Then
                                            SharedStack(IndexOfCriteria) = SharedStack(IndexOfCriteria) & SelectedItem.GroupBy
                                        End If

                                        If SelectedItem.TableName = "(none)" Then
                                            If strTemp.ToUpper.IndexOf(" AS ") > 0 Then
                                                CurrExp = strTemp.Substring(0, strTemp.ToUpper.LastIndexOf(" AS "))
                                            Else
                                                CurrExp = strTemp
                                            End If
                                            SharedStack(IndexOfCriteria) = SharedStack(IndexOfCriteria) & "(" & CurrExp & ")"
                                        Else
                                            SharedStack(IndexOfCriteria) = SharedStack(IndexOfCriteria) & "(" & SingleCurrentFieldTable & TableFieldSeparator & strTemp & ")"
                                        End If


                                        SharedStack(IndexOfCriteria) = SharedStack(IndexOfCriteria) & criteria.ExpString & ") AND "
                                    End If
                                End If
                                ' This index advances for every criterion, including a Nothing or
                                ' empty one, as in the WHERE rows.
                                IndexOfCriteria += 1
                            Next

                        End If
                    End If

                Next
                ' The trailing "AND " is cut from each row, then the non-empty rows are ORed
                ' exactly as for WHERE.
                i = 0
                Do
                    If SharedStack(i).EndsWith("AND ") = True Then SharedStack(i) = SharedStack(i).Remove(SharedStack(i).Length - 4, 4)
                    i += 1
                Loop While i <= 100
                strTemp2 = ""
                HavingStackIndex = 0
                Do
                    If SharedStack(HavingStackIndex).Length > 0 Then strTemp2 = strTemp2 & "(" & SharedStack(HavingStackIndex) & ") OR "
                    HavingStackIndex += 1
                Loop While HavingStackIndex <= 100
                If strTemp2.EndsWith("OR ") = True Then strTemp2 = strTemp2.Remove(strTemp2.Length - 3, 3) 'remove last OR
                ' HAVING appears only when some field not marked Where carries a criterion.
                If strTemp2.Length > 0 Then
                    SelectFields = SelectFields & "HAVING "
                    SelectFields = SelectFields & " " & strTemp2
                    SelectFields = SelectFields & vbCrLf
                End If

            End If
            ' ORDER BY: slots 1 to 100 of SortArr hold the sort keys by position; slot 0 is never
            ' read.
            strTemp1 = ""
            ReDim SortArr(100)
            For z = 0 To 100
                SortArr(z) = ""
            Next
            For Each frmrow As QDQuery.QDSelectedField In ThisQuery.QDSelectedFields
                CurrentFieldInUse = frmrow
                ' Any SortOrder other than (none) adds a sort key, and any value other than
                ' Ascending (exact case) adds DESC.
                If CurrentFieldInUse.SortOrder <> "(none)" Then
                    Brackets = False
                    Brackets = NeedBrackets(CurrentFieldInUse.FieldName)
                    ' Sort keys are quoted like SELECT fields but not scaled by precision, and a
                    ' (none) table is never quoted.
                    If Brackets = True And CurrentFieldInUse.TableName <> "(none)" Then
                        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                            strTemp = """" & CurrentFieldInUse.FieldName & """"
                        Else
                            strTemp = "[" & CurrentFieldInUse.FieldName & "]"
                        End If
                    Else
                        strTemp = CurrentFieldInUse.FieldName
                    End If
                    BracketsExist = False
                    BracketsExist = NeedBrackets(CurrentFieldInUse.TableName)
                    If BracketsExist = True And CurrentFieldInUse.TableName <> "(none)" Then 'begin
                        Select Case ThisConnection.DatabaseType
                            Case cDataConnections.cDatabaseType.Oracle
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    SingleCurrentFieldTable = CurrentFieldInUse.TableName.Replace(".", ".""") & """"
                                Else
                                    SingleCurrentFieldTable = "[" & CurrentFieldInUse.TableName & "]"
                                End If
                            Case cDataConnections.cDatabaseType.Progress 'becareful those may have been mapped through setup
                                SingleCurrentFieldTable = """" & CurrentFieldInUse.TableName & """"
                            Case cDataConnections.cDatabaseType.SQLServer 'becareful those may have been mapped through setup
                                SingleCurrentFieldTable = "[" & CurrentFieldInUse.TableName & "]"
                                SingleCurrentFieldTable = SingleCurrentFieldTable.Replace(".", "].[")
                                SingleCurrentFieldTable = SingleCurrentFieldTable.Replace("[[", "[").Replace("]]", "]")
                            Case Else
                                SingleCurrentFieldTable = "[" & CurrentFieldInUse.TableName & "]"
                        End Select
                    Else
                        SingleCurrentFieldTable = CurrentFieldInUse.TableName
                    End If
                    ' A computed column sorts on its expression with any trailing alias removed,
                    ' wrapped in its aggregate when the same totals test below applies.
                    If CurrentFieldInUse.TableName = "(none)" Then
                        If strTemp.ToUpper.IndexOf(" AS ") > 0 Then
                            AliasName = strTemp.Substring(0, strTemp.ToUpper.LastIndexOf(" AS "))
                        Else
                            AliasName = strTemp
                        End If
                        ' With totals on, a field whose GroupBy is an aggregate sorts on that
                        ' aggregate applied to the expression, for example Sum(T.Qty). Group By,
                        ' Expression and Where fields, and every field when totals are off, sort
                        ' on the plain reference.
                        If Not (CurrentFieldInUse.GroupBy.ToUpper = "GROUP BY") And Not (CurrentFieldInUse.GroupBy.ToUpper = "EXPRESSION") And Not (CurrentFieldInUse.GroupBy.ToUpper = "WHERE") And ThisQuery.ShowTotals = True Then 'special test for the group by in order to add them in order to avoid errors with unwanted aggregates
                            strTemp1 = strTemp1 & CurrentFieldInUse.GroupBy & "(" & AliasName & ")"
                        Else
                            strTemp1 = strTemp1 & AliasName
                        End If
                    Else
                        If Not (CurrentFieldInUse.GroupBy.ToUpper = "GROUP BY") And Not (CurrentFieldInUse.GroupBy.ToUpper = "EXPRESSION") And Not (CurrentFieldInUse.GroupBy.ToUpper = "WHERE") And ThisQuery.ShowTotals = True Then 'special test for the group by in order to add them in order to avoid errors with unwanted aggregates
                            strTemp1 = strTemp1 & CurrentFieldInUse.GroupBy & "(" & SingleCurrentFieldTable & TableFieldSeparator & strTemp & ")"
                        Else
                            ' AS400 and iSeriesODBC connections sort on the field's alias when one
                            ' is set, otherwise on the qualified reference.
                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.AS400 Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Then
                                'Need to use aliasname if exist instead
                                If CurrentFieldInUse.AliasName <> "" Then
                                    AliasName = CurrentFieldInUse.AliasName
                                Else
                                    AliasName = SingleCurrentFieldTable & TableFieldSeparator & strTemp
                                End If
                                strTemp1 = strTemp1 & AliasName
                            Else
                                strTemp1 = strTemp1 & SingleCurrentFieldTable & TableFieldSeparator & strTemp
                            End If
                        End If
                    End If
                    If CurrentFieldInUse.SortOrder <> "Ascending" Then
                        strTemp1 = strTemp1 & " DESC"
                    End If
                    strTemp1 = strTemp1 & ", "
                    ' A nonzero SortNumberOrder writes its own slot, replacing any key already
                    ' there, so two fields with the same number keep only the later one; it must
                    ' lie within 1 to 100. A zero takes the first empty slot from 1 upward. For
                    ' example, A with 0 then B with 2 puts A in slot 1 and B in slot 2, but B with
                    ' 1 would replace A.
                    If CurrentFieldInUse.SortNumberOrder <> 0 Then
                        SortArr(CurrentFieldInUse.SortNumberOrder) = strTemp1
                    Else
                        For z = 1 To 100
                            If SortArr(z) = "" Then
                                SortArr(z) = strTemp1
                                Exit For
                            End If
                        Next
                    End If
                    strTemp1 = ""
                End If
            Next
            ' Keys are joined in slot order, so explicit numbers rank the sorts whatever the field
            ' order is. Each key ends with ", ", and only the last separator is removed.
            For z = 1 To 100
                If SortArr(z) <> "" Then strTemp1 = strTemp1 & SortArr(z)
            Next
            If strTemp1.EndsWith(", ") Then strTemp1 = strTemp1.Remove(strTemp1.Length - 2, 2)
            ' ORDER BY is the last clause and gets no trailing line break.
            If strTemp1.Length > 0 Then SelectFields = SelectFields & "ORDER BY " & strTemp1
        End If

        ' SAP statements start with the column-list comment on a line of its own.
        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP Then
            SelectFields = Comment & " " & vbCrLf & SelectFields
        End If
        frm.txt_Sql.Text = SelectFields
        If SelectFields Is Nothing Then
            gSQLText = ""
        Else
            gSQLText = SelectFields.Replace(vbCrLf, " ")
        End If
        ThisQuery.StoredAutoGeneratedDetailSQL = gSQLText
        Return SelectFields
    End Function

End Module
