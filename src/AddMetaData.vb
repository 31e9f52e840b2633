' Shows one text box for each writable field of the selected SharePoint library, then uploads the
' temp folder's files with the values typed in. Load reads the site URL and the selected tree
' node's paths into dicParameters and starts a background scan of the library's fields. When the
' scan finishes, a label and text box row is added for each collected field title. Save reads the
' boxes back into dicColumnValue and hands both dictionaries to Common.UploadFiles. Each box is
' named "txt" plus the field title, and that title becomes the field key ApplyMetaData assigns to.
Imports Microsoft.SharePoint
Imports System.ComponentModel
Imports System.Data.SqlClient
Public Class AddMetaData

    ''' <summary>
    ''' Field title to typed value, built by IterateThroughControls and used as the metadata applied
    ''' to every uploaded file.
    ''' </summary>
    Dim dicColumnValue As New Dictionary(Of String, String)
    Private WithEvents BackWorker As BackgroundWorker
    ''' <summary>
    ''' Number of field titles collected by the scan. It places the Save button and decides whether
    ''' the button is shown.
    ''' </summary>
    Dim count As Integer = 0
    Dim strColumnNames As New ArrayList
    Dim dicParameters As New Dictionary(Of String, String)
    Private Sub AddMetaData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        picLoading.Visible = True
        lblLoading.Visible = True
        BackWorker = New System.ComponentModel.BackgroundWorker()
        ' Save reuses these three values, so they are set once here. The selected node's
        ' Parent.Tag is read directly, so a node below the tree root must be selected.
        dicParameters.Add("URL", Migration.txtSPURL.Text)
        dicParameters.Add("CurrentNodePath", Migration.treeSP.SelectedNode.Tag)
        dicParameters.Add("ParentNodePath", Migration.treeSP.SelectedNode.Parent.Tag)

        ' The dictionary reaches DoWork as e.Argument.
        BackWorker.RunWorkerAsync(dicParameters)
    End Sub

    Private Sub BackWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackWorker.DoWork
        Dim dicRConfigValues As Dictionary(Of String, String) = e.Argument
        Dim strURL As String = dicRConfigValues("URL")
        Dim sitetree() As String = strURL.Split("/")
        Dim oSite As New SPSite(sitetree(0) & "//" & sitetree(2))
        Dim oSWeb As SPWeb = oSite.OpenWeb(dicRConfigValues("ParentNodePath"))
        oSWeb.AllowUnsafeUpdates = True
        Dim spRootFolder As SPFolder = oSWeb.GetFolder(dicRConfigValues("CurrentNodePath"))
        Dim spFiles As SPFileCollection = spRootFolder.Files
        Dim listFiles As SPList = oSWeb.Lists(dicRConfigValues("CurrentNodePath"))
        Dim iField As Integer
        Dim spField As SPField
        Dim spFieldType As SPFieldType
        For iField = 0 To listFiles.Fields.Count - 1
            spField = listFiles.Fields(iField)
            spFieldType = spField.Type
            ' Fields of these types are skipped in the empty branch.
            If spFieldType = SPFieldType.Computed Or spFieldType = SPFieldType.File Or spFieldType = SPFieldType.Integer Or spFieldType = SPFieldType.Recurrence Or spFieldType = SPFieldType.CrossProjectLink Or spFieldType = SPFieldType.AllDayEvent Then

            Else
                ' Non-reorderable fields are dropped here, except read-only user fields, which go
                ' on to the checks below.
                If spField.Reorderable = False And Not (spField.ReadOnlyField = True And spField.Type = SPFieldType.User) Then
                    Continue For
                End If
                If spField.ShowInListSettings = False Then
                    Continue For
                End If
                ' Only visible, writable fields are listed. strColumnNames is filled on the worker
                ' thread and read on the UI thread only after the worker completes.
                If spField.Hidden = False And spField.ReadOnlyField = False Then
                    strColumnNames.Add(spField.Title)
                    count += 1
                End If
            End If
        Next
        oSWeb.Dispose()
        oSite.Dispose()
    End Sub

    Private Sub BackWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackWorker.RunWorkerCompleted
        ' The error is shown, and rows are still built for any titles collected before the
        ' failure.
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        End If
        CreateControls()
        picLoading.Visible = False
        lblLoading.Visible = False
        ' Rows sit at y = 10 + j*20. For count 3 the last row starts at 50 and ends at 70, and the
        ' button goes at 80, just below it.
        btnSave.Location = New System.Drawing.Point(10, 20 + (count * 20))
        If count > 0 Then
            btnSave.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Recurses through nested containers. Every level writes into the shared dicColumnValue, so
    ''' the recursive call's return value is not needed. The type is matched by its full name, so
    ''' only plain TextBox controls count. Substring(3) removes "txt", and Add throws if two boxes
    ''' give the same title.
    ''' </summary>
    Private Function IterateThroughControls(ByVal parentControl As Control) As Dictionary(Of String, String)

        For Each ctrl As Control In parentControl.Controls
            If ctrl.GetType().ToString().Equals("System.Windows.Forms.TextBox") Then
                dicColumnValue.Add(ctrl.Name.Substring(3), ctrl.Text)
                ' Recurse through control collection
            End If
            If ctrl.HasChildren Then
                IterateThroughControls(ctrl)
            End If
        Next

        Return dicColumnValue
    End Function
    Private Sub btnSave_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Emptied first, so that Save can be clicked again after a failed upload.
        dicColumnValue.Clear()
        IterateThroughControls(Me)
        ' The temp folder is deleted only after UploadFiles returns without throwing; an error is
        ' shown and the form stays open.
        Try
            Common.UploadFiles(dicParameters, dicColumnValue)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        ' Removes the local temp folder whose files were just uploaded.
        Common.DeleteFolder(Common.fsPath)
        MessageBox.Show("Documents migrated successfully.")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds one row for each collected title, with the label at x 10 and the box at x 200. Tab
    ''' order starts at 2.
    ''' </summary>
    Private Sub CreateControls()
        Dim j As Integer

        For j = 0 To strColumnNames.Count - 1
            Dim lblContol As New Label
            lblContol.Location = New System.Drawing.Point(10, 10 + (j * 20))
            lblContol.Name = "lbl" & count.ToString()
            lblContol.Size = New System.Drawing.Size(184, 20)
            lblContol.Text = strColumnNames.Item(j).ToString()
            Me.Controls.Add(lblContol)

            Dim txtControl As New TextBox
            txtControl.Location = New System.Drawing.Point(200, 10 + (j * 20))
            ' The title is kept in the name so IterateThroughControls can recover it as the field
            ' key.
            txtControl.Name = "txt" & strColumnNames.Item(j).ToString()
            txtControl.Size = New System.Drawing.Size(184, 20)
            txtControl.TabIndex = j + 2
            txtControl.Text = String.Empty
            Me.Controls.Add(txtControl)
        Next
    End Sub
End Class
