<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.qd = New System.Windows.Forms.Button()
        Me.qx = New System.Windows.Forms.Button()
        Me.lst1 = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.xg = New System.Windows.Forms.Button()
        Me.gsmc = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'qd
        '
        Me.qd.ForeColor = System.Drawing.Color.Maroon
        Me.qd.Image = CType(resources.GetObject("qd.Image"), System.Drawing.Image)
        Me.qd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.qd.Location = New System.Drawing.Point(92, 242)
        Me.qd.Name = "qd"
        Me.qd.Size = New System.Drawing.Size(77, 24)
        Me.qd.TabIndex = 2
        Me.qd.Text = "启动软件"
        Me.qd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.qd.UseVisualStyleBackColor = True
        '
        'qx
        '
        Me.qx.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.qx.Location = New System.Drawing.Point(236, 242)
        Me.qx.Name = "qx"
        Me.qx.Size = New System.Drawing.Size(57, 24)
        Me.qx.TabIndex = 3
        Me.qx.Text = "取消"
        Me.qx.UseVisualStyleBackColor = True
        '
        'lst1
        '
        Me.lst1.FormattingEnabled = True
        Me.lst1.ItemHeight = 12
        Me.lst1.Location = New System.Drawing.Point(8, 20)
        Me.lst1.Name = "lst1"
        Me.lst1.Size = New System.Drawing.Size(284, 124)
        Me.lst1.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.xg)
        Me.GroupBox1.Controls.Add(Me.gsmc)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.qx)
        Me.GroupBox1.Controls.Add(Me.qd)
        Me.GroupBox1.Controls.Add(Me.lst1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox1.Location = New System.Drawing.Point(3, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(299, 270)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "红苹果预算系统（选择要启动的CAD平台）"
        '
        'xg
        '
        Me.xg.ForeColor = System.Drawing.Color.Maroon
        Me.xg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xg.Location = New System.Drawing.Point(208, 207)
        Me.xg.Name = "xg"
        Me.xg.Size = New System.Drawing.Size(86, 24)
        Me.xg.TabIndex = 11
        Me.xg.Text = "公司名称修改"
        Me.xg.UseVisualStyleBackColor = True
        '
        'gsmc
        '
        Me.gsmc.Enabled = False
        Me.gsmc.Location = New System.Drawing.Point(6, 209)
        Me.gsmc.Name = "gsmc"
        Me.gsmc.Size = New System.Drawing.Size(198, 21)
        Me.gsmc.TabIndex = 10
        '
        'Button3
        '
        Me.Button3.ForeColor = System.Drawing.Color.Maroon
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(174, 242)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(57, 24)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "帮助"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(25, 186)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(269, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "2、软件需要微软的Office（wps不支持）软件支持" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(25, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "1、试用版支持AutoCad2007~2012" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(9, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "注（软件运行环境）：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.qx
        Me.ClientSize = New System.Drawing.Size(305, 279)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "红苹果预算试用版V1.6-启动平台"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents qd As System.Windows.Forms.Button
    Friend WithEvents qx As System.Windows.Forms.Button
    Friend WithEvents lst1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents gsmc As System.Windows.Forms.TextBox
    Friend WithEvents xg As System.Windows.Forms.Button

End Class
