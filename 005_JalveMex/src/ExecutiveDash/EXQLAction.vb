Imports System.Text
Imports System.Data.OleDb
Imports ADODB

Namespace ExecutiveDash
Partial Public Class EXQLAction
    '*****************************************************************************************************
    '* EXQLAction This is the main action object for the Query Designer and all other apps where        *
    '*             queries are executed, so all the logic has been moved here.                           *
    '*             It can be used in standalone EXE mode but also as editing. Where it gets used from *
    '*             is FormulaAssist, EDView and IPC.                                 *
    '*                                                                                                   *
    '*   Feel free to call anything you wish in this class.  When you need to know about a particular   *
    '*   part of the application or query you will find it in one of the Data objects defined in this   *
    '*   class.  Not taking advantage of these objects will only reduce you to calculating stuff that   *
    '*   is already calculated or to read from the database what is already known.                       *
    '*****************************************************************************************************

#Region " Help Related Functions "


    ''' <summary>
    ''' The ANSI entry point is used, so pszPath is marshalled as ANSI text. The return value is an
    ''' HRESULT, with 0 for success.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("shell32.dll", EntryPoint:="SHGetFolderPathA", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)>
    Public Shared Function SHGetFolderPath(ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As System.Text.StringBuilder) As Integer
    End Function

#End Region

#Region "******* Start Up Stuff ********"


    Public QuerySource As ConnectionType
    Public TempGUID As String
    'Creation routines moved to New EXQLAction (NewRecordset and NewConnection)

    Public ValidLogin As Boolean 'this is set to no if the current user does not have the right credentials to access the database.

    '-EDV3-------- This is used to hold the dual inheritance to connections-----
    Public TheseConnections As cDataConnections
    '-EDV3-----------


    '-EDV3-------- Used to hold the adhoc connections !!!!! for EDV3 !!!!!! -----
    Public TheseAdhocs As EDAdHoc

    '-EDV3-----------
    Private gConnectionsFile As String

    Public gSelectedVal As String   'Used for AS400 global connections
    Public gListSeparator As String 'Used for AS400 connections with multiple fields.

    Public CurrentDetailQueryName As String  'Used to hold the name of the detail query while cascade keys is initiated.

    '*****************************************************************************************************
    '* gVersion Contains the text string of the dash version                                             *
    '*                                                                                                   *
    '*****************************************************************************************************
    Public sw As IO.StreamWriter
    Public gVersion As String
    'used to execute and pass status to the queryExec frmmain class
    Public PublicDocumentsPath As String

    Public AddToMDITab As ResultsContainer   'Used to add query to a new child MDI Tab


    'Logging
    Dim errFrm As LogViewer

    Public tempSSPersonalSettings As PersonalSettings
    Public TabFieldDelim As String

#End Region


#Region "********** These shared properties to handle the openning of the connection**********"

    'This is for the purpose of a Shared Connection that can be accessed via formulas collection. when  the same
    ' session needs to be kept for say sap or aix
    'These will have to be adjusted so they get the values from current connection
    'and they must be cleaned and adjusted accordingly.
    'The logic is that if you ask for a formula by providing the dot notation, you have to provide user, password, etc...
    ' in the event you want to use a shared connection you don't need to provide any of the information required.
    'keep these variables in the Partial EXQLAction class out of reach of the developer.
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

#End Region

#Region "******************** Ini Settings Stuff *****************************************"

    '*****************************************************************************************************
    '* GetIniSettings function loads the values from the file EXQL.INI that is located in the same       *
    '* directory as EXQLC2.EXE. ExqlIni is a memory structure of the File's DataTypes                    *
    '*                                                                                                   *
    '*****************************************************************************************************

    Public Function GetIniSettings() As cExqlINIFile
        ' Returns the object already held. Nothing is read from EXQL.ini here; ExqlINI.LoadINI
        ' does that.
        Return Me.ExqlINI
    End Function

#End Region

#Region "******************** Logging Stuff *****************************************"


    Public Sub AddtoEventLog(ByVal s As String)
        AddToErrorLog("", s)
    End Sub

    Public Sub ViewErrorLog()
        errFrm = New LogViewer
        ' The dialog is modal, so the field is cleared only after the user closes it.
        errFrm.ShowDialog()
        errFrm = Nothing
    End Sub


#End Region

    Public Sub GetPublicFolder()
        'Gets the folder constants needed
        Try
            Const CSIDL_COMMON_DOCUMENTS As Long = &H2E
            Dim myBuffer As New StringBuilder(300)
            ' dwFlags 0 asks for the folder's current path. The 300-character buffer covers the
            ' MAX_PATH of 260 that the API requires.
            Dim nRet As Integer = SHGetFolderPath(Nothing, CSIDL_COMMON_DOCUMENTS, Nothing, 0, myBuffer)

            If Not (nRet = 0) Then
                Throw New System.ApplicationException("Can't get window's directory")
            Else
                ' An empty result leaves PublicDocumentsPath and gPublicDocumentsPath as they
                ' were.
                If myBuffer.ToString.Length > 0 Then
                    Me.PublicDocumentsPath = myBuffer.ToString
                    gPublicDocumentsPath = Me.PublicDocumentsPath
                End If
            End If

            'lOG IT out
            If Me.ExqlINI.Debug = True Then
                AddToErrorLog(Me.ExqlINI.InstalledPath, "API CSIDL_COMMON_DOCUMENTS returns: " & myBuffer.ToString)
            End If

        Catch ex As Exception
            ' Errors are shown but not rethrown, so callers carry on with whatever
            ' PublicDocumentsPath already held.
            MsgBox("Critical error in GetPublicFolder ", MsgBoxStyle.Critical, "Error in GetPublicFolder " & ex.Message)
        End Try
    End Sub


    '*****************************************************************************************************
    '* Common Functions used often in GOSQL DLL                                                   *
    '*                                                                                         *
    '*                                                                                         *
    '*****************************************************************************************************

#Region " Common Functions "

    ''' <summary>
    ''' Resolves QueryFileName to a full path and returns its index in CurrentlyRunningQueries.
    ''' </summary>
    Public Function GetIndexOfQuery(ByVal QueryFileName As String) As Integer

        Try
            Dim Result As Integer = -1

            AdjustForFileSystemEnforcement(QueryFileName) 'This accounts for the forced temp directory.
            'At GetIndexOfQuery


            If QueryFileName.StartsWith("...\") Then
                If ExqlINI.DefaultFolderForEDQs.EndsWith("\") Then
                    QueryFileName = QueryFileName.Replace("...\", ExqlINI.DefaultFolderForEDQs)
                Else
                    QueryFileName = QueryFileName.Replace("...", ExqlINI.DefaultFolderForEDQs)
                End If

            ElseIf Not (QueryFileName.Contains(":") Or QueryFileName.Contains("\")) Then 'at GetIndexOfQuery
                If QueryFileName.ToUpper.EndsWith(".EDQ") Then
                    If ExqlINI.DefaultFolderForEDQs.EndsWith("\") Then
                        QueryFileName = ExqlINI.DefaultFolderForEDQs & QueryFileName
                    Else
                        QueryFileName = ExqlINI.DefaultFolderForEDQs & "\" & QueryFileName
                    End If
                End If

            End If

            'GetQueryIndex will pass the queryFileName with .EDQ but it will evaluate the Queryname property.
            For i = 0 To CurrentlyRunningQueries.Count - 1
                ' The match ignores case. It hits either on the full resolved path or on a name
                ' ending in QueryTitle plus ".EDQ". The loop does not stop at a hit, so when
                ' several entries match, the highest index wins.
                If CurrentlyRunningQueries.Item(i).QueryfileName.ToUpper = QueryFileName.ToUpper _
                    Or QueryFileName.ToUpper.EndsWith(CurrentlyRunningQueries.Item(i).QueryTitle.ToUpper & ".EDQ") = True Then
                    Result = i
                End If
            Next
            ' -1 means no loaded query matched. Any exception also yields -1.
            Return Result
        Catch ex As Exception
            If ExqlINI.Debug = True Then
                AddToErrorLog(Me.ExqlINI.InstalledPath, "Error GetIndexOfQuery " & ex.Message)
            End If

            Return -1
        End Try
    End Function

    Public Function HasSpaces(ByVal s As String) As Boolean
        Dim retval As Boolean = False

        If Not s Is Nothing Then
            If s.Length > 0 Then
                If s.IndexOf(" ") > 0 Then
                    retval = True
                End If
            End If
        End If

        Return retval
    End Function
    Public Function HasDash(ByVal s As String) As Boolean
        Dim retval As Boolean = False

        If Not s Is Nothing Then
            If s.Length > 0 Then
                If s.IndexOf("-") > 0 Then
                    retval = True
                End If
            End If
        End If

        Return retval
    End Function
    Public Function StartsWithANumber(ByVal S As String) As Boolean
        Try
            Dim retval As Boolean = False
            Dim s1 As String

            If Not S Is Nothing Then
                If S.Length > 0 Then
                    ' Only the first character is tested. It counts when it is one of the ASCII
                    ' digits 0 to 9. Nothing or an empty string returns False.
                    s1 = S.Substring(0, 1)
                    s1 = s1.Replace("0", "")
                    s1 = s1.Replace("1", "")
                    s1 = s1.Replace("2", "")
                    s1 = s1.Replace("3", "")
                    s1 = s1.Replace("4", "")
                    s1 = s1.Replace("5", "")
                    s1 = s1.Replace("6", "")
                    s1 = s1.Replace("7", "")
                    s1 = s1.Replace("8", "")
                    s1 = s1.Replace("9", "")

                    If s1.Length = 0 Then
                        retval = True
                    End If
                End If
            End If

            Return retval
        Catch ex As Exception
            MsgBox("Error checking for starting with a number " & ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Public Function AllNumbersOrSpaces(ByVal s As String) As Boolean
        Try
            Dim retval As Boolean = False
            Dim s1 As String = ""

            If Not s Is Nothing Then
                If s.Length > 0 Then
                    s1 = s.Replace("0", "")
                    s1 = s1.Replace("1", "")
                    s1 = s1.Replace("2", "")
                    s1 = s1.Replace("3", "")
                    s1 = s1.Replace("4", "")
                    s1 = s1.Replace("5", "")
                    s1 = s1.Replace("6", "")
                    s1 = s1.Replace("7", "")
                    s1 = s1.Replace("8", "")
                    s1 = s1.Replace("9", "")
                    s1 = s1.Replace(" ", "")
                End If
                ' An empty string leaves s1 empty and returns True, while Nothing returns False.
                If s1.Length = 0 Then
                    retval = True
                End If
            End If

            Return retval
        Catch ex As Exception
            MsgBox("Error checking for all spaces or specs " & ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Function NeedBrackets(ByVal S As String) As Boolean
        Try
            Dim retval As Boolean = False

            ' The checks run in this order and stop at the first True: spaces, then digits and
            ' spaces only, then a leading digit.
            retval = HasSpaces(S)
            If Not retval Then retval = AllNumbersOrSpaces(S)
            If Not retval Then retval = StartsWithANumber(S)

            If Not retval Then
                ' On AS400 and the iSeries connection types a dash alone does not call for
                ' brackets, while on other types it does. Example: ORDER-NO needs them on
                ' SQLServer but not on AS400. ThisConnection must be set whenever the first three
                ' checks all fail.
                If Not (ThisConnection.ConnType = ConnectionType.AS400 Or ThisConnection.ConnType = ConnectionType.iSeriesNET Or ThisConnection.ConnType = ConnectionType.iSeriesODBC) Then
                    retval = HasDash(S)
                End If
            End If

            Return retval
        Catch ex As Exception
            MsgBox("Error checking for all spaces or specs " & ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Function ConvertParmToDB2(ByVal Parm As String) As String
        Try

            Dim Parmz As String
            Parmz = Parm

            ' An empty value or a lone "^" is returned as given. On any error the original Parm
            ' comes back unchanged.
            If Not (Len(Parmz) = 0) And (Parmz <> "^") Then
                Dim FoundChar As Boolean = False
                Dim c As Integer
                'Replace first * with % and all others with _
                For c = Len(Parmz) To 1 Step -1
                    If Mid(Parmz, c, 1) = "*" Then
                        If FoundChar = False Then
                            Mid(Parmz, c, 1) = "%"
                            FoundChar = True
                        Else
                            Mid(Parmz, c, 1) = "_"
                        End If
                    Else
                        FoundChar = True
                    End If
                Next c
            End If

            Return Parmz

        Catch ex As Exception
            If Me.ExqlINI.Debug = True Then
                AddToErrorLog(Me.ExqlINI.InstalledPath, "EXQ Error ConvertParmtoDB2 in parm =" & Parm & "=")
            End If
            Return Parm
        End Try
    End Function

    Public Function RetrieveSingleQueryDetail() As String

        Return "NNCANCEL"

    End Function

    Public Sub RefreshFromQueryCatalog()
        Try
            LoadCatalog()
            ' The catalog is loaded before the cache is cleared, so if LoadCatalog throws, the
            ' queries already in memory stay.
            CurrentlyRunningQueries.Clear()
            MsgBox("Queries Refreshed", , "Complete")
        Catch ex As Exception
            MsgBox("Critical Error in RefreshFromQueryCatalog " & ex.Message, MsgBoxStyle.Critical, "E-Dash Starting!")
            AddToErrorLog(Me.ExqlINI.InstalledPath, "Error RefreshFromQueryCatalog " & ex.Message)
        End Try
    End Sub

    Public Sub ShowSettings()
        Dim frm As frmSettings
        frm = New frmSettings(Me)
        frm.ShowDialog()
        frm.Dispose()
        Me.tempSSPersonalSettings = SSPersonalIni
        ' The INI is reloaded after the dialog closes, so the SharedConnections choice made there
        ' decides which QDConnections.xml is read below.
        ExqlINI.LoadINI()

        If ExqlINI.SharedConnections Then
            gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
        Else
            gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
        End If
        'This is what gets connected to the database to get the data out into the results dataset
        'for the basic report.
        XMLToConnections(gConnectionsFile)
    End Sub

    ''' <summary>
    ''' ShowSettings runs the same steps; change both together.
    ''' </summary>
    Public Sub ED_ShowSettings()
        Dim frm As frmSettings
        frm = New frmSettings(Me)
        frm.ShowDialog()
        frm.Dispose()
        Me.tempSSPersonalSettings = SSPersonalIni
        ExqlINI.LoadINI()

        If ExqlINI.SharedConnections Then
            gConnectionsFile = ExqlINI.ExqlMast & "\QDConnections.xml"
        Else
            gConnectionsFile = ExqlINI.InstalledPath & "\Application Data\QDConnections.xml"
        End If
        'This is what gets connected to the database to get the data out into the results dataset
        'for the basic report.
        XMLToConnections(gConnectionsFile)

    End Sub

    Public Sub FormulaAssist()
        'TO BE CALLED AT ANY TIME
        b_EnableOnlineAccess = SSPersonalIni.EnableOnlineAccess
        'Set iniFile.dll Online Access on.
        'If ED Access is not readable by user, disable online direct access
        AllConnectionsCollection = Me.TheseConnections

        Dim frm As New frmFormulaAssist
        frm.Show()
    End Sub

    Public Function ExqlShutdown() As String
        DisconnectAll()
    End Function

    Public Sub DisconnectAll()

        '7.8.4 Diconnect All

        Try

            ' Only the listed connection types are closed here. An exception from one Close skips
            ' the remaining closes and the removal below.
            For i = 0 To Me.ConnectionStringCol.Count - 1
                Select Case Me.ConnectionStringCol(i).ConnType
                    Case ConnectionType.AS400, ConnectionType.SystemDSN
                        Me.ConnectionStringCol(i).ADODB_CN.Close()
                    Case ConnectionType.SQLServer
                        Me.ConnectionStringCol(i).SQL_CN.Close()
                    Case ConnectionType.Access
                        Me.ConnectionStringCol(i).ADODB_CN.Close()
                    Case ConnectionType.iSeriesNET
                        Me.ConnectionStringCol(i).iSeriesNET_CN.Close()

                End Select
            Next

            'ONLY FOR VERSION 7
            For i = 0 To Me.ConnectionStringCol.Count - 1
                Me.ConnectionStringCol.Remove(0)
            Next

            Me.ConnectionStringCol.Clear()

        Catch ex As Exception
            MsgBox("Error disconnecting connections" & vbNewLine &
            ex.Message, MsgBoxStyle.OkOnly)
            AddToErrorLog(Me.ExqlINI.InstalledPath, "Error disconnecting connections" & vbNewLine &
            ex.Message)
        End Try

    End Sub

    Function GetNoRecordFound() As String
        GetNoRecordFound = ExqlINI.NoRecordFound
    End Function

    ''' <summary>
    ''' Replaces the %WINDOWSUSER% and %USER% tokens only in upper, lower or title case; other mixes
    ''' such as %WindowsUSER% stay in the SQL. Nothing or an empty string comes back unchanged.
    ''' </summary>
    Public Function SubUserID(ByVal SQLIn As String) As String

        If SQLIn IsNot Nothing Then
            If SQLIn <> "" Then
                SQLIn = SQLIn.Replace("%WINDOWSUSER%", Environment.UserName)
                SQLIn = SQLIn.Replace("%windowsuser%", Environment.UserName)
                SQLIn = SQLIn.Replace("%WindowsUser%", Environment.UserName)
            End If
        End If

        If SQLIn IsNot Nothing Then
            If SQLIn <> "" Then
                SQLIn = SQLIn.Replace("%USER%", gUserName)
                SQLIn = SQLIn.Replace("%user%", gUserName)
                SQLIn = SQLIn.Replace("%User%", gUserName)
                Return SQLIn
            End If
        End If
        Return SQLIn
    End Function


    Public Function IsAuthorizedSummary() As Boolean
        ' With ASPath empty the security check is skipped and True is returned.
        If Not (ExqlINI.ASPath = "") Then
            Try
                Dim au As New cUser

                Dim UserIndex As Integer
                ' The lookup uses the connection's user name, and a match leaves that user in
                ' AppSecurity.CurrentUser.
                UserIndex = AppSecurity.IndexOf(Me.ThisConnection.UserName)

                If UserIndex = -1 Then   'If the user is not added to Autosecurity
                    MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")

                    If Me.ExqlINI.Debug = True Then
                        AddToErrorLog(Me.ExqlINI.InstalledPath, "Unable to locate user in Security System!  " & Me.ThisConnection.UserName)
                    End If
                    Return False
                Else
                    AppSecurity.CurrentUser = AppSecurity.Users(UserIndex)
                End If

                'This piece code is OK to stay here as there is a problem
                'when the shell command is called because the access is done from a different APP ID which 
                'always has access to the database.

                '---ADD Security Check on Access::------

                If AppSecurity.CurrentUser IsNot Nothing Then
                    If AppSecurity.CurrentUser.ExecuteSummaryQueries = False Then
                        MsgBox("User is not Authorized to Execute Summaries Queries!", MsgBoxStyle.Critical, "Execution Aborted")
                        Return False
                    End If
                End If

                If Me.ExqlINI.Debug = True Then
                    AddToErrorLog(Me.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ")
                End If
            Catch ex As Exception
                If Me.ExqlINI.Debug = True Then
                    AddToErrorLog(Me.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ")
                End If
                ' Any error during the check denies execution.
                Return False
            End Try
        End If
        'Don't need the adhoc check, that is done before entering here.
        Return True
    End Function

    Public Function IsAuthorizedDetail() As Boolean

        ' Same rules as IsAuthorizedSummary, but tested against the ExecuteDetailQueryies right.
        If Not (ExqlINI.ASPath = "") Then
            Try
                Dim au As New cUser

                Dim UserIndex As Integer
                UserIndex = AppSecurity.IndexOf(Me.ThisConnection.UserName)

                If UserIndex = -1 Then   'If the user is not added to Autosecurity
                    MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")

                    If Me.ExqlINI.Debug = True Then
                        AddToErrorLog(Me.ExqlINI.InstalledPath, "Unable to locate user in Security System!  " & Me.ThisConnection.UserName)
                    End If
                    Return False
                Else
                    AppSecurity.CurrentUser = AppSecurity.Users(UserIndex)
                End If

                'This piece code is OK to stay here as there is a problem
                'when the shell command is called because the access is done from a different APP ID which 
                'always has access to the database.

                '---ADD Security Check on Access::------
                If AppSecurity.CurrentUser IsNot Nothing Then
                    If AppSecurity.CurrentUser.ExecuteDetailQueryies = False Then
                        MsgBox("User is not Authorized to Execute Detail Queries!", MsgBoxStyle.Critical, "Execution Aborted")
                        Return False
                    End If
                End If

                If Me.ExqlINI.Debug = True Then
                    AddToErrorLog(Me.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ")
                End If
            Catch ex As Exception
                If Me.ExqlINI.Debug = True Then
                    AddToErrorLog(Me.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  ")
                End If
                Return False
            End Try
        End If
        'Don't need the adhoc check, that is done before entering here.

        Return True


    End Function
    Public Function EvaluateSegment(ByVal SegmentValue As String) As String
        'if CCTR then = %
        If (SegmentValue.IndexOf("*") >= 0) Then
            ' Every '*' becomes '%' here, unlike ConvertParmToDB2, which turns all but a trailing
            ' '*' into '_'.
            Return (SegmentValue.Replace("*", "%"))
            'if DEPT then = BOND
            'if FUND = *
        Else
            'OK
            Return SegmentValue
        End If
    End Function

#End Region

 
    ''' <summary>
    ''' Returns the query for a file name, first loading it into CurrentlyRunningQueries when it is
    ''' not there yet.
    ''' </summary>
    Public Function GetThisQuery(ByVal QueryFileName As String, Optional ByVal FromDesigner As Boolean = False) As QDQuery
        Dim q As Integer
        Dim runquery As QDQuery
        ' Designer mode always reads the per-user temp XML from the public documents folder and
        ' replaces any cached copy for this file name, so the designer's latest edits take over.
        ' PublicDocumentsPath must already be set, as GetPublicFolder does.
        If FromDesigner Then
            ' Used only on Stand Alone tests, doing this will avoid the main app which can not be compiled
            ' at this location.
            Dim sReader As System.Xml.Serialization.XmlSerializer
            Dim fStream As System.IO.FileStream
            Dim xmlfilename As String
            sReader = New System.Xml.Serialization.XmlSerializer(GetType(QDQuery))
            If Me.PublicDocumentsPath.EndsWith("\") Then
                xmlfilename = Me.PublicDocumentsPath & "Contoso Labs\Executive Dash\Application Data\" & Environment.UserName & "_tempEDQ.xml"
            Else
                xmlfilename = Me.PublicDocumentsPath & "\Contoso Labs\Executive Dash\Application Data\" & Environment.UserName & "_tempEDQ.xml"
            End If
            fStream = New System.IO.FileStream(xmlfilename, IO.FileMode.Open, IO.FileAccess.Read)
            Try
                runquery = CType(sReader.Deserialize(fStream), QDQuery)
            Finally
                fStream.Close()
            End Try
            q = Me.GetIndexOfQuery(QueryFileName)
            ' Removing before Add keeps a single entry for this query in the collection.
            If Not q = -1 Then Me.CurrentlyRunningQueries.Remove(q)
            Me.CurrentlyRunningQueries.Add(runquery)
            q = Me.GetIndexOfQuery(QueryFileName)
        Else

            ' A query already in CurrentlyRunningQueries is reused, so changes to its file are not
            ' picked up until RefreshFromQueryCatalog clears the collection.
            q = GetIndexOfQuery(QueryFileName)
            If q = -1 Then
                ' The query is not yet loaded
                'Load it.
                If ExqlINI.Debug Then Me.AddtoEventLog("GetThisQuery: Query Not loaded yet ")
                If ExqlINI.Debug Then Me.AddtoEventLog("GetThisQuery: callin GetQueryFromXML :" & QueryFileName)
                CurrentlyRunningQueries.Add(GetQueryFromXML(QueryFileName))

                ' The new query is found only if its file name or title satisfies the same rules
                ' GetIndexOfQuery applies above.
                q = GetIndexOfQuery(QueryFileName)

            Else
                If ExqlINI.Debug Then Me.AddtoEventLog("GetThisQuery: Query found in memory collection at index = " & q)
            End If

            runquery = CurrentlyRunningQueries.Item(q)
        End If
        Return runquery
    End Function
    'ADO Command Object Calls:


End Class
End Namespace
