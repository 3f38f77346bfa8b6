Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.Collections.Specialized
Imports DevExpress.XtraNavBar
Imports System.Threading
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.Win32

Namespace JalveMex
Public Module GlobalDefResults

#Region "Corelab.Oracle - Oracle DB Connection Objects"
    Private gCN_Corelab_Oracle As CoreLab.Oracle.OracleConnection
#End Region

#Region "Global Public Variables - Do Not Use Except Specified Below - Plz"

    Public ExqlINI As New cExqlINIFile
    Public ErrorEventLog As New AppLogging
    Public gRetrievedQuery As String
    Public gPublicDocumentsPath As String = String.Empty
    Public AllConnectionsCollection As cDataConnections
    Public SelectedConnectionForQuery As String = ""
    Public SelectedConnectionType As String = ""
    Public MaxUniqueQueries As Int32 = -1
    Public AskedToUpgrade As Boolean = False
    ''' <summary>
    ''' Loaded when the module is first used, so Language.dll must sit in the application directory
    ''' by then.
    ''' </summary>
    Public rm As New Resources.ResourceManager("Language.English", System.Reflection.Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\" & "Language.dll"))
    ''' <summary>
    ''' Captured once when the module's fields are initialized, so CutPasteFixEnd restores this
    ''' culture rather than whatever the thread had just before CutPasteFixStart.
    ''' </summary>
    Private oldCI As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
    Public DefaultERP As String
    Public b_EnableOnlineAccess As Boolean
    Public SSPersonalFile As String
    Public SSPersonalIni As PersonalSettings
    Public bManualReg As Boolean = False
    Public LicenseType As String
    Public ValidateUser As String
    Public TempGUID As String = ""
    Public blnValidatedEmail As Boolean
    Public UniqueQueriesCollection As StringCollection
    Public CurrentUser As String
#End Region

#Region "Global Constants for Connection Enumerations - Do Not Note Values of Constants (Except where Specified) - Don't"

    Public Const tloRfcConnected As Short = 1

#End Region

#Region "Universal & Global SAP Routines"

    ''' <summary>
    ''' zObj must expose exports, imports, tables and call. The result is Nothing whenever the call
    ''' or the conversion fails, because every failure is caught and logged here.
    ''' </summary>
    Public Function ExecuteSQL_SAPGlobal(ByVal SQLText As String, ByVal zObj As Object) As DataTable
        System.Windows.Forms.Application.DoEvents()
        Try
            ' The SQL is flattened to one line, so each line break becomes a space.
            If SQLText.IndexOf(vbLf) >= -1 Then SQLText = SQLText.Replace(vbLf, " ")
            If SQLText.IndexOf(vbCr) >= -1 Then SQLText = SQLText.Replace(vbCr, " ")
            Try
                ' Passing False means the copy is not kept on the clipboard after the application
                ' exits. A failure here is only logged as a warning.
                Clipboard.SetDataObject(SQLText, False)
            Catch ecx As Exception
                ' A clipboard failure does not stop execution.
                AddToErrorLog(String.Empty, "GlobalDefinitions:ExecuteSQL_SAPGlobal> " & ecx.Message & ", " & ecx.StackTrace, TraceEventType.Warning)
            End Try
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            AddToErrorLog(String.Empty, "GlobalDefinitions:ExecuteSQL_SAPGlobal> " & ex.Message & ", " & ex.StackTrace, TraceEventType.Error)
        End Try

        Try
            ' The statement goes in as SQLSTATEMENT. After call, rows come back in the OUTRECS
            ' table, and a status and message come back in RETCODE and RETMSG.
            zObj.exports("SQLSTATEMENT") = SQLText
            zObj.call()
            Dim OUTRECS = zObj.tables("OUTRECS")
            Dim RETCODE = zObj.imports("RETCODE")
            Dim RETMSG = zObj.imports("RETMSG")
            Try
                Dim str_ErrMsg As String = CType(RETMSG.value, String)
                ' Any non-empty message is shown, even when RETCODE is not 1. Errors while reading
                ' it are swallowed.
                If Not str_ErrMsg Is Nothing Then
                    If str_ErrMsg <> "" Then
                        If str_ErrMsg.Contains("operator") Then
                            MsgBox(str_ErrMsg & vbNewLine & vbNewLine & "Ensure you have spaces following operators, like = 2001 not =2001", MsgBoxStyle.Critical, "Error returned from Global SAP RFC")
                        Else
                            MsgBox(str_ErrMsg, MsgBoxStyle.Critical, "Error returned from Global SAP RFC")
                        End If

                    End If
                End If
            Catch Ex As Exception
            End Try

            ' A status of 1 throws with the returned message. The outer handler logs it, and the
            ' function then returns Nothing.
            If RETCODE.value = 1 Then
                Throw New Exception(RETMSG.value)
            End If
            ExecuteSQL_SAPGlobal = convertOutTable(OUTRECS)
            If ExecuteSQL_SAPGlobal IsNot Nothing Then

                If SQLText.IndexOf("/*") > -1 And SQLText.IndexOf("*/") > -1 Then
                    Dim ColLine As String = SQLText.Substring(SQLText.IndexOf("/*") + 2, SQLText.IndexOf("*/") - SQLText.IndexOf("/*") - 2)
                    Dim ColNames() As String = ColLine.Split(",")
                    If ColNames.Length > 0 Then
                        ' Extra names are ignored. Extra columns keep the default names DataTable
                        ' gave them (Column1, Column2, ...).
                        For kc As Integer = 0 To Math.Min(ExecuteSQL_SAPGlobal.Columns.Count, ColNames.Length) - 1
                            ExecuteSQL_SAPGlobal.Columns(kc).ColumnName = ColNames(kc).TrimStart.TrimEnd
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            AddToErrorLog(String.Empty, "GlobalDefinitions:ExecuteSQL_SAPGlobal> " & ex.Message & ", " & ex.StackTrace, TraceEventType.Error)
        End Try
        System.Windows.Forms.Application.DoEvents()

    End Function

    ''' <summary>
    ''' Each cell of InTBL (1-based Cell(row, column)) holds one whole record with fields separated
    ''' by "|". Every cell therefore becomes its own DataRow.
    ''' </summary>
    Public Function convertOutTable(ByVal InTBL As Object) As DataTable
        convertOutTable = New DataTable
        Try
            Dim tmp_NumFields As Int32 = 0
            ' The column count comes from the first cell only. For example, "A|B|C" gives three
            ' columns. An empty table or a blank first cell returns Nothing.
            If InTBL.RowCount > 0 Then
                Dim str_TMP As String = InTBL.Cell(1, 1)
                If str_TMP.Trim.Length = 0 Then
                    tmp_NumFields = 0
                Else
                    Dim ColList() As String = str_TMP.Split("|")
                    tmp_NumFields = ColList.GetUpperBound(0) + 1
                End If
            End If
            If tmp_NumFields = 0 Then Return Nothing
            For cnt As Int32 = 0 To tmp_NumFields - 1
                convertOutTable.Columns.Add(New DataColumn)
            Next
            For a As Int32 = 1 To InTBL.RowCount
                For c As Int32 = 1 To InTBL.ColumnCount
                    Dim colString As String = InTBL.Cell(a, c)
                    Dim ColList() As String = colString.Split("|")
                    Dim dr As DataRow = convertOutTable.NewRow
                    For cc As Int32 = 0 To ColList.GetUpperBound(0)
                        ' A trailing minus sign moves to the front, so "12.5-" becomes "-12.5".
                        ' TrimEnd removes every trailing dash, so "5--" becomes "-5".
                        If ColList(cc).EndsWith("-") Then
                            dr(cc) = "-" & ColList(cc).TrimEnd("-")
                        Else
                            dr(cc) = ColList(cc)
                        End If
                    Next
                    convertOutTable.Rows.Add(dr)
                Next
            Next
        Catch ex As Exception
            ' A cell with more fields than the first cell makes the row assignment throw. The rows
            ' added so far are still returned.
            MsgBox("Error converting Z Table to DT " & ex.Message)
            AddToErrorLog(String.Empty, "GlobalDefinitions:ConvertOutTable> " & ex.Message & ", " & ex.StackTrace, TraceEventType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Every message gets the fixed prefix "Unknown:Unknown&gt; " and goes to ErrorEventLog at
    ''' Information level unless a level is given.
    ''' </summary>
    Public Sub AddToErrorLog(ByVal FilePath As String, ByVal S As String, Optional ByVal eventtype As System.Diagnostics.TraceEventType = TraceEventType.Information)
        ErrorEventLog.AddToErrorLog("Unknown:Unknown> " & S, eventtype)
    End Sub



#End Region

#Region "Global Export to Excel FIX"

    ''' <summary>
    ''' Call this together with CutPasteFixEnd, passing the same apply value. While the two are in
    ''' effect, the current thread formats values with en-US culture.
    ''' </summary>
    Public Sub CutPasteFixStart(ByVal apply As Boolean)
        If apply = False Then Exit Sub
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

    Public Sub CutPasteFixEnd(ByVal apply As Boolean)
        If apply = False Then Exit Sub
        Thread.CurrentThread.CurrentCulture = oldCI
    End Sub

#End Region

#Region "Global Friend Functions"

    ''' <summary>
    ''' The input is 1-based. For example, 1 gives "A", 26 gives "Z" and 27 gives "AA", and 0 gives
    ''' an empty string.
    ''' </summary>
    Public Function ColumnNumberToLetter(ByVal column As Integer) As String

        Dim i As Int32
        Dim letter As String = String.Empty

        Dim exponent As Int32
        ' The Double result is rounded when stored in Int32. For 27, log(700)/log(26) - 1 is about
        ' 1.01, which gives exponent 1, meaning two letters.
        exponent = (Math.Log(25 * (column + 1.0)) / Math.Log(26)) - 1

        For i = exponent To 0 Step -1
            Dim factor As Integer
            ' The factor is the count of column numbers that fit in i or fewer letters: 0 for i =
            ' 0 and 26 for i = 1. For 27, i = 1 gives Chr(0 + 65) = "A", and i = 0 gives (26 mod
            ' 26) + 65, which is also "A".
            factor = (26 ^ (i + 1) - 1) / 25 - 1

            If column > factor Then
                letter = letter & Chr((((column - factor - 1) \ 26 ^ i) Mod 26) + 65)
            End If
        Next

        Return letter

    End Function

    ''' <summary>
    ''' Reads the named instance property through InvokeMember with the default binder, passing LCID
    ''' 1033 as the culture so the read does not follow the thread's culture.
    ''' </summary>
    Public Function GetPropertyInternational(ByVal target As Object, ByVal name As String, ByVal ParamArray parameters() As Object) As Object
        Try
            Return target.GetType.InvokeMember(name, _
                    BindingFlags.GetProperty Or BindingFlags.Instance, _
                    Nothing, target, parameters, Globalization.CultureInfo.GetCultureInfo(1033))
        Catch ex As Exception
            ' After showing the error, the function falls through and returns Nothing.
            MsgBox(ex.Message)
        End Try

    End Function

#End Region

End Module
End Namespace
