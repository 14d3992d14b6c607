Imports System.IO
Imports System.Text

Public Class MigrateMailTests

    ''' <summary>
    ''' Checked mail and post folders upload as .msg items with their message properties mapped to
    ''' list fields, and the target list is created when it is missing.
    ''' </summary>
    <Fact>
    Public Sub MailAndPostFoldersBecomeMsgFilesWithTheirProperties()
        Dim oSite As New SharePoint.Site
        Dim oSales As SharePoint.SPList = AddList(oSite, "Sales", 101)
        ' An item named Budget.msg already sits in Inbox, so the migrated Budget mail must be
        ' stored as Budget-1.msg (asserted below).
        Dim oExisting As New SharePoint.SPItem With {.ID = 1, .Folder = "Inbox"}
        oExisting.Fields("FileLeafRef") = "Budget.msg"
        oSales.Items.Add(oExisting)
        ' Old Q1 plan.msg does not clash with the new Q1 plan.msg, so it stays untouched and gets
        ' no From field.
        Dim oOlder As New SharePoint.SPItem With {.ID = 2, .Folder = "Inbox"}
        oOlder.Fields("FileLeafRef") = "Old Q1 plan.msg"
        oSales.Items.Add(oOlder)
        ' Entities such as &lt; and &amp; decode into the To, CC and SenderName values. The
        ' subject 'Q1: plan?' must become the file name Q1 plan.msg, with ':' and '?' dropped.
        ' News has DefaultItemType 6 and holds a post rather than a mail.
        UseStore("<Folder Name='Sales' DefaultItemType='0'><Folder Name='Inbox' DefaultItemType='0'>" &
                 "<MailItem Subject='Budget' To='Ann &lt;ann@sales.example&gt;' CC='R&amp;D' BCC='Carl' SenderName='Bob Stone' ReceivedTime='2026-03-05T14:00:00' SentOn='2026-03-05T13:58:00'/>" &
                 "<MailItem Subject='Q1: plan?' To='Team' SenderName='Dora Finch'/>" &
                 "</Folder><Folder Name='Q&amp;A' DefaultItemType='0'><MailItem Subject='Café' To='R&amp;D' SenderName='Ann &amp; Bob'/></Folder></Folder>" &
                 "<Folder Name='News' DefaultItemType='6'><PostItem Subject='Closed on Friday' SenderName='Facilities'/></Folder>")
        Using fMain As frmMain = BrowseBoth(oSite)
            ' Expanding the first child of the root fills in its subfolders, so its first two
            ' children, Inbox and Q&A, can then be checked.
            fMain.treeExPublicFolder.Nodes(0).Nodes(0).Expand()
            fMain.treeExPublicFolder.Nodes(0).Nodes(0).Nodes(0).Checked = True
            fMain.treeExPublicFolder.Nodes(0).Nodes(0).Nodes(1).Checked = True
            Check(fMain, "News", True)
            fMain.btnMigrate.PerformClick()
            ' The status panel reads Ready again only once the click has run the whole migration.
            Assert.Equal("Ready", fMain.sbMain.Panels(0).Text)
        End Using

        ' An existing list keeps its template, and Inbox is created at the list root as a folder
        ' item (FSObjType 1).
        Assert.Equal(101, oSales.Template)
        Assert.Contains(oSales.Items, Function(i) i.Folder = "" AndAlso i.Fields("FileLeafRef") = "Inbox" AndAlso i.Fields("FSObjType") = "1")
        Dim oBudget As SharePoint.SPItem = oSales.Items.Single(Function(i) i.Fields("FileLeafRef") = "Budget-1.msg")
        Assert.Equal("Inbox", oBudget.Folder)
        Assert.StartsWith("<MailItem Subject=""Budget""", Encoding.UTF8.GetString(oBudget.Content))
        ' The received time is stored with a trailing Z, and the subject goes under the field key
        ' Subject0.
        Assert.Equal({"Ann <ann@sales.example>", "R&D", "Carl", "Bob Stone", "Budget", "2026-03-05T14:00:00Z"},
                     {oBudget.Fields("To"), oBudget.Fields("Cc"), oBudget.Fields("Bcc"), oBudget.Fields("From"), oBudget.Fields("Subject0"), oBudget.Fields("Received")})
        Dim oPlan As SharePoint.SPItem = oSales.Items.Single(Function(i) i.Fields("FileLeafRef") = "Q1 plan.msg")
        Assert.Equal({"Inbox", "Dora Finch", "Q1: plan?"}, {oPlan.Folder, oPlan.Fields("From"), oPlan.Fields("Subject0")})
        Assert.False(oOlder.Fields.ContainsKey("From"))
        Dim oCafe As SharePoint.SPItem = oSales.Items.Single(Function(i) i.Fields("FileLeafRef") = "Café.msg")
        Assert.Equal({"Q&A", "R&D", "Ann & Bob", "Café"}, {oCafe.Folder, oCafe.Fields("To"), oCafe.Fields("From"), oCafe.Fields("Subject0")})
        ' No temporary copy of an uploaded message is left behind.
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "Budget-1.msg")))

        Dim oNews As SharePoint.SPList = oSite.Lists("News")
        ' The missing News list is created with template 101 and these seven columns in this
        ' order.
        Assert.Equal(101, oNews.Template)
        Assert.Equal({"Bcc", "Cc", "From", "To", "Received", "Sent", "Subject"}, oNews.Fields)
        Dim oPost As SharePoint.SPItem = oNews.Items.Single()
        ' The post has no recipients, so To is stored as an empty string.
        Assert.Equal({"", "Closed on Friday.msg", "Facilities", "", "Closed on Friday"},
                     {oPost.Folder, oPost.Fields("FileLeafRef"), oPost.Fields("From"), oPost.Fields("To"), oPost.Fields("Subject0")})
        Assert.StartsWith("<PostItem ", Encoding.UTF8.GetString(oPost.Content))
    End Sub

    ''' <summary>
    ''' A 124-character subject plus .msg gives a file name that is logged as not uploaded, adds no
    ''' item to the list, and leaves no temporary file.
    ''' </summary>
    <Fact>
    Public Sub ASubjectOf124CharactersIsLoggedAndNotUploaded()
        Dim sSubject As New String("a"c, 124)
        Dim oSite As New SharePoint.Site
        UseStore("<Folder Name='Archive' DefaultItemType='0'><MailItem Subject='" & sSubject & "' To='Team' SenderName='Ann Lee'/></Folder>")
        Migrate(oSite, "Archive").Dispose()
        Assert.Empty(oSite.Lists("Archive").Items)
        Dim sLog As String = ReadLog()
        Assert.Contains(sSubject & ".msg will not be uploaded", sLog)
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), sSubject & ".msg")))
    End Sub

End Class
