Public Class MigrateListsTests

    ''' <summary>
    ''' Each folder holds one fully filled item and one with only a name, and the text with &amp;,
    ''' &lt;, &gt; and a quote must arrive unchanged.
    ''' </summary>
    Private Const Folders As String =
        "<Folder Name='Work' DefaultItemType='3'>" &
        "<TaskItem Subject='R&amp;D &lt;team&gt; &quot;x&quot;' StartDate='2026-03-02T08:00:00' DueDate='2026-03-09T17:30:00' Status='1' SchedulePlusPriority='High' PercentComplete='50' Owner='Bob Stone'/>" &
        "<TaskItem Subject='Book a room'/></Folder>" &
        "<Folder Name='Events' DefaultItemType='1'>" &
        "<AppointmentItem Subject='Review' Location='R&amp;D &lt;team&gt; &quot;x&quot;' Start='2026-03-12T10:00:00' End='2026-03-12T11:00:00' Body='Figures' Organizer='Ann Lee'/>" &
        "<AppointmentItem Subject='Lunch'/></Folder>" &
        "<Folder Name='People' DefaultItemType='2'>" &
        "<ContactItem FirstName='Eve' LastName='Marsh' CompanyName='R&amp;D &lt;team&gt; &quot;x&quot;' PagerNumber='555 0101' Email2Address='eve@marsh.example'/>" &
        "<ContactItem LastName='Stone'/></Folder>"

    <Fact>
    Public Sub TaskCalendarAndContactFoldersBecomeListsWithTheirItems()
        Dim oSite As New SharePoint.Site
        AddList(oSite, "Shared Documents", 101)
        UseStore(Folders)
        Using fMain As frmMain = Migrate(oSite, "Work", "Events", "People")
            Assert.Equal("Ready", fMain.sbMain.Panels(0).Text)
            Dim tnLists As TreeNode = fMain.treeSP.Nodes(0).Nodes(1)
            tnLists.Collapse()
            tnLists.Expand()
            ' The new lists appear in name order, without the library Shared Documents.
            Assert.Equal("Events|People|Work", Texts(tnLists))
        End Using

        Dim oTasks As SharePoint.SPList = oSite.Lists("Work")
        ' 107, 106 and 105 are SharePoint's task, event and contact list templates.
        Assert.Equal(107, oTasks.Template)
        Assert.Equal(2, oTasks.Items.Count)
        Dim dTask As Dictionary(Of String, String) = oTasks.Items(0).Fields
        Assert.Equal("R&D <team> ""x""", dTask("Title"))
        ' The local time arrives unchanged in value with a Z added: 08:00 stays 08:00.
        Assert.Equal("2026-03-02T08:00:00Z", dTask("StartDate"))
        Assert.Equal("2026-03-09T17:30:00Z", dTask("DueDate"))
        ' Status 1 becomes "In Progress", PercentComplete 50 becomes 0.5, and Owner is sent as
        ' Author.
        Assert.Equal({"In Progress", "High", "0.5", "Bob Stone"}, {dTask("Status"), dTask("Priority"), dTask("PercentComplete"), dTask("Author")})
        Assert.Equal("Book a room", oTasks.Items(1).Fields("Title"))

        Dim oEvents As SharePoint.SPList = oSite.Lists("Events")
        Assert.Equal(106, oEvents.Template)
        Assert.Equal(2, oEvents.Items.Count)
        Dim dEvent As Dictionary(Of String, String) = oEvents.Items(0).Fields
        Assert.Equal({"Review", "R&D <team> ""x""", "2026-03-12T10:00:00Z", "2026-03-12T11:00:00Z", "Figures", "Ann Lee"},
                     {dEvent("Title"), dEvent("Location"), dEvent("EventDate"), dEvent("EndDate"), dEvent("Description"), dEvent("Author")})

        Dim oContacts As SharePoint.SPList = oSite.Lists("People")
        Assert.Equal(105, oContacts.Template)
        ' The contact list first gets these five fields through UpdateList, in this order.
        Assert.Equal({"POBox", "Street", "Pager", "Phone2", "Email2"}, oContacts.Fields)
        Assert.Equal(2, oContacts.Items.Count)
        Dim dContact As Dictionary(Of String, String) = oContacts.Items(0).Fields
        Assert.Equal({"Marsh", "Eve", "R&D <team> ""x""", "555 0101", "eve@marsh.example"},
                     {dContact("Title"), dContact("FirstName"), dContact("Company"), dContact("Pager"), dContact("Email2")})
        Assert.Equal("Stone", oContacts.Items(1).Fields("Title"))
    End Sub

    <Fact>
    Public Sub ARunIntoAListThatIsThereAddsTheItemsToItAndAnUncheckedFolderIsLeftOut()
        Dim oSite As New SharePoint.Site
        Dim oTasks As SharePoint.SPList = AddList(oSite, "Work", 107)
        oTasks.Items.Add(New SharePoint.SPItem With {.ID = 1})
        UseStore(Folders)
        Using fMain As frmMain = BrowseBoth(oSite)
            Check(fMain, "Work", True)
            Check(fMain, "Events", True)
            ' The checks must survive rebuilding the root's children: Work stays checked, Events
            ' unchecked.
            Check(fMain, "Events", False)
            fMain.treeExPublicFolder.Nodes(0).Collapse()
            fMain.treeExPublicFolder.Nodes(0).Expand()
            Assert.Equal({True, False}, {Node(fMain, "Work").Checked, Node(fMain, "Events").Checked})
            Check(fMain, "Work", True)
            fMain.btnMigrate.PerformClick()
        End Using
        ' No Events list is made, and Work keeps its earlier item, with the two migrated ones
        ' after it.
        Assert.Equal({"Work"}, oSite.Lists.Keys)
        Assert.Same(oTasks, oSite.Lists("Work"))
        Assert.Equal(3, oTasks.Items.Count)
        Assert.Equal("Book a room", oTasks.Items(2).Fields("Title"))
    End Sub

End Class
