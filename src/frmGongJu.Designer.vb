Partial Public Class frmGongJu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents btQuXiao As System.Windows.Forms.Button
    Friend WithEvents btQueDing As System.Windows.Forms.Button
    Friend WithEvents btSHuaXin As System.Windows.Forms.Button
    Friend WithEvents lvCode As System.Windows.Forms.ListView
    Friend WithEvents ilCode As System.Windows.Forms.ImageList
    Friend WithEvents btHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBasic As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGongJu))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbMsg = New System.Windows.Forms.Label
        Me.btQuXiao = New System.Windows.Forms.Button
        Me.btQueDing = New System.Windows.Forms.Button
        Me.btSHuaXin = New System.Windows.Forms.Button
        Me.lvCode = New System.Windows.Forms.ListView
        Me.ilCode = New System.Windows.Forms.ImageList(Me.components)
        Me.btHelp = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbBasic = New System.Windows.Forms.ComboBox
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(8, 368)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(648, 8)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'lbMsg
        '
        Me.lbMsg.Location = New System.Drawing.Point(8, 352)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(648, 16)
        Me.lbMsg.TabIndex = 4
        '
        'btQuXiao
        '
        Me.btQuXiao.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btQuXiao.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btQuXiao.Location = New System.Drawing.Point(368, 384)
        Me.btQuXiao.Name = "btQuXiao"
        Me.btQuXiao.Size = New System.Drawing.Size(80, 24)
        Me.btQuXiao.TabIndex = 7
        Me.btQuXiao.Text = "关 闭(&X)"
        '
        'btQueDing
        '
        Me.btQueDing.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btQueDing.Location = New System.Drawing.Point(256, 384)
        Me.btQueDing.Name = "btQueDing"
        Me.btQueDing.Size = New System.Drawing.Size(80, 24)
        Me.btQueDing.TabIndex = 6
        Me.btQueDing.Text = "修 复(&E)"
        '
        'btSHuaXin
        '
        Me.btSHuaXin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btSHuaXin.Location = New System.Drawing.Point(320, 8)
        Me.btSHuaXin.Name = "btSHuaXin"
        Me.btSHuaXin.Size = New System.Drawing.Size(80, 24)
        Me.btSHuaXin.TabIndex = 2
        Me.btSHuaXin.Text = "检 测(&F)"
        '
        'lvCode
        '
        Me.lvCode.AllowColumnReorder = True
        Me.lvCode.FullRowSelect = True
        Me.lvCode.Location = New System.Drawing.Point(8, 16)
        Me.lvCode.Name = "lvCode"
        Me.lvCode.Size = New System.Drawing.Size(624, 280)
        Me.lvCode.SmallImageList = Me.ilCode
        Me.lvCode.TabIndex = 0
        '
        'ilCode
        '
        Me.ilCode.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilCode.ImageStream = CType(resources.GetObject("ilCode.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilCode.TransparentColor = System.Drawing.Color.Transparent
        '
        'btHelp
        '
        Me.btHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btHelp.Location = New System.Drawing.Point(8, 384)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(80, 24)
        Me.btHelp.TabIndex = 8
        Me.btHelp.Text = "帮 助(&H)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lvCode)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(640, 304)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "检测列表"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "基础信息："
        '
        'cmbBasic
        '
        Me.cmbBasic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBasic.Items.AddRange(New Object() {"科目", "部门", "客户分类", "供应商分类", "存货分类", "结算方式"})
        Me.cmbBasic.Location = New System.Drawing.Point(80, 8)
        Me.cmbBasic.Name = "cmbBasic"
        Me.cmbBasic.Size = New System.Drawing.Size(232, 20)
        Me.cmbBasic.TabIndex = 1
        '
        'frmGongJu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(658, 416)
        Me.Controls.Add(Me.cmbBasic)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btHelp)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.btQuXiao)
        Me.Controls.Add(Me.btQueDing)
        Me.Controls.Add(Me.btSHuaXin)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGongJu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "检测会计科目末级标志"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
