Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tabControl_Main = New System.Windows.Forms.TabControl()
        Me.tabPage_Identify = New System.Windows.Forms.TabPage()
        Me.listBox_UID = New System.Windows.Forms.ListBox()
        Me.panel_TopIdentify = New System.Windows.Forms.Panel()
        Me.button_ReadTag = New System.Windows.Forms.Button()
        Me.checkBox_FilterUID = New System.Windows.Forms.CheckBox()
        Me.button_Cancel = New System.Windows.Forms.Button()
        Me.tabPage_TextDemo = New System.Windows.Forms.TabPage()
        Me.Edit_TextDemo = New System.Windows.Forms.TextBox()
        Me.panel_TopTextDemo = New System.Windows.Forms.Panel()
        Me.button_WriteText = New System.Windows.Forms.Button()
        Me.panel_ReadWrite = New System.Windows.Forms.Panel()
        Me.button_CancelText = New System.Windows.Forms.Button()
        Me.button_ReadText = New System.Windows.Forms.Button()
        Me.tabPage_ReadWrite = New System.Windows.Forms.TabPage()
        Me.Edit_RW = New System.Windows.Forms.TextBox()
        Me.panel_TopRW = New System.Windows.Forms.Panel()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button_CancelRW = New System.Windows.Forms.Button()
        Me.numeric_Block = New System.Windows.Forms.NumericUpDown()
        Me.panel_RW = New System.Windows.Forms.Panel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.numeric_Addr = New System.Windows.Forms.NumericUpDown()
        Me.button_Write = New System.Windows.Forms.Button()
        Me.label3 = New System.Windows.Forms.Label()
        Me.button_Read = New System.Windows.Forms.Button()
        Me.numeric_Bytes = New System.Windows.Forms.NumericUpDown()
        Me.tabPage_IsoUHF = New System.Windows.Forms.TabPage()
        Me.listBox_UIIs = New System.Windows.Forms.ListBox()
        Me.panel_TopIsoUhf = New System.Windows.Forms.Panel()
        Me.label_SelectInfoText = New System.Windows.Forms.Label()
        Me.button_CancelUIIs = New System.Windows.Forms.Button()
        Me.button_ReadUIIs = New System.Windows.Forms.Button()
        Me.button_getAFI = New System.Windows.Forms.Button()
        Me.button_setAFI = New System.Windows.Forms.Button()
        Me.textBox_AFI = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.checkBox_FilterAFI = New System.Windows.Forms.CheckBox()
        Me.tabPage_18000RW = New System.Windows.Forms.TabPage()
        Me.panel_Cmd = New System.Windows.Forms.Panel()
        Me.button_iso18000_write = New System.Windows.Forms.Button()
        Me.button_iso18000_read = New System.Windows.Forms.Button()
        Me.label_selectedEPC = New System.Windows.Forms.Label()
        Me.Button_iso18000_6_c_read_epc_gen2 = New System.Windows.Forms.Button()
        Me.panel_Data = New System.Windows.Forms.Panel()
        Me.label_Result = New System.Windows.Forms.Label()
        Me.textBox_ISO18000RW_Result = New System.Windows.Forms.TextBox()
        Me.label_Data = New System.Windows.Forms.Label()
        Me.textBox_HexData = New System.Windows.Forms.TextBox()
        Me.panel_address = New System.Windows.Forms.Panel()
        Me.label_page = New System.Windows.Forms.Label()
        Me.numericUpDown_page = New System.Windows.Forms.NumericUpDown()
        Me.label_address = New System.Windows.Forms.Label()
        Me.numericUpDown_address = New System.Windows.Forms.NumericUpDown()
        Me.label_count = New System.Windows.Forms.Label()
        Me.numericUpDown_count = New System.Windows.Forms.NumericUpDown()
        Me.tabPage_Settings = New System.Windows.Forms.TabPage()
        Me.label_Timeout = New System.Windows.Forms.Label()
        Me.numericUpDown_Timeout = New System.Windows.Forms.NumericUpDown()
        Me.panel_System = New System.Windows.Forms.Panel()
        Me.checkBox_LegicFS = New System.Windows.Forms.CheckBox()
        Me.checkBox_ISO14443B_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_ISO14443A_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_LEGIC_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_ICodeUID_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_ARIO_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_iIDG_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_iIDD_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_iIDL_Enable = New System.Windows.Forms.CheckBox()
        Me.checkBox_ISO15693_Enable = New System.Windows.Forms.CheckBox()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.StatusBar_Main = New System.Windows.Forms.StatusBar()
        Me.mainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.menuItem1 = New System.Windows.Forms.MenuItem()
        Me.menuItem_About = New System.Windows.Forms.MenuItem()
        Me.menuItem_Quit = New System.Windows.Forms.MenuItem()
        Me.menuItem2 = New System.Windows.Forms.MenuItem()
        Me.menuItem_PortType = New System.Windows.Forms.MenuItem()
        Me.menuItem_Serial = New System.Windows.Forms.MenuItem()
        Me.menuItem_BLUESPP = New System.Windows.Forms.MenuItem()
        Me.menuItem_CF = New System.Windows.Forms.MenuItem()
        Me.menuItem_USB = New System.Windows.Forms.MenuItem()
        Me.menuItem4 = New System.Windows.Forms.MenuItem()
        Me.menuItem_125 = New System.Windows.Forms.MenuItem()
        Me.menuItem_1356 = New System.Windows.Forms.MenuItem()
        Me.menuItem_868 = New System.Windows.Forms.MenuItem()
        Me.menuItem5 = New System.Windows.Forms.MenuItem()
        Me.menuItem_protocol3000 = New System.Windows.Forms.MenuItem()
        Me.menuItem_protocolV4 = New System.Windows.Forms.MenuItem()
        Me.menuItem_protocolLEGIC = New System.Windows.Forms.MenuItem()
        Me.menuItem_protocolCAEN = New System.Windows.Forms.MenuItem()
        Me.menuItem3 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM1 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM2 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM3 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM4 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM5 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM6 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM7 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM8 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM9 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM10 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM11 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM12 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM13 = New System.Windows.Forms.MenuItem()
        Me.menuItem_COM14 = New System.Windows.Forms.MenuItem()
        Me.menuItem_USBPort = New System.Windows.Forms.MenuItem()
        Me.Timer_Scan = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_CheckReader = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Write = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Read = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_WriteText = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_ReadText = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_ScanUIIs = New System.Windows.Forms.Timer(Me.components)
        Me.tabControl_Main.SuspendLayout()
        Me.tabPage_Identify.SuspendLayout()
        Me.panel_TopIdentify.SuspendLayout()
        Me.tabPage_TextDemo.SuspendLayout()
        Me.panel_TopTextDemo.SuspendLayout()
        Me.tabPage_ReadWrite.SuspendLayout()
        Me.panel_TopRW.SuspendLayout()
        CType(Me.numeric_Block, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numeric_Addr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numeric_Bytes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPage_IsoUHF.SuspendLayout()
        Me.panel_TopIsoUhf.SuspendLayout()
        Me.tabPage_18000RW.SuspendLayout()
        Me.panel_Cmd.SuspendLayout()
        Me.panel_Data.SuspendLayout()
        Me.panel_address.SuspendLayout()
        CType(Me.numericUpDown_page, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numericUpDown_address, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numericUpDown_count, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPage_Settings.SuspendLayout()
        CType(Me.numericUpDown_Timeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_System.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl_Main
        '
        Me.tabControl_Main.Controls.Add(Me.tabPage_Identify)
        Me.tabControl_Main.Controls.Add(Me.tabPage_TextDemo)
        Me.tabControl_Main.Controls.Add(Me.tabPage_ReadWrite)
        Me.tabControl_Main.Controls.Add(Me.tabPage_IsoUHF)
        Me.tabControl_Main.Controls.Add(Me.tabPage_18000RW)
        Me.tabControl_Main.Controls.Add(Me.tabPage_Settings)
        Me.tabControl_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControl_Main.Location = New System.Drawing.Point(0, 0)
        Me.tabControl_Main.Name = "tabControl_Main"
        Me.tabControl_Main.SelectedIndex = 0
        Me.tabControl_Main.Size = New System.Drawing.Size(855, 453)
        Me.tabControl_Main.TabIndex = 8
        '
        'tabPage_Identify
        '
        Me.tabPage_Identify.Controls.Add(Me.listBox_UID)
        Me.tabPage_Identify.Controls.Add(Me.panel_TopIdentify)
        Me.tabPage_Identify.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_Identify.Name = "tabPage_Identify"
        Me.tabPage_Identify.Size = New System.Drawing.Size(847, 427)
        Me.tabPage_Identify.TabIndex = 0
        Me.tabPage_Identify.Text = "Identify"
        '
        'listBox_UID
        '
        Me.listBox_UID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listBox_UID.Location = New System.Drawing.Point(0, 69)
        Me.listBox_UID.Name = "listBox_UID"
        Me.listBox_UID.Size = New System.Drawing.Size(847, 355)
        Me.listBox_UID.TabIndex = 1
        '
        'panel_TopIdentify
        '
        Me.panel_TopIdentify.Controls.Add(Me.button_ReadTag)
        Me.panel_TopIdentify.Controls.Add(Me.checkBox_FilterUID)
        Me.panel_TopIdentify.Controls.Add(Me.button_Cancel)
        Me.panel_TopIdentify.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel_TopIdentify.Location = New System.Drawing.Point(0, 0)
        Me.panel_TopIdentify.Name = "panel_TopIdentify"
        Me.panel_TopIdentify.Size = New System.Drawing.Size(847, 69)
        Me.panel_TopIdentify.TabIndex = 4
        '
        'button_ReadTag
        '
        Me.button_ReadTag.Location = New System.Drawing.Point(12, 12)
        Me.button_ReadTag.Name = "button_ReadTag"
        Me.button_ReadTag.Size = New System.Drawing.Size(128, 32)
        Me.button_ReadTag.TabIndex = 3
        Me.button_ReadTag.Text = "Read Identifier"
        '
        'checkBox_FilterUID
        '
        Me.checkBox_FilterUID.Location = New System.Drawing.Point(14, 44)
        Me.checkBox_FilterUID.Name = "checkBox_FilterUID"
        Me.checkBox_FilterUID.Size = New System.Drawing.Size(158, 19)
        Me.checkBox_FilterUID.TabIndex = 0
        Me.checkBox_FilterUID.Text = "Filter duplicate UID's"
        '
        'button_Cancel
        '
        Me.button_Cancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.button_Cancel.Location = New System.Drawing.Point(148, 12)
        Me.button_Cancel.Name = "button_Cancel"
        Me.button_Cancel.Size = New System.Drawing.Size(56, 32)
        Me.button_Cancel.TabIndex = 2
        Me.button_Cancel.Text = "Cancel"
        '
        'tabPage_TextDemo
        '
        Me.tabPage_TextDemo.Controls.Add(Me.Edit_TextDemo)
        Me.tabPage_TextDemo.Controls.Add(Me.panel_TopTextDemo)
        Me.tabPage_TextDemo.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_TextDemo.Name = "tabPage_TextDemo"
        Me.tabPage_TextDemo.Size = New System.Drawing.Size(847, 427)
        Me.tabPage_TextDemo.TabIndex = 1
        Me.tabPage_TextDemo.Text = "Textdemo"
        '
        'Edit_TextDemo
        '
        Me.Edit_TextDemo.AcceptsReturn = True
        Me.Edit_TextDemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Edit_TextDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Edit_TextDemo.Location = New System.Drawing.Point(0, 63)
        Me.Edit_TextDemo.MaxLength = 16
        Me.Edit_TextDemo.Multiline = True
        Me.Edit_TextDemo.Name = "Edit_TextDemo"
        Me.Edit_TextDemo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Edit_TextDemo.Size = New System.Drawing.Size(847, 364)
        Me.Edit_TextDemo.TabIndex = 1
        '
        'panel_TopTextDemo
        '
        Me.panel_TopTextDemo.Controls.Add(Me.button_WriteText)
        Me.panel_TopTextDemo.Controls.Add(Me.panel_ReadWrite)
        Me.panel_TopTextDemo.Controls.Add(Me.button_CancelText)
        Me.panel_TopTextDemo.Controls.Add(Me.button_ReadText)
        Me.panel_TopTextDemo.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel_TopTextDemo.Location = New System.Drawing.Point(0, 0)
        Me.panel_TopTextDemo.Name = "panel_TopTextDemo"
        Me.panel_TopTextDemo.Size = New System.Drawing.Size(847, 63)
        Me.panel_TopTextDemo.TabIndex = 5
        '
        'button_WriteText
        '
        Me.button_WriteText.Location = New System.Drawing.Point(8, 8)
        Me.button_WriteText.Name = "button_WriteText"
        Me.button_WriteText.Size = New System.Drawing.Size(104, 24)
        Me.button_WriteText.TabIndex = 2
        Me.button_WriteText.Text = "Write Text"
        '
        'panel_ReadWrite
        '
        Me.panel_ReadWrite.Location = New System.Drawing.Point(119, 25)
        Me.panel_ReadWrite.Name = "panel_ReadWrite"
        Me.panel_ReadWrite.Size = New System.Drawing.Size(16, 16)
        Me.panel_ReadWrite.TabIndex = 0
        '
        'button_CancelText
        '
        Me.button_CancelText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.button_CancelText.Location = New System.Drawing.Point(144, 8)
        Me.button_CancelText.Name = "button_CancelText"
        Me.button_CancelText.Size = New System.Drawing.Size(56, 48)
        Me.button_CancelText.TabIndex = 4
        Me.button_CancelText.Text = "Cancel"
        '
        'button_ReadText
        '
        Me.button_ReadText.Location = New System.Drawing.Point(8, 32)
        Me.button_ReadText.Name = "button_ReadText"
        Me.button_ReadText.Size = New System.Drawing.Size(104, 24)
        Me.button_ReadText.TabIndex = 3
        Me.button_ReadText.Text = "Read Text"
        '
        'tabPage_ReadWrite
        '
        Me.tabPage_ReadWrite.Controls.Add(Me.Edit_RW)
        Me.tabPage_ReadWrite.Controls.Add(Me.panel_TopRW)
        Me.tabPage_ReadWrite.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_ReadWrite.Name = "tabPage_ReadWrite"
        Me.tabPage_ReadWrite.Size = New System.Drawing.Size(847, 427)
        Me.tabPage_ReadWrite.TabIndex = 3
        Me.tabPage_ReadWrite.Text = "HEX read/write"
        '
        'Edit_RW
        '
        Me.Edit_RW.AcceptsReturn = True
        Me.Edit_RW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Edit_RW.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Edit_RW.Location = New System.Drawing.Point(0, 113)
        Me.Edit_RW.MaxLength = 256
        Me.Edit_RW.Multiline = True
        Me.Edit_RW.Name = "Edit_RW"
        Me.Edit_RW.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Edit_RW.Size = New System.Drawing.Size(847, 314)
        Me.Edit_RW.TabIndex = 11
        '
        'panel_TopRW
        '
        Me.panel_TopRW.Controls.Add(Me.label1)
        Me.panel_TopRW.Controls.Add(Me.button_CancelRW)
        Me.panel_TopRW.Controls.Add(Me.numeric_Block)
        Me.panel_TopRW.Controls.Add(Me.panel_RW)
        Me.panel_TopRW.Controls.Add(Me.label2)
        Me.panel_TopRW.Controls.Add(Me.numeric_Addr)
        Me.panel_TopRW.Controls.Add(Me.button_Write)
        Me.panel_TopRW.Controls.Add(Me.label3)
        Me.panel_TopRW.Controls.Add(Me.button_Read)
        Me.panel_TopRW.Controls.Add(Me.numeric_Bytes)
        Me.panel_TopRW.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel_TopRW.Location = New System.Drawing.Point(0, 0)
        Me.panel_TopRW.Name = "panel_TopRW"
        Me.panel_TopRW.Size = New System.Drawing.Size(847, 113)
        Me.panel_TopRW.TabIndex = 19
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(15, 13)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(78, 16)
        Me.label1.TabIndex = 18
        Me.label1.Text = "Mem Block: "
        '
        'button_CancelRW
        '
        Me.button_CancelRW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.button_CancelRW.Location = New System.Drawing.Point(202, 37)
        Me.button_CancelRW.Name = "button_CancelRW"
        Me.button_CancelRW.Size = New System.Drawing.Size(84, 27)
        Me.button_CancelRW.TabIndex = 14
        Me.button_CancelRW.Text = "Cancel"
        '
        'numeric_Block
        '
        Me.numeric_Block.Location = New System.Drawing.Point(99, 9)
        Me.numeric_Block.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numeric_Block.Name = "numeric_Block"
        Me.numeric_Block.Size = New System.Drawing.Size(41, 20)
        Me.numeric_Block.TabIndex = 2
        Me.numeric_Block.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'panel_RW
        '
        Me.panel_RW.Location = New System.Drawing.Point(136, 72)
        Me.panel_RW.Name = "panel_RW"
        Me.panel_RW.Size = New System.Drawing.Size(23, 24)
        Me.panel_RW.TabIndex = 15
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(160, 13)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(54, 16)
        Me.label2.TabIndex = 17
        Me.label2.Text = "Address: "
        '
        'numeric_Addr
        '
        Me.numeric_Addr.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numeric_Addr.Location = New System.Drawing.Point(220, 11)
        Me.numeric_Addr.Maximum = New Decimal(New Integer() {66000, 0, 0, 0})
        Me.numeric_Addr.Name = "numeric_Addr"
        Me.numeric_Addr.Size = New System.Drawing.Size(66, 20)
        Me.numeric_Addr.TabIndex = 5
        '
        'button_Write
        '
        Me.button_Write.Location = New System.Drawing.Point(185, 72)
        Me.button_Write.Name = "button_Write"
        Me.button_Write.Size = New System.Drawing.Size(101, 32)
        Me.button_Write.TabIndex = 9
        Me.button_Write.Text = "Write"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(15, 44)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(96, 16)
        Me.label3.TabIndex = 16
        Me.label3.Text = "Num of Bytes: "
        '
        'button_Read
        '
        Me.button_Read.Location = New System.Drawing.Point(18, 72)
        Me.button_Read.Name = "button_Read"
        Me.button_Read.Size = New System.Drawing.Size(96, 32)
        Me.button_Read.TabIndex = 10
        Me.button_Read.Text = "Read"
        '
        'numeric_Bytes
        '
        Me.numeric_Bytes.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numeric_Bytes.Location = New System.Drawing.Point(117, 42)
        Me.numeric_Bytes.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numeric_Bytes.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numeric_Bytes.Name = "numeric_Bytes"
        Me.numeric_Bytes.Size = New System.Drawing.Size(58, 20)
        Me.numeric_Bytes.TabIndex = 8
        Me.numeric_Bytes.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'tabPage_IsoUHF
        '
        Me.tabPage_IsoUHF.Controls.Add(Me.listBox_UIIs)
        Me.tabPage_IsoUHF.Controls.Add(Me.panel_TopIsoUhf)
        Me.tabPage_IsoUHF.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_IsoUHF.Name = "tabPage_IsoUHF"
        Me.tabPage_IsoUHF.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_IsoUHF.Size = New System.Drawing.Size(847, 427)
        Me.tabPage_IsoUHF.TabIndex = 4
        Me.tabPage_IsoUHF.Text = "ISO18000-6c scan functions"
        Me.tabPage_IsoUHF.UseVisualStyleBackColor = True
        '
        'listBox_UIIs
        '
        Me.listBox_UIIs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listBox_UIIs.FormattingEnabled = True
        Me.listBox_UIIs.Location = New System.Drawing.Point(3, 146)
        Me.listBox_UIIs.Name = "listBox_UIIs"
        Me.listBox_UIIs.Size = New System.Drawing.Size(841, 277)
        Me.listBox_UIIs.TabIndex = 1
        '
        'panel_TopIsoUhf
        '
        Me.panel_TopIsoUhf.Controls.Add(Me.label_SelectInfoText)
        Me.panel_TopIsoUhf.Controls.Add(Me.button_CancelUIIs)
        Me.panel_TopIsoUhf.Controls.Add(Me.button_ReadUIIs)
        Me.panel_TopIsoUhf.Controls.Add(Me.button_getAFI)
        Me.panel_TopIsoUhf.Controls.Add(Me.button_setAFI)
        Me.panel_TopIsoUhf.Controls.Add(Me.textBox_AFI)
        Me.panel_TopIsoUhf.Controls.Add(Me.label4)
        Me.panel_TopIsoUhf.Controls.Add(Me.checkBox_FilterAFI)
        Me.panel_TopIsoUhf.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel_TopIsoUhf.Location = New System.Drawing.Point(3, 3)
        Me.panel_TopIsoUhf.Name = "panel_TopIsoUhf"
        Me.panel_TopIsoUhf.Size = New System.Drawing.Size(841, 143)
        Me.panel_TopIsoUhf.TabIndex = 0
        '
        'label_SelectInfoText
        '
        Me.label_SelectInfoText.AutoSize = True
        Me.label_SelectInfoText.ForeColor = System.Drawing.Color.Red
        Me.label_SelectInfoText.Location = New System.Drawing.Point(18, 116)
        Me.label_SelectInfoText.Name = "label_SelectInfoText"
        Me.label_SelectInfoText.Size = New System.Drawing.Size(560, 13)
        Me.label_SelectInfoText.TabIndex = 7
        Me.label_SelectInfoText.Text = "In order to perform  addressed UHF operation, please select UII by ""Read UIIs"" " & _
            "and ""Cancel"" following click list entry."
        '
        'button_CancelUIIs
        '
        Me.button_CancelUIIs.Location = New System.Drawing.Point(166, 54)
        Me.button_CancelUIIs.Name = "button_CancelUIIs"
        Me.button_CancelUIIs.Size = New System.Drawing.Size(75, 43)
        Me.button_CancelUIIs.TabIndex = 6
        Me.button_CancelUIIs.Text = "Cancel"
        Me.button_CancelUIIs.UseVisualStyleBackColor = True
        '
        'button_ReadUIIs
        '
        Me.button_ReadUIIs.Location = New System.Drawing.Point(12, 54)
        Me.button_ReadUIIs.Name = "button_ReadUIIs"
        Me.button_ReadUIIs.Size = New System.Drawing.Size(148, 43)
        Me.button_ReadUIIs.TabIndex = 5
        Me.button_ReadUIIs.Text = "Read UIIs"
        Me.button_ReadUIIs.UseVisualStyleBackColor = True
        '
        'button_getAFI
        '
        Me.button_getAFI.Location = New System.Drawing.Point(166, 25)
        Me.button_getAFI.Name = "button_getAFI"
        Me.button_getAFI.Size = New System.Drawing.Size(75, 23)
        Me.button_getAFI.TabIndex = 4
        Me.button_getAFI.Text = "get AFI"
        Me.button_getAFI.UseVisualStyleBackColor = True
        '
        'button_setAFI
        '
        Me.button_setAFI.Location = New System.Drawing.Point(85, 25)
        Me.button_setAFI.Name = "button_setAFI"
        Me.button_setAFI.Size = New System.Drawing.Size(75, 23)
        Me.button_setAFI.TabIndex = 3
        Me.button_setAFI.Text = "set AFI"
        Me.button_setAFI.UseVisualStyleBackColor = True
        '
        'textBox_AFI
        '
        Me.textBox_AFI.Location = New System.Drawing.Point(41, 27)
        Me.textBox_AFI.MaxLength = 2
        Me.textBox_AFI.Name = "textBox_AFI"
        Me.textBox_AFI.Size = New System.Drawing.Size(38, 20)
        Me.textBox_AFI.TabIndex = 2
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(9, 30)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(26, 13)
        Me.label4.TabIndex = 1
        Me.label4.Text = "AFI:"
        '
        'checkBox_FilterAFI
        '
        Me.checkBox_FilterAFI.AutoSize = True
        Me.checkBox_FilterAFI.Location = New System.Drawing.Point(9, 7)
        Me.checkBox_FilterAFI.Name = "checkBox_FilterAFI"
        Me.checkBox_FilterAFI.Size = New System.Drawing.Size(109, 17)
        Me.checkBox_FilterAFI.TabIndex = 0
        Me.checkBox_FilterAFI.Text = "Filter AFI Enabled"
        Me.checkBox_FilterAFI.UseVisualStyleBackColor = True
        '
        'tabPage_18000RW
        '
        Me.tabPage_18000RW.Controls.Add(Me.panel_Cmd)
        Me.tabPage_18000RW.Controls.Add(Me.panel_Data)
        Me.tabPage_18000RW.Controls.Add(Me.panel_address)
        Me.tabPage_18000RW.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_18000RW.Name = "tabPage_18000RW"
        Me.tabPage_18000RW.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_18000RW.Size = New System.Drawing.Size(847, 427)
        Me.tabPage_18000RW.TabIndex = 5
        Me.tabPage_18000RW.Text = "ISO18000-6c read/write functions"
        Me.tabPage_18000RW.UseVisualStyleBackColor = True
        '
        'panel_Cmd
        '
        Me.panel_Cmd.Controls.Add(Me.button_iso18000_write)
        Me.panel_Cmd.Controls.Add(Me.button_iso18000_read)
        Me.panel_Cmd.Controls.Add(Me.label_selectedEPC)
        Me.panel_Cmd.Controls.Add(Me.Button_iso18000_6_c_read_epc_gen2)
        Me.panel_Cmd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Cmd.Location = New System.Drawing.Point(3, 103)
        Me.panel_Cmd.Name = "panel_Cmd"
        Me.panel_Cmd.Size = New System.Drawing.Size(841, 190)
        Me.panel_Cmd.TabIndex = 3
        '
        'button_iso18000_write
        '
        Me.button_iso18000_write.Location = New System.Drawing.Point(16, 65)
        Me.button_iso18000_write.Name = "button_iso18000_write"
        Me.button_iso18000_write.Size = New System.Drawing.Size(201, 23)
        Me.button_iso18000_write.TabIndex = 3
        Me.button_iso18000_write.Text = "iso18000_6_c_write_words"
        Me.button_iso18000_write.UseVisualStyleBackColor = True
        '
        'button_iso18000_read
        '
        Me.button_iso18000_read.Location = New System.Drawing.Point(16, 111)
        Me.button_iso18000_read.Name = "button_iso18000_read"
        Me.button_iso18000_read.Size = New System.Drawing.Size(201, 23)
        Me.button_iso18000_read.TabIndex = 2
        Me.button_iso18000_read.Text = "iso18000_6_c_read_words"
        Me.button_iso18000_read.UseVisualStyleBackColor = True
        '
        'label_selectedEPC
        '
        Me.label_selectedEPC.AutoSize = True
        Me.label_selectedEPC.Location = New System.Drawing.Point(261, 25)
        Me.label_selectedEPC.Name = "label_selectedEPC"
        Me.label_selectedEPC.Size = New System.Drawing.Size(97, 13)
        Me.label_selectedEPC.TabIndex = 1
        Me.label_selectedEPC.Tag = "-1"
        Me.label_selectedEPC.Text = "No EPC selected..."
        '
        'Button_iso18000_6_c_read_epc_gen2
        '
        Me.Button_iso18000_6_c_read_epc_gen2.Location = New System.Drawing.Point(16, 20)
        Me.Button_iso18000_6_c_read_epc_gen2.Name = "Button_iso18000_6_c_read_epc_gen2"
        Me.Button_iso18000_6_c_read_epc_gen2.Size = New System.Drawing.Size(201, 23)
        Me.Button_iso18000_6_c_read_epc_gen2.TabIndex = 0
        Me.Button_iso18000_6_c_read_epc_gen2.Text = "iso18000_6_c_read_epc_gen2"
        Me.Button_iso18000_6_c_read_epc_gen2.UseVisualStyleBackColor = True
        '
        'panel_Data
        '
        Me.panel_Data.Controls.Add(Me.label_Result)
        Me.panel_Data.Controls.Add(Me.textBox_ISO18000RW_Result)
        Me.panel_Data.Controls.Add(Me.label_Data)
        Me.panel_Data.Controls.Add(Me.textBox_HexData)
        Me.panel_Data.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel_Data.Location = New System.Drawing.Point(3, 293)
        Me.panel_Data.Name = "panel_Data"
        Me.panel_Data.Size = New System.Drawing.Size(841, 131)
        Me.panel_Data.TabIndex = 2
        '
        'label_Result
        '
        Me.label_Result.Location = New System.Drawing.Point(13, 68)
        Me.label_Result.Name = "label_Result"
        Me.label_Result.Size = New System.Drawing.Size(78, 16)
        Me.label_Result.TabIndex = 26
        Me.label_Result.Text = "Result (hex): "
        '
        'textBox_ISO18000RW_Result
        '
        Me.textBox_ISO18000RW_Result.Location = New System.Drawing.Point(125, 65)
        Me.textBox_ISO18000RW_Result.Name = "textBox_ISO18000RW_Result"
        Me.textBox_ISO18000RW_Result.ReadOnly = True
        Me.textBox_ISO18000RW_Result.Size = New System.Drawing.Size(262, 20)
        Me.textBox_ISO18000RW_Result.TabIndex = 4
        '
        'label_Data
        '
        Me.label_Data.Location = New System.Drawing.Point(13, 29)
        Me.label_Data.Name = "label_Data"
        Me.label_Data.Size = New System.Drawing.Size(78, 16)
        Me.label_Data.TabIndex = 25
        Me.label_Data.Text = "Data (hex): "
        '
        'textBox_HexData
        '
        Me.textBox_HexData.Location = New System.Drawing.Point(125, 25)
        Me.textBox_HexData.Name = "textBox_HexData"
        Me.textBox_HexData.Size = New System.Drawing.Size(190, 20)
        Me.textBox_HexData.TabIndex = 0
        Me.textBox_HexData.Text = "00AA11BB"
        '
        'panel_address
        '
        Me.panel_address.Controls.Add(Me.label_page)
        Me.panel_address.Controls.Add(Me.numericUpDown_page)
        Me.panel_address.Controls.Add(Me.label_address)
        Me.panel_address.Controls.Add(Me.numericUpDown_address)
        Me.panel_address.Controls.Add(Me.label_count)
        Me.panel_address.Controls.Add(Me.numericUpDown_count)
        Me.panel_address.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel_address.Location = New System.Drawing.Point(3, 3)
        Me.panel_address.Name = "panel_address"
        Me.panel_address.Size = New System.Drawing.Size(841, 100)
        Me.panel_address.TabIndex = 1
        '
        'label_page
        '
        Me.label_page.Location = New System.Drawing.Point(13, 12)
        Me.label_page.Name = "label_page"
        Me.label_page.Size = New System.Drawing.Size(78, 16)
        Me.label_page.TabIndex = 25
        Me.label_page.Text = "Memory page: "
        '
        'numericUpDown_page
        '
        Me.numericUpDown_page.Location = New System.Drawing.Point(97, 8)
        Me.numericUpDown_page.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numericUpDown_page.Name = "numericUpDown_page"
        Me.numericUpDown_page.Size = New System.Drawing.Size(41, 20)
        Me.numericUpDown_page.TabIndex = 19
        Me.numericUpDown_page.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'label_address
        '
        Me.label_address.Location = New System.Drawing.Point(208, 12)
        Me.label_address.Name = "label_address"
        Me.label_address.Size = New System.Drawing.Size(104, 16)
        Me.label_address.TabIndex = 24
        Me.label_address.Text = "Address (byte): "
        '
        'numericUpDown_address
        '
        Me.numericUpDown_address.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numericUpDown_address.Location = New System.Drawing.Point(321, 8)
        Me.numericUpDown_address.Maximum = New Decimal(New Integer() {66000, 0, 0, 0})
        Me.numericUpDown_address.Name = "numericUpDown_address"
        Me.numericUpDown_address.Size = New System.Drawing.Size(66, 20)
        Me.numericUpDown_address.TabIndex = 20
        '
        'label_count
        '
        Me.label_count.Location = New System.Drawing.Point(208, 34)
        Me.label_count.Name = "label_count"
        Me.label_count.Size = New System.Drawing.Size(96, 16)
        Me.label_count.TabIndex = 23
        Me.label_count.Text = "Length (byte): "
        '
        'numericUpDown_count
        '
        Me.numericUpDown_count.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numericUpDown_count.Location = New System.Drawing.Point(321, 34)
        Me.numericUpDown_count.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numericUpDown_count.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numericUpDown_count.Name = "numericUpDown_count"
        Me.numericUpDown_count.Size = New System.Drawing.Size(66, 20)
        Me.numericUpDown_count.TabIndex = 21
        Me.numericUpDown_count.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'tabPage_Settings
        '
        Me.tabPage_Settings.Controls.Add(Me.label_Timeout)
        Me.tabPage_Settings.Controls.Add(Me.numericUpDown_Timeout)
        Me.tabPage_Settings.Controls.Add(Me.panel_System)
        Me.tabPage_Settings.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_Settings.Name = "tabPage_Settings"
        Me.tabPage_Settings.Size = New System.Drawing.Size(847, 427)
        Me.tabPage_Settings.TabIndex = 2
        Me.tabPage_Settings.Text = "Settings"
        '
        'label_Timeout
        '
        Me.label_Timeout.Location = New System.Drawing.Point(7, 222)
        Me.label_Timeout.Name = "label_Timeout"
        Me.label_Timeout.Size = New System.Drawing.Size(96, 16)
        Me.label_Timeout.TabIndex = 0
        Me.label_Timeout.Text = "RF-Timeout (ms):"
        '
        'numericUpDown_Timeout
        '
        Me.numericUpDown_Timeout.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numericUpDown_Timeout.Location = New System.Drawing.Point(112, 219)
        Me.numericUpDown_Timeout.Maximum = New Decimal(New Integer() {4999, 0, 0, 0})
        Me.numericUpDown_Timeout.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numericUpDown_Timeout.Name = "numericUpDown_Timeout"
        Me.numericUpDown_Timeout.Size = New System.Drawing.Size(80, 20)
        Me.numericUpDown_Timeout.TabIndex = 1
        Me.numericUpDown_Timeout.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'panel_System
        '
        Me.panel_System.Controls.Add(Me.checkBox_LegicFS)
        Me.panel_System.Controls.Add(Me.checkBox_ISO14443B_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_ISO14443A_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_LEGIC_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_ICodeUID_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_ARIO_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_iIDG_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_iIDD_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_iIDL_Enable)
        Me.panel_System.Controls.Add(Me.checkBox_ISO15693_Enable)
        Me.panel_System.Location = New System.Drawing.Point(8, 8)
        Me.panel_System.Name = "panel_System"
        Me.panel_System.Size = New System.Drawing.Size(306, 201)
        Me.panel_System.TabIndex = 2
        '
        'checkBox_LegicFS
        '
        Me.checkBox_LegicFS.Checked = True
        Me.checkBox_LegicFS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_LegicFS.Location = New System.Drawing.Point(8, 178)
        Me.checkBox_LegicFS.Name = "checkBox_LegicFS"
        Me.checkBox_LegicFS.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_LegicFS.TabIndex = 13
        Me.checkBox_LegicFS.Text = "LEGIC FS"
        '
        'checkBox_ISO14443B_Enable
        '
        Me.checkBox_ISO14443B_Enable.Checked = True
        Me.checkBox_ISO14443B_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_ISO14443B_Enable.Location = New System.Drawing.Point(8, 160)
        Me.checkBox_ISO14443B_Enable.Name = "checkBox_ISO14443B_Enable"
        Me.checkBox_ISO14443B_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_ISO14443B_Enable.TabIndex = 12
        Me.checkBox_ISO14443B_Enable.Text = "ISO14443B system"
        '
        'checkBox_ISO14443A_Enable
        '
        Me.checkBox_ISO14443A_Enable.Checked = True
        Me.checkBox_ISO14443A_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_ISO14443A_Enable.Location = New System.Drawing.Point(8, 142)
        Me.checkBox_ISO14443A_Enable.Name = "checkBox_ISO14443A_Enable"
        Me.checkBox_ISO14443A_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_ISO14443A_Enable.TabIndex = 11
        Me.checkBox_ISO14443A_Enable.Text = "ISO14443A system"
        '
        'checkBox_LEGIC_Enable
        '
        Me.checkBox_LEGIC_Enable.Checked = True
        Me.checkBox_LEGIC_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_LEGIC_Enable.Location = New System.Drawing.Point(8, 123)
        Me.checkBox_LEGIC_Enable.Name = "checkBox_LEGIC_Enable"
        Me.checkBox_LEGIC_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_LEGIC_Enable.TabIndex = 10
        Me.checkBox_LEGIC_Enable.Text = "LEGIC"
        '
        'checkBox_ICodeUID_Enable
        '
        Me.checkBox_ICodeUID_Enable.Checked = True
        Me.checkBox_ICodeUID_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_ICodeUID_Enable.Location = New System.Drawing.Point(8, 104)
        Me.checkBox_ICodeUID_Enable.Name = "checkBox_ICodeUID_Enable"
        Me.checkBox_ICodeUID_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_ICodeUID_Enable.TabIndex = 0
        Me.checkBox_ICodeUID_Enable.Text = "I-Code UID"
        '
        'checkBox_ARIO_Enable
        '
        Me.checkBox_ARIO_Enable.Checked = True
        Me.checkBox_ARIO_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_ARIO_Enable.Location = New System.Drawing.Point(8, 84)
        Me.checkBox_ARIO_Enable.Name = "checkBox_ARIO_Enable"
        Me.checkBox_ARIO_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_ARIO_Enable.TabIndex = 1
        Me.checkBox_ARIO_Enable.Text = "ARIO ReadOnly / FDX-B"
        '
        'checkBox_iIDG_Enable
        '
        Me.checkBox_iIDG_Enable.Checked = True
        Me.checkBox_iIDG_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_iIDG_Enable.Location = New System.Drawing.Point(8, 65)
        Me.checkBox_iIDG_Enable.Name = "checkBox_iIDG_Enable"
        Me.checkBox_iIDG_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_iIDG_Enable.TabIndex = 2
        Me.checkBox_iIDG_Enable.Text = "iID-G system"
        '
        'checkBox_iIDD_Enable
        '
        Me.checkBox_iIDD_Enable.Checked = True
        Me.checkBox_iIDD_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_iIDD_Enable.Location = New System.Drawing.Point(8, 46)
        Me.checkBox_iIDD_Enable.Name = "checkBox_iIDD_Enable"
        Me.checkBox_iIDD_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_iIDD_Enable.TabIndex = 3
        Me.checkBox_iIDD_Enable.Text = "iID-D / PSK1,2 system"
        '
        'checkBox_iIDL_Enable
        '
        Me.checkBox_iIDL_Enable.Checked = True
        Me.checkBox_iIDL_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_iIDL_Enable.Location = New System.Drawing.Point(8, 27)
        Me.checkBox_iIDL_Enable.Name = "checkBox_iIDL_Enable"
        Me.checkBox_iIDL_Enable.Size = New System.Drawing.Size(176, 16)
        Me.checkBox_iIDL_Enable.TabIndex = 4
        Me.checkBox_iIDL_Enable.Text = "iID-L / TITAN system"
        '
        'checkBox_ISO15693_Enable
        '
        Me.checkBox_ISO15693_Enable.Checked = True
        Me.checkBox_ISO15693_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_ISO15693_Enable.Location = New System.Drawing.Point(8, 6)
        Me.checkBox_ISO15693_Enable.Name = "checkBox_ISO15693_Enable"
        Me.checkBox_ISO15693_Enable.Size = New System.Drawing.Size(244, 23)
        Me.checkBox_ISO15693_Enable.TabIndex = 5
        Me.checkBox_ISO15693_Enable.Text = "ISO15693 / UNIQUE / ISO18000-6c system"
        '
        'progressBar
        '
        Me.progressBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.progressBar.Location = New System.Drawing.Point(0, 453)
        Me.progressBar.Maximum = 10
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(855, 8)
        Me.progressBar.TabIndex = 9
        '
        'StatusBar_Main
        '
        Me.StatusBar_Main.Location = New System.Drawing.Point(0, 461)
        Me.StatusBar_Main.Name = "StatusBar_Main"
        Me.StatusBar_Main.Size = New System.Drawing.Size(855, 22)
        Me.StatusBar_Main.TabIndex = 10
        Me.StatusBar_Main.Text = "Reader not initialized..."
        '
        'mainMenu
        '
        Me.mainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem1, Me.menuItem2, Me.menuItem3})
        '
        'menuItem1
        '
        Me.menuItem1.Index = 0
        Me.menuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_About, Me.menuItem_Quit})
        Me.menuItem1.Text = "Program"
        '
        'menuItem_About
        '
        Me.menuItem_About.Index = 0
        Me.menuItem_About.Text = "About"
        '
        'menuItem_Quit
        '
        Me.menuItem_Quit.Index = 1
        Me.menuItem_Quit.Text = "Quit"
        '
        'menuItem2
        '
        Me.menuItem2.Index = 1
        Me.menuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_PortType, Me.menuItem4, Me.menuItem5})
        Me.menuItem2.Text = "Options"
        '
        'menuItem_PortType
        '
        Me.menuItem_PortType.Index = 0
        Me.menuItem_PortType.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_Serial, Me.menuItem_BLUESPP, Me.menuItem_CF, Me.menuItem_USB})
        Me.menuItem_PortType.Text = "Peripheral settings"
        '
        'menuItem_Serial
        '
        Me.menuItem_Serial.Checked = True
        Me.menuItem_Serial.Index = 0
        Me.menuItem_Serial.Text = "Standard serial"
        '
        'menuItem_BLUESPP
        '
        Me.menuItem_BLUESPP.Index = 1
        Me.menuItem_BLUESPP.Text = "Bluetooth SPP (online/mem)"
        '
        'menuItem_CF
        '
        Me.menuItem_CF.Index = 2
        Me.menuItem_CF.Text = "Compact-Flash direct (only special mobile devices)"
        '
        'menuItem_USB
        '
        Me.menuItem_USB.Index = 3
        Me.menuItem_USB.Text = "USB (only PC)"
        '
        'menuItem4
        '
        Me.menuItem4.Index = 1
        Me.menuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_125, Me.menuItem_1356, Me.menuItem_868})
        Me.menuItem4.Text = "Interface type"
        '
        'menuItem_125
        '
        Me.menuItem_125.Index = 0
        Me.menuItem_125.Text = "125 kHz"
        '
        'menuItem_1356
        '
        Me.menuItem_1356.Checked = True
        Me.menuItem_1356.Index = 1
        Me.menuItem_1356.Text = "13.56 MHz"
        '
        'menuItem_868
        '
        Me.menuItem_868.Index = 2
        Me.menuItem_868.Text = "868 MHz"
        '
        'menuItem5
        '
        Me.menuItem5.Index = 2
        Me.menuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_protocol3000, Me.menuItem_protocolV4, Me.menuItem_protocolLEGIC, Me.menuItem_protocolCAEN})
        Me.menuItem5.Text = "Protocol type"
        '
        'menuItem_protocol3000
        '
        Me.menuItem_protocol3000.Index = 0
        Me.menuItem_protocol3000.Text = "iID 3000"
        '
        'menuItem_protocolV4
        '
        Me.menuItem_protocolV4.Index = 1
        Me.menuItem_protocolV4.Text = "iID interface V4"
        '
        'menuItem_protocolLEGIC
        '
        Me.menuItem_protocolLEGIC.Index = 2
        Me.menuItem_protocolLEGIC.Text = "LEGIC DIRECT"
        '
        'menuItem_protocolCAEN
        '
        Me.menuItem_protocolCAEN.Index = 3
        Me.menuItem_protocolCAEN.Text = "CAEN"
        '
        'menuItem3
        '
        Me.menuItem3.Index = 2
        Me.menuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_COM1, Me.menuItem_COM2, Me.menuItem_COM3, Me.menuItem_COM4, Me.menuItem_COM5, Me.menuItem_COM6, Me.menuItem_COM7, Me.menuItem_COM8, Me.menuItem_COM9, Me.menuItem_COM10, Me.menuItem_COM11, Me.menuItem_COM12, Me.menuItem_COM13, Me.menuItem_COM14, Me.menuItem_USBPort})
        Me.menuItem3.Text = "Initialize Reader"
        '
        'menuItem_COM1
        '
        Me.menuItem_COM1.Index = 0
        Me.menuItem_COM1.Text = "COM1:"
        '
        'menuItem_COM2
        '
        Me.menuItem_COM2.Index = 1
        Me.menuItem_COM2.Text = "COM2:"
        '
        'menuItem_COM3
        '
        Me.menuItem_COM3.Index = 2
        Me.menuItem_COM3.Text = "COM3:"
        '
        'menuItem_COM4
        '
        Me.menuItem_COM4.Index = 3
        Me.menuItem_COM4.Text = "COM4:"
        '
        'menuItem_COM5
        '
        Me.menuItem_COM5.Index = 4
        Me.menuItem_COM5.Text = "COM5:"
        '
        'menuItem_COM6
        '
        Me.menuItem_COM6.Index = 5
        Me.menuItem_COM6.Text = "COM6:"
        '
        'menuItem_COM7
        '
        Me.menuItem_COM7.Index = 6
        Me.menuItem_COM7.Text = "COM7:"
        '
        'menuItem_COM8
        '
        Me.menuItem_COM8.Index = 7
        Me.menuItem_COM8.Text = "COM8:"
        '
        'menuItem_COM9
        '
        Me.menuItem_COM9.Index = 8
        Me.menuItem_COM9.Text = "COM9:"
        '
        'menuItem_COM10
        '
        Me.menuItem_COM10.Index = 9
        Me.menuItem_COM10.Text = "COM10:"
        '
        'menuItem_COM11
        '
        Me.menuItem_COM11.Index = 10
        Me.menuItem_COM11.Text = "COM11:"
        '
        'menuItem_COM12
        '
        Me.menuItem_COM12.Index = 11
        Me.menuItem_COM12.Text = "COM12:"
        '
        'menuItem_COM13
        '
        Me.menuItem_COM13.Index = 12
        Me.menuItem_COM13.Text = "COM13:"
        '
        'menuItem_COM14
        '
        Me.menuItem_COM14.Index = 13
        Me.menuItem_COM14.Text = "COM14:"
        '
        'menuItem_USBPort
        '
        Me.menuItem_USBPort.Index = 14
        Me.menuItem_USBPort.Text = "USB:"
        '
        'Timer_CheckReader
        '
        Me.Timer_CheckReader.Interval = 5000
        '
        'Form_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 483)
        Me.Controls.Add(Me.tabControl_Main)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.StatusBar_Main)
        Me.Menu = Me.mainMenu
        Me.Name = "Form_Main"
        Me.Text = "iID(R)3000 PRO driver engine - sample code interface prot. V4 (ISO18000-6c)"
        Me.tabControl_Main.ResumeLayout(False)
        Me.tabPage_Identify.ResumeLayout(False)
        Me.panel_TopIdentify.ResumeLayout(False)
        Me.tabPage_TextDemo.ResumeLayout(False)
        Me.tabPage_TextDemo.PerformLayout()
        Me.panel_TopTextDemo.ResumeLayout(False)
        Me.tabPage_ReadWrite.ResumeLayout(False)
        Me.tabPage_ReadWrite.PerformLayout()
        Me.panel_TopRW.ResumeLayout(False)
        CType(Me.numeric_Block, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numeric_Addr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numeric_Bytes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPage_IsoUHF.ResumeLayout(False)
        Me.panel_TopIsoUhf.ResumeLayout(False)
        Me.panel_TopIsoUhf.PerformLayout()
        Me.tabPage_18000RW.ResumeLayout(False)
        Me.panel_Cmd.ResumeLayout(False)
        Me.panel_Cmd.PerformLayout()
        Me.panel_Data.ResumeLayout(False)
        Me.panel_Data.PerformLayout()
        Me.panel_address.ResumeLayout(False)
        CType(Me.numericUpDown_page, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numericUpDown_address, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numericUpDown_count, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPage_Settings.ResumeLayout(False)
        CType(Me.numericUpDown_Timeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_System.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
