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
        ''' <summary>
        ''' Temp root that COMMON_DOCUMENTS points at for the whole fixture. A GUID in the name
        ''' gives every run a fresh, empty tree, and CleanUp deletes it recursively.
        ''' </summary>
        Private docs As String
        ''' <summary>
        ''' One instance shared by every test, built in the one-time setup. Tests that add
        ''' connections or drilldowns assign the old arrays back in Finally, so later tests still
        ''' find PG alone at index 0.
        ''' </summary>
        Private EXQL As EXQLAction

        ''' <summary>The SystemDSN connection PG (EDPG) and the query Customers.EDQ on it, under the product folder.</summary>
        Friend Shared Function LayDownCustomersOnPostgres(ByVal product As String) As QDQuery
            ' Creates the two folders the product reads: the connections file under Application
            ' Data and query files under Queries. CreateDirectory also makes any missing parents
            ' (the temp root and the company and product folders), so callers pass only the
            ' product path.
            Directory.CreateDirectory(product & "/Application Data")
            Directory.CreateDirectory(product & "/Queries")
            Dim cns As New cDataConnections
            ' AddConnection returns the index of the new slot, and the With block fills that slot
            ' in place.
            Dim i As Integer = cns.AddConnection()
            With cns.Connections(i)
                .Name = "PG"
                .DatabaseType = cDataConnections.cDatabaseType.SystemDSN
                ' The syntax type decides how a row cap is written into the SQL.
                ' Db2SyntaxLimitsTheRowsWithFetchFirst adds a second connection to the same DSN
                ' with DB2 syntax to check the other form.
                .Syntaxtype = cDataConnections.cSyntaxType.MySql
                .SYSTEMDSN = "EDPG"
                .UserName = "edtest"
                .Password = "edtest"
            End With
            ' Written with XmlSerializer through Save below, so the file has the serializer's
            ' layout for cDataConnections.
            Save(cns, product & "/Application Data/QDConnections.xml")
            ' Both auto-generate flags are off, so the stored SQL runs as written. &SParm01 is
            ' replaced by a criterion built from the EXQ argument and applied to the selected
            ' field customers.city. For example, "Rome" counts one customer and "[Berlin,Paris]"
            ' counts two. The detail SQL has no cap of its own; NumRecsToReturn = 2 limits the
            ' results window to Alice and Bob.
            Dim q As New QDQuery With {.QueryTitle = "Customers", .ThisConnectionName = "PG", .ThisConnectionType = "SystemDSN",
                 .SummaryAutoGenerate = False, .StoredEXQSql = "SELECT COUNT(*) AS EXQ FROM customers WHERE city &SParm01",
                 .QDSelectedFields = {New QDQuery.QDSelectedField("customers", "city", True) With {
                    .FieldDataType = QDQuery.QDTable.FieldType.TextField, .QDFieldCriteria = {New QDQuery.QDCriteria("&SParm01")}}},
                 .DetailAutoGenerate = False, .StoredDetailSQL = "SELECT id, name, city FROM customers ORDER BY id", .NumRecsToReturn = 2}
            ' The file name is what callers use: EXQ("Customers"), the drilldown's
            ' "Customers.EDQ", and the layout folder Layouts/Customers.EDQ.
            Save(q, product & "/Queries/Customers.EDQ")
            ' Returned so the setup can reuse the same object to write further queries with
            ' identical SQL.
            Return q
        End Function

        ''' <summary>
        ''' The order of steps matters: the environment variable and files come first, then
        ''' EXQLAction is built, then the settings point the licence lookup at a dead port, and only
        ''' then is the query limit asked for.
        ''' </summary>
        <OneTimeSetUp> Public Sub StartWithThePostgresConnection()
            docs = Path.Combine(Path.GetTempPath(), "edjobs-" & Guid.NewGuid.ToString("N"))
            ' The variable is set for the whole test process, so every later EXQLAction and
            ' cExqlINIFile in the fixture resolves its folders under the temp root.
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", docs)
            Dim product As String = docs & "/Fabrikam Works/Executive Dash"
            ' Customers.EDQ is written here; the loop below reuses the returned object.
            Dim q As QDQuery = LayDownCustomersOnPostgres(product)
            ' Two more queries of the same SQL, with the parameter described, for the query limit and the formula assistant.
            q.ParamCollection = New QDQuery.QParametersCollection From {New QDQuery.QParameter With {.ParamSQLID = 1, .ParamDesc = "City"}}
            ' Each pass changes only QueryTitle on the same object and saves it, so Cities.EDQ and
            ' Towns.EDQ share Customers' SQL plus the parameter description added just above.
            For Each name As String In {"Cities", "Towns"}
                q.QueryTitle = name
                Save(q, product & "/Queries/" & name & ".EDQ")
            Next
            ' Port 0 asks the system for a free port. Reading the port and then stopping the
            ' listener leaves a port nothing listens on, so the licence request is refused at once
            ' instead of waiting for a timeout.
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
            listener.Stop()
            ' The watch collects the message boxes shown while it is in scope; the setup requires
            ' that none appear.
            Using watch As New MessageBoxWatch
                EXQL = New EXQLAction
                ' The settings file is named after the current user and sits in the product
                ' folder. It is read after EXQLAction is built and rewritten before
                ' GetRegisteredUserQueryLimit, so that call sees the dead local address.
                Dim settingsFile As String = product & "/" & Environment.UserName & "_PersonalSettings.xml"
                Dim settings As PersonalSettings = SerializableData.Load(settingsFile, GetType(PersonalSettings))
                settings.OnlineWebLocation = "http://127.0.0.1:" & port & "/"
                settings.Save(settingsFile)
                ' With the server refusing, the edition settles on Evaluation, which the assert
                ' below checks, without any box.
                EXQL.GetRegisteredUserQueryLimit()
                Assert.That(watch.Shown, [Is].Empty)
            End Using
            Assert.That(EXQL.GetLicenseType, [Is].EqualTo("Evaluation"))
            ' Layouts go under the temp root, so saved layouts vanish with it. The layout test
            ' expects Layouts/Customers.EDQ/Wide.lay here.
            EXQL.ExqlINI.LayoutRoot = docs & "/Layouts"
        End Sub

        <OneTimeTearDown> Public Sub CleanUp()
            ' ToArray takes a snapshot first, because closing a form removes it from OpenForms,
            ' and changing a collection while enumerating it throws.
            For Each f As Form In Application.OpenForms.OfType(Of ResultsContainer).ToArray()
                f.Close()
            Next
            ' Connections opened by the shared instance are closed before the folder they were
            ' read from is deleted.
            EXQL.DisconnectAll()
            Directory.Delete(docs, True)
            ' The query limit's places and upgrade answer last a session (the process): the next fixture starts a new one.
            GlobalDefResults.UniqueQueriesCollection.Clear()
            GlobalDefResults.AskedToUpgrade = False
        End Sub

        ''' <summary>
        ''' The serializer is built for the runtime type of o, so one helper writes both
        ''' cDataConnections and QDQuery. The Using block flushes and closes the file before
        ''' anything reads it.
        ''' </summary>
        Private Shared Sub Save(ByVal o As Object, ByVal file As String)
            Using w As New StreamWriter(file)
                Call New XmlSerializer(o.GetType).Serialize(w, o)
            End Using
        End Sub

        <Test> Public Sub EvaluationLimitTakesOnePlacePerQueryForTheWholeSession()
            ' A session that has run no query yet: Customers (summary and detail) and Cities take the two places.
            GlobalDefResults.UniqueQueriesCollection.Clear()
            ' The timer answers any dialog raised in between. Finally stops it, so a failed assert
            ' does not leave it ticking into later tests.
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    Assert.That(EXQL.EXQ("Customers", "Rome"), [Is].EqualTo("1"))
                    ' Showing the detail of a query already counted takes no new place; the detail
                    ' still counts under Customers.
                    EXQL.ViewQueryDetail("Customers")
                    ' Cities is a different query file and takes the second and last place.
                    Assert.That(EXQL.EXQ("Cities", "Rome"), [Is].EqualTo("1"))
                    ' Closing Manage Connections (as a drilldown does) makes a new EXQLAction.
                    EXQL.ManageConnections()
                    ' "0" is the value a refused query returns. Towns would be the third unique
                    ' query.
                    Assert.That(EXQL.EXQ("Towns", "Rome"), [Is].EqualTo("0"), "a third query is refused")
                    ' Single requires exactly one box, so the refusal is announced once.
                    Assert.That(watch.Shown.Single, Does.StartWith("Upgrade Today"))
                End Using
            Finally
                Answerer.Stop()
            End Try
        End Sub

        <Test> Public Sub BuildDetailListOfAMissingQueryEndsAfterItsErrorBox()
            Using watch As New MessageBoxWatch
                ' The error text is both returned as the result and shown in a box, which the next
                ' assert checks.
                Assert.That(EXQL.BuildDetailList("Missing", ""), [Is].EqualTo("Error loading file: Missing.EDQ"))
                Assert.That(watch.Shown.Single, Does.StartWith("Error loading file"))
            End Using
        End Sub

        <Test> Public Sub ExqReturnsOneValue()
            Using watch As New MessageBoxWatch
                ' One customer lives in Rome, so COUNT(*) with the criterion gives 1, returned as
                ' a string. No box means no place was refused; the setup left the session with
                ' room.
                Assert.That(EXQL.EXQ("Customers", "Rome"), [Is].EqualTo("1"))
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub SmartParameterFormsBecomeCriteria()
            Using watch As New MessageBoxWatch
                ' A bracketed, comma-separated list becomes IN. Berlin and Paris each match one
                ' customer, so the count is 2.
                Assert.That(EXQL.EXQ("Customers", "[Berlin,Paris]"), [Is].EqualTo("2"), "list: IN")
                ' A trailing * becomes LIKE. Only Berlin starts with B among Berlin, Paris and
                ' Rome, so the count is 1.
                Assert.That(EXQL.EXQ("Customers", "B*"), [Is].EqualTo("1"), "wildcard: LIKE")
                ' A dot between two values becomes BETWEEN Rome AND Z. Berlin and Paris sort
                ' before Rome, so only Rome's customer is counted.
                Assert.That(EXQL.EXQ("Customers", "Rome.Z"), [Is].EqualTo("1"), "range: BETWEEN")
                ' With no argument the criterion compares city with itself, which is true for all
                ' three rows, so the count is 3.
                Assert.That(EXQL.EXQ("Customers"), [Is].EqualTo("3"), "no value: the field equals itself")
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub SecureSqlKeepsTheUsersRestrictionsOnly()
            Dim user As New cUser With {.UserName = "edtest"}
            ' The only restriction that is both enforced and on the customers table. It removes
            ' the Rome customer.
            user.Restrictions.Add(New cRestriction With {.Field = "customers.city", .WhereClause = " <> 'Rome'", .Enforce = True})
            ' Not enforced, so it must not apply: Bob still comes back below.
            user.Restrictions.Add(New cRestriction With {.Field = "customers.name", .WhereClause = " = 'Bob'", .Enforce = False})
            ' Enforced but on orders, which these queries never name, so it must leave their SQL
            ' unchanged.
            user.Restrictions.Add(New cRestriction With {.Field = "orders.region", .WhereClause = " = 'North'", .Enforce = True})
            ' A statement without FROM has no table to match a restriction against, so it passes
            ' through unchanged.
            Assert.That(user.SecureSQL("SELECT CURRENT_DATE"), [Is].EqualTo("SELECT CURRENT_DATE"), "no table to restrict")
            ' The expected result traces the rules: Alice (Berlin) and Bob (Paris) remain and the
            ' Rome customer is gone. Bob's presence shows the non-enforced name rule was skipped.
            Dim sql As String = user.SecureSQL("SELECT name FROM customers ORDER BY id")
            Using watch As New MessageBoxWatch
                ' Connections(0) is PG from the setup. A row count of 0 puts no cap on the rows,
                ' so all rows the secured SQL allows come back.
                Dim ds As DataSet = EXQL.QueryDatabaseForDataset(EXQLAction.ConnectionType.SystemDSN, EXQL.TheseConnections.Connections(0).ConnectionString, sql, 0, "PG")
                Assert.That(ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name")), [Is].EqualTo({"Alice", "Bob"}), sql)
                ' The query's own OR stays inside its condition, so the restriction holds for both branches.
                sql = user.SecureSQL("SELECT name FROM customers WHERE city = 'Rome' OR city = 'Berlin' ORDER BY id")
                ds = EXQL.QueryDatabaseForDataset(EXQLAction.ConnectionType.SystemDSN, EXQL.TheseConnections.Connections(0).ConnectionString, sql, 0, "PG")
                Assert.That(ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name")), [Is].EqualTo({"Alice"}), sql)
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub Db2SyntaxLimitsTheRowsWithFetchFirst()
            ' The array reference is kept so Finally can assign it back, removing PGDB2 from the
            ' shared instance for later tests.
            Dim kept As cDataConnections.cDataConnection() = EXQL.TheseConnections.Connections
            Dim i As Integer = EXQL.TheseConnections.AddConnection()
            With EXQL.TheseConnections.Connections(i)
                ' Same DSN and credentials as PG; only the name and the DB2 syntax differ.
                .Name = "PGDB2" : .DatabaseType = cDataConnections.cDatabaseType.SystemDSN : .Syntaxtype = cDataConnections.cSyntaxType.DB2
                .SYSTEMDSN = "EDPG" : .UserName = "edtest" : .Password = "edtest"
            End With
            Try
                Using watch As New MessageBoxWatch
                    ' The connection name "PGDB2" selects the DB2 syntax, and the cap of 2 is
                    ' written as a fetch-first clause that PostgreSQL also accepts. That yields
                    ' the first two rows by id.
                    Dim ds As DataSet = EXQL.QueryDatabaseForDataset(EXQLAction.ConnectionType.SystemDSN, EXQL.TheseConnections.Connections(i).ConnectionString, "SELECT name FROM customers ORDER BY id", 2, "PGDB2")
                    Assert.That(ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name")), [Is].EqualTo({"Alice", "Bob"}))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                EXQL.TheseConnections.Connections = kept
            End Try
        End Sub

        <Test> Public Sub ExsPicksValuesFromTheQueryRows()
            ' The picker answer selects list rows 0 and 2, the first and third customers, whose
            ' ids are 1 and 3.
            Answers.Enqueue("0,2")
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    ' The picked values are joined into an IN list with a leading space, in row
                    ' order.
                    Assert.That(EXQL.EXS("Customers"), [Is].EqualTo(" IN(1,3)"))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
        End Sub

        ''' <summary>Opens the detail of Customers.EDQ and returns its results tab and grid.</summary>
        Private Function ShowDetail(ByRef grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid) As frmQueryResultsV2
            ' Each call opens a new results window. Earlier windows stay open until CleanUp closes
            ' them.
            EXQL.ViewQueryDetail("Customers")
            ' Last picks the most recently opened window, which is the one just created.
            Dim results As frmQueryResultsV2 = Application.OpenForms.OfType(Of frmQueryResultsV2).Last
            ' Passing True to Find searches nested containers, since the grid is not a direct
            ' child of the form.
            grid = results.Controls.Find("DataGrid1", True).Single
            Return results
        End Function

        ' Answers the code's own dialogs as a user would: types the next of Answers into the Save As
        ' (or Open) dialog's file name, the log viewer's Find (then Copy and Email), an InputBox or
        ' password box, the proxy port or the Excel start cell, or picks that ad hoc drilldown or those
        ' rows ("0,2") of the value picker, and presses OK (after the tick, as a click would).
        Private ReadOnly Answers As New Queue(Of String)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, and modal dialogs keep pumping messages.
        ''' This lets it act while a ShowDialog call blocks the test. Ticks come every 100 ms.
        ''' </summary>
        Private WithEvents Answerer As New Timer With {.Interval = 100}
        ''' <summary>
        ''' The log viewer the timer answered, kept so the log test can check it was closed.
        ''' </summary>
        Private Viewer As Form
        Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
            ' Only modal forms with no Tag are handled. Setting Tag to "answered" stops later
            ' ticks, which can arrive before a posted click runs, from taking a second answer for
            ' the same form. ToArray snapshots the list because the clicks close forms.
            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Tag Is Nothing).ToArray()
                If f.Text = "Save As" OrElse f.Text = "Open" Then
                    ' The editable combo box is the file-name field. Dequeue throws on an empty
                    ' queue, so a test must enqueue one answer per dialog that consumes one, in
                    ' the order the dialogs appear.
                    f.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Answers.Dequeue
                    Dim save As Button = f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save" OrElse b.Text = "Open")
                    ' BeginInvoke posts the click to run after this tick returns, so the dialog
                    ' closes from its own message loop and not from inside the timer handler.
                    f.Tag = "answered" : f.BeginInvoke(Sub() save.PerformClick())
                ElseIf TypeOf f Is frmProxy Then
                    f.Controls.Find("txtProxyPort", True).Single.Text = Answers.Dequeue
                    Dim ok As Button = f.Controls.Find("btnOK", True).Single
                    f.Tag = "answered" : f.BeginInvoke(Sub() ok.PerformClick())
                ElseIf (f.GetType Is GetType(Form) OrElse TypeOf f Is MyInputDialog) AndAlso f.AcceptButton IsNot Nothing Then
                    f.Controls.OfType(Of TextBox).Single.Text = Answers.Dequeue
                    f.Tag = "answered" : f.BeginInvoke(Sub() f.AcceptButton.PerformClick())
                ElseIf TypeOf f Is frm_SelectAdHoc Then
                    ' The answer must equal an item of the list exactly, such as "BY CITY".
                    ' Otherwise nothing is selected.
                    CType(f.Controls.Find("ListBox1", True).Single, ListBox).SelectedItem = Answers.Dequeue
                    Dim ok As Button = f.Controls.Find("btn_Ok", True).Single
                    f.Tag = "answered" : f.BeginInvoke(Sub() ok.PerformClick())
                ElseIf TypeOf f Is CopyToExcel Then
                    f.Controls.Find("TextBox1", True).Single.Text = Answers.Dequeue
                    Dim ok As Button = f.Controls.Find("Button1", True).Single
                    f.Tag = "answered" : f.BeginInvoke(Sub() ok.PerformClick())
                ElseIf f.GetType.FullName = "ED_Connections.frmConnections" OrElse TypeOf f Is frmWebSearch Then
                    f.Tag = "answered" : f.BeginInvoke(Sub() f.Close())
                ElseIf TypeOf f Is AS400Login Then
                    Dim sign As String() = Answers.Dequeue.Split(","c)
                    f.Controls.Find("txt_HostName", True).Single.Text = sign(0)
                    f.Controls.Find("txt_UserID", True).Single.Text = sign(1)
                    f.Controls.Find("txt_Password", True).Single.Text = sign(2)
                    Dim ok As Button = f.Controls.Find("btn_stdLogin", True).Single
                    f.Tag = "answered" : f.BeginInvoke(Sub() ok.PerformClick())
                ElseIf TypeOf f Is LogViewer AndAlso f.Cursor Is Cursors.Default Then
                    ' Finds the next line holding that text, copies it and mails the log.
                    Viewer = f : f.Tag = "answered"
                    ' Unlike the other branches, the three buttons are clicked directly and in
                    ' order: find, then copy, then mail. Only the close is posted.
                    f.Controls.Find("txtFind", True).Single.Text = Answers.Dequeue
                    For Each b As String In {"btnFindNext", "btnCopyErrors", "btnEmailLog"}
                        CType(f.Controls.Find(b, True).Single, Button).PerformClick()
                    Next
                    f.BeginInvoke(Sub() f.Close())
                ElseIf TypeOf f Is frmSelectdataItem Then
                    Dim list As ListView = f.Controls.Find("ListView1", True).Single
                    For Each row As String In Answers.Dequeue.Split(","c)
                        ' Each comma-separated index selects one row. "0,2" selects the first and
                        ' third items.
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
                ' The results form sits in a tab page whose parent is the tab control, so it
                ' opened as a tab.
                Assert.That(results.Parent.Parent, [Is].InstanceOf(Of MdiTabControl.TabControl))
                Dim table As DataTable = grid.DataSource
                ' Three customers exist, but the grid holds only the first two by id, because
                ' NumRecsToReturn is 2.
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
                ' Pointing the dialog at the temp root keeps it from opening in the user's
                ' last-saved folder.
                dialog.InitialDirectory = docs
                Answers.Enqueue(docs & "/out.csv")
                ' Queued after the path because the delimiter prompt comes after the Save As
                ' dialog. Answers are consumed strictly in queue order.
                Answers.Enqueue(",")
                Using watch As New MessageBoxWatch
                    grid.ContextMenuStrip.Items("mnu_CSV").PerformClick()
                    ' Split on ":" keeps only the part before any colon. The two boxes must be
                    ' exactly the headings question and then the completion notice, in that order.
                    Assert.That(watch.Shown.Select(Function(b) b.Split(":"c)(0)), [Is].EqualTo({"Include headings in CSV File", "Complete"}))
                End Using
                Assert.That(File.ReadAllLines(docs & "/out.csv"), [Is].EqualTo({"1,Alice,Berlin,", "2,Bob,Paris,"}))
                ' Layout "Wide" is saved under LayoutRoot\<query>\ and picked from the list of a new results window.
                grid.Columns("name").Caption = "Customer"
                Answers.Enqueue("Wide")
                Using watch As New MessageBoxWatch
                    CType(results.Controls.Find("btnSaveLayout", True).Single, Button).PerformClick()
                    Assert.That(watch.Shown.Last, Does.StartWith("Layout Saved: "))
                End Using
                ' The layout path is LayoutRoot, then the query file name, then the layout name
                ' with .lay.
                Assert.That(File.Exists(docs & "/Layouts/Customers.EDQ/Wide.lay"))
                Using watch As New MessageBoxWatch
                    results = ShowDetail(grid)
                    ' The fresh window shows the default caption before a layout is chosen. The
                    ' change on the next lines must therefore come from the saved layout.
                    Assert.That(grid.Columns("name").Caption, [Is].EqualTo("name"))
                    ' Selecting the item loads the layout with no further click.
                    CType(results.Controls.Find("cmbLayouts", True).Single, ComboBox).SelectedItem = "Wide"
                    Assert.That(grid.Columns("name").Caption, [Is].EqualTo("Customer"))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
        End Sub

        <Test> Public Sub ResultsExportXlsPdfRtfAndSumFootersAndGroups()
            Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Nothing
            Dim results As frmQueryResultsV2
            Using watch As New MessageBoxWatch
                results = ShowDetail(grid)
                CType(results.Controls.Find("sb_Footers", True).Single, Button).PerformClick()
                ' The footer sums the id column over the two rows shown: 1 + 2 = 3.
                Assert.That(grid.Columns("id").FooterText, [Is].EqualTo("3"), "1 + 2")
                Dim sums As CheckedListBox = results.Controls.Find("lstGroupSums", True).Single
                ' The item is checked and then selected; the assert afterwards requires Sum on the
                ' id column.
                sums.SetItemChecked(sums.Items.IndexOf("id"), True)
                sums.SelectedIndex = sums.Items.IndexOf("id")
                Assert.That(grid.Columns("id").Aggregate, [Is].EqualTo(C1.Win.C1TrueDBGrid.AggregateEnum.Sum))
                Assert.That(watch.Shown, [Is].Empty)
            End Using
            Dim dialog As SaveFileDialog = results.GetType.GetField("_SaveFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(results)
            dialog.InitialDirectory = docs
            Answerer.Start()
            Try
                ' Each kind maps to menu item mnu_Export_<kind> and file out.<kind>. Each pass
                ' queues one path for the one Save As it raises.
                For Each kind As String In {"XLS", "PDF", "RTF"}
                    Answers.Enqueue(docs & "/out." & kind)
                    Using watch As New MessageBoxWatch
                        grid.ContextMenuStrip.Items("mnu_Export_" & kind).PerformClick()
                        Assert.That(watch.Shown, [Is].Empty)
                        ' Mono keeps one dialog window per SaveFileDialog: mark it unanswered for the next export.
                        CType(GetType(FileDialog).GetField("form", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), Form).Tag = Nothing
                    End Using
                Next
            Finally
                Answerer.Stop()
            End Try
            ' The XLS file is only searched for a name. PDF and RTF are also checked for their
            ' standard file headers.
            Assert.That(File.ReadAllText(docs & "/out.XLS"), Does.Contain("Alice"))
            Assert.That(File.ReadAllText(docs & "/out.PDF"), Does.StartWith("%PDF").And.Contain("Bob"))
            Assert.That(File.ReadAllText(docs & "/out.RTF"), Does.StartWith("{\rtf").And.Contain("Paris"))
        End Sub

        <Test> Public Sub DetailRowsReachTheRunningExcel()
            ' A real Excel instance driven through COM interop, with one new workbook as the
            ' target.
            Dim xl As New Microsoft.Office.Interop.Excel.Application
            xl.Workbooks.Add()
            ' Reads each cell of a range in row-major order into an array. For example, "B2:D3"
            ' gives six values: the top row, then the second.
            Dim cells = Function(a As String) Enumerable.Range(1, xl.Range(a).Count).Select(Function(k) xl.Range(a)(k).Value).ToArray()
            Using watch As New MessageBoxWatch
                ' Results window: the selected rows go to the sheet from the cell the user types.
                Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Nothing
                ShowDetail(grid)
                ' Index 1 is the second row shown, Bob in Paris.
                grid.SelectedRows.Add(1)
                ' The start cell typed into the export prompt. The row's three columns land in D10
                ' to F10.
                Answers.Enqueue("D10")
                Answerer.Start()
                Try
                    grid.ContextMenuStrip.Items("mnu_ExportToExcel").PerformClick()
                Finally
                    Answerer.Stop()
                End Try
                Assert.That(cells("D10:F10"), [Is].EqualTo({"2", "Bob", "Paris"}))
                ' EXD (every row: this syntax gets no row cap): the detail rows go through the user's exd.txt into the active cell, or a named range.
                Assert.That(EXQL.BuildDetailList("Customers", ""), Does.EndWith("exd.txt"))
                xl.Range("B2").Select()
                ' The first argument is "Y", so a heading row goes at the active cell B2 and data
                ' starts on row 3.
                Assert.That(EXQL.FillAtActiveCellEXDTXT("Y", "B2", "N"), [Is].EqualTo("4|3"))
                Assert.That(cells("B2:D3"), [Is].EqualTo({"id", "name", "city", "1", "Alice", "Berlin"}))
                ' The named range replaces a cell reference as the target.
                xl.ActiveWorkbook.Names.Add("Target", "=Sheet1!$H$5:$J$5")
                EXQL.BuildDetailList("Customers", "")
                ' With "N", no headings are written, so the first data row lands at the range's
                ' top-left cell H5.
                EXQL.FillAtActiveCellEXDTXT("N", "Target", "Y")
                Assert.That(cells("H5:J6"), [Is].EqualTo({"1", "Alice", "Berlin", "2", "Bob", "Paris"}))
                ' Appended to a table with headings: its row stays, and the data goes below it.
                xl.Range("L1:N2").Value = "keep"
                ' Both rows hold "keep". The table takes L1 as its heading row and L2 as an
                ' existing data row.
                Dim table = xl.ActiveSheet.ListObjects.Add(Microsoft.Office.Interop.Excel.XlListObjectSourceType.xlSrcRange, xl.Range("L1:N2"))
                EXQL.BuildDetailList("Customers", "")
                ' The table name is passed in upper case; the assert requires the fill to find the
                ' table anyway.
                EXQL.FillAtActiveCellEXDTXT("Y", table.Name.ToUpper, "N")
                ' The existing row stays on row 2, and the first customer follows on row 3.
                Assert.That(cells("L2:N3"), [Is].EqualTo({"keep", "keep", "keep", "1", "Alice", "Berlin"}))
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub AdHocDrillDownOpensATabAndRowColoursAndRightToLeftAreSaved()
            Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Nothing
            ' Kept so Finally can restore the drilldown list on the shared instance.
            Dim kept As EDAdHoc.DrillDown() = EXQL.TheseAdhocs.DrillDowns
            Dim j As Integer = EXQL.TheseAdhocs.AddDrillDown("By city")
            EXQL.TheseAdhocs.DrillDowns(j).DrillFromQueries = "Customers.EDQ"
            EXQL.TheseAdhocs.DrillDowns(j).DrilltoQueryName = "Customers"
            EXQL.TheseAdhocs.DrillDowns(j).ExecuteIf = ""
            ' Maps column 1 of the picked row to the parameter for customers.city in the target
            ' query.
            EXQL.TheseAdhocs.DrillDowns(j).AddColToParms(1, "Customers.EDQ|city")
            j = EXQL.TheseAdhocs.AddDrillDown("Others")
            EXQL.TheseAdhocs.DrillDowns(j).DrillFromQueries = "Customers.EDQ"
            EXQL.TheseAdhocs.DrillDowns(j).ExecuteIf = "3|Paris"
            Try
                Using watch As New MessageBoxWatch
                    Dim results As frmQueryResultsV2 = ShowDetail(grid)
                    ' Window count before the drilldown, so exactly one new window can be checked.
                    Dim tabs As Integer = Application.OpenForms.OfType(Of frmQueryResultsV2).Count
                    ' This colour is expected in the INI as ER_R, ER_G and ER_B once the window
                    ' saves it.
                    CType(results.Controls.Find("CE_Even", True).Single, DevExpress.XtraEditors.ColorEdit).Color = Drawing.Color.FromArgb(10, 20, 30)
                    ' The layout group is private, so reflection expands it.
                    results.GetType.GetField("_nbGroupGridLayouts", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(results).Expanded = True
                    CType(results.Controls.Find("sb_RTL", True).Single, Button).PerformClick()
                    Assert.That(grid.RightToLeft, [Is].EqualTo(RightToLeft.Yes))
                    ' The current row and the selection both point at Bob's row before the
                    ' drilldown runs.
                    grid.Row = 1
                    grid.SelectedRows.Add(1)
                    ' The drilldown picker's item text is in upper case, and the answer must match
                    ' it exactly.
                    Answers.Enqueue("BY CITY")
                    Answerer.Start()
                    Try
                        grid.ContextMenuStrip.Items("Mnu_AdHocDrillDown").PerformClick()
                    Finally
                        Answerer.Stop()
                    End Try
                    Assert.That(Application.OpenForms.OfType(Of frmQueryResultsV2).Count, [Is].EqualTo(tabs + 1))
                    ' The new window must carry the very same Tag object as the window drilled
                    ' from.
                    Assert.That(Application.OpenForms.OfType(Of frmQueryResultsV2).Last.Tag, [Is].SameAs(results.Tag))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
                ' A fresh cExqlINIFile reads the file, so these asserts check what reached disk,
                ' not only memory.
                Dim ini As New cExqlINIFile
                ini.LoadINI()
                Assert.That({ini.ER_R, ini.ER_G, ini.ER_B}, [Is].EqualTo({10, 20, 30}))
                Assert.That(ini.RTLRender)
            Finally
                EXQL.TheseAdhocs.DrillDowns = kept
                ' Turned back off and saved so the right-to-left setting does not carry into later
                ' windows.
                EXQL.ExqlINI.RTLRender = False
                EXQL.ExqlINI.SaveINI()
            End Try
        End Sub

        ''' <summary>A user's click on a check box or button that may lie on a tab not shown.</summary>
        Private Shared Sub UserClick(ByVal c As Control)
            ' Calls the protected OnClick directly, so the click is handled even when the control
            ' is on a tab that is not shown.
            c.GetType.GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        End Sub

        <Test> Public Sub SettingsAndProxySaveToTheIni()
            Dim settings As New frmSettings(EXQL)
            Dim find = Function(name As String) settings.Controls.Find(name, True).Single
            ' The queue order must match the prompts: three password answers for turning security
            ' on and off, then 3129 for the proxy dialog raised by UseProxy.
            Answers.Enqueue("secret")
            Answers.Enqueue("secret")
            Answers.Enqueue("secret")
            Answers.Enqueue("3129")
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    settings.Show()
                    find("txt_QueryTimeout").Text = "77"
                    find("txt_DefaultLib").Text = "QGPL"
                    find("txt_NoRecFound").Text = "0"
                    UserClick(find("chk_Secure"))
                    ' Turning security on asks for a new password, which an answer supplies.
                    Assert.That(CType(find("chk_Secure"), CheckBox).Checked, "security on with a new password")
                    UserClick(find("chk_Secure"))
                    Assert.That(CType(find("chk_Secure"), CheckBox).Checked, [Is].False, "off again with the same password")
                    UserClick(find("chk_AppSecurity"))
                    Assert.That(CType(find("chk_AppSecurity"), CheckBox).Checked, [Is].False, "application security, turned on with it, off too")
                    CType(find("chkProxy"), CheckBox).Checked = True
                    find("txtProxyAddress").Text = "proxy.local"
                    find("txtProxyPort").Text = "3128"
                    ' Save closes the settings form. If it does not, the assert message lists any
                    ' boxes shown.
                    UserClick(find("btn_Save"))
                    Assert.That(settings.IsDisposed, String.Join("; ", watch.Shown))
                    ' The proxy dialog opens with the saved proxy, and the queued answer changes
                    ' the port.
                    Assert.That(EXQL.UseProxy(), "the proxy dialog shows the saved proxy; the port is changed")
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
            Dim ini As New cExqlINIFile
            ini.LoadINI()
            ' The port reads 3129, not the 3128 typed into the settings, because the proxy
            ' dialog's answer was saved after it.
            Assert.That({ini.QueryTimeOut, ini.Proxy, ini.ProxyAddress, ini.ProxyPort, ini.CBS}, [Is].EqualTo({"77", True, "proxy.local", "3129", False}))
            Assert.That(File.Exists(ini.ExqlMast & "\QDConnections.xml"), "the next start finds the connections in " & ini.ExqlMast)
            ' No proxy for the other tests.
            GlobalDefResults.ExqlINI.Proxy = False
            EXQL.ExqlINI.Proxy = False
            EXQL.ExqlINI.SaveINI()
        End Sub

        <Test> Public Sub LogViewerFindsCopiesAndMailsTheLoggedLinesAndSmallFormsOpen()
            Dim outbox As String = docs & "/Outbox"
            ' Points the mail step at a folder, where the test can find what was sent.
            Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
            Dim last As String = "The last line " & Guid.NewGuid.ToString("N")
            GlobalDefResults.AddToErrorLog(EXQL.ExqlINI.InstalledPath, "A logged line", Diagnostics.TraceEventType.Information)
            GlobalDefResults.AddToErrorLog(EXQL.ExqlINI.InstalledPath, last, Diagnostics.TraceEventType.Information)
            ' Both lines are written to the log file straight away, before the viewer opens.
            Assert.That(File.ReadAllText(GlobalDefResults.ErrorEventLog.LogFile.DefaultFileLogWriter.FullLogFileName), Does.Contain(last), "in the file once logged")
            ' The viewer finds the first logged line by this text, copies it, and mails the log.
            Answers.Enqueue("A logged")
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    EXQL.ViewErrorLog()
                    ' Each small form is built, shown and closed once; no box may appear.
                    For Each f As Form In {New frmErrorSQL, New frmAbout, New frm_Progress(Nothing)}
                        f.Show()
                        f.Close()
                    Next
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
            ' The copy places the found entry on the clipboard as tab-separated fields.
            Assert.That(Clipboard.GetText, Does.Contain("Description:" & vbTab & "A logged line"))
            Assert.That(Viewer.IsDisposed)
            ' Exactly one file must appear in the outbox, and it must name an attachment.
            Assert.That(File.ReadAllText(Directory.GetFiles(outbox).Single), Does.Contain("Attachment: "))
        End Sub

        <Test> Public Sub FormulaAssistantPutsTheOpenedQueryAndItsParameterInTheActiveCell()
            Dim xl As New Microsoft.Office.Interop.Excel.Application
            xl.Workbooks.Add()
            xl.Range("B2").Select()
            ' The path typed into the Open dialog that sb_OpenFromFile raises.
            Answers.Enqueue(docs & "/Fabrikam Works/Executive Dash/Queries/Cities.EDQ")
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    EXQL.FormulaAssist()
                    Dim assist As frmFormulaAssist = Application.OpenForms.OfType(Of frmFormulaAssist).Single
                    CType(assist.Controls.Find("sb_OpenFromFile", True).Single, Button).PerformClick()
                    ' The cell reference that becomes the formula's parameter argument.
                    assist.Controls.Find("TextBox1", True).Single.Text = "A1"
                    CType(assist.Controls.Find("btn_PushFormula", True).Single, Button).PerformClick()
                    Assert.That(assist.IsDisposed)
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
            ' The formula names the query file and passes the cell reference unquoted as its
            ' parameter.
            Assert.That(xl.Range("B2").Formula, [Is].EqualTo("=EXQ(""Cities.EDQ"",A1)"))
        End Sub

        <Test> Public Sub ConnectionsOpenListTablesAndFieldsAndSaveAsXml()
            Dim pg As String = EXQL.TheseConnections.Connections(0).ConnectionString
            Dim tables As String() = Nothing, fields As String() = Nothing
            Using watch As New MessageBoxWatch
                ' Opening the connection adds an entry to ConnectionStringCol under the
                ' connection's name.
                EXQL.GetConnected(EXQLAction.ConnectionType.SystemDSN, pg, "PG", "")
                Dim open = EXQL.ConnectionStringCol.Cast(Of EXQLAction.cConnection2).Where(Function(c) c.ConnectionName = "PG")
                ' The state is compared as an integer, and the entry must be open.
                Assert.That(open.Single.ADODB_CN.State, [Is].EqualTo(CInt(ADODB.ObjectStateEnum.adStateOpen)))
                ' Both calls fill the arrays passed to them by reference.
                EXQL.GetAvailServerTables(tables, EXQLAction.ConnectionType.SystemDSN, pg)
                EXQL.GetServerFieldNames("customers", fields, EXQLAction.ConnectionType.SystemDSN, pg)
                Assert.That(watch.Shown, [Is].Empty)
            End Using
            Assert.That(tables, Does.Contain("customers"))
            ' The field list starts with an all-fields entry, then the columns in table order.
            Assert.That(fields, [Is].EqualTo({"*  (All Fields)", "id", "name", "city"}))
            ' Servers that can't be had here: each attempt ends in one error box and no open connection.
            Dim others As New Dictionary(Of String, EXQLAction.ConnectionType) From {
                {"ORA", EXQLAction.ConnectionType.Oracle}, {"SQL", EXQLAction.ConnectionType.SQLServer}, {"MDB", EXQLAction.ConnectionType.Access}}
            ' The names are added so GetConnected can find these connections by name.
            For Each name As String In others.Keys
                Dim i As Integer = EXQL.TheseConnections.AddConnection()
                EXQL.TheseConnections.Connections(i).Name = name
            Next
            Using watch As New MessageBoxWatch
                ' Port 9 has no listener, the SQL Server string keeps a 2-second timeout, and the
                ' .mdb file does not exist. Each attempt fails fast.
                EXQL.GetConnected(others("ORA"), "Data Source=localhost:9/XE;User Id=u;Password=p", "ORA", "")
                EXQL.GetConnected(others("SQL"), "Server=localhost,9;Database=x;User Id=u;Password=p;Connect Timeout=2", "SQL", "")
                EXQL.GetConnected(others("MDB"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & docs & "/none.mdb", "MDB", "")
                Assert.That(watch.Shown, [Is].EqualTo({"JalveMex: OK", "JalveMex: OK", "JalveMex: OK"}))
            End Using
            ' None of the failed connections may remain in the open collection.
            Assert.That(EXQL.ConnectionStringCol.Cast(Of EXQLAction.cConnection2).Select(Function(c) c.ConnectionName), Has.None.AnyOf(others.Keys.ToArray))
            ' XML save and load, then the sample connection added to the connections file.
            Using watch As New MessageBoxWatch
                EXQL.ConnetionsToXML(docs & "/copy.xml")
                ' Loaded even with no local connections file (as shared connections are).
                Dim local As String = docs & "/Fabrikam Works/Executive Dash/Application Data/QDConnections.xml"
                ' The local file is moved away to show that loading does not need it. It is moved
                ' back right after.
                File.Move(local, local & ".away")
                EXQL.XMLToConnections(docs & "/copy.xml")
                File.Move(local & ".away", local)
                ' Includes the three connections added earlier in this test, since the copy was
                ' saved after they were added.
                Assert.That(EXQL.TheseConnections.Connections.Select(Function(c) c.Name), [Is].EqualTo({"PG", "ORA", "SQL", "MDB"}))
                ' Connections not shared: the sample goes into the local file they were read from,
                ' not beside a catalog folder set elsewhere.
                Dim mast As String = EXQL.ExqlINI.ExqlMast, wasShared As Boolean = EXQL.ExqlINI.SharedConnections
                ' The catalog folder is redirected and sharing turned off for the sample call,
                ' then both are put back in Finally.
                EXQL.ExqlINI.ExqlMast = docs & "/mast"
                Directory.CreateDirectory(docs & "/mast")
                EXQL.ExqlINI.SharedConnections = False
                Try
                    EXQL.CreateSampleConnection()
                Finally
                    EXQL.ExqlINI.ExqlMast = mast
                    EXQL.ExqlINI.SharedConnections = wasShared
                End Try
                ' Nothing is written into the redirected catalog folder.
                Assert.That(File.Exists(docs & "/mast/QDConnections.xml"), [Is].False)
                ' The sample goes into the local file. After that, the instance holds only PG and
                ' the sample.
                Assert.That(EXQL.TheseConnections.Connections.Select(Function(c) c.Name), [Is].EqualTo({"PG", "Northwind"}))
                ' Reloading the local file confirms the sample was saved there with its database
                ' path.
                EXQL.XMLToConnections(local)
                Assert.That(EXQL.TheseConnections.Connections.Last.DatabaseName, Does.EndWith("Samples\Nwind.mdb"))
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub

        <Test> Public Sub SelectConnectionAndManageConnectionsOpenTheConnectionsDialog()
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    ' The online search (closed unused) readies the connections a retrieved query picks from.
                    Assert.That(EXQL.SearchOnline(), [Is].EqualTo("0"))
                    ' The filter "SystemDSN" lists only PG.
                    Dim sc As New frm_SelectConnection("SystemDSN")
                    sc.Show()
                    Dim list As ListBox = sc.Controls.Find("lb_Connections", True).Single
                    Assert.That(list.Items, [Is].EqualTo({"PG"}))
                    ' New...: 001's dialog (late-bound by ProgId) opens modal, is closed, and the list is rebuilt.
                    UserClick(sc.Controls.Find("btnNew", True).Single)
                    list.SelectedItem = "PG"
                    ' Confirms the selected name into shared state, which the next assert reads.
                    UserClick(sc.Controls.Find("SimpleButton1", True).Single)
                    Assert.That(GlobalDefResults.SelectedConnectionForQuery, [Is].EqualTo("PG"))
                    ' The Manage Connections dialog is also closed by the timer. The reloaded list
                    ' must still hold PG.
                    EXQL.ManageConnections()
                    Assert.That(EXQL.TheseConnections.Connections.Select(Function(c) c.Name), Does.Contain("PG"))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                Answerer.Stop()
            End Try
        End Sub

        <Test> Public Sub As400SignOnPromptEndsInAClearFailure()
            Dim kept As cDataConnections.cDataConnection() = EXQL.TheseConnections.Connections
            Dim i As Integer = EXQL.TheseConnections.AddConnection()
            EXQL.TheseConnections.Connections(i).Name = "AS4"
            ' The first library in this comma-separated list becomes the connection's library
            ' name, QGPL.
            EXQL.TheseConnections.Connections(i).AllLibaries = "QGPL,QSYS"
            ' The sign-on answer: host, user and password.
            Answers.Enqueue("127.0.0.1,u,p")
            Answerer.Start()
            Try
                Using watch As New MessageBoxWatch
                    ' No host, user or password in the string: the sign-on prompt asks; no iSeries answers.
                    EXQL.GetConnected(EXQLAction.ConnectionType.AS400, "Provider=IBMDA400;Data Source=;User ID=;Password=", "AS4", "")
                    ' Nothing answers on the loopback host, so the login fails.
                    Assert.That(EXQL.ValidLogin, [Is].False)
                    Assert.That(watch.Shown, [Is].EqualTo({"JalveMex: OK"}))
                End Using
                ' The library name is set from the connection even though sign-on fails.
                Assert.That(EXQL.ThisConnection.LibaryName, [Is].EqualTo("QGPL"))
                Assert.That(EXQL.ConnectionStringCol.Cast(Of EXQLAction.cConnection2).Select(Function(c) c.ConnectionName), Has.No.Member("AS4"))
            Finally
                Answerer.Stop()
                EXQL.TheseConnections.Connections = kept
            End Try
        End Sub

        <Test> Public Sub CatalogImportAndPushNeedTheJetCatalog()
            Dim was As Boolean = EXQL.ExqlINI.EnforceFileSystemView
            ' Turned off for the two calls and restored in Finally.
            EXQL.ExqlINI.EnforceFileSystemView = False
            Try
                Using watch As New MessageBoxWatch
                    ' The Jet catalog exqlmast.mdb needs OleDb, which Mono lacks: both fail at once.
                    Assert.That(Sub() EXQL.PushConnectionStringsToCatalog(), Throws.InstanceOf(Of NotImplementedException))
                    Assert.That(Sub() EXQL.ImportConnectionsFromOldDash(), Throws.InstanceOf(Of NotImplementedException))
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Finally
                EXQL.ExqlINI.EnforceFileSystemView = was
            End Try
        End Sub

        <Test> Public Sub WebFormsOpenAndTheirServerCallsFailFast()
            Using watch As New MessageBoxWatch
                ' frmWebPage and frmWebRegisterPublisher are left out: Mono's WebBrowser (no engine) throws in
                ' their first Navigate, and their error box then fails inside Mono and upsets later boxes.
                For Each f As Form In {New frmWebSearch(EXQL.ExqlINI), New frmStartup}
                    f.Show()
                    f.Close()
                Next
                ' Times the server calls below to check they fail quickly and do not wait on a
                ' timeout.
                Dim clock As Stopwatch = Stopwatch.StartNew
                ' Nothing answers the request, so Selected throws a WebException.
                Assert.That(Sub() Call New frmWebSearch(EXQL.ExqlINI).Selected("?id=1"), Throws.InstanceOf(Of WebException))
                Assert.That(EXQL.IsConnectionAvailable, [Is].False)
                ' A second lookup against the same dead port.
                EXQL.GetRegisteredUserQueryLimit()
                ' The whole block, including the lookup, must end within 10 seconds.
                Assert.That(clock.Elapsed.TotalSeconds, [Is].LessThan(10))
                ' The edition stays Evaluation after the repeated lookup.
                Assert.That(EXQL.GetLicenseType, [Is].EqualTo("Evaluation"))
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub
    End Class

End Namespace
