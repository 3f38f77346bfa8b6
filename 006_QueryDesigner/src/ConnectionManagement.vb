' Maintains the saved database connections in a Windows form: it loads them from the connections
' XML file into a sorted list box, shows the selected one in type-specific input fields, and
' writes edits back through SaveConnection and ConnetionsToXML. Two form-level flags coordinate
' the event handlers: LoadingFields is raised while code fills the controls so those writes do not
' count as user edits, and ConnectionChanged marks an unsaved edit that the selection, test and
' closing handlers act on. The database-type radio buttons decide which inputs are enabled, and
' lbl_ID holds the ID of the loaded connection, which decides whether a save updates an entry or
' appends a new one. When ExqlINI.CBS is on, the editing buttons are switched off again after
' every state change. A test button opens the stored connection with the provider matching its
' type and reports each step in a status box.
Partial Class ConnectionManagement

#Region " Vars "
    '** Public Vars
    Public ConnectionChanged As Boolean
    ''' <summary>
    ''' ClearFields and reloadSelectedConnection raise and lower it around their writes;
    ''' DisableFields raises it and leaves it raised, so name edits are not tracked until one of the
    ''' other two lowers it again.
    ''' </summary>
    Public LoadingFields As Boolean 'Flag when Selection changes on LB and fields are loaded - should not turn on change bolean
    ''' <summary>
    ''' Set only by the constructor; when True, the Load handler tries to import connections from
    ''' the older catalog before the list is shown.
    ''' </summary>
    Public NoConnectionsFound As Boolean 'flag sent when we have no connection - Used to force the Dialog.
    ''' <summary>
    ''' Filled by the GetDSNProvider call inside SaveConnection and copied into the connection's
    ''' SystemDSNProvider immediately after that call.
    ''' </summary>
    Public DSNProvider As String
#End Region

#Region "  Startup Code --> make window Middle of parent"
    ''' <summary>
    ''' The optional argument lets a caller open the form in the forced mode used when no
    ''' connections were found; the default False opens it normally.
    ''' </summary>
    Public Sub New(Optional ByVal cNoConnectionsFound As Boolean = False)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Stored before Load runs, because the Load handler reads this flag to decide whether to
        ' import.
        NoConnectionsFound = cNoConnectionsFound 'Set Flag if Running forced opening
    End Sub

#End Region

#Region " Panel: LoadLB(Pass) Clear - Delete - Exit- Dbl Click - Save"
    ''' <summary>
    ''' Me.Close raises the Closing event, so ConnectionManagement_Closing still gets the chance to
    ''' offer saving unsaved edits.
    ''' </summary>
    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the list box from GlobalVariables.TheseConnections.Connections and, as a side
    ''' effect, the datasource dropdown, so it must run again after every save, delete or import
    ''' that changes the array.
    ''' </summary>
    Private Sub LoadLBWithConnections()
        Try
            Dim i As Integer
            ' Both lists are emptied first so that repeated reloads do not duplicate entries.
            lb_Connections.Items.Clear()
            txt_Datasource.Items.Clear()
            ' A Nothing array means no connections are loaded; both lists then stay empty and no
            ' error is shown.
            If Not GlobalVariables.TheseConnections.Connections Is Nothing Then
                ' The array is walked from index 0 to its upper bound, so an array with one
                ' element gives a single pass with i = 0.
                For i = 0 To GlobalVariables.TheseConnections.Connections.GetUpperBound(0)
                    ' The connection object itself is added, so the list box shows its ToString
                    ' text and SelectedItem later returns the same object for
                    ' reloadSelectedConnection.
                    lb_Connections.Items.Add(GlobalVariables.TheseConnections.Connections(i))
                    ' Only SQL Server connections contribute their datasource to the dropdown; two
                    ' SQL Server connections sharing the datasource SRV1 put SRV1 into it twice.
                    If GlobalVariables.TheseConnections.Connections(i).DatabaseType = cDataConnections.cDatabaseType.SQLServer Then txt_Datasource.Items.Add(GlobalVariables.TheseConnections.Connections(i).Datasource)
                Next
                ' Sorting is switched on after all items are added, so the list order follows the
                ' display text, not the array order.
                lb_Connections.Sorted = True
            End If
        Catch ex As Exception
            MsgBox(rm.GetString("Connection_errLoadingConnections"), , "Error in LoadLB")
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the form for a new connection: ClearFields(True) selects AS400 as the default type
    ''' and empties lbl_ID, so the next save appends rather than updates.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ClearFields(True)
        ' ConnectionChanged is already False here because ClearFields reset it, so any
        ' selection-changed event this raises does not prompt to save.
        lb_Connections.SelectedIndex = -1
        ' Marking the form dirty makes leaving the blank entry ask about saving, and makes the
        ' test button demand a save first.
        ConnectionChanged = True
    End Sub
    ''' <summary>
    ''' Turns off every type-specific input; the type radio buttons and txt_IPAddress are left as
    ''' they are, and the callers enable the controls the chosen type needs afterwards.
    ''' </summary>
    Private Sub DisableAllFields()
        rb_SAP.Enabled = False
        txt_ConnectionSQL.Enabled = False
        btn_Browse.Enabled = False
        txt_DictionaryLocation.Enabled = False
        chk_UseJDE.Enabled = False
        cb_DSNName.Enabled = False
        Label3.Enabled = False
        Label5.Enabled = False
        Label6.Enabled = False
        Label9.Enabled = False
        Label10.Enabled = False
        Label11.Enabled = False
        txt_DatabaseName.Enabled = False
        txt_Datasource.Enabled = False
        txt_Library.Enabled = False
        txt_Server.Enabled = False
        txt_Catalog.Enabled = False
        txt_Server.Enabled = False
        txt_ConnectionString.Enabled = False
        txt_Password.Enabled = False
        txt_Username.Enabled = False
        Label3.Enabled = False
        Label6.Enabled = False
        txt_DatabasePassword.Enabled = False
        chk_Prompt.Enabled = False
        txt_WebService.Enabled = False
        Button1.Enabled = False
        chk_WebService.Enabled = False
        txt_Name.Enabled = False
        LB_SqlSyntax.Enabled = False
        cb_DSN_SQLSyntax.Enabled = False
        btn_MultiOrg.Enabled = False
        chk_OracleDirect.Enabled = False
        ' The five editing buttons are set last from ExqlINI.CBS, so btn_Browse ends up enabled
        ' whenever CBS is off even though it was disabled above.
        If ExqlINI.CBS Then
            btn_Browse.Enabled = False
            btn_ImportConnections.Enabled = False
            btn_Save.Enabled = False
            btnClear.Enabled = False
            cmdDelete.Enabled = False
        Else
            btn_Browse.Enabled = True
            btn_ImportConnections.Enabled = True
            btn_Save.Enabled = True
            btnClear.Enabled = True
            cmdDelete.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Empties every input and disables the type-specific controls; with isnew True it also sets up
    ''' a blank AS400 connection ready for entry.
    ''' </summary>
    Private Sub ClearFields(Optional ByVal isnew As Boolean = False)
        Try
            ' Raised before any text is cleared so txt_Name_TextChanged does not treat the emptied
            ' name as an edit.
            LoadingFields = True
            ConnectionChanged = False
            DisableAllFields()
            ' Clearing fills the fields with empty text but leaves lbl_ID alone unless isnew is
            ' True, so after an ordinary clear a later save still targets the last loaded ID.
            chk_OracleDirect.Checked = False
            txt_ConnectionSQL.Text = ""
            chk_UseJDE.Checked = False
            txt_DictionaryLocation.Text = ""
            chk_WebService.Checked = False
            txt_WebService.Text = ""
            txt_DatabaseName.Text = ""
            txt_IPAddress.Text = ""
            txt_Library.Text = ""
            txt_Name.Text = ""
            txt_Password.Text = ""
            txt_Server.Text = ""
            txt_Username.Text = ""
            txt_Datasource.Text = ""
            txt_Catalog.Text = ""
            txt_ConnectionString.Text = ""
            cb_DSNName.Text = ""
            txt_DatabasePassword.Text = ""
            ConnectionChanged = False
            ' New connections start as AS400 with prompting on, so the password box is emptied and
            ' disabled to match the chk_Prompt_Click rule.
            If isnew Then
                'Set default DBT to 400
                rb_AS400.Checked = True
                chk_UseJDE.Enabled = True
                chk_UseJDE.Checked = False
                txt_DictionaryLocation.Text = ""
                txt_DictionaryLocation.Enabled = True
                ' An empty ID is what SaveConnection uses to decide to append a new connection.
                lbl_ID.Text = ""
                txt_Server.Enabled = True
                chk_Prompt.Enabled = True
                txt_Library.Enabled = True
                Label3.Enabled = True
                Label6.Enabled = True
                chk_Prompt.Checked = True
                txt_Password.Text = ""
                txt_Password.Enabled = False
                txt_Name.Enabled = True
                ' Username is disabled and then enabled again; the net result is enabled.
                txt_Username.Enabled = False
                txt_IPAddress.Enabled = True
                txt_Username.Enabled = True
                rb_AS400.Enabled = True
                rb_AS400ODBC.Enabled = True
                rb_AS400NET.Enabled = True
                rb_SAP.Enabled = True
                RB_DSN.Enabled = True
                rb_GenericODBC.Enabled = True
                rb_MSAccess.Enabled = True
                RB_Oracle.Enabled = True
                RB_Oracle.Enabled = True
                rb_SQLServer.Enabled = True
                rb_SAP.Enabled = True
                chk_WebService.Enabled = False
                txt_WebService.Enabled = False
                cb_DSNName.Enabled = False
                LB_SqlSyntax.Enabled = False
                cb_DSN_SQLSyntax.Enabled = False
            End If
            ' Lowered before the CBS button block, so edits after a clear are tracked again.
            LoadingFields = False
            If ExqlINI.CBS Then
                btn_Browse.Enabled = False
                btn_ImportConnections.Enabled = False
                btn_Save.Enabled = False
                btnClear.Enabled = False
                cmdDelete.Enabled = False
            Else
                btn_Browse.Enabled = True
                btn_ImportConnections.Enabled = True
                btn_Save.Enabled = True
                btnClear.Enabled = True
                cmdDelete.Enabled = True
            End If
        Catch ex As Exception
            MsgBox("Error clearing fields" & ex.Message, , "Error clearing fields")
        End Try
    End Sub
    ''' <summary>
    ''' Puts the form into a read-only state used after loading and after deletes or tests: every
    ''' input and every type radio button is disabled until a connection is selected or the form is
    ''' cleared.
    ''' </summary>
    Private Sub DisableFields()
        ' LoadingFields is not lowered at the end, so it stays True until the next ClearFields or
        ' reloadSelectedConnection.
        LoadingFields = True
        ConnectionChanged = False
        DisableAllFields()
        btn_MultiOrg.Enabled = False
        txt_ConnectionSQL.Enabled = False
        chk_UseJDE.Enabled = False
        txt_DictionaryLocation.Enabled = False
        ' chk_WebService is enabled here and disabled again further down; the later line decides
        ' its state.
        chk_WebService.Enabled = True
        txt_WebService.Enabled = False
        txt_DatabaseName.Enabled = False
        txt_IPAddress.Enabled = False
        txt_Library.Enabled = False
        txt_Name.Enabled = False
        txt_Password.Enabled = False
        txt_Server.Enabled = False
        txt_Username.Enabled = False
        txt_Datasource.Enabled = False
        txt_Catalog.Enabled = False
        txt_ConnectionString.Enabled = False
        cb_DSNName.Enabled = False
        txt_DatabasePassword.Enabled = False
        chk_Prompt.Enabled = False
        chk_Prompt.Enabled = False
        rb_SAP.Enabled = False
        rb_AS400.Enabled = False
        rb_AS400ODBC.Enabled = False
        rb_AS400NET.Enabled = False
        RB_DSN.Enabled = False
        rb_GenericODBC.Enabled = False
        rb_MSAccess.Enabled = False
        RB_Oracle.Enabled = False
        rb_SQLServer.Enabled = False
        RB_Oracle.Enabled = False
        chk_WebService.Enabled = False
        btn_Browse.Enabled = False
        'System DSN info
        LB_SqlSyntax.Enabled = False
        cb_DSN_SQLSyntax.Enabled = False
        ' The generic ODBC connection-string box is hidden while its label stays visible.
        Label11.Visible = True
        txt_ConnectionString.Visible = False
    End Sub
    ''' <summary>
    ''' Loading order matters: an optional import runs first, then the connections file is re-read,
    ''' the fields are cleared, the lists are filled and the form is left read-only by
    ''' DisableFields.
    ''' </summary>
    Private Sub ConnectionManagement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ExqlINI.CBS Then
            btn_Browse.Enabled = False
            btn_ImportConnections.Enabled = False
            btn_Save.Enabled = False
            btnClear.Enabled = False
            cmdDelete.Enabled = False
        Else
            btn_Browse.Enabled = True
            btn_ImportConnections.Enabled = True
            btn_Save.Enabled = True
            btnClear.Enabled = True
            cmdDelete.Enabled = True
        End If
        ' Import is attempted only in the forced mode and only when an old catalog path
        ' (ExqlINI.ExqlMast) is set.
        If NoConnectionsFound Then
            'Import from old dashboard if connections were not made because of corruption...
            If ExqlINI.ExqlMast.Length > 0 Then
                Try
                    ' The import and the catalog update sit in separate Try blocks, so a failed
                    ' import still lets the catalog update run.
                    ImportConnectionsFromOldDash("")
                Catch ex As Exception
                    MsgBox("Error importing Old Connections " & ex.Message)
                End Try
                Try
                    PushConnectionStringsToCatalog()
                Catch ex As Exception
                    MsgBox("Error updating Query Catalog")
                End Try

                ' This message appears whenever the two steps above have finished, even if either
                ' of them reported an error.
                MsgBox("Your previous Connections have been imported, you may wish to review them and " & vbCr & _
                        "test each one before you continue!", , "Successful Import")
            End If
        End If
        ' Both flags are reset before anything is loaded so no handler fired during setup sees
        ' stale state.
        LoadingFields = False
        ConnectionChanged = False
        ' Re-reading the file here makes the list reflect any connections the import just added.
        XMLToConnections(gConnectionsFile) 'Assigns the Selected ConnectionFile   Load List of Conenctions - Loading of connections and files is done when program bootstraps..
        ClearFields() 'Clear Fields - sets vars.
        LoadLBWithConnections() 'Load List with Connections...
        FillDSNListbox()
        SetLanguageText()
        ' DisableFields runs last, so the form opens read-only even though ClearFields enabled the
        ' editing buttons.
        DisableFields()
        ' The window title shows the path of the connections file being edited.
        Me.Text = "Connections: " & gConnectionsFile
    End Sub
    ''' <summary>
    ''' Looks up each caption in the resource manager rm by exact key, so keys spelled 'Conneciton_'
    ''' must keep that spelling to match the resource entries.
    ''' </summary>
    Private Sub SetLanguageText()
        Label2.Text = rm.GetString("Connection_Name")
        Label3.Text = rm.GetString("Connection_ServerName")
        Label4.Text = rm.GetString("Connection_IPAddress")
        Label5.Text = rm.GetString("Connection_DatabaseName")
        Label6.Text = rm.GetString("Connection_Library")
        Label7.Text = rm.GetString("Connection_UserName")
        Label8.Text = rm.GetString("Connection_Password")
        Label12.Text = rm.GetString("Connection_DatabasePassword")

        Label9.Text = rm.GetString("Connection_Datasource")
        Label10.Text = rm.GetString("Connection_Catalog")
        chk_UseJDE.Text = rm.GetString("Connection_UseJDEDict")
        chk_Prompt.Text = rm.GetString("Connection_PromptForInput")
        btn_TestConnection.Text = rm.GetString("Connection_TestConnection")
        btn_Save.Text = rm.GetString("Connection_Save")
        btn_Exit.Text = rm.GetString("Connection_Exit")
        btnClear.Text = rm.GetString("Connection_NewClear")
        btn_Browse.Text = rm.GetString("Connection_Browse")
        chk_WebService.Text = rm.GetString("Connection_UseWeb")
        Button1.Text = rm.GetString("Connection_SearchWeb")
        btn_ImportConnections.Text = rm.GetString("Connection_SearchWeb")
        cmdDelete.Text = rm.GetString("Connection_Delete")
        Label1.Text = rm.GetString("Conneciton_SavedConnections")
    End Sub
    ''' <summary>
    ''' Validates the inputs, copies every field into either the existing connection (found by
    ''' lbl_ID) or a newly added one, writes all connections to the XML file, reloads the list and
    ''' optionally updates the query catalog.
    ''' </summary>
    Private Sub SaveConnection()
        Try
            Dim cIdx As Integer 'Connection Index
            Dim thisConnection As cDataConnections.cDataConnection

            ' A missing name leaves through Exit Try, which still reaches DisableAllFields at the
            ' end; the library checks below use Exit Sub and leave the fields enabled for
            ' correction.
            If txt_Name.Text.Length = 0 Then
                MsgBox(rm.GetString("Conneciton_errNoName"), , "Connection Name")
                Exit Try
            End If
            ' The three AS400 variants require at least one library because the first library
            ' becomes LibaryName.
            If rb_AS400.Checked = True Then
                If txt_Library.Text.Length = 0 Then
                    MsgBox(rm.GetString("Conneciton_errNoLib"), , "Library Required")
                    Exit Sub
                End If
            End If
            If rb_AS400ODBC.Checked = True Then
                If txt_Library.Text.Length = 0 Then
                    MsgBox("You must provide the allowed libraries for this connection!", , "Library Required")
                    Exit Sub
                End If
            End If
            If rb_AS400NET.Checked = True Then
                If txt_Library.Text.Length = 0 Then
                    MsgBox("You must provide the allowed libraries for this connection!", , "Library Required")
                    Exit Sub
                End If
            End If
            ' lbl_ID decides add versus update: empty means AddConnection appends a slot and
            ' returns its index; otherwise IndexFromID finds the stored entry.
            If lbl_ID.Text.Length = 0 Then
                thisConnection = New cDataConnections.cDataConnection
                cIdx = TheseConnections.AddConnection()
            Else
                cIdx = TheseConnections.IndexFromID(lbl_ID.Text)
            End If
            ' The stored array element is edited in place, so the changes are already in
            ' TheseConnections before the XML write below.
            thisConnection = TheseConnections.Connections(cIdx)
            Try
                ' Each checked radio button overwrites DatabaseType in turn; in a radio group only
                ' one is checked, so the last matching assignment wins.
                If rb_SAP.Checked Then thisConnection.DatabaseType = cDataConnections.cDatabaseType.SAP
                If rb_AS400.Checked Then
                    thisConnection.DatabaseType = cDataConnections.cDatabaseType.AS400
                    ' For the AS400 variants an empty password forces chk_Prompt on before its
                    ' value is copied into Prompt below, so the user is asked at connect time.
                    If txt_Password.Text.Length = 0 Then chk_Prompt.Checked = True
                End If
                If rb_AS400ODBC.Checked Then
                    thisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC
                    If txt_Password.Text.Length = 0 Then chk_Prompt.Checked = True
                End If
                If rb_AS400NET.Checked Then
                    thisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesNET
                    If txt_Password.Text.Length = 0 Then chk_Prompt.Checked = True
                End If
                If rb_SQLServer.Checked Then thisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer
                If rb_MSAccess.Checked Then thisConnection.DatabaseType = cDataConnections.cDatabaseType.Access
                If RB_Oracle.Checked Then thisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle
                If rb_GenericODBC.Checked Then
                    thisConnection.DatabaseType = cDataConnections.cDatabaseType.GenericODBC
                    ' Only generic ODBC connections store the free-form connection string.
                    thisConnection.ODBCConnectionString = txt_ConnectionString.Text
                End If
                'System DSN info
                If RB_DSN.Checked Then
                    thisConnection.DatabaseType = cDataConnections.cDatabaseType.SystemDSN
                    ' The SQL syntax is chosen by the combo's display text; text matching none of
                    ' these cases leaves Syntaxtype as it was.
                    Select Case cb_DSN_SQLSyntax.Text
                        Case "DB2"
                            TheseConnections.Connections(cIdx).Syntaxtype = cDataConnections.cSyntaxType.DB2
                        Case "MS Access"
                            TheseConnections.Connections(cIdx).Syntaxtype = cDataConnections.cSyntaxType.Access
                        Case "Oracle"
                            TheseConnections.Connections(cIdx).Syntaxtype = cDataConnections.cSyntaxType.Oracle
                        Case "SQL Server"
                            TheseConnections.Connections(cIdx).Syntaxtype = cDataConnections.cSyntaxType.SQLServer
                        Case "MySql"
                            TheseConnections.Connections(cIdx).Syntaxtype = cDataConnections.cSyntaxType.MySql
                        Case "Progress SQL92 PUB"
                            TheseConnections.Connections(cIdx).Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB
                    End Select
                End If
                If RB_Oracle.Checked Then thisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle
                thisConnection.PreExecSQL = txt_ConnectionSQL.Text
                thisConnection.OnWebService = chk_WebService.Checked
                thisConnection.WebServiceAddress = txt_WebService.Text
                thisConnection.DatabaseName = txt_DatabaseName.Text
                thisConnection.Name = txt_Name.Text
                thisConnection.IPAddress = txt_IPAddress.Text
                ' AllLibaries is cleared first so that both branches below set it from the current
                ' text only.
                thisConnection.AllLibaries = "" 'Reset and rebuild
                thisConnection.UseDataDictionary = chk_UseJDE.Checked
                thisConnection.DataDictionaryLibTable = txt_DictionaryLocation.Text
                ' With commas, AllLibaries keeps the whole text and LibaryName is the first entry
                ' trimmed: 'LIB1, LIB2' gives LibaryName 'LIB1' and AllLibaries 'LIB1, LIB2'.
                If InStr(txt_Library.Text, ",") <> 0 Then
                    thisConnection.AllLibaries = txt_Library.Text
                    Dim libraryList As Array = txt_Library.Text.Split(",")
                    If Not libraryList Is Nothing Then
                        thisConnection.LibaryName = RTrim(LTrim(libraryList(0)))
                    End If
                Else : thisConnection.LibaryName = txt_Library.Text
                    thisConnection.AllLibaries = txt_Library.Text
                End If
                thisConnection.DatabasePassword = txt_DatabasePassword.Text
                thisConnection.Password = txt_Password.Text
                thisConnection.UserName = txt_Username.Text
                thisConnection.ServerName = txt_Server.Text
                thisConnection.Datasource = txt_Datasource.Text
                thisConnection.Catalog = txt_Catalog.Text
                thisConnection.Prompt = chk_Prompt.Checked
                thisConnection.SYSTEMDSN = cb_DSNName.Text
                ' GetDSNProvider runs before the provider is copied, because the copy reads the
                ' DSNProvider field.
                Call GetDSNProvider()
                thisConnection.SystemDSNProvider = DSNProvider
                thisConnection.Prompt = chk_Prompt.Checked
                thisConnection.OracleDirect = chk_OracleDirect.Checked
            Catch ex As Exception
                ' A failure while copying fields is reported here and execution continues, so the
                ' partly updated connection is still written to the file below.
                MsgBox(rm.GetString("Conneciton_errReloading") & ex.Message, , "Error Saving Connection")
            End Try
            ' Only the local reference is released; the connection stays in TheseConnections.
            thisConnection = Nothing
            Try
                ' Persists every connection, not just the edited one, then rebuilds the list and
                ' clears the fields so the form returns to a no-selection state.
                ConnetionsToXML(gConnectionsFile)
                LoadLBWithConnections()
                ClearFields() 'Set Fields Empty
                ConnectionChanged = False
                ' The catalog update is offered only when ExqlINI.EnforceFileSystemView is off.
                If Not ExqlINI.EnforceFileSystemView Then
                    If MsgBox(rm.GetString("Conneciton_UpdateCatalog"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then PushConnectionStringsToCatalog()
                End If
            Catch ex As Exception
                MsgBox(rm.GetString("Conneciton_errReloading") & ex.Message, , "Error Saving Connection")
            End Try
        Catch erx As Exception
            MsgBox(rm.GetString("Conneciton_errSaving") & erx.Message, , "Error Saving Connection")
        End Try
        ' Runs after both success and a caught failure, leaving the type-specific inputs disabled.
        DisableAllFields()
    End Sub
    Private Sub btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Save.Click
        SaveConnection()

    End Sub
    ''' <summary>
    ''' Fires when the list selection changes; unsaved edits are offered for saving before the new
    ''' selection replaces the field contents.
    ''' </summary>
    Private Sub lb_Connections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb_Connections.SelectedIndexChanged
        If ConnectionChanged Then
            'if the selection changed, has the last connection been changed without saving?
            If MsgBox(rm.GetString("Conneciton_ChangedSaveIt"), MsgBoxStyle.YesNo, "Unsaved Changes") = MsgBoxResult.Yes Then SaveConnection()
        End If
        ' An index of -1 means nothing is selected, as after a clear or reload, so the fields are
        ' left as they are.
        If lb_Connections.SelectedIndex > -1 Then
            Dim thisConnection As cDataConnections.cDataConnection
            thisConnection = lb_Connections.SelectedItem
            ClearFields()
            reloadSelectedConnection()
            ConnectionChanged = False
        End If
    End Sub
    ''' <summary>
    ''' Fills the fields from the list box's SelectedItem and enables the controls its database type
    ''' needs; the caller must make sure an item is selected, since the With block dereferences it.
    ''' </summary>
    Private Sub reloadSelectedConnection()
        LoadingFields = True
        Dim ThisConnection As cDataConnections.cDataConnection = lb_Connections.SelectedItem 'This.. Connection identified by passed parameter TheseConnection
        ' ClearFields sets LoadingFields back to False before it returns, so it is raised again
        ' here and the txt_Name assignment below does not raise ConnectionChanged.
        ClearFields()
        LoadingFields = True
        ' The three labels are reset first because the Oracle direct branch below relabels them as
        ' host, SID and port.
        Label3.Text = rm.GetString("Connection_ServerName") 'MS Access versions and Charts in particular
        Label5.Text = "Database Name" 'Field may have changed...
        Label6.Text = "Library" 'for Access and Charts
        With ThisConnection
            txt_ConnectionSQL.Text = .PreExecSQL
            txt_DatabasePassword.Text = .DatabasePassword
            txt_Username.Text = .UserName
            txt_Server.Text = .ServerName
            txt_Password.Text = .Password
            txt_Name.Text = .Name
            ' The library box shows AllLibaries, the full comma list, so saving it again rebuilds
            ' LibaryName from its first entry.
            txt_Library.Text = .AllLibaries
            txt_IPAddress.Text = .IPAddress

            txt_Datasource.Text = .Datasource
            txt_DatabaseName.Text = .DatabaseName
            txt_Catalog.Text = .Catalog
            ' Loading the ID makes a following SaveConnection update this entry instead of
            ' appending a new one.
            lbl_ID.Text = .ID
            chk_Prompt.Checked = .Prompt
            cb_DSNName.Text = .SYSTEMDSN
            chk_WebService.Checked = .OnWebService
            txt_WebService.Text = .WebServiceAddress
            chk_UseJDE.Checked = .UseDataDictionary
            txt_DictionaryLocation.Text = .DataDictionaryLibTable
            ' Sets the matching radio button and enables only the inputs that type uses; a type
            ' with no case here leaves every type-specific input disabled.
            Select Case .DatabaseType
                Case cDataConnections.cDatabaseType.SAP
                    rb_SAP.Checked = True
                    rb_SAP.Enabled = True
                    txt_Name.Enabled = True
                    txt_Username.Enabled = True
                    txt_Password.Enabled = True
                Case cDataConnections.cDatabaseType.AS400
                    rb_AS400.Checked = True
                    txt_Server.Enabled = True
                    txt_Library.Enabled = True
                    Label3.Enabled = True
                    Label6.Enabled = True
                    txt_IPAddress.Enabled = True
                    txt_Password.Enabled = True
                    txt_Username.Enabled = True
                    chk_Prompt.Enabled = True
                    txt_DictionaryLocation.Enabled = True
                    chk_UseJDE.Enabled = True
                ' chk_OracleDirect stays unchecked from ClearFields unless the stored OracleDirect
                ' flag is True.
                Case cDataConnections.cDatabaseType.Oracle
                    chk_OracleDirect.Enabled = True
                    ' In direct mode the server box holds the host, the database-name box the SID
                    ' and the library box the port, which is how the test routine reads
                    ' ServerName, DatabaseName and LibaryName.
                    If .OracleDirect = True Then
                        chk_OracleDirect.Checked = True
                        RB_Oracle.Checked = True
                        txt_Server.Enabled = True
                        Label3.Enabled = True
                        Label3.Text = "Host Name or IP"
                        Label5.Enabled = True
                        Label5.Text = "SID on Oracle DB"
                        txt_DatabaseName.Enabled = True
                        Label6.Enabled = True
                        Label6.Text = "Port"
                        txt_Library.Enabled = True
                        txt_IPAddress.Enabled = True
                        txt_Password.Enabled = True
                        txt_Username.Enabled = True
                        chk_Prompt.Enabled = True

                        btn_MultiOrg.Enabled = True
                        txt_ConnectionSQL.Enabled = True
                    Else
                        ' Without direct mode the server box holds the Oracle service name, and
                        ' the database-name and library boxes stay disabled.
                        RB_Oracle.Checked = True 'With Oracle, servername is the Oracle Service Name
                        txt_Server.Enabled = True
                        Label3.Enabled = True
                        Label3.Text = "Oracle Service Name"
                        txt_IPAddress.Enabled = True
                        txt_Password.Enabled = True
                        txt_Username.Enabled = True
                        chk_Prompt.Enabled = True

                        btn_MultiOrg.Enabled = True
                        txt_ConnectionSQL.Enabled = True
                    End If
                Case cDataConnections.cDatabaseType.iSeriesODBC
                    rb_AS400ODBC.Checked = True
                    txt_Server.Enabled = True
                    txt_Library.Enabled = True
                    Label3.Enabled = True
                    Label6.Enabled = True
                    txt_IPAddress.Enabled = True
                    txt_Password.Enabled = True
                    txt_Username.Enabled = True
                    chk_Prompt.Enabled = True
                    txt_DictionaryLocation.Enabled = True
                    chk_UseJDE.Enabled = True
                Case cDataConnections.cDatabaseType.iSeriesNET
                    rb_AS400NET.Checked = True
                    txt_Server.Enabled = True
                    txt_Library.Enabled = True
                    Label3.Enabled = True
                    Label6.Enabled = True
                    txt_IPAddress.Enabled = True
                    txt_Password.Enabled = True
                    txt_Username.Enabled = True
                    chk_Prompt.Enabled = True
                    txt_DictionaryLocation.Enabled = True
                    chk_UseJDE.Enabled = True
                Case cDataConnections.cDatabaseType.Access
                    rb_MSAccess.Checked = True
                    txt_Password.Enabled = True
                    txt_Username.Enabled = True
                    txt_DatabaseName.Enabled = True
                    btn_Browse.Enabled = True
                    txt_DatabasePassword.Enabled = True
                Case cDataConnections.cDatabaseType.GenericODBC
                    rb_GenericODBC.Checked = True
                    ' Generic ODBC uses its own connection string, so the IP box is turned off.
                    txt_ConnectionString.Enabled = True
                    txt_IPAddress.Enabled = False
                    Label11.Enabled = True
                    txt_Password.Enabled = True
                    txt_Username.Enabled = True
                Case cDataConnections.cDatabaseType.SQLServer
                    rb_SQLServer.Checked = True
                    Label9.Enabled = True
                    Label10.Enabled = True
                    txt_Datasource.Enabled = True
                    txt_Catalog.Enabled = True
                    txt_IPAddress.Enabled = True
                    txt_Password.Enabled = True
                    txt_Username.Enabled = True
                    txt_WebService.Enabled = True       'SQL Server specific
                    chk_WebService.Enabled = True       'SQL Server specific
                    txt_DictionaryLocation.Enabled = True
                    chk_UseJDE.Enabled = True
                    Button1.Enabled = True
                Case cDataConnections.cDatabaseType.SystemDSN
                    RB_DSN.Checked = True
                    txt_IPAddress.Enabled = False       'SystemDSN uses IP, (can be localhost) but System DSN IP not used.
                    'set display of SQL Syntax dropdown
                    cb_DSN_SQLSyntax.Enabled = True     'SystemDSN use this syntax
                    LB_SqlSyntax.Enabled = True         'SystemDSN use this syntax
                    ' The password and username boxes are disabled and then enabled; the net
                    ' result is enabled.
                    txt_Password.Enabled = False
                    txt_Username.Enabled = False
                    txt_Password.Enabled = True
                    txt_Username.Enabled = True
                    txt_Library.Enabled = True
                    Label6.Enabled = True
                    ' The stored syntax is shown by position, so the combo's items must stay in
                    ' the order DB2, Oracle, SQL Server, MS Access, MySql, Progress SQL92 PUB,
                    ' while SaveConnection maps them back by text.
                    Select Case .Syntaxtype
                        Case cDataConnections.cSyntaxType.DB2
                            cb_DSN_SQLSyntax.SelectedIndex = 0
                        Case cDataConnections.cSyntaxType.Access
                            cb_DSN_SQLSyntax.SelectedIndex = 3
                        Case cDataConnections.cSyntaxType.Oracle
                            cb_DSN_SQLSyntax.SelectedIndex = 1
                        Case cDataConnections.cSyntaxType.SQLServer
                            cb_DSN_SQLSyntax.SelectedIndex = 2
                        Case cDataConnections.cSyntaxType.MySql
                            cb_DSN_SQLSyntax.SelectedIndex = 4
                        Case cDataConnections.cSyntaxType.ProgressSQL92PUB
                            cb_DSN_SQLSyntax.SelectedIndex = 5
                    End Select
            End Select
        End With
        ' These controls are enabled for every type so the user can rename the connection, switch
        ' its type or pick a DSN.
        btn_Browse.Enabled = True
        txt_Name.Enabled = True
        chk_WebService.Enabled = True
        rb_AS400.Enabled = True
        rb_AS400ODBC.Enabled = True
        rb_AS400NET.Enabled = True
        RB_DSN.Enabled = True
        rb_GenericODBC.Enabled = True
        rb_MSAccess.Enabled = True
        RB_Oracle.Enabled = True
        rb_SQLServer.Enabled = True
        rb_SAP.Enabled = True
        cb_DSNName.Enabled = True
        ' Lowered last so that none of the writes above marked the form as changed.
        LoadingFields = False
    End Sub
    ''' <summary>
    ''' Deletes the connection whose ID is in lbl_ID after confirmation, saves the file and rebuilds
    ''' the list.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If Not lb_Connections.SelectedItem Is Nothing Then
            ' Of the three answers only Yes deletes; No and Cancel fall through to the disabling
            ' below.
            If MsgBox(rm.GetString("Conneciton_RemoveConnection"), MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                ' Removal goes by lbl_ID, the ID of the connection loaded into the fields, rather
                ' than by the list box item itself.
                TheseConnections.RemoveConnection(lbl_ID.Text)
                ConnetionsToXML(gConnectionsFile)  'Save to disk..
                ClearFields() 'Set Fields Empty
                LoadLBWithConnections()
                ' The ID is cleared after the reload so the next save appends rather than targets
                ' the removed entry.
                lbl_ID.Text = ""
            End If
        End If
        ' Both calls run whatever the answer, so the form always ends read-only after this button.
        DisableAllFields()
        DisableFields()
    End Sub
    ''' <summary>
    ''' Shared handler for all nine database-type radio buttons; it enables the inputs for whichever
    ''' type is checked after the click.
    ''' </summary>
    Private Sub rb_AS400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_AS400.Click, RB_Oracle.Click, rb_SQLServer.Click, rb_MSAccess.Click, rb_AS400ODBC.Click, rb_AS400NET.Click, rb_SAP.Click, rb_GenericODBC.Click, RB_DSN.Click
        ' With a saved connection selected, the user confirms the type change: Yes keeps the new
        ' type, No reloads the saved connection, which re-checks its original radio button.
        If Not lb_Connections.SelectedItem Is Nothing Then
            If MsgBox(rm.GetString("Conneciton_ChangingDatabaseType"), MsgBoxStyle.YesNo, "Database Type") = MsgBoxResult.Yes Then : DisableAllFields()
            Else : reloadSelectedConnection()
            End If
        End If
        ' Everything is disabled again here, so the blocks below start from the same base
        ' whichever branch ran above.
        DisableAllFields() 'Labels... etc.
        Label3.Text = rm.GetString("Connection_ServerName")
        If rb_SAP.Checked Then
            txt_Name.Enabled = True
            rb_SAP.Enabled = True
            chk_Prompt.Checked = False
            txt_Username.Enabled = True
            txt_Password.Enabled = True
        End If
        ' The AS400 variants switch prompting on, so the password is cleared and disabled to keep
        ' it out of the saved connection.
        If rb_AS400.Checked Then
            rb_AS400.Checked = True
            txt_Server.Enabled = True
            txt_Library.Enabled = True
            chk_Prompt.Enabled = True
            Label3.Enabled = True
            Label6.Enabled = True
            txt_IPAddress.Enabled = True
            chk_Prompt.Checked = True
            If chk_Prompt.Checked Then
                txt_Password.Enabled = False
                txt_Password.Text = ""
            End If
            txt_Username.Enabled = True
            txt_DictionaryLocation.Enabled = True
            chk_UseJDE.Enabled = True
        End If
        ' chk_OracleDirect is set on at this point, so choosing Oracle here shows the host, SID
        ' and port layout; the connection's own stored flag is used when it is reloaded instead.
        If RB_Oracle.Checked Then
            chk_OracleDirect.Enabled = True
            chk_OracleDirect.Checked = True
            'Label3, Label5 ... Servername/SID   Host/Database name
            ' 1.  Server name, IP and Database password, rb_Oracle, and 'Label3.Text = "Oracle SID") server = orcl.WORLD....
            ' 2.  ServerName is the Host, and the DB, then Library is the port # , SID server = 
            '3.  use the corelab() connector for these.
            If Not chk_OracleDirect.Checked Then
                RB_Oracle.Checked = True  'With Oracle, servername is the Oracle Service Name
                txt_Server.Enabled = True
                chk_Prompt.Enabled = False
                chk_Prompt.Checked = False
                Label3.Enabled = True
                Label3.Text = "Oracle Service Name"
                txt_IPAddress.Enabled = True
                txt_Password.Enabled = True
                txt_Username.Enabled = True
                txt_ConnectionSQL.Enabled = True
                btn_MultiOrg.Enabled = True
            Else
                RB_Oracle.Checked = True
                txt_Server.Enabled = True       ' Is Host Name
                chk_Prompt.Enabled = False
                chk_Prompt.Checked = False
                Label3.Enabled = True           ' Default is ServiceName, for direct it is Host Name
                Label3.Text = "Host Name or IP"
                Label5.Enabled = True
                Label5.Text = "SID on Oracle DB"        'txt_DatabaseName is the SID
                txt_DatabaseName.Enabled = True
                Label6.Enabled = True
                Label6.Text = "Port"
                txt_Library.Enabled = True
                txt_IPAddress.Enabled = True
                txt_Password.Enabled = True
                txt_Username.Enabled = True
                txt_ConnectionSQL.Enabled = True
                btn_MultiOrg.Enabled = True
            End If
        End If
        If rb_AS400ODBC.Checked Then
            rb_AS400ODBC.Checked = True
            txt_Server.Enabled = True
            txt_Library.Enabled = True
            chk_Prompt.Enabled = True
            Label3.Enabled = True
            Label6.Enabled = True
            txt_IPAddress.Enabled = True
            chk_Prompt.Checked = True
            If chk_Prompt.Checked Then
                txt_Password.Enabled = False
                txt_Password.Text = ""
            End If
            txt_Username.Enabled = True
            txt_DictionaryLocation.Enabled = True
            chk_UseJDE.Enabled = True
        End If
        If rb_AS400NET.Checked Then
            rb_AS400NET.Checked = True
            txt_Server.Enabled = True
            txt_Library.Enabled = True
            chk_Prompt.Enabled = True
            Label3.Enabled = True
            Label6.Enabled = True
            txt_IPAddress.Enabled = True
            chk_Prompt.Checked = True
            If chk_Prompt.Checked Then
                txt_Password.Enabled = False
                txt_Password.Text = ""
            End If
            txt_Username.Enabled = True
            txt_DictionaryLocation.Enabled = True
            chk_UseJDE.Enabled = True
        End If
        ' SQL Server turns prompting off and enables datasource, catalog and web service inputs;
        ' entering the catalog box fills it from the server.
        If rb_SQLServer.Checked Then
            rb_SQLServer.Checked = True
            Label9.Enabled = True
            Label10.Enabled = True
            txt_Datasource.Enabled = True
            txt_Catalog.Enabled = True
            txt_IPAddress.Enabled = True
            txt_Password.Enabled = True
            txt_Username.Enabled = True
            txt_WebService.Enabled = True       'SQL Server specific
            chk_WebService.Enabled = True       'SQL Server specific
            chk_Prompt.Checked = False
            txt_DictionaryLocation.Enabled = True
            chk_UseJDE.Enabled = True
            Button1.Enabled = True
        End If
        ' Access stores the database file path in the database-name box, filled by btn_Browse.
        If rb_MSAccess.Checked Then
            Label5.Enabled = True
            btn_Browse.Enabled = True
            rb_MSAccess.Checked = True
            txt_Password.Enabled = True
            txt_Username.Enabled = True
            txt_DatabaseName.Enabled = True
            txt_DatabasePassword.Enabled = True
            chk_Prompt.Checked = False
        End If
        ' Generic ODBC relies on the connection-string box; the IP box stays disabled.
        If rb_GenericODBC.Checked Then
            Label11.Enabled = True
            txt_ConnectionString.Enabled = True
            txt_IPAddress.Enabled = False       'Generic uses DataSource NOT IP, ODBCConstring, so constring is always ignored
            chk_Prompt.Checked = False
        End If
        ' A System DSN takes its name from cb_DSNName and its SQL dialect from cb_DSN_SQLSyntax;
        ' the IP box is not used.
        If RB_DSN.Checked Then
            txt_IPAddress.Enabled = False
            chk_WebService.Enabled = False
            chk_WebService.Enabled = False

            cb_DSNName.Enabled = True
            LB_SqlSyntax.Enabled = True
            cb_DSN_SQLSyntax.Enabled = True

            chk_Prompt.Checked = False
            txt_Username.Enabled = True
            txt_Password.Enabled = True
            txt_Library.Enabled = True
            Label6.Enabled = True
        End If
        ' The name box is enabled whatever type is chosen.
        txt_Name.Enabled = True
    End Sub
    ''' <summary>
    ''' Acts as a toggle: when the status box is hidden it tests the stored connection for lbl_ID
    ''' and shows the results; when visible it hides the box, restores the buttons and reloads the
    ''' connection list.
    ''' </summary>
    Private Sub btn_TestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_TestConnection.Click

        Dim strConnection As String
        Dim thisIDX As Integer
        Dim ThisID As String

        Dim testConnection As cDataConnections.cDataConnection
        ' The test reads the stored connection, not the fields, so unsaved edits would not be
        ' tested; the user is sent to save first.
        If ConnectionChanged Then
            'If Changed since last save, they must save before testing.
            MsgBox(rm.GetString("Conneciton_SaveFirst"))
            btnClear.Enabled = True
            btn_Save.Enabled = True
            btn_Exit.Enabled = True
            cmdDelete.Enabled = True
        Else
            If txt_Status.Visible = False Then
                txt_Status.Visible = True
                btn_TestConnection.Text = rm.GetString("Connection_CloseStatus")
                ' The editing buttons stay disabled while the status box is open so the data
                ' cannot change underneath the test.
                btnClear.Enabled = False    'If we are testing we cannot change the data.
                btn_Save.Enabled = False
                btn_Exit.Enabled = False
                cmdDelete.Enabled = False
                txt_Status.BringToFront()
                'Create Connection object, then load with the properties of the selected LB connection to test
                ThisID = lbl_ID.Text
                ' The new object only carries the ID for the status messages; it is replaced by
                ' the stored connection a few lines down.
                testConnection = New cDataConnections.cDataConnection
                txt_Status.Text = "Object Created"
                txt_Status.Text &= vbCr & vbLf & "CN ID= " & ThisID
                testConnection.ID = ThisID
                ' IndexFromID gives -1 when the ID is unknown, as for an empty lbl_ID, and the
                ' test then jumps to abOrt to restore the form.
                thisIDX = TheseConnections.IndexFromID(ThisID)

                If thisIDX > -1 Then
                    txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_ConnectionFound") & vbCr & vbLf
                Else : txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_CouldNotFind") & vbCr & vbLf
                End If
                If thisIDX = -1 Then GoTo abOrt

                ' From here on the test uses the stored entry, so its saved credentials and
                ' settings are what get tested.
                testConnection = TheseConnections.Connections(thisIDX)
                txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_ObjectAssigned") & vbCr & vbLf

                'ThisConection is set globally and views open data for the Sync This(Me) Selected Connection
                ThisConnection = testConnection
                ' ValidLogin starts True and is read again after any login dialog closes; when it
                ' is False the test is abandoned at abOrt.
                ValidLogin = True
                ' The login dialog is shown only for the three AS400 variants, and only when
                ' prompting is checked on the form.
                If Me.chk_Prompt.Checked = True Then 'Set this to false by default but in no prompt or startup case we assume it is set after bootstrap.. 
                    Select Case ThisConnection.DatabaseType
                        Case cDataConnections.cDatabaseType.AS400
                            Dim MyLogin As New AS400Login
                            MyLogin.ShowDialog()
                        Case cDataConnections.cDatabaseType.iSeriesODBC
                            Dim MyLogin As New AS400Login
                            MyLogin.ShowDialog()
                        Case cDataConnections.cDatabaseType.iSeriesNET
                            Dim MyLogin As New AS400Login
                            MyLogin.ShowDialog()
                    End Select
                End If
                If ValidLogin Then
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    txt_Status.Text &= vbCr & vbLf & rm.GetString("Connection_PromptInfo") & vbCr & vbLf
                    ' The connection string is built once for display; it is shown in the status
                    ' box only when ExqlINI.CBS is off.
                    strConnection = ThisConnection.ConnectionString("")
                    If Not ExqlINI.CBS Then txt_Status.Text &= vbCr & vbLf & "CN String:  '" & strConnection & "'" & vbCr & vbLf
                    txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_AttemptingConnect")
                    ' Each type is opened with its own provider and closed at once; a failure is
                    ' written to the status box instead of stopping the routine, so the table
                    ' retrieval below still runs. Generic ODBC has no case, so for it only that
                    ' retrieval runs.
                    Select Case ThisConnection.DatabaseType
                        Case cDataConnections.cDatabaseType.SAP
                            Try
                                Dim connectedValue As Short = 1
                                Dim objRFC As Object
                                Dim MySAPcn As Object
                                ' SAP is reached through a late-bound COM object; Logon(0, False)
                                ' shows the SAP login dialog and IsConnected must equal 1 to count
                                ' as success.
                                objRFC = CreateObject("SAP.Functions")
                                MySAPcn = objRFC.connection
                                If MySAPcn.Logon(0, False) Then
                                    If MySAPcn.IsConnected <> connectedValue Then
                                        Throw New Exception("Error connecting to SAP via SAP Login dialog")
                                    End If
                                    txt_Status.Text &= "Success!"
                                Else : txt_Status.Text &= "SAP Connection FAILED."
                                End If
                            Catch ex As Exception
                                My.Application.Log.WriteException(ex, TraceEventType.Error, vbCrLf & ex.StackTrace)
                                txt_Status.Text &= "SAP Connection FAILED. " & ex.Message
                                MsgBox("SAP Connection FAILED. " & ex.Message, MsgBoxStyle.Exclamation, "Failed")
                            End Try
                        Case cDataConnections.cDatabaseType.SQLServer
                            Try
                                ' A connection marked for the web service is not opened here; only
                                ' a message is written.
                                If ThisConnection.OnWebService Then
                                    txt_Status.Text &= rm.GetString("Conneciton_AttemptingTalkWebService")
                                Else
                                    Dim CN0 As New SqlClient.SqlConnection
                                    CN0.ConnectionString = ThisConnection.ConnectionString("")

                                    CN0.Open()
                                    txt_Status.Text &= rm.GetString("Conneciton_SuccessSQL") & vbCr & vbLf
                                    CN0.Close()
                                End If
                            Catch ex As Exception
                                txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_FailedSQL") & ex.Message & vbCr & vbLf
                            End Try
                        ' The AS400 test opens an ADODB connection with the user name and password
                        ' passed separately from the connection string.
                        Case cDataConnections.cDatabaseType.AS400
                            Try
                                Dim cn3 As New ADODB.Connection
                                If cn3.State = ADODB.ObjectStateEnum.adStateClosed Then
                                    cn3.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                                    txt_Status.Text &= vbCr & vbLf & "Opening connection..."
                                    If Not ExqlINI.CBS Then
                                        txt_Status.Text &= vbCr & vbLf & "ThisConnection.ConnectionString:  '" & ThisConnection.ConnectionString("") & "'"
                                        txt_Status.Text &= vbCr & vbLf & "ThisConnection.UserName:  '" & ThisConnection.UserName & "'"
                                        ' The password is masked with one asterisk per character,
                                        ' so 'abc' shows as '***'.
                                        txt_Status.Text &= vbCr & vbLf & "ThisConnection.Password:  '" & New String("*"c, Len(ThisConnection.Password)) & "'"
                                    End If
                                    cn3.Open(ThisConnection.ConnectionString(""), ThisConnection.UserName, ThisConnection.Password)
                                    txt_Status.Text &= vbCr & vbLf & "Connection Open.."
                                End If
                                cn3.Close()
                            Catch ex As Exception
                                txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_FailedAS400") & ex.Message & vbCr & vbLf
                            End Try
                        ' Despite the status text, this case opens an ODBC connection using the
                        ' stored connection string.
                        Case cDataConnections.cDatabaseType.iSeriesNET
                            Try
                                Dim cn6 As New System.Data.Odbc.OdbcConnection
                                If Not cn6.State = ConnectionState.Open Then
                                    cn6.ConnectionString = ThisConnection.ConnectionString("")
                                    cn6.Open()
                                End If
                                txt_Status.Text &= "IBM .NET Provider iDB2Connection Connection Successful " & vbCr & vbLf
                                cn6.Close()
                            Catch ex As Exception
                                txt_Status.Text &= vbCr & vbLf & "IBM .NET Provider iDB2Connection Connection FAILED " & ex.Message & vbCr & vbLf
                            End Try

                        Case cDataConnections.cDatabaseType.iSeriesODBC
                            Try
                                Dim cn4 As New System.Data.Odbc.OdbcConnection
                                If Not cn4.State = ConnectionState.Open Then
                                    cn4.ConnectionString = ThisConnection.ConnectionString("")
                                    cn4.Open()
                                End If
                                txt_Status.Text &= rm.GetString("Conneciton_SuccessiSeriesODBC") & vbCr & vbLf
                                cn4.Close()
                            Catch ex As Exception
                                txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_FailediSeriesODBC") & ex.Message & vbCr & vbLf
                            End Try

                        Case cDataConnections.cDatabaseType.Oracle
                            ' Direct mode builds its connection string from the stored fields:
                            ' ServerName as host, LibaryName as port and DatabaseName as SID.
                            If ThisConnection.OracleDirect Then
                                Try
                                    Dim conStringBuilder1 As CoreLab.Oracle.OracleConnectionStringBuilder
                                    conStringBuilder1 = New CoreLab.Oracle.OracleConnectionStringBuilder
                                    conStringBuilder1.Direct = True
                                    conStringBuilder1.Server = ThisConnection.ServerName
                                    conStringBuilder1.Port = ThisConnection.LibaryName
                                    conStringBuilder1.Sid = ThisConnection.DatabaseName
                                    conStringBuilder1.UserId = ThisConnection.UserName
                                    conStringBuilder1.Password = ThisConnection.Password
                                    ' The connection string is written to the status box before
                                    ' the pool and timeout settings are added.
                                    txt_Status.Text &= vbCrLf & " Connecting Custom GL via corelab " & conStringBuilder1.ConnectionString()
                                    conStringBuilder1.UserId = ThisConnection.UserName
                                    conStringBuilder1.Password = ThisConnection.Password
                                    ' Pool limit 150 and a 30 second timeout are fixed for this
                                    ' test connection.
                                    conStringBuilder1.MaxPoolSize = 150
                                    conStringBuilder1.ConnectionTimeout = 30
                                    Dim Oraclecn1 As CoreLab.Oracle.OracleConnection = New CoreLab.Oracle.OracleConnection(conStringBuilder1.ConnectionString())
                                    Oraclecn1.Open()
                                    txt_Status.Text &= vbCrLf & "Successful connection, TCP/IP Connection opened and connected"
                                    txt_Status.Text &= vbCrLf
                                    Oraclecn1.Close()
                                Catch ex1 As CoreLab.Oracle.OracleException
                                    txt_Status.Text &= vbCrLf & "Connection FAILED via TCP/IP " & ex1.Message & vbCr & vbLf

                                Catch ex As Exception
                                    txt_Status.Text &= vbCrLf & "Connection FAILED via TCP/IP " & ex.Message & vbCr & vbLf

                                End Try
                            Else
                                Try
                                    ' Without direct mode the System.Data.OracleClient provider
                                    ' opens the stored connection string.
                                    Dim cn6 As New System.Data.OracleClient.OracleConnection
                                    If Not cn6.State = ConnectionState.Open Then
                                        cn6.ConnectionString = ThisConnection.ConnectionString("")
                                        cn6.Open()
                                    End If
                                    txt_Status.Text &= "Successful connection to Oracle DB" & vbCr & vbLf
                                    cn6.Close()
                                Catch ex As Exception
                                    txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_FailediSeriesODBC") & ex.Message & vbCr & vbLf
                                End Try
                            End If

                        ' System DSN and Access connections are opened through ADODB with the
                        ' stored connection string; the recordset objects are created but not
                        ' used.
                        Case cDataConnections.cDatabaseType.SystemDSN
                            Dim CN As ADODB.Connection
                            Dim RS As ADODB.Recordset
                            Try
                                CN = New ADODB.ConnectionClass
                                RS = New ADODB.RecordsetClass
                                CN.ConnectionString = ThisConnection.ConnectionString("")
                                CN.Open()
                                txt_Status.Text &= rm.GetString("Conneciton_SuccessDSN") & vbCr & vbLf
                                CN.Close()
                            Catch ex As Exception
                                txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_FailedDSN") & ex.Message & vbCr & vbLf
                            End Try
                        Case cDataConnections.cDatabaseType.Access
                            Dim CN As ADODB.Connection
                            Dim RS As ADODB.Recordset
                            Try
                                CN = New ADODB.ConnectionClass
                                RS = New ADODB.RecordsetClass
                                CN.ConnectionString = ThisConnection.ConnectionString("")
                                CN.Open()
                                txt_Status.Text &= rm.GetString("Conneciton_SuccessAccess") & vbCr & vbLf
                                CN.Close()
                            Catch ex As Exception
                                txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_FailedAccess") & ex.Message & vbCr & vbLf
                            End Try
                    End Select
                    Try
                        ' The library is upper-cased and stored globally before the table lookup;
                        ' a connection without a library makes this throw, which the catch
                        ' reports.
                        gCurrentLibrary = ThisConnection.LibaryName.ToUpper
                        txt_Status.Text &= vbCr & vbLf & "Calling to Get Tables..."
                        ' DoEvents lets the status box repaint before the table retrieval, which
                        ' receives the same box to report into.
                        System.Windows.Forms.Application.DoEvents()
                        GetAvailServerTables(txt_Status)
                        txt_Status.Text &= vbCr & vbLf & "Return from Call to Get Tables"
                    Catch ex As Exception
                        txt_Status.Text &= vbCr & vbLf & rm.GetString("Conneciton_errUnableRetrieveTables") & ex.Message & vbCr & vbLf
                    End Try
                Else
                    ' A failed or cancelled login skips the test and restores the buttons at
                    ' abOrt.
                    GoTo abOrt
                End If
            Else
                ' Closing the status box re-enables the editing buttons, and the CBS block then
                ' switches them off again when CBS is on.
                txt_Status.Visible = False
                btn_TestConnection.Text = rm.GetString("Conneciton_TestConnection")
                btnClear.Enabled = True
                btn_Save.Enabled = True
                btn_Exit.Enabled = True
                cmdDelete.Enabled = True
                If ExqlINI.CBS Then
                    btn_Browse.Enabled = False
                    btn_ImportConnections.Enabled = False
                    btn_Save.Enabled = False
                    btnClear.Enabled = False
                    cmdDelete.Enabled = False
                Else
                    btn_Browse.Enabled = True
                    btn_ImportConnections.Enabled = True
                    btn_Save.Enabled = True
                    btnClear.Enabled = True
                    cmdDelete.Enabled = True
                End If

                'Check to make sure connection is Gtg
                XMLToConnections(gConnectionsFile) 'Assigns the Selected ConnectionFile   Load List of Conenctions - Loading of connections and files is done when program bootstraps..
                ' After the reload the fields are cleared as for a new connection and then
                ' disabled, leaving no selection loaded.
                LoadLBWithConnections() 'Load List with Connections...
                ClearFields(True)
                DisableFields()
                lb_Connections.SelectedIndex = -1 'Initialize to -1 so we know it is not set and will not in cbo_Enter or something send a ConnectionChanged Event into the sun when no conn is selected.
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Leaving here keeps the normal path out of the abOrt block below.
        Exit Sub
' Reached when the ID cannot be found or the login is not valid; it hides the status box and
' re-enables the buttons without applying the CBS setting.
abOrt:
        txt_Status.Visible = False
        btn_TestConnection.Text = rm.GetString("Conneciton_TestConnection")
        btnClear.Enabled = True
        btn_Save.Enabled = True
        btn_Exit.Enabled = True
        cmdDelete.Enabled = True
    End Sub
    ''' <summary>
    ''' Fills the catalog dropdown each time the box is entered by asking the server in
    ''' txt_Datasource for its databases with the typed credentials.
    ''' </summary>
    Private Sub cbo_SQLCatalogs_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Catalog.Enter
        'Can only read the DS Catalog at this time but Enter to support future modifications.
        If Not chk_WebService.Checked Then
            Dim SQLcmd As SqlClient.SqlCommand
            Dim SQLcn As SqlClient.SqlConnection
            Dim SQLdr As SqlClient.SqlDataReader
            Dim thisCatalog As String
            txt_Catalog.Items.Clear()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' The query runs only when both a username and a datasource are typed; otherwise the
            ' dropdown is left empty.
            If txt_Username.Text.Length > 0 And txt_Datasource.Text.Length > 0 Then
                Try
                    SQLcn = New SqlClient.SqlConnection
                    SQLcn.ConnectionString = "Data Source=" & txt_Datasource.Text & _
                                            ";User ID=" & txt_Username.Text & ";Password=" & txt_Password.Text & ";"
                    SQLcmd = New SqlClient.SqlCommand
                    SQLcmd.CommandType = CommandType.StoredProcedure
                    ' sp_databases is run as a stored procedure and its first column holds each
                    ' database name.
                    SQLcmd.CommandText = "sp_databases" 'Available for SQL Server and AS400?
                    ' A 4 second command timeout keeps the form from blocking long on an
                    ' unreachable server.
                    SQLcmd.CommandTimeout = 4
                    SQLcmd.Connection = SQLcn
                    SQLcn.Open()
                    SQLdr = SQLcmd.ExecuteReader
                    While SQLdr.Read
                        thisCatalog = SQLdr.Item(0)
                        ' Names with a space or hyphen are bracketed so they can be used in SQL,
                        ' so 'Sales Data' becomes '[Sales Data]'.
                        If thisCatalog.IndexOf(" ") >= 0 Or thisCatalog.IndexOf("-") >= 0 Then
                            'If there is a space or a "-"  in the name, then enclose in brackets []
                            thisCatalog = "[" & thisCatalog & "]"
                        End If
                        txt_Catalog.Items.Add(thisCatalog)
                    End While
                    SQLdr.Close()
                    SQLcn.Close()
                    SQLcn.Close()
                Catch ex As Exception
                Finally
                    ' Any error while querying is swallowed; the Finally closes the reader and the
                    ' connection, and the dropdown keeps whatever was added before the failure.
                    If Not SQLdr Is Nothing Then SQLdr.Close()
                    If Not SQLcn Is Nothing Then SQLcn.Close()
                End Try
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Of the field edits, only changes to the name set ConnectionChanged here, and only when code
    ''' is not filling the fields.
    ''' </summary>
    Private Sub txt_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Name.TextChanged
        If Not LoadingFields Then ConnectionChanged = True
    End Sub
#End Region
    ''' <summary>
    ''' The close is never cancelled: with CBS on unsaved edits are only announced, otherwise the
    ''' user may save before the form goes.
    ''' </summary>
    Private Sub ConnectionManagement_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If ExqlINI.CBS Then
            If ConnectionChanged Then MsgBox(rm.GetString("Conneciton_CBSinEffect"), , "Cannot Save Changes")
        Else
            If ConnectionChanged Then
                If MsgBox(rm.GetString("Connection_PropertyChangedSave"), MsgBoxStyle.YesNo, "Unsaved Changes") = MsgBoxResult.Yes Then SaveConnection()
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default 'in case it was busy
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Process.Start with a web address opens it in the system's default browser.
        Process.Start("http://uddi.microsoft.com/visualstudio/")
    End Sub
    ''' <summary>
    ''' The filter limits the dialog to .mdb files; the chosen path is applied in the FileOk
    ''' handler.
    ''' </summary>
    Private Sub btn_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Browse.Click
        OpenFileDialog1.Filter = "Microsoft Access Database (*.mdb)|*.mdb"
        OpenFileDialog1.ShowDialog()
    End Sub
    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        ' For Access connections the database-name box holds the full file path.
        txt_DatabaseName.Text = OpenFileDialog1.FileName
    End Sub
    ''' <summary>
    ''' Imports connections from the chosen catalog file, then resets the status box and buttons and
    ''' reloads the list from the connections file.
    ''' </summary>
    Private Sub ImportCatalog(ByVal filename As String)
        ImportConnectionsFromOldDash(filename)
        MsgBox(rm.GetString("Conneciton_ImportComplete"), , "Complete")
        txt_Status.Visible = False
        btn_TestConnection.Text = rm.GetString("Conneciton_TestConnection")
        btnClear.Enabled = True
        btn_Save.Enabled = True
        btn_Exit.Enabled = True
        cmdDelete.Enabled = True

        'Check to make sure connection is Gtg
        XMLToConnections(gConnectionsFile) 'Assigns the Selected ConnectionFile   Load List of Conenctions - Loading of connections and files is done when program bootstraps..
        LoadLBWithConnections() 'Load List with Connections...
        ' Clearing as a new connection empties lbl_ID, so a save right after the import appends
        ' rather than overwrites.
        ClearFields(True)
        lb_Connections.SelectedIndex = -1
    End Sub
    Private Sub btn_ImportConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImportConnections.Click
        ' The filter matches only files named exqlmast.mdb, labelled with the product name from
        ' the resources.
        OpenFileDialog2.Filter = rm.GetString("ProductName") & " Catalog (exqlmast.mdb)|exqlmast.mdb"
        OpenFileDialog2.ShowDialog()
    End Sub
    Private Sub OpenFileDialog2_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog2.FileOk
        ' The import starts only when the user confirms a file in the dialog.
        ImportCatalog(OpenFileDialog2.FileName)
    End Sub
    ''' <summary>
    ''' Keeps the rule that a prompted connection has no stored password: checking prompt empties
    ''' and disables the password box, unchecking re-enables it.
    ''' </summary>
    Private Sub chk_Prompt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Prompt.Click
        If chk_Prompt.Checked = True Then
            txt_Password.Text = "" 'Make sure the password does not get inadvertently saved when prompt is checked
            txt_Password.Enabled = False
        Else
            txt_Password.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Builds a pre-execution statement that sets the Oracle client info to the entered org ID;
    ''' SaveConnection stores it as PreExecSQL.
    ''' </summary>
    Private Sub btn_MultiOrg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MultiOrg.Click
        Dim SetID As String = InputBox("Enter Org ID", "Multi Org Set ID")
        ' InputBox returns an empty string on Cancel, so cancelling or entering nothing leaves the
        ' existing statement untouched.
        If SetID <> "" Then
            ' Single quotes are doubled so the ID stays one SQL literal: entering O'1 gives
            ' SET_CLIENT_INFO('O''1').
            SetID = "call dbms_application_INFO.SET_CLIENT_INFO('" & SetID.Replace("'", "''") & "')"
            txt_ConnectionSQL.Text = SetID
        End If
    End Sub

End Class
