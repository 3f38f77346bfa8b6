Option Explicit On

#Region " Imports "
Imports System.Data.OracleClient
Imports CoreLab.Oracle
Imports System.Text.RegularExpressions
Imports System.Management
Imports System.Math
#End Region

Partial Module GlobalVariables


    ' Build the Generated EXQ SQL Statement for the Query - Handles All Functions And Groups

    Function BuildEXQSQLStatement(ByRef frm As RibbonForm2) As String
        ' This builds one aggregate SELECT over the last summary field, then FROM from the tables
        ' or the relationships, then WHERE from the field criteria. It shows the statement on the
        ' form and stores it on the query.
        Dim EndingAndString As String
        Dim field1, field2, tab1, tab2 As String
        ' Below is an Array to Hold Ungrouped Values Before they are submitted to
        ' the SQL Statement Each Element in the Array Can Hold ONE Value (Up to 100
        ' Max) From a "Group" within the overall Query
        Dim UnGroupedFields(100) As String
        ' The collection is recreated on every call. IDs of relationships already written into the
        ' FROM clause are added to it below.
        RelCol = New Collection
        Dim FromString, TabToUse As String
        Dim CriteriaLength As Integer

        ' This separator goes between every table and field name built below, so SAP statements
        ' read TABLE~FIELD and all others TABLE.FIELD.
        TabFieldDelim = If(ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP, "~", ".")


        Dim i, H, Y As Integer
        Dim IsFldSQL As Boolean
        Dim NewRel As QDQuery.QDRelationship

        Dim SEQ As String

        Dim xSQ, xSQ2 As Boolean
        Dim SumCnt, GrpInd As Integer
        Dim CritCnt As Integer
        Dim SelCrit As QDQuery.QDCriteria

        Dim ParFieldVariable As String

        ' Modified NumberOfTables to check within the Query's Field SelectionCriteria
        If ThisQuery.QdNumberofTables = 0 Then
            ' With no tables, the summary globals and boxes are cleared only in auto-generate
            ' mode. A manually written summary is left on screen, and the caller always gets an
            ' empty string.
            If ThisQuery.SummaryAutoGenerate Then
                gSQLSummary = ""
                frm.txt_Sql.Text = ""
                frm.txt_SqlSummary.Text = ""
            End If
            Return ""
        End If

        ' If we have a manually written Summary Statement, we need to use that one instead of the Auto-generated statement
        If Not ThisQuery.SummaryAutoGenerate Then
            ' Bare LF becomes CRLF, then the CR CR pair is collapsed so that existing CRLF is not
            ' doubled: "a\r\nb" turns into "a\r\r\nb" and then back into "a\r\nb".
            frm.txt_SqlSummary.Text = If(ThisQuery.StoredEXQSql, "").Replace(vbLf, vbCrLf)
            frm.txt_SqlSummary.Text = frm.txt_SqlSummary.Text.Replace(vbCr & vbCr, vbCr)

            If ThisQuery.StoredEXQSql Is Nothing Then
                gSQLText = ""
            Else
                gSQLText = ThisQuery.StoredEXQSql.Replace(vbLf, vbCrLf)
                gSQLText = gSQLText.Replace(vbCr & vbCr, vbCr)
            End If

            ' Only the displayed text and gSQLText are normalized. The stored statement is
            ' returned unchanged, and none of the generated parts below run.
            Return ThisQuery.StoredEXQSql
        End If

        Dim UseField As QDQuery.QDSelectedField    ' This Field will be used to hold the current field
        Dim ORIGNew As String  ' This Variable Holds the Original Version of the Staement (Temp Variable for Building Statement)
        ORIGNew = ""

        '=================================================================================
        '=================================================================================
        ' Select Data
        '=================================================================================
        '=================================================================================

        If Not ThisQuery.QDSelectedFields Is Nothing Then

            ' We need to first find out if there is a Summary Field.  If there
            ' is then we need to make sure it is at the top.  If there are more
            ' than one we want to grab the LAST one

            GrpInd = -1

            ' The loop does not stop at the first match, so when several fields are summaries the
            ' last one wins. GrpInd stays -1 when there are none, and then no SELECT, FROM or
            ' WHERE text is built and the summary box is emptied.
            For SumCnt = 0 To ThisQuery.QDSelectedFields.GetUpperBound(0)
                If ThisQuery.QDSelectedFields(SumCnt).IsSummary Then
                    GrpInd = SumCnt
                End If
            Next

            If GrpInd > -1 Then
                xSQ = False
                xSQ = NeedBrackets(ThisQuery.QDSelectedFields(GrpInd).TableName)
                If xSQ Then
                    Select Case ThisConnection.DatabaseType
                        Case cDataConnections.cDatabaseType.Progress
                            If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                ' The quote is inserted after each dot and appended at the end, so
                                ' PUB.Customer becomes PUB."Customer". A name without a dot gets
                                ' only a trailing quote.
                                field1 = ThisQuery.QDSelectedFields(GrpInd).TableName.Replace(".", ".""") + """"
                            Else
                                field1 = "[" + ThisQuery.QDSelectedFields(GrpInd).TableName + "]"
                            End If
                        Case cDataConnections.cDatabaseType.MicrosoftAccess
                            field1 = """" + ThisQuery.QDSelectedFields(GrpInd).TableName + """"
                        Case cDataConnections.cDatabaseType.SQLSERVER
                            field1 = "[" + ThisQuery.QDSelectedFields(GrpInd).TableName + "]"
                            ' Splitting on the dot turns dbo.Orders into [dbo].[Orders]. A name
                            ' already bracketed as [dbo].[Orders] first becomes
                            ' [[dbo]].[[Orders]], and the next line collapses the doubled brackets
                            ' back.
                            field1 = field1.Replace(".", "].[")
                            field1 = field1.Replace("[[", "[").Replace("]]", "]")
                        Case Else
                            field1 = "[" + ThisQuery.QDSelectedFields(GrpInd).TableName + "]"
                    End Select
                Else
                    field1 = ThisQuery.QDSelectedFields(GrpInd).TableName
                End If
                xSQ2 = False
                xSQ2 = NeedBrackets(ThisQuery.QDSelectedFields(GrpInd).FieldName)
                ' No brackets are applied to a field whose table is "(none)", because its name is
                ' an expression rather than a column.
                If xSQ2 And Not ThisQuery.QDSelectedFields(GrpInd).TableName = "(none)" Then
                    If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                        field2 = """" + ThisQuery.QDSelectedFields(GrpInd).FieldName + """"
                    Else
                        If ThisQuery.QDSelectedFields(GrpInd).FieldPrecision > 0 Then
                            ' A positive precision scales the column down in the SQL by 10 to that
                            ' power. Precision 2 gives [Amt]/100.
                            field2 = "[" + ThisQuery.QDSelectedFields(GrpInd).FieldName + "]/" + CStr(10 ^ ThisQuery.QDSelectedFields(GrpInd).FieldPrecision)
                        Else
                            field2 = "[" + ThisQuery.QDSelectedFields(GrpInd).FieldName + "]"
                        End If
                    End If
                Else
                    ' The next rows add the option to cast the data to a VarChar when the IBM i naitve format
                    ' is a BinaryField
                    If ThisQuery.QDSelectedFields(GrpInd).FieldDataType = QDQuery.QDTable.FieldType.BinaryField Then
                        If ThisQuery.QDSelectedFields(GrpInd).FieldPrecision > 0 Then
                            ' For binary fields the precision is used as the VARCHAR length rather
                            ' than as a divisor. Precision 10 gives CAST(FLD as VARCHAR(10) ccsid
                            ' 037).
                            field2 = "CAST(" + ThisQuery.QDSelectedFields(GrpInd).FieldName _
                                   + " as VARCHAR(" + CStr(ThisQuery.QDSelectedFields(GrpInd).FieldPrecision) _
                                   + ") ccsid 037)"
                        Else
                            field2 = ThisQuery.QDSelectedFields(GrpInd).FieldName
                        End If
                    Else
                        If ThisQuery.QDSelectedFields(GrpInd).FieldPrecision > 0 Then
                            field2 = ThisQuery.QDSelectedFields(GrpInd).FieldName + "/" + CStr(10 ^ ThisQuery.QDSelectedFields(GrpInd).FieldPrecision)
                        Else
                            field2 = ThisQuery.QDSelectedFields(GrpInd).FieldName
                        End If
                    End If
                End If

                ORIGNew = "SELECT "
                If Not field1 = "(none)" Then
                    Select Case ThisQuery.QDSelectedFields(GrpInd).SummaryFunction
                        Case QDQuery.SummaryType.Average
                            ORIGNew = ORIGNew + " AVG(" + field1 + TabFieldDelim + field2 + ")"
                        Case QDQuery.SummaryType.Count
                            ORIGNew = ORIGNew + " COUNT(" + field1 + TabFieldDelim + field2 + ")"
                        Case QDQuery.SummaryType.Maximum
                            ORIGNew = ORIGNew + " MAX(" + field1 + TabFieldDelim + field2 + ")"
                        Case QDQuery.SummaryType.Minimum
                            ORIGNew = ORIGNew + " MIN(" + field1 + TabFieldDelim + field2 + ")"
                        Case QDQuery.SummaryType.Sum
                            ORIGNew = ORIGNew + " SUM(" + field1 + TabFieldDelim + field2 + ")"
                        Case QDQuery.SummaryType.Group_By
                            ' Group_By emits the bare column only. This function never writes a
                            ' GROUP BY clause.
                            ORIGNew = ORIGNew + " " + field1 + TabFieldDelim + field2 + " "
                        ' Any other summary function leaves nothing after SELECT.
                        Case Else
                    End Select
                Else
                    ' A field whose table is "(none)" holds an expression that may end in an
                    ' alias. Everything from the last " AS " onward is cut, matched without regard
                    ' to case, so "A+B as Total" is aggregated as A+B. An " AS " at position 0 is
                    ' not cut.
                    If field2.ToUpper.IndexOf(" AS ") > 0 Then
                        ParFieldVariable = field2.Substring(0, field2.ToUpper.LastIndexOf(" AS "))
                    Else
                        ParFieldVariable = field2
                    End If
                    Select Case ThisQuery.QDSelectedFields(GrpInd).SummaryFunction
                        Case QDQuery.SummaryType.Average
                            ORIGNew = ORIGNew + " AVG(" + ParFieldVariable + ")"
                        Case QDQuery.SummaryType.Count
                            ORIGNew = ORIGNew + " COUNT(" + ParFieldVariable + ")"
                        Case QDQuery.SummaryType.Maximum
                            ORIGNew = ORIGNew + " MAX(" + ParFieldVariable + ")"
                        Case QDQuery.SummaryType.Minimum
                            ORIGNew = ORIGNew + " MIN(" + ParFieldVariable + ")"
                        Case QDQuery.SummaryType.Sum
                            ORIGNew = ORIGNew + " SUM(" + ParFieldVariable + ")"
                        Case QDQuery.SummaryType.Group_By
                            ORIGNew = ORIGNew + " " + ParFieldVariable + " "
                        Case Else
                    End Select
                End If

                ' In IBM i, using reserved words as AS will give a syntax error. So we omit for IBM i
                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP Then
                    ' Without the alias the aggregate column has no EXQ name on SAP connections.
                    ORIGNew = ORIGNew + " " & vbCrLf
                Else
                    ' Every other connection names the single result column EXQ.
                    ORIGNew = ORIGNew + " as EXQ" + vbCrLf
                End If


            ' Build FROM Section of the SQL Statement
            If ThisQuery.QDRelationships Is Nothing Then
                FromString = "FROM "

                For i = 0 To ThisQuery.QDTables.GetUpperBound(0)

                    ' A table name may carry a trailing part after two spaces and an opening
                    ' parenthesis, and only the text before it is used in FROM. The cut applies
                    ' only when that marker is not at position 0.
                    If ThisQuery.QDTables(i).TableName.IndexOf("  (") > 0 Then
                        TabToUse = ThisQuery.QDTables(i).TableName.Substring(0, ThisQuery.QDTables(i).TableName.IndexOf("  ("))
                    Else
                        TabToUse = ThisQuery.QDTables(i).TableName
                    End If
                    IsFldSQL = False
                    IsFldSQL = NeedBrackets(TabToUse)
                    If IsFldSQL Then
                        Select Case ThisConnection.DatabaseType
                            Case cDataConnections.cDatabaseType.Progress
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    field2 = TabToUse.Replace(".", ".""") + """"
                                Else
                                    field2 = "[" + TabToUse + "]"
                                End If
                            Case cDataConnections.cDatabaseType.MicrosoftAccess
                                field2 = """" + TabToUse + """"
                            Case cDataConnections.cDatabaseType.SQLSERVER
                                field2 = "[" + TabToUse + "]"
                                field2 = field2.Replace(".", "].[")
                                field2 = field2.Replace("[[", "[").Replace("]]", "]")
                            Case Else
                                field2 = "[" + TabToUse + "]"
                        End Select
                    Else
                        field2 = TabToUse
                    End If
                    ' A table is skipped when its quoted name already appears as a whole entry in
                    ' the list text. The selected-field pass below does the same.
                    If FromString.IndexOf(" " + field2 + ",") <= -1 Then FromString = FromString + " " + field2 + ","
                Next

                ' Tables referenced only by selected fields are added as well. Expression fields
                ' with table "(none)" contribute no table.
                For Each UseField In ThisQuery.QDSelectedFields
                    If Not UseField.TableName = "(none)" Then
                        IsFldSQL = False
                        IsFldSQL = NeedBrackets(UseField.TableName)
                        If IsFldSQL Then
                            Select Case ThisConnection.DatabaseType
                                Case cDataConnections.cDatabaseType.Progress
                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        field2 = UseField.TableName.Replace(".", ".""") + """"
                                    Else
                                        field2 = "[" + UseField.TableName + "]"
                                    End If
                                Case cDataConnections.cDatabaseType.MicrosoftAccess
                                    field2 = """" + UseField.TableName + """"
                                Case cDataConnections.cDatabaseType.SQLSERVER
                                    field2 = "[" + UseField.TableName + "]"
                                    field2 = field2.Replace(".", "].[")
                                    field2 = field2.Replace("[[", "[").Replace("]]", "]")
                                Case Else
                                    field2 = "[" + UseField.TableName + "]"
                            End Select
                        Else
                            field2 = UseField.TableName
                        End If
                        If FromString.IndexOf(" " + field2 + ",") <= -1 Then FromString = FromString + " " + field2 + ","
                    End If
                Next

                ' We need to remove the last comma in the FromString
                If FromString.EndsWith(",") Then FromString = FromString.Remove(FromString.Length - 1, 1)

            Else
                FromString = "FROM "
                FromString = FromString & "("


                Dim RelCnt As Integer = 0


                For Each NewRel In ThisQuery.QDRelationships
                    If Not IsRelationshipAlreadyPresent(NewRel.ID) Then
                        IsFldSQL = False
                        ' Join field names are quoted with double quotes for Oracle and Progress
                        ' SQL92PUB, and with square brackets for every other database.
                        IsFldSQL = NeedBrackets(NewRel.field1)
                        If IsFldSQL Then
                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                field1 = """" + NewRel.field1 + """"
                            Else
                                field1 = "[" + NewRel.field1 + "]"
                            End If
                        Else
                            field1 = NewRel.field1
                        End If
                        IsFldSQL = False
                        IsFldSQL = NeedBrackets(NewRel.field2)
                        If IsFldSQL Then
                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                field2 = """" + NewRel.field2 + """"
                            Else
                                field2 = "[" + NewRel.field2 + "]"
                            End If
                        Else
                            field2 = NewRel.field2
                        End If
                        xSQ = False
                        xSQ = NeedBrackets(NewRel.Table1)
                        If xSQ And Not NewRel.Table1 = "(none)" Then
                            Select Case ThisConnection.DatabaseType
                                Case cDataConnections.cDatabaseType.Progress
                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        tab1 = """" + NewRel.Table1 + """"
                                    Else
                                        tab1 = "[" + NewRel.Table1 + "]"
                                    End If
                                Case cDataConnections.cDatabaseType.MicrosoftAccess
                                    tab1 = """" + NewRel.Table1 + """"
                                Case cDataConnections.cDatabaseType.SQLSERVER
                                    tab1 = "[" + NewRel.Table1 + "]"
                                    tab1 = tab1.Replace(".", "].[")
                                    tab1 = tab1.Replace("[[", "[").Replace("]]", "]")
                                Case Else
                                    tab1 = "[" + NewRel.Table1 + "]"
                            End Select
                        Else
                            tab1 = NewRel.Table1
                        End If
                        xSQ2 = False
                        xSQ2 = NeedBrackets(NewRel.Table2)
                        If xSQ2 And Not NewRel.Table2 = "(none)" Then
                            Select Case ThisConnection.DatabaseType
                                Case cDataConnections.cDatabaseType.Progress
                                    If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                        tab2 = NewRel.Table2.Replace(".", ".""") + """"
                                    Else
                                        tab2 = "[" + NewRel.Table2 + "]"
                                    End If
                                Case cDataConnections.cDatabaseType.MicrosoftAccess
                                    tab2 = """" + NewRel.Table2 + """"
                                Case cDataConnections.cDatabaseType.SQLSERVER
                                    tab2 = "[" + NewRel.Table2 + "]"
                                    tab2 = tab2.Replace(".", "].[")
                                    tab2 = tab2.Replace("[[", "[").Replace("]]", "]")
                                Case Else
                                    tab2 = "[" + NewRel.Table2 + "]"
                            End Select
                        Else
                            tab2 = NewRel.Table2
                        End If
                        RelCol.Add(NewRel.ID)
                        RelCnt = RelCnt + 1
                        ' The first relationship opens a parenthesised join naming both tables.
                        ' Each later one wraps everything built so far in a new "(" and names only
                        ' its second table, so its first table must already be in the chain. With
                        ' A-B inner and B-C left this ends as FROM (((A INNER JOIN B ON (A.x =
                        ' B.x)) LEFT JOIN C ON (B.y = C.y)) ).
                        If RelCnt = 1 Then

                            ' Only the Standard, Left and Right join types write join text. Any other
                            ' value adds nothing here, but the relationship is still counted and recorded
                            ' as present.
                            Select Case NewRel.JoinType
                                Case QDQuery.Join_Type.Standard
                                    EndingAndString = "(" + tab1 + " INNER JOIN " + tab2 + " ON ("

                                    If Not NewRel.JoinFunction = QDQuery.Join_Function.None Then
                                        ' With a join function set, both sides are wrapped in TRIM
                                        ' and the relationship's Prefix and Suffix values are not
                                        ' used.
                                        EndingAndString = EndingAndString + "TRIM(" + tab1 + TabFieldDelim + field1 + ")  = " + "TRIM(" + tab2 + TabFieldDelim + field2 + ") )"
                                    Else
                                        ' Prefix and Suffix are placed around each side's table
                                        ' and field, so each join column can be wrapped in text
                                        ' set on the relationship.
                                        EndingAndString = EndingAndString + NewRel.Prefix1 + tab1 + TabFieldDelim + field1 + NewRel.Suffix1 + " = " + _
                                                          NewRel.prefix2 + tab2 + TabFieldDelim + field2 + NewRel.suffix2 + ")"
                                    End If


                                    ' If there are any other relationships between the same two tables, we need
                                    ' to add them
                                    EndingAndString &= AddAnyOtherRelationships(NewRel.Table1, NewRel.Table2, RelCnt)
                                    EndingAndString &= ")"

                                Case QDQuery.Join_Type.Left
                                    EndingAndString = "(" + tab1 + " LEFT JOIN " + tab2 + " ON ("

                                    If Not NewRel.JoinFunction = QDQuery.Join_Function.None Then
                                        EndingAndString = EndingAndString + "TRIM(" + tab1 + TabFieldDelim + field1 + ")  = " + "TRIM(" + tab2 + TabFieldDelim + field2 + ") )"
                                    Else
                                        EndingAndString = EndingAndString + NewRel.Prefix1 + tab1 + TabFieldDelim + field1 + NewRel.Suffix1 + " = " + _
                                                          NewRel.prefix2 + tab2 + TabFieldDelim + field2 + NewRel.suffix2 + ")"
                                    End If


                                    ' If there are any other relationships between the same two tables, we need
                                    ' to add them
                                    EndingAndString &= AddAnyOtherRelationships(NewRel.Table1, NewRel.Table2, RelCnt)
                                    EndingAndString &= ")"
                                Case QDQuery.Join_Type.Right
                                    EndingAndString = "(" + tab1 + " RIGHT JOIN " + tab2 + " ON ("

                                    If Not NewRel.JoinFunction = QDQuery.Join_Function.None Then
                                        EndingAndString = EndingAndString + "TRIM(" + tab1 + TabFieldDelim + field1 + ")  = " + "TRIM(" + tab2 + TabFieldDelim + field2 + ") )"
                                    Else
                                        EndingAndString = EndingAndString + NewRel.Prefix1 + tab1 + TabFieldDelim + field1 + NewRel.Suffix1 + " = " + _
                                                          NewRel.prefix2 + tab2 + TabFieldDelim + field2 + NewRel.suffix2 + ")"
                                    End If


                                    ' If there are any other relationships between the same two tables, we need
                                    ' to add them
                                    EndingAndString &= AddAnyOtherRelationships(NewRel.Table1, NewRel.Table2, RelCnt)
                                    EndingAndString &= ")"
                            End Select

                        Else
                            ' Wrapping the previous chain in a new parenthesis before each later
                            ' join keeps every join nested two at a time.
                            EndingAndString = "(" + EndingAndString
                            Select Case NewRel.JoinType
                                Case QDQuery.Join_Type.Standard
                                    EndingAndString = EndingAndString + " INNER JOIN " + tab2 + " ON ("

                                    If Not NewRel.JoinFunction = QDQuery.Join_Function.None Then
                                        EndingAndString = EndingAndString + "TRIM(" + tab1 + TabFieldDelim + field1 + ")  = " + "TRIM(" + tab2 + TabFieldDelim + field2 + ") )"
                                    Else
                                        EndingAndString = EndingAndString + NewRel.Prefix1 + tab1 + TabFieldDelim + field1 + NewRel.Suffix1 + " = " + _
                                                          NewRel.prefix2 + tab2 + TabFieldDelim + field2 + NewRel.suffix2 + ")"
                                    End If


                                    ' If there are any other relationships between the same two tables, we need
                                    ' to add them
                                    EndingAndString &= AddAnyOtherRelationships(NewRel.Table1, NewRel.Table2, RelCnt)
                                    EndingAndString &= ""
                                Case QDQuery.Join_Type.Left
                                    EndingAndString = EndingAndString + " LEFT JOIN " + tab2 + " ON ("

                                    If Not NewRel.JoinFunction = QDQuery.Join_Function.None Then
                                        EndingAndString = EndingAndString + "TRIM(" + tab1 + TabFieldDelim + field1 + ")  = " + "TRIM(" + tab2 + TabFieldDelim + field2 + ") )"
                                    Else
                                        EndingAndString = EndingAndString + NewRel.Prefix1 + tab1 + TabFieldDelim + field1 + NewRel.Suffix1 + " = " + _
                                                          NewRel.prefix2 + tab2 + TabFieldDelim + field2 + NewRel.suffix2 + ")"
                                    End If


                                    ' If there are any other relationships between the same two tables, we need
                                    ' to add them
                                    EndingAndString &= AddAnyOtherRelationships(NewRel.Table1, NewRel.Table2, RelCnt)
                                    EndingAndString &= ""
                                Case QDQuery.Join_Type.Right
                                    EndingAndString = EndingAndString + " RIGHT JOIN " + tab2 + " ON ("

                                    If Not NewRel.JoinFunction = QDQuery.Join_Function.None Then
                                        EndingAndString = EndingAndString + "TRIM(" + tab1 + TabFieldDelim + field1 + ")  = " + "TRIM(" + tab2 + TabFieldDelim + field2 + ") )"
                                    Else
                                        EndingAndString = EndingAndString + NewRel.Prefix1 + tab1 + TabFieldDelim + field1 + NewRel.Suffix1 + " = " + _
                                                          NewRel.prefix2 + tab2 + TabFieldDelim + field2 + NewRel.suffix2 + ")"
                                    End If


                                    ' If there are any other relationships between the same two tables, we need
                                    ' to add them
                                    EndingAndString &= AddAnyOtherRelationships(NewRel.Table1, NewRel.Table2, RelCnt)
                                    EndingAndString &= ""
                            End Select
                            ' This closes the parenthesis opened for this later join.
                            EndingAndString = EndingAndString + ") "
                        End If
                    End If

                Next
                ' This closes the parenthesis opened right after FROM.
                FromString = FromString + EndingAndString + ")"
            End If
            ORIGNew = ORIGNew & FromString & vbCrLf

            ' ** SET strings to blank to get previously selected strings out of array (100 is max number of groups)
            ' Create First Part of WHERE Statement

            'First, let's build an array to hold the SQL from each of the separate "Groups" in WHERE clause
            'To do that, we will need to set elements of the array to blank first
            For i = 0 To 100
                ' Slots 0 to 100 are cleared because the array is reused for this build. A field
                ' with more than 101 criteria would index past the array.
                UnGroupedFields(i) = ""
            Next

            ' Now we need to find and sort through the "Criteria" to build each gruop of Criteria
            ' We will do this by grabbing the "Field" in the array which contains all the necessary
            ' criteria and determining if it is a critera in the ungrouped part - Then we use the group
            ' variable to get the entire group into the "UnGrouped" array.  Stepping through once grabs
            ' all the "Groups" (i), Tepping through twice grabs all the fields WITHIN the Group (j)
            ' Once the Group has been grabbed we can make sure of the group and cycle through BASED on the
            ' number of criteria already gathered in the Group so we can seprate the Criteria within the
            ' Group with an "AND"

            For Each UseField In ThisQuery.QDSelectedFields
                If Not UseField.QDFieldCriteria Is Nothing Then
                    ' CritCnt is a criterion's position within its own field's list, not a running
                    ' total. Criteria at the same position across all fields share one slot and
                    ' are ANDed, and the slots are then ORed. For example, field A with "=1" and
                    ' "=2" plus field B with "<5" gives ((T.A =1) AND (T.B <5)) OR ((T.A =2)),
                    ' spacing aside.
                    CritCnt = 0
                    For Each SelCrit In UseField.QDFieldCriteria
                        ' A criterion with empty or Nothing text adds no condition.
                        If SelCrit.ExpString Is Nothing Then
                            CriteriaLength = 0
                        Else
                            CriteriaLength = SelCrit.ExpString.Length
                        End If

                        If CriteriaLength > 0 Then

                            xSQ = False
                            xSQ = NeedBrackets(UseField.FieldName)
                            If xSQ And Not UseField.TableName = "(none)" Then
                                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Or ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    field2 = """" + UseField.FieldName + """"
                                Else
                                    If UseField.FieldPrecision > 0 Then
                                        field2 = "[" + UseField.FieldName + "]/" + CStr(10 ^ UseField.FieldPrecision)
                                    Else
                                        field2 = "[" + UseField.FieldName + "]"
                                    End If
                                End If
                            Else
                                If UseField.FieldPrecision > 0 Then
                                    field2 = UseField.FieldName + "/" + CStr(10 ^ UseField.FieldPrecision)
                                Else
                                    field2 = UseField.FieldName
                                End If
                            End If


                            xSQ2 = False
                            xSQ2 = NeedBrackets(UseField.TableName)
                            If xSQ2 Then
                                Select Case ThisConnection.DatabaseType
                                    Case cDataConnections.cDatabaseType.Progress
                                        If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                            field1 = UseField.TableName.Replace(".", ".""") + """"
                                        Else
                                            field1 = "[" + UseField.TableName + "]"
                                        End If
                                    Case cDataConnections.cDatabaseType.MicrosoftAccess
                                        field1 = """" + UseField.TableName + """"
                                    Case cDataConnections.cDatabaseType.SQLSERVER
                                        field1 = "[" + UseField.TableName + "]"
                                        field1 = field1.Replace(".", "].[")
                                        field1 = field1.Replace("[[", "[").Replace("]]", "]")
                                    Case Else
                                        field1 = "[" + UseField.TableName + "]"
                                End Select
                            Else
                                field1 = UseField.TableName
                            End If


                            If UseField.TableName = "(none)" Then
                                If field2.ToUpper.IndexOf(" AS ") > 0 Then
                                    ParFieldVariable = field2.Substring(0, field2.ToUpper.LastIndexOf(" AS "))
                                Else
                                    ParFieldVariable = field2
                                End If
                                ' Expression fields use their expression text with the alias cut,
                                ' not a table-qualified name.
                                UnGroupedFields(CritCnt) = UnGroupedFields(CritCnt) + "( " + ParFieldVariable + " "
                            Else
                                UnGroupedFields(CritCnt) = UnGroupedFields(CritCnt) + "( " + field1 + TabFieldDelim + field2 + " "
                            End If

                            ' Each condition ends with "AND " so the next field's condition for
                            ' the same slot can follow. The trailing one is removed afterwards.
                            UnGroupedFields(CritCnt) = UnGroupedFields(CritCnt) + SelCrit.ExpString + ") " + "AND "

                        End If
                        ' The count advances even when a criterion's text is empty, so later
                        ' criteria of this field stay in the same slot as the matching criteria of
                        ' other fields.
                        CritCnt = CritCnt + 1
                    Next
                End If
            Next

            ' NOTE: We will be removing the "AND" instances now that we have our groups created. This is so that
            '       we can build our ungrouped elements by AND'ing I, j, and k groups when we only loop through once.

            ' Remove the "AND" From the Ungrouped fields
            For Y = 0 To 100
                If UnGroupedFields(Y).EndsWith("AND ") Then
                    ' Four characters are removed, matching "AND " exactly.
                    UnGroupedFields(Y) = UnGroupedFields(Y).Remove(UnGroupedFields(Y).Length - 4, 4)
                End If
            Next


            SEQ = ""
            ' We create a string of parentheses and OR clauses such that:
            ' (Element 1) OR (Element 2) OR etc.
            For H = 0 To 100
                ' We try to add the ungrouped items.  If there are
                ' no entryies, nothing will be added.  If one or more
                ' entries, then we will add "OR" as long as there
                ' are more entries.
                If UnGroupedFields(H).Length > 0 Then
                    SEQ = SEQ + "(" + UnGroupedFields(H) + ") OR "
                End If
            Next
            ' Remove the last "OR" (should be at the end of SEQ if anything was done
            If SEQ.EndsWith("OR ") Then
                ' Three characters are removed, "OR ", which leaves the space before it at the
                ' end.
                SEQ = SEQ.Remove(SEQ.Length - 3, 3)
            End If
            ' Add the WHERE key word to the OrigNew only if we have one or more items to add
            ' (the "(SEQ.Length > 0)" clause errors out if there are not any items in the query)
            If SEQ.Length > 0 Then
                ' WHERE is written only when at least one slot holds a condition. Otherwise the
                ' statement ends after FROM.
                ORIGNew = ORIGNew + "WHERE "
                ORIGNew = ORIGNew + " " + SEQ
                ORIGNew = ORIGNew + vbCrLf
            End If

            End If


            ' The summary box keeps the line breaks of the built statement.
            frm.txt_SqlSummary.Text = ORIGNew

            If ORIGNew Is Nothing Then
                gEXQSQLText = ""
            Else
                ' SET string to blank to get previously selected string
                ' but use only the first formated string for OperSQLMeasure statement
                gEXQSQLText = ORIGNew.Replace(vbCrLf, " ")
            End If
        Else
            gEXQSQLText = ""
        End If ' Check where dim'ed = to nothing 

        ' Saving the complete SummaryStatement
        ' Adding the possibility to store the gEXQSQLText
        gSQLSummary = ORIGNew
        ' The single-line form, with CRLF replaced by spaces, is stored on the query, while
        ' gSQLSummary and the return value keep the line breaks.
        ThisQuery.StoredAutoGeneratedEXQSql = gEXQSQLText
        Return ORIGNew

    End Function

End Module
