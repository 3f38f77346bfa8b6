' Shows a comma-separated list of items so the user can pick one, and writes the pick into
' SelectedAdhoc of the frmQueryResultsV2 passed to the constructor. Selitems must be set before
' the form loads. Double-click or OK with a selection stores the item and closes the form, while
' Cancel closes without storing. When there is only one item, it is stored and the form closes
' without asking.
Imports IXTADORActions
Imports ixtadorComObj
Imports Microsoft.Office.Interop


Namespace JalveMex
Public Class frm_SelectAdHoc
    Public Selitems As String
    Dim frm As frmQueryResultsV2

    Public Sub New(ByRef cfrm As frmQueryResultsV2)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        frm = cfrm
    End Sub

    Private Sub SelectAdHoc()

        frm.SelectedAdhoc = ListBox1.SelectedItem
        Me.Close()

    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_dblclick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex > -1 Then
            SelectAdHoc()
        End If
    End Sub

    Private Sub btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ok.Click
        If ListBox1.SelectedIndex > -1 Then
            SelectAdHoc()
        End If
    End Sub

    Private Sub frm_SelectAdHoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sa() As String
        Dim lpcnt As Integer

        ListBox1.Items.Clear()
        ' A trailing comma is dropped so Split gives no empty last entry; for example "a,b," lists
        ' a and b.
        If Selitems.EndsWith(",") Then
            Selitems = Selitems.Substring(0, Selitems.Length - 1)
        End If
        sa = Selitems.Split(",")

        For lpcnt = 0 To sa.GetUpperBound(0)
            ListBox1.Items.Add(sa(lpcnt))
        Next

        If sa.GetUpperBound(0) = 0 Then
            frm.SelectedAdhoc = sa(0)
            Me.Hide()
            Application.DoEvents()
            Me.Close()
            Application.DoEvents()
        Else

        End If

    End Sub
End Class
End Namespace
