' Shows a details-mode list of the .EDQ query files in one folder, reading each file's
' description, connection and last editor through GlobalVariables.XMLToTmpQuery. ShowFiles must
' run first, because it stores the folder that item activation and mouse-up later join with item
' names to build full paths. Mouse-up copies the selection into GlobalVariables fields for other
' code to read, while activation raises Item_DoubleClick with the full path. Column clicks flip
' the sort order and install a ListViewItemComparer for the clicked column.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Friend Class FileListView : Inherits ListView

    ''' <summary>
    ''' Folder last passed to ShowFiles; joined with item text to form the paths given out by the
    ''' event and the selection globals.
    ''' </summary>
    Private strDirectory As String
    ''' <summary>
    ''' Set by GetFieldsFromFile and read straight after it in ShowFiles, so each row gets the
    ''' connection name of the file just read.
    ''' </summary>
    Private connectionName As String
    Public Event Item_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs, ByVal selectedFile As String)
    Public Event RefreshFiles(ByVal strDirectory As String)

    Private sortColumn As Integer = -1

    ''' <summary>
    ''' Raises Item_DoubleClick for each selected file.
    ''' </summary>
    Protected Overloads Overrides Sub OnItemActivate(ByVal ea As System.EventArgs)

        MyBase.OnItemActivate(ea)

        ' With MultiSelect off this normally gives at most one path, but each selected item raises
        ' its own event.
        For Each item As System.Windows.Forms.ListViewItem In SelectedItems 'Handles multi select code
            RaiseEvent Item_DoubleClick(Nothing, Nothing, System.IO.Path.Combine(strDirectory, item.Text))
        Next
    End Sub

    Public Sub New()
        DoubleBuffered = True
        View = View.Details

        AddHandler ColumnClick, AddressOf ListView_ColumnClick

        Dim ilist As New ImageList
        With ilist.Images
            .Add(My.Resources.Book)
            .Add(My.Resources.Book_open)
        End With

        SmallImageList = ilist
        LargeImageList = ilist
        FullRowSelect = True
        MultiSelect = False

        With Columns
            .Add("Name", 200, HorizontalAlignment.Left)
            .Add("Description", 100, HorizontalAlignment.Left)
            .Add("Connection", 80, HorizontalAlignment.Left)
            .Add("Size", 60, HorizontalAlignment.Right)
            .Add("Modified", 100, HorizontalAlignment.Left)
            .Add("ModifiedBy", 75, HorizontalAlignment.Left)
        End With

        Sorting = System.Windows.Forms.SortOrder.Ascending
    End Sub

    ''' <summary>
    ''' Reads the folder and lists its query files
    ''' </summary>
    Public Sub ShowFiles(ByVal strDirectory As String)
        Dim fi() As FileInfo
        Cursor.Current = Cursors.WaitCursor

        Me.strDirectory = strDirectory
        Items.Clear()
        Dim dir As New System.IO.DirectoryInfo(strDirectory)
        Try
            ' If the folder can't be read, the method returns with the list already cleared.
            fi = dir.GetFiles()
        Catch
            Exit Sub
        End Try

        Dim modifiedby As String
        Dim description As String

        'Add items to the list view control
        BeginUpdate()
        Dim eachFile As FileInfo
        For Each eachFile In fi
            'Only add the query files
            Dim item As New System.Windows.Forms.ListViewItem(eachFile.Name)
            ' The extension is upper-cased, so 'Report.edq' and 'Report.EDQ' both match; all other
            ' files are skipped.
            Select Case System.IO.Path.GetExtension(eachFile.Name).ToUpper
                Case ".EDQ"
                    ' Must run before the subitems are added, because it fills description,
                    ' modifiedby and the connectionName field used below.
                    GetFieldsFromFile(eachFile.FullName, description, modifiedby)

                    item.ImageIndex = 0
                    item.SubItems.Add(description)
                    item.SubItems.Add(connectionName)
                    ' Length with group separators: 12345 bytes shows as 12,345 in a culture that
                    ' groups with commas.
                    item.SubItems.Add(eachFile.Length.ToString("N0"))
                    item.SubItems.Add(eachFile.LastWriteTime.ToString)
                    item.SubItems.Add(modifiedby)
                    Items.Add(item)
            End Select
        Next
        EndUpdate()

        Cursor = Cursors.Default
    End Sub

    Private Sub GetFieldsFromFile(ByVal filename As String, ByRef description As String, ByRef modifiedby As String)
        If filename <> "" Then
            Dim ofile = New QDQuery
            ofile = GlobalVariables.XMLToTmpQuery(filename)
            description = ofile.QueryDescription
            modifiedby = ofile.modifiedby
            connectionName = ofile.ThisConnectionName
        End If
    End Sub

    ''' <summary>
    ''' Each header click flips one shared order, so a newly clicked column sorts opposite to the
    ''' previous sort rather than always ascending.
    ''' </summary>
    Private Sub ListView_ColumnClick(ByVal sender As Object, _
                               ByVal e As System.Windows.Forms.ColumnClickEventArgs)

        'This part of the code sorts the Listview Column

        sortColumn = e.Column
        'Toggle the sort order
        If Sorting = System.Windows.Forms.SortOrder.Ascending Then
            Sorting = System.Windows.Forms.SortOrder.Descending
        Else
            Sorting = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Set the sorter to manually sort

        Me.ListViewItemSorter = New ListViewItemComparer(e.Column, Sorting)
    End Sub

    Private Sub FileListView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim countMulti As Integer = 0
        ' Sized to the selection count; with nothing selected the upper bound is -1 and the array
        ' is empty. The single-path fields end up holding the last item in the loop.
        ReDim GlobalVariables.QuerySelection_Multi(SelectedItems.Count - 1)

        For Each item As System.Windows.Forms.ListViewItem In SelectedItems 'Handles multi select code
            GlobalVariables.QuerySelection = System.IO.Path.Combine(strDirectory, item.Text)
            ' The folder part is everything before the last backslash of the combined path.
            GlobalVariables.QuerySelection_Path = GlobalVariables.QuerySelection.Substring(0, GlobalVariables.QuerySelection.LastIndexOf("\"))
            GlobalVariables.QuerySelection_Name = item.Text
            GlobalVariables.QuerySelection_Multi(countMulti) = GlobalVariables.QuerySelection
            countMulti += 1
        Next
    End Sub
End Class
