''' <summary>
''' Browses from a configured default folder in a shell tree and lists the .EDQ files of the
''' selected folder in lv12, with size, type and modified time. Selecting a tree node rebuilds the
''' list, sets the caption to the path and writes folder and file counts to the status bar.
''' </summary>
Public Class ExplorerView
    ''' <summary>
    ''' Never assigned here, so it holds Date's default value; a LastWriteTime equal to it shows a
    ''' blank date.
    ''' </summary>
    Dim testTime As Date

    Private Sub ExplorerView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ExpTreeLib.SystemImageListManager.SetListViewImageList(Me.lv12, True, False)
        ExpTreeLib.SystemImageListManager.SetListViewImageList(Me.lv12, False, False)

        Dim FirstCSI As ExpTreeLib.CShItem = ExpTreeLib.CShItem.GetCShItem(GlobalVariables.ExqlINI.DefaultFolderForEDQs)
        Me.ExpTree1.RootItem = FirstCSI
    End Sub

    ''' <summary>
    ''' Repeats the load handler's two image-list calls whenever lv12 becomes visible.
    ''' </summary>
    Private Sub lv1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.lv12.Visible Then
            ExpTreeLib.SystemImageListManager.SetListViewImageList(Me.lv12, True, False)
            ExpTreeLib.SystemImageListManager.SetListViewImageList(Me.lv12, False, False)
        End If
    End Sub

    Private Sub AfterNodeSelect(ByVal pathName As String, ByVal CSI As ExpTreeLib.CShItem) Handles ExpTree1.ExpTreeNodeSelected
        Dim FolderList As New ArrayList

        Dim FileList As New ArrayList

        ' My Computer gets only directories, so FileList stays empty there.
        If CSI.DisplayName.Equals(ExpTreeLib.CShItem.strMyComputer) Then
            FolderList = CSI.GetDirectories(True)
        Else
            FolderList = CSI.GetDirectories(True)
            FileList = CSI.GetFiles()
        End If

        ' Counts folders and all files, so the list is rebuilt even when no .EDQ file exists; the
        ' status bar also counts every file.
        Dim Count As Integer = FolderList.Count + FileList.Count

        If Count > 0 Then


            FolderList.Sort()
            FileList.Sort()

            Me.Text = pathName

            Me.sbr1.Text = pathName & "                 " & FolderList.Count & " Directories " & FileList.Count & " Files"

            ' Folders come before files, each group sorted on its own.
            Dim SmallList As ArrayList = New ArrayList(Count)
            SmallList.AddRange(FolderList)
            SmallList.AddRange(FileList)

            lv12.BeginUpdate()
            ' Clearing happens only when Count > 0, so an empty folder leaves the previous items
            ' showing.
            lv12.Items.Clear()

            For Each CSI In SmallList
                ' Folders are skipped, and the suffix test is case-sensitive, so "x.edq" is not
                ' listed.
                If Not CSI.IsFolder And CSI.DisplayName.EndsWith(".EDQ") Then
                    Dim lvItem As ListViewItem = New ListViewItem(CSI.DisplayName)
                    With lvItem
                        If Not CSI.IsDisk And CSI.IsFileSystem And Not CSI.IsFolder Then
                            ' Exactly 1024 bytes prints "1024 Bytes"; 1536 gives 1.5, which rounds
                            ' to "2 KB".
                            If CSI.Length > 1024 Then
                                .SubItems.Add(Format(CSI.Length / 1024, "#,### KB"))
                            Else
                                .SubItems.Add(Format(CSI.Length, "##0 Bytes"))
                            End If
                        Else
                            .SubItems.Add("")
                        End If
                        .SubItems.Add(CSI.TypeName)
                        If CSI.IsDisk Then
                            .SubItems.Add("")
                        Else
                            If CSI.LastWriteTime = Me.testTime Then
                                .SubItems.Add("")
                            Else
                                .SubItems.Add(CStr(CSI.LastWriteTime))
                            End If
                        End If

                        .ImageIndex = ExpTreeLib.SystemImageListManager.GetIconIndex(CSI, False, False)
                        ' Keeps the shell item with the row for later lookup.
                        .Tag = CSI
                    End With
                    lv12.Items.Add(lvItem)
                End If
            Next CSI


            lv12.EndUpdate()
        Else
            Me.sbr1.Text = pathName & "Has No Items"
        End If

    End Sub

End Class
