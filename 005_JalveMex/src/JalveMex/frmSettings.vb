' Settings dialog that loads the owning form's ExqlINI values and the SSPersonalIni personal
' settings into its controls on Load, and writes them back on Save. Load runs with bLoading raised
' so that change handlers with side effects skip them. Save updates ExqlINI in memory and reloads
' connections through the owning form. Only when four required fields are filled does it persist
' with SaveINI and SSPersonalIni.Save and close; Cancel reloads the INI to drop in-memory edits.
' Security check boxes prompt for a password and compare its EncryptPassword form with the stored
' CBS_pw. A debug-only tab sends a test web request with the stored proxy and timeout.
Imports System.Threading
Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.IO
Imports DevExpress.XtraEditors
Imports System.Net
Imports System.Text
Namespace JalveMex

Public Class frmSettings
    ''' <summary>
    ''' Owning form: every handler reads and writes its ExqlINI directly, and Save calls its
    ''' XMLToConnections and ChangeandUpgradeExqlMast.
    ''' </summary>
    Public frm As EXQLAction
    ''' <summary>
    ''' True only while Load fills the controls; the enhanced-logging handler checks it so filling
    ''' the box does not delete the error log or toggle the debug tab.
    ''' </summary>
    Public bLoading As Boolean = False

    Public Sub New(ByRef cfrm As EXQLAction)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Kept so that all handlers share the caller's ExqlINI instance rather than a copy of its
        ' values.
        frm = cfrm
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' Click handlers such as chk_Secure_Click write CBS_pw into ExqlINI before Save, and Save
        ' assigns several values before validating, so reloading the INI discards those unsaved
        ' in-memory changes.
        frm.ExqlINI.LoadINI()
        Me.Close()
    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Takes the page at index 4 out first and adds TabPage9 back only in debug mode, so the
        ' web-request page shows only when Debug is set.
        TabControl1.Controls.Remove(TabControl1.TabPages(4))
        If frm.ExqlINI.Debug Then
            TabControl1.Controls.Add(TabPage9)
        End If
        Try
            bLoading = True
            Dim ver As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Me.Text = "Settings   V" & ver.Major & "R" & ver.Minor & "M" & ver.Build
            ' Unless the resource text Company_Name contains "Global", the online, startup and ERP
            ' controls are hidden; the file-system-view box is hidden too, though the later
            ' assignment from ExqlINI still overwrites its Checked value, and Save writes that
            ' hidden value back.
            If Not (rm.GetString("Company_Name").Contains("Global")) Then
                Label9.Visible = False
                Label10.Visible = False
                chk_EnableCollaborativeAccess.Visible = False
                OnlineWebAddress.Visible = False
                chkStartup.Visible = False
                cbo_erp.Visible = False
                chk_EnforceFileSystemView.Checked = True
                chk_EnforceFileSystemView.Visible = False
            End If
            frm.ExqlINI.LoadINI()
            ' Both branches set the same caption; without a registered GUID, online access is
            ' forced off before the checkbox and b_EnableOnlineAccess are filled from it.
            If Not (SSPersonalIni.RegisteredGUID = "") Then
                btn_RegisterOnline.Text = "View Registration"
            Else
                btn_RegisterOnline.Text = "View Registration"
                SSPersonalIni.EnableOnlineAccess = False
            End If
            chk_EnableCollaborativeAccess.Checked = SSPersonalIni.EnableOnlineAccess
            chkStartup.Checked = SSPersonalIni.ShowStartup
            b_EnableOnlineAccess = SSPersonalIni.EnableOnlineAccess
            ' An empty stored location is replaced by a default portal address, so the text box
            ' never opens blank.
            If SSPersonalIni.OnlineWebLocation = "" Then SSPersonalIni.OnlineWebLocation = "http://community.example/portal/"
            OnlineWebAddress.Text = SSPersonalIni.OnlineWebLocation
            ' A missing ERP value selects the empty entry instead of leaving the previous
            ' selection.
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
            txt_DetailFirstWarn.Text = CStr(frm.ExqlINI.DetailFirstWarning)
            txt_DetailSubWarn.Text = CStr(frm.ExqlINI.DetailSubsqWarning)
            txt_MastLoc.Text = frm.ExqlINI.ExqlMast
            ' The stored flag is the inverse of the checkbox: StartAsViewer True means the
            ' designer is off.
            If frm.ExqlINI.StartAsViewer Then
                chk_EnableDesigner.Checked = False
            Else
                chk_EnableDesigner.Checked = True
            End If
            If frm.ExqlINI.Debug = True Then
                chk_EnhancedLogging.Checked = True
            Else : chk_EnhancedLogging.Checked = False
            End If
            If frm.ExqlINI.CBS Then
                chk_Secure.Checked = True
                txt_Password.Text = frm.ExqlINI.CBS_pw
                txt_Password.Enabled = True
            Else
                chk_Secure.Checked = False
                txt_Password.Enabled = False
            End If
            ' Runs after the CBS block, so with an empty ASPath it disables the password box even
            ' when CBS just enabled it; with a path set it enables the box and refills it with the
            ' stored encrypted password.
            If Not (frm.ExqlINI.ASPath = "") Then
                chk_AppSecurity.Checked = True
                btn_AppSecBrowse.Enabled = True
                txt_Password.Text = frm.ExqlINI.CBS_pw
                txt_Password.Enabled = True
            Else
                btn_AppSecBrowse.Enabled = False
                chk_AppSecurity.Checked = False
                txt_Password.Enabled = False
            End If
            If frm.ExqlINI.SharedConnections Then
                chk_SharedConnections.Checked = True
            Else : chk_SharedConnections.Checked = False
            End If
            ' File-system view forces shared connections on and hides the box; setting Checked
            ' here can raise chk_SharedConnections_CheckedChanged, which does not consult bLoading
            ' and may prompt to copy the connection file during Load.
            If frm.ExqlINI.EnforceFileSystemView Then
                GroupBox3.Text = "Connection File Path - QDConnections.xml"
                chk_SharedConnections.Checked = True
                chk_SharedConnections.Visible = False
            End If
            ' Assigning a value that differs from the current state raises
            ' chkProxy_CheckedChanged, which enables or disables the proxy fields to match.
            chkProxy.Checked = frm.ExqlINI.Proxy
            txtProxyAddress.Text = frm.ExqlINI.ProxyAddress
            txtProxyPort.Text = frm.ExqlINI.ProxyPort
            txtProxyUsername.Text = frm.ExqlINI.ProxyUsername
            txtProxyPassword.Text = frm.ExqlINI.ProxyPassword
            txtTimeout.Text = frm.ExqlINI.OnlineTimeout


            bLoading = False
        Catch ex As Exception
            MsgBox("Error loading configuration and settings", , "Error loading INI File  " & ex.Message)
            ' Cleared here as well so a failed load does not leave the logging handler permanently
            ' silenced.
            bLoading = False
        End Try
    End Sub

    Private Sub btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Save.Click
        Dim bExqlMastChange As Boolean
        Try
            ' When the shared folder lacks QDConnections.xml the user may copy the local file
            ' there; File.Copy failures fall to the catch below and abort the whole save.
            If chk_SharedConnections.Checked Then
                If Me.isConnectionFileColocated() = False Then
                    If MsgBox("Unable to locate QDConnections.xml in path specified above!" & vbNewLine & "Do you want to copy your local connections to the above path?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        File.Copy(frm.ExqlINI.InstalledPath & "\Application Data\QDConnections.xml", txt_MastLoc.Text & "\QDConnections.xml")
                    End If
                End If
            End If
            ' Compares the stored path with the text box: a newly entered path loads security from
            ' it, and a cleared path drops AppSecurity; when both are non-empty nothing is
            ' reloaded here, even if they differ.
            If frm.ExqlINI.ASPath = "" Then
                If txt_AppSecLoc.Text <> "" Then
                    AS_GlobalDefinitions.LoadSecurity(txt_AppSecLoc.Text)
                End If
            Else
                If txt_AppSecLoc.Text = "" Then
                    AS_GlobalDefinitions.AppSecurity = Nothing
                End If
            End If
            SSPersonalIni.OnlineWebLocation = OnlineWebAddress.Text
            SSPersonalIni.EnableOnlineAccess = Me.chk_EnableCollaborativeAccess.Checked
            b_EnableOnlineAccess = Me.chk_EnableCollaborativeAccess.Checked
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
            If chk_EnableDesigner.Checked Then
                frm.ExqlINI.StartAsViewer = False
            Else
                frm.ExqlINI.StartAsViewer = True
            End If
            If chk_EnhancedLogging.Checked = True Then
                frm.ExqlINI.Debug = True
            Else : frm.ExqlINI.Debug = False
            End If

            ' Connections are reloaded from the shared folder or the installed Application Data
            ' folder before the required-field check, so this happens even when the save is later
            ' refused.
            If chk_SharedConnections.Checked Then
                frm.XMLToConnections(txt_MastLoc.Text & "\QDConnections.xml")
                frm.ExqlINI.SharedConnections = True
            Else
                frm.XMLToConnections(frm.ExqlINI.InstalledPath & "\Application Data\QDConnections.xml")
                frm.ExqlINI.SharedConnections = False
            End If


            bExqlMastChange = False
            ' Required fields: library, no-record text and both warning counts. If any is empty,
            ' nothing below runs, the values already assigned above stay only in memory, and the
            ' dialog remains open.
            If Not (txt_DefaultLib.Text.Length = 0 Or txt_NoRecFound.Text.Length = 0 Or txt_DetailFirstWarn.Text.Length = 0 Or txt_DetailSubWarn.Text.Length = 0) Then
                ' Must be compared before ExqlMast is overwritten a few lines below, or a changed
                ' master location would never be detected.
                If frm.ExqlINI.ExqlMast <> txt_MastLoc.Text Then bExqlMastChange = True
                frm.ExqlINI.HostQueryLib = txt_DefaultLib.Text
                frm.ExqlINI.NoRecordFound = txt_NoRecFound.Text
                ' CInt throws on non-numeric text such as "abc"; the outer catch shows the save
                ' error and leaves ExqlINI partly updated.
                frm.ExqlINI.DetailFirstWarning = CInt(txt_DetailFirstWarn.Text)
                frm.ExqlINI.DetailSubsqWarning = CInt(txt_DetailSubWarn.Text)
                frm.ExqlINI.ExqlMast = txt_MastLoc.Text
                ' Connection security keeps CBS on. Otherwise CBS is off, and the password is kept
                ' only while application security is checked; with neither box checked it is
                ' cleared to an empty string.
                If chk_Secure.Checked Then
                    frm.ExqlINI.CBS = True
                    frm.ExqlINI.CBS_pw = txt_Password.Text
                Else
                    If chk_AppSecurity.Checked Then
                        ' Checked without a file: the user is warned and the box is unchecked, but
                        ' the save continues with the password retained.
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
                frm.ExqlINI.Proxy = chkProxy.Checked
                frm.ExqlINI.ProxyAddress = txtProxyAddress.Text
                frm.ExqlINI.ProxyPort = txtProxyPort.Text
                frm.ExqlINI.ProxyUsername = txtProxyUsername.Text
                frm.ExqlINI.ProxyPassword = txtProxyPassword.Text
                ' An empty timeout is stored as "10"; btnWebRequest_Click multiplies this value by
                ' 1000 to get milliseconds.
                If txtTimeout.Text = "" Then
                    frm.ExqlINI.OnlineTimeout = "10"
                Else
                    frm.ExqlINI.OnlineTimeout = txtTimeout.Text
                End If
                ' INI first, then the personal file, then the master upgrade, which runs only when
                ' the location changed; the form closes last, so any exception keeps it open.
                frm.ExqlINI.SaveINI()

                If chkStartup.Checked Then
                    SSPersonalIni.ShowStartup = True
                Else
                    SSPersonalIni.ShowStartup = False
                End If
                SSPersonalIni.Save(SSPersonalFile)
                If bExqlMastChange Then frm.ChangeandUpgradeExqlMast()

                Me.Close()
            Else
                MsgBox("Please enter values for each setting", , "Missing information")
            End If
        Catch ex As Exception
            MsgBox("Error saving configuration and settings", , "Error saving INI File  " & ex.Message)
        End Try
    End Sub

    Private Sub btn_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Browse.Click
        ' The file looked for depends on file-system view: QDConnections.xml when it is enforced,
        ' exqlmast.mdb otherwise. Only the folder is kept, in OpenFileDialog1_FileOk.
        If chk_EnforceFileSystemView.Checked = True Then
            OpenFileDialog1.Filter = "Query Connections Information(QDConnections.xml)|QDConnections.xml"
        Else
            OpenFileDialog1.Filter = "Query Catalog (exqlmast.mdb)|exqlmast.mdb"
        End If
        OpenFileDialog1.InitialDirectory = txt_MastLoc.Text
        ' The dialog result is ignored; a chosen file is handled in OpenFileDialog1_FileOk, and
        ' Cancel leaves the text unchanged.
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        ' Keeps only the folder of exqlmast.mdb or, in file-system view, of QDConnections.xml. For example,
        ' "C:\Data\exqlmast.mdb" becomes "C:\Data".
        txt_MastLoc.Text = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)

    End Sub

    Private Sub chk_Secure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Secure.CheckedChanged
    End Sub

    ''' <summary>
    ''' Click fires after the box has already toggled, so Checked False means the user just
    ''' unchecked it; setting Checked in code here raises CheckedChanged but not Click again.
    ''' </summary>
    Private Sub chk_Secure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Secure.Click
        Dim objMyInputDialog As New MyInputDialog
        Dim strReturn As String
        Dim strEncrypt As String
        If chk_Secure.Checked = False Then
            ' Disabling requires the password: its encrypted form must equal the stored CBS_pw,
            ' otherwise the box is re-checked and security stays on.
            strReturn = MyInputDialog.InputBox("Enter Password:", "Enter Password to Disable Security", "", True)
            strEncrypt = EncryptPassword.EncryptString(strReturn)
            If strEncrypt = frm.ExqlINI.CBS_pw Then
                chk_Secure.Checked = False
                txt_Password.Enabled = False
            Else
                chk_Secure.Checked = True
            End If
        Else
            ' Enabling stores the newly encrypted password in ExqlINI at once (Cancel reverts it
            ' through LoadINI) and also turns application security on, with the path box disabled
            ' so it can be set only through the browse button.
            strReturn = MyInputDialog.InputBox("Enter Security Password:", "Enter Password", "", True)
            strEncrypt = EncryptPassword.EncryptString(strReturn)
            txt_Password.Text = strEncrypt
            frm.ExqlINI.CBS_pw = txt_Password.Text
            chk_Secure.Checked = True
            txt_Password.Enabled = True
            chk_AppSecurity.Checked = True
            txt_AppSecLoc.Enabled = False
            btn_AppSecBrowse.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' True when QDConnections.xml exists in the folder currently typed in the master-location box,
    ''' not in the saved location.
    ''' </summary>
    Public Function isConnectionFileColocated() As Boolean
        If File.Exists(txt_MastLoc.Text & "\QDConnections.xml") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Offers the same copy as Save, but at the moment the box becomes checked, so the user can
    ''' seed the shared folder before saving.
    ''' </summary>
    Private Sub chk_SharedConnections_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_SharedConnections.CheckedChanged
        If chk_SharedConnections.Checked = True Then
            If Me.isConnectionFileColocated = False Then
                If MsgBox("Unable to locate QDConnections.xml in path specified above!" & vbNewLine & "Do you want to copy your local connections to the above path?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    File.Copy(frm.ExqlINI.InstalledPath & "\Application Data\QDConnections.xml", txt_MastLoc.Text & "\QDConnections.xml")
                End If
            End If
        End If

    End Sub

    Private Sub chk_EnableDesigner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_EnableDesigner.Click
        Dim strCode As String

        ' The prompt shows a fresh uppercase GUID; the input is accepted when that GUID ends with
        ' it, compared after upper-casing. For example, if the code ends in 1A2B, typing 1a2b
        ' passes.
        strCode = System.Guid.NewGuid.ToString.ToUpper
        Dim objMyInputDialog As New MyInputDialog
        Dim myInput As String = MyInputDialog.InputBox(strCode, "Change Designer Function", "", True)
        If Not myInput = "" Then
            If strCode.EndsWith(myInput.ToUpper) Then
                MsgBox("Setting Changed", MsgBoxStyle.Information, "Valid Code")

            Else
                MsgBox("Code Invalid", MsgBoxStyle.Critical, "No change made")
                ' A wrong or empty entry flips the box back, undoing the toggle that raised this
                ' Click.
                chk_EnableDesigner.Checked = Not chk_EnableDesigner.Checked
            End If
        Else
            chk_EnableDesigner.Checked = Not chk_EnableDesigner.Checked
        End If

    End Sub

    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click
    End Sub

    Private Sub btn_AppSecBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AppSecBrowse.Click
        Dim objMyInputDialog As New MyInputDialog
        Dim strReturn As String
        Dim strEncrypt As String
        ' The browse dialog opens only when a password exists and the re-entered one, once
        ' encrypted, matches CBS_pw; any other case does nothing and shows no message.
        If Not txt_Password.Text = "" Then 'do not allow change to security location until they check the code!
            strReturn = MyInputDialog.InputBox("Enter Password:", "Enter Password to Set Security File", "", True)
            strEncrypt = EncryptPassword.EncryptString(strReturn)
            If strEncrypt = frm.ExqlINI.CBS_pw Then
                OpenFileDialog2.Filter = GlobalDefResults.rm.GetString("ProductName") & " App Security (DashSecurity.xml)|DashSecurity.xml"
                OpenFileDialog2.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores only the folder of DashSecurity.xml; Save passes this folder to LoadSecurity when no
    ''' path was stored before.
    ''' </summary>
    Private Sub OpenFileDialog2_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog2.FileOk
        ' Keeps only the folder of DashSecurity.xml.
        txt_AppSecLoc.Text = IO.Path.GetDirectoryName(OpenFileDialog2.FileName)
    End Sub

    Private Sub chk_AppSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_AppSecurity.Click
        Dim objMyInputDialog As New MyInputDialog
        Dim strReturn As String
        Dim strEncrypt As String
        ' Same check as chk_Secure_Click: unchecking needs the matching password, otherwise the
        ' box is re-checked.
        If chk_AppSecurity.Checked = False Then
            strReturn = MyInputDialog.InputBox("Enter Password:", "Enter Password to Disable Application Security", "", True)
            strEncrypt = EncryptPassword.EncryptString(strReturn)

            If strEncrypt = frm.ExqlINI.CBS_pw Then
                txt_Password.Enabled = False 'connection security is linked... so we should kill this as well....
                chk_AppSecurity.Checked = False
                txt_AppSecLoc.Enabled = False
                btn_AppSecBrowse.Enabled = False
                ' Clearing the path makes Save write an empty ASPath and set AppSecurity to
                ' Nothing.
                txt_AppSecLoc.Text = ""
            Else
                chk_AppSecurity.Checked = True
            End If
        Else
            strReturn = MyInputDialog.InputBox("Enter Security Password:", "Enter Password", "", True)
            strEncrypt = EncryptPassword.EncryptString(strReturn)
            txt_Password.Text = strEncrypt
            frm.ExqlINI.CBS_pw = txt_Password.Text
            ' Setting chk_Secure.Checked in code does not raise its Click handler, so no second
            ' password prompt appears.
            chk_Secure.Checked = True
            chk_AppSecurity.Checked = True
            txt_Password.Enabled = True
            txt_AppSecLoc.Enabled = False
            btn_AppSecBrowse.Enabled = True
        End If

        objMyInputDialog = Nothing
    End Sub


    Private Sub btn_BrowseLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_BrowseLayouts.Click
        FolderBrowserDialog1.ShowDialog()
        ' An empty selected path leaves the current layout folder unchanged.
        If Not FolderBrowserDialog1.SelectedPath = "" Then txt_LayoutFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub chk_EnhancedLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_EnhancedLogging.CheckedChanged
        Try
            If Not bLoading Then
                ' Outside Load, any toggle of this box deletes the error report in the install
                ' folder before the debug tab is shown or hidden.
                If IO.File.Exists(frm.ExqlINI.InstalledPath & "\Edash Error Report.txt") Then
                    IO.File.Delete(frm.ExqlINI.InstalledPath & "\Edash Error Report.txt")
                    MsgBox("Error log Cleared!", MsgBoxStyle.Information, "Edash Error Report.txt Deleted")
                End If
                If chk_EnhancedLogging.Checked Then
                    TabControl1.Controls.Add(TabPage9)
                Else
                    ' Removal is by position, taking whatever page sits at index 4, the same
                    ' position Load clears.
                    TabControl1.Controls.Remove(TabControl1.TabPages(4))
                End If
            End If
        Catch ex As Exception
            ' Failures in deleting the file or changing the tabs are only logged, so the checkbox
            ' keeps its new state.
            AddToErrorLog(frm.ExqlINI.InstalledPath, "Unable to delete error log " & ex.Message, TraceEventType.Information)
        End Try
    End Sub


    Private Sub btn_ViewErrorLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ViewErrorLog.Click
        frm.ViewErrorLog()
    End Sub

    Private Sub btn_BrowseForEDQs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_BrowseForEDQs.Click
        OpenFileDialog4.Filter = "Queries(*.edq)|*.edq"
        OpenFileDialog4.InitialDirectory = txt_DefaultFolderForEDQs.Text
        OpenFileDialog4.ShowDialog()
    End Sub

    Private Sub OpenFileDialog4_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog4.FileOk
        Try
            ' The chosen file's full name is overwritten on the next line; only its directory is
            ' kept as the default query folder.
            txt_DefaultFolderForEDQs.Text = OpenFileDialog4.FileName
            Dim locFileInfo As IO.FileInfo = New IO.FileInfo(OpenFileDialog4.FileName)
            txt_DefaultFolderForEDQs.Text = locFileInfo.DirectoryName.ToString
        Catch ex As Exception
            MsgBox("Error retrieving directory structure")
        End Try

    End Sub


    ''' <summary>
    ''' Puts a preset portal address in the text box; it reaches SSPersonalIni only when Save runs.
    ''' </summary>
    Private Sub btn_SSA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnlineWebAddress.Text = "http://community.example/portal/"
    End Sub


    Private Sub btn_Theserver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnlineWebAddress.Text = "http://intranet.example/portal/"
    End Sub

    Private Sub btn_RegisterOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RegisterOnline.Click
        ' This local frm hides the owner field inside the method. After the modal dialog closes,
        ' the checkbox is refreshed from SSPersonalIni.EnableOnlineAccess so it shows that
        ' setting's current value.
        Dim frm As New frm_RegisterOnline
        frm.ShowDialog()
        chk_EnableCollaborativeAccess.Checked = SSPersonalIni.EnableOnlineAccess
    End Sub


#Region "Proxy"
    ''' <summary>
    ''' Label and text box enabled states follow the checkbox; the values themselves are kept either
    ''' way.
    ''' </summary>
    Private Sub chkProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProxy.CheckedChanged
        If chkProxy.Checked Then
            lblProxyAddress.Enabled = True
            lblProxyPort.Enabled = True
            lblUsername.Enabled = True
            lblPassword.Enabled = True
            txtProxyAddress.Enabled = True
            txtProxyPort.Enabled = True
            txtProxyUsername.Enabled = True
            txtProxyPassword.Enabled = True
        Else
            lblProxyAddress.Enabled = False
            lblProxyPort.Enabled = False
            lblUsername.Enabled = False
            lblPassword.Enabled = False
            txtProxyAddress.Enabled = False
            txtProxyPort.Enabled = False
            txtProxyUsername.Enabled = False
            txtProxyPassword.Enabled = False
        End If
    End Sub
#End Region

#Region "Web Request"
    Private Sub btnWebRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWebRequest.Click
        txtWebResponse.Clear()

        ' An empty request string stops here before the wait cursor is set, so the cursor needs no
        ' reset.
        If txtWebRequest.Text.Length = 0 Then
            MsgBox("Must enter a request string.", , "Web Request")
            Exit Sub
        End If

        Dim reqUri As String = txtWebRequest.Text

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim request As WebRequest = WebRequest.Create(reqUri)

            ' Proxy settings come from GlobalDefResults.ExqlINI rather than this form's text
            ' boxes, so typed but unsaved proxy values are not used. A non-numeric port makes CInt
            ' throw, and the message appears in the response box.
            If GlobalDefResults.ExqlINI.Proxy = True Then
                Dim proxy As WebProxy = New WebProxy(GlobalDefResults.ExqlINI.ProxyAddress, CInt(GlobalDefResults.ExqlINI.ProxyPort))
                Dim strUsername As String = GlobalDefResults.ExqlINI.ProxyUsername
                Dim strPassword As String = GlobalDefResults.ExqlINI.ProxyPassword

                Dim uriString As String = proxy.Address.OriginalString

                Dim uriObj As Uri = New Uri(uriString)

                proxy.Address = uriObj
                ' Credentials are attached even when the stored username and password are empty.
                proxy.Credentials = New NetworkCredential(strUsername, strPassword)
                request.Proxy = proxy
                If GlobalDefResults.ExqlINI.Debug = True Then AddToErrorLog("", "WebRequest ProxyAddress: " & proxy.Address.OriginalString, TraceEventType.Information)
            End If

            ' Seconds are converted to milliseconds, for example "10" gives 10 * 1000 = 10000.
            ' CShort throws for text that is not a number or exceeds 32767.
            request.Timeout = CShort(GlobalDefResults.ExqlINI.OnlineTimeout) * 1000
            ' HttpWebRequest raises a WebException for error status codes, so those are reported
            ' through the catch as an error message rather than as a status code; a non-HTTP URI
            ' fails the cast and lands there too.
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)


            txtWebResponse.Text = "Status Code: " & vbCrLf & CInt(response.StatusCode) & vbCrLf & vbCrLf & "Status Description: " & vbCrLf & response.StatusDescription
            If GlobalDefResults.ExqlINI.Debug = True Then AddToErrorLog(GlobalDefResults.ExqlINI.InstalledPath, "WebRequest Status: " & CInt(response.StatusCode), TraceEventType.Information)
            If GlobalDefResults.ExqlINI.Debug = True Then AddToErrorLog(GlobalDefResults.ExqlINI.InstalledPath, "WebRequest StatusDescription: " & response.StatusDescription, TraceEventType.Information)

            response.Close()
            response = Nothing
            request = Nothing
        Catch ex As Exception
            If GlobalDefResults.ExqlINI.Debug = True Then AddToErrorLog(GlobalDefResults.ExqlINI.InstalledPath, "WebRequest Error: " & ex.Message, TraceEventType.Error)

            txtWebResponse.Text = "Error: " & vbCrLf & ex.Message
        End Try
        ' Placed after the Try so the cursor is restored after both success and failure.
        Me.Cursor = Cursors.Arrow
    End Sub
#End Region

End Class
End Namespace
