' Implements a first-run welcome form that walks the user through registration, a connections file
' and a default query folder, then writes the results back to settings files. Load derives a
' product folder under the common documents folder and reads the personal settings file, the INI
' file and the connections XML from it. What it finds decides which steps are enabled and what
' their status pictures show. The button handlers open the registration and connections dialogs,
' or a file dialog, and update the same flags and INI object. Finish persists everything and
' decides whether the form closes normally or with a cancel result.
Imports System.IO
Imports JalveMex
Imports CoreLab.Oracle

Public Class frmWelcome

    ''' <summary>
    ''' Root for every other path here; set once in Load as the common documents folder plus the
    ''' product name resource.
    ''' </summary>
    Private CommonDocs As String

    ''' <summary>
    ''' Full path of the connections XML, which may sit in the INI's ExqlMast folder or under the
    ''' product folder's Application Data subfolder; CreateSampleConnection writes back to this same
    ''' path.
    ''' </summary>
    Private QDFilePath As String
    Private QDFileName As String
    Private EXQLFileName As String

    Private SSPersonalFile As String

    Private SSPersonalIni As PersonalSettings
    Public EXQLini As New cExqlINIFile

    ''' <summary>
    ''' These flags have no As clause, so they are typed Object; Load clears the last two when a
    ''' step's file or folder is missing, and the registration handler reads them to decide which
    ''' buttons to enable.
    ''' </summary>
    Public blnRegistered = False
    Public blnConnections = True
    Public blnQueries = True

    Private Sub frmWelcome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' If creating the action object throws, the message is shown and the COM ProgID route
        ' through CreateObject is tried instead.
        Try
            EXQL = New JalveMex.EXQLAction
            If EXQL Is Nothing Then Throw New Exception
        Catch ex As Exception
            MsgBox("frmWelcome_Load: " & ex.Message)
            EXQL = CType(CreateObject("JALVEMEX.EXQLAction"), JalveMex.EXQLAction)
        End Try

        Me.BackgroundImage = rm.GetObject("Splash")

        If Not rm.GetString("Company_Name").Contains("Global") Then
            Label1.Visible = False
            cboERP.Visible = False
        End If

        btnFinish.Visible = False

        btnRegistration.FlatAppearance.MouseOverBackColor = Color.FromArgb(201, 170, 208)
        btnCreateConnections.FlatAppearance.MouseOverBackColor = Color.FromArgb(201, 170, 208)
        btnQueryLocation.FlatAppearance.MouseOverBackColor = Color.FromArgb(201, 170, 208)

        CommonDocs = CommonDocumentsFolder(True) & "\" & rm.GetString("ProductName")

        Dim Files() As String
        Dim strfile As String

        ' GetFiles throws if the product folder is missing, so it must exist before this form
        ' loads.
        Files = Directory.GetFiles(CommonDocs)
        For i As Integer = 0 To Files.Length - 1
            strfile = Files(i)
            ' The text is matched anywhere in the full path, so every matching file is loaded in
            ' turn; SSPersonalFile ends up as the last match, and registration counts if any match
            ' has a non-empty RegisteredGUID.
            If strfile.Contains("_PersonalSettings") Then
                SSPersonalFile = strfile
                SSPersonalIni = SerializableData.Load(SSPersonalFile, GetType(PersonalSettings))
                If SSPersonalIni.RegisteredGUID > "" Then
                    blnRegistered = True
                    picRegistration.Image = ImageList.Images(0)
                    btnRegistration.Enabled = False
                    btnCreateConnections.Enabled = True
                    btnQueryLocation.Enabled = True
                    btnFinish.Visible = True
                End If
            End If
        Next

        'Read the Mast location from the exql.ini
        EXQLFileName = CommonDocs & "\exql.ini"
        EXQLini.LoadINI(EXQLFileName)
        ToolTipController.SetToolTip(btnQueryLocation, "Default folder for EDQs:" & vbCrLf &
                                     EXQLini.DefaultFolderForEDQs)
        cboERP.SelectedItem = "Northwind"

        'Check if QDConnections.xml exists
        If EXQLini.ExqlMast > "" Then
            QDFilePath = EXQLini.ExqlMast & "\QDConnections.xml"
        Else
            ' QDFileName is still unset here, so the concatenation yields just the relative part,
            ' which is then appended to CommonDocs.
            QDFileName = QDFileName & "\Application Data\QDConnections.xml"
            QDFilePath = CommonDocs & QDFileName
        End If

        If File.Exists(QDFilePath) Then
            objQDConnections = SerializableData.Load(QDFilePath, GetType(cDataConnections))
            testconnection = New cDataConnections.cDataConnection
            ' Runs only when the file exists, because CreateSampleConnection saves back to
            ' QDFilePath.
            CreateSampleConnection()

        Else
            btnCreateConnections.Enabled = False
            blnConnections = False
            picConnections.Image = ImageList.Images(0)
            ToolTipController.SetToolTip(picConnections, "Connections found in:" & vbCrLf &
                                         QDFilePath)
        End If

        ' Both conditions must hold to disable the step: a missing folder whose path lies inside
        ' CommonDocs leaves the button enabled.
        If Not Directory.Exists(EXQLini.DefaultFolderForEDQs) And Not EXQLini.DefaultFolderForEDQs.Contains(CommonDocs) Then
            btnQueryLocation.Enabled = False
            blnQueries = False
            picQueryLocation.Image = ImageList.Images(0)
            ToolTipController.SetToolTip(picQueryLocation, "Queries found in:" & vbCrLf &
                                         EXQLini.DefaultFolderForEDQs)
        End If

    End Sub

    Public Sub CreateSampleConnection()
        Dim NewIndex As Integer

        ' When Connections is Nothing the upper bound becomes -1, so the loop runs zero times; a
        ' connection with the same name already present means nothing is added or saved.
        For i As Integer = 0 To If(objQDConnections.Connections Is Nothing, -1, objQDConnections.Connections.GetUpperBound(0))
            If objQDConnections.Connections(i).Name = "Northwind" Then Exit Sub
        Next

        ' AddConnection's return value is used as the index of the new entry, which is then filled
        ' as a local Access database file with all server, login and web-service fields blank.
        NewIndex = objQDConnections.AddConnection
        With objQDConnections.Connections(NewIndex)
            Try
                .Name = "Northwind"
                .DatabaseType = cDataConnections.cDatabaseType.Access
                .Syntaxtype = cDataConnections.cSyntaxType.Access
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
                MsgBox("There was an error creating connection:" & ex.Message, , "Error Saving Connection")
            End Try

        End With

        ConnectionsToXML(QDFilePath)

    End Sub

    Private Sub btnRegistration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegistration.Click
        Using frm As New ED_Register.frmRegister
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                picRegistration.Image = ImageList.Images(0)
                blnRegistered = True
                ' With the skip option the user may come back, so the button stays enabled while
                ' the registered flag is still set.
                If Not frm.blnSkipRegistration Then btnRegistration.Enabled = False
                If blnConnections Then btnCreateConnections.Enabled = True
                If blnQueries Then btnQueryLocation.Enabled = True
            Else
                picRegistration.Image = ImageList.Images(1)
            End If
        End Using

        ' Finish is shown whichever way the dialog closed.
        btnFinish.Visible = True
    End Sub

    Private Sub btnCreateConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateConnections.Click
        Using frm As New ED_Connections.frmConnections
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                picConnections.Image = ImageList.Images(0)
            End If
        End Using

        ' Reloads so that later reads of EXQLini, including the one in Finish, see the INI as it
        ' is now on disk.
        EXQLini.LoadINI(EXQLFileName)
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click

        Me.Cursor = Cursors.WaitCursor

        EXQL.GetRegisteredUserQueryLimit()

        Dim Files() As String
        Dim strfile As String

        Files = Directory.GetFiles(CommonDocs)
        For i As Integer = 0 To Files.Length - 1
            strfile = Files(i)
            ' Same path match as in Load; every matching settings file gets ShowStartup set and is
            ' saved.
            If strfile.Contains("_PersonalSettings") Then
                SSPersonalFile = strfile
                SSPersonalIni = SerializableData.Load(SSPersonalFile, GetType(PersonalSettings))
                SSPersonalIni.ShowStartup = True
                SSPersonalIni.Save(SSPersonalFile)
            End If
        Next

        ' Reloading first means the save keeps whatever is on disk and changes only ERP and
        ' LayoutRoot.
        EXQLini.LoadINI(EXQLFileName)
        EXQLini.ERP = CType(cboERP.SelectedItem, String)
        EXQLini.LayoutRoot = CommonDocs & "\Application Data"
        EXQLini.SaveINI(EXQLFileName)

        If blnRegistered = True Then
            Me.Close()
        Else
            ' Answering No leaves the form open so the user can still register; Yes closes it with
            ' a Yes dialog result for the caller to act on.
            If MessageBox.Show("You must register. If you choose not to register, the installation will be cancelled." & vbCrLf & vbCrLf & "Cancel this installation?", "Register", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                Me.DialogResult = Windows.Forms.DialogResult.Yes
                Me.Close()
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnFinish_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinish.MouseEnter
        btnFinish.Appearance.BackColor = Color.FromArgb(200, 223, 142)
        btnFinish.Appearance.BackColor2 = Color.FromArgb(200, 223, 142)
    End Sub

    Private Sub btnFinish_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinish.MouseLeave
        Dim c As Color
        ' c is never assigned, so both colours are reset to the default Color value.
        btnFinish.Appearance.BackColor = c
        btnFinish.Appearance.BackColor2 = c
    End Sub

    Private Sub btnQueryLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQueryLocation.Click
        OpenFileDialog.Filter = rm.GetString("ProductName") & " Queries (*.edq)|*.edq"
        OpenFileDialog.InitialDirectory = EXQLini.DefaultFolderForEDQs
        ' The chosen folder is handled in FileOk, which is raised only when the user confirms a
        ' file.
        OpenFileDialog.ShowDialog()

    End Sub

    Private Sub OpenFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk
        Try
            ' The folder of the chosen file, not the file itself, becomes the new default, and it
            ' is saved to the INI at once.
            Dim FI As FileInfo = New FileInfo(OpenFileDialog.FileName)
            EXQLini.DefaultFolderForEDQs = FI.DirectoryName.ToString
            EXQLini.SaveINI(EXQLFileName)
            ToolTipController.SetToolTip(btnQueryLocation, "Default folder for EDQs:" & vbCrLf &
                                         EXQLini.DefaultFolderForEDQs)
            picQueryLocation.Image = ImageList.Images(0)
        Catch ex As Exception
            MsgBox("Error retrieving directory structure")
        End Try
    End Sub
End Class
