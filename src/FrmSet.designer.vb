<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSet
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSet))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CbDieUrl = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CbPn = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CKbingEn = New System.Windows.Forms.CheckBox()
        Me.CKgoogleEn = New System.Windows.Forms.CheckBox()
        Me.CKsearch = New System.Windows.Forms.CheckBox()
        Me.CKgoogle = New System.Windows.Forms.CheckBox()
        Me.CKbing = New System.Windows.Forms.CheckBox()
        Me.CKyahoo = New System.Windows.Forms.CheckBox()
        Me.CK360 = New System.Windows.Forms.CheckBox()
        Me.CKsogou = New System.Windows.Forms.CheckBox()
        Me.CKbaidu = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TOut = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(707, 34)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(76, 31)
        Me.ToolStripButton1.Text = "关闭"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(116, 31)
        Me.ToolStripButton2.Text = "测试工具"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 523)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(707, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.TOut)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.CbDieUrl)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.CbPn)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.CKbingEn)
        Me.TabPage1.Controls.Add(Me.CKgoogleEn)
        Me.TabPage1.Controls.Add(Me.CKsearch)
        Me.TabPage1.Controls.Add(Me.CKgoogle)
        Me.TabPage1.Controls.Add(Me.CKbing)
        Me.TabPage1.Controls.Add(Me.CKyahoo)
        Me.TabPage1.Controls.Add(Me.CK360)
        Me.TabPage1.Controls.Add(Me.CKsogou)
        Me.TabPage1.Controls.Add(Me.CKbaidu)
        Me.TabPage1.Location = New System.Drawing.Point(4, 28)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(699, 457)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "搜索引擎设置"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CbDieUrl
        '
        Me.CbDieUrl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbDieUrl.FormattingEnabled = True
        Me.CbDieUrl.Location = New System.Drawing.Point(498, 166)
        Me.CbDieUrl.Name = "CbDieUrl"
        Me.CbDieUrl.Size = New System.Drawing.Size(127, 26)
        Me.CbDieUrl.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(305, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 19)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "超时网页处理方法"
        '
        'CbPn
        '
        Me.CbPn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbPn.FormattingEnabled = True
        Me.CbPn.Location = New System.Drawing.Point(498, 37)
        Me.CbPn.Name = "CbPn"
        Me.CbPn.Size = New System.Drawing.Size(127, 26)
        Me.CbPn.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(305, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 19)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "翻页页码"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(143, 354)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(145, 67)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "重载配置"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(450, 354)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(145, 67)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "保存配置"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CKbingEn
        '
        Me.CKbingEn.AutoSize = True
        Me.CKbingEn.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKbingEn.Location = New System.Drawing.Point(33, 196)
        Me.CKbingEn.Name = "CKbingEn"
        Me.CKbingEn.Size = New System.Drawing.Size(128, 28)
        Me.CKbingEn.TabIndex = 19
        Me.CKbingEn.Text = "Bing英文"
        Me.CKbingEn.UseVisualStyleBackColor = True
        '
        'CKgoogleEn
        '
        Me.CKgoogleEn.AutoSize = True
        Me.CKgoogleEn.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKgoogleEn.Location = New System.Drawing.Point(33, 133)
        Me.CKgoogleEn.Name = "CKgoogleEn"
        Me.CKgoogleEn.Size = New System.Drawing.Size(152, 28)
        Me.CKgoogleEn.TabIndex = 18
        Me.CKgoogleEn.Text = "Google英文"
        Me.CKgoogleEn.UseVisualStyleBackColor = True
        '
        'CKsearch
        '
        Me.CKsearch.AutoSize = True
        Me.CKsearch.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKsearch.Location = New System.Drawing.Point(33, 266)
        Me.CKsearch.Name = "CKsearch"
        Me.CKsearch.Size = New System.Drawing.Size(104, 28)
        Me.CKsearch.TabIndex = 17
        Me.CKsearch.Text = "Search"
        Me.CKsearch.UseVisualStyleBackColor = True
        '
        'CKgoogle
        '
        Me.CKgoogle.AutoSize = True
        Me.CKgoogle.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKgoogle.Location = New System.Drawing.Point(33, 97)
        Me.CKgoogle.Name = "CKgoogle"
        Me.CKgoogle.Size = New System.Drawing.Size(128, 28)
        Me.CKgoogle.TabIndex = 16
        Me.CKgoogle.Text = "谷歌中国"
        Me.CKgoogle.UseVisualStyleBackColor = True
        '
        'CKbing
        '
        Me.CKbing.AutoSize = True
        Me.CKbing.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKbing.Location = New System.Drawing.Point(33, 166)
        Me.CKbing.Name = "CKbing"
        Me.CKbing.Size = New System.Drawing.Size(128, 28)
        Me.CKbing.TabIndex = 15
        Me.CKbing.Text = "必应中国"
        Me.CKbing.UseVisualStyleBackColor = True
        '
        'CKyahoo
        '
        Me.CKyahoo.AutoSize = True
        Me.CKyahoo.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKyahoo.Location = New System.Drawing.Point(33, 232)
        Me.CKyahoo.Name = "CKyahoo"
        Me.CKyahoo.Size = New System.Drawing.Size(80, 28)
        Me.CKyahoo.TabIndex = 14
        Me.CKyahoo.Text = "雅虎"
        Me.CKyahoo.UseVisualStyleBackColor = True
        '
        'CK360
        '
        Me.CK360.AutoSize = True
        Me.CK360.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CK360.Location = New System.Drawing.Point(33, 67)
        Me.CK360.Name = "CK360"
        Me.CK360.Size = New System.Drawing.Size(68, 28)
        Me.CK360.TabIndex = 13
        Me.CK360.Text = "360"
        Me.CK360.UseVisualStyleBackColor = True
        '
        'CKsogou
        '
        Me.CKsogou.AutoSize = True
        Me.CKsogou.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKsogou.Location = New System.Drawing.Point(33, 37)
        Me.CKsogou.Name = "CKsogou"
        Me.CKsogou.Size = New System.Drawing.Size(80, 28)
        Me.CKsogou.TabIndex = 12
        Me.CKsogou.Text = "搜狗"
        Me.CKsogou.UseVisualStyleBackColor = True
        '
        'CKbaidu
        '
        Me.CKbaidu.AutoSize = True
        Me.CKbaidu.Font = New System.Drawing.Font("宋体", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CKbaidu.Location = New System.Drawing.Point(33, 7)
        Me.CKbaidu.Name = "CKbaidu"
        Me.CKbaidu.Size = New System.Drawing.Size(80, 28)
        Me.CKbaidu.TabIndex = 11
        Me.CKbaidu.Text = "百度"
        Me.CKbaidu.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 34)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(707, 489)
        Me.TabControl1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(305, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 19)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "超时设置（S）"
        '
        'TOut
        '
        Me.TOut.Location = New System.Drawing.Point(498, 84)
        Me.TOut.Name = "TOut"
        Me.TOut.Size = New System.Drawing.Size(127, 28)
        Me.TOut.TabIndex = 27
        Me.TOut.Text = "10"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(312, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(313, 19)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "注：数字越小越快，但是失误率越高"
        '
        'FrmSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 545)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "搜索设置"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CKbingEn As System.Windows.Forms.CheckBox
    Friend WithEvents CKgoogleEn As System.Windows.Forms.CheckBox
    Friend WithEvents CKsearch As System.Windows.Forms.CheckBox
    Friend WithEvents CKgoogle As System.Windows.Forms.CheckBox
    Friend WithEvents CKbing As System.Windows.Forms.CheckBox
    Friend WithEvents CKyahoo As System.Windows.Forms.CheckBox
    Friend WithEvents CK360 As System.Windows.Forms.CheckBox
    Friend WithEvents CKsogou As System.Windows.Forms.CheckBox
    Friend WithEvents CKbaidu As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents CbPn As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CbDieUrl As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TOut As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
