' Loads and maintains the query catalog and the connection settings used by EXQLAction. In
' database mode the catalog is read from the exqlmast.mdb Access file through Jet OLE DB into DT
' (queries, keyed by SQLName) and ParmsDT (their parameters). When EnforceFileSystemView is set,
' that database is skipped. Connections and ad hoc queries live in XML files that XmlSerializer
' reads into, and writes from, TheseConnections and TheseAdhocs. The constructor sets up globals
' and personal settings, loads the catalog, and then picks gConnectionsFile before any connections
' are read, so the order of those steps matters.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.io
Imports EXSDataHandling
Imports ADODB
Namespace ExecutiveDash
Partial Public Class EXQLAction
    Public ExqlINI As New cExqlINIFile
    ''' <summary>
    ''' Catalog of query definitions from exqlMAST. Its first column, SQLName, becomes the primary
    ''' key so a row can be found by query name.
    ''' </summary>
    Public DT As New DataTable
    ''' <summary>
    ''' Parameter rows from SQLParms, ordered by SQLName and then ParmNum, so each query's
    ''' parameters sit together in number order.
    ''' </summary>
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
    Private cntmp As New ADODB.Connection
    ''' <summary>
    ''' Refills the catalog tables in database mode. It then always rereads connections, so in
    ''' file-system mode it still picks up changes to the connection file.
    ''' </summary>
    Public Sub RefreshCatalog()
        ExqlINI.LoadINI()
        If ExqlINI.EnforceFileSystemView = False Then
            ' Both tables are emptied first so that afterwards they hold only what the database
            ' holds now; queries deleted from the database therefore disappear here too.
            DT.Clear()
            ParmsDT.Clear()
            Dim xCmd As New OleDbCommand
            Dim xCon As New OleDbConnection
            Dim xDA As OleDbDataAdapter
            Dim primaryKey(0) As DataColumn
            Dim pk As DataColumn

            xCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=YOUR_CATALOG_PASSWORD"
            xCmd.CommandText = "SELECT SQLName,SQLConnectionName,SQLDescription,SQLBody,SQLDetail, SQLConnectionType,SQLQueryConnectionString,EXDRecordLimit,FromWebService,SQLQueryFileName FROM exqlMAST ORDER BY SQLName"
            xCmd.Connection = xCon
            xCon.Open()
            Try
            xDA = New OleDbDataAdapter(xCmd)
            xDA.Fill(DT)
            ' The key is set after Fill because the columns only exist once the first fill has
            ' built the table's schema.
            pk = DT.Columns(0)
            primaryKey(0) = pk
            DT.PrimaryKey = primaryKey
            xCmd.CommandText = "SELECT SQLName,ParmNum,ParmDscr FROM SQLParms ORDER BY SQLName, ParmNum"
            xDA = New OleDbDataAdapter(xCmd)
            xDA.Fill(ParmsDT)
            xDA = Nothing
            xCmd = Nothing
            Finally
            ' Runs even when a query throws, so the Jet file is not left open. With no Catch here,
            ' the exception still reaches the caller.
            xCon.Close()
            End Try
        End If
        XMLToConnections(gConnectionsFile)
    End Sub
    ''' <summary>
    ''' Builds the catalog during construction. DT is replaced by a new table, or left as Nothing in
    ''' file-system mode, and nothing is read when InstalledPath is Nothing. Any failure is shown to
    ''' the user and logged rather than thrown.
    ''' </summary>
    Private Sub LoadCatalog()


        Try
            ExqlINI.LoadINI()
            DT = Nothing
            If ExqlINI.EnforceFileSystemView = False Then
                DT = New DataTable
                If ExqlINI.InstalledPath IsNot Nothing Then

                    ParmsDT.Clear()
                    ' The schema upgrade runs before the SELECT because the SELECT names columns
                    ' that older catalogs lack. Without it, the query would fail on such a file.
                    UpgradeCatalogMasterMDB()
                    Dim xCmd As New OleDbCommand
                    Dim xCon As New OleDbConnection
                    Dim xDA As OleDbDataAdapter
                    Dim primaryKey(0) As DataColumn
                    Dim pk As DataColumn
                    Dim Rw As DataRow
                    Dim i As Integer
                    xCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=YOUR_CATALOG_PASSWORD"
                    xCmd.CommandText = "SELECT SQLName,SQLConnectionName,SQLDescription,SQLBody,SQLDetail, SQLConnectionType,SQLQueryConnectionString,FromWebService,EXDRecordLimit,SQLQueryFileName FROM exqlMAST ORDER BY SQLName"
                    xCmd.Connection = xCon
                    xCon.Open()
                    Try
                    xDA = New OleDbDataAdapter(xCmd)
                    xDA.Fill(DT)

                    pk = DT.Columns(0)
                    primaryKey(0) = pk
                    DT.PrimaryKey = primaryKey
                    For Each Rw In DT.Rows
                        i = 1
                    Next
                    Try
                        xCmd.CommandText = "SELECT SQLName,ParmNum,ParmDscr FROM SQLParms ORDER BY SQLName, ParmNum"
                        xDA = New OleDbDataAdapter(xCmd)
                        xDA.Fill(ParmsDT)
                    Catch ex As Exception
                        ' When SQLParms cannot be read, ParmsDT is left as an empty table, so
                        ' later code that uses it, such as the Clear in RefreshCatalog, still
                        ' works.
                        ParmsDT = New DataTable
                    End Try

                    xDA = Nothing
                    xCmd = Nothing
                    Finally
                    xCon.Close()
                    End Try
                End If
            End If
        Catch exi As Exception
            MsgBox("Error Loading Catalog from within DLL " & ControlChars.CrLf & exi.Message)
            AddToErrorLog(ExqlINI.InstalledPath, "Error Loading Catalog from within DLL" & ControlChars.CrLf & exi.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rereads personal settings from SSPersonalFile as the constructor does, but without filling
    ''' in a default web location or saving the file.
    ''' </summary>
    Public Sub reloadPersonalSettings()
        SSPersonalIni = CType(SerializableData.Load(SSPersonalFile, GetType(PersonalSettings)), PersonalSettings)
        tempSSPersonalSettings = SSPersonalIni
    End Sub
    ''' <summary>
    ''' Sets up globals, personal settings, the catalog, ad hoc queries, connections and,
    ''' optionally, security. LoadCatalog runs before gConnectionsFile is chosen, and the
    ''' connections are only read after that choice.
    ''' </summary>
    Public Sub New()
        Dim ver As Version
        Try
            If DebugStartUp Then MsgBox("Welcome", MsgBoxStyle.Information, "E-Dash Starting!")
            GetPublicFolder()
            If DebugStartUp Then MsgBox("Setting List Separator", MsgBoxStyle.Information, "E-Dash Starting!")
            gListSeparator = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
            If DebugStartUp Then MsgBox("GetExecutingAssembly Version", MsgBoxStyle.Information, "E-Dash Starting!")
            ver = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            ' Builds a short version tag from the assembly version; for example, version 3.2.15
            ' gives "V3R2M15".
            gVersion = "V" & ver.Major & "R" & ver.Minor & "M" & ver.Build
            If DebugStartUp Then MsgBox("Calling Disconnect all", MsgBoxStyle.Information, "E-Dash Starting!")
            DisconnectAll()
            SSPersonalFile = gPublicDocumentsPath & "\Fabrikam Works\Executive Dash\" & Environment.UserName & "_PersonalSettings.xml"
            SSPersonalIni = CType(SerializableData.Load(SSPersonalFile, GetType(PersonalSettings)), PersonalSettings)
            ' A blank OnlineWebLocation is given a default. The settings are then saved straight
            ' back, so the file on disk holds that default as well.
            If SSPersonalIni.OnlineWebLocation = "" Then
                SSPersonalIni.OnlineWebLocation = "http://www.product-site.example/opensourceautomation/"
            End If
            SSPersonalIni.Save(SSPersonalFile)
            tempSSPersonalSettings = SSPersonalIni
            If ExqlINI.EnforceFileSystemView = False Then
                If DebugStartUp Then MsgBox("Call to Load Catalog", MsgBoxStyle.Information, "E-Dash Starting!")
                LoadCatalog()
            End If
            ' With shared connections, every user reads the connection file beside the catalog;
            ' otherwise each installation reads its own copy. This must be set before
            ' XMLToConnections is called below.
            If ExqlINI.SharedConnections = True Then
                gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
            Else
                gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
            End If
            If DebugStartUp Then MsgBox("Call XMLToAdhoc", MsgBoxStyle.Information, "E-Dash Starting!")
            LoadAdhocQueries()
            If DebugStartUp Then MsgBox("Call XMLToConnections", MsgBoxStyle.Information, "E-Dash Starting!")
            XMLToConnections(gConnectionsFile)
            ' Security is loaded only when a security path is configured.
            If ExqlINI.ASPath <> "" Then
                If DebugStartUp Then MsgBox("Call LoadSecurity", MsgBoxStyle.Information, "E-Dash Starting!")
                LoadSecurity(ExqlINI.ASPath)
            End If
        Catch ex As Exception
            ' Errors are reported and logged rather than thrown, so the object is still created
            ' with whatever state was reached before the failure.
            MsgBox("Error creating EXQLAction" & vbCrLf & ex.Message)
            AddToErrorLog(ExqlINI.InstalledPath, "Error creating EXQLAction" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' File-system mode and database mode keep their ad hoc queries in separate files. SaveAdhocs
    ''' uses the same rule, so a load and a later save in one mode touch the same file.
    ''' </summary>
    Public Sub LoadAdhocQueries()
        If ExqlINI.StartInFileSystemView = True Then
            XMLToAdhocs(ExqlINI.ExqlMast & "\EDashAdHocs_FS.xml")
        Else
            XMLToAdhocs(ExqlINI.ExqlMast & "\EDashAdHocs.xml")
        End If
    End Sub
    Private Sub CheckLic()

    End Sub
    ''' <summary>
    ''' Adds the newer columns to exqlMAST in database mode. Nothing is done in file-system mode.
    ''' </summary>
    Private Sub UpgradeCatalogMasterMDB()
        If ExqlINI.EnforceFileSystemView = False Then

            Dim xCon As New OleDbConnection
            Dim xDA As OleDbDataAdapter
            Dim mypath As String = ""
            Dim xCmd As New OleDbCommand
            xCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=YOUR_CATALOG_PASSWORD"
            xCon.Open()
            xCmd.Connection = xCon
            xCmd.CommandText = "ALTER TABLE exqlMAST ADD COLUMN SQLQueryFileName TEXT(255)"

            ' Each ALTER fails when its column already exists, and errors are ignored from here
            ' on. The upgrade can therefore run on any catalog, any number of times, adding only
            ' the missing columns.
            On Error Resume Next
            xCmd.ExecuteNonQuery()
            xCmd.CommandText = "ALTER TABLE exqlMAST ADD COLUMN SQLQueryConnectionString TEXT(255)"
            xCmd.ExecuteNonQuery()
            xCmd.CommandText = "ALTER TABLE exqlMAST ADD COLUMN SQLConnectionName TEXT(255)"
            xCmd.ExecuteNonQuery()
            xCmd.CommandText = "ALTER TABLE exqlMAST ADD COLUMN FromWebService TEXT(255)"
            xCmd.ExecuteNonQuery()
            xCmd = Nothing
            xDA = Nothing
            xCon.Close()
        Else
            'if user is in File System mode, we will not use the MS Access Database for E-Dash unless he decides to start MS ACCESS mode.

        End If
    End Sub
    Public Sub MaintainQueries()

    End Sub
    ''' <summary>
    ''' Switches to the installation's own connection file, loads it, upgrades the catalog schema
    ''' and imports old connection rows. It then writes the merged connections back to that file.
    ''' </summary>
    Public Sub ChangeandUpgradeExqlMast()
        ExqlINI.LoadINI()
        gConnectionsFile = ExqlINI.installed & "\Application Data\QDConnections.xml"
        XMLToConnections(ExqlINI.installed & "\Application Data\QDConnections.xml")

        UpgradeCatalogMasterMDB()
        ImportConnectionsFromOldDash()
        ConnetionsToXML(gConnectionsFile)

    End Sub
    ''' <summary>
    ''' Copies connections from the catalog's Connections table into TheseConnections, skipping any
    ''' whose name already exists there. Only database mode does anything.
    ''' </summary>
    Public Sub ImportConnectionsFromOldDash()
        Dim RecordError As Boolean
        Dim cmd As OleDbCommand
        Dim newcon As OleDbConnection
        Dim adapter As OleDbDataAdapter
        Dim ds As DataTable
        Dim cnt As Integer
        Dim ex As Exception
        Dim row As DataRow
        Dim NotInCurrent As Boolean
        Dim i As Integer
        Dim ndx2 As Integer
        If ExqlINI.EnforceFileSystemView = False Then
            newcon = New OleDbConnection
            cmd = New OleDbCommand
            ds = New DataTable
            cnt = 0
            RecordError = False
            newcon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=YOUR_CATALOG_PASSWORD"
            cmd.CommandText = "SELECT ConnectionName,ConnectionType,Prompt,DataSource,UserID,UserPW,DefaultDatabase,DatabasePW FROM Connections order by ConnectionName"
            cmd.Connection = newcon
            newcon.Open()
            ' If the Connections table cannot be read, RecordError stops the import, so no
            ' connections are added and nothing is written.
            Try
                ds.Rows.Clear()
                adapter = New OleDbDataAdapter(cmd)
                adapter.Fill(ds)
            Catch ex
                RecordError = True
            End Try
            adapter = Nothing
            cmd = Nothing
            newcon.Close()
            If RecordError = False Then
                For Each row In ds.Rows
                    NotInCurrent = True
                    If TheseConnections.Connections IsNot Nothing Then

                        ' Names are compared without regard to case, so "Sales" and "SALES" count
                        ' as the same connection. An existing connection keeps its current
                        ' settings.
                        For i = 0 To TheseConnections.Connections.GetUpperBound(0)
                            If TheseConnections.Connections(i).Name.ToUpper = UCase(row("ConnectionName")) Then
                                NotInCurrent = False
                            End If
                        Next
                    End If


                    If NotInCurrent = True Then

                        ndx2 = TheseConnections.AddConnection
                        cnt = cnt + 1
                        TheseConnections.Connections(ndx2).Name = row("ConnectionName")
                        TheseConnections.Connections(ndx2).UserName = row("UserID").ToString()
                        TheseConnections.Connections(ndx2).Password = row("UserPW").ToString()
                        TheseConnections.Connections(ndx2).DatabasePassword = row("DatabasePW").ToString()
                        ' Only an exact "Y" turns prompting on; any other value leaves it off.
                        If row("Prompt") = "Y" Then
                            TheseConnections.Connections(ndx2).Prompt = True
                        Else
                            TheseConnections.Connections(ndx2).Prompt = False
                        End If
                        ' The type decides which fields the DefaultDatabase and DataSource columns
                        ' fill. Any other type gets only the name, credentials and prompt flag.
                        Select Case UCase(row("ConnectionType"))

                            Case "ISERIES"
                                TheseConnections.Connections(ndx2).DatabaseType = cDataConnections.cDatabaseType.AS400
                                TheseConnections.Connections(ndx2).AllLibaries = row("DefaultDatabase")
                                TheseConnections.Connections(ndx2).LibaryName = row("DefaultDatabase")
                                TheseConnections.Connections(ndx2).ServerName = row("DataSource")
                            Case "SQLSERVER"
                                TheseConnections.Connections(ndx2).DatabaseType = cDataConnections.cDatabaseType.SQLServer
                                TheseConnections.Connections(ndx2).Catalog = row("DefaultDatabase")
                                TheseConnections.Connections(ndx2).Datasource = row("DataSource")
                            Case "ACCESS"
                                TheseConnections.Connections(ndx2).DatabaseType = cDataConnections.cDatabaseType.Access
                                TheseConnections.Connections(ndx2).DatabaseName = row("DataSource")
                        End Select
                        TheseConnections.Connections(ndx2).Name = row("ConnectionName")
                    End If
                Next
                ' The file is saved and the catalog updated only after a successful read, and this
                ' happens even when no new connections were added.
                ConnetionsToXML(gConnectionsFile)
                PushConnectionStringsToCatalog()
            End If

        Else
            'if user is in File System mode, we will not use the MS Access Database for E-Dash unless he decides to start MS ACCESS mode.
        End If
    End Sub
    ''' <summary>
    ''' Writes TheseAdhocs to the file that matches the current mode, mirroring LoadAdhocQueries.
    ''' </summary>
    Public Sub SaveAdhocs()
        If ExqlINI.StartInFileSystemView = True Then
            AdhocsToXML(ExqlINI.ExqlMast & "\EDashAdHocs_FS.xml")
        Else
            AdhocsToXML(ExqlINI.ExqlMast & "\EDashAdHocs.xml")
        End If
    End Sub
    ''' <summary>
    ''' StreamWriter replaces any existing file with the serialized ad hoc queries. Failures are
    ''' shown in a message box, not thrown.
    ''' </summary>
    Private Sub AdhocsToXML(ByVal filename As String)
        Try
            Dim writer As New XmlSerializer(GetType(EDAdHoc))
            Dim file As New StreamWriter(filename)
            writer.Serialize(file, TheseAdhocs)
            file.Close()
            file = Nothing
        Catch ex As Exception
            MsgBox("Error saving adhocs to XML File" & ex.Message, MsgBoxStyle.OkOnly, "XML Error")
        End Try

    End Sub
    ''' <summary>
    ''' A missing file gives an empty EDAdHoc rather than an error. Read failures are only logged,
    ''' and TheseAdhocs keeps its previous value in that case.
    ''' </summary>
    Public Sub XMLToAdhocs(ByVal filename As String)
        Try
            Dim inputStream As System.IO.FileStream
            Dim reader As New XmlSerializer(GetType(EDAdHoc))
            If File.Exists(filename) Then
                inputStream = New System.IO.FileStream(filename, FileMode.Open, FileAccess.Read)
                Try
                    TheseAdhocs = CType(reader.Deserialize(inputStream), EDAdHoc)
                Finally
                    inputStream.Close()
                End Try
            Else
                TheseAdhocs = New EDAdHoc()
            End If
        Catch ex As Exception
            AddToErrorLog(ExqlINI.InstalledPath, "Error XMLToAdHocs: " + ControlChars.CrLf & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Overwrites filename with the serialized TheseConnections. Failures are shown to the user,
    ''' not thrown.
    ''' </summary>
    Public Sub ConnetionsToXML(ByVal filename As String)
        Try
            Dim writer As New XmlSerializer(GetType(cDataConnections))
            Dim file As New StreamWriter(filename)
            writer.Serialize(file, TheseConnections)
            file.Close()
            file = Nothing
        Catch ex As Exception
            MsgBox("Error saving connections to XML File" & ex.Message, MsgBoxStyle.OkOnly, "XML Error")
        End Try

    End Sub
    ''' <summary>
    ''' Replaces TheseConnections with the file's contents, or with an empty collection when the
    ''' file is absent. Errors are logged and leave the current connections in place.
    ''' </summary>
    Public Sub XMLToConnections(ByVal filename As String)
        Try
            Dim inputStream As System.IO.FileStream
            Dim reader As New XmlSerializer(GetType(cDataConnections))
            If File.Exists(gConnectionsFile) Then
                inputStream = New System.IO.FileStream(filename, FileMode.Open, FileAccess.Read)
                Try
                    TheseConnections = CType(reader.Deserialize(inputStream), cDataConnections)
                Finally
                    inputStream.Close()
                End Try
            Else
                TheseConnections = New cDataConnections()
            End If
        Catch ex As Exception
            AddToErrorLog(ExqlINI.InstalledPath, "Error XMLToConnections: " + ControlChars.CrLf & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Resolves filename against DefaultFolderForEDQs and deserializes the query definition. With
    ''' the folder set to C:\Q\ or C:\Q, "...\Sales.xml" and "Sales.xml" both become C:\Q\Sales.xml,
    ''' while "D:\x.xml" is used as given.
    ''' </summary>
    Public Function GetQueryFromXML(ByVal filename As String) As QDQuery
        Try
            Dim reader As New XmlSerializer(GetType(QDQuery))
            If filename.StartsWith("...\") = True Then
                If ExqlINI.DefaultFolderForEDQs.EndsWith("\") = True Then
                    filename = filename.Replace("...\", ExqlINI.DefaultFolderForEDQs)
                Else

                    ' When the folder has no trailing backslash, only "..." is replaced, so the
                    ' backslash kept from the original name becomes the separator.
                    filename = filename.Replace("...", ExqlINI.DefaultFolderForEDQs)
                End If

            Else
                If filename.Contains(":") = True Or filename.Contains("\") = True Then
                    'if the first 3 letters arnt "...\" and there is a ":" or "\" in the filename, assume it is a full path (over written) 
                Else
                    'if the first 3 letters arnt "...\" and there is a no ":" or "\" in the filename, assume it to be the default path     '
                    If ExqlINI.DefaultFolderForEDQs.EndsWith("\") = True Then
                        filename = ExqlINI.DefaultFolderForEDQs & filename
                    Else
                        filename = ExqlINI.DefaultFolderForEDQs & "\" & filename
                    End If
                End If
            End If
            If ExqlINI.Debug = True Then AddtoEventLog("GetQueryFromXML: Opening file: " & filename)
            Dim file As New System.IO.FileStream(filename, FileMode.Open, FileAccess.Read)
            If ExqlINI.Debug = True Then AddtoEventLog("GetQueryFromXML: Deserializing file: " & filename)
            Dim toreturn As QDQuery = Nothing
            Try
                toreturn = CType(reader.Deserialize(file), QDQuery)
            Finally
                file.Close()
            End Try
            If ExqlINI.Debug = True Then AddtoEventLog("GetQueryFromXML: Stream Closed")
            ' The resolved full path is stored on the query, so it records the file it actually
            ' came from, not the short form it was asked for.
            toreturn.QueryfileName = filename
            If ExqlINI.Debug = True Then AddtoEventLog("GetQueryFromXML: internal QueryfileName adjusted to =" & filename)
            Return toreturn
        Catch ex As Exception
            ' After the message, the function ends without a Return and so gives Nothing, which
            ' callers have to handle.
            MsgBox("Error reading XML Query definition from: " & filename & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, "Error loading file")

        End Try

    End Function
    ''' <summary>
    ''' Copies each connection's connection string and web service address into every catalog query
    ''' that uses that connection name. Only database mode does anything.
    ''' </summary>
    Public Sub PushConnectionStringsToCatalog()
        If ExqlINI.EnforceFileSystemView = False Then
            Dim X As Integer
            Dim newcon As New OleDbConnection
            Dim cmd As New OleDbCommand
            newcon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=YOUR_CATALOG_PASSWORD"
            cmd.Connection = newcon
            Try
                newcon.Open()
                For X = 0 To TheseConnections.Connections.GetUpperBound(0)
                    Try

                        ' OleDb parameters are positional, so the values must be added in the same
                        ' order as the ? marks: first the new value, then the connection name.
                        cmd.CommandText = "UPDATE exqlMAST SET SQLQueryConnectionString = ? WHERE SQLConnectionName = ?"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("?", If(TheseConnections.Connections(X).ConnectionString(""), ""))
                        cmd.Parameters.AddWithValue("?", If(TheseConnections.Connections(X).Name, ""))
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "UPDATE exqlMAST SET FromWebService = ? WHERE SQLConnectionName = ?"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("?", If(TheseConnections.Connections(X).WebServiceAddress, ""))
                        cmd.Parameters.AddWithValue("?", If(TheseConnections.Connections(X).Name, ""))
                        cmd.ExecuteNonQuery()

                    Catch ex As Exception
                        ' A failure on one connection is reported and the loop moves on to the
                        ' next. A failure to open the database, or a missing Connections array,
                        ' ends up in the outer Catch and is ignored silently.
                        MsgBox("Updating Query Strings" & ex.Message)
                    End Try

                Next
            Catch ex2 As Exception

            End Try
            cmd = Nothing
            newcon.Close()
        End If
    End Sub
End Class
End Namespace
