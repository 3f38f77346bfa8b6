' Keeps a growable array of saved database connection definitions, each of which builds its own
' connection string from its fields according to its DatabaseType. AddConnection,
' RemoveConnection, IndexFromID and IndexFromName all read or resize the one shared Connections
' array. Callers get an index back from AddConnection or the lookups and then fill in or read the
' entry at that index. The outer class is marked Serializable so the whole set can be saved and
' loaded as one object.
Option Explicit On
Imports CoreLab.Oracle


Namespace JalveMex
<Serializable()> _
Public Class cDataConnections
    ''' <summary>
    ''' Nothing while empty; otherwise every slot from 0 to the upper bound holds an entry, because
    ''' AddConnection fills each new slot and RemoveConnection closes the gap it leaves.
    ''' </summary>
    Public Connections() As cDataConnection

    Public Class cDataConnection
        ''' <summary>
        ''' A new GUID string is assigned at construction, and it is the key RemoveConnection and
        ''' IndexFromID match on.
        ''' </summary>
        Public ID As String = Guid.NewGuid.ToString
        Public Name As String
        Public DatabaseType As cDatabaseType
        Public Syntaxtype As cSyntaxType
        Public ServerName As String
        Public IPAddress As String
        Public DatabaseName As String
        Public LibaryName As String
        Public AllLibaries As String
        Public DatabasePassword As String
        Public UserName As String
        Public Password As String
        Public Datasource As String
        Public Catalog As String
        Public Prompt As Boolean = False
        Public ODBCConnectionString As String
        Public SYSTEMDSN As String
        Public SystemDSNProvider As String
        Public OnWebService As Boolean
        Public WebServiceAddress As String
        Public UseDataDictionary As Boolean
        Public DataDictionaryLibTable As String
        Public PreExecSQL As String
        Public OracleDirect As Boolean
        'SAP
        Public SAPConnection As Object
        Public SAP_objZLanriDex As Object
        Public SAP_SapFunctions As Object

        Public Overrides Function ToString() As String
            Return Name
        End Function
        ''' <summary>
        ''' Passing a Flag of "ORACLENET", in any letter case, gives the plain Oracle string
        ''' whatever DatabaseType is. Otherwise the string is chosen by DatabaseType, and MySQL and
        ''' GenericODBC fall through to Nothing.
        ''' </summary>
        Public Function ConnectionString(Optional ByVal Flag As String = "") As String
            If Flag.ToUpper = "ORACLENET" Then
                Return "Data Source=" & ServerName & ";Integrated Security=" & "no" & ";Uid=" & UserName & ";Pwd=" & Password
            End If
            Select Case DatabaseType
                Case cDatabaseType.SAP
                    ' For SAP the connection's Name is returned in place of a connection string.
                    Return Name
                Case cDatabaseType.iSeriesNET
                    Return "Driver={Client Access ODBC Driver (32-bit)}; System=" & ServerName & ";Uid=" & UserName & ";Pwd=" & Password & ";TRANSLATE=1"
                Case cDatabaseType.SQLServer
                    ' The Password key is left out when Password is empty, and Password must not
                    ' be Nothing here.
                    If Password.Length > 0 Then
                        ' Square brackets are stripped from Catalog, so "[Sales]" becomes "Initial
                        ' Catalog=Sales".
                        Return "Data Source=" & Datasource & ";Initial Catalog=" & Catalog.Replace("[", "").Replace("]", "") & ";User ID=" & UserName & ";Password=" & Password & ";"
                    Else
                        Return "Data Source=" & Datasource & ";Initial Catalog=" & Catalog.Replace("[", "").Replace("]", "") & ";User ID=" & UserName & ";"
                    End If
                Case cDatabaseType.iSeriesODBC
                    Return "Driver={Client Access ODBC Driver (32-bit)}; System=" & ServerName & ";Uid=" & UserName & ";Pwd=" & Password & ";TRANSLATE=1"
                Case cDatabaseType.AS400
                    Return "Provider=IBMDA400;Force Translate=1;Data Source=" & ServerName & ";User ID=" & UserName & ";Password=" & Password
                Case cDatabaseType.SystemDSN
                    ' The DSN keywords follow the syntax type: SQL Server syntax gets "User
                    ' ID"/"Password", anything else gets "UID"/"PWD".
                    If Me.Syntaxtype = cSyntaxType.SQLServer Then
                        ' Credentials are added only when both UserName and Password are
                        ' non-empty; otherwise only the DSN name is sent.
                        If Password.Length > 0 And UserName.Length > 0 Then
                            Return "DSN=" & SYSTEMDSN & ";User ID=" & UserName & ";Password=" & Password & ";"
                        Else
                            Return "DSN=" & SYSTEMDSN
                        End If
                    Else
                        If Password.Length > 0 And UserName.Length > 0 Then
                            Return "DSN=" & SYSTEMDSN & ";UID=" & UserName & ";PWD=" & Password & ";"
                        Else
                            Return "DSN=" & SYSTEMDSN
                        End If
                    End If
                Case cDatabaseType.Access
                    Dim _str As String
                    ' For Access, DatabaseName holds the file path, and each credential key is
                    ' appended only when its field is non-empty.
                    _str = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseName
                    If UserName.Length > 0 Then
                        _str = _str & ";UserId=" & UserName
                    End If
                    If Password.Length > 0 Then
                        _str = _str & ";Password=" & Password
                    End If
                    If Me.DatabasePassword.Length > 0 Then
                        _str = _str & ";Jet OLEDB:Database Password=" & Me.DatabasePassword
                    End If
                    Return _str
                Case cDatabaseType.Oracle
                    If OracleDirect = True Then
                        ' In direct mode, LibaryName is parsed as the port number, so a
                        ' non-numeric value makes CInt throw. DatabaseName is used as the SID.
                        Dim myconstr As New OracleConnectionStringBuilder
                        With myconstr
                            .Direct = True
                            .Server = ServerName
                            .Port = CInt(LibaryName)
                            .Sid = DatabaseName
                            .UserId = UserName
                            .Password = Password
                            .UserId = UserName
                            .Password = Password
                            .MaxPoolSize = 150
                            .ConnectionTimeout = 30
                        End With
                        Return myconstr.ConnectionString
                    Else
                        Return "Data Source=" & ServerName & ";Integrated Security=" & "no" & ";Uid=" & UserName & ";Pwd=" & Password
                    End If

            End Select
            Return Nothing
        End Function
    End Class
    Public Enum cDatabaseType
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
    Public Enum cSyntaxType
        DB2
        Oracle
        SQLServer
        Access
        MySql
        ProgressSQL92PUB
    End Enum

    Public EDashCatalogLoc As String
    ''' <summary>
    ''' Grows the array by one slot, puts a new connection in it and returns that slot's index. For
    ''' example, with an upper bound of 2, the array is resized to an upper bound of 3 and 3 is
    ''' returned.
    ''' </summary>
    Function AddConnection() As Integer
        Dim intC As Integer = -1
        If Connections Is Nothing Then
            ReDim Connections(0)
            intC = 0
        Else
            ReDim Preserve Connections(Connections.GetUpperBound(0) + 1)
            intC = Connections.GetUpperBound(0)
        End If
        Connections(intC) = New cDataConnection
        Return intC
    End Function

    ''' <summary>
    ''' If more than one entry had the same ID, only the last match would be removed. An ID that is
    ''' not found leaves the array untouched.
    ''' </summary>
    Sub RemoveConnection(ByVal ID As String)
        Dim intIndexToRemove As Integer = -1
        If Connections Is Nothing Then Exit Sub
        For intCounter As Integer = 0 To Connections.GetUpperBound(0)
            If Connections(intCounter).ID = ID Then
                intIndexToRemove = intCounter
            End If
        Next
        If intIndexToRemove = -1 Then Exit Sub
        Dim intLastIndex As Integer
        intLastIndex = Connections.GetUpperBound(0)

        ' Removing the only entry sets the array back to Nothing, which is what AddConnection
        ' checks for.
        If Connections.GetUpperBound(0) = 0 Then
            Connections = Nothing 'clear the array
            Exit Sub
        Else
            If intLastIndex = intIndexToRemove Then
                Connections(intLastIndex) = Nothing
            End If
            ' Each later entry moves down one slot. For example, removing index 1 from entries
            ' 0..2 copies entry 2 into slot 1, then the ReDim trims the upper bound to 1.
            For X As Integer = intIndexToRemove To Connections.GetUpperBound(0) - 1
                Dim tgTempConnection As New cDataConnections.cDataConnection 'scoped this variable to the loop so fresh new one on every iteration
                tgTempConnection = Connections(X + 1)
                Connections(X) = tgTempConnection
            Next
            ReDim Preserve Connections(intLastIndex - 1)
        End If
    End Sub
    ''' <summary>
    ''' Returns -1 when the array is empty or nothing matches, and returns the last matching index
    ''' when there are duplicates.
    ''' </summary>
    Public Function IndexFromID(ByVal id As String) As Integer
        Dim myIndex As Integer = -1
        If Connections IsNot Nothing Then
            For X As Integer = 0 To Connections.GetUpperBound(0)
                If Connections(X).ID = id Then
                    myIndex = X
                End If
            Next
        End If
        Return myIndex
    End Function
    ''' <summary>
    ''' The Name comparison is case-sensitive, and it returns -1 when the array is empty or no name
    ''' matches.
    ''' </summary>
    Public Function IndexFromName(ByVal cName As String) As Integer
        Dim myIndex As Integer = -1
        If Connections IsNot Nothing Then
            For X As Integer = 0 To Connections.GetUpperBound(0)
                If Connections(X).Name = cName Then
                    myIndex = X
                End If
            Next
        End If
        Return myIndex
    End Function
End Class
End Namespace
