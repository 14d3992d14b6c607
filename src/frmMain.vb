' Lets the user pick Exchange public folders through Outlook in one tree and browse SharePoint
' lists through the Lists web service in another, then copies the picked folders' items into
' SharePoint. Checking a node files its slash-separated path into one of two lists, chosen by the
' folder's default item type. btnMigrate_Click walks both lists and resolves each path again
' through a new Outlook session. Task, appointment and contact items become list items through
' UpdateListItems batches, while mail and post items are saved as .msg files in the temp
' directory, uploaded with an HTTP PUT, and then given their properties by a second batch.
' SetSPParentNodes has to run before migration, because it sets the web service URL and
' credentials and fills the DataSet that SharePoint tree expansion reads.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Variables"
    ''' <summary>
    ''' Used as the title of every message box the form shows.
    ''' </summary>
    Private PROJECT_CAPTION As String = "Exchange To SharePoint data migration"
    ''' <summary>
    ''' Filled by SetSPParentNodes from GetListCollection and read by treeSP_AfterExpand. The first
    ''' column of table 0 is treated as a slash path that begins with sTextToRemove.
    ''' </summary>
    Dim ds As New DataSet
    Dim sTextToRemove As String = "/"
    ''' <summary>
    ''' Holds paths of checked folders whose default item type is neither mail nor post, such as
    ''' "/Sales/Calendar". The leading slash comes from stripping "All Public Folders" off the node
    ''' path, so splitting on "/" yields an empty first segment.
    ''' </summary>
    Dim alCheckedExFolders As New ArrayList
    ''' <summary>
    ''' Holds paths of checked mail and post folders, in the same form as alCheckedExFolders. The
    ''' second pass of btnMigrate_Click turns each of them into a document library upload.
    ''' </summary>
    Dim alCheckedExMailFolders As New ArrayList
    ''' <summary>
    ''' The proxy for the SharePoint Lists web service. Its Url and Credentials are set only in
    ''' SetSPParentNodes, so every call here depends on that method having run first.
    ''' </summary>
    Dim wfLists As New Lists.Lists
    ''' <summary>
    ''' The status bar panel created in frmMain_Load. Its progress is set to -1 when long work
    ''' starts and back to 0 when the work ends.
    ''' </summary>
    Dim psProgress As ProgressStatus
#End Region

#Region "Browse Button Events"
    ''' <summary>
    ''' Only rebuilds the root node with a placeholder child. Outlook is not read until that node is
    ''' expanded.
    ''' </summary>
    Private Sub btnExBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExBrowse.Click
        GetExParentNodes()
    End Sub
#End Region

#Region "Tree View Events"

#Region "Exchange Tree Events"
    ''' <summary>
    ''' Resolves the checked node to its Outlook folder so that its default item type picks which
    ''' list the path goes into. The key stored is the path without "All Public Folders", so "All
    ''' Public Folders\Sales\Inbox" is stored as "/Sales/Inbox".
    ''' </summary>
    Private Sub treeExPublicFolder_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeExPublicFolder.AfterCheck
        ' Any failing statement is skipped and execution carries on with the next one. If a folder
        ' lookup fails, f keeps the last folder that was resolved.
        On Error Resume Next
        Dim f As Object
        Dim s As String
        ' A new Outlook Application is created on every check event. The walk starts from the
        ' "Public Folders" store and its "All Public Folders" root.
        Dim ol As New Microsoft.Office.Interop.Outlook.Application
        Dim Outlookns As Outlook._NameSpace = ol.Session
        f = Outlookns.Folders("Public Folders")
        f = f.Folders.Item("All Public Folders")
        Dim sArr() As String

        s = e.Node.FullPath.Replace("All Public Folders", "")
        ' Backslashes from the tree path become slashes, which gives the same key form that
        ' btnMigrate_Click splits on "/".
        s = s.Replace("\", "/")
        sArr = s.Split("/")

        ' The empty segment before the leading slash is skipped, so only real folder names are
        ' looked up.
        For Each sSplit As String In sArr
            If Not sSplit = "" Then
                f = f.Folders.Item(sSplit)
            End If
        Next

        ' Contains keeps a path from being stored twice when a node is checked again, for example
        ' when AfterExpand re-checks it. On uncheck, ArrayList.Remove leaves the list unchanged if
        ' the path is not in it.
        If e.Node.Checked Then
            ' Mail and post folders go to the mail list. Every other type goes to the other list,
            ' but migration only acts on task, appointment and contact folders from it.
            If f.DefaultItemType = Outlook.OlItemType.olMailItem Or f.DefaultItemType = Outlook.OlItemType.olPostItem Then
                If Not alCheckedExMailFolders.Contains(s) Then alCheckedExMailFolders.Add(s)
            Else
                If Not alCheckedExFolders.Contains(s) Then alCheckedExFolders.Add(s)
            End If
        ElseIf e.Node.Checked = False Then
            If f.DefaultItemType = Outlook.OlItemType.olMailItem Or f.DefaultItemType = Outlook.OlItemType.olPostItem Then
                alCheckedExMailFolders.Remove(s)
            Else
                alCheckedExFolders.Remove(s)
            End If
        End If

    End Sub

    Private Sub treeExPublicFolder_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeExPublicFolder.AfterCollapse
        ' Children are dropped and a placeholder restored, so the next expand reads Outlook again.
        ' Collapsing the root rebuilds the whole tree. The checked-folder lists keep their entries,
        ' and AfterExpand checks their nodes again.
        e.Node.Nodes.Clear()
        e.Node.Nodes.Add("")
        If e.Node.Text = "All Public Folders" Then
            GetExParentNodes()
        End If
    End Sub

    ''' <summary>
    ''' Lists the subfolders of the expanded node from Outlook and adds one tree node for each. Each
    ''' new node gets an icon by item type, a placeholder when it has subfolders, and a check mark
    ''' when its path is still in the checked lists.
    ''' </summary>
    Private Sub treeExPublicFolder_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeExPublicFolder.AfterExpand
        Try
            ' Progress goes to -1 and the status text is set before Outlook is queried, so the
            ' user sees that work is under way.
            psProgress.progress = -1
            sbMain.Panels(0).Text = "Retrieving Public Folders List " & e.Node.Text
            Application.DoEvents()
            sbMain.Refresh()
            Me.Refresh()


            Dim F As Outlook.MAPIFolder
            Dim s As String
            Dim strCurrentPath() As String
            Dim ol As New Microsoft.Office.Interop.Outlook.Application
            Dim Outlookns As Outlook._NameSpace = ol.Session
            F = Outlookns.Folders("Public Folders")

            Dim nRootCount As Integer

            ' Unlike AfterCheck, the root name is kept as a segment here. "All Public
            ' Folders\Sales" splits into "All Public Folders" and "Sales", which are looked up one
            ' after the other starting from the "Public Folders" store.
            strCurrentPath = e.Node.FullPath.Split("\")
            For Each s In strCurrentPath
                F = F.Folders.Item(s)
            Next

            ' Outlook collections are 1-based and tree node collections are 0-based, so nRootCount
            ' - 1 is the tree index of the node just added. That only holds because the
            ' placeholder is removed before the first Add. When there are no subfolders the loop
            ' never runs and the empty placeholder stays.
            For nRootCount = 1 To F.Folders.Count
                ' After the first pass, item 0 is a real folder node, so this removes only the
                ' placeholder.
                If e.Node.Nodes.Item(0).Text = "" Then
                    e.Node.Nodes.RemoveAt(0)
                End If
                e.Node.Nodes.Add(Nothing, F.Folders.Item(nRootCount).Name)
                ' Icon indexes: mail and post use 0, task uses 3, appointment uses 1 and contact
                ' uses 2. Any other folder type keeps the tree's default image.
                If F.Folders.Item(nRootCount).DefaultItemType = Outlook.OlItemType.olMailItem Or F.Folders.Item(nRootCount).DefaultItemType = Outlook.OlItemType.olPostItem Then
                    e.Node.Nodes.Item(nRootCount - 1).ImageIndex = 0
                ElseIf F.Folders.Item(nRootCount).DefaultItemType = Outlook.OlItemType.olTaskItem Then
                    e.Node.Nodes.Item(nRootCount - 1).ImageIndex = 3
                ElseIf F.Folders.Item(nRootCount).DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
                    e.Node.Nodes.Item(nRootCount - 1).ImageIndex = 1
                ElseIf F.Folders.Item(nRootCount).DefaultItemType = Outlook.OlItemType.olContactItem Then
                    e.Node.Nodes.Item(nRootCount - 1).ImageIndex = 2
                End If
                ' A placeholder child is added only when there are subfolders, so only those nodes
                ' show an expand button and fire AfterExpand.
                If F.Folders.Item(nRootCount).Folders.Count > 0 Then
                    e.Node.Nodes.Item(nRootCount - 1).Nodes.Add("")
                End If
                ' A folder still in the checked-folder lists after a collapse is shown checked.
                Dim sKey As String = e.Node.Nodes.Item(nRootCount - 1).FullPath.Replace("All Public Folders", "").Replace("\", "/")
                ' The key is built the same way as in AfterCheck, so a checked path matches.
                ' Setting Checked raises AfterCheck again, which finds the path already stored and
                ' does not add it twice.
                If alCheckedExFolders.Contains(sKey) Or alCheckedExMailFolders.Contains(sKey) Then
                    e.Node.Nodes.Item(nRootCount - 1).Checked = True
                End If

                Application.DoEvents()
                sbMain.Refresh()
            Next
            psProgress.progress = 0
            sbMain.Panels(0).Text = "Ready"
        Catch ex As Exception
            ' Any Outlook or tree error ends the listing with a message. Progress and status text
            ' are then left as they were set at the top of the method.
            MessageBox.Show("Error while retrieving child nodes. Error returned was " & ex.Message, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "SharePoint Tree Events"
    ''' <summary>
    ''' The children are thrown away and a placeholder is put back, so the next expand rebuilds them
    ''' from the DataSet. Unlike the Exchange tree, nothing is reloaded from the server here.
    ''' </summary>
    Private Sub treeSP_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeSP.AfterCollapse
        e.Node.Nodes.Clear()
        e.Node.Nodes.Add("")
    End Sub

    ''' <summary>
    ''' Builds child nodes from the rows of ds. With sTextToRemove "/sites/team/" and the node path
    ''' "team\Shared Documents", the node name becomes "Shared Documents". A row "/sites/team/Shared
    ''' Documents/Forms/AllItems.aspx" then leaves "Forms/AllItems.aspx", so a child "Forms" is
    ''' added. Any error is skipped by the statement below.
    ''' </summary>
    Private Sub treeSP_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeSP.AfterExpand
        On Error Resume Next
        psProgress.progress = -1
        sbMain.Refresh()
        Dim sParentNode As String = e.Node.FullPath
        Dim sNameWithoutSitePrefix As String
        Dim sSitePathParts As String() = sTextToRemove.Split("/")
        ' For "/sites/team/", Split gives "", "sites", "team", "", so index Length - 2 is "team",
        ' which is the last site segment and the text of the root node.
        Dim sPrefix As String = sSitePathParts(sSitePathParts.Length - 2)
        sNameWithoutSitePrefix = sParentNode.Replace(sPrefix & "\", "")
        sNameWithoutSitePrefix = sNameWithoutSitePrefix.Replace("\", "/")

        Dim sNameBelowNode As String
        Dim dt As DataTable = ds.Tables(0)

        For nRowCounter As Integer = 0 To dt.Rows.Count - 1
            ' Only the placeholder has empty text, so it is removed once, before the first child
            ' is added.
            If e.Node.Nodes.Item(0).Text = "" Then
                e.Node.Nodes.RemoveAt(0)
            End If

            sNameBelowNode = dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove & sNameWithoutSitePrefix & "/", "")
            ' Rows with no further "/" below the node, and rows that don't start with the node's
            ' path, are skipped. For the latter, Replace changes nothing and IndexOf returns the
            ' position inside the full path.
            If sNameBelowNode.IndexOf("/") > 0 Then
                ' Taking the substring from index 1 skips the slash left after removing the
                ' prefix. The length IndexOf("/") is the length of the first segment below the
                ' node, so "/Forms/AllItems.aspx" gives "Forms".
                Dim sNodeName As String = dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove & sNameWithoutSitePrefix, "").Substring(1, sNameBelowNode.IndexOf("/"))
                If sNameWithoutSitePrefix.Contains("/") Then
                    ' For a nested node such as "Shared Documents/Forms", the row's first segment
                    ' after the prefix must equal the part before the last slash, "Shared
                    ' Documents".
                    If dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove, "").Substring(0, dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove, "").IndexOf("/")) = sNameWithoutSitePrefix.Substring(0, sNameWithoutSitePrefix.LastIndexOf("/")) Then
                        e.Node.Nodes.Add(sNodeName, sNodeName)
                        e.Node.Nodes.Item(e.Node.Nodes.Count - 1).ImageIndex = 0
                        ' Every added child gets a placeholder, so it can be expanded further
                        ' whether or not deeper rows exist.
                        e.Node.Nodes.Item(e.Node.Nodes.Count - 1).Nodes.Add("")
                    End If
                Else
                    ' For a top-level list node, the row's first segment must equal the node name
                    ' itself.
                    If dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove, "").Substring(0, dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove, "").IndexOf("/")) = sNameWithoutSitePrefix Then
                        e.Node.Nodes.Add(sNodeName, sNodeName)
                        e.Node.Nodes.Item(e.Node.Nodes.Count - 1).ImageIndex = 0
                        e.Node.Nodes.Item(e.Node.Nodes.Count - 1).Nodes.Add("")
                    End If
                End If
                sbMain.Panels(0).Text = "Retrieving folder " & sNodeName
                sbMain.Refresh()
            End If
        Next
        dt = Nothing
        psProgress.progress = 0
    End Sub

#End Region

#End Region

#Region "Button Events"

    ''' <summary>
    ''' Migrates in two passes: first the non-mail folders into lists, then the mail folders into
    ''' document libraries. Sorting puts a parent path such as "/Sales" ahead of "/Sales/Tasks".
    ''' Each folder is resolved again from its stored path with a fresh Outlook session, and this
    ''' relies on the web service settings made by SetSPParentNodes.
    ''' </summary>
    Private Sub btnMigrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMigrate.Click
        alCheckedExFolders.Sort()
        ' 1 -- Do Public Folders first.
        For nFolderCount As Integer = 0 To alCheckedExFolders.Count - 1
            Dim sName As String
            Dim sFolders() As String
            Dim sFolderName As String
            Dim oFolder
            Dim ol As New Microsoft.Office.Interop.Outlook.Application
            Dim Outlookns As Outlook._NameSpace = ol.Session
            oFolder = Outlookns.Folders("Public Folders")
            ' The walk starts at "All Public Folders" because stored paths have that root stripped
            ' off. The empty first segment is skipped below.
            oFolder = oFolder.Folders.Item("All Public Folders")

            sFolders = alCheckedExFolders.Item(nFolderCount).Split("/")
            For Each sFolderName In sFolders
                If Not sFolderName = "" Then
                    oFolder = oFolder.Folders.Item(sFolderName)
                End If
            Next

            sbMain.Panels(0).Text = "Reading through " & oFolder.Name
            psProgress.progress = -1
            Application.DoEvents()
            sbMain.Refresh()


            ' See if this folder is a task folder
            If oFolder.DefaultItemType() = Outlook.OlItemType.olTaskItem Then
                sbMain.Panels(0).Text = "Copying tasks from " & oFolder.Name
                Me.Refresh()
                sbMain.Refresh()
                sName = oFolder.Name
                Dim oList As XmlNode
                Try
                    ' Only an exception from GetList leads to creation. An existing list is used
                    ' as it is.
                    oList = wfLists.GetList(sName)
                Catch ex As Exception
                    ' The third argument is the list template number that AddList creates the list
                    ' from.
                    oList = wfLists.AddList(sName, "", 107)
                End Try
                ' Copy tasks items
                Me.Refresh()
                sbMain.Refresh()

                Dim nCounter As Integer = 1
                For Each oItem As Object In oFolder.Items
                    sbMain.Panels(0).Text = "Copying tasks from " & oFolder.Name & " || Migrating " & nCounter & " of " & oFolder.Items.Count
                    ' Each task is sent as its own batch holding one New method. The empty ID
                    ' field lets SharePoint assign the item ID. OnError Continue lets the server
                    ' go on past a failing method.
                    Dim xdoc As XmlDocument = New XmlDocument()
                    Dim xBatch As XmlElement = xdoc.CreateElement("Batch")
                    xBatch.SetAttribute("OnError", "Continue")
                    xBatch.SetAttribute("ListVersion", "1")
                    ' Choose maps Status 0 to 4 onto the five labels, so Status 2 gives Choose(3)
                    ' and that is "Completed"; a value outside that range gives Nothing and an
                    ' empty field. PercentComplete is divided by 100, so 50 becomes "0.5" through
                    ' XmlConvert. In the date format, T and Z are not format specifiers and are
                    ' copied as literal characters.
                    xBatch.InnerXml = "<Method ID=""1"" Cmd=""New""><Field Name=""ID""></Field><Field Name=""Title"">" & _
                HTMLEncode(oItem.Subject, False) & "</Field>" & _
                "<Field Name=""StartDate"">" & _
                Format$(oItem.StartDate, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
                "<Field Name=""DueDate"">" & _
                Format$(oItem.DueDate, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
                "<Field Name=""Status"">" & _
                Choose(oItem.Status + 1, "Not Started", "In Progress", "Completed", "Waiting on someone else", "Deferred") & "</Field>" & _
                "<Field Name=""Priority"">" & _
                oItem.SchedulePlusPriority & "</Field>" & _
                "<Field Name=""PercentComplete"">" & _
                XmlConvert.ToString(oItem.PercentComplete / 100) & "</Field>" & _
                "<Field Name=""Author"">" & _
                HTMLEncode(oItem.Owner, False) & "</Field>" & _
                "</Method>"
                    Me.Refresh()
                    sbMain.Refresh()
                    ' A failed update shows a message and the loop goes on with the next item.
                    ' Earlier items stay in the list.
                    Try
                        Dim xRes As XmlNode
                        xRes = wfLists.UpdateListItems(sName, xBatch)
                    Catch ex As Exception
                        MessageBox.Show("Error while updating list " & sName & ". Error returned was " & ex.Message & vbCrLf & ex.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    Me.Refresh()
                    sbMain.Refresh()
                    nCounter = nCounter + 1
                Next
            ElseIf oFolder.DefaultItemType() = Outlook.OlItemType.olAppointmentItem Then
                sbMain.Panels(0).Text = "Copying appointments from " & oFolder.Name
                Me.Refresh()
                sbMain.Refresh()
                sName = oFolder.Name
                Dim oList As XmlNode
                Try
                    oList = wfLists.GetList(sName)
                Catch ex As Exception
                    ' The same get-or-create rule as for tasks, with a different template number
                    ' for appointments.
                    oList = wfLists.AddList(sName, "", 106)
                End Try
                Me.Refresh()
                sbMain.Refresh()
                ' for each appointment item
                Dim nCounter As Integer = 1
                For Each oItem As Object In oFolder.Items
                    sbMain.Panels(0).Text = "Copying appointments from " & oFolder.Name & " || Migrating " & nCounter & " of " & oFolder.Items.Count
                    Dim xdoc As XmlDocument = New XmlDocument()
                    Dim xBatch As XmlElement = xdoc.CreateElement("Batch")
                    xBatch.SetAttribute("OnError", "Continue")
                    xBatch.SetAttribute("ListVersion", "1")
                    ' Appointment Start and End go to EventDate and EndDate, the body to
                    ' Description and the organizer to Author. Each text is passed through
                    ' HTMLEncode so it can sit inside the batch XML.
                    xBatch.InnerXml = "<Method ID=""1"" Cmd=""New""><Field Name=""ID""></Field><Field Name=""Title"">" & _
            HTMLEncode(oItem.Subject, False) & "</Field>" & _
            "<Field Name=""Location"">" & _
            HTMLEncode(oItem.Location, False) & "</Field>" & _
            "<Field Name=""EventDate"">" & _
            Format$(oItem.Start, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
            "<Field Name=""EndDate"">" & _
            Format$(oItem.End, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
            "<Field Name=""Description"">" & _
            HTMLEncode(oItem.body, False) & "</Field>" & _
            "<Field Name=""Author"">" & _
            HTMLEncode(oItem.Organizer, False) & "</Field>" & _
            "</Method>"
                    Me.Refresh()
                    sbMain.Refresh()
                    Try
                        Dim xRes As XmlNode
                        xRes = wfLists.UpdateListItems(sName, xBatch)
                    Catch ex As Exception
                        MessageBox.Show("Error while updating list " & sName & ". Error returned was " & ex.Message & vbCrLf & ex.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    Me.Refresh()
                    sbMain.Refresh()
                    nCounter = nCounter + 1
                Next
            ElseIf oFolder.DefaultItemType() = Outlook.OlItemType.olContactItem Then
                ' Check if it's a contact folder
                sbMain.Panels(0).Text = "Copying contacts from " & oFolder.Name
                Me.Refresh()
                sbMain.Refresh()
                ' Only a newly created contact list gets the five extra text columns added by
                ' UpdateList. A list that already exists is written to as it is, whatever columns
                ' it has.
                Dim xmlContacts As New XmlDocument
                Dim sListName As String = oFolder.Name
                Dim xListReturned As XmlNode
                Try
                    xListReturned = wfLists.GetList(sListName)
                Catch eCreateList As Exception
                    ' Could not get the list, create it
                    Dim xReturned As XmlNode = wfLists.AddList(sListName, "", 105)
                    Dim xListNode As XmlNode = xmlContacts.CreateNode(XmlNodeType.Element, "List", "")
                    Dim xTitle As XmlAttribute = CType(xmlContacts.CreateNode(XmlNodeType.Attribute, "Title", ""), XmlAttribute)
                    Dim xDesc As XmlAttribute = CType(xmlContacts.CreateNode(XmlNodeType.Attribute, "Description", ""), XmlAttribute)
                    Dim xFields As XmlNode = xmlContacts.CreateNode(XmlNodeType.Element, "Fields", "")
                    xTitle.Value = sListName
                    xDesc.Value = ""
                    xListNode.Attributes.Append(xTitle)
                    xListNode.Attributes.Append(xDesc)
                    ' Each Method element in Fields describes one new column, by display name and
                    ' type, for UpdateList to add.
                    xFields.InnerXml = "<Method ID='1'><Field Type='Text' DisplayName='POBox' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Post Box Number'/></Method>" & _
                            "<Method ID='2'><Field Type='Text' DisplayName='Street' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Street'/></Method>" & _
                            "<Method ID='3'><Field Type='Text' DisplayName='Pager' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Pager'/></Method>" & _
                            "<Method ID='4'><Field Type='Text' DisplayName='Phone2' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Phone2'/></Method>" & _
                            "<Method ID='5'><Field Type='Text' DisplayName='Email2' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Email2'/></Method>"
                    ' The two Nothing arguments and the empty string leave the other UpdateList
                    ' parts unset. Only the new fields and the list's Title and Description are
                    ' sent.
                    Dim xRes As XmlNode = wfLists.UpdateList(sListName, xListNode, xFields, Nothing, Nothing, "")
                End Try
                Me.Refresh()
                sbMain.Refresh()
                ' Copy this list's items
                Dim nCounter As Integer = 1
                For Each oItem As Object In oFolder.Items
                    sbMain.Panels(0).Text = "Copying contacts from " & oFolder.Name & " || Migrating " & nCounter & " of " & oFolder.Items.Count
                    ' A new document is made for each item, so each batch is built in its own
                    ' XmlDocument.
                    xmlContacts = New XmlDocument()
                    Dim xBatch As XmlElement = xmlContacts.CreateElement("Batch")
                    xBatch.SetAttribute("OnError", "Continue")
                    xBatch.SetAttribute("ListVersion", "1")
                    ' Two escapers are used. SecurityElement.Escape escapes & < > " and
                    ' apostrophes and keeps "#". HTMLEncode drops "#" and also turns characters
                    ' 160 to 255 into numeric references. The web page value is followed by a
                    ' comma and a space.
                    xBatch.InnerXml = "<Method ID=""1"" Cmd=""New""><Field Name=""ID""></Field><Field Name=""Title"">" & _
                    System.Security.SecurityElement.Escape(oItem.LastName) & _
                    "</Field>" & _
                    "<Field Name=""JobTitle"">" & _
                    HTMLEncode(oItem.JobTitle, False) & _
                    "</Field>" & _
                    "<Field Name=""WorkAddress"">" & _
                    HTMLEncode(oItem.BusinessAddress, False) & _
                    "</Field>" & _
                    "<Field Name=""WorkCity"">" & _
                    HTMLEncode(oItem.BusinessAddressCity, False) & _
                    "</Field>" & _
                    "<Field Name=""WorkCountry"">" & _
                    HTMLEncode(oItem.BusinessAddressCountry, False) & _
                    "</Field>" & _
                    "<Field Name=""POBox"">" & _
                    System.Security.SecurityElement.Escape(oItem.BusinessAddressPostOfficeBox) & _
                    "</Field>" & _
                    "<Field Name=""WorkZip"">" & _
                    System.Security.SecurityElement.Escape(oItem.BusinessAddressPostalCode) & _
                    "</Field>" & _
                    "<Field Name=""WorkState"">" & _
                    HTMLEncode(oItem.BusinessAddressState, False) & _
                    "</Field>" & _
                    "<Field Name=""Street"">" & _
                    HTMLEncode(oItem.MailingAddressStreet, False) & _
                    "</Field>" & _
                    "<Field Name=""WorkPhone"">" & _
                    System.Security.SecurityElement.Escape(oItem.BusinessTelephoneNumber) & _
                    "</Field>" & _
                    "<Field Name=""CellPhone"">" & _
                    System.Security.SecurityElement.Escape(oItem.MobileTelephoneNumber) & _
                    "</Field>" & _
                    "<Field Name=""HomePhone"">" & _
                    System.Security.SecurityElement.Escape(oItem.HomeTelephoneNumber) & _
                    "</Field>" & _
                    "<Field Name=""WorkFax"">" & _
                    HTMLEncode(oItem.BusinessFaxNumber, False) & _
                    "</Field>" & _
                    "<Field Name=""Pager"">" & _
                    System.Security.SecurityElement.Escape(oItem.PagerNumber) & _
                    "</Field>" & _
                    "<Field Name=""Phone2"">" & _
                    System.Security.SecurityElement.Escape(oItem.Home2TelephoneNumber) & _
                    "</Field>" & _
                    "<Field Name=""Company"">" & _
                    HTMLEncode(oItem.CompanyName, False) & _
                    "</Field>" & _
                    "<Field Name=""Email"">" & _
                    HTMLEncode(oItem.Email1Address, False) & _
                    "</Field>" & _
                    "<Field Name=""Email2"">" & _
                    HTMLEncode(oItem.Email2Address, False) & _
                    "</Field>" & _
                    "<Field Name=""WebPage"">" & _
                    System.Security.SecurityElement.Escape(oItem.WebPage) & ", " & _
                    "</Field>" & _
                    "<Field Name=""FirstName"">" & _
                    HTMLEncode(oItem.FirstName, False) & _
                    "</Field>" & _
                    "<Field Name=""FullName"">" & _
                    HTMLEncode(oItem.FullName, False) & _
                    "</Field>" & _
            "</Method>"
                    Me.Refresh()
                    sbMain.Refresh()
                    Try
                        ' Made a call to UpdateListItems 
                        Dim xRes As XmlNode
                        ' Each contact is one New method. A failure is reported and the next
                        ' contact is still sent.
                        xRes = wfLists.UpdateListItems(sListName, xBatch)
                        Me.Refresh()
                        sbMain.Refresh()
                    Catch ex As Exception
                        MessageBox.Show("Error while updating list " & sListName & ". Error returned was " & ex.Message & vbCrLf & ex.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    Me.Refresh()
                    sbMain.Refresh()
                    nCounter = nCounter + 1
                Next
            End If
        Next
        ' 2 -- Do Mail/Mail Enabled Public Folders
        alCheckedExMailFolders.Sort()
        ' The second pass handles mail and post folders. Every item is stored as a .msg file in a
        ' document library named after the top-level folder, in subfolders that mirror the rest of
        ' the path.
        For nFolderCount As Integer = 0 To alCheckedExMailFolders.Count - 1
            Dim sFolders() As String
            Dim sFolderName As String
            Dim oFolder
            Dim ol As New Microsoft.Office.Interop.Outlook.Application
            Dim Outlookns As Outlook._NameSpace = ol.Session
            oFolder = Outlookns.Folders("Public Folders")
            oFolder = oFolder.Folders.Item("All Public Folders")

            sFolders = alCheckedExMailFolders.Item(nFolderCount).Split("/")
            For Each sFolderName In sFolders
                If Not sFolderName = "" Then
                    oFolder = oFolder.Folders.Item(sFolderName)
                End If
            Next

            sbMain.Panels(0).Text = "Reading through " & oFolder.Name
            psProgress.progress = -1
            Application.DoEvents()
            sbMain.Refresh()


            ' See if this folder is a mail or post item folder
            If oFolder.DefaultItemType() = Outlook.OlItemType.olMailItem Or oFolder.DefaultItemType() = Outlook.OlItemType.olPostItem Then
                sbMain.Panels(0).Text = "Copying mail and post items from " & oFolder.Name
                Me.Refresh()
                sbMain.Refresh()
                Dim sParentSiteName As String
                ' For "/Sales/Inbox", Split gives "", "Sales", "Inbox", so the library is "Sales".
                ' For "/Sales" the length is 2 and the folder's own name is used. Either way the
                ' library is named after the top-level folder.
                If sFolders.Length > 2 Then
                    sParentSiteName = sFolders(1)
                Else
                    sParentSiteName = oFolder.Name
                End If

                ' When the library already exists, the batches below are built from this still
                ' empty document.
                Dim xmlLibrary As New XmlDocument
                Dim xListReturned As XmlNode
                Try
                    xListReturned = wfLists.GetList(sParentSiteName)
                    Me.Refresh()
                    sbMain.Refresh()
                Catch eCreateList As Exception
                    ' Could not get the list, create it
                    Try
                        ' A creation error is reported and the folder is skipped.
                        Dim sReturned As XmlNode = wfLists.AddList(sParentSiteName, "", 101)
                    Catch eCreateLibrary As Exception
                        MessageBox.Show("Error while creating library " & sParentSiteName & ". Error returned was " & eCreateLibrary.Message & vbCrLf & eCreateLibrary.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Continue For
                    End Try
                    Dim xListNode As XmlNode = xmlLibrary.CreateNode(XmlNodeType.Element, "List", "")
                    Dim xTitle As XmlAttribute = CType(xmlLibrary.CreateNode(XmlNodeType.Attribute, "Title", ""), XmlAttribute)
                    Dim xDesc As XmlAttribute = CType(xmlLibrary.CreateNode(XmlNodeType.Attribute, "Description", ""), XmlAttribute)
                    Dim xFields As XmlNode = xmlLibrary.CreateNode(XmlNodeType.Element, "Fields", "")
                    xTitle.Value = sParentSiteName
                    xDesc.Value = ""
                    xListNode.Attributes.Append(xTitle)
                    xListNode.Attributes.Append(xDesc)
                    Me.Refresh()
                    sbMain.Refresh()
                    ' The seven columns (Bcc, Cc, From, To, Received, Sent, Subject) are added
                    ' only when the library is created here. The property update further down
                    ' writes to them by name.
                    xFields.InnerXml = "<Method ID='1'><Field Type='Text' DisplayName='Bcc' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Blank Carbon Copy' /></Method>" & _
                        "<Method ID='2'><Field Type='Text' DisplayName='Cc' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Carbon Copy'/></Method>" & _
                        "<Method ID='3'><Field Type='Text' DisplayName='From' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='From' /></Method>" & _
                        "<Method ID='4'><Field Type='Text' DisplayName='To' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='To' /></Method>" & _
                        "<Method ID='5'><Field Type='DateTime' DisplayName='Received' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Received'/></Method>" & _
                        "<Method ID='6'><Field Type='DateTime' DisplayName='Sent' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Sent'/></Method>" & _
                        "<Method ID='7'><Field Type='Text' DisplayName='Subject' Required='FALSE' FromBaseType='TRUE' Hidden='FALSE' Description='Subject' /></Method>"
                    Dim xRes As XmlNode = wfLists.UpdateList(sParentSiteName, xListNode, xFields, Nothing, Nothing, "")
                End Try
                Me.Refresh()
                sbMain.Refresh()

                ' Creates each level of the subfolder path in turn. For "/Sales/Inbox/Archive", it
                ' first creates "Inbox" and then "Inbox/Archive", and sSubFolder ends as
                ' "Inbox/Archive". FSObjType 1 marks the new item as a folder, and BaseName is its
                ' path relative to the library root.
                Dim sSubFolder As String = ""
                If sFolders.Length > 2 Then
                    sSubFolder = sFolders(2)
                    For nLoop As Integer = 2 To sFolders.Length - 1
                        Dim xBatch As XmlElement = xmlLibrary.CreateElement("Batch")
                        xBatch.SetAttribute("OnError", "Continue")
                        xBatch.SetAttribute("ListVersion", "1")
                        xBatch.SetAttribute("RootFolder", "")
                        xBatch.InnerXml = "<Method ID=""1"" Cmd=""New""><Field Name=""ID"">New</Field><Field Name=""FSObjType"">1</Field><Field Name=""BaseName"">" & System.Security.SecurityElement.Escape(sSubFolder) & "</Field></Method>"
                        ' The batch uses OnError Continue, so a folder that is already there does
                        ' not stop the loop.
                        wfLists.UpdateListItems(sParentSiteName, xBatch)
                        Try
                            If Not sFolders.Length = (nLoop + 1) Then
                                sSubFolder = sSubFolder & "/" & sFolders(nLoop + 1)
                            End If
                        Catch ecreateFolder As Exception
                            MessageBox.Show("Error creating folder. Error returned was " & ecreateFolder.Message & vbCrLf & ecreateFolder.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Try
                    Next
                End If

                ' Outlook items are indexed from 1. The thread sleeps three seconds before each
                ' item, which also blocks the form during that time.
                For nCounter As Integer = 1 To oFolder.Items.Count
                    sbMain.Panels(0).Text = "Copying mail and post items from " & oFolder.Name & " || Migrating " & nCounter & " of " & oFolder.Items.Count
                    Threading.Thread.Sleep(3000)
                    Dim sMatchesFound As New ArrayList
                    Dim sFinalPath As String = ""
                    ' sFinalPath is the folder in the library that the item goes to, such as
                    ' "Sales/Inbox/Archive", or just "Sales" when there is no subfolder.
                    If sSubFolder = "" Then
                        sFinalPath = sParentSiteName
                    Else
                        sFinalPath = sParentSiteName & "/" & sSubFolder
                    End If

                    xmlLibrary = New XmlDocument()
                    ' The Folder option limits GetListItems to the target folder, so only names
                    ' already in that folder are counted below.
                    Dim xMatchesXML As XmlNode = xmlLibrary.CreateNode(XmlNodeType.Element, "QueryOptions", "")
                    xMatchesXML.InnerXml = "<Folder>" & System.Security.SecurityElement.Escape(sFinalPath) & "</Folder>"
                    Dim xXMLNodeReturned As XmlNode

                    ' Repeats the call only while it fails with exactly "The operation has timed
                    ' out", up to three attempts. Any other exception, or a third timeout, is
                    ' reported and the item is skipped.
                    Dim nAttempts As Integer = 0
                    While True
                        Try
                            xXMLNodeReturned = wfLists.GetListItems(sParentSiteName, Nothing, Nothing, Nothing, Nothing, xMatchesXML)
                            Exit While
                        Catch ex As Exception
                            nAttempts = nAttempts + 1
                            If ex.Message = "The operation has timed out" And nAttempts < 3 Then

                            Else
                                MessageBox.Show("Error while reading folder " & sFinalPath & ". Error returned was " & ex.Message & vbCrLf & ex.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Continue For
                            End If
                        End Try
                    End While

                    ' Splitting on "=" leaves pieces like "Report-1.msg" followed by
                    ' ows_Last_x0020_Modified. Splitting that piece on quotes and taking index 1
                    ' gives the value of the attribute just before ows_Last_x0020_Modified in the
                    ' returned row. With ".msg" removed, that is "Report-1".
                    For Each oString As String In xXMLNodeReturned.InnerXml.Split("=")
                        If oString.Contains("ows_Last_x0020_Modified") Then
                            sMatchesFound.Add(oString.Split("""")(1).Replace(".msg", ""))
                        End If
                    Next

                    Dim oItem As Object
                    oItem = oFolder.Items(nCounter)

                    ' Characters that break file names, URLs or the CAML query below are removed.
                    ' For example, "Re: Q1 plan - draft" becomes "Re Q1 plan  draft". The hyphen
                    ' is removed too, because it separates a name from its counter in the match
                    ' below.
                    Dim sSubject As String = oItem.Subject.ToString.Replace("\", "").Replace("/", "").Replace(":", "").Replace("*", "").Replace("?", "").Replace("""", "").Replace("<", "").Replace(">", "").Replace("|", "").Replace("-", "").Replace(".", "").Replace("~", "").Replace("#", "").Replace("%", "").Replace("&", "").Replace("{", "").Replace("}", "")

                    Dim nMatchFound As Int32
                    nMatchFound = 0

                    ' Counts existing names whose part before the first "-" equals the subject,
                    ' ignoring case. If "Report" and "Report-1" exist, the count is 2 and the new
                    ' file is named "Report-2".
                    For Each sFileName As String In sMatchesFound
                        If sSubject.ToLower = sFileName.Split("-")(0).ToLower Then
                            nMatchFound = nMatchFound + 1
                        End If
                    Next

                    ' This would help in renaming the files which might already be present in SP site
                    If Not nMatchFound = 0 Then
                        sSubject = sSubject & "-" & nMatchFound
                    End If

                    ' The item is written as a .msg file to the user's temp folder under the final
                    ' name. That same path is uploaded and then deleted.
                    oItem.SaveAs(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & sSubject & ".msg", Outlook.OlSaveAsType.olMSG)


                    ' A file name of 128 characters or more, counting ".msg", is logged and not
                    ' uploaded. The temp file is still deleted, and the query and update below
                    ' still run for it.
                    If (sSubject & ".msg").Length >= 128 Then
                        WriteLog("Upload File", sSubject & ".msg will not be uploaded as it exceeds the max limit of 128 characters file length by SP.")
                    Else
                        ' The target URL joins the site URL, the library and subfolder path, and
                        ' the file name. UploadFile escapes it before the PUT.
                        UploadFile(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & sSubject & ".msg", txtSPURL.Text & "/" & sFinalPath & "/" & sSubject & ".msg")
                    End If


                    ' The temp copy is removed whether or not the upload happened.
                    System.IO.File.Delete(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & sSubject & ".msg")
                    Me.Refresh()
                    sbMain.Refresh()
                    Dim xMainXMLDoc As New XmlDocument
                    Dim xQuery As XmlNode = xMainXMLDoc.CreateNode(XmlNodeType.Element, "Query", "")
                    ' Eq matches the whole name in FileLeafRef. The same Folder option as above
                    ' restricts the search, and only the first ID found below is used.
                    xQuery.InnerXml = "<Where><Eq><FieldRef Name='FileLeafRef'/><Value Type='Text'>" & sSubject & ".msg</Value></Eq></Where>"
                    Dim sFieldID As String = ""
                    ' Same retry rule as above; on a failure the uploaded file keeps no properties.
                    nAttempts = 0
                    While True
                        Try
                            xXMLNodeReturned = wfLists.GetListItems(sParentSiteName, Nothing, xQuery, Nothing, Nothing, xMatchesXML)
                            Exit While
                        Catch ex As Exception
                            nAttempts = nAttempts + 1
                            If ex.Message = "The operation has timed out" And nAttempts < 3 Then

                            Else
                                MessageBox.Show("Error while reading folder " & sFinalPath & ". Error returned was " & ex.Message & vbCrLf & ex.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Continue For
                            End If
                        End Try
                    End While

                    ' Looks for the first space-separated token in the upper-cased reply that
                    ' contains OWS_ID and takes the text after "=" with the quotes removed. For
                    ' example, OWS_ID="12" gives "12". If no token matches, sFieldID stays empty.
                    For nLoop As Integer = 0 To xXMLNodeReturned.OuterXml.ToUpper.Split(" ").Length - 1
                        If xXMLNodeReturned.OuterXml.ToUpper.Split(" ")(nLoop).Contains("OWS_ID") Then
                            sFieldID = xXMLNodeReturned.OuterXml.ToUpper.Split(" ")(nLoop).Split("=")(1).Replace("""", "")
                            Exit For
                        End If
                    Next
                    Me.Refresh()
                    sbMain.Refresh()

                    ' 2.2 - Finalizing properties of the document
                    Dim xdoc As XmlDocument = New XmlDocument()
                    Dim xBatch As XmlElement = xdoc.CreateElement("Batch")
                    xBatch.SetAttribute("OnError", "Continue")
                    xBatch.SetAttribute("ListVersion", "1")
                    ' Mail items fill all seven columns. Post items leave Bcc, Cc and To empty.
                    ' For any other item type the batch has no Method, so the update changes
                    ' nothing. FileRef gives the URL of the uploaded file, and the subject goes to
                    ' the field named Subject0.
                    If TypeOf oItem Is Outlook.MailItem Then
                        xBatch.InnerXml = "<Method ID=""1"" Cmd=""Update""><Field Name=""ID"">" & sFieldID & "</Field>" & _
                             "<Field Name=""FileRef"">" & System.Security.SecurityElement.Escape(txtSPURL.Text & "/" & sFinalPath & "/" & sSubject & ".msg") & "</Field>" & _
                             "<Field Name=""Bcc"">" & System.Security.SecurityElement.Escape(oItem.BCC) & "</Field>" & _
                             "<Field Name=""Cc"">" & System.Security.SecurityElement.Escape(oItem.CC) & "</Field>" & _
                             "<Field Name=""From"">" & System.Security.SecurityElement.Escape(oItem.SenderName) & "</Field>" & _
                             "<Field Name=""To"">" & System.Security.SecurityElement.Escape(oItem.To) & "</Field>" & _
                             "<Field Name=""Received"">" & Format$(oItem.ReceivedTime, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
                             "<Field Name=""Sent"">" & Format$(oItem.SentOn, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
                             "<Field Name=""Subject0"">" & HTMLEncode(oItem.subject, False) & "</Field>" & _
                             "</Method>"
                    ElseIf TypeOf oItem Is Outlook.PostItem Then
                        xBatch.InnerXml = "<Method ID=""1"" Cmd=""Update""><Field Name=""ID"">" & sFieldID & "</Field>" & _
                             "<Field Name=""FileRef"">" & System.Security.SecurityElement.Escape(txtSPURL.Text & "/" & sFinalPath & "/" & sSubject & ".msg") & "</Field>" & _
                             "<Field Name=""Bcc""></Field>" & _
                             "<Field Name=""Cc""></Field>" & _
                             "<Field Name=""From"">" & System.Security.SecurityElement.Escape(oItem.SenderName) & "</Field>" & _
                             "<Field Name=""To""></Field>" & _
                             "<Field Name=""Received"">" & Format$(oItem.ReceivedTime, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
                             "<Field Name=""Sent"">" & Format$(oItem.SentOn, "yyyy-MM-ddTHH:mm:ssZ") & "</Field>" & _
                             "<Field Name=""Subject0"">" & HTMLEncode(oItem.subject, False) & "</Field>" & _
                             "</Method>"
                    End If
                    ' Only the exact timeout message repeats the update, up to three attempts.
                    nAttempts = 0
                    While True
                        Try
                            Dim xRes As XmlNode
                            xRes = wfLists.UpdateListItems(sParentSiteName, xBatch)
                            Exit While
                        Catch ex As Exception
                            nAttempts = nAttempts + 1
                            If ex.Message = "The operation has timed out" And nAttempts < 3 Then

                            Else
                                ' After a third timeout or any other error, the loop ends without
                                ' a message and the file keeps no properties.
                                Exit While
                            End If
                        End Try
                    End While
                    Me.Refresh()
                    sbMain.Refresh()
                Next
            End If
        Next
        Me.Refresh()
        sbMain.Refresh()

        ' RESET OBJECTS
        psProgress.progress = 0
        ' This text is replaced straight away by the next line. The refresh that follows reloads
        ' the SharePoint tree so new lists and libraries show up.
        sbMain.Panels(0).Text = "Data copied successfully"
        sbMain.Panels(0).Text = "Updating SharePoint View"

        SetSPParentNodes()
        sbMain.Panels(0).Text = "Ready"
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Rebuilds the Exchange tree as one root node, with key "Public", icon 4 and an empty
    ''' placeholder. The checked-path lists are kept, and nodes still in them are checked again when
    ''' their parent is expanded.
    ''' </summary>
    Private Sub GetExParentNodes()
        treeExPublicFolder.Nodes.Clear()
        treeExPublicFolder.Nodes.Add("Public", "All Public Folders")
        treeExPublicFolder.Nodes.Item(0).ImageIndex = 4
        treeExPublicFolder.Nodes.Item(0).Nodes.Add("")
        ' CheckBoxes is a property of the whole TreeView, so this turns on check boxes for every
        ' node.
        treeExPublicFolder.Nodes(0).TreeView.CheckBoxes = True
    End Sub
   
    ''' <summary>
    ''' Points the Lists service at the entered site, sets credentials, and works out sTextToRemove
    ''' from the URL. It then loads the list collection into ds and builds the SharePoint tree: one
    ''' root named after the site and one child per top-level list. Any error is skipped statement
    ''' by statement.
    ''' </summary>
    Private Sub SetSPParentNodes()
        On Error Resume Next
        sbMain.Panels(0).Text = "Retrieving Sharepoint Folders"
        WriteLog("SetSPParentNodes", "Retrieving Sharepoint Folders")
        psProgress.progress = -1
        wfLists.Url = txtSPURL.Text & "/_vti_bin/Lists.asmx"
        ' Set the credentials for the web service
        If txtSPUser.Text = "" And txtSPPassword.Text = "" And txtSPDomain.Text = "" Then
            ' When user, password and domain are all empty, the current Windows credentials are
            ' used. Otherwise the three boxes form an explicit NetworkCredential.
            wfLists.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
        Else
            ' Network credentials will always be in the following format
            ' domain\user with a password
            wfLists.Credentials = New Net.NetworkCredential(txtSPUser.Text, txtSPPassword.Text, txtSPDomain.Text)
        End If
        Dim strListSite As String = wfLists.Url
        Dim sSharepointSites As String() = strListSite.Split("/")
        Application.DoEvents()
        sbMain.Refresh()

        sTextToRemove = "/"
        For nSiteRootPath As Integer = 0 To (sSharepointSites.Length - 1)
            If sSharepointSites(nSiteRootPath).Trim = "_vti_bin" Then
                ' Index 0 is "http:", 1 is the empty piece between the slashes and 2 is the host.
                ' So segments 3 up to just before _vti_bin form the site path, which gives
                ' "/sites/team/" in the running example.
                For nSiteNode As Integer = 3 To nSiteRootPath - 1
                    sTextToRemove = sTextToRemove & sSharepointSites(nSiteNode) & "/"
                Next
            End If
            Application.DoEvents()
            sbMain.Refresh()
        Next
        Dim xList As XmlNode = wfLists.GetListCollection()
        Dim xmlReflectDoc As New XmlDataDocument
        ds.Clear()
        ' The DataSet of an XmlDataDocument must have its schema before the XML is loaded, so that
        ' the loaded rows appear in its tables. That is why ReadXmlSchema comes first and LoadXml
        ' second.
        ds = xmlReflectDoc.DataSet
        ' Lists.xsd is read from the folder the executable is in. Without it, table 0 does not
        ' exist and the tree is not filled.
        ds.ReadXmlSchema(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Lists.xsd")

        xmlReflectDoc.LoadXml("<?xml version='1.0' ?>" & xList.OuterXml)
        treeSP.Nodes.Clear()
        treeSP.Nodes.Add(Nothing, sSharepointSites(sSharepointSites.Length - 3))
        Dim aSPSitesPreviouslyAdded As New ArrayList
        Dim sSiteName As String

        Dim dt As DataTable = ds.Tables(0)
        For nRowCounter As Integer = 0 To dt.Rows.Count - 1
            ' The list name is the first segment after the site prefix. For example,
            ' "/sites/team/Shared Documents/Forms/AllItems.aspx" gives "Shared Documents".
            sSiteName = dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove, "").Substring(0, dt.Rows(nRowCounter).Item(0).ToString.Replace(sTextToRemove, "").IndexOf("/"))
            ' The "_catalogs" entry is left out, and a name already added is not added again even
            ' when several rows share it.
            If Not sSiteName = "_catalogs" And aSPSitesPreviouslyAdded.Contains(sSiteName) = False Then
                aSPSitesPreviouslyAdded.Add(sSiteName)
                treeSP.Nodes(0).Nodes.Add(sSiteName, sSiteName)
            End If
        Next
        dt = Nothing

        treeSP.Nodes.Item(0).ImageIndex = 0
        ' The root is expanded before the children get placeholders, so all top-level lists are
        ' visible. The placeholders added next let each list be expanded later.
        treeSP.Nodes(0).ExpandAll()

        For nNodeCounter As Integer = 0 To treeSP.Nodes(0).Nodes.Count - 1
            treeSP.Nodes(0).Nodes.Item(nNodeCounter).ImageIndex = 0
            treeSP.Nodes(0).Nodes.Item(nNodeCounter).Nodes.Add("")
        Next
        psProgress.progress = 0
    End Sub

    ''' <summary>
    ''' Adds an owner-drawn progress panel, at least 200 wide, after panel 0. Panel 0 holds the
    ''' status text that every method here writes.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        psProgress = New ProgressStatus(sbMain)
        With psProgress
            .Style = StatusBarPanelStyle.OwnerDraw
            .MinWidth = 200
        End With
        sbMain.Panels.Add(psProgress)

        sbMain.Panels(0).Text = "Ready"
        psProgress.progress = 0
    End Sub

    Private Sub btnSPBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSPBrowse.Click
        SetSPParentNodes()
    End Sub

    ''' <summary>
    ''' Reads the file into a binary ADODB stream and sends it with a synchronous HTTP PUT through
    ''' MSXML XMLHTTP. It uses the user and password boxes but not the domain box. It returns the
    ''' escaped destination when the response body is empty and "" otherwise. The migration loop
    ''' ignores the return value.
    ''' </summary>
    Private Function UploadFile(ByVal Source As String, ByVal Destination As String) As String
        Dim sResult As String = ""
        Try
            ' "#" is dropped and what a URL can't hold is percent-encoded, so
            ' ".../Sales/Q1 Plan.msg" becomes ".../Sales/Q1%20Plan.msg".
            Destination = Uri.EscapeUriString(Replace(Destination, Chr(35), ""))
            Dim xml As Object
            Dim fileStream As ADODB.Stream
            xml = CreateObject("MSXML2.XMLHTTP.3.0")
            fileStream = New ADODB.Stream
            fileStream.Open()
            fileStream.Type = ADODB.StreamTypeEnum.adTypeBinary
            fileStream.LoadFromFile(Source)
            ' The False argument makes the request synchronous, so send returns only after the
            ' server has answered.
            xml.open("PUT", Destination, False, txtSPUser.Text, txtSPPassword.Text)
            xml.send(fileStream.Read)
            fileStream.Close()
            If xml.responseText = "" Then
                sResult = Destination
            Else
                sResult = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Error while uploading file " & Source & " to " & Destination & ". Error returned was " & ex.Message & vbCrLf & ex.StackTrace, PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
            sResult = ""
        End Try
        Return sResult
    End Function

    ''' <summary>
    ''' Escapes &amp;, ", &lt; and &gt; and maps characters 160 to 255 to numeric character
    ''' references, which XML accepts. When EncodeSpace is set, spaces become %20, and "#" is
    ''' removed in every case.
    ''' </summary>
    Private Function HTMLEncode(ByVal strToEncode As String, ByVal EncodeSpace As Boolean) As String
        Dim sRes As String

        sRes = strToEncode

        ' Before the character references below are added, as each holds one.
        'remove the # character
        sRes = Replace(sRes, Chr(35), "")

        'replace non standard characters with their HTML entities
        sRes = Replace(sRes, Chr(38), "&amp;")
        ' The ampersand is replaced before the other entities, so "&quot;" and the rest are not
        ' turned into "&amp;quot;". For example, "Tom & Jerry #1" becomes "Tom &amp; Jerry 1".
        sRes = Replace(sRes, Chr(34), "&quot;")
        sRes = Replace(sRes, Chr(60), "&lt;")
        sRes = Replace(sRes, Chr(62), "&gt;")

        ' Characters above 255 are left as they are. For example, "é" (233) becomes "&#233;".
        sRes = Replace(sRes, Chr(160), "&#160;")
        sRes = Replace(sRes, ChrW(161), "&#161;")
        sRes = Replace(sRes, ChrW(162), "&#162;")
        sRes = Replace(sRes, ChrW(163), "&#163;")
        sRes = Replace(sRes, ChrW(164), "&#164;")
        sRes = Replace(sRes, ChrW(165), "&#165;")
        sRes = Replace(sRes, ChrW(166), "&#166;")
        sRes = Replace(sRes, ChrW(167), "&#167;")
        sRes = Replace(sRes, ChrW(168), "&#168;")
        sRes = Replace(sRes, ChrW(169), "&#169;")
        sRes = Replace(sRes, ChrW(170), "&#170;")
        sRes = Replace(sRes, ChrW(171), "&#171;")
        sRes = Replace(sRes, ChrW(172), "&#172;")
        sRes = Replace(sRes, ChrW(173), "&#173;")
        sRes = Replace(sRes, ChrW(174), "&#174;")
        sRes = Replace(sRes, ChrW(175), "&#175;")
        sRes = Replace(sRes, ChrW(176), "&#176;")
        sRes = Replace(sRes, ChrW(177), "&#177;")
        sRes = Replace(sRes, ChrW(178), "&#178;")
        sRes = Replace(sRes, ChrW(179), "&#179;")
        sRes = Replace(sRes, ChrW(180), "&#180;")
        sRes = Replace(sRes, ChrW(181), "&#181;")
        sRes = Replace(sRes, ChrW(182), "&#182;")
        sRes = Replace(sRes, ChrW(183), "&#183;")
        sRes = Replace(sRes, ChrW(184), "&#184;")
        sRes = Replace(sRes, ChrW(185), "&#185;")
        sRes = Replace(sRes, ChrW(186), "&#186;")
        sRes = Replace(sRes, ChrW(187), "&#187;")
        sRes = Replace(sRes, ChrW(188), "&#188;")
        sRes = Replace(sRes, ChrW(189), "&#189;")
        sRes = Replace(sRes, ChrW(190), "&#190;")
        sRes = Replace(sRes, ChrW(191), "&#191;")

        sRes = Replace(sRes, ChrW(192), "&#192;")
        sRes = Replace(sRes, ChrW(193), "&#193;")
        sRes = Replace(sRes, ChrW(194), "&#194;")
        sRes = Replace(sRes, ChrW(195), "&#195;")
        sRes = Replace(sRes, ChrW(196), "&#196;")
        sRes = Replace(sRes, ChrW(197), "&#197;")
        sRes = Replace(sRes, ChrW(198), "&#198;")
        sRes = Replace(sRes, ChrW(199), "&#199;")
        sRes = Replace(sRes, ChrW(200), "&#200;")
        sRes = Replace(sRes, ChrW(201), "&#201;")
        sRes = Replace(sRes, ChrW(202), "&#202;")
        sRes = Replace(sRes, ChrW(203), "&#203;")
        sRes = Replace(sRes, ChrW(204), "&#204;")
        sRes = Replace(sRes, ChrW(205), "&#205;")
        sRes = Replace(sRes, ChrW(206), "&#206;")
        sRes = Replace(sRes, ChrW(207), "&#207;")
        sRes = Replace(sRes, ChrW(208), "&#208;")
        sRes = Replace(sRes, ChrW(209), "&#209;")
        sRes = Replace(sRes, ChrW(210), "&#210;")
        sRes = Replace(sRes, ChrW(211), "&#211;")
        sRes = Replace(sRes, ChrW(212), "&#212;")
        sRes = Replace(sRes, ChrW(213), "&#213;")
        sRes = Replace(sRes, ChrW(214), "&#214;")
        sRes = Replace(sRes, ChrW(215), "&#215;")
        sRes = Replace(sRes, ChrW(216), "&#216;")
        sRes = Replace(sRes, ChrW(217), "&#217;")
        sRes = Replace(sRes, ChrW(218), "&#218;")
        sRes = Replace(sRes, ChrW(219), "&#219;")
        sRes = Replace(sRes, ChrW(220), "&#220;")
        sRes = Replace(sRes, ChrW(221), "&#221;")
        sRes = Replace(sRes, ChrW(222), "&#222;")
        sRes = Replace(sRes, ChrW(223), "&#223;")

        sRes = Replace(sRes, ChrW(224), "&#224;")
        sRes = Replace(sRes, ChrW(225), "&#225;")
        sRes = Replace(sRes, ChrW(226), "&#226;")
        sRes = Replace(sRes, ChrW(227), "&#227;")
        sRes = Replace(sRes, ChrW(228), "&#228;")
        sRes = Replace(sRes, ChrW(229), "&#229;")
        sRes = Replace(sRes, ChrW(230), "&#230;")
        sRes = Replace(sRes, ChrW(231), "&#231;")
        sRes = Replace(sRes, ChrW(232), "&#232;")
        sRes = Replace(sRes, ChrW(233), "&#233;")
        sRes = Replace(sRes, ChrW(234), "&#234;")
        sRes = Replace(sRes, ChrW(235), "&#235;")
        sRes = Replace(sRes, ChrW(236), "&#236;")
        sRes = Replace(sRes, ChrW(237), "&#237;")
        sRes = Replace(sRes, ChrW(238), "&#238;")
        sRes = Replace(sRes, ChrW(239), "&#239;")
        sRes = Replace(sRes, ChrW(240), "&#240;")
        sRes = Replace(sRes, ChrW(241), "&#241;")
        sRes = Replace(sRes, ChrW(242), "&#242;")
        sRes = Replace(sRes, ChrW(243), "&#243;")
        sRes = Replace(sRes, ChrW(244), "&#244;")
        sRes = Replace(sRes, ChrW(245), "&#245;")
        sRes = Replace(sRes, ChrW(246), "&#246;")
        sRes = Replace(sRes, ChrW(247), "&#247;")
        sRes = Replace(sRes, ChrW(248), "&#248;")
        sRes = Replace(sRes, ChrW(249), "&#249;")
        sRes = Replace(sRes, ChrW(250), "&#250;")
        sRes = Replace(sRes, ChrW(251), "&#251;")
        sRes = Replace(sRes, ChrW(252), "&#252;")
        sRes = Replace(sRes, ChrW(253), "&#253;")
        sRes = Replace(sRes, ChrW(254), "&#254;")
        sRes = Replace(sRes, ChrW(255), "&#255;")

        ' Every call in this form passes False, so spaces are kept.
        If EncodeSpace Then
            'convert spaces
            sRes = Replace(sRes, Chr(32), "%20")
        End If

        HTMLEncode = sRes

    End Function

    ''' <summary>
    ''' Appends one line with a timestamp to Log.txt in the executable's folder. The file is opened
    ''' and closed on each call, so every message is written before the next step runs.
    ''' </summary>
    Private Sub WriteLog(ByVal sRoutine As String, ByVal sMsg As String)
        Dim swLog As New StreamWriter(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\" & "Log.txt", True)
        swLog.WriteLine("[" & Now & "] " & sRoutine & " " & sMsg)
        swLog.Close()
    End Sub
#End Region


End Class
