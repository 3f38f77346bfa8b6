' Edits the list of ad hoc drill-down definitions held in the shared EXQLAction object. A
' drill-down names a query to run, the parent queries it can be launched from, an optional
' execute-if condition and, for each of up to ten child parameters, which parent column feeds it.
' On load the form fills the target combo and the "appear on" checked list, either from .EDQ files
' under the default folder or from the exqlMAST catalog table, and then lists the known
' drill-downs. Picking a drill-down copies it into ThisAdhoc and the fields. Picking a target
' query loads it into PickedQuery to label the parameter slots, while picking a parent in the
' checked list reloads PickedQuery as that parent so its columns are offered. Edits flow back into
' ThisAdhoc through SaveFieldsToThisAdhoc and SaveParameters, SAVEAdhoc stores it in TheseAdhocs
' and persists the whole set, and the Loading and frmLoading flags mark programmatic changes so
' the change handlers don't treat them as user edits.
Imports System.Data.OleDb
Imports JalveMex
Imports System.Xml
Imports System.Xml.XPath
Imports System.ComponentModel
Imports System.IO

Partial Public Class frm_DashAdHocs

    ''' <summary>
    ''' Shared, so every instance of this form reads the object passed to the most recent
    ''' constructor; all reads and saves of drill-downs go through its TheseAdhocs collection and
    ''' SaveAdhocs.
    ''' </summary>
    Public Shared myObj As EXQLAction
    Public Sub New(ByRef ea As EXQLAction)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set here, before Load runs, because Load needs myObj for FillKnownAdhocs and for error
        ' logging.
        myObj = ea
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set by New so the next save always goes through AddDrillDown, even if the typed name already
    ''' matches an entry; cleared after that save.
    ''' </summary>
    Private IsNew As Boolean = False
    ''' <summary>
    ''' Raised around programmatic field changes so the target combo handler doesn't enable Save and
    ''' the parameter combo handler doesn't call SaveParameters.
    ''' </summary>
    Private Loading As Boolean = False
    ''' <summary>
    ''' True only during Form Load, so filling chk_lst_AppearOn can't trigger its selection
    ''' handler's query load.
    ''' </summary>
    Private frmLoading As Boolean = False
    ''' <summary>
    ''' Position in TheseAdhocs.DrillDowns of the entry saved last.
    ''' </summary>
    Dim ThisIndex As Integer
    ''' <summary>
    ''' The drill-down being edited; fields are copied into it and out of it, and SAVEAdhoc places
    ''' it into the DrillDowns array.
    ''' </summary>
    Private ThisAdhoc As JalveMex.EDAdHoc.DrillDown
    Private PickedQuery As QDQuery ' the query picked in a list, read aside from the designer's ThisQuery

    Private Sub sb_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Done.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the list from DrillDowns in array order; a Nothing array leaves the list empty.
    ''' </summary>
    Private Sub FillKnownAdhocs()
        'first clear the listbox
        'so it removes all items
        Me.lst_AdhocListbox.Items.Clear()
        'then loop through the adhocs in memory
        If Not myObj.TheseAdhocs.DrillDowns Is Nothing Then
            'and add the Drilldownnames to the listbox
            For i As Integer = 0 To myObj.TheseAdhocs.DrillDowns.GetUpperBound(0)
                Me.lst_AdhocListbox.Items.Add(myObj.TheseAdhocs.DrillDowns(i).DrillDownName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Entries are cleared and locked first, so a fresh form starts with Save disabled. The query
    ''' names are filled before the drill-down list because opening a drill-down later checks parent
    ''' items by their text.
    ''' </summary>
    Private Sub frm_DashAdHocs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmLoading = True
        ClearAllEntries()
        DisableAllEntries()
        ' The file-system view lists .EDQ files under DefaultFolderForEDQs recursively; otherwise
        ' the names come from the catalog database.
        If GlobalVariables.ExqlINI.StartInFileSystemView = True Then
            FillKnownQueries_FS(GlobalVariables.ExqlINI.DefaultFolderForEDQs)
        Else
            FillKnownQueries()
        End If
        FillKnownAdhocs()
        frmLoading = False
    End Sub
    ''' <summary>
    ''' Locks the entry fields and all ten parameter combos and disables Save; the execute-if text
    ''' boxes are left as they are. Failures are written to the event log instead of being raised.
    ''' </summary>
    Private Sub DisableAllEntries()
        Try
            txt_AdHocName.Properties.Enabled = False
            cbe_AdHocQueryToRun.Enabled = False
            chk_lst_AppearOn.Enabled = False
            DisableAllCBEs()
            sb_save.Enabled = False
        Catch ex As Exception
            myObj.AddtoEventLog("frm_DashAdHocs:DisableAllEntries>Error " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Empties both the text and the item lists of all ten parameter combos, so a later
    ''' FillAvailableFields starts from no columns.
    ''' </summary>
    Private Sub ClearAllUseCBEs()
        cbe_p1.Text = ""
        cbe_p2.Text = ""
        cbe_p3.Text = ""
        cbe_p4.Text = ""
        cbe_p5.Text = ""
        cbe_p6.Text = ""
        cbe_p7.Text = ""
        cbe_p8.Text = ""
        cbe_p9.Text = ""
        cbe_p10.Text = ""
        cbe_p1.Properties.Items.Clear()
        cbe_p2.Properties.Items.Clear()
        cbe_p3.Properties.Items.Clear()
        cbe_p4.Properties.Items.Clear()
        cbe_p5.Properties.Items.Clear()
        cbe_p6.Properties.Items.Clear()
        cbe_p7.Properties.Items.Clear()
        cbe_p8.Properties.Items.Clear()
        cbe_p9.Properties.Items.Clear()
        cbe_p10.Properties.Items.Clear()



    End Sub
    ''' <summary>
    ''' Resets the name, target, execute-if and parameter combos and unchecks every parent query.
    ''' Clearing the execute-if boxes can raise their TextChanged handlers, which enable Save, so
    ''' callers that want Save off set it after calling this.
    ''' </summary>
    Private Sub ClearAllEntries()
        Try
            Loading = True
            txt_AdHocName.Text = ""
            cbe_AdHocQueryToRun.Text = ""
            txt_EIfColName.Text = ""
            txt_EIfValues.Text = ""
            ClearAllUseCBEs()
            Dim aCheckBoxItem As DevExpress.XtraEditors.Controls.CheckedListBoxItem
            For Each aCheckBoxItem In chk_lst_AppearOn.Items
                aCheckBoxItem.CheckState = CheckState.Unchecked
            Next
            Loading = False
        Catch ex As Exception
            myObj.AddtoEventLog("frm_DashAdHocs:ClearAllEntries>Error ClearAllEntries " & ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Unlocks only the name, the target and the parent list; the parameter combos are unlocked
    ''' slot by slot in FillParmLabels.
    ''' </summary>
    Private Sub EnableEntryFields()
        txt_AdHocName.Properties.Enabled = True
        cbe_AdHocQueryToRun.Enabled = True
        chk_lst_AppearOn.Enabled = True
    End Sub
    Private Sub DisableAllCBEs()
        cbe_p1.Properties.Enabled = False
        cbe_p2.Properties.Enabled = False
        cbe_p3.Properties.Enabled = False
        cbe_p4.Properties.Enabled = False
        cbe_p5.Properties.Enabled = False
        cbe_p6.Properties.Enabled = False
        cbe_p7.Properties.Enabled = False
        cbe_p8.Properties.Enabled = False
        cbe_p9.Properties.Enabled = False
        cbe_p10.Properties.Enabled = False
    End Sub
    ''' <summary>
    ''' Copies ThisAdhoc into the form, so ThisAdhoc must be set first. The parameter combos are not
    ''' touched here because their text depends on which parent is selected in chk_lst_AppearOn.
    ''' </summary>
    Private Sub FillFieldsFromThisAdHoc()
        'take the data in the ThisAdhoc member
        'and fill all the fields
        txt_AdHocName.Text = ThisAdhoc.DrillDownName
        cbe_AdHocQueryToRun.Text = ThisAdhoc.DrilltoQueryName
        txt_EIfColName.Text = ""
        txt_EIfValues.Text = ""
        If Not ThisAdhoc.ExecuteIf Is Nothing Then
            If ThisAdhoc.ExecuteIf.Length > 0 Then
                ' ExecuteIf is stored as column|values, so "Status|Open" puts Status in the column
                ' box and Open in the values box. Text after a second pipe is dropped, and a value
                ' with no pipe fills only the column box.
                Dim Temp() As String = ThisAdhoc.ExecuteIf.Split("|"c)
                txt_EIfColName.Text = Temp(0)
                If Temp.GetUpperBound(0) >= 1 Then
                    txt_EIfValues.Text = Temp(1)

                End If
            End If
        End If
        'clear all checked items
        Dim aCheckBoxItem As DevExpress.XtraEditors.Controls.CheckedListBoxItem
        For Each aCheckBoxItem In chk_lst_AppearOn.Items
            aCheckBoxItem.CheckState = CheckState.Unchecked
        Next
        'then select the ones from the thisAdhoc.DrillFromQueries member
        If ThisAdhoc.DrillFromQueries <> "" Then
            ' DrillFromQueries is a comma list of parent names, each matched to an item by exact
            ' display text. A stored name with no matching item stays unchecked, and the next
            ' SaveFieldsToThisAdhoc rebuilds the list from checked items only.
            Dim Temp() As String = ThisAdhoc.DrillFromQueries.Split(","c)
            For X As Integer = 0 To Temp.GetUpperBound(0)
                For Each aCheckBoxItem In chk_lst_AppearOn.Items
                    If aCheckBoxItem.ToString = Temp(X) Then
                        aCheckBoxItem.CheckState = CheckState.Checked
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reverse of FillFieldsFromThisAdHoc. ColToParms is not written here, since SaveParameters
    ''' maintains it directly on ThisAdhoc.
    ''' </summary>
    Private Sub SaveFieldsToThisAdhoc()
        'Grab the data in all the fields
        'and fill the ThisAdhoc object
        ThisAdhoc.DrillDownName = txt_AdHocName.Text
        ThisAdhoc.DrilltoQueryName = cbe_AdHocQueryToRun.Text
        ' An execute-if is kept only when both parts are filled: column Status and values Open
        ' become "Status|Open". If either box is empty, an empty string is stored.
        If txt_EIfColName.Text.Length > 0 And txt_EIfValues.Text.Length > 0 Then
            ThisAdhoc.ExecuteIf = txt_EIfColName.Text & "|" & txt_EIfValues.Text
        Else
            ThisAdhoc.ExecuteIf = ""
        End If

        ThisAdhoc.DrillFromQueries = ""
        Dim acheckboxitem As DevExpress.XtraEditors.Controls.CheckedListBoxItem
        For Each acheckboxitem In chk_lst_AppearOn.Items
            If acheckboxitem.CheckState = CheckState.Checked Then
                ThisAdhoc.DrillFromQueries &= acheckboxitem.ToString & ","
            End If
        Next
        ' Each checked name was appended with a trailing comma, so checking Sales and Orders gives
        ' "Sales,Orders," which is cut to "Sales,Orders". With nothing checked the value stays
        ' empty.
        If ThisAdhoc.DrillFromQueries.EndsWith(",") Then
            ThisAdhoc.DrillFromQueries = ThisAdhoc.DrillFromQueries.Substring(0, ThisAdhoc.DrillFromQueries.Length - 1)
        End If
    End Sub
    ''' <summary>
    ''' Renames the entry at Index in place from the name box, without touching its other fields or
    ''' persisting.
    ''' </summary>
    Private Sub UpdateAdhocFile(ByVal Index As Integer)
        myObj.TheseAdhocs.DrillDowns(Index).DrillDownName = txt_AdHocName.Text
    End Sub

    ''' <summary>
    ''' Starts a fresh DrillDown with default values, and IsNew forces SAVEAdhoc to add it as a new
    ''' entry. Loading keeps the target combo handler from treating the field reset as an edit.
    ''' </summary>
    Private Sub Sb_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_New.Click
        Loading = True
        EnableEntryFields()
        ThisAdhoc = New JalveMex.EDAdHoc.DrillDown
        FillFieldsFromThisAdHoc()
        IsNew = True
        sb_save.Enabled = True
        Loading = False
    End Sub

    ''' <summary>
    ''' Looks up the .EDQ file path stored for a catalog query name. The name is passed as an OLE DB
    ''' positional parameter for the ? placeholder, so quotes in names need no escaping. When
    ''' several rows match, the last one read wins, and no match returns Nothing; on an error a
    ''' message is shown and the function also returns Nothing.
    ''' </summary>
    Private Function GetQueryFileNameByQueryName(ByVal FindQueryName As String) As String
        'given the Queryname
        'find the queryfilename to be persisted
        Dim myacn As OleDbConnection
        Dim mycmd As OleDbCommand
        Dim myda As OleDbDataAdapter
        Dim myrow As DataRow
        Dim thisData As DataTable
        Dim QueryFileName As String = Nothing
        Try
            myacn = New OleDbConnection
            Me.Cursor = Cursors.WaitCursor
            mycmd = New OleDbCommand
            myacn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GlobalVariables.ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=<db-password>"

            mycmd.CommandText = "SELECT SQLQueryFileName FROM exqlMAST "
            mycmd.CommandText &= " WHERE SQLName = ?"
            mycmd.Parameters.AddWithValue("SQLName", FindQueryName)
            mycmd.Connection = myacn

            myacn.Open()
            thisData = New DataTable
            myda = New OleDbDataAdapter(mycmd)
            myda.Fill(thisData)
            myda = Nothing
            mycmd = Nothing
            myacn.Close()
            For Each myrow In thisData.Rows
                QueryFileName = CStr(myrow(0))
            Next
            Me.Cursor = Cursors.Default
            Return QueryFileName
        Catch ex As Exception
            If Not myacn Is Nothing Then myacn.Dispose()
            Me.Cursor = Cursors.Default
            MsgBox("Error opening Catalog.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Adds each .EDQ file in path, then recurses into every subfolder, so the whole tree is
    ''' listed. The target combo and the parent list receive the same names, which keeps them
    ''' matchable by text, and items are appended to what is already there.
    ''' </summary>
    Public Sub FillKnownQueries_FS(ByVal path As String)

        Dim di As New IO.DirectoryInfo(path)

        Dim diar1 As IO.FileInfo() = di.GetFiles("*.EDQ")
        For i As Integer = 0 To diar1.GetUpperBound(0)
            ' Names are made relative to DefaultFolderForEDQs. A file in a subfolder gets a
            ' "...\" prefix, e.g. Root\Sub\X.EDQ becomes "...\Sub\X.EDQ". The combo handler
            ' and chk_lst_AppearOn reverse this prefix.
            ' Mono gives FullName with "/": both sides are put in "\" form before the folder is cut off.
            Dim AdName As String = diar1(i).FullName.Replace(IO.Path.DirectorySeparatorChar, "\"c).Replace(GlobalVariables.ExqlINI.DefaultFolderForEDQs.Replace("/"c, "\"c) & "\", "")
            ' Root files keep their bare name, so Root\X.EDQ becomes "X.EDQ".
            If AdName.Contains("\") Then AdName = "...\" & AdName
            Me.cbe_AdHocQueryToRun.Properties.Items.Add(AdName)
            Dim LBItem As New DevExpress.XtraEditors.Controls.CheckedListBoxItem(AdName, False)
            Me.chk_lst_AppearOn.Items.Add(LBItem)
        Next
        di.GetDirectories()
        Dim dira() As IO.DirectoryInfo = di.GetDirectories()
        ' An exception in one subfolder's recursion skips only that folder; its later
        ' siblings are still listed. GetFiles on the top folder itself is outside this Try.
        If Not dira Is Nothing Then
            For i As Integer = 0 To dira.GetUpperBound(0)
                Try
                    FillKnownQueries_FS(dira(i).FullName)
                Catch ex As Exception
                    'just skip the folder
                End Try
            Next
        End If

    End Sub

    ''' <summary>
    ''' Lists catalog query names in alphabetical order from the exqlMAST table; of the five columns
    ''' selected, only the first, SQLName, is used. The target combo is cleared first, while the
    ''' parent list is appended to.
    ''' </summary>
    Private Sub FillKnownQueries()
        Dim myacn As OleDbConnection
        Dim mycmd As OleDbCommand
        Dim myda As OleDbDataAdapter
        Dim myrow As DataRow
        Dim thisData As DataTable
        Try
            myacn = New OleDbConnection
            Me.Cursor = Cursors.WaitCursor
            mycmd = New OleDbCommand
            myacn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GlobalVariables.ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=<db-password>"
            mycmd.CommandText = "SELECT SQLName,SQLConnectionName,SQLDescription, FromWebService as 'Web Service' ,SQLQueryFileName FROM exqlMAST order by SQLName"
            mycmd.Connection = myacn
            myacn.Open()
            Me.cbe_AdHocQueryToRun.Properties.Items.Clear()
            thisData = New DataTable
            myda = New OleDbDataAdapter(mycmd)
            myda.Fill(thisData)
            myda = Nothing
            mycmd = Nothing
            myacn.Close()
            For Each myrow In thisData.Rows
                Me.cbe_AdHocQueryToRun.Properties.Items.Add(myrow(0))
                'add it to the available pages to appear on as well
                Dim LBItem As New DevExpress.XtraEditors.Controls.CheckedListBoxItem(myrow(0), False)
                Me.chk_lst_AppearOn.Items.Add(LBItem)
            Next
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            If Not myacn Is Nothing Then myacn.Dispose()
            Me.Cursor = Cursors.Default
            MsgBox("Error opening Catalog.  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' SaveFieldsToThisAdhoc runs first so the name and fields used below are current. A name not
    ''' yet in TheseAdhocs, or any new drill-down, gets a slot from AddDrillDown; otherwise
    ''' ThisAdhoc overwrites whatever entry already has that name.
    ''' </summary>
    Private Sub SAVEAdhoc()
        SaveFieldsToThisAdhoc()
        ThisIndex = myObj.TheseAdhocs.NameToIndex(txt_AdHocName.Text)
        If ThisIndex = -1 Or IsNew Then
            ThisIndex = myObj.TheseAdhocs.AddDrillDown(txt_AdHocName.Text)
            IsNew = False
        End If
        myObj.TheseAdhocs.DrillDowns(ThisIndex) = ThisAdhoc
        ' Persists the whole collection, not just this entry.
        myObj.SaveAdhocs()


        MsgBox("Ad Hoc queries saved and XML file Updated!", MsgBoxStyle.Information, "Save Complete")
        ' The reset runs before Save is disabled, because clearing the execute-if boxes can
        ' re-enable Save through their TextChanged handlers.
        DisableAllEntries()
        ClearAllEntries()
        sb_save.Enabled = False

        ' Rebuilt so new or renamed entries appear; this also clears any selection in the list.
        FillKnownAdhocs()
        sb_save.Enabled = False
    End Sub

    Private Sub sb_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_save.Click
        'Ok, take the ThisAdhoc as it was initially
        'persist the file to the appropriate AdHocs.XML file
        'Gather data from all user interface elements
        'Persist this list to the appropriate .XML file
        'and turn off the Save Button
        sb_save.Enabled = False
        SAVEAdhoc()
        sb_save.Enabled = False
    End Sub

    ''' <summary>
    ''' AdhocName comes from lst_AdhocListbox, which FillKnownAdhocs filled from the same
    ''' DrillDowns, so NameToIndex is expected to find it. A name it can't find gives -1, and the
    ''' array access then throws.
    ''' </summary>
    Private Sub OpenAdHocQuery(ByVal AdhocName As Object)
        ClearAllEntries()
        Dim IndexOfAdhoc As Integer = myObj.TheseAdhocs.NameToIndex(CStr(AdhocName))
        ThisAdhoc = myObj.TheseAdhocs.DrillDowns(IndexOfAdhoc)
        FillFieldsFromThisAdHoc()
        EnableEntryFields()
    End Sub
    ''' <summary>
    ''' Offers to save pending edits before the new selection replaces ThisAdhoc; otherwise the
    ''' opened entry would overwrite them.
    ''' </summary>
    Private Sub lst_AdhocListbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_AdhocListbox.SelectedIndexChanged
        If sb_save.Enabled Then
            If MsgBox("You have made changes to your Ad Hoc Query, would you like to save those changes?", MsgBoxStyle.YesNo, "Save Changes?") = MsgBoxResult.Yes Then
                SAVEAdhoc()
            End If
        End If
        If Not lst_AdhocListbox.SelectedItem Is Nothing Then
            Loading = True
            OpenAdHocQuery(lst_AdhocListbox.SelectedItem)
            ' Clears the parent selection so the parameter combos aren't tied to a parent from the
            ' previous drill-down. With no item selected, the parent handler does nothing.
            chk_lst_AppearOn.SelectedIndex = -1
            ' Disabled after loading because filling the text boxes can enable Save through their
            ' TextChanged handlers.
            sb_save.Enabled = False
            Loading = False
        End If
    End Sub
    ''' <summary>
    ''' Each parameter of PickedQuery is placed by its ParamSQLID, so ID 3 labels lbl_p3 and unlocks
    ''' cbe_p3. IDs outside 1 to 10 are ignored, and slots without a parameter stay blank and
    ''' locked, which FillColToParmsText relies on through the label text.
    ''' </summary>
    Private Sub FillParmLabels()
        'empty all Parameter Lbls
        'and un-enable the Parameter CBEs
        Try
            lbl_p1.Text = ""
            lbl_p2.Text = ""
            lbl_p3.Text = ""
            lbl_p4.Text = ""
            lbl_p5.Text = ""
            lbl_p6.Text = ""
            lbl_p7.Text = ""
            lbl_p8.Text = ""
            lbl_p9.Text = ""
            lbl_p10.Text = ""
            DisableAllCBEs()
            '
            'now if a query is loaded, then from those parameters
            'fill the label text, and enable the corresponding CBE
            'Using the SQLID of the parameter as the key
            If PickedQuery Is Nothing Then Exit Sub
            For Each tObj As QDQuery.QParameter In PickedQuery.ParamCollection
                Select Case tObj.ParamSQLID
                    Case 1
                        lbl_p1.Text = tObj.ParamDesc
                        cbe_p1.Properties.Enabled = True
                    Case 2
                        lbl_p2.Text = tObj.ParamDesc
                        cbe_p2.Properties.Enabled = True
                    Case 3
                        lbl_p3.Text = tObj.ParamDesc
                        cbe_p3.Properties.Enabled = True
                    Case 4
                        lbl_p4.Text = tObj.ParamDesc
                        cbe_p4.Properties.Enabled = True
                    Case 5
                        lbl_p5.Text = tObj.ParamDesc
                        cbe_p5.Properties.Enabled = True
                    Case 6
                        lbl_p6.Text = tObj.ParamDesc
                        cbe_p6.Properties.Enabled = True
                    Case 7
                        lbl_p7.Text = tObj.ParamDesc
                        cbe_p7.Properties.Enabled = True
                    Case 8
                        lbl_p8.Text = tObj.ParamDesc
                        cbe_p8.Properties.Enabled = True
                    Case 9
                        lbl_p9.Text = tObj.ParamDesc
                        cbe_p9.Properties.Enabled = True
                    Case 10
                        lbl_p10.Text = tObj.ParamDesc
                        cbe_p10.Properties.Enabled = True
                End Select

            Next

        Catch ex As Exception

        End Try


    End Sub
    Private Sub cbe_AdHocQueryToRun_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbe_AdHocQueryToRun.SelectedIndexChanged
        'the QueryName has been selected, let's find it's FileName
        'and load it, so that we can know it's parameters
        'and fill the parameter labels
        If Not cbe_AdHocQueryToRun.Text = "" Then
            Dim _FN As String
            'ok, we have the queryname
            'we have to find the QueryFileName
            If cbe_AdHocQueryToRun.Text.ToUpper.EndsWith(".EDQ") Then
                If cbe_AdHocQueryToRun.Text.StartsWith("...\") Then
                    _FN = cbe_AdHocQueryToRun.Text.Replace("...\", GlobalVariables.ExqlINI.DefaultFolderForEDQs & "\")
                Else
                    _FN = GlobalVariables.ExqlINI.DefaultFolderForEDQs & "\" & cbe_AdHocQueryToRun.Text
                End If
            Else
                _FN = GetQueryFileNameByQueryName(cbe_AdHocQueryToRun.Text)
            End If

            'ok, now we have the QueryFileName
            'let's load up the query
            PickedQuery = GlobalVariables.XMLToTmpQuery(_FN)
            ' PickedQuery now holds the target query, and its parameters label the ten slots.
            FillParmLabels()
        End If
        ' Save is enabled only when the target actually differs from the stored one outside a
        ' programmatic load. ThisAdhoc must already exist here because its DrilltoQueryName is
        ' read.
        If Not (ThisAdhoc.DrilltoQueryName = cbe_AdHocQueryToRun.Text) And Not Loading Then
            sb_save.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' PickedQuery must be loaded. Every selected field of it is offered in all ten combos, in the
    ''' query's field order.
    ''' </summary>
    Private Sub FillAvailableFields()
        ClearAllUseCBEs()
        If Not PickedQuery.QDSelectedFields Is Nothing Then
            ' At this point PickedQuery is the parent (drill-from) query, so every use combo
            ' lists the parent's columns. The labels still name the child query's parameters.
            ' The alias is preferred when one is set.
            For Each aField As QDQuery.QDSelectedField In PickedQuery.QDSelectedFields
                Dim FieldName As String
                If aField.AliasName.Length > 0 Then
                    FieldName = aField.AliasName
                Else
                    FieldName = aField.FieldName
                End If
                'Add it to the use combo boxes
                cbe_p1.Properties.Items.Add(FieldName)
                cbe_p2.Properties.Items.Add(FieldName)
                cbe_p3.Properties.Items.Add(FieldName)
                cbe_p4.Properties.Items.Add(FieldName)
                cbe_p5.Properties.Items.Add(FieldName)
                cbe_p6.Properties.Items.Add(FieldName)
                cbe_p7.Properties.Items.Add(FieldName)
                cbe_p8.Properties.Items.Add(FieldName)
                cbe_p9.Properties.Items.Add(FieldName)
                cbe_p10.Properties.Items.Add(FieldName)
            Next
        End If
    End Sub
    ''' <summary>
    ''' ColToParms has one string per parameter slot, each a comma list of parent|column pairs. Each
    ''' slot string is searched for DrillFromName with a leading comma added, so the first pair
    ''' matches too. The column found fills that slot's combo only if the slot has a parameter
    ''' label.
    ''' </summary>
    Private Sub FillColToParmsText(ByVal DrillFromName As String)
        'The check boxes on the <Available From> listbox
        'have either been checked or a listitem was selected
        'this is ok if the checked item has never been saved before
        'AND there is no (Drill from queryname) w/ Colullmn #s entries
        '<QueryName>|2,<QueryName2>|Recipient,<QueryName3>|5
        If Not ThisAdhoc.ColToParms Is Nothing Then
            For X As Integer = 0 To ThisAdhoc.ColToParms.GetUpperBound(0)
                Dim Entry As String = "," & ThisAdhoc.ColToParms(X)
                If Entry.IndexOf("," & DrillFromName & "|") > -1 Then
                    ' For the slot string "Sales|Region,Orders|CustID" and parent Orders, Entry is
                    ' ",Sales|Region,Orders|CustID". The match is at index 13, so the substring is
                    ' "Orders|CustID"; it is cut at the next comma and stripped of "Orders|",
                    ' leaving "CustID".
                    Dim ParentColumn As String = Entry.Substring(Entry.IndexOf("," & DrillFromName & "|") + 1)
                    ParentColumn &= ","
                    ParentColumn = ParentColumn.Substring(0, ParentColumn.IndexOf(","))
                    ParentColumn = ParentColumn.Replace(DrillFromName & "|", "")
                    ' Array index X is slot X+1, so index 0 fills cbe_p1; indexes beyond 9 are
                    ' ignored.
                    Select Case X
                        Case Is = 0
                            If lbl_p1.Text.Length > 0 Then cbe_p1.Text = ParentColumn
                        Case Is = 1
                            If lbl_p2.Text.Length > 0 Then cbe_p2.Text = ParentColumn
                        Case Is = 2
                            If lbl_p3.Text.Length > 0 Then cbe_p3.Text = ParentColumn
                        Case Is = 3
                            If lbl_p4.Text.Length > 0 Then cbe_p4.Text = ParentColumn
                        Case Is = 4
                            If lbl_p5.Text.Length > 0 Then cbe_p5.Text = ParentColumn
                        Case Is = 5
                            If lbl_p6.Text.Length > 0 Then cbe_p6.Text = ParentColumn
                        Case Is = 6
                            If lbl_p7.Text.Length > 0 Then cbe_p7.Text = ParentColumn
                        Case Is = 7
                            If lbl_p8.Text.Length > 0 Then cbe_p8.Text = ParentColumn
                        Case Is = 8
                            If lbl_p9.Text.Length > 0 Then cbe_p9.Text = ParentColumn
                        Case Is = 9
                            If lbl_p10.Text.Length > 0 Then cbe_p10.Text = ParentColumn
                    End Select
                End If
            Next
        End If

    End Sub
    Private Sub chk_lst_AppearOn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_lst_AppearOn.SelectedIndexChanged
        If Not frmLoading Then
            If Not chk_lst_AppearOn.SelectedItem Is Nothing Then
                Loading = True
                'ok, if they selected a query from the listbox
                'let's populate the use fields with the appropriate text
                'selected query
                'Find that Query and load it
                Dim _QN As DevExpress.XtraEditors.Controls.CheckedListBoxItem = CType(chk_lst_AppearOn.SelectedItem, DevExpress.XtraEditors.Controls.CheckedListBoxItem)
                Dim _FN As String
                If GlobalVariables.ExqlINI.StartInFileSystemView = True Then
                    'if the queryName has a slash in it
                    'it was found 1 folder deep and a root file when the file system scan was done
                    'so we need to add the 1 level folder ...\ to the text back
                    'so we can find the file
                    Dim ttext As String = _QN.ToString.Replace(GlobalVariables.ExqlINI.DefaultFolderForEDQs & "\", "")
                    ' "...\Sub\X.EDQ" loses its prefix and becomes DefaultFolderForEDQs\Sub\X.EDQ,
                    ' while a root name such as "X.EDQ" is joined to the folder as it is.
                    If ttext.Contains("\") Then
                        ttext = ttext.Replace("...\", "")
                    End If
                    _FN = GlobalVariables.ExqlINI.DefaultFolderForEDQs & "\" & ttext
                Else
                    _FN = GetQueryFileNameByQueryName(_QN.ToString)
                End If

                'ok, now we have the QueryFileName
                'let's load up the query
                PickedQuery = GlobalVariables.XMLToTmpQuery(_FN)
                'fill the use combo boxes with the query's fields
                FillAvailableFields()
                ' Runs after FillAvailableFields, which clears the combo text, so each slot then
                ' shows the column stored for this parent.
                FillColToParmsText(_QN.ToString)
                ' Loading stays raised up to here so the parameter combo handler skips
                ' SaveParameters while the combos' text is set.
                sb_save.Enabled = True
                Loading = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the current combo text of each unlocked slot into ThisAdhoc.ColToParms for the parent
    ''' selected in chk_lst_AppearOn, which must have a selected item. Slot X uses array index X-1,
    ''' and a slot with no stored string is first given one through AddColToParms with the parent
    ''' name and NONE.
    ''' </summary>
    Private Sub SaveParameters()
        'ok, this routine will be used to save the users
        'STIPULATIONS of which fields from the parent
        'pass which parameters to the child query.
        Dim SlotEnabled As Boolean = False
        Dim _DrillFromQueryName As DevExpress.XtraEditors.Controls.CheckedListBoxItem = CType(chk_lst_AppearOn.SelectedItem, DevExpress.XtraEditors.Controls.CheckedListBoxItem)
        Dim TColToParms As String = ""
        For X As Integer = 1 To 10
            Select Case X
                Case Is = 1
                    SlotEnabled = cbe_p1.Enabled
                Case Is = 2
                    SlotEnabled = cbe_p2.Enabled
                Case Is = 3
                    SlotEnabled = cbe_p3.Enabled
                Case Is = 4
                    SlotEnabled = cbe_p4.Enabled
                Case Is = 5
                    SlotEnabled = cbe_p5.Enabled
                Case Is = 6
                    SlotEnabled = cbe_p6.Enabled
                Case Is = 7
                    SlotEnabled = cbe_p7.Enabled
                Case Is = 8
                    SlotEnabled = cbe_p8.Enabled
                Case Is = 9
                    SlotEnabled = cbe_p9.Enabled
                Case Is = 10
                    SlotEnabled = cbe_p10.Enabled
            End Select
            If SlotEnabled Then
                If ThisAdhoc.ColToParms Is Nothing Then
                    ThisAdhoc.AddColToParms(X, _DrillFromQueryName.ToString & "|NONE")
                End If
                If ThisAdhoc.ColToParms.GetUpperBound(0) < X - 1 Then
                    ThisAdhoc.AddColToParms(X, _DrillFromQueryName.ToString & "|NONE")
                End If
                'Ok, we are either
                'a: on a selected <ParentQuery>|2,<SuperParent>|NONE string
                'b: we are on a <NONE> instance of a Pparent,SuperParent
                Dim Y() As String = ThisAdhoc.ColToParms(X - 1).Split(","c)
                Dim ParentFound As Boolean = False
                For Z As Integer = 0 To Y.GetUpperBound(0)
                    Dim Ysplit() As String = Y(Z).Split("|"c)
                    If Ysplit(0) = _DrillFromQueryName.ToString Then
                        ParentFound = True
                        'ok, this is the parent that we are currently
                        'editing, we'll replace this entry with the new one
                        Select Case X
                            Case Is = 1
                                Ysplit(1) = cbe_p1.Text
                            Case Is = 2
                                Ysplit(1) = cbe_p2.Text
                            Case Is = 3
                                Ysplit(1) = cbe_p3.Text
                            Case Is = 4
                                Ysplit(1) = cbe_p4.Text
                            Case Is = 5
                                Ysplit(1) = cbe_p5.Text
                            Case Is = 6
                                Ysplit(1) = cbe_p6.Text
                            Case Is = 7
                                Ysplit(1) = cbe_p7.Text
                            Case Is = 8
                                Ysplit(1) = cbe_p8.Text
                            Case Is = 9
                                Ysplit(1) = cbe_p9.Text
                            Case Is = 10
                                Ysplit(1) = cbe_p10.Text
                        End Select
                    End If
                    TColToParms &= Ysplit(0) & "|" & Ysplit(1)
                    If Z < Y.GetUpperBound(0) Then TColToParms &= ","
                Next
                ' If slot 1 holds "Sales|Region" and parent Orders is edited with CustID in
                ' cbe_p1, no pair matches, and the result is "Sales|Region,Orders|CustID".
                If ParentFound = False Then
                    TColToParms &= "," & _DrillFromQueryName.ToString & "|"
                    Select Case X
                        Case Is = 1
                            TColToParms &= cbe_p1.Text
                        Case Is = 2
                            TColToParms &= cbe_p2.Text
                        Case Is = 3
                            TColToParms &= cbe_p3.Text
                        Case Is = 4
                            TColToParms &= cbe_p4.Text
                        Case Is = 5
                            TColToParms &= cbe_p5.Text
                        Case Is = 6
                            TColToParms &= cbe_p6.Text
                        Case Is = 7
                            TColToParms &= cbe_p7.Text
                        Case Is = 8
                            TColToParms &= cbe_p8.Text
                        Case Is = 9
                            TColToParms &= cbe_p9.Text
                        Case Is = 10
                            TColToParms &= cbe_p10.Text
                    End Select
                End If
                ' Reset for the next slot, because ParentFound and TColToParms are declared
                ' outside the loop.
                ParentFound = False
                ThisAdhoc.ColToParms(X - 1) = TColToParms
                TColToParms = ""
            End If
        Next

    End Sub
    Private Sub sb_SaveParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_SaveParameters.Click
        SaveParameters()
    End Sub

    ''' <summary>
    ''' Removes the entry by name, persists the set at once, then resets the form. Save is disabled
    ''' after the reset for the same TextChanged reason as in SAVEAdhoc.
    ''' </summary>
    Private Sub btn_DelAdhoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DelAdhoc.Click
        If Not lst_AdhocListbox.SelectedItem Is Nothing Then
            sb_save.Enabled = False
            myObj.TheseAdhocs.RemoveDrillDown(CStr(lst_AdhocListbox.SelectedItem))
            myObj.SaveAdhocs()
            DisableAllEntries()
            ClearAllEntries()
            sb_save.Enabled = False
            FillKnownAdhocs()
            sb_save.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' A user change of a parameter column is written into ThisAdhoc straight away, so Save later
    ''' only needs to persist it. Loading skips this while the form fills the combos itself.
    ''' </summary>
    Private Sub cbe_p1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbe_p1.SelectedIndexChanged, cbe_p2.SelectedIndexChanged, cbe_p2.SelectedIndexChanged, cbe_p3.SelectedIndexChanged, cbe_p4.SelectedIndexChanged, cbe_p5.SelectedIndexChanged, cbe_p6.SelectedIndexChanged, cbe_p7.SelectedIndexChanged, cbe_p8.SelectedIndexChanged, cbe_p9.SelectedIndexChanged, cbe_p10.SelectedIndexChanged
        If Not Loading Then
            SaveParameters()
            sb_save.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any key pressed in the name marks the drill-down as changed, even before the text differs.
    ''' </summary>
    Private Sub txt_AdHocName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_AdHocName.KeyPress
        sb_save.Enabled = True
    End Sub

    ''' <summary>
    ''' This and the values handler also fire on programmatic text changes in ClearAllEntries and
    ''' FillFieldsFromThisAdHoc, which is why those callers disable Save afterwards.
    ''' </summary>
    Private Sub txt_EIfColName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_EIfColName.TextChanged
        sb_save.Enabled = True
    End Sub

    Private Sub txt_EIfValues_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_EIfValues.TextChanged
        sb_save.Enabled = True
    End Sub
End Class
