' Loads and saves the ad hoc query list, the saved data connections and single query definitions
' as XML through XmlSerializer, and keeps the Access master catalog in step with those
' connections. The constructor drives start-up: it reads the per-user settings file, loads the
' catalog unless the file-system view is enforced, picks the connections file from the
' shared-connections switch, then fills the shared TheseAdhocs and TheseConnections objects.
' ChangeandUpgradeExqlMast needs its steps in order: load connections, add catalog columns, merge
' old catalog connections, then write them back. Every save rewrites the whole file from the
' in-memory object, so a load must come before any edit meant to keep existing entries.
Imports System.Data.sqlClient
Imports ADODB
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Management

Namespace JalveMex
Partial Public Class EXQLAction

    ''' <summary>
    ''' Settings source for every path and switch used below (ExqlMast, InstalledPath,
    ''' EnforceFileSystemView, SharedConnections, DefaultFolderForEDQs); the constructor reads it
    ''' before it builds any file name.
    ''' </summary>
    Public ExqlINI As New cExqlINIFile
    #Region " Declarations"

    Public DT As New DataTable
    Public ParmsDT As New DataTable
    Public ThisConnection As New cConnection2
    Public ConnectionStringCol As New QConnectionsCollection
    Public CurrentlyRunningQueries As New cls_QueryCollection
    Public Executingsummary As Boolean = False
    Public AddToMDITabYN As Boolean = False
    Public HideNavPanel As Boolean = False
    Public RunningFromExcel As Boolean = True
    Private gUserName As String = ""
    Public DebugStartUp As Boolean = False
    Private ShowEventsInExcel As Boolean = False
    ''' <summary>
    ''' Field initialisers run before the constructor body, so a missing or unreadable Language.dll
    ''' beside the executable makes New throw before its Try block can catch anything.
    ''' </summary>
    Public rm As New System.Resources.ResourceManager("Language.English", System.Reflection.Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\Language.dll"))
    Private cntmp As New ADODB.Connection

#End Region 'All the Variables

#Region " EXQLAction New() Procedure"

    Public Sub New()
        Try
            If DebugStartUp Then MsgBox("Welcome", MsgBoxStyle.Information, "E-Dash Starting!")

            'Set up the public/community settings.
            GetPublicFolder()

            Dim My1Version As System.Version
            If DebugStartUp Then MsgBox("Setting List Separator", MsgBoxStyle.Information, "E-Dash Starting!")
            gListSeparator = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator()

            If DebugStartUp Then MsgBox("GetExecutingAssembly Version", MsgBoxStyle.Information, "E-Dash Starting!")
            My1Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            gVersion = "V" & My1Version.Major & "R" & My1Version.Minor & "M" & My1Version.Build


            If DebugStartUp Then MsgBox("Calling Disconnect all", MsgBoxStyle.Information, "E-Dash Starting!")

            DisconnectAll()
            GetCurrentUser()
            GlobalDefResults.SSPersonalFile = GlobalDefResults.gPublicDocumentsPath & "\" + rm.GetString("Company_Name") + "\" + rm.GetString("ProductName") + "\" + CurrentUser + "_PersonalSettings.xml"
            GlobalDefResults.SSPersonalIni = SerializableData.Load(GlobalDefResults.SSPersonalFile, GetType(PersonalSettings))

            If GlobalDefResults.SSPersonalIni.OnlineWebLocation = "" Then
                GlobalDefResults.SSPersonalIni.OnlineWebLocation = "http://www.online-library.example/automation/"

            End If
            ' Saving straight after filling in the default web location persists it, so the next
            ' start reads a non-empty value.
            GlobalDefResults.SSPersonalIni.Save(GlobalDefResults.SSPersonalFile)
            tempSSPersonalSettings = GlobalDefResults.SSPersonalIni
            ' The same EnforceFileSystemView switch gates all Access catalog work in this file;
            ' when it is set, the catalog is never opened.
            If Not ExqlINI.EnforceFileSystemView Then
                If DebugStartUp Then MsgBox("Call to Load Catalog", MsgBoxStyle.Information, rm.GetString("ProductName") & " Starting!")
                LoadCatalog()
            End If
            ' gConnectionsFile is fixed here once; ReloadConnections and the old-catalog import
            ' later read and write this same file.
            If ExqlINI.SharedConnections Then
                gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
            Else
                gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
            End If

            If DebugStartUp Then MsgBox("Call XMLToAdhoc", MsgBoxStyle.Information, rm.GetString("ProductName") & " Starting!")
            ' The ad hoc file is chosen by StartInFileSystemView, a different switch from the
            ' EnforceFileSystemView that gated the catalog load above.
            LoadAdhocQueries()


            If DebugStartUp Then MsgBox("Call XMLToConnections", MsgBoxStyle.Information, rm.GetString("ProductName") & " Starting!")
            XMLToConnections(gConnectionsFile)
            ' Security data is loaded only when ASPath is set; an empty path skips it.
            If Not ExqlINI.ASPath = "" Then
                If DebugStartUp Then MsgBox("Call LoadSecurity", MsgBoxStyle.Information, rm.GetString("ProductName") & " Starting!")
                AS_GlobalDefinitions.LoadSecurity(ExqlINI.ASPath)
            End If
            ' An empty timeout is replaced with "5" and written to the INI at once, so this repair
            ' happens only on the first start that finds it empty.
            If ExqlINI.OnlineTimeout.Length < 1 Then
                ExqlINI.OnlineTimeout = "5"
                ExqlINI.SaveINI()
            End If


            If GlobalDefResults.UniqueQueriesCollection Is Nothing Then GlobalDefResults.UniqueQueriesCollection = New Specialized.StringCollection
        Catch ex As Exception
            ' A failure in any step above skips every later step, yet the object is still created,
            ' with whatever state had been loaded so far.
            MsgBox("Error creating EXQLAction" & vbCrLf & ex.Message)
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error creating EXQLAction" & vbCrLf & ex.Message, TraceEventType.Information)
        End Try
    End Sub
    ''' <summary>
    ''' LoadAdhocQueries and SaveAdhocs pick between the same two file names by the same switch, so
    ''' a save goes to the file last loaded unless StartInFileSystemView changed in between.
    ''' </summary>
    Public Sub LoadAdhocQueries()
        If ExqlINI.StartInFileSystemView Then
            XMLToAdhocs(ExqlINI.ExqlMast & "\EDashAdHocs_FS.xml")
        Else
            XMLToAdhocs(ExqlINI.ExqlMast & "\EDashAdHocs.xml")
        End If
    End Sub

    ''' <summary>
    ''' Adds four TEXT(255) columns to exqlMAST that PushConnectionStringsToCatalog later fills,
    ''' keyed by SQLConnectionName.
    ''' </summary>
    Private Sub UpgradeCatalogMasterMDB()

        'Alter the Catalog DB for new Text files in Support of the community based documentation.

        If Not ExqlINI.EnforceFileSystemView Then
            Dim connMast As New OleDbConnection
            Dim sql As String = ""
            Dim adapterMast As OleDbDataAdapter
            Dim cmdMast As New OleDbCommand

            'open the master catalog.
            connMast.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=CATALOG_PASSWORD"
            ' A failure to open the catalog is raised to the caller; only statements after the On
            ' Error line are skipped on error.
            connMast.Open()


            cmdMast.Connection = connMast

            cmdMast.CommandText = "ALTER TABLE exqlMAST ADD COLUMN SQLQueryFileName TEXT(255)"
            'so that if it fails, it fails and we don't halt the execution here.
            On Error Resume Next
            ' With errors resumed, an ALTER that fails, for instance because the column already
            ' exists, is passed over and the next one still runs, so the upgrade can be repeated.
            cmdMast.ExecuteNonQuery()
            cmdMast.CommandText = "ALTER TABLE exqlMAST ADD COLUMN SQLQueryConnectionString TEXT(255)"
            cmdMast.ExecuteNonQuery()
            cmdMast.CommandText = "ALTER TABLE exqlMAST ADD COLUMN SQLConnectionName TEXT(255)"
            cmdMast.ExecuteNonQuery()
            cmdMast.CommandText = "ALTER TABLE exqlMAST ADD COLUMN FromWebService TEXT(255)"
            cmdMast.ExecuteNonQuery()

            cmdMast = Nothing
            adapterMast = Nothing
            'and finally close our connections
            connMast.Close()
        Else
        End If
    End Sub
    Public Sub MaintainQueries()
    End Sub


    ''' <summary>
    ''' Works on the connections file under the installed path whatever SharedConnections says, and
    ''' loads it first so the import can skip names that already exist.
    ''' </summary>
    Public Sub ChangeandUpgradeExqlMast()
        'need to make table changes in the exqlMAST table
        ExqlINI.LoadINI()
        gConnectionsFile = ExqlINI.installed & "\Application Data\QDConnections.xml"
        XMLToConnections(ExqlINI.installed & "\Application Data\QDConnections.xml")
        UpgradeCatalogMasterMDB()
        ImportConnectionsFromOldDash()
        ' Runs even when the import could not read the old table, writing back whatever was loaded
        ' at the start.
        ConnetionsToXML(gConnectionsFile)
    End Sub

    Public Sub ImportConnectionsFromOldDash()
        'This subroutine is used to import the connections from the old Exql/Dash catalog
        Dim ConnMast As OleDbConnection
        Dim Command As OleDbCommand
        Dim Adapter As OleDbDataAdapter
        Dim dt As DataTable
        Dim rowsadded As Integer = 0
        Dim RecordError As Boolean = False
        If Not ExqlINI.EnforceFileSystemView Then
            ConnMast = New OleDbConnection
            Command = New OleDbCommand

            dt = New DataTable

            'open the master catalog and read the old connections.
            ConnMast.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=CATALOG_PASSWORD"
            Command.CommandText = "SELECT ConnectionName,ConnectionType,Prompt,DataSource,UserID,UserPW,DefaultDatabase,DatabasePW FROM Connections order by ConnectionName"
            Command.Connection = ConnMast
            ' Opening sits outside the Try, so a missing or locked catalog raises to the caller;
            ' only a failed read sets RecordError.
            ConnMast.open()
            Try
                dt.Rows.Clear()
                Adapter = New OleDbDataAdapter(Command)
                Adapter.Fill(dt)
            Catch ex As Exception
                RecordError = True
            End Try
            Adapter = Nothing
            Command = Nothing
            ConnMast.Close()
            ' On a read failure nothing is merged, saved or pushed to the catalog.
            If Not RecordError Then
                For Each dr As DataRow In dt.Rows
                    Dim NotInCurrent As Boolean = True
                    If Not TheseConnections.Connections Is Nothing Then
                        'if the connection name is already present, we don't want to do anything.
                        For i As Integer = 0 To If(TheseConnections.Connections Is Nothing, -1, TheseConnections.Connections.GetUpperBound(0))
                            ' Comparison ignores case: an old "SALES" entry is skipped when
                            ' "Sales" already exists.
                            If TheseConnections.Connections(i).Name.ToUpper = UCase(dr("ConnectionName")) Then
                                NotInCurrent = False
                            End If
                        Next
                    End If
                    If NotInCurrent Then
                        ' The returned index addresses the newly added slot, which the following
                        ' lines fill from the old row.
                        Dim NewConnectionIndex As Integer = TheseConnections.AddConnection()
                        rowsadded += 1
                        TheseConnections.Connections(NewConnectionIndex).Name = dr("ConnectionName")
                        TheseConnections.Connections(NewConnectionIndex).UserName = dr("UserID").ToString()
                        TheseConnections.Connections(NewConnectionIndex).Password = dr("UserPW").ToString()
                        TheseConnections.Connections(NewConnectionIndex).DatabasePassword = dr("DatabasePW").ToString()
                        ' Only an exact "Y" turns prompting on; "y", "N" or any other text leaves
                        ' it off.
                        If dr("Prompt") = "Y" Then
                            TheseConnections.Connections(NewConnectionIndex).Prompt = True
                        Else
                            TheseConnections.Connections(NewConnectionIndex).Prompt = False
                        End If
                        ' Types other than these three keep whatever AddConnection set up, apart
                        ' from the name, user, passwords and prompt already copied.
                        Select Case UCase(dr("ConnectionType"))
                            Case "ISERIES"
                                TheseConnections.Connections(NewConnectionIndex).DatabaseType = cDataConnections.cDatabaseType.AS400
                                ' iSeries rows reuse DefaultDatabase as both the library list and
                                ' the library name, and DataSource becomes the server name.
                                TheseConnections.Connections(NewConnectionIndex).AllLibaries = dr("DefaultDatabase")
                                TheseConnections.Connections(NewConnectionIndex).LibaryName = dr("DefaultDatabase")
                                TheseConnections.Connections(NewConnectionIndex).ServerName = dr("DataSource")
                            Case "SQLSERVER"
                                TheseConnections.Connections(NewConnectionIndex).DatabaseType = cDataConnections.cDatabaseType.SQLServer
                                TheseConnections.Connections(NewConnectionIndex).Catalog = dr("DefaultDatabase")
                                TheseConnections.Connections(NewConnectionIndex).Datasource = dr("DataSource")
                            Case "ACCESS"
                                TheseConnections.Connections(NewConnectionIndex).DatabaseType = cDataConnections.cDatabaseType.Access
                                TheseConnections.Connections(NewConnectionIndex).DatabaseName = dr("DataSource")
                        End Select
                        TheseConnections.Connections(NewConnectionIndex).Name = dr("ConnectionName")
                    End If
                Next
                ' Saves the merged set, then copies each connection string into the catalog rows
                ' that use that connection name.
                ConnetionsToXML(gConnectionsFile)

                PushConnectionStringsToCatalog()
            End If
        End If
    End Sub


    Public Sub SaveAdhocs()
        If ExqlINI.StartInFileSystemView Then
            AdhocsToXML(ExqlINI.ExqlMast & "\EDashAdHocs_FS.xml")
        Else
            AdhocsToXML(ExqlINI.ExqlMast & "\EDashAdHocs.xml")
        End If
    End Sub


    Private Sub AdhocsToXML(ByVal filename As String)
        Try

            Dim mySerializer As New XmlSerializer(GetType(EDAdHoc))

            ' StreamWriter replaces any existing file; an error is only shown to the user, so the
            ' caller cannot tell the save failed.
            Using myFileStream As New StreamWriter(filename)
                mySerializer.Serialize(myFileStream, TheseAdhocs)
            End Using
        Catch ex As Exception
            MsgBox("Error saving adhocs to XML File" & ex.Message, MsgBoxStyle.OkOnly, "XML Error")
        End Try
    End Sub

    Public Sub XMLToAdhocs(ByVal filename As String)
        Try

            Dim MySerializer As New XmlSerializer(GetType(EDAdHoc))
            ' A missing file yields an empty list, while a file that fails to deserialise leaves
            ' the previous TheseAdhocs in place and only logs the error.
            If File.Exists(filename) Then
                Dim myFileStream As New FileStream(filename, FileMode.Open, FileAccess.Read)
                Try
                    TheseAdhocs = MySerializer.Deserialize(myFileStream)
                Finally
                    myFileStream.Close()
                End Try
            Else
                TheseAdhocs = New EDAdHoc
            End If
        Catch ex As Exception
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error XMLToAdHocs: " & vbCrLf & ex.Message, TraceEventType.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an Access connection to the sample database under the common documents folder and saves
    ''' the connection file, unless a connection with that name is already loaded.
    ''' </summary>
    Public Sub CreateSampleConnection()
        'creates the northwind database connection to the local system.
        Dim InstallProgDir As String
        Dim ConnectionsFile As String
        CommonDocs = GlobalDefResults.gPublicDocumentsPath & "\" + rm.GetString("Company_Name") + "\" + rm.GetString("ProductName")


        'only create this if not already found.

        ' The same file that ReloadConnections reads: ExqlMast's only with shared connections.
        If Not ExqlINI.SharedConnections Then
            InstallProgDir = InstallProgDir & "\Application Data\QDConnections.xml"

            ConnectionsFile = CommonDocs & InstallProgDir
        Else
            ConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"

        End If
        ReloadConnections()
        For i As Integer = 0 To If(TheseConnections.Connections Is Nothing, -1, TheseConnections.Connections.GetUpperBound(0))
            ' Match is exact and case-sensitive, unlike the old-catalog import, so a differently
            ' cased name does not stop a second entry from being added.
            If TheseConnections.Connections(i).Name = "Northwind" Then Exit Sub
        Next
        Dim NewConnectionIndex As Integer = TheseConnections.AddConnection()
        ' Every field is assigned explicitly, so the saved entry does not depend on what
        ' AddConnection sets up.
        With TheseConnections.Connections(NewConnectionIndex)
            Try
                .Name = "Northwind"
                .DatabaseType = cDataConnections.cDatabaseType.Access
                .Syntaxtype = [cDataConnections].cSyntaxType.Access
                .ServerName = ""
                .IPAddress = ""
                .DatabaseName = CommonDocs & "\Samples\Nwind.mdb"
                .LibaryName = ""
                .AllLibaries = ""
                .DatabasePassword = ""
                .UserName = ""
                .Password = ""
                .Datasource = ""
                .Catalog = ""
                .Prompt = False
                .SYSTEMDSN = ""
                .OnWebService = False
                .WebServiceAddress = ""
                .UseDataDictionary = False
                .DataDictionaryLibTable = ""
                .PreExecSQL = ""
                .OracleDirect = False

            Catch ex As Exception
                MsgBox("There was an error creating connection:" & ex.Message, MsgBoxStyle.OkOnly, "Error Saving Connection")
            End Try
        End With
        ConnetionsToXML(ConnectionsFile)

    End Sub

    Public Sub ConnetionsToXML(ByVal filename As String)
        Try

            Dim mySerializer As New XmlSerializer(GetType(cDataConnections))

            Using myFileStream As New StreamWriter(filename)
                ' The whole TheseConnections object is written, so the file ends up holding
                ' exactly what is in memory.
                mySerializer.Serialize(myFileStream, TheseConnections)
            End Using
        Catch ex As Exception
            MsgBox("Error saving connections to XML File" & ex.Message, MsgBoxStyle.OkOnly, "XML Error")
        End Try
    End Sub
    Public Sub ReloadConnections()
        XMLToConnections(gConnectionsFile)
        ' Publishes the freshly loaded set so code reading AllConnectionsCollection sees the same
        ' connections as TheseConnections.
        GlobalDefResults.AllConnectionsCollection = TheseConnections
    End Sub
    Public Sub XMLToConnections(ByVal filename As String)
        Try

            Dim MySerializer As New XmlSerializer(GetType(cDataConnections))
            ' Same rules as XMLToAdhocs: a missing file gives an empty set, and a bad file keeps
            ' the old one and is only logged.
            If File.Exists(filename) Then
                Dim myFileStream As New FileStream(filename, FileMode.Open, FileAccess.Read)
                Try
                    TheseConnections = MySerializer.Deserialize(myFileStream)
                Finally
                    myFileStream.Close()
                End Try
            Else
                TheseConnections = New cDataConnections
            End If
        Catch ex As Exception
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error XMLToConnections: " & vbCrLf & ex.Message, TraceEventType.Information)
        End Try
    End Sub

    Public Function GetQueryFromXML(ByVal filename As String) As QDQuery
        Try
            Dim MySerilizer As New XmlSerializer(GetType(QDQuery))
            Dim myfilestream As FileStream
            ' With DefaultFolderForEDQs "C:\EDQ", "...\Sales.edq" becomes "C:\EDQ\Sales.edq"; with
            ' "C:\EDQ\" the "...\" prefix is replaced instead, so either way there is one
            ' backslash between folder and file.
            If filename.StartsWith("...\") Then
                If ExqlINI.DefaultFolderForEDQs.EndsWith("\") Then
                    filename = filename.Replace("...\", ExqlINI.DefaultFolderForEDQs)
                Else
                    filename = filename.Replace("...", ExqlINI.DefaultFolderForEDQs)
                End If

            ElseIf filename.Contains(":") Or filename.Contains("\") Then
                'fully qualified name
            Else
                If ExqlINI.DefaultFolderForEDQs.EndsWith("\") Then
                    filename = ExqlINI.DefaultFolderForEDQs & filename
                Else
                    filename = ExqlINI.DefaultFolderForEDQs & "\" & filename
                End If
            End If

            If ExqlINI.debug Then
                AddtoEventLog("GetQueryFromXML: Opening file: " & filename)
            End If
            ' A missing file or bad XML lands in the Catch below, which shows a message, and the
            ' function then returns Nothing, so callers must check for it.
            myfilestream = New FileStream(filename, FileMode.Open, FileAccess.Read)
            If ExqlINI.debug Then
                AddtoEventLog("GetQueryFromXML: Deserializing file: " & filename)
            End If
            Dim tmpQuery As QDQuery = Nothing
            Try
                tmpQuery = MySerilizer.Deserialize(myfilestream)
            Finally
                myfilestream.Close()
            End Try
            If ExqlINI.debug Then
                AddtoEventLog("GetQueryFromXML: Stream Closed")
            End If
            ' Stores the resolved full path on the query in place of the relative or prefixed form
            ' passed in.
            tmpQuery.QueryfileName = filename
            If ExqlINI.debug Then
                AddtoEventLog("GetQueryFromXML: internal QueryfileName adjusted to =" & filename)
            End If
            Return tmpQuery
        Catch ex As Exception
            MsgBox("Error reading XML Query definition from: " & filename & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Error loading file")
        End Try
    End Function


    ''' <summary>
    ''' For each loaded connection, runs two updates on the catalog rows whose SQLConnectionName
    ''' matches, setting the connection string and the web service address.
    ''' </summary>
    Public Sub PushConnectionStringsToCatalog()

        If Not ExqlINI.EnforceFileSystemView Then
            Dim Command As OleDbCommand
            Dim ConnMast As OleDbConnection
            ConnMast = New OleDbConnection
            Command = New OleDbCommand
            ConnMast.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=CATALOG_PASSWORD"
            Command.Connection = ConnMast
            Try
                ' A failure to open the catalog is swallowed by the outer Catch without a message,
                ' and nothing is updated.
                ConnMast.Open()
                For i As Integer = 0 To If(TheseConnections.Connections Is Nothing, -1, TheseConnections.Connections.GetUpperBound(0))
                    Try
                        Command.Parameters.Clear()
                        Command.CommandText = "UPDATE exqlMAST SET SQLQueryConnectionString = ? WHERE SQLConnectionName = ?"
                        ' OleDb binds "?" markers by position, not by name, so the parameters must
                        ' be added in the same order as the markers; a Nothing value is sent as an
                        ' empty string.
                        Command.Parameters.AddWithValue("@ConnectionString", If(TheseConnections.Connections(i).ConnectionString(""), ""))
                        Command.Parameters.AddWithValue("@ConnectionName", If(TheseConnections.Connections(i).Name, ""))
                        Command.ExecuteNonQuery()

                        Command.Parameters.Clear()
                        Command.CommandText = "UPDATE exqlMAST SET FromWebService = ? WHERE SQLConnectionName = ?"
                        Command.Parameters.AddWithValue("@WebService", If(TheseConnections.Connections(i).WebServiceAddress, ""))
                        Command.Parameters.AddWithValue("@ConnectionName", If(TheseConnections.Connections(i).Name, ""))
                        Command.ExecuteNonQuery()

                    Catch ex2 As Exception
                        ' An error on one connection is shown and the loop goes on with the next.
                        MsgBox("Updating Query Strings" & ex2.Message)
                    End Try
                Next
            Catch ex As Exception
            End Try
            Command = Nothing
            ConnMast.Close()

        End If
    End Sub

#End Region 'XML Connection Methods.

End Class
End Namespace
