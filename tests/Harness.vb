Imports System.IO
Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>What the tests share: the main window as the program shows it, and the two stand-ins.</summary>
Public Module Harness

    Public Function ShowMain() As frmMain
        Dim fMain As New frmMain
        fMain.Show()
        Application.DoEvents()
        Return fMain
    End Function

    ''' <summary>Points the Outlook stand-in at a store file holding these folders under "All Public Folders".</summary>
    Public Sub UseStore(ByVal sFolders As String)
        Dim sStore As String = Path.GetTempFileName()
        File.WriteAllText(sStore, "<Store><Folder Name='Public Folders'><Folder Name='All Public Folders'>" & sFolders & "</Folder></Folder></Store>")
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", sStore)
    End Sub

    ''' <summary>Starts a SharePoint stand-in on a free loopback port and gives the URL of its site "team".</summary>
    Public Function StartSite(ByVal oSite As SharePoint.Site) As String
        Dim tlFree As New TcpListener(IPAddress.Loopback, 0)
        tlFree.Start()
        Dim nPort As Integer = CType(tlFree.LocalEndpoint, IPEndPoint).Port
        tlFree.Stop()
        oSite.Start(nPort)
        Return "http://127.0.0.1:" & nPort & "/sites/team"
    End Function

    Public Function AddList(ByVal oSite As SharePoint.Site, ByVal sTitle As String, ByVal nTemplate As Integer) As SharePoint.SPList
        oSite.Lists(sTitle) = New SharePoint.SPList With {.Title = sTitle, .Template = nTemplate}
        Return oSite.Lists(sTitle)
    End Function

    ''' <summary>Fills the SharePoint fields and clicks the SharePoint Browse button.</summary>
    Public Sub BrowseSite(ByVal fMain As frmMain, ByVal sUrl As String)
        fMain.txtSPURL.Text = sUrl
        fMain.btnSPBrowse.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Browses both sides and expands "All Public Folders".</summary>
    Public Function BrowseBoth(ByVal oSite As SharePoint.Site) As frmMain
        Dim fMain As frmMain = ShowMain()
        BrowseSite(fMain, StartSite(oSite))
        fMain.btnExBrowse.PerformClick()
        fMain.treeExPublicFolder.Nodes(0).Expand()
        Return fMain
    End Function

    ''' <summary>The node of this folder below "All Public Folders".</summary>
    Public Function Node(ByVal fMain As frmMain, ByVal sFolder As String) As TreeNode
        Return fMain.treeExPublicFolder.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = sFolder)
    End Function

    Public Sub Check(ByVal fMain As frmMain, ByVal sFolder As String, ByVal bChecked As Boolean)
        Node(fMain, sFolder).Checked = bChecked
    End Sub

    ''' <summary>Browses both sides, checks these folders below "All Public Folders" and clicks the migrate button.</summary>
    Public Function Migrate(ByVal oSite As SharePoint.Site, ParamArray sFolders() As String) As frmMain
        Dim fMain As frmMain = BrowseBoth(oSite)
        For Each sFolder As String In sFolders
            Check(fMain, sFolder, True)
        Next
        fMain.btnMigrate.PerformClick()
        Return fMain
    End Function

    ''' <summary>What the program has written to Log.txt beside itself.</summary>
    Public Function ReadLog() As String
        Return File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "Log.txt"))
    End Function

    Public Function Texts(ByVal tnParent As TreeNode) As String
        Return String.Join("|", tnParent.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Function

End Module
