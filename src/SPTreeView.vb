' Builds a tree of a site collection from the URL in the text box. The root web becomes a new top
' node, FillSubWeb adds each subsite recursively, and FillList hangs each web's lists under its
' node, before that web's own subsites. Each web is disposed once its subtree is built.
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.WebControls
Imports Microsoft.SharePoint.Utilities
Imports Microsoft.SharePoint.WebPartPages
Imports System.Windows.Forms

Public Class SPTreeView


    Private Sub btnSPBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSPBrowse.Click

        Dim siteColl As New SPSite(txtSPURL.Text)
        Dim siteW As SPWeb = siteColl.OpenWeb()
        treeSP.ImageIndex = 0
        treeSP.SelectedImageIndex = 0

        treeSP.Nodes.Add(siteW.Title)
        ' The last root node is the one just added, so each click appends another tree.
        FillSubWeb(treeSP.Nodes(treeSP.Nodes.Count - 1), siteW)
        siteW.Dispose()
        siteColl.Dispose()


    End Sub

    Private Sub FillSubWeb(ByVal tn As TreeNode, ByVal webSite As SPWeb)
        For Each subSite As SPWeb In webSite.Webs
            Dim tnNew As New TreeNode(subSite.Title)
            tnNew.ImageIndex = 1
            tnNew.SelectedImageIndex = 1
            tn.Nodes.Add(tnNew)
            FillList(tnNew, subSite)
            FillSubWeb(tnNew, subSite)
            ' Disposed only after recursion, since its Webs and Lists were read above.
            subSite.Dispose()
        Next

    End Sub

    Private Sub FillList(ByVal tn As TreeNode, ByVal webSite As SPWeb)

        For Each l As SPList In webSite.Lists
            Dim tnNew As New TreeNode(l.Title)
            Dim ImageURL As String = l.ImageUrl
            Dim arrImage() As String = ImageURL.Split("/"c)
            ' The image key is the file name after the last slash, so "a/b/list.gif" gives
            ' "list.gif".
            tnNew.SelectedImageKey = arrImage(arrImage.Length - 1)
            tnNew.ImageKey = arrImage(arrImage.Length - 1)
            tn.Nodes.Add(tnNew)
        Next


    End Sub
End Class
