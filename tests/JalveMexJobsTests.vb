Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml.Serialization
Imports JalveMex

Namespace Tests

    ''' <summary>
    ''' 005's main jobs against the local PostgreSQL (.ci/databases) through the system DSN EDPG: one
    ''' query file Customers.EDQ (summary and detail SQL) on a SystemDSN connection, run in the
    ''' Evaluation edition (the licence server is a closed port), which counts it as one unique query.
    ''' </summary>
    <TestFixture> Public Class JalveMexJobsTests
        Private docs As String
        Private EXQL As EXQLAction

        <OneTimeSetUp> Public Sub StartWithThePostgresConnection()
            docs = Path.Combine(Path.GetTempPath(), "edjobs-" & Guid.NewGuid.ToString("N"))
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", docs)
            Dim product As String = docs & "/Fabrikam Works/Executive Dash"
            Directory.CreateDirectory(product & "/Application Data")
            Directory.CreateDirectory(product & "/Queries")
            Dim cns As New cDataConnections
            Dim i As Integer = cns.AddConnection()
            With cns.Connections(i)
                .Name = "PG"
                .DatabaseType = cDataConnections.cDatabaseType.SystemDSN
                .Syntaxtype = cDataConnections.cSyntaxType.MySql
                .SYSTEMDSN = "EDPG"
                .UserName = "edtest"
                .Password = "edtest"
            End With
            Save(cns, product & "/Application Data/QDConnections.xml")
            Save(New QDQuery With {.QueryTitle = "Customers", .ThisConnectionName = "PG", .ThisConnectionType = "SystemDSN",
                 .SummaryAutoGenerate = False, .StoredEXQSql = "SELECT COUNT(*) AS EXQ FROM customers WHERE city &SParm01",
                 .QDSelectedFields = {New QDQuery.QDSelectedField("customers", "city", True) With {
                    .FieldDataType = QDQuery.QDTable.FieldType.TextField, .QDFieldCriteria = {New QDQuery.QDCriteria("&SParm01")}}},
                 .DetailAutoGenerate = False, .StoredDetailSQL = "SELECT id, name, city FROM customers ORDER BY id", .NumRecsToReturn = 2},
                 product & "/Queries/Customers.EDQ")
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
            listener.Stop()
            Using watch As New MessageBoxWatch
                EXQL = New EXQLAction
                Dim settingsFile As String = product & "/" & Environment.UserName & "_PersonalSettings.xml"
                Dim settings As PersonalSettings = SerializableData.Load(settingsFile, GetType(PersonalSettings))
                settings.OnlineWebLocation = "http://127.0.0.1:" & port & "/"
                settings.Save(settingsFile)
                EXQL.GetRegisteredUserQueryLimit()
                Assert.That(watch.Shown, [Is].Empty)
            End Using
            Assert.That(EXQL.GetLicenseType, [Is].EqualTo("Evaluation"))
            EXQL.ExqlINI.LayoutRoot = docs & "/Layouts"
        End Sub

        <OneTimeTearDown> Public Sub CleanUp()
            For Each f As Form In Application.OpenForms.OfType(Of ResultsContainer).ToArray()
                f.Close()
            Next
            EXQL.DisconnectAll()
            Directory.Delete(docs, True)
        End Sub

        Private Shared Sub Save(ByVal o As Object, ByVal file As String)
            Using w As New StreamWriter(file)
                Call New XmlSerializer(o.GetType).Serialize(w, o)
            End Using
        End Sub

        <Test> Public Sub ExqReturnsOneValue()
            Using watch As New MessageBoxWatch
                Assert.That(EXQL.EXQ("Customers", "Rome"), [Is].EqualTo("1"))
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub SmartParameterFormsBecomeCriteria()
            Using watch As New MessageBoxWatch
                Assert.That(EXQL.EXQ("Customers", "[Berlin,Paris]"), [Is].EqualTo("2"), "list: IN")
                Assert.That(EXQL.EXQ("Customers", "B*"), [Is].EqualTo("1"), "wildcard: LIKE")
                Assert.That(EXQL.EXQ("Customers", "Rome.Z"), [Is].EqualTo("1"), "range: BETWEEN")
                Assert.That(EXQL.EXQ("Customers"), [Is].EqualTo("3"), "no value: the field equals itself")
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub SecureSqlKeepsTheUsersRestrictionsOnly()
            Dim user As New cUser With {.UserName = "edtest"}
            user.Restrictions.Add(New cRestriction With {.Field = "customers.city", .WhereClause = " <> 'Rome'", .Enforce = True})
            user.Restrictions.Add(New cRestriction With {.Field = "customers.name", .WhereClause = " = 'Bob'", .Enforce = False})
            user.Restrictions.Add(New cRestriction With {.Field = "orders.region", .WhereClause = " = 'North'", .Enforce = True})
            Dim sql As String = user.SecureSQL("SELECT name FROM customers ORDER BY id")
            Using watch As New MessageBoxWatch
                Dim ds As DataSet = EXQL.QueryDatabaseForDataset(EXQLAction.ConnectionType.SystemDSN, EXQL.TheseConnections.Connections(0).ConnectionString, sql, 0, "PG")
                Assert.That(ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name")), [Is].EqualTo({"Alice", "Bob"}), sql)
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub ExsPicksValuesFromTheQueryRows()
            Answers.Enqueue("0,2")
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    Assert.That(EXQL.EXS("Customers"), [Is].EqualTo(" IN(1,3)"))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
        End Sub

        ''' <summary>Opens the detail of Customers.EDQ and returns its results tab and grid.</summary>
        Private Function ShowDetail(ByRef grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid) As frmQueryResultsV2
            EXQL.ViewQueryDetail("Customers")
            Dim results As frmQueryResultsV2 = Application.OpenForms.OfType(Of frmQueryResultsV2).Last
            grid = results.Controls.Find("DataGrid1", True).Single
            Return results
        End Function

        ' Answers the code's own dialogs as a user would: types the next of Answers into the Save As
        ' dialog's file name or an InputBox, or selects those rows ("0,2") of the value picker, and
        ' presses OK (after the tick, as a click would).
        Private ReadOnly Answers As New Queue(Of String)
        Private WithEvents Answerer As New Timer With {.Interval = 100}
        Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Tag Is Nothing).ToArray()
                If f.Text = "Save As" Then
                    f.Controls.OfType(Of ComboBox).Single(Function(c) c.Text.StartsWith("Results.")).Text = Answers.Dequeue
                    Dim save As Button = f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save")
                    f.Tag = "answered" : f.BeginInvoke(Sub() save.PerformClick())
                ElseIf f.GetType Is GetType(Form) AndAlso f.AcceptButton IsNot Nothing Then
                    f.Controls.OfType(Of TextBox).Single.Text = Answers.Dequeue
                    f.Tag = "answered" : f.BeginInvoke(Sub() f.AcceptButton.PerformClick())
                ElseIf TypeOf f Is frmSelectdataItem Then
                    Dim list As ListView = f.Controls.Find("ListView1", True).Single
                    For Each row As String In Answers.Dequeue.Split(","c)
                        list.Items(CInt(row)).Selected = True
                    Next
                    Dim ok As Button = f.Controls.Find("btn_Ok", True).Single
                    f.Tag = "answered" : f.BeginInvoke(Sub() ok.PerformClick())
                End If
            Next
        End Sub

        <Test> Public Sub ViewQueryDetailShowsTheRowsInAResultsTab()
            Using watch As New MessageBoxWatch
                Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Nothing
                Dim results As frmQueryResultsV2 = ShowDetail(grid)
                Assert.That(results.Parent.Parent, [Is].InstanceOf(Of MdiTabControl.TabControl))
                Dim table As DataTable = grid.DataSource
                Assert.That(table.Rows.Cast(Of DataRow).Select(Function(r) r("name")), [Is].EqualTo({"Alice", "Bob"}), "capped by LIMIT 2")
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub ResultsExportCsvAndSaveAndLoadALayout()
            Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Nothing
            Dim results As frmQueryResultsV2
            Using watch As New MessageBoxWatch
                results = ShowDetail(grid)
                Assert.That(watch.Shown, [Is].Empty)
            End Using
            Answerer.Start()
            Try
                ' CSV of the selected rows; the headings question is closed (not Yes), so none are written.
                grid.SelectedRows.Add(0)
                grid.SelectedRows.Add(1)
                ' The Save As dialog opens where the user saved last (Mono keeps it in ~/.mono/mwf_config).
                Dim dialog As SaveFileDialog = results.GetType.GetField("_SaveFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(results)
                dialog.InitialDirectory = docs
                Answers.Enqueue(docs & "/out.csv")
                Answers.Enqueue(",")
                Using watch As New MessageBoxWatch
                    grid.ContextMenuStrip.Items("mnu_CSV").PerformClick()
                    Assert.That(watch.Shown.Select(Function(b) b.Split(":"c)(0)), [Is].EqualTo({"Include headings in CSV File", "Complete"}))
                End Using
                Assert.That(File.ReadAllLines(docs & "/out.csv"), [Is].EqualTo({"", "1,Alice,Berlin,", "2,Bob,Paris,"}))
                ' Layout "Wide" is saved under LayoutRoot\<query>\ and picked from the list of a new results window.
                grid.Columns("name").Caption = "Customer"
                Answers.Enqueue("Wide")
                Using watch As New MessageBoxWatch
                    CType(results.Controls.Find("btnSaveLayout", True).Single, Button).PerformClick()
                    Assert.That(watch.Shown.Last, Does.StartWith("Layout Saved: "))
                End Using
                Assert.That(File.Exists(docs & "/Layouts/Customers.EDQ/Wide.lay"))
                Using watch As New MessageBoxWatch
                    results = ShowDetail(grid)
                    Assert.That(grid.Columns("name").Caption, [Is].EqualTo("name"))
                    CType(results.Controls.Find("cmbLayouts", True).Single, ComboBox).SelectedItem = "Wide"
                    Assert.That(grid.Columns("name").Caption, [Is].EqualTo("Customer"))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
        End Sub
    End Class

End Namespace
