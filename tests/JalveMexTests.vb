Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml.Serialization
Imports NUnit.Framework
Imports JalveMex

Namespace Tests

    ''' <summary>
    ''' 005's EXQLAction start-up on a fresh Common Documents tree (COMMON_DOCUMENTS, read by the shell32
    ''' stand-in) holding only the connections and ad hoc queries the test lays down; and rules the jobs rest on.
    ''' </summary>
    <TestFixture> Public Class JalveMexTests
        ''' <summary>
        ''' docs is this run's temporary Common Documents root; product is the program's folder
        ''' under it, where every file the tests read or write lies.
        ''' </summary>
        Private docs, product As String
        Private EXQL As EXQLAction
        ''' <summary>
        ''' Message boxes recorded while EXQLAction was being built; StartUpRunsToTheEnd expects the
        ''' list to be empty.
        ''' </summary>
        Private StartBoxes As List(Of String)

        <OneTimeSetUp> Public Sub StartOnFreshFolders()
            ' A GUID in the folder name keeps runs apart, so the start-up finds no files from an
            ' earlier run.
            docs = Path.Combine(Path.GetTempPath(), "edjm-" & Guid.NewGuid.ToString("N"))
            ' Set before EXQLAction is built, because its start-up locates the documents tree
            ' through COMMON_DOCUMENTS.
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", docs)
            product = docs & "/Fabrikam Works/Executive Dash"
            Directory.CreateDirectory(product & "/Application Data")
            Dim cns As New cDataConnections
            Dim i As Integer = cns.AddConnection()
            With cns.Connections(i)
                .Name = "Demo"
                .DatabaseType = cDataConnections.cDatabaseType.SystemDSN
                .SYSTEMDSN = "demo"
            End With
            ' StartUpRunsToTheEnd expects to read this file back as exactly one connection, Demo,
            ' in TheseConnections.
            Save(cns, product & "/Application Data/QDConnections.xml")
            Dim adhocs As New EDAdHoc
            adhocs.AddDrillDown("Orders by region")
            Save(adhocs, product & "/Application Data/EDashAdHocs_FS.xml")
            ' The constructor runs inside the watch so that any message box from the start-up is
            ' recorded; Shown is taken before End Using disposes the watch.
            Using watch As New MessageBoxWatch
                EXQL = New EXQLAction
                StartBoxes = watch.Shown
            End Using
        End Sub

        <OneTimeTearDown> Public Sub CleanUp()
            ' Recursive, so files the start-up laid down, such as exql.ini and the personal
            ' settings, go too.
            Directory.Delete(docs, True)
        End Sub

        ''' <summary>
        ''' Serializes by the object's runtime type; the StreamWriter overwrites any existing file.
        ''' </summary>
        Private Shared Sub Save(ByVal o As Object, ByVal file As String)
            Using w As New StreamWriter(file)
                Call New XmlSerializer(o.GetType).Serialize(w, o)
            End Using
        End Sub

        ''' <summary>
        ''' Checks state left by the one-time setup, which builds EXQLAction once for the whole
        ''' fixture.
        ''' </summary>
        <Test> Public Sub StartUpRunsToTheEnd()
            Assert.That(StartBoxes, [Is].Empty, "message boxes")
            Assert.That(File.Exists(product & "/exql.ini"), "exql.ini laid down from Components")
            Assert.That(File.Exists(product & "/" & Environment.UserName & "_PersonalSettings.xml"), "personal settings of this machine's user")
            Assert.That(EXQL.TheseConnections.Connections.Single.Name, [Is].EqualTo("Demo"))
            Assert.That(EXQL.TheseAdhocs.DrillDowns.Single.DrillDownName, [Is].EqualTo("Orders by region"))
        End Sub

        <Test> Public Sub ConnectionStringFollowsTypeAndSyntax()
            ' Traces the cases: the default syntax gives UID and PWD; SQLServer syntax gives User
            ' ID and Password; an empty password leaves only DSN=demo with no semicolon; the
            ' SQLServer type strips the brackets from [Sales] and adds no Password part; MySQL
            ' gives Nothing.
            Dim cn As New cDataConnections.cDataConnection With {.DatabaseType = cDataConnections.cDatabaseType.SystemDSN, .SYSTEMDSN = "demo", .UserName = "u", .Password = "p"}
            Assert.That(cn.ConnectionString, [Is].EqualTo("DSN=demo;UID=u;PWD=p;"))
            cn.Syntaxtype = cDataConnections.cSyntaxType.SQLServer
            Assert.That(cn.ConnectionString, [Is].EqualTo("DSN=demo;User ID=u;Password=p;"))
            cn.Password = ""
            Assert.That(cn.ConnectionString, [Is].EqualTo("DSN=demo"))
            cn.DatabaseType = cDataConnections.cDatabaseType.SQLServer
            cn.Datasource = "srv"
            cn.Catalog = "[Sales]"
            Assert.That(cn.ConnectionString, [Is].EqualTo("Data Source=srv;Initial Catalog=Sales;User ID=u;"))
            cn.DatabaseType = cDataConnections.cDatabaseType.MySQL
            Assert.That(cn.ConnectionString, [Is].Null)
        End Sub

        <Test> Public Sub IniSettingsRoundTrip()
            Dim file As String = docs & "/round.ini"
            ' The test edits a copy so that exql.ini stays unchanged for the other tests.
            IO.File.Copy(product & "/exql.ini", file)
            Dim ini As New cExqlINIFile
            ini.LoadINI(file)
            ini.QueryTimeOut = "300"
            ini.ERP = "SAP"
            ini.SaveINI(file)
            Dim again As New cExqlINIFile
            again.LoadINI(file)
            Assert.That(again.QueryTimeOut, [Is].EqualTo("300"))
            Assert.That(again.ERP, [Is].EqualTo("SAP"))
            ' Settings the test never set must survive the save and reload with their values, True
            ' and False.
            Assert.That(again.EnforceFileSystemView, [Is].True)
            Assert.That(again.LicByPass, [Is].False)
        End Sub

        <Test> Public Sub OfflineEvaluationRefusesAThirdUniqueQuery()
            ' The licence server is a closed port on this machine: the request fails at once.
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            ' Port 0 lets the system pick a free port. Stopping the listener leaves that port
            ' closed, so a connection to it is refused at once instead of timing out.
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
            listener.Stop()
            Dim settingsFile As String = product & "/" & Environment.UserName & "_PersonalSettings.xml"
            ' Loads the personal settings file the start-up wrote and points its web location at
            ' the closed port.
            Dim settings As PersonalSettings = SerializableData.Load(settingsFile, GetType(PersonalSettings))
            settings.OnlineWebLocation = "http://127.0.0.1:" & port & "/"
            settings.Save(settingsFile)
            Dim watch As New Stopwatch
            watch.Start()
            EXQL.GetRegisteredUserQueryLimit()
            ' The five-second bound checks that the failed request returns promptly.
            Assert.That(watch.Elapsed.TotalSeconds, [Is].LessThan(5))
            Assert.That(EXQL.GetLicenseType, [Is].EqualTo("Evaluation"))
            Assert.That(EXQL.IsConnectionAvailable, [Is].False)
            ' False means the query may run. Repeating First is still allowed, so only distinct
            ' names count, two so far.
            Assert.That(EXQL.CheckUniqueQueryCount("First"), [Is].False)
            Assert.That(EXQL.CheckUniqueQueryCount("Second"), [Is].False)
            Assert.That(EXQL.CheckUniqueQueryCount("First"), [Is].False, "a query already run is not counted again")
            ' The third unique query is refused with the code's upgrade question, answered by closing it.
            Using boxes As New MessageBoxWatch
                ' True means refused. A fresh watch records the upgrade box that the refusal
                ' shows.
                Assert.That(EXQL.CheckUniqueQueryCount("Third"), [Is].True)
                Assert.That(boxes.Shown.Single, Does.StartWith("Upgrade Today"))
            End Using
        End Sub
    End Class

End Namespace
