' Reads a per-user pipe-delimited text file from the ExqlMast folder into the running Excel
' instance, starting at the active cell, and maintains the query catalog tables DT and ParmsDT
' from the exqlmast.mdb Jet database. FillAtActiveCellEXDTXT writes one sheet row per line and
' replaces %EXDROW% with the sheet row number. It can optionally extend formulas in columns to the
' right of the data down to the last row, and it deletes the file afterwards. RefreshCatalog and
' LoadCatalog both fill DT (keyed on SQLName) and ParmsDT unless the file-system view is enforced.
' reloadPersonalSettings re-reads the personal settings file.
Option Strict Off
Option Explicit On
Imports C1.Win.C1TrueDBGrid
Imports JalveMex.DateManip
Namespace JalveMex
Partial Public Class EXQLAction
#Region "Functions within EXQLAction"
  ''' <summary>
  ''' Returns "rows|maxcolumn": the number of lines written and the index of the last split field.
  ''' StartingCell may carry a fill-down count after a colon, e.g. "B12:2" means start at B12 and
  ''' fill 2 columns; IncludeHeadings "N" discards the file's first line, and any value other than
  ''' "Y" or "N" keeps it but treats it as data for fill-down.
  ''' </summary>
  Function FillAtActiveCellEXDTXT(ByVal IncludeHeadings As String, ByVal StartingCell As String, ByVal ClearSheet As String) As String
    'IncludeHeadings will be xls parameter
    Dim StartingCellRow As Integer
    Dim OriginalStartingCell As String
    OriginalStartingCell = StartingCell 'save for later reset
    Dim sr As System.IO.StreamReader
    Dim FieldsArray() As String
    Dim Ri As Integer
    Dim RowsFilledDown As Integer
    Dim MaxColumn As Integer
    Dim NumberOfColumnsFillDown As Integer
    Dim LineText As String
    Dim StartFromRefreshCell() As String = StartingCell.Split(New Char() {":"c})
    Dim tempStr As String
    StartingCell = StartFromRefreshCell(0)

    ' A start that is not a cell reference is handled as a named range, before CutPasteFixStart
    ' runs, so no matching CutPasteFixEnd is needed on this path.
    If Not IsACellRef(StartingCell) Then
      'fill down is named range based
      Return FillAtRangeNameEXETXT(StartingCell, IncludeHeadings, ClearSheet, OriginalStartingCell)
    End If
    CutPasteFixStart(ExqlINI.CutAndPasteEnglishLocale)
    RowsFilledDown = 0
    MaxColumn = 0

    Try
      ' Derives the row from the reference: "B12" gives "12" directly; "AB12" first gives "B12",
      ' which fails CInt, so one more character is dropped. A longer column prefix fails both
      ' tries and leaves the row at 0.
      tempStr = StartFromRefreshCell(0)
      tempStr = tempStr.Substring(1)
      Try
        StartingCellRow = CInt(tempStr)
      Catch ex As Exception
        StartingCellRow = CInt(tempStr.Substring(1))
      End Try
      If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "actualrow= " & StartingCellRow, TraceEventType.Information)
    Catch ex As Exception
      'just use the startingcellrow supplied
    End Try

    If StartFromRefreshCell.GetUpperBound(0) > 0 Then
      'we have some fill down
      If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "   we have some fill down", TraceEventType.Information)
      StartingCell = StartFromRefreshCell(0)
      Try
        NumberOfColumnsFillDown = CInt(StartFromRefreshCell(1))
      Catch ex As Exception
        ' On a bad count the method undoes the locale fix and returns "0|0" without touching Excel
        ' or the file.
        MsgBox("Error in Number of Columns to fill down, the value must be an integer value" & vbCrLf & "Value " & StartFromRefreshCell(1) & " could not be converted to a number ", MsgBoxStyle.Critical, "Bad value for number of columns")
        AddToErrorLog(ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT NumberOfColumnsFillDown bad value " & ex.Message, TraceEventType.Information)
        CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
        Return RowsFilledDown & "|" & MaxColumn
      End Try
    Else
      NumberOfColumnsFillDown = 0
      'no fill down requested
    End If
    ' The file name is the user name with "exd.txt" appended, so each user has a separate results
    ' file.
    Dim ExDTxtFile As String = ExqlINI.ExqlMast & "\" & Environment.UserName & "exd.txt"
    If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "File = " & ExDTxtFile, TraceEventType.Information)
    Dim MyObject As Object
    Dim Excel As Object
    Try

      If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Getting Excel Object", TraceEventType.Information)
      MyObject = GetObject(, "Excel.Application")
      If Not MyObject Is Nothing Then
        Excel = MyObject 'keeping my myObject around causes problems, but get error if Excel not defined
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Checking for file to exist", TraceEventType.Information)

        If System.IO.File.Exists(ExDTxtFile) Then
          sr = New IO.StreamReader(ExDTxtFile)
          If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Reading file", TraceEventType.Information)
          If IncludeHeadings = "N" Then 'for fill down to work we must know where to fill down, headings are almost always present
            'If we skip headings then we know that header adds 1 to our fill down row
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Skiping headings", TraceEventType.Information)
            LineText = sr.ReadLine
          End If
          Do
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Reading line in loop", TraceEventType.Information)
            LineText = sr.ReadLine
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "line=" & LineText, TraceEventType.Information)
            If LineText Is Nothing Then
              sr.Close()
              Exit Do
            Else
              FieldsArray = LineText.Split(New Char() {"|"c})
            End If
            If MaxColumn = 0 Then 'capture our max column
              MaxColumn = FieldsArray.GetUpperBound(0)
            End If
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Setting each cell with value", TraceEventType.Information)
            ' The last split element is never written but still counts in MaxColumn: "a|b|c|"
            ' splits into 4 parts, cells 0..2 are written, and MaxColumn is 3, the first column to
            ' the right of the data.
            For Ri = 0 To FieldsArray.GetUpperBound(0) - 1
              Try

                ' The token gets StartingCellRow plus rows written so far, e.g. 12 + 3 = "15";
                ' this matches the sheet row only while the active cell is on StartingCellRow.
                If NN(FieldsArray(Ri)).Contains("%EXDROW%") Then
                  Excel.ActiveCell.Offset(RowsFilledDown, Ri).value = NN(FieldsArray(Ri).Replace("%EXDROW%", CStr(StartingCellRow + RowsFilledDown)))
                Else
                  Excel.ActiveCell.Offset(RowsFilledDown, Ri).value = NN(FieldsArray(Ri))
                End If

              Catch ex As Exception
                ' Answering Yes leaves the whole loop; the reader is closed after the loop.
                If MsgBox("Stop loading EXD Results? " & vbCrLf & ex.Message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                  Exit Do
                End If
              End Try
            Next Ri
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Moving to next line", TraceEventType.Information)
            ' The count rises only after a line is written, because the Nothing check exits before
            ' this point, so it equals the number of lines placed on the sheet.
            RowsFilledDown = RowsFilledDown + 1
            ' With the limit on, loading stops once start row plus rows written passes 65449, e.g.
            ' starting at row 65000 stops after 450 lines.
            If ExqlINI.LimitTo64KRows And RowsFilledDown + StartingCellRow > 65449 Then
              If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "64k Limit reached per settings", TraceEventType.Information)
              Exit Do
            End If
          Loop While Not LineText Is Nothing
          Try
            sr.Close()
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "File Closed", TraceEventType.Information)
          Catch ex As Exception
          End Try
        End If
      Else
        MsgBox("Excel must be running to use this function")
        Excel = Nothing
      End If
      Dim Offset As Integer
      Offset = 0
      ' With headings written, fill-down starts one row below the start so the heading row is not
      ' overwritten.
      If IncludeHeadings = "Y" Then Offset = 1
      ' Needs at least two data rows: headings "Y" with 5 lines gives 5 - 1 = 4, so fill runs over
      ' offsets 1..4.
      If RowsFilledDown - Offset > 1 Then 'only 1 row or 0 rows in text file then no fill down needed
        If NumberOfColumnsFillDown > 0 Then
          If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Processing Filldown", TraceEventType.Information)

          For Ri = 1 To NumberOfColumnsFillDown
            ' Reselects the start cell on each pass, because the fill range is built relative to
            ' ActiveCell and the previous Select moved it.
            Excel.range(StartingCell, StartingCell).select()
            Excel.Range(Excel.ActiveCell.Offset(Offset, MaxColumn + (Ri - 1)), Excel.ActiveCell.Offset(RowsFilledDown - 1, MaxColumn + (Ri - 1))).Select()
            Excel.Selection.FillDown()
          Next Ri
        End If
      Else
        AddToErrorLog(ExqlINI.InstalledPath, "Skipping Filldown only 1 or 0 rows returned in EXD", TraceEventType.Information)

      End If
      Try
        ' The text file is removed even when Excel was not running, so the next export starts from
        ' a fresh file.
        If System.IO.File.Exists(ExDTxtFile) Then
          If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Attempting to delete text file: " & ExDTxtFile, TraceEventType.Information)
          System.IO.File.Delete(ExDTxtFile)
        End If
      Catch ex As Exception
        AddToErrorLog(ExqlINI.InstalledPath, "Error deleting text file " & ex.Message, TraceEventType.Information)
      End Try
      If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Selecting range StartingCell", TraceEventType.Information)
      Excel.range(StartingCell, StartingCell).select()
      If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Done FillAtActiveCellEXDTXT", TraceEventType.Information)


    Catch ex As Exception
      AddToErrorLog(ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT " & ex.Message, TraceEventType.Information)
    End Try
    ' Restores the cut-and-paste locale setting on every path that called CutPasteFixStart.
    CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
    Return RowsFilledDown & "|" & MaxColumn

  End Function
  ''' <summary>
  ''' Reloads settings, then clears and refills DT and ParmsDT in place; errors from the query
  ''' propagate to the caller after the connection is closed.
  ''' </summary>
  Public Sub RefreshCatalog()
    ExqlINI.LoadINI()

    If Not ExqlINI.EnforceFileSystemView Then
      DT.Clear()
      ParmsDT.Clear()
      Dim conn As New OleDb.OleDbConnection
      Dim Comm As New OleDb.OleDbCommand
      conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;" & "Jet OLEDB:Database Password=<database-password>"
      ' This column list places EXDRecordLimit before FromWebService, which is the reverse of
      ' LoadCatalog, so position-based access to DT sees different columns depending on which
      ' method filled it.
      Comm.CommandText = "SELECT SQLName,SQLConnectionName,SQLDescription,SQLBody,SQLDetail, SQLConnectionType,SQLQueryConnectionString,EXDRecordLimit,FromWebService,SQLQueryFileName FROM exqlMAST ORDER BY SQLName"
      Comm.Connection = conn
      Try
      conn.Open()
      Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(Comm)
      da.Fill(DT)
      Dim pks(0) As DataColumn
      ' SQLName, the first selected column, becomes the key, so the rows can be looked up by query
      ' name and duplicate names cause the fill to fail.
      pks(0) = DT.Columns(0)
      DT.PrimaryKey = pks

      Comm.CommandText = "SELECT SQLName,ParmNum,ParmDscr FROM SQLParms ORDER BY SQLName, ParmNum"
      da = New OleDb.OleDbDataAdapter(Comm)
      da.Fill(ParmsDT)

      da = Nothing
      Comm = Nothing
      Finally
      conn.Close()
      End Try
    End If


    ' Connections are reloaded from the XML file whether or not the database catalog was read.
    XMLToConnections(gConnectionsFile)

  End Sub
  ''' <summary>
  ''' Unlike RefreshCatalog, this builds a new DT; DT stays Nothing when the file-system view is
  ''' enforced or InstalledPath is Nothing. Any failure is shown and logged rather than rethrown.
  ''' </summary>
  Private Sub LoadCatalog()
    Try
      Dim dr As DataRow
      ExqlINI.LoadINI()
      DT = Nothing
      If Not ExqlINI.EnforceFileSystemView Then
        DT = New DataTable

        If Not (ExqlINI.InstalledPath Is Nothing) Then
          ParmsDT.Clear()
          ' The database upgrade step runs before the catalog queries.
          UpgradeCatalogMasterMDB()

          Dim cnt As Integer
          Dim conn As New OleDb.OleDbConnection
          Dim Comm As New OleDb.OleDbCommand
          conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;" & "Jet OLEDB:Database Password=<database-password>"
          Comm.CommandText = "SELECT SQLName,SQLConnectionName,SQLDescription,SQLBody,SQLDetail, SQLConnectionType,SQLQueryConnectionString,FromWebService,EXDRecordLimit,SQLQueryFileName FROM exqlMAST ORDER BY SQLName"
          Comm.Connection = conn
          Try
          conn.Open()
          Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(Comm)
          da.Fill(DT)
          Dim pks(0) As DataColumn
          pks(0) = DT.Columns(0)
          DT.PrimaryKey = pks
          For Each dr In DT.Rows
            cnt = 1
          Next
          Try
            Comm.CommandText = "SELECT SQLName,ParmNum,ParmDscr FROM SQLParms ORDER BY SQLName, ParmNum"
            da = New OleDb.OleDbDataAdapter(Comm)
            da.Fill(ParmsDT)
          Catch ex As Exception
            ' A failed parameter load leaves ParmsDT empty and does not stop the catalog
            ' load.
            ParmsDT.Clear()
          End Try

          da = Nothing
          Comm = Nothing
          Finally
          ' Closes the connection whether or not either fill succeeded; errors from the first fill
          ' still reach the outer handler.
          conn.Close()
          End Try
        End If
      End If


    Catch ex As Exception
      MsgBox("Error Loading Catalog from within DLL " & vbCrLf & ex.Message)
      AddToErrorLog(ExqlINI.InstalledPath, "Error Loading Catalog from within DLL" & vbCrLf & ex.Message, TraceEventType.Information)
    End Try
  End Sub
  ''' <summary>
  ''' Replaces the global personal settings with a fresh load from the personal settings file and
  ''' points tempSSPersonalSettings at the same result.
  ''' </summary>
  Public Sub reloadPersonalSettings()
    If ExqlINI.Debug Then _
    AddtoEventLog("EXQL reloadPersonalSettings: " & JalveMex.GlobalDefResults.SSPersonalFile)
    JalveMex.GlobalDefResults.SSPersonalIni = CType(SerializableData.Load(JalveMex.GlobalDefResults.SSPersonalFile, GetType(JalveMex.PersonalSettings)), JalveMex.PersonalSettings)
    tempSSPersonalSettings = JalveMex.GlobalDefResults.SSPersonalIni
  End Sub

#End Region
#Region "Vars within EXQLAction"

#End Region

End Class
End Namespace
