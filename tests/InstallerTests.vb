Imports System.Collections
Imports System.Configuration.Install
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports NUnit.Framework

Namespace Tests

    ''' <summary>
    ''' 004's EDInstaller1.Install run as installutil runs it, on an install folder laid out as the setup leaves
    ''' it, with Common Documents (COMMON_DOCUMENTS, read by the shell32 stand-in) in a temp folder; then 002's
    ''' welcome window on the installed product.
    ''' </summary>
    <TestFixture> Public Class InstallerTests
        ''' <summary>
        ''' root holds everything the fixture creates; inst keeps a trailing slash because paths are
        ''' built by concatenation; sharedDocs keeps the caller's COMMON_DOCUMENTS, and excelKey the
        ''' registry path, both undone in CleanUp.
        ''' </summary>
        Private root, docs, inst, product, excelKey, sharedDocs As String

        ''' <summary>
        ''' The install runs once for the fixture; tests read its result, and some run Install again
        ''' over it.
        ''' </summary>
        <OneTimeSetUp> Public Sub LayOutAndInstall()
            root = Path.Combine(Path.GetTempPath(), "edinst-" & Guid.NewGuid.ToString("N"))
            docs = root & "/docs"
            inst = root & "/setup/"
            ' Another fixture sets the same variable, so its value is saved here and restored in
            ' CleanUp.
            sharedDocs = Environment.GetEnvironmentVariable("COMMON_DOCUMENTS")
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", docs)
            For Each d As String In {"Components", "Application Data", "Samples"}
                Directory.CreateDirectory(inst & d)
            Next
            ' The ini shipped in the test output's Components folder is the one the installer
            ' starts from.
            File.Copy(Path.Combine(TestContext.CurrentContext.TestDirectory, "Components", "EXQL.ini"), inst & "Components/EXQL.ini")
            ' Placeholder files whose later places are asserted: the report ends in Application
            ' Data, the query in Queries, and the .xla in Excel's Library folder.
            File.WriteAllText(inst & "Application Data/Report.repx", "")
            File.WriteAllText(inst & "Samples/Demo.edq", "<Query />")
            File.WriteAllText(inst & "JalveMex.xla", "add-in")
            File.WriteAllText(inst & "JalveMex.dll", "")
            ' Excel's keys as an Excel install leaves them: its program folder (with Library\) and the Options key.
            Directory.CreateDirectory(root & "/Office/Library")
            ' The key's default value is EXCEL.EXE's path; the add-in is expected in the Library
            ' folder beside it.
            Registry.LocalMachine.CreateSubKey("Software\Classes\ExcelWorksheet\Protocol\StdFileEditing\Server").SetValue("", root & "/Office\EXCEL.EXE")
            ' The Options key depends on the version the Excel object reports, so the test creates
            ' the same key the installer writes its OPEN value under.
            excelKey = "Software\Microsoft\Office\" & CreateObject("Excel.Application").Version & "\Excel\Options"
            Registry.CurrentUser.CreateSubKey(excelKey)
            ' The installer's resource manager provides the company and product names, so the
            ' product folder is derived just as the installer derives it.
            Dim rm As Resources.ResourceManager = Install().rm
            product = docs & "/" & rm.GetString("Company_Name") & "/" & rm.GetString("ProductName")
        End Sub

        <OneTimeTearDown> Public Sub CleanUp()
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", sharedDocs)
            ' DeleteValue with False raises no error when OPEN is absent; the key itself stays.
            Registry.CurrentUser.OpenSubKey(excelKey, True).DeleteValue("OPEN", False)
            Directory.Delete(root, True)
        End Sub

        ''' <summary>
        ''' A fresh installer each call, with instloc pointing at the setup folder; the watch fails
        ''' the call if the install shows any message box.
        ''' </summary>
        Private Function Install() As ClassLibrary1.EDInstaller1
            Dim installer As New ClassLibrary1.EDInstaller1
            installer.Context = New InstallContext
            installer.Context.Parameters("instloc") = inst
            Using watch As New MessageBoxWatch
                installer.Install(New Hashtable)
                Assert.That(watch.Shown, [Is].Empty)
            End Using
            Return installer
        End Function

        <Test> Public Sub InstallLaysOutFoldersIniAddinAndLog()
            For Each d As String In {"Queries", "Application Data", "Components", "Samples", "Layouts"}
                Assert.That(Directory.Exists(Path.Combine(product, d)), d)
            Next
            Assert.That(File.Exists(product & "/Queries/Demo.edq"))
            Assert.That(File.Exists(product & "/Application Data/Report.repx"))
            Dim ini As String = File.ReadAllText(product & "/exql.ini")
            ' The values are backslash paths ending in the folder name; \r?\n accepts either line
            ' ending.
            StringAssert.IsMatch("DefaultFolderForEDQs=.*\\Queries\r?\n", ini)
            StringAssert.IsMatch("ExQLMast=.*\\Application Data\r?\n", ini)
            StringAssert.IsMatch("LayoutRoot=.*\\Application Data\r?\n", ini)
            StringAssert.Contains("OnlineTimeout=5", ini)
            Assert.That(File.Exists(root & "/Office/Library/JalveMex.xla"))
            ' The OPEN value ends with the quoted path of the .xla, hence the closing double
            ' quote.
            StringAssert.EndsWith("JalveMex.xla""", CStr(Registry.CurrentUser.OpenSubKey(excelKey).GetValue("OPEN")))
            StringAssert.StartsWith("Installation completed", File.ReadAllLines(inst & "InstallLog.txt").Last())
            ' The lower-case comparison finds every exql.ini whatever its case; exactly one,
            ' spelled in lower case, may exist.
            Assert.AreEqual({"exql.ini"}, Directory.GetFiles(product).Select(Function(f) Path.GetFileName(f)).Where(Function(f) f.ToLower = "exql.ini"), "one ini, the programs' own")
        End Sub

        ' An upgrade over an older ini that lacks later keys (DetailFirstWarning...) keeps what the ini held.
        <Test> Public Sub UpgradeKeepsTheSettingsOfAnOlderIni()
            ' The older ini, with CRLF line ends, lacks later keys; Install runs over it and must
            ' keep these four values.
            File.WriteAllText(product & "/exql.ini", "[MiscSettings]" & vbCrLf & "ProxyAddress=proxy.local" & vbCrLf & "OnlineTimeout=30" & vbCrLf & "[SignOn]" & vbCrLf & "HostName=as400host" & vbCrLf & "UserID=bob" & vbCrLf)
            Install()
            Assert.That(File.ReadAllText(product & "/exql.ini"), Does.Contain("ProxyAddress=proxy.local").And.Contain("OnlineTimeout=30").And.Contain("HostName=as400host").And.Contain("UserID=bob"))
        End Sub

        <Test> Public Sub ReinstallUpdatesPersonalSettings()
            Dim settings As New JalveMex.PersonalSettings With {.OnlineWebLocation = "old"}
            settings.Save(product & "/user_PersonalSettings.xml")
            Install()
            settings = JalveMex.SerializableData.Load(product & "/user_PersonalSettings.xml", GetType(JalveMex.PersonalSettings))
            ' A reinstall replaces the saved web location with the installer's own value.
            Assert.AreEqual("http://www.online-host.example/library/", settings.OnlineWebLocation)
        End Sub

        ' Finish as shown after a refused registration: the ini is written, and the unregistered
        ' user is offered to cancel the installation.
        <Test> Public Sub WelcomeFinishWritesIni()
            Using watch As New MessageBoxWatch, welcome As New ED_Welcome.frmWelcome
                welcome.Show()
                Dim finish As Control = welcome.Controls.Find("btnFinish", True)(0)
                ' Finish is made visible directly, since the window shows it only after a
                ' registration outcome.
                finish.Visible = True
                CType(finish, Button).PerformClick()
                ' The only message box expected is the offer to an unregistered user, whose text
                ' begins "Register:".
                Assert.That(watch.Shown.Single(), Does.StartWith("Register:"))
            End Using
            Dim ini As String = File.ReadAllText(product & "/exql.ini")
            StringAssert.Contains("ERP=Northwind", ini)
            StringAssert.IsMatch("LayoutRoot=.*Executive Dash\\Application Data\r?\n", ini)
        End Sub

        ' Load adds the "Northwind" sample to the connections file kept beside the ini's ExqlMast, once.
        <Test> Public Sub WelcomeLoadAddsNorthwindConnection()
            Dim xmlFile As String = product & "/Application Data/QDConnections.xml"
            Dim cns As New JalveMex.cDataConnections
            ' One existing connection, so the check after both loads can tell whether the sample
            ' was added after it and only once.
            Dim first As Integer = cns.AddConnection()
            cns.Connections(first).Name = "Sales"
            Dim xml As New Xml.Serialization.XmlSerializer(GetType(JalveMex.cDataConnections))
            Using w As New StreamWriter(xmlFile)
                xml.Serialize(w, cns)
            End Using
            ' Two loads of the window: the first adds the sample, the second must find it and add
            ' nothing.
            For run As Integer = 1 To 2
                Using watch As New MessageBoxWatch, welcome As New ED_Welcome.frmWelcome
                    welcome.Show()
                    Assert.That(watch.Shown, [Is].Empty)
                End Using
            Next
            Using r As New StreamReader(xmlFile)
                cns = xml.Deserialize(r)
            End Using
            Assert.AreEqual({"Sales", "Northwind"}, cns.Connections.Select(Function(c) c.Name))
            StringAssert.EndsWith("Samples\Nwind.mdb", cns.Connections(1).DatabaseName)
        End Sub

        ' The window keeps its designed layout under Carlito: Mono draws no caption on a flat button under 23 px.
        <Test> Public Sub WelcomeButtonsShowTheirCaptions()
            Using watch As New MessageBoxWatch, welcome As New ED_Welcome.frmWelcome
                welcome.Show()
                For Each name As String In {"btnFinish", "btnRegistration", "btnCreateConnections", "btnQueryLocation"}
                    Dim b As Control = welcome.Controls.Find(name, True)(0)
                    Using bmp As New Drawing.Bitmap(b.Width, b.Height)
                        b.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, b.Width, b.Height))
                        ' Pixels darker than 0.6 brightness are counted inside a 3-pixel inset,
                        ' which skips the border; x runs from 3 to Width-4, so any dark pixel
                        ' there means a caption was drawn.
                        Dim ink = From x In Enumerable.Range(3, b.Width - 6) From y In Enumerable.Range(3, b.Height - 6) Where bmp.GetPixel(x, y).GetBrightness < 0.6
                        Assert.That(ink.Count, [Is].GreaterThan(0), name)
                    End Using
                Next
            End Using
        End Sub

        ' Registration refused (the stand-in never registers): Finish is offered, connections and query location stay shut.
        <Test> Public Sub WelcomeRefusedRegistrationShowsOnlyFinish()
            Using watch As New MessageBoxWatch, welcome As New ED_Welcome.frmWelcome, closer As New Timer With {.Interval = 100}
                welcome.Show()
                ' Every 100 ms, closes any form titled "Register" other than the welcome window,
                ' so the registration dialog opened by the click ends and PerformClick returns.
                AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Text = "Register" AndAlso f IsNot welcome).ToList().ForEach(Sub(f) f.Close())
                closer.Start()
                CType(welcome.Controls.Find("btnRegistration", True)(0), Button).PerformClick()
                Assert.That(welcome.Controls.Find("btnFinish", True)(0).Visible)
                Assert.That(welcome.Controls.Find("btnCreateConnections", True)(0).Enabled, [Is].False)
                Assert.That(welcome.Controls.Find("btnQueryLocation", True)(0).Enabled, [Is].False)
                Assert.That(welcome.blnRegistered, [Is].False)
                Assert.That(watch.Shown, [Is].Empty)
            End Using
        End Sub
    End Class
End Namespace
