' Draws a query's tables and join lines onto the designer's layout panel, and saves and loads
' query and connection definitions as XML. BuildRelationshipLine writes each join's geometry into
' the shared MyLines slot chosen by LineCounter, using the shared StartPt and EndPoint.
' AddTabletoLayout creates a table box only after TempGUID has been set, then fills it from the
' parallel QDAvailFields arrays that GetServerFieldNames populates on ThisQuery. The XML routines
' use XmlSerializer on ThisQuery, a passed query or TheseConnections. Loading retries once after
' stripping NUL character references from the file.
Imports System.Management
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Data.OleDb
Partial Module GlobalVariables

    ''' <summary>
    ''' Builds one join line between two table boxes and stores its endpoints and shape in
    ''' MyLines(LineCounter). The slot index is read from LineCounter and never changed here, so the
    ''' caller chooses which slot is overwritten.
    ''' </summary>
    Public Sub BuildRelationshipLine(ByRef frm As RibbonForm2, ByRef qt1 As Q_Table, ByRef qt2 As Q_Table, ByVal Atfield1 As String, ByVal atField2 As String, ByVal RelID As String, ByVal jtype As QDQuery.Join_Type)
        Dim isselctedline As Boolean
        Try
            ' Whichever table sits further left gets False for its end and the right-hand table
            ' gets True. The line therefore always runs from the facing sides of the two boxes.
            If qt1.Left < qt2.Left Then  'so join from 1 to 2
                StartPt = FindTagPoint(qt1, qt1.Panel1, qt1.ListBox1, Atfield1, False)
                EndPoint = FindTagPoint(qt2, qt2.Panel1, qt2.ListBox1, atField2, True)
            Else 'join 2 to 1 
                StartPt = FindTagPoint(qt1, qt1.Panel1, qt1.ListBox1, Atfield1, True)
                EndPoint = FindTagPoint(qt2, qt2.Panel1, qt2.ListBox1, atField2, False)
            End If

            ' An existing slot is reused and updated in place. Its gp is reset before the DrawOnMe
            ' calls below are given it.
            If MyLines(LineCounter) Is Nothing Then MyLines(LineCounter) = New MyLine
            MyLines(LineCounter).RelationshipID = RelID
            MyLines(LineCounter).Startpoint = StartPt
            MyLines(LineCounter).endpoint = EndPoint
            MyLines(LineCounter).gp.Reset()

            isselctedline = False
            ' The selected flag is passed to every DrawOnMe call so the whole line is drawn in its
            ' selected style.
            If SelectedRelationshipID = RelID Then isselctedline = True

            ' Each line has three segments: a 20 px horizontal stub leaving the start, a
            ' connector, and a 20 px stub into the end. With qt1 on the left, start (100,50) and
            ' end (300,80), the segments are (100,50)-(120,50), (120,50)-(280,80) and
            ' (300,80)-(280,80).
            If qt1.Left < qt2.Left Then
                frm.DrawOnMe(StartPt.X, StartPt.Y, StartPt.X + 20, StartPt.Y, isselctedline, MyLines(LineCounter).gp)
                frm.DrawOnMe(StartPt.X + 20, StartPt.Y, EndPoint.X - 20, EndPoint.Y, isselctedline, MyLines(LineCounter).gp)
                frm.DrawOnMe(EndPoint.X, EndPoint.Y, EndPoint.X - 20, EndPoint.Y, isselctedline, MyLines(LineCounter).gp)
            Else
                frm.DrawOnMe(StartPt.X, StartPt.Y, StartPt.X - 20, StartPt.Y, isselctedline, MyLines(LineCounter).gp)
                frm.DrawOnMe(StartPt.X - 20, StartPt.Y, EndPoint.X + 20, EndPoint.Y, isselctedline, MyLines(LineCounter).gp)
                frm.DrawOnMe(EndPoint.X, EndPoint.Y, EndPoint.X + 20, EndPoint.Y, isselctedline, MyLines(LineCounter).gp)
            End If
            ' Outer joins get a triangular arrowhead 10 px long and 10 px high (Y±5), with its tip
            ' on the joined point. Right joins mark the start and Left joins mark the end. Any
            ' other join type draws no arrowhead. The else branch mirrors these offsets for when
            ' qt1 is the right-hand table.
            If qt1.Left < qt2.Left Then
                If jtype = QDQuery.Join_Type.Right Then
                    frm.DrawOnMe(StartPt.X + 20, StartPt.Y, StartPt.X, StartPt.Y, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(StartPt.X, StartPt.Y, StartPt.X + 10, StartPt.Y - 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(StartPt.X + 10, StartPt.Y - 5, StartPt.X + 10, StartPt.Y + 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(StartPt.X, StartPt.Y, StartPt.X + 10, StartPt.Y + 5, isselctedline, MyLines(LineCounter).gp)
                End If
                If jtype = QDQuery.Join_Type.Left Then
                    frm.DrawOnMe(EndPoint.X, EndPoint.Y, EndPoint.X - 10, EndPoint.Y - 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(EndPoint.X - 10, EndPoint.Y - 5, EndPoint.X - 10, EndPoint.Y + 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(EndPoint.X, EndPoint.Y, EndPoint.X - 10, EndPoint.Y + 5, isselctedline, MyLines(LineCounter).gp)
                End If
            Else
                If jtype = QDQuery.Join_Type.Left Then
                    frm.DrawOnMe(EndPoint.X, EndPoint.Y, EndPoint.X + 10, EndPoint.Y - 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(EndPoint.X + 10, EndPoint.Y - 5, EndPoint.X + 10, EndPoint.Y + 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(EndPoint.X, EndPoint.Y, EndPoint.X + 10, EndPoint.Y + 5, isselctedline, MyLines(LineCounter).gp)
                End If
                If jtype = QDQuery.Join_Type.Right Then
                    frm.DrawOnMe(StartPt.X - 20, StartPt.Y, StartPt.X, StartPt.Y, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(StartPt.X, StartPt.Y, StartPt.X - 10, StartPt.Y - 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(StartPt.X - 10, StartPt.Y - 5, StartPt.X - 10, StartPt.Y + 5, isselctedline, MyLines(LineCounter).gp)
                    frm.DrawOnMe(StartPt.X, StartPt.Y, StartPt.X - 10, StartPt.Y + 5, isselctedline, MyLines(LineCounter).gp)
                End If
            End If

        Catch ex As Exception
            ' Failures are reported to the user, but they are logged only when debug logging is
            ' on.
            MsgBox("A critical error occured in BuildRelationshipLine" & ex.Message, MsgBoxStyle.Information, "Error in Buildrelationshipline")
            If ExqlINI.Debug Then frm.AddToErrorLog(ExqlINI.InstalledPath, "A critical error occured in BuildRelationshipLine " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Places a new table box for the named table on the layout panel and fills its field list from
    ''' the server. An empty name does nothing except write the log entries.
    ''' </summary>
    Public Sub AddTabletoLayout(ByVal temptablename As String, ByVal frm As RibbonForm2)
        Try
            frm.AddToErrorLog(ExqlINI.InstalledPath, "In AddTable To Layout " & temptablename)
            If temptablename.Length > 0 Then
                frm.AddToErrorLog(ExqlINI.InstalledPath, "In AddTable To Layout Setting Cursor")
                frm.Cursor = Cursors.WaitCursor


                'Temporary solution to find top and left position.
                Dim nt As New Q_Table
                Dim locx As Integer
                Dim locy As Integer
                frm.AddToErrorLog(ExqlINI.InstalledPath, "  Creating new Q_Table")
                ' Nothing is placed unless TempGUID (set by QDQuery.AddTable in JalveMex) holds the
                ' new table's ID. It is cleared at once so a later call cannot reuse it.
                If JalveMex.GlobalDefResults.TempGUID.Length > 0 Then

                    nt.TableID = JalveMex.GlobalDefResults.TempGUID
                    JalveMex.GlobalDefResults.TempGUID = ""
                    nt.Visible = True
                    ' Searches for a free spot, starting at (20,20). Any "ISTABLE" control within
                    ' 20 px on both axes moves the spot 40 px down and right, and the panel is
                    ' scanned again until a full pass finds no clash. With boxes at (20,20) and
                    ' (60,60), the spot moves to (60,60), then to (100,100), where it stays.
                    locx = 20
                    locy = 20
                    Dim keepScanning As Boolean = True
                    While keepScanning
                        keepScanning = False
                        For Each c As Control In frm.pnlLayout.Controls
                            ' DoEvents keeps the form responsive during the scan and the field
                            ' loops.
                            System.Windows.Forms.Application.DoEvents()
                            If c.Tag = "ISTABLE" Then
                                If (c.Top > locy - 20 And c.Top < locy + 20) And (c.Left > locx - 20 And c.Left < locx + 20) Then
                                    locy = locy + 40
                                    locx = locx + 40
                                    keepScanning = True
                                End If
                            End If
                        Next
                    End While


                    If ExqlINI.Debug Then frm.AddToErrorLog(ExqlINI.InstalledPath, "  after while still on top ")
                    nt.Top = locy
                    nt.Left = locx
                    nt.Label1.Text = temptablename
                    'Now set the table information in the EDQobject
                    frm.AddToErrorLog(ExqlINI.InstalledPath, "  Finding table in EDQ object ")
                    ' Records the new box's position and size on the matching QDTables entry,
                    ' matched by the TableID taken from TempGUID.
                    For intTable As Integer = 0 To ThisQuery.QDTables.GetUpperBound(0)
                        System.Windows.Forms.Application.DoEvents()
                        If ThisQuery.QDTables(intTable).Id = nt.TableID Then
                            Dim ReportControlPoint As System.Drawing.Point
                            ReportControlPoint = New Point
                            ReportControlPoint.X = nt.Top
                            ReportControlPoint.Y = nt.Left
                            ThisQuery.QDTables(intTable).TLCorner = ReportControlPoint
                            ThisQuery.QDTables(intTable).Width = nt.Width
                            ThisQuery.QDTables(intTable).Height = nt.Height
                        End If
                    Next
                    nt.Tag = "ISTABLE"
                    ' Clears the available-field list and seeds it with the "*" entry.
                    ' SetFieldType(Unknown) gives that entry its type, so box positions line up
                    ' with the server fields added after it.
                    ThisQuery.QDAvailFields = Nothing
                    If ExqlINI.Debug Then frm.AddToErrorLog(ExqlINI.InstalledPath, "  Adding * field ")
                    ThisQuery.AddAvailFields("*", "All Fields", QDQuery.QDTable.FieldType.Unknown, False, -1, "")
                    If ExqlINI.Debug Then frm.AddToErrorLog(ExqlINI.InstalledPath, "  setting field types ")
                    nt.SetFieldType(QDQuery.QDTable.FieldType.Unknown)
                    frm.AddToErrorLog(ExqlINI.InstalledPath, "  Calling GetServer Fieldnames ")
                    ' GetServerFieldNames fills QDAvailFields and its parallel Key, Precision,
                    ' Description and Type arrays. The loop below reads all of them at the same
                    ' index x.
                    GetServerFieldNames(temptablename)
                    If ExqlINI.Debug Then frm.AddToErrorLog(ExqlINI.InstalledPath, "  return GetServer Fieldnames ")

                    If ThisQuery.QDAvailFields Is Nothing Then
                        MsgBox("No field names were retrieved from that table")
                    Else
                        System.Windows.Forms.Application.DoEvents()
                        For x As Integer = 0 To ThisQuery.QDAvailFields.GetUpperBound(0)
                            ' A failure on one field is only logged, and the loop moves on to the
                            ' next field.
                            Try
                                If ExqlINI.Debug Then frm.AddToErrorLog(ExqlINI.InstalledPath, "  x= " & x)
                                nt.ListBox1.Items.Add(ThisQuery.QDAvailFields(x))
                                If ExqlINI.Debug Then frm.AddToErrorLog(ExqlINI.InstalledPath, "  after add " & ThisQuery.QDAvailFields(x))

                                ' One AddKeyField call is made per field, and the call order is
                                ' what ties each key flag to its field.
                                If ThisQuery.QDAvailFieldsKey(x) Then
                                    nt.AddKeyField(True)
                                Else
                                    nt.AddKeyField(False)
                                End If

                                nt.SetFieldNames(ThisQuery.QDAvailFields(x))
                                nt.SetFieldPrecision(ThisQuery.QDAvailFieldsPrecision(x))
                                nt.SetFieldDescriptions(ThisQuery.QDAvailFieldsDescription(x))
                                Select Case ThisQuery.QDAvailFieldsType(x)
                                    Case QDQuery.QDTable.FieldType.NumberField
                                        nt.SetFieldType(QDQuery.QDTable.FieldType.NumberField)
                                    Case QDQuery.QDTable.FieldType.BinaryField
                                        nt.SetFieldType(QDQuery.QDTable.FieldType.BinaryField)
                                    Case QDQuery.QDTable.FieldType.BooleanField
                                        nt.SetFieldType(QDQuery.QDTable.FieldType.BooleanField)
                                    Case QDQuery.QDTable.FieldType.DateField
                                        nt.SetFieldType(QDQuery.QDTable.FieldType.DateField)
                                    Case QDQuery.QDTable.FieldType.TextField
                                        nt.SetFieldType(QDQuery.QDTable.FieldType.TextField)
                                End Select
                            Catch ex As Exception
                                frm.AddToErrorLog(ExqlINI.InstalledPath, "  ERROR in loop adding table to layout x=" & x)
                            End Try
                            System.Windows.Forms.Application.DoEvents()
                        Next
                        ' The box goes onto the panel only when field names came back. If the list
                        ' is Nothing, the box is discarded.
                        frm.pnlLayout.Controls.Add(nt)
                        nt.BringToFront()

                    End If

                    ' The query is marked changed whenever a TempGUID was consumed, even if no box
                    ' was added.
                    gQueryChanged = True


                End If
                frm.Cursor = Cursors.Default
            End If
            frm.AddToErrorLog(ExqlINI.InstalledPath, "  Done in AddTabletoLayout")
        Catch ex As Exception
            ' The cursor is reset here too, because an exception skips the reset above.
            MsgBox("Error getting fields for the table," & vbCrLf & ex.Message)
            frm.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Turns a late-bound grid into a DataTable. Each cell holds one pipe-delimited record, and
    ''' each cell becomes one DataRow.
    ''' </summary>
    Public Function convertOutTable(ByVal InTBL As Object) As DataTable
        Dim outtable As DataTable

        outtable = New DataTable
        Dim TestArray() As String
        Try
            Dim ColumCount As Integer = 0


            ' The column count comes from splitting cell (1,1). "a|b|c" gives 3 columns. The
            ' method returns Nothing when there are no rows or that cell is blank.
            If InTBL.RowCount > 0 Then
                Dim TestHeaders As String = CStr(InTBL.Cell(1, 1))
                If TestHeaders.Trim.Length = 0 Then
                    ColumCount = 0
                Else
                    TestArray = TestHeaders.Split("|")
                    ColumCount = TestArray.GetUpperBound(0) + 1
                End If
            End If
            If ColumCount = 0 Then Return Nothing
            Dim testrow As DataRow
            For I As Integer = 0 To ColumCount - 1
                ' The columns are added unnamed, so the DataColumnCollection gives them its
                ' default names.
                Dim dc As New DataColumn
                outtable.Columns.Add(dc)
            Next
            ' Rows and columns of the source grid are 1-based. A cell that splits into more pieces
            ' than there are columns throws, and the table built so far is returned after a
            ' message box.
            For rowC As Integer = 1 To InTBL.RowCount
                For CellC As Integer = 1 To InTBL.ColumnCount
                    Dim sTemp As String = CStr(InTBL.Cell(rowC, CellC))
                    TestArray = sTemp.Split("|")
                    testrow = outtable.NewRow
                    For I As Integer = 0 To TestArray.GetUpperBound(0)
                        ' A trailing minus sign is moved to the front. "12.5-" becomes "-12.5",
                        ' and "5--" becomes "-5" because TrimEnd removes every trailing dash.
                        If TestArray(I).EndsWith("-") Then
                            testrow(I) = "-" & (TestArray(I).TrimEnd("-"))
                        Else
                            testrow(I) = TestArray(I)
                        End If
                    Next
                    outtable.Rows.Add(testrow)
                Next
            Next
        Catch ex As Exception
            MsgBox("Error converting Z Table to DT " & ex.Message)
        End Try
        Return outtable
    End Function
    ''' <summary>
    ''' Writes ThisQuery to the file as XML, replacing any existing contents. Errors are not caught
    ''' here and reach the caller, but the writer is closed first.
    ''' </summary>
    Public Sub QueryToXML(ByVal filename As String)
        Dim serializer As New XmlSerializer(GetType(QDQuery))
        Dim writer As StreamWriter

        writer = New StreamWriter(filename)
        Try
            serializer.Serialize(writer, ThisQuery)
        Finally
            writer.Close()
        End Try
        writer = Nothing
    End Sub
    ''' <summary>
    ''' Does the same as QueryToXML for a query supplied by the caller instead of ThisQuery.
    ''' </summary>
    Public Sub TmpQueryToXML(ByVal filename As String, ByVal tmpqry As QDQuery)
        Dim serializer As New XmlSerializer(GetType(QDQuery))
        Dim writer As StreamWriter

        writer = New StreamWriter(filename)
        Try
            serializer.Serialize(writer, tmpqry)
        Finally
            writer.Close()
        End Try
        writer = Nothing
    End Sub

    ''' <summary>
    ''' Loads ThisQuery from an XML file. If the first attempt fails, the file is cleaned and read
    ''' again.
    ''' </summary>
    Public Sub XMLToQuery(ByVal filename As String)

        Dim serializer As New XmlSerializer(GetType(QDQuery))
        Dim rdr As FileStream

        Try
            rdr = New FileStream(filename, FileMode.Open)

            ThisQuery = CType(serializer.Deserialize(rdr), QDQuery)
            rdr.Close()
        Catch ex As Exception
            ' Retry path: the file is rewritten in place by CorrectSpecialCharInXML and then
            ' deserialized again. If the first failure came from opening the file, rdr is still
            ' Nothing and this block goes straight to the "Error in XML" message.
            Try
                rdr.Close()
                rdr = Nothing
                CorrectSpecialCharInXML(filename)
                rdr = New FileStream(filename, FileMode.Open)

                ThisQuery = CType(serializer.Deserialize(rdr), QDQuery)
                rdr.Close()
            Catch ex2 As Exception
                If rdr IsNot Nothing Then rdr.Close()
                MsgBox("Error in XML " & vbCrLf & ex2.Message)
            End Try

            MsgBox("Error reading XML Query definition from: " & filename & vbCrLf & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the query read from the file, using the same clean-and-retry path as XMLToQuery.
    ''' ThisQuery is left untouched.
    ''' </summary>
    Public Function XMLToTmpQuery(ByVal filename As String) As QDQuery

        Dim serializer As New XmlSerializer(GetType(QDQuery))
        Dim tmpqry As New QDQuery
        Dim rdr As FileStream
        Try
            rdr = New FileStream(filename, FileMode.Open)

            tmpqry = CType(serializer.Deserialize(rdr), QDQuery)
            rdr.Close()
            Return tmpqry
        Catch ex As Exception

            Try
                rdr.Close()
                rdr = Nothing
                CorrectSpecialCharInXML(filename)
                rdr = New FileStream(filename, FileMode.Open)

                tmpqry = CType(serializer.Deserialize(rdr), QDQuery)
                rdr.Close()
                Return tmpqry
            Catch ex2 As Exception
                If rdr IsNot Nothing Then rdr.Close()
                MsgBox("Error in XML " & vbCrLf & ex2.Message)
            End Try

        End Try

        ' Reached only when both attempts fail. The function result was never assigned, so callers
        ' get Nothing.
        Exit Function
    End Function
    ''' <summary>
    ''' Rewrites the file with every "&amp;#x0;" reference removed. XML 1.0 does not allow the NUL
    ''' character even as a reference, so the deserializer rejects it. Any read or write error is
    ''' ignored, and the caller's retry then sees the file unchanged.
    ''' </summary>
    Public Sub CorrectSpecialCharInXML(ByVal filename As String)
        Try
            Dim fileText As String = File.ReadAllText(filename)
            fileText = fileText.Replace("&#x0;", "")
            File.WriteAllText(filename, fileText)
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Saves TheseConnections as XML, replacing the file. Any failure, including failure to open
    ''' the file, shows one generic message box.
    ''' </summary>
    Public Sub ConnetionsToXML(ByVal filename As String)
        Try
            Dim serializer As New XmlSerializer(GetType(cDataConnections))
            Dim writer As StreamWriter
            writer = New StreamWriter(filename)
            Try
                serializer.Serialize(writer, TheseConnections)
            Finally
                writer.Close()
            End Try
            writer = Nothing
        Catch ex As Exception
            MsgBox("Error saving connections to XML File", MsgBoxStyle.OkOnly, "XML Error")
        End Try
    End Sub

End Module
