Imports System.Reflection

Public Class MigrationTests

    <Fact>
    Public Sub StartMakesTheDefaultMigrationFormTheMainFormWithItsResources()
        Dim form As Migration = ShowMigration()
        Dim app As New Global.SPMigration.My.MyApplication()
        ' OnCreateMainForm and MainForm are protected members of the application framework, so
        ' only reflection can call them on a bare MyApplication.
        GetType(Global.SPMigration.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim mainForm As Object = GetType(ApplicationServices.WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        Assert.Same(Global.SPMigration.My.MyProject.Forms.Migration, mainForm)
        Assert.Equal(30, form.ImageList1.Images.Count)
        ' Index 29 is the last of the 30 images, so this also checks that the resource keys stay
        ' in order.
        Assert.Equal("itmldl.gif", form.ImageList1.Images.Keys(29))
        Assert.NotNull(form.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub ListsExchangeFoldersOnLoadAndOnBrowse()
        Dim form As Migration = ShowMigration(ExchangeUrl())
        Assert.Equal({"Finance", "HR", "Projects"}, NodeTexts(form.treeExPublicFolder.Nodes))
        ' Each folder stands under its own parent folder.
        Assert.Equal({"Forms", "Policies"}, NodeTexts(form.treeExPublicFolder.Nodes(1).Nodes))
        Assert.Equal({"Leave"}, NodeTexts(form.treeExPublicFolder.Nodes(1).Nodes(0).Nodes))
        Assert.True(form.treeExPublicFolder.CheckBoxes)

        ' With a wrong password the server answers 401, and the tree must end up empty rather than
        ' keeping the earlier listing.
        form.txtExchnagePassword.Text = "wrong"
        Click(form.btnBrowseFolder)
        Assert.Empty(form.treeExPublicFolder.Nodes)
        form.txtExchnagePassword.Text = "pass"
        Click(form.btnBrowseFolder)
        Assert.Equal(3, form.treeExPublicFolder.Nodes.Count)
    End Sub

    <Fact>
    Public Sub SavesTheCheckedFoldersAttachmentsIntoTheTempFolder()
        Dim form As Migration = ShowMigration(ExchangeUrl())
        Dim temp As String = Path.Combine(NewWorkspace(), "temp")
        Click(form.btnSPBrowse)
        Dim log As String = Application.StartupPath & "\Log.txt"
        File.Delete(log)
        Dim hr As TreeNode = form.treeExPublicFolder.Nodes(1)
        hr.Checked = True
        NodeByText(hr.Nodes, "Policies").Checked = True
        ' Nodes(0) of Forms is Leave, a folder two levels below HR, ticked on its own.
        NodeByText(hr.Nodes, "Forms").Nodes(0).Checked = True
        form.treeExPublicFolder.Nodes(0).Checked = True
        ' Projects is ticked and then unticked, so the later assertion shows the download follows
        ' the final check state.
        form.treeExPublicFolder.Nodes(2).Checked = True
        form.treeExPublicFolder.Nodes(2).Checked = False

        ' No SharePoint node is selected: the download happens, then the move stops.
        Assert.Equal(2, Click(form.btnSP))
        Dim exchange As String = Path.Combine(Samples, "exchange", "public")
        Assert.Equal(File.ReadAllBytes(Path.Combine(exchange, "HR", "handbook.doc")), File.ReadAllBytes(Path.Combine(temp, "HR", "handbook.doc")))
        Assert.True(File.Exists(Path.Combine(temp, "HR", "Policies", "travel.pdf")))
        Assert.True(File.Exists(Path.Combine(temp, "HR", "Forms", "Leave", "parental.doc")))
        Assert.True(File.Exists(Path.Combine(temp, "Finance", "budget.xlsx")))
        Assert.False(File.Exists(Path.Combine(temp, "HR", "README")))
        Assert.False(Directory.Exists(Path.Combine(temp, "Projects")))
        ' "#" cuts the item's URL short, so its download fails and is logged.
        Assert.False(File.Exists(Path.Combine(temp, "Finance", "Q1#draft.doc")))
        Assert.Contains("Cannot download File 'Q1#draft.doc'", File.ReadAllText(log))
        Assert.False(form.PictureBox1.Visible)
    End Sub

    <Fact>
    Public Sub SavingTwiceWithASubfolderTickedBeforeItsParentKeepsBothFoldersFiles()
        Dim form As Migration = ShowMigration(ExchangeUrl())
        Dim temp As String = Path.Combine(NewWorkspace(), "temp")
        Click(form.btnSPBrowse)
        Dim hr As TreeNode = form.treeExPublicFolder.Nodes(1)
        NodeByText(hr.Nodes, "Policies").Checked = True
        hr.Checked = True
        Click(form.btnSP)
        ' stale.doc is absent from the second download, so its disappearance shows each save
        ' replaces the HR folder rather than adding to it; Policies, ticked before HR, must still
        ' survive.
        File.WriteAllText(Path.Combine(temp, "HR", "stale.doc"), "")
        Click(form.btnSP)
        Assert.True(File.Exists(Path.Combine(temp, "HR", "handbook.doc")))
        Assert.True(File.Exists(Path.Combine(temp, "HR", "Policies", "travel.pdf")))
        Assert.False(File.Exists(Path.Combine(temp, "HR", "stale.doc")))
    End Sub

    <Fact>
    Public Sub MoveStopsWithoutTempFolderOrSharePointNode()
        Dim form As Migration = ShowMigration()
        NewWorkspace()
        Click(form.btnSPBrowse)
        ' Without a temp folder, both Add MetaData and Move stop at the first check.
        Assert.Equal(1, Click(form.btnAddMetaData))
        Assert.Equal(1, Click(form.btnSP))
        ' Common.fsPath is the temp folder; once it exists, only the missing SharePoint node stops
        ' the move.
        Directory.CreateDirectory(Common.fsPath)
        Assert.Equal(1, Click(form.btnSP))
        Assert.Equal(1, Click(form.btnAddMetaData))
        ' The root web is no location either.
        form.treeSP.SelectedNode = form.treeSP.Nodes(0)
        Assert.Equal(1, Click(form.btnSP))
        Assert.Equal(1, Click(form.btnAddMetaData))
        Assert.Equal("Please select sharepoint location", LastMessage)
        Assert.False(form.PictureBox1.Visible)
        Assert.Empty(Application.OpenForms.OfType(Of AddMetaData)())
    End Sub

    <Fact>
    Public Sub IsInFolderRefusesPathsOutsideTheFolder()
        Dim isInFolder As MethodInfo = GetType(Migration).GetMethod("IsInFolder", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The folder ends with a separator; "..\x.doc" starts with the same text but lies outside,
        ' so IsInFolder has to resolve the path, and B\x.doc shows that only direct children
        ' count.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "A") & Path.DirectorySeparatorChar
        Assert.True(CBool(isInFolder.Invoke(New Migration(), {folder, folder & "x.doc"})))
        Assert.False(CBool(isInFolder.Invoke(New Migration(), {folder, folder & Path.Combine("B", "x.doc")})))
        Assert.False(CBool(isInFolder.Invoke(New Migration(), {folder, folder & Path.Combine("..", "x.doc")})))
    End Sub
End Class
