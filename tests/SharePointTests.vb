Public Class SharePointTests

    ''' <summary>
    ''' Stub folder of the Policies library in the hr web of the site whose host is
    ''' sharepoint.example.
    ''' </summary>
    Private Shared Function Library(ByVal workspace As String, ParamArray names As String()) As String
        Return Path.Combine(workspace, "sharepoint", "sharepoint.example", "hr", "Policies", Path.Combine(names))
    End Function

    ''' <summary>
    ''' Leaves the form with the Policies list node selected, which is the location the move and
    ''' metadata tests use.
    ''' </summary>
    Private Shared Function ShowPolicies() As Migration
        Dim form As Migration = ShowMigration()
        Click(form.btnSPBrowse)
        Dim hr As TreeNode = NodeByText(form.treeSP.Nodes(0).Nodes, "Human Resources")
        form.treeSP.SelectedNode = NodeByText(hr.Nodes, "Policies")
        Return form
    End Function

    <Fact>
    Public Sub BrowseShowsTheWebsBelowTheRootWithTheirLists()
        NewWorkspace()
        Dim form As Migration = ShowMigration()
        Click(form.btnSPBrowse)
        Dim root As TreeNode = form.treeSP.Nodes(0)
        Assert.Equal("Example Intranet", root.Text)
        Assert.Equal({"Human Resources", "Projects"}, NodeTexts(root.Nodes))
        Dim hr As TreeNode = root.Nodes(0)
        ' Web nodes carry their server-relative URL as Tag and list nodes carry the list title, so
        ' Benefits, tagged "/hr/benefits", is a subsite with its own Forms list.
        Assert.Equal("/hr", hr.Tag)
        Assert.Equal({"Policies", "Announcements", "Benefits"}, NodeTexts(hr.Nodes))
        Assert.Equal("Policies", hr.Nodes(0).Tag)
        Assert.Equal("itdl.gif", hr.Nodes(0).ImageKey)
        Assert.Equal("/hr/benefits", hr.Nodes(2).Tag)
        Assert.Equal({"Forms"}, NodeTexts(hr.Nodes(2).Nodes))
        Assert.True(form.btnSP.Visible AndAlso form.btnAddMetaData.Visible)
    End Sub

    <Fact>
    Public Sub MoveAddsTheTempFoldersAndFilesCheckedIn()
        Dim workspace As String = NewWorkspace()
        Dim form As Migration = ShowPolicies()
        Directory.CreateDirectory(Path.Combine(workspace, "temp", "Forms", "Leave"))
        File.WriteAllText(Path.Combine(workspace, "temp", "top.doc"), "top")
        File.WriteAllText(Path.Combine(workspace, "temp", "Forms", "Leave", "parental.doc"), "first")

        Assert.Equal(1, Click(form.btnSP, Function() Not form.PictureBox1.Visible))
        Assert.Equal("Documents migrated successfully.", LastMessage)
        Assert.Equal("top", File.ReadAllText(Library(workspace, "top.doc")))
        Assert.Equal("first", File.ReadAllText(Library(workspace, "Forms", "Leave", "parental.doc")))
        ' Exactly these two lines mean that no metadata was written: CheckOut and then CheckIn set
        ' the same two keys, and the second call overwrites the first.
        Assert.Equal({"_CheckOutState" & vbTab & "Checked in", "_CheckInComment" & vbTab & "Upload"}, File.ReadAllLines(Library(workspace, "Forms", "Leave", "parental.doc.properties")))

        File.WriteAllText(Path.Combine(workspace, "temp", "Forms", "Leave", "parental.doc"), "second")
        ' A second move overwrites the library copy with the new content and leaves it checked in
        ' again.
        Click(form.btnSP, Function() Not form.PictureBox1.Visible)
        Assert.Equal("second", File.ReadAllText(Library(workspace, "Forms", "Leave", "parental.doc")))
        Assert.Contains("_CheckOutState" & vbTab & "Checked in", File.ReadAllLines(Library(workspace, "Forms", "Leave", "parental.doc.properties")))

        ' A subsite is no library: the upload fails, and says so.
        form.treeSP.SelectedNode = NodeByText(form.treeSP.SelectedNode.Parent.Nodes, "Benefits")
        Assert.Equal(1, Click(form.btnSP, Function() Not form.PictureBox1.Visible))
        Assert.NotEqual("Documents migrated successfully.", LastMessage)
    End Sub

    <Fact>
    Public Sub AddMetaDataOffersTheEditableColumnsAndStoresTheirValues()
        Dim workspace As String = NewWorkspace()
        Dim form As Migration = ShowPolicies()
        Directory.CreateDirectory(Path.Combine(workspace, "temp"))
        File.WriteAllText(Path.Combine(workspace, "temp", "policy.doc"), "policy")

        ' A subsite is no library: its columns can't be read, and the error is shown.
        Dim policies As TreeNode = form.treeSP.SelectedNode
        form.treeSP.SelectedNode = NodeByText(policies.Parent.Nodes, "Benefits")
        Dim metaData As AddMetaData = Nothing
        ' Click waits until the predicate holds; a hidden picLoading means the column read has
        ' finished, here with a failure, so btnSave stays hidden.
        Assert.Equal(1, Click(form.btnAddMetaData, Function()
                                                      metaData = Application.OpenForms.OfType(Of AddMetaData)().FirstOrDefault()
                                                      Return metaData IsNot Nothing AndAlso Not metaData.picLoading.Visible
                                                  End Function))
        Assert.False(metaData.btnSave.Visible)
        metaData.Dispose()
        form.treeSP.SelectedNode = policies
        Click(form.btnAddMetaData, Function()
                                       metaData = Application.OpenForms.OfType(Of AddMetaData)().FirstOrDefault()
                                       Return metaData IsNot Nothing AndAlso metaData.btnSave.Visible
                                   End Function)
        ' lblLoading is not a column label, so it is left out; the remaining labels are the
        ' columns offered for editing.
        Dim labels As String() = metaData.Controls.OfType(Of Label)().Where(Function(l) l IsNot metaData.lblLoading).Select(Function(l) l.Text).ToArray()
        Assert.Equal({"Title", "Department", "Review Date", "Owner"}, labels)
        metaData.Controls("txtDepartment").Text = "People"
        metaData.Controls("txtTitle").Text = "Leave"

        ' A value that its column refuses stops the move with the error; the form stays to be
        ' corrected.
        metaData.Controls("txtReview Date").Text = "next month"
        Assert.Equal(1, Click(metaData.btnSave))
        Assert.NotEqual("Documents migrated successfully.", LastMessage)
        Assert.DoesNotContain("Title" & vbTab & "Leave", File.ReadAllLines(Library(workspace, "policy.doc.properties")))
        Assert.True(Directory.Exists(Common.fsPath))
        metaData.Controls("txtReview Date").Text = "2027-01-31"

        ' With a valid date the save goes through, and the temp folder is removed only after this
        ' successful move.
        Assert.Equal(1, Click(metaData.btnSave))
        Dim item As String() = File.ReadAllLines(Library(workspace, "policy.doc.properties"))
        Assert.Contains("Department" & vbTab & "People", item)
        Assert.Contains("Title" & vbTab & "Leave", item)
        Assert.Contains("_CheckInComment" & vbTab & "Upload", item)
        Assert.False(Directory.Exists(Common.fsPath))
    End Sub

    <Fact>
    Public Sub UploadCleansFileNamesAndCutsThemTo128Characters()
        Dim workspace As String = NewWorkspace()
        Directory.CreateDirectory(Common.fsPath)
        ' Every character between the letters is stripped, leaving "abcdefghijklm.doc".
        File.WriteAllText(Path.Combine(Common.fsPath, "a#b%c~d&e{f}g:h*i?j<k>l|m.doc"), "")
        ' The name is 140 characters: 135 x's plus ".docx". Cut to 128, it keeps the extension and
        ' 123 x's.
        File.WriteAllText(Path.Combine(Common.fsPath, New String("x"c, 135) & ".docx"), "")

        ' The keys carry the same values as the Policies list node's tag and the hr web's tag in
        ' the tree.
        Common.UploadFiles(New Dictionary(Of String, String) From {{"URL", SiteUrl}, {"CurrentNodePath", "Policies"}, {"ParentNodePath", "/hr"}})
        Assert.True(File.Exists(Library(workspace, "abcdefghijklm.doc")))
        Assert.True(File.Exists(Library(workspace, New String("x"c, 123) & ".docx")))
    End Sub

    <Fact>
    Public Sub SPTreeViewBrowsesTheSameSite()
        NewWorkspace()
        Using form As New SPTreeView()
            form.Show()
            form.txtSPURL.Text = SiteUrl
            Click(form.btnSPBrowse)
            Assert.Equal(30, form.ImageList1.Images.Count)
            Assert.Equal("Example Intranet", form.treeSP.Nodes(0).Text)
            Dim hr As TreeNode = form.treeSP.Nodes(0).Nodes(0)
            Assert.Equal({"Policies", "Announcements", "Benefits"}, NodeTexts(hr.Nodes))
            ' Unlike the Migration form, SPTreeView sets no URL tag on web nodes.
            Assert.Null(hr.Tag)
            ' A second browse fills its own root.
            Click(form.btnSPBrowse)
            Assert.Equal(2, form.treeSP.Nodes(0).Nodes.Count)
            Assert.Equal({"Human Resources", "Projects"}, NodeTexts(form.treeSP.Nodes(1).Nodes))
        End Using
    End Sub
End Class
