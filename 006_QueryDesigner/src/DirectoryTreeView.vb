Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Class DirectoryTreeView
    Inherits System.Windows.Forms.TreeView
    ''' <summary>
    ''' Starts False and is set True after the first non-drive node is resolved; from then on,
    ''' AddDirectories builds paths from the node's FullPath instead of its Text.
    ''' </summary>
    Dim firstTimeProcessed As Boolean = False

    Public Sub New()
        ' Doubles whatever default width the base TreeView gives the control.
        Me.Width = Me.Width * 2

        'Make the image list and attach it to the tree view.
        ImageList = New System.Windows.Forms.ImageList
        ' The order of these images matters: index 0 is the closed folder and index 1 is the open
        ' folder, which is how the TreeNode constructors below refer to them.
        With ImageList.Images
            'Add a closed folder.
            .Add(My.Resources.CLSDFOLD)

            'Add an open folder.
            .Add(My.Resources.OPENFOLD)
        End With

        'Fill the tree view.
        RefreshTree()
    End Sub
    Protected Overrides Sub OnBeforeExpand(ByVal tvcea As System.Windows.Forms.TreeViewCancelEventArgs)
        MyBase.OnBeforeExpand(tvcea)

        'Add the directory names.
        BeginUpdate()

        ' Process each child node.
        Dim child_node As TreeNode
        ' Children already hold their own subtrees from the eager recursion. Rebuilding each child
        ' here re-reads the disk, so changes made since the last load show up one level below the
        ' node being opened.
        For Each child_node In tvcea.Node.Nodes
            ' Add this node's subnodes.
            AddDirectories(child_node)
        Next child_node
        EndUpdate()
    End Sub

    ' Add subdirectories to the indicated node.
    Public Sub AddDirectories(ByVal tn As TreeNode)
        ' Remove the node's current subnodes.
        tn.Nodes.Clear()

        ' Get a DirectoryInfo object for the directory
        ' represented by this node.
        Dim parent_dir_name As String
        parent_dir_name = tn.Text

        Dim dir_info As System.IO.DirectoryInfo
        ' A FullPath of three characters, such as "C:\", is a drive root, so the text is already
        ' an absolute path.
        If tn.FullPath.Length = 3 Then      'Is drive
            dir_info = New System.IO.DirectoryInfo(parent_dir_name)
        Else                                'Is Directory
            ' Paths are resolved against the parent of DefaultFolderForEDQs. For example,
            ' "C:\Queries\EDQ" gives the base "C:\Queries". A child node with FullPath "EDQ\Sub"
            ' then resolves to "C:\Queries\EDQ\Sub".
            If firstTimeProcessed Then
                If parent_dir_name.EndsWith("\") Then
                    dir_info = New System.IO.DirectoryInfo(GlobalVariables.ExqlINI.DefaultFolderForEDQs.Substring(0, GlobalVariables.ExqlINI.DefaultFolderForEDQs.LastIndexOf("\")) + tn.FullPath)
                Else
                    dir_info = New System.IO.DirectoryInfo(GlobalVariables.ExqlINI.DefaultFolderForEDQs.Substring(0, GlobalVariables.ExqlINI.DefaultFolderForEDQs.LastIndexOf("\")) & "\" & tn.FullPath)
                End If
            Else
                If parent_dir_name.EndsWith("\") Then
                    dir_info = New System.IO.DirectoryInfo(GlobalVariables.ExqlINI.DefaultFolderForEDQs.Substring(0, GlobalVariables.ExqlINI.DefaultFolderForEDQs.LastIndexOf("\")) + parent_dir_name)
                Else
                    dir_info = New System.IO.DirectoryInfo(GlobalVariables.ExqlINI.DefaultFolderForEDQs.Substring(0, GlobalVariables.ExqlINI.DefaultFolderForEDQs.LastIndexOf("\")) & "\" & parent_dir_name)
                End If

                firstTimeProcessed = True
            End If

        End If
        Dim sub_dirs() As System.IO.DirectoryInfo
        ' If the directory can't be read, for example because access is denied or it has vanished,
        ' the node is simply left with no children.
        Try
            sub_dirs = dir_info.GetDirectories
        Catch ex As Exception
            Exit Sub
        End Try

        ' Add the subdirectories.
        Dim sub_dir As System.IO.DirectoryInfo
        For Each sub_dir In sub_dirs
            ' The node shows the closed folder (image 0) normally and the open folder (image 1)
            ' when selected.
            Dim new_node As New TreeNode(sub_dir.Name, 0, 1)
            new_node.Name = sub_dir.Name
            If GlobalVariables.ExqlINI.Debug = True Then GlobalVariables.EXQL.AddtoEventLog("Adding Child Node: " & new_node.Text)
            tn.Nodes.Add(new_node)

            ' This recursion loads the whole subtree at once, so large folder trees cost a full
            ' walk on each refresh.
            AddDirectories(new_node)
        Next sub_dir
    End Sub

    Public Sub RefreshTree()
        ' Add the root directories.
        BeginUpdate()
        Nodes.Clear()

        Dim drives() As String

        Dim Dir As String
        If GlobalVariables.ExqlINI.Debug = True Then GlobalVariables.EXQL.AddtoEventLog("Creating DirectoryTreeView")
        ' Dir is DefaultFolderForEDQs with its last "\" segment removed. Its subfolders are the
        ' candidate roots.
        Dir = GlobalVariables.ExqlINI.DefaultFolderForEDQs.Substring(0, GlobalVariables.ExqlINI.DefaultFolderForEDQs.LastIndexOf("\"))
        If Dir.EndsWith("\") Then
            drives = System.IO.Directory.GetDirectories(Dir)
        Else
            drives = System.IO.Directory.GetDirectories(Dir & "\")
        End If
        ' Mono joins the names on with "/": they are put in the "\" form compared below.
        For i As Integer = 0 To drives.GetUpperBound(0) : drives(i) = Dir & "\" & System.IO.Path.GetFileName(drives(i)) : Next

        ' A two-character Dir such as "C:" means the default folder is the drive itself, such as
        ' "C:\". So "C:\" is added as a candidate that can match.
        If Dir.Length = 2 Then
            ReDim Preserve drives(drives.GetUpperBound(0) + 1)
            drives(drives.GetUpperBound(0)) = Dir & "\"
        End If
        If GlobalVariables.ExqlINI.Debug = True Then GlobalVariables.EXQL.AddtoEventLog("Searching for Query Directory: " & GlobalVariables.ExqlINI.DefaultFolderForEDQs)

        For Each drive As String In drives
            If GlobalVariables.ExqlINI.Debug = True Then GlobalVariables.EXQL.AddtoEventLog("Checking Drive: " & drive)
            ' Only the candidate whose string exactly equals DefaultFolderForEDQs becomes a root
            ' node. Any difference in case or trailing separator leaves the tree empty.
            If drive = GlobalVariables.ExqlINI.DefaultFolderForEDQs Then
                Dim FullDrive As String = drive
                If GlobalVariables.ExqlINI.Debug = True Then GlobalVariables.EXQL.AddtoEventLog("Found Query Directory: " & drive)
                drive = drive.Substring(drive.LastIndexOf("\") + 1)
                Dim new_node As New TreeNode(drive, 1, 1)
                If GlobalVariables.ExqlINI.Debug = True Then GlobalVariables.EXQL.AddtoEventLog("Adding Node: " & drive)
                ' For a drive root the text after the last "\" is empty, so "C:\" is used as the
                ' text. Its three-character FullPath then takes the drive branch in
                ' AddDirectories.
                If drive = "" Then
                    new_node.Text = Dir & "\"
                    new_node.Name = drive
                Else
                    new_node.Name = drive
                End If
                Nodes.Add(new_node)

                AddDirectories(new_node)
                If FullDrive = GlobalVariables.ExqlINI.DefaultFolderForEDQs Then
                    If GlobalVariables.ExqlINI.Debug = True Then GlobalVariables.EXQL.AddtoEventLog("Setting Default Select Node: " & new_node.Text)
                    new_node.Expand()
                    Me.SelectedNode = new_node
                End If
            End If
        Next drive

        EndUpdate()
    End Sub
End Class
