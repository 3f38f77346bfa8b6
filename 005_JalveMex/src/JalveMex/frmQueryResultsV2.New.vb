' Part of a results form: the constructor saves the query source, connection string, SQL text,
' record count, optional web service address and calling EXQLAction for later use, and NN turns
' missing values into strings.
Imports Microsoft.Office.Interop
Namespace JalveMex
Partial Public Class frmQueryResultsV2
    Inherits System.Windows.Forms.Form

    Dim bLoading As Boolean = False
    Dim thisDT As New DataTable
    Dim multifile As Boolean = False
    Public HideExportOptions As Boolean = False
    Public abortQuery As Boolean = False
    Public Sub New(ByRef cfrm As EXQLAction, ByVal cQuerySource As EXQLAction.ConnectionType, ByVal cConnectionString As String, ByVal cSQLTEXT As String, ByVal cGetRecords As Integer, Optional ByVal cWebServiceAddress As String = "")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Querysource = cQuerySource
        ConnectionString = cConnectionString
        WebServiceAddress = cWebServiceAddress
        SQLTEXT = cSQLTEXT
        GetRecords = cGetRecords
        frm = cfrm
        ' Export options are hidden only when the caller runs from Excel; otherwise the field
        ' keeps its default False.
        If cfrm.RunningFromExcel Then
            HideExportOptions = True
        End If
    End Sub

#Region "CommonProcs"
    Private Function NN(ByVal TestItem As Object) As String
        ' Nothing and DBNull both give "", so a null cell reads like an empty string; other values
        ' go through CStr, e.g. 42 gives "42".
        If TestItem Is Nothing OrElse TestItem Is DBNull.Value Then Return ""
        Return CStr(TestItem)
    End Function
#End Region

#Region "Subs"

#End Region
    Dim LastCheckedCount As Integer = 0
End Class
End Namespace
