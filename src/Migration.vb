Imports Microsoft.SharePoint
Imports System.IO
Imports MSXML2
Imports MSXML
Imports System.ComponentModel

''' <summary>
''' Form that lists Exchange public folders over WebDAV, saves checked folders' attachments under
''' fsPath and uploads them to the chosen SharePoint node.
''' </summary>
Public Class Migration

    Public strFolderName As String
    Dim alCheckedExFolders As New ArrayList
    Dim alCheckedExMailFolders As New ArrayList
    Dim filepathlen As Integer
    Dim fullFilepath As String
    Dim fiCount As Integer
    Dim configValues As String()

    Private WithEvents BackWorker As BackgroundWorker

    Private Sub treeExPublicFolder_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeExPublicFolder.AfterCheck
        ' Node paths are turned into URL form, so "Public\Docs" becomes "Public/Docs". Remove only
        ' finds the entry if it matches the string that Add stored.
        Dim eFolderPath As String = e.Node.FullPath.Replace("Personal Folders", "")
        eFolderPath = eFolderPath.Replace("\", "/")

        If (e.Node.Checked = True) Then
            alCheckedExMailFolders.Add(eFolderPath)
        ElseIf (e.Node.Checked = False) Then
            alCheckedExMailFolders.Remove(eFolderPath)
        End If
    End Sub

    Private Sub treeExPublicFolder_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeExPublicFolder.AfterCollapse

    End Sub

    Private Sub treeExPublicFolder_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeExPublicFolder.AfterExpand

    End Sub

    Private Sub btnSPBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSPBrowse.Click
        Dim objSPSite As New SPSite(txtSPURL.Text)
        Dim objSPWeb As SPWeb = objSPSite.OpenWeb

        ' Index 0 is "CAT.GIF" in ImageList1.
        treeSP.ImageIndex = 0
        treeSP.SelectedImageIndex = 0
        treeSP.Nodes.Add(objSPWeb.Title)
        FillSubWeb(treeSP.Nodes(treeSP.Nodes.Count - 1), objSPWeb)
        objSPWeb.Dispose()
        objSPSite.Dispose()
        btnSP.Visible = True
        btnAddMetaData.Visible = True

    End Sub

    Private Sub btnSP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSP.Click
        ' Attachments are downloaded before the SharePoint selection is checked, so they are saved
        ' even when the check then stops.
        SaveDocumentInTempFolder()
        If (Directory.Exists(Common.fsPath) = False) Then
            MessageBox.Show("Please select exchnage public folder")
            Exit Sub
        End If

        ' The root node has no parent web to open, so it is no location either.
        If treeSP.SelectedNode Is Nothing OrElse treeSP.SelectedNode.Parent Is Nothing Then
            MessageBox.Show("Please select sharepoint location")
            Exit Sub
        End If

        PictureBox1.Visible = True
        ' A new worker is created on each click. Assigning the WithEvents field moves the Handles
        ' bindings to this instance.
        BackWorker = New BackgroundWorker()
        ' The keys "URL", "CurrentNodePath" and "ParentNodePath" are what the upload reads from
        ' this dictionary.
        Dim dic As New Dictionary(Of String, String)
        dic.Add("URL", txtSPURL.Text)
        dic.Add("CurrentNodePath", treeSP.SelectedNode.Tag)
        dic.Add("ParentNodePath", treeSP.SelectedNode.Parent.Tag)
        BackWorker.RunWorkerAsync(dic)
    End Sub

    Private Sub btnAddMetaData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddMetaData.Click
        SaveDocumentInTempFolder()
        If (Directory.Exists(Common.fsPath) = False) Then
            MessageBox.Show("Please select an exchnage public folder")
            Exit Sub
        End If

        If treeSP.SelectedNode Is Nothing OrElse treeSP.SelectedNode.Parent Is Nothing Then
            MessageBox.Show("Please select sharepoint location")
            Exit Sub
        End If

        Dim AddMetaData As New AddMetaData
        AddMetaData.Show()

    End Sub

    Private Sub BackWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackWorker.DoWork
        ' This runs on a worker thread and must not touch controls. That is why the UI values were
        ' copied into the dictionary beforehand.
        Dim dicParameters As Dictionary(Of String, String) = e.Argument
        Common.UploadFiles(dicParameters, Nothing)

    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so the progress image can be hidden here.
    ''' </summary>
    Private Sub BackWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackWorker.RunWorkerCompleted
        PictureBox1.Visible = False
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        Else
            MessageBox.Show("Documents migrated successfully.")
        End If
    End Sub

    Private Sub Migration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Exurl As String = txtExchangePath.Text
        Dim ExuserID As String = txtExchnageUserName.Text
        Dim Expassword As String = txtExchnagePassword.Text

        treeExPublicFolder.Nodes.Clear()
        ' Folders are listed on load only when all three fields are filled. The Browse button
        ' lists them without this check.
        If (Exurl <> "") And (ExuserID <> "") And (Expassword <> "") Then
            ListFolders(Exurl, ExuserID, Expassword)
        End If
    End Sub

    Private Sub btnBrowseFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.Click
        Dim Exurl As String = txtExchangePath.Text
        Dim ExuserID As String = txtExchnageUserName.Text
        Dim Expassword As String = txtExchnagePassword.Text
        treeExPublicFolder.Nodes.Clear()
        ListFolders(Exurl, ExuserID, Expassword)
    End Sub

    ''' <summary>
    ''' For each checked folder, recreates its temp folder and downloads that folder's item
    ''' attachments into it.
    ''' </summary>
    Private Sub SaveDocumentInTempFolder()
        Dim fiCount As Integer = 0

        For i As Integer = 0 To alCheckedExMailFolders.Count - 1
            ' The stored path is appended as is, so the Exchange path text must end with "/" to
            ' form a valid URL.
            Dim ExFilePath As String = txtExchangePath.Text.Trim + alCheckedExMailFolders(i).ToString
            ' Example: "Public/Docs" gives "C:\Temp\Public\Docs\". The trailing separator matters
            ' because file names are appended directly.
            Dim TempFolderPath As String = Common.fsPath + alCheckedExMailFolders(i).ToString + Path.DirectorySeparatorChar
            TempFolderPath = TempFolderPath.Replace("/"c, Path.DirectorySeparatorChar)

            Dim di2 As New DirectoryInfo(TempFolderPath)
            Dim diar1 As FileInfo()
            Dim dra As FileInfo

            ' Empties the folder's previous run first, so the upload sees only this run's files.
            ' Only its files are deleted: its subfolders are the temp folders of ticked subfolders,
            ' which may already hold this run's downloads.
            If di2.Exists Then
                'Delete previous seved files in TEMP folder
                diar1 = di2.GetFiles()
                For Each dra In diar1
                    dra.Delete()
                Next
            End If
            'Create Temp folder
            CreateFolder(TempFolderPath)
            'Save Outlook Public Folder documents in above created temp folder
            SavePublicFolderAttachments(ExFilePath, TempFolderPath)
        Next
    End Sub

    ''' <summary>
    ''' Lists the items directly inside sUri and downloads each item that has a subject from
    ''' sUri/displayname into sFileName.
    ''' </summary>
    Private Sub SavePublicFolderAttachments(ByVal sUri As String, _
     ByVal sFileName As String)

        Dim objNodes, ONode As Object

        Dim sMultiResponseResult As String
        Dim oXHR As MSXML.XMLHTTPRequest = New MSXML.XMLHTTPRequestClass
        Dim DOMin As MSXML.DOMDocument
        Dim DOMout As MSXML.DOMDocument
        Dim oRoot, oScope As MSXML.IXMLDOMElement
        Dim i As Integer
        Dim PI As MSXML.IXMLDOMProcessingInstruction
        Dim TN As MSXML.IXMLDOMText


        DOMin = CreateObject("MSXML2.DomDocument.6.0")
        DOMout = CreateObject("MSXML2.DomDocument.6.0")
        DOMin = CreateObject("MICROSOFT.XMLDOM")
        DOMout = CreateObject("MICROSOFT.XMLDOM")
        'Create a processing instruction for the xml declaration.
        PI = DOMin.createProcessingInstruction("xml", "version=" & Chr(34) & "1.0" & Chr(34))

        'Add the processing instruction to the document
        DOMin.appendChild(PI)

        'Create the root element.
        oRoot = DOMin.createNode(1, "searchrequest", "DAV:")
        DOMin.documentElement = oRoot

        'Create child node sql.
        oScope = DOMin.createNode(1, "sql", "DAV:")
        oRoot.appendChild(oScope)

        'Add search query to the document
        Dim SearchQuery As String = "SELECT ""DAV:displayname"", ""DAV:contentclass"",""DAV:body"", ""DAV:href"", ""DAV:hassubs""," & _
        """urn:schemas:httpmail:subject"",""urn:schemas:httpmail:textdescription""," & _
        """urn:schemas:httpmail:fromemail"",""urn:schemas:httpmail:hasattachment""," & _
        """urn:schemas:httpmail:attachmentfilename"""

        ' Shallow traversal returns only the direct children of sUri.
        SearchQuery &= " FROM SCOPE('shallow traversal of " & Chr(34) & sUri & Chr(34) & "')"
        SearchQuery &= " ORDER BY ""DAV:displayname"""

        TN = DOMin.createTextNode(SearchQuery)
        oScope.appendChild(TN)

        'Create an instance of MSXML2.XMLHTTPRequest
        oXHR = CreateObject("microsoft.xmlhttp")
        ' Synchronous (False), so responseXML can be read right after send. "Translate: f" asks
        ' the server for the raw item rather than a rendered page.
        oXHR.open("SEARCH", sUri, False, txtExchnageUserName.Text.Trim, txtExchnagePassword.Text.Trim)
        oXHR.setRequestHeader("Translate", "f")
        oXHR.setRequestHeader("Content-Type", "text/xml")
        oXHR.setRequestHeader("Depth", "0")

        'Send the search request to the server
        oXHR.send(DOMin)

        'Get the DOM result of the search request
        objNodes = oXHR.responseXML.getElementsByTagName("a:response")

        Dim count As Integer = 1

        Dim isErrorHappened As Boolean = False

        For i = 0 To objNodes.length - 1
            ONode = objNodes(i).getElementsByTagName("d:subject")
            'Check for subject. If Exists then Get document Properties.
            If ONode.length <> 0 Then

                Dim DisplayName As Object
                Dim FromEmail As Object
                Dim xURL As Object
                Dim hasAttachment As Object

                DisplayName = objNodes(i).getElementsByTagName("a:displayname")
                FromEmail = objNodes(i).getElementsByTagName("d:fromemail")
                xURL = objNodes(i).getElementsByTagName("a:href")
                hasAttachment = objNodes(i).getElementsByTagName("d:hasattachment")
                Dim strHasAttachment As String = "1"

                For j As Integer = 0 To DisplayName.length - 1
                    If DisplayName.ToString = ONode.ToString Then

                        DisplayName = DisplayName(j).firstChild.data
                        strHasAttachment = hasAttachment.ToString

                        If strHasAttachment.ToUpper = hasAttachment.ToString.ToUpper Then
                            Dim SiteURL As String = sUri & "/" & DisplayName
                            Dim oxHR2 As New MSXML2.XMLHTTP40
                            oxHR2.open("GET", SiteURL, False, txtExchnageUserName.Text, txtExchnagePassword.Text)
                            oxHR2.send("")
                            sMultiResponseResult = oxHR2.responseText
                            Dim fileName As String = DisplayName.ToString
                            ' On a name clash the counter goes after the extension, so
                            ' "report.doc" becomes "report.doc1". The counter starts at 1 for each
                            ' call and is shared by all items, not kept per name.
                            If File.Exists(sFileName + fileName) Then
                                fileName = fileName & count
                                count += 1
                            End If

                            Try
                                Dim wClient As New Net.WebClient
                                wClient.Credentials = New System.Net.NetworkCredential(txtExchnageUserName.Text, txtExchnagePassword.Text)
                                ' A name with no extension, or one that resolves outside sFileName
                                ' (for example through separators or ".."), is skipped without
                                ' being logged.
                                If Path.GetExtension(sFileName + fileName) <> "" AndAlso IsInFolder(sFileName, sFileName + fileName) Then
                                    wClient.DownloadFile(SiteURL, sFileName + fileName)
                                End If
                            Catch ex As Exception
                                Dim sMessage As String = "Description : Cannot download File '" & fileName & "'."
                                Try
                                    If sMessage <> "" Then
                                        Using fs As New FileStream(Application.StartupPath & "\Log.txt", FileMode.Append, FileAccess.Write)
                                            isErrorHappened = True
                                            Dim sw As New StreamWriter(fs)
                                            sw.WriteLine(DateTime.Now & " - Migration - Download from Exchnage - " & sMessage)
                                            sw.Close()
                                        End Using
                                    End If
                                Catch
                                End Try
                            End Try
                        End If
                    End If
                Next
            End If
        Next
        ' The pointer to the log is shown once, after the last response, if any download failed
        ' during this call.
        If isErrorHappened = True Then
            MsgBox("Please view log for errors: " & Application.StartupPath & "\Log.txt")
        End If

    End Sub

    ''' <summary>
    ''' True only when filePath's own parent directory is folder, after both are resolved to full
    ''' paths and compared case-insensitively. A trailing separator on either side is ignored.
    ''' Example: folder "C:\Temp\A\" with "C:\Temp\A\x.doc" is True, "C:\Temp\A\B\x.doc" is False,
    ''' and "C:\Temp\A\..\x.doc" resolves to "C:\Temp\x.doc" and is False.
    ''' </summary>
    Private Function IsInFolder(ByVal folder As String, ByVal filePath As String) As Boolean
        Dim fullFolder As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar)
        Dim fileFolder As String = Path.GetDirectoryName(Path.GetFullPath(filePath))
        If fileFolder Is Nothing Then Return False
        Return String.Equals(fileFolder.TrimEnd(Path.DirectorySeparatorChar), fullFolder, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub CreateFolder(ByVal FolderPath As String)
        If Not Directory.Exists(FolderPath) Then
            Directory.CreateDirectory(FolderPath)
        End If
    End Sub

    Private Sub FillSubWeb(ByVal tn As TreeNode, ByVal webSite As SPWeb)

        For Each objNewWeb As SPWeb In webSite.Webs
            Dim NewTN As New TreeNode(objNewWeb.Title)
            ' Index 1 is "STSICON.GIF" in ImageList1.
            NewTN.ImageIndex = 1
            NewTN.SelectedImageIndex = 1
            ' Web nodes carry their server-relative URL in Tag, while list nodes carry the list
            ' title. The upload receives whichever the selected node holds.
            NewTN.Tag = objNewWeb.ServerRelativeUrl
            tn.Nodes.Add(NewTN)
            FillList(NewTN, objNewWeb)
            FillSubWeb(NewTN, objNewWeb)
            ' Each subweb is disposed only after its own lists and subwebs have been added.
            objNewWeb.Dispose()
        Next
    End Sub

    Private Sub FillList(ByVal tn As TreeNode, ByVal webSite As SPWeb)
        For Each objNewList As SPList In webSite.Lists
            Dim NewTN As New TreeNode(objNewList.Title)
            Dim chunks() As String
            Dim ListImage As String = objNewList.ImageUrl
            chunks = ListImage.Split("/")
            ' Key example: an ImageUrl ending in "/itdl.gif" gives "itdl.gif", which must match a
            ' key in ImageList1 to show an icon.
            NewTN.SelectedImageKey = chunks(chunks.Length - 1)
            NewTN.ImageKey = chunks(chunks.Length - 1)
            NewTN.Tag = objNewList.Title
            tn.Nodes.Add(NewTN)
        Next
    End Sub

    ''' <summary>
    ''' Adds one top-level node per visible folder under strURL, then fills each one from its
    ''' subfolders.
    ''' </summary>
    Sub ListFolders(ByVal strURL As String, ByVal sUserID As String, ByVal sPassword As String)
        Dim colFolders, objFolder
        Dim i As Object
        Dim DOMin As MSXML.DOMDocument = CreateObject("MSXML2.DomDocument.6.0")
        Dim DOMout As MSXML.DOMDocument = CreateObject("MSXML2.DomDocument.6.0")
        Dim oRoot, oScope As MSXML.IXMLDOMElement
        Dim PI As MSXML.IXMLDOMProcessingInstruction
        Dim TN As MSXML.IXMLDOMText
        Dim oXHR As MSXML.XMLHTTPRequest

        DOMin = CreateObject("MICROSOFT.XMLDOM")
        DOMout = CreateObject("MICROSOFT.XMLDOM")
        'Create a processing instruction for the xml declaration.
        PI = DOMin.createProcessingInstruction("xml", "version=" & Chr(34) & "1.0" & Chr(34))

        'Add the processing instruction to the document
        DOMin.appendChild(PI)

        'Create the root element.
        oRoot = DOMin.createNode(1, "searchrequest", "DAV:")
        DOMin.documentElement = oRoot

        'Create child node sql.
        oScope = DOMin.createNode(1, "sql", "DAV:")
        oRoot.appendChild(oScope)

        'Add search query to the document
        'Query  :- Get Folder Names, Content Class of folder items,
        '          URL of the items, Info about whether the folder has any subfolder.
        Dim SearchQuery As String = "SELECT ""DAV:displayname"", ""DAV:contentclass"", ""DAV:href"", ""DAV:hassubs"""
        SearchQuery = SearchQuery & " FROM SCOPE('shallow traversal of " & Chr(34) & strURL & Chr(34) & "')"
        'Only visible folders are included in the search
        SearchQuery = SearchQuery & " WHERE ""DAV:isfolder"" = True AND "
        SearchQuery = SearchQuery & """DAV:ishidden"" = False"
        SearchQuery = SearchQuery & " ORDER BY ""DAV:displayname"""

        'Add query to the XML document
        TN = DOMin.createTextNode(SearchQuery)
        oScope.appendChild(TN)

        'Create an instance of MSXML2.XMLHTTPRequest
        oXHR = CreateObject("microsoft.xmlhttp")
        'Open the request.
        oXHR.open("SEARCH", strURL, False, sUserID, sPassword)

        oXHR.setRequestHeader("Translate", "f")
        oXHR.setRequestHeader("Content-Type", "text/xml")
        oXHR.setRequestHeader("Depth", "0")

        'Send the search request to the server
        oXHR.send(DOMin)

        'Get the DOM result of the search request
        DOMout = oXHR.responseXML

        'Get each search result and extract the folder.
        colFolders = DOMout.getElementsByTagName("a:displayname")

        For i = 0 To colFolders.Length - 1
            ' nextNode walks the list in order; the index only bounds the loop.
            objFolder = colFolders.nextNode
            If objFolder IsNot Nothing Then
                Debug.Print(objFolder.Text)
                ' Nodes(0).TreeView is treeExPublicFolder itself, so this switches checkboxes on
                ' for the whole tree.
                If i > 1 Then treeExPublicFolder.Nodes(0).TreeView.CheckBoxes = True
                treeExPublicFolder.Nodes.Add(objFolder.Text, objFolder.Text)
                ' Passes this top-level node so that its subfolders attach under it.
                ListFoldersSub(strURL & "/" & objFolder.Text, sUserID, sPassword, treeExPublicFolder.Nodes(CInt(i)))
            End If
        Next

    End Sub

    'SubFunction
    Sub ListFoldersSub(ByVal strURL As String, ByVal sUserID As String, ByVal sPassword As String, ByVal parentNode As TreeNode)
        Dim colFolders, objFolder
        Dim i As Object
        Dim DOMin As MSXML.DOMDocument = CreateObject("MSXML2.DomDocument.6.0")
        Dim DOMout As MSXML.DOMDocument = CreateObject("MSXML2.DomDocument.6.0")
        Dim oRoot, oScope As MSXML.IXMLDOMElement
        Dim PI As MSXML.IXMLDOMProcessingInstruction
        Dim TN As MSXML.IXMLDOMText
        Dim oXHR As MSXML.XMLHTTPRequest

        DOMin = CreateObject("MICROSOFT.XMLDOM")
        DOMout = CreateObject("MICROSOFT.XMLDOM")
        'Create a processing instruction for the xml declaration.
        PI = DOMin.createProcessingInstruction("xml", "version=" & Chr(34) & "1.0" & Chr(34))

        'Add the processing instruction to the document
        DOMin.appendChild(PI)

        'Create the root element.
        oRoot = DOMin.createNode(1, "searchrequest", "DAV:")
        DOMin.documentElement = oRoot

        'Create child node sql.
        oScope = DOMin.createNode(1, "sql", "DAV:")
        oRoot.appendChild(oScope)

        'Add search query to the document
        'Query  :- Get Folder Names, Content Class of folder items,
        '          URL of the items, Info about whether the folder has any subfolder.
        Dim SearchQuery As String = "SELECT ""DAV:displayname"", ""DAV:contentclass"", ""DAV:href"", ""DAV:hassubs"""
        SearchQuery = SearchQuery & " FROM SCOPE('shallow traversal of " & Chr(34) & strURL & Chr(34) & "')"
        'Only visible folders are included in the search
        SearchQuery = SearchQuery & " WHERE ""DAV:isfolder"" = True AND "
        SearchQuery = SearchQuery & """DAV:ishidden"" = False"
        SearchQuery = SearchQuery & " ORDER BY ""DAV:displayname"""

        'Add query to the XML document
        TN = DOMin.createTextNode(SearchQuery)
        oScope.appendChild(TN)

        'Create an instance of MSXML2.XMLHTTPRequest
        oXHR = CreateObject("microsoft.xmlhttp")
        'Open the request.
        oXHR.open("SEARCH", strURL, False, sUserID, sPassword)

        oXHR.setRequestHeader("Translate", "f")
        oXHR.setRequestHeader("Content-Type", "text/xml")
        oXHR.setRequestHeader("Depth", "0")


        'Send the search request to the server
        oXHR.send(DOMin)

        'Get the DOM result of the search request
        DOMout = oXHR.responseXML

        'Get each search result and extract the folder.
        colFolders = DOMout.getElementsByTagName("a:displayname")

        For i = 0 To colFolders.Length - 1
            objFolder = colFolders.nextNode
            If objFolder IsNot Nothing Then
                Debug.Print(objFolder.Text)
                parentNode.TreeView.CheckBoxes = True
                ' Each folder is added under its parent folder's node, so a node's path is the
                ' folder's path on the server.
                Dim folderNode As TreeNode = parentNode.Nodes.Add(objFolder.Text, objFolder.Text)

                ' One synchronous SEARCH request per folder, recursing until a folder reports no
                ' visible subfolders.
                ListFoldersSub(strURL & "/" & objFolder.Text, sUserID, sPassword, folderNode)
            End If
        Next

    End Sub

End Class
