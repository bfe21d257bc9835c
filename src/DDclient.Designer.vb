<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDclient
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DDclient))
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnSendFile = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnSend = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label8 = New System.Windows.Forms.Label
        Me.SaveF = New System.Windows.Forms.SaveFileDialog
        Me.OpenF = New System.Windows.Forms.OpenFileDialog
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Sendbox = New System.Windows.Forms.RichTextBox
        Me.CTEXT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.撤消 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.复制 = New System.Windows.Forms.ToolStripMenuItem
        Me.粘贴 = New System.Windows.Forms.ToolStripMenuItem
        Me.剪切 = New System.Windows.Forms.ToolStripMenuItem
        Me.删除 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.全选 = New System.Windows.Forms.ToolStripMenuItem
        Me.Scont = New System.Windows.Forms.SplitContainer
        Me.ReciveBox = New System.Windows.Forms.RichTextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.FontD = New System.Windows.Forms.FontDialog
        Me.picturebox4 = New System.Windows.Forms.Label
        Me.sckListen = New 点点.TGWinsock(Me.components)
        Me.sckConnect = New 点点.TGWinsock(Me.components)
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CTEXT.SuspendLayout()
        Me.Scont.Panel1.SuspendLayout()
        Me.Scont.Panel2.SuspendLayout()
        Me.Scont.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button4
        '
        Me.Button4.CausesValidation = False
        Me.Button4.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button4.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.Button4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.Button4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button4.Location = New System.Drawing.Point(3, 0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(28, 26)
        Me.Button4.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.Button4, "调整消息框字体外观")
        Me.Button4.UseCompatibleTextRendering = True
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button6.CausesValidation = False
        Me.Button6.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button6.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.Button6.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.Button6.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button6.Location = New System.Drawing.Point(104, 0)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(27, 26)
        Me.Button6.TabIndex = 0
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Button6, "设置连接参数")
        Me.Button6.UseCompatibleTextRendering = True
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel2.Controls.Add(Me.btnSendFile)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Location = New System.Drawing.Point(5, 302)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Panel2.Size = New System.Drawing.Size(415, 28)
        Me.Panel2.TabIndex = 35
        '
        'btnSendFile
        '
        Me.btnSendFile.CausesValidation = False
        Me.btnSendFile.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnSendFile.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnSendFile.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnSendFile.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.btnSendFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSendFile.Image = CType(resources.GetObject("btnSendFile.Image"), System.Drawing.Image)
        Me.btnSendFile.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSendFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSendFile.Location = New System.Drawing.Point(71, 0)
        Me.btnSendFile.Name = "btnSendFile"
        Me.btnSendFile.Size = New System.Drawing.Size(27, 26)
        Me.btnSendFile.TabIndex = 21
        Me.btnSendFile.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSendFile, "传送文件")
        Me.btnSendFile.UseCompatibleTextRendering = True
        Me.btnSendFile.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(150, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(245, 12)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "P2P---保护隐私、无网络记录的安全聊天选择"
        '
        'Button5
        '
        Me.Button5.CausesValidation = False
        Me.Button5.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button5.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.Button5.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.Button5.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button5.Location = New System.Drawing.Point(37, 0)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(28, 26)
        Me.Button5.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.Button5, "发送图片")
        Me.Button5.UseCompatibleTextRendering = True
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(69, 31)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 12)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "   授权用户"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.CausesValidation = False
        Me.btnSend.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnSend.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnSend.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btnSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSend.Image = CType(resources.GetObject("btnSend.Image"), System.Drawing.Image)
        Me.btnSend.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSend.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSend.Location = New System.Drawing.Point(338, 1)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(56, 24)
        Me.btnSend.TabIndex = 5
        Me.btnSend.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSend, "发遂消息")
        Me.btnSend.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(71, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 14)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "测试"
        '
        'SaveF
        '
        Me.SaveF.Filter = "*.*|*.*"
        '
        'OpenF
        '
        Me.OpenF.FileName = "OpenFileDialog1"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox2.Location = New System.Drawing.Point(417, 294)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(164, 211)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 39
        Me.PictureBox2.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LinkLabel1.Location = New System.Drawing.Point(20, 10)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(53, 12)
        Me.LinkLabel1.TabIndex = 26
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "官方网站"
        '
        'Sendbox
        '
        Me.Sendbox.AcceptsTab = True
        Me.Sendbox.AutoWordSelection = True
        Me.Sendbox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Sendbox.BulletIndent = 2
        Me.Sendbox.ContextMenuStrip = Me.CTEXT
        Me.Sendbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Sendbox.EnableAutoDragDrop = True
        Me.Sendbox.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Sendbox.ForeColor = System.Drawing.Color.Purple
        Me.Sendbox.HideSelection = False
        Me.Sendbox.Location = New System.Drawing.Point(0, 0)
        Me.Sendbox.Name = "Sendbox"
        Me.Sendbox.Size = New System.Drawing.Size(402, 147)
        Me.Sendbox.TabIndex = 0
        Me.Sendbox.Text = ""
        '
        'CTEXT
        '
        Me.CTEXT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.撤消, Me.ToolStripMenuItem1, Me.复制, Me.粘贴, Me.剪切, Me.删除, Me.ToolStripMenuItem2, Me.全选})
        Me.CTEXT.Name = "ContextMenuStrip1"
        Me.CTEXT.Size = New System.Drawing.Size(161, 148)
        '
        '撤消
        '
        Me.撤消.Name = "撤消"
        Me.撤消.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.撤消.Size = New System.Drawing.Size(160, 22)
        Me.撤消.Text = "撤消(&Z)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(157, 6)
        '
        '复制
        '
        Me.复制.Name = "复制"
        Me.复制.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.复制.Size = New System.Drawing.Size(160, 22)
        Me.复制.Text = "复制(&C)"
        '
        '粘贴
        '
        Me.粘贴.Name = "粘贴"
        Me.粘贴.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.粘贴.Size = New System.Drawing.Size(160, 22)
        Me.粘贴.Text = "粘贴(&V)"
        '
        '剪切
        '
        Me.剪切.Name = "剪切"
        Me.剪切.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.剪切.Size = New System.Drawing.Size(160, 22)
        Me.剪切.Text = "剪切(&X)"
        '
        '删除
        '
        Me.删除.Name = "删除"
        Me.删除.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.删除.Size = New System.Drawing.Size(160, 22)
        Me.删除.Text = "删除(&D)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(157, 6)
        '
        '全选
        '
        Me.全选.Name = "全选"
        Me.全选.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.全选.Size = New System.Drawing.Size(160, 22)
        Me.全选.Text = "全选(&A)"
        '
        'Scont
        '
        Me.Scont.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Scont.Location = New System.Drawing.Point(5, 51)
        Me.Scont.Name = "Scont"
        Me.Scont.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Scont.Panel1
        '
        Me.Scont.Panel1.Controls.Add(Me.ReciveBox)
        Me.Scont.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'Scont.Panel2
        '
        Me.Scont.Panel2.ContextMenuStrip = Me.CTEXT
        Me.Scont.Panel2.Controls.Add(Me.Sendbox)
        Me.Scont.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Scont.Panel2MinSize = 50
        Me.Scont.Size = New System.Drawing.Size(402, 422)
        Me.Scont.SplitterDistance = 245
        Me.Scont.SplitterWidth = 30
        Me.Scont.TabIndex = 36
        '
        'ReciveBox
        '
        Me.ReciveBox.AcceptsTab = True
        Me.ReciveBox.AutoWordSelection = True
        Me.ReciveBox.BackColor = System.Drawing.Color.White
        Me.ReciveBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ReciveBox.ContextMenuStrip = Me.CTEXT
        Me.ReciveBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReciveBox.EnableAutoDragDrop = True
        Me.ReciveBox.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ReciveBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ReciveBox.HideSelection = False
        Me.ReciveBox.Location = New System.Drawing.Point(0, 0)
        Me.ReciveBox.Name = "ReciveBox"
        Me.ReciveBox.ReadOnly = True
        Me.ReciveBox.Size = New System.Drawing.Size(402, 245)
        Me.ReciveBox.TabIndex = 1
        Me.ReciveBox.TabStop = False
        Me.ReciveBox.Text = ""
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.btnSend)
        Me.Panel1.Location = New System.Drawing.Point(-2, 479)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(418, 35)
        Me.Panel1.TabIndex = 37
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox1.Location = New System.Drawing.Point(417, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(164, 232)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 38
        Me.PictureBox1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(622, 50)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 40
        Me.PictureBox3.TabStop = False
        '
        'FontD
        '
        Me.FontD.ShowApply = True
        Me.FontD.ShowColor = True
        '
        'picturebox4
        '
        Me.picturebox4.BackColor = System.Drawing.Color.White
        Me.picturebox4.Enabled = False
        Me.picturebox4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.picturebox4.ForeColor = System.Drawing.Color.White
        Me.picturebox4.Image = CType(resources.GetObject("picturebox4.Image"), System.Drawing.Image)
        Me.picturebox4.Location = New System.Drawing.Point(20, 5)
        Me.picturebox4.Name = "picturebox4"
        Me.picturebox4.Size = New System.Drawing.Size(42, 42)
        Me.picturebox4.TabIndex = 56
        Me.picturebox4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'sckListen
        '
        Me.sckListen.LocalPort = 80
        Me.sckListen.ProtocolType = System.Net.Sockets.ProtocolType.Tcp
        Me.sckListen.RemoteIP = "www.mivenix.com"
        Me.sckListen.RemotePort = 80
        Me.sckListen.ReuseAddress = False
        Me.sckListen.SynchronizingObject = Me
        Me.sckListen.TimerOut = 10
        '
        'sckConnect
        '
        Me.sckConnect.LocalPort = 80
        Me.sckConnect.ProtocolType = System.Net.Sockets.ProtocolType.Tcp
        Me.sckConnect.RemoteIP = "www.mivenix.com"
        Me.sckConnect.RemotePort = 80
        Me.sckConnect.ReuseAddress = False
        Me.sckConnect.SynchronizingObject = Me
        Me.sckConnect.TimerOut = 10
        '
        'DDclient
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(589, 510)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.picturebox4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Scont)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(605, 549)
        Me.Name = "DDclient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "点点 - P2P通讯"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CTEXT.ResumeLayout(False)
        Me.Scont.Panel1.ResumeLayout(False)
        Me.Scont.Panel2.ResumeLayout(False)
        Me.Scont.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnSendFile As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents SaveF As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenF As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Sendbox As System.Windows.Forms.RichTextBox
    Friend WithEvents CTEXT As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 撤消 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 复制 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 粘贴 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 剪切 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 全选 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Scont As System.Windows.Forms.SplitContainer
    Friend WithEvents ReciveBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents FontD As System.Windows.Forms.FontDialog
    Public WithEvents sckListen As 点点.TGWinsock
    Public WithEvents sckConnect As 点点.TGWinsock
    Friend WithEvents picturebox4 As System.Windows.Forms.Label
End Class
