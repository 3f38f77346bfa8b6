Imports System.IO
Imports System.Xml.Serialization
Imports System.Runtime.ExceptionServices
Imports NUnit.Framework
Imports JalveMex
Imports ED_Connections

Namespace Tests

    ''' <summary>
    ''' 001's Connection Management window, opened as its callers open it (New + ShowDialog) on a
    ''' fresh Common Documents tree whose QDConnections.xml the test lays down. The window's jobs
    ''' are driven through its controls; message boxes are recorded by title and answered or closed.
    ''' The database tests need /tmp/dbsetup.sh (PostgreSQL DSN EDPG, user/password edtest).
    ''' </summary>
    <TestFixture> Public Class ConnectionsTests
        ''' <summary>
        ''' docs is a GUID-named temporary Common Documents root, so runs never share files; xmlFile
        ''' is the connections file inside it that SeedConnections rewrites before each test and
        ''' Saved reads back afterwards.
        ''' </summary>
        Private docs, xmlFile As String
        ''' <summary>
        ''' Titles of the message boxes Run's timer met, in order; tests compare the whole list, so
        ''' a box nobody expected fails the test.
        ''' </summary>
        Private Boxes As List(Of String)
        ''' <summary>
        ''' Captions of buttons to press in the coming message boxes, used first in, first out; a
        ''' box with no matching queued caption is closed instead and the caption stays queued.
        ''' </summary>
        Private Answers As Queue(Of String)
        ''' <summary>
        ''' Text of the log window, captured by Run's timer as the window opens; Nothing when no log
        ''' window was opened.
        ''' </summary>
        Private LogText As String
        ''' <summary>
        ''' One-shot handler for the next dialog that is neither a message box nor the log; Run
        ''' clears it before calling it, so a later dialog is closed unless the handler or the job
        ''' sets it again.
        ''' </summary>
        Private OnDialog As Action(Of Form)
        ''' <summary>
        ''' Titles of the dialogs that were handed to OnDialog, in order.
        ''' </summary>
        Private Dialogs As List(Of String)

        ''' <summary>
        ''' Runs once per fixture: the variable must point at the temporary tree before any window
        ''' opens, and the Application Data folder must exist before SeedConnections writes
        ''' QDConnections.xml into it.
        ''' </summary>
        <OneTimeSetUp> Public Sub FreshFolders()
            docs = Path.Combine(Path.GetTempPath(), "edcn-" & Guid.NewGuid.ToString("N"))
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", docs)
            Directory.CreateDirectory(docs & "/Fabrikam Works/Executive Dash/Application Data")
            xmlFile = docs & "/Fabrikam Works/Executive Dash/Application Data/QDConnections.xml"
        End Sub

        <OneTimeTearDown> Public Sub CleanUp()
            ' The recursive delete also removes what tests add under docs, such as the second
            ' connections file and the rewritten exql.ini.
            Directory.Delete(docs, True)
        End Sub

        ''' <summary>
        ''' Each test starts from the shipped exql.ini (laid down again when missing) and two saved
        ''' connections: an iSeries (OLE DB) one and a DSN one.
        ''' </summary>
        <SetUp> Public Sub SeedConnections()
            ' File.Delete does nothing when the file is missing; removing the ini undoes settings
            ' a previous test changed, such as ExQLMast being repointed when another connections
            ' file is opened.
            File.Delete(docs & "/Fabrikam Works/Executive Dash/exql.ini")
            Dim cns As New cDataConnections
            ' Two AddConnection calls create indexes 0 and 1, which the With blocks below then
            ' fill.
            cns.AddConnection() : cns.AddConnection()
            With cns.Connections(0)
                .Name = "Seed iSeries" : .DatabaseType = cDataConnections.cDatabaseType.AS400
                .ServerName = "as400host" : .LibaryName = "LIB1" : .AllLibaries = "LIB1" : .UserName = "u" : .Password = "p"
            End With
            With cns.Connections(1)
                .Name = "Seed DSN" : .DatabaseType = cDataConnections.cDatabaseType.SystemDSN
                ' Same DSN and credentials as the database tests use, so the saved DSN connection
                ' can reach the database.
                .SYSTEMDSN = "EDPG" : .DatabaseName = "EDPG" : .UserName = "edtest" : .Password = "edtest"
            End With
            ' StreamWriter replaces the whole file, so every test starts from exactly these two
            ' connections even after a test deleted, renamed or added some.
            Using w As New StreamWriter(xmlFile)
                Call New XmlSerializer(GetType(cDataConnections)).Serialize(w, cns)
            End Using
            ' Capture state is reset after seeding; a test that needs OnDialog sets it in its own
            ' body, before calling Run.
            Boxes = New List(Of String) : Answers = New Queue(Of String) : LogText = Nothing : OnDialog = Nothing : Dialogs = New List(Of String)
        End Sub

        ''' <summary>
        ''' A file saved with no connections deserializes with Connections Nothing, so this returns
        ''' an empty array instead; callers can then use Length, Single or an Is.Empty check without
        ''' a null test.
        ''' </summary>
        Private Shared Function Saved(ByVal file As String) As cDataConnections.cDataConnection()
            Using r As New StreamReader(file)
                Dim cns As cDataConnections = New XmlSerializer(GetType(cDataConnections)).Deserialize(r)
                If cns.Connections Is Nothing Then Return New cDataConnections.cDataConnection() {}
                Return cns.Connections
            End Using
        End Function

        ''' <summary>
        ''' Find with True searches nested panels too; Single throws when the name is missing or
        ''' found twice, so a renamed control fails the test at once.
        ''' </summary>
        Private Shared Function C(Of T As Control)(ByVal f As Form, ByVal name As String) As T
            Return DirectCast(f.Controls.Find(name, True).Single, T)
        End Function

        ''' <summary>The type buttons are DevExpress CheckButtons, read late-bound.</summary>
        Private Shared Function IsChecked(ByVal f As Form, ByVal name As String) As Boolean
            ' CObj makes the Checked read late-bound, so the tests need no compile-time reference
            ' to the button's type.
            Return CObj(C(Of Control)(f, name)).Checked
        End Function

        ''' <summary>
        ''' Opens the window modally, runs the job once it is shown, then closes it. Every other
        ''' window that opens meanwhile is handled by a timer: a message box is recorded by title and
        ''' answered with the next of Answers (else closed), the log window's text is kept, and any
        ''' other dialog goes to OnDialog (else is closed).
        ''' </summary>
        Private Sub Run(ByVal job As Action(Of Form))
            ' The job runs inside the Shown handler, within ShowDialog's message loop; an
            ' exception there is kept and rethrown only after the window has closed.
            Dim failure As Exception = Nothing
            ' A 100 ms Interval with a Tick event is a Windows Forms timer, which ticks on the UI
            ' thread; it keeps firing inside ShowDialog and inside any nested modal loop a button
            ' click opens.
            Using f As New frmConnections, t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       ' ToArray takes a snapshot first, because closing a form
                                       ' during the loop would change OpenForms.
                                       For Each o As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If o Is f Then Continue For
                                           ' Message boxes are recognised by the name of their
                                           ' runtime type, not by a type reference.
                                           If o.GetType.Name = "MessageBoxForm" Then
                                               Boxes.Add(o.Text)
                                               Dim answer As Button = Nothing
                                               ' Peek rather than Dequeue: the answer is used up
                                               ' only once a button with that caption is found; the
                                               ' & accelerator marker is stripped, so "Yes" also
                                               ' matches "&Yes".
                                               If Answers.Count > 0 Then answer = o.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answers.Peek)
                                               ' Example: DeletesAfterConfirmation queues "No", so
                                               ' the first Delete box gets No pressed and the list
                                               ' keeps its two items.
                                               If answer IsNot Nothing Then Answers.Dequeue() : answer.PerformClick() Else o.Close()
                                           ElseIf TypeOf o Is frmLog Then
                                               ' The text is read before Close, while the log's
                                               ' txtLog control still exists.
                                               LogText = C(Of RichTextBox)(o, "txtLog").Text
                                               o.Close()
                                           ElseIf OnDialog IsNot Nothing Then
                                               Dialogs.Add(o.Text)
                                               ' OnDialog is cleared before the call, so a dialog
                                               ' the handler leaves open is closed on the next tick
                                               ' rather than handled twice.
                                               Dim d = OnDialog : OnDialog = Nothing : d(o)
                                           Else
                                               ' Closing every other window ensures no unexpected
                                               ' dialog can leave the job blocked in a nested modal
                                               ' loop.
                                               o.Close()
                                           End If
                                       Next
                                   End Sub
                ' Shown fires once the modal loop is running, so the job's PerformClick calls act
                ' on a displayed window and the dialogs they open are serviced by the timer.
                AddHandler f.Shown, Sub()
                                        Try
                                            job(f)
                                        Catch ex As Exception
                                            failure = ex
                                        End Try
                                        ' When the job ended with Exit the window is already
                                        ' hidden; otherwise it is closed here so that ShowDialog
                                        ' returns.
                                        If f.Visible Then f.Close()
                                    End Sub
                t.Start()
                ' The window has to end with DialogResult.OK, whether Exit or the Close above
                ' ended it.
                Assert.That(f.ShowDialog(), [Is].EqualTo(DialogResult.OK))
            End Using
            ' Rethrowing through ExceptionDispatchInfo keeps the original stack trace, so a failed
            ' assertion inside the job is reported where it happened, after Using has disposed the
            ' window and the timer.
            If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        End Sub

        ''' <summary>
        ''' Fills a new DSN connection the way a user would: New clears the panel, the DSN type
        ''' button chooses it, and the same password goes into both boxes so the confirmation check
        ''' passes.
        ''' </summary>
        Private Shared Sub NewDSN(ByVal f As Form, ByVal name As String, ByVal dsn As String, ByVal pwd As String)
            C(Of Button)(f, "btnNew").PerformClick()
            ' The type choosers are clicked as Buttons here; their checked state is read through
            ' IsChecked.
            C(Of Button)(f, "chkDSN").PerformClick()
            C(Of TextBox)(f, "txtDSNConnectionName").Text = name
            C(Of ComboBox)(f, "cboDSN").Text = dsn
            C(Of TextBox)(f, "txtDSNUsername").Text = "edtest"
            C(Of MaskedTextBox)(f, "txtDSNPwd").Text = pwd
            C(Of MaskedTextBox)(f, "txtDSNPwdConfirm").Text = pwd
        End Sub

        <Test> Public Sub OpensWithTheSavedConnectionsAndExits()
            Run(Sub(f)
                    Dim lst = C(Of ListBox)(f, "lstConnections")
                    Assert.That(lst.Items.Cast(Of Object).Select(Function(i) i.ToString), [Is].EqualTo({"Seed iSeries", "Seed DSN"}))
                    Dim exitButton = C(Of Button)(f, "btnExit")
                    ' A font with different metrics makes the laid-out panel too short, which
                    ' pushes Exit below its parent's bottom.
                    Assert.That(exitButton.Bottom, [Is].LessThanOrEqualTo(exitButton.Parent.Height), "Exit inside its panel: the form's Calibri needs its metric twin Carlito")
                    exitButton.PerformClick()
                    Assert.That(f.Visible, [Is].False)
                End Sub)
            ' Leaving without changes raises no prompt and leaves both seeds in the file.
            Assert.That(Boxes, [Is].Empty)
            Assert.That(Saved(xmlFile).Length, [Is].EqualTo(2))
        End Sub

        <Test> Public Sub SavesATypedConnectionAndReadsItBack()
            ' With no connections file the window opens with an empty list, and Save creates the
            ' file.
            File.Delete(xmlFile) ' the first connection of a new installation
            Run(Sub(f)
                    NewDSN(f, "Postgres", "EDPG", "edtest")
                    Assert.That(C(Of ComboBox)(f, "cboDSN").Items, Does.Contain("EDPG").And.Contain("EDMY"), "DSNs of /etc/odbc.ini")
                    C(Of Button)(f, "btnSave").PerformClick()
                    Assert.That(C(Of ListBox)(f, "lstConnections").SelectedItem.ToString, [Is].EqualTo("Postgres"))
                    Assert.That(C(Of TextBox)(f, "txtDSNConnectionName").Text, [Is].EqualTo("Postgres"), "reloaded after save")
                End Sub)
            Dim cn = Saved(xmlFile).Single(Function(x) x.Name = "Postgres")
            Assert.That(cn.DatabaseType, [Is].EqualTo(cDataConnections.cDatabaseType.SystemDSN))
            Assert.That(cn.SYSTEMDSN, [Is].EqualTo("EDPG"))
            ' Built from NewDSN's inputs: DSN from cboDSN, UID from the fixed user name and PWD
            ' from the password, each ended by a semicolon.
            Assert.That(cn.ConnectionString, [Is].EqualTo("DSN=EDPG;UID=edtest;PWD=edtest;"))
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub PickingASavedConnectionReloadsItsPanel()
            Run(Sub(f)
                    Dim lst = C(Of ListBox)(f, "lstConnections")
                    ' Setting SelectedIndex runs the list's selection handling straight away, so
                    ' the reloaded panel can be checked on the next line.
                    lst.SelectedIndex = 0
                    Assert.That(C(Of Panel)(f, "pnlISeries").Visible And IsChecked(f, "chkIseries"))
                    Assert.That(C(Of TextBox)(f, "txtISHost").Text, [Is].EqualTo("as400host"))
                    Assert.That(C(Of RadioButton)(f, "radISOLEDB").Checked)
                    Assert.That(C(Of Control)(f, "chkDSN").Enabled, [Is].False, "a saved connection keeps its type")
                    lst.SelectedIndex = 1
                    Assert.That(C(Of Panel)(f, "pnlDSN").Visible And Not C(Of Panel)(f, "pnlISeries").Visible)
                    Assert.That(C(Of ComboBox)(f, "cboDSN").Text, [Is].EqualTo("EDPG"))
                End Sub)
        End Sub

        <Test> Public Sub NewConnectionKeepsNothingOfTheOneSavedBefore()
            Run(Sub(f)
                    NewDSN(f, "MariaDB", "EDMY", "edtest")
                    ' Index 4 is the syntax entry that the assertion after Run reads back as
                    ' cSyntaxType.MySql.
                    C(Of ComboBox)(f, "cboDSNSyntax").SelectedIndex = 4
                    C(Of Button)(f, "btnSave").PerformClick()
                    ' A new connection after a save must start blank; the Oracle connection saved
                    ' next must not inherit the syntax chosen above.
                    C(Of Button)(f, "btnNew").PerformClick()
                    C(Of Button)(f, "chkOracle").PerformClick()
                    For Each box In {"txtOracleConnectionName", "txtOracleHost", "txtOracleSID", "txtOracleUsername", "txtOraclePort"}
                        ' Every box, the connection name included, gets "ora", which is the name
                        ' the assertion after Run looks up.
                        C(Of TextBox)(f, box).Text = "ora"
                    Next
                    C(Of Button)(f, "btnSave").PerformClick()
                End Sub)
            Assert.That(Saved(xmlFile).Single(Function(x) x.Name = "MariaDB").Syntaxtype, [Is].EqualTo(cDataConnections.cSyntaxType.MySql))
            Assert.That(Saved(xmlFile).Single(Function(x) x.Name = "ora").Syntaxtype, [Is].Not.EqualTo(cDataConnections.cSyntaxType.MySql))
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub DeletesAfterConfirmation()
            Run(Sub(f)
                    Dim lst = C(Of ListBox)(f, "lstConnections")
                    lst.SelectedIndex = 1
                    ' Answers are queued before each click, because the confirmation opens inside
                    ' PerformClick and the timer answers it there: No keeps 2 items, then Yes, Yes
                    ' leave 1 and 0; each later Delete relies on a row still being selected.
                    Answers.Enqueue("No")
                    C(Of Button)(f, "btnDelete").PerformClick()
                    Assert.That(lst.Items.Count, [Is].EqualTo(2))
                    Answers.Enqueue("Yes")
                    C(Of Button)(f, "btnDelete").PerformClick()
                    Assert.That(lst.Items.Count, [Is].EqualTo(1))
                    Answers.Enqueue("Yes")
                    C(Of Button)(f, "btnDelete").PerformClick()
                    Assert.That(lst.Items.Count, [Is].EqualTo(0))
                End Sub)
            Assert.That(Boxes, [Is].EqualTo({"Delete Connection", "Delete Connection", "Delete Connection"}))
            ' After the last delete the file has no connections, and Saved turns that into an
            ' empty array.
            Assert.That(Saved(xmlFile), [Is].Empty)
        End Sub

        <Test> Public Sub ISeriesOverOdbcIsSavedAndReloadedAsISeriesODBC()
            Run(Sub(f)
                    C(Of Button)(f, "btnNew").PerformClick()
                    C(Of Button)(f, "chkIseries").PerformClick()
                    Assert.That(C(Of Panel)(f, "pnlISeries").Visible)
                    C(Of TextBox)(f, "txtISConnectionName").Text = "Over ODBC"
                    C(Of TextBox)(f, "txtISHost").Text = "as400host"
                    C(Of Button)(f, "btnSave").PerformClick()
                    ' The two items are the seeds; the incomplete connection is refused without
                    ' any message box, as the final Boxes check confirms.
                    Assert.That(C(Of ListBox)(f, "lstConnections").Items.Count, [Is].EqualTo(2), "username and library are required")
                    C(Of TextBox)(f, "txtISUsername").Text = "u"
                    C(Of TextBox)(f, "txtISLibrary").Text = "LIB1"
                    ' The ODBC option is the only difference from an OLE DB iSeries connection;
                    ' the assertion after Run reads it back as iSeriesODBC.
                    C(Of RadioButton)(f, "radISODBC").Checked = True
                    C(Of Button)(f, "btnSave").PerformClick()
                    Assert.That(C(Of RadioButton)(f, "radISODBC").Checked, "reloaded as ODBC")
                End Sub)
            Assert.That(Saved(xmlFile).Single(Function(x) x.Name = "Over ODBC").DatabaseType, [Is].EqualTo(cDataConnections.cDatabaseType.iSeriesODBC))
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub ExitAsksToSaveAChangedConnection()
            Run(Sub(f)
                    C(Of ListBox)(f, "lstConnections").SelectedIndex = 1
                    C(Of TextBox)(f, "txtDSNConnectionName").Text = "Renamed"
                    ' Exit on an edited connection asks whether to save; Yes saves it, and the
                    ' rename keeps the second position, as the assertion below shows.
                    Answers.Enqueue("Yes")
                    C(Of Button)(f, "btnExit").PerformClick()
                End Sub)
            Assert.That(Boxes, [Is].EqualTo({"Connection Changed"}))
            Assert.That(Saved(xmlFile).Select(Function(x) x.Name), [Is].EqualTo({"Seed iSeries", "Renamed"}))
        End Sub

        <Test> Public Sub TestReachesPostgreSQLThroughTheDSN()
            Run(Sub(f)
                    NewDSN(f, "Postgres", "EDPG", "edtest")
                    C(Of Button)(f, "btnTest").PerformClick()
                    ' A result image with the log button still hidden marks a successful
                    ' connection.
                    Assert.That(C(Of PictureBox)(f, "picTestResult").Image, [Is].Not.Null)
                    Assert.That(C(Of Button)(f, "btnLog").Visible, [Is].False, "no failure logged")
                End Sub)
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub WrongPasswordFailsWithTheReasonInTheLog()
            Run(Sub(f)
                    NewDSN(f, "Postgres", "EDPG", "wrong")
                    C(Of Button)(f, "btnTest").PerformClick()
                    Assert.That(C(Of Button)(f, "btnLog").Visible, "failure shown")
                    C(Of Button)(f, "btnLog").PerformClick()
                End Sub)
            ' The log holds the full connection string, password included, and the driver's
            ' reason, which mentions the password.
            Assert.That(LogText, Does.Contain("DSN=EDPG;UID=edtest;PWD=wrong;").And.Contain("password"))
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub OpeningAnotherConnectionsFileMakesItTheOneSavedTo()
            ' The copy gives the second file the same two seeds, so its last entry can only be
            ' MariaDB if the save went to it.
            Dim other = docs & "/other/QDConnections.xml"
            Directory.CreateDirectory(docs & "/other")
            File.Copy(xmlFile, other, True)
            Dim before = File.ReadAllText(xmlFile)
            OnDialog = Sub(d)
                           ' The file-name box is the dialog's only ComboBox that starts empty;
                           ' the full path is typed there before Open is pressed.
                           d.Controls.OfType(Of ComboBox).First(Function(x) x.Text = "").Text = other
                           d.Controls.OfType(Of Button).First(Function(x) x.Text = "Open").PerformClick()
                       End Sub
            ' The second pass presses Open without typing anything, relying on the dialog to
            ' reopen at the file shown.
            Dim again As Action(Of Form) = Sub(d) d.Controls.OfType(Of Button).First(Function(x) x.Text = "Open").PerformClick()
            Run(Sub(f)
                    For Each pick In {OnDialog, again}  ' opened again, the dialog starts in the folder of the file shown
                        OnDialog = pick
                        ' The ribbon is reached late-bound through CObj; every item captioned
                        ' QDConnections.xml is clicked, and each pass expects one Open dialog, so
                        ' Dialogs ends with two.
                        For Each item In CObj(f).Ribbon.Items
                            If item.Caption = "QDConnections.xml" Then item.PerformClick()
                        Next
                    Next
                    NewDSN(f, "MariaDB", "EDMY", "edtest")
                    C(Of Button)(f, "btnSave").PerformClick()
                    C(Of Button)(f, "btnTest").PerformClick()
                    Assert.That(C(Of Button)(f, "btnLog").Visible, [Is].False, "MariaDB reached through EDMY")
                    C(Of Button)(f, "btnExit").PerformClick()
                End Sub)
            Assert.That(Dialogs, [Is].EqualTo({"Open", "Open"}))
            Assert.That(Saved(other).Last.Name, [Is].EqualTo("MariaDB"))
            Assert.That(File.ReadAllText(xmlFile), [Is].EqualTo(before), "the first file is left alone")
            ' Opening another file also repoints ExQLMast in the product's exql.ini at that file's
            ' folder.
            Assert.That(File.ReadAllText(docs & "/Fabrikam Works/Executive Dash/exql.ini"), Does.Contain("ExQLMast=" & docs & "/other"))
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub ISeriesTestPromptsForLoginThenLogsWhyItFails()
            OnDialog = Sub(d)
                           ' The Login dialog's user name replaces the saved one ("u"), so the log
                           ' shows User ID=other.
                           C(Of TextBox)(d, "txt_UserID").Text = "other"
                           C(Of Button)(d, "btnLogin").PerformClick()
                       End Sub
            Run(Sub(f)
                    C(Of ListBox)(f, "lstConnections").SelectedIndex = 0
                    ' With the prompt option on, Test asks for credentials first, which opens the
                    ' Login dialog handled by OnDialog.
                    C(Of CheckBox)(f, "chkISPromptInput").Checked = True
                    C(Of Button)(f, "btnTest").PerformClick()
                    C(Of Button)(f, "btnLog").PerformClick()
                End Sub)
            Assert.That(Dialogs, [Is].EqualTo({"Login"}))
            Assert.That(LogText, Does.Contain("Provider=IBMDA400").And.Contain("User ID=other"))
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub OracleMultiOrgSetsThePostSqlAndTheTestLogsWhyItFails()
            OnDialog = Sub(d)
                           ' The Multi-Org dialog has exactly one TextBox; its value is quoted
                           ' into the SET_CLIENT_INFO call asserted below.
                           d.Controls.OfType(Of TextBox).Single.Text = "204"
                           d.Controls.OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
                       End Sub
            Run(Sub(f)
                    C(Of Button)(f, "btnNew").PerformClick()
                    C(Of Button)(f, "chkOracle").PerformClick()
                    For Each box In {"txtOracleConnectionName", "txtOracleHost", "txtOracleSID", "txtOracleUsername"}
                        C(Of TextBox)(f, box).Text = "ora"
                    Next
                    ' The numeric port ends up in the logged connection string as (PORT=1521).
                    C(Of TextBox)(f, "txtOraclePort").Text = "1521"
                    C(Of Button)(f, "btnOracleMultiOrg").PerformClick()
                    Assert.That(C(Of TextBox)(f, "txtOraclePostSQL").Text, [Is].EqualTo("call dbms_application_INFO.SET_CLIENT_INFO('204')"))
                    C(Of Button)(f, "btnTest").PerformClick()
                    Assert.That(C(Of Button)(f, "btnLog").Visible, "failure shown")
                    C(Of Button)(f, "btnLog").PerformClick()
                End Sub)
            Assert.That(Dialogs, [Is].EqualTo({"Multi-Org Set ID"}))
            Assert.That(LogText, Does.StartWith("Connection string:").And.Contain("(PORT=1521)"))
            Assert.That(Boxes, [Is].Empty)
        End Sub

        <Test> Public Sub SqlServerWithoutAServerListsNoDatabasesAndLogsWhyItFails()
            Run(Sub(f)
                    C(Of Button)(f, "btnNew").PerformClick()
                    C(Of Button)(f, "chkSQLServer").PerformClick()
                    C(Of TextBox)(f, "txtSQLConnectionName").Text = "sql"
                    ' The host text is copied verbatim into Data Source, so the extra key reaches
                    ' the connection string, as the assertion after Run shows.
                    C(Of TextBox)(f, "txtSQLHost").Text = "localhost;Connect Timeout=1"  ' Mono's SqlClient retries for the whole timeout
                    C(Of TextBox)(f, "txtSQLUsername").Text = "sa"
                    Dim dbs = C(Of ComboBox)(f, "cboDatasource")
                    ' Dropping down the list makes the window fetch the server's databases; with
                    ' no server reachable it stays empty and no message box appears.
                    dbs.DroppedDown = True
                    Assert.That(dbs.Items, [Is].Empty)
                    dbs.Text = "master"
                    C(Of Button)(f, "btnTest").PerformClick()
                    Assert.That(C(Of Button)(f, "btnLog").Visible, "failure shown")
                    C(Of Button)(f, "btnLog").PerformClick()
                End Sub)
            Assert.That(LogText, Does.StartWith("Connection string:").And.Contain("Data Source=localhost;Connect Timeout=1;Initial Catalog=master;User ID=sa;"))
            Assert.That(Boxes, [Is].Empty)
        End Sub

    End Class

End Namespace
