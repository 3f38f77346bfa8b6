Imports System.Drawing.Drawing2D
Imports System.IO
Imports DevExpress.XtraBars

''' <summary>
''' The designer's main window: pnlLayout holds one Q_Table box per table of ThisQuery, TreeList1
''' its selected fields, treelistParameters its parameters, and txt_Sql / txt_SqlSummary the SQL
''' that BuildSQLStatement and BuildEXQSQLStatement make from it.
''' </summary>
Public Class RibbonForm2

    ''' <summary>
    ''' The lines of the selected relationship, drawn thick over the others by DrawAllRelationships.
    ''' </summary>
    Public gpBold As GraphicsPath

    Private Sub RibbonForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The connections file sits beside the catalog when shared, else in the installation.
        If ExqlINI.SharedConnections Then
            gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
        Else
            gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
        End If
        ThisQuery = New QDQuery ' the connection test and the lookups fill an open query
    End Sub

    ''' <summary>
    ''' Adds one line of a relationship to its path, and to gpBold when it is the selected one.
    ''' </summary>
    Public Sub DrawOnMe(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal IsSelected As Boolean, ByVal gp As GraphicsPath)
        gp.StartFigure()
        gp.AddLine(x1, y1, x2, y2)
        If IsSelected AndAlso gpBold IsNot Nothing Then
            gpBold.StartFigure()
            gpBold.AddLine(x1, y1, x2, y2)
        End If
    End Sub

    Public Sub AddToErrorLog(ByVal FilePath As String, ByVal Message As String)
        Try
            File.AppendAllText(FilePath & "\QueryDesigner.log", Now & " " & Message & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub barNewQuery_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barNewQuery.ItemClick
        CancelFunction = False
        For Each Box As Control In pnlLayout.Controls.OfType(Of Q_Table).ToArray() : Box.Dispose() : Next ' they can't paint once the dialog drops their connection
        Dim frm As New frmNewQuery
        frm.ShowDialog()
        If CancelFunction Or ThisConnection Is Nothing Then Exit Sub
        ThisQuery.ThisConnectionID = ThisConnection.ID
        ThisQuery.ThisConnectionName = ThisConnection.Name
        Me.Text = "Query Designer - " & ThisQuery.QueryTitle
        ShowQuery()
        barAddTable.PerformClick()
    End Sub

    ''' <summary>
    ''' TableSelector is shown again after each table it adds, until Done or closing it.
    ''' </summary>
    Private Sub barAddTable_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barAddTable.ItemClick
        If ThisQuery Is Nothing Or ThisConnection Is Nothing Then Exit Sub
        ContinueAddingTables = True
        While ContinueAddingTables
            Dim frm As New TableSelector(ExqlINI.RTLRender)
            frm.ShowDialog()
            If TempTableName.Length = 0 Then Exit While
            AddTabletoLayout(TempTableName, Me)
            TempTableName = ""
        End While
        RefillSelectedFields(Me)
        DrawAllRelationships(Me, pnlLayout)
    End Sub

    Private Sub barOpenQuery_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barOpenQuery.ItemClick
        OpenFileDialog1.InitialDirectory = ExqlINI.DefaultFolderForEDQs
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        XMLToQuery(OpenFileDialog1.FileName)
        XMLToConnections(gConnectionsFile)
        ThisConnectionID = ThisQuery.ThisConnectionID
        ThisConnection = TheseConnections.Connections(TheseConnections.IndexFromID(ThisConnectionID))
        ValidLogin = True
        Me.Text = "Query Designer - " & ThisQuery.QueryTitle
        ' Each table box is made again from the server's field list.
        Dim Tables() As QDQuery.QDTable = ThisQuery.QDTables
        ShowQuery()
        If Tables IsNot Nothing Then
            For Each Table As QDQuery.QDTable In Tables
                JalveMex.GlobalDefResults.TempGUID = Table.Id
                AddTabletoLayout(Table.TableName, Me)
            Next
        End If
        DrawAllRelationships(Me, pnlLayout)
    End Sub

    Private Sub barSaveQuery_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barSaveQuery.ItemClick
        If ThisQuery Is Nothing Then Exit Sub
        SaveFileDialog1.InitialDirectory = ExqlINI.DefaultFolderForEDQs
        SaveFileDialog1.FileName = ThisQuery.QueryTitle
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        SaveQueryChanges(Me)
        ThisQuery.QueryfileName = SaveFileDialog1.FileName
        QueryToXML(SaveFileDialog1.FileName)
        gQueryChanged = False
    End Sub

    ''' <summary>
    ''' Empties the layout and shows the fields, parameters and SQL of ThisQuery.
    ''' </summary>
    Private Sub ShowQuery()
        pnlLayout.Controls.Clear()
        RefillSelectedFields(Me)
        RefillParameters(Me)
    End Sub

    ''' <summary>
    ''' The selected field of TreeList1's focused row (column 0 holds its ID).
    ''' </summary>
    Private Function FocusedField() As QDQuery.QDSelectedField
        If TreeList1.FocusedNode Is Nothing Then Return Nothing
        SaveQueryChanges(Me)
        For Each Field As QDQuery.QDSelectedField In ThisQuery.QDSelectedFields
            If Field.ID = TreeList1.FocusedNode.Item(0) Then Return Field
        Next
        Return Nothing
    End Function

    Private Sub barSummaryType_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barSummaryType.ItemClick
        Dim Field As QDQuery.QDSelectedField = FocusedField()
        If Field Is Nothing Then Exit Sub
        MakeSummaryFieldType = Field.SummaryFunction
        Dim frm As New frmSummaryType
        frm.ShowDialog()
        If CancelFunction Then Exit Sub
        Field.IsSummary = MakesummaryField
        Field.SummaryFunction = MakeSummaryFieldType
        RefillSelectedFields(Me)
    End Sub

    ''' <summary>
    ''' A calculated field is an expression with the table "(none)".
    ''' </summary>
    Private Sub barBuilder_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barBuilder.ItemClick
        If ThisQuery Is Nothing Or ThisConnection Is Nothing Then Exit Sub
        ExpressionText = ""
        Dim frm As New frmBuilder(True)
        frm.ShowDialog()
        If frm.Tag = "CANCEL" Or ExpressionText.Length = 0 Then Exit Sub
        SaveQueryChanges(Me)
        ThisQuery.AddSelectedField("(none)", ExpressionText, "(none)", True, "", "Group By")
        RefillSelectedFields(Me)
    End Sub

    ''' <summary>
    ''' Edits the first criteria column (8) of the focused field.
    ''' </summary>
    Private Sub barCriteria_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barCriteria.ItemClick
        If TreeList1.FocusedNode Is Nothing Then Exit Sub
        ExpressionText = CStr(TreeList1.FocusedNode.Item(8))
        Dim frm As New frmBuilder
        frm.ShowDialog()
        If frm.Tag = "CANCEL" Then Exit Sub
        TreeList1.FocusedNode.Item(8) = ExpressionText
        SaveQueryChanges(Me)
        RefillSelectedFields(Me)
    End Sub

    Private Sub barConnections_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barConnections.ItemClick
        Dim frm As New ConnectionManagement
        frm.ShowDialog()
    End Sub

    Private Sub barAdHocs_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barAdHocs.ItemClick
        Dim frm As New frm_DashAdHocs(EXQL)
        frm.ShowDialog()
    End Sub

    Private Sub barExplorer_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barExplorer.ItemClick
        Dim frm As New ExplorerView
        frm.Show()
    End Sub

    Private Sub barReport_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barReport.ItemClick
        If ThisQuery Is Nothing Then Exit Sub
        gReportFileName = ExqlINI.DefaultFolderForEDQs & "\" & ThisQuery.QueryTitle & ".repx"
        Dim frm As New MyDesignForm
        frm.Show()
    End Sub

    Private Sub barAbout_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barAbout.ItemClick
        Dim frm As New frm_About
        frm.ShowDialog()
    End Sub

    Private Sub barExit_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles barExit.ItemClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' The relationship whose line passes within 3 pixels of p, or "".
    ''' </summary>
    Private Function RelationshipAt(ByVal p As Point) As String
        For i As Integer = 0 To LineCounter
            If MyLines(i) IsNot Nothing AndAlso MyLines(i).gp.IsOutlineVisible(p, New Pen(Color.Black, 6)) Then Return MyLines(i).RelationshipID
        Next
        Return ""
    End Function

    ' A click selects the relationship under the mouse, a double click edits it.
    Private Sub pnlLayout_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlLayout.MouseClick
        SelectedRelationshipID = RelationshipAt(e.Location)
        DrawAllRelationships(Me, pnlLayout)
    End Sub

    Private Sub pnlLayout_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlLayout.MouseDoubleClick
        SelectedRelationshipID = RelationshipAt(e.Location)
        If SelectedRelationshipID = "" Then Exit Sub
        Dim frm As New frmModifyRelationship
        frm.ShowDialog()
        RefillSelectedFields(Me)
        DrawAllRelationships(Me, pnlLayout)
    End Sub

    ' Lines drawn on the panel are lost when it repaints.
    Private Sub pnlLayout_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlLayout.Paint
        If ThisQuery IsNot Nothing Then DrawAllRelationships(Me, pnlLayout)
    End Sub
End Class
