<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.RS232CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BaudRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BPS_600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BPS_1200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BPS_2400 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BPS_4800 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BPS_9600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BPS_19200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PARITY_EVEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.PARITY_ODD = New System.Windows.Forms.ToolStripMenuItem()
        Me.PARITY_NONE = New System.Windows.Forms.ToolStripMenuItem()
        Me.LengthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LENGTH_7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LENGTH_8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComboBox_Com = New System.Windows.Forms.ComboBox()
        Me.Button_Start = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RadioButton_YMD = New System.Windows.Forms.RadioButton()
        Me.RadioButton_MDY = New System.Windows.Forms.RadioButton()
        Me.RadioButton_DMY = New System.Windows.Forms.RadioButton()
        Me.TextBox_ID = New System.Windows.Forms.TextBox()
        Me.TextBox_Date = New System.Windows.Forms.TextBox()
        Me.Button_Change = New System.Windows.Forms.Button()
        Me.Button_Undo = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TextBox_Time = New System.Windows.Forms.TextBox()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Label_TN = New System.Windows.Forms.Label()
        Me.Label_SN = New System.Windows.Forms.Label()
        Me.Timer_Timeout = New System.Windows.Forms.Timer(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button_AutoSetting = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label_Process = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TabControl_Mode = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label_ST = New System.Windows.Forms.Label()
        Me.Label_TR = New System.Windows.Forms.Label()
        Me.Button_Enter = New System.Windows.Forms.Button()
        Me.Label_Response = New System.Windows.Forms.Label()
        Me.Button_Wstop = New System.Windows.Forms.Button()
        Me.Label_Weighing = New System.Windows.Forms.Label()
        Me.Button_Wstart = New System.Windows.Forms.Button()
        Me.Button_Calout = New System.Windows.Forms.Button()
        Me.Button_Range = New System.Windows.Forms.Button()
        Me.Button_Mode = New System.Windows.Forms.Button()
        Me.Button_Calin = New System.Windows.Forms.Button()
        Me.Button_Rezero = New System.Windows.Forms.Button()
        Me.PictureBox_Frame = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Timer_Monitor = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Blink = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl_Mode.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox_Frame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RS232CToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(754, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Tag = ""
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'RS232CToolStripMenuItem
        '
        Me.RS232CToolStripMenuItem.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.RS232CToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BaudRateToolStripMenuItem, Me.ParityToolStripMenuItem, Me.LengthToolStripMenuItem})
        Me.RS232CToolStripMenuItem.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.RS232CToolStripMenuItem.Name = "RS232CToolStripMenuItem"
        Me.RS232CToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.RS232CToolStripMenuItem.Text = "RS-232C"
        '
        'BaudRateToolStripMenuItem
        '
        Me.BaudRateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BPS_600, Me.BPS_1200, Me.BPS_2400, Me.BPS_4800, Me.BPS_9600, Me.BPS_19200})
        Me.BaudRateToolStripMenuItem.Name = "BaudRateToolStripMenuItem"
        Me.BaudRateToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.BaudRateToolStripMenuItem.Text = "Baud Rate"
        '
        'BPS_600
        '
        Me.BPS_600.CheckOnClick = True
        Me.BPS_600.Name = "BPS_600"
        Me.BPS_600.Size = New System.Drawing.Size(116, 22)
        Me.BPS_600.Text = "600"
        '
        'BPS_1200
        '
        Me.BPS_1200.CheckOnClick = True
        Me.BPS_1200.Name = "BPS_1200"
        Me.BPS_1200.Size = New System.Drawing.Size(116, 22)
        Me.BPS_1200.Text = "1200"
        '
        'BPS_2400
        '
        Me.BPS_2400.Checked = True
        Me.BPS_2400.CheckOnClick = True
        Me.BPS_2400.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BPS_2400.Name = "BPS_2400"
        Me.BPS_2400.Size = New System.Drawing.Size(116, 22)
        Me.BPS_2400.Text = "2400"
        '
        'BPS_4800
        '
        Me.BPS_4800.CheckOnClick = True
        Me.BPS_4800.Name = "BPS_4800"
        Me.BPS_4800.Size = New System.Drawing.Size(116, 22)
        Me.BPS_4800.Text = "4800"
        '
        'BPS_9600
        '
        Me.BPS_9600.CheckOnClick = True
        Me.BPS_9600.Name = "BPS_9600"
        Me.BPS_9600.Size = New System.Drawing.Size(116, 22)
        Me.BPS_9600.Text = "9600"
        '
        'BPS_19200
        '
        Me.BPS_19200.CheckOnClick = True
        Me.BPS_19200.Name = "BPS_19200"
        Me.BPS_19200.Size = New System.Drawing.Size(116, 22)
        Me.BPS_19200.Text = "19200"
        '
        'ParityToolStripMenuItem
        '
        Me.ParityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PARITY_EVEN, Me.PARITY_ODD, Me.PARITY_NONE})
        Me.ParityToolStripMenuItem.Name = "ParityToolStripMenuItem"
        Me.ParityToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ParityToolStripMenuItem.Text = "Parity"
        '
        'PARITY_EVEN
        '
        Me.PARITY_EVEN.Checked = True
        Me.PARITY_EVEN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PARITY_EVEN.Name = "PARITY_EVEN"
        Me.PARITY_EVEN.Size = New System.Drawing.Size(108, 22)
        Me.PARITY_EVEN.Text = "Even"
        '
        'PARITY_ODD
        '
        Me.PARITY_ODD.Name = "PARITY_ODD"
        Me.PARITY_ODD.Size = New System.Drawing.Size(108, 22)
        Me.PARITY_ODD.Text = "Odd"
        '
        'PARITY_NONE
        '
        Me.PARITY_NONE.Name = "PARITY_NONE"
        Me.PARITY_NONE.Size = New System.Drawing.Size(108, 22)
        Me.PARITY_NONE.Text = "None"
        '
        'LengthToolStripMenuItem
        '
        Me.LengthToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LENGTH_7, Me.LENGTH_8})
        Me.LengthToolStripMenuItem.Name = "LengthToolStripMenuItem"
        Me.LengthToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.LengthToolStripMenuItem.Text = "Length"
        '
        'LENGTH_7
        '
        Me.LENGTH_7.Checked = True
        Me.LENGTH_7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LENGTH_7.Name = "LENGTH_7"
        Me.LENGTH_7.Size = New System.Drawing.Size(84, 22)
        Me.LENGTH_7.Text = "7"
        '
        'LENGTH_8
        '
        Me.LENGTH_8.Name = "LENGTH_8"
        Me.LENGTH_8.Size = New System.Drawing.Size(84, 22)
        Me.LENGTH_8.Text = "8"
        '
        'ComboBox_Com
        '
        Me.ComboBox_Com.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Com.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Com.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_Com.ItemHeight = 16
        Me.ComboBox_Com.Location = New System.Drawing.Point(57, 28)
        Me.ComboBox_Com.Name = "ComboBox_Com"
        Me.ComboBox_Com.Size = New System.Drawing.Size(253, 24)
        Me.ComboBox_Com.TabIndex = 1
        '
        'Button_Start
        '
        Me.Button_Start.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Start.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Start.Location = New System.Drawing.Point(30, 15)
        Me.Button_Start.Name = "Button_Start"
        Me.Button_Start.Size = New System.Drawing.Size(100, 30)
        Me.Button_Start.TabIndex = 2
        Me.Button_Start.Text = "Start"
        Me.Button_Start.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(11, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Port"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label2.Location = New System.Drawing.Point(27, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Model"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label3.Location = New System.Drawing.Point(267, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "S/N"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label4.Location = New System.Drawing.Point(494, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "ID"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label5.Location = New System.Drawing.Point(27, 95)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Date"
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label6.Location = New System.Drawing.Point(267, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Time"
        Me.Label6.Visible = False
        '
        'RadioButton_YMD
        '
        Me.RadioButton_YMD.AutoSize = True
        Me.RadioButton_YMD.Checked = True
        Me.RadioButton_YMD.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.RadioButton_YMD.Location = New System.Drawing.Point(497, 96)
        Me.RadioButton_YMD.Name = "RadioButton_YMD"
        Me.RadioButton_YMD.Size = New System.Drawing.Size(50, 20)
        Me.RadioButton_YMD.TabIndex = 9
        Me.RadioButton_YMD.TabStop = True
        Me.RadioButton_YMD.Text = "YMD"
        Me.RadioButton_YMD.UseVisualStyleBackColor = True
        Me.RadioButton_YMD.Visible = False
        '
        'RadioButton_MDY
        '
        Me.RadioButton_MDY.AutoSize = True
        Me.RadioButton_MDY.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.RadioButton_MDY.Location = New System.Drawing.Point(553, 96)
        Me.RadioButton_MDY.Name = "RadioButton_MDY"
        Me.RadioButton_MDY.Size = New System.Drawing.Size(50, 20)
        Me.RadioButton_MDY.TabIndex = 10
        Me.RadioButton_MDY.Text = "MDY"
        Me.RadioButton_MDY.UseVisualStyleBackColor = True
        Me.RadioButton_MDY.Visible = False
        '
        'RadioButton_DMY
        '
        Me.RadioButton_DMY.AutoSize = True
        Me.RadioButton_DMY.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.RadioButton_DMY.Location = New System.Drawing.Point(609, 96)
        Me.RadioButton_DMY.Name = "RadioButton_DMY"
        Me.RadioButton_DMY.Size = New System.Drawing.Size(50, 20)
        Me.RadioButton_DMY.TabIndex = 11
        Me.RadioButton_DMY.Text = "DMY"
        Me.RadioButton_DMY.UseVisualStyleBackColor = True
        Me.RadioButton_DMY.Visible = False
        '
        'TextBox_ID
        '
        Me.TextBox_ID.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.TextBox_ID.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox_ID.Location = New System.Drawing.Point(524, 59)
        Me.TextBox_ID.MaxLength = 8
        Me.TextBox_ID.Name = "TextBox_ID"
        Me.TextBox_ID.Size = New System.Drawing.Size(121, 22)
        Me.TextBox_ID.TabIndex = 12
        '
        'TextBox_Date
        '
        Me.TextBox_Date.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.TextBox_Date.Location = New System.Drawing.Point(73, 92)
        Me.TextBox_Date.Name = "TextBox_Date"
        Me.TextBox_Date.Size = New System.Drawing.Size(121, 22)
        Me.TextBox_Date.TabIndex = 13
        Me.TextBox_Date.Visible = False
        '
        'Button_Change
        '
        Me.Button_Change.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Change.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Change.Location = New System.Drawing.Point(481, 420)
        Me.Button_Change.Name = "Button_Change"
        Me.Button_Change.Size = New System.Drawing.Size(79, 29)
        Me.Button_Change.TabIndex = 14
        Me.Button_Change.Text = "Change"
        Me.Button_Change.UseVisualStyleBackColor = True
        '
        'Button_Undo
        '
        Me.Button_Undo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Undo.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Button_Undo.Location = New System.Drawing.Point(580, 420)
        Me.Button_Undo.Name = "Button_Undo"
        Me.Button_Undo.Size = New System.Drawing.Size(79, 29)
        Me.Button_Undo.TabIndex = 15
        Me.Button_Undo.Text = "Undo"
        Me.Button_Undo.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.TabControl1.Location = New System.Drawing.Point(29, 134)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(630, 271)
        Me.TabControl1.TabIndex = 16
        '
        'TextBox_Time
        '
        Me.TextBox_Time.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.TextBox_Time.Location = New System.Drawing.Point(313, 92)
        Me.TextBox_Time.Name = "TextBox_Time"
        Me.TextBox_Time.Size = New System.Drawing.Size(121, 22)
        Me.TextBox_Time.TabIndex = 18
        Me.TextBox_Time.Visible = False
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 2400
        Me.SerialPort1.DataBits = 7
        Me.SerialPort1.Parity = System.IO.Ports.Parity.Even
        '
        'Label_TN
        '
        Me.Label_TN.AutoSize = True
        Me.Label_TN.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label_TN.Location = New System.Drawing.Point(81, 62)
        Me.Label_TN.Name = "Label_TN"
        Me.Label_TN.Size = New System.Drawing.Size(88, 16)
        Me.Label_TN.TabIndex = 19
        Me.Label_TN.Text = "          "
        '
        'Label_SN
        '
        Me.Label_SN.AutoSize = True
        Me.Label_SN.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label_SN.Location = New System.Drawing.Point(310, 62)
        Me.Label_SN.Name = "Label_SN"
        Me.Label_SN.Size = New System.Drawing.Size(88, 16)
        Me.Label_SN.TabIndex = 20
        Me.Label_SN.Text = "          "
        '
        'Timer_Timeout
        '
        Me.Timer_Timeout.Interval = 2000
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label8.Location = New System.Drawing.Point(27, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 16)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Function Table"
        '
        'Button_AutoSetting
        '
        Me.Button_AutoSetting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_AutoSetting.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_AutoSetting.Location = New System.Drawing.Point(331, 24)
        Me.Button_AutoSetting.Name = "Button_AutoSetting"
        Me.Button_AutoSetting.Size = New System.Drawing.Size(121, 30)
        Me.Button_AutoSetting.TabIndex = 23
        Me.Button_AutoSetting.Text = "Auto Connect"
        Me.Button_AutoSetting.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(593, 32)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(96, 22)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 24
        '
        'Label_Process
        '
        Me.Label_Process.AutoSize = True
        Me.Label_Process.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.Label_Process.Location = New System.Drawing.Point(475, 36)
        Me.Label_Process.Name = "Label_Process"
        Me.Label_Process.Size = New System.Drawing.Size(112, 16)
        Me.Label_Process.TabIndex = 25
        Me.Label_Process.Text = "Processing..."
        '
        'TabControl_Mode
        '
        Me.TabControl_Mode.Controls.Add(Me.TabPage1)
        Me.TabControl_Mode.Controls.Add(Me.TabPage2)
        Me.TabControl_Mode.Location = New System.Drawing.Point(27, 189)
        Me.TabControl_Mode.Name = "TabControl_Mode"
        Me.TabControl_Mode.SelectedIndex = 0
        Me.TabControl_Mode.Size = New System.Drawing.Size(700, 490)
        Me.TabControl_Mode.TabIndex = 26
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage1.Controls.Add(Me.Label_ST)
        Me.TabPage1.Controls.Add(Me.Label_TR)
        Me.TabPage1.Controls.Add(Me.Button_Enter)
        Me.TabPage1.Controls.Add(Me.Label_Response)
        Me.TabPage1.Controls.Add(Me.Button_Wstop)
        Me.TabPage1.Controls.Add(Me.Label_Weighing)
        Me.TabPage1.Controls.Add(Me.Button_Wstart)
        Me.TabPage1.Controls.Add(Me.Button_Calout)
        Me.TabPage1.Controls.Add(Me.Button_Range)
        Me.TabPage1.Controls.Add(Me.Button_Mode)
        Me.TabPage1.Controls.Add(Me.Button_Calin)
        Me.TabPage1.Controls.Add(Me.Button_Rezero)
        Me.TabPage1.Controls.Add(Me.PictureBox_Frame)
        Me.TabPage1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(692, 464)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Weighing"
        '
        'Label_ST
        '
        Me.Label_ST.AutoSize = True
        Me.Label_ST.BackColor = System.Drawing.Color.Black
        Me.Label_ST.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_ST.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ST.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label_ST.Location = New System.Drawing.Point(32, 60)
        Me.Label_ST.Name = "Label_ST"
        Me.Label_ST.Size = New System.Drawing.Size(52, 54)
        Me.Label_ST.TabIndex = 9
        Me.Label_ST.Text = "O"
        '
        'Label_TR
        '
        Me.Label_TR.AutoSize = True
        Me.Label_TR.BackColor = System.Drawing.Color.Black
        Me.Label_TR.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_TR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label_TR.Location = New System.Drawing.Point(32, 60)
        Me.Label_TR.Name = "Label_TR"
        Me.Label_TR.Size = New System.Drawing.Size(52, 54)
        Me.Label_TR.TabIndex = 13
        Me.Label_TR.Text = "<"
        '
        'Button_Enter
        '
        Me.Button_Enter.BackColor = System.Drawing.Color.MediumBlue
        Me.Button_Enter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Enter.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Enter.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button_Enter.Location = New System.Drawing.Point(550, 240)
        Me.Button_Enter.Name = "Button_Enter"
        Me.Button_Enter.Size = New System.Drawing.Size(110, 60)
        Me.Button_Enter.TabIndex = 12
        Me.Button_Enter.Text = "ENTER"
        Me.Button_Enter.UseVisualStyleBackColor = False
        '
        'Label_Response
        '
        Me.Label_Response.AutoSize = True
        Me.Label_Response.BackColor = System.Drawing.Color.Black
        Me.Label_Response.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Response.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label_Response.Location = New System.Drawing.Point(417, 72)
        Me.Label_Response.Name = "Label_Response"
        Me.Label_Response.Size = New System.Drawing.Size(48, 18)
        Me.Label_Response.TabIndex = 11
        Me.Label_Response.Text = "MID."
        '
        'Button_Wstop
        '
        Me.Button_Wstop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Wstop.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Wstop.Location = New System.Drawing.Point(152, 15)
        Me.Button_Wstop.Name = "Button_Wstop"
        Me.Button_Wstop.Size = New System.Drawing.Size(100, 30)
        Me.Button_Wstop.TabIndex = 10
        Me.Button_Wstop.Text = "Stop"
        Me.Button_Wstop.UseVisualStyleBackColor = True
        '
        'Label_Weighing
        '
        Me.Label_Weighing.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label_Weighing.AutoSize = True
        Me.Label_Weighing.BackColor = System.Drawing.Color.Black
        Me.Label_Weighing.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Weighing.Font = New System.Drawing.Font("Courier New", 56.0!, System.Drawing.FontStyle.Bold)
        Me.Label_Weighing.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label_Weighing.Location = New System.Drawing.Point(38, 90)
        Me.Label_Weighing.Name = "Label_Weighing"
        Me.Label_Weighing.Size = New System.Drawing.Size(622, 85)
        Me.Label_Weighing.TabIndex = 0
        Me.Label_Weighing.Text = "-12.345678  g"
        '
        'Button_Wstart
        '
        Me.Button_Wstart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Wstart.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Wstart.Location = New System.Drawing.Point(30, 15)
        Me.Button_Wstart.Name = "Button_Wstart"
        Me.Button_Wstart.Size = New System.Drawing.Size(100, 30)
        Me.Button_Wstart.TabIndex = 8
        Me.Button_Wstart.Text = "Start"
        Me.Button_Wstart.UseVisualStyleBackColor = True
        '
        'Button_Calout
        '
        Me.Button_Calout.BackColor = System.Drawing.Color.MediumBlue
        Me.Button_Calout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Calout.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Calout.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button_Calout.Location = New System.Drawing.Point(160, 240)
        Me.Button_Calout.Name = "Button_Calout"
        Me.Button_Calout.Size = New System.Drawing.Size(110, 60)
        Me.Button_Calout.TabIndex = 6
        Me.Button_Calout.Text = "EXC"
        Me.Button_Calout.UseVisualStyleBackColor = False
        '
        'Button_Range
        '
        Me.Button_Range.BackColor = System.Drawing.Color.MediumBlue
        Me.Button_Range.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Range.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Range.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button_Range.Location = New System.Drawing.Point(420, 240)
        Me.Button_Range.Name = "Button_Range"
        Me.Button_Range.Size = New System.Drawing.Size(110, 60)
        Me.Button_Range.TabIndex = 5
        Me.Button_Range.Text = "RANGE"
        Me.Button_Range.UseVisualStyleBackColor = False
        '
        'Button_Mode
        '
        Me.Button_Mode.BackColor = System.Drawing.Color.MediumBlue
        Me.Button_Mode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Mode.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Mode.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button_Mode.Location = New System.Drawing.Point(290, 240)
        Me.Button_Mode.Name = "Button_Mode"
        Me.Button_Mode.Size = New System.Drawing.Size(110, 60)
        Me.Button_Mode.TabIndex = 4
        Me.Button_Mode.Text = "MODE"
        Me.Button_Mode.UseVisualStyleBackColor = False
        '
        'Button_Calin
        '
        Me.Button_Calin.BackColor = System.Drawing.Color.MediumBlue
        Me.Button_Calin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Calin.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Calin.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button_Calin.Location = New System.Drawing.Point(30, 240)
        Me.Button_Calin.Name = "Button_Calin"
        Me.Button_Calin.Size = New System.Drawing.Size(110, 60)
        Me.Button_Calin.TabIndex = 3
        Me.Button_Calin.Text = "CAL"
        Me.Button_Calin.UseVisualStyleBackColor = False
        '
        'Button_Rezero
        '
        Me.Button_Rezero.BackColor = System.Drawing.Color.OrangeRed
        Me.Button_Rezero.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_Rezero.Font = New System.Drawing.Font("Courier New", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Rezero.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button_Rezero.Location = New System.Drawing.Point(30, 340)
        Me.Button_Rezero.Name = "Button_Rezero"
        Me.Button_Rezero.Size = New System.Drawing.Size(630, 60)
        Me.Button_Rezero.TabIndex = 2
        Me.Button_Rezero.TabStop = False
        Me.Button_Rezero.Text = "RE-ZERO"
        Me.Button_Rezero.UseVisualStyleBackColor = False
        '
        'PictureBox_Frame
        '
        Me.PictureBox_Frame.BackColor = System.Drawing.Color.Black
        Me.PictureBox_Frame.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox_Frame.Location = New System.Drawing.Point(30, 60)
        Me.PictureBox_Frame.Name = "PictureBox_Frame"
        Me.PictureBox_Frame.Size = New System.Drawing.Size(630, 130)
        Me.PictureBox_Frame.TabIndex = 1
        Me.PictureBox_Frame.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Button_Change)
        Me.TabPage2.Controls.Add(Me.Button_Start)
        Me.TabPage2.Controls.Add(Me.Button_Undo)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.TextBox_ID)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.TabControl1)
        Me.TabPage2.Controls.Add(Me.Label_TN)
        Me.TabPage2.Controls.Add(Me.TextBox_Time)
        Me.TabPage2.Controls.Add(Me.Label_SN)
        Me.TabPage2.Controls.Add(Me.TextBox_Date)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.RadioButton_YMD)
        Me.TabPage2.Controls.Add(Me.RadioButton_MDY)
        Me.TabPage2.Controls.Add(Me.RadioButton_DMY)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(692, 464)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Function"
        '
        'Timer_Monitor
        '
        Me.Timer_Monitor.Interval = 10
        '
        'Timer_Blink
        '
        Me.Timer_Blink.Interval = 1000
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.RENNELOR_塗り_青_10ps
        Me.PictureBox1.Location = New System.Drawing.Point(297, 35)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(176, 70)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 27
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button_AutoSetting)
        Me.GroupBox1.Controls.Add(Me.Label_Process)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Com)
        Me.GroupBox1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(27, 105)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(700, 65)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "RS-232C"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 692)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TabControl_Mode)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "WinCT-AD4212D  V1.01"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl_Mode.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox_Frame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Button_Start As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_YMD As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_MDY As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_DMY As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox_ID As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Date As System.Windows.Forms.TextBox
    Friend WithEvents Button_Change As System.Windows.Forms.Button
    Friend WithEvents Button_Undo As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox_Time As System.Windows.Forms.TextBox
    Friend WithEvents RS232CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BaudRateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LengthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BPS_600 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BPS_1200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BPS_2400 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BPS_4800 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BPS_9600 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BPS_19200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PARITY_EVEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PARITY_ODD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PARITY_NONE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LENGTH_7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LENGTH_8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Label_TN As System.Windows.Forms.Label
    Friend WithEvents Label_SN As System.Windows.Forms.Label
    Friend WithEvents Timer_Timeout As System.Windows.Forms.Timer
    Public WithEvents ComboBox_Com As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button_AutoSetting As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label_Process As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TabControl_Mode As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button_Calout As System.Windows.Forms.Button
    Friend WithEvents Button_Range As System.Windows.Forms.Button
    Friend WithEvents Button_Mode As System.Windows.Forms.Button
    Friend WithEvents Button_Calin As System.Windows.Forms.Button
    Friend WithEvents Button_Rezero As System.Windows.Forms.Button
    Friend WithEvents Label_Weighing As System.Windows.Forms.Label
    Friend WithEvents PictureBox_Frame As System.Windows.Forms.PictureBox
    Friend WithEvents Label_ST As System.Windows.Forms.Label
    Friend WithEvents Button_Wstart As System.Windows.Forms.Button
    Friend WithEvents Button_Wstop As System.Windows.Forms.Button
    Public WithEvents Timer_Monitor As System.Windows.Forms.Timer
    Friend WithEvents Label_Response As System.Windows.Forms.Label
    Friend WithEvents Button_Enter As System.Windows.Forms.Button
    Friend WithEvents Label_TR As System.Windows.Forms.Label
    Friend WithEvents Timer_Blink As System.Windows.Forms.Timer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
