Partial Class TGWinsock
    Inherits System.ComponentModel.Component

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        '
        'Windows 窗体设计器支持所必需的
        '
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        '该调用是组件设计器所必需的。
        InitializeComponent()
    End Sub

    'Component1 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso mInvoker IsNot Nothing Then mInvoker.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Component1 的必需
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Component1 设计器所必需的
    '可以使用 Component1 设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
