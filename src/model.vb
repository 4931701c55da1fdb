<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class model
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read from the process environment once, when the form is constructed; Environ returns an
    ''' empty string if the variable is not set.
    ''' </summary>
    Dim user As String = Environ("UserName")
    ''' <summary>
    ''' Declared without a type, so what it holds depends on the project's Option settings.
    ''' </summary>
    Dim UserDomain = Environ("UserDomain")

    ''' <summary>
    ''' InitializeComponent builds every control, so any constructor code that touches controls must
    ''' come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone and only the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(model))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox_column = New System.Windows.Forms.CheckBox()
        Me.TextBox_commentrow = New System.Windows.Forms.TextBox()
        Me.TextBox_fieldrow = New System.Windows.Forms.TextBox()
        Me.Button_Hue = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox_DB = New System.Windows.Forms.ComboBox()
        Me.CheckBox_lower = New System.Windows.Forms.CheckBox()
        Me.CheckBox_upper = New System.Windows.Forms.CheckBox()
        Me.RadioButton_normal = New System.Windows.Forms.RadioButton()
        Me.RadioButton_en = New System.Windows.Forms.RadioButton()
        Me.RadioButton_py = New System.Windows.Forms.RadioButton()
        Me.Button_hivesql = New System.Windows.Forms.Button()
        Me.TextBox_createsql = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_sample = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'CheckBox_column
        '
        Me.CheckBox_column.AutoSize = True
        Me.CheckBox_column.Location = New System.Drawing.Point(452, 180)
        Me.CheckBox_column.Name = "CheckBox_column"
        Me.CheckBox_column.Size = New System.Drawing.Size(96, 16)
        Me.CheckBox_column.TabIndex = 47
        Me.CheckBox_column.Text = "表头是否纵向"
        Me.ToolTip1.SetToolTip(Me.CheckBox_column, "如果你的表结构是纵向的,请选 择")
        Me.CheckBox_column.UseVisualStyleBackColor = True
        '
        'TextBox_commentrow
        '
        Me.TextBox_commentrow.Location = New System.Drawing.Point(511, 214)
        Me.TextBox_commentrow.Name = "TextBox_commentrow"
        Me.TextBox_commentrow.Size = New System.Drawing.Size(36, 21)
        Me.TextBox_commentrow.TabIndex = 46
        Me.TextBox_commentrow.Tag = ""
        Me.TextBox_commentrow.Text = "2"
        Me.TextBox_commentrow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TextBox_commentrow, "备注所在的行或列")
        Me.TextBox_commentrow.WordWrap = False
        '
        'TextBox_fieldrow
        '
        Me.TextBox_fieldrow.Location = New System.Drawing.Point(511, 241)
        Me.TextBox_fieldrow.MaxLength = 20
        Me.TextBox_fieldrow.Name = "TextBox_fieldrow"
        Me.TextBox_fieldrow.Size = New System.Drawing.Size(36, 21)
        Me.TextBox_fieldrow.TabIndex = 45
        Me.TextBox_fieldrow.Tag = ""
        Me.TextBox_fieldrow.Text = "1"
        Me.TextBox_fieldrow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TextBox_fieldrow, "字段所在的行或列")
        Me.TextBox_fieldrow.WordWrap = False
        '
        'Button_Hue
        '
        Me.Button_Hue.Location = New System.Drawing.Point(449, 330)
        Me.Button_Hue.Name = "Button_Hue"
        Me.Button_Hue.Size = New System.Drawing.Size(95, 23)
        Me.Button_Hue.TabIndex = 55
        Me.Button_Hue.Text = "开发者平台"
        Me.ToolTip1.SetToolTip(Me.Button_Hue, "开发者应用平台")
        Me.Button_Hue.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(59, 12)
        Me.Label12.TabIndex = 53
        Me.Label12.Text = "SQL查询区"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(447, 244)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 12)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "字段行/列"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(447, 217)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 12)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "备注行/列"
        '
        'ComboBox_DB
        '
        Me.ComboBox_DB.DisplayMember = "1"
        Me.ComboBox_DB.FormattingEnabled = True
        Me.ComboBox_DB.Items.AddRange(New Object() {"HIVE", "Oracle", "Kudu", "MSSQL", "MYSQL"})
        Me.ComboBox_DB.Location = New System.Drawing.Point(452, 31)
        Me.ComboBox_DB.Name = "ComboBox_DB"
        Me.ComboBox_DB.Size = New System.Drawing.Size(95, 20)
        Me.ComboBox_DB.TabIndex = 50
        Me.ComboBox_DB.Text = "HIVE"
        '
        'CheckBox_lower
        '
        Me.CheckBox_lower.AutoSize = True
        Me.CheckBox_lower.Checked = True
        Me.CheckBox_lower.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_lower.Location = New System.Drawing.Point(452, 146)
        Me.CheckBox_lower.Name = "CheckBox_lower"
        Me.CheckBox_lower.Size = New System.Drawing.Size(84, 16)
        Me.CheckBox_lower.TabIndex = 49
        Me.CheckBox_lower.Text = "语句转小写"
        Me.CheckBox_lower.UseVisualStyleBackColor = True
        '
        'CheckBox_upper
        '
        Me.CheckBox_upper.AutoSize = True
        Me.CheckBox_upper.Location = New System.Drawing.Point(452, 129)
        Me.CheckBox_upper.Name = "CheckBox_upper"
        Me.CheckBox_upper.Size = New System.Drawing.Size(84, 16)
        Me.CheckBox_upper.TabIndex = 48
        Me.CheckBox_upper.Text = "语句转大写"
        Me.CheckBox_upper.UseVisualStyleBackColor = True
        '
        'RadioButton_normal
        '
        Me.RadioButton_normal.AutoSize = True
        Me.RadioButton_normal.Checked = True
        Me.RadioButton_normal.Location = New System.Drawing.Point(452, 102)
        Me.RadioButton_normal.Name = "RadioButton_normal"
        Me.RadioButton_normal.Size = New System.Drawing.Size(83, 16)
        Me.RadioButton_normal.TabIndex = 44
        Me.RadioButton_normal.TabStop = True
        Me.RadioButton_normal.Text = "字段不转化"
        Me.RadioButton_normal.UseVisualStyleBackColor = True
        '
        'RadioButton_en
        '
        Me.RadioButton_en.AutoSize = True
        Me.RadioButton_en.Location = New System.Drawing.Point(452, 80)
        Me.RadioButton_en.Name = "RadioButton_en"
        Me.RadioButton_en.Size = New System.Drawing.Size(95, 16)
        Me.RadioButton_en.TabIndex = 43
        Me.RadioButton_en.Text = "字段中英互转"
        Me.RadioButton_en.UseVisualStyleBackColor = True
        '
        'RadioButton_py
        '
        Me.RadioButton_py.AutoSize = True
        Me.RadioButton_py.Location = New System.Drawing.Point(452, 58)
        Me.RadioButton_py.Name = "RadioButton_py"
        Me.RadioButton_py.Size = New System.Drawing.Size(83, 16)
        Me.RadioButton_py.TabIndex = 42
        Me.RadioButton_py.Text = "字段转拼音"
        Me.RadioButton_py.UseVisualStyleBackColor = True
        '
        'Button_hivesql
        '
        Me.Button_hivesql.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_hivesql.Location = New System.Drawing.Point(449, 301)
        Me.Button_hivesql.Name = "Button_hivesql"
        Me.Button_hivesql.Size = New System.Drawing.Size(95, 23)
        Me.Button_hivesql.TabIndex = 40
        Me.Button_hivesql.Text = "生成建表SQL"
        Me.Button_hivesql.UseVisualStyleBackColor = False
        '
        'TextBox_createsql
        '
        Me.TextBox_createsql.Location = New System.Drawing.Point(12, 23)
        Me.TextBox_createsql.Multiline = True
        Me.TextBox_createsql.Name = "TextBox_createsql"
        Me.TextBox_createsql.Size = New System.Drawing.Size(434, 392)
        Me.TextBox_createsql.TabIndex = 39
        Me.TextBox_createsql.Text = resources.GetString("TextBox_createsql.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(447, 271)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "样例行/列"
        '
        'TextBox_sample
        '
        Me.TextBox_sample.Location = New System.Drawing.Point(511, 268)
        Me.TextBox_sample.MaxLength = 20
        Me.TextBox_sample.Name = "TextBox_sample"
        Me.TextBox_sample.Size = New System.Drawing.Size(36, 21)
        Me.TextBox_sample.TabIndex = 56
        Me.TextBox_sample.Tag = ""
        Me.TextBox_sample.Text = "0"
        Me.TextBox_sample.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TextBox_sample, "字段所在的行或列")
        Me.TextBox_sample.WordWrap = False
        '
        'model
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 419)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox_sample)
        Me.Controls.Add(Me.Button_Hue)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ComboBox_DB)
        Me.Controls.Add(Me.CheckBox_lower)
        Me.Controls.Add(Me.CheckBox_upper)
        Me.Controls.Add(Me.CheckBox_column)
        Me.Controls.Add(Me.TextBox_commentrow)
        Me.Controls.Add(Me.TextBox_fieldrow)
        Me.Controls.Add(Me.RadioButton_normal)
        Me.Controls.Add(Me.RadioButton_en)
        Me.Controls.Add(Me.RadioButton_py)
        Me.Controls.Add(Me.Button_hivesql)
        Me.Controls.Add(Me.TextBox_createsql)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(575, 458)
        Me.MinimumSize = New System.Drawing.Size(575, 458)
        Me.Name = "model"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "建表工具"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' WithEvents is what lets the Handles clause below bind the click handler to Button_hivesql.
    ''' </summary>
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents ComboBox_DB As ComboBox
    Friend WithEvents CheckBox_lower As CheckBox
    Friend WithEvents CheckBox_upper As CheckBox
    Friend WithEvents CheckBox_column As CheckBox
    Friend WithEvents TextBox_commentrow As TextBox
    Friend WithEvents TextBox_fieldrow As TextBox
    Friend WithEvents RadioButton_normal As RadioButton
    Friend WithEvents RadioButton_en As RadioButton
    Friend WithEvents RadioButton_py As RadioButton
    Friend WithEvents Button_hivesql As Button
    Friend WithEvents TextBox_createsql As TextBox
    Friend WithEvents Button_Hue As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox_sample As TextBox

    ''' <summary>
    ''' The radio buttons are checked in order and the first checked one wins. stat 1 means pinyin,
    ''' 2 means translated, and 3 means field names unchanged. 3 is also the fallback when none is
    ''' checked.
    ''' </summary>
    Private Sub Button_hivesql_Click(sender As Object, e As EventArgs) Handles Button_hivesql.Click
        ' stat is settled before the Try, so it is always 1, 2 or 3 whichever branch runs.
        Dim stat As Integer
        If RadioButton_py.Checked Then
            stat = 1
        ElseIf RadioButton_en.Checked Then
            stat = 2
        Else
            stat = 3
        End If
        ' The engine choice compares ComboBox_DB.Text exactly, so typed text such as "hive"
        ' matches no branch and leaves the output box unchanged; HIVE and MYSQL share one
        ' generator.
        Try
            'Hive SQL
            If ComboBox_DB.Text = "HIVE" Or ComboBox_DB.Text = "MYSQL" Then
                ' The field, comment and sample row or column values are passed as raw text and are
                ' converted by the call.
                TextBox_createsql.Text = create_Hive_SQL_from_exl("src_manual.xxx_xxx", TextBox_fieldrow.Text, TextBox_commentrow.Text, stat, TextBox_sample.Text)
                'MSSQL
            ElseIf ComboBox_DB.Text = "MSSQL" Then
                ' Each engine gets its own placeholder table name in its own quoting style, here a
                ' bracketed three-part name.
                TextBox_createsql.Text = create_MSSQL_SQL_from_exl("[Source].[ztmp].[xxx_xxx]", TextBox_fieldrow.Text, TextBox_commentrow.Text, stat, TextBox_sample.Text)
                'Kudu
            ElseIf ComboBox_DB.Text = "Kudu" Then
                ' Kudu output uses a separate generator and a kudu_manual placeholder schema.
                TextBox_createsql.Text = create_Kudu_SQL_from_exl("kudu_manual.xxx_xxx", TextBox_fieldrow.Text, TextBox_commentrow.Text, stat, TextBox_sample.Text)
                'Oracle
            ElseIf ComboBox_DB.Text = "Oracle" Then
                ' The Oracle placeholder name has no bracket or engine prefix.
                TextBox_createsql.Text = create_ORACLE_SQL_from_exl("manual.xxx_xxx", TextBox_fieldrow.Text, TextBox_commentrow.Text, stat, TextBox_sample.Text)

            End If
        Catch ex As Exception
            ' A row or column box that does not hold a number stops here with a message.
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
