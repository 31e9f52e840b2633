<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Migration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Migration))
        Me.treeExPublicFolder = New System.Windows.Forms.TreeView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtExchnagePassword = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtExchnageUserName = New System.Windows.Forms.TextBox()
        Me.txtExchangePath = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnAddMetaData = New System.Windows.Forms.Button()
        Me.btnSP = New System.Windows.Forms.Button()
        Me.btnSPBrowse = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSPPassword = New System.Windows.Forms.TextBox()
        Me.txtSPUser = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSPURL = New System.Windows.Forms.TextBox()
        Me.treeSP = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'treeExPublicFolder
        '
        Me.treeExPublicFolder.BackColor = System.Drawing.Color.Ivory
        Me.treeExPublicFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeExPublicFolder.ForeColor = System.Drawing.Color.Navy
        Me.treeExPublicFolder.Location = New System.Drawing.Point(10, 113)
        Me.treeExPublicFolder.Name = "treeExPublicFolder"
        Me.treeExPublicFolder.Size = New System.Drawing.Size(370, 409)
        Me.treeExPublicFolder.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.treeExPublicFolder)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(392, 528)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Outlook Folders"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnBrowseFolder)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtExchnagePassword)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtExchnageUserName)
        Me.Panel1.Controls.Add(Me.txtExchangePath)
        Me.Panel1.Location = New System.Drawing.Point(10, 11)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(370, 97)
        Me.Panel1.TabIndex = 6
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.BackgroundImage = CType(resources.GetObject("btnBrowseFolder.BackgroundImage"), System.Drawing.Image)
        Me.btnBrowseFolder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnBrowseFolder.Location = New System.Drawing.Point(278, 57)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseFolder.TabIndex = 25
        Me.btnBrowseFolder.Text = "Browse..."
        Me.btnBrowseFolder.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(69, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Password:"
        '
        'txtExchnagePassword
        '
        Me.txtExchnagePassword.Location = New System.Drawing.Point(155, 59)
        Me.txtExchnagePassword.Name = "txtExchnagePassword"
        Me.txtExchnagePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtExchnagePassword.Size = New System.Drawing.Size(116, 20)
        Me.txtExchnagePassword.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(69, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "UserName:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(142, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Exchnage public folder path:"
        '
        'txtExchnageUserName
        '
        Me.txtExchnageUserName.Location = New System.Drawing.Point(155, 36)
        Me.txtExchnageUserName.Name = "txtExchnageUserName"
        Me.txtExchnageUserName.Size = New System.Drawing.Size(116, 20)
        Me.txtExchnageUserName.TabIndex = 16
        '
        'txtExchangePath
        '
        Me.txtExchangePath.Location = New System.Drawing.Point(155, 12)
        Me.txtExchangePath.Name = "txtExchangePath"
        Me.txtExchangePath.Size = New System.Drawing.Size(198, 20)
        Me.txtExchangePath.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnAddMetaData)
        Me.GroupBox1.Controls.Add(Me.btnSP)
        Me.GroupBox1.Controls.Add(Me.btnSPBrowse)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtSPPassword)
        Me.GroupBox1.Controls.Add(Me.txtSPUser)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtSPURL)
        Me.GroupBox1.Controls.Add(Me.treeSP)
        Me.GroupBox1.Location = New System.Drawing.Point(439, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 528)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sharepoint Folders"
        '
        'btnAddMetaData
        '
        Me.btnAddMetaData.BackgroundImage = CType(resources.GetObject("btnAddMetaData.BackgroundImage"), System.Drawing.Image)
        Me.btnAddMetaData.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAddMetaData.Location = New System.Drawing.Point(232, 84)
        Me.btnAddMetaData.Name = "btnAddMetaData"
        Me.btnAddMetaData.Size = New System.Drawing.Size(154, 23)
        Me.btnAddMetaData.TabIndex = 26
        Me.btnAddMetaData.Text = "Add Metadata and Move"
        Me.btnAddMetaData.UseVisualStyleBackColor = True
        Me.btnAddMetaData.Visible = False
        '
        'btnSP
        '
        Me.btnSP.BackgroundImage = CType(resources.GetObject("btnSP.BackgroundImage"), System.Drawing.Image)
        Me.btnSP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSP.Location = New System.Drawing.Point(110, 86)
        Me.btnSP.Name = "btnSP"
        Me.btnSP.Size = New System.Drawing.Size(116, 23)
        Me.btnSP.TabIndex = 25
        Me.btnSP.Text = "Move to SharePoint"
        Me.btnSP.UseVisualStyleBackColor = True
        Me.btnSP.Visible = False
        '
        'btnSPBrowse
        '
        Me.btnSPBrowse.BackgroundImage = CType(resources.GetObject("btnSPBrowse.BackgroundImage"), System.Drawing.Image)
        Me.btnSPBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSPBrowse.Location = New System.Drawing.Point(318, 44)
        Me.btnSPBrowse.Name = "btnSPBrowse"
        Me.btnSPBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnSPBrowse.TabIndex = 24
        Me.btnSPBrowse.Text = "Browse..."
        Me.btnSPBrowse.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(178, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Password"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(5, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "User Name"
        '
        'txtSPPassword
        '
        Me.txtSPPassword.Location = New System.Drawing.Point(232, 46)
        Me.txtSPPassword.Name = "txtSPPassword"
        Me.txtSPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSPPassword.Size = New System.Drawing.Size(85, 20)
        Me.txtSPPassword.TabIndex = 21
        '
        'txtSPUser
        '
        Me.txtSPUser.Location = New System.Drawing.Point(90, 46)
        Me.txtSPUser.Name = "txtSPUser"
        Me.txtSPUser.Size = New System.Drawing.Size(85, 20)
        Me.txtSPUser.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(5, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "SharePoint URL"
        '
        'txtSPURL
        '
        Me.txtSPURL.Location = New System.Drawing.Point(90, 19)
        Me.txtSPURL.Name = "txtSPURL"
        Me.txtSPURL.Size = New System.Drawing.Size(227, 20)
        Me.txtSPURL.TabIndex = 18
        Me.txtSPURL.Text = "http://sharepoint.example/pages/default.aspx"
        '
        'treeSP
        '
        Me.treeSP.BackColor = System.Drawing.Color.Ivory
        Me.treeSP.HideSelection = False
        Me.treeSP.ImageKey = "CAT.GIF"
        Me.treeSP.ImageList = Me.ImageList1
        Me.treeSP.Location = New System.Drawing.Point(8, 113)
        Me.treeSP.Name = "treeSP"
        Me.treeSP.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.treeSP.SelectedImageIndex = 0
        Me.treeSP.Size = New System.Drawing.Size(387, 410)
        Me.treeSP.TabIndex = 2
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CAT.GIF")
        Me.ImageList1.Images.SetKeyName(1, "STSICON.GIF")
        Me.ImageList1.Images.SetKeyName(2, "LTANN.GIF")
        Me.ImageList1.Images.SetKeyName(3, "FOLDER.GIF")
        Me.ImageList1.Images.SetKeyName(4, "doclibrary.gif")
        Me.ImageList1.Images.SetKeyName(5, "ITTASK.GIF")
        Me.ImageList1.Images.SetKeyName(6, "ITANN.GIF")
        Me.ImageList1.Images.SetKeyName(7, "itmltl.gif")
        Me.ImageList1.Images.SetKeyName(8, "ITAGNDA.GIF")
        Me.ImageList1.Images.SetKeyName(9, "ITANN.GIF")
        Me.ImageList1.Images.SetKeyName(10, "ITBLNKPG.GIF")
        Me.ImageList1.Images.SetKeyName(11, "ITCAT.GIF")
        Me.ImageList1.Images.SetKeyName(12, "ITCOMMNT.GIF")
        Me.ImageList1.Images.SetKeyName(13, "ITCONTCT.GIF")
        Me.ImageList1.Images.SetKeyName(14, "ITDATASH.GIF")
        Me.ImageList1.Images.SetKeyName(15, "itdcl.gif")
        Me.ImageList1.Images.SetKeyName(16, "ITDECIS.GIF")
        Me.ImageList1.Images.SetKeyName(17, "ITDISC.GIF")
        Me.ImageList1.Images.SetKeyName(18, "ITDL.GIF")
        Me.ImageList1.Images.SetKeyName(19, "ITDLP.GIF")
        Me.ImageList1.Images.SetKeyName(20, "ITDLSM.GIF")
        Me.ImageList1.Images.SetKeyName(21, "ITEMOPEN.GIF")
        Me.ImageList1.Images.SetKeyName(22, "ITEVENT.GIF")
        Me.ImageList1.Images.SetKeyName(23, "ITFL.GIF")
        Me.ImageList1.Images.SetKeyName(24, "ITGEN.GIF")
        Me.ImageList1.Images.SetKeyName(25, "ITIL.GIF")
        Me.ImageList1.Images.SetKeyName(26, "ITISSL.GIF")
        Me.ImageList1.Images.SetKeyName(27, "ITISSUE.GIF")
        Me.ImageList1.Images.SetKeyName(28, "ITLINK.GIF")
        Me.ImageList1.Images.SetKeyName(29, "itmldl.gif")
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.AliceBlue
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(400, 79)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(38, 33)
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        Me.PictureBox1.WaitOnLoad = True
        '
        'Migration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(846, 534)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Migration"
        Me.Text = "SharePoint Migration"
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents treeExPublicFolder As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents treeSP As System.Windows.Forms.TreeView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSPURL As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtSPUser As System.Windows.Forms.TextBox
    Friend WithEvents btnSPBrowse As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnSP As System.Windows.Forms.Button
    Friend WithEvents btnAddMetaData As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtExchnagePassword As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtExchnageUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtExchangePath As System.Windows.Forms.TextBox
End Class
