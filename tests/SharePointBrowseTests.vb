''' <summary>
''' Tests the SharePoint tree. Browsing a site shows a single root node whose children are the
''' document library and a Lists node that groups the other lists. Expanding a node loads its
''' children, and collapsing it leaves one empty placeholder node.
''' </summary>
Public Class SharePointBrowseTests

    <Fact>
    Public Sub BrowseShowsTheSiteAndOneNodePerFirstSegment()
        Dim oSite As New SharePoint.Site
        AddList(oSite, "Shared Documents", 101)
        AddList(oSite, "Tasks", 107)
        AddList(oSite, "Contacts", 105)
        Using fMain As frmMain = ShowMain()
            BrowseSite(fMain, StartSite(oSite))
            Assert.Equal(1, fMain.treeSP.Nodes.Count)
            Assert.Equal("team", fMain.treeSP.Nodes(0).Text)
            ' The template 101 list appears directly under the site, while the 107 and 105 lists
            ' are grouped under Lists.
            Assert.Equal("Shared Documents|Lists", Texts(fMain.treeSP.Nodes(0)))
            Dim sLog As String = ReadLog()
            Assert.Contains("SetSPParentNodes Retrieving Sharepoint Folders", sLog)
        End Using
    End Sub

    <Fact>
    Public Sub ExpandingShowsChildrenAndCollapsingRestoresThePlaceholder()
        Dim oSite As New SharePoint.Site
        AddList(oSite, "Shared Documents", 101)
        AddList(oSite, "Tasks", 107)
        AddList(oSite, "Events", 106)
        Using fMain As frmMain = ShowMain()
            BrowseSite(fMain, StartSite(oSite))
            Dim tnLists As TreeNode = fMain.treeSP.Nodes(0).Nodes(1)
            Dim tnLibrary As TreeNode = fMain.treeSP.Nodes(0).Nodes(0)
            tnLists.Collapse()
            tnLists.Expand()
            ' Child lists appear in the order they were added to the site.
            Assert.Equal("Tasks|Events", Texts(tnLists))
            tnLibrary.Collapse()
            tnLibrary.Expand()
            ' Expanding the library shows its Forms folder.
            Assert.Equal("Forms", Texts(tnLibrary))
            tnLists.Collapse()
            ' After a collapse, the children are replaced by a single placeholder node with empty
            ' text.
            Assert.Equal("", Texts(tnLists))
            Assert.Equal(1, tnLists.Nodes.Count)
        End Using
    End Sub

End Class
