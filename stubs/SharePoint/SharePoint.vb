' Stand-in for SharePoint's server object model (Microsoft.SharePoint), which can't be had here.
' It holds only the members SPMigration calls. A site is a folder on this machine: the
' environment variable SHAREPOINT_STUB_ROOT names a folder with one subfolder per host
' (http://sharepoint.example/... reads sharepoint.example). That subfolder holds site.txt, a
' tab-separated list of the webs, lists and fields, and each library as a real folder. An item's
' field values and check-in state are kept beside its file, in "<file name>.properties".
Imports System.Collections.Generic
Imports System.IO

Namespace Microsoft.SharePoint

    Public Enum SPFieldType
        Text
        Note
        Number
        [Integer]
        DateTime
        Choice
        [Boolean]
        Lookup
        User
        Computed
        File
        Recurrence
        CrossProjectLink
        AllDayEvent
    End Enum

    Public Class SPSite
        Implements IDisposable
        Friend ReadOnly Folder As String
        Friend ReadOnly Lines As New List(Of String())
        Private ReadOnly path As String

        Public Sub New(ByVal url As String)
            Dim u As New Uri(url)
            Folder = IO.Path.Combine(Environment.GetEnvironmentVariable("SHAREPOINT_STUB_ROOT"), u.Host)
            Dim dataFile As String = IO.Path.Combine(Folder, "site.txt")
            If Not IO.File.Exists(dataFile) Then Throw New FileNotFoundException("No site at " & url, dataFile)
            For Each line As String In IO.File.ReadAllLines(dataFile)
                Lines.Add(line.Split(ControlChars.Tab))
            Next
            path = Uri.UnescapeDataString(u.AbsolutePath)
        End Sub

        ''' <summary>The web that the site URL's path falls in.</summary>
        Public Function OpenWeb() As SPWeb
            Dim best As String = "/"
            For Each l As String() In Lines
                If l(0) = "web" AndAlso l(1).Length > best.Length AndAlso (path = l(1) OrElse path.StartsWith(l(1) & "/")) Then best = l(1)
            Next
            Return OpenWeb(best)
        End Function

        ''' <summary>The web at a server-relative URL such as "/" or "/hr".</summary>
        Public Function OpenWeb(ByVal url As String) As SPWeb
            For Each l As String() In Lines
                If l(0) = "web" AndAlso l(1) = url Then Return New SPWeb(Me, l(1), l(2))
            Next
            Throw New FileNotFoundException("No web at " & url)
        End Function

        ''' <summary>
        ''' Does nothing; SharePoint's SPSite.Dispose releases the resources the site holds, so a
        ''' missing Dispose call goes unnoticed against this stub.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SPWeb
        Implements IDisposable
        Private ReadOnly site As SPSite
        Public ReadOnly ServerRelativeUrl As String
        Public ReadOnly Title As String
        ''' <summary>
        ''' Never read by this stub, so updates go through whatever its value; SharePoint refuses
        ''' some updates made during a GET request unless it is True.
        ''' </summary>
        Public AllowUnsafeUpdates As Boolean

        Friend Sub New(ByVal site As SPSite, ByVal url As String, ByVal title As String)
            Me.site = site
            ServerRelativeUrl = url
            Me.Title = title
        End Sub

        Public ReadOnly Property Webs() As SPWebCollection
            Get
                Dim result As New SPWebCollection
                For Each l As String() In site.Lines
                    If l(0) = "web" AndAlso l(1) <> "/" AndAlso l(1).Substring(0, Math.Max(1, l(1).LastIndexOf("/"c))) = ServerRelativeUrl Then
                        result.Add(New SPWeb(site, l(1), l(2)))
                    End If
                Next
                Return result
            End Get
        End Property

        Public ReadOnly Property Lists() As SPListCollection
            Get
                Dim result As New SPListCollection
                For Each l As String() In site.Lines
                    If l(0) = "list" AndAlso l(1) = ServerRelativeUrl Then
                        Dim list As New SPList With {.Title = l(2), .ImageUrl = l(3)}
                        For Each f As String() In site.Lines
                            If f(0) = "field" AndAlso f(1) = l(1) AndAlso f(2) = l(2) Then
                                list.Fields.Add(New SPField With {.Title = f(3), .Type = CType([Enum].Parse(GetType(SPFieldType), f(4)), SPFieldType),
                                    .Hidden = Boolean.Parse(f(5)), .ReadOnlyField = Boolean.Parse(f(6)), .Reorderable = Boolean.Parse(f(7)), .ShowInListSettings = Boolean.Parse(f(8))})
                            End If
                        Next
                        result.Add(list)
                    End If
                Next
                Return result
            End Get
        End Property

        Public Function GetFolder(ByVal url As String) As SPFolder
            Return New SPFolder(Me, MapPath(url))
        End Function

        Public Function GetFile(ByVal url As String) As SPFile
            Return New SPFile(Me, MapPath(url))
        End Function

        ''' <summary>Local path of an absolute, server-relative or web-relative URL.</summary>
        Friend Function MapPath(ByVal url As String) As String
            If url.Contains("://") Then url = Uri.UnescapeDataString(New Uri(url).AbsolutePath)
            If Not url.StartsWith("/") Then url = ServerRelativeUrl.TrimEnd("/"c) & "/" & url
            Return IO.Path.Combine(site.Folder, url.Trim("/"c).Replace("/"c, IO.Path.DirectorySeparatorChar))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SPWebCollection
        Inherits List(Of SPWeb)
    End Class

    Public Class SPList
        Public Title As String
        Public ImageUrl As String
        Public ReadOnly Fields As New SPFieldCollection
    End Class

    Public Class SPListCollection
        Inherits List(Of SPList)

        Default Public Overloads ReadOnly Property Item(ByVal title As String) As SPList
            Get
                Dim list As SPList = Find(Function(l) l.Title = title)
                If list Is Nothing Then Throw New ArgumentException("No list titled " & title)
                Return list
            End Get
        End Property
    End Class

    Public Class SPField
        Public Title As String
        Public [Type] As SPFieldType
        Public Hidden As Boolean
        Public ReadOnlyField As Boolean
        Public Reorderable As Boolean
        Public ShowInListSettings As Boolean
    End Class

    Public Class SPFieldCollection
        Inherits List(Of SPField)
    End Class

    Public Class SPFolder
        Private ReadOnly web As SPWeb
        Private ReadOnly path As String

        Friend Sub New(ByVal web As SPWeb, ByVal path As String)
            Me.web = web
            Me.path = path
        End Sub

        Public ReadOnly Property Exists() As Boolean
            Get
                Return Directory.Exists(path)
            End Get
        End Property

        Public ReadOnly Property Files() As SPFileCollection
            Get
                ' Not tied to this folder: Add maps its url from the web, so a bare file name
                ' lands in the web's folder, whereas SharePoint adds a relative name inside this
                ' folder.
                Return New SPFileCollection(web)
            End Get
        End Property

        Public ReadOnly Property SubFolders() As SPFolderCollection
            Get
                Return New SPFolderCollection(web)
            End Get
        End Property
    End Class

    Public Class SPFolderCollection
        Private ReadOnly web As SPWeb

        Friend Sub New(ByVal web As SPWeb)
            Me.web = web
        End Sub

        Public Function Add(ByVal url As String) As SPFolder
            Dim path As String = web.MapPath(url)
            Directory.CreateDirectory(path)
            Return New SPFolder(web, path)
        End Function
    End Class

    Public Class SPFileCollection
        Private ReadOnly web As SPWeb

        Friend Sub New(ByVal web As SPWeb)
            Me.web = web
        End Sub

        ''' <summary>Writes the file where url points; it stays checked out until CheckIn.</summary>
        Public Function Add(ByVal url As String, ByVal data As Byte(), ByVal overwrite As Boolean) As SPFile
            Dim path As String = web.MapPath(url)
            If Not Directory.Exists(IO.Path.GetDirectoryName(path)) Then Throw New DirectoryNotFoundException("No folder for " & url)
            If IO.File.Exists(path) AndAlso Not overwrite Then Throw New IOException("A file already exists at " & url)
            IO.File.WriteAllBytes(path, data)
            Dim file As New SPFile(web, path)
            file.CheckOut()
            Return file
        End Function
    End Class

    Public Class SPFile
        Private ReadOnly web As SPWeb
        Private ReadOnly path As String

        Friend Sub New(ByVal web As SPWeb, ByVal path As String)
            Me.web = web
            Me.path = path
        End Sub

        Public ReadOnly Property Exists() As Boolean
            Get
                Return IO.File.Exists(path)
            End Get
        End Property

        Public ReadOnly Property Item() As SPListItem
            Get
                Return New SPListItem(web, path & ".properties")
            End Get
        End Property

        Public Sub CheckOut()
            SetState("Checked out", "")
        End Sub

        Public Sub CheckIn(ByVal comment As String)
            SetState("Checked in", comment)
        End Sub

        Private Sub SetState(ByVal state As String, ByVal comment As String)
            Dim listItem As SPListItem = Item
            listItem("_CheckOutState") = state
            listItem("_CheckInComment") = comment
            listItem.Update()
        End Sub
    End Class

    Public Class SPListItem
        Private ReadOnly web As SPWeb
        Private ReadOnly path As String
        Private ReadOnly values As New Dictionary(Of String, String)

        Friend Sub New(ByVal web As SPWeb, ByVal path As String)
            Me.web = web
            Me.path = path
            If File.Exists(path) Then
                For Each line As String In File.ReadAllLines(path)
                    Dim pair As String() = line.Split(New Char() {ControlChars.Tab}, 2)
                    values(pair(0)) = pair(1)
                Next
            End If
        End Sub

        ''' <summary>
        ''' An unknown field title gives Nothing on get and is simply stored on set, where
        ''' SharePoint throws an ArgumentException for a field that the item doesn't have.
        ''' </summary>
        Default Public Property Item(ByVal fieldTitle As String) As Object
            Get
                Dim value As String = Nothing
                values.TryGetValue(fieldTitle, value)
                Return value
            End Get
            Set(ByVal value As Object)
                values(fieldTitle) = CStr(value)
            End Set
        End Property

        ''' <summary>Refuses, as SharePoint does, a date column's value that is no date.</summary>
        Public Sub Update()
            For Each list As SPList In web.Lists
                If path.StartsWith(web.MapPath(list.Title) & IO.Path.DirectorySeparatorChar) Then
                    For Each field As SPField In list.Fields
                        If field.Type = SPFieldType.DateTime AndAlso Not String.IsNullOrEmpty(Item(field.Title)) AndAlso Not Date.TryParse(Item(field.Title), Nothing) Then
                            Throw New ArgumentException("Invalid date/time value for the column " & field.Title & ".")
                        End If
                    Next
                End If
            Next
            Dim lines As New List(Of String)
            For Each kvp As KeyValuePair(Of String, String) In values
                lines.Add(kvp.Key & ControlChars.Tab & kvp.Value)
            Next
            File.WriteAllLines(path, lines.ToArray())
        End Sub
    End Class

End Namespace
