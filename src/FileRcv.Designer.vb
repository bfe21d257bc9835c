<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileRcv
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileRcv))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdFolder = New System.Windows.Forms.Button()
        Me.cmdCancelClose = New System.Windows.Forms.Button()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.pgPercent = New System.Windows.Forms.ProgressBar()
        Me.lblDownloaded = New System.Windows.Forms.Label()
        Me.chkClose = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tbInfo = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.saveASDlg = New System.Windows.Forms.SaveFileDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.sckListen = New 点点.TGWinsock(Me.components)
        Me.sckConnect = New 点点.TGWinsock(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(19, 10)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(327, 59)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'cmdFolder
        '
        Me.cmdFolder.Location = New System.Drawing.Point(194, 186)
        Me.cmdFolder.Name = "cmdFolder"
        Me.cmdFolder.Size = New System.Drawing.Size(97, 23)
        Me.cmdFolder.TabIndex = 1
        Me.cmdFolder.Text = "打开文件夹(&F)"
        Me.cmdFolder.UseVisualStyleBackColor = True
        '
        'cmdCancelClose
        '
        Me.cmdCancelClose.Location = New System.Drawing.Point(297, 186)
        Me.cmdCancelClose.Name = "cmdCancelClose"
        Me.cmdCancelClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancelClose.TabIndex = 2
        Me.cmdCancelClose.Text = "取消(&C)"
        Me.cmdCancelClose.UseVisualStyleBackColor = True
        '
        'cmdOpen
        '
        Me.cmdOpen.Location = New System.Drawing.Point(113, 186)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(75, 23)
        Me.cmdOpen.TabIndex = 3
        Me.cmdOpen.Text = "打开(&O)"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'pgPercent
        '
        Me.pgPercent.Location = New System.Drawing.Point(19, 143)
        Me.pgPercent.Name = "pgPercent"
        Me.pgPercent.Size = New System.Drawing.Size(353, 14)
        Me.pgPercent.TabIndex = 4
        '
        'lblDownloaded
        '
        Me.lblDownloaded.Location = New System.Drawing.Point(19, 129)
        Me.lblDownloaded.Name = "lblDownloaded"
        Me.lblDownloaded.Size = New System.Drawing.Size(327, 12)
        Me.lblDownloaded.TabIndex = 5
        '
        'chkClose
        '
        Me.chkClose.AutoSize = True
        Me.chkClose.Location = New System.Drawing.Point(19, 163)
        Me.chkClose.Name = "chkClose"
        Me.chkClose.Size = New System.Drawing.Size(156, 16)
        Me.chkClose.TabIndex = 6
        Me.chkClose.Text = "接收完毕后关闭此对话框"
        Me.chkClose.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.tbInfo)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Location = New System.Drawing.Point(-1, 75)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(397, 147)
        Me.Panel1.TabIndex = 7
        '
        'tbInfo
        '
        Me.tbInfo.Location = New System.Drawing.Point(22, 14)
        Me.tbInfo.Multiline = True
        Me.tbInfo.Name = "tbInfo"
        Me.tbInfo.ReadOnly = True
        Me.tbInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbInfo.Size = New System.Drawing.Size(361, 93)
        Me.tbInfo.TabIndex = 6
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(308, 117)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "拒绝(&D)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(227, 117)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "保存(&S)"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'saveASDlg
        '
        Me.saveASDlg.Filter = "所有文件|*.*"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-1, -2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(397, 76)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'sckListen
        '
        Me.sckListen.LocalPort = 80
        Me.sckListen.ProtocolType = System.Net.Sockets.ProtocolType.Tcp
        Me.sckListen.RemoteIP = "www.p2p-relay.example"
        Me.sckListen.RemotePort = 80
        Me.sckListen.ReuseAddress = True
        Me.sckListen.SynchronizingObject = Me
        Me.sckListen.TimerOut = 10
        '
        'sckConnect
        '
        Me.sckConnect.LocalPort = 80
        Me.sckConnect.ProtocolType = System.Net.Sockets.ProtocolType.Tcp
        Me.sckConnect.RemoteIP = "www.p2p-relay.example"
        Me.sckConnect.RemotePort = 80
        Me.sckConnect.ReuseAddress = True
        Me.sckConnect.SynchronizingObject = Me
        Me.sckConnect.TimerOut = 10
        '
        'FileRcv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 221)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.chkClose)
        Me.Controls.Add(Me.lblDownloaded)
        Me.Controls.Add(Me.pgPercent)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdCancelClose)
        Me.Controls.Add(Me.cmdFolder)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FileRcv"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "接收文件"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdCancelClose As System.Windows.Forms.Button
    Friend WithEvents cmdFolder As System.Windows.Forms.Button
    Friend WithEvents pgPercent As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDownloaded As System.Windows.Forms.Label
    Friend WithEvents chkClose As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tbInfo As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents saveASDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents sckListen As 点点.TGWinsock
    Public WithEvents sckConnect As 点点.TGWinsock
End Class
