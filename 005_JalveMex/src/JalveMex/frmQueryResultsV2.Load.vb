' Shows the results of a query. When the form loads, it styles the grid from the settings object
' on frm, runs the text in SQLTEXT against the connection that Querysource selects, and binds the
' resulting DataTable thisDT to DataGrid1. Most branches first rewrite SQLTEXT to cap the rows at
' GetRecords, using that backend's own syntax. They then copy the final text to the clipboard,
' time the fetch through the shared fields stime, etime and qtime, and catch their own errors. A
' failed query therefore still reaches the record-count label and the grid setup at the end. The
' outer handler catches only a thread abort, which it cancels before tearing the form down.
Namespace JalveMex
Partial Public Class frmQueryResultsV2
  Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

  Private Sub frmQueryResultsV2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Starts at 0 and is set only by branches that time their fetch, so any other branch reports
    ' 0.0000 seconds in the label.
    Dim qrytime As Double
    ' This is a shared property, so it turns off the cross-thread access check for every control
    ' in the application, not just this form.
    Control.CheckForIllegalCrossThreadCalls = False
    Dim UseRightToLeft As Boolean = frm.ExqlINI.RTLRender
    If UseRightToLeft = True Then DataGrid1.RightToLeft = System.Windows.Forms.RightToLeft.Yes Else DataGrid1.RightToLeft = System.Windows.Forms.RightToLeft.No

    ' Row colours come as separate red, green and blue values from the settings. The same two
    ' triples are copied to CE_Odd and CE_Even just below, so the grid styles and those objects
    ' stay in step.
    DataGrid1.OddRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
    DataGrid1.EvenRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
    CE_Odd.Color = Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
    CE_Even.Color = Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)

    If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Load of QueryResults form", TraceEventType.Information)
    Try
      Me.Text = ThisQueriesName
      ' GroupBy view lets the user drag columns into a grouping area above the rows.
      DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.GroupBy
      FillLayoutList()
      Cursor = Cursors.WaitCursor
      Dim RowCount As Integer = 0
      ' Placeholder shown while the query runs. It is overwritten after the Select Case whether or
      ' not the query succeeded.
      lbl_NumRecords.Text = "0 records Returned"
      Select Case Me.Querysource
        Case EXQLAction.ConnectionType.SAP
          Try
            ' Joining the lines lets the keyword searches below match clauses that started on
            ' their own line.
            SQLTEXT = SQLTEXT.Replace(vbCrLf, " ")
            ' The cap goes in front of the earliest clause found, checking WHERE, then GROUP BY,
            ' then ORDER BY, and is appended if none is found. The searches are case-sensitive,
            ' and Replace hits every occurrence. For example, with GetRecords 50, "SELECT * FROM T
            ' WHERE A = 1" becomes "SELECT * FROM T  UP TO 50 ROWS WHERE A = 1".
            If GetRecords > 0 Then
              If SQLTEXT.Contains("WHERE ") Then
                SQLTEXT = SQLTEXT.Replace("WHERE ", " UP TO " & GetRecords & " ROWS WHERE ")
              ElseIf SQLTEXT.Contains("GROUP BY ") Then
                SQLTEXT = SQLTEXT.Replace("GROUP BY ", " UP TO " & GetRecords & " ROWS GROUP BY ")
              ElseIf SQLTEXT.Contains("ORDER BY ") Then
                SQLTEXT = SQLTEXT.Replace("ORDER BY ", " UP TO " & GetRecords & " ROWS ORDER BY ")
              Else
                SQLTEXT &= " UP TO " & GetRecords & " ROWS "
              End If
              ' The inserted text brings its own leading space, so with the space already before
              ' the keyword it leaves two. This Replace folds them to one, turning the example
              ' into "FROM T UP TO 50 ROWS WHERE".
              SQLTEXT = SQLTEXT.Replace("  UP TO", " UP TO")
              SQLTEXT = SQLTEXT.Replace("   UP TO", " UP TO")
              SQLTEXT = SQLTEXT.Replace("    UP TO", " UP TO")
            End If
            ' This branch replaces thisDT with the table returned by the helper rather than
            ' filling it in place.
            thisDT = GlobalDefResults.ExecuteSQL_SAPGlobal(SQLTEXT, frm.ThisConnection.SAP_objZLanriDex)
            Application.DoEvents()
            DataGrid1.DataSource = thisDT
            RowCount = thisDT.Rows.Count
            Application.DoEvents()
            Cursor = Cursors.Default
          Catch ex As Exception
            ' Failures here are only logged. The user sees no message, and the label later shows 0
            ' records.
            GlobalDefResults.AddToErrorLog("", "GlobalDefinitions:ExecuteSQLCustomGL> " & ex.Message & ", " & ex.StackTrace, TraceEventType.Information)
          End Try

        Case EXQLAction.ConnectionType.Access
          Try
            Dim MyRecordsetADO As New ADODB.Recordset
            Dim thisAdapter As New ADODB.RecordsetAdapter
            ' The match is case-sensitive and caps only the first whole-word "SELECT", so subqueries
            ' are left as written. A query written as "select" gets no TOP cap.
            If GetRecords > 0 Then SQLTEXT = New System.Text.RegularExpressions.Regex("\bSELECT\b").Replace(SQLTEXT, "SELECT TOP " & GetRecords & " ", 1)
            Try
              ' Clipboard access can fail when another process holds the clipboard. The empty
              ' Catch keeps that from aborting the query.
              System.Windows.Forms.Clipboard.Clear()
              Clipboard.SetDataObject(SQLTEXT)
            Catch
            End Try
            stime = Now
            ' A forward-only, read-only recordset is enough because its rows are copied once into
            ' thisDT and the recordset is closed right after.
            MyRecordsetADO.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
            ' thisDT is filled in place, so it must already exist when the form loads. Rows are
            ' added to whatever it holds.
            thisAdapter.Fill(thisDT, MyRecordsetADO)
            MyRecordsetADO.Close()
            etime = Now
            ' Elapsed seconds are built from hours, minutes, seconds and milliseconds, leaving out
            ' the date, so the result holds only when both stamps fall on the same day. For example,
            ' start 10:02:05.250 and end 10:02:07.750 give 2.5.
            qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
            qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
            qrytime = qtime
            Application.DoEvents()
            DataGrid1.DataSource = thisDT
            RowCount = thisDT.Rows.Count
            Application.DoEvents()
            thisAdapter = Nothing
            Cursor = Cursors.Default
          Catch ex As Exception
            ' An abort message is ignored here because the abort is raised again when this Catch
            ' ends and is handled by the outer ThreadAbortException handler.
            If ex.Message = "Thread was being aborted." Then
            Else
              MsgBox("Error executing SQL against MS Access " & ex.Message)
              GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
            End If
          End Try

        Case EXQLAction.ConnectionType.SystemDSN
          ' Declared outside the Try so that the Finally below can still close it when opening or
          ' filling fails.
          Dim MyRecordsetADO As New ADODB.Recordset
          Try
            Dim ThisCN As New ADODB.Connection
            Dim thisAdapter As New ADODB.RecordsetAdapter
            If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "SystemDSN query setup", TraceEventType.Information)
            ' How the cap is written depends on ConnSyntax, and any syntax not listed runs
            ' uncapped. For example, with GetRecords 100 under the Oracle syntax, "SELECT A FROM
            ' T" becomes "SELECT * FROM (SELECT A FROM T) WHERE ROWNUM <=100". Under MySQL it
            ' becomes "SELECT A FROM T LIMIT 100".
            If GetRecords > 0 Then
              If frm.ThisConnection.ConnSyntax = EXQLAction.cSyntaxType.DB2 Then
                SQLTEXT &= " FETCH FIRST " & GetRecords & " ROWS ONLY"
              Else
                Select Case frm.ThisConnection.ConnSyntax
                  Case EXQLAction.cSyntaxType.Access
                    SQLTEXT = New System.Text.RegularExpressions.Regex("\bSELECT\b").Replace(SQLTEXT, "SELECT TOP " & GetRecords & " ", 1)
                  Case EXQLAction.cSyntaxType.DB2
                    SQLTEXT &= " FETCH FIRST " & GetRecords & " ROWS ONLY"
                  Case EXQLAction.cSyntaxType.Oracle
                    SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                  Case EXQLAction.cSyntaxType.SQLServer
                    ' SET ROWCOUNT stays in effect on this shared connection until the Finally
                    ' below resets it to 0.
                    SQLTEXT = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                  Case EXQLAction.cSyntaxType.MySQL
                    SQLTEXT &= " LIMIT " & GetRecords
                End Select
              End If
            End If
            Try
              System.Windows.Forms.Clipboard.Clear()
              Clipboard.SetDataObject(SQLTEXT)
            Catch
            End Try
            If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN SQL Text set: " & SQLTEXT, TraceEventType.Information)
            ' BeginLoadData suspends notifications, index upkeep and constraint checks while rows
            ' are loaded. EndLoadData turns them back on and checks the constraints once.
            thisDT.BeginLoadData()
            stime = Now
            MyRecordsetADO.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
            thisAdapter.Fill(thisDT, MyRecordsetADO)
            thisDT.EndLoadData()
            If frm.ExqlINI.Debug = True And thisDT IsNot Nothing Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN Table filled: " & thisDT.Rows.Count, TraceEventType.Information)
            MyRecordsetADO.Close()
            etime = Now
            qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
            qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
            qrytime = qtime
            Application.DoEvents()
            DataGrid1.DataSource = thisDT
            RowCount = thisDT.Rows.Count
            thisAdapter = Nothing
            Cursor = Cursors.Default
          Catch ex As OleDb.OleDbException
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Error executing DSN Query OleDb.OleDbException: " & ex.Message & vbCrLf, TraceEventType.Information)
            MsgBox("Error executing SQL against DSN " & ex.Message)
          Catch ex As Exception
            If ex.Message = "Thread was being aborted." Then
              GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Thread aborted" & ex.Message, TraceEventType.Information)
            Else
              MsgBox("Error executing SQL against DSN " & ex.Message)
              GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
            End If
          Finally
            ' Runs on both success and failure. After a normal run the recordset is already
            ' closed, so this only acts when Open or Fill threw part way through.
            If MyRecordsetADO.State <> ADODB.ObjectStateEnum.adStateClosed Then MyRecordsetADO.Close()
            ' Matches the condition under which SET ROWCOUNT was prefixed above. If the reset
            ' fails, it is only logged, and the limit stays on the shared connection for later
            ' queries.
            If GetRecords > 0 And frm.ThisConnection.ConnSyntax = EXQLAction.cSyntaxType.SQLServer Then
              Try
                frm.ThisConnection.ADODB_CN.Execute("SET ROWCOUNT 0")
              Catch resetEx As Exception
                GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, resetEx.Message, TraceEventType.Information)
              End Try
            End If
          End Try

        Case EXQLAction.ConnectionType.SQLServer
          ' A new connection is built for every run and closed afterwards. The SET ROWCOUNT prefix
          ' therefore dies with it and needs no reset, unlike the shared DSN connection.
          Dim MyCN As New System.Data.SqlClient.SqlConnection
          Try
            If WebServiceAddress.Length > 0 Then
            Else
              Dim MyAdapter As System.Data.SqlClient.SqlDataAdapter
              Dim MyCommand As New System.Data.SqlClient.SqlCommand
              MyCN.ConnectionString = Me.ConnectionString
              MyCommand.Connection = MyCN
              If GetRecords > 0 Then
                ' The Else path still prefixes SET ROWCOUNT 0, so the fetch is never capped when
                ' GetRecords is 0 or less. Both forms send the original SQLTEXT, which itself
                ' stays unchanged.
                MyCommand.CommandText = "SET ROWCOUNT " & GetRecords & " " & Me.SQLTEXT
              Else
                MyCommand.CommandText = "SET ROWCOUNT 0 " & SQLTEXT
              End If
              Try
                System.Windows.Forms.Clipboard.Clear()
                Clipboard.SetDataObject(MyCommand.CommandText)
              Catch
              End Try
              ' The timeout in seconds comes from the settings and applies to this command only.
              MyCommand.CommandTimeout = frm.ExqlINI.QueryTimeOut
              If MyCN.State = ConnectionState.Closed Then MyCN.Open()
              MyAdapter = New System.Data.SqlClient.SqlDataAdapter(MyCommand)
              stime = Now
              ' SqlDataAdapter.Fill opens and closes a connection itself if it is closed, but here
              ' the connection was opened just above and is closed after the fill.
              MyAdapter.Fill(thisDT)
              etime = Now
              qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
              qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
              qrytime = qtime
              Application.DoEvents()
              DataGrid1.DataSource = thisDT
              RowCount = thisDT.Rows.Count
              MyAdapter = Nothing
              MyCN.Close()
              Cursor = Cursors.Default
            End If
          Catch ex As Exception
            ' The connection may be open or still closed depending on where the failure happened,
            ' so its state is checked before closing.
            If MyCN.State <> ConnectionState.Closed Then MyCN.Close()
            If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
            Else
              MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
              GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
            End If
          End Try

        Case EXQLAction.ConnectionType.iSeriesNET
          Try
            Dim ThisDT2 As New data.DataTable
            Dim MyCommand As New System.Data.Odbc.OdbcCommand
            ' Appended at the very end, so the text must not already end in a clause that FETCH
            ' FIRST cannot follow.
            If GetRecords > 0 Then
              SQLTEXT &= " FETCH FIRST " & GetRecords & " ROWS ONLY"
            End If
            Try
              System.Windows.Forms.Clipboard.Clear()
              Clipboard.SetDataObject(SQLTEXT)
            Catch
            End Try
            MyCommand.CommandText = SQLTEXT
            ' Uses the connection kept on frm.ThisConnection. It is not opened here, so it must
            ' already be open.
            MyCommand.Connection = frm.ThisConnection.iSeriesNET_CN
            MyCommand.CommandTimeout = frm.ExqlINI.QueryTimeOut
            Dim MyAdapter As New System.Data.Odbc.OdbcDataAdapter(MyCommand)
            stime = Now
            ThisDT2.BeginLoadData()
            ' Filled into a fresh table, and thisDT is then pointed at that table, so any columns
            ' or rows thisDT held before are dropped.
            MyAdapter.Fill(ThisDT2)
            ThisDT2.EndLoadData()
            etime = Now
            qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
            qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
            qrytime = qtime
            Application.DoEvents()
            thisDT = ThisDT2
            ThisDT2.Dispose()
            MyAdapter.Dispose()
            MyCommand.Dispose()
            GC.Collect(GC.GetGeneration(ThisDT2))
            ThisDT2 = Nothing
            MyCommand = Nothing
            MyAdapter = Nothing
            DataGrid1.DataSource = thisDT
            RowCount = thisDT.Rows.Count
            Application.DoEvents()
            Cursor = Cursors.Default
          Catch ex As Exception
            If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
            Else
              ' IndexOf > 0 matches the text only after the first character. The special message
              ' tells the user that row capping, which adds FETCH FIRST, is not supported there.
              If ex.Message.IndexOf("FETCH not expected") > 0 Then
                MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
              Else
                MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
              End If
            End If
            ' Unlike most other branches, this one logs even after an abort.
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
          End Try

        Case EXQLAction.ConnectionType.iSeriesODBC
          Try
            Dim ThisDT2 As New data.DataTable
            Dim MyCommand As New System.Data.Odbc.OdbcCommand
            If GetRecords > 0 Then
              SQLTEXT &= " FETCH FIRST " & GetRecords & " ROWS ONLY"
            End If
            Try
              System.Windows.Forms.Clipboard.Clear()
              Clipboard.SetDataObject(SQLTEXT)
            Catch
            End Try
            MyCommand.CommandText = SQLTEXT
            MyCommand.Connection = frm.ThisConnection.iSeriesODBCN
            MyCommand.CommandTimeout = frm.ExqlINI.QueryTimeOut
            Dim MyAdapter As New System.Data.Odbc.OdbcDataAdapter(MyCommand)
            stime = Now
            ThisDT2.BeginLoadData()
            MyAdapter.Fill(ThisDT2)
            ThisDT2.EndLoadData()
            etime = Now
            qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
            qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
            qrytime = qtime
            Application.DoEvents()
            thisDT = ThisDT2
            ThisDT2.Dispose()
            MyAdapter.Dispose()
            MyCommand.Dispose()
            GC.Collect(GC.GetGeneration(ThisDT2))
            ThisDT2 = Nothing
            MyCommand = Nothing
            MyAdapter = Nothing
            DataGrid1.DataSource = thisDT
            RowCount = thisDT.Rows.Count
            Application.DoEvents()
            Cursor = Cursors.Default
          Catch ex As Exception
            If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
            Else
              If ex.Message.IndexOf("FETCH not expected") > 0 Then
                MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
              Else
                MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
              End If
            End If
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
          End Try

        Case EXQLAction.ConnectionType.Oracle
          ' OracleDirect selects between two Oracle client libraries. Both branches wrap the query
          ' the same way and open the shared connection only when it is not already open. They
          ' leave it open afterwards for later queries.
          If frm.ThisConnection.OracleDirect Then
            Try
              If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - Opening ORACLE ... ", TraceEventType.Information)
              Dim MyCommand As New CoreLab.Oracle.OracleCommand

              If GetRecords > 0 Then
                ' Wrapping keeps any ORDER BY inside the subquery, so ROWNUM counts rows after
                ' sorting. For example, with GetRecords 20, "SELECT A FROM T ORDER BY A" returns
                ' the first 20 sorted rows.
                SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
              End If
              Try
                System.Windows.Forms.Clipboard.Clear()
                Clipboard.SetDataObject(SQLTEXT)
              Catch
              End Try
              MyCommand.CommandText = SQLTEXT
              MyCommand.Connection = frm.ThisConnection.Corelab_Oracle_cn
              If MyCommand.Connection.State = ConnectionState.Open Then
                If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE TCP/IP connection is open ", TraceEventType.Information)
              Else
                If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE TCP/IP  connection is NOT open ", TraceEventType.Information)
                MyCommand.Connection.Open()
              End If
              Dim MyAdapter As New CoreLab.Oracle.OracleDataAdapter(MyCommand)

              stime = Now
              thisDT.BeginLoadData()
              MyAdapter.Fill(thisDT)
              thisDT.EndLoadData()
              etime = Now
              qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
              qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
              qrytime = qtime
              MyAdapter.Dispose()
              MyCommand.Dispose()
              MyCommand = Nothing
              MyAdapter = Nothing
              DataGrid1.DataSource = thisDT
              RowCount = thisDT.Rows.Count
              Application.DoEvents()
              Cursor = Cursors.Default
            Catch ex As Exception
              If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
              Else
                MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "There is an error in the SQL Statement, " & vbCrLf & ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
              End If
            End Try
          Else
            Try
              Dim ThisDT2 As New data.DataTable
              If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - Opening ORACLE ... ", TraceEventType.Information)
              Dim MyCommand As New System.Data.OracleClient.OracleCommand

              If GetRecords > 0 Then
                SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
              End If
              Try
                System.Windows.Forms.Clipboard.Clear()
                Clipboard.SetDataObject(SQLTEXT)
              Catch
              End Try
              MyCommand.CommandText = SQLTEXT
              MyCommand.Connection = frm.ThisConnection.OracleNet
              If MyCommand.Connection.State = ConnectionState.Open Then
                If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is open ", TraceEventType.Information)
              Else
                If frm.ExqlINI.Debug = True Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is NOT open ", TraceEventType.Information)
                MyCommand.Connection.Open()
              End If
              Dim MyAdapter As New System.Data.OracleClient.OracleDataAdapter(MyCommand)

              stime = Now
              thisDT.BeginLoadData()
              MyAdapter.Fill(thisDT)
              thisDT.EndLoadData()
              etime = Now
              qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
              qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
              qrytime = qtime
              ThisDT2.Dispose()
              MyAdapter.Dispose()
              MyCommand.Dispose()
              GC.Collect(GC.GetGeneration(ThisDT2))
              ThisDT2 = Nothing
              MyCommand = Nothing
              MyAdapter = Nothing
              DataGrid1.DataSource = thisDT
              RowCount = thisDT.Rows.Count
              Application.DoEvents()
              Cursor = Cursors.Default
            Catch ex As Exception
              If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
              Else
                MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "There is an error in the SQL Statement, " & vbCrLf & ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
              End If
            End Try
          End If

        Case EXQLAction.ConnectionType.AS400
          Dim MyRecordsetADO As New ADODB.Recordset
          Try
            Dim ThisDT2 As New data.DataTable
            Dim ThisADO As New ADODB.Recordset
            Dim CMD As New ADODB.Command
            Dim thisOleAdapter As New ADODB.RecordsetAdapter
            If GetRecords > 0 Then
              SQLTEXT &= " FETCH FIRST " & GetRecords & " ROWS ONLY"
            End If
            Dim RowCount2 As Integer = 0
            Try
              System.Windows.Forms.Clipboard.Clear()
              Clipboard.SetDataObject(SQLTEXT)
            Catch
            End Try

            ' This branch loads into a staging table ThisDT2 and then rebuilds the rows into
            ' thisDT with looser column types, so cells that came back null or by reference can be
            ' replaced.
            ThisDT2.BeginLoadData()
            stime = Now
            MyRecordsetADO.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
            thisOleAdapter.Fill(ThisDT2, MyRecordsetADO)
            ThisDT2.EndLoadData()
            etime = Now
            MyRecordsetADO.Close()
            qtime = (etime.Hour * 3600 + etime.Minute * 60 + etime.Second) + (etime.Millisecond / 1000)
            qtime -= stime.Hour * 3600 + stime.Minute * 60 + stime.Second + (stime.Millisecond / 1000)
            qrytime = qtime
            Application.DoEvents()
            Dim ColCount As Integer = ThisDT2.Columns.Count
            Dim cnt As Integer = 0
            Dim thisCnt As Integer = 0
            ' Each copied column takes the source name and allows nulls. Only Decimal columns keep
            ' their type, and DBNull-typed columns become Decimal. Every other column keeps the
            ' DataColumn default of String, so integers and dates are stored as text. thisDT must
            ' not already hold these names, or Columns.Add throws into the Catch below.
            For cnt = 0 To ColCount - 1
              Dim THisDC As New data.DataColumn(ThisDT2.Columns(cnt).ColumnName)
              THisDC.AllowDBNull = True
              If ThisDT2.Columns(cnt).DataType.FullName = "System.Decimal" Then THisDC.DataType = ThisDT2.Columns(cnt).DataType
              If ThisDT2.Columns(cnt).DataType.FullName = "System.DBNull" Then THisDC.DataType = GetType(Decimal)
              thisDT.Columns.Add(THisDC)
            Next
            Dim FirstOne As Boolean = False
            For Each thisDRow As data.DataRow In ThisDT2.Rows
              Dim NewDR As data.DataRow = thisDT.NewRow
              RowCount2 += 1
              For cnt = 0 To ColCount - 1
                Dim X As Type
                ' A value whose type HasElementType, such as an array, by-reference or pointer
                ' type, goes through CType to String. Any other value is assigned as is and
                ' converted to the column's type.
                If thisDRow(cnt) IsNot System.DBNull.Value Then
                  X = thisDRow(cnt).GetType
                  If X.HasElementType = True Then
                    'Get rid of it being ByRef
                    Try
                      thisDRow(cnt) = thisDRow(cnt)
                      NewDR(cnt) = CType(thisDRow(cnt), String)
                    Catch ex As Exception
                      GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "String Converter Error" & vbCrLf & ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                    End Try
                  Else
                    NewDR(cnt) = thisDRow(cnt)
                  End If
                Else
                  ' Nulls are written as 0 in Decimal columns and as empty strings otherwise. If a
                  ' column rejects the value, the error is swallowed and the cell stays null.
                  Try
                    ' The type is read from the source column, not from thisDT. A DBNull-typed
                    ' source column therefore gets "" in a Decimal target column, which throws, is
                    ' swallowed, and leaves the cell null.
                    X = ThisDT2.Columns(cnt).DataType
                    If X.FullName = "System.Decimal" Then
                      thisDRow(cnt) = 0
                      NewDR(cnt) = 0
                    Else
                      thisDRow(cnt) = ""
                      NewDR(cnt) = ""
                    End If
                  Catch
                  End Try
                End If
              Next
              ' Rows are appended in the order the recordset returned them.
              thisDT.Rows.Add(NewDR)
            Next

            ThisDT2.Dispose()
            thisOleAdapter.Dispose()
            GC.Collect(GC.GetGeneration(ThisDT2))
            ThisDT2 = Nothing
            CMD = Nothing
            thisOleAdapter = Nothing
            DataGrid1.DataSource = thisDT
            RowCount = thisDT.Rows.Count
            Cursor = Cursors.Default
          Catch ex As Exception
            ' State is a bit mask, so the open flag is tested with And rather than compared for
            ' equality.
            If (MyRecordsetADO.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then MyRecordsetADO.Close()
            MyRecordsetADO = Nothing
            If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
            Else
              MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
            End If
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
          End Try
      End Select

      ' In debug mode the clipboard ends up holding SQLTEXT after all rewriting. For the
      ' connection that prefixes SET ROWCOUNT only on its command, that prefix is not included.
      If GlobalDefResults.ExqlINI.Debug = True Then
        Try
          System.Windows.Forms.Clipboard.SetDataObject(SQLTEXT)
        Catch
        End Try
      End If

      ' Four decimal places of the elapsed seconds are shown. For example, 250 rows in 2.5 seconds
      ' reads "Query Retrieved 250 Record(s) in 2.5000 Seconds".
      Me.lbl_NumRecords.Text = "Query Retrieved " & RowCount & " Record(s) in " & Format(qrytime, "0.0000") & " Seconds"
      Me.Cursor = Cursors.Default

      ' These setup calls run only after the Select Case has finished and thisDT is bound to the
      ' grid, even when the query failed and the table is empty.
      FillComboColumns()
      LoadDefaultLayout()
      FillSubTotalColumns()
      SetNavPanel()
      If HideExportOptions = True Then : mnu_Export_PDF.Visible = False : mnu_Export_RTF.Visible = False : mnu_Export_XLS.Visible = False : End If
    Catch ex As Threading.ThreadAbortException
      Threading.Thread.ResetAbort()
      thisDT.Dispose()
      DataGrid1.Dispose()
      GC.Collect(GC.GetGeneration(thisDT))
      thisDT = Nothing
      ThisDataSet = Nothing
      SQLReader = Nothing
      ' The table and grid are disposed first. Dispose(True) and Close then release the form
      ' itself, so no code after the Try touches it.
      MyBase.Dispose(True)
      Me.Close()
    End Try
  End Sub

#End Region

End Class
End Namespace
