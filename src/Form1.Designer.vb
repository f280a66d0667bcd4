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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BMP = New System.Windows.Forms.RadioButton()
        Me.PNG = New System.Windows.Forms.RadioButton()
        Me.JPEG = New System.Windows.Forms.RadioButton()
        Me.JPG = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ZhongXiang = New System.Windows.Forms.RadioButton()
        Me.HengXiang = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.NoZimulu = New System.Windows.Forms.RadioButton()
        Me.Zimulu = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PicWidth = New System.Windows.Forms.TextBox()
        Me.PicHeight = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DX = New System.Windows.Forms.CheckBox()
        Me.suo = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Option5)
        Me.GroupBox1.Controls.Add(Me.Option4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(362, 43)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "导入方式"
        '
        'Option5
        '
        Me.Option5.AutoSize = True
        Me.Option5.Location = New System.Drawing.Point(187, 20)
        Me.Option5.Name = "Option5"
        Me.Option5.Size = New System.Drawing.Size(143, 16)
        Me.Option5.TabIndex = 1
        Me.Option5.Text = "根据已有名称导入图片"
        Me.Option5.UseVisualStyleBackColor = True
        '
        'Option4
        '
        Me.Option4.AutoSize = True
        Me.Option4.Checked = True
        Me.Option4.Location = New System.Drawing.Point(6, 20)
        Me.Option4.Name = "Option4"
        Me.Option4.Size = New System.Drawing.Size(131, 16)
        Me.Option4.TabIndex = 0
        Me.Option4.TabStop = True
        Me.Option4.Text = "导入图片名称与图片"
        Me.Option4.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BMP)
        Me.GroupBox2.Controls.Add(Me.PNG)
        Me.GroupBox2.Controls.Add(Me.JPEG)
        Me.GroupBox2.Controls.Add(Me.JPG)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 52)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(362, 45)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "图片格式"
        '
        'BMP
        '
        Me.BMP.AutoSize = True
        Me.BMP.Location = New System.Drawing.Point(290, 20)
        Me.BMP.Name = "BMP"
        Me.BMP.Size = New System.Drawing.Size(53, 16)
        Me.BMP.TabIndex = 3
        Me.BMP.Text = "*.bmp"
        Me.BMP.UseVisualStyleBackColor = True
        '
        'PNG
        '
        Me.PNG.AutoSize = True
        Me.PNG.Location = New System.Drawing.Point(202, 20)
        Me.PNG.Name = "PNG"
        Me.PNG.Size = New System.Drawing.Size(53, 16)
        Me.PNG.TabIndex = 2
        Me.PNG.Text = "*.png"
        Me.PNG.UseVisualStyleBackColor = True
        '
        'JPEG
        '
        Me.JPEG.AutoSize = True
        Me.JPEG.Location = New System.Drawing.Point(95, 20)
        Me.JPEG.Name = "JPEG"
        Me.JPEG.Size = New System.Drawing.Size(59, 16)
        Me.JPEG.TabIndex = 1
        Me.JPEG.Text = "*.jpeg"
        Me.JPEG.UseVisualStyleBackColor = True
        '
        'JPG
        '
        Me.JPG.AutoSize = True
        Me.JPG.Checked = True
        Me.JPG.Location = New System.Drawing.Point(6, 20)
        Me.JPG.Name = "JPG"
        Me.JPG.Size = New System.Drawing.Size(53, 16)
        Me.JPG.TabIndex = 0
        Me.JPG.TabStop = True
        Me.JPG.Text = "*.jpg"
        Me.JPG.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ZhongXiang)
        Me.GroupBox3.Controls.Add(Me.HengXiang)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 103)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(160, 47)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "方向选项"
        '
        'ZhongXiang
        '
        Me.ZhongXiang.AutoSize = True
        Me.ZhongXiang.Checked = True
        Me.ZhongXiang.Location = New System.Drawing.Point(83, 20)
        Me.ZhongXiang.Name = "ZhongXiang"
        Me.ZhongXiang.Size = New System.Drawing.Size(71, 16)
        Me.ZhongXiang.TabIndex = 1
        Me.ZhongXiang.TabStop = True
        Me.ZhongXiang.Text = "纵向排列"
        Me.ZhongXiang.UseVisualStyleBackColor = True
        '
        'HengXiang
        '
        Me.HengXiang.AutoSize = True
        Me.HengXiang.Location = New System.Drawing.Point(6, 20)
        Me.HengXiang.Name = "HengXiang"
        Me.HengXiang.Size = New System.Drawing.Size(71, 16)
        Me.HengXiang.TabIndex = 0
        Me.HengXiang.Text = "横向排列"
        Me.HengXiang.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.NoZimulu)
        Me.GroupBox4.Controls.Add(Me.Zimulu)
        Me.GroupBox4.Location = New System.Drawing.Point(178, 103)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(196, 47)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "目录选项"
        '
        'NoZimulu
        '
        Me.NoZimulu.AutoSize = True
        Me.NoZimulu.Checked = True
        Me.NoZimulu.Location = New System.Drawing.Point(95, 20)
        Me.NoZimulu.Name = "NoZimulu"
        Me.NoZimulu.Size = New System.Drawing.Size(95, 16)
        Me.NoZimulu.TabIndex = 1
        Me.NoZimulu.TabStop = True
        Me.NoZimulu.Text = "不包含子目录"
        Me.NoZimulu.UseVisualStyleBackColor = True
        '
        'Zimulu
        '
        Me.Zimulu.AutoSize = True
        Me.Zimulu.Location = New System.Drawing.Point(6, 20)
        Me.Zimulu.Name = "Zimulu"
        Me.Zimulu.Size = New System.Drawing.Size(83, 16)
        Me.Zimulu.TabIndex = 0
        Me.Zimulu.Text = "包含子目录"
        Me.Zimulu.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(27, 165)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "选择图片路径"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(108, 155)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(266, 33)
        Me.TextBox1.TabIndex = 5
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PicWidth)
        Me.GroupBox5.Controls.Add(Me.PicHeight)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.DX)
        Me.GroupBox5.Controls.Add(Me.suo)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(350, 73)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "尺寸选项"
        '
        'PicWidth
        '
        Me.PicWidth.Location = New System.Drawing.Point(255, 45)
        Me.PicWidth.Name = "PicWidth"
        Me.PicWidth.Size = New System.Drawing.Size(78, 21)
        Me.PicWidth.TabIndex = 3
        '
        'PicHeight
        '
        Me.PicHeight.Location = New System.Drawing.Point(255, 20)
        Me.PicHeight.Name = "PicHeight"
        Me.PicHeight.Size = New System.Drawing.Size(78, 21)
        Me.PicHeight.TabIndex = 3
        Me.PicHeight.Text = "50"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(184, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "图片宽度："
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(184, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "图片高度："
        '
        'DX
        '
        Me.DX.AutoSize = True
        Me.DX.Checked = True
        Me.DX.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DX.Location = New System.Drawing.Point(6, 51)
        Me.DX.Name = "DX"
        Me.DX.Size = New System.Drawing.Size(144, 16)
        Me.DX.TabIndex = 1
        Me.DX.Text = "图片大小随单元格变化"
        Me.DX.UseVisualStyleBackColor = True
        '
        'suo
        '
        Me.suo.AutoSize = True
        Me.suo.Checked = True
        Me.suo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.suo.Location = New System.Drawing.Point(6, 20)
        Me.suo.Name = "suo"
        Me.suo.Size = New System.Drawing.Size(84, 16)
        Me.suo.TabIndex = 0
        Me.suo.Text = "锁定纵横比"
        Me.suo.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Command3)
        Me.GroupBox6.Controls.Add(Me.Command2)
        Me.GroupBox6.Controls.Add(Me.Combo1)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.GroupBox7)
        Me.GroupBox6.Controls.Add(Me.GroupBox5)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 205)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(362, 188)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(255, 146)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(75, 23)
        Me.Command3.TabIndex = 10
        Me.Command3.Text = "导入到批注"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(144, 146)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(90, 23)
        Me.Command2.TabIndex = 10
        Me.Command2.Text = "导入到单元格"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Combo1
        '
        Me.Combo1.AutoCompleteCustomSource.AddRange(New String() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.Combo1.Location = New System.Drawing.Point(290, 101)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(46, 20)
        Me.Combo1.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(142, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "图片排列在名称后第几列"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Option3)
        Me.GroupBox7.Controls.Add(Me.Option2)
        Me.GroupBox7.Controls.Add(Me.Option1)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 89)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(120, 90)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "图片名称"
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Checked = True
        Me.Option3.Location = New System.Drawing.Point(7, 64)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(107, 16)
        Me.Option3.TabIndex = 2
        Me.Option3.TabStop = True
        Me.Option3.Text = "只显示文件名称"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(7, 42)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(107, 16)
        Me.Option2.TabIndex = 1
        Me.Option2.Text = "文件名称及后缀"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(7, 20)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(107, 16)
        Me.Option1.TabIndex = 0
        Me.Option1.Text = "文件名称及路径"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(293, 424)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(386, 403)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(402, 441)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(402, 441)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "批量导入图片"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Option5 As System.Windows.Forms.RadioButton
    Friend WithEvents Option4 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BMP As System.Windows.Forms.RadioButton
    Friend WithEvents PNG As System.Windows.Forms.RadioButton
    Friend WithEvents JPEG As System.Windows.Forms.RadioButton
    Friend WithEvents JPG As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ZhongXiang As System.Windows.Forms.RadioButton
    Friend WithEvents HengXiang As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents NoZimulu As System.Windows.Forms.RadioButton
    Friend WithEvents Zimulu As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PicWidth As System.Windows.Forms.TextBox
    Friend WithEvents PicHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DX As System.Windows.Forms.CheckBox
    Friend WithEvents suo As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
