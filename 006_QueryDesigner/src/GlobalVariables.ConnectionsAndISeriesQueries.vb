' Connection settings are loaded from an XML file into the shared TheseConnections, and the other
' routines use the shared ThisConnection to reach the host over ADODB. GetISeriesQueriesList and
' ImportISeriesQueries both drop and recreate the scratch source file QGPL/QQMQRYSRC on each call,
' so two calls must not overlap on one host. GetISeriesQueriesList fills a ListBox with the query
' definitions of one library. ImportISeriesQueries retrieves one definition's SQL text, rewrites
' it, and passes it through ParseSummary. ExecuteSQL_SAPGlobal sends SQL text through a late-bound
' function object and returns the rows as a DataTable.
Partial Module GlobalVariables

    ''' <summary>
    ''' Replaces TheseConnections with the file's contents, or with an empty cDataConnections when
    ''' the file is missing. Only XML parse errors are caught and shown; other exceptions reach the
    ''' caller.
    ''' </summary>
    Public Sub XMLToConnections(ByVal filename As String)

        Try

            Dim objFileStream As System.IO.FileStream
            Dim objXmlSerialize As New System.Xml.Serialization.XmlSerializer(GetType(cDataConnections))

            If System.IO.File.Exists(filename) Then

                objFileStream = New System.IO.FileStream(filename, System.IO.FileMode.Open)
                Try
                    TheseConnections = CType(objXmlSerialize.Deserialize(objFileStream), cDataConnections)
                Finally
                    ' Closing in Finally releases the file handle even when deserialization
                    ' throws.
                    objFileStream.Close()
                End Try

            Else

                TheseConnections = New cDataConnections

            End If

        Catch ex As System.Xml.XmlException

            MsgBox("Error in reading XML Connections: " & ex.Message, MsgBoxStyle.Critical, "Error reading Connections File")

        End Try


    End Sub
    ''' <summary>
    ''' ThisConnection must already be set. Any failure is shown in a MsgBox, and the list is then
    ''' left unchanged. The function sets no return value.
    ''' </summary>
    Public Function GetISeriesQueriesList(ByVal QLib As String, ByRef lb As ListBox)
        Dim AllISeriesSQL As String
        Dim cmd As ADODB.Command
        Dim rs1, rs2 As ADODB.Recordset
        Dim cn As ADODB.Connection

        ' Checks whether the scratch source file already exists in QGPL, so it can be dropped
        ' before the create commands below.
        AllISeriesSQL = "SELECT * FROM QSYS2.systables "
        AllISeriesSQL &= "WHERE table_schema = 'QGPL' "
        AllISeriesSQL &= "AND table_name = 'QQMQRYSRC'"

        cn = New ADODB.Connection
        rs1 = New ADODB.Recordset
        rs2 = New ADODB.Recordset
        cmd = New ADODB.Command

        If cn.State = ADODB.ObjectStateEnum.adStateClosed Then

            Try

                cn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                cn.Open(ThisConnection.ConnectionString(""))

                rs1 = cn.Execute(AllISeriesSQL)

                If Not rs1.EOF Then
                    'the file exists, we need to delete it before recreating it, otherwise the RTVQMQRY will not work
                    AllISeriesSQL = "DROP TABLE QGPL.qqmqrysrc"
                    cn.Execute(AllISeriesSQL)
                    AllISeriesSQL = "DROP TABLE QGPL.tempfile"
                    ' TEMPFILE is dropped only when QQMQRYSRC was found, so both are treated as
                    ' one pair of scratch files.
                    cn.Execute(AllISeriesSQL)
                End If

                rs1.Close()

                'create the tmpfile table and select all queries
                AllISeriesSQL = "{{CRTSRCPF FILE(QGPL/QQMQRYSRC) RCDLEN(162)}}"
                cn.Execute(AllISeriesSQL)
                'then try to read them 
                AllISeriesSQL = "{{DSPOBJD OBJ(*ALL/*ALL) OBJTYPE(*QRYDFN) OUTPUT(*OUTFILE) OUTFILE(Tempfile)}}"
                ' Writes a description of every query definition object on the system into the
                ' outfile Tempfile, which the SELECT below then filters by library.
                cn.Execute(AllISeriesSQL)


                ' The connection is closed and reopened before the outfile is read.
                cn.Close()

                If cn.State = ADODB.ObjectStateEnum.adStateClosed Then
                    cn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                    cn.Open(ThisConnection.ConnectionString(""))
                End If

                rs1 = New ADODB.Recordset
                ' Embedded quotes in QLib are doubled so the library name stays one SQL literal,
                ' for example O'K becomes 'O''K'. The columns are library, object name and object
                ' text.
                AllISeriesSQL = "SELECT QGPL.TEMPFILE.ODLBNM, QGPL.TEMPFILE.ODOBNM, QGPL.TEMPFILE.ODOBTX FROM QGPL.TEMPFILE WHERE QGPL.TEMPFILE.ODLBNM ='" & Replace(QLib, "'", "''") & "'"
                rs1.Open(AllISeriesSQL, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                Dim da As New System.Data.OleDb.OleDbDataAdapter
                Dim dt As New DataTable

                ' OleDbDataAdapter.Fill accepts an ADODB recordset, which turns the forward-only
                ' rows into a DataTable.
                da.Fill(dt, rs1)
                rs1.Close()

                'Convert ADODB Record set to DataTable

                Dim results As New DataTable
                Dim ncols As Integer = dt.Columns.Count
                Dim o As Integer = 0

                Dim j As Integer = 0

                For j = 0 To ncols - 1

                    Dim col As New DataColumn

                    o = o + 1
                    ' The copy table has the same column count, but its columns are untyped, so
                    ' any value type can be stored in them.
                    results.Columns.Add(col)
                Next


                Dim row As DataRow
                For Each row In dt.Rows
                    Dim NewRow As DataRow = results.NewRow
                    Dim i As Integer = 0

                    For i = 0 To ncols - 1
                        If Not row(i) Is System.DBNull.Value Then
                            Dim ty As Type = row(i).GetType
                            If ty.HasElementType Then
                                NewRow(i) = CStr(row(i))
                            Else
                                ' Decimal values are stored as their string form with every letter
                                ' D removed, in both the source row and the copy.
                                If ty.FullName = "System.Decimal" Then
                                    Dim workStr As String = CStr(row(i))
                                    workStr = workStr.Replace("D", "")
                                    NewRow(i) = workStr
                                    row(i) = workStr
                                Else
                                    NewRow(i) = row(i)
                                End If
                            End If
                        Else
                            ' Nulls become empty strings, so the text built below never meets
                            ' DBNull.
                            row(i) = ""
                            NewRow(i) = ""
                        End If
                    Next


                    'just add the table context to the table structure
                    results.Rows.Add(NewRow)
                Next


                da = Nothing

                cn.Close()
                lb.Items.Clear()

                For Each row In results.Rows
                    Dim Textinfo As String
                    Textinfo = "(" & row(2) & ")"

                    ' An empty description gives "()", which has length 2, so only the name is
                    ' listed. For example, SALESQ with text Monthly is listed as SALESQ (Monthly),
                    ' and SALESQ with no text is listed as SALESQ.
                    If Textinfo.Length = 2 Then
                        lb.Items.Add(row(1))
                    Else
                        lb.Items.Add(row(1) & " (" & row(2) & ")")
                    End If


                Next

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End If
        rs1 = Nothing
    End Function
    ''' <summary>
    ''' Returns the SQL of query definition QLib/Qname as one string, or an empty string when the
    ''' source file cannot be read. ThisConnection must be open-able.
    ''' </summary>
    Public Function ImportISeriesQueries(ByVal QLib As String, ByVal Qname As String) As String
        Dim AllISeriesSQL As String
        Dim cmd As ADODB.Command

        Dim szCurLib As String

        Dim rs1, rs2 As ADODB.Recordset
        Dim cn As ADODB.Connection
        Dim recordsAffected As Object

        AllISeriesSQL = "SELECT * FROM QSYS2.systables "
        AllISeriesSQL &= "WHERE table_schema = 'QGPL' "
        AllISeriesSQL &= "AND table_name = 'QQMQRYSRC'"


        cn = New ADODB.Connection
        rs1 = New ADODB.Recordset
        rs2 = New ADODB.Recordset
        cmd = New ADODB.Command

        If cn.State = ADODB.ObjectStateEnum.adStateClosed Then

            cn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
            cn.Open(ThisConnection.ConnectionString(""))

            szCurLib = gCurrentLibrary

            rs1 = cn.Execute(AllISeriesSQL)

            If Not rs1.EOF Then
                'the file exists, we need to delete it before recreating it, otherwise the RTVQMQRY will not work
                AllISeriesSQL = "DROP TABLE QGPL.qqmqrysrc"
                cn.Execute(AllISeriesSQL)
            End If

            rs1.Close()

            'create the source file again    
            AllISeriesSQL = "{{CRTSRCPF FILE(QGPL/QQMQRYSRC) RCDLEN(162)}}"
            cn.Execute(AllISeriesSQL)
            'copy query definition to new source file 
            AllISeriesSQL = "{{RTVQMQRY QMQRY(" & Trim(QLib) & "/" & Trim(Qname) & " ) SRCFILE(QGPL/QQMQRYSRC) SRCMBR(EXQL456) ALWQRYDFN(*YES)}}"
            Try
                cn.Execute(AllISeriesSQL)
            Catch ex As Exception

            End Try


            'read new source file
            AllISeriesSQL = "SELECT * FROM QGPL.QQMQRYSRC"

            rs1 = Nothing

            Try
                rs1 = cn.Execute(AllISeriesSQL, recordsAffected, ADODB.CommandTypeEnum.adCmdText)

            Catch ex As Exception
                Return ""
            End Try


            Dim myrow, myCol As Integer
            Dim myRet As String = ""


            If Not rs1.EOF Then
                ' The first three records are skipped, and the third field (index 2) of each
                ' remaining record is appended as one line of text.
                For myrow = 0 To 2
                    rs1.MoveNext()
                Next

                While Not rs1.EOF


                    If myRet = "" Then
                        myRet = "" & rs1.Fields(2).Value

                    Else
                        myRet = myRet & vbCrLf & rs1.Fields(2).Value
                    End If

                    ' Mid assignment overwrites in place, so each " ALL " (any case) becomes five
                    ' blanks and the length is kept. For example, SELECT ALL A becomes SELECT
                    ' followed by five blanks and A. The whole text is rescanned until no match is
                    ' left.
                    myCol = InStr(UCase(myRet), " ALL ")

                    While myCol <> 0

                        Mid(myRet, myCol, 5) = "     "
                        myCol = InStr(UCase(myRet), " ALL ")

                    End While


                    ' Each slash becomes a dot, so LIB/FILE turns into LIB.FILE.
                    myCol = InStr(UCase(myRet), "/")

                    While myCol <> 0

                        Mid(myRet, myCol, 1) = "."
                        myCol = InStr(UCase(myRet), "/")

                    End While

                    rs1.MoveNext()
                End While
            End If

            rs1.Close()
            rs1 = Nothing
            cn.Close()

            Return ParseSummary(myRet)

        Else

        End If

    End Function
    ''' <summary>
    ''' Puts the column list of a SELECT onto one line when it has at least one item wrapped in
    ''' parentheses. Otherwise, or on any runtime error, it returns the input unchanged.
    ''' </summary>
    Public Function ParseSummary(ByVal HostSQL As String) As String


        Dim arPieces(1000) As String

        Dim sColumns As String
        Dim sSelect As String
        Dim sOrder As String
        Dim sGroup As String
        Dim sSql As String
        Dim sPrev As String

        Dim nIndex As Integer
        Dim nFrom As Integer
        Dim nPieces As Integer

        Dim vSection As Object
        Dim vSections() As String
        Dim nCol As Integer

        On Error GoTo LocalError

        sSql = HostSQL
        sPrev = HostSQL

        'Find end of SELECT COLS  FROM
        nFrom = InStr(sSql, "  FROM  ")
        If nFrom = 0 Then Return sPrev

        ' The column list is taken from character 7 up to the first blank before FROM. For
        ' example, in SELECT A, B  FROM  T, nFrom is 12, so Mid(7, 6) is " A, B " and Trim gives
        ' "A, B".
        sColumns = Trim(Mid(sSql, 7, nFrom - 6))

        'Replace CR's in the dimensions
        nIndex = InStr(sColumns, vbCrLf)
        If nIndex > 0 Then
            Do While nIndex <> 0
                Dim sTemp As String
                Dim sTail As String

                sTemp = Mid(sColumns, 1, nIndex - 1)
                sTail = Mid(sColumns, nIndex + 2)

                ' A line break is removed. A blank is inserted only when neither side already has
                ' one, so A,CRLF B stays A, B and A,CRLFB becomes A, B.
                If Right(sTemp, 1) <> " " And Left(sTail, 1) <> " " Then
                    sTemp = sTemp & " "
                End If

                sColumns = sTemp & sTail
                nIndex = InStr(sColumns, vbCrLf)
            Loop
        End If

        'Count the aliases
        nPieces = 0
        vSections = Split(sColumns, ",")
        nCol = 0

        For Each vSection In vSections

            vSection = Trim(vSection)

            'Alias should start and end with parens
            If Left(vSection, 1) = "(" And Right(vSection, 1) = ")" Then

                nPieces = nPieces + 1

            End If

            ' arPieces holds at most 1001 items. A longer list raises an error and goes to
            ' LocalError, which returns the original text.
            arPieces(nCol) = vSection

            nCol += 1

        Next

        If nPieces = 0 Then
            Return sPrev
        End If


        'Rebuild SQL
        sSelect = Left(sSql, 8)

        nIndex = InStr(sSql, "  ORDER BY ")

        If nIndex > 0 Then
            sOrder = Mid(sSql, nIndex, Len(sSql) + 1)
            ' sGroup holds everything from FROM up to ORDER BY, or up to the end of the text when
            ' there is no ORDER BY clause.
            sGroup = Mid(sSql, nFrom, nIndex - nFrom)
        Else
            sOrder = ""
            sGroup = Mid(sSql, nFrom, Len(sSql) - nFrom + 1)
        End If

        ' The result is the prefix, the one-line column list, a blank line, the FROM part, and
        ' then any ORDER BY part.
        sSql = sSelect & vbCrLf & sColumns & vbCrLf & vbCrLf & sGroup

        If ParseSummary <> "" Then
            sSql = sSql & vbCrLf & "  GROUP BY  " & ParseSummary

        End If

        If sOrder <> "" Then
            sSql = sSql & vbCrLf & sOrder
        End If


        Return sSql


LocalError:

        'Leave it alone if there is a problem.
        Return sPrev

    End Function
    ''' <summary>
    ''' Returns Nothing if the call fails before the rows are converted. All errors are swallowed;
    ''' the only message shown is a non-empty RETMSG.
    ''' </summary>
    Public Function ExecuteSQL_SAPGlobal(ByVal SQLText As String, ByRef objZ As Object) As DataTable
        Dim dtResult As DataTable

        Application.DoEvents()

        Dim retCode, retMsg, outRecs As Object
        Dim sMessage As String
        Dim sColumnNames() As String
        Dim i As Integer

        Try
            ' Every line feed and carriage return becomes a blank, so the statement is sent as a
            ' single line.
            If SQLText.IndexOf(vbLf) >= -1 Then SQLText = SQLText.Replace(vbLf, " ")
            If SQLText.IndexOf(vbCr) >= -1 Then SQLText = SQLText.Replace(vbCr, " ")
            Try
                ' A failure to copy the statement to the clipboard is ignored.
                Clipboard.SetDataObject(SQLText, False)
            Catch ex As Exception
            End Try
            Application.DoEvents()
        Catch ex As Exception
        End Try

        Try
            ' The statement goes into the SQLSTATEMENT export. After the call, rows come back in
            ' the OUTRECS table, and status comes back in the RETCODE and RETMSG imports.
            objZ.exports("SQLSTATEMENT") = SQLText
            objZ.[call]()
            outRecs = objZ.tables("OUTRECS")
            retCode = objZ.imports("RETCODE")
            retMsg = objZ.imports("RETMSG")

            Try
                sMessage = retMsg.value
                If Not sMessage Is Nothing Then
                    If sMessage <> "" Then MsgBox(sMessage, MsgBoxStyle.Critical, "Error returned from SAP")
                End If
            Catch ex As Exception
            End Try

            ' A return code of 1 throws, and the outer Catch swallows it, so dtResult stays
            ' Nothing.
            If retCode.value = 1 Then Throw New Exception(retMsg.value)

            dtResult = convertOutTable(outRecs)
            If Not dtResult Is Nothing Then
                'column names are given as a comma separated list inside a comment
                If SQLText.IndexOf("/*") <> -1 And SQLText.IndexOf("*/") <> -1 Then
                    sColumnNames = SQLText.Substring(SQLText.IndexOf("/*") + 2, SQLText.IndexOf("*/") - SQLText.IndexOf("/*") - 2).Split(","c)
                    If sColumnNames.Length > 0 Then
                        For i = 0 To dtResult.Columns.Count - 1
                            ' Names are applied to columns in order. If there are fewer names than
                            ' columns, or a name is duplicated, an error stops the renaming, and
                            ' the partly renamed table is still returned.
                            dtResult.Columns(i).ColumnName = sColumnNames(i).TrimStart().TrimEnd()
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        Application.DoEvents()
        Return dtResult
    End Function

End Module
