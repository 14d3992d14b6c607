<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnMigrate As System.Windows.Forms.Button
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents scExchange As System.Windows.Forms.SplitContainer
    Friend WithEvents scSP As System.Windows.Forms.SplitContainer
    Friend WithEvents btnExBrowse As System.Windows.Forms.Button
    Friend WithEvents treeExPublicFolder As System.Windows.Forms.TreeView
    Friend WithEvents treeSP As System.Windows.Forms.TreeView
    Friend WithEvents btnSPBrowse As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSPUser As System.Windows.Forms.TextBox
    Friend WithEvents txtSPDomain As System.Windows.Forms.TextBox
    Friend WithEvents txtSPURL As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents imglst As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.scExchange = New System.Windows.Forms.SplitContainer
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnExBrowse = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.treeExPublicFolder = New System.Windows.Forms.TreeView
        Me.imglst = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.scSP = New System.Windows.Forms.SplitContainer
        Me.btnSPBrowse = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSPPassword = New System.Windows.Forms.TextBox
        Me.txtSPUser = New System.Windows.Forms.TextBox
        Me.txtSPDomain = New System.Windows.Forms.TextBox
        Me.txtSPURL = New System.Windows.Forms.TextBox
        Me.treeSP = New System.Windows.Forms.TreeView
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnMigrate = New System.Windows.Forms.Button
        Me.sbMain = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.Panel1.SuspendLayout()
        Me.scExchange.Panel1.SuspendLayout()
        Me.scExchange.Panel2.SuspendLayout()
        Me.scExchange.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.scSP.Panel1.SuspendLayout()
        Me.scSP.Panel2.SuspendLayout()
        Me.scSP.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.scExchange)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 559)
        Me.Panel1.TabIndex = 0
        '
        'scExchange
        '
        Me.scExchange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scExchange.Location = New System.Drawing.Point(0, 0)
        Me.scExchange.Name = "scExchange"
        Me.scExchange.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scExchange.Panel1
        '
        Me.scExchange.Panel1.BackgroundImage = CType(resources.GetObject("scExchange.Panel1.BackgroundImage"), System.Drawing.Image)
        Me.scExchange.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.scExchange.Panel1.Controls.Add(Me.Label1)
        Me.scExchange.Panel1.Controls.Add(Me.btnExBrowse)
        Me.scExchange.Panel1.Controls.Add(Me.Label8)
        '
        'scExchange.Panel2
        '
        Me.scExchange.Panel2.BackgroundImage = CType(resources.GetObject("scExchange.Panel2.BackgroundImage"), System.Drawing.Image)
        Me.scExchange.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.scExchange.Panel2.Controls.Add(Me.treeExPublicFolder)
        Me.scExchange.Size = New System.Drawing.Size(398, 557)
        Me.scExchange.SplitterDistance = 120
        Me.scExchange.SplitterWidth = 2
        Me.scExchange.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(237, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Click Browse... to get list of Public Folders"
        '
        'btnExBrowse
        '
        Me.btnExBrowse.BackgroundImage = CType(resources.GetObject("btnExBrowse.BackgroundImage"), System.Drawing.Image)
        Me.btnExBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnExBrowse.Location = New System.Drawing.Point(264, 47)
        Me.btnExBrowse.Name = "btnExBrowse"
        Me.btnExBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnExBrowse.TabIndex = 3
        Me.btnExBrowse.Text = "Browse..."
        Me.btnExBrowse.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label8.Location = New System.Drawing.Point(1, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(396, 15)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Source Public Folder"
        '
        'treeExPublicFolder
        '
        Me.treeExPublicFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeExPublicFolder.ImageIndex = 0
        Me.treeExPublicFolder.ImageList = Me.imglst
        Me.treeExPublicFolder.Location = New System.Drawing.Point(0, 0)
        Me.treeExPublicFolder.Name = "treeExPublicFolder"
        Me.treeExPublicFolder.SelectedImageIndex = 0
        Me.treeExPublicFolder.Size = New System.Drawing.Size(398, 435)
        Me.treeExPublicFolder.TabIndex = 0
        '
        'imglst
        '
        Me.imglst.ImageStream = CType(resources.GetObject("imglst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglst.TransparentColor = System.Drawing.Color.Transparent
        Me.imglst.Images.SetKeyName(0, "folderClosed.gif")
        Me.imglst.Images.SetKeyName(1, "calx.jpg")
        Me.imglst.Images.SetKeyName(2, "contact24.gif")
        Me.imglst.Images.SetKeyName(3, "Task.jpg")
        Me.imglst.Images.SetKeyName(4, "public1.png")
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.scSP)
        Me.Panel2.Location = New System.Drawing.Point(439, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(400, 559)
        Me.Panel2.TabIndex = 0
        '
        'scSP
        '
        Me.scSP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scSP.Location = New System.Drawing.Point(0, 0)
        Me.scSP.Name = "scSP"
        Me.scSP.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scSP.Panel1
        '
        Me.scSP.Panel1.BackgroundImage = CType(resources.GetObject("scSP.Panel1.BackgroundImage"), System.Drawing.Image)
        Me.scSP.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.scSP.Panel1.Controls.Add(Me.btnSPBrowse)
        Me.scSP.Panel1.Controls.Add(Me.Label7)
        Me.scSP.Panel1.Controls.Add(Me.Label4)
        Me.scSP.Panel1.Controls.Add(Me.Label9)
        Me.scSP.Panel1.Controls.Add(Me.Label5)
        Me.scSP.Panel1.Controls.Add(Me.Label6)
        Me.scSP.Panel1.Controls.Add(Me.txtSPPassword)
        Me.scSP.Panel1.Controls.Add(Me.txtSPUser)
        Me.scSP.Panel1.Controls.Add(Me.txtSPDomain)
        Me.scSP.Panel1.Controls.Add(Me.txtSPURL)
        '
        'scSP.Panel2
        '
        Me.scSP.Panel2.BackgroundImage = CType(resources.GetObject("scSP.Panel2.BackgroundImage"), System.Drawing.Image)
        Me.scSP.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.scSP.Panel2.Controls.Add(Me.treeSP)
        Me.scSP.Size = New System.Drawing.Size(398, 557)
        Me.scSP.SplitterDistance = 120
        Me.scSP.SplitterWidth = 2
        Me.scSP.TabIndex = 1
        '
        'btnSPBrowse
        '
        Me.btnSPBrowse.BackgroundImage = CType(resources.GetObject("btnSPBrowse.BackgroundImage"), System.Drawing.Image)
        Me.btnSPBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSPBrowse.Location = New System.Drawing.Point(320, 75)
        Me.btnSPBrowse.Name = "btnSPBrowse"
        Me.btnSPBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnSPBrowse.TabIndex = 4
        Me.btnSPBrowse.Text = "Browse..."
        Me.btnSPBrowse.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(178, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Password"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(5, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "User Name"
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label9.Location = New System.Drawing.Point(1, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(396, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "SharePoint Target"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(5, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Domain"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(5, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "SharePoint URL"
        '
        'txtSPPassword
        '
        Me.txtSPPassword.Location = New System.Drawing.Point(232, 76)
        Me.txtSPPassword.Name = "txtSPPassword"
        Me.txtSPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSPPassword.Size = New System.Drawing.Size(85, 21)
        Me.txtSPPassword.TabIndex = 3
        '
        'txtSPUser
        '
        Me.txtSPUser.Location = New System.Drawing.Point(90, 76)
        Me.txtSPUser.Name = "txtSPUser"
        Me.txtSPUser.Size = New System.Drawing.Size(85, 21)
        Me.txtSPUser.TabIndex = 2
        '
        'txtSPDomain
        '
        Me.txtSPDomain.Location = New System.Drawing.Point(90, 52)
        Me.txtSPDomain.Name = "txtSPDomain"
        Me.txtSPDomain.Size = New System.Drawing.Size(227, 21)
        Me.txtSPDomain.TabIndex = 1
        '
        'txtSPURL
        '
        Me.txtSPURL.Location = New System.Drawing.Point(90, 28)
        Me.txtSPURL.Name = "txtSPURL"
        Me.txtSPURL.Size = New System.Drawing.Size(227, 21)
        Me.txtSPURL.TabIndex = 0
        '
        'treeSP
        '
        Me.treeSP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeSP.ImageIndex = 0
        Me.treeSP.ImageList = Me.imglst
        Me.treeSP.Location = New System.Drawing.Point(0, 0)
        Me.treeSP.Name = "treeSP"
        Me.treeSP.SelectedImageIndex = 0
        Me.treeSP.Size = New System.Drawing.Size(398, 435)
        Me.treeSP.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.btnMigrate)
        Me.Panel3.Location = New System.Drawing.Point(401, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(37, 559)
        Me.Panel3.TabIndex = 0
        '
        'btnMigrate
        '
        Me.btnMigrate.BackColor = System.Drawing.Color.Transparent
        Me.btnMigrate.BackgroundImage = CType(resources.GetObject("btnMigrate.BackgroundImage"), System.Drawing.Image)
        Me.btnMigrate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnMigrate.Location = New System.Drawing.Point(-1, 260)
        Me.btnMigrate.Name = "btnMigrate"
        Me.btnMigrate.Size = New System.Drawing.Size(36, 31)
        Me.btnMigrate.TabIndex = 0
        Me.btnMigrate.UseVisualStyleBackColor = False
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 559)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(839, 22)
        Me.sbMain.TabIndex = 1
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 650
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 581)
        Me.Controls.Add(Me.sbMain)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Migrate Data From MS - Exchange To SharePoint"
        Me.Panel1.ResumeLayout(False)
        Me.scExchange.Panel1.ResumeLayout(False)
        Me.scExchange.Panel1.PerformLayout()
        Me.scExchange.Panel2.ResumeLayout(False)
        Me.scExchange.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.scSP.Panel1.ResumeLayout(False)
        Me.scSP.Panel1.PerformLayout()
        Me.scSP.Panel2.ResumeLayout(False)
        Me.scSP.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
