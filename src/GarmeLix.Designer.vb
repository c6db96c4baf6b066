<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GarmeLix
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないで下さい。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label_PortName = New System.Windows.Forms.Label
        Me.Button_Start = New System.Windows.Forms.Button
        Me.Combo_Port = New System.Windows.Forms.ComboBox
        Me.Timer_Start = New System.Windows.Forms.Timer(Me.components)
        Me.Check_Manual = New System.Windows.Forms.CheckBox
        Me.Check_Auto = New System.Windows.Forms.CheckBox
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Background_Count = New System.ComponentModel.BackgroundWorker
        Me.Radio_off1 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Radio_off2 = New System.Windows.Forms.RadioButton
        Me.Radio_on2 = New System.Windows.Forms.RadioButton
        Me.Track_2CH = New System.Windows.Forms.TrackBar
        Me.Numeric_2CH = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Combo_2CH = New System.Windows.Forms.ComboBox
        Me.Radio_on1 = New System.Windows.Forms.RadioButton
        Me.Track_1CH = New System.Windows.Forms.TrackBar
        Me.Numeric_1CH = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Combo_1CH = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Menu_Debug = New System.Windows.Forms.MenuStrip
        Me.Tool_Debug = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Test1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Test2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_TestEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Ver = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer_Test = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.GroupBox2.SuspendLayout()
        CType(Me.Track_2CH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Numeric_2CH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Track_1CH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Numeric_1CH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Menu_Debug.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 124)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 15)
        Me.Label1.TabIndex = 165
        '
        'Label_PortName
        '
        Me.Label_PortName.AutoSize = True
        Me.Label_PortName.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_PortName.Location = New System.Drawing.Point(9, 48)
        Me.Label_PortName.Name = "Label_PortName"
        Me.Label_PortName.Size = New System.Drawing.Size(71, 15)
        Me.Label_PortName.TabIndex = 163
        Me.Label_PortName.Text = "ポート名"
        '
        'Button_Start
        '
        Me.Button_Start.Enabled = False
        Me.Button_Start.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Start.Location = New System.Drawing.Point(242, 84)
        Me.Button_Start.Name = "Button_Start"
        Me.Button_Start.Size = New System.Drawing.Size(80, 30)
        Me.Button_Start.TabIndex = 164
        Me.Button_Start.Text = "通信開始"
        Me.Button_Start.UseVisualStyleBackColor = True
        '
        'Combo_Port
        '
        Me.Combo_Port.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo_Port.FormattingEnabled = True
        Me.Combo_Port.Location = New System.Drawing.Point(85, 45)
        Me.Combo_Port.Name = "Combo_Port"
        Me.Combo_Port.Size = New System.Drawing.Size(243, 23)
        Me.Combo_Port.TabIndex = 162
        '
        'Timer_Start
        '
        '
        'Check_Manual
        '
        Me.Check_Manual.AutoSize = True
        Me.Check_Manual.Location = New System.Drawing.Point(112, 94)
        Me.Check_Manual.Name = "Check_Manual"
        Me.Check_Manual.Size = New System.Drawing.Size(72, 16)
        Me.Check_Manual.TabIndex = 169
        Me.Check_Manual.Text = "手動検出"
        Me.Check_Manual.UseVisualStyleBackColor = True
        '
        'Check_Auto
        '
        Me.Check_Auto.AutoSize = True
        Me.Check_Auto.Location = New System.Drawing.Point(15, 94)
        Me.Check_Auto.Name = "Check_Auto"
        Me.Check_Auto.Size = New System.Drawing.Size(72, 16)
        Me.Check_Auto.TabIndex = 168
        Me.Check_Auto.Text = "自動検出"
        Me.Check_Auto.UseVisualStyleBackColor = True
        '
        'Button_Close
        '
        Me.Button_Close.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Close.Location = New System.Drawing.Point(246, 422)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(87, 35)
        Me.Button_Close.TabIndex = 166
        Me.Button_Close.Text = "閉じる"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'Background_Count
        '
        '
        'Radio_off1
        '
        Me.Radio_off1.AutoSize = True
        Me.Radio_off1.Checked = True
        Me.Radio_off1.Enabled = False
        Me.Radio_off1.Location = New System.Drawing.Point(185, 20)
        Me.Radio_off1.Name = "Radio_off1"
        Me.Radio_off1.Size = New System.Drawing.Size(73, 19)
        Me.Radio_off1.TabIndex = 12
        Me.Radio_off1.TabStop = True
        Me.Radio_off1.Text = "ＯＦＦ"
        Me.Radio_off1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Radio_off2)
        Me.GroupBox2.Controls.Add(Me.Radio_on2)
        Me.GroupBox2.Controls.Add(Me.Track_2CH)
        Me.GroupBox2.Controls.Add(Me.Numeric_2CH)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Combo_2CH)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 288)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(325, 125)
        Me.GroupBox2.TabIndex = 161
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2CH"
        '
        'Radio_off2
        '
        Me.Radio_off2.AutoSize = True
        Me.Radio_off2.Checked = True
        Me.Radio_off2.Enabled = False
        Me.Radio_off2.Location = New System.Drawing.Point(185, 20)
        Me.Radio_off2.Name = "Radio_off2"
        Me.Radio_off2.Size = New System.Drawing.Size(73, 19)
        Me.Radio_off2.TabIndex = 12
        Me.Radio_off2.TabStop = True
        Me.Radio_off2.Text = "ＯＦＦ"
        Me.Radio_off2.UseVisualStyleBackColor = True
        '
        'Radio_on2
        '
        Me.Radio_on2.AutoSize = True
        Me.Radio_on2.Enabled = False
        Me.Radio_on2.Location = New System.Drawing.Point(50, 20)
        Me.Radio_on2.Name = "Radio_on2"
        Me.Radio_on2.Size = New System.Drawing.Size(57, 19)
        Me.Radio_on2.TabIndex = 11
        Me.Radio_on2.Text = "ＯＮ"
        Me.Radio_on2.UseVisualStyleBackColor = True
        '
        'Track_2CH
        '
        Me.Track_2CH.Enabled = False
        Me.Track_2CH.Location = New System.Drawing.Point(10, 78)
        Me.Track_2CH.Maximum = 255
        Me.Track_2CH.Name = "Track_2CH"
        Me.Track_2CH.Size = New System.Drawing.Size(310, 45)
        Me.Track_2CH.TabIndex = 10
        '
        'Numeric_2CH
        '
        Me.Numeric_2CH.Enabled = False
        Me.Numeric_2CH.InterceptArrowKeys = False
        Me.Numeric_2CH.Location = New System.Drawing.Point(150, 50)
        Me.Numeric_2CH.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Numeric_2CH.Name = "Numeric_2CH"
        Me.Numeric_2CH.ReadOnly = True
        Me.Numeric_2CH.Size = New System.Drawing.Size(55, 22)
        Me.Numeric_2CH.TabIndex = 9
        Me.Numeric_2CH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(50, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "調光量"
        '
        'Combo_2CH
        '
        Me.Combo_2CH.FormattingEnabled = True
        Me.Combo_2CH.Items.AddRange(New Object() {"常時点灯", "ストロボ発光", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.Combo_2CH.Location = New System.Drawing.Point(89, 126)
        Me.Combo_2CH.Name = "Combo_2CH"
        Me.Combo_2CH.Size = New System.Drawing.Size(94, 23)
        Me.Combo_2CH.TabIndex = 8
        Me.Combo_2CH.Visible = False
        '
        'Radio_on1
        '
        Me.Radio_on1.AutoSize = True
        Me.Radio_on1.Enabled = False
        Me.Radio_on1.Location = New System.Drawing.Point(50, 20)
        Me.Radio_on1.Name = "Radio_on1"
        Me.Radio_on1.Size = New System.Drawing.Size(57, 19)
        Me.Radio_on1.TabIndex = 11
        Me.Radio_on1.Text = "ＯＮ"
        Me.Radio_on1.UseVisualStyleBackColor = True
        '
        'Track_1CH
        '
        Me.Track_1CH.Enabled = False
        Me.Track_1CH.Location = New System.Drawing.Point(10, 78)
        Me.Track_1CH.Maximum = 255
        Me.Track_1CH.Name = "Track_1CH"
        Me.Track_1CH.Size = New System.Drawing.Size(310, 45)
        Me.Track_1CH.TabIndex = 10
        '
        'Numeric_1CH
        '
        Me.Numeric_1CH.Enabled = False
        Me.Numeric_1CH.InterceptArrowKeys = False
        Me.Numeric_1CH.Location = New System.Drawing.Point(150, 50)
        Me.Numeric_1CH.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Numeric_1CH.Name = "Numeric_1CH"
        Me.Numeric_1CH.ReadOnly = True
        Me.Numeric_1CH.Size = New System.Drawing.Size(55, 22)
        Me.Numeric_1CH.TabIndex = 9
        Me.Numeric_1CH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "調光量"
        '
        'Combo_1CH
        '
        Me.Combo_1CH.FormattingEnabled = True
        Me.Combo_1CH.Items.AddRange(New Object() {"常時点灯", "ストロボ発光", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.Combo_1CH.Location = New System.Drawing.Point(65, 130)
        Me.Combo_1CH.Name = "Combo_1CH"
        Me.Combo_1CH.Size = New System.Drawing.Size(94, 23)
        Me.Combo_1CH.TabIndex = 8
        Me.Combo_1CH.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Radio_off1)
        Me.GroupBox1.Controls.Add(Me.Radio_on1)
        Me.GroupBox1.Controls.Add(Me.Track_1CH)
        Me.GroupBox1.Controls.Add(Me.Numeric_1CH)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Combo_1CH)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 155)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(325, 125)
        Me.GroupBox1.TabIndex = 160
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1CH"
        '
        'Menu_Debug
        '
        Me.Menu_Debug.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tool_Debug})
        Me.Menu_Debug.Location = New System.Drawing.Point(0, 0)
        Me.Menu_Debug.Name = "Menu_Debug"
        Me.Menu_Debug.Size = New System.Drawing.Size(344, 26)
        Me.Menu_Debug.TabIndex = 171
        Me.Menu_Debug.Text = "MenuStrip1"
        '
        'Tool_Debug
        '
        Me.Tool_Debug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Test1, Me.Menu_Test2, Me.Menu_TestEnd, Me.ToolStripSeparator1, Me.Menu_Ver})
        Me.Tool_Debug.Enabled = False
        Me.Tool_Debug.Name = "Tool_Debug"
        Me.Tool_Debug.Size = New System.Drawing.Size(68, 22)
        Me.Tool_Debug.Text = "デバッグ"
        '
        'Menu_Test1
        '
        Me.Menu_Test1.Name = "Menu_Test1"
        Me.Menu_Test1.Size = New System.Drawing.Size(198, 22)
        Me.Menu_Test1.Text = "テストモード1(00-FF)"
        '
        'Menu_Test2
        '
        Me.Menu_Test2.Name = "Menu_Test2"
        Me.Menu_Test2.Size = New System.Drawing.Size(198, 22)
        Me.Menu_Test2.Text = "テストモード2(FF-00)"
        '
        'Menu_TestEnd
        '
        Me.Menu_TestEnd.Name = "Menu_TestEnd"
        Me.Menu_TestEnd.Size = New System.Drawing.Size(198, 22)
        Me.Menu_TestEnd.Text = "テストモード終了"
        '
        'Menu_Ver
        '
        Me.Menu_Ver.Name = "Menu_Ver"
        Me.Menu_Ver.Size = New System.Drawing.Size(198, 22)
        Me.Menu_Ver.Text = "バージョンチェック"
        '
        'Timer_Test
        '
        Me.Timer_Test.Interval = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 429)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 15)
        Me.Label4.TabIndex = 172
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(195, 6)
        '
        'GarmeLix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 462)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label_PortName)
        Me.Controls.Add(Me.Button_Start)
        Me.Controls.Add(Me.Combo_Port)
        Me.Controls.Add(Me.Check_Manual)
        Me.Controls.Add(Me.Check_Auto)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Menu_Debug)
        Me.MainMenuStrip = Me.Menu_Debug
        Me.Name = "GarmeLix"
        Me.Text = "GarmeLix 1.12.6"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.Track_2CH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Numeric_2CH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Track_1CH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Numeric_1CH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Menu_Debug.ResumeLayout(False)
        Me.Menu_Debug.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label_PortName As System.Windows.Forms.Label
    Friend WithEvents Button_Start As System.Windows.Forms.Button
    Friend WithEvents Combo_Port As System.Windows.Forms.ComboBox
    Friend WithEvents Timer_Start As System.Windows.Forms.Timer
    Friend WithEvents Check_Manual As System.Windows.Forms.CheckBox
    Friend WithEvents Check_Auto As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Background_Count As System.ComponentModel.BackgroundWorker
    Public WithEvents Radio_off1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Radio_off2 As System.Windows.Forms.RadioButton
    Public WithEvents Radio_on2 As System.Windows.Forms.RadioButton
    Public WithEvents Track_2CH As System.Windows.Forms.TrackBar
    Public WithEvents Numeric_2CH As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Combo_2CH As System.Windows.Forms.ComboBox
    Public WithEvents Radio_on1 As System.Windows.Forms.RadioButton
    Public WithEvents Track_1CH As System.Windows.Forms.TrackBar
    Public WithEvents Numeric_1CH As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Combo_1CH As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Menu_Debug As System.Windows.Forms.MenuStrip
    Friend WithEvents Tool_Debug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Test1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Ver As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer_Test As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Menu_Test2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_TestEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

End Class
