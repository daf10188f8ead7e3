<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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

    '注意:    以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ButApp = New System.Windows.Forms.ToolStripDropDownButton
        Me.ButAPPpath = New System.Windows.Forms.ToolStripMenuItem
        Me.THelp = New System.Windows.Forms.ToolStripButton
        Me.adt0 = New System.Windows.Forms.ToolStripButton
        Me.adt1 = New System.Windows.Forms.ToolStripButton
        Me.TSoTxt = New System.Windows.Forms.ToolStripComboBox
        Me.adt2 = New System.Windows.Forms.ToolStripButton
        Me.TExit = New System.Windows.Forms.ToolStripButton
        Me.TSoSet = New System.Windows.Forms.ToolStripButton
        Me.TButSo = New System.Windows.Forms.ToolStripButton
        Me.Button1 = New System.Windows.Forms.Button
        Me.TxtCheck = New System.Windows.Forms.TextBox
        Me.SSfoot = New System.Windows.Forms.StatusStrip
        Me.adt3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.TS2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.TPSoRes = New System.Windows.Forms.TabPage
        Me.WebSoRes = New System.Windows.Forms.WebBrowser
        Me.Butss = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ZToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1.SuspendLayout()
        Me.SSfoot.SuspendLayout()
        Me.TPSoRes.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButApp, Me.THelp, Me.adt0, Me.adt1, Me.TSoTxt, Me.adt2, Me.TExit, Me.TSoSet, Me.TButSo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1117, 39)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ButApp
        '
        Me.ButApp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButAPPpath, Me.ZToolStripMenuItem})
        Me.ButApp.Image = CType(resources.GetObject("ButApp.Image"), System.Drawing.Image)
        Me.ButApp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButApp.Name = "ButApp"
        Me.ButApp.Size = New System.Drawing.Size(86, 36)
        Me.ButApp.Text = "程序"
        '
        'ButAPPpath
        '
        Me.ButAPPpath.Name = "ButAPPpath"
        Me.ButAPPpath.Size = New System.Drawing.Size(181, 32)
        Me.ButAPPpath.Text = "目录"
        '
        'THelp
        '
        Me.THelp.Image = CType(resources.GetObject("THelp.Image"), System.Drawing.Image)
        Me.THelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.THelp.Name = "THelp"
        Me.THelp.Size = New System.Drawing.Size(76, 36)
        Me.THelp.Text = "帮助"
        '
        'adt0
        '
        Me.adt0.Font = New System.Drawing.Font("微软雅黑", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.adt0.ForeColor = System.Drawing.Color.Black
        Me.adt0.Image = CType(resources.GetObject("adt0.Image"), System.Drawing.Image)
        Me.adt0.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.adt0.Name = "adt0"
        Me.adt0.Size = New System.Drawing.Size(112, 36)
        Me.adt0.Text = "论坛点赞"
        '
        'adt1
        '
        Me.adt1.Image = CType(resources.GetObject("adt1.Image"), System.Drawing.Image)
        Me.adt1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.adt1.Name = "adt1"
        Me.adt1.Size = New System.Drawing.Size(96, 36)
        Me.adt1.Text = "关键字"
        '
        'TSoTxt
        '
        Me.TSoTxt.AutoSize = False
        Me.TSoTxt.DropDownWidth = 100
        Me.TSoTxt.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.TSoTxt.Font = New System.Drawing.Font("微软雅黑", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TSoTxt.ForeColor = System.Drawing.Color.Blue
        Me.TSoTxt.Name = "TSoTxt"
        Me.TSoTxt.Size = New System.Drawing.Size(200, 39)
        Me.TSoTxt.Text = "hello"
        '
        'adt2
        '
        Me.adt2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.adt2.Font = New System.Drawing.Font("微软雅黑", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.adt2.ForeColor = System.Drawing.Color.DeepPink
        Me.adt2.Image = CType(resources.GetObject("adt2.Image"), System.Drawing.Image)
        Me.adt2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.adt2.Name = "adt2"
        Me.adt2.Size = New System.Drawing.Size(24, 36)
        Me.adt2.ToolTipText = "献爱心"
        '
        'TExit
        '
        Me.TExit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TExit.Image = CType(resources.GetObject("TExit.Image"), System.Drawing.Image)
        Me.TExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TExit.Name = "TExit"
        Me.TExit.Size = New System.Drawing.Size(76, 36)
        Me.TExit.Text = "退出"
        '
        'TSoSet
        '
        Me.TSoSet.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TSoSet.Image = CType(resources.GetObject("TSoSet.Image"), System.Drawing.Image)
        Me.TSoSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSoSet.Name = "TSoSet"
        Me.TSoSet.Size = New System.Drawing.Size(116, 36)
        Me.TSoSet.Text = "引擎设置"
        '
        'TButSo
        '
        Me.TButSo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TButSo.Image = CType(resources.GetObject("TButSo.Image"), System.Drawing.Image)
        Me.TButSo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TButSo.Name = "TButSo"
        Me.TButSo.Size = New System.Drawing.Size(105, 36)
        Me.TButSo.Text = "NX搜索"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1109, 141)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(142, 30)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "ButSetCheck"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TxtCheck
        '
        Me.TxtCheck.Location = New System.Drawing.Point(992, 181)
        Me.TxtCheck.Name = "TxtCheck"
        Me.TxtCheck.Size = New System.Drawing.Size(259, 28)
        Me.TxtCheck.TabIndex = 9
        Me.TxtCheck.Text = "1111111"
        '
        'SSfoot
        '
        Me.SSfoot.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.SSfoot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.adt3, Me.TS2})
        Me.SSfoot.Location = New System.Drawing.Point(0, 581)
        Me.SSfoot.Name = "SSfoot"
        Me.SSfoot.Size = New System.Drawing.Size(1117, 32)
        Me.SSfoot.TabIndex = 3
        Me.SSfoot.Text = "StatusStrip1"
        '
        'adt3
        '
        Me.adt3.ForeColor = System.Drawing.Color.Fuchsia
        Me.adt3.Image = CType(resources.GetObject("adt3.Image"), System.Drawing.Image)
        Me.adt3.Name = "adt3"
        Me.adt3.Size = New System.Drawing.Size(112, 27)
        Me.adt3.Text = "追赶美好"
        '
        'TS2
        '
        Me.TS2.Name = "TS2"
        Me.TS2.Size = New System.Drawing.Size(47, 27)
        Me.TS2.Text = "TS2"
        '
        'TPSoRes
        '
        Me.TPSoRes.Controls.Add(Me.WebSoRes)
        Me.TPSoRes.Controls.Add(Me.Butss)
        Me.TPSoRes.Location = New System.Drawing.Point(4, 28)
        Me.TPSoRes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TPSoRes.Name = "TPSoRes"
        Me.TPSoRes.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TPSoRes.Size = New System.Drawing.Size(1109, 510)
        Me.TPSoRes.TabIndex = 1
        Me.TPSoRes.Text = "搜索结果"
        Me.TPSoRes.UseVisualStyleBackColor = True
        '
        'WebSoRes
        '
        Me.WebSoRes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebSoRes.Location = New System.Drawing.Point(3, 4)
        Me.WebSoRes.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebSoRes.Name = "WebSoRes"
        Me.WebSoRes.Size = New System.Drawing.Size(1103, 502)
        Me.WebSoRes.TabIndex = 0
        Me.WebSoRes.Url = New System.Uri("", System.UriKind.Relative)
        '
        'Butss
        '
        Me.Butss.Location = New System.Drawing.Point(341, 140)
        Me.Butss.Name = "Butss"
        Me.Butss.Size = New System.Drawing.Size(120, 81)
        Me.Butss.TabIndex = 1
        Me.Butss.Text = "ButSS"
        Me.Butss.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TPSoRes)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 39)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1117, 542)
        Me.TabControl1.TabIndex = 1
        '
        'ZToolStripMenuItem
        '
        Me.ZToolStripMenuItem.Name = "ZToolStripMenuItem"
        Me.ZToolStripMenuItem.Size = New System.Drawing.Size(181, 32)
        Me.ZToolStripMenuItem.Text = "主页"
        '
        'FrmMain
        '
        Me.AcceptButton = Me.Butss
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1117, 613)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TxtCheck)
        Me.Controls.Add(Me.SSfoot)
        Me.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SSfoot.ResumeLayout(False)
        Me.SSfoot.PerformLayout()
        Me.TPSoRes.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents THelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents SSfoot As System.Windows.Forms.StatusStrip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TxtCheck As System.Windows.Forms.TextBox
    Friend WithEvents adt0 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TButSo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSoSet As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSoTxt As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents adt1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents adt3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TS2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TPSoRes As System.Windows.Forms.TabPage
    Friend WithEvents WebSoRes As System.Windows.Forms.WebBrowser
    Friend WithEvents Butss As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents adt2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButApp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ButAPPpath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
