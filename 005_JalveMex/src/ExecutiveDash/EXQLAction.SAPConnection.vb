' Opens an SAP RFC session through the SAP.Functions COM control and registers the function module
' /ZLANRIDEX/SSRV_SQL_SELECT_OPEN on it as SAP_objZLanriDex. It tries three ways in order: keep a
' live session, log on silently with the Saved* values, then log on through the dialog. After the
' dialog path, the connection settings are copied into the Saved* fields so that a later call can
' log on silently. The state it shares is ThisConnection's SAP_SapFunctions, SAPConnection and
' SAP_objZLanriDex, plus the Saved* fields.
Imports System.io
Imports System.data
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports excel = Microsoft.Office.Interop.Excel
Imports ADODB
Imports System.Data.OracleClient
Namespace ExecutiveDash
    Partial Public Class EXQLAction

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

        Public Sub GetSAPConnectionEstablished()
            Dim bSilentLogon As Boolean
            Dim ConnectedState As Short
            bSilentLogon = False
            ConnectedState = 1
            Try
                If Not ThisConnection.SAP_SapFunctions.connection Is Nothing Then
                    ' A session that reports connected (IsConnected equal to ConnectedState, 1) is reused
                    ' as is, and nothing below runs.
                    If ThisConnection.SAP_SapFunctions.connection.isconnected = ConnectedState Then
                        Exit Sub
                    End If
                End If 'SAP_Connection - AlreadyConnectedAndWers
                ' The silent retry needs an earlier SAPConnection object, so on a first call
                ' control skips to the dialog logon below. The retry builds a fresh SAP.Functions
                ' object rather than reusing the old one.
                If Not ThisConnection.SAPConnection Is Nothing Then
                    ThisConnection.SAP_SapFunctions = CreateObject("SAP.Functions")
                    ThisConnection.SAPConnection = ThisConnection.SAP_SapFunctions.connection
                    'THESE VARIABLS WERE SAVED UPON INTIAL SIGNON
                    With ThisConnection.SAPConnection
                        .client = SavedSAPClient
                        .user = SavedSAPUser
                        .Language = SavedSAPLanguage
                        .Password = SavedSAPPassword
                        .GroupName = SavedSAPGroupName
                        .MessageServer = SavedSAPMessageServer
                        .SAPRouter = SavedSAPRouter
                        .ApplicationServer = SavedSapApplicationServer
                        .SystemID = SavedSAPSystemID
                        .SystemNumber = SavedSAPSystemNumber
                        ' With True as the second argument, Logon runs silently on the saved
                        ' values only. A failed logon or a failed connected check falls through to
                        ' the dialog logon.
                        If .Logon(0, True) Then
                            If ThisConnection.SAPConnection.IsConnected = ConnectedState Then 'IF THE CONNECTION WAS STILL GOOD
                                ' The early return happens only when SAP_objZLanriDex was already
                                ' set. Otherwise control drops to the dialog logon even though the
                                ' silent logon worked.
                                If Not ThisConnection.SAP_SapFunctions Is Nothing And Not ThisConnection.SAP_objZLanriDex Is Nothing Then ' - CONNECTION WAS WORKING
                                    ThisConnection.SAP_objZLanriDex = ThisConnection.SAP_SapFunctions.add("/ZLANRIDEX/SSRV_SQL_SELECT_OPEN")
                                    Exit Sub
                                End If ' - CONNECTION WAS WORKING
                            End If
                        End If ' .Logon
                    End With 'SAPConnection
                End If 'ThisConnection.SAPConnection
            Catch ex As Exception
                ' An exception from the reuse or silent paths is swallowed, and control moves on
                ' to the dialog logon. This includes accessing a SAP_SapFunctions that is Nothing
                ' at the first check.
                bSilentLogon = False
            End Try
            ThisConnection.SAP_SapFunctions = CreateObject("SAP.Functions")
            ThisConnection.SAPConnection = ThisConnection.SAP_SapFunctions.connection
            If Not ThisConnection.Password = "" Then
                ThisConnection.SAPConnection.password = ThisConnection.Password
                bSilentLogon = False
            End If
            ' With bSilentLogon False the SAP logon dialog is shown, prefilled with ThisConnection.Password
            ' when it is not empty.
            If ThisConnection.SAPConnection.Logon(0, bSilentLogon) Then
                ' A logon that returns True but leaves the session unconnected raises to the
                ' caller. A logon that returns False raises nothing and skips registering the
                ' function module.
                If ThisConnection.SAPConnection.IsConnected <> ConnectedState Then
                    Throw New Exception("Error connecting to SAP via SAP Login dialog")
                End If
                ThisConnection.SAP_objZLanriDex = ThisConnection.SAP_SapFunctions.add("/ZLANRIDEX/SSRV_SQL_SELECT_OPEN")
            End If 'SAPConnection.Logon
            ' These copies run whether or not the logon succeeded, and they feed the silent logon
            ' in the next call's With block, password included.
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
    End Class
End Namespace
