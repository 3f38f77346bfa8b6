' Holds application-wide shared state: open forms, the current query and connection set, file
' paths, diagram coordinates and line collections, saved SAP login values and language resources.
' It also supplies string tests that decide whether an identifier must be bracketed in generated
' SQL. NeedBrackets runs the smaller tests in a fixed order and reads ThisConnection's database
' type, so a current connection must be set before it or gSQLCnStr is used.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml
Imports System.Drawing
Imports GSI
Imports CoreLab.Oracle

Partial Module GlobalVariables
    ''' <summary>
    ''' Read once, when the module is first used, from the executing assembly's own version.
    ''' </summary>
    Public version As System.Version = Reflection.Assembly.GetExecutingAssembly.GetName.Version
    Public ExqlINI As New cExqlINIFile

    Public PublicDocumentsPath As String ' Set during Startup code.
    Public LicenseType As String
    Public gDefaultEXQFolder As String

    Public TableSpacing As Integer
    Public Splash As SplashScreen2009
    Public DesignerForm As RibbonForm2
    Public ViewerForm As frmQueryResultsV2
    Public ReportDS As DataSet
    Public gReportFileName As String
    Private gCN_Corelab_Oracle As OracleConnection
    Public ThisQuery As QDQuery
    Public TheseConnections As cDataConnections
    Public ThisConnectionID As String
    ''' <summary>
    ''' Not cached: each read asks ThisConnection for its connection string with an empty argument,
    ''' so it always follows whichever connection is current.
    ''' </summary>
    Public ReadOnly Property gSQLCnStr As String ' the SQL Server lookups connect with the current connection
        Get
            Return ThisConnection.ConnectionString("")
        End Get
    End Property
    Public gEXQSQLText As String
    Public gCurrentLibrary As String
    Public gSQLText As String, gQueryChanged As Boolean, gImportSQL As String
    Public MoveTable As Boolean = False
    Public gFromCatalog As Boolean
    Public gCatalogErrors As String
    Public gSQLSummary As String
    Public gImportingNew As Boolean
    Public Refx, Refy, InPRefx, InPRefy, OffSetX, OffSetY As Integer 'coordinates.

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 101 slots, indexed 0 through 100.
    ''' </summary>
    Public MyLines(100) As MyLine

	Public AllSegments() As LineSegments
	Public SelectedRelationshipID As String
	''' <summary>
	''' Fallback install location, used until something else assigns it.
	''' </summary>
	Public gInstallLoc As String = "C:\" ' default
	Public gConnectionsFile As String = "C:\QDConnections.xml"
	Public StartPt As Point
	Public EndPoint As Point

	Public TempTableName As String = ""
	Public AttachField2 As String
	Public tempAttachField1 As String
	Public AttachField1 As String
	Public SortOrderDS As DataSet
    Public tfpair As New TnFnPair

	Public LineCounter As Integer = 0
	Public LineCollection As Collection

	Public ContinueAddingTables As Boolean
	Public MakesummaryField As Boolean
	Public CancelFunction As Boolean
	Public MakeSummaryFieldType As QDQuery.SummaryType
    Public OriginalConnection As New cDataConnections.cDataConnection
    Public ValidLogin As Boolean
    Public RelCol As Collection
    Public ExpressionText As String
    Public QueryCounter As Integer = 0
    Public gOrigCnStr As String

    Public TempNewQueryDescription As String = ""
	Public TableSW As StreamWriter ' table for sapascii filter
	Public sw As StreamWriter
    Private myPen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Built when the module is first touched by loading Language.dll from the application
    ''' directory, so a missing DLL surfaces as an exception at that first access.
    ''' </summary>
    Public rm As System.Resources.ResourceManager = New System.Resources.ResourceManager("Language.English", System.Reflection.Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\Language.dll"))


    Public OEMBranding As New Branding.Images
    Public OEMLanguage As New Language.Languages
    Private TabFieldDelim As String

    Public CreateFileSystem As Boolean = True

    Public EXQL As New JalveMex.EXQLAction

    Public SavedSAPClient As String
    Public SavedSAPUser As String
    Public SavedSAPLanguage As String
    Public SavedSAPPassword As String
    Public SavedSAPGroupName As String
    Public SavedSAPMessageServer As String
    Public SavedSAPRouter As String
    Public SavedSapApplicationServer As String
    Public SavedSAPSystemID As String
    Public SavedSAPSystemNumber As String
    Public Const tloRfcConnected As Short = 1

    Public SSPersonalIni As PersonalSettings
    Public SSPersonalFile As String
    Public ValidLicense As String
	Public UserConfirmed As String

	Public isConnectionAvailable As Boolean
    Public QuerySelection As String
    Public QuerySelection_Name As String
    Public QuerySelection_Path As String
    Public QuerySelection_Multi() As String
    Private StatusFrm As SQLTranslatorStatus
    Public LastLib As String = ""
    Public bDeleteAll As Boolean = False

    ' Helper methods that need to be in a module : Vendor Agnostic!!! No Extension method allowed.
    Public Function HasSpaces(ByVal s As String) As Boolean
        ' IndexOf > 0 ignores a space in the first position: "a b" gives True, but " ab" gives
        ' False, as do Nothing and "".
        HasSpaces = False
        If s IsNot Nothing AndAlso s.Length > 0 AndAlso s.IndexOf(" ") > 0 Then HasSpaces = True
    End Function
    Public Function HasDash(ByVal s As String) As Boolean
        ' Same position rule as HasSpaces: "a-b" gives True, while "-ab" gives False.
        HasDash = False
        If s IsNot Nothing AndAlso s.Length > 0 AndAlso s.IndexOf("-") > 0 Then HasDash = True
    End Function
    Public Function HasPound(ByVal s As String) As Boolean
        ' Same position rule: "Qty#" gives True, while "#Qty" gives False.
        HasPound = False
        If s IsNot Nothing AndAlso s.Length > 0 AndAlso s.IndexOf("#") > 0 Then HasPound = True
    End Function
    Public Function StartsWithANumber(ByVal S As String) As Boolean
        Dim T As String
        Dim ThisBool As Boolean
        Try
            ThisBool = False

            If S IsNot Nothing Then
                If S.Length > 0 Then
                    ' Only the first character is tested; stripping every digit from it leaves an
                    ' empty string exactly when it was a digit, so "9abc" gives True and "a9"
                    ' gives False.
                    T = S.Substring(0, 1)
                    T = T.Replace("0", "")
                    T = T.Replace("1", "")
                    T = T.Replace("2", "")
                    T = T.Replace("3", "")
                    T = T.Replace("4", "")
                    T = T.Replace("5", "")
                    T = T.Replace("6", "")
                    T = T.Replace("7", "")
                    T = T.Replace("8", "")
                    T = T.Replace("9", "")
                    If T.Length = 0 Then ThisBool = True
                End If
            End If

            StartsWithANumber = ThisBool
        Catch ex As Exception
            ' On an exception a message is shown and the function returns its default, False.
            MsgBox("Error checking for starting with a number " & ex.Message)
        End Try
    End Function
    Public Function AllNumbersOrSpaces(ByVal s As String) As Boolean
        Dim T As String
        Dim ThisBool As Boolean
        Try
            ThisBool = False
            T = ""
            If s IsNot Nothing Then
                If s.Length > 0 Then
                    ' Every digit and space is removed, so any leftover character means the string
                    ' is not purely numeric: "12 3" gives True and "12a" gives False.
                    T = s.Replace("0", "")
                    T = T.Replace("1", "")
                    T = T.Replace("2", "")
                    T = T.Replace("3", "")
                    T = T.Replace("4", "")
                    T = T.Replace("5", "")
                    T = T.Replace("6", "")
                    T = T.Replace("7", "")
                    T = T.Replace("8", "")
                    T = T.Replace("9", "")
                    T = T.Replace(" ", "")
                End If
                ' An empty string skips the replacements, so T stays "" and "" gives True; Nothing
                ' gives False.
                If T.Length = 0 Then ThisBool = True
            End If
            AllNumbersOrSpaces = ThisBool
        Catch ex As Exception
            MsgBox("Error checking for all spaces or specs " & ex.Message)
        End Try
    End Function
    Public Function NeedBrackets(ByVal S As String) As Boolean
        Dim ThisBool As Boolean
        Try
            ThisBool = False
            ' Tests run in sequence and stop at the first True, because each later test runs only
            ' while ThisBool is still False.
            ThisBool = HasSpaces(S)
            ' Because AllNumbersOrSpaces treats "" as True, an empty name is reported as needing
            ' brackets.
            If Not ThisBool Then ThisBool = AllNumbersOrSpaces(S)
            If Not ThisBool Then ThisBool = StartsWithANumber(S)
            If Not ThisBool Then ThisBool = HasDash(S)
            If Not ThisBool Then
                ' For AS400 and iSeries connection types this branch is empty, so a '#' by itself
                ' never forces brackets there: "Order#" gives False on those types and True on all
                ' others.
                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.AS400 Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Or ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesNET Then
                Else
                    ThisBool = HasPound(S)
                End If
            End If
            ' Nothing passes every test and gives False; on an exception a message box is shown
            ' and False is returned.
            NeedBrackets = ThisBool
        Catch ex As Exception
            MsgBox("Error checking for all spaces or specs " & ex.Message)
        End Try
    End Function


End Module
