Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Data.Odbc
Imports System.IO
Imports System.Runtime.InteropServices
Imports CoreLab.Oracle
Imports C1.Win.C1TrueDBGrid
Imports Microsoft.Office.Interop.Excel
Imports ADODB

Namespace ExecutiveDash
Partial Public Class EXQLAction

#Region "INI File Parsing"

#End Region 'End IXTADOR INI Settings


#Region "SmartParm Database Lookup"
    ''' <summary>
    ''' Returns SQLStr with every exact, upper-case or lower-case copy of SmartParm replaced by a
    ''' criteria fragment built from Parmval. The fragment starts with its operator (" = ...", " IN
    ''' (...)", " BETWEEN ...", " LIKE ..."), so SmartParm is expected to sit right after a column
    ''' in the SQL. The field type and the column used come from the selected field whose criteria
    ''' expression mentions SmartParm.
    ''' </summary>
    Public Function EvaluateSmartParm(ByVal SQLStr As String, ByVal SmartParm As String, ByVal Parmval As String, ByVal QueryFileName As String, ByVal CNType As String, Optional ByVal FromDesigner As Boolean = False) As String
        Dim ThisQuery As QDQuery
        Dim QDQSF As QDQuery.QDSelectedField
        Dim QDQC As QDQuery.QDCriteria
        Dim tblfieldval As String
        Dim tnameval As String
        Dim tfieldname As String
        Dim tfieldval As String
        Dim needbrackets, needfbrackets As Boolean
        Dim fieldtype As String

        ' The test ignores case. When SmartParm is absent, nothing is looked up and SQLStr is
        ' returned unchanged.
        If SQLStr.ToUpper.IndexOf(SmartParm.ToUpper) > -1 Then 'Does SQLStr contain SmartParm

            Dim ParmValList() As String
            Dim tablename As String
            Dim tstring As String
            Dim tparmstr As String
            Dim i, ctr As Integer
            Dim SQLFieldCriteria As String

            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Evaluating SmartParm " & SmartParm & " Parmval=" & Parmval & "=")

            ThisQuery = GetThisQuery(QueryFileName, FromDesigner)
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Query retrieved and added to collection ")
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Check Datatypes
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            fieldtype = ""

            'Loop through and find the smartparm being used - then find the datatype 
            For Each QDQSF In ThisQuery.QDSelectedFields
                ' Exit For leaves only the inner criteria loop, so the outer loop goes on. When
                ' several selected fields mention SmartParm, the type of the last one wins.
                ' fieldtype stays "" when none matches.
                If QDQSF.QDFieldCriteria IsNot Nothing Then
                    For Each QDQC In QDQSF.QDFieldCriteria
                        If QDQC.ExpString IsNot Nothing Then
                            If QDQC.ExpString.ToUpper.IndexOf(SmartParm.ToUpper) >= 0 Then 'Current smartparm
                                fieldtype = QDQSF.FieldDataType.ToString
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            SQLFieldCriteria = ""
            'Check the Parmval to see if it is a blank parm or a one *
            If Parmval = "" Or Parmval = "*" Or Parmval = "^" Or Parmval = "%" Then 'Check Prior GlobalDef.Value
                'Find the table for this smart parm from the criteria
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This blank parm or single * ")
                ' A blank, "*", "^" or "%" value is turned into a comparison of the column with
                ' itself. The first matching field's table and column are quoted and the code
                ' jumps straight to the substitution. When no field matches, control falls through
                ' and the value is handled as a single value further down.
                For Each QDQSF In ThisQuery.QDSelectedFields
                    If QDQSF.QDFieldCriteria IsNot Nothing Then
                    For Each QDQC In QDQSF.QDFieldCriteria
                        If QDQC.ExpString.ToUpper.IndexOf(SmartParm.ToUpper) >= 0 Then
                            'Check for field brackets [ ]
                            needfbrackets = False
                            ' Quoting style depends on CNType. For "LIB.ORD" the default gives
                            ' "[LIB].[ORD]". Progress SQL-92 over a DSN gives LIB."ORD". Oracle
                            ' wraps the whole name, giving "LIB.ORD" in double quotes.
                            needfbrackets = NeedBrackets(QDQSF.TableName)
                            If needfbrackets = True Then
                                Select Case CNType
                                    Case "SystemDSN"
                                        If ThisConnection.Syntaxtype = cSyntaxType.ProgressSQL92PUB Then
                                            tnameval = QDQSF.TableName.Replace(".", ".""") & """"
                                        Else
                                            ' Existing brackets are stripped first so that
                                            ' "[LIB].ORD" does not end up double-bracketed.
                                            tnameval = QDQSF.TableName.Replace("[", "").Replace("]", "")
                                            tnameval = "[" & tnameval.Replace(".", "].[") & "]"
                                        End If
                                    Case "Oracle"
                                        tnameval = """" & QDQSF.TableName & """"
                                    Case Else
                                        tnameval = QDQSF.TableName.Replace("[", "").Replace("]", "")
                                        tnameval = "[" & tnameval.Replace(".", "].[") & "]"
                                End Select
                            Else
                                tnameval = QDQSF.TableName
                            End If
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                            needbrackets = False
                            needbrackets = NeedBrackets(QDQSF.FieldName)
                            If needbrackets = True Then
                                Select Case CNType
                                    Case "SystemDSN"
                                        If ThisConnection.Syntaxtype = cSyntaxType.ProgressSQL92PUB Then
                                            tfieldname = """" & QDQSF.FieldName & """"
                                        Else
                                            tfieldname = "[" & QDQSF.FieldName & "]"
                                        End If
                                    Case "Oracle"
                                        tfieldname = """" & QDQSF.FieldName & """"
                                    Case Else
                                        tfieldname = "[" & QDQSF.FieldName & "]"
                                End Select
                            Else
                                tfieldname = QDQSF.FieldName
                            End If
                            ' A table of "(NONE)" means the column is used unqualified. The raw
                            ' FieldName is used here, not the quoted tfieldname.
                            If tnameval.ToUpper.Trim = "(NONE)" Then
                                tnameval = ""
                                SQLFieldCriteria = " = " & QDQSF.FieldName
                                GoTo SmartParmSingAst
                            Else
                                SQLFieldCriteria = " = " & tnameval & "." & tfieldname
                                GoTo SmartParmSingAst
                            End If
                        End If
                    Next
                    End If
                Next
            End If

            ' A "[" anywhere marks Parmval as a list. A "." (range) or "*" (wildcard) inside it
            ' makes it a complex list, which is built as OR-joined single-value criteria.
            If Parmval.IndexOf("[") >= 0 Then 'This is a bracketed List
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is a bracketed list")
                If Parmval.IndexOf(".") >= 0 Or Parmval.IndexOf("*") >= 0 Then 'this is a complex List

                    ' No Exit here either, so the table and column of the last matching field are
                    ' the ones used in every OR term.
                    For Each QDQSF In ThisQuery.QDSelectedFields
                        If QDQSF.QDFieldCriteria IsNot Nothing Then
                        For Each QDQC In QDQSF.QDFieldCriteria
                            If QDQC.ExpString.ToUpper.IndexOf(SmartParm.ToUpper) >= 0 Then
                                tablename = QDQSF.TableName
                                tfieldval = QDQSF.FieldName
                                If tablename.ToUpper.Trim = "(NONE)" Then
                                    tablename = ""
                                    tblfieldval = tfieldval
                                Else
                                    tblfieldval = tablename & "." & tfieldval
                                End If
                            End If
                        Next
                        End If
                    Next
                    ' With no matching field, a message box is shown and the SQL is returned
                    ' without any substitution.
                    If String.IsNullOrEmpty(tblfieldval) Then
                        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Unable to find the full field in the query")
                        MsgBox("Error finding field for Complex List in EDQ or Designer query ")
                        Return SQLStr
                    End If

                    'NEED TO REPLACE THE | for Oracle
                    ParmValList = Parmval.Replace("[", "").Replace("]", "").Replace("|", ",").Split(",") 'this string is formatted into individual values

                    'Create the string as a series of individual values
                    If ParmValList.GetUpperBound(0) >= 0 Then
                        'Set up first value
                        tstring = EvaluateSingleParmValue(ParmValList(0), CNType, fieldtype)
                    End If
                    ' Items after the first are skipped when empty, and each is prefixed with " OR
                    ' (table.field)". For "[A*|1.5]" on a TextField the result is " LIKE 'A%'  OR
                    ' (T.F) BETWEEN '1' AND '5' ".
                    If ParmValList.GetUpperBound(0) > 0 Then
                        For ctr = 1 To ParmValList.GetUpperBound(0)
                            'Set up 2ff
                            If ParmValList(ctr).Length > 0 Then
                                tstring = tstring & " OR (" & tblfieldval & ")" & EvaluateSingleParmValue(ParmValList(ctr), CNType, fieldtype)
                            End If
                        Next
                    End If
                    SQLFieldCriteria = tstring


                Else
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is a bracketed list- Simple list")
                    ' Digits, brackets and the characters . / - , | are stripped. Anything left
                    ' means the list holds text, so "[AB,CD]" is text while "[10,20]" goes on to
                    ' the number or date checks.
                    tparmstr = Parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                    tparmstr = tparmstr.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "")
                    tparmstr = tparmstr.Replace("/", "").Replace("-", "").Replace(",", "")
                    tparmstr = tparmstr.Replace("|", "")
                    If tparmstr.Length > 0 Or fieldtype = "TextField" Then 'This is a simple list of Text Values
                        'This is a simple list of Text Values
                        tparmstr = EscapeLiteral(Parmval).Replace("[", "('").Replace("]", "')")
                        ' "[AB,CD]" becomes "('AB,CD')" and then " IN ('AB','CD')  ". Single
                        ' quotes in the values are doubled first.
                        tparmstr = tparmstr.Replace(",", "','").Replace("|", "','")
                        SQLFieldCriteria = " IN " & tparmstr & "  "
                    Else ''This is a simple list of Number Values
                        'This is a simple list of numbers or Dates
                        tparmstr = Parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                        ' This second strip keeps "/" and "-", so leftover characters mean those
                        ' separators are present and the list is treated as dates.
                        tparmstr = tparmstr.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "").Replace(",", "")
                        tparmstr = tparmstr.Replace("|", "")
                        If tparmstr.Length > 0 Then 'This array probably evaluates to Dates
                            ' The list splits on "|" when there is one and otherwise on ",". With
                            ' pipes present, commas stay inside the items.
                            If Parmval.IndexOf("|") >= 0 Then
                                ParmValList = Parmval.Replace("[", "").Replace("]", "").Split("|")
                            Else
                                ParmValList = Parmval.Replace("[", "").Replace("]", "").Split(",")
                            End If
                            SQLFieldCriteria = " IN ("
                            For i = 0 To ParmValList.GetUpperBound(0)
                                Select Case CNType
                                    ' CNType may arrive as a name or as a numeric code, so both
                                    ' spellings map to the same branch.
                                    Case "AS400", "iSeriesODBC", "7", "0" 'AS400
                                        SQLFieldCriteria = SQLFieldCriteria & "  DATE('" & EscapeLiteral(ParmValList(i)) & "') "
                                    Case "SQLServer", "1" 'MSSQL
                                        SQLFieldCriteria = SQLFieldCriteria & "  CONVERT(DATETIME ,'" & EscapeLiteral(ParmValList(i)) & "') "
                                    Case "Oracle", "2" 'Oracle
                                        ' The Oracle date mask is chosen once from the whole
                                        ' Parmval. Any "-" picks YYYY-MM-DD for every item;
                                        ' otherwise MM/DD/YYYY is used.
                                        If Parmval.IndexOf("-") >= 0 Then
                                            SQLFieldCriteria = SQLFieldCriteria & " TO_DATE('" & EscapeLiteral(ParmValList(i)) & "' ,'YYYY-MM-DD')"
                                        Else
                                            SQLFieldCriteria = SQLFieldCriteria & " TO_DATE('" & EscapeLiteral(ParmValList(i)) & "' ,'MM/DD/YYYY')"
                                        End If

                                    Case "Access", "3" 'Access
                                        ' Access items are wrapped in # delimiters and are not
                                        ' passed through EscapeLiteral.
                                        SQLFieldCriteria = SQLFieldCriteria & " #" & ParmValList(i) & "# "
                                    Case Else
                                        SQLFieldCriteria = SQLFieldCriteria & "  DATE('" & EscapeLiteral(ParmValList(i)) & "') "
                                End Select
                                ' A comma is added after every item except the last, giving " IN (
                                ' DATE('a') ,   DATE('b')  ) " for the default branch.
                                If i < ParmValList.GetUpperBound(0) Then SQLFieldCriteria = SQLFieldCriteria & ", "
                            Next
                            SQLFieldCriteria = SQLFieldCriteria & " ) "
                        Else  'NUMBERIC lise
                            ' The values are all digits, dots, commas and pipes. A TextField still
                            ' gets them quoted; any other type gets them bare.
                            If fieldtype = "TextField" Then
                                tparmstr = EscapeLiteral(Parmval).Replace("[", "('").Replace("]", "')")
                                tparmstr = tparmstr.Replace(",", "','").Replace("|", "','")
                                SQLFieldCriteria = " IN " & tparmstr & "  "
                            Else
                                ' "[10|20]" becomes " IN (10,20) ".
                                SQLFieldCriteria = " IN (" & Parmval.Replace("[", "").Replace("]", "").Replace("|", ",") & ") "
                            End If
                        End If
                    End If
                End If

            Else
                'This routine evaluates a single parmvalue and sends back the proper
                'Criteria statement with a date statement if needed.
                '            This is not a bracketed list 
                SQLFieldCriteria = EvaluateSingleParmValue(Parmval, CNType, fieldtype)

            End If
' The blank-value branch jumps here, past the list and single-value handling.
SmartParmSingAst:
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Perform the Substitution")

            ' Only three spellings of SmartParm are replaced: as given, upper case and lower case.
            ' A different mixed-case spelling in SQLStr passes the earlier case-insensitive test
            ' but stays in place.
            If SQLFieldCriteria.Length > 0 Then
                SQLStr = SQLStr.Replace(SmartParm, SQLFieldCriteria)
                SQLStr = SQLStr.Replace(SmartParm.ToUpper, SQLFieldCriteria)
                SQLStr = SQLStr.Replace(SmartParm.ToLower, SQLFieldCriteria)
            Else
                ' An empty criteria removes the SmartParm token from the SQL altogether.
                SQLStr = SQLStr.Replace(SmartParm, "")
                SQLStr = SQLStr.Replace(SmartParm.ToUpper, "")
                SQLStr = SQLStr.Replace(SmartParm.ToLower, "")
            End If

        End If

        Return SQLStr
    End Function


    ''' <summary>
    ''' Builds the criteria for one value by trying four cases in order: date, wildcard, range, then
    ''' plain equality. The first case that applies produces the result.
    ''' </summary>
    Public Function EvaluateSingleParmValue(ByVal parmval As String, ByVal CNType As String, ByVal Fieldtype As String) As String

        'This routine evaluates a single parmvalue and sends back the proper
        'Criteria statement witha date statement if needed.

        Dim tstring As String = ""
        Dim tparmstr As String
        Dim Isdate As Boolean = False
        Dim tarray() As String

        Try

            'Check 1 - Fieldtype
            If Fieldtype <> "TextField" Then
                ' The date check looks at the position of the last separator. The last "-" must be
                ' at index 4 or later, or the last "/" at index 3 or later. So "ABCD-1" counts as
                ' a date on a non-text field, while "12/3" (slash at index 2) does not.
                If parmval.LastIndexOf("-") >= 4 Or parmval.LastIndexOf("/") >= 3 Then
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Not TextField and a - is in or past 4th position OIR / in or past 3rd")
                    Isdate = True
                End If
            End If

            'Check 2 - Fieldtype and KeepDatas
            If Fieldtype = "DateField" Then 'has a dash but also has keep Datas
                ' A DateField is always handled as a date, even when the value has no separators.
                Isdate = True
            End If


            If Isdate = True Then
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "DATE HANDLING")
                ' A "." marks a date range, and only the first two pieces of the split are used.
                ' For "x.y" on SQL Server the result is " BETWEEN  CONVERT(DATETIME ,'x') AND
                ' CONVERT(DATETIME ,'y')".
                If parmval.IndexOf(".") >= 0 Then
                    tarray = parmval.Split(".")
                    Select Case CNType
                        Case "AS400", "iSeriesODBC", "7", "0" 'AS400
                            tstring = " BETWEEN DATE('" & EscapeLiteral(tarray(0)) & "') AND DATE('" & EscapeLiteral(tarray(1)) & "') "
                        Case "SQLServer", "1" 'MSSQL
                            tstring = " BETWEEN  CONVERT(DATETIME ,'" & EscapeLiteral(tarray(0)) & "') AND CONVERT(DATETIME ,'" & EscapeLiteral(tarray(1)) & "')"
                        Case "Oracle", "2" 'Oracle
                            If parmval.IndexOf("-") >= 0 Then
                                tstring = "BETWEEN TO_DATE('" & EscapeLiteral(tarray(0)) & "' ,'YYYY-MM-DD') AND TO_DATE('" & EscapeLiteral(tarray(1)) & "' ,'YYYY-MM-DD')"
                            Else
                                tstring = "BETWEEN TO_DATE('" & EscapeLiteral(tarray(0)) & "' ,'MM/DD/YYYY') AND TO_DATE('" & EscapeLiteral(tarray(1)) & "' ,'MM/DD/YYYY')"
                            End If
                        Case "Access", "3" 'Access
                            ' Access values have any "#" removed rather than escaped, so they
                            ' cannot close the # delimiter early.
                            tstring = " BETWEEN #" & tarray(0).Replace("#", "") & "# AND #" & tarray(1).Replace("#", "") & "# "
                        Case Else
                            tstring = " BETWEEN DATE('" & EscapeLiteral(tarray(0)) & "') AND DATE('" & EscapeLiteral(tarray(1)) & "') "
                    End Select
                Else
                    'Needs to be a single date
                    Select Case CNType
                        Case "AS400", "iSeriesODBC", "7", "0" 'AS400
                            tstring = " = DATE('" & EscapeLiteral(parmval) & "') "
                        Case "SQLServer", "1" 'MSSQL
                            tstring = " =  CONVERT(DATETIME ,'" & EscapeLiteral(parmval) & "') "
                        Case "Oracle", "2" 'Oracle
                            If parmval.IndexOf("-") >= 0 Then
                                tstring = " = TO_DATE('" & EscapeLiteral(parmval) & "' ,'YYYY-MM-DD')"
                            Else
                                tstring = " = TO_DATE('" & EscapeLiteral(parmval) & "' ,'MM/DD/YYYY')"
                            End If
                        Case "Access", "3" 'Access
                            tstring = " = #" & parmval.Replace("#", "") & "# "
                        Case Else
                            tstring = " = DATE('" & EscapeLiteral(parmval) & "') "
                    End Select
                End If
                ' The jump skips the wildcard, range and equality checks once a date criteria is
                ' built.
                GoTo ExitFunction
            End If

            ' The wildcard test comes before the range test, so "A.*" becomes a LIKE and not a
            ' BETWEEN. "AB*" gives " LIKE 'AB%' ".
            If (parmval.IndexOf("*") >= 0 Or parmval.IndexOf("%") >= 0) Then 'NOT A LIST - BUT WILD CARDING
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is wildcard handling")
                tstring = " LIKE '" & EscapeLiteral(parmval).Replace("*", "%") & "' "
                GoTo ExitFunction
            End If

            ' Digits, dots and brackets are stripped to decide whether the ends are text. "A.M"
            ' gives " BETWEEN 'A' AND 'M' " and "10.20" on a non-text field gives " BETWEEN 10 AND
            ' 20 ".
            If parmval.IndexOf(".") >= 0 Then 'NOT A LIST
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "This is range logic")

                tparmstr = parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                tparmstr = tparmstr.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "")
                If tparmstr.Length > 0 Or Fieldtype = "TextField" Then
                    'This is a simple list of Text Values
                    tarray = parmval.Split(".")
                    tstring = " BETWEEN '" & EscapeLiteral(tarray(0)) & "' AND '" & EscapeLiteral(tarray(1)) & "' "
                Else
                    If Fieldtype = "TextField" Then
                        'This is a simple list of Text Values
                        tarray = parmval.Split(".")
                        tstring = " BETWEEN '" & EscapeLiteral(tarray(0)) & "' AND '" & EscapeLiteral(tarray(1)) & "' "
                    Else
                        tarray = parmval.Split(".")
                        ' Numeric range ends are inserted bare, without quotes or escaping.
                        tstring = " BETWEEN " & tarray(0) & " AND " & tarray(1) & " "
                    End If

                End If
                GoTo ExitFunction
            End If

            'This is a straight single comparison
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Only thing left is = to the value")
            ' A TextField is always quoted. A NumberField is left bare only when IsNumeric accepts
            ' the value, so "42" gives " =42 " while "4A" gives " ='4A' ".
            If Fieldtype = "TextField" Then
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Fieldtype is Textfield using single quotes")
                'This is a simple list of Text Values
                tparmstr = " ='" & EscapeLiteral(parmval) & "' "
                tstring = tparmstr
            ElseIf Fieldtype = "NumberField" Then
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Fieldtype is NumberField using single quotes")
                If IsNumeric(parmval) Then
                    tparmstr = " =" & parmval & " "
                Else
                    tparmstr = " ='" & EscapeLiteral(parmval) & "' "
                End If
                tstring = tparmstr
            Else ' we do not know so we need to determine
                ' With an unknown field type, anything other than digits, dots and brackets makes
                ' the value text. "4A" gives " ='4A' " and "42" gives " = 42 ".
                Try  'This is a simple list of Text or numbers
                    tparmstr = parmval.Replace("[", "").Replace("]", "").Replace("0", "").Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "")
                    tparmstr = tparmstr.Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace(".", "")
                    If tparmstr.Length > 0 Then
                        'This is a simple list of Text Values Textfield by default
                        tparmstr = " ='" & EscapeLiteral(parmval) & "' "
                        tstring = tparmstr
                        GoTo ExitFunction
                    Else 'This should be a number field then
                        tstring = " = " & parmval & " "
                    End If
                Catch ex As Exception
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Fieldtype is Not Text or number")
                    tstring = " = " & parmval & " "
                    'possible numeric input
                End Try
            End If


' Every branch that builds a result lands here.
ExitFunction:
            Return tstring
        Catch ex As Exception
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Critical Error in EvaluateSingleParmValue " & ex.Message)



        End Try

    End Function

    ''' <summary>
    ''' Doubles each single quote for use inside a quoted SQL literal, so "it's" becomes "it''s".
    ''' Nothing becomes "".
    ''' </summary>
    Private Shared Function EscapeLiteral(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
#End Region 'End SmartParm Formatting

#Region "Standard Parm Handling"

    ''' <summary>
    ''' Replaces the tokens &amp;Parm01 to &amp;Parm25 with p01 to p25. Unless the SQL starts with
    ''' SHELL, every "|" is also turned into ",".
    ''' </summary>
    Function EvaluateStandardParms(ByVal SQLStr As String, _
    ByVal p01 As String, _
    ByVal p02 As String, _
    ByVal p03 As String, _
    ByVal p04 As String, _
    ByVal p05 As String, _
    ByVal p06 As String, _
    ByVal p07 As String, _
    ByVal p08 As String, _
    ByVal p09 As String, _
    ByVal p10 As String, _
    ByVal p11 As String, _
    ByVal p12 As String, _
    ByVal p13 As String, _
    ByVal p14 As String, _
    ByVal p15 As String, _
    ByVal p16 As String, _
    ByVal p17 As String, _
    ByVal p18 As String, _
    ByVal p19 As String, _
    ByVal p20 As String, _
    ByVal p21 As String, _
    ByVal p22 As String, _
    ByVal p23 As String, _
    ByVal p24 As String, _
    ByVal p25 As String) As String

        'This is the routine that modifies sql and shell queries to replace PXX parmeter values
        Dim i As Integer
        Dim cp As String
        Dim tparmval As String

        ' The work is skipped when the SQL has neither a "&PARM" token (any case) nor a pipe.
        If SQLStr.ToUpper.Contains("&PARM") Or SQLStr.Contains("|") Then
            For i = 1 To 25

                ' Format pads to two digits, so i = 7 gives "&Parm07". Only two-digit tokens are
                ' matched.
                cp = "&Parm" & Format(i, "00")

                Select Case i
                    Case 1
                        tparmval = p01
                    Case 2
                        tparmval = p02
                    Case 3
                        tparmval = p03
                    Case 4
                        tparmval = p04
                    Case 5
                        tparmval = p05
                    Case 6
                        tparmval = p06
                    Case 7
                        tparmval = p07
                    Case 8
                        tparmval = p08
                    Case 9
                        tparmval = p09
                    Case 10
                        tparmval = p10
                    Case 11
                        tparmval = p11
                    Case 12
                        tparmval = p12
                    Case 13
                        tparmval = p13
                    Case 14
                        tparmval = p14
                    Case 15
                        tparmval = p15
                    Case 16
                        tparmval = p16
                    Case 17
                        tparmval = p17
                    Case 18
                        tparmval = p18
                    Case 19
                        tparmval = p19
                    Case 20
                        tparmval = p20
                    Case 21
                        tparmval = p21
                    Case 22
                        tparmval = p22
                    Case 23
                        tparmval = p23
                    Case 24
                        tparmval = p24
                    Case 25
                        tparmval = p25
                End Select

                ' A missing parameter becomes "", so its token is removed rather than left in the
                ' SQL.
                If tparmval Is Nothing Then tparmval = ""

                ' As with smart parms, only the given, upper-case and lower-case spellings of the
                ' token are replaced.
                SQLStr = SQLStr.Replace(cp, tparmval)
                SQLStr = SQLStr.Replace(cp.ToUpper, tparmval)
                SQLStr = SQLStr.Replace(cp.ToLower, tparmval)
                ' This check runs after each substitution, so pipes brought in by parameter values
                ' are converted too. For example, p01 "[A|B]" ends up as "[A,B]" in plain SQL but
                ' keeps its pipe in a SHELL command.
                If SQLStr.ToUpper.StartsWith("SHELL") Then
                    'Do Nothing - maybe
                Else
                    'Replace the | for sql and OraSP 
                    SQLStr = SQLStr.Replace("|", ",")
                End If

            Next
        End If

        ' When neither a parameter token nor a pipe was found, SQLStr comes back unchanged.
        Return SQLStr

    End Function
#End Region 'end standard parm handling

End Class

End Namespace
