Option Strict Off
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports ADODB
Imports IXTADOR_Log
Imports CoreLab.Oracle
Imports IXTADOR_BackendLib


Namespace JalveMex
Partial Public Class EXQLAction

    ''' <summary>
    ''' Rewrites one smart-parameter token in SQLStr as a SQL condition built from Parmval. The
    ''' saved query's criteria show which field, and which data type, the token belongs to.
    ''' Blank-like values compare the field with itself, bracketed values become IN lists or OR
    ''' chains, and anything else goes through EvaluateSingleParmValue. The result replaces the
    ''' token, and the edited SQLStr is returned.
    ''' </summary>
    Function EvaluateSmartParm(ByVal SQLStr As String, ByVal SmartParm As String, ByVal Parmval As String, ByVal QueryFileName As String, ByVal CNType As String, Optional ByVal FromDesigner As Boolean = False) As String
        If ExqlINI.Debug = True Then
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Connection Type: " & CNType, TraceEventType.Information)
        End If
        ' CNType "9" or "SAP" uses "~" as the table-field separator, and every other type uses
        ' ".". TabFieldDelim is a shared field set before the presence test, so it changes even
        ' when SQLStr comes back untouched.
        If CNType = "9" Or CNType = "SAP" Then
            TabFieldDelim = "~"
        Else
            TabFieldDelim = "."
        End If
        ' The presence test ignores case. When the token is absent, the SQL text is returned as it
        ' was.
        If SQLStr.ToUpper.IndexOf(SmartParm.ToUpper) > -1 Then
            If ExqlINI.Debug = True Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Evaluating SmartParm " & SmartParm & " Parmval=" & Parmval & "=", TraceEventType.Information)
            End If

            'Get details about the controlling field
            Dim thisEDQuery As QDQuery
            thisEDQuery = GetThisQuery(QueryFileName, FromDesigner)

            If ExqlINI.Debug = True Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Query retrieved and added to collection ", TraceEventType.Information)
            End If

            ' Exit For leaves only the inner loop, so the scan goes on through later fields. The
            ' last field whose criterion mentions the token sets the type. If none does, the type
            ' stays empty, and EvaluateSingleParmValue treats it as neither a text nor a number
            ' field.
            Dim TestFieldDatatype As String = ""
            For Each ThisQDField As QDQuery.QDSelectedField In thisEDQuery.QDSelectedFields
                If ThisQDField.QDFieldCriteria Is Nothing = False Then
                    For Each ThisQDFC As QDQuery.QDCriteria In ThisQDField.QDFieldCriteria
                        If ThisQDFC.ExpString Is Nothing = False Then
                            If ThisQDFC.ExpString.ToUpper.IndexOf(SmartParm.ToUpper) >= 0 Then
                                TestFieldDatatype = ThisQDField.FieldDataType.ToString
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next


            ' This stays empty when no branch produces text. In that case the token is simply
            ' removed from the SQL below.
            Dim SQLFieldCriteria As String
            SQLFieldCriteria = ""
            'Get  referanced field and table for this JP
            If Parmval = "" Or Parmval = "*" Or Parmval = "^" Or Parmval = "%" Then
                'This is a blank or a single *
                If ExqlINI.Debug = True Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This blank parm or single * ", TraceEventType.Information)
                End If

                ' A value of "", "*", "^" or "%" turns the criterion into a comparison of the
                ' field with itself, such as " = ORDERS.STATUS". The first field whose criterion
                ' mentions the token is used, and control jumps straight to the substitution.
                Dim sTableName As String
                Dim sFieldname As String
                For Each ThisQDField As QDQuery.QDSelectedField In thisEDQuery.QDSelectedFields
                    If ThisQDField.QDFieldCriteria Is Nothing Then Continue For
                    For Each ThisQDFC As QDQuery.QDCriteria In ThisQDField.QDFieldCriteria
                        If ThisQDFC.ExpString IsNot Nothing AndAlso ThisQDFC.ExpString.ToUpper.IndexOf(SmartParm.ToUpper) >= 0 Then

                            Dim NeedBR As Boolean = False

                            ' When NeedBrackets reports True, the name is quoted in the dialect's
                            ' style. With SQLServer, for example, "dbo.My Table" becomes
                            ' "[dbo].[My Table]". Existing brackets are stripped first, so
                            ' "[dbo].[My Table]" is rebuilt the same way.
                            NeedBR = NeedBrackets(ThisQDField.TableName)
                            If NeedBR = True Then
                                Select Case CNType
                                    Case Is = "SystemDSN"
                                        ' Progress-style syntax quotes only what follows each dot,
                                        ' so "PUB.Customer" becomes PUB."Customer".
                                        If ThisConnection.Syntaxtype = cSyntaxType.ProgressSQL92PUB Then
                                            sTableName = ThisQDField.TableName.Replace(".", ".""") & """"
                                        Else
                                            sTableName = ThisQDField.TableName.Replace("[", "").Replace("]", "")
                                            sTableName = "[" & sTableName.Replace(".", "].[") & "]"
                                        End If
                                    Case Is = "Oracle"
                                        ' Oracle wraps the whole name, dots included, in one pair
                                        ' of double quotes.
                                        sTableName = """" & ThisQDField.TableName & """"
                                    Case Else
                                        sTableName = ThisQDField.TableName.Replace("[", "").Replace("]", "")
                                        sTableName = "[" & sTableName.Replace(".", "].[") & "]"
                                End Select
                            Else
                                sTableName = ThisQDField.TableName
                            End If

                            Dim NeedBRField As Boolean = False

                            ' The field name follows the same rules but is quoted as one piece and
                            ' never split at dots.
                            NeedBRField = NeedBrackets(ThisQDField.FieldName)

                            If NeedBRField = True Then
                                Select Case CNType
                                    Case Is = "SystemDSN"
                                        If ThisConnection.Syntaxtype = cSyntaxType.ProgressSQL92PUB Then
                                            sFieldname = """" & ThisQDField.FieldName & """"
                                        Else
                                            sFieldname = "[" & ThisQDField.FieldName & "]"
                                        End If
                                    Case "Oracle"
                                        sFieldname = """" & ThisQDField.FieldName & """"
                                    Case Else
                                        sFieldname = "[" & ThisQDField.FieldName & "]"
                                End Select
                            Else
                                sFieldname = ThisQDField.FieldName
                            End If
                            If ExqlINI.Debug = True Then
                                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "TabFieldDelim= " & TabFieldDelim, TraceEventType.Information)
                            End If
                            ' A table named "(NONE)" drops the table part and uses the raw
                            ' FieldName, not the quoted sFieldname, giving for example " =
                            ' ORDER_NO".
                            If sTableName.ToUpper.Trim = "(NONE)" Then
                                sTableName = ""
                                SQLFieldCriteria = " = " & ThisQDField.FieldName
                            Else
                                SQLFieldCriteria = " = " & sTableName & TabFieldDelim & sFieldname
                            End If

                            ' The jump skips the list and single-value handling below. Without it,
                            ' a blank value would reach the final Else and be overwritten by
                            ' EvaluateSingleParmValue. If no field matches, the value does fall
                            ' through to those branches.
                            GoTo PerformSubstitution
                        End If
                    Next
                Next

            End If

            ' A bracket anywhere in the value marks a list. Its items are separated by commas or
            ' pipes.
            If Parmval.IndexOf("[") >= 0 Then

                If ExqlINI.Debug = True Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is a bracketed list", TraceEventType.Information)
                End If

                Dim Parmarray() As String
                Dim MainParmval As String = ""
                Dim FirstParmval As String = ""
                ' A dot or an asterisk in the list means each item needs its own range or LIKE
                ' operator. The items are then chained with OR against the field instead of
                ' forming an IN list.
                If Parmval.IndexOf(".") >= 0 Or Parmval.IndexOf("*") >= 0 Then
                    ' There is no Exit For here, so the last matching field wins. MainParmval uses
                    ' the raw table and field names, unquoted.
                    For Each ThisQDField As QDQuery.QDSelectedField In thisEDQuery.QDSelectedFields
                        If ThisQDField.QDFieldCriteria Is Nothing Then Continue For
                        For Each ThisQDFC As QDQuery.QDCriteria In ThisQDField.QDFieldCriteria
                            If ThisQDFC.ExpString IsNot Nothing AndAlso ThisQDFC.ExpString.ToUpper.IndexOf(SmartParm.ToUpper) >= 0 Then
                                Dim FieldName As String
                                Dim TableName As String
                                TableName = ThisQDField.TableName
                                FieldName = ThisQDField.FieldName
                                If TableName.ToUpper.Trim = "(NONE)" Then
                                    TableName = ""
                                    MainParmval = FieldName
                                Else
                                    MainParmval = TableName & TabFieldDelim & FieldName
                                End If

                            End If
                        Next
                    Next

                    ' With no matching field, the message is shown and the SQL is returned without
                    ' substitution, so the token stays in place.
                    If MainParmval.Length = 0 Then
                        If ExqlINI.Debug = True Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Unable to find the full field in the query", TraceEventType.Information)
                        End If

                        MsgBox("Error finding field for Complex List in EDQ or Designer query ")
                        GoTo FinishedThisParm
                    Else


                        ' For example, Parmval "[A*,B*]" with MainParmval "T.F" gives " LIKE 'A%'
                        ' OR (T.F) LIKE 'B%' ". The first item's operator attaches to whatever
                        ' precedes the token in the SQL, and each later item repeats the field in
                        ' parentheses.
                        Parmarray = Parmval.Replace("[", "").Replace("]", "").Replace("|", ",").Split(",")

                        If Parmarray.GetUpperBound(0) >= 0 Then
                            FirstParmval = EvaluateSingleParmValue(Parmarray(0), CNType, TestFieldDatatype)
                        End If


                        If Parmarray.GetUpperBound(0) > 0 Then
                            For xpv As Integer = 1 To Parmarray.GetUpperBound(0)
                                ' Empty items after the first are skipped, so "[A*,,B*]" gives the
                                ' same result as "[A*,B*]". The first item is evaluated even when
                                ' it is empty.
                                If Parmarray(xpv).Length > 0 Then
                                    FirstParmval = FirstParmval & " OR (" & MainParmval & ")" & EvaluateSingleParmValue(Parmarray(xpv), CNType, TestFieldDatatype)
                                End If
                            Next
                        End If

                        ' The whole OR chain becomes the criterion that replaces the token.
                        SQLFieldCriteria = FirstParmval


                    End If
                Else
                    If ExqlINI.Debug = True Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is a bracketed list- Simple list", TraceEventType.Information)
                    End If

                    'This is a list with no expression or field link.
                    Dim sTestList As String
                    ' Removing brackets, digits and the separators . / - , | leaves text only when
                    ' some item has other characters. In that case, or for a text field, the list
                    ' is quoted. For example, "[AB,C'D]" becomes " IN ('AB','C''D')  ", because
                    ' SqlText doubles the quote before the brackets are swapped.
                    sTestList = Parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                    sTestList = sTestList.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "")
                    sTestList = sTestList.Replace("/", "").Replace("-", "").Replace(",", "")
                    sTestList = sTestList.Replace("|", "")

                    If sTestList.Length > 0 Or TestFieldDatatype = "TextField" Then
                        sTestList = SqlText(Parmval).Replace("[", "('").Replace("]", "')")
                        sTestList = sTestList.Replace(",", "','").Replace("|", "','")
                        SQLFieldCriteria = " IN " & sTestList & "  "
                    Else
                        ' This second test keeps "/" and "-". Anything left here therefore means
                        ' the list holds dates, while a list of plain numbers leaves nothing and
                        ' goes to the numeric IN below.
                        sTestList = Parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                        sTestList = sTestList.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "").Replace(",", "")
                        sTestList = sTestList.Replace("|", "")
                        If sTestList.Length > 0 Then
                            Dim ftArray() As String
                            ' Pipes take precedence as the separator. A list that mixes both is
                            ' split only on pipes, so its commas stay inside the items.
                            If Parmval.IndexOf("|") >= 0 Then
                                ftArray = Parmval.Replace("[", "").Replace("]", "").Split("|")

                            Else
                                ftArray = Parmval.Replace("[", "").Replace("]", "").Split(",")
                            End If
                            SQLFieldCriteria = " IN ("


                            ' Each item gets the platform's date conversion. For SQLServer,
                            ' "[01/02/2020,03/04/2020]" gives " IN (  CONVERT(DATETIME
                            ' ,'01/02/2020') ,   CONVERT(DATETIME ,'03/04/2020')  ) ".
                            For fti As Integer = 0 To ftArray.GetUpperBound(0)

                                Select Case CNType
                                    ' Platform names and numeric codes in CNType are matched side
                                    ' by side, so either form selects the same syntax. Types that
                                    ' match no case fall back to DATE().
                                    Case Is = "AS400", "iSeriesODBC", "7", Is = "0"
                                        SQLFieldCriteria = SQLFieldCriteria & "  DATE('" & SqlText(ftArray(fti)) & "') "
                                    Case Is = "SQLServer", "1"
                                        SQLFieldCriteria = SQLFieldCriteria & "  CONVERT(DATETIME ,'" & SqlText(ftArray(fti)) & "') "
                                    Case Is = "Oracle", "2"
                                        ' The Oracle format mask depends on whether the whole list
                                        ' contains a dash, so every item must share one date
                                        ' style.
                                        If Parmval.IndexOf("-") >= 0 Then
                                            SQLFieldCriteria = SQLFieldCriteria & " TO_DATE('" & SqlText(ftArray(fti)) & "' ,'YYYY-MM-DD')"
                                        Else
                                            SQLFieldCriteria = SQLFieldCriteria & " TO_DATE('" & SqlText(ftArray(fti)) & "' ,'MM/DD/YYYY')"

                                        End If
                                    Case Is = "Access", "3"
                                        SQLFieldCriteria = SQLFieldCriteria & " #" & AccessDateText(ftArray(fti)) & "# "
                                    Case Else
                                        SQLFieldCriteria = SQLFieldCriteria & "  DATE('" & SqlText(ftArray(fti)) & "') "
                                End Select



                                ' Commas go only between items, never after the last one.
                                If fti < ftArray.GetUpperBound(0) Then
                                    SQLFieldCriteria = SQLFieldCriteria & ", "
                                End If
                            Next
                            SQLFieldCriteria = SQLFieldCriteria & " ) "

                        Else
                            If TestFieldDatatype = "TextField" Then
                                sTestList = SqlText(Parmval).Replace("[", "('").Replace("]", "')")
                                sTestList = sTestList.Replace(",", "','").Replace("|", "','")
                                SQLFieldCriteria = " IN " & sTestList & "  "
                            Else
                                ' Plain numbers stay unquoted, and pipes become commas, so
                                ' "[1|2|3]" becomes " IN (1,2,3) ".
                                SQLFieldCriteria = " IN (" & Parmval.Replace("[", "").Replace("]", "").Replace("|", ",") & ") "
                            End If
                        End If

                    End If
                End If
            Else

                ' Any value without brackets is handled here as a single value. That includes a
                ' blank value that matched no field above.
                SQLFieldCriteria = EvaluateSingleParmValue(Parmval, CNType, TestFieldDatatype)
            End If

' Control arrives here either by falling through or by the jump from the blank-value loop.
PerformSubstitution:
            If ExqlINI.Debug = True Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Perform the Substitution", TraceEventType.Information)
            End If
            'do the replace
            If SQLFieldCriteria.Length > 0 Then
                ' Only three spellings are replaced: the token as passed, in all upper case, and
                ' in all lower case. If "&REGION" is passed, a token written as "&Region" in the
                ' SQL stays in place.
                SQLStr = SQLStr.Replace(SmartParm, SQLFieldCriteria)
                SQLStr = SQLStr.Replace(SmartParm.ToUpper, SQLFieldCriteria)
                SQLStr = SQLStr.Replace(SmartParm.ToLower, SQLFieldCriteria)
            Else
                ' An empty criterion removes the token and leaves the text around it.
                SQLStr = SQLStr.Replace(SmartParm, "")
                SQLStr = SQLStr.Replace(SmartParm.ToUpper, "")
                SQLStr = SQLStr.Replace(SmartParm.ToLower, "")
            End If

        End If
FinishedThisParm:
        Return SQLStr
    End Function
    ''' <summary>
    ''' Turns one value into an operator plus operand for a WHERE clause: a date comparison or date
    ''' range, a LIKE pattern, a BETWEEN range or an equality. Quoting depends on the field type and
    ''' the value's characters. An exception is logged only when debug is on, and the function then
    ''' returns Nothing.
    ''' </summary>
    Function EvaluateSingleParmValue(ByVal parmval As String, ByVal CNType As String, ByVal Fieldtype As String) As String
        Try

            Dim IsItaDate As Boolean
            Dim SubstString As String = ""
            Dim ReturnValue As String
            IsItaDate = False
            ' Outside text fields, a value counts as a date when its last "-" is at index 4 or
            ' later, or its last "/" is at index 3 or later. "2020-01-05" (dash at 7) and
            ' "12/31/2020" (slash at 5) qualify, but "A-1" does not.
            If Fieldtype <> "TextField" Then
                'Validate selection as a date. Valid is .=- in or past 4th position or / in or past 3rd  or "-"
                If parmval.LastIndexOf("-") >= 4 Or parmval.LastIndexOf("/") >= 3 Then
                    If ExqlINI.Debug = True Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Not TextField and a - is in or past 4th position OIR / in or past 3rd", TraceEventType.Information)
                    End If

                    IsItaDate = True
                End If

            End If
            ' A DateField is always treated as a date, whatever its characters.
            If Fieldtype = "DateField" Then
                IsItaDate = True
            End If
            If IsItaDate = True Then
                'this is a date and needs to be handled differently depending on the DBMS platform
                If ExqlINI.Debug = True Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "DATE HANDLING", TraceEventType.Information)
                End If

                ' A dot marks a date range, and only the first two pieces are used. Split always
                ' yields at least two pieces here, because a dot was found. For Oracle,
                ' "2020-01-01.2020-01-31" gives "BETWEEN TO_DATE('2020-01-01' ,'YYYY-MM-DD') AND
                ' TO_DATE('2020-01-31' ,'YYYY-MM-DD')".
                If parmval.IndexOf(".") >= 0 Then
                    Dim ftArray() As String = parmval.Split(".")
                    Select Case CNType
                        Case Is = "AS400", "iSeriesODBC", "7", Is = "0"
                            SubstString = " BETWEEN DATE('" & SqlText(ftArray(0)) & "') AND DATE('" & SqlText(ftArray(1)) & "') "
                        Case Is = "SQLServer", "1"
                            SubstString = " BETWEEN  CONVERT(DATETIME ,'" & SqlText(ftArray(0)) & "') AND CONVERT(DATETIME ,'" & SqlText(ftArray(1)) & "')"
                        Case Is = "Oracle", "2"
                            If parmval.IndexOf("-") >= 0 Then
                                SubstString = "BETWEEN TO_DATE('" & SqlText(ftArray(0)) & "' ,'YYYY-MM-DD') AND TO_DATE('" & SqlText(ftArray(1)) & "' ,'YYYY-MM-DD')"
                            Else
                                SubstString = "BETWEEN TO_DATE('" & SqlText(ftArray(0)) & "' ,'MM/DD/YYYY') AND TO_DATE('" & SqlText(ftArray(1)) & "' ,'MM/DD/YYYY')"
                            End If
                        Case Is = "Access", "3"
                            ' AccessDateText removes "#", so a value cannot close the Access date
                            ' delimiter early.
                            SubstString = " BETWEEN #" & AccessDateText(ftArray(0)) & "# AND #" & AccessDateText(ftArray(1)) & "# "
                        Case Else
                            SubstString = " BETWEEN DATE('" & SqlText(ftArray(0)) & "') AND DATE('" & SqlText(ftArray(1)) & "') "
                    End Select

                Else
                    ' A single date is compared with "=", using the same per-platform conversions
                    ' as the range branch.
                    Select Case CNType
                        Case Is = "AS400", "iSeriesODBC", "7", Is = "0"
                            SubstString = " = DATE('" & SqlText(parmval) & "') "
                        Case Is = "SQLServer", "1"
                            SubstString = " =  CONVERT(DATETIME ,'" & SqlText(parmval) & "') "
                        Case Is = "Oracle", "2"
                            If parmval.IndexOf("-") >= 0 Then
                                SubstString = " = TO_DATE('" & SqlText(parmval) & "' ,'YYYY-MM-DD')"
                            Else
                                SubstString = " = TO_DATE('" & SqlText(parmval) & "' ,'MM/DD/YYYY')"
                            End If
                        Case Is = "Access", "3"
                            SubstString = " = #" & AccessDateText(parmval) & "# "
                        Case Else
                            SubstString = " = DATE('" & SqlText(parmval) & "') "
                    End Select

                End If
            Else
                'This is not a date
                If parmval.IndexOf("*") >= 0 Or parmval.IndexOf("%") >= 0 Then
                    If ExqlINI.Debug = True Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is wildcard handling", TraceEventType.Information)
                    End If

                    ' Wildcards are checked before ranges, so "A*.B" becomes a LIKE rather than a
                    ' BETWEEN. Each "*" becomes "%" and the pattern is quoted, so "AB*" gives "
                    ' LIKE 'AB%' ".
                    SubstString = " LIKE '" & SqlText(parmval.Replace("*", "%")) & "' "
                Else

                    ' Here a dot means a range. If anything other than brackets, digits and dots
                    ' remains, or the field is text, the bounds are quoted: "A.M" gives " BETWEEN
                    ' 'A' AND 'M' ".
                    If parmval.IndexOf(".") >= 0 Then
                        If ExqlINI.Debug = True Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is range logic", TraceEventType.Information)
                        End If

                        Dim sTestList As String
                        sTestList = parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                        sTestList = sTestList.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "")
                        If sTestList.Length > 0 Or Fieldtype = "TextField" Then
                            Dim ftArray() As String = parmval.Split(".")
                            SubstString = " BETWEEN '" & SqlText(ftArray(0)) & "' AND '" & SqlText(ftArray(1)) & "' "
                        Else
                            If Fieldtype = "TextField" Then
                                Dim ftArray() As String = parmval.Split(".")
                                SubstString = " BETWEEN '" & SqlText(ftArray(0)) & "' AND '" & SqlText(ftArray(1)) & "' "
                            Else
                                ' Pure digits stay unquoted: "10.20" gives " BETWEEN 10 AND 20 ".
                                ' Since the dot is the range separator, "1.5" likewise becomes a
                                ' range from 1 to 5.
                                Dim ftArray() As String = parmval.Split(".")
                                SubstString = " BETWEEN " & ftArray(0) & " AND " & ftArray(1) & " "
                            End If
                        End If
                    Else
                        If ExqlINI.Debug = True Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Only thing left is = to the value", TraceEventType.Information)
                        End If

                        ' For equality, text fields are always quoted.
                        If Fieldtype = "TextField" Then
                            If ExqlINI.Debug = True Then
                                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Fieldtype is Textfield using single quotes", TraceEventType.Information)
                            End If

                            ReturnValue = " ='" & SqlText(parmval) & "' "
                            SubstString = ReturnValue
                        ElseIf Fieldtype = "NumberField" Then
                            If ExqlINI.Debug = True Then
                                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Fieldtype is NumberField using single quotes", TraceEventType.Information)
                            End If

                            ' IsNumericText decides quoting for number fields. "42" gives " =42 "
                            ' and "-3e2" stays unquoted, while "1,000" fails the parse and is
                            ' quoted.
                            If IsNumericText(parmval) Then
                                ReturnValue = " =" & parmval & " "
                            Else
                                ReturnValue = " ='" & SqlText(parmval) & "' "
                            End If
                            SubstString = ReturnValue
                        Else
                            ' Other field types are quoted only when something besides brackets,
                            ' digits and dots remains. "-5" keeps its dash and becomes " ='-5' ",
                            ' while "250" gives " = 250 ". An error during this test falls back to
                            ' the unquoted form.
                            Try
                                ReturnValue = parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                                ReturnValue = ReturnValue.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "")
                                If ReturnValue.Length > 0 Then
                                    ReturnValue = " ='" & SqlText(parmval) & "' "
                                    SubstString = ReturnValue
                                Else
                                    SubstString = " = " & parmval & " "
                                End If
                            Catch ex As Exception
                                If ExqlINI.Debug = True Then
                                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Fieldtype is Not Text or number", TraceEventType.Information)
                                End If
                                SubstString = " = " & parmval & " "
                            End Try
                        End If
                    End If
                End If
            End If
            Return SubstString
        Catch ex As Exception
            If ExqlINI.Debug = True Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Critical Error in EvaluateSingleParmValue " & ex.Message, TraceEventType.Information)
            End If

        End Try
    End Function
    ''' <summary>
    ''' Replaces &amp;Parm01 through &amp;Parm25 in SQLStr with p01 to p25, treating Nothing as
    ''' empty. Pipes become commas unless the text starts with SHELL. SQL with neither a &amp;PARM
    ''' token nor a pipe is returned untouched.
    ''' </summary>
    Public Function EvaluateStandardParms(ByVal SQLStr As String, ByVal p01 As String, ByVal p02 As String, ByVal p03 As String, ByVal p04 As String, ByVal p05 As String, ByVal p06 As String, ByVal p07 As String, ByVal p08 As String, ByVal p09 As String, ByVal p10 As String, ByVal p11 As String, ByVal p12 As String, ByVal p13 As String, ByVal p14 As String, ByVal p15 As String, ByVal p16 As String, ByVal p17 As String, ByVal p18 As String, ByVal p19 As String, ByVal p20 As String, ByVal p21 As String, ByVal p22 As String, ByVal p23 As String, ByVal p24 As String, ByVal p25 As String) As String
        'Evaluates the &Parm01 through &Parm25 for validity and replaces them with their values
        'If &Parm is in the queries SQL text
        If SQLStr.ToUpper.Contains("&PARM") Or SQLStr.Contains("|") Then
            Dim ParmName As String
            Dim substval As String
            For i As Integer = 1 To 25

                ' Format gives two digits, so the tokens run from "&Parm01" to "&Parm25" and none
                ' is a prefix of another. A single-digit "&Parm1" is never matched.
                ParmName = "&Parm" & Format(i, "00")
                Select Case i
                    Case 1
                        substval = p01
                    Case 2
                        substval = p02
                    Case 3
                        substval = p03
                    Case 4
                        substval = p04
                    Case 5
                        substval = p05
                    Case 6
                        substval = p06
                    Case 7
                        substval = p07
                    Case 8
                        substval = p08
                    Case 9
                        substval = p09
                    Case 10
                        substval = p10
                    Case 11
                        substval = p11
                    Case 12
                        substval = p12
                    Case 13
                        substval = p13
                    Case 14
                        substval = p14
                    Case 15
                        substval = p15
                    Case 16
                        substval = p16
                    Case 17
                        substval = p17
                    Case 18
                        substval = p18
                    Case 19
                        substval = p19
                    Case 20
                        substval = p20
                    Case 21
                        substval = p21
                    Case 22
                        substval = p22
                    Case 23
                        substval = p23
                    Case 24
                        substval = p24
                    Case 25
                        substval = p25
                End Select
                If substval Is Nothing = True Then
                    substval = ""
                End If

                ' As in EvaluateSmartParm, only the as-given, upper-case and lower-case spellings
                ' are replaced. "&Parm01", "&PARM01" and "&parm01" all match, but "&PArm01" does
                ' not.
                SQLStr = SQLStr.Replace(ParmName, substval)
                SQLStr = SQLStr.Replace(ParmName.ToUpper, substval)
                SQLStr = SQLStr.Replace(ParmName.ToLower, substval)
                ' The StartsWith test ignores case and runs on every pass. When the SQL does not
                ' start with SHELL, every pipe becomes a comma, including pipes inside substituted
                ' values, so p01 "A|B" ends up as "A,B".
                If SQLStr.ToUpper.StartsWith("SHELL") Then
                Else
                    SQLStr = SQLStr.Replace("|", ",")
                End If
            Next
        End If
        Return SQLStr
    End Function

    ''' <summary>
    ''' Doubles single quotes so the value stays inside its quoted literal: "O'Brien" becomes
    ''' "O''Brien". Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Strips "#" so the value can sit between Access date delimiters. Nothing becomes an empty
    ''' string.
    ''' </summary>
    Private Function AccessDateText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("#", "")
    End Function

    ''' <summary>
    ''' Parses with the invariant culture and NumberStyles.Float. This accepts surrounding spaces, a
    ''' leading sign, a decimal point and an exponent, but no thousands separators, so "1,000" fails
    ''' while " -2.5E3 " passes.
    ''' </summary>
    Private Function IsNumericText(ByVal value As String) As Boolean
        Dim parsed As Decimal
        Return Decimal.TryParse(value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, parsed)
    End Function

End Class
End Namespace
