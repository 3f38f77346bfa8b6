' Converts a SQL SELECT statement into the designer's query model and layout while a progress
' dialog shows each step. The text is cut at its FROM, WHERE, GROUP BY, ORDER BY and HAVING
' keywords. Each FROM entry, including each side of a JOIN, becomes a table in ThisQuery, with its
' fields copied from QDAvailFields after AddTabletoLayout. Each SELECT item then becomes a
' selected field with a Group By, aggregate or Expression function. When gImportSQL is empty,
' WHERE conditions become criteria, and a message reports any part of the WHERE text left
' unmatched.
Option Strict Off
Option Explicit On
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports IXTADORLib
Imports ExpertAutoLogin.AutoLogin
Imports Branding
Imports System.Management
Imports Microsoft.VisualBasic
Imports JalveMex.QDQuery
Imports System.Reflection

Partial Module GlobalVariables

    ''' <summary>
    ''' Works on the shared ThisQuery and TempTableName, so ThisQuery should hold the query being
    ''' built before the call. Any exception ends the whole import in the Catch, and tables or
    ''' fields added before the failure stay in ThisQuery.
    ''' </summary>
    Public Sub BuildDetailQueryFromSQL(ByVal SQLText As String, ByVal frm As RibbonForm2)
        ' Each keyword ends in a space, so a keyword only counts when a space follows it. The
        ' Substring offsets below (6, 9, 7, 5) match the lengths of these strings.
        Const SQLSTART As String = "SELECT "
        Const FROMSTART As String = "FROM "
        Const WHERESTART As String = "WHERE "
        Const ORDERBYSTART As String = "ORDER BY "
        Const GROUPBYSTART As String = "GROUP BY "
        Const HAVINGSTART As String = "HAVING "
        Const COMMA As String = ","

        Dim FieldAliases() As String
        Dim FieldNames() As String
        Dim FieldFunction As String

        ' These three arrays run parallel for one FROM entry: schema prefix, bare table name and
        ' alias. A JOIN entry gives one slot per joined table.
        Dim ThisTable() As String
        Dim ThisTableName() As String
        Dim ThisTableAlias() As String

        Dim ThisField As String
        Dim ThisFieldTable As String

        Dim ParsingStatus As New SQLTranslatorStatus

        Dim I As Integer
        Try
            I = 0

            ParsingStatus.Show()
            ' Field loops wrap the value back to 0 once it passes 900, so the bar keeps cycling
            ' below its Maximum of 1000 however many fields arrive.
            ParsingStatus.ProgressBar1.Maximum = 1000
            ParsingStatus.ProgressBar1.Value = 1
            ParsingStatus.txt_Status.Text = "Beginning SQL Translation"
            Application.DoEvents()

            ' gCatalogErrors and StoredDetailSQL are set before SQLText is rewritten below, so
            ' they keep the caller's text with its original line breaks and case.
            gCatalogErrors = "The Original SQL text is below, you can use this as a reference to help correct any missing elements in your layout, such as Relationships, invisible fields, complex criteria etc..."
            gCatalogErrors = gCatalogErrors & ControlChars.NewLine & ControlChars.NewLine & ControlChars.NewLine
            gCatalogErrors = gCatalogErrors & SQLText

            ThisQuery.StoredDetailSQL = SQLText

            Dim ThisSQLElement As String
            Dim ThisWhereClause As String

            Dim ThisGroupByClause As String
            Dim ThisHavingClause As String
            Dim ThisOrderByClause As String

            Dim SQLList As Array
            Dim TempSelectClause As String
            Dim TempFromClause As String

            ' Existing line breaks become spaces first, so the only CR characters left are the
            ' ones inserted before clause keywords, and the Split below cuts only at those points.
            SQLText = SQLText.Replace(Chr(13), " ").Replace(Chr(10), " ")

            ' Each clause keyword gets a CR placed in front of it. For example, "SELECT A FROM T
            ' WHERE A=1" becomes "SELECT A", "FROM T", "WHERE A=1" after the Split.
            SQLText = SQLText.Replace(FROMSTART, Chr(13) & FROMSTART)
            SQLText = SQLText.Replace(WHERESTART, Chr(13) & WHERESTART)
            SQLText = SQLText.Replace(ORDERBYSTART, Chr(13) & ORDERBYSTART)
            SQLText = SQLText.Replace(GROUPBYSTART, Chr(13) & GROUPBYSTART)
            SQLText = SQLText.Replace(HAVINGSTART, Chr(13) & HAVINGSTART)

            'added code to handle lowercase
            SQLText = SQLText.Replace(FROMSTART.ToLower, Chr(13) & FROMSTART)
            ' Lower-case keywords are replaced by the upper-case form plus the CR, so the
            ' StartsWith tests below only need the upper-case constants. Mixed case such as "From
            ' " matches neither pass and is not split.
            SQLText = SQLText.Replace(WHERESTART.ToLower, Chr(13) & WHERESTART)
            SQLText = SQLText.Replace(ORDERBYSTART.ToLower(), Chr(13) & ORDERBYSTART)
            SQLText = SQLText.Replace(GROUPBYSTART.ToLower(), Chr(13) & GROUPBYSTART)
            SQLText = SQLText.Replace(HAVINGSTART.ToLower(), Chr(13) & HAVINGSTART)

            ' Element 0 must be the SELECT part and element 1 the FROM part. Without a FROM there
            ' is no element 1, the index throws, and the Catch reports the error.
            SQLList = SQLText.Split(Chr(13))
            TempSelectClause = SQLList(0)
            ' Substring(6) drops the six letters of "SELECT" at the start of the first element.
            ' The remaining "SELECT " text is removed again further down.
            TempSelectClause = RTrim(LTrim(TempSelectClause.Substring(6)))

            ' The FROM text is upper-cased so the " JOIN ", " ON ", " INNER", " LEFT" and " RIGHT"
            ' tests below match whatever case the input used. Substring(5) removes "FROM ".
            TempFromClause = UCase(SQLList(1))
            TempFromClause = TempFromClause.Substring(5)

            ThisWhereClause = ""
            ThisGroupByClause = ""
            ThisOrderByClause = ""
            ThisHavingClause = ""

            ' Later elements are sorted by their leading keyword, and each clause body is
            ' upper-cased. If a keyword appears in more than one element, the last one wins.
            For I = 2 To SQLList.GetUpperBound(0)
                ThisSQLElement = SQLList(I)
                If ThisSQLElement.StartsWith(WHERESTART) Then ThisWhereClause = RTrim(LTrim(ThisSQLElement.Substring(6))).ToUpper
                If ThisSQLElement.StartsWith(GROUPBYSTART) Then ThisGroupByClause = RTrim(LTrim(ThisSQLElement.Substring(9))).ToUpper
                If ThisSQLElement.StartsWith(ORDERBYSTART) Then ThisOrderByClause = RTrim(LTrim(ThisSQLElement.Substring(9))).ToUpper
                If ThisSQLElement.StartsWith(HAVINGSTART) Then ThisHavingClause = RTrim(LTrim(ThisSQLElement.Substring(7))).ToUpper
            Next

            ' Any GROUP BY clause turns on totals for the query. The grouping columns themselves
            ' are not read here.
            If ThisGroupByClause.Length > 0 Then ThisQuery.ShowTotals = True

            Dim FromEntries() As String
            ' Comma-separated FROM entries are handled one at a time. An entry containing " JOIN "
            ' may name several tables.
            FromEntries = TempFromClause.Split(",")

            For I = 0 To FromEntries.GetUpperBound(0)
                Dim TempTableText As String
                Dim j As Integer

                Dim AliasPrefix As String
                Dim TablePrefix As String

                FromEntries(I) = LTrim(RTrim(FromEntries(I)))
                TempTableText = FromEntries(I)

                'added the notion of the TABLE ALIAS
                If (TempTableText.IndexOf(" JOIN ") <= 0) Then
                    ' A plain entry holds one table, so all three arrays are sized to a single
                    ' slot. ThisTable starts as "" to mean no schema prefix.
                    ReDim ThisTable(0)
                    ReDim ThisTableName(0)
                    ReDim ThisTableAlias(0)
                    ThisTable(0) = ""

                    ' Text after the first space is an alias. For example, "DBO.ORDERS O" gives
                    ' the name "DBO.ORDERS" and the alias "O".
                    If TempTableText.IndexOf(" ") > 0 Then
                        'Here's our alias
                        If Not gImportSQL Is Nothing AndAlso gImportSQL.Length > 0 Then
                            ' In import mode the alias is kept and used to rewrite the SELECT
                            ' text. Otherwise the alias is dropped.
                            ThisTableName(0) = TempTableText.Substring(0, TempTableText.IndexOf(" "))
                            ThisTableAlias(0) = LTrim(RTrim(TempTableText.Substring(TempTableText.IndexOf(" "))))

                            ' For the entry "DBO.ORDERS O", AliasPrefix is "O." and TablePrefix is
                            ' "ORDERS.", since the table prefix takes what follows the first dot.
                            AliasPrefix = ThisTableAlias(0) & "."
                            If ThisTableName(0).IndexOf(".") > 0 Then
                                TablePrefix = ThisTableName(0).Substring(ThisTableName(0).IndexOf(".") + 1) & "."
                            Else
                                TablePrefix = ThisTableName(0) & "."
                            End If
                            ' A SELECT item such as "O.TOTAL" becomes "ORDERS.TOTAL". The Replace
                            ' is case-sensitive and also hits "O." wherever else it occurs in the
                            ' SELECT text.
                            TempSelectClause = TempSelectClause.Replace(AliasPrefix, TablePrefix)
                        Else
                            ' Outside import mode only the part before the first space is kept as
                            ' the table name.
                            ThisTableName(0) = TempTableText.Substring(0, TempTableText.IndexOf(" "))
                        End If
                    Else
                        ThisTableName(0) = TempTableText
                    End If

                    ' The part before the first dot becomes the schema and the part after the last
                    ' dot becomes the name. For example, "A.B.C" gives schema "A" and name "C",
                    ' and "B" is dropped.
                    If ThisTableName(0).IndexOf(".") > 0 Then
                        ThisTable(0) = ThisTableName(0).Substring(0, ThisTableName(0).IndexOf("."))
                        ThisTableName(0) = ThisTableName(0).Substring(ThisTableName(0).LastIndexOf(".") + 1)
                    End If

                    ' The table is registered as "schema.name" when a schema was found, or as the
                    ' bare name otherwise. TempTableName gets the same string so AddTabletoLayout
                    ' receives it.
                    If ThisTable(0).Length = 0 Then
                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Adding Table: " & ThisTableName(0)
                        ThisQuery.AddTable(ThisTableName(0))
                        TempTableName = ThisTableName(0)
                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Table Added to this Query: " & ThisTableName(0)
                    Else
                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Adding Table: " & ThisTableName(0)
                        ThisQuery.AddTable(ThisTable(0) & "." & ThisTableName(0))
                        TempTableName = ThisTable(0) & "." & ThisTableName(0)
                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Table Added to this Query: " & ThisTableName(0)
                    End If

                    AddTabletoLayout(TempTableName, frm)

                    ' Whatever QDAvailFields holds after AddTabletoLayout is copied into the last
                    ' entry of QDTables, taken to be the table AddTable just added. That is why
                    ' AddTable must run before this loop.
                    For j = 0 To ThisQuery.QDAvailFields.GetUpperBound(0)
                        Application.DoEvents()
                        ThisQuery.QDTables(ThisQuery.QDTables.GetUpperBound(0)).AddFieldName(ThisQuery.QDAvailFields(j), QDTable.FieldType.Unknown, False, -1, "")
                        ParsingStatus.ProgressBar1.Value += 1
                        If ParsingStatus.ProgressBar1.Value > 900 Then ParsingStatus.ProgressBar1.Value = 0
                        ParsingStatus.txt_Status.Text = "Adding Fields: " & ThisQuery.QDAvailFields(j)
                    Next
                Else
                    'JOIN FROM CLAUSES PROCESSING IS BEING ADDED HERE
                    Dim aliasstring As String
                    ' Splitting "ORDERS O INNER JOIN CUSTOMERS C ON O.ID = C.OID" on " JOIN "
                    ' gives "ORDERS O INNER" and "CUSTOMERS C ON O.ID = C.OID". Each piece is then
                    ' reduced to a table name.
                    ThisTableName = Split(FromEntries(I), " JOIN ")
                    ReDim ThisTable(ThisTableName.GetUpperBound(0))
                    ReDim ThisTableAlias(ThisTableName.GetUpperBound(0))
                    For j = 0 To ThisTableName.GetUpperBound(0)
                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Parsing SQL Select"
                        Application.DoEvents()

                        ' The ON condition is cut off, and a trailing INNER, LEFT or RIGHT that
                        ' belongs to the next join is stripped. The first-space cut below also
                        ' removes any other trailing keyword, such as OUTER.
                        If ThisTableName(j).IndexOf(" ON ") > 0 Then ThisTableName(j) = ThisTableName(j).Substring(0, ThisTableName(j).IndexOf(" ON "))

                        ThisTableName(j) = LTrim(RTrim(ThisTableName(j)))
                        If ThisTableName(j).EndsWith(" INNER") Then ThisTableName(j) = ThisTableName(j).Replace(" INNER", "")
                        If ThisTableName(j).EndsWith(" LEFT") Then ThisTableName(j) = ThisTableName(j).Replace(" LEFT", "")
                        If ThisTableName(j).EndsWith(" RIGHT") Then ThisTableName(j) = ThisTableName(j).Replace(" RIGHT", "")
                        ThisTableName(j) = LTrim(RTrim(ThisTableName(j)))


                        'TOOK OUT SPACE HERE TO RESOLVE OLD CODE FOR TABLE ALIAS
                        If ThisTableName(j).IndexOf(" ") > 0 Then
                            'Here's our alias
                            If Not gImportSQL Is Nothing AndAlso gImportSQL.Length > 0 Then
                                ' In import mode the alias after the first space is stored in
                                ' ThisTableAlias. Unlike a plain entry, a joined table's alias
                                ' does not rewrite the SELECT text here.
                                aliasstring = ThisTableName(j)
                                ThisTableName(j) = ThisTableName(j).Substring(0, ThisTableName(j).IndexOf(" "))
                                ThisTableAlias(j) = aliasstring.Substring(aliasstring.IndexOf(" ") + 1)
                            Else
                                ThisTableName(j) = ThisTableName(j).Substring(0, ThisTableName(j).IndexOf(" "))
                            End If
                        End If
                        ' Parentheses around nested joins are removed after the name is isolated.
                        ' For example, "(ORDERS" becomes "ORDERS".
                        ThisTableName(j) = ThisTableName(j).Replace("(", "").Replace(")", "")

                        ThisTable(j) = ""
                        ' Schema and name are split as for a plain entry: the part before the
                        ' first dot is the schema and the part after the last dot is the name.
                        If ThisTableName(j).IndexOf(".") > 0 Then
                            ThisTable(j) = ThisTableName(j).Substring(0, ThisTableName(j).IndexOf("."))
                            ThisTableName(j) = ThisTableName(j).Substring(ThisTableName(j).LastIndexOf(".") + 1)
                        End If
                        Application.DoEvents()


                        If ThisTable(j).Length = 0 Then
                            ParsingStatus.ProgressBar1.Value += 1
                            ParsingStatus.txt_Status.Text = "Adding Table: " & ThisTableName(j)
                            ThisQuery.AddTable(ThisTableName(j))
                            TempTableName = ThisTableName(j)
                            ParsingStatus.ProgressBar1.Value += 1
                            ParsingStatus.txt_Status.Text = "Table Added to this Query: " & ThisTableName(j)
                        Else
                            ParsingStatus.ProgressBar1.Value += 1
                            ParsingStatus.txt_Status.Text = "Adding Table: " & ThisTableName(j)
                            ThisQuery.AddTable(ThisTable(j) & "." & ThisTableName(j))
                            TempTableName = ThisTable(j) & "." & ThisTableName(j)
                            ParsingStatus.ProgressBar1.Value += 1
                            ParsingStatus.txt_Status.Text = "Table Added to this Query: " & ThisTableName(j)
                        End If
                        Application.DoEvents()
                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Retrieving fields from Database........"
                        Application.DoEvents()
                        ' This is the same order as for a plain entry. AddTable comes first, then
                        ' AddTabletoLayout, and then the QDAvailFields copy into the newest
                        ' QDTables entry.
                        AddTabletoLayout(TempTableName, frm)
                        Dim k As Integer
                        For k = 0 To ThisQuery.QDAvailFields.GetUpperBound(0)
                            Application.DoEvents()
                            ThisQuery.QDTables(ThisQuery.QDTables.GetUpperBound(0)).AddFieldName(ThisQuery.QDAvailFields(k), QDTable.FieldType.Unknown, False, -1, "")

                            ParsingStatus.ProgressBar1.Value += 1
                            If ParsingStatus.ProgressBar1.Value > 900 Then ParsingStatus.ProgressBar1.Value = 0
                            ParsingStatus.txt_Status.Text = "Adding Fields: " & ThisQuery.QDAvailFields(k)

                        Next
                    Next
                End If
            Next

            Application.DoEvents()
            ' Removes any further SELECT keyword in the three listed casings, for text that kept
            ' one after the first six characters were cut.
            TempSelectClause = TempSelectClause.Replace("SELECT ", "")
            TempSelectClause = TempSelectClause.Replace("select ", "")
            TempSelectClause = TempSelectClause.Replace("Select ", "")
            ' SELECT items are split on every comma, including commas inside a function call's
            ' argument list.
            FieldNames = TempSelectClause.Split(COMMA)
            ReDim FieldAliases(FieldNames.GetUpperBound(0))
            ' Each item starts as Group By. An item becomes an aggregate or Expression when it
            ' matches a prefix or operator below.
            FieldFunction = "Group By"
            For I = 0 To FieldNames.GetUpperBound(0)
                ParsingStatus.ProgressBar1.Value += 1
                ParsingStatus.txt_Status.Text = "Parsing Fields and Aliases"
                Application.DoEvents()

                FieldNames(I) = LTrim(RTrim(FieldNames(I)))
                FieldAliases(I) = ""

                ' Example: "o.Total as Amount" has " AS" at index 7. Replace(" AS ") misses the
                ' lower-case "as", so "as Amount" is left, and the StartsWith("AS ") test trims it
                ' to "Amount". The name becomes "o.Total".
                If FieldNames(I).ToUpper.IndexOf(" AS") > 0 Then
                    FieldAliases(I) = LTrim(RTrim(FieldNames(I).Substring(FieldNames(I).ToUpper.IndexOf(" AS")).Replace(" AS ", "")))
                    If FieldAliases(I).ToUpper.StartsWith("AS ") Then FieldAliases(I) = FieldAliases(I).Substring(3)
                    ' A bracketed alias such as "[Order Total]" is re-quoted as "\"Order Total\"".
                    If FieldAliases(I).StartsWith("[") And FieldAliases(I).EndsWith("]") Then
                        FieldAliases(I) = FieldAliases(I).Replace("[", Chr(34)).Replace("]", Chr(34))
                    End If
                    FieldNames(I) = LTrim(RTrim(FieldNames(I).Substring(0, FieldNames(I).ToUpper.IndexOf(" AS"))))
                End If

                ' Names are upper-cased before the prefix and operator tests and before they are
                ' compared with the listed table fields.
                FieldNames(I) = FieldNames(I).ToUpper()


                ' This branch takes items that begin with one of the listed functions or "(", or
                ' that contain +, -, *, / or \ after the first character. Such items are added
                ' with table "(none)" instead of being matched to a table.
                If FieldNames(I).StartsWith("SUM(") Or FieldNames(I).StartsWith("SUM (") Or _
                FieldNames(I).StartsWith("AVG(") Or FieldNames(I).StartsWith("AVG (") Or _
                FieldNames(I).StartsWith("COUNT(") Or FieldNames(I).StartsWith("COUNT (") Or _
                FieldNames(I).StartsWith("MIN(") Or FieldNames(I).StartsWith("MIN (") Or _
                FieldNames(I).StartsWith("MAX(") Or FieldNames(I).StartsWith("MAX (") Or _
                FieldNames(I).StartsWith("STD(") Or FieldNames(I).StartsWith("STD (") Or _
                FieldNames(I).StartsWith("EXP(") Or FieldNames(I).StartsWith("EXP (") Or _
                FieldNames(I).StartsWith("CHAR(") Or FieldNames(I).StartsWith("CHAR (") Or _
                FieldNames(I).StartsWith("(") Or FieldNames(I).IndexOf("+") > 0 Or _
                FieldNames(I).IndexOf("-") > 0 Or FieldNames(I).IndexOf("*") > 0 Or _
                FieldNames(I).IndexOf("/") > 0 Or FieldNames(I).IndexOf("\") > 0 Then
                    FieldFunction = "Group By"
                    ' The Expression setting applies when the item has an operator, a leading "("
                    ' or "&". The Select Case below can still replace it when the first three
                    ' letters match a case.
                    If FieldNames(I).StartsWith("(") Or FieldNames(I).IndexOf("+") > 0 Or _
                    FieldNames(I).IndexOf("-") > 0 Or FieldNames(I).IndexOf("*") > 0 Or _
                    FieldNames(I).IndexOf("/") > 0 Or FieldNames(I).IndexOf("\") > 0 Or FieldNames(I).IndexOf("&") > 0 Then FieldFunction = "Expression"


                    ' The function is chosen from the first three letters. The function word is
                    ' cut off and its parentheses are kept. For example, "SUM(O.TOTAL)" gives Sum
                    ' with the name "(O.TOTAL)", and "COUNT(*)" gives Count with the name "(*)".
                    ' For STD the name is left whole.
                    Select Case FieldNames(I).Substring(0, 3)
                        Case "STD"
                            FieldFunction = "StDev"
                        Case "SUM"
                            FieldFunction = "Sum"
                            FieldNames(I) = FieldNames(I).Substring(3)
                        Case "AVG"
                            FieldFunction = "Avg"
                            FieldNames(I) = FieldNames(I).Substring(3)
                        Case "COU"
                            FieldFunction = "Count"
                            FieldNames(I) = FieldNames(I).Substring(5)
                        Case "MIN"
                            FieldFunction = "Min"
                            FieldNames(I) = FieldNames(I).Substring(3)
                        Case "MAX"
                            FieldFunction = "Max"
                            FieldNames(I) = FieldNames(I).Substring(3)
                        Case "FIR"
                            FieldFunction = "First"
                            FieldNames(I) = FieldNames(I).Substring(5)
                        Case "LAS"
                            FieldFunction = "Last"
                            FieldNames(I) = FieldNames(I).Substring(4)
                        Case "CHA"
                            FieldFunction = "Expression"
                            FieldNames(I) = FieldNames(I).Substring(4)
                    End Select

                    ' An alias is passed only when one was parsed. Otherwise "" goes in that
                    ' position.
                    If FieldAliases(I).Length = 0 Then
                        ThisQuery.AddSelectedField("(none)", FieldNames(I), "(none)", True, "", FieldFunction, QDTable.FieldType.Unknown, -1, "")
                    Else
                        ThisQuery.AddSelectedField("(none)", FieldNames(I), "(none)", True, FieldAliases(I), FieldFunction, QDTable.FieldType.Unknown, -1, "")
                    End If

                Else
                    ' A plain column is added with Group By when it is found through the table
                    ' search below. When it carries a table prefix, it is added with an empty
                    ' function instead.
                    FieldFunction = "Group By"
                    If Not gImportSQL Is Nothing Then
                        If gImportSQL.Length > 0 Then
                            ' In import mode everything up to the first dot is dropped.
                            ' "ORDERS.TOTAL" becomes "TOTAL" and goes to the table search, while
                            ' "DBO.ORDERS.TOTAL" becomes "ORDERS.TOTAL". A name with no dot is
                            ' unchanged, since IndexOf gives -1 and the Substring starts at 0.
                            FieldNames(I) = FieldNames(I).Substring(FieldNames(I).IndexOf(".") + 1)
                        End If
                    End If

                    ' A name that still has a dot is split at its last dot. "ORDERS.TOTAL" gives
                    ' table "ORDERS" and field "TOTAL", and it is added without checking QDTables.
                    If FieldNames(I).IndexOf(".") > 0 Then
                        ThisFieldTable = FieldNames(I).Substring(0, FieldNames(I).LastIndexOf("."))
                        ThisField = FieldNames(I).Substring(FieldNames(I).LastIndexOf(".") + 1)

                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Adding Field: " & ThisField
                        Application.DoEvents()

                        If FieldAliases(I).Length = 0 Then
                            ThisQuery.AddSelectedField(ThisFieldTable, ThisField, "(none)", True, "", "", QDTable.FieldType.Unknown, -1, "")

                        Else
                            ThisQuery.AddSelectedField(ThisFieldTable, ThisField, "(none)", True, FieldAliases(I), "", QDTable.FieldType.Unknown, -1, "")
                        End If
                    Else
                        ' A name without a dot is looked up by scanning every field of every table
                        ' in QDTables, as the comment inside explains.
                        Dim a As Integer
                        Dim b As Integer
                        For a = 0 To ThisQuery.QDTables.GetUpperBound(0)
                            Application.DoEvents()
                            'Ok, this is the least effecient way to do this.
                            'We'll want to revisit this logic to add speed in the future but for now, here goes
                            For b = 0 To ThisQuery.QDTables(a).FieldNames.GetUpperBound(0)
                                ParsingStatus.ProgressBar1.Value += 1
                                If ParsingStatus.ProgressBar1.Value > 900 Then ParsingStatus.ProgressBar1.Value = 0
                                ParsingStatus.txt_Status.Text = "Searching Tables for field: " & ThisQuery.QDTables(a).FieldNames(b).ToUpper()
                                Application.DoEvents()

                                ' Unqualified names are compared in full, without any listed
                                ' suffix, against every field of every table. A field found
                                ' in several tables, or several times, is added once per match,
                                ' each time under the typed name.
                                Dim ListedName As String = ThisQuery.QDTables(a).FieldNames(b).ToUpper
                                If ListedName.IndexOf("  (") > 0 Then ListedName = ListedName.Substring(0, ListedName.IndexOf("  ("))
                                If ListedName = FieldNames(I).ToUpper Then
                                    If FieldAliases(I).Length = 0 Then
                                        ThisQuery.AddSelectedField(ThisQuery.QDTables(a).TableName, FieldNames(I), "(none)", True, "", FieldFunction, QDTable.FieldType.Unknown, -1, "")

                                    Else
                                        ThisQuery.AddSelectedField(ThisQuery.QDTables(a).TableName, FieldNames(I), "(none)", True, FieldAliases(I), FieldFunction, QDTable.FieldType.Unknown, -1, "")
                                    End If
                                End If
                            Next

                        Next
                    End If
                End If
                ' The bar is reset after each SELECT item, so the wrapping counter in the search
                ' loops starts again from 1.
                ParsingStatus.ProgressBar1.Value = 1
                Application.DoEvents()

            Next
            ' TempWhere starts as the whole WHERE text. Each recognised condition is cut out of
            ' it, and whatever is left at the end counts as unparsed.
            Dim WhereDone As Boolean = False
            Dim TempWhere As String

            TempWhere = ThisWhereClause

            ' A Nothing gImportSQL is normalised to "", so the length test below treats it as not
            ' importing. In import mode no conditions are removed, so any WHERE clause leads to
            ' the warning.
            If gImportSQL Is Nothing Then gImportSQL = ""
            If gImportSQL.Length = 0 Then
                'Next will Try to loop through the where clause and extract the criteria
                For I = 0 To ThisQuery.QDSelectedFields.GetUpperBound(0)
                    With ThisQuery.QDSelectedFields(I)
                        ParsingStatus.ProgressBar1.Value += 1
                        ParsingStatus.txt_Status.Text = "Determining Where Criteria: " & .FieldName
                        Application.DoEvents()
                        ' First pass: for each field already selected, the text after the first
                        ' occurrence of its name is read as its condition.
                        If ThisWhereClause.IndexOf(.FieldName) >= 0 Then
                            Dim ThisCriteria() As String
                            Dim ThisOperator As String
                            Dim NewOp As String
                            ThisOperator = ThisWhereClause.Substring(ThisWhereClause.IndexOf(.FieldName) + .FieldName.Length)

                            ' The text after the name is split on spaces to find an operator
                            ' token. A second occurrence of the name later in the remainder sets
                            ' WhereDone.
                            ThisCriteria = ThisOperator.Split(" ")
                            If ThisOperator.IndexOf(.FieldName) > 0 Then WhereDone = True

                            ' String.Split never returns Nothing elements, so this test passes
                            ' whenever the split ran.
                            If Not ThisCriteria(0) Is Nothing Then
                                If ThisCriteria(0).Length = 0 Then
                                    ' For WHERE "TOTAL > 100 AND X = 1" the remainder " > 100 AND
                                    ' X = 1" starts with a space, so NewOp is that whole
                                    ' remainder. For "TOTAL>100 AND X = 1" NewOp is ">100".
                                    NewOp = ThisOperator
                                Else
                                    NewOp = ThisCriteria(0)
                                End If
                                ' The condition is removed from TempWhere in both its
                                ' table-qualified and bare forms. What is left there shows what
                                ' still needs matching.
                                TempWhere = TempWhere.Replace(.TableName & "." & .FieldName & NewOp, "")
                                TempWhere = TempWhere.Replace(.FieldName & NewOp, "")

                                ' Only the first condition found for a field becomes its
                                ' criterion. A field that already has criteria keeps them.
                                If .QDFieldCriteria Is Nothing Then
                                    ReDim .QDFieldCriteria(0)
                                    .QDFieldCriteria(0) = New QDCriteria(NewOp)
                                End If
                            End If
                        End If
                    End With
                Next

                ' Trimming, then cutting a leading or trailing AND, removes joiners left behind by
                ' the removals above.
                TempWhere = LTrim(RTrim(TempWhere))
                If TempWhere.StartsWith("AND") Then TempWhere = TempWhere.Substring(3)
                If TempWhere.EndsWith("AND") Then TempWhere = TempWhere.Substring(0, TempWhere.Length - 3)

                ' "AND AND" is replaced by "%%", and that placeholder is not turned back into text
                ' later.
                TempWhere = RTrim(LTrim(TempWhere.Replace("AND AND", "%%")))
                ' " AND " becomes "^^" and " LIKE " is protected as "!!" while spaces and
                ' parentheses are removed, then restored with single spaces. "A = 1 AND B LIKE
                ' 'X%'" becomes "A=1^^B LIKE 'X%'".
                TempWhere = TempWhere.Replace(" AND ", Chr(94) & Chr(94)).Replace(" LIKE ", "!!").Replace(" ", "").Replace("(", "").Replace(")", "")
                TempWhere = TempWhere.Replace("!!", " LIKE ")
                ThisField = TempWhere
                ' Splitting on a single "^" turns "^^" into an empty piece between the conditions:
                ' "A=1", "", "B LIKE 'X%'".
                FieldNames = ThisField.Split(Chr(94))

                For I = 0 To FieldNames.GetUpperBound(0)
                    Dim ThisCriteria As String
                    FieldNames(I) = LTrim(RTrim(FieldNames(I)))

                    If FieldNames(I).StartsWith("(") Then
                        ThisCriteria = FieldNames(I).Substring(1)
                        If ThisCriteria.IndexOf("(") > 0 Then
                            'Go no further, think on it.
                        Else
                            ThisCriteria = ThisCriteria.Substring(0, ThisCriteria.Length - 1)
                            FieldNames(I) = ThisCriteria
                        End If
                    End If

                    Dim a As Integer
                    Dim b As Integer
                    ' Second pass: each remaining piece is compared with every listed field of
                    ' every table, using the name up to a two-space "  (" suffix.
                    For a = 0 To ThisQuery.QDTables.GetUpperBound(0)
                        For b = 0 To ThisQuery.QDTables(a).FieldNames.GetUpperBound(0)
                            ParsingStatus.ProgressBar1.Value += 1
                            If ParsingStatus.ProgressBar1.Value > 900 Then ParsingStatus.ProgressBar1.Value = 0
                            ParsingStatus.txt_Status.Text = "Searching Tables for field: " & ThisQuery.QDTables(a).FieldNames(b).ToUpper()
                            Application.DoEvents()
                            ' Fields found in this pass use the Where function, so they act as
                            ' criteria only.
                            FieldFunction = "Where"

                            ThisCriteria = ThisQuery.QDTables(a).FieldNames(b).ToUpper
                            If ThisCriteria.IndexOf("  (") > 0 Then
                                ThisCriteria = ThisCriteria.Substring(0, ThisCriteria.IndexOf("  ("))
                            End If
                            ' A piece matches when it begins with a listed name. For example,
                            ' "QTY>5" begins with "QTY".
                            If FieldNames(I).ToUpper.StartsWith(ThisCriteria) Then
                                Dim afterstring As String
                                ' The character that follows the name is taken from the piece with
                                ' the listed name removed. For "QTY>5" it is ">".
                                afterstring = FieldNames(I).Replace(ThisCriteria, "").Substring(0, 1)
                                Dim letter As Boolean = False
                                ' Codes 64 to 90 cover "@" and A to Z. A following letter means
                                ' the piece names a longer field, such as "QTYSHIPPED=5" against
                                ' "QTY", so it does not match.
                                If Asc(afterstring.ToUpper) >= 64 And Asc(afterstring.ToUpper) <= 90 Then
                                    'letter
                                    letter = True
                                End If
                                ' A matched criterion adds a hidden Where field under the listed
                                ' name, upper-cased and without its suffix. Its operator is then
                                ' read the same way as above and removed from TempWhere.
                                If Not letter Then
                                    ThisQuery.AddSelectedField(ThisQuery.QDTables(a).TableName, ThisCriteria, "(none)", False, "", FieldFunction, QDTable.FieldType.Unknown, -1, "")

                                    With ThisQuery.QDSelectedFields(ThisQuery.QDSelectedFields.GetUpperBound(0))
                                        Dim NewOp As String
                                        ParsingStatus.ProgressBar1.Value += 1
                                        ParsingStatus.txt_Status.Text = "Determining Where Criteria: " & .FieldName
                                        Application.DoEvents()
                                        Dim ThisOperator As String

                                        ' For "QTY>5" the remainder ">5" has no space, so NewOp is
                                        ' ">5". For "B LIKE 'X'" the remainder starts with a
                                        ' space, so NewOp is the whole " LIKE 'X'".
                                        ThisOperator = FieldNames(I).Substring(FieldNames(I).IndexOf(.FieldName) + .FieldName.Length)
                                        Dim CriteriaParts() As String

                                        CriteriaParts = ThisOperator.Split(" ")
                                        If ThisOperator.IndexOf(.FieldName) > 0 Then WhereDone = True


                                        If Not CriteriaParts(0) Is Nothing Then
                                            If CriteriaParts(0).Length = 0 Then
                                                NewOp = ThisOperator
                                            Else
                                                NewOp = CriteriaParts(0)
                                            End If

                                            ' Removing name plus operator from TempWhere leaves
                                            ' only unmatched conditions and "^^" separators
                                            ' behind.
                                            TempWhere = TempWhere.Replace(.FieldName & NewOp, "")
                                            ' As in the first pass, a criterion is set only when
                                            ' the new field has none yet.
                                            If .QDFieldCriteria Is Nothing Then
                                                ReDim .QDFieldCriteria(0)
                                                .QDFieldCriteria(0) = New QDCriteria(NewOp)
                                            End If
                                        End If
                                    End With
                                End If
                            End If
                        Next
                    Next
                Next
            End If
            ' Separators are removed before the emptiness test, so a TempWhere holding only "^^"
            ' joiners counts as fully parsed.
            TempWhere = TempWhere.Replace(Chr(94) & Chr(94), "")
            ' Leftover WHERE text only produces this warning. The tables and fields already built
            ' stay in ThisQuery.
            If TempWhere.Length > 0 Then MsgBox("Not all of the Criteria could be parsed, Check the Criteria before using this query")

            ' TempTableName is cleared once all tables have been laid out, so it does not keep the
            ' last table name after this method.
            TempTableName = ""


            ParsingStatus.ProgressBar1.Value += 1
            ParsingStatus.txt_Status.Text = "Finished! "

            ' The status form is closed on success here, and in the Catch on failure.
            ParsingStatus.Close()

            Application.DoEvents()
        Catch ex As Exception
            ' Every exception reaches this one generic message. The exception text is not shown,
            ' and any partly built query stays as it is.
            MsgBox("There were Errors attempting to import and convert the SQL!")
            ParsingStatus.Close()
        End Try
    End Sub

End Module
