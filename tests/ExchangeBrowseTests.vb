Public Class ExchangeBrowseTests

    ''' <summary>
    ''' Sales and Tasks each hold one subfolder, and type 6 makes News a post folder.
    ''' </summary>
    Private Const Folders As String =
        "<Folder Name='Sales' DefaultItemType='0'><Folder Name='Inbox' DefaultItemType='0'/></Folder>" &
        "<Folder Name='News' DefaultItemType='6'/><Folder Name='Calendar' DefaultItemType='1'/>" &
        "<Folder Name='Contacts' DefaultItemType='2'/><Folder Name='Tasks' DefaultItemType='3'><Folder Name='Done' DefaultItemType='3'/></Folder>"

    <Fact>
    Public Sub BrowseShowsAllPublicFoldersWithCheckBoxes()
        UseStore(Folders)
        Using fMain As frmMain = ShowMain()
            fMain.btnExBrowse.PerformClick()
            Assert.Equal(1, fMain.treeExPublicFolder.Nodes.Count)
            Dim tnRoot As TreeNode = fMain.treeExPublicFolder.Nodes(0)
            Assert.Equal("All Public Folders", tnRoot.Text)
            Assert.Equal(4, tnRoot.ImageIndex)
            Assert.True(fMain.treeExPublicFolder.CheckBoxes)
            ' Before expansion the root shows no named children.
            Assert.Equal("", Texts(tnRoot))
        End Using
    End Sub

    <Fact>
    Public Sub ExpandingListsTheFoldersWithImagesAndPlaceholders()
        UseStore(Folders)
        Using fMain As frmMain = ShowMain()
            fMain.btnExBrowse.PerformClick()
            Dim tnRoot As TreeNode = fMain.treeExPublicFolder.Nodes(0)
            tnRoot.Expand()
            Assert.Equal("Sales|News|Calendar|Contacts|Tasks", Texts(tnRoot))
            ' Images follow DefaultItemType: mail (0) and post (6) both give 0, calendar 1,
            ' contacts 2, tasks 3.
            Assert.Equal({0, 0, 1, 2, 3}, tnRoot.Nodes.Cast(Of TreeNode)().Select(Function(n) n.ImageIndex))
            ' Only Sales and Tasks, the folders with subfolders, get a child before they are
            ' expanded.
            Assert.Equal({1, 0, 0, 0, 1}, tnRoot.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Nodes.Count))
            Assert.Equal("Ready", fMain.sbMain.Panels(0).Text)

            Dim tnTasks As TreeNode = tnRoot.Nodes(4)
            tnTasks.Expand()
            Assert.Equal("Done", Texts(tnTasks))
            Assert.Equal(3, tnTasks.Nodes(0).ImageIndex)
        End Using
    End Sub

    <Fact>
    Public Sub CollapsingDropsTheChildrenAndCollapsingTheRootRebuildsTheTree()
        UseStore(Folders)
        Using fMain As frmMain = ShowMain()
            fMain.btnExBrowse.PerformClick()
            Dim tnRoot As TreeNode = fMain.treeExPublicFolder.Nodes(0)
            tnRoot.Expand()
            Dim tnSales As TreeNode = tnRoot.Nodes(0)
            tnSales.Expand()
            Assert.Equal("Inbox", Texts(tnSales))
            tnSales.Collapse()
            Assert.Equal("", Texts(tnSales))

            tnRoot.Collapse()
            Assert.Equal(1, fMain.treeExPublicFolder.Nodes.Count)
            ' Collapsing the root puts a new root node in place of the old one.
            Assert.NotSame(tnRoot, fMain.treeExPublicFolder.Nodes(0))
            Assert.Equal("", Texts(fMain.treeExPublicFolder.Nodes(0)))
        End Using
    End Sub

End Class
