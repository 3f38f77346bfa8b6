' Stand-in for ExpTreeLib (an Explorer-style folder tree: ExpTree, CShItem, SystemImageListManager), written from
' 006's ExplorerView. The tree is a WinForms TreeView over the file system; CShItem wraps a file or folder.
Imports System.IO

Namespace ExpTreeLib

    ' A file or folder of the file system.
    Public Class CShItem
        Implements IComparable
        Public Shared ReadOnly strMyComputer As String = "My Computer"
        Private ReadOnly Info As FileSystemInfo

        Private Sub New(ByVal Info As FileSystemInfo)
            Me.Info = Info
        End Sub

        Public Shared Function GetCShItem(ByVal Path As String) As CShItem
            Path = Path.Replace("\", IO.Path.DirectorySeparatorChar)
            If File.Exists(Path) Then Return New CShItem(New FileInfo(Path))
            Return New CShItem(New DirectoryInfo(Path))
        End Function

        Public ReadOnly Property Path As String
            Get
                Return Info.FullName
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return Info.Name
            End Get
        End Property

        Public ReadOnly Property IsFolder As Boolean
            Get
                Return TypeOf Info Is DirectoryInfo
            End Get
        End Property

        Public ReadOnly Property IsDisk As Boolean
            Get
                Return IsFolder AndAlso CType(Info, DirectoryInfo).Parent Is Nothing
            End Get
        End Property

        ''' <summary>
        ''' This stub reports True for every item. The real CShItem reports False for virtual shell
        ''' folders such as My Computer.
        ''' </summary>
        Public ReadOnly Property IsFileSystem As Boolean = True

        Public ReadOnly Property Length As Long
            Get
                Return If(IsFolder, 0, CType(Info, FileInfo).Length)
            End Get
        End Property

        Public ReadOnly Property TypeName As String
            Get
                Return If(IsFolder, "File Folder", Info.Extension.TrimStart("."c).ToUpper & " File")
            End Get
        End Property

        Public ReadOnly Property LastWriteTime As Date
            Get
                Return Info.LastWriteTime
            End Get
        End Property

        Public Function GetDirectories(Optional ByVal Refresh As Boolean = True) As ArrayList
            Dim List As New ArrayList
            If IsFolder Then
                For Each d As DirectoryInfo In CType(Info, DirectoryInfo).GetDirectories
                    List.Add(New CShItem(d))
                Next
            End If
            Return List
        End Function

        Public Function GetFiles() As ArrayList
            Dim List As New ArrayList
            If IsFolder Then
                For Each f As FileInfo In CType(Info, DirectoryInfo).GetFiles
                    List.Add(New CShItem(f))
                Next
            End If
            Return List
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return String.Compare(DisplayName, CType(obj, CShItem).DisplayName, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ' The shell's icons are not at hand: lists keep their own image lists and every item gets no icon.
    Public Class SystemImageListManager
        Public Shared Sub SetListViewImageList(ByVal lv As ListView, ByVal LargeIcons As Boolean, ByVal ForceLoad As Boolean)
        End Sub

        Public Shared Function GetIconIndex(ByVal Item As CShItem, ByVal GetOpenIcon As Boolean, ByVal GetSelectedIcon As Boolean) As Integer
            Return -1
        End Function
    End Class

    ' A folder tree under RootItem that raises ExpTreeNodeSelected with the folder chosen.
    Public Class ExpTree
        Inherits TreeView

        Public Enum StartDir
            Desktop
            MyComputer
        End Enum

        ''' <summary>
        ''' This stub never reads either property. DirectoryInfo lists hidden folders anyway, and
        ''' the tree stays empty until RootItem is set instead of starting at the chosen shell
        ''' folder.
        ''' </summary>
        Public Property ShowHiddenFolders As Boolean
        Public Property StartUpDirectory As StartDir
        Public Event ExpTreeNodeSelected(ByVal SelPath As String, ByVal Item As CShItem)
        Private _root As CShItem

        Public Property RootItem As CShItem
            Get
                Return _root
            End Get
            Set(ByVal value As CShItem)
                _root = value
                Nodes.Clear()
                Dim Node As TreeNode = MakeNode(value)
                Nodes.Add(Node)
                SelectedNode = Node
            End Set
        End Property

        ' A folder's node gets its subfolders' nodes when it is expanded.
        Private Function MakeNode(ByVal Item As CShItem) As TreeNode
            Dim Node As New TreeNode(Item.DisplayName) With {.Tag = Item}
            If Item.GetDirectories.Count > 0 Then Node.Nodes.Add("")
            Return Node
        End Function

        Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
                e.Node.Nodes.Clear()
                For Each Item As CShItem In CType(e.Node.Tag, CShItem).GetDirectories
                    e.Node.Nodes.Add(MakeNode(Item))
                Next
            End If
            MyBase.OnBeforeExpand(e)
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            Dim Item As CShItem = CType(e.Node.Tag, CShItem)
            RaiseEvent ExpTreeNodeSelected(Item.Path, Item)
        End Sub
    End Class

End Namespace
