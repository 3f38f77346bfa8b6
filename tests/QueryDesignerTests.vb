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
            AddHandler Application.ThreadException, AddressOf Thrown
        End Sub

        ' An exception in a window's message (a paint, a click) is a failure as a message box is.
        Private Sub Thrown(sender As Object, e As ThreadExceptionEventArgs)
            Boxes.Shown.Add("Exception: " & e.Exception.Message)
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
            ' The splash takes the executable's folder, here the console runner's, for the
            ' installation; the program's files (Components\QueryTopper.bmp) lie beside the tests.
            ExqlINI.InstalledPath = TestContext.CurrentContext.TestDirectory
        End Sub

        <OneTimeTearDown> Public Sub CleanUp()
            RemoveHandler Application.ThreadException, AddressOf Thrown
            Boxes.Dispose()
            If Designer IsNot Nothing Then Designer.Close()
            Directory.Delete(docs, True)
        End Sub

        Private Function SqlBox() As String
            Return Designer.txt_Sql.Text
        End Function

        ''' <summary>
        ''' Menu > New Query: frmNewQuery on EDPG, then customers added from the TableSelector, and
        ''' two of its fields picked.
        ''' </summary>
        Private BoxesUnderTheDialog As Integer
        Private Sub NewCustomersQuery()
            Using a As New Answer("frmNewQuery", Sub(f)
                                                     BoxesUnderTheDialog = Designer.pnlLayout.Controls.OfType(Of Q_Table).Count
                                                     With CType(f, frmNewQuery)
                                                         .txtQueryName.Text = "Customers"
                                                         .lb_Connections.SelectedIndex = .lb_Connections.FindStringExact("EDPG")
                                                         .Btn_OK.PerformClick()
                                                     End With
                                                 End Sub)
                AddCustomers(AddressOf Designer.barNewQuery.PerformClick)
            End Using
            ThisQuery.AddSelectedField("customers", "name", "(none)", True, "", "Group By", QDQuery.QDTable.FieldType.TextField)
            ThisQuery.AddSelectedField("customers", "city", "(none)", True, "", "Group By", QDQuery.QDTable.FieldType.TextField)
            RefillSelectedFields(Designer)
        End Sub

        ''' <summary>
        ''' The TableSelector that Click opens, painted: customers added, then Done when it shows again.
        ''' </summary>
        Private Sub AddCustomers(ByVal Click As Action, Optional ByVal Library As String = Nothing)
            Dim Added As Boolean
            Using a As New Answer("TableSelector", Sub(f)
                                                       Dim ts As TableSelector = CType(f, TableSelector)
                                                       ts.Refresh()
                                                       If Added Then ts.Btn_cancel.PerformClick() : Return
                                                       If Library IsNot Nothing Then ts.cboLibrary.Text = Library
                                                       ts.ListBox1.SelectedIndex = ts.ListBox1.FindString("customers")
                                                       ts.btn_add.PerformClick()
                                                       Added = True
                                                   End Sub)
                Click()
            End Using
        End Sub

        ''' <summary>
        ''' The start, and Test Connection from the Connections button before any query is open.
        ''' </summary>
        <Test, Order(1)> Public Sub StartsAsEvaluationWithTheMainWindow()
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
            Assert.That(LicenseType, [Is].EqualTo("Evaluation"))
            Assert.That(Designer IsNot Nothing AndAlso Designer.Visible, "main window shown")
            Dim Status As String = ""
            Using a As New Answer("ConnectionManagement", Sub(f)
                                                              With CType(f, ConnectionManagement)
                                                                  .lb_Connections.SelectedIndex = .lb_Connections.FindStringExact("EDPG")
                                                                  .btn_TestConnection.PerformClick()
                                                                  Status = .txt_Status.Text
                                                                  .Close()
                                                              End With
                                                          End Sub)
                Designer.barConnections.PerformClick()
            End Using
            StringAssert.Contains("Found 1 tables", Status)
        End Sub

        <Test, Order(2)> Public Sub NewQueryOnALocalTableGivesRunnableSql()
            NewCustomersQuery()
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
            Assert.That(ThisConnection.Name, [Is].EqualTo("EDPG"))
            Dim Title As Label = Designer.pnlLayout.Controls.OfType(Of Q_Table).Single.Label1
            Assert.That(Title.Text, [Is].EqualTo("customers"))
            ' The title is written in white: what is drawn behind it must not be white too.
            Using b As New Drawing.Bitmap(Title.Width, Title.Height)
                Title.DrawToBitmap(b, New Drawing.Rectangle(Drawing.Point.Empty, b.Size))
                Assert.That(b.GetPixel(b.Width - 20, b.Height / 2).ToArgb, [Is].Not.EqualTo(Drawing.Color.White.ToArgb), "title bar")
            End Using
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

        ''' <summary>
        ''' Answers the windows of one kind (message boxes unless told) shown while it lives, once
        ''' they are no longer busy, as a user would: a message box with the button given, another
        ''' window with the action.
        ''' </summary>
        Private Class Answer
            Implements IDisposable
            Public ReadOnly Asked As New List(Of String)
            Private ReadOnly Answered As New List(Of Form)
            Private WithEvents Ticker As New Windows.Forms.Timer With {.Interval = 20}
            Private ReadOnly Kind As String, Reply As Action(Of Form)
            Public Sub New(ByVal Button As String)
                Me.New("MessageBoxForm", Sub(f) f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Button).PerformClick())
            End Sub
            Public Sub New(ByVal Kind As String, ByVal Reply As Action(Of Form))
                Me.Kind = Kind : Me.Reply = Reply
                If Kind = "MessageBoxForm" Then MessageBoxWatch.Answerers += 1
                Ticker.Start()
            End Sub
            Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
                For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = Kind And x.Visible And x.Cursor IsNot Cursors.WaitCursor And Not Answered.Contains(x)).ToArray()
                    Answered.Add(f) : Asked.Add(f.Text)
                    Reply(f)
                Next
            End Sub
            Public Sub Dispose() Implements IDisposable.Dispose
                Ticker.Dispose()
                If Kind = "MessageBoxForm" Then MessageBoxWatch.Answerers -= 1
            End Sub
        End Class

        ''' <summary>
        ''' ConnectionManagement: a DSN connection added, tested against EDPG, renamed and deleted,
        ''' each step saved to the connections file.
        ''' </summary>
        <Test, Order(5)> Public Sub ConnectionsAreAddedTestedEditedAndDeleted()
            Dim cm As New ConnectionManagement
            cm.Show()
            Dim Saved As Integer = cm.lb_Connections.Items.Count
            Assert.That(cm.cb_DSNName.Items, Has.Member("EDPG"))
            cm.btnClear.PerformClick()
            cm.RB_DSN.PerformClick()
            cm.txt_Name.Text = "EDPG copy" : cm.cb_DSNName.Text = "EDPG" : cm.cb_DSN_SQLSyntax.Text = "MySql"
            cm.txt_Username.Text = "edtest" : cm.txt_Password.Text = "edtest" : cm.txt_Library.Text = "public"
            cm.btn_Save.PerformClick()
            StringAssert.Contains("EDPG copy", File.ReadAllText(gConnectionsFile))
            cm.lb_Connections.SelectedIndex = cm.lb_Connections.FindStringExact("EDPG copy")
            cm.btn_TestConnection.PerformClick()
            StringAssert.Contains("DSN connection succeeded", cm.txt_Status.Text)
            StringAssert.Contains("Found 1 tables", cm.txt_Status.Text)
            cm.btn_TestConnection.PerformClick()
            cm.lb_Connections.SelectedIndex = cm.lb_Connections.FindStringExact("EDPG copy")
            cm.txt_Name.Text = "EDPG two"
            cm.btn_Save.PerformClick()
            StringAssert.Contains("EDPG two", File.ReadAllText(gConnectionsFile))
            cm.lb_Connections.SelectedIndex = cm.lb_Connections.FindStringExact("EDPG two")
            Using a As New Answer("Yes")
                cm.cmdDelete.PerformClick()
                Assert.That(a.Asked.Count, [Is].EqualTo(1))
            End Using
            StringAssert.DoesNotContain("EDPG two", File.ReadAllText(gConnectionsFile))
            Assert.That(cm.lb_Connections.Items.Count, [Is].EqualTo(Saved))
            cm.Close()
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ''' <summary>
        ''' Q_Table: a second customers box joined to the first by dropping its id on the other's id
        ''' (the handlers called as the drag calls them), the join made a left join in
        ''' frmModifyRelationship, field names refreshed, the library changed with frm_LibSelect and
        ''' the box removed again.
        ''' </summary>
        <Test, Order(6)> Public Sub TablesAreJoinedEditedRefreshedMovedAndRemoved()
            NewCustomersQuery()
            AddCustomers(AddressOf Designer.barAddTable.PerformClick)
            Dim t() As Q_Table = Designer.pnlLayout.Controls.OfType(Of Q_Table).ToArray()
            ' The press on a field fills tfpair and starts DoDragDrop, which waits for the mouse.
            tfpair = New TnFnPair With {.FieldName = "id", .TableName = t(1).Label1.Text, .TableGUID = t(1).TableID}
            tempAttachField1 = "id"
            Dim r As Drawing.Rectangle = t(0).ListBox1.RectangleToScreen(t(0).ListBox1.GetItemRectangle(t(0).ListBox1.FindStringExact("id")))
            GetType(Q_Table).GetMethod("ListBox1_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t(0), {t(0).ListBox1, New DragEventArgs(New DataObject(tfpair), 1, r.X + 2, r.Y + 2, DragDropEffects.Copy, DragDropEffects.Copy)})
            Assert.That(ThisQuery.QDRelationships.Length, [Is].EqualTo(1))
            StringAssert.Contains(".id = ", SqlBox())
            ' A drop below the last row joins nothing; data from outside a table box is refused.
            Dim below As Drawing.Point = t(0).ListBox1.PointToScreen(New Drawing.Point(5, t(0).ListBox1.ClientSize.Height - 2))
            GetType(Q_Table).GetMethod("ListBox1_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t(0), {t(0).ListBox1, New DragEventArgs(New DataObject(tfpair), 1, below.X, below.Y, DragDropEffects.Copy, DragDropEffects.Copy)})
            Assert.That(ThisQuery.QDRelationships.Length, [Is].EqualTo(1))
            Dim outside As New DragEventArgs(New DataObject("text"), 1, below.X, below.Y, DragDropEffects.Copy, DragDropEffects.Copy)
            GetType(Q_Table).GetMethod("ListBox1_DragEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t(0), {t(0).ListBox1, outside})
            Assert.That(outside.Effect, [Is].EqualTo(DragDropEffects.None))
            Dim joined As New QDQuery
            joined.AddRelationship("1", "2", "a", "b", "x", "y", "Left")
            Assert.That(joined.QDRelationships(0).JoinType, [Is].EqualTo(QDQuery.Join_Type.Left))
            ' Without its title bitmap a box still paints its title, with no error box.
            GetType(Q_Table).GetField("img", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(t(0), Nothing)
            t(0).Label1.Refresh()
            Application.DoEvents()
            SelectedRelationshipID = ThisQuery.QDRelationships(0).ID
            Dim mr As New frmModifyRelationship
            mr.Show()
            mr.rb_Left.Checked = True
            mr.btn_OK.PerformClick()
            StringAssert.Contains("LEFT", BuildSQLStatement(Designer).ToUpper)
            t(1).mnu_RefreshFieldNames.PerformClick()
            Assert.That(t(1).ListBox1.Items, Has.Member("city"))
            Assert.That(t(1).FieldType, [Is].EqualTo({QDQuery.QDTable.FieldType.Unknown, QDQuery.QDTable.FieldType.NumberField, QDQuery.QDTable.FieldType.TextField, QDQuery.QDTable.FieldType.TextField}), "types of *, id, name, city")
            Using a As New Answer("frm_LibSelect", Sub(f)
                                                        CType(f, frm_LibSelect).lb_Libraries.SelectedIndex = 0
                                                        CType(f, frm_LibSelect).btn_OK.PerformClick()
                                                    End Sub)
                t(1).mnu_ChangeLib.PerformClick()
                Assert.That(t(1).Label1.Text, [Is].EqualTo("public.customers"))
            End Using
            ' Remove Table with the mouse: a right click on the title, then the menu's last item.
            Dim p As Drawing.Point = t(1).Label1.PointToScreen(New Drawing.Point(30, 8))
            Dim Pick As New Windows.Forms.Timer With {.Interval = 300}
            AddHandler Pick.Tick, Sub()
                                      Pick.Stop()
                                      ClickAt(p + New Drawing.Size(40, 56), 1)
                                  End Sub
            Pick.Start()
            ClickAt(p, 3)
            Dim Until As Date = Now.AddSeconds(10)
            While Not t(1).IsDisposed And Now < Until
                Application.DoEvents()
            End While
            Pick.Dispose()
            Assert.That(t(1).IsDisposed, "box removed")
            Assert.That(ThisQuery.QDTables.Length, [Is].EqualTo(1))
            Assert.That(ThisQuery.QDRelationships, [Is].Null.Or.Empty)
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ''' <summary>
        ''' frmSummaryType from the main window's Summary Type button: Max for the focused field.
        ''' </summary>
        <Test, Order(7)> Public Sub SummaryTypeOfTheFocusedField()
            NewCustomersQuery()
            Designer.TreeList1.FocusedNode = Designer.TreeList1.Nodes(0)
            Using a As New Answer("frmSummaryType", Sub(f)
                                                        CType(f, frmSummaryType).rb_Max.Checked = True
                                                        CType(f, frmSummaryType).btn_Done.PerformClick()
                                                    End Sub)
                Designer.barSummaryType.PerformClick()
                Assert.That(a.Asked.Count, [Is].EqualTo(1))
            End Using
            Assert.That(ThisQuery.QDSelectedFields(0).IsSummary)
            StringAssert.Contains("MAX(", BuildEXQSQLStatement(Designer).ToUpper)
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ''' <summary>
        ''' frmBuilder: the query's tables and parameters, a table's fields, a field and a quick
        ''' button into the expression, a CASE from frm_CaseBuilder, and OK.
        ''' </summary>
        <Test, Order(8)> Public Sub BuilderMakesAnExpressionWithACase()
            ExpressionText = ""
            Dim b As New frmBuilder(True)
            b.Show()
            Assert.That(b.TreeList1.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode).Select(Function(n) CStr(n.Item(0))), [Is].EqualTo({"Tables", "Parameters"}))
            b.TreeList1.FocusedNode = b.TreeList1.Nodes(0).Nodes(0)
            Assert.That(b.lb_Values.Items, Has.Member("city"))
            b.lb_Values.SelectedItem = "city"
            GetType(frmBuilder).GetMethod("lb_Values_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {b.lb_Values, EventArgs.Empty})
            b.btn_Equals.PerformClick()
            b.txt_Expression.AppendText("'Rome'")
            Using a As New Answer("frm_CaseBuilder", Sub(f)
                                                         With CType(f, frm_CaseBuilder)
                                                             .txt_When1.Text = "city = 'Rome'" : .txt_Then.Text = "1"
                                                             .sb_AddExpression.PerformClick()
                                                             .txt_Else.Text = "0" : .sb_AddElse.PerformClick()
                                                             .sb_Done.PerformClick()
                                                         End With
                                                     End Sub)
                b.sb_CaseBuilder.PerformClick()
            End Using
            b.btn_OK.PerformClick()
            StringAssert.StartsWith("customers.city ='Rome'", ExpressionText.Trim)
            StringAssert.Contains("CASE", ExpressionText)
            StringAssert.Contains("ELSE 0", ExpressionText)
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ''' <summary>
        ''' The query saved by Menu > Save Query, then frm_DashAdHocs from the main window's Ad Hocs
        ''' button: a drilldown to it added with a condition and saved to the ad hoc file, then viewed and a
        ''' second one added with New, which starts with no condition; the designer's query kept.
        ''' </summary>
        <Test, Order(9)> Public Sub AdHocDrilldownIsAddedAndSaved()
            Directory.CreateDirectory(ExqlINI.DefaultFolderForEDQs)
            Using a As New Answer("DialogForm", Sub(f) CType(f.AcceptButton, Button).PerformClick())
                Designer.barSaveQuery.PerformClick()
            End Using
            Dim Open As QDQuery = ThisQuery
            Using a As New Answer("frm_DashAdHocs", Sub(f)
                                                       With CType(f, frm_DashAdHocs)
                                                           .sb_New.PerformClick()
                                                           .txt_AdHocName.Text = "By city"
                                                           .cbe_AdHocQueryToRun.SelectedIndex = .cbe_AdHocQueryToRun.Properties.Items.IndexOf("Customers.EDQ")
                                                           .txt_EIfColName.Text = "3" : .txt_EIfValues.Text = "Rome"
                                                           .sb_save.PerformClick()
                                                           .lst_AdhocListbox.SelectedIndex = 0
                                                           .sb_New.PerformClick()
                                                           .txt_AdHocName.Text = "All"
                                                           .cbe_AdHocQueryToRun.SelectedIndex = .cbe_AdHocQueryToRun.Properties.Items.IndexOf("Customers.EDQ")
                                                           .sb_save.PerformClick()
                                                           .sb_Done.PerformClick()
                                                       End With
                                                   End Sub)
                Designer.barAdHocs.PerformClick()
                Assert.That(a.Asked.Count, [Is].EqualTo(1))
            End Using
            ' The save's own message box, closed by the watch.
            Assert.That(Boxes.Shown, [Is].EqualTo({"Save Complete: OK", "Save Complete: OK"}))
            Boxes.Shown.Clear()
            Assert.That(EXQL.TheseAdhocs.DrillDowns.Select(Function(d) d.DrilltoQueryName & " " & d.ExecuteIf), [Is].EqualTo({"Customers.EDQ 3|Rome", "Customers.EDQ "}))
            Assert.That(ThisQuery, [Is].SameAs(Open), "the designer's query")
            StringAssert.Contains("By city", File.ReadAllText(Directory.GetFiles(ExqlINI.ExqlMast, "EDashAdHocs*.xml").Single))
        End Sub

        ''' <summary>
        ''' ExplorerView, FileListView and DirectoryTreeView on the queries folder.
        ''' </summary>
        <Test, Order(10)> Public Sub ExplorerListsTheQueries()
            Dim ev As New ExplorerView
            ev.Show()
            Assert.That(ev.lv12.Items.Cast(Of ListViewItem).Select(Function(i) i.Text), Has.Member("Customers.EDQ"))
            ev.Close()
            Dim fl As New FileListView
            fl.ShowFiles(ExqlINI.DefaultFolderForEDQs)
            Assert.That(fl.Items(0).Text, [Is].EqualTo("Customers.EDQ"))
            Assert.That(New DirectoryTreeView().Nodes(0).Text, [Is].EqualTo("Queries"))
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        <Test, Order(11)> Public Sub ReportDesignerAndAboutOpen()
            Designer.barReport.PerformClick()
            Dim rd As MyDesignForm = Application.OpenForms.OfType(Of MyDesignForm).Single
            Assert.That(rd.FileName, [Is].EqualTo(ExqlINI.DefaultFolderForEDQs & "\Customers.repx"))
            rd.Close()
            Using a As New Answer("frm_About", Sub(f) CType(f, frm_About).SimpleButton1.PerformClick())
                Designer.barAbout.PerformClick()
                StringAssert.StartsWith("Query Designer V", a.Asked.Single)
            End Using
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ''' <summary>
        ''' Menu > New Query over an open query of two tables: its boxes go before the dialog drops their connection
        ''' (left under the dialog, each repaint of theirs shows an error box).
        ''' </summary>
        <Test, Order(12)> Public Sub NewQueryOverAnOpenQueryClearsItsBoxes()
            NewCustomersQuery()
            AddCustomers(AddressOf Designer.barAddTable.PerformClick)
            NewCustomersQuery()
            Assert.That(BoxesUnderTheDialog, [Is].EqualTo(0), "boxes under the dialog")
            Assert.That(Designer.pnlLayout.Controls.OfType(Of Q_Table).Count, [Is].EqualTo(1))
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ''' <summary>
        ''' A table box paints a field's type tag TableSpacing pixels in, the spacing the start read from the ini.
        ''' </summary>
        <Test, Order(13)> Public Sub TypeTagsStartTableSpacingIn()
            Assert.That(TableSpacing, [Is].EqualTo(CInt(ExqlINI.TableSpacing)).And.GreaterThan(20))
            Dim lb As ListBox = Designer.pnlLayout.Controls.OfType(Of Q_Table).First.ListBox1
            Dim row As Drawing.Rectangle = lb.GetItemRectangle(lb.FindStringExact("city"))
            Using b As New Drawing.Bitmap(lb.Width, lb.Height)
                lb.DrawToBitmap(b, New Drawing.Rectangle(Drawing.Point.Empty, b.Size))
                Dim Back As Integer = b.GetPixel(row.Right - 2, row.Y + row.Height \ 2).ToArgb
                Dim Ink = Function(x0 As Integer, x1 As Integer) Enumerable.Range(x0, x1 - x0).Any(Function(x) Enumerable.Range(row.Y, row.Height).Any(Function(y) b.GetPixel(x, y).ToArgb <> Back))
                Assert.That(Ink(TableSpacing - 8, TableSpacing), [Is].False, "just before the tag")
                Assert.That(Ink(TableSpacing, TableSpacing + 30), "the tag")
            End Using
        End Sub

        <Runtime.InteropServices.DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(ByVal Name As IntPtr) As IntPtr
        End Function
        <Runtime.InteropServices.DllImport("libX11.so.6")> Private Shared Function XFlush(ByVal Display As IntPtr) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libXtst.so.6")> Private Shared Function XTestFakeMotionEvent(ByVal Display As IntPtr, ByVal Screen As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal Delay As ULong) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libXtst.so.6")> Private Shared Function XTestFakeButtonEvent(ByVal Display As IntPtr, ByVal Button As UInteger, ByVal Press As Boolean, ByVal Delay As ULong) As Integer
        End Function

        ''' <summary>
        ''' A click of a mouse button at a point of the screen, made by the X server (XTest) as a user's is.
        ''' </summary>
        Private Shared Sub ClickAt(ByVal p As Drawing.Point, ByVal Button As UInteger)
            Static d As IntPtr = XOpenDisplay(IntPtr.Zero)
            XTestFakeMotionEvent(d, -1, p.X, p.Y, 0)
            XTestFakeButtonEvent(d, Button, True, 0)
            XTestFakeButtonEvent(d, Button, False, 0)
            XFlush(d)
        End Sub

        <Test> Public Sub NamesThatNeedBrackets()
            Assert.That(NeedBrackets("Order Lines"))
            Assert.That(NeedBrackets("1st"))
            Assert.That(NeedBrackets("ship-to"))
            Assert.That(HasSpaces(" Lead"), [Is].False)
        End Sub

        ''' <summary>
        ''' The values Get Values lists in the Calculated Field builder for the first table's field.
        ''' </summary>
        Private Function ValuesFromTheBuilder(ByVal Field As String) As Integer
            Dim Values As Integer
            Using a As New Answer("frmBuilder", Sub(f)
                                                    With CType(f, frmBuilder)
                                                        .TreeList1.FocusedNode = .TreeList1.Nodes(0).Nodes(0)
                                                        .lb_Values.SelectedItem = Field
                                                        .sb_GetdistinctData.PerformClick()
                                                        Values = .lb_DistinctData.Items.Count
                                                        .btn_Cancel.PerformClick()
                                                    End With
                                                End Sub)
                Designer.barBuilder.PerformClick()
            End Using
            Return Values
        End Function

        ''' <summary>
        ''' Get Values on a DSN connection of the local MariaDB, after a new query and after Menu,
        ''' Open at a fresh start. The DSN type's given SQL, TRIM(CHAR(id)), gives MariaDB one
        ''' character per number.
        ''' </summary>
        <Test, Order(30)> Public Sub BuilderGetsValuesAfterANewQueryAndAfterOpen()
            Dim cm As New ConnectionManagement
            cm.Show()
            cm.btnClear.PerformClick() : cm.RB_DSN.PerformClick()
            cm.txt_Name.Text = "EDMY" : cm.cb_DSNName.Text = "EDMY" : cm.cb_DSN_SQLSyntax.Text = "MySql"
            cm.txt_Username.Text = "edtest" : cm.txt_Password.Text = "edtest" : cm.txt_Library.Text = "edtest"
            cm.btn_Save.PerformClick()
            cm.Close()
            Designer.pnlLayout.Controls.Clear()
            Dim nq As New frmNewQuery
            nq.Show()
            nq.txtQueryName.Text = "Ids"
            nq.lb_Connections.SelectedIndex = nq.lb_Connections.FindStringExact("EDMY")
            nq.Btn_OK.PerformClick()
            ThisQuery.ThisConnectionID = ThisConnection.ID ' as the main window's New Query does
            Dim ts As New TableSelector(False)
            ts.Show()
            ts.ListBox1.SelectedIndex = ts.ListBox1.FindString("customers")
            ts.btn_add.PerformClick()
            AddTabletoLayout(TempTableName, Designer)
            Assert.That(ValuesFromTheBuilder("id"), [Is].EqualTo(3))
            Dim file As String = docs & "/Ids.edq"
            QueryToXML(file)
            ValidLogin = False ' as at the program's start
            Using a As New Answer("DialogForm", Sub(f)
                                                    f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                                    f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                                End Sub)
                Designer.barOpenQuery.PerformClick()
            End Using
            Assert.That(ValuesFromTheBuilder("id"), [Is].EqualTo(3))
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ' Mouse and keys as a user gives them, through the X server (xdotool), one command at a time.
        Private Sub Xdo(ByVal ParamArray Commands() As String)
            For Each c As String In Commands
                Process.Start("xdotool", c).WaitForExit()
                For i As Integer = 1 To 10 : Application.DoEvents() : Thread.Sleep(20) : Next
            Next
        End Sub

        ''' <summary>
        ''' Cells of a row of the selected-fields grid edited as a user does: a click on the focused row's first cell
        ''' opens its editor, which Esc closes, then per cell the arrow keys to it, Enter, the text, Enter.
        ''' </summary>
        Private Sub EditRow(ByVal Row As Integer, ByVal ParamArray KeysAndTexts() As String)
            Designer.TreeList1.FocusedNode = Designer.TreeList1.Nodes(Row)
            Dim r As Drawing.Rectangle = Designer.TreeList1.RectangleToScreen(Designer.TreeList1.Nodes(Row).Bounds)
            Xdo("mousemove " & r.X + 4 & " " & r.Y + 8 & " click 1", "key Escape")
            For i As Integer = 0 To KeysAndTexts.Length - 1 Step 2
                Xdo("key " & KeysAndTexts(i) & " Return", "type """ & KeysAndTexts(i + 1) & """", "key Return")
            Next
        End Sub

        ''' <summary>
        ''' The selected-fields grid edited in place (cells in the code's order: Type, Field, Table, Group By, Sort, Sort
        ''' Order, Visible, Criteria, five Or, Alias): visibility, sort, criteria and alias are read back into the SQL by
        ''' Summary Type.
        ''' </summary>
        <Test, Order(31)> Public Sub SelectedFieldsAreEditedInTheGrid()
            NewCustomersQuery()
            EditRow(0, "Right Right Right Right Right Right", "False")
            EditRow(1, "Right Right Right Right", "Descending", "Right Right Right", "= 'Rome'", "Right Right Right Right Right Right", "town")
            Using a As New Answer("frmSummaryType", Sub(f) CType(f, frmSummaryType).btn_Done.PerformClick())
                Designer.barSummaryType.PerformClick()
            End Using
            Dim sql As String = SqlBox()
            StringAssert.DoesNotContain("customers.name", sql.Substring(0, sql.IndexOf("FROM")))
            StringAssert.Contains("customers.city AS town", sql)
            StringAssert.Contains("customers.city = 'Rome'", sql)
            StringAssert.Contains("ORDER BY customers.city DESC", sql)
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
        End Sub

        ''' <summary>
        ''' A table picked in TableSelector with a library (schema) gets its fields in its box.
        ''' </summary>
        <Test, Order(32)> Public Sub TablePickedWithALibraryListsItsFields()
            NewCustomersQuery()
            AddCustomers(AddressOf Designer.barAddTable.PerformClick, "public")
            Dim t As Q_Table = Designer.pnlLayout.Controls.OfType(Of Q_Table).Single(Function(b) b.Label1.Text = "public.customers")
            Assert.That(t.ListBox1.Items, Has.Member("city"))
            LastLib = ""
            Assert.That(Boxes.Shown, [Is].Empty, "message boxes")
            ' A SQL Server name without its database part: the error is shown and the status form hidden.
            Dim kept As QueryDesigner.cDataConnections.cDatabaseType = ThisConnection.DatabaseType
            ThisConnection.DatabaseType = QueryDesigner.cDataConnections.cDatabaseType.SQLServer
            Try
                GetServerFieldNames("dbo.customers")
            Finally
                ThisConnection.DatabaseType = kept
            End Try
            Application.DoEvents()
            Assert.That(Application.OpenForms.OfType(Of SQLTranslatorStatus).Where(Function(f) f.Visible), [Is].Empty, "status form")
            Assert.That(Boxes.Shown, [Is].EqualTo({"QueryDesigner: OK"}), "the error box")
            Boxes.Shown.Clear()
            ' An AS400 summary query keeps the last character of its FROM part.
            Assert.That(ParseSummary("SELECT" & vbCrLf & "  A, (SUM(B))" & vbCrLf & "  FROM  T"), Does.EndWith("  FROM  T"))
        End Sub
    End Class

End Namespace
