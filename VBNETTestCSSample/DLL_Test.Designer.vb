Imports USB

Partial Public Class DLL_Test
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnRAMWriteBlock As System.Windows.Forms.Button
    Friend WithEvents TxtRAMAddr As System.Windows.Forms.TextBox
    Friend WithEvents TxtRAMDByte As System.Windows.Forms.TextBox
    Friend WithEvents TxtRAMByteCnt As System.Windows.Forms.TextBox
    Friend WithEvents BtnRAMReadBlock As System.Windows.Forms.Button
    Friend WithEvents BtnRAMWriteByte As System.Windows.Forms.Button
    Friend WithEvents BtnRAMReadByte As System.Windows.Forms.Button
    Friend WithEvents OptBinFile As System.Windows.Forms.RadioButton
    Friend WithEvents OptHexFile As System.Windows.Forms.RadioButton
    Friend WithEvents BtnDownLoad As System.Windows.Forms.Button
    Friend WithEvents Chck_Err_InterruptHandling As System.Windows.Forms.CheckBox
    Friend WithEvents OptAN21XX As System.Windows.Forms.RadioButton
    Friend WithEvents ChkInt1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInt0 As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_InterruptNumber As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_ClockDelay As System.Windows.Forms.CheckBox
    Friend WithEvents TxtPinValue As System.Windows.Forms.TextBox
    Friend WithEvents BtnReadPortPin As System.Windows.Forms.Button
    Friend WithEvents OptAN2131 As System.Windows.Forms.RadioButton
    Friend WithEvents BtnClearPortPin As System.Windows.Forms.Button
    Friend WithEvents OptAN2135 As System.Windows.Forms.RadioButton
    Friend WithEvents BtnEnabled As System.Windows.Forms.Button
    Friend WithEvents BtnSetPortPin As System.Windows.Forms.Button
    Friend WithEvents BtnEnd As System.Windows.Forms.Button
    Friend WithEvents Chck_Err_DeviceHandle As System.Windows.Forms.CheckBox
    Friend WithEvents BtnReadPort As System.Windows.Forms.Button
    Friend WithEvents Chck_Err_DeviceNumber As System.Windows.Forms.CheckBox
    Friend WithEvents BtnSetPort As System.Windows.Forms.Button
    Friend WithEvents BtnSetPortDir As System.Windows.Forms.Button
    Friend WithEvents TxtPort As System.Windows.Forms.TextBox
    Friend WithEvents CBoxPin As System.Windows.Forms.ComboBox
    Friend WithEvents BtnEEP_ReadByte As System.Windows.Forms.Button
    Friend WithEvents BtnEEP_ReadBlock As System.Windows.Forms.Button
    Friend WithEvents BtnEEP_WriteByte As System.Windows.Forms.Button
    Friend WithEvents BtnEEP_WriteBlock As System.Windows.Forms.Button
    Friend WithEvents TxtEEPDByte As System.Windows.Forms.TextBox
    Friend WithEvents TxtEEPByteCnt As System.Windows.Forms.TextBox
    Friend WithEvents TxtEEPPointer As System.Windows.Forms.TextBox
    Friend WithEvents TxtEEPSlaveAddr As System.Windows.Forms.TextBox
    Friend WithEvents BtnI2C_WriteBlock As System.Windows.Forms.Button
    Friend WithEvents BtnI2C_ReadBlock As System.Windows.Forms.Button
    Friend WithEvents BtnI2C_WriteByte As System.Windows.Forms.Button
    Friend WithEvents BtnI2C_ReadByte As System.Windows.Forms.Button
    Friend WithEvents TxtI2CDByte As System.Windows.Forms.TextBox
    Friend WithEvents TxtI2CByteCnt As System.Windows.Forms.TextBox
    Friend WithEvents TxtI2CSlaveAddr As System.Windows.Forms.TextBox
    Friend WithEvents BtnPBWriteBlock As System.Windows.Forms.Button
    Friend WithEvents BtnPBWriteByte As System.Windows.Forms.Button
    Friend WithEvents TxtPBByteCnt As System.Windows.Forms.TextBox
    Friend WithEvents TxtPBDByte As System.Windows.Forms.TextBox
    Friend WithEvents BtnPBReadBlock As System.Windows.Forms.Button
    Friend WithEvents BtnPBReadByte As System.Windows.Forms.Button
    Private components As System.ComponentModel.Container

    Private LED As System.Windows.Forms.Panel
    Private groupBox1 As System.Windows.Forms.GroupBox

    Private tabControl1 As System.Windows.Forms.TabControl

    Private tabPage1 As System.Windows.Forms.TabPage
    Private tabPage2 As System.Windows.Forms.TabPage
    Private tabPage3 As System.Windows.Forms.TabPage
    Private tabPage4 As System.Windows.Forms.TabPage
    Private label1 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private label5 As System.Windows.Forms.Label
    Private label6 As System.Windows.Forms.Label
    Private label7 As System.Windows.Forms.Label
    Private label8 As System.Windows.Forms.Label
    Private label9 As System.Windows.Forms.Label
    Private label10 As System.Windows.Forms.Label
    Private CBoxDevType As System.Windows.Forms.ComboBox
    Private label11 As System.Windows.Forms.Label
    Private label12 As System.Windows.Forms.Label
    Private OutArray As Byte()
    Private InArray As Byte()
    Private LblInt0Cnt As System.Windows.Forms.Label
    Private LblInt1Cnt As System.Windows.Forms.Label
    Private tabPage0 As TabPage
    Private openFileDialog1 As OpenFileDialog
    Private LblFileName As System.Windows.Forms.Label
    Private label13 As System.Windows.Forms.Label
    Private label14 As System.Windows.Forms.Label
    Private label15 As System.Windows.Forms.Label
    Private CmbRAMBlock As System.Windows.Forms.ComboBox
    Private label17 As System.Windows.Forms.Label
    Private label18 As System.Windows.Forms.Label
    Private CmbPBBlock As System.Windows.Forms.ComboBox
    Private label19 As System.Windows.Forms.Label
    Private CmbI2CBlock As System.Windows.Forms.ComboBox
    Private CmbEEPBlock As System.Windows.Forms.ComboBox
    Private label20 As System.Windows.Forms.Label
    Friend WithEvents Chck_Err_EEPType As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_PinNumber As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_DownLoadFile As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_Pointer As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_McMode As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_Array As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_I2CBus As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_DI2CNotAck As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_AI2CNotAck As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_DeviceIOCtl As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_IsDisabled As System.Windows.Forms.CheckBox
    Friend WithEvents Chck_Err_DriverName As System.Windows.Forms.CheckBox

End Class
