<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDserver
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
        Me.lstFriends = New System.Windows.Forms.ListBox()
        Me.TimFlash = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lstFriends
        '
        Me.lstFriends.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFriends.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.lstFriends.IntegralHeight = False
        Me.lstFriends.Name = "lstFriends"
        Me.lstFriends.TabIndex = 0
        '
        'TimFlash
        '
        Me.TimFlash.Interval = 500
        '
        'DDserver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 400)
        Me.Controls.Add(Me.lstFriends)
        Me.Name = "DDserver"
        Me.Text = "点点"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstFriends As System.Windows.Forms.ListBox
    Friend WithEvents TimFlash As System.Windows.Forms.Timer
End Class
