' Handles the editor's toolbar actions: starting a new connection, exiting with an optional save,
' opening another connections file, copying the file to a new folder, and showing the log. These
' handlers share the module-level objQDConnections, testconnection and tempCn with the rest of the
' form. barPath.Caption and FilePath are kept pointing at the same file, and Exit writes the
' collection back to FilePath. HasConnectionChanged compares tempCn with the editor fields, so
' tempCn must hold the loaded connection before it is called. Hover helpers recolor buttons,
' FillSQLDatabases lists a server's databases, and the Oracle multi-org button builds a
' client-info call.
Imports System.IO
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.Win32
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports JalveMex

Partial Public Class frmConnections
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


#Region "Helper Functions"

    '============================================================================
    ' Form draw functions
    '============================================================================

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' Resets the editor to a blank state and enables every database-type button so the user
        ' can pick one. Save stays disabled here.
        ErrorProvider.Clear()
        lbl_ID.Text = ""
        picTestResult.Image = Nothing
        btnLog.Visible = False
        ClearFields()
        ' A fresh instance replaces any earlier test target, so FillSQLDatabases afterwards reads
        ' empty Datasource, UserName and Password until they are filled in.
        testconnection = New cDataConnections.cDataConnection
        btnSave.Enabled = False
        chkAccess.Enabled = True
        chkDSN.Enabled = True
        chkIseries.Enabled = True
        chkOracle.Enabled = True
        chkSQLServer.Enabled = True
        chkSAP.Enabled = True

        'sets the list combobox to no selected value.
        lstConnections.SelectedIndex = -1

    End Sub
    Private Sub btnNew_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.MouseEnter
        MouseEnter(btnNew)
    End Sub

    Private Sub btnNew_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.MouseLeave
        MouseLeave(btnNew)
    End Sub

    ''' <summary>
    ''' Lists the databases on the server named in testconnection by running sp_databases and adding
    ''' each row's first column to cboDatasource. For example, Datasource "SRV1" and UserName "app"
    ''' give "Data Source=SRV1;User ID=app;Password=pw;". The list is cleared first and every
    ''' exception is swallowed, so an unreachable server simply leaves the combo empty.
    ''' </summary>
    Sub FillSQLDatabases()
        cboDatasource.Items.Clear()
        Try
            Using NetCon As New SqlConnection
            NetCon.ConnectionString = "Data Source=" + testconnection.Datasource + ";User ID=" + testconnection.UserName + ";Password=" + testconnection.Password + ";"
            Dim Cmd As New SqlCommand
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "sp_databases"
            ' The 4-second limit applies to running the procedure, not to NetCon.Open, which keeps
            ' the connection's own timeout.
            Cmd.CommandTimeout = 4
            Cmd.Connection = NetCon
            NetCon.Open()
            Dim R As SqlDataReader = Cmd.ExecuteReader
            While R.Read
                cboDatasource.Items.Add(R(0))
            End While
            R.Close()
            NetCon.Close()
            NetCon.Close()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows logWindow modally; its result is not used.
    ''' </summary>
    Private Sub btnLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLog.Click
        If logWindow.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        End If
    End Sub

    Private Sub btnLog_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLog.MouseEnter
        MouseEnter(btnLog)
    End Sub

    Private Sub btnLog_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLog.MouseLeave
        MouseLeave(btnLog)
    End Sub

    Private Sub frmConnections_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close, including closing through Exit, reports OK to a caller that opened this
        ' form with ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub barConnectionsBrowse_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barConnectionsBrowse.ItemClick
        ' Only opens the dialog. The chosen file is loaded in OpenFileDialog_FileOk.
        OpenFileDialog.Filter = "Connections File (*.xml)|*.xml|All Files|*.*"
        ' Uses the caption up to its last separator, for example "C:\Data\QDConnections.xml" gives
        ' "C:\Data".
        OpenFileDialog.InitialDirectory = barPath.Caption.Substring(0, barPath.Caption.LastIndexOf(Path.DirectorySeparatorChar))
        OpenFileDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Records the chosen file's folder in the INI before loading the file, then points the caption
    ''' and FilePath at it and refills the list. All steps share one Catch, so if Load throws, the
    ''' INI and caption already refer to the new file.
    ''' </summary>
    Private Sub OpenFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk
        'Open Connections File
        Try
            Dim fiFile As System.IO.FileInfo = New System.IO.FileInfo(OpenFileDialog.FileName)
            ' For "C:\Data\QDConnections.xml" this stores "C:\Data".
            EXQLini.ExqlMast = fiFile.DirectoryName.ToString
            EXQLini.SaveINI(EXQLFileName)

            barPath.Caption = OpenFileDialog.FileName
            ' Saves and Exit write FilePath, so it follows the file now shown and loaded.
            FilePath = OpenFileDialog.FileName
            ' Replaces the module-level collection that ConnectionsToXML and the Exit handler
            ' write out.
            objQDConnections = SerializableData.Load(OpenFileDialog.FileName, GetType(cDataConnections))
            FillConnections()
        Catch ex As Exception
            MessageBox.Show ("Error retrieving directory structure")
        End Try
    End Sub

    Private Sub barNew_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barNew.ItemClick
        ' btnNew_Click ignores sender and e, so passing Nothing is enough.
        btnNew_Click(Nothing, Nothing)
    End Sub


    Private Sub barExit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barExit.ItemClick
        btnExit_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' When a connection is shown (lbl_ID not empty) and its fields differ from tempCn, the user is
    ''' asked whether to save. Whatever the answer, all connections are then written to FilePath and
    ''' the form closes.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' btnNew clears lbl_ID, so a new, unsaved connection skips both the prompt and
        ' HasConnectionChanged.
        If lbl_ID.Text.Length > 0 Then
            If HasConnectionChanged() Then
                If MessageBox.Show("Would you like to save changes?", "Connection Changed", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    SaveConnection()
                End If
            End If
        End If
        Me.Cursor = Cursors.WaitCursor
        ' This local EXQL hides the module-level EXQL inside this method.
        Dim EXQL As New EXQLAction
        EXQL.ConnetionsToXML(FilePath)
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub
    Private Sub btnExit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.MouseEnter
        MouseEnter(btnExit)
    End Sub
    Private Sub btnExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.MouseLeave
        MouseLeave(btnExit)
    End Sub

    Private Sub MouseEnter(ByVal button As SimpleButton)
        ' Both gradient colors are set to the same value, giving a flat hover color.
        button.Appearance.BackColor = Color.FromArgb(200, 223, 142)
        button.Appearance.BackColor2 = Color.FromArgb(200, 223, 142)
    End Sub
    Private Sub MouseLeave(ByVal button As SimpleButton)
        ' An unassigned Color is Color.Empty, which is written back to clear the hover color.
        Dim backCol As Color
        button.Appearance.BackColor = backCol
        button.Appearance.BackColor2 = backCol
    End Sub

    Private Sub chkMouseEnter(ByVal button As CheckButton)
        button.Appearance.BackColor = Color.FromArgb(200, 223, 142)
        button.Appearance.BackColor2 = Color.FromArgb(200, 223, 142)
    End Sub
    Private Sub chkMouseLeave(ByVal button As CheckButton)
        Dim backCol As Color
        ' A checked button keeps its highlight when the mouse leaves.
        If button.Checked = False Then
            button.Appearance.BackColor = backCol
            button.Appearance.BackColor2 = backCol
        End If

    End Sub
    ''' <summary>
    ''' Brings the button's color in line with its Checked state, using the hover color when it is
    ''' checked.
    ''' </summary>
    Private Sub ChkButtonColor(ByVal button As CheckButton)
        Dim backCol As Color
        If button.Checked = True Then
            chkMouseEnter(button)
        Else
            button.Appearance.BackColor = backCol
            button.Appearance.BackColor2 = backCol
        End If

    End Sub

#End Region

#Region "Connection Specific Functions"

    '=============================================================================
    ' Multi-Org functionality
    '=============================================================================

    Private Sub btnOracleMultiOrg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOracleMultiOrg.Click
        ' InputBox returns an empty string on Cancel. The > "" test is true for any non-empty
        ' text, so "204" gives "call dbms_application_INFO.SET_CLIENT_INFO('204')".
        ' HasConnectionChanged later compares that text with PreExecSQL.
        MultiOrg = InputBox("Enter Org ID: ", "Multi-Org Set ID")
        If MultiOrg > "" Then
            txtOraclePostSQL.Text = "call dbms_application_INFO.SET_CLIENT_INFO('" & MultiOrg & "')"
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Picks the comparison for tempCn's DatabaseType and returns True at the first field that
    ''' differs from its stored value. The result is False when nothing differs or the type is not
    ''' listed. The stored password is checked against both the entry and confirmation boxes, so a
    ''' mismatched confirmation counts as a change. The library box is checked against both
    ''' LibaryName and AllLibaries.
    ''' </summary>
    Private Function HasConnectionChanged() As Boolean
        HasConnectionChanged = False
        ' tempCn must be set; a Nothing value throws when DatabaseType is read.
        Select Case tempCn.DatabaseType
            Case cDataConnections.cDatabaseType.Access
                With tempCn
                    If .Name <> txtAccessConnectionName.Text Or .DatabaseName <> txtAccessDatasource.Text Or .UserName <> txtAccessUsername.Text Or .Password <> txtAccessPwd.Text Or .Password <> txtAccessPwdConfirm.Text _
                        Or .DatabasePassword <> txtAccessDBPwd.Text Then
                        Return True
                    End If
                End With
            Case cDataConnections.cDatabaseType.AS400
                With tempCn
                    ' For AS400 the OLE DB radio must be checked, so switching the driver to ODBC
                    ' counts as a change. The ODBC case below mirrors this with radISODBC.
                    If .Name <> txtISConnectionName.Text Or .ServerName <> txtISHost.Text Or _
                        .LibaryName <> txtISLibrary.Text Or .AllLibaries <> txtISLibrary.Text Or .UserName <> txtISUsername.Text Or _
                        .Password <> txtISPwd.Text Or radISOLEDB.Checked = False Or .Password <> txtISPwdConfirm.Text Or .Prompt <> chkISPromptInput.Checked _
                        Or .UseDataDictionary <> chkISJDEDataDictionary.Checked Or .DataDictionaryLibTable <> txtISJDEDictionary.Text Then
                        Return True
                    End If
                End With
            Case cDataConnections.cDatabaseType.iSeriesODBC
                With tempCn
                    If .Name <> txtISConnectionName.Text Or .ServerName <> txtISHost.Text Or _
                        .LibaryName <> txtISLibrary.Text Or .AllLibaries <> txtISLibrary.Text Or .UserName <> txtISUsername.Text Or _
                        .Password <> txtISPwd.Text Or .Password <> txtISPwdConfirm.Text Or radISODBC.Checked = False Or .Prompt <> chkISPromptInput.Checked _
                        Or .UseDataDictionary <> chkISJDEDataDictionary.Checked Or .DataDictionaryLibTable <> txtISJDEDictionary.Text Then
                        Return True
                    End If
                End With

            Case cDataConnections.cDatabaseType.AS400
                With tempCn
                    If .Name <> txtISConnectionName.Text Or .ServerName <> txtISHost.Text Or _
                        .LibaryName <> txtISLibrary.Text Or .AllLibaries <> txtISLibrary.Text Or .UserName <> txtISUsername.Text Or _
                        .Password <> txtISPwd.Text Or .Password <> txtISPwdConfirm.Text Or radISOLEDB.Checked = False Or .Prompt <> chkISPromptInput.Checked _
                        Or .UseDataDictionary <> chkISJDEDataDictionary.Checked Or .DataDictionaryLibTable <> txtISJDEDictionary.Text Then
                        Return True
                    End If
                End With
            Case cDataConnections.cDatabaseType.Oracle
                With tempCn
                    If .Name <> txtOracleConnectionName.Text Or .ServerName <> txtOracleHost.Text Or .DatabaseName <> txtOracleSID.Text _
                        Or .LibaryName <> txtOraclePort.Text Or .AllLibaries <> txtOraclePort.Text Or .UserName <> txtOracleUsername.Text Or .Password <> txtOraclePwd.Text _
                        Or .Password <> txtOraclePwdConfirm.Text Or .PreExecSQL <> txtOraclePostSQL.Text Then
                        Return True
                    End If
                End With
            Case cDataConnections.cDatabaseType.SQLServer
                With tempCn
                    ' An unchecked SQL Server button on its own counts as a change.
                    If chkSQLServer.Checked = False Or .Name <> txtSQLConnectionName.Text Or .Datasource <> txtSQLHost.Text Or .Catalog <> cboDatasource.Text _
                        Or .UserName <> txtSQLUsername.Text Or _
                        .Password <> txtSQLPwd.Text Or .Password <> txtSQLPwdConfirm.Text Or .UseDataDictionary <> chkSQLJDEDictionary.Checked Or .DataDictionaryLibTable <> txtSQLJDEDictionary.Text Then
                        Return True
                    End If
                End With
            Case cDataConnections.cDatabaseType.SystemDSN
                With tempCn
                    ' The combo's selected index is compared directly with Syntaxtype, so the item
                    ' order in cboDSNSyntax must match Syntaxtype's numbering.
                    If .Name <> txtDSNConnectionName.Text Or .SYSTEMDSN <> cboDSN.Text Or cboDSNSyntax.SelectedIndex <> .Syntaxtype Or _
                        .UserName <> txtDSNUsername.Text Or _
                        .Password <> txtDSNPwd.Text Or .Password <> txtDSNPwdConfirm.Text Then
                        Return True
                    End If
                End With
            Case cDataConnections.cDatabaseType.SAP
                With tempCn
                    If .Name <> txtSAPConnectionName.Text Or .UserName <> txtSAPUsername.Text Or _
                        .Password <> txtSAPPwd.Text Or .Password <> txtSAPPwdConfirm.Text Then
                        Return True
                    End If
                End With
        End Select

    End Function

    ''' <summary>
    ''' Copies the file shown in barPath.Caption into the chosen folder as QDConnections.xml. An
    ''' existing file there is replaced only after confirmation; declining returns without copying.
    ''' The user can then point the INI, caption and FilePath at the copy. Otherwise the form keeps
    ''' using the original file. Failures are shown to the user and written to the event log.
    ''' </summary>
    Private Sub barMoveConnections_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barMoveConnections.ItemClick
        ' MyComputer as root lets the user browse every drive.
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Try
                If File.Exists(FolderBrowserDialog1.SelectedPath & "\" & "QDConnections.xml") Then
                    If MessageBox.Show("File already exists in this location." & vbCrLf & vbCrLf & "Replace existing file with this one?", "QDConnections.xml", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                        File.Copy(barPath.Caption, FolderBrowserDialog1.SelectedPath & "\" & "QDConnections.xml", True)
                    Else : Return
                    End If
                Else
                    File.Copy(barPath.Caption, FolderBrowserDialog1.SelectedPath & "\" & "QDConnections.xml")
                End If
                If MessageBox.Show("File successfully copied from: " & vbCrLf & barPath.Caption & vbCrLf & "to: " & vbCrLf & FolderBrowserDialog1.SelectedPath & "\" & "QDConnections.xml" & vbCrLf & vbCrLf & _
                "Would you like to update your settings to reflect this change?", "Successful", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    EXQLini.ExqlMast = FolderBrowserDialog1.SelectedPath
                    EXQLini.SaveINI(EXQLFileName)
                    ' This keeps the caption in the separator form that
                    ' barConnectionsBrowse_ItemClick splits on with LastIndexOf.
                    barPath.Caption = (FolderBrowserDialog1.SelectedPath & "\" & "QDConnections.xml").Replace("\", Path.DirectorySeparatorChar)
                    ' The Exit handler now writes the collection to the new copy.
                    FilePath = barPath.Caption
                End If
            Catch ex As Exception
                MessageBox.Show("Error exporting QDConnections.xml." & vbCrLf & ex.Message, "Export Connections", MessageBoxButtons.OK, MessageBoxIcon.Error)
                EXQL.AddtoEventLog("Copy Connections error: " & ex.Message)
            End Try

        End If
    End Sub
End Class
