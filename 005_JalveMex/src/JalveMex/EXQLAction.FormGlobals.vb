#Region "Imports"
Imports System.Data.OleDb
Imports System.Security
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports ADODB
Imports DevExpress.Utils
Imports DevExpress.XtraBars
#End Region
Namespace JalveMex
Partial Public Class EXQLAction
#Region "Form Globals and Public Variables"
#End Region ''===================================================================================================
End Class
End Namespace
