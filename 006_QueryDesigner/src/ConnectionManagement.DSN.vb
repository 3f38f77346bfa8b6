Imports System.Text

Partial Class ConnectionManagement

    ' The system DSNs and their drivers come from the ODBC driver manager (odbc32.dll; under Mono
    ' this is unixODBC's libodbc).
    Private Declare Function SQLAllocHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal InputHandle As IntPtr, ByRef OutputHandle As IntPtr) As Short
    ''' <summary>
    ''' The environment needs the ODBC 3 version attribute before SQLDataSources can use it, so the
    ''' calls run in this order: allocate, set version, enumerate, free.
    ''' </summary>
    Private Declare Function SQLSetEnvAttr Lib "odbc32.dll" (ByVal EnvironmentHandle As IntPtr, ByVal Attribute As Integer, ByVal Value As IntPtr, ByVal StringLength As Integer) As Short
    ''' <summary>
    ''' Each StringBuilder's capacity of 256 is passed as its buffer length, and l1 and l2 receive
    ''' the full name lengths.
    ''' </summary>
    Private Declare Ansi Function SQLDataSources Lib "odbc32.dll" (ByVal EnvironmentHandle As IntPtr, ByVal Direction As Short, ByVal ServerName As StringBuilder, ByVal BufferLength1 As Short, ByRef NameLength1 As Short, ByVal Description As StringBuilder, ByVal BufferLength2 As Short, ByRef NameLength2 As Short) As Short
    Private Declare Function SQLFreeHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal Handle As IntPtr) As Short

    ''' <summary>
    ''' System DSN name to driver name. Empty when no driver manager is found.
    ''' </summary>
    Private Function SystemDSNs() As Dictionary(Of String, String)
        Dim DSNs As New Dictionary(Of String, String)
        Dim env As IntPtr
        Dim DSNName As New StringBuilder(256), Driver As New StringBuilder(256)
        Dim l1, l2 As Short
        Try
            ' If odbc32.dll cannot be loaded, this call throws and the Catch returns the
            ' still-empty dictionary.
            SQLAllocHandle(1, IntPtr.Zero, env)            ' SQL_HANDLE_ENV
            SQLSetEnvAttr(env, 200, New IntPtr(3), 0)      ' SQL_ATTR_ODBC_VERSION = SQL_OV_ODBC3
            Dim Direction As Short = 32                     ' SQL_FETCH_FIRST_SYSTEM, then SQL_FETCH_NEXT
            Dim rc As Short = SQLDataSources(env, Direction, DSNName, 256, l1, Driver, 256, l2)
            ' A name longer than its buffer comes back truncated with code 1 and is still added.
            While rc = 0 Or rc = 1                          ' SQL_SUCCESS, SQL_SUCCESS_WITH_INFO
                ' The indexer overwrites instead of throwing, so a repeated DSN name keeps the
                ' last driver seen.
                DSNs(DSNName.ToString) = Driver.ToString
                ' Direction 1 continues after the previous entry, and the loop ends on 100 (no
                ' more data) or on any error code.
                rc = SQLDataSources(env, 1, DSNName, 256, l1, Driver, 256, l2)
            End While
            SQLFreeHandle(1, env)
        Catch ex As Exception
        End Try
        Return DSNs
    End Function

    Private Sub FillDSNListbox()
        cb_DSNName.Items.Clear()
        For Each DSN As String In SystemDSNs().Keys
            cb_DSNName.Items.Add(DSN)
        Next
    End Sub

    Private Sub GetDSNProvider()
        Dim DSNs As Dictionary(Of String, String) = SystemDSNs()
        ' The default comparer is case-sensitive, so a typed name that differs only in case gives
        ' an empty DSNProvider.
        If DSNs.ContainsKey(cb_DSNName.Text) Then DSNProvider = DSNs(cb_DSNName.Text) Else DSNProvider = ""
    End Sub
End Class
