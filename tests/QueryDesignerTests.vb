Imports System.Data.Odbc
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization
Imports NUnit.Framework
Imports JalveMex
Imports QueryDesigner
Imports QueryDesigner.GlobalVariables

Namespace Tests

    ''' <summary>
    ''' 006's designer started as the splash starts it (licence check first, the licence server
    ''' unreachable here), then a query on the local PostgreSQL through the ODBC DSN EDPG: a table
    ''' added from the database, fields picked, SQL built, saved and opened as .edq.
    ''' </summary>
    <TestFixture> Public Class QueryDesignerTests
        Private docs, product As String
        Private Designer As RibbonForm2
        Private Boxes As MessageBoxWatch

        <OneTimeSetUp> Public Sub StartBehindTheLicenceCheck()
            docs = Path.Combine(Path.GetTempPath(), "edqd-" & Guid.NewGuid.ToString("N"))
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", docs)
            product = docs & "/Fabrikam Works/Executive Dash"
            Directory.CreateDirectory(product & "/Application Data")
            Dim cns As New QueryDesigner.cDataConnections
            Dim i As Integer = cns.AddConnection()
            With cns.Connections(i)
                .ID = "edpg" : .Name = "EDPG" : .DatabaseType = QueryDesigner.cDataConnections.cDatabaseType.SystemDSN
                .SYSTEMDSN = "EDPG" : .UserName = "edtest" : .Password = "edtest" : .LibaryName = "public" : .AllLibaries = "public"
            End With
            Using w As New StreamWriter(product & "/Application Data/QDConnections.xml")
                Call New XmlSerializer(GetType(QueryDesigner.cDataConnections)).Serialize(w, cns)
            End Using
            StartAsTheSplashDoes()
        End Sub

        ' Apart, so the designer's globals are first touched after COMMON_DOCUMENTS is set.
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub StartAsTheSplashDoes()
            Boxes = New MessageBoxWatch
            Dim Splash As New SplashScreen2009
            Splash.Show()
            Dim Until As Date = Now.AddSeconds(60)
            While DesignerForm Is Nothing And Now < Until
                Application.DoEvents()
                Thread.Sleep(20)
            End While
            Designer = DesignerForm
        End Sub

        <OneTimeTearDown> Public Sub CleanUp()
            Boxes.Dispose()
            If Designer IsNot Nothing Then Designer.Close()
            Directory.Delete(docs, True)
        End Sub

        Private Function SqlBox() As String
            Return Designer.txt_Sql.Text
        End Function

        ''' <summary>
        ''' frmNewQuery on EDPG, TableSelector listing the database's tables, customers added to the
        ''' layout and two of its fields picked.
        ''' </summary>
        Private Sub NewCustomersQuery()
            Dim nq As New frmNewQuery
            nq.Show()
            nq.txtQueryName.Text = "Customers"
            nq.lb_Connections.SelectedIndex = nq.lb_Connections.FindStringExact("EDPG")
            nq.Btn_OK.PerformClick()
            Dim ts As New TableSelector(False)
            ts.Show()
            ts.ListBox1.SelectedIndex = ts.ListBox1.FindString("customers")
            ts.btn_add.PerformClick()
            AddTabletoLayout(TempTableName, Designer)
            ThisQuery.AddSelectedField(TempTableName, "name", "(none)", True, "", "Group By", QDQuery.QDTable.FieldType.TextField)
            ThisQuery.AddSelectedField(TempTableName, "city", "(none)", True, "", "Group By", QDQuery.QDTable.FieldType.TextField)
            RefillSelectedFields(Designer)
        End Sub

        <Test, Order(1)> Public Sub StartsAsEvaluationWithTheMainWindow()
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
            Assert.That(LicenseType, [Is].EqualTo("Evaluation"))
            Assert.That(Designer IsNot Nothing AndAlso Designer.Visible, "main window shown")
        End Sub

        <Test, Order(2)> Public Sub NewQueryOnALocalTableGivesRunnableSql()
            NewCustomersQuery()
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
            Assert.That(ThisConnection.Name, [Is].EqualTo("EDPG"))
            Assert.That(Designer.pnlLayout.Controls.OfType(Of Q_Table).Single.Label1.Text, [Is].EqualTo(TempTableName))
            Dim sql As String = SqlBox()
            StringAssert.Contains("name", sql)
            StringAssert.Contains("customers", sql)
            Using cn As New OdbcConnection("DSN=EDPG;UID=edtest;PWD=edtest"), da As New OdbcDataAdapter(sql, cn)
                Dim dt As New DataTable
                da.Fill(dt)
                Assert.That(dt.Rows.Count, [Is].EqualTo(3))
                Assert.That(dt.Columns.Count, [Is].EqualTo(2))
            End Using
        End Sub

        <Test, Order(3)> Public Sub SavedQueryOpensWithTheSameSql()
            Dim sql As String = SqlBox()
            Dim file As String = docs & "/Customers.edq"
            QueryToXML(file)
            ThisQuery = New QDQuery
            XMLToQuery(file)
            Assert.That(ThisQuery.QueryTitle, [Is].EqualTo("Customers"))
            Assert.That(BuildSQLStatement(Designer), [Is].EqualTo(sql))
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        <Test, Order(4)> Public Sub CriteriaAndSummaryGoIntoTheSql()
            ThisQuery.QDSelectedFields(1).QDFieldCriteria = {New QDQuery.QDCriteria("= 'Berlin'")}
            StringAssert.Contains("WHERE", BuildSQLStatement(Designer))
            StringAssert.Contains("'Berlin'", SqlBox())
            ThisQuery.QDSelectedFields(0).IsSummary = True
            ThisQuery.QDSelectedFields(0).SummaryFunction = QDQuery.SummaryType.Count
            StringAssert.Contains("COUNT(", BuildEXQSQLStatement(Designer))
        End Sub

        <Test> Public Sub NamesThatNeedBrackets()
            Assert.That(NeedBrackets("Order Lines"))
            Assert.That(NeedBrackets("1st"))
            Assert.That(NeedBrackets("ship-to"))
            Assert.That(HasSpaces(" Lead"), [Is].False)
        End Sub
    End Class

End Namespace
