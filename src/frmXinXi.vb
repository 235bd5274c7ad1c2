''' <summary>
''' Help dialog: a fixed-size, centred window whose one label lists the usage steps.
''' </summary>
Public Class frmXinXi
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend WithEvents lbXinXi As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbXinXi = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lbXinXi
        '
        Me.lbXinXi.Location = New System.Drawing.Point(8, 8)
        Me.lbXinXi.Name = "lbXinXi"
        Me.lbXinXi.Size = New System.Drawing.Size(400, 160)
        Me.lbXinXi.TabIndex = 0
        Me.lbXinXi.Text = "1. 在【基础信息】中选择要检测的类别：科目、部门、客户分类、供应商分类、存货分类或结算方式。" & vbCrLf & vbCrLf & _
            "2. 按【检测】：列出标为非末级、其下却没有更长代码的行，以及标为末级、其下却有更长代码的行。" & vbCrLf & vbCrLf & _
            "3. 按【修复】：把列出的每一行的末级标志改为相反的值，然后重新检测。" & vbCrLf & vbCrLf & _
            "4. 按【关闭】：关闭窗口。"
        '
        'frmXinXi
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(416, 176)
        Me.Controls.Add(Me.lbXinXi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXinXi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "帮助"
        Me.ResumeLayout(False)

    End Sub

End Class
