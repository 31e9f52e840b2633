<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SPTreeView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SPTreeView))
        Me.treeSP = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSPBrowse = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSPPassword = New System.Windows.Forms.TextBox()
        Me.txtSPUser = New System.Windows.Forms.TextBox()
        Me.txtSPDomain = New System.Windows.Forms.TextBox()
        Me.txtSPURL = New System.Windows.Forms.TextBox()
        Me.sbMain = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'treeSP
        '
        Me.treeSP.ImageIndex = 0
        Me.treeSP.ImageList = Me.ImageList1
        Me.treeSP.Location = New System.Drawing.Point(0, 128)
        Me.treeSP.Name = "treeSP"
        Me.treeSP.SelectedImageIndex = 0
        Me.treeSP.Size = New System.Drawing.Size(420, 370)
        Me.treeSP.StateImageList = Me.ImageList1
        Me.treeSP.TabIndex = 1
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
        'btnSPBrowse
        '
        Me.btnSPBrowse.BackgroundImage = CType(resources.GetObject("btnSPBrowse.BackgroundImage"), System.Drawing.Image)
        Me.btnSPBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSPBrowse.Location = New System.Drawing.Point(316, 73)
        Me.btnSPBrowse.Name = "btnSPBrowse"
        Me.btnSPBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnSPBrowse.TabIndex = 16
        Me.btnSPBrowse.Text = "Browse..."
        Me.btnSPBrowse.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(174, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Password"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(1, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "User Name"
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label9.Location = New System.Drawing.Point(-3, -1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(397, 15)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "SharePoint Target"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(1, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Domain"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(1, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "SharePoint URL"
        '
        'txtSPPassword
        '
        Me.txtSPPassword.Location = New System.Drawing.Point(228, 74)
        Me.txtSPPassword.Name = "txtSPPassword"
        Me.txtSPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSPPassword.Size = New System.Drawing.Size(85, 20)
        Me.txtSPPassword.TabIndex = 14
        '
        'txtSPUser
        '
        Me.txtSPUser.Location = New System.Drawing.Point(86, 74)
        Me.txtSPUser.Name = "txtSPUser"
        Me.txtSPUser.Size = New System.Drawing.Size(85, 20)
        Me.txtSPUser.TabIndex = 13
        '
        'txtSPDomain
        '
        Me.txtSPDomain.Location = New System.Drawing.Point(86, 50)
        Me.txtSPDomain.Name = "txtSPDomain"
        Me.txtSPDomain.Size = New System.Drawing.Size(227, 20)
        Me.txtSPDomain.TabIndex = 12
        '
        'txtSPURL
        '
        Me.txtSPURL.Location = New System.Drawing.Point(86, 26)
        Me.txtSPURL.Name = "txtSPURL"
        Me.txtSPURL.Size = New System.Drawing.Size(227, 20)
        Me.txtSPURL.TabIndex = 11
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 504)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(420, 26)
        Me.sbMain.TabIndex = 21
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 650
        '
        'SPTreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 530)
        Me.Controls.Add(Me.sbMain)
        Me.Controls.Add(Me.btnSPBrowse)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSPPassword)
        Me.Controls.Add(Me.txtSPUser)
        Me.Controls.Add(Me.txtSPDomain)
        Me.Controls.Add(Me.txtSPURL)
        Me.Controls.Add(Me.treeSP)
        Me.Name = "SPTreeView"
        Me.Text = "SPTreeView"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents treeSP As System.Windows.Forms.TreeView
    Friend WithEvents btnSPBrowse As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtSPUser As System.Windows.Forms.TextBox
    Friend WithEvents txtSPDomain As System.Windows.Forms.TextBox
    Friend WithEvents txtSPURL As System.Windows.Forms.TextBox
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
