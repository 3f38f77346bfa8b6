' Builds SQL expression fragments for a query designer form from quick-insert buttons, all of
' which share one click handler that picks the fragment by the clicked button's Name. Before
' building, the handler copies the expression box into LastExpText and clears ExpText, so after
' the Select Case ExpText holds only this click's fragment when SetTextboxFocus is called.
' Operator and keyword buttons append fixed text. Function and date-conversion buttons wrap one
' operand, chosen as currentParamID when it is non-empty, else the field selected in lb_Values
' qualified by TN, else a literal placeholder. Date buttons come in SQL Server, Oracle and
' unsuffixed variants, and the IN button lists the values selected in lb_DistinctData.
Imports gsiCommon
Imports CoreLab.Oracle
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports ExpTextBoxLib

Partial Public Class frmBuilder
    Inherits Form

#Region "From Buttons"
    ''' <summary>
    ''' Shared handler for every quick-insert button. The Handles list only wires the event; the
    ''' fragment is chosen by comparing btn.Name against the Case labels below. A wired button whose
    ''' Name matches no label leaves ExpText empty but still reaches SetTextboxFocus.
    ''' </summary>
    Private Sub QuickButtons(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_DateJulian6.Click, btn_AND.Click, btn_Div.Click, btn_RightP.Click, btn_OR.Click, btn_NotEqual.Click, sb_DateJulian7.Click, btn_NOT.Click, btn_LeftP.Click, btn_LT.Click, btn_LIKE.Click, sb_DateJulian.Click, sb_Distinct.Click, sb_90DaysAgo.Click, sb_CurrentDate.Click, btn_GT.Click, sb_Date.Click, btn_Equals.Click, btn_AndSym.Click, SB_WINDOWSUSER.Click, SB_USER.Click, SB_EXDROW.Click, Btn_Mult.Click, Btn_Minus.Click, btn_Plus.Click, sb_90DaysAgoSQL.Click, sb_Trim.Click, sb_CurrentDateSQL.Click, sb_DateSQL.Click, sb_DateJulianSQL.Click, sb_DateJulian6SQL.Click, sb_DateJulian7SQL.Click, sb_Between.Click, sb_in.Click, sb_COALESCE.Click, sb_CurrentDateOracle.Click, sb_90DaysAgoOracle.Click, sb_DateJulian6Oracle.Click, sb_DateJulian7Oracle.Click
        ' The cast assumes every control in the Handles list is a SimpleButton; CType throws
        ' InvalidCastException for any other sender type.
        Dim btn As SimpleButton = CType(sender, SimpleButton)
        'save last
        LastExpText = " "
        ' Snapshot of the expression box taken before this click adds anything, so LastExpText
        ' holds the text as it was before the insert.
        LastExpText = String.Copy(Me.txt_Expression.Text)
        ' Every Case appends to this empty string, so ExpText never carries a fragment over from
        ' an earlier click.
        ExpText = ""
        ' Only assigned in branches where a field is selected in lb_Values; it holds the value of
        ' TN used as the qualifier.
        Dim tablename As String
        Select Case btn.Name
            ' These percent-delimited tokens are emitted verbatim; nothing in this handler
            ' replaces them with values.
            Case "SB_USER"
                ExpText = ExpText & "%USER%" 'added not coalesce
            Case "SB_WINDOWSUSER"
                ExpText = ExpText & "%WINDOWSUSER%" 'added not coalesce
            Case "SB_EXDROW"
                ExpText = ExpText & "%EXDROW%" 'added not coalesce
            ' COALESCE supplies 0 in place of a null operand. Operand priority is currentParamID
            ' if non-empty, then the selected field, then the placeholder "fieldname". For
            ' example, currentParamID "P1" gives " COALESCE(P1,0 ) " followed by a line break.
            Case "sb_COALESCE"
                ' A Nothing currentParamID and an empty one take the same fallback. The fallback
                ' is written out twice, under the inner Else and the outer Else, so both copies
                ' must change together. The same pattern repeats in every operand-taking Case
                ' below.
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & " COALESCE(" & currentParamID & ",0 ) " & vbCrLf
                    Else
                        'then alias 
                        If Not lb_Values.SelectedValue Is Nothing Then
                            ' FN is a form-level field rather than a local, so this overwrites it
                            ' and it keeps the stripped field name after the handler returns.
                            FN = lb_Values.SelectedValue
                            ' List entries may carry a suffix after two spaces and an open paren,
                            ' and only the part before it is used. For example, "AMOUNT
                            ' (DECIMAL)" has the marker at index 6 and becomes "AMOUNT". A missing
                            ' marker (-1) leaves FN whole, and so does a marker at index 0.
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            ' The operand is TN & "." & FN, read at click time. For example, TN
                            ' "ORD" and FN "AMOUNT" give ORD.AMOUNT.
                            tablename = TN
                            ExpText = ExpText & " COALESCE(" & tablename & "." & FN & ",0 ) " & vbCrLf
                        Else
                            ' With neither a parameter nor a selected field, a placeholder is
                            ' inserted for the user to overwrite by hand.
                            ExpText = ExpText & " COALESCE(  fieldname  ,0) " & vbCrLf
                        End If

                    End If
                Else
                    'then alias 
                    If Not lb_Values.SelectedValue Is Nothing Then
                        ' Same field lookup as the inner branch, used when currentParamID is
                        ' Nothing rather than empty.
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " COALESCE(" & tablename & "." & FN & ",0 ) " & vbCrLf
                    Else
                        ExpText = ExpText & " COALESCE(  fieldname  ,0) " & vbCrLf
                    End If

                End If

            ' Arithmetic and comparison symbols are appended with no padding, so their spacing
            ' depends on the surrounding text. The keyword buttons below pad with spaces so they
            ' cannot fuse with adjacent identifiers.
            Case "btn_Plus"
                ExpText = ExpText & "+"
            Case "Btn_Minus"
                ExpText = ExpText & "-"
            Case "btn_Div"
                ExpText = ExpText & "/"
            Case "Btn_Mult"
                ExpText = ExpText & "*"
            Case "btn_AndSym"
                ExpText = ExpText & "&"
            Case "btn_GT"
                ExpText = ExpText & ">"
            Case "btn_LT"
                ExpText = ExpText & "<"
            Case "btn_NotEqual"
                ExpText = ExpText & "<>"
            Case "btn_AND"
                ' Keyword padded on both sides, e.g. "A=1" then AND gives "A=1 AND ".
                ExpText = ExpText & " AND "
            Case "btn_OR"
                ExpText = ExpText & " OR "
            Case "btn_NOT"
                ExpText = ExpText & " NOT "
            Case "btn_LeftP"
                ' Space only before the open paren and only after the close paren, so "X" + " (" +
                ' "Y" + ") " reads "X (Y) ".
                ExpText = ExpText & " ("
            Case "btn_RightP"
                ExpText = ExpText & ") "
            Case "btn_LIKE"
                ExpText = ExpText & " LIKE "
            Case "btn_Equals"
                ExpText = ExpText & "="
            Case "sb_Between"
                ' Only the keyword is inserted; the two bounds and the AND between them are left
                ' for the user or the btn_AND button.
                ExpText = ExpText & " BETWEEN "
            Case "sb_Distinct"
                ExpText = ExpText & " DISTINCT "
            ' With a parameter, the parameter text is placed inside single quotes, so TRIM
            ' receives it as a string literal. With a selected field, the qualified column is
            ' passed unquoted. With neither, a quoted blank placeholder is used.
            Case "sb_Trim"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ' Example: currentParamID "P1" produces " TRIM('P1') " with no trailing
                        ' line break, unlike the COALESCE and date cases.
                        ExpText = ExpText & " TRIM('" & currentParamID & "') "
                    Else
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Example: ORD.NAME produces " TRIM(ORD.NAME) ".
                            ExpText = ExpText & " TRIM(" & tablename & "." & FN & ") "
                        Else
                            ExpText = ExpText & " TRIM('  ') "
                        End If
                    End If
                Else
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " TRIM(" & tablename & "." & FN & ") "
                    Else
                        ExpText = ExpText & " TRIM('  ') "
                    End If
                End If
            ' Three dialects of "90 days before today". Oracle subtracts a plain number of days
            ' from CURRENT_DATE. The unsuffixed form subtracts a labeled duration, 90 DAYS, from
            ' CURRENT DATE. The SQL Server form uses DATEADD on GETDATE(), which keeps the current
            ' time of day.
            Case "sb_90DaysAgoOracle"
                ExpText = ExpText & "(CURRENT_DATE - 90)"
            Case "sb_90DaysAgo"
                ExpText = ExpText & "(CURRENT DATE - 90 DAYS)"
            Case "sb_90DaysAgoSQL"
                ExpText = ExpText & "DATEADD(d,-90,GETDATE())"
            Case "sb_CurrentDate"
                ' Unsuffixed dialect spelling, with a space and no underscore, as opposed to the
                ' Oracle CURRENT_DATE below.
                ExpText = ExpText & "(CURRENT DATE)"
            Case "sb_CurrentDateOracle"
                ExpText = ExpText & "(CURRENT_DATE)"
            Case "sb_CurrentDateSQL"
                ' GETDATE() returns date and time, so comparisons against a date-only column
                ' include the time portion.
                ExpText = ExpText & "GETDATE()"
            ' SQL Server cast of the operand to DATETIME. How the value converts depends on the
            ' operand's column type on the server.
            Case "sb_DateSQL"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & " CONVERT(DATETIME," & currentParamID & " ) " & vbCrLf
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Example: ORD.SHIPDT produces " CONVERT(DATETIME,ORD.SHIPDT ) ".
                            ExpText = ExpText & " CONVERT(DATETIME," & tablename & "." & FN & " ) " & vbCrLf
                        Else
                            ExpText = ExpText & " CONVERT(DATETIME,  fieldname   ) " & vbCrLf
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " CONVERT(DATETIME," & tablename & "." & FN & " ) " & vbCrLf
                    Else
                        ExpText = ExpText & " CONVERT(DATETIME,  fieldname   ) " & vbCrLf
                    End If
                End If
            ' Treats the operand as an eight-digit year-month-day number, rearranged into
            ' month/day/year text for DATE. CHAR of 20240315 is "20240315". SUBSTR 5,2 gives "03",
            ' SUBSTR 7,2 gives "15" and SUBSTR 1,4 gives "2024", so DATE receives '03/15/2024'.
            Case "sb_Date"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ' The three appends build one expression spread over line breaks; they
                        ' must stay in this order, with the closing "))" only on the third part.
                        ExpText = ExpText & " DATE( SUBSTR( CHAR(" & currentParamID & "),5,2) CONCAT '/' CONCAT " & vbCrLf
                        ExpText = ExpText & "SUBSTR(CHAR (" & currentParamID & "),7,2) CONCAT '/' CONCAT " & vbCrLf
                        ExpText = ExpText & "SUBSTR(CHAR (" & currentParamID & "),1,4)) "
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Same three-part build with the qualified field in each CHAR( ).
                            ExpText = ExpText & " DATE( SUBSTR( CHAR(" & tablename & "." & FN & "),5,2) CONCAT '/' CONCAT " & vbCrLf
                            ExpText = ExpText & "SUBSTR(CHAR (" & tablename & "." & FN & "),7,2) CONCAT '/' CONCAT " & vbCrLf
                            ExpText = ExpText & "SUBSTR(CHAR (" & tablename & "." & FN & "),1,4)) "
                        Else
                            ' Placeholder form leaves every CHAR( ) empty for the user to fill in.
                            ExpText = ExpText & " DATE( SUBSTR( CHAR(  ),5,2) CONCAT '/' CONCAT " & vbCrLf
                            ExpText = ExpText & "SUBSTR(CHAR (  ),7,2) CONCAT '/' CONCAT " & vbCrLf
                            ExpText = ExpText & "SUBSTR(CHAR (  ),1,4)) "
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ' Outer-branch copy of the field form; keep it identical to the inner one
                        ' above.
                        ExpText = ExpText & " DATE( SUBSTR( CHAR(" & tablename & "." & FN & "),5,2) CONCAT '/' CONCAT " & vbCrLf
                        ExpText = ExpText & "SUBSTR(CHAR (" & tablename & "." & FN & "),7,2) CONCAT '/' CONCAT " & vbCrLf
                        ExpText = ExpText & "SUBSTR(CHAR (" & tablename & "." & FN & "),1,4)) "
                    Else
                        ExpText = ExpText & " DATE( SUBSTR( CHAR(  ),5,2) CONCAT '/' CONCAT " & vbCrLf
                        ExpText = ExpText & "SUBSTR(CHAR (  ),7,2) CONCAT '/' CONCAT " & vbCrLf
                        ExpText = ExpText & "SUBSTR(CHAR (  ),1,4)) "
                    End If
                End If
            ' Oracle form for a six-digit year-offset Julian value. Adding 1900000 turns it into
            ' seven digits that TO_DATE reads as year then day of year. Example: 120045 + 1900000
            ' = 2020045, which is day 45 of 2020, 14 Feb 2020. Example: 99001 + 1900000 = 1999001,
            ' which is 1 Jan 1999.
            Case "sb_DateJulian6Oracle"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & " TO_DATE(" & currentParamID & " + 1900000,'YYYYDDD') " & vbCrLf
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Same arithmetic on the qualified field, e.g. " TO_DATE( ORD.JDT +
                            ' 1900000,'YYYYDDD') ".
                            ExpText = ExpText & " TO_DATE( " & tablename & "." & FN & " + 1900000,'YYYYDDD') " & vbCrLf
                        Else
                            ExpText = ExpText & " TO_DATE( fieldname + 1900000,'YYYYDDD') " & vbCrLf
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " TO_DATE( " & tablename & "." & FN & " + 1900000,'YYYYDDD') " & vbCrLf
                    Else
                        ExpText = ExpText & " TO_DATE( fieldname + 1900000,'YYYYDDD') " & vbCrLf
                    End If

                End If
            ' Unsuffixed form of the same six-digit conversion. DECIMAL(...,7,0) fixes the sum at
            ' seven digits, and DIGITS renders it as a seven-character string with leading zeros
            ' kept. DATE then reads a seven-character string as year and day of year. Example:
            ' 120045 gives "2020045", which is 14 Feb 2020.
            Case "sb_DateJulian6"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & " DATE(DIGITS( DECIMAL( " & currentParamID & " + 1900000,7,0)) ) " & vbCrLf
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Field variant; the + 1900000 must stay inside DECIMAL so the sum,
                            ' not the raw value, is padded to seven digits.
                            ExpText = ExpText & " DATE(DIGITS( DECIMAL( " & tablename & "." & FN & " + 1900000,7,0)) ) " & vbCrLf
                        Else
                            ExpText = ExpText & " DATE(DIGITS( DECIMAL( fieldname + 1900000,7,0)) ) " & vbCrLf
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " DATE(DIGITS( DECIMAL( " & tablename & "." & FN & " + 1900000,7,0)) ) " & vbCrLf
                    Else
                        ExpText = ExpText & " DATE(DIGITS( DECIMAL( fieldname + 1900000,7,0)) ) " & vbCrLf
                    End If

                End If
            ' SQL Server form of the six-digit conversion. SQL Server cannot parse year and day of
            ' year directly, so the sum's text is split into year (positions 1–4) and day
            ' (positions 5–3 digits), and day minus 1 is added to 1 January of that year. Example:
            ' 120045 + 1900000 = 2020045, giving '01/01/2020' + 44 days, which is 2020-02-14.
            Case "sb_DateJulian6SQL"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ' '01/01/' is 1 January whether the session reads dates month-first or
                        ' day-first, so the base date does not depend on that setting.
                        ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR," & currentParamID & " + 1900000) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR," & currentParamID & " + 1900000) ,1,4)) ) " & vbCrLf
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Field variant; the field expression appears twice, once for the day
                            ' part and once for the year part, so both must change together.
                            ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " + 1900000) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " + 1900000) ,1,4)) ) " & vbCrLf
                        Else
                            ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR,  fieldname   + 1900000) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR,  fieldname   + 1900000) ,1,4)) ) " & vbCrLf
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " + 1900000) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " + 1900000) ,1,4)) ) " & vbCrLf
                    Else
                        ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR,  fieldname   + 1900000) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR,  fieldname   + 1900000) ,1,4)) ) " & vbCrLf
                    End If
                End If
            ' Oracle form for a value that is already seven-digit year and day of year, so no
            ' offset is added. Example: 2020045 is read by 'YYYYDDD' as 14 Feb 2020.
            Case "sb_DateJulian7Oracle"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & " TO_DATE(" & currentParamID & " ,'YYYYDDD') " & vbCrLf
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Example: " TO_DATE( ORD.JDT ,'YYYYDDD') ".
                            ExpText = ExpText & " TO_DATE( " & tablename & "." & FN & " ,'YYYYDDD') " & vbCrLf
                        Else
                            ExpText = ExpText & " TO_DATE( fieldname ,'YYYYDDD') " & vbCrLf
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " TO_DATE( " & tablename & "." & FN & " ,'YYYYDDD') " & vbCrLf
                    Else
                        ExpText = ExpText & " TO_DATE( fieldname ,'YYYYDDD') " & vbCrLf
                    End If
                End If
            ' SQL Server seven-digit form. This is the same split as the six-digit SQL Server case
            ' without the + 1900000. Example: 2020045 gives year "2020" and day "045", so 1 Jan
            ' 2020 + 44 days is 2020-02-14.
            Case "sb_DateJulian7SQL"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR," & currentParamID & ") ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR," & currentParamID & ") ,1,4)) ) " & vbCrLf
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Field variant; spacing inside CONVERT differs from the parameter
                            ' branch, but the SQL is equivalent.
                            ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " ) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " ) ,1,4)) ) " & vbCrLf
                        Else
                            ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR,  fieldname   ) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR,  fieldname   ) ,1,4)) ) " & vbCrLf
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " ) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR," & tablename & "." & FN & " ) ,1,4)) ) " & vbCrLf
                    Else
                        ExpText = ExpText & " DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR,  fieldname   ) ,5,3) )  -1 , CONVERT(DATETIME ,'01/01/' + SUBSTRING(CONVERT(CHAR,  fieldname   ) ,1,4)) ) " & vbCrLf
                    End If
                End If
            ' Unsuffixed seven-digit form. It builds 'yyyy-01-01' from the first four characters,
            ' then adds the day of year minus 1 as a labeled DAYS duration. Example: 2020045 gives
            ' DATE('2020-01-01') + 44 DAYS, which is 2020-02-14.
            Case "sb_DateJulian7"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & "  DATE(  " & vbCrLf
                        ' The first four characters of CHAR(value) are taken as the year, so the
                        ' value is expected to print with the year first and no leading sign or
                        ' blank.
                        ExpText = ExpText & "  SUBSTR(CHAR( " & currentParamID & " ),1,4) CONCAT '-01-01' )   " & vbCrLf
                        ExpText = ExpText & "  +(INT(SUBSTR(CHAR( " & currentParamID & " ),5,3))-1) DAYS " & vbCrLf
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Field variant of the same three-line build.
                            ExpText = ExpText & "  DATE(  " & vbCrLf
                            ExpText = ExpText & "  SUBSTR(CHAR( " & tablename & "." & FN & " ),1,4) CONCAT '-01-01' ) " & vbCrLf
                            ExpText = ExpText & "  +(INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),5,3))-1) DAYS " & vbCrLf
                        Else
                            ExpText = ExpText & "  DATE(  " & vbCrLf
                            ExpText = ExpText & "  SUBSTR(CHAR( fieldname ),1,4) CONCAT '-01-01' ) +  " & vbCrLf
                            ExpText = ExpText & "  +(INT(SUBSTR(CHAR( fieldname ),5,3))-1) DAYS " & vbCrLf
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ' Outer-branch copy of the field form; keep it in step with the inner
                        ' copy.
                        ExpText = ExpText & "  DATE(  " & vbCrLf
                        ExpText = ExpText & "  SUBSTR(CHAR( " & tablename & "." & FN & " ),1,4) CONCAT '-01-01' ) " & vbCrLf
                        ExpText = ExpText & "  +(INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),5,3))-1) DAYS " & vbCrLf
                    Else
                        ExpText = ExpText & "  DATE(  " & vbCrLf
                        ExpText = ExpText & "  SUBSTR(CHAR( fieldname ),1,4) CONCAT '-01-01' ) +  " & vbCrLf
                        ExpText = ExpText & "  +(INT(SUBSTR(CHAR( fieldname ),5,3))-1) DAYS " & vbCrLf
                    End If
                End If
            ' SQL Server form for a five-digit two-digit-year Julian value, with a century pivot.
            ' Values of 0 or less map to 1900-01-01. Otherwise the first two characters are the
            ' year, where above 30 means 19xx and 30 or less means 20xx, and characters 3–5 are
            ' the day. Example: 24045 gives 2024, 1 Jan + 44 days, which is 2024-02-14. Example:
            ' 95123 gives 1995 + 122 days, which is 1995-05-03.
            Case "sb_DateJulianSQL"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ' The SUBSTRING positions assume the value prints as exactly five digits:
                        ' two for the year and three for the day.
                        ExpText = ExpText & "CASE WHEN  " & currentParamID & " > 0 THEN " & vbCrLf
                        ' CONVERT(CHAR, ...) without a length yields a blank-padded CHAR(30).
                        ' RTRIM strips the padding from the year so that "2024" + "0101" forms
                        ' '20240101', which CONVERT(DATETIME) reads as yyyymmdd.
                        ExpText = ExpText & "  DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR, " & currentParamID & " ),3,3)) -1, CONVERT(DATETIME, RTRIM( CONVERT(CHAR, " & vbCrLf
                        ExpText = ExpText & "  CASE WHEN CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & currentParamID & " ),1,2))) >30 THEN  1900 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & currentParamID & " ),1,2))) " & vbCrLf
                        ExpText = ExpText & "   ELSE 2000 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & currentParamID & " ),1,2))) " & vbCrLf
                        ExpText = ExpText & "  END ) )  + " & vbCrLf
                        ExpText = ExpText & "  '0101' " & vbCrLf
                        ExpText = ExpText & "   ) ) " & vbCrLf
                        ExpText = ExpText & "ELSE " & vbCrLf
                        ' Result for zero or negative input, so the CASE always returns a date.
                        ExpText = ExpText & "  CONVERT(DATETIME,'19000101') " & vbCrLf
                        ExpText = ExpText & "End "
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Field variant; the qualified field appears five times across these
                            ' lines and all occurrences must match.
                            ExpText = ExpText & "CASE WHEN  " & tablename & "." & FN & " > 0 THEN " & vbCrLf
                            ExpText = ExpText & "  DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),3,3)) -1, CONVERT(DATETIME, RTRIM( CONVERT(CHAR, " & vbCrLf
                            ExpText = ExpText & "  CASE WHEN CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),1,2))) >30 THEN  1900 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),1,2))) " & vbCrLf
                            ExpText = ExpText & "   ELSE 2000 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),1,2))) " & vbCrLf
                            ExpText = ExpText & "  END ) )  + " & vbCrLf
                            ExpText = ExpText & "  '0101' " & vbCrLf
                            ExpText = ExpText & "   ) ) " & vbCrLf
                            ExpText = ExpText & "ELSE " & vbCrLf
                            ExpText = ExpText & "  CONVERT(DATETIME,'19000101') " & vbCrLf
                            ExpText = ExpText & "End "
                        Else
                            ' Placeholder variant; "fieldname" appears in every position a column
                            ' would go.
                            ExpText = ExpText & "CASE WHEN   fieldname  > 0 THEN " & vbCrLf
                            ExpText = ExpText & "  DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR,  fieldname  ),3,3)) -1, CONVERT(DATETIME, RTRIM( CONVERT(CHAR, " & vbCrLf
                            ExpText = ExpText & "  CASE WHEN CONVERT(INT,(SUBSTRING(CONVERT(CHAR,  fieldname  ),1,2))) >30 THEN  1900 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR,  fieldname  ),1,2))) " & vbCrLf
                            ExpText = ExpText & "   ELSE 2000 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR,  fieldname  ),1,2))) " & vbCrLf
                            ExpText = ExpText & "  END ) )  + " & vbCrLf
                            ExpText = ExpText & "  '0101' " & vbCrLf
                            ExpText = ExpText & "   ) ) " & vbCrLf
                            ExpText = ExpText & "ELSE " & vbCrLf
                            ExpText = ExpText & "  CONVERT(DATETIME,'19000101') " & vbCrLf
                            ExpText = ExpText & "End "
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ' Outer-branch copy of the field form; keep it identical to the inner
                        ' copy.
                        ExpText = ExpText & "CASE WHEN  " & tablename & "." & FN & " > 0 THEN " & vbCrLf
                        ExpText = ExpText & "  DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),3,3)) -1, CONVERT(DATETIME, RTRIM( CONVERT(CHAR, " & vbCrLf
                        ExpText = ExpText & "  CASE WHEN CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),1,2))) >30 THEN  1900 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),1,2))) " & vbCrLf
                        ExpText = ExpText & "   ELSE 2000 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR, " & tablename & "." & FN & " ),1,2))) " & vbCrLf
                        ExpText = ExpText & "  END ) )  + " & vbCrLf
                        ExpText = ExpText & "  '0101' " & vbCrLf
                        ExpText = ExpText & "   ) ) " & vbCrLf
                        ExpText = ExpText & "ELSE " & vbCrLf
                        ExpText = ExpText & "  CONVERT(DATETIME,'19000101') " & vbCrLf
                        ExpText = ExpText & "End "
                    Else
                        ExpText = ExpText & "CASE WHEN   fieldname  > 0 THEN " & vbCrLf
                        ExpText = ExpText & "  DATEADD(d, CONVERT(INT,SUBSTRING(CONVERT(CHAR,  fieldname  ),3,3)) -1, CONVERT(DATETIME, RTRIM( CONVERT(CHAR, " & vbCrLf
                        ExpText = ExpText & "  CASE WHEN CONVERT(INT,(SUBSTRING(CONVERT(CHAR,  fieldname  ),1,2))) >30 THEN  1900 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR,  fieldname  ),1,2))) " & vbCrLf
                        ExpText = ExpText & "   ELSE 2000 + CONVERT(INT,(SUBSTRING(CONVERT(CHAR,  fieldname  ),1,2))) " & vbCrLf
                        ExpText = ExpText & "  END ) )  + " & vbCrLf
                        ExpText = ExpText & "  '0101' " & vbCrLf
                        ExpText = ExpText & "   ) ) " & vbCrLf
                        ExpText = ExpText & "ELSE " & vbCrLf
                        ExpText = ExpText & "  CONVERT(DATETIME,'19000101') " & vbCrLf
                        ExpText = ExpText & "End "
                    End If
                End If
            ' Unsuffixed form of the five-digit pivot conversion. The four-digit year text is
            ' concatenated with the three day characters into a seven-character
            ' year-and-day-of-year string for DATE. Example: 24045 gives TRIM(CHAR(2024)) CONCAT
            ' '045' = '2024045', which is 2024-02-14. Values of 0 or less give DATE('1900-01-01').
            Case "sb_DateJulian"
                If Not currentParamID Is Nothing Then
                    If currentParamID.Length > 0 Then
                        ExpText = ExpText & "CASE WHEN  " & currentParamID & " > 0 THEN " & vbCrLf
                        ' TRIM removes the padding CHAR adds around the computed year so the
                        ' concatenation is exactly seven characters.
                        ExpText = ExpText & "  DATE( TRIM( CHAR( " & vbCrLf
                        ' Pivot at 30: "31" through "99" become 1931–1999 and "00" through "30"
                        ' become 2000–2030.
                        ExpText = ExpText & "  CASE WHEN INT(SUBSTR(CHAR( " & currentParamID & " ),1,2)) >30 THEN  1900 + INT(SUBSTR(CHAR( " & currentParamID & " ),1,2)) " & vbCrLf
                        ExpText = ExpText & "   ELSE 2000 + INT(SUBSTR(CHAR( " & currentParamID & " ),1,2)) " & vbCrLf
                        ExpText = ExpText & "  END ) )  CONCAT " & vbCrLf
                        ExpText = ExpText & "  SUBSTR(CHAR( " & currentParamID & " ),3,3) " & vbCrLf
                        ExpText = ExpText & "   ) " & vbCrLf
                        ExpText = ExpText & "ELSE " & vbCrLf
                        ExpText = ExpText & "  DATE('1900-01-01') " & vbCrLf
                        ExpText = ExpText & "End "
                    Else
                        'then alias
                        If Not lb_Values.SelectedValue Is Nothing Then
                            FN = lb_Values.SelectedValue
                            If FN.IndexOf("  (") > 0 Then
                                FN = FN.Substring(0, FN.IndexOf("  ("))
                            End If
                            tablename = TN
                            ' Field variant; the qualified field appears in the guard, in all
                            ' three year lookups and in the day lookup.
                            ExpText = ExpText & "CASE WHEN  " & tablename & "." & FN & " > 0 THEN " & vbCrLf
                            ExpText = ExpText & "  DATE( TRIM( CHAR( " & vbCrLf
                            ExpText = ExpText & "  CASE WHEN INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),1,2)) >30 THEN  1900 + INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),1,2)) " & vbCrLf
                            ExpText = ExpText & "   ELSE 2000 + INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),1,2)) " & vbCrLf
                            ExpText = ExpText & "  END ) )  CONCAT " & vbCrLf
                            ExpText = ExpText & "  SUBSTR(CHAR( " & tablename & "." & FN & " ),3,3) " & vbCrLf
                            ExpText = ExpText & "   ) " & vbCrLf
                            ExpText = ExpText & "ELSE " & vbCrLf
                            ExpText = ExpText & "  DATE('1900-01-01') " & vbCrLf
                            ExpText = ExpText & "End "
                        Else
                            ExpText = ExpText & "CASE WHEN  fieldname > 0 THEN " & vbCrLf
                            ExpText = ExpText & "  DATE( TRIM( CHAR( " & vbCrLf
                            ExpText = ExpText & "  CASE WHEN INT(SUBSTR(CHAR( fieldname ),1,2)) >30 THEN  1900 + INT(SUBSTR(CHAR( fieldname ),1,2)) " & vbCrLf
                            ExpText = ExpText & "   ELSE 2000 + INT(SUBSTR(CHAR( fieldname ),1,2)) " & vbCrLf
                            ExpText = ExpText & "  END ) )  CONCAT " & vbCrLf
                            ExpText = ExpText & "  SUBSTR(CHAR( fieldname ),3,3) " & vbCrLf
                            ExpText = ExpText & "   ) " & vbCrLf
                            ExpText = ExpText & "ELSE " & vbCrLf
                            ExpText = ExpText & "  DATE('1900-01-01') " & vbCrLf
                            ExpText = ExpText & "End "
                        End If
                    End If
                Else
                    'then alias
                    If Not lb_Values.SelectedValue Is Nothing Then
                        FN = lb_Values.SelectedValue
                        If FN.IndexOf("  (") > 0 Then
                            FN = FN.Substring(0, FN.IndexOf("  ("))
                        End If
                        tablename = TN
                        ' Outer-branch copy of the field form; keep it in step with the inner
                        ' copy.
                        ExpText = ExpText & "CASE WHEN  " & tablename & "." & FN & " > 0 THEN " & vbCrLf
                        ExpText = ExpText & "  DATE( TRIM( CHAR( " & vbCrLf
                        ExpText = ExpText & "  CASE WHEN INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),1,2)) >30 THEN  1900 + INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),1,2)) " & vbCrLf
                        ExpText = ExpText & "   ELSE 2000 + INT(SUBSTR(CHAR( " & tablename & "." & FN & " ),1,2)) " & vbCrLf
                        ExpText = ExpText & "  END ) )  CONCAT " & vbCrLf
                        ExpText = ExpText & "  SUBSTR(CHAR( " & tablename & "." & FN & " ),3,3) " & vbCrLf
                        ExpText = ExpText & "   ) " & vbCrLf
                        ExpText = ExpText & "ELSE " & vbCrLf
                        ExpText = ExpText & "  DATE('1900-01-01') " & vbCrLf
                        ExpText = ExpText & "End "
                    Else
                        ExpText = ExpText & "CASE WHEN  fieldname > 0 THEN " & vbCrLf
                        ExpText = ExpText & "  DATE( TRIM( CHAR( " & vbCrLf
                        ExpText = ExpText & "  CASE WHEN INT(SUBSTR(CHAR( fieldname ),1,2)) >30 THEN  1900 + INT(SUBSTR(CHAR( fieldname ),1,2)) " & vbCrLf
                        ExpText = ExpText & "   ELSE 2000 + INT(SUBSTR(CHAR( fieldname ),1,2)) " & vbCrLf
                        ExpText = ExpText & "  END ) )  CONCAT " & vbCrLf
                        ExpText = ExpText & "  SUBSTR(CHAR( fieldname ),3,3) " & vbCrLf
                        ExpText = ExpText & "   ) " & vbCrLf
                        ExpText = ExpText & "ELSE " & vbCrLf
                        ExpText = ExpText & "  DATE('1900-01-01') " & vbCrLf
                        ExpText = ExpText & "End "
                    End If
                End If
            ' Builds an IN list from the rows selected in lb_DistinctData. Each value is quoted,
            ' and embedded single quotes are doubled. Example: selecting O'Neil and Smith gives "
            ' IN('O''Neil','Smith')". With nothing selected, sample values are inserted for the
            ' user to replace.
            Case "sb_in"
                ExpText = ExpText & " IN("
                ' Records whether any value was appended, which decides both the sample values and
                ' the trailing-comma trim below.
                Dim HasOne As Boolean = False
                If Not lb_DistinctData.SelectedIndices Is Nothing Then
                    ' Selected indices are read back into Items, so values appear in index order
                    ' rather than click order.
                    For Each x As Int32 In lb_DistinctData.SelectedIndices
                        HasOne = True
                        Dim itm As Object = lb_DistinctData.Items(x)
                        ' itm & "" turns a Nothing item into an empty string before CStr. Replace
                        ' doubles quotes so a value cannot close the SQL literal early. Each value
                        ' is followed by a comma.
                        ExpText = ExpText & "'" & CStr(itm & "").Replace("'", "''") & "',"
                    Next
                    ' The collection existed but was empty, so sample values stand in.
                    If HasOne = False Then
                        ExpText = ExpText & "'Apples','Oranges'"
                    End If
                Else
                    ExpText = ExpText & "'Apples','Oranges'"
                End If
                If HasOne = True Then
                    ' Drops the comma left after the last value. This runs only when HasOne is
                    ' set; otherwise it would remove the closing quote of the sample list.
                    ExpText = ExpText.Remove(ExpText.Length - 1, 1)
                End If
                ' Closes the list in all three paths: selected values, empty selection and missing
                ' collection.
                ExpText = ExpText & ")"

        End Select
        ' Runs after every Case, including a Name that matched nothing, with ExpText holding only
        ' this click's fragment or an empty string.
        SetTextboxFocus()
    End Sub

#End Region

End Class
