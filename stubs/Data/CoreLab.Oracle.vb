' Stands in for CoreLab.Oracle (the dotConnect/OraDirect .NET data provider) as 001, 005 and 006 call it:
' OracleConnection (a designer component with Name/Owner; ConnectionString, Open, Close, State), OracleCommand
' (CommandText, Connection, CommandTimeout, Parameters, CreateParameter, ExecuteReader, ExecuteNonQuery),
' OracleDataReader (Read, Item, Close), OracleDataAdapter(command).Fill, OracleParameter(name, value),
' OracleConnectionStringBuilder (Direct: server/port/sid) and OracleException. Each hands on to Mono's
' System.Data.OracleClient, which needs an Oracle client and server; none runs here, so Open fails with its error.
Imports System.Data
Imports OC = System.Data.OracleClient

Namespace CoreLab.Oracle

    Public Class OracleException
        Inherits Exception
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OracleConnection
        Inherits System.ComponentModel.Component
        Friend ReadOnly Inner As New OC.OracleConnection
        Public Property Name As String
        Public Property Owner As Object

        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        ' Mono's OracleClient connection pool throws from its finalizer and so ends the program: connections open unpooled.
        Public Sub Open()
            Dim b As New Common.DbConnectionStringBuilder With {.ConnectionString = Inner.ConnectionString}
            b("Pooling") = "false" : Inner.ConnectionString = b.ConnectionString
            Try
                Inner.Open()
            Catch ex As OC.OracleException
                Throw New OracleException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object
        Public Sub New(name As String, value As Object)
            ParameterName = name : Me.Value = value
        End Sub
    End Class

    Public Class OracleParameterCollection
        Friend Inner As OC.OracleParameterCollection
        ' Takes this provider's OracleParameter or the DbParameter that CreateParameter made.
        Public Sub Add(parameter As Object)
            Dim p = TryCast(parameter, OracleParameter)
            If p Is Nothing Then Inner.Add(parameter) Else Inner.Add(New OC.OracleParameter(p.ParameterName, p.Value))
        End Sub
    End Class

    Public Class OracleCommand
        Inherits System.ComponentModel.Component
        Friend ReadOnly Inner As New OC.OracleCommand
        Private mConnection As OracleConnection
        Public ReadOnly Parameters As New OracleParameterCollection With {.Inner = Inner.Parameters}

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public Property CommandTimeout As Integer
            Get
                Return Inner.CommandTimeout
            End Get
            Set(value As Integer)
                Inner.CommandTimeout = value
            End Set
        End Property

        Public Property Connection As OracleConnection
            Get
                Return mConnection
            End Get
            Set(value As OracleConnection)
                mConnection = value : Inner.Connection = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Function CreateParameter() As Common.DbParameter
            Return Inner.CreateParameter()
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader With {.Inner = Inner.ExecuteReader()}
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function
    End Class

    Public Class OracleDataReader
        Friend Inner As OC.OracleDataReader
        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                Return If(TypeOf index Is String, Inner(CStr(index)), Inner(CInt(index)))
            End Get
        End Property
        Public Function Read() As Boolean
            Return Inner.Read()
        End Function
        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Inherits System.ComponentModel.Component
        Private ReadOnly Inner As OC.OracleDataAdapter
        Public Sub New(selectCommand As OracleCommand)
            Inner = New OC.OracleDataAdapter(selectCommand.Inner)
        End Sub
        Public Function Fill(dataTable As DataTable) As Integer
            Return Inner.Fill(dataTable)
        End Function
    End Class

    ' Direct mode names the server, port and SID; they become a TNS descriptor for System.Data.OracleClient.
    ' ConnectionTimeout is kept but not passed on: that library has no such keyword.
    Public Class OracleConnectionStringBuilder
        Public Property Direct As Boolean
        Public Property Server As String = ""
        Public Property Port As Integer = 1521
        Public Property Sid As String = ""
        Public Property UserId As String = ""
        Public Property Password As String = ""
        Public Property MaxPoolSize As Integer = 100
        Public Property ConnectionTimeout As Integer = 15

        Public ReadOnly Property ConnectionString As String
            Get
                Dim b As New Common.DbConnectionStringBuilder
                b("Data Source") = If(Direct, "(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & Server & ")(PORT=" & Port & "))(CONNECT_DATA=(SID=" & Sid & ")))", Server)
                b("User ID") = UserId : b("Password") = Password : b("Max Pool Size") = MaxPoolSize
                Return b.ConnectionString
            End Get
        End Property
    End Class

End Namespace
