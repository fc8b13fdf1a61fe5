Partial Public Class DLL_Test
	Inherits System.Windows.Forms.Form


#Region " Vom Windows Form Designer generierter Code "

	'Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
	'Sie kann mit dem Windows Form Designer modifiziert werden.  
	'Das manuelle Modifizieren innerhalb der InitializeComponent-Methode ist nicht möglich. 
	Private Sub InitializeComponent()
           Me.LED = New System.Windows.Forms.Panel
           Me.BtnEnabled = New System.Windows.Forms.Button
           Me.OptAN2131 = New System.Windows.Forms.RadioButton
           Me.OptAN2135 = New System.Windows.Forms.RadioButton
           Me.BtnEnd = New System.Windows.Forms.Button
           Me.groupBox1 = New System.Windows.Forms.GroupBox
           Me.Chck_Err_InterruptHandling = New System.Windows.Forms.CheckBox
           Me.Chck_Err_InterruptNumber = New System.Windows.Forms.CheckBox
           Me.Chck_Err_ClockDelay = New System.Windows.Forms.CheckBox
           Me.Chck_Err_EEPType = New System.Windows.Forms.CheckBox
           Me.Chck_Err_PinNumber = New System.Windows.Forms.CheckBox
           Me.Chck_Err_DownLoadFile = New System.Windows.Forms.CheckBox
           Me.Chck_Err_Pointer = New System.Windows.Forms.CheckBox
           Me.Chck_Err_McMode = New System.Windows.Forms.CheckBox
           Me.Chck_Err_Array = New System.Windows.Forms.CheckBox
           Me.Chck_Err_I2CBus = New System.Windows.Forms.CheckBox
           Me.Chck_Err_DI2CNotAck = New System.Windows.Forms.CheckBox
           Me.Chck_Err_AI2CNotAck = New System.Windows.Forms.CheckBox
           Me.Chck_Err_DeviceIOCtl = New System.Windows.Forms.CheckBox
           Me.Chck_Err_IsDisabled = New System.Windows.Forms.CheckBox
           Me.Chck_Err_DriverName = New System.Windows.Forms.CheckBox
           Me.Chck_Err_DeviceNumber = New System.Windows.Forms.CheckBox
           Me.Chck_Err_DeviceHandle = New System.Windows.Forms.CheckBox
           Me.tabControl1 = New System.Windows.Forms.TabControl
           Me.tabPage0 = New System.Windows.Forms.TabPage
           Me.label17 = New System.Windows.Forms.Label
           Me.CmbRAMBlock = New System.Windows.Forms.ComboBox
           Me.label15 = New System.Windows.Forms.Label
           Me.label14 = New System.Windows.Forms.Label
           Me.label13 = New System.Windows.Forms.Label
           Me.TxtRAMByteCnt = New System.Windows.Forms.TextBox
           Me.TxtRAMDByte = New System.Windows.Forms.TextBox
           Me.TxtRAMAddr = New System.Windows.Forms.TextBox
           Me.BtnRAMWriteBlock = New System.Windows.Forms.Button
           Me.BtnRAMReadBlock = New System.Windows.Forms.Button
           Me.BtnRAMWriteByte = New System.Windows.Forms.Button
           Me.BtnRAMReadByte = New System.Windows.Forms.Button
           Me.LblFileName = New System.Windows.Forms.Label
           Me.OptBinFile = New System.Windows.Forms.RadioButton
           Me.OptHexFile = New System.Windows.Forms.RadioButton
           Me.BtnDownLoad = New System.Windows.Forms.Button
           Me.tabPage3 = New System.Windows.Forms.TabPage
           Me.label20 = New System.Windows.Forms.Label
           Me.CmbEEPBlock = New System.Windows.Forms.ComboBox
           Me.BtnEEP_WriteBlock = New System.Windows.Forms.Button
           Me.BtnEEP_WriteByte = New System.Windows.Forms.Button
           Me.BtnEEP_ReadBlock = New System.Windows.Forms.Button
           Me.BtnEEP_ReadByte = New System.Windows.Forms.Button
           Me.CBoxDevType = New System.Windows.Forms.ComboBox
           Me.label10 = New System.Windows.Forms.Label
           Me.label9 = New System.Windows.Forms.Label
           Me.label8 = New System.Windows.Forms.Label
           Me.label7 = New System.Windows.Forms.Label
           Me.label6 = New System.Windows.Forms.Label
           Me.TxtEEPDByte = New System.Windows.Forms.TextBox
           Me.TxtEEPByteCnt = New System.Windows.Forms.TextBox
           Me.TxtEEPPointer = New System.Windows.Forms.TextBox
           Me.TxtEEPSlaveAddr = New System.Windows.Forms.TextBox
           Me.tabPage1 = New System.Windows.Forms.TabPage
           Me.label18 = New System.Windows.Forms.Label
           Me.CmbPBBlock = New System.Windows.Forms.ComboBox
           Me.BtnPBWriteBlock = New System.Windows.Forms.Button
           Me.BtnPBWriteByte = New System.Windows.Forms.Button
           Me.label2 = New System.Windows.Forms.Label
           Me.label1 = New System.Windows.Forms.Label
           Me.TxtPBByteCnt = New System.Windows.Forms.TextBox
           Me.TxtPBDByte = New System.Windows.Forms.TextBox
           Me.BtnPBReadBlock = New System.Windows.Forms.Button
           Me.BtnPBReadByte = New System.Windows.Forms.Button
           Me.tabPage2 = New System.Windows.Forms.TabPage
           Me.CmbI2CBlock = New System.Windows.Forms.ComboBox
           Me.label19 = New System.Windows.Forms.Label
           Me.BtnI2C_WriteBlock = New System.Windows.Forms.Button
           Me.BtnI2C_ReadBlock = New System.Windows.Forms.Button
           Me.BtnI2C_WriteByte = New System.Windows.Forms.Button
           Me.BtnI2C_ReadByte = New System.Windows.Forms.Button
           Me.label5 = New System.Windows.Forms.Label
           Me.label4 = New System.Windows.Forms.Label
           Me.label3 = New System.Windows.Forms.Label
           Me.TxtI2CDByte = New System.Windows.Forms.TextBox
           Me.TxtI2CByteCnt = New System.Windows.Forms.TextBox
           Me.TxtI2CSlaveAddr = New System.Windows.Forms.TextBox
           Me.tabPage4 = New System.Windows.Forms.TabPage
           Me.ChkInt1 = New System.Windows.Forms.CheckBox
           Me.LblInt1Cnt = New System.Windows.Forms.Label
           Me.ChkInt0 = New System.Windows.Forms.CheckBox
           Me.LblInt0Cnt = New System.Windows.Forms.Label
           Me.TxtPinValue = New System.Windows.Forms.TextBox
           Me.BtnReadPortPin = New System.Windows.Forms.Button
           Me.BtnClearPortPin = New System.Windows.Forms.Button
           Me.BtnSetPortPin = New System.Windows.Forms.Button
           Me.BtnReadPort = New System.Windows.Forms.Button
           Me.BtnSetPort = New System.Windows.Forms.Button
           Me.BtnSetPortDir = New System.Windows.Forms.Button
           Me.TxtPort = New System.Windows.Forms.TextBox
           Me.label12 = New System.Windows.Forms.Label
           Me.label11 = New System.Windows.Forms.Label
           Me.CBoxPin = New System.Windows.Forms.ComboBox
           Me.OptAN21XX = New System.Windows.Forms.RadioButton
           Me.openFileDialog1 = New System.Windows.Forms.OpenFileDialog
           Me.Button1 = New System.Windows.Forms.Button
           Me.LED.SuspendLayout()
           Me.groupBox1.SuspendLayout()
           Me.tabControl1.SuspendLayout()
           Me.tabPage0.SuspendLayout()
           Me.tabPage3.SuspendLayout()
           Me.tabPage1.SuspendLayout()
           Me.tabPage2.SuspendLayout()
           Me.tabPage4.SuspendLayout()
           Me.SuspendLayout()
           '
           'LED
           '
           Me.LED.BackColor = System.Drawing.Color.Gray
           Me.LED.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.LED.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnEnabled})
           Me.LED.Location = New System.Drawing.Point(13, 344)
           Me.LED.Name = "LED"
           Me.LED.Size = New System.Drawing.Size(231, 46)
           Me.LED.TabIndex = 1
           '
           'BtnEnabled
           '
           Me.BtnEnabled.BackColor = System.Drawing.SystemColors.ControlLight
           Me.BtnEnabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnEnabled.Location = New System.Drawing.Point(86, 10)
           Me.BtnEnabled.Name = "BtnEnabled"
           Me.BtnEnabled.Size = New System.Drawing.Size(67, 24)
           Me.BtnEnabled.TabIndex = 1
           Me.BtnEnabled.Text = "E&nabled"
           '
           'OptAN2131
           '
           Me.OptAN2131.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.OptAN2131.Location = New System.Drawing.Point(264, 358)
           Me.OptAN2131.Name = "OptAN2131"
           Me.OptAN2131.Size = New System.Drawing.Size(153, 16)
           Me.OptAN2131.TabIndex = 2
           Me.OptAN2131.Text = "AN2131   - IMode_2"
           '
           'OptAN2135
           '
           Me.OptAN2135.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.OptAN2135.Location = New System.Drawing.Point(264, 375)
           Me.OptAN2135.Name = "OptAN2135"
           Me.OptAN2135.Size = New System.Drawing.Size(153, 16)
           Me.OptAN2135.TabIndex = 3
           Me.OptAN2135.Text = "AN2135   - IMode_4"
           '
           'BtnEnd
           '
           Me.BtnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnEnd.Location = New System.Drawing.Point(14, 398)
           Me.BtnEnd.Name = "BtnEnd"
           Me.BtnEnd.Size = New System.Drawing.Size(230, 23)
           Me.BtnEnd.TabIndex = 4
           Me.BtnEnd.Text = "&End"
           '
           'groupBox1
           '
           Me.groupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chck_Err_InterruptHandling, Me.Chck_Err_InterruptNumber, Me.Chck_Err_ClockDelay, Me.Chck_Err_EEPType, Me.Chck_Err_PinNumber, Me.Chck_Err_DownLoadFile, Me.Chck_Err_Pointer, Me.Chck_Err_McMode, Me.Chck_Err_Array, Me.Chck_Err_I2CBus, Me.Chck_Err_DI2CNotAck, Me.Chck_Err_AI2CNotAck, Me.Chck_Err_DeviceIOCtl, Me.Chck_Err_IsDisabled, Me.Chck_Err_DriverName, Me.Chck_Err_DeviceNumber, Me.Chck_Err_DeviceHandle})
           Me.groupBox1.Location = New System.Drawing.Point(11, 6)
           Me.groupBox1.Name = "groupBox1"
           Me.groupBox1.Size = New System.Drawing.Size(417, 126)
           Me.groupBox1.TabIndex = 5
           Me.groupBox1.TabStop = False
           Me.groupBox1.Text = " I_Error "
           '
           'Chck_Err_InterruptHandling
           '
           Me.Chck_Err_InterruptHandling.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_InterruptHandling.Location = New System.Drawing.Point(276, 84)
           Me.Chck_Err_InterruptHandling.Name = "Chck_Err_InterruptHandling"
           Me.Chck_Err_InterruptHandling.Size = New System.Drawing.Size(136, 16)
           Me.Chck_Err_InterruptHandling.TabIndex = 17
           Me.Chck_Err_InterruptHandling.Text = "  Err_InterruptHandling"
           '
           'Chck_Err_InterruptNumber
           '
           Me.Chck_Err_InterruptNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_InterruptNumber.Location = New System.Drawing.Point(276, 68)
           Me.Chck_Err_InterruptNumber.Name = "Chck_Err_InterruptNumber"
           Me.Chck_Err_InterruptNumber.Size = New System.Drawing.Size(130, 16)
           Me.Chck_Err_InterruptNumber.TabIndex = 16
           Me.Chck_Err_InterruptNumber.Text = "  Err_InterruptNumber"
           '
           'Chck_Err_ClockDelay
           '
           Me.Chck_Err_ClockDelay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_ClockDelay.Location = New System.Drawing.Point(276, 36)
           Me.Chck_Err_ClockDelay.Name = "Chck_Err_ClockDelay"
           Me.Chck_Err_ClockDelay.Size = New System.Drawing.Size(120, 16)
           Me.Chck_Err_ClockDelay.TabIndex = 15
           Me.Chck_Err_ClockDelay.Text = "  Err_ClockDelay"
           '
           'Chck_Err_EEPType
           '
           Me.Chck_Err_EEPType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_EEPType.Location = New System.Drawing.Point(151, 100)
           Me.Chck_Err_EEPType.Name = "Chck_Err_EEPType"
           Me.Chck_Err_EEPType.Size = New System.Drawing.Size(120, 16)
           Me.Chck_Err_EEPType.TabIndex = 14
           Me.Chck_Err_EEPType.Text = "  Err_EEPType"
           '
           'Chck_Err_PinNumber
           '
           Me.Chck_Err_PinNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_PinNumber.Location = New System.Drawing.Point(276, 52)
           Me.Chck_Err_PinNumber.Name = "Chck_Err_PinNumber"
           Me.Chck_Err_PinNumber.Size = New System.Drawing.Size(108, 16)
           Me.Chck_Err_PinNumber.TabIndex = 13
           Me.Chck_Err_PinNumber.Text = "  Err_PinNumber"
           '
           'Chck_Err_DownLoadFile
           '
           Me.Chck_Err_DownLoadFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_DownLoadFile.Location = New System.Drawing.Point(276, 20)
           Me.Chck_Err_DownLoadFile.Name = "Chck_Err_DownLoadFile"
           Me.Chck_Err_DownLoadFile.Size = New System.Drawing.Size(120, 16)
           Me.Chck_Err_DownLoadFile.TabIndex = 11
           Me.Chck_Err_DownLoadFile.Text = "  Err_DownLoadFile"
           '
           'Chck_Err_Pointer
           '
           Me.Chck_Err_Pointer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_Pointer.Location = New System.Drawing.Point(151, 84)
           Me.Chck_Err_Pointer.Name = "Chck_Err_Pointer"
           Me.Chck_Err_Pointer.Size = New System.Drawing.Size(120, 16)
           Me.Chck_Err_Pointer.TabIndex = 10
           Me.Chck_Err_Pointer.Text = "  Err_Pointer"
           '
           'Chck_Err_McMode
           '
           Me.Chck_Err_McMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_McMode.Location = New System.Drawing.Point(18, 100)
           Me.Chck_Err_McMode.Name = "Chck_Err_McMode"
           Me.Chck_Err_McMode.Size = New System.Drawing.Size(108, 16)
           Me.Chck_Err_McMode.TabIndex = 9
           Me.Chck_Err_McMode.Text = "  Err_McMode"
           '
           'Chck_Err_Array
           '
           Me.Chck_Err_Array.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_Array.Location = New System.Drawing.Point(151, 68)
           Me.Chck_Err_Array.Name = "Chck_Err_Array"
           Me.Chck_Err_Array.Size = New System.Drawing.Size(108, 16)
           Me.Chck_Err_Array.TabIndex = 8
           Me.Chck_Err_Array.Text = "  Err_Array"
           '
           'Chck_Err_I2CBus
           '
           Me.Chck_Err_I2CBus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_I2CBus.Location = New System.Drawing.Point(151, 52)
           Me.Chck_Err_I2CBus.Name = "Chck_Err_I2CBus"
           Me.Chck_Err_I2CBus.Size = New System.Drawing.Size(108, 16)
           Me.Chck_Err_I2CBus.TabIndex = 7
           Me.Chck_Err_I2CBus.Text = "  Err_I2CBus"
           '
           'Chck_Err_DI2CNotAck
           '
           Me.Chck_Err_DI2CNotAck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_DI2CNotAck.Location = New System.Drawing.Point(151, 36)
           Me.Chck_Err_DI2CNotAck.Name = "Chck_Err_DI2CNotAck"
           Me.Chck_Err_DI2CNotAck.Size = New System.Drawing.Size(120, 16)
           Me.Chck_Err_DI2CNotAck.TabIndex = 6
           Me.Chck_Err_DI2CNotAck.Text = "  Err_DI2CNotAck"
           '
           'Chck_Err_AI2CNotAck
           '
           Me.Chck_Err_AI2CNotAck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_AI2CNotAck.Location = New System.Drawing.Point(151, 20)
           Me.Chck_Err_AI2CNotAck.Name = "Chck_Err_AI2CNotAck"
           Me.Chck_Err_AI2CNotAck.Size = New System.Drawing.Size(120, 16)
           Me.Chck_Err_AI2CNotAck.TabIndex = 5
           Me.Chck_Err_AI2CNotAck.Text = "  Err_AI2CNotAck"
           '
           'Chck_Err_DeviceIOCtl
           '
           Me.Chck_Err_DeviceIOCtl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_DeviceIOCtl.Location = New System.Drawing.Point(18, 84)
           Me.Chck_Err_DeviceIOCtl.Name = "Chck_Err_DeviceIOCtl"
           Me.Chck_Err_DeviceIOCtl.Size = New System.Drawing.Size(124, 16)
           Me.Chck_Err_DeviceIOCtl.TabIndex = 4
           Me.Chck_Err_DeviceIOCtl.Text = "  Err_DeviceIOCtl"
           '
           'Chck_Err_IsDisabled
           '
           Me.Chck_Err_IsDisabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_IsDisabled.Location = New System.Drawing.Point(18, 68)
           Me.Chck_Err_IsDisabled.Name = "Chck_Err_IsDisabled"
           Me.Chck_Err_IsDisabled.Size = New System.Drawing.Size(120, 16)
           Me.Chck_Err_IsDisabled.TabIndex = 3
           Me.Chck_Err_IsDisabled.Text = "  Err_IsDisabled"
           '
           'Chck_Err_DriverName
           '
           Me.Chck_Err_DriverName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_DriverName.Location = New System.Drawing.Point(18, 52)
           Me.Chck_Err_DriverName.Name = "Chck_Err_DriverName"
           Me.Chck_Err_DriverName.Size = New System.Drawing.Size(108, 16)
           Me.Chck_Err_DriverName.TabIndex = 2
           Me.Chck_Err_DriverName.Text = "  Err_DriverName"
           '
           'Chck_Err_DeviceNumber
           '
           Me.Chck_Err_DeviceNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_DeviceNumber.Location = New System.Drawing.Point(18, 36)
           Me.Chck_Err_DeviceNumber.Name = "Chck_Err_DeviceNumber"
           Me.Chck_Err_DeviceNumber.Size = New System.Drawing.Size(124, 16)
           Me.Chck_Err_DeviceNumber.TabIndex = 1
           Me.Chck_Err_DeviceNumber.Text = "  Err_DeviceNumber"
           '
           'Chck_Err_DeviceHandle
           '
           Me.Chck_Err_DeviceHandle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Chck_Err_DeviceHandle.Location = New System.Drawing.Point(18, 20)
           Me.Chck_Err_DeviceHandle.Name = "Chck_Err_DeviceHandle"
           Me.Chck_Err_DeviceHandle.Size = New System.Drawing.Size(125, 16)
           Me.Chck_Err_DeviceHandle.TabIndex = 0
           Me.Chck_Err_DeviceHandle.Text = "  Err_DeviceHandle"
           '
           'tabControl1
           '
           Me.tabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.tabPage0, Me.tabPage3, Me.tabPage1, Me.tabPage2, Me.tabPage4})
           Me.tabControl1.ItemSize = New System.Drawing.Size(60, 18)
           Me.tabControl1.Location = New System.Drawing.Point(13, 145)
           Me.tabControl1.Name = "tabControl1"
           Me.tabControl1.SelectedIndex = 0
           Me.tabControl1.Size = New System.Drawing.Size(415, 189)
           Me.tabControl1.TabIndex = 6
           '
           'tabPage0
           '
           Me.tabPage0.Controls.AddRange(New System.Windows.Forms.Control() {Me.label17, Me.CmbRAMBlock, Me.label15, Me.label14, Me.label13, Me.TxtRAMByteCnt, Me.TxtRAMDByte, Me.TxtRAMAddr, Me.BtnRAMWriteBlock, Me.BtnRAMReadBlock, Me.BtnRAMWriteByte, Me.BtnRAMReadByte, Me.LblFileName, Me.OptBinFile, Me.OptHexFile, Me.BtnDownLoad})
           Me.tabPage0.Location = New System.Drawing.Point(4, 22)
           Me.tabPage0.Name = "tabPage0"
           Me.tabPage0.Size = New System.Drawing.Size(407, 163)
           Me.tabPage0.TabIndex = 4
           Me.tabPage0.Text = " CommonMode  "
           '
           'label17
           '
           Me.label17.AutoSize = True
           Me.label17.Location = New System.Drawing.Point(81, 110)
           Me.label17.Name = "label17"
           Me.label17.Size = New System.Drawing.Size(87, 13)
           Me.label17.TabIndex = 16
           Me.label17.Text = "Gelesener Block"
           '
           'CmbRAMBlock
           '
           Me.CmbRAMBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.CmbRAMBlock.Location = New System.Drawing.Point(57, 131)
           Me.CmbRAMBlock.Name = "CmbRAMBlock"
           Me.CmbRAMBlock.Size = New System.Drawing.Size(138, 21)
           Me.CmbRAMBlock.TabIndex = 15
           '
           'label15
           '
           Me.label15.Location = New System.Drawing.Point(252, 117)
           Me.label15.Name = "label15"
           Me.label15.Size = New System.Drawing.Size(79, 16)
           Me.label15.TabIndex = 13
           Me.label15.Text = "ByteCount     :"
           '
           'label14
           '
           Me.label14.Location = New System.Drawing.Point(251, 92)
           Me.label14.Name = "label14"
           Me.label14.Size = New System.Drawing.Size(79, 16)
           Me.label14.TabIndex = 12
           Me.label14.Text = "DataByte       :"
           '
           'label13
           '
           Me.label13.Location = New System.Drawing.Point(251, 66)
           Me.label13.Name = "label13"
           Me.label13.Size = New System.Drawing.Size(79, 16)
           Me.label13.TabIndex = 11
           Me.label13.Text = "RAM-Addr     :"
           '
           'TxtRAMByteCnt
           '
           Me.TxtRAMByteCnt.Location = New System.Drawing.Point(330, 115)
           Me.TxtRAMByteCnt.Name = "TxtRAMByteCnt"
           Me.TxtRAMByteCnt.Size = New System.Drawing.Size(64, 20)
           Me.TxtRAMByteCnt.TabIndex = 10
           Me.TxtRAMByteCnt.Text = ""
           Me.TxtRAMByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtRAMDByte
           '
           Me.TxtRAMDByte.Location = New System.Drawing.Point(330, 90)
           Me.TxtRAMDByte.Name = "TxtRAMDByte"
           Me.TxtRAMDByte.Size = New System.Drawing.Size(64, 20)
           Me.TxtRAMDByte.TabIndex = 9
           Me.TxtRAMDByte.Text = ""
           Me.TxtRAMDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtRAMAddr
           '
           Me.TxtRAMAddr.Location = New System.Drawing.Point(330, 64)
           Me.TxtRAMAddr.MaxLength = 5
           Me.TxtRAMAddr.Name = "TxtRAMAddr"
           Me.TxtRAMAddr.Size = New System.Drawing.Size(64, 20)
           Me.TxtRAMAddr.TabIndex = 8
           Me.TxtRAMAddr.Text = ""
           Me.TxtRAMAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'BtnRAMWriteBlock
           '
           Me.BtnRAMWriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnRAMWriteBlock.Location = New System.Drawing.Point(126, 76)
           Me.BtnRAMWriteBlock.Name = "BtnRAMWriteBlock"
           Me.BtnRAMWriteBlock.Size = New System.Drawing.Size(112, 23)
           Me.BtnRAMWriteBlock.TabIndex = 7
           Me.BtnRAMWriteBlock.Text = "RAM_Write (Block)"
           '
           'BtnRAMReadBlock
           '
           Me.BtnRAMReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnRAMReadBlock.Location = New System.Drawing.Point(126, 51)
           Me.BtnRAMReadBlock.Name = "BtnRAMReadBlock"
           Me.BtnRAMReadBlock.Size = New System.Drawing.Size(112, 23)
           Me.BtnRAMReadBlock.TabIndex = 6
           Me.BtnRAMReadBlock.Text = "RAM_Read (Block)"
           '
           'BtnRAMWriteByte
           '
           Me.BtnRAMWriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnRAMWriteByte.Location = New System.Drawing.Point(12, 76)
           Me.BtnRAMWriteByte.Name = "BtnRAMWriteByte"
           Me.BtnRAMWriteByte.Size = New System.Drawing.Size(110, 23)
           Me.BtnRAMWriteByte.TabIndex = 5
           Me.BtnRAMWriteByte.Text = "RAM_Write (Byte)"
           '
           'BtnRAMReadByte
           '
           Me.BtnRAMReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnRAMReadByte.Location = New System.Drawing.Point(12, 51)
           Me.BtnRAMReadByte.Name = "BtnRAMReadByte"
           Me.BtnRAMReadByte.Size = New System.Drawing.Size(110, 23)
           Me.BtnRAMReadByte.TabIndex = 4
           Me.BtnRAMReadByte.Text = "RAM_Read (Byte)"
           '
           'LblFileName
           '
           Me.LblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
           Me.LblFileName.Location = New System.Drawing.Point(191, 15)
           Me.LblFileName.Name = "LblFileName"
           Me.LblFileName.Size = New System.Drawing.Size(205, 20)
           Me.LblFileName.TabIndex = 3
           Me.LblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
           '
           'OptBinFile
           '
           Me.OptBinFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.OptBinFile.Location = New System.Drawing.Point(140, 24)
           Me.OptBinFile.Name = "OptBinFile"
           Me.OptBinFile.Size = New System.Drawing.Size(40, 16)
           Me.OptBinFile.TabIndex = 2
           Me.OptBinFile.Text = "Bin"
           '
           'OptHexFile
           '
           Me.OptHexFile.Checked = True
           Me.OptHexFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.OptHexFile.Location = New System.Drawing.Point(140, 8)
           Me.OptHexFile.Name = "OptHexFile"
           Me.OptHexFile.Size = New System.Drawing.Size(44, 16)
           Me.OptHexFile.TabIndex = 1
           Me.OptHexFile.TabStop = True
           Me.OptHexFile.Text = "Hex"
           '
           'BtnDownLoad
           '
           Me.BtnDownLoad.CausesValidation = False
           Me.BtnDownLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnDownLoad.Location = New System.Drawing.Point(12, 12)
           Me.BtnDownLoad.Name = "BtnDownLoad"
           Me.BtnDownLoad.Size = New System.Drawing.Size(118, 24)
           Me.BtnDownLoad.TabIndex = 0
           Me.BtnDownLoad.Text = "DownLoadHexFile ()"
           '
           'tabPage3
           '
           Me.tabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.label20, Me.CmbEEPBlock, Me.BtnEEP_WriteBlock, Me.BtnEEP_WriteByte, Me.BtnEEP_ReadBlock, Me.BtnEEP_ReadByte, Me.CBoxDevType, Me.label10, Me.label9, Me.label8, Me.label7, Me.label6, Me.TxtEEPDByte, Me.TxtEEPByteCnt, Me.TxtEEPPointer, Me.TxtEEPSlaveAddr})
           Me.tabPage3.Location = New System.Drawing.Point(4, 22)
           Me.tabPage3.Name = "tabPage3"
           Me.tabPage3.Size = New System.Drawing.Size(407, 163)
           Me.tabPage3.TabIndex = 2
           Me.tabPage3.Text = " EEPROM  "
           '
           'label20
           '
           Me.label20.AutoSize = True
           Me.label20.Location = New System.Drawing.Point(79, 93)
           Me.label20.Name = "label20"
           Me.label20.Size = New System.Drawing.Size(90, 13)
           Me.label20.TabIndex = 16
           Me.label20.Text = "Gelesener Block "
           '
           'CmbEEPBlock
           '
           Me.CmbEEPBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.CmbEEPBlock.Location = New System.Drawing.Point(61, 115)
           Me.CmbEEPBlock.Name = "CmbEEPBlock"
           Me.CmbEEPBlock.Size = New System.Drawing.Size(124, 21)
           Me.CmbEEPBlock.TabIndex = 15
           '
           'BtnEEP_WriteBlock
           '
           Me.BtnEEP_WriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnEEP_WriteBlock.Location = New System.Drawing.Point(122, 46)
           Me.BtnEEP_WriteBlock.Name = "BtnEEP_WriteBlock"
           Me.BtnEEP_WriteBlock.Size = New System.Drawing.Size(109, 23)
           Me.BtnEEP_WriteBlock.TabIndex = 14
           Me.BtnEEP_WriteBlock.Text = "EEP_Write (Block)"
           '
           'BtnEEP_WriteByte
           '
           Me.BtnEEP_WriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnEEP_WriteByte.Location = New System.Drawing.Point(12, 46)
           Me.BtnEEP_WriteByte.Name = "BtnEEP_WriteByte"
           Me.BtnEEP_WriteByte.Size = New System.Drawing.Size(109, 23)
           Me.BtnEEP_WriteByte.TabIndex = 13
           Me.BtnEEP_WriteByte.Text = "EPP_Write (Byte)"
           '
           'BtnEEP_ReadBlock
           '
           Me.BtnEEP_ReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnEEP_ReadBlock.Location = New System.Drawing.Point(122, 21)
           Me.BtnEEP_ReadBlock.Name = "BtnEEP_ReadBlock"
           Me.BtnEEP_ReadBlock.Size = New System.Drawing.Size(109, 23)
           Me.BtnEEP_ReadBlock.TabIndex = 12
           Me.BtnEEP_ReadBlock.Text = "EEP_Read (Block)"
           '
           'BtnEEP_ReadByte
           '
           Me.BtnEEP_ReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnEEP_ReadByte.Location = New System.Drawing.Point(12, 21)
           Me.BtnEEP_ReadByte.Name = "BtnEEP_ReadByte"
           Me.BtnEEP_ReadByte.Size = New System.Drawing.Size(109, 23)
           Me.BtnEEP_ReadByte.TabIndex = 11
           Me.BtnEEP_ReadByte.Text = "EEP_Read (Byte)"
           '
           'CBoxDevType
           '
           Me.CBoxDevType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.CBoxDevType.Items.AddRange(New Object() {"C00", "C01", "C02", "C04", "C08", "C16", "C32", "C64", "C128", "C256"})
           Me.CBoxDevType.Location = New System.Drawing.Point(329, 23)
           Me.CBoxDevType.Name = "CBoxDevType"
           Me.CBoxDevType.Size = New System.Drawing.Size(63, 21)
           Me.CBoxDevType.TabIndex = 9
           '
           'label10
           '
           Me.label10.Location = New System.Drawing.Point(238, 127)
           Me.label10.Name = "label10"
           Me.label10.Size = New System.Drawing.Size(88, 16)
           Me.label10.TabIndex = 8
           Me.label10.Text = "DataByte           :"
           '
           'label9
           '
           Me.label9.Location = New System.Drawing.Point(238, 103)
           Me.label9.Name = "label9"
           Me.label9.Size = New System.Drawing.Size(88, 16)
           Me.label9.TabIndex = 7
           Me.label9.Text = "ByteCount         :"
           '
           'label8
           '
           Me.label8.Location = New System.Drawing.Point(238, 76)
           Me.label8.Name = "label8"
           Me.label8.Size = New System.Drawing.Size(88, 16)
           Me.label8.TabIndex = 6
           Me.label8.Text = "EEP-Pointer      :"
           '
           'label7
           '
           Me.label7.Location = New System.Drawing.Point(238, 51)
           Me.label7.Name = "label7"
           Me.label7.Size = New System.Drawing.Size(88, 16)
           Me.label7.TabIndex = 5
           Me.label7.Text = "Slave Address  :"
           '
           'label6
           '
           Me.label6.Location = New System.Drawing.Point(238, 26)
           Me.label6.Name = "label6"
           Me.label6.Size = New System.Drawing.Size(88, 16)
           Me.label6.TabIndex = 4
           Me.label6.Text = "EEPROM Type :"
           '
           'TxtEEPDByte
           '
           Me.TxtEEPDByte.Location = New System.Drawing.Point(329, 124)
           Me.TxtEEPDByte.MaxLength = 3
           Me.TxtEEPDByte.Name = "TxtEEPDByte"
           Me.TxtEEPDByte.Size = New System.Drawing.Size(63, 20)
           Me.TxtEEPDByte.TabIndex = 3
           Me.TxtEEPDByte.Text = ""
           Me.TxtEEPDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtEEPByteCnt
           '
           Me.TxtEEPByteCnt.Location = New System.Drawing.Point(329, 99)
           Me.TxtEEPByteCnt.MaxLength = 5
           Me.TxtEEPByteCnt.Name = "TxtEEPByteCnt"
           Me.TxtEEPByteCnt.Size = New System.Drawing.Size(63, 20)
           Me.TxtEEPByteCnt.TabIndex = 2
           Me.TxtEEPByteCnt.Text = ""
           Me.TxtEEPByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtEEPPointer
           '
           Me.TxtEEPPointer.Location = New System.Drawing.Point(329, 74)
           Me.TxtEEPPointer.MaxLength = 5
           Me.TxtEEPPointer.Name = "TxtEEPPointer"
           Me.TxtEEPPointer.Size = New System.Drawing.Size(63, 20)
           Me.TxtEEPPointer.TabIndex = 1
           Me.TxtEEPPointer.Text = ""
           Me.TxtEEPPointer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtEEPSlaveAddr
           '
           Me.TxtEEPSlaveAddr.Location = New System.Drawing.Point(329, 49)
           Me.TxtEEPSlaveAddr.MaxLength = 3
           Me.TxtEEPSlaveAddr.Name = "TxtEEPSlaveAddr"
           Me.TxtEEPSlaveAddr.Size = New System.Drawing.Size(63, 20)
           Me.TxtEEPSlaveAddr.TabIndex = 0
           Me.TxtEEPSlaveAddr.Text = ""
           Me.TxtEEPSlaveAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'tabPage1
           '
           Me.tabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.label18, Me.CmbPBBlock, Me.BtnPBWriteBlock, Me.BtnPBWriteByte, Me.label2, Me.label1, Me.TxtPBByteCnt, Me.TxtPBDByte, Me.BtnPBReadBlock, Me.BtnPBReadByte})
           Me.tabPage1.Location = New System.Drawing.Point(4, 22)
           Me.tabPage1.Name = "tabPage1"
           Me.tabPage1.Size = New System.Drawing.Size(407, 163)
           Me.tabPage1.TabIndex = 0
           Me.tabPage1.Text = " Parallebus  "
           '
           'label18
           '
           Me.label18.Location = New System.Drawing.Point(178, 108)
           Me.label18.Name = "label18"
           Me.label18.Size = New System.Drawing.Size(104, 16)
           Me.label18.TabIndex = 10
           Me.label18.Text = "gelesener Block    :"
           '
           'CmbPBBlock
           '
           Me.CmbPBBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.CmbPBBlock.Location = New System.Drawing.Point(288, 106)
           Me.CmbPBBlock.Name = "CmbPBBlock"
           Me.CmbPBBlock.Size = New System.Drawing.Size(88, 21)
           Me.CmbPBBlock.TabIndex = 9
           '
           'BtnPBWriteBlock
           '
           Me.BtnPBWriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnPBWriteBlock.Location = New System.Drawing.Point(24, 116)
           Me.BtnPBWriteBlock.Name = "BtnPBWriteBlock"
           Me.BtnPBWriteBlock.Size = New System.Drawing.Size(114, 23)
           Me.BtnPBWriteBlock.TabIndex = 7
           Me.BtnPBWriteBlock.Text = "PB_Write (Block)"
           '
           'BtnPBWriteByte
           '
           Me.BtnPBWriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnPBWriteByte.Location = New System.Drawing.Point(24, 48)
           Me.BtnPBWriteByte.Name = "BtnPBWriteByte"
           Me.BtnPBWriteByte.Size = New System.Drawing.Size(114, 23)
           Me.BtnPBWriteByte.TabIndex = 6
           Me.BtnPBWriteByte.Text = "PB_Write  (Byte)"
           '
           'label2
           '
           Me.label2.Location = New System.Drawing.Point(221, 53)
           Me.label2.Name = "label2"
           Me.label2.Size = New System.Drawing.Size(72, 14)
           Me.label2.TabIndex = 5
           Me.label2.Text = "ByteCount    :"
           '
           'label1
           '
           Me.label1.Location = New System.Drawing.Point(222, 27)
           Me.label1.Name = "label1"
           Me.label1.Size = New System.Drawing.Size(70, 14)
           Me.label1.TabIndex = 4
           Me.label1.Text = "DataByte     :"
           '
           'TxtPBByteCnt
           '
           Me.TxtPBByteCnt.Location = New System.Drawing.Point(309, 51)
           Me.TxtPBByteCnt.Name = "TxtPBByteCnt"
           Me.TxtPBByteCnt.Size = New System.Drawing.Size(66, 20)
           Me.TxtPBByteCnt.TabIndex = 3
           Me.TxtPBByteCnt.Text = ""
           Me.TxtPBByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtPBDByte
           '
           Me.TxtPBDByte.Anchor = System.Windows.Forms.AnchorStyles.None
           Me.TxtPBDByte.Location = New System.Drawing.Point(309, 28)
           Me.TxtPBDByte.MaxLength = 3
           Me.TxtPBDByte.Name = "TxtPBDByte"
           Me.TxtPBDByte.Size = New System.Drawing.Size(66, 20)
           Me.TxtPBDByte.TabIndex = 0
           Me.TxtPBDByte.Text = ""
           Me.TxtPBDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'BtnPBReadBlock
           '
           Me.BtnPBReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnPBReadBlock.Location = New System.Drawing.Point(24, 92)
           Me.BtnPBReadBlock.Name = "BtnPBReadBlock"
           Me.BtnPBReadBlock.Size = New System.Drawing.Size(114, 23)
           Me.BtnPBReadBlock.TabIndex = 1
           Me.BtnPBReadBlock.Text = "PB_Read (Block)"
           '
           'BtnPBReadByte
           '
           Me.BtnPBReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnPBReadByte.Location = New System.Drawing.Point(24, 23)
           Me.BtnPBReadByte.Name = "BtnPBReadByte"
           Me.BtnPBReadByte.Size = New System.Drawing.Size(114, 23)
           Me.BtnPBReadByte.TabIndex = 0
           Me.BtnPBReadByte.Text = "PB_Read  (Byte)"
           '
           'tabPage2
           '
           Me.tabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.CmbI2CBlock, Me.label19, Me.BtnI2C_WriteBlock, Me.BtnI2C_ReadBlock, Me.BtnI2C_WriteByte, Me.BtnI2C_ReadByte, Me.label5, Me.label4, Me.label3, Me.TxtI2CDByte, Me.TxtI2CByteCnt, Me.TxtI2CSlaveAddr})
           Me.tabPage2.Location = New System.Drawing.Point(4, 22)
           Me.tabPage2.Name = "tabPage2"
           Me.tabPage2.Size = New System.Drawing.Size(407, 163)
           Me.tabPage2.TabIndex = 1
           Me.tabPage2.Text = " CommonI2C  "
           '
           'CmbI2CBlock
           '
           Me.CmbI2CBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.CmbI2CBlock.Location = New System.Drawing.Point(68, 112)
           Me.CmbI2CBlock.Name = "CmbI2CBlock"
           Me.CmbI2CBlock.Size = New System.Drawing.Size(104, 21)
           Me.CmbI2CBlock.TabIndex = 12
           '
           'label19
           '
           Me.label19.AutoSize = True
           Me.label19.Location = New System.Drawing.Point(77, 91)
           Me.label19.Name = "label19"
           Me.label19.Size = New System.Drawing.Size(87, 13)
           Me.label19.TabIndex = 11
           Me.label19.Text = "Gelesener Block"
           '
           'BtnI2C_WriteBlock
           '
           Me.BtnI2C_WriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnI2C_WriteBlock.Location = New System.Drawing.Point(122, 44)
           Me.BtnI2C_WriteBlock.Name = "BtnI2C_WriteBlock"
           Me.BtnI2C_WriteBlock.Size = New System.Drawing.Size(103, 23)
           Me.BtnI2C_WriteBlock.TabIndex = 9
           Me.BtnI2C_WriteBlock.Text = "I2C_Write (Block)"
           '
           'BtnI2C_ReadBlock
           '
           Me.BtnI2C_ReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnI2C_ReadBlock.Location = New System.Drawing.Point(122, 20)
           Me.BtnI2C_ReadBlock.Name = "BtnI2C_ReadBlock"
           Me.BtnI2C_ReadBlock.Size = New System.Drawing.Size(103, 23)
           Me.BtnI2C_ReadBlock.TabIndex = 8
           Me.BtnI2C_ReadBlock.Text = "I2C_Read (Block)"
           '
           'BtnI2C_WriteByte
           '
           Me.BtnI2C_WriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnI2C_WriteByte.Location = New System.Drawing.Point(15, 44)
           Me.BtnI2C_WriteByte.Name = "BtnI2C_WriteByte"
           Me.BtnI2C_WriteByte.Size = New System.Drawing.Size(105, 23)
           Me.BtnI2C_WriteByte.TabIndex = 7
           Me.BtnI2C_WriteByte.Text = "I2C_Write (Byte)"
           '
           'BtnI2C_ReadByte
           '
           Me.BtnI2C_ReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnI2C_ReadByte.Location = New System.Drawing.Point(15, 20)
           Me.BtnI2C_ReadByte.Name = "BtnI2C_ReadByte"
           Me.BtnI2C_ReadByte.Size = New System.Drawing.Size(105, 23)
           Me.BtnI2C_ReadByte.TabIndex = 6
           Me.BtnI2C_ReadByte.Text = "I2C_Read (Byte)"
           '
           'label5
           '
           Me.label5.Location = New System.Drawing.Point(236, 112)
           Me.label5.Name = "label5"
           Me.label5.Size = New System.Drawing.Size(84, 18)
           Me.label5.TabIndex = 5
           Me.label5.Text = "DataByte          :"
           '
           'label4
           '
           Me.label4.Location = New System.Drawing.Point(234, 77)
           Me.label4.Name = "label4"
           Me.label4.Size = New System.Drawing.Size(88, 14)
           Me.label4.TabIndex = 4
           Me.label4.Text = "ByteCount         :"
           '
           'label3
           '
           Me.label3.Location = New System.Drawing.Point(235, 40)
           Me.label3.Name = "label3"
           Me.label3.Size = New System.Drawing.Size(86, 16)
           Me.label3.TabIndex = 3
           Me.label3.Text = "SlaveAddress   :"
           '
           'TxtI2CDByte
           '
           Me.TxtI2CDByte.Location = New System.Drawing.Point(326, 109)
           Me.TxtI2CDByte.MaxLength = 3
           Me.TxtI2CDByte.Name = "TxtI2CDByte"
           Me.TxtI2CDByte.Size = New System.Drawing.Size(66, 20)
           Me.TxtI2CDByte.TabIndex = 2
           Me.TxtI2CDByte.Text = ""
           Me.TxtI2CDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtI2CByteCnt
           '
           Me.TxtI2CByteCnt.Location = New System.Drawing.Point(326, 73)
           Me.TxtI2CByteCnt.MaxLength = 5
           Me.TxtI2CByteCnt.Name = "TxtI2CByteCnt"
           Me.TxtI2CByteCnt.Size = New System.Drawing.Size(66, 20)
           Me.TxtI2CByteCnt.TabIndex = 1
           Me.TxtI2CByteCnt.Text = ""
           Me.TxtI2CByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'TxtI2CSlaveAddr
           '
           Me.TxtI2CSlaveAddr.Location = New System.Drawing.Point(326, 37)
           Me.TxtI2CSlaveAddr.MaxLength = 3
           Me.TxtI2CSlaveAddr.Name = "TxtI2CSlaveAddr"
           Me.TxtI2CSlaveAddr.Size = New System.Drawing.Size(66, 20)
           Me.TxtI2CSlaveAddr.TabIndex = 0
           Me.TxtI2CSlaveAddr.Text = ""
           Me.TxtI2CSlaveAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'tabPage4
           '
           Me.tabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.ChkInt1, Me.LblInt1Cnt, Me.ChkInt0, Me.LblInt0Cnt, Me.TxtPinValue, Me.BtnReadPortPin, Me.BtnClearPortPin, Me.BtnSetPortPin, Me.BtnReadPort, Me.BtnSetPort, Me.BtnSetPortDir, Me.TxtPort, Me.label12, Me.label11, Me.CBoxPin})
           Me.tabPage4.Location = New System.Drawing.Point(4, 22)
           Me.tabPage4.Name = "tabPage4"
           Me.tabPage4.Size = New System.Drawing.Size(407, 163)
           Me.tabPage4.TabIndex = 3
           Me.tabPage4.Text = " PortC & Interrupt  "
           '
           'ChkInt1
           '
           Me.ChkInt1.Location = New System.Drawing.Point(226, 21)
           Me.ChkInt1.Name = "ChkInt1"
           Me.ChkInt1.Size = New System.Drawing.Size(90, 14)
           Me.ChkInt1.TabIndex = 14
           Me.ChkInt1.Text = "Interrupt EX1"
           '
           'LblInt1Cnt
           '
           Me.LblInt1Cnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
           Me.LblInt1Cnt.Location = New System.Drawing.Point(220, 16)
           Me.LblInt1Cnt.Name = "LblInt1Cnt"
           Me.LblInt1Cnt.Size = New System.Drawing.Size(142, 22)
           Me.LblInt1Cnt.TabIndex = 13
           Me.LblInt1Cnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
           '
           'ChkInt0
           '
           Me.ChkInt0.Location = New System.Drawing.Point(40, 20)
           Me.ChkInt0.Name = "ChkInt0"
           Me.ChkInt0.Size = New System.Drawing.Size(92, 16)
           Me.ChkInt0.TabIndex = 12
           Me.ChkInt0.Text = "Interrupt EX0"
           '
           'LblInt0Cnt
           '
           Me.LblInt0Cnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
           Me.LblInt0Cnt.Location = New System.Drawing.Point(34, 16)
           Me.LblInt0Cnt.Name = "LblInt0Cnt"
           Me.LblInt0Cnt.Size = New System.Drawing.Size(142, 22)
           Me.LblInt0Cnt.TabIndex = 11
           Me.LblInt0Cnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
           '
           'TxtPinValue
           '
           Me.TxtPinValue.AutoSize = False
           Me.TxtPinValue.BackColor = System.Drawing.Color.White
           Me.TxtPinValue.ForeColor = System.Drawing.Color.Cyan
           Me.TxtPinValue.Location = New System.Drawing.Point(146, 129)
           Me.TxtPinValue.MaxLength = 1
           Me.TxtPinValue.Name = "TxtPinValue"
           Me.TxtPinValue.ReadOnly = True
           Me.TxtPinValue.Size = New System.Drawing.Size(34, 20)
           Me.TxtPinValue.TabIndex = 10
           Me.TxtPinValue.Text = ""
           Me.TxtPinValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'BtnReadPortPin
           '
           Me.BtnReadPortPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnReadPortPin.Location = New System.Drawing.Point(34, 127)
           Me.BtnReadPortPin.Name = "BtnReadPortPin"
           Me.BtnReadPortPin.Size = New System.Drawing.Size(102, 23)
           Me.BtnReadPortPin.TabIndex = 9
           Me.BtnReadPortPin.Text = "ReadPortPin"
           '
           'BtnClearPortPin
           '
           Me.BtnClearPortPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnClearPortPin.Location = New System.Drawing.Point(34, 103)
           Me.BtnClearPortPin.Name = "BtnClearPortPin"
           Me.BtnClearPortPin.Size = New System.Drawing.Size(102, 23)
           Me.BtnClearPortPin.TabIndex = 8
           Me.BtnClearPortPin.Text = "ClearPortPin"
           '
           'BtnSetPortPin
           '
           Me.BtnSetPortPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnSetPortPin.Location = New System.Drawing.Point(34, 79)
           Me.BtnSetPortPin.Name = "BtnSetPortPin"
           Me.BtnSetPortPin.Size = New System.Drawing.Size(102, 23)
           Me.BtnSetPortPin.TabIndex = 7
           Me.BtnSetPortPin.Text = "SetPortPin"
           '
           'BtnReadPort
           '
           Me.BtnReadPort.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnReadPort.Location = New System.Drawing.Point(262, 129)
           Me.BtnReadPort.Name = "BtnReadPort"
           Me.BtnReadPort.Size = New System.Drawing.Size(102, 23)
           Me.BtnReadPort.TabIndex = 6
           Me.BtnReadPort.Text = "ReadPort"
           '
           'BtnSetPort
           '
           Me.BtnSetPort.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnSetPort.Location = New System.Drawing.Point(262, 105)
           Me.BtnSetPort.Name = "BtnSetPort"
           Me.BtnSetPort.Size = New System.Drawing.Size(102, 23)
           Me.BtnSetPort.TabIndex = 5
           Me.BtnSetPort.Text = "SetPort"
           '
           'BtnSetPortDir
           '
           Me.BtnSetPortDir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.BtnSetPortDir.Location = New System.Drawing.Point(262, 81)
           Me.BtnSetPortDir.Name = "BtnSetPortDir"
           Me.BtnSetPortDir.Size = New System.Drawing.Size(102, 23)
           Me.BtnSetPortDir.TabIndex = 4
           Me.BtnSetPortDir.Text = "SetPortDir"
           '
           'TxtPort
           '
           Me.TxtPort.Location = New System.Drawing.Point(318, 50)
           Me.TxtPort.MaxLength = 3
           Me.TxtPort.Name = "TxtPort"
           Me.TxtPort.Size = New System.Drawing.Size(44, 20)
           Me.TxtPort.TabIndex = 3
           Me.TxtPort.Text = ""
           Me.TxtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           '
           'label12
           '
           Me.label12.Location = New System.Drawing.Point(261, 53)
           Me.label12.Name = "label12"
           Me.label12.Size = New System.Drawing.Size(48, 18)
           Me.label12.TabIndex = 2
           Me.label12.Text = "PortVal :"
           '
           'label11
           '
           Me.label11.Location = New System.Drawing.Point(34, 53)
           Me.label11.Name = "label11"
           Me.label11.Size = New System.Drawing.Size(84, 18)
           Me.label11.TabIndex = 1
           Me.label11.Text = "PinNumber      :"
           '
           'CBoxPin
           '
           Me.CBoxPin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.CBoxPin.Items.AddRange(New Object() {"Pin0", "Pin1", "Pin2", "Pin3", "Pin4", "Pin5", "Pin6", "Pin7"})
           Me.CBoxPin.Location = New System.Drawing.Point(130, 50)
           Me.CBoxPin.Name = "CBoxPin"
           Me.CBoxPin.Size = New System.Drawing.Size(52, 21)
           Me.CBoxPin.TabIndex = 0
           '
           'OptAN21XX
           '
           Me.OptAN21XX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.OptAN21XX.Location = New System.Drawing.Point(264, 342)
           Me.OptAN21XX.Name = "OptAN21XX"
           Me.OptAN21XX.Size = New System.Drawing.Size(153, 16)
           Me.OptAN21XX.TabIndex = 7
           Me.OptAN21XX.Text = "AN21XX  - CommonMode"
           '
           'openFileDialog1
           '
           '
           'Button1
           '
           Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me.Button1.Location = New System.Drawing.Point(264, 398)
           Me.Button1.Name = "Button1"
           Me.Button1.Size = New System.Drawing.Size(159, 23)
           Me.Button1.TabIndex = 8
           Me.Button1.Text = "Exception-Test"
           '
           'DLL_Test
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.ClientSize = New System.Drawing.Size(444, 427)
           Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button1, Me.OptAN21XX, Me.tabControl1, Me.groupBox1, Me.BtnEnd, Me.OptAN2135, Me.OptAN2131, Me.LED})
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
           Me.MaximizeBox = False
           Me.Name = "DLL_Test"
           Me.Text = "Form1"
           Me.LED.ResumeLayout(False)
           Me.groupBox1.ResumeLayout(False)
           Me.tabControl1.ResumeLayout(False)
           Me.tabPage0.ResumeLayout(False)
           Me.tabPage3.ResumeLayout(False)
           Me.tabPage1.ResumeLayout(False)
           Me.tabPage2.ResumeLayout(False)
           Me.tabPage4.ResumeLayout(False)
           Me.ResumeLayout(False)

       End Sub

#End Region

End Class
