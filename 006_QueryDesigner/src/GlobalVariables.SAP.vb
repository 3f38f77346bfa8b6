' Connects to SAP through the "SAP.Functions" COM object and lists dictionary tables and fields.
' GetSAPConnectionEstablished first tries a logon with the module-level saved settings. If that
' does not finish, it logs on again with ThisConnection's user and password, then copies the
' resulting settings back into the saved fields for the next call. GetAvailSAPTables and
' GetAvailSAPFields each build an Open SQL string and copy it to the clipboard. They then
' reconnect and pass the string with ThisConnection.SAP_objZLanriDex to ExecuteSQL_SAPGlobal,
' returning Nothing when an exception is caught.
#Region "Imports"

Imports System
Imports System.Data

#End Region

Partial Friend Module GlobalVariables
    Public Sub GetSAPConnectionEstablished()
        Dim bRetVal As Boolean
        ' IsConnected must equal this value for a session to count as open; it is checked before
        ' logoff and after each logon.
        Dim ISC_CONNECTION_ESTABLISHED As Short = 1
        bRetVal = False

        Try
            ' The saved-settings attempt runs only when a connection object already exists;
            ' otherwise control goes straight to the second logon below.
            If Not ThisConnection.SAPConnection Is Nothing Then

                ' An open session is logged off before a new Functions object replaces it.
                If ThisConnection.SAPConnection.IsConnected = ISC_CONNECTION_ESTABLISHED Then ThisConnection.SAPConnection.Logoff()
                ThisConnection.SAP_SapFunctions = CreateObject("SAP.Functions")
                ThisConnection.SAPConnection = ThisConnection.SAP_SapFunctions.connection
                ThisConnection.SAPConnection.client = SavedSAPClient
                ThisConnection.SAPConnection.user = SavedSAPUser
                ThisConnection.SAPConnection.Language = SavedSAPLanguage
                ThisConnection.SAPConnection.Password = SavedSAPPassword
                ThisConnection.SAPConnection.GroupName = SavedSAPGroupName
                ThisConnection.SAPConnection.MessageServer = SavedSAPMessageServer
                ThisConnection.SAPConnection.SAPRouter = SavedSAPRouter
                ThisConnection.SAPConnection.ApplicationServer = SavedSapApplicationServer
                ThisConnection.SAPConnection.SystemID = SavedSAPSystemID
                ThisConnection.SAPConnection.SystemNumber = SavedSAPSystemNumber
                ' Logon gets True as its second argument here, while the second attempt below
                ' passes bRetVal, which is False.
                If ThisConnection.SAPConnection.Logon(0, True) Then
                    If ThisConnection.SAPConnection.IsConnected = ISC_CONNECTION_ESTABLISHED Then
                        If Not (ThisConnection.SAP_SapFunctions Is Nothing) Then
                            ThisConnection.SAP_objZLanriDex = ThisConnection.SAP_SapFunctions.add("/ZLANRIDEX/SSRV_SQL_SELECT_OPEN")

                            ' Returning here skips the second logon and leaves the saved settings
                            ' untouched.
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Catch exSP As Exception
            ' A failure in the first attempt is swallowed so that the second logon still runs.
            bRetVal = False
        End Try
        ThisConnection.SAP_SapFunctions = CreateObject("SAP.Functions")
        ThisConnection.SAPConnection = ThisConnection.SAP_SapFunctions.connection
        ThisConnection.SAPConnection.user = ThisConnection.UserName
        ' bRetVal is False on both branches, so Logon below always receives False; with an empty
        ' Password, no password is set.
        If Not (ThisConnection.Password = "") Then
            ThisConnection.SAPConnection.password = ThisConnection.Password
            bRetVal = False
        End If
        If ThisConnection.SAPConnection.Logon(0, bRetVal) Then
            If ThisConnection.SAPConnection.IsConnected <> ISC_CONNECTION_ESTABLISHED Then
                ' Logon can report success while IsConnected differs from 1, so both are checked
                ' before the function object is added.
                Throw New Exception("Error connecting to SAP via SAP Login dialog")
            End If
            ThisConnection.SAP_objZLanriDex = ThisConnection.SAP_SapFunctions.add("/ZLANRIDEX/SSRV_SQL_SELECT_OPEN")
        Else
            Throw New Exception("Error connecting to SAP via SAP Login dialog")
        End If
        ' Settings are saved only after the second logon succeeds, so the next call's first
        ' attempt reuses them.
        SavedSAPClient = ThisConnection.SAPConnection.client
        SavedSAPUser = ThisConnection.SAPConnection.user
        SavedSAPLanguage = ThisConnection.SAPConnection.Language
        SavedSAPPassword = ThisConnection.SAPConnection.Password
        SavedSAPGroupName = ThisConnection.SAPConnection.GroupName
        SavedSAPMessageServer = ThisConnection.SAPConnection.MessageServer
        SavedSAPRouter = ThisConnection.SAPConnection.SAPRouter
        SavedSapApplicationServer = ThisConnection.SAPConnection.ApplicationServer
        SavedSAPSystemID = ThisConnection.SAPConnection.SystemID
        SavedSAPSystemNumber = ThisConnection.SAPConnection.SystemNumber

    End Sub
    Public Function GetAvailSAPTables(ByVal tn As String, ByVal description As String) As DataTable
        Dim strSQL As String
        Application.DoEvents()

        Try
            ' If both filters are empty, no query runs and the result is Nothing.
            If tn.Length = 0 And description.Length = 0 Then Exit Function
            strSQL = "SELECT DD02V~TABNAME,DD02V~DDTEXT from DD02V WHERE DDLANGUAGE ='E' "
            If tn.Length > 0 And description.Length > 0 Then
                ' Quotes are doubled, so tn "a'b" becomes TABNAME LIKE 'a''b%'. With both filters
                ' set, either prefix match is enough.
                strSQL = strSQL & "AND ( TABNAME LIKE '" & Replace(tn, "'", "''") & "%' OR DDTEXT LIKE '" & Replace(description, "'", "''") & "%' )"
            Else
                ' The base string ends in a space, so tn "AB" yields "...DDLANGUAGE ='E' AND
                ' TABNAME LIKE 'AB%'".
                If tn.Length > 0 Then strSQL = strSQL & "AND TABNAME LIKE '" & Replace(tn, "'", "''") & "%'"
                If description.Length > 0 Then strSQL = strSQL & " AND DDTEXT LIKE '" & Replace(description, "'", "''") & "%'"
            End If

            Try
                ' Clipboard errors are ignored so that the query still runs.
                Clipboard.SetDataObject(strSQL, False)
            Catch ex As Exception
            End Try
            Application.DoEvents()
        Catch exSQL As Exception
        End Try
        Try
            ' The connection is rebuilt on every call before the query is sent.
            GetSAPConnectionEstablished()
            GetAvailSAPTables = ExecuteSQL_SAPGlobal(strSQL, ThisConnection.SAP_objZLanriDex)
            Exit Function
        Catch exTL As Exception

        End Try
    End Function
    Public Function GetAvailSAPFields(ByVal tn As String) As DataTable
        Dim strSQL As String
        Application.DoEvents()

        Try
            ' Table names must match exactly here, unlike the prefix LIKE matches in
            ' GetAvailSAPTables.
            strSQL = "SELECT DD03M~FIELDNAME,DD03M~DATATYPE,DD03M~DDTEXT,DD03M~KEYFLAG from DD03M WHERE TABNAME = '" & Replace(tn, "'", "''") & "' AND DDLANGUAGE ='E'"
            Try
                Clipboard.SetDataObject(strSQL, False)
            Catch ex As Exception
            End Try
            Application.DoEvents()
        Catch exSQL As Exception
        End Try
        Try
            GetSAPConnectionEstablished()
            ' Any exception raised while connecting or querying is caught, and the function then
            ' returns Nothing.
            GetAvailSAPFields = ExecuteSQL_SAPGlobal(strSQL, ThisConnection.SAP_objZLanriDex)
            Exit Function
        Catch exTL As Exception

        End Try
    End Function
End Module
