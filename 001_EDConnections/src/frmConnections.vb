' Manages saved database connections in a ribbon form. On load it finds QDConnections.xml, either
' beside the Mast folder named in exql.ini or under the common documents folder, reads it into
' objQDConnections and lists its entries. A row of check buttons picks one database type: each
' CheckedChanged handler records the type on testconnection and calls DataTypeChanged, which shows
' the matching panel and unchecks the other buttons. The Test button validates the inputs and
' copies the visible panel into testconnection through SetConnectionString. It then opens and
' closes a connection with the client library for that type and shows a pass or fail image,
' keeping failure details for the log window. testconnection is the shared working object that the
' panels, the test and the list selection all read and write.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports CoreLab.Oracle
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports System.Collections
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports System.Object
Imports System.Data.Odbc
Imports Branding
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors.Repository
Imports System.Security.Cryptography

<System.Runtime.InteropServices.ProgId("ED_Connections.frmConnections")> _
Partial Public Class frmConnections
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Constant File Locations and names
    Dim CommonDocs As String
    Dim FileName As String
    ''' <summary>
    ''' Set to False after a connection chosen in the list has been reloaded into the fields.
    ''' </summary>
    Dim ConnectionChanged As Boolean
    ''' <summary>
    ''' One log form kept for the life of this form; each test clears its txtLog, and a failed test
    ''' writes the connection string and the error message into it.
    ''' </summary>
    Private logWindow As New frmLog
    ''' <summary>
    ''' Full path of QDConnections.xml, chosen in Load and shown in barPath.
    ''' </summary>
    Dim FilePath As String
    Dim EXQLFileName As String
    ''' <summary>
    ''' Loaded from exql.ini in Load; its ExqlMast decides which folder holds the connections file.
    ''' </summary>
    Public EXQLini As New cExqlINIFile
    Dim MultiOrg As String

    ''' <summary>
    ''' The ten SavedSAP fields are copied from the SAP connection object after a test logon and
    ''' before Logoff, so the values set during that logon outlive the closed session.
    ''' </summary>
    Public SavedSAPClient As String
    Public SavedSAPUser As String
    Public SavedSAPLanguage As String
    Public SavedSAPPassword As String
    Public SavedSAPGroupName As String
    Public SavedSAPMessageServer As String
    Public SavedSAPRouter As String
    Public SavedSapApplicationServer As String
    Public SavedSAPSystemID As String
    Public SavedSAPSystemNumber As String

    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnTest As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkOracle As DevExpress.XtraEditors.CheckButton
    Friend WithEvents chkIseries As DevExpress.XtraEditors.CheckButton
    Friend WithEvents chkAccess As DevExpress.XtraEditors.CheckButton
    Friend WithEvents chkDSN As DevExpress.XtraEditors.CheckButton
    Friend WithEvents chkSQLServer As DevExpress.XtraEditors.CheckButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlSQLServer As System.Windows.Forms.Panel
    Friend WithEvents txtSQLPwd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtSQLUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLHost As System.Windows.Forms.TextBox
    Friend WithEvents pnlISeries As System.Windows.Forms.Panel
    Friend WithEvents pnlDSN As System.Windows.Forms.Panel
    Friend WithEvents pnlAccess As System.Windows.Forms.Panel
    Friend WithEvents txtAccessDatasource As System.Windows.Forms.TextBox
    Friend WithEvents pnlOracle As System.Windows.Forms.Panel
    ''' <summary>
    ''' Set to ImageList image 0 when a test open succeeds and to image 1 on failure; cleared at the
    ''' start of each test.
    ''' </summary>
    Friend WithEvents picTestResult As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents btnLog As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' Read by the AS400, iSeriesODBC and GENERICODBC tests to show the login dialog first, and
    ''' stored as Prompt by SetConnectionString.
    ''' </summary>
    Friend WithEvents chkISPromptInput As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSAP As System.Windows.Forms.Panel
    Friend WithEvents txtSAPPwd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtSAPUsername As System.Windows.Forms.TextBox
    Friend WithEvents chkSAP As DevExpress.XtraEditors.CheckButton
    ''' <summary>
    ''' Holds the cDataConnection objects themselves, so SelectedItem is the connection and not a
    ''' copy of its text.
    ''' </summary>
    Friend WithEvents lstConnections As System.Windows.Forms.ListBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads the Mast location from exql.ini (as the welcome screen does), shows the connections
    ''' file it holds and lists its connections.
    ''' </summary>
    Private Sub frmConnections_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
        ' CommonDocs joins the folder from CommonDocumentsFolder(True) with the ProductName
        ' string; exql.ini is read from its root.
        CommonDocs = CommonDocumentsFolder(True) & "\" & rm.GetString("ProductName")
        EXQLFileName = CommonDocs & "\exql.ini"
        EXQLini.LoadINI(EXQLFileName)
        ' VB compares Nothing as an empty string, so both an empty and a missing ExqlMast fall to
        ' the Else. For example, ExqlMast "D:\Mast" gives D:\Mast\QDConnections.xml.
        If EXQLini.ExqlMast > "" Then
            FilePath = EXQLini.ExqlMast & "\QDConnections.xml"
        Else
            ' Without a Mast folder the file lives under CommonDocs\Application Data.
            FilePath = CommonDocs & "\Application Data\QDConnections.xml"
        End If
        ' Only the caption is converted. On Windows DirectorySeparatorChar is "\" and nothing
        ' changes, while on Unix C:\x\QDConnections.xml would show as C:/x/QDConnections.xml;
        ' FilePath keeps its backslashes.
        barPath.Caption = FilePath.Replace("\", Path.DirectorySeparatorChar)
        If File.Exists(FilePath) Then
            ' The type argument makes the XML come back as a cDataConnections object.
            objQDConnections = SerializableData.Load(FilePath, GetType(cDataConnections))
        Else
            ' No file yet: an empty list, which Save's duplicate check can walk.
            objQDConnections = New cDataConnections With {.Connections = {}}
        End If
        ' A fresh working connection shared by the type handlers, SetConnectionString and btnTest;
        ' a type button must set its DatabaseType before Test does more than report an error.
        testconnection = New cDataConnections.cDataConnection
        ' No connection is loaded yet: an empty lbl_ID makes Save add a new one and Exit not prompt.
        lbl_ID.Text = ""
        FillConnections()
    End Sub

    ''' <summary>
    ''' Lists every connection of objQDConnections (each shows its Name).
    ''' </summary>
    Private Sub FillConnections()
        ' Clearing first keeps repeated calls from appending the same entries again. A Nothing
        ' Connections array leaves the list empty rather than throwing.
        lstConnections.Items.Clear()
        If objQDConnections.Connections IsNot Nothing Then lstConnections.Items.AddRange(objQDConnections.Connections)
    End Sub

    ''' <summary>
    ''' Lists the system and user DSNs as unixODBC keeps them: the sections of /etc/odbc.ini and
    ''' ~/.odbc.ini.
    ''' </summary>
    Private Sub FillDSN()
        Dim names As New List(Of String)
        ' If HOME is unset, GetEnvironmentVariable returns Nothing, which concatenates as empty,
        ' so the user file is looked for at /.odbc.ini. A file that does not exist is skipped.
        For Each ini As String In New String() {"/etc/odbc.ini", Environment.GetEnvironmentVariable("HOME") & "/.odbc.ini"}
            If File.Exists(ini) Then
                For Each line As String In File.ReadAllLines(ini)
                    line = line.Trim
                    ' Only section headers count. For example, "[Sales]" adds Sales, while [ODBC]
                    ' and [ODBC Data Sources] are left out. Trim with both bracket characters
                    ' strips every leading and trailing bracket, and a name present in both files
                    ' is added twice.
                    If line.StartsWith("[") And line.EndsWith("]") And line <> "[ODBC]" And line <> "[ODBC Data Sources]" Then names.Add(line.Trim("[]".ToCharArray))
                Next
            End If
        Next
        ' With neither file present, AllDSNs and the combo both end up empty; the combo is cleared
        ' each time so entries never pile up.
        AllDSNs = names.ToArray
        cboDSN.Items.Clear()
        cboDSN.Items.AddRange(AllDSNs)
    End Sub

    ''' <summary>
    ''' Copies the fields of the panel for dbType into testconnection, whose ConnectionString is
    ''' then built from them. The iSeries radio buttons choose between AS400 (OLE DB) and
    ''' iSeriesODBC.
    ''' </summary>
    Private Sub SetConnectionString(ByVal dbType As String)
        ' Only the branch for dbType copies anything; values copied earlier from another panel
        ' stay on testconnection.
        Select Case dbType
            Case cDataConnections.cDatabaseType.SQLServer
                With testconnection
                    .Name = txtSQLConnectionName.Text
                    .Datasource = txtSQLHost.Text
                    .Catalog = cboDatasource.Text
                    .UserName = txtSQLUsername.Text
                    .Password = txtSQLPwd.Text
                    .UseDataDictionary = chkSQLJDEDictionary.Checked
                    .DataDictionaryLibTable = txtSQLJDEDictionary.Text
                End With
            Case cDataConnections.cDatabaseType.Oracle
                With testconnection
                    .Name = txtOracleConnectionName.Text
                    .ServerName = txtOracleHost.Text
                    .DatabaseName = txtOracleSID.Text
                    ' The Oracle port box feeds both LibaryName and AllLibaries; no other property
                    ' receives the port here.
                    .LibaryName = txtOraclePort.Text
                    .AllLibaries = txtOraclePort.Text
                    .UserName = txtOracleUsername.Text
                    .Password = txtOraclePwd.Text
                    .PreExecSQL = txtOraclePostSQL.Text
                    ' Every Oracle copy sets OracleDirect, and the Oracle test then uses the
                    ' string built with it.
                    .OracleDirect = True
                End With
            ' Both iSeries types share one panel, so the radio button decides the final
            ' DatabaseType, not the value passed in. With radISODBC checked, an AS400 connection
            ' becomes iSeriesODBC, and btnTest then tests it through OdbcConnection.
            Case cDataConnections.cDatabaseType.AS400, cDataConnections.cDatabaseType.iSeriesODBC
                With testconnection
                    .Name = txtISConnectionName.Text
                    .ServerName = txtISHost.Text
                    .LibaryName = txtISLibrary.Text
                    .AllLibaries = txtISLibrary.Text
                    .UserName = txtISUsername.Text
                    .Password = txtISPwd.Text
                    .Prompt = chkISPromptInput.Checked
                    .UseDataDictionary = chkISJDEDataDictionary.Checked
                    .DataDictionaryLibTable = txtISJDEDictionary.Text
                    If radISODBC.Checked Then .DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Else .DatabaseType = cDataConnections.cDatabaseType.AS400
                End With
            Case cDataConnections.cDatabaseType.Access
                With testconnection
                    .Name = txtAccessConnectionName.Text
                    .DatabaseName = txtAccessDatasource.Text
                    .UserName = txtAccessUsername.Text
                    .Password = txtAccessPwd.Text
                    .DatabasePassword = txtAccessDBPwd.Text
                End With
            Case cDataConnections.cDatabaseType.SystemDSN
                With testconnection
                    .Name = txtDSNConnectionName.Text
                    .SYSTEMDSN = cboDSN.Text
                    ' Stores the combo's position, not its text, so the order of the cboDSNSyntax
                    ' items matters; with nothing selected the value is -1.
                    .Syntaxtype = cboDSNSyntax.SelectedIndex
                    .UserName = txtDSNUsername.Text
                    .Password = txtDSNPwd.Text
                End With
            Case cDataConnections.cDatabaseType.SAP
                With testconnection
                    ' The SAP panel supplies only the name, user and password; the other SAP logon
                    ' values are read back from the connection object during the test.
                    .Name = txtSAPConnectionName.Text
                    .UserName = txtSAPUsername.Text
                    .Password = txtSAPPwd.Text
                End With
        End Select
    End Sub

#Region "Events"

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnTest.Click

        ' Each Exit Sub below puts the cursor back to Default first.
        Cursor = Cursors.WaitCursor

        ' Clears the result of any earlier test so a stale image or log is not shown.
        picTestResult.Image = Nothing
        btnLog.Visible = False
        logWindow.txtLog.Text = ""

        'If it's not clicked then validate and report error else test connection
        If chkAccess.Checked = False And chkDSN.Checked = False And chkIseries.Checked = False And chkOracle.Checked = False And chkSQLServer.Checked = False And chkSAP.Checked = False Then
            ' The message stays on the SQL Server button until a type handler calls
            ' ErrorProvider.Clear.
            ErrorProvider.SetError(chkSQLServer, "Select connection type")
            Cursor = Cursors.Default
            Exit Sub
        End If

        'Validate the Inputs
        Dim flagValid As Boolean = True
        ' ValidateInputs receives the current flag and the type, and its result goes through
        ' CBool; a False ends the test before any connection string is built.
        flagValid = CBool(ValidateInputs(flagValid, testconnection.DatabaseType))
        If flagValid = False Then
            Cursor = Cursors.Default
            Exit Sub
        End If

        'Set new connection string
        SetConnectionString(CStr(testconnection.DatabaseType))
        ' Taken once, after SetConnectionString, so it matches the panel as it is now. Most log
        ' messages reuse this text, but the AS400 and ODBC branches log conn.ConnectionString
        ' instead.
        Dim strConnString As String = testconnection.ConnectionString()

        Select Case testconnection.DatabaseType
            Case cDataConnections.cDatabaseType.SAP
                Dim newconnection As Boolean = False
                Try
                    ' If an earlier test left a SAP.Functions object whose connection reports
                    ' isconnected = 1, the test ends here without a new logon. An error while
                    ' reading it is caught, and a new object is created below.
                    If testconnection.SAP_SapFunctions.connection Is Nothing = False Then
                        If testconnection.SAP_SapFunctions.connection.isconnected = 1 Then
                            Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    newconnection = False
                End Try
                ' CreateObject binds the COM ProgID late, so every member used on SAP_SapFunctions
                ' and SAPConnection is resolved only at run time.
                testconnection.SAP_SapFunctions = CreateObject("SAP.Functions")
                testconnection.SAPConnection = testconnection.SAP_SapFunctions.connection

                testconnection.SAPConnection.user = txtSAPUsername.Text
                ' The password is set only when one was typed; when the box is empty the
                ' connection object is left without one before Logon.
                If txtSAPPwd.Text <> "" Then
                    testconnection.SAPConnection.password = txtSAPPwd.Text
                    newconnection = False
                End If
                Dim logonResult As Object
                logonResult = testconnection.SAPConnection.Logon(0, newconnection)
                ' A logon that returns True but leaves IsConnected other than 1 counts as failed.
                ' Only IsConnected = 1 shows the success image and adds the function named in the
                ' call to SAP_objZLanriDex.
                If logonResult Then
                    If testconnection.SAPConnection.IsConnected <> 1 Then
                        picTestResult.Image = ImageList.Images(1)
                        btnLog.Visible = True
                        logWindow.txtLog.Text = "Connection string: " & vbNewLine & strConnString & vbNewLine & vbNewLine & "Error connecting to SAP via SAP Login dialog"
                        Cursor = Cursors.Default
                        Exit Sub
                    Else
                        picTestResult.Image = ImageList.Images(0)
                        testconnection.SAP_objZLanriDex = testconnection.SAP_SapFunctions.add("/ZLANRIDEX/SSRV_SQL_SELECT_OPEN")
                    End If
                End If

                ' These copies sit outside the If, so they are also taken when Logon returned
                ' False; they run before Logoff, while the connection still holds the values.
                SavedSAPClient = testconnection.SAPConnection.client
                SavedSAPUser = testconnection.SAPConnection.user
                SavedSAPLanguage = testconnection.SAPConnection.Language
                SavedSAPPassword = testconnection.SAPConnection.Password
                SavedSAPGroupName = testconnection.SAPConnection.GroupName
                SavedSAPMessageServer = testconnection.SAPConnection.MessageServer
                SavedSAPRouter = testconnection.SAPConnection.SAPRouter
                SavedSapApplicationServer = testconnection.SAPConnection.ApplicationServer
                SavedSAPSystemID = testconnection.SAPConnection.SystemID
                SavedSAPSystemNumber = testconnection.SAPConnection.SystemNumber
                testconnection.SAPConnection.Logoff()

            Case cDataConnections.cDatabaseType.SQLServer
                Try
                    'Check if ondemand in on this "Logon Process" is for regular connections 
                    If testconnection.OnWebService Then
                        'Reporting on Demand connections can't be tested here, but later while running the report.
                    Else
                        ' Reached only when OnWebService is False; for web-service connections no
                        ' open is tried and the result image stays empty.
                        Dim conn As New SqlConnection
                        conn.ConnectionString = testconnection.ConnectionString

                        ' Open throws on any failure, so the success image is set only after a
                        ' real connection.
                        conn.Open()
                        picTestResult.Image = ImageList.Images(0)

                        conn.Close()
                    End If
                Catch ex As Exception
                    ' On failure the image becomes index 1, the log button appears and the log
                    ' holds the connection string, a blank line and the exception message.
                    picTestResult.Image = ImageList.Images(1)
                    btnLog.Visible = True
                    logWindow.txtLog.Text = "Connection string: " & vbNewLine & strConnString & vbNewLine & vbNewLine & ex.Message
                End Try

            Case cDataConnections.cDatabaseType.AS400
                ' Declared outside the Try so the Catch can still read its ConnectionString.
                Dim conn As New ADODB.Connection
                'AS400 - If user select to check password/username then create an instance of the AS400 Logon dialog
                Try

                    ' With prompting on, the login dialog runs first, and the test stops with no
                    ' result image when ValidLogin is False after it closes.
                    If chkISPromptInput.Checked Then
                        Dim frmAS400Login As New frmAS400Login()
                        frmAS400Login.ShowDialog()
                        If ValidLogin = False Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If

                    ' A new ADODB connection starts closed, so this block runs; user name and
                    ' password go to Open as separate arguments, not inside the string.
                    If conn.State = ADODB.ObjectStateEnum.adStateClosed Then
                        conn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                        conn.Open(testconnection.ConnectionString, testconnection.UserName, testconnection.Password)
                        picTestResult.Image = ImageList.Images(0)
                    End If

                    conn.Close()

                Catch ex As Exception
                    picTestResult.Image = ImageList.Images(1)
                    btnLog.Visible = True
                    logWindow.txtLog.Text = "Connection string: " & vbNewLine & conn.ConnectionString & vbNewLine & vbNewLine & ex.Message
                End Try

            Case cDataConnections.cDatabaseType.iSeriesODBC
                Dim conn As New OdbcConnection
                'AS400 - If user select to check password/username then create an instance of the AS400 Logon dialog
                Try

                    If chkISPromptInput.Checked Then
                        Dim frmAS400Login As New frmAS400Login()
                        frmAS400Login.ShowDialog()
                        If ValidLogin = False Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If

                    ' Here the success image is set before Open; if Open throws, the Catch
                    ' replaces it with the failure image.
                    If conn.State <> ConnectionState.Open Then
                        conn.ConnectionString = testconnection.ConnectionString()
                        picTestResult.Image = ImageList.Images(0)
                        conn.Open()
                    End If

                    conn.Close()

                Catch ex As Exception
                    picTestResult.Image = ImageList.Images(1)
                    btnLog.Visible = True
                    logWindow.txtLog.Text = "Connection string: " & vbNewLine & conn.ConnectionString & vbNewLine & vbNewLine & ex.Message
                End Try

            ' Same steps as the iSeriesODBC branch, except that the success image is set only
            ' after Open returns.
            Case cDataConnections.cDatabaseType.GENERICODBC
                Dim conn As New OdbcConnection
                'Generic ODBC - If user select to check password/username then create an instance of the AS400 Logon dialog
                Try

                    If chkISPromptInput.Checked Then
                        Dim frmAS400Login As New frmAS400Login()
                        frmAS400Login.ShowDialog()
                        If ValidLogin = False Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If

                    If conn.State <> ConnectionState.Open Then
                        conn.ConnectionString = testconnection.ConnectionString()
                        conn.Open()
                        picTestResult.Image = ImageList.Images(0)
                    End If

                    conn.Close()

                Catch ex As Exception
                    picTestResult.Image = ImageList.Images(1)
                    btnLog.Visible = True
                    logWindow.txtLog.Text = "Connection string: " & vbNewLine & conn.ConnectionString & vbNewLine & vbNewLine & ex.Message
                End Try

            Case cDataConnections.cDatabaseType.Oracle
                Try

                    Dim conn As New System.Data.OracleClient.OracleConnection
                    If conn.State <> ConnectionState.Open Then

                        ' The test connection comes from CoreLab.Oracle, built from strConnString,
                        ' and it is closed again right after a successful open.
                        Dim cn As New CoreLab.Oracle.OracleConnection(strConnString)
                        cn.Open()
                        picTestResult.Image = ImageList.Images(0)

                        cn.Close()

                    End If

                Catch ex As Exception
                    picTestResult.Image = ImageList.Images(1)
                    btnLog.Visible = True
                    logWindow.txtLog.Text = "Connection string: " & vbNewLine & strConnString & vbNewLine & vbNewLine & ex.Message
                End Try

            Case cDataConnections.cDatabaseType.SystemDSN
                'System DSN
                Try

                    Dim cn As New ADODB.Connection, rs As New ADODB.Recordset
                    ' Unlike the AS400 branch, no separate user or password goes to Open; only
                    ' ConnectionString is used.
                    cn.ConnectionString = testconnection.ConnectionString()
                    cn.Open()
                    picTestResult.Image = ImageList.Images(0)

                    cn.Close()

                Catch ex As Exception
                    picTestResult.Image = ImageList.Images(1)
                    btnLog.Visible = True
                    logWindow.txtLog.Text = "Connection string: " & vbNewLine & strConnString & vbNewLine & vbNewLine & ex.Message
                End Try

            Case cDataConnections.cDatabaseType.Access
                'Access
                Try
                    ' Access is tested the same way through ADODB; a file picked with btnBrowse
                    ' reaches the string through DatabaseName.
                    Dim cn As New ADODB.Connection
                    cn.ConnectionString = testconnection.ConnectionString()
                    cn.Open()
                    picTestResult.Image = ImageList.Images(0)

                    cn.Close()

                Catch ex As Exception
                    picTestResult.Image = ImageList.Images(1)
                    btnLog.Visible = True
                    logWindow.txtLog.Text = "Connection string: " & vbNewLine & strConnString & vbNewLine & vbNewLine & ex.Message
                End Try

        End Select

        ' Reached after every branch that did not leave early, whether the test passed or failed.
        Cursor = Cursors.Default

    End Sub

    Private Sub btnTest_MouseEnter(sender As Object, e As EventArgs) Handles btnTest.MouseEnter
        MouseEnter(btnTest)
    End Sub

    Private Sub btnTest_MouseLeave(sender As Object, e As EventArgs) Handles btnTest.MouseLeave
        MouseLeave(btnTest)
    End Sub

    ''' <summary>
    ''' Despite its name this handles DropDown. Opening the list copies the host, user and password
    ''' into testconnection, for SQL Server only, so FillSQLDatabases runs with the values typed so
    ''' far; the wait cursor covers that call.
    ''' </summary>
    Private Sub cboDatasource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles cboDatasource.DropDown
        If chkSQLServer.Checked Then
            testconnection.Datasource = txtSQLHost.Text
            testconnection.UserName = txtSQLUsername.Text
            testconnection.Password = txtSQLPwd.Text
        End If

        Cursor = Cursors.WaitCursor
        FillSQLDatabases()
        Cursor = Cursors.Default
    End Sub

    Private Sub chkSQLServer_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkSQLServer.CheckedChanged
        ' Unchecking a button raises this event too; only the checked button sets the type, else
        ' the button just unchecked would switch the type back and uncheck the new one.
        If Not chkSQLServer.Checked Then Exit Sub
        ' Removes the "Select connection type" error that btnTest may have set.
        ErrorProvider.Clear()
        ' Trace: with Oracle checked, clicking SQL Server sets the type here. DataTypeChanged then
        ' unchecks chkOracle, whose handler leaves at its guard, and the type stays SQLServer.
        testconnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer
        DataTypeChanged(testconnection.DatabaseType)
        ' Choosing any type enables Save.
        btnSave.Enabled = True
        ChkButtonColor(chkSQLServer)

    End Sub
    Private Sub chkSQLServer_MouseEnter(sender As Object, e As EventArgs) Handles chkSQLServer.MouseEnter
        chkMouseEnter(chkSQLServer)
    End Sub
    Private Sub chkSQLServer_MouseLeave(sender As Object, e As EventArgs) Handles chkSQLServer.MouseLeave
        chkMouseLeave(chkSQLServer)
    End Sub

    Private Sub chkOracle_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkOracle.CheckedChanged
        If Not chkOracle.Checked Then Exit Sub
        ErrorProvider.Clear()
        testconnection.DatabaseType = cDataConnections.cDatabaseType.Oracle
        DataTypeChanged(testconnection.DatabaseType)
        btnSave.Enabled = True
        ChkButtonColor(chkOracle)
    End Sub
    Private Sub chkOracle_MouseEnter(sender As Object, e As EventArgs) Handles chkOracle.MouseEnter
        chkMouseEnter(chkOracle)
    End Sub
    Private Sub chkOracle_MouseLeave(sender As Object, e As EventArgs) Handles chkOracle.MouseLeave
        chkMouseLeave(chkOracle)
    End Sub

    Private Sub chkIseries_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkIseries.CheckedChanged
        If Not chkIseries.Checked Then Exit Sub
        ErrorProvider.Clear()
        testconnection.DatabaseType = cDataConnections.cDatabaseType.AS400
        DataTypeChanged(testconnection.DatabaseType)
        btnSave.Enabled = True
        ChkButtonColor(chkIseries)
    End Sub
    Private Sub chkIseries_MouseEnter(sender As Object, e As EventArgs) Handles chkIseries.MouseEnter
        chkMouseEnter(chkIseries)
    End Sub
    Private Sub chkIseries_MouseLeave(sender As Object, e As EventArgs) Handles chkIseries.MouseLeave
        chkMouseLeave(chkIseries)
    End Sub

    Private Sub chkAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkAccess.CheckedChanged
        If Not chkAccess.Checked Then Exit Sub
        ErrorProvider.Clear()
        testconnection.DatabaseType = cDataConnections.cDatabaseType.Access
        DataTypeChanged(testconnection.DatabaseType)
        btnSave.Enabled = True
        ChkButtonColor(chkAccess)
    End Sub
    Private Sub chkAccess_MouseEnter(sender As Object, e As EventArgs) Handles chkAccess.MouseEnter
        chkMouseEnter(chkAccess)
    End Sub
    Private Sub chkAccess_MouseLeave(sender As Object, e As EventArgs) Handles chkAccess.MouseLeave
        chkMouseLeave(chkAccess)
    End Sub

    Private Sub chkDSN_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkDSN.CheckedChanged
        If Not chkDSN.Checked Then Exit Sub
        ErrorProvider.Clear()
        ' The DSN list is reread each time this type is chosen, so changes to the odbc.ini files
        ' show up without reopening the form.
        FillDSN()
        testconnection.DatabaseType = cDataConnections.cDatabaseType.SystemDSN
        DataTypeChanged(testconnection.DatabaseType)
        btnSave.Enabled = True
        ChkButtonColor(chkDSN)
    End Sub
    Private Sub chkDSN_MouseEnter(sender As Object, e As EventArgs) Handles chkDSN.MouseEnter
        chkMouseEnter(chkDSN)
    End Sub
    Private Sub chkDSN_MouseLeave(sender As Object, e As EventArgs) Handles chkDSN.MouseLeave
        chkMouseLeave(chkDSN)
    End Sub
    Private Sub chkSAP_CheckedChanged(sender As Object, e As EventArgs) Handles chkSAP.CheckedChanged
        If Not chkSAP.Checked Then Exit Sub
        ErrorProvider.Clear()
        testconnection.DatabaseType = cDataConnections.cDatabaseType.SAP
        DataTypeChanged(testconnection.DatabaseType)
        btnSave.Enabled = True
        ChkButtonColor(chkSAP)
    End Sub
    Private Sub chkSAP_MouseEnter(sender As Object, e As EventArgs) Handles chkSAP.MouseEnter
        chkMouseEnter(chkSAP)
    End Sub
    Private Sub chkSAP_MouseLeave(sender As Object, e As EventArgs) Handles chkSAP.MouseLeave
        chkMouseLeave(chkSAP)
    End Sub

    ''' <summary>
    ''' Each branch shows exactly one of the six panels and unchecks the five other buttons, calling
    ''' MouseLeave on each; the checked button itself is not touched, and a type with no branch
    ''' changes nothing.
    ''' </summary>
    Private Sub DataTypeChanged(ByVal dbType As String)

        'This will trigger for Data Connections.

        'COMMON MANAGE SCREEN CONTROLS
        Select Case dbType
            Case cDataConnections.cDatabaseType.SQLServer
                pnlSQLServer.Visible = True
                pnlOracle.Visible = False
                pnlISeries.Visible = False
                pnlAccess.Visible = False
                pnlDSN.Visible = False
                pnlSAP.Visible = False

                chkAccess.Checked = False
                MouseLeave(chkAccess)
                chkDSN.Checked = False
                MouseLeave(chkDSN)
                chkIseries.Checked = False
                MouseLeave(chkIseries)
                chkOracle.Checked = False
                MouseLeave(chkOracle)
                chkSAP.Checked = False
                MouseLeave(chkSAP)

            Case cDataConnections.cDatabaseType.Oracle
                pnlSQLServer.Visible = False
                pnlOracle.Visible = True
                pnlISeries.Visible = False
                pnlAccess.Visible = False
                pnlDSN.Visible = False
                pnlSAP.Visible = False

                chkAccess.Checked = False
                MouseLeave(chkAccess)
                chkDSN.Checked = False
                MouseLeave(chkDSN)
                chkIseries.Checked = False
                MouseLeave(chkIseries)
                chkSQLServer.Checked = False
                MouseLeave(chkSQLServer)
                chkSAP.Checked = False
                MouseLeave(chkSAP)

            Case cDataConnections.cDatabaseType.AS400
                pnlSQLServer.Visible = False
                pnlOracle.Visible = False
                pnlISeries.Visible = True
                pnlAccess.Visible = False
                pnlDSN.Visible = False
                pnlSAP.Visible = False

                chkAccess.Checked = False
                MouseLeave(chkAccess)
                chkDSN.Checked = False
                MouseLeave(chkDSN)
                chkOracle.Checked = False
                MouseLeave(chkOracle)
                chkSQLServer.Checked = False
                MouseLeave(chkSQLServer)
                chkSAP.Checked = False
                MouseLeave(chkSAP)

            Case cDataConnections.cDatabaseType.Access
                pnlSQLServer.Visible = False
                pnlOracle.Visible = False
                pnlISeries.Visible = False
                pnlAccess.Visible = True
                pnlDSN.Visible = False
                pnlSAP.Visible = False

                chkIseries.Checked = False
                MouseLeave(chkIseries)
                chkDSN.Checked = False
                MouseLeave(chkDSN)
                chkOracle.Checked = False
                MouseLeave(chkOracle)
                chkSQLServer.Checked = False
                MouseLeave(chkSQLServer)
                chkSAP.Checked = False
                MouseLeave(chkSAP)

            Case cDataConnections.cDatabaseType.SystemDSN
                pnlSQLServer.Visible = False
                pnlOracle.Visible = False
                pnlISeries.Visible = False
                pnlAccess.Visible = False
                pnlDSN.Visible = True
                pnlSAP.Visible = False

                chkIseries.Checked = False
                MouseLeave(chkIseries)
                chkAccess.Checked = False
                MouseLeave(chkAccess)
                chkOracle.Checked = False
                MouseLeave(chkOracle)
                chkSQLServer.Checked = False
                MouseLeave(chkSQLServer)
                chkSAP.Checked = False
                MouseLeave(chkSAP)

            Case cDataConnections.cDatabaseType.SAP
                pnlSQLServer.Visible = False
                pnlOracle.Visible = False
                pnlISeries.Visible = False
                pnlAccess.Visible = False
                pnlDSN.Visible = False
                pnlSAP.Visible = True

                chkIseries.Checked = False
                MouseLeave(chkIseries)
                chkAccess.Checked = False
                MouseLeave(chkAccess)
                chkOracle.Checked = False
                MouseLeave(chkOracle)
                chkSQLServer.Checked = False
                MouseLeave(chkSQLServer)
                chkDSN.Checked = False
                MouseLeave(chkDSN)

        End Select
    End Sub

    ''' <summary>
    ''' Offers .mdb and .accdb together plus All Files, starting in CommonDocs. The chosen path is
    ''' handled in FileOk, which does not fire on Cancel.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.Filter = "Microsoft Access Database (*.mdb, *.accdb)|*.mdb;*.accdb|All Files|*.*"
        OpenFileDialog1.InitialDirectory = CommonDocs
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        ' The path goes both to the box and straight to DatabaseName. SetConnectionString later
        ' copies the box again, so anything typed over the path afterwards wins.
        txtAccessDatasource.Text = OpenFileDialog1.FileName
        testconnection.DatabaseName = OpenFileDialog1.FileName
    End Sub

    Private Sub lstConnections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles lstConnections.SelectedIndexChanged
        ' An index of -1 can arrive when the selection is cleared, for example when
        ' FillConnections empties the list; it is ignored.
        If lstConnections.SelectedIndex > -1 Then
            Dim ci As cDataConnections.cDataConnection
            ci = lstConnections.SelectedItem

            ClearFields()
            reloadSelectedConnection()

            ' Reset after the reload, so the connection just loaded counts as unchanged.
            ConnectionChanged = False
        End If

    End Sub

#End Region

End Class
