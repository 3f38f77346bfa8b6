' Loads a saved connection into the editing panel for its type, validates and saves that panel
' back into the shared connection collection, and deletes connections. reloadSelectedConnection
' takes the list's selected item and clears every panel with ClearFields. It then fills one panel
' from tempCn and stores the connection's ID in lbl_ID. That label is the shared state for the
' other paths: SaveConnection adds a new entry when it is empty and updates the entry with that ID
' otherwise, and the delete handler removes the entry with that ID. Save and delete both write the
' whole collection through ConnectionsToXML(FilePath) and then rebuild lstConnections with
' FillConnections.
Imports System.IO
Imports System.Runtime
Imports System.Text.RegularExpressions

Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Imports Microsoft.Win32
Imports DevExpress.XtraEditors
Imports JalveMex.ExFunctions_vb

Partial Public Class frmConnections
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region " Connections "

    ''' <summary>
    ''' Shows the list's selected connection for editing. SelectedItem is cast to cDataConnection,
    ''' so a selection must exist before this runs. Each Case fills one type's panel, enables only
    ''' that type's check box, disables the other five and then checks the enabled one.
    ''' </summary>
    Private Sub reloadSelectedConnection()

        tempCn = CType(lstConnections.SelectedItem, cDataConnections.cDataConnection)

        ' Clearing first empties every panel, unchecks all six type boxes and hides every panel,
        ' so each Case only has to set values for one type. A DatabaseType with no Case leaves the
        ' form blank, and the type boxes keep whatever Enabled states the previous selection gave
        ' them.
        ClearFields()

        'Load the correct panel controls with data
        Select Case (tempCn.DatabaseType)
            Case cDataConnections.cDatabaseType.Access
                With tempCn
                    txtAccessConnectionName.Text = .Name
                    txtAccessDatasource.Text = .DatabaseName
                    txtAccessUsername.Text = .UserName
                    ' Both password boxes get the same stored password, so the matching check in
                    ' ValidateInputs passes unless the user edits only one of them.
                    txtAccessPwd.Text = .Password
                    txtAccessPwdConfirm.Text = .Password
                    txtAccessDBPwd.Text = .DatabasePassword
                End With
                ' Only the loaded type's box stays enabled, so the type of a loaded connection
                ' cannot be switched through the type boxes.
                chkAccess.Enabled = True
                chkDSN.Enabled = False
                chkIseries.Enabled = False
                chkOracle.Enabled = False
                chkSQLServer.Enabled = False
                chkSAP.Enabled = False

                chkAccess.Checked = True
            ' AS400 (OLE DB) and iSeriesODBC load into the same iSeries panel. The only difference
            ' between them is which connection-type radio button gets checked.
            Case cDataConnections.cDatabaseType.AS400
                With tempCn
                    txtISConnectionName.Text = .Name
                    txtISHost.Text = .ServerName
                    txtISLibrary.Text = .LibaryName
                    txtISLibrary.Text = .AllLibaries
                    txtISUsername.Text = .UserName
                    txtISPwd.Text = .Password
                    txtISPwdConfirm.Text = .Password
                    radISOLEDB.Checked = True
                    chkISPromptInput.Checked = .Prompt
                    chkISJDEDataDictionary.Checked = .UseDataDictionary
                    txtISJDEDictionary.Text = .DataDictionaryLibTable
                End With
                chkAccess.Enabled = False
                chkDSN.Enabled = False
                chkIseries.Enabled = True
                chkOracle.Enabled = False
                chkSQLServer.Enabled = False
                chkSAP.Enabled = False
                chkIseries.Checked = True
            ' iSeriesODBC is the only one of the three iSeries cases that checks radISODBC. The other
            ' two check radISOLEDB.
            Case cDataConnections.cDatabaseType.iSeriesODBC
                With tempCn
                    txtISConnectionName.Text = .Name
                    txtISHost.Text = .ServerName
                    txtISLibrary.Text = .LibaryName
                    txtISLibrary.Text = .AllLibaries
                    txtISUsername.Text = .UserName
                    txtISPwd.Text = .Password
                    txtISPwdConfirm.Text = .Password
                    radISODBC.Checked = True
                    chkISPromptInput.Checked = .Prompt
                    chkISJDEDataDictionary.Checked = .UseDataDictionary
                    txtISJDEDictionary.Text = .DataDictionaryLibTable
                End With
                chkAccess.Enabled = False
                chkDSN.Enabled = False
                chkIseries.Enabled = True
                chkOracle.Enabled = False
                chkSQLServer.Enabled = False
                chkSAP.Enabled = False
                chkIseries.Checked = True
            Case cDataConnections.cDatabaseType.AS400
                With tempCn
                    txtISConnectionName.Text = .Name
                    txtISHost.Text = .ServerName
                    txtISLibrary.Text = .LibaryName
                    txtISLibrary.Text = .AllLibaries
                    txtISUsername.Text = .UserName
                    txtISPwd.Text = .Password
                    txtISPwdConfirm.Text = .Password
                    radISOLEDB.Checked = True
                    chkISPromptInput.Checked = .Prompt
                    chkISJDEDataDictionary.Checked = .UseDataDictionary
                    txtISJDEDictionary.Text = .DataDictionaryLibTable
                End With
                chkAccess.Enabled = False
                chkDSN.Enabled = False
                chkIseries.Enabled = True
                chkOracle.Enabled = False
                chkSQLServer.Enabled = False
                chkSAP.Enabled = False
                chkIseries.Checked = True
            Case cDataConnections.cDatabaseType.Oracle
                With tempCn
                    txtOracleConnectionName.Text = .Name
                    txtOracleHost.Text = .ServerName
                    txtOracleSID.Text = .DatabaseName
                    txtOraclePort.Text = .LibaryName
                    txtOraclePort.Text = .AllLibaries
                    txtOracleUsername.Text = .UserName
                    txtOraclePwd.Text = .Password
                    txtOraclePwdConfirm.Text = .Password
                    ' The stored PreExecSQL is shown in the Oracle post-SQL box;
                    ' SetConnectionProperties writes PreExecSQL back only for Oracle and blanks it
                    ' for every other type.
                    txtOraclePostSQL.Text = .PreExecSQL
                End With
                chkAccess.Enabled = False
                chkDSN.Enabled = False
                chkIseries.Enabled = False
                chkOracle.Enabled = True
                chkSQLServer.Enabled = False
                chkSAP.Enabled = False
                chkOracle.Checked = True
            Case cDataConnections.cDatabaseType.SQLServer
                With tempCn
                    chkSQLServer.Checked = True

                    txtSQLConnectionName.Text = .Name
                    ' For SQL Server the host box shows Datasource and the database combo shows
                    ' Catalog, not ServerName and DatabaseName as the Oracle and iSeries panels
                    ' use.
                    txtSQLHost.Text = .Datasource
                    ' ClearFields emptied cboDatasource.Items, so only the combo's text is set
                    ' here and its list of databases stays empty.
                    cboDatasource.Text = .Catalog
                    txtSQLUsername.Text = .UserName
                    txtSQLPwd.Text = .Password
                    txtSQLPwdConfirm.Text = .Password
                    chkSQLJDEDictionary.Checked = .UseDataDictionary
                    txtSQLJDEDictionary.Text = .DataDictionaryLibTable
                End With
                chkAccess.Enabled = False
                chkDSN.Enabled = False
                chkIseries.Enabled = False
                chkOracle.Enabled = False
                chkSQLServer.Enabled = True
                chkSAP.Enabled = False

                chkSQLServer.Checked = True
            Case cDataConnections.cDatabaseType.SystemDSN
                chkAccess.Enabled = False
                chkDSN.Enabled = True
                chkIseries.Enabled = False
                chkOracle.Enabled = False
                chkSQLServer.Enabled = False
                chkSAP.Enabled = False

                chkDSN.Checked = True

                With tempCn
                    txtDSNConnectionName.Text = .Name

                    ' cboDSN.Items was also emptied by ClearFields, so the stored DSN name appears
                    ' only as the combo's text.
                    cboDSN.Text = .SYSTEMDSN

                    ' These indexes assume cboDSNSyntax lists the syntaxes as DB2 0, Oracle 1,
                    ' SQLServer 2, Access 3, MySql 4, ProgressSQL92PUB 5. A stored syntax outside
                    ' these six keeps index 0, which ClearFields set.
                    If (.Syntaxtype = cDataConnections.cSyntaxType.DB2) Then cboDSNSyntax.SelectedIndex = 0
                    If (.Syntaxtype = cDataConnections.cSyntaxType.Oracle) Then cboDSNSyntax.SelectedIndex = 1
                    If (.Syntaxtype = cDataConnections.cSyntaxType.SQLServer) Then cboDSNSyntax.SelectedIndex = 2
                    If (.Syntaxtype = cDataConnections.cSyntaxType.Access) Then cboDSNSyntax.SelectedIndex = 3
                    If (.Syntaxtype = cDataConnections.cSyntaxType.MySql) Then cboDSNSyntax.SelectedIndex = 4
                    If (.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB) Then cboDSNSyntax.SelectedIndex = 5

                    txtDSNUsername.Text = .UserName
                    txtDSNPwd.Text = .Password
                    txtDSNPwdConfirm.Text = .Password

                End With
            ' The SAP panel holds only a name and credentials, so no host or database value is
            ' loaded for it.
            Case cDataConnections.cDatabaseType.SAP
                With tempCn
                    txtSAPConnectionName.Text = .Name
                    txtSAPUsername.Text = .UserName
                    txtSAPPwd.Text = .Password
                    txtSAPPwdConfirm.Text = .Password
                End With
                chkAccess.Enabled = False
                chkDSN.Enabled = False
                chkIseries.Enabled = False
                chkOracle.Enabled = False
                chkSQLServer.Enabled = False
                chkSAP.Enabled = True

                chkSAP.Checked = True
        End Select

        ' lbl_ID tells SaveConnection to update rather than add, and it is the ID the delete
        ' handler passes to RemoveConnection.
        lbl_ID.Text = tempCn.ID

    End Sub

    ''' <summary>
    ''' Asks for confirmation, removes the connection whose ID is in lbl_ID, saves the collection,
    ''' refills the list and selects a neighbouring entry.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim msg As String = "Are you sure you want to delete this connection?"
        Dim title As String = "Delete Connection"
        Dim style As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim icon As MessageBoxIcon = MessageBoxIcon.Question
        Dim response As DialogResult = MessageBox.Show(msg, title, style, icon)

        If response = Windows.Forms.DialogResult.Yes Then
            'Remove it from the list *check if anything is selected

            If (Not lstConnections.SelectedItem Is Nothing) Then
                ' Targets the item just above the deleted one, because its index does not change
                ' when the item is removed. For example, deleting index 3 gives 2. Deleting index
                ' 0 gives -1, which the next line turns into 0, the slot the next item moves up
                ' into.
                Dim _i As Integer = lstConnections.SelectedIndex - 1

                If _i = -1 Then _i = 0

                ' Removal goes by lbl_ID and not by the selected list item, so it depends on
                ' reloadSelectedConnection having put the selected connection's ID there.
                objQDConnections.RemoveConnection(lbl_ID.Text)

                'Save Collection of Connections (or save to xml file)
                Call ConnectionsToXML(FilePath)
                'now clear form and connectins
                Call ClearFields()
                'then refill
                Call FillConnections()
                ' Emptied after the refill so the form no longer refers to the removed ID. A save
                ' made now with an empty label is treated by SaveConnection as a new connection.
                lbl_ID.Text = ""

                ' Deleting the only connection leaves an empty list, where index 0 would throw.
                lstConnections.SelectedIndex = Math.Min(_i, lstConnections.Items.Count - 1)

            Else
                ' Reached only when the user confirmed but nothing is selected. The result of this
                ' OK-only dialog is not used.
                msg = "Please select an item to be deleted."
                title = "Delete Connection"
                style = MessageBoxButtons.OK
                icon = MessageBoxIcon.Error
                response = MessageBox.Show(msg, title, style, icon)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Hover handlers for Delete and Save pass their button to the form's MouseEnter and MouseLeave
    ''' helpers.
    ''' </summary>
    Private Sub btnDelete_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.MouseEnter
        Call MouseEnter(btnDelete)
    End Sub
    Private Sub btnDelete_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.MouseLeave
        Call MouseLeave(btnDelete)
    End Sub

    ''' <summary>
    ''' Runs the whole validate, store, persist and refill sequence in SaveConnection.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Call SaveConnection()
    End Sub
    Private Sub btnSave_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.MouseEnter
        Call MouseEnter(btnSave)
    End Sub
    Private Sub btnSave_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.MouseLeave
        Call MouseLeave(btnSave)
    End Sub

    ''' <summary>
    ''' Copies testconnection into the collection entry at Index, with dbType deciding which
    ''' properties are kept and which are reset. Every property is assigned in every Case, so fields
    ''' the chosen type does not use are blanked or set False instead of being left over from an
    ''' earlier type. Index must be a valid position in Connections; SaveConnection passes the index
    ''' from AddConnection or IndexFromID.
    ''' </summary>
    Private Sub SetConnectionProperties(ByVal dbType As String, ByVal Index As Integer)

        Select Case dbType
            ' Access keeps only the name, type, syntax, the file path in DatabaseName, its
            ' database password and the user credentials. Server, library, catalog and DSN fields
            ' are emptied.
            Case cDataConnections.cDatabaseType.Access
                With objQDConnections.Connections(Index)
                    .Name = testconnection.Name
                    .DatabaseType = testconnection.DatabaseType
                    .Syntaxtype = testconnection.Syntaxtype
                    .ServerName = ""
                    ' IPAddress, OnWebService and WebServiceAddress are reset in every Case, so
                    ' saving from this form always clears them.
                    .IPAddress = ""
                    .DatabaseName = testconnection.DatabaseName
                    .LibaryName = ""
                    .AllLibaries = ""
                    .DatabasePassword = testconnection.DatabasePassword
                    .UserName = testconnection.UserName
                    .Password = testconnection.Password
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
                End With
            ' Oracle is the only Case that sets OracleDirect to True and the only one that keeps
            ' PreExecSQL.
            Case cDataConnections.cDatabaseType.Oracle
                With objQDConnections.Connections(Index)
                    .Name = testconnection.Name
                    .DatabaseType = testconnection.DatabaseType
                    .Syntaxtype = testconnection.Syntaxtype
                    .ServerName = testconnection.ServerName
                    .IPAddress = ""
                    .DatabaseName = testconnection.DatabaseName
                    .LibaryName = testconnection.LibaryName
                    .AllLibaries = testconnection.AllLibaries
                    .DatabasePassword = testconnection.DatabasePassword
                    .UserName = testconnection.UserName
                    .Password = testconnection.Password
                    .Datasource = testconnection.Datasource
                    .Catalog = testconnection.Catalog
                    .Prompt = False
                    .SYSTEMDSN = ""
                    .OnWebService = False
                    .WebServiceAddress = ""
                    .UseDataDictionary = False
                    .DataDictionaryLibTable = ""
                    .PreExecSQL = testconnection.PreExecSQL
                    .OracleDirect = True
                End With
            ' SQL Server keeps Datasource and Catalog, which reloadSelectedConnection shows in the
            ' host and database boxes, and keeps the data dictionary settings. ServerName is
            ' emptied.
            Case cDataConnections.cDatabaseType.SQLServer
                With objQDConnections.Connections(Index)
                    .Name = testconnection.Name
                    .DatabaseType = testconnection.DatabaseType
                    .Syntaxtype = testconnection.Syntaxtype
                    .ServerName = ""
                    .IPAddress = ""
                    .DatabaseName = testconnection.DatabaseName
                    .LibaryName = testconnection.LibaryName
                    .AllLibaries = testconnection.AllLibaries
                    .DatabasePassword = testconnection.DatabasePassword
                    .UserName = testconnection.UserName
                    .Password = testconnection.Password
                    .Datasource = testconnection.Datasource
                    .Catalog = testconnection.Catalog
                    .Prompt = False
                    .SYSTEMDSN = ""
                    .OnWebService = False
                    .WebServiceAddress = ""
                    .UseDataDictionary = testconnection.UseDataDictionary
                    .DataDictionaryLibTable = testconnection.DataDictionaryLibTable
                    .PreExecSQL = ""
                    .OracleDirect = False
                End With
            Case cDataConnections.cDatabaseType.SystemDSN
                With objQDConnections.Connections(Index)
                    .Name = testconnection.Name
                    .DatabaseType = testconnection.DatabaseType
                    .Syntaxtype = testconnection.Syntaxtype
                    .ServerName = ""
                    .IPAddress = ""
                    ' A System DSN stores the DSN name twice, in DatabaseName and in SYSTEMDSN.
                    ' reloadSelectedConnection reads it back from SYSTEMDSN, and the database
                    ' password is always blanked.
                    .DatabaseName = testconnection.SYSTEMDSN
                    .LibaryName = ""
                    .AllLibaries = ""
                    .DatabasePassword = ""
                    .UserName = testconnection.UserName
                    .Password = testconnection.Password
                    .Datasource = ""
                    .Catalog = ""
                    .Prompt = False
                    .SYSTEMDSN = testconnection.SYSTEMDSN
                    .OnWebService = False
                    .WebServiceAddress = ""
                    .UseDataDictionary = False
                    .DataDictionaryLibTable = ""
                    .PreExecSQL = ""
                    .OracleDirect = False
                End With
            ' Types without their own Case, including AS400, iSeriesODBC and SAP, come here.
            ' ServerName, the library fields, Prompt and the data dictionary settings are kept,
            ' and DatabaseName is emptied.
            Case Else
                With objQDConnections.Connections(Index)
                    .Name = testconnection.Name
                    .DatabaseType = testconnection.DatabaseType
                    .Syntaxtype = testconnection.Syntaxtype
                    .ServerName = testconnection.ServerName
                    .IPAddress = ""
                    .DatabaseName = ""
                    .LibaryName = testconnection.LibaryName
                    .AllLibaries = testconnection.AllLibaries
                    .DatabasePassword = testconnection.DatabasePassword
                    .UserName = testconnection.UserName
                    .Password = testconnection.Password
                    .Datasource = testconnection.Datasource
                    .Catalog = testconnection.Catalog
                    .Prompt = testconnection.Prompt
                    .SYSTEMDSN = ""
                    .OnWebService = False
                    .WebServiceAddress = ""
                    .UseDataDictionary = testconnection.UseDataDictionary
                    .DataDictionaryLibTable = testconnection.DataDictionaryLibTable
                    .PreExecSQL = ""
                    .OracleDirect = False
                End With
        End Select

    End Sub
    ''' <summary>
    ''' Validates the panel for testconnection's type, then stores it as a new connection or over
    ''' the existing one, persists the collection and rebuilds the list. testconnection.DatabaseType
    ''' picks both the validation Case and the SetConnectionProperties Case, so it must already
    ''' match the panel being saved.
    ''' </summary>
    Private Sub SaveConnection()

        Dim _ok As Boolean = True

        ' A False result means ValidateInputs has already marked the empty fields or shown the
        ' password message, so nothing more happens.
        _ok = ValidateInputs(_ok, testconnection.DatabaseType)
        If Not _ok Then
            'do nothing
        Else

            ' _i is the Connections index that SetConnectionProperties writes to on both paths.
            Dim _i As Integer

            ' An empty lbl_ID means no saved connection is loaded, as after a delete; otherwise
            ' the entry with that ID is overwritten in place. Both paths call SetConnectionString
            ' before SetConnectionProperties, persist with ConnectionsToXML, then clear and refill
            ' lstConnections. Afterwards the entry is reselected with FindString on
            ' testconnection.Name, which picks the first item whose text starts with that name.
            If lbl_ID.Text = "" Then
                'first loop through the collection to see if name already exists
                For Each _cn As cDataConnections.cDataConnection In objQDConnections.Connections
                    ' Compares the name boxes of all six panels, not only the active one, with
                    ' each existing name, ignoring case; Or evaluates every operand. For example,
                    ' a new SQL Server connection named sales is refused when Sales already
                    ' exists, because both become SALES. Only new connections get this check; the
                    ' update path does not compare names.
                    If txtAccessConnectionName.Text.ToUpper = _cn.Name.ToUpper Or txtDSNConnectionName.Text.ToUpper = _cn.Name.ToUpper Or txtISConnectionName.Text.ToUpper = _cn.Name.ToUpper Or txtOracleConnectionName.Text.ToUpper = _cn.Name.ToUpper Or txtSAPConnectionName.Text.ToUpper = _cn.Name.ToUpper Or txtSQLConnectionName.Text.ToUpper = _cn.Name.ToUpper Then

                        MessageBox.Show("There is already a connection with this name." & vbNewLine & vbNewLine & "Please rename this connection and Save again.", "Duplicate Connection Name", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Exit Sub
                    End If
                Next

                ' AddConnection's return value is taken as the index of the new, still empty
                ' entry, which SetConnectionProperties then fills.
                _i = objQDConnections.AddConnection()
                'set connection string value - General to this app, cn string
                Call SetConnectionString(testconnection.DatabaseType)

                'set field values for this new connection
                Call SetConnectionProperties(testconnection.DatabaseType, _i)

                'Save Collection of Connections (or save to xml file)
                Call ConnectionsToXML(FilePath)

                'now clear form and connections
                lstConnections.Items.Clear()

                'then refill
                Call FillConnections()

            Else
                'only update selected connection
                _i = objQDConnections.IndexFromID(lbl_ID.Text)
                'set connection string value - General to this app, cn string
                Call SetConnectionString(testconnection.DatabaseType)

                'set field values for this connection
                Call SetConnectionProperties(testconnection.DatabaseType, _i)

                'Save Collection of Connections (or save to xml file)
                Call ConnectionsToXML(FilePath)

                'now clear form and connections
                lstConnections.Items.Clear()

                'then refill
                Call FillConnections()

            End If

            'Reselect last selected connection
            lstConnections.SelectedIndex = lstConnections.FindString(testconnection.Name)

        End If
    End Sub

    ''' <summary>
    ''' Checks the required fields for dbType and marks each empty one with ErrorProvider. Every
    ''' check runs instead of stopping at the first failure, so all problem fields are marked at
    ''' once. Status is only ever set to False, so a False passed in comes back False. Types without
    ''' a Case, such as iSeriesODBC, return status unchanged.
    ''' </summary>
    Private Function ValidateInputs(ByVal status As Boolean, ByVal dbType As String)
        ' Clears the marks from the previous attempt so only the current problems are shown.
        ErrorProvider.Clear()

        Select Case dbType
            Case cDataConnections.cDatabaseType.SAP
                ' SAP requires only a connection name and a username; it has no host or database
                ' fields.
                If txtSAPConnectionName.Text.Length = 0 Then
                    ErrorProvider.SetError(txtSAPConnectionName, "Enter name for connection")
                    status = False
                End If
                If txtSAPUsername.Text.Length = 0 Then
                    ErrorProvider.SetError(txtSAPUsername, "Enter username")
                    status = False
                End If

                ' Password mismatches are reported in a dialog rather than with ErrorProvider.
                ' Only one Case runs per call, so at most one such dialog appears.
                If txtSAPPwd.Text <> txtSAPPwdConfirm.Text Then
                    MessageBox.Show("Passwords do not match.")
                    status = False
                End If

            Case cDataConnections.cDatabaseType.SQLServer
                If txtSQLConnectionName.Text.Length = 0 Then
                    ErrorProvider.SetError(txtSQLConnectionName, "Enter name for connection")
                    status = False
                End If
                If txtSQLHost.Text.Length = 0 Then
                    ErrorProvider.SetError(txtSQLHost, "Enter host name or IP address")
                    status = False
                End If
                If txtSQLUsername.Text.Length = 0 Then
                    ErrorProvider.SetError(txtSQLUsername, "Enter username")
                    status = False
                End If
                If cboDatasource.Text.Length = 0 Then
                    ErrorProvider.SetError(cboDatasource, "Select a database")
                    status = False
                End If
                If txtSQLPwd.Text <> txtSQLPwdConfirm.Text Then
                    MessageBox.Show("Passwords do not match.")
                    status = False
                End If

            Case cDataConnections.cDatabaseType.Oracle
                If txtOracleConnectionName.Text.Length = 0 Then
                    ErrorProvider.SetError(txtOracleConnectionName, "Enter name for connection")
                    status = False
                End If
                If txtOracleHost.Text.Length = 0 Then
                    ErrorProvider.SetError(txtOracleHost, "Enter host name or IP address")
                    status = False
                End If
                If txtOracleUsername.Text.Length = 0 Then
                    ErrorProvider.SetError(txtOracleUsername, "Enter username")
                    status = False
                End If
                ' Oracle is the only type that requires both a port and a SID.
                If txtOraclePort.Text.Length = 0 Then
                    ErrorProvider.SetError(txtOraclePort, "Enter port number")
                    status = False
                End If
                If txtOracleSID.Text.Length = 0 Then
                    ErrorProvider.SetError(txtOracleSID, "Enter SID")
                    status = False
                End If

                If txtOraclePwd.Text <> txtOraclePwdConfirm.Text Then
                    MessageBox.Show("Passwords do not match.")
                    status = False
                End If

            Case cDataConnections.cDatabaseType.AS400
                If txtISConnectionName.Text.Length = 0 Then
                    ErrorProvider.SetError(txtISConnectionName, "Enter name for connection")
                    status = False
                End If
                ' Flags the connection type only when neither radio button is checked, and the
                ' mark goes on radISODBC.
                If radISODBC.Checked = False And radISOLEDB.Checked = False Then
                    ErrorProvider.SetError(radISODBC, "Select connection type")
                    status = False
                End If
                If txtISHost.Text.Length = 0 Then
                    ErrorProvider.SetError(txtISHost, "Enter host name or IP address")
                    status = False
                End If
                ' With prompting on, the username and library boxes may be left empty.
                If chkISPromptInput.Checked = False Then
                    If txtISUsername.Text.Length = 0 Then
                        ErrorProvider.SetError(txtISUsername, "Enter username")
                        status = False
                    End If
                    If txtISLibrary.Text.Length = 0 Then
                        ErrorProvider.SetError(txtISLibrary, "Enter password")
                        status = False
                    End If
                End If
                If txtISPwd.Text <> txtISPwdConfirm.Text Then
                    MessageBox.Show("Passwords do not match.")
                    status = False
                End If

            Case cDataConnections.cDatabaseType.Access
                If txtAccessConnectionName.Text.Length = 0 Then
                    ErrorProvider.SetError(txtAccessConnectionName, "Enter name for connection")
                    status = False
                End If
                If txtAccessDatasource.Text.Length = 0 Then
                    ErrorProvider.SetError(txtAccessDatasource, "Browse for or enter file path")
                    status = False
                End If
                If txtAccessPwd.Text <> txtAccessPwdConfirm.Text Then
                    MessageBox.Show("Passwords do not match.")
                    status = False
                End If

            Case cDataConnections.cDatabaseType.SystemDSN
                If txtDSNConnectionName.Text.Length = 0 Then
                    ErrorProvider.SetError(txtDSNConnectionName, "Enter name for connection")
                    status = False
                End If
                ' Besides the name, a DSN connection needs only the DSN and a syntax; the username
                ' may be empty.
                If cboDSN.Text.Length = 0 Then
                    ErrorProvider.SetError(cboDSN, "Select a DSN")
                    status = False
                End If
                If cboDSNSyntax.Text.Length = 0 Then
                    ErrorProvider.SetError(cboDSNSyntax, "Select DSN syntax")
                    status = False
                End If
                If txtDSNPwd.Text <> txtDSNPwdConfirm.Text Then
                    MessageBox.Show("Passwords do not match.")
                    status = False
                End If
        End Select

        ' Returns status, lowered to False if any check above failed; SaveConnection stops on
        ' False.
        Return status

    End Function
    ''' <summary>
    ''' Resets the editor to a blank state: clears the test-result image, hides the log button,
    ''' empties every panel's fields, unchecks all six type boxes and hides all six panels. It does
    ''' not change the type boxes' Enabled states, lbl_ID or the ErrorProvider marks.
    ''' </summary>
    Public Sub ClearFields()
        picTestResult.Image = Nothing
        btnLog.Visible = False

        'Access 
        txtAccessConnectionName.Clear()
        txtAccessDatasource.Clear()
        txtAccessDBPwd.Clear()
        txtAccessPwd.Clear()
        txtAccessPwdConfirm.Clear()
        txtAccessUsername.Clear()

        'DSN
        txtDSNConnectionName.Clear()
        txtDSNPwd.Clear()
        txtDSNPwdConfirm.Clear()
        txtDSNUsername.Clear()

        ' The DSN list is emptied, not just deselected, so it has to be loaded again before a DSN
        ' can be picked from it.
        cboDSN.Items.Clear()
        ' Index 0 is the first syntax entry, which reloadSelectedConnection treats as DB2.
        cboDSNSyntax.SelectedIndex = 0

        'iSeries
        txtISConnectionName.Clear()
        txtISHost.Clear()
        txtISLibrary.Clear()
        txtISPwd.Clear()
        txtISPwdConfirm.Clear()
        txtISUsername.Clear()
        txtISJDEDictionary.Clear()

        chkISJDEDataDictionary.Checked = False
        chkISPromptInput.Checked = False

        ' OLE DB is the default iSeries connection type on a blank form.
        radISOLEDB.Checked = True

        'Oracle
        txtOracleConnectionName.Clear()
        txtOracleHost.Clear()
        txtOraclePort.Clear()
        txtOraclePwd.Clear()
        txtOraclePwdConfirm.Clear()
        txtOracleSID.Clear()
        txtOracleUsername.Clear()
        txtOraclePostSQL.Clear()

        'SQLServer
        txtSQLConnectionName.Clear()
        txtSQLHost.Clear()
        txtSQLPwd.Clear()
        txtSQLPwdConfirm.Clear()
        txtSQLUsername.Clear()
        txtSQLJDEDictionary.Clear()

        chkSQLJDEDictionary.Checked = False
        ' Items, SelectedIndex and Text are all reset so that no database name remains from the
        ' last SQL Server connection.
        cboDatasource.Items.Clear()
        cboDatasource.SelectedIndex = -1
        cboDatasource.Text = String.Empty

        'SAP
        txtSAPConnectionName.Clear()
        txtSAPPwd.Clear()
        txtSAPPwdConfirm.Clear()
        txtSAPUsername.Clear()

        chkAccess.Checked = False
        chkDSN.Checked = False
        chkIseries.Checked = False
        chkOracle.Checked = False
        chkSQLServer.Checked = False
        chkSAP.Checked = False

        'Hide everything
        pnlAccess.Visible = False
        pnlDSN.Visible = False
        pnlISeries.Visible = False
        pnlOracle.Visible = False
        pnlSQLServer.Visible = False
        pnlSAP.Visible = False

    End Sub

#End Region

End Class
