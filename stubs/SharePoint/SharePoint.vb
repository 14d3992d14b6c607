' Stand-in for SharePoint, which can't be had here: a console program that serves one site on
' 127.0.0.1 at the port it is given (mono SharePoint.exe 8080), at whatever path comes before
' /_vti_bin/, and keeps the site's lists in memory. It answers the calls of the Lists web service
' that FromExchageToSP makes (POST <site>/_vti_bin/Lists.asmx, SOAP 1.1) and stores files put by
' HTTP PUT to <site>/<library>/<folders>/<file>. There is no authentication check.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports <xmlns="http://schemas.microsoft.com/sharepoint/soap/">
Imports <xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">
Imports <xmlns:rs="urn:schemas-microsoft-com:rowset">
Imports <xmlns:z="#RowsetSchema">

Module Program
    ''' <summary>Serves a site that holds a document library and a task list, as a new team site does.</summary>
    Sub Main(ByVal args() As String)
        Dim oSite As New Site
        oSite.Lists.Add("Shared Documents", New SPList With {.Title = "Shared Documents", .Template = 101})
        oSite.Lists.Add("Tasks", New SPList With {.Title = "Tasks", .Template = 107})
        oSite.Start(CInt(args(0)))
        Console.WriteLine("SharePoint stand-in listening on http://127.0.0.1:" & args(0) & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

Public Class SPList
    Public Title As String
    Public Template As Integer
    ''' <summary>The fields that UpdateList added, by display name.</summary>
    Public ReadOnly Fields As New List(Of String)
    Public ReadOnly Items As New List(Of SPItem)
End Class

Public Class SPItem
    Public ID As Integer
    ''' <summary>Path of the item's folder below the list's root, "" at the root.</summary>
    Public Folder As String = ""
    Public ReadOnly Fields As New Dictionary(Of String, String)
    ''' <summary>The bytes of a file put into a library.</summary>
    Public Content As Byte()
    Public Modified As Date = Now
End Class

Public Class Site
    ''' <summary>The site's lists by title.</summary>
    Public ReadOnly Lists As New Dictionary(Of String, SPList)
    ''' <summary>Such as "/sites/team", taken from the path of each web service call.</summary>
    Private sSitePath As String = ""

    Public Sub Start(ByVal nPort As Integer)
        Dim hlServer As New HttpListener
        hlServer.Prefixes.Add("http://127.0.0.1:" & nPort & "/")
        hlServer.Start()
        Dim tServe As New Thread(Sub()
                                     While True
                                         Answer(hlServer.GetContext())
                                     End While
                                 End Sub)
        tServe.IsBackground = True
        tServe.Start()
    End Sub

    Private Sub Answer(ByVal hcCall As HttpListenerContext)
        Dim sPath As String = Uri.UnescapeDataString(hcCall.Request.Url.AbsolutePath)
        Dim msBody As New MemoryStream
        hcCall.Request.InputStream.CopyTo(msBody)
        msBody.Position = 0
        Dim xAnswer As XElement = Nothing
        SyncLock Lists
            Try
                If hcCall.Request.HttpMethod = "PUT" Then
                    StoreFile(sPath.Substring(sSitePath.Length + 1).Split("/"c), msBody.ToArray())
                    hcCall.Response.StatusCode = 201
                Else
                    sSitePath = sPath.Substring(0, sPath.IndexOf("/_vti_bin/"))
                    Dim xCall As XElement = XDocument.Load(msBody).Root.<soap:Body>.Elements().First()
                    Dim sMethod As String = xCall.Name.LocalName
                    xAnswer = <soap:Envelope><soap:Body><%= New XElement(GetXmlNamespace() + (sMethod & "Response"), New XElement(GetXmlNamespace() + (sMethod & "Result"), CallMethod(xCall))) %></soap:Body></soap:Envelope>
                End If
            Catch ex As Exception
                hcCall.Response.StatusCode = 500
                xAnswer = <soap:Envelope><soap:Body><soap:Fault><faultcode xmlns="">soap:Server</faultcode><faultstring xmlns=""><%= ex.Message %></faultstring></soap:Fault></soap:Body></soap:Envelope>
            End Try
        End SyncLock
        If xAnswer IsNot Nothing Then
            hcCall.Response.ContentType = "text/xml; charset=utf-8"
            xAnswer.Save(hcCall.Response.OutputStream)
        End If
        hcCall.Response.Close()
    End Sub

    ''' <summary>Runs one call of the Lists web service and gives the content of its Result.</summary>
    Private Function CallMethod(ByVal xCall As XElement) As XElement
        Dim sListName As String = xCall.<listName>.Value
        Select Case xCall.Name.LocalName
            Case "GetListCollection"
                Return <Lists><%= From oList In Lists.Values Select ListElement(oList) %></Lists>
            Case "GetList"
                Return ListElement(Lists(sListName))
            Case "AddList"
                Lists.Add(sListName, New SPList With {.Title = sListName, .Template = CInt(xCall.<templateID>.Value)})
                Return ListElement(Lists(sListName))
            Case "UpdateList"
                For Each xField As XElement In Named(xCall.<newFields>(0), "Field")
                    Lists(sListName).Fields.Add(xField.@DisplayName)
                Next
                Return <Results/>
            Case "UpdateListItems"
                Return UpdateListItems(Lists(sListName), xCall.<updates>(0))
            Case "GetListItems"
                Return GetListItems(Lists(sListName), xCall)
        End Select
        Throw New NotSupportedException(xCall.Name.LocalName & " is not served.")
    End Function

    ''' <summary>Cmd "New" adds an item under the next ID, a folder where FSObjType is 1; Cmd "Update" sets the fields of the item with that ID.</summary>
    Private Function UpdateListItems(ByVal oList As SPList, ByVal xUpdates As XElement) As XElement
        Dim xResults As XElement = <Results/>
        For Each xMethod As XElement In Named(xUpdates, "Method")
            Dim dFields As Dictionary(Of String, String) = Named(xMethod, "Field").ToDictionary(Function(f) f.@Name, Function(f) f.Value)
            Dim oItem As SPItem
            If xMethod.@Cmd = "New" Then
                oItem = New SPItem With {.ID = oList.Items.Count + 1}
                If dFields.ContainsKey("FSObjType") AndAlso dFields("FSObjType") = "1" Then
                    Dim sBaseName As String = dFields("BaseName")
                    oItem.Folder = sBaseName.Substring(0, Math.Max(sBaseName.LastIndexOf("/"), 0))
                    oItem.Fields("FileLeafRef") = sBaseName.Substring(sBaseName.LastIndexOf("/") + 1)
                End If
                oList.Items.Add(oItem)
            Else
                oItem = oList.Items.Find(Function(i) i.ID.ToString() = dFields("ID"))
            End If
            For Each kvField As KeyValuePair(Of String, String) In dFields
                If kvField.Key <> "ID" Then oItem.Fields(kvField.Key) = kvField.Value
            Next
            oItem.Modified = Now
            xResults.Add(<Result ID=<%= xMethod.@ID & "," & xMethod.@Cmd %>><ErrorCode>0x00000000</ErrorCode></Result>)
        Next
        Return xResults
    End Function

    ''' <summary>
    ''' The rows in the folder that the QueryOptions name (the list's root where none is given),
    ''' and where a Query is given, only those whose FileLeafRef equals its value (Eq) or holds it
    ''' (Contains).
    ''' </summary>
    Private Function GetListItems(ByVal oList As SPList, ByVal xCall As XElement) As XElement
        Dim xFolder As XElement = Named(xCall, "Folder").FirstOrDefault()
        Dim sFolder As String = If(xFolder Is Nothing, "", (xFolder.Value & "/").Substring(oList.Title.Length + 1).TrimEnd("/"c))
        Dim xValue As XElement = Named(xCall, "Value").FirstOrDefault()
        Dim xRows As List(Of XElement) = (From oItem In oList.Items
                    Where oItem.Folder = sFolder AndAlso (xValue Is Nothing OrElse (oItem.Fields.ContainsKey("FileLeafRef") AndAlso
                        If(xValue.Parent.Name.LocalName = "Eq", oItem.Fields("FileLeafRef") = xValue.Value, oItem.Fields("FileLeafRef").Contains(xValue.Value))))
                    Select Row(oItem)).ToList()
        Return <listitems><rs:data ItemCount=<%= xRows.Count %>><%= xRows %></rs:data></listitems>
    End Function

    ''' <summary>A row starts with ows_ID and ends with the file's name and ows_Last_x0020_Modified.</summary>
    Private Function Row(ByVal oItem As SPItem) As XElement
        Dim xRow As XElement = <z:row ows_ID=<%= oItem.ID %>/>
        For Each kvField As KeyValuePair(Of String, String) In oItem.Fields
            If kvField.Key <> "FileLeafRef" Then xRow.Add(New XAttribute("ows_" & kvField.Key, kvField.Value))
        Next
        If oItem.Fields.ContainsKey("FileLeafRef") Then xRow.Add(New XAttribute("ows_FileLeafRef", oItem.Fields("FileLeafRef")))
        xRow.Add(New XAttribute("ows_Last_x0020_Modified", oItem.Modified.ToString("yyyy-MM-dd HH:mm:ss")))
        Return xRow
    End Function

    Private Function ListElement(ByVal oList As SPList) As XElement
        Dim sDefaultViewUrl As String = sSitePath & "/Lists/" & oList.Title & "/AllItems.aspx"
        If oList.Template = 101 Then sDefaultViewUrl = sSitePath & "/" & oList.Title & "/Forms/AllItems.aspx"
        Return <List DefaultViewUrl=<%= sDefaultViewUrl %> Title=<%= oList.Title %> ServerTemplate=<%= oList.Template %>/>
    End Function

    ''' <summary>Stores the bytes as the file that the path names: library, folders, file name.</summary>
    Private Sub StoreFile(ByVal sParts() As String, ByVal bContent() As Byte)
        Dim oList As SPList = Lists(sParts(0))
        Dim sFolder As String = String.Join("/", sParts, 1, sParts.Length - 2)
        Dim oItem As SPItem = oList.Items.Find(Function(i) i.Folder = sFolder AndAlso i.Fields.ContainsKey("FileLeafRef") AndAlso i.Fields("FileLeafRef") = sParts.Last())
        If oItem Is Nothing Then
            oItem = New SPItem With {.ID = oList.Items.Count + 1, .Folder = sFolder}
            oItem.Fields("FileLeafRef") = sParts.Last()
            oList.Items.Add(oItem)
        End If
        oItem.Content = bContent
        oItem.Modified = Now
    End Sub

    ''' <summary>The elements below xParent with that local name, whatever their namespace.</summary>
    Private Shared Function Named(ByVal xParent As XElement, ByVal sName As String) As IEnumerable(Of XElement)
        Return xParent.Descendants().Where(Function(x) x.Name.LocalName = sName)
    End Function
End Class
