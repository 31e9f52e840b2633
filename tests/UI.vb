Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' Drives the program's forms as a user does, on one thread under Xvfb, with the stand-ins of
''' stubs/ over their sample data.
''' </summary>
Friend Module UI
    Friend ReadOnly Samples As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "sample"))
    Friend Const SiteUrl As String = "http://sharepoint.example/pages/default.aspx"
    Private port As Integer
    ''' <summary>The text of the last message box that Click closed.</summary>
    Friend LastMessage As String

    ''' <summary>Starts the Exchange stand-in server over the sample tree once; its public folder URL.</summary>
    Friend Function ExchangeUrl() As String
        If port = 0 Then
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            Dim server As New Thread(Sub() ExchangeServer.Main({port.ToString(), Path.Combine(Samples, "exchange"), "user", "pass"}))
            server.IsBackground = True
            server.Start()
            Thread.Sleep(1000)
        End If
        Return "http://127.0.0.1:" & port & "/public/"
    End Function

    ''' <summary>
    ''' A new folder holding a copy of the sample SharePoint site, which the stand-in then serves;
    ''' Common.fsPath points at its "temp" folder, not made yet.
    ''' </summary>
    Friend Function NewWorkspace() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        FileIO.FileSystem.CopyDirectory(Path.Combine(Samples, "sharepoint"), Path.Combine(folder, "sharepoint"))
        Environment.SetEnvironmentVariable("SHAREPOINT_STUB_ROOT", Path.Combine(folder, "sharepoint"))
        Common.fsPath = Path.Combine(folder, "temp") & Path.DirectorySeparatorChar
        Return folder
    End Function

    ''' <summary>The main form as the program makes it, the default instance, new and shown alone.</summary>
    Friend Function ShowMigration(Optional ByVal url As String = "", Optional ByVal password As String = "pass") As Migration
        For Each left As Form In Application.OpenForms.OfType(Of Form)().ToList()
            left.Dispose()
        Next
        Global.SPMigration.My.MyProject.Forms.Migration = Nothing
        Dim form As Migration = Global.SPMigration.My.MyProject.Forms.Migration
        form.txtExchangePath.Text = url
        form.txtExchnageUserName.Text = If(url = "", "", "user")
        form.txtExchnagePassword.Text = password
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Clicks the button, then pumps events until done holds (or 20 seconds pass). Message boxes
    ''' that show meanwhile are closed; returns how many.
    ''' </summary>
    Friend Function Click(ByVal button As Button, Optional ByVal done As Func(Of Boolean) = Nothing) As Integer
        Dim previous As SynchronizationContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim closed As Integer = 0
        Using closer As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                            LastMessage = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                            box.Close()
                                            closed += 1
                                        Next
                                    End Sub
            closer.Start()
            button.PerformClick()
            Dim deadline As DateTime = DateTime.Now.AddSeconds(20)
            While done IsNot Nothing AndAlso Not done() AndAlso DateTime.Now < deadline
                Application.DoEvents()
                Thread.Sleep(10)
            End While
        End Using
        SynchronizationContext.SetSynchronizationContext(previous)
        Return closed
    End Function

    Friend Function NodeTexts(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    Friend Function NodeByText(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        Return nodes.Cast(Of TreeNode)().First(Function(n) n.Text = text)
    End Function
End Module
