' Stand-in for Outlook's interop library (Microsoft.Office.Interop.Outlook). Outlook, with its
' Exchange public folder store, can't be had here. This reads the store from the XML file that the
' environment variable OUTLOOK_STORE names: folders are nested <Folder> elements with Name and
' DefaultItemType, items are elements named after their class (MailItem, PostItem, TaskItem,
' AppointmentItem, ContactItem) with their properties as attributes. Only the members that
' FromExchageToSP uses are here.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Xml

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>
    ''' Here the enum lists only the item types the program reads; Outlook's own enum has more
    ''' members.
    ''' </summary>
    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
        olContactItem = 2
        olTaskItem = 3
        olPostItem = 6
    End Enum

    Public Enum OlSaveAsType
        olMSG = 3
    End Enum

    Public Class Application
        ''' <summary>The session over the store file, read anew each time.</summary>
        Public ReadOnly Property Session() As _NameSpace
            Get
                Dim xStore As New XmlDocument
                xStore.Load(Environment.GetEnvironmentVariable("OUTLOOK_STORE"))
                Return New _NameSpace(New Folders(xStore.DocumentElement))
            End Get
        End Property
    End Class

    Public Class _NameSpace
        Public ReadOnly Property Folders() As Folders

        Friend Sub New(ByVal oFolders As Folders)
            Folders = oFolders
        End Sub
    End Class

    Public Class Folders
        Private ReadOnly lFolders As New List(Of MAPIFolder)

        Friend Sub New(ByVal xParent As XmlElement)
            For Each xFolder As XmlElement In xParent.SelectNodes("Folder")
                lFolders.Add(New MAPIFolder(xFolder))
            Next
        End Sub

        ''' <summary>A folder by its name or by its 1-based number; one that isn't there throws.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As MAPIFolder
            Get
                If TypeOf Index Is String Then
                    Dim oFolder As MAPIFolder = lFolders.Find(Function(f) f.Name = CStr(Index))
                    If oFolder Is Nothing Then
                        Throw New System.Runtime.InteropServices.COMException("The attempted operation failed.  An object could not be found.")
                    End If
                    Return oFolder
                End If
                ' A number out of range throws ArgumentOutOfRangeException in this stub, where
                ' Outlook raises a COM error.
                Return lFolders(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return lFolders.Count
            End Get
        End Property
    End Class

    Public Class MAPIFolder
        Public ReadOnly Property Name() As String
        Public ReadOnly Property DefaultItemType() As OlItemType
        Public ReadOnly Property Folders() As Folders
        Public ReadOnly Property Items() As Items

        Friend Sub New(ByVal xFolder As XmlElement)
            Name = xFolder.GetAttribute("Name")
            DefaultItemType = CType(CInt("0" & xFolder.GetAttribute("DefaultItemType")), OlItemType)
            Folders = New Folders(xFolder)
            Items = New Items(xFolder)
        End Sub
    End Class

    Public Class Items
        Implements IEnumerable

        Private ReadOnly lItems As New List(Of Object)

        Friend Sub New(ByVal xFolder As XmlElement)
            For Each xItem As XmlElement In xFolder.SelectNodes("*[local-name() != 'Folder']")
                Dim oItem As StoreItem = Activator.CreateInstance(Type.GetType(GetType(Items).Namespace & "." & xItem.Name, True))
                oItem.Load(xItem)
                lItems.Add(oItem)
            Next
        End Sub

        ''' <summary>An item by its 1-based number.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return lItems(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return lItems.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lItems.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' What the item classes share: properties filled from the attributes of the item's element,
    ''' and SaveAs, which writes that element to a file.
    ''' </summary>
    Public MustInherit Class StoreItem
        Private xSource As XmlElement

        Public Property Subject() As String = ""

        Friend Sub Load(ByVal xItem As XmlElement)
            xSource = xItem
            For Each xAttribute As XmlAttribute In xItem.Attributes
                Dim pProperty As PropertyInfo = Me.GetType().GetProperty(xAttribute.Name)
                pProperty.SetValue(Me, Convert.ChangeType(xAttribute.Value, pProperty.PropertyType, CultureInfo.InvariantCulture))
            Next
        End Sub

        ''' <summary>
        ''' This stub ignores Type and writes the item's XML element as text, while Outlook writes
        ''' an .msg file for olMSG.
        ''' </summary>
        Public Sub SaveAs(ByVal Path As String, ByVal Type As OlSaveAsType)
            File.WriteAllText(Path, xSource.OuterXml)
        End Sub
    End Class

    Public Class MailItem
        Inherits StoreItem
        Public Property [To]() As String = ""
        Public Property CC() As String = ""
        Public Property BCC() As String = ""
        Public Property SenderName() As String = ""
        ''' <summary>
        ''' An unset date stays Date.MinValue in this stub, while Outlook gives a far-future
        ''' placeholder date for an empty one.
        ''' </summary>
        Public Property ReceivedTime() As Date
        Public Property SentOn() As Date
    End Class

    Public Class PostItem
        Inherits StoreItem
        Public Property SenderName() As String = ""
        Public Property ReceivedTime() As Date
        Public Property SentOn() As Date
    End Class

    Public Class TaskItem
        Inherits StoreItem
        Public Property StartDate() As Date
        Public Property DueDate() As Date
        Public Property Status() As Integer
        Public Property SchedulePlusPriority() As String = ""
        Public Property PercentComplete() As Integer
        Public Property Owner() As String = ""
    End Class

    Public Class AppointmentItem
        Inherits StoreItem
        Public Property Location() As String = ""
        Public Property Start() As Date
        Public Property [End]() As Date
        Public Property Body() As String = ""
        Public Property Organizer() As String = ""
    End Class

    Public Class ContactItem
        Inherits StoreItem
        Public Property FirstName() As String = ""
        Public Property LastName() As String = ""
        Public Property FullName() As String = ""
        Public Property JobTitle() As String = ""
        Public Property CompanyName() As String = ""
        Public Property BusinessAddress() As String = ""
        Public Property BusinessAddressCity() As String = ""
        Public Property BusinessAddressCountry() As String = ""
        Public Property BusinessAddressPostOfficeBox() As String = ""
        Public Property BusinessAddressPostalCode() As String = ""
        Public Property BusinessAddressState() As String = ""
        Public Property MailingAddressStreet() As String = ""
        Public Property BusinessTelephoneNumber() As String = ""
        Public Property MobileTelephoneNumber() As String = ""
        Public Property HomeTelephoneNumber() As String = ""
        Public Property Home2TelephoneNumber() As String = ""
        Public Property BusinessFaxNumber() As String = ""
        Public Property PagerNumber() As String = ""
        Public Property Email1Address() As String = ""
        Public Property Email2Address() As String = ""
        Public Property WebPage() As String = ""
    End Class

End Namespace
