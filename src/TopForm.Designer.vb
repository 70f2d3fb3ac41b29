<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TopForm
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TopForm))
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.DGV_Spouts = New System.Windows.Forms.DataGridView()
        Me.Spout = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PLU_PS1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PLU_PS2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PLU_PS3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PLU_PS4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Retail_PS1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Retail_PS2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Retail_PS3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Retail_PS4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BUTT_FindUnit = New System.Windows.Forms.Button()
        Me.TB_UnitName = New System.Windows.Forms.TextBox()
        Me.TB_SerialNumber = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SS_Main = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadSetupFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSetupToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetSerialNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WriteToUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadFromUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearMemoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.About7BraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstructionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_PS1oz = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TB_PS2oz = New System.Windows.Forms.TextBox()
        Me.TB_PS3oz = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BUTT_Cal = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TB_PS4oz = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CB_TeachMode = New System.Windows.Forms.CheckBox()
        Me.NUD_PourDelay = New System.Windows.Forms.NumericUpDown()
        Me.BUTT_SetPOS = New System.Windows.Forms.Button()
        Me.TB_POS = New System.Windows.Forms.TextBox()
        CType(Me.DGV_Spouts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SS_Main.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_PourDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 115200
        '
        'DGV_Spouts
        '
        Me.DGV_Spouts.AllowUserToAddRows = False
        Me.DGV_Spouts.AllowUserToDeleteRows = False
        Me.DGV_Spouts.AllowUserToResizeColumns = False
        Me.DGV_Spouts.AllowUserToResizeRows = False
        Me.DGV_Spouts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV_Spouts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Spout, Me.Cal, Me.PLU_PS1, Me.PLU_PS2, Me.PLU_PS3, Me.PLU_PS4, Me.Retail_PS1, Me.Retail_PS2, Me.Retail_PS3, Me.Retail_PS4})
        Me.DGV_Spouts.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DGV_Spouts.Location = New System.Drawing.Point(12, 112)
        Me.DGV_Spouts.Name = "DGV_Spouts"
        Me.DGV_Spouts.RowHeadersVisible = False
        Me.DGV_Spouts.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DGV_Spouts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV_Spouts.Size = New System.Drawing.Size(599, 179)
        Me.DGV_Spouts.TabIndex = 0
        '
        'Spout
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Spout.DefaultCellStyle = DataGridViewCellStyle1
        Me.Spout.HeaderText = "Spout #"
        Me.Spout.MaxInputLength = 1
        Me.Spout.Name = "Spout"
        Me.Spout.ReadOnly = True
        Me.Spout.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Spout.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Spout.Width = 52
        '
        'Cal
        '
        Me.Cal.HeaderText = "Cal. Factor"
        Me.Cal.MaxInputLength = 5
        Me.Cal.Name = "Cal"
        Me.Cal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Cal.Width = 64
        '
        'PLU_PS1
        '
        Me.PLU_PS1.HeaderText = "PS1 PLU"
        Me.PLU_PS1.MaxInputLength = 5
        Me.PLU_PS1.Name = "PLU_PS1"
        Me.PLU_PS1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PLU_PS1.Width = 57
        '
        'PLU_PS2
        '
        Me.PLU_PS2.HeaderText = "PS2 PLU"
        Me.PLU_PS2.MaxInputLength = 5
        Me.PLU_PS2.Name = "PLU_PS2"
        Me.PLU_PS2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PLU_PS2.Width = 57
        '
        'PLU_PS3
        '
        Me.PLU_PS3.HeaderText = "PS3 PLU"
        Me.PLU_PS3.MaxInputLength = 5
        Me.PLU_PS3.Name = "PLU_PS3"
        Me.PLU_PS3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PLU_PS3.Width = 57
        '
        'PLU_PS4
        '
        Me.PLU_PS4.HeaderText = "PS4 PLU"
        Me.PLU_PS4.MaxInputLength = 5
        Me.PLU_PS4.Name = "PLU_PS4"
        Me.PLU_PS4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PLU_PS4.Width = 57
        '
        'Retail_PS1
        '
        DataGridViewCellStyle2.Format = "C2"
        DataGridViewCellStyle2.NullValue = "$0.00"
        Me.Retail_PS1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Retail_PS1.HeaderText = "Retail PS1"
        Me.Retail_PS1.MaxInputLength = 4
        Me.Retail_PS1.Name = "Retail_PS1"
        Me.Retail_PS1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Retail_PS1.Width = 63
        '
        'Retail_PS2
        '
        DataGridViewCellStyle3.Format = "C2"
        DataGridViewCellStyle3.NullValue = "$0.00"
        Me.Retail_PS2.DefaultCellStyle = DataGridViewCellStyle3
        Me.Retail_PS2.HeaderText = "Retail PS2"
        Me.Retail_PS2.MaxInputLength = 4
        Me.Retail_PS2.Name = "Retail_PS2"
        Me.Retail_PS2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Retail_PS2.Width = 63
        '
        'Retail_PS3
        '
        DataGridViewCellStyle4.Format = "C2"
        DataGridViewCellStyle4.NullValue = "$0.00"
        Me.Retail_PS3.DefaultCellStyle = DataGridViewCellStyle4
        Me.Retail_PS3.HeaderText = "Retail PS3"
        Me.Retail_PS3.MaxInputLength = 4
        Me.Retail_PS3.Name = "Retail_PS3"
        Me.Retail_PS3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Retail_PS3.Width = 63
        '
        'Retail_PS4
        '
        DataGridViewCellStyle5.Format = "C2"
        DataGridViewCellStyle5.NullValue = "$0.00"
        Me.Retail_PS4.DefaultCellStyle = DataGridViewCellStyle5
        Me.Retail_PS4.HeaderText = "Retail PS4"
        Me.Retail_PS4.MaxInputLength = 4
        Me.Retail_PS4.Name = "Retail_PS4"
        Me.Retail_PS4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Retail_PS4.Width = 63
        '
        'BUTT_FindUnit
        '
        Me.BUTT_FindUnit.Location = New System.Drawing.Point(281, 45)
        Me.BUTT_FindUnit.Name = "BUTT_FindUnit"
        Me.BUTT_FindUnit.Size = New System.Drawing.Size(75, 23)
        Me.BUTT_FindUnit.TabIndex = 1
        Me.BUTT_FindUnit.Text = "Find Unit"
        Me.BUTT_FindUnit.UseVisualStyleBackColor = True
        '
        'TB_UnitName
        '
        Me.TB_UnitName.BackColor = System.Drawing.SystemColors.Window
        Me.TB_UnitName.Location = New System.Drawing.Point(12, 47)
        Me.TB_UnitName.MaxLength = 10
        Me.TB_UnitName.Name = "TB_UnitName"
        Me.TB_UnitName.Size = New System.Drawing.Size(263, 20)
        Me.TB_UnitName.TabIndex = 2
        '
        'TB_SerialNumber
        '
        Me.TB_SerialNumber.BackColor = System.Drawing.SystemColors.Window
        Me.TB_SerialNumber.Location = New System.Drawing.Point(12, 86)
        Me.TB_SerialNumber.Name = "TB_SerialNumber"
        Me.TB_SerialNumber.ReadOnly = True
        Me.TB_SerialNumber.Size = New System.Drawing.Size(183, 20)
        Me.TB_SerialNumber.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Unit Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Serial Number"
        '
        'SS_Main
        '
        Me.SS_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.SS_Main.Location = New System.Drawing.Point(0, 339)
        Me.SS_Main.Name = "SS_Main"
        Me.SS_Main.Size = New System.Drawing.Size(636, 22)
        Me.SS_Main.TabIndex = 6
        Me.SS_Main.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(55, 17)
        Me.ToolStripStatusLabel1.Text = "READING"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.AutoSize = False
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(550, 16)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SetupToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(636, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadSetupFromFileToolStripMenuItem, Me.SaveSetupToFileToolStripMenuItem, Me.SetSerialNumberToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'LoadSetupFromFileToolStripMenuItem
        '
        Me.LoadSetupFromFileToolStripMenuItem.Name = "LoadSetupFromFileToolStripMenuItem"
        Me.LoadSetupFromFileToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.LoadSetupFromFileToolStripMenuItem.Text = "Load Setup from File"
        '
        'SaveSetupToFileToolStripMenuItem
        '
        Me.SaveSetupToFileToolStripMenuItem.Name = "SaveSetupToFileToolStripMenuItem"
        Me.SaveSetupToFileToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SaveSetupToFileToolStripMenuItem.Text = "Save Setup to File"
        '
        'SetSerialNumberToolStripMenuItem
        '
        Me.SetSerialNumberToolStripMenuItem.Name = "SetSerialNumberToolStripMenuItem"
        Me.SetSerialNumberToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SetSerialNumberToolStripMenuItem.Text = "Set Serial Number"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WriteToUnitToolStripMenuItem, Me.ReadFromUnitToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(111, 20)
        Me.SetupToolStripMenuItem.Text = "Communications"
        '
        'WriteToUnitToolStripMenuItem
        '
        Me.WriteToUnitToolStripMenuItem.Name = "WriteToUnitToolStripMenuItem"
        Me.WriteToUnitToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.WriteToUnitToolStripMenuItem.Text = "Write to Unit"
        '
        'ReadFromUnitToolStripMenuItem
        '
        Me.ReadFromUnitToolStripMenuItem.Name = "ReadFromUnitToolStripMenuItem"
        Me.ReadFromUnitToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ReadFromUnitToolStripMenuItem.Text = "Read from Unit"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetToolStripMenuItem, Me.ClearMemoryToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'GetToolStripMenuItem
        '
        Me.GetToolStripMenuItem.Name = "GetToolStripMenuItem"
        Me.GetToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.GetToolStripMenuItem.Text = "Get Report"
        '
        'ClearMemoryToolStripMenuItem
        '
        Me.ClearMemoryToolStripMenuItem.Name = "ClearMemoryToolStripMenuItem"
        Me.ClearMemoryToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.ClearMemoryToolStripMenuItem.Text = "Clear Memory"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.About7BraToolStripMenuItem, Me.InstructionsToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'About7BraToolStripMenuItem
        '
        Me.About7BraToolStripMenuItem.Name = "About7BraToolStripMenuItem"
        Me.About7BraToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.About7BraToolStripMenuItem.Text = "About Brineza-7 Config"
        '
        'InstructionsToolStripMenuItem
        '
        Me.InstructionsToolStripMenuItem.Name = "InstructionsToolStripMenuItem"
        Me.InstructionsToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.InstructionsToolStripMenuItem.Text = "Instructions"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 294)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "POS"
        '
        'TB_PS1oz
        '
        Me.TB_PS1oz.Location = New System.Drawing.Point(337, 310)
        Me.TB_PS1oz.MaxLength = 4
        Me.TB_PS1oz.Name = "TB_PS1oz"
        Me.TB_PS1oz.Size = New System.Drawing.Size(64, 20)
        Me.TB_PS1oz.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(334, 294)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "PS1 [oz]"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(404, 294)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "PS2 [oz]"
        '
        'TB_PS2oz
        '
        Me.TB_PS2oz.Location = New System.Drawing.Point(407, 310)
        Me.TB_PS2oz.MaxLength = 4
        Me.TB_PS2oz.Name = "TB_PS2oz"
        Me.TB_PS2oz.Size = New System.Drawing.Size(64, 20)
        Me.TB_PS2oz.TabIndex = 12
        '
        'TB_PS3oz
        '
        Me.TB_PS3oz.Location = New System.Drawing.Point(477, 310)
        Me.TB_PS3oz.MaxLength = 4
        Me.TB_PS3oz.Name = "TB_PS3oz"
        Me.TB_PS3oz.Size = New System.Drawing.Size(64, 20)
        Me.TB_PS3oz.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(474, 294)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "PS3 [oz]"
        '
        'BUTT_Cal
        '
        Me.BUTT_Cal.Location = New System.Drawing.Point(257, 308)
        Me.BUTT_Cal.Name = "BUTT_Cal"
        Me.BUTT_Cal.Size = New System.Drawing.Size(74, 23)
        Me.BUTT_Cal.TabIndex = 16
        Me.BUTT_Cal.Text = "CALIBRATE"
        Me.BUTT_Cal.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(198, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Pour Delay [sec]"
        '
        'TB_PS4oz
        '
        Me.TB_PS4oz.Location = New System.Drawing.Point(547, 310)
        Me.TB_PS4oz.MaxLength = 4
        Me.TB_PS4oz.Name = "TB_PS4oz"
        Me.TB_PS4oz.Size = New System.Drawing.Size(64, 20)
        Me.TB_PS4oz.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(544, 294)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "PS4 [oz]"
        '
        'CB_TeachMode
        '
        Me.CB_TeachMode.AutoSize = True
        Me.CB_TeachMode.Location = New System.Drawing.Point(492, 89)
        Me.CB_TeachMode.Name = "CB_TeachMode"
        Me.CB_TeachMode.Size = New System.Drawing.Size(123, 17)
        Me.CB_TeachMode.TabIndex = 21
        Me.CB_TeachMode.Text = "Enable Teach Mode"
        Me.CB_TeachMode.UseVisualStyleBackColor = True
        '
        'NUD_PourDelay
        '
        Me.NUD_PourDelay.DecimalPlaces = 2
        Me.NUD_PourDelay.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUD_PourDelay.Location = New System.Drawing.Point(201, 86)
        Me.NUD_PourDelay.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NUD_PourDelay.Name = "NUD_PourDelay"
        Me.NUD_PourDelay.Size = New System.Drawing.Size(78, 20)
        Me.NUD_PourDelay.TabIndex = 22
        '
        'BUTT_SetPOS
        '
        Me.BUTT_SetPOS.Location = New System.Drawing.Point(173, 308)
        Me.BUTT_SetPOS.Name = "BUTT_SetPOS"
        Me.BUTT_SetPOS.Size = New System.Drawing.Size(57, 23)
        Me.BUTT_SetPOS.TabIndex = 23
        Me.BUTT_SetPOS.Text = "Set POS"
        Me.BUTT_SetPOS.UseVisualStyleBackColor = True
        '
        'TB_POS
        '
        Me.TB_POS.BackColor = System.Drawing.SystemColors.Window
        Me.TB_POS.Location = New System.Drawing.Point(12, 310)
        Me.TB_POS.Name = "TB_POS"
        Me.TB_POS.ReadOnly = True
        Me.TB_POS.Size = New System.Drawing.Size(155, 20)
        Me.TB_POS.TabIndex = 24
        '
        'TopForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(636, 361)
        Me.Controls.Add(Me.TB_POS)
        Me.Controls.Add(Me.BUTT_SetPOS)
        Me.Controls.Add(Me.NUD_PourDelay)
        Me.Controls.Add(Me.CB_TeachMode)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TB_PS4oz)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BUTT_Cal)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TB_PS3oz)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TB_PS2oz)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TB_PS1oz)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SS_Main)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TB_SerialNumber)
        Me.Controls.Add(Me.TB_UnitName)
        Me.Controls.Add(Me.BUTT_FindUnit)
        Me.Controls.Add(Me.DGV_Spouts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "TopForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Brineza-7 Config"
        CType(Me.DGV_Spouts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SS_Main.ResumeLayout(False)
        Me.SS_Main.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_PourDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort 'COMport reading related
    Friend WithEvents DGV_Spouts As System.Windows.Forms.DataGridView
    Friend WithEvents BUTT_FindUnit As System.Windows.Forms.Button
    Friend WithEvents TB_UnitName As System.Windows.Forms.TextBox
    Friend WithEvents TB_SerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SS_Main As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WriteToUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadFromUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TB_PS1oz As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TB_PS2oz As System.Windows.Forms.TextBox
    Friend WithEvents TB_PS3oz As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BUTT_Cal As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LoadSetupFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSetupToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearMemoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetSerialNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents About7BraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TB_PS4oz As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents InstructionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CB_TeachMode As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_PourDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents BUTT_SetPOS As System.Windows.Forms.Button
    Friend WithEvents TB_POS As System.Windows.Forms.TextBox
    Friend WithEvents Spout As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PLU_PS1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PLU_PS2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PLU_PS3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PLU_PS4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Retail_PS1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Retail_PS2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Retail_PS3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Retail_PS4 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
