' Copies every file under the local temp folder into a SharePoint document library, rebuilding its
' subfolders, optionally setting field values, and checking each file in. UploadFiles is the entry
' point. It fills the shared configValues from the caller's parameters and fsPath, then calls
' CreateFolder to make the library subfolders before adding any file. CreateFolder,
' RelativeUrlToFolder and SubfolderNames read configValues, so they depend on UploadFiles having
' set it first. DeleteFolder is separate and left for the caller to run once an upload has
' succeeded.
Imports System.IO
Imports Microsoft.SharePoint
Imports System.Data.SqlClient

''' <summary>
''' configValues is shared state filled by UploadFiles: 0 site root, 1 library path, 2 temp folder
''' name, 3 root, 4 web path.
''' </summary>
Public Class Common
    Private Shared configValues() As String
    ''' <summary>
    ''' Target URL of the file currently being added.
    ''' </summary>
    Private Shared fullFilepath As String
    ''' <summary>
    ''' Read from application settings when the class is first used.
    ''' </summary>
    Public Shared fsPath As String = My.Settings.TempFolder

    ''' <summary>
    ''' For each file, turns its local folder into prefixes such as "", "/a" and "/a/b", and adds
    ''' each library subfolder that does not exist yet, so parent folders come before their
    ''' children.
    ''' </summary>
    Private Shared Sub CreateFolder()
        Dim subpath = ""
        Dim fileArray() As String 'Array of Files from fsPath
        ' "C:\" + "Temp" + "\" gives "C:\Temp\", the same folder as fsPath.
        fileArray = Directory.GetFiles(configValues(3) + configValues(2) + Path.DirectorySeparatorChar, "*.*", SearchOption.AllDirectories)
        Dim oSite As New SPSite(configValues(0))
        Dim oSWeb As SPWeb = oSite.OpenWeb(configValues(4))
        oSWeb.AllowUnsafeUpdates = True
        Dim spRootFolder As SPFolder = oSWeb.GetFolder(configValues(1))
        Dim spFiles As SPFileCollection = spRootFolder.Files
        Dim listFiles As SPList = oSWeb.Lists(configValues(1))

        For Each thisfile As String In fileArray
            Dim filename As String = Path.GetFileName(thisfile)

            Dim filedata As Byte()
            Dim filestream As FileStream = File.OpenRead(thisfile)
            ReDim filedata(CInt(filestream.Length))
            filestream.Read(filedata, 0, CInt(filestream.Length))
            filestream.Close()

            subpath = RelativeUrlToFolder(thisfile, filename)
            Dim folders() As String = SubfolderNames(subpath)
            Dim index As Integer = 0
            For Each foldername As String In folders
                Dim spFolder As SPFolder
                ' The final entry from SubfolderNames is an unfilled slot, so the loop stops
                ' before it.
                If index = folders.Length - 1 Then
                    Exit For
                End If
                spFolder = oSWeb.GetFolder(configValues(0) & configValues(4) & "/" & configValues(1) & foldername)
                If Not spFolder.Exists Then
                    spRootFolder.SubFolders.Add(configValues(0) & configValues(4) & "/" & configValues(1) & foldername)
                    index = index + 1
                End If
            Next
        Next
        oSWeb.Dispose()
        oSite.Dispose()
    End Sub

    ''' <summary>
    ''' The result begins and ends with "/", and is just "/" for a file directly inside fsPath,
    ''' which UploadFiles checks for.
    ''' </summary>
    Private Shared Function RelativeUrlToFolder(ByVal fullPath As String, ByVal fileName As String) As String
        'fullPath is from FileDialog

        Dim i As Integer
        Dim l As Integer
        Dim m As Integer
        Dim infoPath As String = configValues(2)
        l = infoPath.Length
        m = fullPath.Length
        i = fileName.Length

        ' Only lengths are used, so fullPath must start with root and folder name. For example,
        ' "C:\Temp\a\b.doc" becomes "\a\b.doc", then "\a\", then "/a/".
        fullPath = fullPath.Remove(0, configValues(3).Length + l)
        m = fullPath.Length
        fullPath = fullPath.Remove(m - i, i)
        fullPath = fullPath.Replace("\", "/")
        Return fullPath
    End Function

    ''' <summary>
    ''' For "/a/b/", the tokens "", "a", "b" and "" give "", "/a", "/a/b" and "/a/b/", plus one
    ''' unset slot.
    ''' </summary>
    Private Shared Function SubfolderNames(ByVal fullPath As String) As String()
        Dim subpath As String = ""
        Dim d As Char() = New Char() {"/"c}
        Dim tokens() As String = fullPath.Split(d)

        ' A VB upper bound of tokens.Length makes one more element than there are tokens.
        Dim subpaths(tokens.Length) As String
        Dim i As Integer = 0

        For Each token As String In tokens
            subpath += token & "/"
            subpaths(i) = subpath.Remove(subpath.Length - 1, 1)
            i = i + 1
        Next
        Return subpaths
    End Function
    Public Shared Sub UploadFiles(ByVal dicParameters As Dictionary(Of String, String), Optional ByVal dicColumns As Dictionary(Of String, String) = Nothing)

        ' A missing dictionary is treated as empty, so no field values are set.
        If (dicColumns Is Nothing) Then
            dicColumns = New Dictionary(Of String, String)()
        End If
        Dim strURL As String = dicParameters("URL")
        Dim sitetree() As String = strURL.Split("/")
        ' Five elements, indexes 0 to 4.
        ReDim configValues(4)
        configValues(0) = sitetree(0) & "//" & sitetree(2)
        configValues(1) = dicParameters("CurrentNodePath")
        ' fsPath without its root and final separator, "Temp" for "C:\Temp\".
        configValues(2) = fsPath.Substring(Path.GetPathRoot(fsPath).Length).TrimEnd(Path.DirectorySeparatorChar)
        ' The root of fsPath, "C:\" for "C:\Temp\". Together with element 2 this names the fsPath
        ' folder, because RelativeUrlToFolder strips by these lengths.
        configValues(3) = Path.GetPathRoot(fsPath)
        configValues(4) = dicParameters("ParentNodePath")
        Dim filename As String
        Dim subpath = ""
        Dim fileArray() As String 'Array of Files from fsPath
        ' Lists all files below fsPath, including those in nested folders.
        fileArray = Directory.GetFiles(fsPath, "*.*", SearchOption.AllDirectories)
        Dim oSite As New SPSite(configValues(0))
        Dim oSWeb As SPWeb = oSite.OpenWeb(configValues(4))
        oSWeb.AllowUnsafeUpdates = True
        Dim spRootFolder As SPFolder = oSWeb.GetFolder(configValues(1))
        Dim spFiles As SPFileCollection = spRootFolder.Files
        Dim listFiles As SPList = oSWeb.Lists(configValues(1))
        ' The subfolders must exist before files are added to them.
        CreateFolder()
        For Each thisfile As String In fileArray

            filename = Path.GetFileName(thisfile)
            Dim filedata As Byte()
            Dim filestream As FileStream = File.OpenRead(thisfile)
            ' An upper bound of Length - 1 gives exactly Length bytes. A zero-length file gives an
            ' empty array.
            ReDim filedata(CInt(filestream.Length - 1))
            filestream.Read(filedata, 0, CInt(filestream.Length))
            filestream.Close()

            subpath = RelativeUrlToFolder(thisfile, filename)
            Dim folders() As String = SubfolderNames(subpath)
            ' Removes each listed character, so "a#b&c.doc" becomes "abc.doc".
            filename = filename.Replace("\", "")
            filename = filename.Replace("/", "")
            filename = filename.Replace(":", "")
            filename = filename.Replace("*", "")
            filename = filename.Replace("?", "")
            filename = filename.Replace("<", "")
            filename = filename.Replace(">", "")
            filename = filename.Replace("|", "")
            filename = filename.Replace("#", "")
            filename = filename.Replace("{", "")
            filename = filename.Replace("}", "")
            filename = filename.Replace("%", "")
            filename = filename.Replace("~", "")
            filename = filename.Replace("&", "")
            ' Names over 128 characters are cut to exactly 128 with the extension kept. A
            ' 140-character name ending ".docx" keeps 123 characters plus ".docx".
            If filename.Length > 128 Then
                Dim ext As String = Path.GetExtension(filename)
                filename = Path.GetFileNameWithoutExtension(filename)
                filename = filename.Substring(0, 128 - ext.Length)
                filename = filename & ext
            End If

            ' Both branches exit on the first pass, so each file is added once when folders has
            ' any entry.
            For Each foldername As String In folders
                If subpath = "/" Then
                    ' A file directly in fsPath goes to the library root.
                    fullFilepath = configValues(0) & configValues(4) & "/" & configValues(1) & "/" & filename
                    Dim spFile As SPFile = spFiles.Add(fullFilepath, filedata, True)
                    If Not dicColumns.Count = 0 Then
                        ApplyMetaData(dicColumns, spFile.Item)
                    End If
                    spFile.CheckIn("Upload")
                    Exit For
                Else
                    ' subpath already begins and ends with "/", giving "Docs/a/b/file.doc".
                    fullFilepath = configValues(0) & configValues(4) & "/" & configValues(1) & subpath & filename
                    ' An existing file at this URL is checked out before Add overwrites it.
                    If oSWeb.GetFile(fullFilepath).Exists Then
                        oSWeb.GetFile(fullFilepath).CheckOut()
                    End If
                    Dim spFile As SPFile = spFiles.Add(fullFilepath, filedata, True)
                    If Not dicColumns.Count = 0 Then
                        ApplyMetaData(dicColumns, spFile.Item)
                    End If
                    spFile.CheckIn("Upload")
                    Exit For
                End If
            Next
        Next
        oSWeb.Dispose()
        oSite.Dispose()
    End Sub
    ''' <summary>
    ''' Deletes the folder and everything in it. A missing folder is ignored.
    ''' </summary>
    Public Shared Sub DeleteFolder(ByVal FolderPath As String)
        If Directory.Exists(FolderPath) Then
            Directory.Delete(FolderPath, True)
        End If
    End Sub
    ''' <summary>
    ''' Keys are field names. If Update throws, the exception goes on to the caller, which then
    ''' does not check the file in.
    ''' </summary>
    Private Shared Sub ApplyMetaData(ByVal dicColumns As Dictionary(Of String, String), ByRef listitem As SPListItem)
        For Each kvp As KeyValuePair(Of String, String) In dicColumns
            ' Each value is set as a string on the item field named by the key.
            listitem(kvp.Key) = kvp.Value
        Next
        ' Writes all the assigned values in one update.
        listitem.Update()
    End Sub
End Class
