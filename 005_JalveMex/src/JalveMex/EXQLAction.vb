' Supports the query session: it finds the public documents folder, shows the settings, connection
' and log dialogs, checks query permissions, tests identifiers and rewrites parameters for SQL,
' and caches loaded query definitions. Query definitions are cached in the shared
' CurrentlyRunningQueries collection. GetIndexOfQuery resolves a file name against the default
' query folder and searches that cache, and GetThisQuery fills the cache on a miss or, for the
' designer, replaces the entry from a per-user temp file. The connection and settings dialogs all
' end by choosing the shared or local QDConnections.xml and reloading it through XMLToConnections.
' GetPublicFolder must succeed before the designer branch of GetThisQuery, which builds its path
' from PublicDocumentsPath.
Imports ED_Connections
Imports System.IO

Namespace JalveMex
Partial Public Class EXQLAction

    Public QuerySource As ConnectionType
    Public TempGUID As String
    Public ValidLogin As Boolean
    ''' <summary>
    ''' FormulaAssist copies this into GlobalDefResults.AllConnectionsCollection before it opens the
    ''' assistant.
    ''' </summary>
    Public TheseConnections As cDataConnections
    Public TheseAdhocs As EDAdHoc
    ''' <summary>
    ''' Path of the connections XML last picked by ManageConnections, ShowSettings or
    ''' ED_ShowSettings: under ExqlMast when connections are shared, otherwise under
    ''' InstalledPath\Application Data.
    ''' </summary>
    Private gConnectionsFile As String
    Public gSelectedVal As String
    Public gListSeparator As String
    Public CurrentDetailQueryName As String
    Public sw As StreamWriter
    Public gVersion As String
    ''' <summary>
    ''' Set only by GetPublicFolder, and only when the API returns a non-empty path; it stays
    ''' Nothing until then, and the designer branch of GetThisQuery would then fail at EndsWith.
    ''' </summary>
    Public PublicDocumentsPath As String
    Public AddToMDITab As ResultsContainer
    ''' <summary>
    ''' Holds the log viewer only while ViewErrorLog has it open; otherwise it is Nothing.
    ''' </summary>
    Private errFrm As LogViewer
    ''' <summary>
    ''' Refreshed from GlobalDefResults.SSPersonalIni each time a settings dialog closes.
    ''' </summary>
    Public tempSSPersonalSettings As PersonalSettings
    Public TabFieldDelim As String
    Public CommonDocs As String
    Private objQDConnections As cDataConnections
    Public CurrentUser As String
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

    ''' <summary>
    ''' ANSI entry point; the caller supplies a StringBuilder whose capacity is the buffer the API
    ''' writes the folder path into.
    ''' </summary>
    Public Declare Ansi Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As IntPtr,
                                                       ByVal nFolder As Integer,
                                                       ByVal hToken As IntPtr,
                                                       ByVal dwFlags As Integer,
                                                       ByVal pszPath As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' Returns the shared ExqlINI object itself, so changes made by the caller are seen by every
    ''' method here.
    ''' </summary>
    Function GetIniSettings() As JalveMex.cExqlINIFile
        Return ExqlINI
    End Function
    Sub AddtoEventLog(ByVal s As String)
        ' Passes an empty string as the path argument, where the other log calls here pass
        ' ExqlINI.InstalledPath.
        GlobalDefResults.AddToErrorLog("", s, TraceEventType.Information)

    End Sub

    Sub ViewErrorLog()
        ' A fresh modal viewer is shown each time and disposed when it closes.
        errFrm = New LogViewer
        errFrm.ShowDialog()
        errFrm.Dispose()
        errFrm = Nothing
    End Sub

    Sub GetPublicFolder()
        Try
            ' The constant name states which folder is requested; the value is narrowed to Integer
            ' for the API call.
            Dim CSIDL_COMMON_DOCUMENTS As Long = &H2E
            Dim nRet As Integer
            ' Capacity of 300 characters gives the API room for a full Windows path.
            Dim pathStr As New Text.StringBuilder(300)

            nRet = SHGetFolderPath(Nothing, CInt(CSIDL_COMMON_DOCUMENTS), Nothing, 0, pathStr)
            ' A nonzero return is thrown here and caught below, so the user sees a message box and
            ' PublicDocumentsPath keeps its earlier value.
            If nRet <> 0 Then _
               Throw New ApplicationException("Can't get window's directory")

            ' The path is published both on this object and in
            ' GlobalDefResults.gPublicDocumentsPath so other code can read it.
            If pathStr.ToString.Length > 0 Then
                PublicDocumentsPath = pathStr.ToString
                GlobalDefResults.gPublicDocumentsPath = PublicDocumentsPath
            End If

            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "API CSIDL_COMMON_DOCUMENTS returns: " & pathStr.ToString, TraceEventType.Information)
            End If
        Catch ex As Exception
            MsgBox("Error in GetPublicFolder " & ex.Message, MsgBoxStyle.Critical, "Critical error in GetPublicFolder ")
        End Try
    End Sub


    Sub ManageConnections()
        ' Late-bound COM creation, so ShowDialog is resolved at run time; execution waits here
        ' until the dialog closes.
        Dim objfrmConnections As Object = CreateObject("ED_Connections.frmConnections")
        objfrmConnections.ShowDialog()
        ' The connections file is chosen after the dialog closes so the reload picks up whatever
        ' the dialog saved.
        If ExqlINI.SharedConnections Then
            gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
        Else
            gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
        End If
        XMLToConnections(gConnectionsFile)
    End Sub

    Function GetIndexOfQuery(ByVal QueryFileName As String) As Integer
        Try
            Dim i As Integer
            Dim FoundIndex As Integer
            FoundIndex = -1


            ' Runs before any path rewriting, so the prefix and extension checks below see its
            ' result.
            AdjustForFileSystemEnforcement(QueryFileName)

            ' Three forms: a "...\" prefix stands for the default query folder, a name with ":" or
            ' "\" is taken as a full path and left alone, and a bare ".EDQ" name is placed in the
            ' default folder. With folder "C:\Q\", "...\Sales.edq" becomes "C:\Q\Sales.edq"; with
            ' "C:\Q", "..." alone is replaced so the existing backslash supplies the separator.
            If QueryFileName.StartsWith("...\") Then
                If ExqlINI.DefaultFolderForEDQs.EndsWith("\") Then
                    QueryFileName = QueryFileName.Replace("...\", ExqlINI.DefaultFolderForEDQs)
                Else
                    QueryFileName = QueryFileName.Replace("...", ExqlINI.DefaultFolderForEDQs)
                End If


            ElseIf QueryFileName.Contains(":") Or QueryFileName.Contains("\") Then

            ElseIf QueryFileName.ToUpper.EndsWith(".EDQ") Then
                ' Adds a separator only when the folder lacks one: "Sales.edq" with folder "C:\Q"
                ' becomes "C:\Q\Sales.edq".
                If ExqlINI.DefaultFolderForEDQs.EndsWith("\") Then
                    QueryFileName = ExqlINI.DefaultFolderForEDQs & QueryFileName
                Else
                    QueryFileName = ExqlINI.DefaultFolderForEDQs & "\" & QueryFileName
                End If

            End If

            ' Matches case-insensitively on the full file name, or on the name ending with the
            ' entry's title plus ".EDQ". The loop does not stop at a hit, so when several entries
            ' match, the last index wins.
            For i = 0 To CurrentlyRunningQueries.Count - 1
                If CurrentlyRunningQueries(i).QueryfileName.ToUpper = QueryFileName.ToUpper _
                                 Or QueryFileName.ToUpper.EndsWith(CurrentlyRunningQueries(i).QueryTitle.ToUpper & ".EDQ") Then

                    FoundIndex = i
                End If
            Next

            Return FoundIndex
        Catch EX As Exception

            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error GetIndexOfQuery " & EX.Message, TraceEventType.Information)
            End If
            ' Any failure is reported as -1, the same as not found, so callers load the query
            ' instead of failing.
            Return -1
        End Try

    End Function

    Function HasSpaces(ByVal s As String) As Boolean
        HasSpaces = False
        If Not s Is Nothing Then
            If s.Length > 0 Then
                ' The test is > 0, so a space in the first position alone does not count: " abc"
                ' gives False, "a bc" gives True.
                If s.IndexOf(" ") > 0 Then
                    HasSpaces = True
                End If
            End If
        End If


    End Function


    Function HasDash(ByVal s As String) As Boolean
        HasDash = False
        If Not s Is Nothing Then
            If s.Length > 0 Then
                ' As with HasSpaces, a dash only counts after the first character: "-ab" gives
                ' False, "a-b" gives True.
                If s.IndexOf("-") > 0 Then
                    HasDash = True
                End If
            End If
        End If

    End Function

    Function StartsWithANumber(ByVal S As String) As Boolean
        Try
            Dim tmpstring As String
            StartsWithANumber = False
            If Not S Is Nothing Then
                If S.Length > 0 Then


                    ' Only the first character is tested; after removing the digits it is empty
                    ' exactly when that character was 0 to 9.
                    tmpstring = S.Substring(0, 1)

                    tmpstring = tmpstring.Replace("0", "")
                    tmpstring = tmpstring.Replace("1", "")
                    tmpstring = tmpstring.Replace("2", "")
                    tmpstring = tmpstring.Replace("3", "")
                    tmpstring = tmpstring.Replace("4", "")
                    tmpstring = tmpstring.Replace("5", "")
                    tmpstring = tmpstring.Replace("6", "")
                    tmpstring = tmpstring.Replace("7", "")
                    tmpstring = tmpstring.Replace("8", "")
                    tmpstring = tmpstring.Replace("9", "")
                    If tmpstring.Length = 0 Then
                        StartsWithANumber = True
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Error checking for starting with a number " & ex.Message)
        Finally

        End Try
    End Function

    Function AllNumbersOrSpaces(ByVal s As String) As Boolean
        Try
            Dim tmpstring As String
            AllNumbersOrSpaces = False
            tmpstring = ""
            If Not s Is Nothing Then
                ' For an empty string tmpstring stays "", so the check below returns True; Nothing
                ' returns False.
                If s.Length > 0 Then

                    tmpstring = s.Replace("0", "")
                    tmpstring = tmpstring.Replace("1", "")
                    tmpstring = tmpstring.Replace("2", "")
                    tmpstring = tmpstring.Replace("3", "")
                    tmpstring = tmpstring.Replace("4", "")
                    tmpstring = tmpstring.Replace("5", "")
                    tmpstring = tmpstring.Replace("6", "")
                    tmpstring = tmpstring.Replace("7", "")
                    tmpstring = tmpstring.Replace("8", "")
                    tmpstring = tmpstring.Replace("9", "")
                    tmpstring = tmpstring.Replace(" ", "")
                End If
                ' True when only digits and spaces were present, e.g. "12 3" gives True and "12a"
                ' gives False.
                If tmpstring.Length = 0 Then
                    AllNumbersOrSpaces = True
                End If
            End If
        Catch ex As Exception
            MsgBox("Error checking for all spaces or specs " & ex.Message)
        Finally

        End Try
    End Function

    Function NeedBrackets(ByVal S As String) As Boolean
        Try


            NeedBrackets = False

            ' Checks run in order and stop at the first True: inner spaces, then all digits or
            ' spaces (which includes the empty string), then a leading digit, then a dash.
            NeedBrackets = HasSpaces(S)
            If Not NeedBrackets Then

                NeedBrackets = AllNumbersOrSpaces(S)
            End If
            If Not NeedBrackets Then
                NeedBrackets = StartsWithANumber(S)

            End If
            If Not NeedBrackets Then
                ' For AS400 and both iSeries connection types, a dash alone does not call for
                ' brackets; for every other type it does.
                If ThisConnection.ConnType = ConnectionType.AS400 Or ThisConnection.ConnType = ConnectionType.iSeriesNET Or ThisConnection.ConnType = ConnectionType.iSeriesODBC Then

                Else
                    NeedBrackets = HasDash(S)
                End If
            End If

        Catch ex As Exception

            ' After an error the function returns whatever value it had assigned before the
            ' failing check.
            MsgBox("Error checking for all spaces or specs " & ex.Message)
        End Try
    End Function

    Function ConvertParmToDB2(ByVal Parm As String) As String

        Try

            Dim ParmLen As Integer
            Dim Inquotes As Boolean
            Dim i As Integer

            Dim TheSegment As String
            TheSegment = Parm

            ' Empty and "^" parameters are returned unchanged.
            If Len(TheSegment) = 0 Or TheSegment = "^" Then
                'Dont do anything
            Else
                Inquotes = False
                ParmLen = Len(TheSegment)

                ' Walks from the last character back. Only a "*" in the last position becomes "%";
                ' once any character has been seen, every further "*" becomes "_". Example: "AB**"
                ' gives "AB_%", and "A*B" gives "A_B".
                For i = ParmLen To 1 Step -1
                    If Mid(TheSegment, i, 1) = "*" Then
                        If Not Inquotes Then
                            Mid(TheSegment, i, 1) = "%"
                            Inquotes = True
                        Else
                            Mid(TheSegment, i, 1) = "_"
                        End If
                    Else
                        Inquotes = True
                    End If

                Next
            End If

            Return TheSegment

        Catch EX As Exception

            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "EXQ Error ConvertParmtoDB2 in parm =" & Parm & "=", TraceEventType.Information)

            End If
            ' On any error the original parameter is returned unconverted.
            Return Parm

        End Try

    End Function
    Function RetrieveSingleQueryDetail() As String

        ' Always returns the same fixed string, reading no state.
        Return "NNCANCEL"
    End Function

    Sub RefreshFromQueryCatalog()
        Try
            ' The catalog is reloaded first; clearing the cache afterwards makes GetThisQuery read
            ' each query from its file again on next use.
            LoadCatalog()

            CurrentlyRunningQueries.Clear()

            MsgBox("Queries Refreshed", MsgBoxStyle.OkOnly, "Complete")
        Catch ex As Exception
            MsgBox("Critical Error in RefreshFromQueryCatalog " & ex.Message, MsgBoxStyle.Critical, "E-Dash Starting!")
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error RefreshFromQueryCatalog " & ex.Message, TraceEventType.Information)


        End Try

    End Sub


    Sub ShowSettings()
        'Shows settings form to the End User

        Dim frmSettingsNew As New frmSettings(Me)
        frmSettingsNew.ShowDialog()
        frmSettingsNew.Dispose()


        ' Captures the personal settings as they stand after the dialog has closed.
        tempSSPersonalSettings = GlobalDefResults.SSPersonalIni

        ' The INI is reloaded before SharedConnections is read, so the choice of connections file
        ' reflects the values just loaded.
        ExqlINI.LoadINI()

        If ExqlINI.SharedConnections Then
            gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
        Else
            gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
        End If

        XMLToConnections(gConnectionsFile)

    End Sub
    ''' <summary>
    ''' Performs the same steps as ShowSettings; a change to the settings flow normally needs making
    ''' in both.
    ''' </summary>
    Sub ED_ShowSettings()
        Dim frmSettingsNew As New frmSettings(Me)
        frmSettingsNew.ShowDialog()
        frmSettingsNew.Dispose()


        tempSSPersonalSettings = GlobalDefResults.SSPersonalIni

        ExqlINI.LoadINI()

        If ExqlINI.SharedConnections Then
            gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
        Else
            gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
        End If

        XMLToConnections(gConnectionsFile)

    End Sub


    Sub FormulaAssist()
        'Shows the Formula Assistant
        GlobalDefResults.b_EnableOnlineAccess = GlobalDefResults.SSPersonalIni.EnableOnlineAccess
        GlobalDefResults.AllConnectionsCollection = TheseConnections
        Dim frmFormulaAssist1 As New frmFormulaAssist(Me)
        ' Shown modeless, so this method returns at once and the form is not disposed here.
        frmFormulaAssist1.Show()
    End Sub
    Function ExqlShutdown() As String

        ' No return value is assigned, so callers get Nothing.
        DisconnectAll()

    End Function

    Sub DisconnectAll()
        'Disconnects all connection objects
        Try

            Dim i As Integer
            For i = 0 To ConnectionStringCol.Count - 1
                ' SystemDSN, AS400 and Access entries close their ADODB connection, SQLServer
                ' closes SQL_CN and iSeriesNET closes iSeriesNET_CN; any other type is not closed
                ' here.
                Select Case ConnectionStringCol(i).ConnType
                    Case ConnectionType.SystemDSN
                        ConnectionStringCol(i).ADODB_CN.Close()
                    Case ConnectionType.SQLServer
                        ConnectionStringCol(i).SQL_CN.Close()
                    Case ConnectionType.AS400
                        ConnectionStringCol(i).ADODB_CN.Close()
                    Case ConnectionType.Access
                        ConnectionStringCol(i).ADODB_CN.Close()
                    Case ConnectionType.iSeriesNET
                        ConnectionStringCol(i).iSeriesNET_CN.Close()

                End Select

            Next

            ' The For bound is evaluated once, so the first entry is removed as many times as
            ' there were entries when the loop started.
            For i = 0 To ConnectionStringCol.Count - 1
                ConnectionStringCol.Remove(0)
            Next

            ' Clear empties whatever is left.
            ConnectionStringCol.Clear()

        Catch EX As Exception
            ' An exception stops both loops at once, so connections after the failing one stay
            ' open and remain in the collection.
            MsgBox("Error disconnecting connections" & vbCrLf & EX.Message)
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error disconnecting connections" & vbCrLf & EX.Message, TraceEventType.Information)

        End Try
    End Sub

    Function GetNoRecordFound() As String
        'Function to get back the text to be displayed when no record is found
        Return ExqlINI.NoRecordFound
    End Function

    Function SubUserID(ByVal SQLIn As String) As String
        If Not SQLIn Is Nothing Then
            If Not SQLIn = "" Then
                ' Only these three spellings are replaced; other mixes of case are left in the
                ' SQL. Nothing and "" are returned unchanged.
                SQLIn = SQLIn.Replace("%WINDOWSUSER%", Environment.UserName)
                SQLIn = SQLIn.Replace("%windowsuser%", Environment.UserName)
                SQLIn = SQLIn.Replace("%WindowsUser%", Environment.UserName)
            End If
        End If
        If Not SQLIn Is Nothing Then
            If Not SQLIn = "" Then
                ' "%USER%" is not part of "%WINDOWSUSER%", so the order of the two passes does not
                ' change the result: "u='%User%'" becomes "u='" & gUserName & "'".
                SQLIn = SQLIn.Replace("%USER%", gUserName)
                SQLIn = SQLIn.Replace("%user%", gUserName)
                SQLIn = SQLIn.Replace("%User%", gUserName)
                Return SQLIn
            End If
        End If
        Return SQLIn

    End Function


    Function IsAuthorizedSummary() As Boolean

        ' With no security path configured, the check is skipped and the function returns True.
        If Not ExqlINI.ASPath = "" Then
            Try
                Dim NewUser As New cUser
                Dim UserIndex As Integer

                ' The lookup uses the current connection's user name; -1 means the user is unknown
                ' and execution is refused.
                UserIndex = AS_GlobalDefinitions.AppSecurity.IndexOf(ThisConnection.UserName)

                If UserIndex = -1 Then
                    MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Unable to locate user in Security System!  " & ThisConnection.UserName, TraceEventType.Information)
                    End If
                    Return False
                End If


                ' Sets the shared CurrentUser on AppSecurity as a side effect, which code
                ' elsewhere reading that property will see.
                AS_GlobalDefinitions.AppSecurity.CurrentUser = AS_GlobalDefinitions.AppSecurity.Users(UserIndex)

                ' If the selected user is Nothing the permission test is skipped and the function
                ' returns True.
                If Not AS_GlobalDefinitions.AppSecurity.CurrentUser Is Nothing Then
                    If Not AS_GlobalDefinitions.AppSecurity.CurrentUser.ExecuteSummaryQueries Then
                        MsgBox("User is not Authorized to Execute Summaries Queries!", MsgBoxStyle.Critical, "Execution Aborted")
                        Return False
                    End If
                End If

                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ", TraceEventType.Information)
                End If

            Catch EX As Exception

                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ", TraceEventType.Information)
                End If
                ' Any exception during the check refuses execution.
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Follows IsAuthorizedSummary step for step, but tests the user's ExecuteDetailQueryies flag.
    ''' </summary>
    Function IsAuthorizedDetail() As Boolean

        If Not ExqlINI.ASPath = "" Then
            Try
                Dim NewUser As New cUser
                Dim UserIndex As Integer

                UserIndex = AS_GlobalDefinitions.AppSecurity.IndexOf(ThisConnection.UserName)

                If UserIndex = -1 Then
                    MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Unable to locate user in Security System!  " & ThisConnection.UserName, TraceEventType.Information)
                    End If
                    Return False
                End If


                AS_GlobalDefinitions.AppSecurity.CurrentUser = AS_GlobalDefinitions.AppSecurity.Users(UserIndex)

                If Not AS_GlobalDefinitions.AppSecurity.CurrentUser Is Nothing Then
                    If Not AS_GlobalDefinitions.AppSecurity.CurrentUser.ExecuteDetailQueryies Then
                        MsgBox("User is not Authorized to Execute Detail Queries!", MsgBoxStyle.Critical, "Execution Aborted")
                        Return False
                    End If
                End If

                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ", TraceEventType.Information)
                End If


            Catch EX As Exception

                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ", TraceEventType.Information)
                End If
                Return False
            End Try
        End If

        Return True
    End Function

    Function EvaluateSegment(ByVal SegmentValue As String) As String
        ' Returns the segment unchanged when it has no "*".
        If Not SegmentValue.IndexOf("*") < 0 Then
            ' Unlike ConvertParmToDB2, every "*" becomes "%": "A*B*" gives "A%B%".
            Return SegmentValue.Replace("*", "%")
        End If
        Return SegmentValue
    End Function

    Function GetThisQuery(ByVal QueryFileName As String, Optional ByVal FromDesigner As Boolean = False) As QDQuery

        If FromDesigner Then

            Dim readstream As System.IO.FileStream

            Dim myXmlSerializer As New System.Xml.Serialization.XmlSerializer(GetType(QDQuery))

            Dim EDQSource As String
            ' Reads "<public documents>\<Company_Name>\<ProductName>\Application Data\<Windows
            ' user>_tempEDQ.xml", adding a separator only when the folder lacks one.
            If PublicDocumentsPath.EndsWith("\") Then
                EDQSource = PublicDocumentsPath & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & Environment.UserName & "_tempEDQ.xml"
            Else
                EDQSource = PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & Environment.UserName & "_tempEDQ.xml"
            End If

            ' No Catch wraps the open, so a missing temp file throws out of this method.
            readstream = New System.IO.FileStream(EDQSource, IO.FileMode.Open, IO.FileAccess.Read)

            Dim tempEDQ As QDQuery
            Try
                ' The Finally closes the stream even when deserialisation fails.
                tempEDQ = CType(myXmlSerializer.Deserialize(readstream), QDQuery)
            Finally
                readstream.Close()
            End Try

            ' Any cached entry for this file is replaced, so the designer's edited copy is what
            ' later lookups find.
            Dim IndexPlacetogo As Integer = GetIndexOfQuery(QueryFileName)

            If IndexPlacetogo = -1 Then
                'Dont remove
            Else
                CurrentlyRunningQueries.Remove(IndexPlacetogo)
            End If
            CurrentlyRunningQueries.Add(tempEDQ)
            IndexPlacetogo = GetIndexOfQuery(QueryFileName)

            Return tempEDQ
        End If

        ' Path outside the designer: use the cached query when present, otherwise load it from its
        ' file.
        Dim IndexToQuery As Integer = GetIndexOfQuery(QueryFileName)

        If IndexToQuery = -1 Then

            If ExqlINI.Debug Then
                AddtoEventLog("GetThisQuery: Query Not loaded yet ")
            End If
            If ExqlINI.Debug Then
                AddtoEventLog("GetThisQuery: callin GetQueryFromXML :" & QueryFileName)
            End If

            ' Not cached yet: load the query from its file, then look it up again so the returned
            ' entry comes from the collection. A file that can't be read gives Nothing.
            Dim LoadedQuery As QDQuery = GetQueryFromXML(QueryFileName)
            If LoadedQuery Is Nothing Then Return Nothing
            CurrentlyRunningQueries.Add(LoadedQuery)
            IndexToQuery = GetIndexOfQuery(QueryFileName)
        Else
            If ExqlINI.Debug Then
                AddtoEventLog("GetThisQuery: Query found in memory collection at index = " & IndexToQuery)
            End If
        End If


        ' The entry is returned from the collection at the index found by the lookup.
        Return CurrentlyRunningQueries(IndexToQuery)


    End Function


End Class

End Namespace
