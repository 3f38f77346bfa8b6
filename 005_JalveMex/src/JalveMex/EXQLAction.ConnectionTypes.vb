Imports Microsoft.VisualBasic
Imports System.Data.OleDb  'Ole DB Access
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Data.SqlTypes

Namespace JalveMex
Partial Public Class EXQLAction

#Region " Globals "
    ''' <summary>
    ''' Lists the kinds of database link a connection can use; cConnection2 holds one of these in
    ''' ConnType.
    ''' </summary>
    Enum ConnectionType
        AS400
        SQLServer
        Oracle
        Access
        MySQL
        GenericODBC
        SystemDSN
        iSeriesODBC
        iSeriesNET
        SAP
    End Enum
    ''' <summary>
    ''' Lists the SQL dialects a connection can be marked with; cConnection2 holds this type in both
    ''' ConnSyntax and Syntaxtype.
    ''' </summary>
    Enum cSyntaxType
        DB2
        Oracle
        SQLServer
        Access
        MySql
        ProgressSQL92PUB
    End Enum
    ''' <summary>
    ''' Holds one connection's settings together with a slot for each provider's live connection
    ''' object, so a single instance can carry whichever client library its connection type needs.
    ''' </summary>
    Public Class cConnection2
        ''' <summary>
        ''' OpenOleDbBesideAdodb passes this text unchanged to the new OleDb connection.
        ''' </summary>
        Public connectionstring As String
        Public ConnectionName As String
        Public ConnType As EXQLAction.ConnectionType
        Public ConnSyntax As EXQLAction.cSyntaxType
        Public Syntaxtype As EXQLAction.cSyntaxType
        Public ADODB_CN As ADODB.Connection
        Public iSeriesODBCN As System.Data.Odbc.OdbcConnection
        Public iSeriesNET_CN As System.Data.Odbc.OdbcConnection
        Public SQL_CN As SqlConnection
        Public OLEDB_CN As OleDbConnection
        Public OracleNet As System.Data.OracleClient.OracleConnection
        Public Corelab_Oracle_cn As CoreLab.Oracle.OracleConnection
        Public SAPConnection As Object
        Public SAP_objZLanriDex As Object
        Public SAP_SapFunctions As Object
        Public ServerName As String
        Public IPAddress As String
        Public DatabaseName As String ' this is library or schema AS, or Databases
        Public LibaryName As String 'correct only used for AS400 libaries
        Public AllLibaries As String
        Public UserName As String
        Public Password As String
        Public Datasource As String
        Public Catalog As String
        Public Prompt As Boolean
        Public PreExecSQL As String
        Public OracleDirect As Boolean
        ' AS400 opens an OleDb connection beside its open ADODB one; if that fails, the ADODB one is closed too.
        Public Sub OpenOleDbBesideAdodb()
            ' ADODB_CN must already be set, because a failed open closes it before Throw passes
            ' the original error on to the caller.
            OLEDB_CN = New OleDbConnection
            OLEDB_CN.ConnectionString = connectionstring
            Try
                OLEDB_CN.Open()
            Catch
                ADODB_CN.Close()
                Throw
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' A typed list of QDQuery objects, built on CollectionBase's inner List.
    ''' </summary>
    Public Class cls_QueryCollection
        Inherits CollectionBase
        Public Sub Add(ByVal aQuery As QDQuery)
            List.Add(aQuery)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            ' An index outside 0 to Count - 1 only shows a message box and leaves the list
            ' unchanged, so no exception reaches the caller.
            If index > Count - 1 Or index < 0 Then
                System.Windows.Forms.MessageBox.Show("Index not valid!")
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As QDQuery
            Get
                ' Reading is not guarded the way Remove is, so a bad index raises the inner list's
                ' out-of-range exception.
                Return CType(List.Item(index), QDQuery)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Follows the same pattern as cls_QueryCollection, holding cConnection2 entries.
    ''' </summary>
    Public Class QConnectionsCollection
        Inherits CollectionBase
        Public Sub Add(ByVal aConnection As cConnection2)
            List.Add(aConnection)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                System.Windows.Forms.MessageBox.Show("Index not valid!")
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As cConnection2
            Get
                Return CType(List.Item(index), cConnection2) ' cConnection2
            End Get
        End Property
    End Class

#End Region

#Region "Network Utility"
''' <summary>
''' Returns part of the hardware address of the first Ethernet-type adapter as spaced hex groups, or
''' an empty string when no such adapter is found.
''' </summary>
Public Function GetMacAddress() As String
    Dim macAddress As String = String.Empty
    Dim networkInterfaces As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
    If Not networkInterfaces Is Nothing AndAlso networkInterfaces.Length >= 1 Then
        For Each networkInterface As Net.NetworkInformation.NetworkInterface In networkInterfaces
            Dim networkinterfaceProperties As Net.NetworkInformation.IPInterfaceProperties = networkInterface.GetIPProperties()
            Dim sendConnectionInfo As Boolean = False

            ' Only the five Ethernet types listed here count, so wireless, loopback and other
            ' adapters are passed over.
            Select Case networkInterface.NetworkInterfaceType
                Case Net.NetworkInformation.NetworkInterfaceType.Ethernet : sendConnectionInfo = True
                Case Net.NetworkInformation.NetworkInterfaceType.Ethernet3Megabit : sendConnectionInfo = True
                Case Net.NetworkInformation.NetworkInterfaceType.FastEthernetFx : sendConnectionInfo = True
                Case Net.NetworkInformation.NetworkInterfaceType.FastEthernetT : sendConnectionInfo = True
                Case Net.NetworkInformation.NetworkInterfaceType.GigabitEthernet : sendConnectionInfo = True
            End Select

            If sendConnectionInfo Then
                Dim values As Byte() = networkInterface.GetPhysicalAddress().GetAddressBytes()

                For i As Integer = 0 To values.Length - 1
                    ' "X2" gives two upper-case hex digits per byte, so a six-byte address becomes
                    ' 12 characters.
                    macAddress += values(i).ToString("X2")
                Next i
                ' The search stops at the first matching adapter, even when its address has no
                ' bytes.
                Exit For
            End If
        Next networkInterface
        ' Strings shorter than 12 characters are returned as built. For example, "001A2B3C4D5E"
        ' becomes "A2B 3C4 D5E": the first three digits are dropped and the rest is split into
        ' groups of three.
        If macAddress.Length >= 12 Then
            macAddress = macAddress.Substring(3, 3) & " " & macAddress.Substring(6, 3) & " " & macAddress.Substring(9, 3)
        End If
    End If

    Return macAddress
End Function
#End Region

End Class

End Namespace
