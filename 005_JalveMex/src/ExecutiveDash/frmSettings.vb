Namespace ExecutiveDash
Public Class frmSettings
    ''' <summary>
    ''' The owning form. Its ExqlINI object holds the settings this dialog reads and writes. Save
    ''' and the log button also call its methods to reload connections, upgrade the catalog and view
    ''' the error log.
    ''' </summary>
    Public frm As EXQLAction
    ''' <summary>
    ''' This is true only while Load copies stored settings into the controls. CheckedChanged
    ''' handlers that act on user edits check it, so the values set during loading do not trigger
    ''' their side effects. Load resets it both on success and in its error path.
    ''' </summary>
    Public bLoading As Boolean = False
    ''' <summary>
    ''' InitializeComponent must run before anything else so the controls exist when Load fills
    ''' them. The settings form is kept for every later handler to use.
    ''' </summary>
    Public Sub New(ByRef cfrm As EXQLAction)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        frm = cfrm
    End Sub

    ''' <summary>
    ''' Cancel reloads the INI from disk into frm.ExqlINI before closing. This undoes edits that the
    ''' click handlers already wrote into it, such as CBS_pw or LicByPass, because they change the
    ''' in-memory settings directly and not only the controls.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        frm.ExqlINI.LoadINI()
        Me.Close()

    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            bLoading = True
            ' LoadINI runs first, so the dialog shows the values stored on disk rather than
            ' unsaved changes left in memory by an earlier visit.
            Dim oversion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version
            Me.Text = "Version V" & oversion.Major & "R" & oversion.Minor & "M" & oversion.Build
            frm.ExqlINI.LoadINI()
            ' An empty registered GUID is treated as unregistered. In that case online access is
            ' switched off in the personal settings before the checkbox is set from them, so an
            ' unregistered user always sees it unchecked.
            If Not GlobalDefResults.SSPersonalIni.RegisteredGUID = "" Then
                btn_RegisterOnline.Text = "View Registration"
            Else
                btn_RegisterOnline.Text = "Register Online"
                GlobalDefResults.SSPersonalIni.EnableOnlineAccess = False
            End If
            chk_EnableCollaborativeAccess.Checked = GlobalDefResults.SSPersonalIni.EnableOnlineAccess
            GlobalDefResults.b_EnableOnlineAccess = GlobalDefResults.SSPersonalIni.EnableOnlineAccess
            ' A default web location is filled in when none is stored. It stays in memory only,
            ' unless Save writes the address box back.
            If GlobalDefResults.SSPersonalIni.OnlineWebLocation = "" Then
                GlobalDefResults.SSPersonalIni.OnlineWebLocation = "http://www.online-community.example/osa/"
            End If
            OnlineWebAddress.Text = GlobalDefResults.SSPersonalIni.OnlineWebLocation
            ' A missing ERP value maps to an empty selection. Setting SelectedItem selects an
            ' entry only when the value is present in the combo's list.
            If frm.ExqlINI.ERP Is Nothing Then
                cbo_erp.SelectedItem = ""
            Else
                cbo_erp.SelectedItem = frm.ExqlINI.ERP
            End If

            chk_EnforceFileSystemView.Checked = frm.ExqlINI.EnforceFileSystemView
            txt_DefaultFolderForEDQs.Text = frm.ExqlINI.DefaultFolderForEDQs
            chk_Enable2007ListObjects.Checked = frm.ExqlINI.Excel2007ListObjects
            chk_64kLimit.Checked = frm.ExqlINI.LimitTo64KRows
            chk_RTL.Checked = frm.ExqlINI.RTLRender
            txt_LayoutFolder.Text = frm.ExqlINI.LayoutRoot
            chk_CutandPaste.Checked = frm.ExqlINI.CutAndPasteEnglishLocale
            txt_QueryTimeout.Text = frm.ExqlINI.QueryTimeOut
            chk_ProgressBar.Checked = frm.ExqlINI.ProgressBar
            txt_AppSecLoc.Text = frm.ExqlINI.ASPath
            txt_DefaultLib.Text = frm.ExqlINI.HostQueryLib
            txt_NoRecFound.Text = frm.ExqlINI.NoRecordFound
            txt_DetailFirstWarn.Text = frm.ExqlINI.DetailFirstWarning
            txt_DetailSubWarn.Text = frm.ExqlINI.DetailSubsqWarning
            txt_MastLoc.Text = frm.ExqlINI.ExqlMast
            ' The designer checkbox is the inverse of StartAsViewer. Save inverts it again when
            ' writing it back.
            If frm.ExqlINI.StartAsViewer = True Then
                chk_EnableDesigner.Checked = False
            Else
                chk_EnableDesigner.Checked = True
            End If

            If frm.ExqlINI.Debug = True Then
                chk_EnhancedLogging.Checked = True
            Else
                chk_EnhancedLogging.Checked = False
            End If
            ' With CBS on, the stored password, already encrypted, is shown and its box is
            ' enabled.
            If frm.ExqlINI.CBS = True Then
                chk_Secure.Checked = True
                txt_Password.Text = frm.ExqlINI.CBS_pw
                txt_Password.Enabled = True
            Else
                chk_Secure.Checked = False
                txt_Password.Enabled = False
            End If
            ' This block runs after the CBS block and sets the password box again. So an empty
            ' ASPath disables the box even when CBS just enabled it. A non-empty ASPath enables it
            ' and shows the same stored password.
            If Not frm.ExqlINI.ASPath = "" Then
                chk_AppSecurity.Checked = True
                btn_AppSecBrowse.Enabled = True
                txt_Password.Text = frm.ExqlINI.CBS_pw
                txt_Password.Enabled = True
            Else
                btn_AppSecBrowse.Enabled = False
                chk_AppSecurity.Checked = False
                txt_Password.Enabled = False
            End If
            ' Setting Checked here raises chk_SharedConnections_CheckedChanged, which does not
            ' look at bLoading. If the connection file is absent from the master folder, its copy
            ' prompt can appear while the dialog opens.
            If frm.ExqlINI.SharedConnections Then
                chk_SharedConnections.Checked = True
            Else
                chk_SharedConnections.Checked = False
            End If
            ' Enforced file system view relabels the group to the connection file path. It also
            ' forces shared connections on and hides that checkbox, so the user cannot turn it off
            ' in this mode.
            If frm.ExqlINI.EnforceFileSystemView Then
                GroupBox3.Text = "Connection File Path - QDConnections.xml"
                chk_SharedConnections.Checked = True
                chk_SharedConnections.Visible = False
            End If
            bLoading = False
        Catch ex As Exception
            MsgBox("Error loading configuration and settings", MsgBoxStyle.OkOnly, "Error loading INI File  " & ex.Message)
            ' bLoading is cleared on failure too, so later user edits are handled normally.
            bLoading = False
        End Try

    End Sub

    ''' <summary>
    ''' Save runs these steps in order: check or copy the shared connection file, load or drop
    ''' application security, write online settings and INI fields, then reload connections. After
    ''' that, the four required text fields are checked. Only when they pass are both settings files
    ''' written, the catalog upgraded if its path changed, and the dialog closed.
    ''' </summary>
    Private Sub btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Save.Click
        Try
            ' This repeats the checkbox handler's check, because the master path may have changed
            ' after the box was ticked. If the copy fails, for example because the source is
            ' missing, the catch below reports it and nothing further is saved.
            If chk_SharedConnections.Checked = True Then
                Dim bret As Boolean = isConnectionFileColocated()
                If bret = False Then
                    If MsgBox("Unable to locate QDConnections.xml in path specified above!" & vbCrLf & "Do you want to copy your local connections to the above path?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        System.IO.File.Copy(frm.ExqlINI.InstalledPath & "Application Data\QDConnections.xml", txt_MastLoc.Text & "\QDConnections.xml")
                    End If
                End If
            End If

            ' This compares the old ASPath with the new text, so it must run before ASPath is
            ' overwritten further down. Going from empty to set loads the security file from the
            ' new location. Going from set to empty drops the loaded security object. Other
            ' combinations leave it as it is.
            If frm.ExqlINI.ASPath = "" Then
                If txt_AppSecLoc.Text <> "" Then
                    AS_GlobalDefinitions.LoadSecurity(txt_AppSecLoc.Text)
                End If
            Else
                If txt_AppSecLoc.Text = "" Then
                    AS_GlobalDefinitions.AppSecurity = Nothing
                End If
            End If
            ' These writes, and the INI fields below, happen before the required-field check. If
            ' that check fails, they remain in memory without being saved. A later successful Save
            ' persists them, and Cancel discards them by reloading.
            GlobalDefResults.SSPersonalIni.OnlineWebLocation = OnlineWebAddress.Text
            GlobalDefResults.SSPersonalIni.EnableOnlineAccess = chk_EnableCollaborativeAccess.Checked
            GlobalDefResults.b_EnableOnlineAccess = chk_EnableCollaborativeAccess.Checked
            If cbo_erp.SelectedItem Is Nothing Then
                frm.ExqlINI.ERP = ""
            Else
                frm.ExqlINI.ERP = cbo_erp.SelectedItem.ToString()
            End If

            frm.ExqlINI.DefaultFolderForEDQs = txt_DefaultFolderForEDQs.Text
            frm.ExqlINI.EnforceFileSystemView = chk_EnforceFileSystemView.Checked
            frm.ExqlINI.Excel2007ListObjects = chk_Enable2007ListObjects.Checked
            frm.ExqlINI.LimitTo64KRows = chk_64kLimit.Checked
            frm.ExqlINI.RTLRender = chk_RTL.Checked
            frm.ExqlINI.LayoutRoot = txt_LayoutFolder.Text
            frm.ExqlINI.CutAndPasteEnglishLocale = chk_CutandPaste.Checked
            frm.ExqlINI.QueryTimeOut = txt_QueryTimeout.Text
            frm.ExqlINI.ASPath = txt_AppSecLoc.Text
            frm.ExqlINI.ProgressBar = chk_ProgressBar.Checked
            If chk_EnableDesigner.Checked = True Then
                frm.ExqlINI.StartAsViewer = False
            Else
                frm.ExqlINI.StartAsViewer = True
            End If
            If chk_EnhancedLogging.Checked = True Then
                frm.ExqlINI.Debug = True
            Else
                frm.ExqlINI.Debug = False
            End If

            ' Connections are reloaded at once, either from the connection file in the master
            ' folder or from the installed location, depending on the shared setting being saved.
            If chk_SharedConnections.Checked Then
                ' point to path specified at
                ' Me.txt_MastLoc.Text
                Call frm.XMLToConnections(txt_MastLoc.Text & "\QDConnections.xml")
                frm.ExqlINI.SharedConnections = True
            Else
                ' point to original location
                Call frm.XMLToConnections(frm.ExqlINI.InstalledPath & "\Application Data\QDConnections.xml")
                frm.ExqlINI.SharedConnections = False
            End If
            Dim bExqlMastChange As Boolean = False
            ' All four text fields must be non-empty. Otherwise nothing below runs, a message is
            ' shown and the dialog stays open.
            If Not (txt_DefaultLib.Text.Length = 0 Or txt_NoRecFound.Text.Length = 0 Or txt_DetailFirstWarn.Text.Length = 0 Or txt_DetailSubWarn.Text.Length = 0) Then
                ' The stored ExqlMast is upper-cased when written just below. This comparison is
                ' made against it before that write, to detect a changed path.
                If Not frm.ExqlINI.ExqlMast = txt_MastLoc.Text Then ' test if path changed
                    bExqlMastChange = True ' if path changed, upgrade
                End If
                frm.ExqlINI.HostQueryLib = txt_DefaultLib.Text
                frm.ExqlINI.NoRecordFound = txt_NoRecFound.Text
                frm.ExqlINI.DetailFirstWarning = txt_DetailFirstWarn.Text
                frm.ExqlINI.DetailSubsqWarning = txt_DetailSubWarn.Text
                frm.ExqlINI.ExqlMast = txt_MastLoc.Text.ToUpper
                ' Which case applies: with Secure ticked, CBS is on and keeps the password. With
                ' only application security ticked but no file, the user is warned, CBS is turned
                ' off, the password is kept and the box is unticked. With application security and
                ' a file, CBS is off and the password is kept. With neither ticked, CBS is off and
                ' the password is cleared.
                If chk_Secure.Checked = True Then
                    frm.ExqlINI.CBS = True
                    frm.ExqlINI.CBS_pw = txt_Password.Text
                Else

                    If chk_AppSecurity.Checked = True Then
                        If txt_AppSecLoc.Text = "" Then
                            MsgBox("Application Security disabled, no file specified!", MsgBoxStyle.Critical, "Missing File")
                            frm.ExqlINI.CBS = False
                            frm.ExqlINI.CBS_pw = txt_Password.Text
                            chk_AppSecurity.Checked = False
                        Else


                            frm.ExqlINI.CBS = False
                            frm.ExqlINI.CBS_pw = txt_Password.Text
                        End If
                    Else
                        frm.ExqlINI.CBS = False
                        frm.ExqlINI.CBS_pw = ""
                    End If


                End If
                ' Both settings files are written before ChangeandUpgradeExqlMast is called, so
                ' the new master path is already persisted when the upgrade runs.
                frm.ExqlINI.SaveINI()
                GlobalDefResults.SSPersonalIni.Save(GlobalDefResults.SSPersonalFile)
                If bExqlMastChange = True Then
                    frm.ChangeandUpgradeExqlMast()
                End If

                Me.Close()
            Else
                MsgBox("Please enter values for each setting", , "Missing information")

            End If
        Catch ex As Exception
            MsgBox("Error saving configuration and settings", MsgBoxStyle.OkOnly, "Error saving INI File  " & ex.Message)

        End Try



    End Sub

    ''' <summary>
    ''' The filter limits the picker to the single file expected in the current mode. FileOk then
    ''' keeps only its folder.
    ''' </summary>
    Private Sub btn_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Browse.Click
        If chk_EnforceFileSystemView.Checked = True Then
            OpenFileDialog1.Filter = "Query Connections Information(QDConnections.xml)|QDConnections.xml"
        Else
            OpenFileDialog1.Filter = "Executive Query Catalog (exqlmast.mdb)|exqlmast.mdb"
        End If


        OpenFileDialog1.ShowDialog()


    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        If chk_EnforceFileSystemView.Checked = False Then
            ' The path is upper-cased and the file name removed. For example, C:\Data\exqlmast.mdb
            ' becomes C:\DATA, with no trailing backslash. This matches the "\QDConnections.xml"
            ' suffix appended elsewhere.
            txt_MastLoc.Text = OpenFileDialog1.FileName.ToUpper.Replace("\EXQLMAST.MDB", "")
        Else
            txt_MastLoc.Text = OpenFileDialog1.FileName.ToUpper.Replace("\QDCONNECTIONS.XML", "")
        End If


    End Sub

    Private Sub chk_Secure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Secure.CheckedChanged
        Dim bchkState As Boolean = chk_Secure.Checked

    End Sub

    ''' <summary>
    ''' Click fires after the checkbox has toggled, so bchkState is the new state. False means the
    ''' user tried to turn security off.
    ''' </summary>
    Private Sub chk_Secure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Secure.Click
        Dim myInputBox As New MyInputDialog
        Dim strData As String
        Dim outEncryptdata As String
        Dim bchkState As Boolean = chk_Secure.Checked

        If bchkState = False Then
            ' Turning security off requires the password. The typed text is encrypted and compared
            ' with the stored encrypted CBS_pw. A wrong password ticks the box again.
            strData = MyInputDialog.InputBox("Enter Password:", "Enter Password to Disable Security", "", True)
            outEncryptdata = EncryptPassword.EncryptString(strData)
            If outEncryptdata = frm.ExqlINI.CBS_pw Then
                chk_Secure.Checked = False
                txt_Password.Enabled = False
                ' When the typed password matches one of two fixed values, application security is
                ' also cleared completely and CBS_pw is blanked in memory.
                If strData.ToUpper = "<MASTER_PASSWORD>" Or strData.ToUpper.StartsWith("IXTADOR") Then
                    txt_Password.Text = ""
                    chk_AppSecurity.Checked = False
                    txt_AppSecLoc.Enabled = False
                    btn_AppSecBrowse.Enabled = False
                    txt_AppSecLoc.Text = ""
                    frm.ExqlINI.CBS_pw = txt_Password.Text
                End If
            Else
                chk_Secure.Checked = True
            End If
        Else
            ' Turning security on takes whatever is typed, including an empty entry, as the new
            ' password. It is encrypted and stored in both the box and CBS_pw at once. Application
            ' security is ticked as well, and its browse button is enabled.
            strData = MyInputDialog.InputBox("Enter Security Password:", "Enter Password", "", True)
            outEncryptdata = EncryptPassword.EncryptString(strData)
            txt_Password.Text = outEncryptdata
            frm.ExqlINI.CBS_pw = txt_Password.Text
            chk_Secure.Checked = True
            txt_Password.Enabled = True
            chk_AppSecurity.Checked = True
            txt_AppSecLoc.Enabled = False
            btn_AppSecBrowse.Enabled = True

        End If

    End Sub
    Function isConnectionFileColocated() As Boolean
        Dim bret As Boolean
        ' This depends on txt_MastLoc holding a folder without a trailing backslash, as FileOk
        ' produces.
        bret = System.IO.File.Exists(txt_MastLoc.Text & "\QDConnections.xml")
        If bret = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' When the box is ticked, the user is offered a copy of the local connection file into the
    ''' master folder if none is there. Because of the existence check first, File.Copy never meets
    ''' an existing destination.
    ''' </summary>
    Private Sub chk_SharedConnections_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_SharedConnections.CheckedChanged

        If chk_SharedConnections.Checked = True Then
            Dim bret As Boolean = isConnectionFileColocated()
            If bret = False Then
                If MsgBox("Unable to locate QDConnections.xml in path specified above!" & vbCrLf & "Do you want to copy your local connections to the above path?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    System.IO.File.Copy(frm.ExqlINI.InstalledPath & "Application Data\QDConnections.xml", txt_MastLoc.Text & "\QDConnections.xml")

                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' Changing the designer setting needs a challenge. A fresh GUID is shown as the prompt, and a
    ''' code is accepted when the upper-cased GUID ends with the upper-cased input. An empty or
    ''' wrong code flips the checkbox back. Setting Checked in code does not raise Click, so this
    ''' does not re-enter.
    ''' </summary>
    Private Sub chk_EnableDesigner_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_EnableDesigner.Click
        Dim newGuid As String = System.Guid.NewGuid.ToString().ToUpper()
        Dim strCode As String
        Dim myInputBox As New MyInputDialog

        strCode = MyInputDialog.InputBox(newGuid, "Change Designer Function", "", True)
        If Not strCode = "" Then

            If newGuid.EndsWith(strCode.ToUpper) Then
                MsgBox("Setting Changed", MsgBoxStyle.Information, "Valid Code")
            Else
                MsgBox("Code Invalid", MsgBoxStyle.Critical, "No change made")
                chk_EnableDesigner.Checked = Not chk_EnableDesigner.Checked
            End If

        Else
            chk_EnableDesigner.Checked = Not chk_EnableDesigner.Checked
        End If

    End Sub

    ''' <summary>
    ''' The same challenge controls LicByPass. A matching code sets it and a wrong one clears it. An
    ''' empty entry leaves it unchanged. The change is held in memory until SaveINI.
    ''' </summary>
    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click
        Dim newGuid As String = System.Guid.NewGuid.ToString().ToUpper()
        Dim strCode As String
        Dim myInputBox As New MyInputDialog

        strCode = MyInputDialog.InputBox(newGuid, "Upgrade Code", "", True)
        If Not strCode = "" Then

            If newGuid.EndsWith(strCode.ToUpper) Then
                MsgBox("Bypass Enabled!")
                frm.ExqlINI.LicByPass = True
            Else
                frm.ExqlINI.LicByPass = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Browsing for the security file needs an existing password and a re-entered password that
    ''' matches CBS_pw in encrypted form.
    ''' </summary>
    Private Sub btn_AppSecBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AppSecBrowse.Click
        Dim myInputBox As New MyInputDialog
        Dim strData As String
        Dim outEncryptdata As String

        If txt_Password.Text = "" Then Return
        strData = MyInputDialog.InputBox("Enter Password:", "Enter Password to Set Security File", "", True)
        outEncryptdata = EncryptPassword.EncryptString(strData)
        If outEncryptdata = frm.ExqlINI.CBS_pw Then
            OpenFileDialog2.Filter = "Executive Dash App Security (DashSecurity.xml)|DashSecurity.xml"
            OpenFileDialog2.ShowDialog()
        End If
    End Sub

    Private Sub OpenFileDialog2_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog2.FileOk

        ' As with the catalog picker, only the upper-cased folder is kept.
        txt_AppSecLoc.Text = OpenFileDialog2.FileName.ToUpper.Replace("\DASHSECURITY.XML", "")


    End Sub

    ''' <summary>
    ''' This follows chk_Secure_Click. With the correct password, turning application security off
    ''' always clears its file and disables the password box. The two fixed values also turn off
    ''' Secure and blank CBS_pw. Turning it on sets a new encrypted password and ticks both boxes.
    ''' </summary>
    Private Sub chk_AppSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_AppSecurity.Click

        Dim myInputBox As New MyInputDialog
        Dim strData As String
        Dim outEncryptdata As String
        Dim bchkState As Boolean = chk_AppSecurity.Checked

        If bchkState = False Then
            strData = MyInputDialog.InputBox("Enter Password:", "Enter Password to Disable Application Security", "", True)
            outEncryptdata = EncryptPassword.EncryptString(strData)
            If outEncryptdata = frm.ExqlINI.CBS_pw Then
                If strData.ToUpper = "<MASTER_PASSWORD>" Or strData.ToUpper.StartsWith("IXTADOR") Then
                    txt_Password.Text = ""
                    chk_Secure.Checked = False
                    frm.ExqlINI.CBS_pw = txt_Password.Text
                End If
                txt_Password.Enabled = False
                chk_AppSecurity.Checked = False
                txt_AppSecLoc.Enabled = False
                btn_AppSecBrowse.Enabled = False
                txt_AppSecLoc.Text = ""

            Else
                chk_AppSecurity.Checked = True
            End If
        Else

            strData = MyInputDialog.InputBox("Enter Security Password:", "Enter Password", "", True)
            outEncryptdata = EncryptPassword.EncryptString(strData)
            txt_Password.Text = outEncryptdata
            frm.ExqlINI.CBS_pw = txt_Password.Text
            chk_Secure.Checked = True
            chk_AppSecurity.Checked = True
            txt_Password.Enabled = True
            txt_AppSecLoc.Enabled = False
            btn_AppSecBrowse.Enabled = True
        End If
        myInputBox = Nothing

    End Sub

    ''' <summary>
    ''' If the dialog is closed with nothing chosen, SelectedPath stays empty and the current folder
    ''' text is kept.
    ''' </summary>
    Private Sub btn_BrowseLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_BrowseLayouts.Click
        FolderBrowserDialog1.ShowDialog()
        If Not FolderBrowserDialog1.SelectedPath = "" Then
            txt_LayoutFolder.Text = FolderBrowserDialog1.SelectedPath

        End If

    End Sub

    ''' <summary>
    ''' Any user change to enhanced logging, on or off, deletes the existing error report. The
    ''' bLoading guard keeps Load from triggering this. A failed delete is written to the error log
    ''' instead of being shown.
    ''' </summary>
    Private Sub chk_EnhancedLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_EnhancedLogging.CheckedChanged
        Try
            If bLoading = True Then Return
            If System.IO.File.Exists(frm.ExqlINI.InstalledPath & "\Edash Error Report.txt") Then
                System.IO.File.Delete(frm.ExqlINI.InstalledPath & "\Edash Error Report.txt")
                MsgBox("Error log Cleared!", MsgBoxStyle.Information, "Edash Error Report.txt Deleted")
            End If

        Catch ex As Exception
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Unable to delete error log " & ex.Message)
        End Try

    End Sub

    Private Sub btn_ViewErrorLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ViewErrorLog.Click
        frm.ViewErrorLog()
    End Sub

    ''' <summary>
    ''' The picker starts in the current folder. Choosing any .edq file sets only that file's folder
    ''' as the default.
    ''' </summary>
    Private Sub btn_BrowseForEDQs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_BrowseForEDQs.Click
        OpenFileDialog4.Filter = "Executive Queries(*.edq)|*.edq"
        OpenFileDialog4.InitialDirectory = txt_DefaultFolderForEDQs.Text
        OpenFileDialog4.ShowDialog()
    End Sub

    Private Sub OpenFileDialog4_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog4.FileOk
        Try
            ' The full file name is shown first and then replaced by its directory. If building
            ' FileInfo fails, the box keeps the full file name.
            txt_DefaultFolderForEDQs.Text = OpenFileDialog4.FileName
            Dim fi As System.IO.FileInfo

            fi = New System.IO.FileInfo(OpenFileDialog4.FileName)
            txt_DefaultFolderForEDQs.Text = fi.DirectoryName.ToString
        Catch ex As Exception
            MsgBox("Error retrieving directory structure")

        End Try

    End Sub

    Private Sub btn_SSA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This fills the address box with a preset location. Save later stores it as
        ' OnlineWebLocation.
        OnlineWebAddress.Text = "http://www.online-community.example/osa/"
    End Sub
    Private Sub btn_Theserver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnlineWebAddress.Text = "http://intranet.example/osa/"
    End Sub

    ''' <summary>
    ''' After the registration dialog closes, the checkbox is re-read from the personal settings so
    ''' it shows whatever EnableOnlineAccess now holds.
    ''' </summary>
    Private Sub btn_RegisterOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RegisterOnline.Click
        Dim fr As New frm_RegisterOnline
        fr.ShowDialog()
        chk_EnableCollaborativeAccess.Checked = GlobalDefResults.SSPersonalIni.EnableOnlineAccess

    End Sub
End Class
End Namespace
