' Lists the names of connections in GlobalDefResults.AllConnectionsCollection whose database type
' text equals the type given to the constructor. The user's pick goes into
' GlobalDefResults.SelectedConnectionForQuery. Loading clears that shared value first, so closing
' without a choice leaves it empty. The New button opens a connections editor created by COM name,
' reloads the connections and reruns the load handler to refresh the list.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Namespace JalveMex
Public Class frm_SelectConnection

    Public conntype As String
    Private Sub frm_SelectConnection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim c As New cDataConnections.cDataConnection
        GlobalDefResults.SelectedConnectionForQuery = ""
        Me.lb_Connections.Items.Clear()
        With Me.lb_Connections
            .BeginUpdate()
            For Each c In GlobalDefResults.AllConnectionsCollection.Connections
                If c.DatabaseType.ToString = conntype Then
                    Me.lb_Connections.Items.Add(c.Name)
                End If
            Next
            .EndUpdate()
            .UnSelectAll()
        End With
    End Sub

    Private Sub lb_Connections_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lb_Connections.DoubleClick
        ' With nothing selected, SelectedItem is Nothing and that is stored.
        GlobalDefResults.SelectedConnectionForQuery = lb_Connections.SelectedItem
        Me.Close()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        GlobalDefResults.SelectedConnectionForQuery = lb_Connections.SelectedItem
        Me.Close()
    End Sub

    Public Sub New(ByVal ConnectionType As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        conntype = ConnectionType
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim ea As EXQLAction
        Dim cs As Object = CreateObject("ED_Connections.frmConnections")
        cs.ShowDialog(Me)
        cs.Dispose()
        ea = New EXQLAction
        ea.ReloadConnections()
        ' Rerunning the load handler also clears SelectedConnectionForQuery and the selection.
        frm_SelectConnection_Load(Nothing, Nothing)
    End Sub

End Class
End Namespace
