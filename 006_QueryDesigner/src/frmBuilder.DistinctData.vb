' Runs a query against the current connection and fills the distinct-values list box with the
' first column of each result row, picking SqlClient, ADO or ODBC from the connection's database
' type. Selected list entries are then turned into expression text, either quoted and
' comma-joined, unquoted and comma-joined, or quoted and run together on double-click. Each of
' these paths, and the case builder dialog, leaves its result in the shared ExpText field before
' calling SetTextboxFocus. The filter box stores an uppercased filter and refills through FillLB,
' and two buttons resize the expression editor font.
Option Strict Off
Option Explicit On

Imports C1.Win.C1TrueDBGrid
Imports ixtadorExpTree
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Frames
Imports DevExpress.XtraTreeList.Events
Imports DevExpress.XtraUndo
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports System.Text
Imports QueryDesigner.cProviderList
Imports System.Management
Imports JalveMex
Imports System.Math
Imports System.ComponentModel.Component
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Localization
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports QueryDesigner.cDataConnections
Imports System.Collections.Generic

Partial Public Class frmBuilder
    Inherits System.Windows.Forms.Form

#Region "Distinct Value Display"
    ''' <summary>
    ''' Each branch catches its own exceptions and shows them in a message box, so control always
    ''' reaches the cursor reset at the end. Only the ODBC branch for Oracle, system DSN, MySQL and
    ''' iSeries clears the list first; the other branches add rows after any entries already there.
    ''' </summary>
    Private Sub FillDistinctData(ByVal sqltext As String)
        'This routine will run the SQL statement passed in parameter sqltext
        'and populate the listbox with the first column of the result.
        'This code will work at SQL, Oracle and Access DB levels
        'and will use SqlClient for MSSQLServer, ADO for MS Access
        'and Odbc for ODBC data sources
        'to connect to database and load the datatable with data


        Dim rs As New ADODB.Recordset
        ' Checked before the wait cursor is set, so an invalid login returns with the cursor and
        ' the list untouched.
        If Not GlobalVariables.ValidLogin Then
            MsgBox("Invalid Login")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim ConnectionString As String = GlobalVariables.ThisConnection.ConnectionString("")

        ' A database type that matches no Case runs no query and leaves the list as it was, and
        ' the cursor is still restored.
        Select Case GlobalVariables.ThisConnection.DatabaseType

            Case cDatabaseType.ms_sql
                Try
                    ' Using disposes the connection even when ExecuteReader throws; the explicit
                    ' Close calls below run only on success.
                    Using SqlConnection1 As New SqlClient.SqlConnection
                    SqlConnection1.ConnectionString = GlobalVariables.ThisConnection.ConnectionString("")
                    SqlConnection1.Open()
                    Dim SqlCommand1 As New SqlClient.SqlCommand
                    SqlCommand1.CommandText = sqltext
                    SqlCommand1.Connection = SqlConnection1
                    Dim SqlDataReader1 As SqlDataReader
                    SqlDataReader1 = SqlCommand1.ExecuteReader
                    While SqlDataReader1.Read
                        ' Only column 0 of each row reaches the list; any further columns the
                        ' query returns are ignored.
                        lb_DistinctData.Items.Add(SqlDataReader1.Item(0))
                    End While
                    SqlDataReader1.Close()
                    SqlConnection1.Close()
                    End Using

                Catch ex As Exception
                    MsgBox(GlobalVariables.rm.GetString("Conneciton_FailedSQL") & ex.Message)
                End Try


            ' Copies the ADO recordset into a DataTable, then rebuilds every row into dtableFix so
            ' nulls and Access decimals are normalised before the first column is listed.
            Case cDatabaseType.ms_access
                'prepare access connection throug ADO recordset
                Dim oCon As New ADODB.Connection
                Try

                    ' oCon was just created, so it is always closed here and is opened with the
                    ' stored user name and password.
                    If oCon.State = ADODB.ObjectStateEnum.adStateClosed Then
                        'open connection
                        oCon.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                        oCon.Open(GlobalVariables.ThisConnection.ConnectionString(""), GlobalVariables.ThisConnection.UserName, GlobalVariables.ThisConnection.Password)
                    End If
                    '  open recordset 
                    Dim dtTemp As New DataTable
                    Dim rsTemp As New ADODB.Recordset
                    Dim cmd As New ADODB.Command

                    Dim oda As New OleDbDataAdapter
                    Dim odc As New OleDbCommand
                    Dim dcName As System.Data.DataColumn
                    Dim nullableType As System.Type
                    Dim dtableFix As New DataTable
                    Dim columnsNumber As Integer
                    Dim rowNumber As Integer = 0
                    Dim resultRow As System.Data.DataRow

                    ' A forward-only, read-only cursor is enough because Fill reads each row once
                    ' and nothing is written back.
                    rs.Open(sqltext, oCon, _
                            ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                    ' OleDbDataAdapter.Fill accepts an ADO Recordset as its source and converts it
                    ' into DataTable rows.
                    oda.Fill(dtTemp, rs)
                    rs.Close()
                    columnsNumber = dtTemp.Columns.Count
                    Dim i As Integer = 0
                    Dim j As Integer = 0
                    '' create coplumns in results table
                    For i = 0 To columnsNumber - 1
                        ' A DataColumn built from a name alone has type String, so every value put
                        ' into dtableFix is stored as text.
                        dcName = New DataColumn(dtTemp.Columns(i).ColumnName)
                        dtableFix.Columns.Add(dcName)

                    Next i
                    Dim hasNulls As Boolean = False
                    For Each Row As System.Data.DataRow In dtTemp.Rows
                        resultRow = dtableFix.NewRow
                        rowNumber = rowNumber + 1

                        For j = 0 To columnsNumber - 1
                            ' DBNull values become an empty string, so null rows show as blank
                            ' list entries.
                            If Not Row.Item(j) Is System.DBNull.Value Then
                                nullableType = Row.Item(j).GetType
                                ' HasElementType is true for array types such as Byte(), which are
                                ' passed through CStr.
                                If nullableType.HasElementType Then
                                    resultRow.Item(j) = CStr(Row.Item(j))

                                ElseIf nullableType.FullName = "System.Decimal" Then
                                    'fix the error in access decimal parsing 
                                    'the fields are returned as Decimal with format 123.34D
                                    'we need to convert them to avalid decimal with dot as deciaml separator
                                    'and no D arrching
                                    Dim dotValue As String
                                    ' With Option Strict Off the Decimal is converted to text
                                    ' implicitly. For example, "123.34D" becomes "123.34" after
                                    ' the Replace, then 123.34 as a Double, and is stored back as
                                    ' text in the String column.
                                    dotValue = Row.Item(j)
                                    dotValue = dotValue.Replace("D", "")


                                    resultRow.Item(j) = CType(dotValue, Double)


                                Else
                                    resultRow.Item(j) = Row.Item(j)
                                End If


                            Else
                                resultRow.Item(j) = ""
                            End If

                        Next j
                        dtableFix.Rows.Add(resultRow)
                    Next Row
                    dtTemp = Nothing

                    oda = Nothing
                    ' Login is checked again before the rebuilt rows are copied into the list.
                    If GlobalVariables.ValidLogin Then

                        For Each Row As System.Data.DataRow In dtableFix.Rows
                            lb_DistinctData.Items.Add(Row.Item(0))
                        Next Row

                    End If
                    oCon.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    ' rs is declared at the top of the method, so the Finally block can close a
                    ' recordset that an exception left open, along with the connection.
                    If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                    If oCon.State <> ADODB.ObjectStateEnum.adStateClosed Then oCon.Close()
                End Try
            ' These four types share one ODBC path, and it is the only path that clears the list,
            ' so its results replace earlier entries.
            Case cDatabaseType.odbc_oracle, cDatabaseType.SystemDSN, cDatabaseType.MySQL, cDatabaseType.iSeries

                Try

                    lb_DistinctData.Items.Clear()
                    Using Odbccon1 As New Odbc.OdbcConnection
                    If Odbccon1.State = ConnectionState.Closed Then
                        Odbccon1.ConnectionString = GlobalVariables.ThisConnection.ConnectionString("")
                        Odbccon1.Open()
                    End If

                    Dim odbccommand1 As New Odbc.OdbcCommand
                    odbccommand1.CommandText = sqltext
                    odbccommand1.Connection = Odbccon1
                    Dim oda As Odbc.OdbcDataAdapter
                    Dim odbcTable As New Data.DataTable
                    oda = New Odbc.OdbcDataAdapter(odbccommand1)
                    ' BeginLoadData and EndLoadData suspend notifications, index maintenance and
                    ' constraints while Fill loads the rows.
                    odbcTable.BeginLoadData()
                    oda.Fill(odbcTable)
                    odbcTable.EndLoadData()

                    For Each row As Data.DataRow In odbcTable.Rows
                        lb_DistinctData.Items.Add(row(0))
                    Next

                    Odbccon1.Close()
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            ' Same ODBC query as the branch above, but the list is not cleared, so results are
            ' appended.
            Case cDatabaseType.odbc_access


                Try
                    Using Odbccon1 As New Odbc.OdbcConnection
                    If Odbccon1.State <> ConnectionState.Open Then
                        Odbccon1.ConnectionString = GlobalVariables.ThisConnection.ConnectionString("")
                        Odbccon1.Open()
                    End If

                    Dim Odbccon2 As New Odbc.OdbcConnection
                    Dim odbccommand1 As New Odbc.OdbcCommand
                    Dim tb As New Data.DataTable
                    Dim oda As Odbc.OdbcDataAdapter
                    odbccommand1.CommandText = sqltext
                    odbccommand1.Connection = Odbccon1
                    oda = New Odbc.OdbcDataAdapter(odbccommand1)
                    tb.BeginLoadData()
                    oda.Fill(tb)
                    tb.EndLoadData()


                    For Each row As Data.DataRow In tb.Rows
                        lb_DistinctData.Items.Add(row(0))
                    Next

                    Odbccon1.Close()
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            ' Unlike the ms_access branch, this opens the connection from the connection string
            ' alone, with no separate user name or password, and keeps ADO's default cursor
            ' location.
            Case cDatabaseType.msaccess97


                Dim oCon As New ADODB.Connection
                Dim rsTemp As New ADODB.Recordset
                Try
                    Dim dt As New DataTable
                    'open connection
                    oCon.ConnectionString = GlobalVariables.ThisConnection.ConnectionString("")
                    oCon.Open()
                    '  open recordset 
                    Dim oda As New OleDbDataAdapter
                    rsTemp.Open(sqltext, oCon, _
                            ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                    ' Values go into the list exactly as Fill produced them; none of the decimal
                    ' or null rewriting from the ms_access branch is applied.
                    oda.Fill(dt, rsTemp)
                    rsTemp.Close()


                    For Each row As Data.DataRow In dt.Rows
                        lb_DistinctData.Items.Add(row(0))
                    Next

                    oda = Nothing
                    oCon.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then rsTemp.Close()
                    If oCon.State <> ADODB.ObjectStateEnum.adStateClosed Then oCon.Close()
                End Try
            ' Identical steps to the msaccess97 branch.
            Case cDatabaseType.msaccess2000


                Dim oCon As New ADODB.Connection
                Dim rsTemp As New ADODB.Recordset
                Try
                    Dim dt As New DataTable
                    'open connection
                    oCon.ConnectionString = GlobalVariables.ThisConnection.ConnectionString("")
                    oCon.Open()
                    '  open recordset 
                    Dim oda As New OleDbDataAdapter
                    rsTemp.Open(sqltext, oCon, _
                            ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                    oda.Fill(dt, rsTemp)
                    rsTemp.Close()


                    For Each row As Data.DataRow In dt.Rows
                        lb_DistinctData.Items.Add(row(0))
                    Next

                    oda = Nothing
                    oCon.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then rsTemp.Close()
                    If oCon.State <> ADODB.ObjectStateEnum.adStateClosed Then oCon.Close()
                End Try
        End Select

        ' Reached after every branch, because each branch handles its own errors.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Wraps each selected value in single quotes and joins them with commas, for example ABC and
    ''' 12 selected give 'ABC','12'. If the selection is empty rather than Nothing, ExpText stays
    ''' empty and SetTextboxFocus is still called.
    ''' </summary>
    Private Sub mnu_addAsString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_addAsString.Click
        ExpText = ""
        If Not lb_DistinctData.SelectedIndices Is Nothing Then
            Dim indexes As BaseListBoxControl.SelectedIndexCollection
            indexes = lb_DistinctData.SelectedIndices

            For Each index As Integer In indexes
                Dim x As Object
                x = lb_DistinctData.Items.Item(index)
                ExpText = ExpText & "'" & x & "',"
            Next
            ' Drops the trailing comma. The length check matters because Remove(-1, 1) on an empty
            ' string throws.
            If ExpText.Length > 0 Then ExpText = ExpText.Remove(ExpText.Length - 1, 1)
            SetTextboxFocus()
        Else
            MsgBox("No values selected to add!")
        End If
    End Sub

    ''' <summary>
    ''' Joins the selected values with commas and no quotes, for example 5 and 7 give 5,7. The
    ''' concatenation converts each value to text implicitly under Option Strict Off.
    ''' </summary>
    Private Sub mnu_AddAsNumeric_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_AddAsNumeric.Click
        ExpText = ""
        If Not lb_DistinctData.SelectedIndices Is Nothing Then
            Dim indexes As BaseListBoxControl.SelectedIndexCollection
            indexes = lb_DistinctData.SelectedIndices
            For Each index As Integer In indexes
                Dim x As Object

                x = lb_DistinctData.Items.Item(index)
                ExpText = ExpText & "" & x & ","
            Next

            If ExpText.Length > 0 Then ExpText = ExpText.Remove(ExpText.Length - 1, 1)
            SetTextboxFocus()
        Else
            MsgBox("No values selected to add!")

        End If
    End Sub

    ''' <summary>
    ''' Quotes each selected value with no separator, so one selection gives 'A' and two give
    ''' 'A''B'.
    ''' </summary>
    Private Sub lb_DistinctData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lb_DistinctData.DoubleClick
        ExpText = ""
        If Not lb_DistinctData.SelectedIndices Is Nothing Then
            Dim indexes As BaseListBoxControl.SelectedIndexCollection
            indexes = lb_DistinctData.SelectedIndices
            For Each index As Integer In indexes
                Dim x As Object

                x = lb_DistinctData.Items.Item(index)
                ExpText = ExpText & "'" & x & "'"
            Next

            SetTextboxFocus()
        Else
            MsgBox("No value selected to add!")
        End If
    End Sub

    Private Sub sb_DateJulian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_DateJulian.Click

    End Sub

    ''' <summary>
    ''' Saves the current expression into LastExpText first. It then clears both ExpText and
    ''' GlobalVariables.ExpressionText, so if the dialog sets nothing the result is empty rather
    ''' than an earlier expression. The result is read from the global after ShowDialog returns, and
    ''' the form is disposed only after that read.
    ''' </summary>
    Private Sub CaseBuilder()
        LastExpText = String.Copy(Me.txt_Expression.Text)
        ExpText = ""
        GlobalVariables.ExpressionText = ""
        Dim frm As New frm_CaseBuilder(ExpText)
        frm.ShowDialog()
        ExpText = GlobalVariables.ExpressionText
        frm.Dispose()

        SetTextboxFocus()
    End Sub
    ''' <summary>
    ''' Both case builder buttons open the same dialog.
    ''' </summary>
    Private Sub sb_CaseBuilder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_CaseBuilder.Click, sb_CaseBuilderOracle.Click
        CaseBuilder()
    End Sub

    ''' <summary>
    ''' The stored filter is uppercased while the comparison uses the raw text, so any text
    ''' containing lowercase letters never matches and always triggers a refill. FillLB runs under a
    ''' wait cursor.
    ''' </summary>
    Private Sub txt_Filter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Filter.TextChanged
        If filter = txt_Filter.Text Then Exit Sub
        If txt_Filter.Text.Length >= 0 Then filter = Me.txt_Filter.Text.ToUpper
        Me.Cursor = Cursors.WaitCursor
        FillLB()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' A third button that opens the same case builder dialog.
    ''' </summary>
    Private Sub sb_CaseBuilderSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_CaseBuilderSQL.Click
        CaseBuilder()
    End Sub

    Private Sub sb_IncreaseFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_IncreaseFont.Click
        ' Grows the expression font by two points, keeping its name and style.
        Me.txt_Expression.Font = New Font(txt_Expression.Font.Name, txt_Expression.Font.Size + 2, txt_Expression.Font.Style)
    End Sub

    Private Sub sb_DecreaseFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_DecreaseFont.Click
        ' The Font constructor rejects a size of zero or less, so a 2-point font stays unchanged
        ' while a 3-point font becomes 1 point.
        If txt_Expression.Font.Size - 2 <= 0 Then Exit Sub
        Me.txt_Expression.Font = New Font(txt_Expression.Font.Name, txt_Expression.Font.Size - 2, txt_Expression.Font.Style)
    End Sub


#End Region
End Class
