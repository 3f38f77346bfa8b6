' Drives a custom Excel ribbon: on load it attaches to the running Excel instance, checks which of
' several workbook add-ins are installed and hides the ribbon groups whose add-in is missing, then
' reads a personal settings file and an ini file from a company folder under the shared Common
' Documents directory to decide whether the purchase and debug controls appear. Nearly every
' button handler attaches to Excel the same way, through GetObject on the running instance, and
' then either runs a named macro through Application.Run or calls Excel's own calculate, refresh,
' table or sheet-copy features. CommonDocs is set during load and reused later by the settings
' handler to re-read the ini file, so load has to run first. Load runs its work under an en-US
' thread culture and restores the earlier one afterward.
Imports Microsoft.Office.Interop
Imports System.Threading
Imports System.Text
Imports System.IO
Imports System.Globalization


Public Class EDRibbon
    ''' <summary>
    ''' These three flags are set to True by GetInstalledApps when a matching add-in is installed.
    ''' Nothing here resets them to False, and the load handler reads them once to hide groups.
    ''' </summary>
    Dim DM_Installed As Boolean = False
    Dim ExecutiveDash_Installed As Boolean = False
    Dim WriteBack_Installed As Boolean = False
    Dim blnShowPurchase As Boolean = False
    ''' <summary>
    ''' Holds the company folder plus a fixed subfolder, set in the load handler. ED_Settings_Click
    ''' builds the ini path from it, so it stays unset until load reaches that step.
    ''' </summary>
    Dim CommonDocs As String
    ''' <summary>
    ''' Path of the last file in CommonDocs whose full path contains "_PersonalSettings". It stays
    ''' Nothing if no file matches.
    ''' </summary>
    Dim SSPersonalFile As String
    ''' <summary>
    ''' Text of exql.ini, overwritten each time the load or settings handler reads the file.
    ''' </summary>
    Dim fileContents As String
    ''' <summary>
    ''' Loaded during load from SSPersonalFile. Its Type decides whether the purchase button shows.
    ''' </summary>
    Public SSPersonalIni As PersonalSettings
    ''' <summary>
    ''' ANSI form of the shell folder lookup. It writes the folder path into pszPath, which must
    ''' hold at least MAX_PATH (260) characters, and it returns 0 on success.
    ''' </summary>
    Declare Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As IntPtr, _
            ByVal nFolder As Integer, ByVal hToken As IntPtr, _
            ByVal dwFlags As Integer, ByVal pszPath As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' Captured once, when the ribbon instance is created. CutPasteFixEnd therefore restores the
    ''' culture that was current at construction, not the one current when CutPasteFixStart ran.
    ''' </summary>
    Private oldCI As CultureInfo = Thread.CurrentThread.CurrentCulture
    ''' <summary>
    ''' Shell folder ID for the all-users Common Documents folder. It is passed to an Integer
    ''' parameter of SHGetFolderPath.
    ''' </summary>
    Dim CSIDL_COMMON_DOCUMENTS As Long = &H2E

    ''' <summary>
    ''' Runs once when the ribbon loads, and the order matters. Add-in detection must finish before
    ''' the visibility checks, and CommonDocs must be set before the personal settings and ini files
    ''' are read. Any exception raised after CutPasteFixStart still passes through the Finally, so
    ''' the thread culture is restored either way.
    ''' </summary>
    Private Sub EDRibbon_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

        ' Switches the thread to en-US before any Excel interop call in this handler; the Finally
        ' below undoes it.
        CutPasteFixStart()
        Try

        ' Fills the three installed flags; the groups for add-ins that are not found are hidden
        ' below.
        GetInstalledApps()

        If DM_Installed = False Then
            DM.Visible = False
        End If
        If ExecutiveDash_Installed = False Then
            EDDrilldown.Visible = False
            EDFormulaAssistant.Visible = False
            EDOptions.Visible = False
            EDRefreshData.Visible = False
            EDDebug.Visible = False
            EDTables.Visible = False
        End If
        If WriteBack_Installed = False Then
            SWB.Visible = False
        End If
        ' Calc7 (switch to manual) and Calc8 (switch to automatic) are kept so that exactly one is
        ' enabled. The ribbon starts with the manual switch available.
        Me.ED_Calc7.Enabled = True
        Me.ED_Calc8.Enabled = False

        ' For example, if the shell reports the Common Documents folder as D and the company name
        ' is C, this gives D\C plus the fixed subfolder. Only the company folder is created if
        ' missing; GetFiles on the next lines throws if this subfolder does not exist.
        CommonDocs = CommonDocumentsFolder(myApp:=True) & "\Executive Dash"

        ' This local shadows the class field of the same name, so only the local is set below.
        Dim blnShowPurchase As Boolean
        Dim filesFilePaths As [String]() = System.IO.Directory.GetFiles(CommonDocs)
        Dim SDFfilePath As String
        ' Each match overwrites the previous one, so when several files match, the one GetFiles
        ' lists last wins.
        For Each SDFfilePath In filesFilePaths

            If SDFfilePath.Contains("_PersonalSettings") Then SSPersonalFile = SDFfilePath

        Next

        ' Deserialises the chosen file as PersonalSettings. SSPersonalFile is still Nothing here
        ' when no file matched.
        SSPersonalIni = CType(SerializableData.Load(SSPersonalFile, GetType(PersonalSettings)), PersonalSettings)

        ' Any type other than "Professional" shows the purchase button; a Professional install
        ' enlarges the registration button instead.
        If SSPersonalIni.Type <> "Professional" Then
            Me.ED_Purchase.Visible = True
        Else
            Me.ED_ViewRegistration.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        End If

        ' ReadAllText throws if exql.ini is missing from the subfolder.
        fileContents = My.Computer.FileSystem.ReadAllText(CommonDocs & "\exql.ini")
        ' Takes the four characters right after the first "Debug=", ignoring case. "Debug=True" or
        ' "Debug=true" shows the group; "Debug=False" gives "Fals" and hides it. If "Debug=" is
        ' missing or fewer than four characters follow it, the group is hidden.
        Dim debugAt As Integer = fileContents.IndexOf("Debug=")
        ' The length check keeps Substring in range. For example, with "Debug=" at index 5, the
        ' four characters sit at 11 to 14, so the text must be at least 15 characters long.
        If debugAt >= 0 AndAlso fileContents.Length >= debugAt + 10 AndAlso String.Equals(fileContents.Substring(debugAt + 6, 4), "True", StringComparison.OrdinalIgnoreCase) Then
            ' 1 and 0 convert to True and False for the Boolean.
            blnShowPurchase = 1
        Else
            blnShowPurchase = 0
        End If

        If (blnShowPurchase) Then
            Me.EDDebug.Visible = True

        Else
            Me.EDDebug.Visible = False

        End If
        Finally
            ' Runs even when a step above throws, so the en-US culture does not outlast this
            ' handler.
            CutPasteFixEnd()
        End Try

    End Sub

    ''' <summary>
    ''' Asks the shell for the all-users Common Documents folder, appends the company name from the
    ''' assembly info, creates that subfolder if needed and returns its path without a trailing
    ''' backslash. Both branches of myApp do the same thing, so the argument does not change the
    ''' result.
    ''' </summary>
    Public Function CommonDocumentsFolder(ByVal myApp As Boolean) As String
        Dim sRetVal As String
        Dim iReturn As Integer
        ' The 300-character buffer receives the path; its capacity is above MAX_PATH.
        Dim sPath As New System.Text.StringBuilder(300)

        iReturn = SHGetFolderPath(Nothing, CSIDL_COMMON_DOCUMENTS, Nothing, 0, sPath)
        ' A nonzero HRESULT converts to True, so any failure code throws.
        If iReturn Then Throw New Exception("Can't get Common Documents directory")
        ' A success code that leaves the buffer empty is also treated as a failure.
        If sPath.ToString.Length = 0 Then Throw New Exception("Path for Common Documents is nothing")

        sRetVal = sPath.ToString()

        If myApp Then
            ' Exists is checked with a trailing backslash and the folder is created without one;
            ' both forms name the same directory.
            If Not System.IO.Directory.Exists(sRetVal & "\" & My.Application.Info.CompanyName & "\") Then
                System.IO.Directory.CreateDirectory(sRetVal & "\" & My.Application.Info.CompanyName)
            End If

            sRetVal = sRetVal & "\" & My.Application.Info.CompanyName
        Else
            If Not System.IO.Directory.Exists(sRetVal & "\" & My.Application.Info.CompanyName & "\") Then
                System.IO.Directory.CreateDirectory(sRetVal & "\" & My.Application.Info.CompanyName)
            End If

            sRetVal = sRetVal & "\" & My.Application.Info.CompanyName
        End If


        Return sRetVal
    End Function

    ''' <summary>
    ''' Scans Excel's AddIns collection and sets a flag for each known add-in that is both listed
    ''' and installed; an add-in that is listed but not installed leaves its flag unchanged. Names
    ''' are compared case-insensitively after ToUpper. Three different add-in names all map to
    ''' DM_Installed.
    ''' </summary>
    Public Sub GetInstalledApps()
        Dim objName As String = "Excel.Application"
        ' Attaches to the Excel instance that is already running. This line sits outside the Try,
        ' so a failure to attach reaches the caller. Errors while walking the add-ins are
        ' swallowed by the empty Catch and leave the flags as set so far.
        Dim ED As Excel.Application = CType(GetObject(, objName), Excel.Application)

        Try

            Dim objAddIns As Excel.AddIns
            Dim objAddIn As Excel.AddIn


            objAddIns = ED.AddIns 'return the entire Add Ins collection

            If objAddIns.Count > 0 Then   'if there are Add Ins listed in Excel
                For Each objAddIn In objAddIns
                    If objAddIn.Name.ToUpper() = "JALVEMEX.XLA" Then
                        If objAddIn.Installed = True Then ExecutiveDash_Installed = True
                    End If
                    If objAddIn.Name.ToUpper() = "IXTADOR_DM.XLA" Then
                        If objAddIn.Installed = True Then DM_Installed = True
                    End If
                    If objAddIn.Name.ToUpper() = "DISTRIBUTOR.XLA" Then
                        If objAddIn.Installed = True Then DM_Installed = True
                    End If
                    If objAddIn.Name.ToUpper() = "SOLRADEX_DISTRIBUTOR.XLA" Then
                        If objAddIn.Installed = True Then DM_Installed = True
                    End If

                    If objAddIn.Name.ToUpper() = "IXTADOR_SWB.XLA" Then
                        If objAddIn.Installed = True Then WriteBack_Installed = True
                    End If
                Next

            End If


        Catch ex As Exception
        End Try
        ' Clearing the variable only drops this reference; it does not call ReleaseComObject.
        ED = Nothing
    End Sub

    ''' <summary>
    ''' Runs the named macro in the running Excel. The empty Catch hides any failure, for example
    ''' when no loaded workbook defines the macro.
    ''' </summary>
    Private Sub ED_ViewLog_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_ViewLog.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)


        Try

            myApplication.Application.Run("ExecutiveDash_ViewErrorLog")

        Catch ex As Exception
        End Try
        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Unlike the log viewer, this and the other Run-based handlers have no Try, so a failing or
    ''' missing macro raises an exception out of the click handler.
    ''' </summary>
    Private Sub ED_RefreshQueries_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_RefreshQueries.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("RefreshFromCatalog")

        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Recalculates only the active worksheet; ED_Calc3 does exactly the same.
    ''' </summary>
    Private Sub ED_Calc_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc.Click

        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)
        Dim objWorksheet As Excel.Worksheet
        objWorksheet = ED.ActiveSheet()
        objWorksheet.Calculate()
        ED = Nothing

    End Sub

    ''' <summary>
    ''' Forces a full recalculation of every formula in all open workbooks, the same as ED_Calc5.
    ''' </summary>
    Private Sub ED_Calc2_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc2.Click

        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)

        ED.CalculateFull()

        ED = Nothing

    End Sub

    Private Sub ED_Calc3_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc3.Click

        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)
        Dim objWorksheet As Excel.Worksheet
        objWorksheet = ED.ActiveSheet()
        objWorksheet.Calculate()
        ED = Nothing

    End Sub

    ''' <summary>
    ''' Recalculates only the selected cells. The assignment to a Range holds only when the
    ''' selection is a cell range.
    ''' </summary>
    Private Sub ED_Calc4_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc4.Click

        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)
        Dim objRange As Excel.Range
        objRange = ED.Selection()
        objRange.Calculate()
        ED = Nothing

    End Sub

    Private Sub ED_Calc5_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc5.Click

        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)

        ED.Application.CalculateFull()


        ED = Nothing

    End Sub

    ''' <summary>
    ''' Switches Excel to manual calculation and swaps which button of the pair is enabled, so only
    ''' the automatic switch can be pressed next.
    ''' </summary>
    Private Sub ED_Calc7_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc7.Click
        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)

        ED.Calculation = Excel.XlCalculation.xlCalculationManual
        Me.ED_Calc7.Enabled = False
        Me.ED_Calc8.Enabled = True
        ED = Nothing

    End Sub

    ''' <summary>
    ''' The reverse of ED_Calc7: it returns Excel to automatic calculation and re-enables the manual
    ''' switch.
    ''' </summary>
    Private Sub ED_Calc8_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc8.Click
        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)

        ED.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Me.ED_Calc7.Enabled = True
        Me.ED_Calc8.Enabled = False
        ED = Nothing

    End Sub

    ''' <summary>
    ''' Refreshes every external data connection and query in the active workbook.
    ''' </summary>
    Private Sub ED_Calc9_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Calc9.Click
        Dim ED As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)

        ED.ActiveWorkbook.RefreshAll()

        ED = Nothing

    End Sub

    Private Sub ED_GenEXD1_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_GenEXD1.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("GenAllQueryDetail")

        myApplication = Nothing

    End Sub

    Private Sub ED_GenEXD2_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_GenEXD2.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("GenSingleQueryDetail")

        myApplication = Nothing

    End Sub

    ''' <summary>
    ''' The refresh starts only after Application.Run returns from the macro; ED_GenEXD4 follows the
    ''' same order with its own macro.
    ''' </summary>
    Private Sub ED_GenEXD3_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_GenEXD3.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("GenAllQueryDetail")
        myApplication.ActiveWorkbook.RefreshAll()

        myApplication = Nothing
    End Sub

    Private Sub ED_GenEXD4_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_GenEXD4.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("GenSingleQueryDetail")
        myApplication.ActiveWorkbook.RefreshAll()

        myApplication = Nothing

    End Sub

    Private Sub ED_DrillDown_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_DrillDown.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("ViewQueryDetail")

        myApplication = Nothing

    End Sub

    ''' <summary>
    ''' Sends Ctrl+T, Excel's create-table shortcut, as keystrokes instead of calling the object
    ''' model. It acts on whatever window is active when the keys are processed.
    ''' </summary>
    Private Sub ED_InsertTable_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_InsertTable.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.SendKeys("^t")

        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Builds a pivot table from the table that contains the active cell. ActiveCell.ListObject is
    ''' Nothing when the cell is outside any table, and objTable.Name then fails.
    ''' </summary>
    Private Sub ED_PivotTable_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_PivotTable.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)
        Dim objTable As Excel.ListObject
        ' The pivot cache's source is "=" plus the table name, a reference to the whole table, and
        ' the new pivot table is given that same name.
        objTable = myApplication.ActiveCell.ListObject

        ' Create pivot cache.
        myApplication.ActiveWorkbook.PivotCaches.Add( _
        SourceType:=Excel.XlPivotTableSourceType.xlDatabase, _
        SourceData:="=" & objTable.Name & "" _
        ).CreatePivotTable(TableDestination:="", TableName:=objTable.Name, DefaultVersion:=Excel.XlPivotTableVersionList.xlPivotTableVersion10)

        myApplication = Nothing
    End Sub

    Private Sub ED_FormulaAssistant_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_FormulaAssistant.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("FormulaAssist")

        myApplication = Nothing

    End Sub

    ''' <summary>
    ''' Runs the settings macro, then re-reads exql.ini so a Debug change shows immediately; the
    ''' read happens only after Application.Run has returned from the macro. It relies on CommonDocs
    ''' from load and repeats load's Debug parsing without the culture switch.
    ''' </summary>
    Private Sub ED_Settings_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Settings.Click
        ' This is a local, so the class field of the same name is untouched.
        Dim blnShowPurchase As Boolean
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("ShowSettings_ED")

        myApplication = Nothing
        fileContents = My.Computer.FileSystem.ReadAllText(CommonDocs & "\exql.ini")
        Dim debugAt As Integer = fileContents.IndexOf("Debug=")
        ' Same rule as at load: the four characters after the first "Debug=" must read True, in
        ' any case.
        If debugAt >= 0 AndAlso fileContents.Length >= debugAt + 10 AndAlso String.Equals(fileContents.Substring(debugAt + 6, 4), "True", StringComparison.OrdinalIgnoreCase) Then
            blnShowPurchase = 1
        Else
            blnShowPurchase = 0
        End If

        If (blnShowPurchase) Then
            Me.EDDebug.Visible = True

        Else
            Me.EDDebug.Visible = False
        End If
    End Sub

    Private Sub ED_Connections_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Connections.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("ExecutiveDash_ManageConnections")

        myApplication = Nothing

    End Sub

    Private Sub DM_Dist_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_Dist.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("DistributeAll")

        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' DM_Dist and DM_Dist1 both run the same DistributeAll macro.
    ''' </summary>
    Private Sub DM_Dist1_Click_1(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_Dist1.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("DistributeAll")

        myApplication = Nothing

    End Sub

    Private Sub DM_Dist2_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_Dist2.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("DistributeSelected")

        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Copies the active sheet's cells into a sheet named after it with "_Clone" added; for
    ''' example, Sales becomes Sales_Clone. Indexing Sheets by a missing name throws, and the Catch
    ''' is the path that creates the clone: it adds a new sheet right after the source and pastes
    ''' there. If the clone already exists, the user chooses whether to overwrite it or cancel.
    ''' </summary>
    Private Sub DM_Dist3_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_Dist3.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        Dim Sheets As Excel.Sheets = myApplication.Sheets
        Dim currSheet As Excel.Worksheet = myApplication.ActiveSheet()

        Dim oldWorksheetName As String = currSheet.Name
        Dim newWorksheetName As String = currSheet.Name & "_Clone"

        Try

            ' Throws when no sheet has this name, which jumps to the Catch; reaching the next line
            ' means the sheet exists.
            If myApplication.Sheets(newWorksheetName) IsNot Nothing Then
                If MsgBox("Sheet " & newWorksheetName & " exists, replace?", MsgBoxStyle.YesNo, "Sheet Already Exists") = MsgBoxResult.Yes Then
                    Dim newSheet As Excel.Worksheet = myApplication.Sheets(newWorksheetName)
                    ' ClearContents keeps the old clone's formats, and the full paste from A1 then
                    ' lays the source's cells over them.
                    newSheet.Cells.ClearContents()

                    currSheet.Cells.Copy()

                    newSheet.Activate()
                    newSheet.Range("A1").Select()
                    newSheet.Paste()

                    newSheet.Activate()
                    newSheet.Range("A1").Select()
                Else
                    MsgBox("Clone Canceled", MsgBoxStyle.Information, "Action Canceled")
                End If
            End If

        Catch ex As Exception
            ' Adds the sheet directly after the source and renames it in one statement.
            myApplication.Sheets.Add(After:=currSheet).name = newWorksheetName
            Dim resultSheet As Excel.Worksheet = myApplication.Sheets(newWorksheetName)

            ' copy sheet contents
            currSheet.Cells.Copy()
            resultSheet.Paste()

            resultSheet.Activate()
            resultSheet.Range("A1").Select()
        End Try

        ' Returns the user to the source sheet on every path, including the cancel path.
        currSheet.Activate()
        currSheet.Range("A1").Select()


        ' reset user's copy selection
        myApplication.CutCopyMode = False
        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Works like DM_Dist3 but uses the suffix "_Clone_Values"; for example, Sales gives
    ''' Sales_Clone_Values. After pasting, it copies the clone onto itself as values, so its
    ''' formulas become the values they showed at that moment.
    ''' </summary>
    Private Sub DM_Dist4_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_Dist4.Click
        Dim objName As String = "Excel.Application"

        ' Set only when the user declines the overwrite. The value conversion below must then be
        ' skipped, because resultsSheet was never assigned on that path.
        Dim cancelProcessing As Boolean = False


        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        Dim Sheets As Excel.Sheets = myApplication.Sheets
        Dim currSheet As Excel.Worksheet = myApplication.ActiveSheet()

        Dim oldWorksheetName As String = currSheet.Name
        Dim newWorksheetName As String = currSheet.Name & "_Clone_Values"

        Dim resultsSheet As Excel.Worksheet
        Try


            If myApplication.Sheets(newWorksheetName) IsNot Nothing Then
                If MsgBox("Sheet " & newWorksheetName & " exists, replace?", MsgBoxStyle.YesNo, "Sheet Already Exists") = MsgBoxResult.Yes Then
                    resultsSheet = myApplication.Sheets(newWorksheetName)
                    resultsSheet.Cells.ClearContents()

                    currSheet.Cells.Copy()

                    resultsSheet.Activate()
                    resultsSheet.Range("A1").Select()
                    resultsSheet.Paste()

                    resultsSheet.Activate()
                    resultsSheet.Range("A1").Select()
                Else
                    MsgBox("Clone Canceled", MsgBoxStyle.Information, "Action Canceled")
                    cancelProcessing = True
                End If
            End If

        Catch ex As Exception
            myApplication.Sheets.Add(After:=currSheet).name = newWorksheetName
            resultsSheet = myApplication.Sheets(newWorksheetName)

            ' copy sheet contents
            currSheet.Cells.Copy()
            resultsSheet.Paste()

            resultsSheet.Activate()
            resultsSheet.Range("A1").Select()
        End Try
        'only attempt this if user didn't cancel above
        If cancelProcessing = False Then

            ' Clearing the copy mode here drops the first copy's marquee before the clone copies
            ' itself.
            currSheet.Activate()
            currSheet.Range("A1").Select()

            ' reset user's copy selection
            myApplication.CutCopyMode = False

            ' The clone must be active before its cells are selected, since Select acts only on
            ' the active sheet.
            resultsSheet.Activate()
            resultsSheet.Cells.Select()
            resultsSheet.Cells.Copy()
            resultsSheet.Range("A1").Select()

            'paste as values
            resultsSheet.Range("A1").PasteSpecial( _
               Excel.XlPasteType.xlPasteValues, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)



            currSheet.Activate()
            currSheet.Range("A1").Select()
        End If
        ' reset user's copy selection
        myApplication.CutCopyMode = False

        myApplication = Nothing

    End Sub

    Private Sub DM_CreateNewDMControl_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_CreateNewDMControl.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("CreateNewControl")

        myApplication = Nothing
    End Sub

    Private Sub DM_MaintainSpecs_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_MaintainSpecs.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("DMSpecs")

        myApplication = Nothing

    End Sub

    Private Sub DM_Settings_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DM_Settings.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("ShowDMSettings")

        myApplication = Nothing
    End Sub

    Private Sub SWB_BrowseDatabase_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SWB_BrowseDatabase.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("WB_BrowseDatabase_CMD")

        myApplication = Nothing
    End Sub

    Private Sub SWB_BuildTemplate_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SWB_BuildTemplate.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("WB_BuildTemplate_CMD")

        myApplication = Nothing
    End Sub

    Private Sub SWB_WriteBack_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SWB_WriteBack.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("WB_Writeback_CMD")

        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Despite the handler's name, this runs the WB_ShowAbout_CMD macro.
    ''' </summary>
    Private Sub SWB_Settings_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SWB_Settings.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("WB_ShowAbout_CMD")

        myApplication = Nothing
    End Sub

    Private Sub ED_Purchase_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_Purchase.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("Purchase")

        myApplication = Nothing

    End Sub

    Private Sub ED_ViewRegistration_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_ViewRegistration.Click

        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("ExecutiveDash_ViewRegistration")

        myApplication = Nothing

    End Sub

    ''' <summary>
    ''' Runs the same macro as ED_GenEXD1, without a refresh.
    ''' </summary>
    Private Sub ED_GenEXD_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ED_GenEXD.Click
        Dim objName As String = "Excel.Application"
        Dim myApplication As Excel.Application = CType(GetObject(, objName), Excel.Application)

        myApplication.Application.Run("GenAllQueryDetail")

        myApplication = Nothing

    End Sub

    ''' <summary>
    ''' Only the load handler wraps its work in this pair. Setting en-US here and restoring oldCI in
    ''' CutPasteFixEnd keeps the change limited to that handler.
    ''' </summary>
    Public Sub CutPasteFixStart()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

    ''' <summary>
    ''' Puts back the culture captured in oldCI.
    ''' </summary>
    Public Sub CutPasteFixEnd()
        Thread.CurrentThread.CurrentCulture = oldCI
    End Sub
End Class
