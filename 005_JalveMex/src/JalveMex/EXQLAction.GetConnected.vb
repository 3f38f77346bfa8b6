' Opens or reuses the form's database connections and its SAP session, keeping one cConnection2
' per connection name in ConnectionStringCol and leaving the chosen entry in the shared
' ThisConnection field for later calls. GetConnected looks for a cached entry by name and reopens
' its handle if that handle is not open. Otherwise it builds a new entry, runs the login helper
' for AS400 and iSeries types, opens the handle for the type, and caches the entry only when every
' open succeeds. The outcome is reported through the shared ValidLogin flag rather than a return
' value. GetSAPConnectionEstablished also works on ThisConnection, so it needs that field set
' first. It tries a live session, then a silent logon with settings saved earlier, then a dialog
' logon whose settings are saved for next time.
Imports System.Data.OleDb
Imports DevExpress.XtraEditors
Imports C1.Win.C1TrueDBGrid
Imports ED_Connections
Imports ADODB
Imports Microsoft.Win32
Imports CoreLab.Oracle
Imports System.Data.Odbc
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports System.Management

Namespace JalveMex
Partial Public Class EXQLAction
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callers read ValidLogin and ThisConnection afterwards, since no value is assigned to the
    ''' function result. A non-empty WebServiceAddress skips all lookup and opening and only sets
    ''' ValidLogin to True.
    ''' </summary>
    Function GetConnected(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, ByVal tConnectionName As String, ByVal WebServiceAddress As String)
        ' Look to see if this is an existing connection
       Dim bFirst As Boolean = True
       ' Nothing is turned into an empty string so that the Length test on the next line cannot
       ' throw.
       If WebServiceAddress Is Nothing Then WebServiceAddress = ""
       If WebServiceAddress.Length = 0 Then
            ' The loop does not stop at the first match, so if two cached entries share a name,
            ' the later one becomes ThisConnection.
            For idx As Integer = 0 To ConnectionStringCol.Count - 1
                If ConnectionStringCol.Item(idx).ConnectionName = tConnectionName Then
                    bFirst = False
                    ThisConnection = ConnectionStringCol.Item(idx)
                End If

            Next

            If bFirst Then
                'New Connection
                ThisConnection = New cConnection2
                ThisConnection.ConnectionName = tConnectionName

                ' ValidLogin is set to True before the helpers, which may clear it for AS400,
                ' iSeriesODBC and iSeriesNET. Other types go straight on to opening.
                ValidLogin = True

                Select Case QuerySource
                    Case ConnectionType.AS400
                        GetConnectedAS400(ConnectionString)
                    Case ConnectionType.iSeriesODBC
                        GetConnectedAS400ODBC(ConnectionString)
                    Case ConnectionType.iSeriesNET
                        GetConnectedAS400NET(ConnectionString)
                End Select

                ' A login helper that cleared ValidLogin ends the call here, with nothing opened
                ' or cached.
                If ValidLogin Then

                    Try
                        ThisConnection.connectionstring = ConnectionString
                        ' OracleDirect is copied from the stored definition with the same name for
                        ' every type, but only the Oracle branch reads it. True selects the
                        ' CoreLab driver, and False selects System.Data.OracleClient.
                        ThisConnection.OracleDirect = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).OracleDirect
                        ThisConnection.ConnType = QuerySource

                        ' Each case creates only the handle field or fields for its type, and the
                        ' reuse branch below depends on that. For example, a SQLServer entry has
                        ' SQL_CN set and ADODB_CN left empty.
                        Select Case QuerySource
                            Case ConnectionType.Oracle

                                If ThisConnection.OracleDirect Then
                                    ThisConnection.Corelab_Oracle_cn = New CoreLab.Oracle.OracleConnection
                                    ThisConnection.Corelab_Oracle_cn.ConnectionString = ThisConnection.connectionstring
                                    ThisConnection.Corelab_Oracle_cn.Open()
                                Else
                                    ThisConnection.OracleNet = New Data.OracleClient.OracleConnection
                                    ThisConnection.OracleNet.ConnectionString = ThisConnection.connectionstring
                                    ThisConnection.OracleNet.Open()
                                End If

                            Case ConnectionType.iSeriesNET
                                ThisConnection.iSeriesNET_CN = New System.Data.Odbc.OdbcConnection
                                ThisConnection.iSeriesNET_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesNET_CN.Open()

                            Case ConnectionType.iSeriesODBC
                                ThisConnection.iSeriesODBCN = New System.Data.Odbc.OdbcConnection
                                ThisConnection.iSeriesODBCN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesODBCN.Open()

                            Case ConnectionType.AS400
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()

                                ' AS400 opens the same connection string through both ADODB and
                                ' OleDb. If the second open fails, the first is closed below, and the
                                ' connection is not cached.
                                ThisConnection.OLEDB_CN = New System.Data.OleDb.OleDbConnection
                                ThisConnection.OLEDB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.OLEDB_CN.Open()

                            Case ConnectionType.SQLServer
                                ThisConnection.SQL_CN = New SqlClient.SqlConnection
                                ThisConnection.SQL_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.SQL_CN.Open()

                            Case ConnectionType.SystemDSN
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()

                            Case ConnectionType.Access
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()

                        End Select

                        ' The entry reaches the cache only after its opens succeed. Any exception
                        ' skips this line, so the next call with the same name is treated as a new
                        ' connection again.
                        ConnectionStringCol.Add(ThisConnection)

                    Catch ex As Exception
                        ' The ADODB handle is closed if it was left open. This covers AS400, where
                        ' ADODB opened before the OleDb open failed.
                        If Not ThisConnection.ADODB_CN Is Nothing AndAlso ThisConnection.ADODB_CN.State = ConnectionState.Open Then ThisConnection.ADODB_CN.Close()
                        ValidLogin = False
                        MsgBox("Error: " & vbCrLf & ex.Message)

                        ' The failure message has already been shown, and ValidLogin is False for
                        ' the caller to check.
                        Exit Function
                    End Try
                Else
                    Exit Function
                End If

            Else

                ' The handle is picked by QuerySource, not by the stored ConnType, so QuerySource
                ' must match the type the cached entry was opened with, because only that handle
                ' exists. Checking State before Open reconnects a handle that closed after
                ' caching. Exceptions in this branch are not caught here and go to the caller.
                Select Case QuerySource
                    Case ConnectionType.Oracle

                        ' The same OracleDirect flag that chose the driver when the entry was
                        ' created picks which Oracle handle to check now.
                        If ThisConnection.OracleDirect Then

                            ' have to determine if connection has timed out and start a new connection 
                            ' if so.

                            If ThisConnection.Corelab_Oracle_cn.State <> ConnectionState.Open Then
                                ThisConnection.Corelab_Oracle_cn.Open()
                            End If
                        Else
                            If ThisConnection.OracleNet.State <> ConnectionState.Open Then
                                ThisConnection.OracleNet.Open()
                            End If
                        End If


                    Case ConnectionType.iSeriesNET
                        ' have to determine if connection has timed out and start a new connection 
                        ' if so.

                        If ThisConnection.iSeriesNET_CN.State <> ConnectionState.Open Then
                            ThisConnection.iSeriesNET_CN.Open()
                        End If

                    Case ConnectionType.iSeriesODBC
                        ' have to determine if connection has timed out and start a new connection 
                        ' if so.

                        If ThisConnection.iSeriesODBCN.State <> ConnectionState.Open Then
                            ThisConnection.iSeriesODBCN.Open()
                        End If

                    Case ConnectionType.AS400

                        If ThisConnection.ADODB_CN.State <> ConnectionState.Open Then
                            ThisConnection.ADODB_CN.Open()
                        End If

                    Case ConnectionType.SQLServer
                        If ThisConnection.SQL_CN.State <> ConnectionState.Open Then
                            ThisConnection.SQL_CN.Open()
                        End If

                    Case ConnectionType.SystemDSN
                        If ThisConnection.ADODB_CN.State <> ConnectionState.Open Then
                            ThisConnection.ADODB_CN.Open()
                        End If

                    Case ConnectionType.Access
                        If ThisConnection.ADODB_CN.State <> ConnectionState.Open Then
                            ThisConnection.ADODB_CN.Open()
                        End If

                End Select
            End If
        Else
            ' On the web-service path no handle is opened, and ThisConnection keeps whatever it
            ' held before.
            ValidLogin = True
        End If

        If Not ValidLogin Then
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Sets ThisConnection's SAP function object, its connection and SAP_objZLanriDex, or throws if
    ''' the dialog logon fails.
    ''' </summary>
    Public Sub GetSAPConnectionEstablished()

        Dim bSilentLogon As Boolean
        ' Every IsConnected test below compares against this value of 1.
        Dim ConnectedState As Int16 = 1 'LOGON
        bSilentLogon = False

        ' Any exception in the check or reuse steps is swallowed, for example when a late-bound
        ' member is not yet set on ThisConnection, and control falls through to the fresh logon
        ' below.
        Try
            'Check if already connected and return
            If Not ThisConnection.SAP_SapFunctions.connection Is Nothing Then
                ' A live session returns at once, with the saved settings and the added function
                ' object left as they are.
                If ThisConnection.SAP_SapFunctions.connection.isconnected = ConnectedState Then
                    Exit Sub
                End If
            End If

            'If connection exists, try to reuse the the connection by setting the parameters


            If Not ThisConnection.SAPConnection Is Nothing Then

                ' Reuse needs an earlier SAPConnection. A new function object is created, and its
                ' connection is filled from the Saved fields, which are written only at the end of
                ' this method after a dialog logon succeeds.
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

                ' If Logon returns False or the session does not report connected, execution
                ' leaves the Try and the fresh logon below runs.
                If ThisConnection.SAPConnection.Logon(0, True) Then
                    If ThisConnection.SAPConnection.IsConnected = ConnectedState Then
                        ' The function object is added on the new SAP.Functions object before
                        ' this path returns.
                        If Not ThisConnection.SAP_SapFunctions Is Nothing Then
                            ThisConnection.SAP_objZLanriDex = ThisConnection.SAP_SapFunctions.add("/ZLANRIDEX/SSRV_SQL_SELECT_OPEN")

                            Exit Sub
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            bSilentLogon = False
        End Try

        'If failed, then create a new connection

        ThisConnection.SAP_SapFunctions = CreateObject("SAP.Functions")

        ' The fresh path always starts from a new function object, which replaces any object left
        ' by a failed reuse attempt.
        ThisConnection.SAPConnection = ThisConnection.SAP_SapFunctions.connection

        ' The password is preset only when ThisConnection holds a non-empty one. Otherwise the
        ' logon starts without it.
        If Not ThisConnection.Password = "" Then
            ThisConnection.SAPConnection.password = ThisConnection.Password
            bSilentLogon = False
        End If
        ' bSilentLogon is always False by this point, unlike the True used on the reuse path. The
        ' error text below ties this path to the SAP login dialog.
        If ThisConnection.SAPConnection.Logon(0, bSilentLogon) Then
            ' Both failure cases throw the same message outside the Try, so the caller must handle
            ' it. The Saved fields are not updated on failure.
            If ThisConnection.SAPConnection.IsConnected <> ConnectedState Then
                Throw New Exception("Error connecting to SAP via SAP Login dialog")
            Else
                ' The function object is added only once the session reports connected, so
                ' SAP_objZLanriDex always belongs to a live session.
                ThisConnection.SAP_objZLanriDex = ThisConnection.SAP_SapFunctions.add("/ZLANRIDEX/SSRV_SQL_SELECT_OPEN")
            End If
        Else
            Throw New Exception("Error connecting to SAP via SAP Login dialog")
        End If

        'Save for next connection
        SavedSAPClient = ThisConnection.SAPConnection.client
        ' These are saved only after Logon returned True. The password is kept too, so that the
        ' reuse path can set it before logging on.
        SavedSAPUser = ThisConnection.SAPConnection.user
        SavedSAPLanguage = ThisConnection.SAPConnection.Language
        SavedSAPPassword = ThisConnection.SAPConnection.Password
        ' Routing and server settings are saved together with the user details, so the reuse path
        ' can target the same system on its silent logon.
        SavedSAPGroupName = ThisConnection.SAPConnection.GroupName
        SavedSAPMessageServer = ThisConnection.SAPConnection.MessageServer
        SavedSAPRouter = ThisConnection.SAPConnection.SAPRouter
        SavedSapApplicationServer = ThisConnection.SAPConnection.ApplicationServer
        SavedSAPSystemID = ThisConnection.SAPConnection.SystemID
        SavedSAPSystemNumber = ThisConnection.SAPConnection.SystemNumber

    End Sub

End Class
End Namespace
