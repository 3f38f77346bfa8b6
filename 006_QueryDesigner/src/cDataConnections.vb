' Keeps a serializable list of database connection definitions in a plain array that is grown and
' shrunk with ReDim, and finds entries by their generated ID or by display name. Each entry builds
' its own provider connection string from its fields, choosing the format by database type and,
' for some types, by which credentials are non-empty. Callers get a slot index from AddConnection,
' fill that entry's fields, and find it again later with IndexFromID or IndexFromName. Removing an
' entry shifts later entries down one slot, so an index stored before a removal may then refer to
' a different entry.
Imports ADODB
Imports Branding
Imports Microsoft.Win32
Imports System.Xml.Serialization
Imports System.Data.odbc
Imports System.Data.OleDb
Imports System.Data.oracleClient


<Serializable()> _
Public Class cDataConnections
    ' Holds information about the various databases to join various tables to
    ' NOTE  - DO NOT USE arraylist THIS FOLLOWING WILL NOT WORK (ARRAYLIST)

    Public Connections() As cDataConnection
    Public EDashCatalogLoc As String
#Region "Support Functions/Subs"

    ''' <summary>
    ''' Grows the array by one slot, puts a new entry with a fresh GUID ID in the last slot, and
    ''' returns that slot's index for the caller to fill in.
    ''' </summary>
    Public Function AddConnection() As Integer
        'Adds a database to the conections list
        Try
            ' returns the index to the newly addded database item..
            Dim X As Integer = -1
            ' Example: with no entries the array becomes one slot and 0 is returned; with three
            ' entries (upper bound 2) it is resized to upper bound 3 and 3 is returned.
            If Connections Is Nothing Then
                ReDim Connections(0)
                X = 0 '  0 based array
            Else
                ' Preserve keeps the existing entries; only the new last slot is assigned below.
                ReDim Preserve Connections(Connections.GetUpperBound(0) + 1)
                X = Connections.GetUpperBound(0)
            End If
            Connections(X) = New cDataConnection
            Return X
        Catch ex As Exception
            MsgBox("Error Adding Connection", MsgBoxStyle.OkOnly, "Error in AddConnection")
        End Try
    End Function
    ''' <summary>
    ''' The scan checks every entry, so if IDs ever repeat, the last match is the one removed.
    ''' </summary>
    Public Sub RemoveConnection(ByVal ID As String)
        Dim n As Integer = -1
        Dim i As Integer = 0
        For i = 0 To Connections.GetUpperBound(0)
            If Connections(i).ID = ID Then
                n = i
            End If
        Next
        ' An unknown ID leaves the list unchanged.
        If n = -1 Then Exit Sub
        Dim nNew As Integer = 0
        Dim x As Integer = Connections.GetUpperBound(0)
        ' Removing the only entry sets the array to Nothing rather than to zero length, which is
        ' why the lookup functions test for Nothing first.
        If Connections.GetUpperBound(0) = 0 Then
            Connections = Nothing
        Else
            If x = n Then
                Connections(x) = Nothing
            End If
            ' Example: for A,B,C,D with B removed (n=1), C moves to slot 1 and D to slot 2, then
            ' the resize to upper bound 2 drops the duplicate tail, leaving A,C,D.
            For i = n To Connections.GetUpperBound(0) - 1
                Connections(i) = Connections(i + 1)
            Next
            'There must be a better way...
            ReDim Preserve Connections(x - 1)
        End If
    End Sub
    ''' <summary>
    ''' Linear scan that returns the index of the last entry whose ID matches, or -1 when nothing
    ''' matches or the list is Nothing.
    ''' </summary>
    Public Function IndexFromID(ByVal id As String) As Integer
        Try
            Dim X As Integer = -1
            If Connections Is Nothing = False Then
                Dim i As Integer
                For i = 0 To Connections.GetUpperBound(0)
                    If Connections(i).ID = id Then
                        X = i
                    End If
                Next
            End If
            Return X
        Catch ex As Exception
            MsgBox("Error Retrieving Index from connection ID", MsgBoxStyle.OkOnly, "Error in IndexFromId")
        End Try
    End Function
    ''' <summary>
    ''' Same scan as IndexFromID but keyed on Name; returns -1 when no entry has that name or the
    ''' list is Nothing.
    ''' </summary>
    Public Function IndexFromName(ByVal cName As String) As Integer
        Dim X As Integer = -1
        If Connections Is Nothing = False Then
            For i As Integer = 0 To Connections.GetUpperBound(0)
                If Connections(i).Name = cName Then
                    X = i
                End If
            Next
        End If
        Return X
    End Function

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' The aliases share numeric values with a primary member, so a Select Case on the primary
    ''' member also matches every alias that has its value.
    ''' </summary>
    Public Enum cDatabaseType As Integer
        AS400 = 0
        SQLServer = 1
        Oracle = 2
        Access = 3
        MySQL = 4
        GenericODBC = 5
        SystemDSN = 6
        iSeriesODBC = 7
        iSeriesNET = 8
        SAP = 9
        ' Names the code also uses: another name for a kind above points at it, a database
        ' without one above has its own value.
        Progress = 10
        OLEDB = 11
        SAPHybrid = 12
        DotNet = 13
        AdvantageSQL = 14
        D3RDO = 15
        ''' <summary>
        ''' Because these aliases share values, converting one of these values back to text with
        ''' Enum.ToString can give any of the names that share it.
        ''' </summary>
        Progress_V9 = Progress
        MicrosoftAccess = Access
        MSAccess = Access
        MSAccess2007 = Access
        MSAccess_OLEDB = Access
        ms_access = Access
        msaccess97 = Access
        msaccess2000 = Access
        odbc_access = Access
        MySQL_ODBC = MySQL
        MSSQL = SQLServer
        SQL = SQLServer
        ms_sql = SQLServer
        iSeries = iSeriesNET
        iSeriesOLEDB = AS400
        CoreLab_Oracle = Oracle
        odbc_oracle = Oracle
        ''' <summary>
        ''' ODBC aliases SystemDSN (6), not GenericODBC (5), so it takes the DSN branch of
        ''' ConnectionString.
        ''' </summary>
        ODBC = SystemDSN
    End Enum

    ''' <summary>
    ''' In this class only the SystemDSN branch of ConnectionString reads this value.
    ''' </summary>
    Public Enum cSyntaxType As Integer
        ' assume only one type of syntax per database type
        DB2 = 0
        Oracle = 1
        SQLServer = 2
        Access = 3
        MySql = 4
        ProgressSQL92PUB = 5
        ProgressSQL92 = 6
        Standard = 7
        OpenEdge10 = 8
    End Enum

#End Region

#Region "Sub Classes"

    Public Class cDataConnection
        ' a database and its properties

        Public ID As String   ' together with id will form a unique combination..
        ''' <summary>
        ''' Also used by ToString, by IndexFromName, and as the whole connection string for SAP
        ''' entries.
        ''' </summary>
        Public Name As String ' unique name shown to users
        Public DatabaseType As cDatabaseType
        Public Syntaxtype As cSyntaxType
        Public ServerName As String ' Also as400 to name
        Public IPAddress As String ' an alternate means of specifying server
        Public DatabaseName As String
        Public LibaryName As String
        Public AllLibaries As String
        Public DatabasePassword As String ' mostly for access databases
        Public UserName As String
        Public Password As String     'WARNING: That is stored as plain text and could be a security risk

        ''' <summary>
        ''' Datasource and Catalog are read only by the SQLServer branch.
        ''' </summary>
        Public Datasource As String
        Public Catalog As String
        Public Prompt As Boolean



        ' adding sap object properties
        Public SAPConnection As Object
        Public SAP_objZLanriDex As Object
        Public SAP_SapFunctions As Object

        ' adding pc properties
        Public ODBCConnectionString As String
        Public SYSTEMDSN As String
        Public SystemDSNProvider As String
        Public OnWebService As Boolean
        Public WebServiceAddress As String
        Public UseDataDictionary As Boolean
        Public DataDictionaryLibTable As String
        Public PreExecSQL As String

        Public OracleDirect As Boolean

        ''' <summary>
        ''' Shows "Corrupted" in place of a missing name.
        ''' </summary>
        Public Overrides Function ToString() As String
            'This is used to display in the dropdown box
            If Name Is Nothing = False Then
                Return Name
            Else
                Return "Corrupted"
            End If
        End Function

        ''' <summary>
        ''' The GUID gives each new entry the ID that IndexFromID and RemoveConnection match on.
        ''' </summary>
        Public Sub New()
            ID = Guid.NewGuid.ToString
            Prompt = False
        End Sub
        ''' <summary>
        ''' Returns a string only for iSeriesODBC, and it is the same IBMDA400 provider string as
        ''' the AS400 branch below.
        ''' </summary>
        Public Function ConnectionStringForSchema() As String
            Select Case DatabaseType
                Case cDatabaseType.iSeriesODBC
                    Return "Provider=IBMDA400;Force Translate=1;Data Source=" & ServerName & ";User ID=" & UserName & ";Password=" & Password
            End Select
        End Function
        ''' <summary>
        ''' The flag is compared case-insensitively, so "oracleNet" also forces the Oracle-style
        ''' string, whatever DatabaseType is.
        ''' </summary>
        Public Function ConnectionString(Optional ByVal Flag As String = "") As String
            ' a few tweaks as needed
            If Flag.ToUpper = "ORACLENET" Then
                Return "Data Source=" & ServerName & ";Integrated Security=no;Uid=" & UserName & ";Pwd=" & Password
            Else
                Select Case DatabaseType
                    Case cDatabaseType.SAP
                        Return Name

                    ' The iSeriesNET and iSeriesODBC branches return the same Client Access driver
                    ' string.
                    Case cDatabaseType.iSeriesNET
                        Return "Driver={Client Access ODBC Driver (32-bit)}; System=" & ServerName & ";Uid=" & UserName & ";Pwd=" & Password & ";TRANSLATE=1"

                    Case cDatabaseType.SQLServer
                        ' An empty password drops the Password key. Brackets are removed from the
                        ' catalog, so "[Sales]" becomes "Initial Catalog=Sales".
                        If Password.Length > 0 Then
                            Return "Data Source=" & Datasource & ";Initial Catalog=" & Catalog.Replace("[", "").Replace("]", "") & ";User ID=" & UserName & ";Password=" & Password & ";"
                        Else
                            Return "Data Source=" & Datasource & ";Initial Catalog=" & Catalog.Replace("[", "").Replace("]", "") & ";User ID=" & UserName & ";"
                        End If

                    Case cDatabaseType.iSeriesODBC
                        Return "Driver={Client Access ODBC Driver (32-bit)}; System=" & ServerName & ";Uid=" & UserName & ";Pwd=" & Password & ";TRANSLATE=1"


                    Case cDatabaseType.AS400
                        Return "Provider=IBMDA400;Force Translate=1;Data Source=" & ServerName & ";User ID=" & UserName & ";Password=" & Password

                    Case cDatabaseType.SystemDSN
                        ' With SQL Server syntax, a user name alone is enough to add credentials;
                        ' other syntaxes need both a user name and a password, or only the DSN is
                        ' returned.
                        If Syntaxtype = cSyntaxType.SQLServer Then
                            If UserName.Length > 0 Then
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
                        ' The extension test is case-sensitive, so "sales.ACCDB" falls through to
                        ' the Jet 4.0 provider.
                        If DatabaseName.EndsWith(".accdb") Then
                            ' Assigning to the function name sets the return value; the optional
                            ' parts are appended in order, and the value is returned when the
                            ' Select ends.
                            ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0" & ";Data Source=" & DatabaseName
                            If UserName.Length > 0 Then
                                ConnectionString = ConnectionString & ";UserId=" & UserName
                            End If
                            If Password.Length > 0 Then
                                ConnectionString = ConnectionString & ";Password=" & Password
                            End If
                            If DatabasePassword.Length > 0 Then
                                ConnectionString = ConnectionString & ";Jet OLEDB:Database Password=" & DatabasePassword
                            End If
                        Else
                            ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0" & ";Data Source=" & DatabaseName
                            If UserName.Length > 0 Then
                                ConnectionString = ConnectionString & ";UserId=" & UserName
                            End If
                            If Password.Length > 0 Then
                                ConnectionString = ConnectionString & ";Password=" & Password
                            End If
                            If DatabasePassword.Length > 0 Then
                                ConnectionString = ConnectionString & ";Jet OLEDB:Database Password=" & DatabasePassword
                            End If
                        End If

                    Case cDatabaseType.Oracle
                        If OracleDirect = True Then
                            ' Direct mode reads server, port, SID and credentials from
                            ' this instance. LibaryName holds
                            ' the port here; a non-numeric value makes CType throw.
                            Dim builder = New CoreLab.Oracle.OracleConnectionStringBuilder()
                            builder.Direct = True
                            builder.Server = ServerName
                            builder.Port = CType(LibaryName, Integer)
                            builder.Sid = DatabaseName
                            builder.UserId = UserName
                            builder.Password = Password
                            builder.UserId = UserName
                            builder.Password = Password
                            ' Pool size and timeout are fixed here and are not taken from the
                            ' entry's fields.
                            builder.MaxPoolSize = 150
                            builder.ConnectionTimeout = 30
                            Return builder.ConnectionString
                        Else
                            ' The non-direct Oracle string matches the one produced for the
                            ' "ORACLENET" flag.
                            Return "Data Source=" & ServerName & ";Integrated Security=no" & ";Uid=" & UserName & ";Pwd=" & Password
                        End If
                    Case Else
                        ' Any type without its own case (for example MySQL, GenericODBC, Progress,
                        ' OLEDB, SAPHybrid, DotNet, AdvantageSQL, D3RDO) gets the IBMDA400
                        ' provider string.
                        Return "Provider=IBMDA400;Force Translate=1;Data Source=" & ServerName & ";User ID=" & UserName & ";Password=" & Password
                End Select

            End If
        End Function


    End Class

#End Region

End Class
