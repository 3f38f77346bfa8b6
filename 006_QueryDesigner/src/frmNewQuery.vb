' Lets the user name a query and pick a saved database connection, then hands the choice to the
' rest of the program through shared GlobalVariables state. On load the list box is filled from
' the connections file, and selecting an item records its ID in tempID. OK or a double-click runs
' OKExecute, which checks the name and selection and copies the chosen connection into
' ThisConnection and OriginalConnection. For prompting connections it shows a login dialog, and it
' saves library and host names to the INI settings. When starting a new query it also creates
' ThisQuery from the text boxes before closing.
Imports System
Imports System.Data.OleDb

Imports System.Windows
Imports System.ComponentModel
Imports System.Management
Public Class frmNewQuery

    ''' <summary>
    ''' cEnableName False locks the name box and shows cQName in it. cStartNewQuery decides whether
    ''' Load clears the current connection and whether OK creates a new QDQuery.
    ''' </summary>
    Public Sub New(Optional ByVal cEnableName As Boolean = True, Optional ByVal cQName As String = "", Optional ByVal cStartNewQuery As Boolean = True)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        EnableName = cEnableName
        QName = cQName
        StartNewQuery = cStartNewQuery
    End Sub

    ''' <summary>
    ''' Holds the ID of the last selected connection and keeps its old value if SelectedItem becomes
    ''' Nothing.
    ''' </summary>
    Private tempID As String
    Private EnableName As Boolean
    Private StartNewQuery As Boolean
    Private QName As String

    Private Sub btn_NewConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NewConnection.Click
        Dim fr As New ED_Connections.frmConnections()

        ' The dialog is modal, so the list is rebuilt only after it closes and then shows any
        ' connections added or changed there.
        fr.ShowDialog()
        LoadLBWithConnections()
    End Sub

    Private Sub LoadLBWithConnections()
        Dim loopcount As Integer
        ' Reads the connections file again on every call, so the list reflects what is on disk
        ' rather than earlier in-memory state.
        GlobalVariables.XMLToConnections(GlobalVariables.gConnectionsFile)

        lb_Connections.Items.Clear()

        ' Connections is Nothing when there are none, and the list box is then left empty.
        If Not GlobalVariables.TheseConnections.Connections Is Nothing Then
            For loopcount = 0 To GlobalVariables.TheseConnections.Connections.GetUpperBound(0)
                ' While gImportingNew is set, entries of any database type other than AS400 are
                ' left out of the list.
                If GlobalVariables.gImportingNew Then
                    If GlobalVariables.TheseConnections.Connections(loopcount).DatabaseType = cDataConnections.cDatabaseType.AS400 Then
                        lb_Connections.Items.Add(GlobalVariables.TheseConnections.Connections(loopcount))
                    End If
                Else
                    lb_Connections.Items.Add(GlobalVariables.TheseConnections.Connections(loopcount))
                End If

            Next
            ' Sorting is switched on after all items are added, so the list order does not follow
            ' the array order.
            lb_Connections.Sorted = True
        End If
    End Sub

    Private Sub lb_Connections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb_Connections.SelectedIndexChanged
        Dim tempconnect As cDataConnections.cDataConnection

        ' Assigns the selected Object to a typed variable, which needs late binding, and is
        ' Nothing when the selection is cleared.
        tempconnect = lb_Connections.SelectedItem
        If Not tempconnect Is Nothing Then tempID = tempconnect.ID

    End Sub

    Private Sub OKExecute()
        Dim temp As Integer
        ' An empty name is checked before the selection, and each failure shows a message and
        ' leaves the form open.
        If txtQueryName.Text.Length = 0 Then
            MsgBox("A name is required for this query")
            txtQueryName.Focus()
        ElseIf lb_Connections.SelectedIndex = -1 Then
            MsgBox("Please Select a Connection from the List", , "No Connection Selected")

        Else
            GlobalVariables.ThisConnectionID = tempID
            ' Maps tempID back to an array index so the same entry feeds ThisConnection,
            ' OriginalConnection and gOrigCnStr.
            temp = GlobalVariables.TheseConnections.IndexFromID(tempID)
            GlobalVariables.ThisConnection = New cDataConnections.cDataConnection()

            GlobalVariables.ThisConnection = GlobalVariables.TheseConnections.Connections(temp)
            GlobalVariables.OriginalConnection = New cDataConnections.cDataConnection()
            GlobalVariables.OriginalConnection = GlobalVariables.TheseConnections.Connections(temp)
            ' Takes the connection string before the login dialog runs, so later edits to server
            ' or library fields do not change it.
            GlobalVariables.gOrigCnStr = GlobalVariables.TheseConnections.Connections(temp).ConnectionString("")
            ' Set before any prompt and tested afterwards to decide whether the form closes.
            GlobalVariables.ValidLogin = True
            If GlobalVariables.ThisConnection.Prompt Then
                ' AS400, CoreLab_Oracle and SQLServer run the same steps: the library comes from
                ' the INI, a blank server takes the INI host, AS400Login is shown, and changed
                ' values are written back. Other types get no dialog.
                Select Case GlobalVariables.ThisConnection.DatabaseType
                    Case cDataConnections.cDatabaseType.AS400
                        GlobalVariables.ThisConnection.LibaryName = GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName
                        If GlobalVariables.ThisConnection.ServerName = "" Then GlobalVariables.ThisConnection.ServerName = GlobalVariables.ExqlINI.iSeriesPromptHostName
                        Dim AS400LoginDialog As New AS400Login
                        AS400LoginDialog.ShowDialog()
                        ' Compared after the dialog returns, so the INI is saved only when the
                        ' library was edited.
                        If Not GlobalVariables.ThisConnection.LibaryName = GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName Then
                            GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName = GlobalVariables.ThisConnection.LibaryName
                            GlobalVariables.ExqlINI.SaveINI()
                        End If
                        ' The host is saved separately, so editing both fields saves the INI
                        ' twice.
                        If Not GlobalVariables.ThisConnection.ServerName = GlobalVariables.ExqlINI.iSeriesPromptHostName Then
                            GlobalVariables.ExqlINI.iSeriesPromptHostName = GlobalVariables.ThisConnection.ServerName
                            GlobalVariables.ExqlINI.SaveINI()
                        End If
                    Case cDataConnections.cDatabaseType.CoreLab_Oracle
                        GlobalVariables.ThisConnection.LibaryName = GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName
                        If GlobalVariables.ThisConnection.ServerName = "" Then GlobalVariables.ThisConnection.ServerName = GlobalVariables.ExqlINI.iSeriesPromptHostName
                        Dim AS400LoginDialog As New AS400Login
                        AS400LoginDialog.ShowDialog()
                        If Not GlobalVariables.ThisConnection.LibaryName = GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName Then
                            GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName = GlobalVariables.ThisConnection.LibaryName
                            GlobalVariables.ExqlINI.SaveINI()
                        End If
                        If Not GlobalVariables.ThisConnection.ServerName = GlobalVariables.ExqlINI.iSeriesPromptHostName Then
                            GlobalVariables.ExqlINI.iSeriesPromptHostName = GlobalVariables.ThisConnection.ServerName
                            GlobalVariables.ExqlINI.SaveINI()
                        End If
                    Case cDataConnections.cDatabaseType.SQLServer
                        GlobalVariables.ThisConnection.LibaryName = GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName
                        If GlobalVariables.ThisConnection.ServerName = "" Then GlobalVariables.ThisConnection.ServerName = GlobalVariables.ExqlINI.iSeriesPromptHostName
                        Dim AS400LoginDialog As New AS400Login
                        AS400LoginDialog.ShowDialog()
                        If Not GlobalVariables.ThisConnection.LibaryName = GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName Then
                            GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName = GlobalVariables.ThisConnection.LibaryName
                            GlobalVariables.ExqlINI.SaveINI()
                        End If
                        If Not GlobalVariables.ThisConnection.ServerName = GlobalVariables.ExqlINI.iSeriesPromptHostName Then
                            GlobalVariables.ExqlINI.iSeriesPromptHostName = GlobalVariables.ThisConnection.ServerName
                            GlobalVariables.ExqlINI.SaveINI()
                        End If
                End Select
            Else
                'If this is an AS400, make sure that the proper library gets stored.
                GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName = GlobalVariables.ThisConnection.LibaryName
                ' Connections that do not prompt always overwrite the INI library with their own
                ' value and save it.
                GlobalVariables.ExqlINI.SaveINI()

            End If
            ' If ValidLogin is False here, the form stays open with the connection globals already
            ' changed.
            If GlobalVariables.ValidLogin Then
                If StartNewQuery Then
                    ' Replaces any previous ThisQuery and copies the description into both the
                    ' query and TempNewQueryDescription.
                    GlobalVariables.ThisQuery = New QDQuery
                    GlobalVariables.ThisQuery.QueryTitle = txtQueryName.Text
                    GlobalVariables.ThisQuery.QueryDescription = txt_QueryDescription.Text
                    GlobalVariables.TempNewQueryDescription = txt_QueryDescription.Text
                    Me.Close()
                Else
                    ' Without a new query, ThisQuery is left untouched and only the connection
                    ' globals set above change.
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        OKExecute()
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' Leaves the connection globals as Load left them and only raises the shared
        ' CancelFunction flag.
        GlobalVariables.CancelFunction = True
        Me.Close()
    End Sub

    Private Sub frmNewQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadLBWithConnections()
        ' Cleared first, then replaced by QName when EnableName is False.
        txtQueryName.Text = ""
        txtQueryName.Focus()
        If StartNewQuery Then
            ' Clearing the current connection only for new queries means an existing query keeps
            ' its connection unless OK replaces it.
            GlobalVariables.ThisConnectionID = ""
            GlobalVariables.ThisConnection = Nothing
        End If
        If Not EnableName Then
            txtQueryName.Enabled = False
            txtQueryName.Text = QName
        End If
        ' Reset so a description from an earlier use of the dialog cannot carry over.
        GlobalVariables.TempNewQueryDescription = ""
    End Sub

    Private Sub lb_Connections_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lb_Connections.DoubleClick
        ' A double-click runs the same checks and steps as the OK button.
        OKExecute()

    End Sub
End Class
