' Saves, loads, removes and restores column layouts of the results grid, and also handles
' autosizing, summed footers and showing or hiding the side panel. Layouts are files in
' LayoutRoot\CurrentDetailQueryName: each named layout is Name.lay, and a Default_Name.lay copy
' marks the default. FillLayoutList rebuilds cmbLayouts from the non-default files and reselects
' the name kept in cmbLayouts.Tag. LoadDefaultLayout applies the first Default_ file in the folder
' listing. While bLoading is True, cmbLayouts_SelectedIndexChanged does nothing, so the combo can
' be filled or renamed in code without reloading a layout.
Imports System.Data.SqlClient
Imports C1.Win.C1TrueDBGrid
Imports JalveMex.GlobalDefResults
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports DevExpress.Utils
Imports System.Windows.Forms
Imports System.Drawing

Namespace JalveMex
Partial Public Class frmQueryResultsV2
    Inherits System.Windows.Forms.Form

#Region "Main Form Window"
    ''' <summary>
    ''' Releases the data table, grid and reader references as the form closes, then disposes the
    ''' form itself. GC.GetGeneration is read while thisDT still refers to the table, so the
    ''' collection runs up to that table's generation.
    ''' </summary>
    Private Sub frmQueryResultsV2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Me.Cursor = Cursors.Default

        If thisDT IsNot Nothing Then
            thisDT.Dispose()
            GC.Collect(GC.GetGeneration(thisDT))
        End If
        If DataGrid1 IsNot Nothing Then DataGrid1.Dispose()
        thisDT = Nothing
        ThisDataSet = Nothing
        SQLReader = Nothing
        MyBase.Dispose(True)
    End Sub
#End Region

    Private Sub cboGridView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sizes each display column of the first split to its content. DoEvents after each column lets
    ''' the form repaint while a wide grid is worked through.
    ''' </summary>
    Private Sub btn_Autosize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Autosize.Click
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        For i As Integer = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
            DataGrid1.Splits(0).DisplayColumns(i).AutoSize()
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Applies the saved frm.HideNavPanel state. When hidden, the panel is 5 px wide and the grid
    ''' starts at x=5 with width Me.Width-23. When shown, the panel is 155 px and the grid starts at
    ''' x=165 with width Me.Width-185. For a 1000 px form the grid is 977 or 815 px wide. The button
    ''' text shows the direction of the next toggle.
    ''' </summary>
    Private Sub SetNavPanel()
        Dim loc As Point
        If frm.HideNavPanel Then
            btn_HideShow.Text = ">>>"
            loc.X = 5
            loc.Y = 30

            NavBarControl1.Width = 5
            DataGrid1.Location = loc
            Dim s As Size
            s = DataGrid1.Size
            s.Width = Me.Width - 23
            DataGrid1.Size = s
        Else

            btn_HideShow.Text = "<<<"
            loc.X = 165
            loc.Y = 30
            NavBarControl1.Width = 155
            DataGrid1.Location = loc
            Dim s As Size
            s = DataGrid1.Size
            s.Width = Me.Width - 185
            DataGrid1.Size = s
        End If
    End Sub

    ''' <summary>
    ''' Uses the panel's current width as the toggle state: exactly 155 means shown, and any other
    ''' width leads to the expand branch. The geometry must match SetNavPanel. The new state is
    ''' stored in frm.HideNavPanel so SetNavPanel can apply it again later.
    ''' </summary>
    Private Sub btn_HideShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_HideShow.Click

        Dim loc As Point

        If NavBarControl1.Width = 155 Then
            btn_HideShow.Text = ">>>"
            loc.X = 5
            loc.Y = 30
            NavBarControl1.Width = 5
            DataGrid1.Location = loc
            Dim s As Size
            s = DataGrid1.Size
            s.Width = Me.Width - 23
            DataGrid1.Size = s
            frm.HideNavPanel = True
        Else
            btn_HideShow.Text = "<<<"
            loc.X = 165
            loc.Y = 30
            NavBarControl1.Width = 155
            DataGrid1.Location = loc
            Dim s As Size
            s = DataGrid1.Size
            s.Width = Me.Width - 185
            DataGrid1.Size = s
            frm.HideNavPanel = False
        End If
    End Sub

    Private Sub frmQueryResultsV2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The container keeps a fixed 420 px less than the form height; for example, a 900 px form
        ' gives a 480 px container.
        NavBarGroupControlContainer4.Height = Me.Height - 420
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Sums column i of thisDT into footer i of the grid and skips DBNull cells. DoubleResult is
    ''' reset per column, so each footer holds only its own column's total.
    ''' </summary>
    Private Sub SetFootersToSum()
        Dim DoubleResult As Double


        For i As Integer = 0 To thisDT.Columns.Count - 1
            DoubleResult = 0
            Try
                For j As Integer = 0 To thisDT.Rows.Count - 1
                    ' A non-numeric cell throws here. The catch then skips the whole
                    ' column and leaves its footer unchanged. Column i of thisDT is assumed to be
                    ' column i of the grid.
                    If Not IsDBNull(thisDT.Rows(j)(i)) Then DoubleResult += thisDT.Rows(j)(i)
                Next

                ' The positive section gives 1234.5 as "1,234.5" and 0 as "0". The negative
                ' section gives -1234.567 as "(1,234.57)".
                DataGrid1.Columns(i).FooterText = Format(DoubleResult, "#,##0.##;(#,##0.##)")
            Catch

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Puts the label "Avg" in every grid footer; no column values are read.
    ''' </summary>
    Private Sub SetFootersToAvg()
        For i As Integer = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).FooterText = "Avg"
        Next

    End Sub
    Private Sub SetFootersToNone()
        For i As Integer = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).FooterText = ""
        Next

    End Sub

    ''' <summary>
    ''' The button caption is the toggle state. "Sum Footers" computes the sums and switches the
    ''' caption to "Remove Footers"; any other caption clears the footers and switches back.
    ''' </summary>
    Private Sub sb_Footers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Footers.Click
        If sb_Footers.Text = "Sum Footers" Then
            SetFootersToSum()
            sb_Footers.Text = "Remove Footers"

        Else
            SetFootersToNone()
            sb_Footers.Text = "Sum Footers"

        End If
    End Sub

    Private Sub btnSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLayout.Click
        ' Stays True through the renames and list refill below, so the combo changes do not
        ' trigger LoadLayout; it is set back to False on every exit.
        bLoading = True
        Dim NewName As String = ""
        Dim bSetDefault As Boolean = False
        ' An empty combo prompts for a new name. A non-empty combo asks whether to overwrite that
        ' name, and answering No prompts for a new one. An empty answer to either prompt ends the
        ' save with nothing written.
        If cmbLayouts.Text.Trim = "" Then
            NewName = InputBox("Enter new layout name")
            If NewName = "" Then
                bLoading = False
                Exit Sub
            End If
            cmbLayouts.Text = NewName
            If MsgBox("Set this layout as the default layout for this query?", MsgBoxStyle.YesNo, "Set default") = MsgBoxResult.Yes Then
                bSetDefault = True
            Else
                bSetDefault = False
            End If
        ElseIf cmbLayouts.Text.Trim <> "" Then
            'ask overwrite or create new
            If MsgBox("Overwrite layout " & cmbLayouts.Text.Trim & "?", MsgBoxStyle.YesNo, "Overwrite or Create New") = MsgBoxResult.No Then
                'create new
                NewName = InputBox("Enter new layout name")
                If NewName = "" Then
                    bLoading = False
                    Exit Sub
                End If
                cmbLayouts.Text = NewName
            End If
            NewName = cmbLayouts.Text
            If MsgBox("Set this layout as the default layout for this query?", MsgBoxStyle.YesNo, "Set default") = MsgBoxResult.Yes Then
                bSetDefault = True
            Else
                bSetDefault = False
            End If
        End If
        If bSetDefault Then
            ' All existing Default_ files are removed before the new one is written, so after a
            ' successful save the folder holds only one default.
            DeleteAllDefaultFiles()
        End If
        If NewName.Trim <> "" Then
            Me.Cursor = Cursors.WaitCursor
            ' Filter text is cleared on every column, so the grid is unfiltered when its layout is
            ' written.
            For i As Integer = 0 To DataGrid1.Columns.Count - 1
                If DataGrid1.Columns(i).FilterText <> "" Then DataGrid1.Columns(i).FilterText = ""
            Next
            ' For query Sales and name Wide, the files are LayoutRoot\Sales\Wide.lay and
            ' LayoutRoot\Sales\Default_Wide.lay.
            Dim Folder As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
            Dim FileName As String = Folder & "\" & NewName.Trim & ".lay"
            Dim DefaultFileName As String = Folder & "\Default_" & NewName.Trim & ".lay"
            Try
                If Not Directory.Exists(Folder) Then Directory.CreateDirectory(Folder)
                ' Any existing file of that name is deleted first, so the new layout replaces it.
                If File.Exists(FileName) Then File.Delete(FileName)
                DataGrid1.SaveLayout(FileName)
                If bSetDefault Then
                    ' A failure writing the default copy is swallowed; the named layout is still
                    ' saved and reported.
                    Try
                        If File.Exists(DefaultFileName) Then File.Delete(DefaultFileName)
                        DataGrid1.SaveLayout(DefaultFileName)
                    Catch ex As Exception
                    End Try
                End If


                ' Tag is set before the refill so FillLayoutList reselects the saved name in the
                ' new list.
                cmbLayouts.Tag = NewName
                FillLayoutList()
                MsgBox("Layout saved at: " & FileName, MsgBoxStyle.Information, "Layout Saved")
            Catch ex As Exception
                MessageBox.Show("Error encountered trying to save the grid layout to " & ControlChars.NewLine & FileName & ControlChars.NewLine & "Error Message: " & ex.Message)
            End Try
            Me.Cursor = Cursors.Default
        End If
        bLoading = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Deletes both the named file and its Default_ copy, and shows a message only for a file that
    ''' existed. Clearing Tag before the refill leaves no layout selected.
    ''' </summary>
    Private Sub btnRemoveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveLayout.Click
        bLoading = True
        If cmbLayouts.Text.Trim <> "" Then
            Dim Folder As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
            Dim FileName As String = Folder & "\" & cmbLayouts.Text.Trim & ".lay"
            Dim DefaultFileName As String = Folder & "\Default_" & cmbLayouts.Text.Trim & ".lay"
            Try

                If File.Exists(FileName) Then
                    File.Delete(FileName)
                    MsgBox("Layout removed! ", MsgBoxStyle.Critical, "Layout removed")
                End If
                If File.Exists(DefaultFileName) Then
                    File.Delete(DefaultFileName)
                    MsgBox("Default layout removed! ", MsgBoxStyle.Critical, "Default Layout removed")
                End If
                cmbLayouts.Tag = ""
                FillLayoutList()
                cmbLayouts.SelectedIndex = -1
                Me.Cursor = Cursors.WaitCursor
                DataGrid1.ResumeLayout()
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                MessageBox.Show("Error encountered trying to remove the grid layout " & FileName & "Error Message: " & ex.Message)
            End Try
        End If
        bLoading = False
    End Sub

    Private Sub cmbLayouts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLayouts.SelectedIndexChanged
        ' Applies a layout only when the selection comes from the user; code-driven changes happen
        ' while bLoading is True.
        If bLoading Then Exit Sub
        LoadLayout(cmbLayouts.Text)
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Clears all column filters, then loads LayoutName.lay from the current query's folder. A
    ''' failure is shown in a message box and leaves the grid as it was.
    ''' </summary>
    Sub LoadLayout(ByVal LayoutName As String)

        Application.DoEvents()
        Dim Folder As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
        Dim FileName As String = Folder & "\" & LayoutName & ".lay"
        Dim DefaultFileName As String = Folder & "\Default_" & LayoutName & ".lay"
        Try

            For i As Integer = 0 To DataGrid1.Columns.Count - 1
                If DataGrid1.Columns(i).FilterText <> "" Then DataGrid1.Columns(i).FilterText = ""
            Next
            DataGrid1.LoadLayout(FileName)
        Catch ex As Exception
            MessageBox.Show("Error encountered trying to load the grid layout from " & FileName & "Error Message: " & ex.Message)
        End Try
        ' Tag records the combo text even when the load failed, so a later FillLayoutList
        ' reselects this name.
        cmbLayouts.Tag = cmbLayouts.Text

    End Sub
    ''' <summary>
    ''' Deletes every .lay file in the query folder whose name, taken after the last separator,
    ''' begins with "Default_". An error stops the remaining deletions and is only written to the
    ''' error log.
    ''' </summary>
    Public Sub DeleteAllDefaultFiles()
        Dim strAry() As String
        Dim Folder As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
        Try

            If Directory.Exists(Folder) Then
                strAry = Directory.GetFiles(Folder, "*.lay")
                For Each strFound As String In strAry
                    Dim bPos As Integer = strFound.LastIndexOf(Path.DirectorySeparatorChar)
                    Dim filename As String = strFound.Substring(bPos + 1).Replace(".lay", "")
                    If filename.StartsWith("Default_") Then
                        File.Delete(strFound)
                    End If
                Next
            End If

        Catch ex As Exception
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in DeleteAllDefaultFiles ", Diagnostics.TraceEventType.Information)
        End Try

    End Sub
    ''' <summary>
    ''' Applies the first Default_ file in the folder listing, shows its plain name in the combo and
    ''' turns btn_NativeView red. For Default_Wide.lay, LayoutName is "Default_Wide" while Tag and
    ''' the combo text become "Wide". When no Default_ file exists, Tag and the grid are left
    ''' untouched.
    ''' </summary>
    Public Sub LoadDefaultLayout()
        Dim LayoutName As String = ""
        Dim strAry() As String
        Dim Folder As String
        Try
            Folder = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
            If Directory.Exists(Folder) Then
                strAry = Directory.GetFiles(Folder, "*.lay")
                For Each strFound As String In strAry
                    Dim bPos As Integer = strFound.LastIndexOf(Path.DirectorySeparatorChar)
                    Dim filename As String = Path.GetFileNameWithoutExtension(strFound)
                    If filename.StartsWith("Default_") Then
                        LayoutName = filename
                        cmbLayouts.Tag = filename.Replace("Default_", "")
                        cmbLayouts.Text = cmbLayouts.Tag
                        Exit For
                    End If
                Next
                If LayoutName <> "" Then

                    Dim FileName As String = Folder & "\" & LayoutName & ".lay"
                    Try
                        For i As Integer = 0 To DataGrid1.Columns.Count - 1
                            If DataGrid1.Columns(i).FilterText <> "" Then DataGrid1.Columns(i).FilterText = ""
                        Next
                        DataGrid1.LoadLayout(FileName)
                        ' Runs only when LoadLayout returned without an exception.
                        btn_NativeView.Appearance.ForeColor = Color.Red
                    Catch ex As Exception
                        MessageBox.Show("Error encountered trying to load the grid layout from " & FileName & "Error Message: " & ex.Message)
                    End Try

                End If
            End If
        Catch ex As Exception
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Error loading default layout " & ex.Message, Diagnostics.TraceEventType.Information)
        End Try
    End Sub

    Private Sub btnRestoreDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreDefault.Click
        Dim prevTag As Object = cmbLayouts.Tag
        ' Tag is cleared first, so if it is set afterwards, LoadDefaultLayout must have found a
        ' default file.
        cmbLayouts.Tag = Nothing
        LoadDefaultLayout()
        ' When no Default_ file exists, Tag is not set by LoadDefaultLayout, so the previous
        ' Tag is put back and the message is shown.
        If cmbLayouts.Tag Is Nothing Then
            cmbLayouts.Tag = prevTag
            MsgBox("No default layout defined", MsgBoxStyle.Information, "No default available")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds cmbLayouts from the .lay files in the query folder and leaves out Default_ copies,
    ''' so each default shows once under its plain name. If Tag names a listed layout it is
    ''' reselected. A name not in the list gives IndexOf -1, which leaves nothing selected. bLoading
    ''' is held True during the refill and is always False on return, whatever the caller had set.
    ''' </summary>
    Public Sub FillLayoutList()
        Application.DoEvents()
        Dim Folder As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
        bLoading = True
        Try
            ' The text and items are cleared even when the folder does not exist, so a query with
            ' no layouts shows an empty list.
            cmbLayouts.Text = ""
            cmbLayouts.Items.Clear()
            Dim strAry() As String
            If Directory.Exists(Folder) Then
                strAry = Directory.GetFiles(Folder, "*.lay")
                For Each strFound As String In strAry
                    Dim bPos As Integer = strFound.LastIndexOf(Path.DirectorySeparatorChar)
                    Dim filename As String = Path.GetFileNameWithoutExtension(strFound)
                    If Not filename.StartsWith("Default_") Then
                        cmbLayouts.Items.Add(filename)
                    End If
                Next
                If cmbLayouts.Tag IsNot Nothing Then
                    If cmbLayouts.Tag.ToString <> "" Then
                        Dim i As Integer = cmbLayouts.Items.IndexOf(cmbLayouts.Tag.ToString)
                        cmbLayouts.SelectedIndex = i
                    End If
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Error encountered trying to populate the grid layout list from " & Folder & "Error Message: " & ex.Message)
        End Try
        bLoading = False
    End Sub

End Class
End Namespace
