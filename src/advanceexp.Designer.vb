<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class advanceexp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox_titlerow = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox_startcol = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox_mlevel = New System.Windows.Forms.TextBox()
        Me.CheckBox_gentime = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox_code = New System.Windows.Forms.ComboBox()
        Me.TextBox_split = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox_head = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox_valuecolumn = New System.Windows.Forms.TextBox()
        Me.TextBox_startrow = New System.Windows.Forms.TextBox()
        Me.Button_savecsv = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox_transform = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Zero = New System.Windows.Forms.CheckBox()
        Me.TextBox_result_label = New System.Windows.Forms.TextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CheckBox_validate = New System.Windows.Forms.CheckBox()
        Me.CheckBox_format_text = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox_endrow = New System.Windows.Forms.TextBox()
        Me.CheckBox_repeat = New System.Windows.Forms.CheckBox()
        Me.Button_reset = New System.Windows.Forms.Button()
        Me.Button_DB = New System.Windows.Forms.Button()
        Me.Button_split = New System.Windows.Forms.Button()
        Me.RadioButton_currentfolder = New System.Windows.Forms.RadioButton()
        Me.RadioButton_desktop = New System.Windows.Forms.RadioButton()
        Me.RadioButton_sheet = New System.Windows.Forms.RadioButton()
        Me.RadioButton_share = New System.Windows.Forms.RadioButton()
        Me.Button_setkey = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(172, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 18)
        Me.Label8.TabIndex = 78
        Me.Label8.Text = "标题所在行"
        '
        'TextBox_titlerow
        '
        Me.TextBox_titlerow.ForeColor = System.Drawing.Color.Black
        Me.TextBox_titlerow.Location = New System.Drawing.Point(257, 58)
        Me.TextBox_titlerow.Name = "TextBox_titlerow"
        Me.TextBox_titlerow.Size = New System.Drawing.Size(34, 21)
        Me.TextBox_titlerow.TabIndex = 77
        Me.TextBox_titlerow.Text = "1"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(12, 175)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 18)
        Me.Label7.TabIndex = 76
        Me.Label7.Text = "数据起始列"
        '
        'TextBox_startcol
        '
        Me.TextBox_startcol.ForeColor = System.Drawing.Color.Black
        Me.TextBox_startcol.Location = New System.Drawing.Point(96, 172)
        Me.TextBox_startcol.Name = "TextBox_startcol"
        Me.TextBox_startcol.Size = New System.Drawing.Size(36, 21)
        Me.TextBox_startcol.TabIndex = 75
        Me.TextBox_startcol.Text = "1"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(11, 119)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 15)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "度量值起始列"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(172, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 18)
        Me.Label5.TabIndex = 73
        Me.Label5.Text = "列转行标题数"
        '
        'TextBox_mlevel
        '
        Me.TextBox_mlevel.Enabled = False
        Me.TextBox_mlevel.ForeColor = System.Drawing.Color.Black
        Me.TextBox_mlevel.Location = New System.Drawing.Point(257, 113)
        Me.TextBox_mlevel.Name = "TextBox_mlevel"
        Me.TextBox_mlevel.Size = New System.Drawing.Size(35, 21)
        Me.TextBox_mlevel.TabIndex = 72
        Me.TextBox_mlevel.Text = "1"
        '
        'CheckBox_gentime
        '
        Me.CheckBox_gentime.AutoSize = True
        Me.CheckBox_gentime.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_gentime.Location = New System.Drawing.Point(6, 280)
        Me.CheckBox_gentime.Name = "CheckBox_gentime"
        Me.CheckBox_gentime.Size = New System.Drawing.Size(84, 16)
        Me.CheckBox_gentime.TabIndex = 71
        Me.CheckBox_gentime.Text = "带导出时间"
        Me.CheckBox_gentime.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(172, 202)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 18)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "文本编码"
        '
        'ComboBox_code
        '
        Me.ComboBox_code.DisplayMember = "1"
        Me.ComboBox_code.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_code.FormattingEnabled = True
        Me.ComboBox_code.Items.AddRange(New Object() {"utf-8", "unicode", "ANSI"})
        Me.ComboBox_code.Location = New System.Drawing.Point(239, 199)
        Me.ComboBox_code.Name = "ComboBox_code"
        Me.ComboBox_code.Size = New System.Drawing.Size(70, 20)
        Me.ComboBox_code.TabIndex = 69
        Me.ComboBox_code.Text = "utf-8"
        '
        'TextBox_split
        '
        Me.TextBox_split.ForeColor = System.Drawing.Color.Black
        Me.TextBox_split.Location = New System.Drawing.Point(96, 199)
        Me.TextBox_split.Name = "TextBox_split"
        Me.TextBox_split.Size = New System.Drawing.Size(36, 21)
        Me.TextBox_split.TabIndex = 68
        Me.TextBox_split.Text = ","
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(13, 202)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 18)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "字段分隔符"
        '
        'CheckBox_head
        '
        Me.CheckBox_head.AutoSize = True
        Me.CheckBox_head.Checked = True
        Me.CheckBox_head.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_head.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_head.Location = New System.Drawing.Point(96, 234)
        Me.CheckBox_head.Name = "CheckBox_head"
        Me.CheckBox_head.Size = New System.Drawing.Size(60, 16)
        Me.CheckBox_head.TabIndex = 65
        Me.CheckBox_head.Text = "带标题"
        Me.CheckBox_head.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 18)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "数据起始行"
        '
        'TextBox_valuecolumn
        '
        Me.TextBox_valuecolumn.Enabled = False
        Me.TextBox_valuecolumn.ForeColor = System.Drawing.Color.Black
        Me.TextBox_valuecolumn.Location = New System.Drawing.Point(95, 113)
        Me.TextBox_valuecolumn.Name = "TextBox_valuecolumn"
        Me.TextBox_valuecolumn.Size = New System.Drawing.Size(36, 21)
        Me.TextBox_valuecolumn.TabIndex = 63
        Me.TextBox_valuecolumn.Text = "0"
        '
        'TextBox_startrow
        '
        Me.TextBox_startrow.ForeColor = System.Drawing.Color.Black
        Me.TextBox_startrow.Location = New System.Drawing.Point(96, 58)
        Me.TextBox_startrow.Name = "TextBox_startrow"
        Me.TextBox_startrow.Size = New System.Drawing.Size(35, 21)
        Me.TextBox_startrow.TabIndex = 62
        Me.TextBox_startrow.Text = "2"
        '
        'Button_savecsv
        '
        Me.Button_savecsv.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button_savecsv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_savecsv.Location = New System.Drawing.Point(183, 273)
        Me.Button_savecsv.Name = "Button_savecsv"
        Me.Button_savecsv.Size = New System.Drawing.Size(124, 24)
        Me.Button_savecsv.TabIndex = 61
        Me.Button_savecsv.Text = "开始导出"
        Me.Button_savecsv.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(303, 18)
        Me.Label1.TabIndex = 79
        Me.Label1.Text = ">>双击编辑框获取所选单元格行列或手动填写"
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(11, 148)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(220, 18)
        Me.Label10.TabIndex = 81
        Me.Label10.Text = ">>其它设定,用于增量或个性化需求"
        '
        'CheckBox_transform
        '
        Me.CheckBox_transform.AutoSize = True
        Me.CheckBox_transform.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_transform.Location = New System.Drawing.Point(15, 91)
        Me.CheckBox_transform.Name = "CheckBox_transform"
        Me.CheckBox_transform.Size = New System.Drawing.Size(198, 16)
        Me.CheckBox_transform.TabIndex = 82
        Me.CheckBox_transform.Text = "开启列转行,度量值指有数值的列"
        Me.CheckBox_transform.UseVisualStyleBackColor = True
        '
        'CheckBox_Zero
        '
        Me.CheckBox_Zero.AutoSize = True
        Me.CheckBox_Zero.Checked = True
        Me.CheckBox_Zero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Zero.Enabled = False
        Me.CheckBox_Zero.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_Zero.Location = New System.Drawing.Point(7, 236)
        Me.CheckBox_Zero.Name = "CheckBox_Zero"
        Me.CheckBox_Zero.Size = New System.Drawing.Size(78, 16)
        Me.CheckBox_Zero.TabIndex = 83
        Me.CheckBox_Zero.Text = "保留数值0"
        Me.CheckBox_Zero.UseVisualStyleBackColor = True
        '
        'TextBox_result_label
        '
        Me.TextBox_result_label.BackColor = System.Drawing.SystemColors.Menu
        Me.TextBox_result_label.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_result_label.Font = New System.Drawing.Font("微软雅黑", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox_result_label.ForeColor = System.Drawing.Color.Brown
        Me.TextBox_result_label.Location = New System.Drawing.Point(7, 303)
        Me.TextBox_result_label.Multiline = True
        Me.TextBox_result_label.Name = "TextBox_result_label"
        Me.TextBox_result_label.ReadOnly = True
        Me.TextBox_result_label.Size = New System.Drawing.Size(302, 38)
        Me.TextBox_result_label.TabIndex = 84
        Me.TextBox_result_label.Text = "欢迎使用智慧数据导出工具,助你提升效率与数据质量" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Powerby vendor.example"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(5, 338)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(302, 10)
        Me.ProgressBar1.TabIndex = 85
        Me.ProgressBar1.Visible = False
        '
        'CheckBox_validate
        '
        Me.CheckBox_validate.AutoSize = True
        Me.CheckBox_validate.Checked = True
        Me.CheckBox_validate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_validate.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_validate.Location = New System.Drawing.Point(96, 278)
        Me.CheckBox_validate.Name = "CheckBox_validate"
        Me.CheckBox_validate.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_validate.TabIndex = 86
        Me.CheckBox_validate.Text = "数据校验"
        Me.CheckBox_validate.UseVisualStyleBackColor = True
        '
        'CheckBox_format_text
        '
        Me.CheckBox_format_text.AutoSize = True
        Me.CheckBox_format_text.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_format_text.Location = New System.Drawing.Point(6, 258)
        Me.CheckBox_format_text.Name = "CheckBox_format_text"
        Me.CheckBox_format_text.Size = New System.Drawing.Size(84, 16)
        Me.CheckBox_format_text.TabIndex = 87
        Me.CheckBox_format_text.Text = "导出显示值"
        Me.CheckBox_format_text.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(172, 175)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 18)
        Me.Label11.TabIndex = 89
        Me.Label11.Text = "数据结束行"
        '
        'TextBox_endrow
        '
        Me.TextBox_endrow.ForeColor = System.Drawing.Color.Black
        Me.TextBox_endrow.Location = New System.Drawing.Point(257, 172)
        Me.TextBox_endrow.Name = "TextBox_endrow"
        Me.TextBox_endrow.Size = New System.Drawing.Size(50, 21)
        Me.TextBox_endrow.TabIndex = 88
        Me.TextBox_endrow.Text = "0"
        '
        'CheckBox_repeat
        '
        Me.CheckBox_repeat.AutoSize = True
        Me.CheckBox_repeat.Checked = True
        Me.CheckBox_repeat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_repeat.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_repeat.Location = New System.Drawing.Point(96, 256)
        Me.CheckBox_repeat.Name = "CheckBox_repeat"
        Me.CheckBox_repeat.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_repeat.TabIndex = 90
        Me.CheckBox_repeat.Text = "去重校验"
        Me.CheckBox_repeat.UseVisualStyleBackColor = True
        '
        'Button_reset
        '
        Me.Button_reset.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button_reset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_reset.Location = New System.Drawing.Point(15, 6)
        Me.Button_reset.Name = "Button_reset"
        Me.Button_reset.Size = New System.Drawing.Size(75, 20)
        Me.Button_reset.TabIndex = 91
        Me.Button_reset.Text = "重置设定"
        Me.Button_reset.UseVisualStyleBackColor = False
        '
        'Button_DB
        '
        Me.Button_DB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button_DB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_DB.Location = New System.Drawing.Point(197, 6)
        Me.Button_DB.Name = "Button_DB"
        Me.Button_DB.Size = New System.Drawing.Size(56, 20)
        Me.Button_DB.TabIndex = 92
        Me.Button_DB.Text = "DB下载"
        Me.Button_DB.UseVisualStyleBackColor = False
        '
        'Button_split
        '
        Me.Button_split.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button_split.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_split.Location = New System.Drawing.Point(257, 6)
        Me.Button_split.Name = "Button_split"
        Me.Button_split.Size = New System.Drawing.Size(50, 20)
        Me.Button_split.TabIndex = 93
        Me.Button_split.Text = "拆分"
        Me.Button_split.UseVisualStyleBackColor = False
        '
        'RadioButton_currentfolder
        '
        Me.RadioButton_currentfolder.AutoSize = True
        Me.RadioButton_currentfolder.Checked = True
        Me.RadioButton_currentfolder.Location = New System.Drawing.Point(183, 233)
        Me.RadioButton_currentfolder.Name = "RadioButton_currentfolder"
        Me.RadioButton_currentfolder.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton_currentfolder.TabIndex = 95
        Me.RadioButton_currentfolder.TabStop = True
        Me.RadioButton_currentfolder.Text = "到文件"
        Me.RadioButton_currentfolder.UseVisualStyleBackColor = True
        '
        'RadioButton_desktop
        '
        Me.RadioButton_desktop.AutoSize = True
        Me.RadioButton_desktop.Location = New System.Drawing.Point(248, 232)
        Me.RadioButton_desktop.Name = "RadioButton_desktop"
        Me.RadioButton_desktop.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton_desktop.TabIndex = 96
        Me.RadioButton_desktop.Text = "到桌面"
        Me.RadioButton_desktop.UseVisualStyleBackColor = True
        '
        'RadioButton_sheet
        '
        Me.RadioButton_sheet.AutoSize = True
        Me.RadioButton_sheet.Location = New System.Drawing.Point(183, 253)
        Me.RadioButton_sheet.Name = "RadioButton_sheet"
        Me.RadioButton_sheet.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton_sheet.TabIndex = 97
        Me.RadioButton_sheet.Text = "到表格"
        Me.RadioButton_sheet.UseVisualStyleBackColor = True
        '
        'RadioButton_share
        '
        Me.RadioButton_share.AutoSize = True
        Me.RadioButton_share.Location = New System.Drawing.Point(248, 254)
        Me.RadioButton_share.Name = "RadioButton_share"
        Me.RadioButton_share.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton_share.TabIndex = 98
        Me.RadioButton_share.Text = "到共享"
        Me.RadioButton_share.UseVisualStyleBackColor = True
        '
        'Button_setkey
        '
        Me.Button_setkey.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button_setkey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_setkey.Location = New System.Drawing.Point(95, 6)
        Me.Button_setkey.Name = "Button_setkey"
        Me.Button_setkey.Size = New System.Drawing.Size(61, 20)
        Me.Button_setkey.TabIndex = 99
        Me.Button_setkey.Text = "设定KEY"
        Me.Button_setkey.UseVisualStyleBackColor = False
        '
        'advanceexp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(316, 353)
        Me.Controls.Add(Me.Button_setkey)
        Me.Controls.Add(Me.RadioButton_share)
        Me.Controls.Add(Me.RadioButton_sheet)
        Me.Controls.Add(Me.RadioButton_desktop)
        Me.Controls.Add(Me.RadioButton_currentfolder)
        Me.Controls.Add(Me.Button_split)
        Me.Controls.Add(Me.Button_DB)
        Me.Controls.Add(Me.Button_reset)
        Me.Controls.Add(Me.CheckBox_repeat)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TextBox_endrow)
        Me.Controls.Add(Me.CheckBox_format_text)
        Me.Controls.Add(Me.CheckBox_validate)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TextBox_result_label)
        Me.Controls.Add(Me.CheckBox_Zero)
        Me.Controls.Add(Me.CheckBox_transform)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox_titlerow)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox_startcol)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox_mlevel)
        Me.Controls.Add(Me.CheckBox_gentime)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ComboBox_code)
        Me.Controls.Add(Me.TextBox_split)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckBox_head)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox_valuecolumn)
        Me.Controls.Add(Me.TextBox_startrow)
        Me.Controls.Add(Me.Button_savecsv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "advanceexp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "高级数据导出"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label8 As Label
    Friend WithEvents TextBox_titlerow As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox_startcol As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TextBox_mlevel As TextBox
    Friend WithEvents CheckBox_gentime As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents ComboBox_code As ComboBox
    Friend WithEvents TextBox_split As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents CheckBox_head As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBox_valuecolumn As TextBox
    Friend WithEvents TextBox_startrow As TextBox
    Friend WithEvents Button_savecsv As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents CheckBox_transform As CheckBox
    Friend WithEvents CheckBox_Zero As CheckBox
    Friend WithEvents TextBox_result_label As TextBox
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents CheckBox_validate As CheckBox
    Friend WithEvents CheckBox_format_text As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TextBox_endrow As TextBox
    Friend WithEvents CheckBox_repeat As CheckBox
    Friend WithEvents Button_reset As Button
    Friend WithEvents Button_DB As Button
    Friend WithEvents Button_split As Button
    Friend WithEvents RadioButton_currentfolder As RadioButton
    Friend WithEvents RadioButton_desktop As RadioButton
    Friend WithEvents RadioButton_sheet As RadioButton
    Friend WithEvents RadioButton_share As RadioButton
    Friend WithEvents Button_setkey As Button
End Class
