' Shows a dialog that lists the tables available on the current connection and adds the chosen one
' to the shared query object ThisQuery. On load it fills the library combo according to the
' database type and fills the list from ThisQuery.QDAvailTables, calling GetAvailServerTables only
' when that array is Nothing. Changing the library or pressing Refresh fetches the list again
' through GetAvailServerTables after gCurrentLibrary is set, and Refresh first deletes a
' per-connection, per-library text file. Adding builds a qualified name from library and table,
' passes it to ThisQuery.AddTable, and records it in TempTableName and the library in LastLib.
' List items of the form "NAME  (DESC)" are owner-drawn as two columns spaced by TableSpacing, or
' as one right-to-left string.
Option Explicit On 
Imports System.IO
Imports ADODB
Public Class TableSelector
#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' The rtl flag is stored after InitializeComponent and decides in ListBox1_DrawItem whether
    ''' each row is drawn as one right-to-left string or as two columns.
    ''' </summary>
    Public Sub New(ByVal rtl As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        RTLRender = rtl
    End Sub

    ''' <summary>
    ''' Read on every paint of a list row, so changing it takes effect at the next redraw.
    ''' </summary>
    Public RTLRender As Boolean
    ''' <summary>
    ''' The white brush draws the text of selected rows on the highlight background, and the black
    ''' brush draws all other rows.
    ''' </summary>
    Dim BlackBrush As New SolidBrush(Color.Black)
    Dim WhiteBrush As New SolidBrush(Color.White)
    Dim fsize As Single = 8
    Dim Bfont As Font = New Font("Trebuchet MS", fsize, FontStyle.Bold)
    Dim RFont As New Font("Trebuchet MS", fsize, FontStyle.Regular)
    ''' <summary>
    ''' Holds the last upper-cased filter applied by txt_StartsWith_TextChanged. It is compared with
    ''' the raw box text, so only text with no lower-case letters can match it and skip a rebuild.
    ''' Its initial empty value makes an empty box return at once.
    ''' </summary>
    Dim filter As String = ""
    Dim Firsttime As Boolean = False
#End Region

    ''' <summary>
    ''' Sets up the library combo for the connection type, then shows whatever table list ThisQuery
    ''' holds, fetching one only if none is held yet.
    ''' </summary>
    Private Sub TableSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Firsttime = True
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ' Cleared so that closing the dialog without adding anything leaves no table name behind.
        TempTableName = ""
        ' For SAP the tables come from btn_SAPSearch rather than from local filtering, because
        ' TextChanged returns at once for SAP. Making that button the AcceptButton lets Enter run
        ' the search. Name search is on by default.
        If GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SAP Then
            chk_SearchDescription.Enabled = True
            chk_SearchName.Enabled = True
            chk_SearchName.Checked = True
            chk_SearchDescription.Checked = False
            btn_SAPSearch.Visible = True
            ToolTip1.SetToolTip(txt_StartsWith, "Search is Case Sensitive")
            AcceptButton = btn_SAPSearch
        Else
            ' For the other types both boxes are checked but disabled, and they are read only by
            ' the hidden SAP search button.
            chk_SearchDescription.Enabled = False
            chk_SearchName.Enabled = False
            chk_SearchName.Checked = True
            chk_SearchDescription.Checked = True
            btn_SAPSearch.Visible = False
        End If
        ' For iSeries-style and System DSN connections, libraries come from the comma-separated
        ' AllLibaries, each trimmed. For example, "LIBA, LIBB" gives the items "&lib", "LIBA",
        ' "LIBB". The "&lib" placeholder is added and preselected except for SystemDSN, and a
        ' non-empty LastLib overrides the preselection.
        If GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.AS400 Or _
        GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.iSeriesODBC Or _
        GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.iSeriesNET Or _
        GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SystemDSN Then
            Dim LibrariesArray As Array
            Dim j As Integer
            Dim counter As Integer
            cboLibrary.Enabled = True
            cboLibrary.Items.Clear()
            LibrariesArray = GlobalVariables.ThisConnection.AllLibaries.Split(CChar(","))
            If GlobalVariables.ThisConnection.DatabaseType <> CDataConnections.cDatabaseType.SystemDSN Then
                cboLibrary.Text = "&lib"
            End If
            If GlobalVariables.LastLib.Length > 0 Then
                cboLibrary.Text = GlobalVariables.LastLib
            End If
            If GlobalVariables.ThisConnection.DatabaseType <> CDataConnections.cDatabaseType.SystemDSN Then
                cboLibrary.Items.Add("&lib")
            End If
            For counter = 0 To LibrariesArray.GetUpperBound(0)
                cboLibrary.Items.Add(RTrim(LTrim(CStr(LibrariesArray(counter)))))
            Next
        Else
            cboLibrary.Enabled = False
        End If
        ' For SQL Server the combo is rebuilt from "&lib" plus the first column of each catalog
        ' row. Names containing a space or hyphen are bracketed, so "My DB" becomes "[My DB]".
        ' "&PARM01" is appended when the query has parameters.
        If GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SQLServer Then
            Dim tableDT As DataTable
            Dim RowData As DataRow
            Dim database As String
            tableDT = New DataTable
            tableDT = GlobalVariables.GetSQLSeverCatalogs
            cboLibrary.Items.Clear()
            cboLibrary.Items.Add("&lib")
            cboLibrary.Enabled = True
            For Each RowData In tableDT.Rows
                database = CStr(RowData.Item(0))
                If database.IndexOf(" ") >= 0 Or database.IndexOf("-") >= 0 Then
                    database = "[" + database + "]"
                End If
                cboLibrary.Items.Add(RTrim(database))
            Next
            If GlobalVariables.LastLib.Length = 0 Then
                cboLibrary.Text = "&lib"
            Else
                cboLibrary.Text = GlobalVariables.LastLib
            End If
            If Not ThisQuery.ParamCollection Is Nothing Then
                If ThisQuery.ParamCollection.Count > 0 Then
                    cboLibrary.Items.Add("&PARM01")
                End If
            End If
        End If
        ' Set before any table fetch, the same order the library-change and Refresh handlers
        ' follow.
        gCurrentLibrary = cboLibrary.Text
        ' A table list already held by ThisQuery is reused, so reopening the dialog does not fetch
        ' again.
        If ThisQuery.QDAvailTables Is Nothing Then
            Dim statusBox As TextBox = Nothing
            GetAvailServerTables(statusBox)
        End If
        ' SAP is excluded from the message because its list is filled only by the search button.
        If ThisQuery.QDAvailTables Is Nothing Then
            If Not GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SAP Then
                MsgBox("No Tables were found to add")
            End If
        Else
            Dim i As Integer
            Dim numitems As Integer
            ' The count is the upper bound plus one, and item i-1 is added for i from 1 to that
            ' count. For example, with 3 entries indexes 0, 1 and 2 are added. Sorting is off
            ' during the fill and switched on afterwards, so the list is sorted once.
            numitems = ThisQuery.QDAvailTables.GetUpperBound(0) + 1
            ListBox1.BeginUpdate()
            ListBox1.Sorted = False
            ListBox1.Items.Clear()
            For i = 1 To numitems
                ListBox1.Items.Add(ThisQuery.QDAvailTables(i - 1))
            Next
            ListBox1.Sorted = True
            ListBox1.EndUpdate()
            ListBox1.Refresh()
        End If
        Me.Cursor = Cursors.Default
        ' The label counts the whole array, not the items currently shown in the list.
        If Not ThisQuery.QDAvailTables Is Nothing Then
            lbl_NumTables.Text = CStr(ThisQuery.QDAvailTables.GetUpperBound(0) + 1) + " Tables"
        Else
            lbl_NumTables.Text = "0 Tables"
        End If
    End Sub
    ''' <summary>
    ''' Clears TempTableName and sets ContinueAddingTables to False before closing, marking that no
    ''' table was added.
    ''' </summary>
    Private Sub Btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_cancel.Click
        TempTableName = ""
        ContinueAddingTables = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' An empty library adds the bare table name. For SQL Server, "&amp;lib" becomes the connection
    ''' catalog, and any other library is upper-cased. A name already holding a dot gets one
    ''' separator ("SALES" + "dbo.Orders" gives "SALES.dbo.Orders"), while a plain name gets two
    ''' ("SALES..Orders"). Other types always use "LIB.TABLE".
    ''' </summary>
    Private Sub btn_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add.Click
        Dim StrLib As String
        Dim TabName As String
        If ListBox1.SelectedItem Is Nothing Then
            MsgBox("No table was selected", , "Select a table")
        Else
            Me.Cursor = Cursors.WaitCursor
            Me.Hide()
            ' Saved even when empty, and Load ignores an empty LastLib.
            GlobalVariables.LastLib = cboLibrary.Text
            If cboLibrary.Text.Length = 0 Then
                ThisQuery.AddTable(CStr(ListBox1.SelectedItem))
                TempTableName = CStr(ListBox1.SelectedItem)
            Else
                If GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SQLServer Then
                    If cboLibrary.Text.ToUpper = "&LIB" Then
                        StrLib = GlobalVariables.ThisConnection.Catalog
                    Else
                        StrLib = cboLibrary.Text.ToUpper
                    End If
                    TabName = CStr(ListBox1.SelectedItem)
                    If TabName.IndexOf(".") > -1 Then
                        ThisQuery.AddTable(StrLib + "." + CStr(ListBox1.SelectedItem))
                        TempTableName = StrLib + "." + CStr(ListBox1.SelectedItem)
                    Else
                        ThisQuery.AddTable(StrLib + ".." + CStr(ListBox1.SelectedItem))
                        TempTableName = StrLib + ".." + CStr(ListBox1.SelectedItem)
                    End If
                Else
                    ThisQuery.AddTable(cboLibrary.Text + "." + CStr(ListBox1.SelectedItem))
                    TempTableName = cboLibrary.Text + "." + CStr(ListBox1.SelectedItem)
                End If
            End If
            Me.Cursor = Cursors.Default
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Builds the same names as btn_add_Click but with these differences: there is no check for a
    ''' missing selection, any exception from AddTable is swallowed, LastLib is saved only when a
    ''' library is given, and the SQL Server library text keeps its case. The dialog closes in every
    ''' case.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Dim StrLib As String
        Dim TabName As String
        Me.Hide()
        Try

            Me.Cursor = Cursors.WaitCursor
            If cboLibrary.Text.Length = 0 Then
                ThisQuery.AddTable(CStr(ListBox1.SelectedItem))
                TempTableName = CStr(ListBox1.SelectedItem)
            Else
                GlobalVariables.LastLib = cboLibrary.Text
                If GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SQLServer Then
                    If cboLibrary.Text.ToUpper = "&LIB" Then
                        StrLib = GlobalVariables.ThisConnection.Catalog
                    Else
                        StrLib = cboLibrary.Text
                    End If
                    TabName = CStr(ListBox1.SelectedItem)
                    If TabName.IndexOf(".") > -1 Then
                        ThisQuery.AddTable(StrLib + "." + CStr(ListBox1.SelectedItem))
                        TempTableName = StrLib + "." + CStr(ListBox1.SelectedItem)
                    Else
                        ThisQuery.AddTable(StrLib + ".." + CStr(ListBox1.SelectedItem))
                        TempTableName = StrLib + ".." + CStr(ListBox1.SelectedItem)
                    End If
                Else
                    ThisQuery.AddTable(cboLibrary.Text + "." + CStr(ListBox1.SelectedItem))
                    TempTableName = cboLibrary.Text + "." + CStr(ListBox1.SelectedItem)
                End If

            End If

        Catch ex As Exception
        End Try
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub
    ''' <summary>
    ''' Points gCurrentLibrary at the new library, then fetches and shows its tables. Unlike Load,
    ''' it shows the "no tables" message for SAP too.
    ''' </summary>
    Private Sub cboLibrary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLibrary.SelectedIndexChanged
        Dim i As Integer
        Dim numitems As Integer
        ' Sorting stays off while items are added and is switched on after EndUpdate, so the sort
        ' runs once on the full list.
        ListBox1.Sorted = False
        GlobalVariables.gCurrentLibrary = cboLibrary.Text
        TempTableName = ""
        ListBox1.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        Dim statusBox As TextBox = Nothing
        GetAvailServerTables(statusBox)
        If ThisQuery.QDAvailTables Is Nothing Then
            MsgBox("No Tables were found to add")
        Else
            numitems = ThisQuery.QDAvailTables.GetUpperBound(0) + 1
            ListBox1.BeginUpdate()
            ListBox1.Items.Clear()
            For i = 1 To numitems
                ListBox1.Items.Add(ThisQuery.QDAvailTables(i - 1))
            Next
            ListBox1.EndUpdate()
        End If
        Me.Cursor = Cursors.Default
        ListBox1.Sorted = True
        If Not ThisQuery.QDAvailTables Is Nothing Then
            lbl_NumTables.Text = CStr(ThisQuery.QDAvailTables.GetUpperBound(0) + 1) + " Tables"
        Else
            lbl_NumTables.Text = "0 Tables"
        End If
    End Sub

    ''' <summary>
    ''' Each item is split at its first "  (": the name is the part before it, and the description
    ''' starts at the "(" because the index plus 2 skips the two spaces. For example, "T1  (Orders)"
    ''' gives "T1" and "(Orders)". A marker at position 0 or no marker leaves the whole text as the
    ''' name with no description.
    ''' </summary>
    Private Sub ListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem
        e.DrawBackground()

        Dim stf As New StringFormat
        stf.FormatFlags = StringFormatFlags.DirectionRightToLeft
        ' For a selected row with RTLRender off, the description is drawn TableSpacing pixels to
        ' the right and the name is drawn from the left edge across the full width. A name longer
        ' than TableSpacing therefore overlaps the description.
        If (e.State And DrawItemState.Selected) <> 0 Then
            Dim TableN As String
            Dim TableD As String
            Dim strX As String
            TableN = CStr(ListBox1.Items(e.Index))
            TableD = CStr(ListBox1.Items(e.Index))
            If TableN.IndexOf("  (") > 0 Then
                TableN = TableN.Substring(0, TableN.IndexOf("  ("))
                TableD = TableD.Substring(TableD.IndexOf("  (") + 2)
            Else
                TableD = ""
            End If
            strX = TableN + "   " + TableD
            If RTLRender Then
                e.Graphics.DrawString(strX, e.Font, WhiteBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height), stf)
            Else
                e.Graphics.DrawString(TableD, e.Font, WhiteBrush, New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, e.Bounds.Width - TableSpacing, e.Bounds.Height))
                e.Graphics.DrawString(TableN, e.Font, WhiteBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End If
        Else
            ' An index of -1 happens when an empty list is painted, and only the background and
            ' focus rectangle are drawn then.
            If e.Index > -1 Then
                Dim TableN As String
                Dim TableD As String
                Dim strX As String
                TableN = CStr(ListBox1.Items(e.Index))
                TableD = CStr(ListBox1.Items(e.Index))
                If TableN.IndexOf("  (") > 0 Then
                    TableN = TableN.Substring(0, TableN.IndexOf("  ("))
                    TableD = TableD.Substring(TableD.IndexOf("  (") + 2)
                Else
                    TableD = ""
                End If
                strX = TableN + "   " + TableD
                If RTLRender Then
                    e.Graphics.DrawString(strX, e.Font, BlackBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height), stf)
                Else
                    e.Graphics.DrawString(TableD, e.Font, BlackBrush, New RectangleF(e.Bounds.X + TableSpacing, e.Bounds.Y, e.Bounds.Width - TableSpacing, e.Bounds.Height))
                    e.Graphics.DrawString(TableN, e.Font, BlackBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End If
            End If
        End If
        e.DrawFocusRectangle()
    End Sub
    ''' <summary>
    ''' Widens the gap between the name and description columns in 20-pixel steps and repaints so
    ''' the change shows at once.
    ''' </summary>
    Private Sub IncreaseTableSpacing()
        TableSpacing += 20
        ListBox1.Refresh()
    End Sub
    Private Sub DecreaseTableSpacing()
        ' Only a value above 20 is reduced, so from 60 it steps to 40 and then 20 and stops. A
        ' value of 20 or less is left unchanged.
        If TableSpacing > 20 Then
            TableSpacing -= 20
            ListBox1.Refresh()
        End If
    End Sub
    Private Sub btn_SpaceLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SpaceLeft.Click
        DecreaseTableSpacing()
    End Sub

    Private Sub btn_spaceRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_spaceRight.Click
        IncreaseTableSpacing()
    End Sub

    ''' <summary>
    ''' Clearing the filter box first triggers TextChanged, which refills the list from the old
    ''' array before the new fetch.
    ''' </summary>
    Private Sub btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Refresh.Click
        Dim i As Integer
        Dim numitems As Integer
        txt_StartsWith.Text = ""
        ListBox1.BeginUpdate()
        Me.Cursor = Cursors.WaitCursor
        Dim str As String
        Dim strLIB As String
        str = cboLibrary.Text
        ' "&lib" is resolved through the INI setting for the file name. SQL Server instead uses
        ' gCurrentLibrary, which still holds the previous selection at this point, with "&LIB" or
        ' an empty value replaced by the connection catalog.
        If str.ToUpper = "&LIB" Then
            str = ExqlINI.iSeriesPromptDatabaseLibName
        End If
        strLIB = str
        If GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SQLServer Then
            strLIB = gCurrentLibrary
            If strLIB.ToUpper = "&LIB" Then strLIB = gCurrentLibrary.ToUpper.Replace("&LIB", GlobalVariables.ThisConnection.Catalog)
            If strLIB = "" Then strLIB = GlobalVariables.ThisConnection.Catalog
        End If
        ' The file is named from the connection ID and the library, so connection "C1" and library
        ' "SALES" give "C1_SALES.txt". It is deleted before the fetch, and a failed delete is
        ' ignored.
        If IO.File.Exists(PublicDocumentsPath + "\" + rm.GetString("Company_Name") + "\" + rm.GetString("ProductName") + "\Application Data\" + GlobalVariables.ThisConnection.ID + "_" + strLIB + ".txt") Then
            Try
                IO.File.Delete(PublicDocumentsPath + "\" + rm.GetString("Company_Name") + "\" + rm.GetString("ProductName") + "\Application Data\" + GlobalVariables.ThisConnection.ID + "_" + strLIB + ".txt")
            Catch ex As Exception
            End Try
        End If
        ListBox1.Sorted = False
        ' gCurrentLibrary is updated only after the file name was built, then the list is fetched
        ' again for the combo's library.
        GlobalVariables.gCurrentLibrary = cboLibrary.Text
        TempTableName = ""
        Dim statusBox As TextBox = Nothing
        GetAvailServerTables(statusBox)


        If ThisQuery.QDAvailTables Is Nothing Then
            MsgBox("No Tables were found to add")
        Else
            numitems = ThisQuery.QDAvailTables.GetUpperBound(0) + 1
            ListBox1.Items.Clear()
            For i = 1 To numitems
                ListBox1.Items.Add(ThisQuery.QDAvailTables(i - 1))
            Next
        End If
        ListBox1.Sorted = True
        ListBox1.EndUpdate()
        Me.Cursor = Cursors.Default
        If Not ThisQuery.QDAvailTables Is Nothing Then
            lbl_NumTables.Text = CStr(ThisQuery.QDAvailTables.GetUpperBound(0) + 1) + " Tables"
        Else
            lbl_NumTables.Text = "0 Tables"
        End If

    End Sub

    ''' <summary>
    ''' Filters the held array, never the list on screen, by case-insensitive substring. For
    ''' example, "ORD" matches "CUSTORDERS", and an empty box shows every table. SAP returns at once
    ''' because its list comes from a server search.
    ''' </summary>
    Private Sub txt_StartsWith_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_StartsWith.TextChanged
        Dim i As Integer
        Dim numitems As Integer
        Dim ctr As Integer
        If GlobalVariables.ThisConnection.DatabaseType = CDataConnections.cDatabaseType.SAP Then
            Return
        End If
        GlobalVariables.gCurrentLibrary = cboLibrary.Text


        If filter = txt_StartsWith.Text Then
            Return
        End If
        If txt_StartsWith.Text.Length >= 0 Then
            filter = txt_StartsWith.Text.ToUpper
        End If

        Me.Cursor = Cursors.WaitCursor
        ListBox1.BeginUpdate()
        ListBox1.Items.Clear()

        If ThisQuery.QDAvailTables Is Nothing Then
            MsgBox("No Tables were found to add")
        Else
            numitems = ThisQuery.QDAvailTables.GetUpperBound(0) + 1
            ListBox1.Sorted = False
            For i = 1 To numitems
                If filter.Length > 0 Then
                    If ThisQuery.QDAvailTables(i - 1).ToUpper.IndexOf(filter) >= 0 Then
                        ListBox1.Items.Add(ThisQuery.QDAvailTables(i - 1))
                    End If
                Else
                    ListBox1.Items.Add(ThisQuery.QDAvailTables(i - 1))
                End If
            Next
            Application.DoEvents()
            ListBox1.Sorted = True
        End If
        ListBox1.EndUpdate()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The box text is sent as the name and/or description pattern depending on the checkboxes, and
    ''' an unchecked one sends "". Column 0 and column 1 of each result row are joined as "NAME
    ''' (DESC)", the form that ListBox1_DrawItem splits into columns.
    ''' </summary>
    Private Sub btn_SAPSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SAPSearch.Click
        Dim strDescri As String = ""
        Dim rows As Integer
        Dim i As Integer
        Dim tblName As String = ""
        If chk_SearchDescription.Checked Then
            strDescri = txt_StartsWith.Text
        End If
        If chk_SearchName.Checked Then
            tblName = txt_StartsWith.Text
        End If

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim dt As DataTable = GetAvailSAPTables(tblName, strDescri)
        If Not dt Is Nothing Then
            If Not dt.Rows Is Nothing Then
                ' An empty or missing result leaves the previous list in place, and lbl_NumTables
                ' is not updated by this search.
                If dt.Rows.Count > 0 Then
                    rows = dt.Rows.Count
                    ListBox1.BeginUpdate()
                    ListBox1.Sorted = False
                    ListBox1.Items.Clear()
                    For i = 0 To rows - 1
                        ListBox1.Items.Add(dt.Rows(i).Item(0) & "  (" & dt.Rows(i).Item(1) & ")")
                        Application.DoEvents()
                    Next
                    ListBox1.Sorted = True
                    ListBox1.EndUpdate()
                    ListBox1.Refresh()
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If
        ' Resets the cursor whether or not rows came back, since the earlier reset runs only when
        ' rows were found.
        Application.UseWaitCursor = False
        Application.DoEvents()
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub
End Class
