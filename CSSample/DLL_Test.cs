/*
 * A Windows Forms test panel for an AN21XX USB device, reached through one shared USB.clsAN21XX
 * wrapper object. Most button handlers follow one path: parse the related text boxes, falling back
 * to 0 on bad input, call a single wrapper method, then read the wrapper's I_Error and pass it to
 * ShowError, which ticks or clears the flag boxes whose own handlers recolor them. TextChanged
 * handlers keep the input boxes numeric and in range, block writes send a repeating 0..255 pattern
 * held in OutArray, and block reads fill InArray and list up to 256 values in the tab's combo box.
 * BtnEnabled toggles device 0 on and off, and the wrapper's two interrupt events, subscribed at
 * load, drive the EX0 and EX1 counters.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace CS_Sample
{
	/// <summary>
	/// Zusammenfassung für Form1.
	/// </summary>
	public class DLL_Test : System.Windows.Forms.Form
	{
		/// <summary>
		/// Together with OptAN21XX, these options pick the interface mode that BtnEnabled_Click
		/// passes when it enables the device, and each one also sets the window title.
		/// </summary>
		private System.Windows.Forms.RadioButton OptAN2131;
		private System.Windows.Forms.RadioButton OptAN2135;
		/// <summary>
		/// The caption switches between "Enable" and "Disable", but the click handler chooses its
		/// branch by asking the device, never by reading this text.
		/// </summary>
		private System.Windows.Forms.Button BtnEnabled;
		/// <summary>
		/// Acts as a status lamp: green after a successful enable, gray after a disable or a failed
		/// enable. BtnEnabled sits inside this panel.
		/// </summary>
		private System.Windows.Forms.Panel LED;
		private System.Windows.Forms.Button BtnEnd;
		private System.Windows.Forms.GroupBox groupBox1;
		/// <summary>
		/// First of the seventeen I_Error flag boxes in groupBox1. ShowError sets their Checked
		/// state, and each box's CheckedChanged handler turns it red when ticked and black when
		/// cleared.
		/// </summary>
		private System.Windows.Forms.CheckBox Chck_Err_DeviceHandle;
		private System.Windows.Forms.CheckBox Chck_Err_DeviceNumber;
		private System.Windows.Forms.CheckBox Chck_Err_DriverName;
		private System.Windows.Forms.CheckBox Chck_Err_IsDisabled;
		private System.Windows.Forms.CheckBox Chck_Err_DeviceIOCtl;
		private System.Windows.Forms.CheckBox Chck_Err_AI2CNotAck;
		private System.Windows.Forms.CheckBox Chck_Err_DI2CNotAck;
		private System.Windows.Forms.CheckBox Chck_Err_I2CBus;
		private System.Windows.Forms.CheckBox Chck_Err_Array;
		private System.Windows.Forms.CheckBox Chck_Err_McMode;
		private System.Windows.Forms.CheckBox Chck_Err_Pointer;
		private System.Windows.Forms.CheckBox Chck_Err_DownLoadFile;
		private System.Windows.Forms.CheckBox Chck_Err_PinNumber;
		private System.Windows.Forms.CheckBox Chck_Err_EEPType;
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.TabPage tabPage2;
		private System.Windows.Forms.TabPage tabPage3;
		private System.Windows.Forms.TabPage tabPage4;
		private System.Windows.Forms.Button BtnPBReadByte;
		private System.Windows.Forms.Button BtnPBReadBlock;
		/// <summary>
		/// Shared by the parallel-bus byte read and write: a read fills it with the value returned,
		/// a write parses it as the byte to send.
		/// </summary>
		private System.Windows.Forms.TextBox TxtPBDByte;
		private System.Windows.Forms.TextBox TxtPBByteCnt;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Button BtnPBWriteByte;
		private System.Windows.Forms.Button BtnPBWriteBlock;
		private System.Windows.Forms.TextBox TxtI2CSlaveAddr;
		private System.Windows.Forms.TextBox TxtI2CByteCnt;
		private System.Windows.Forms.TextBox TxtI2CDByte;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Button BtnI2C_ReadByte;
		private System.Windows.Forms.Button BtnI2C_WriteByte;
		private System.Windows.Forms.Button BtnI2C_ReadBlock;
		private System.Windows.Forms.Button BtnI2C_WriteBlock;
		private System.Windows.Forms.TextBox TxtEEPSlaveAddr;
		private System.Windows.Forms.TextBox TxtEEPPointer;
		private System.Windows.Forms.TextBox TxtEEPByteCnt;
		private System.Windows.Forms.TextBox TxtEEPDByte;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.ComboBox CBoxDevType;
		private System.Windows.Forms.Button BtnEEP_WriteBlock;
		private System.Windows.Forms.Button BtnEEP_WriteByte;
		private System.Windows.Forms.Button BtnEEP_ReadBlock;
		private System.Windows.Forms.Button BtnEEP_ReadByte;
		private System.Windows.Forms.ComboBox CBoxPin;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label label12;
		/// <summary>
		/// Holds the PortC value that SetPort and SetPortDir send and shows what ReadPort returns.
		/// The pin buttons blank it.
		/// </summary>
		private System.Windows.Forms.TextBox TxtPort;
		private System.Windows.Forms.Button BtnSetPortDir;
		private System.Windows.Forms.Button BtnSetPort;
		private System.Windows.Forms.Button BtnReadPort;
		private System.Windows.Forms.Button BtnSetPortPin;
		private System.Windows.Forms.Button BtnClearPortPin;
		private System.Windows.Forms.Button BtnReadPortPin;
		/// <summary>
		/// Read-only display of the last ReadPortPin result, "High" or "Low". Every other port
		/// action and every pin change blanks it and resets it to white.
		/// </summary>
		private System.Windows.Forms.TextBox TxtPinValue;
		private System.Windows.Forms.CheckBox Chck_Err_ClockDelay;
		private System.Windows.Forms.CheckBox Chck_Err_InterruptNumber;
		/// <summary>
		/// ChkInt0 is placed on top of this label. The label shows the EX0 count right-aligned: "0"
		/// after a successful enable, empty while the interrupt is off.
		/// </summary>
		private System.Windows.Forms.Label LblInt0Cnt;
		private System.Windows.Forms.CheckBox ChkInt0;
		private System.Windows.Forms.Label LblInt1Cnt;
		private System.Windows.Forms.CheckBox ChkInt1;
		private System.Windows.Forms.TabPage tabPage0;
		private System.Windows.Forms.RadioButton OptAN21XX;
		private System.Windows.Forms.CheckBox Chck_Err_InterruptHandling;
		private System.Windows.Forms.OpenFileDialog openFileDialog1;
		private System.Windows.Forms.Button BtnDownLoad;
		private System.Windows.Forms.RadioButton OptHexFile;
		private System.Windows.Forms.RadioButton OptBinFile;
		/// <summary>
		/// Shows the chosen download file shortened by CutPath, or a red placeholder when the
		/// dialog returns no name.
		/// </summary>
		private System.Windows.Forms.Label LblFileName;
		private System.Windows.Forms.Button BtnRAMReadByte;
		private System.Windows.Forms.Button BtnRAMWriteByte;
		private System.Windows.Forms.Button BtnRAMReadBlock;
		private System.Windows.Forms.TextBox TxtRAMByteCnt;
		private System.Windows.Forms.TextBox TxtRAMDByte;
		private System.Windows.Forms.TextBox TxtRAMAddr;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.Label label14;
		private System.Windows.Forms.Label label15;
		/// <summary>
		/// Each tab's block combo lists the last block read on that tab, at most 256 entries. Most
		/// other actions on the same tab clear it.
		/// </summary>
		private System.Windows.Forms.ComboBox CmbRAMBlock;
		private System.Windows.Forms.Label label17;
		private System.Windows.Forms.Label label18;
		private System.Windows.Forms.ComboBox CmbPBBlock;
		private System.Windows.Forms.Label label19;
		private System.Windows.Forms.ComboBox CmbI2CBlock;
		private System.Windows.Forms.ComboBox CmbEEPBlock;
		private System.Windows.Forms.Label label20;
		private System.Windows.Forms.Button BtnExceptionTest;
		private System.Windows.Forms.Button BtnRAMWriteBlock;

		// Declare User Defined Variables *********************

		 private byte[] OutArray; 
         /// <summary>
         /// OutArray and InArray are replaced on every block operation. They hold only the most
         /// recent block sent or received.
         /// </summary>
         private byte[] InArray;

		/// <summary>
		/// Erforderliche Designervariable.
		/// </summary>
		private System.ComponentModel.Container components = null;

        /// <summary>
        /// The single driver wrapper shared by all handlers. Each handler reads I_Error right after
        /// the call it belongs to.
        /// </summary>
        USB.clsAN21XX AN21XX = new USB.clsAN21XX();
		/// <summary>
		/// Counts EX0 events since the last successful enable, shown in LblInt0Cnt. Int1_Counter
		/// does the same for EX1.
		/// </summary>
		int Int0_Counter = 0;
		int Int1_Counter = 0;

		/// <summary>
		/// Only builds and wires the controls. Device setup, default selections and the interrupt
		/// subscriptions wait until the Load event.
		/// </summary>
		public DLL_Test()
		{
			//
			// Erforderlich für Windows Form-Designer-Unterstützung
			//
			InitializeComponent();
		}

		
		
		/// <summary>
		/// Die verwendeten Ressourcen bereinigen.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The disposing flag is true for a call from Dispose() and false from the finalizer,
			// and only the first may touch other managed objects. The wrapper in AN21XX is not
			// released here; BtnEnd_Click disables the devices.
			if( disposing )
			{
				// InitializeComponent never creates a components container, so this check keeps
				// the call from running on null.
				if (components != null) 
				{
					components.Dispose();
				}
			}
			// Runs in both cases so the form releases its window and child controls.
			base.Dispose( disposing );
		}

		#region Vom Windows Form-Designer generierter Code
		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung.
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			LED = new System.Windows.Forms.Panel();
			BtnEnabled = new System.Windows.Forms.Button();
			OptAN2131 = new System.Windows.Forms.RadioButton();
			OptAN2135 = new System.Windows.Forms.RadioButton();
			BtnEnd = new System.Windows.Forms.Button();
			groupBox1 = new System.Windows.Forms.GroupBox();
			Chck_Err_InterruptHandling = new System.Windows.Forms.CheckBox();
			Chck_Err_InterruptNumber = new System.Windows.Forms.CheckBox();
			Chck_Err_ClockDelay = new System.Windows.Forms.CheckBox();
			Chck_Err_EEPType = new System.Windows.Forms.CheckBox();
			Chck_Err_PinNumber = new System.Windows.Forms.CheckBox();
			Chck_Err_DownLoadFile = new System.Windows.Forms.CheckBox();
			Chck_Err_Pointer = new System.Windows.Forms.CheckBox();
			Chck_Err_McMode = new System.Windows.Forms.CheckBox();
			Chck_Err_Array = new System.Windows.Forms.CheckBox();
			Chck_Err_I2CBus = new System.Windows.Forms.CheckBox();
			Chck_Err_DI2CNotAck = new System.Windows.Forms.CheckBox();
			Chck_Err_AI2CNotAck = new System.Windows.Forms.CheckBox();
			Chck_Err_DeviceIOCtl = new System.Windows.Forms.CheckBox();
			Chck_Err_IsDisabled = new System.Windows.Forms.CheckBox();
			Chck_Err_DriverName = new System.Windows.Forms.CheckBox();
			Chck_Err_DeviceNumber = new System.Windows.Forms.CheckBox();
			Chck_Err_DeviceHandle = new System.Windows.Forms.CheckBox();
			tabControl1 = new System.Windows.Forms.TabControl();
			tabPage0 = new System.Windows.Forms.TabPage();
			label17 = new System.Windows.Forms.Label();
			CmbRAMBlock = new System.Windows.Forms.ComboBox();
			label15 = new System.Windows.Forms.Label();
			label14 = new System.Windows.Forms.Label();
			label13 = new System.Windows.Forms.Label();
			TxtRAMByteCnt = new System.Windows.Forms.TextBox();
			TxtRAMDByte = new System.Windows.Forms.TextBox();
			TxtRAMAddr = new System.Windows.Forms.TextBox();
			BtnRAMWriteBlock = new System.Windows.Forms.Button();
			BtnRAMReadBlock = new System.Windows.Forms.Button();
			BtnRAMWriteByte = new System.Windows.Forms.Button();
			BtnRAMReadByte = new System.Windows.Forms.Button();
			LblFileName = new System.Windows.Forms.Label();
			OptBinFile = new System.Windows.Forms.RadioButton();
			OptHexFile = new System.Windows.Forms.RadioButton();
			BtnDownLoad = new System.Windows.Forms.Button();
			tabPage3 = new System.Windows.Forms.TabPage();
			label20 = new System.Windows.Forms.Label();
			CmbEEPBlock = new System.Windows.Forms.ComboBox();
			BtnEEP_WriteBlock = new System.Windows.Forms.Button();
			BtnEEP_WriteByte = new System.Windows.Forms.Button();
			BtnEEP_ReadBlock = new System.Windows.Forms.Button();
			BtnEEP_ReadByte = new System.Windows.Forms.Button();
			CBoxDevType = new System.Windows.Forms.ComboBox();
			label10 = new System.Windows.Forms.Label();
			label9 = new System.Windows.Forms.Label();
			label8 = new System.Windows.Forms.Label();
			label7 = new System.Windows.Forms.Label();
			label6 = new System.Windows.Forms.Label();
			TxtEEPDByte = new System.Windows.Forms.TextBox();
			TxtEEPByteCnt = new System.Windows.Forms.TextBox();
			TxtEEPPointer = new System.Windows.Forms.TextBox();
			TxtEEPSlaveAddr = new System.Windows.Forms.TextBox();
			tabPage1 = new System.Windows.Forms.TabPage();
			label18 = new System.Windows.Forms.Label();
			CmbPBBlock = new System.Windows.Forms.ComboBox();
			BtnPBWriteBlock = new System.Windows.Forms.Button();
			BtnPBWriteByte = new System.Windows.Forms.Button();
			label2 = new System.Windows.Forms.Label();
			label1 = new System.Windows.Forms.Label();
			TxtPBByteCnt = new System.Windows.Forms.TextBox();
			TxtPBDByte = new System.Windows.Forms.TextBox();
			BtnPBReadBlock = new System.Windows.Forms.Button();
			BtnPBReadByte = new System.Windows.Forms.Button();
			tabPage2 = new System.Windows.Forms.TabPage();
			CmbI2CBlock = new System.Windows.Forms.ComboBox();
			label19 = new System.Windows.Forms.Label();
			BtnI2C_WriteBlock = new System.Windows.Forms.Button();
			BtnI2C_ReadBlock = new System.Windows.Forms.Button();
			BtnI2C_WriteByte = new System.Windows.Forms.Button();
			BtnI2C_ReadByte = new System.Windows.Forms.Button();
			label5 = new System.Windows.Forms.Label();
			label4 = new System.Windows.Forms.Label();
			label3 = new System.Windows.Forms.Label();
			TxtI2CDByte = new System.Windows.Forms.TextBox();
			TxtI2CByteCnt = new System.Windows.Forms.TextBox();
			TxtI2CSlaveAddr = new System.Windows.Forms.TextBox();
			tabPage4 = new System.Windows.Forms.TabPage();
			ChkInt1 = new System.Windows.Forms.CheckBox();
			LblInt1Cnt = new System.Windows.Forms.Label();
			ChkInt0 = new System.Windows.Forms.CheckBox();
			LblInt0Cnt = new System.Windows.Forms.Label();
			TxtPinValue = new System.Windows.Forms.TextBox();
			BtnReadPortPin = new System.Windows.Forms.Button();
			BtnClearPortPin = new System.Windows.Forms.Button();
			BtnSetPortPin = new System.Windows.Forms.Button();
			BtnReadPort = new System.Windows.Forms.Button();
			BtnSetPort = new System.Windows.Forms.Button();
			BtnSetPortDir = new System.Windows.Forms.Button();
			TxtPort = new System.Windows.Forms.TextBox();
			label12 = new System.Windows.Forms.Label();
			label11 = new System.Windows.Forms.Label();
			CBoxPin = new System.Windows.Forms.ComboBox();
			OptAN21XX = new System.Windows.Forms.RadioButton();
			openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			BtnExceptionTest = new System.Windows.Forms.Button();
			LED.SuspendLayout();
			groupBox1.SuspendLayout();
			tabControl1.SuspendLayout();
			tabPage0.SuspendLayout();
			tabPage3.SuspendLayout();
			tabPage1.SuspendLayout();
			tabPage2.SuspendLayout();
			tabPage4.SuspendLayout();
			SuspendLayout();
			// 
			// LED
			// 
			LED.BackColor = System.Drawing.Color.Gray;
			LED.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			LED.Controls.Add(BtnEnabled);
			LED.Location = new System.Drawing.Point(13, 344);
			LED.Name = "LED";
			LED.Size = new System.Drawing.Size(231, 46);
			LED.TabIndex = 1;
			// 
			// BtnEnabled
			// 
			BtnEnabled.BackColor = System.Drawing.SystemColors.ControlLight;
			BtnEnabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnEnabled.Location = new System.Drawing.Point(86, 10);
			BtnEnabled.Name = "BtnEnabled";
			BtnEnabled.Size = new System.Drawing.Size(67, 24);
			BtnEnabled.TabIndex = 1;
			BtnEnabled.Text = "E&nabled";
			BtnEnabled.Click += new System.EventHandler(BtnEnabled_Click);
			// 
			// OptAN2131
			// 
			OptAN2131.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			OptAN2131.Location = new System.Drawing.Point(264, 361);
			OptAN2131.Name = "OptAN2131";
			OptAN2131.Size = new System.Drawing.Size(153, 14);
			OptAN2131.TabIndex = 2;
			OptAN2131.Text = "AN2131   - IMode_2";
			OptAN2131.CheckedChanged += new System.EventHandler(OptAN2131_CheckedChanged);
			// 
			// OptAN2135
			// 
			OptAN2135.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			OptAN2135.Location = new System.Drawing.Point(264, 377);
			OptAN2135.Name = "OptAN2135";
			OptAN2135.Size = new System.Drawing.Size(153, 14);
			OptAN2135.TabIndex = 3;
			OptAN2135.Text = "AN2135   - IMode_4";
			OptAN2135.CheckedChanged += new System.EventHandler(OptAN2135_CheckedChanged);
			// 
			// BtnEnd
			// 
			BtnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnEnd.Location = new System.Drawing.Point(14, 398);
			BtnEnd.Name = "BtnEnd";
			BtnEnd.Size = new System.Drawing.Size(230, 23);
			BtnEnd.TabIndex = 4;
			BtnEnd.Text = "&End";
			BtnEnd.Click += new System.EventHandler(BtnEnd_Click);
			// 
			// groupBox1
			// 
			groupBox1.Controls.Add(Chck_Err_InterruptHandling);
			groupBox1.Controls.Add(Chck_Err_InterruptNumber);
			groupBox1.Controls.Add(Chck_Err_ClockDelay);
			groupBox1.Controls.Add(Chck_Err_EEPType);
			groupBox1.Controls.Add(Chck_Err_PinNumber);
			groupBox1.Controls.Add(Chck_Err_DownLoadFile);
			groupBox1.Controls.Add(Chck_Err_Pointer);
			groupBox1.Controls.Add(Chck_Err_McMode);
			groupBox1.Controls.Add(Chck_Err_Array);
			groupBox1.Controls.Add(Chck_Err_I2CBus);
			groupBox1.Controls.Add(Chck_Err_DI2CNotAck);
			groupBox1.Controls.Add(Chck_Err_AI2CNotAck);
			groupBox1.Controls.Add(Chck_Err_DeviceIOCtl);
			groupBox1.Controls.Add(Chck_Err_IsDisabled);
			groupBox1.Controls.Add(Chck_Err_DriverName);
			groupBox1.Controls.Add(Chck_Err_DeviceNumber);
			groupBox1.Controls.Add(Chck_Err_DeviceHandle);
			groupBox1.Location = new System.Drawing.Point(11, 6);
			groupBox1.Name = "groupBox1";
			groupBox1.Size = new System.Drawing.Size(417, 126);
			groupBox1.TabIndex = 5;
			groupBox1.TabStop = false;
			groupBox1.Text = " I_Error ";
			// 
			// Chck_Err_InterruptHandling
			// 
			Chck_Err_InterruptHandling.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_InterruptHandling.Location = new System.Drawing.Point(276, 84);
			Chck_Err_InterruptHandling.Name = "Chck_Err_InterruptHandling";
			Chck_Err_InterruptHandling.Size = new System.Drawing.Size(136, 16);
			Chck_Err_InterruptHandling.TabIndex = 17;
			Chck_Err_InterruptHandling.Text = "  Err_InterruptHandling";
			Chck_Err_InterruptHandling.CheckedChanged += new System.EventHandler(Chck_Err_InterruptHandling_CheckedChanged);
			// 
			// Chck_Err_InterruptNumber
			// 
			Chck_Err_InterruptNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_InterruptNumber.Location = new System.Drawing.Point(276, 68);
			Chck_Err_InterruptNumber.Name = "Chck_Err_InterruptNumber";
			Chck_Err_InterruptNumber.Size = new System.Drawing.Size(130, 16);
			Chck_Err_InterruptNumber.TabIndex = 16;
			Chck_Err_InterruptNumber.Text = "  Err_InterruptNumber";
			Chck_Err_InterruptNumber.CheckedChanged += new System.EventHandler(Chck_Err_InterruptNumber_CheckedChanged);
			// 
			// Chck_Err_ClockDelay
			// 
			Chck_Err_ClockDelay.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_ClockDelay.Location = new System.Drawing.Point(276, 36);
			Chck_Err_ClockDelay.Name = "Chck_Err_ClockDelay";
			Chck_Err_ClockDelay.Size = new System.Drawing.Size(120, 16);
			Chck_Err_ClockDelay.TabIndex = 15;
			Chck_Err_ClockDelay.Text = "  Err_ClockDelay";
			Chck_Err_ClockDelay.CheckedChanged += new System.EventHandler(Chck_Err_ClockDelay_CheckedChanged);
			// 
			// Chck_Err_EEPType
			// 
			Chck_Err_EEPType.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_EEPType.Location = new System.Drawing.Point(151, 100);
			Chck_Err_EEPType.Name = "Chck_Err_EEPType";
			Chck_Err_EEPType.Size = new System.Drawing.Size(120, 16);
			Chck_Err_EEPType.TabIndex = 14;
			Chck_Err_EEPType.Text = "  Err_EEPType";
			Chck_Err_EEPType.CheckedChanged += new System.EventHandler(Chck_Err_EEPType_CheckedChanged);
			// 
			// Chck_Err_PinNumber
			// 
			Chck_Err_PinNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_PinNumber.Location = new System.Drawing.Point(276, 52);
			Chck_Err_PinNumber.Name = "Chck_Err_PinNumber";
			Chck_Err_PinNumber.Size = new System.Drawing.Size(108, 16);
			Chck_Err_PinNumber.TabIndex = 13;
			Chck_Err_PinNumber.Text = "  Err_PinNumber";
			Chck_Err_PinNumber.CheckedChanged += new System.EventHandler(Chck_Err_PinNumber_CheckedChanged);
			// 
			// Chck_Err_DownLoadFile
			// 
			Chck_Err_DownLoadFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_DownLoadFile.Location = new System.Drawing.Point(276, 20);
			Chck_Err_DownLoadFile.Name = "Chck_Err_DownLoadFile";
			Chck_Err_DownLoadFile.Size = new System.Drawing.Size(120, 16);
			Chck_Err_DownLoadFile.TabIndex = 11;
			Chck_Err_DownLoadFile.Text = "  Err_DownLoadFile";
			Chck_Err_DownLoadFile.CheckedChanged += new System.EventHandler(Chck_Err_DownLoadFile_CheckedChanged);
			// 
			// Chck_Err_Pointer
			// 
			Chck_Err_Pointer.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_Pointer.Location = new System.Drawing.Point(151, 84);
			Chck_Err_Pointer.Name = "Chck_Err_Pointer";
			Chck_Err_Pointer.Size = new System.Drawing.Size(120, 16);
			Chck_Err_Pointer.TabIndex = 10;
			Chck_Err_Pointer.Text = "  Err_Pointer";
			Chck_Err_Pointer.CheckedChanged += new System.EventHandler(Chck_Err_Pointer_CheckedChanged);
			// 
			// Chck_Err_McMode
			// 
			Chck_Err_McMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_McMode.Location = new System.Drawing.Point(18, 100);
			Chck_Err_McMode.Name = "Chck_Err_McMode";
			Chck_Err_McMode.Size = new System.Drawing.Size(108, 16);
			Chck_Err_McMode.TabIndex = 9;
			Chck_Err_McMode.Text = "  Err_McMode";
			Chck_Err_McMode.CheckedChanged += new System.EventHandler(Chck_Err_McMode_CheckedChanged);
			// 
			// Chck_Err_Array
			// 
			Chck_Err_Array.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_Array.Location = new System.Drawing.Point(151, 68);
			Chck_Err_Array.Name = "Chck_Err_Array";
			Chck_Err_Array.Size = new System.Drawing.Size(108, 16);
			Chck_Err_Array.TabIndex = 8;
			Chck_Err_Array.Text = "  Err_Array";
			Chck_Err_Array.CheckedChanged += new System.EventHandler(Chck_Err_Array_CheckedChanged);
			// 
			// Chck_Err_I2CBus
			// 
			Chck_Err_I2CBus.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_I2CBus.Location = new System.Drawing.Point(151, 52);
			Chck_Err_I2CBus.Name = "Chck_Err_I2CBus";
			Chck_Err_I2CBus.Size = new System.Drawing.Size(108, 16);
			Chck_Err_I2CBus.TabIndex = 7;
			Chck_Err_I2CBus.Text = "  Err_I2CBus";
			Chck_Err_I2CBus.CheckedChanged += new System.EventHandler(Chck_Err_I2CBus_CheckedChanged);
			// 
			// Chck_Err_DI2CNotAck
			// 
			Chck_Err_DI2CNotAck.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_DI2CNotAck.Location = new System.Drawing.Point(151, 36);
			Chck_Err_DI2CNotAck.Name = "Chck_Err_DI2CNotAck";
			Chck_Err_DI2CNotAck.Size = new System.Drawing.Size(120, 16);
			Chck_Err_DI2CNotAck.TabIndex = 6;
			Chck_Err_DI2CNotAck.Text = "  Err_DI2CNotAck";
			Chck_Err_DI2CNotAck.CheckedChanged += new System.EventHandler(Chck_Err_DI2CNotAck_CheckedChanged);
			// 
			// Chck_Err_AI2CNotAck
			// 
			Chck_Err_AI2CNotAck.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_AI2CNotAck.Location = new System.Drawing.Point(151, 20);
			Chck_Err_AI2CNotAck.Name = "Chck_Err_AI2CNotAck";
			Chck_Err_AI2CNotAck.Size = new System.Drawing.Size(120, 16);
			Chck_Err_AI2CNotAck.TabIndex = 5;
			Chck_Err_AI2CNotAck.Text = "  Err_AI2CNotAck";
			Chck_Err_AI2CNotAck.CheckedChanged += new System.EventHandler(Chck_Err_AI2CNotAck_CheckedChanged);
			// 
			// Chck_Err_DeviceIOCtl
			// 
			Chck_Err_DeviceIOCtl.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_DeviceIOCtl.Location = new System.Drawing.Point(18, 84);
			Chck_Err_DeviceIOCtl.Name = "Chck_Err_DeviceIOCtl";
			Chck_Err_DeviceIOCtl.Size = new System.Drawing.Size(124, 16);
			Chck_Err_DeviceIOCtl.TabIndex = 4;
			Chck_Err_DeviceIOCtl.Text = "  Err_DeviceIOCtl";
			Chck_Err_DeviceIOCtl.CheckedChanged += new System.EventHandler(Chck_Err_DeviceIOCtl_CheckedChanged);
			// 
			// Chck_Err_IsDisabled
			// 
			Chck_Err_IsDisabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_IsDisabled.Location = new System.Drawing.Point(18, 68);
			Chck_Err_IsDisabled.Name = "Chck_Err_IsDisabled";
			Chck_Err_IsDisabled.Size = new System.Drawing.Size(120, 16);
			Chck_Err_IsDisabled.TabIndex = 3;
			Chck_Err_IsDisabled.Text = "  Err_IsDisabled";
			Chck_Err_IsDisabled.CheckedChanged += new System.EventHandler(Chck_Err_IsDisabled_CheckedChanged);
			// 
			// Chck_Err_DriverName
			// 
			Chck_Err_DriverName.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_DriverName.Location = new System.Drawing.Point(18, 52);
			Chck_Err_DriverName.Name = "Chck_Err_DriverName";
			Chck_Err_DriverName.Size = new System.Drawing.Size(108, 16);
			Chck_Err_DriverName.TabIndex = 2;
			Chck_Err_DriverName.Text = "  Err_DriverName";
			Chck_Err_DriverName.CheckedChanged += new System.EventHandler(Chck_Err_DriverName_CheckedChanged);
			// 
			// Chck_Err_DeviceNumber
			// 
			Chck_Err_DeviceNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_DeviceNumber.Location = new System.Drawing.Point(18, 36);
			Chck_Err_DeviceNumber.Name = "Chck_Err_DeviceNumber";
			Chck_Err_DeviceNumber.Size = new System.Drawing.Size(124, 16);
			Chck_Err_DeviceNumber.TabIndex = 1;
			Chck_Err_DeviceNumber.Text = "  Err_DeviceNumber";
			Chck_Err_DeviceNumber.CheckedChanged += new System.EventHandler(Chck_Err_DeviceNumber_CheckedChanged);
			// 
			// Chck_Err_DeviceHandle
			// 
			Chck_Err_DeviceHandle.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			Chck_Err_DeviceHandle.Location = new System.Drawing.Point(18, 20);
			Chck_Err_DeviceHandle.Name = "Chck_Err_DeviceHandle";
			Chck_Err_DeviceHandle.Size = new System.Drawing.Size(125, 16);
			Chck_Err_DeviceHandle.TabIndex = 0;
			Chck_Err_DeviceHandle.Text = "  Err_DeviceHandle";
			Chck_Err_DeviceHandle.CheckedChanged += new System.EventHandler(Chck_Err_DeviceHandle_CheckedChanged);
			// 
			// tabControl1
			// 
			tabControl1.Controls.Add(tabPage0);
			tabControl1.Controls.Add(tabPage3);
			tabControl1.Controls.Add(tabPage1);
			tabControl1.Controls.Add(tabPage2);
			tabControl1.Controls.Add(tabPage4);
			tabControl1.ItemSize = new System.Drawing.Size(60, 18);
			tabControl1.Location = new System.Drawing.Point(13, 145);
			tabControl1.Name = "tabControl1";
			tabControl1.SelectedIndex = 0;
			tabControl1.Size = new System.Drawing.Size(415, 189);
			tabControl1.TabIndex = 6;
			// 
			// tabPage0
			// 
			tabPage0.Controls.Add(label17);
			tabPage0.Controls.Add(CmbRAMBlock);
			tabPage0.Controls.Add(label15);
			tabPage0.Controls.Add(label14);
			tabPage0.Controls.Add(label13);
			tabPage0.Controls.Add(TxtRAMByteCnt);
			tabPage0.Controls.Add(TxtRAMDByte);
			tabPage0.Controls.Add(TxtRAMAddr);
			tabPage0.Controls.Add(BtnRAMWriteBlock);
			tabPage0.Controls.Add(BtnRAMReadBlock);
			tabPage0.Controls.Add(BtnRAMWriteByte);
			tabPage0.Controls.Add(BtnRAMReadByte);
			tabPage0.Controls.Add(LblFileName);
			tabPage0.Controls.Add(OptBinFile);
			tabPage0.Controls.Add(OptHexFile);
			tabPage0.Controls.Add(BtnDownLoad);
			tabPage0.Location = new System.Drawing.Point(4, 22);
			tabPage0.Name = "tabPage0";
			tabPage0.Size = new System.Drawing.Size(407, 163);
			tabPage0.TabIndex = 4;
			tabPage0.Text = " CommonMode  ";
			// 
			// label17
			// 
			label17.AutoSize = true;
			label17.Location = new System.Drawing.Point(81, 110);
			label17.Name = "label17";
			label17.Size = new System.Drawing.Size(87, 16);
			label17.TabIndex = 16;
			label17.Text = "Gelesener Block";
			// 
			// CmbRAMBlock
			// 
			CmbRAMBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			CmbRAMBlock.Location = new System.Drawing.Point(57, 131);
			CmbRAMBlock.Name = "CmbRAMBlock";
			CmbRAMBlock.Size = new System.Drawing.Size(138, 21);
			CmbRAMBlock.TabIndex = 15;
			// 
			// label15
			// 
			label15.Location = new System.Drawing.Point(252, 117);
			label15.Name = "label15";
			label15.Size = new System.Drawing.Size(79, 16);
			label15.TabIndex = 13;
			label15.Text = "ByteCount     :";
			// 
			// label14
			// 
			label14.Location = new System.Drawing.Point(251, 92);
			label14.Name = "label14";
			label14.Size = new System.Drawing.Size(79, 16);
			label14.TabIndex = 12;
			label14.Text = "DataByte       :";
			// 
			// label13
			// 
			label13.Location = new System.Drawing.Point(251, 66);
			label13.Name = "label13";
			label13.Size = new System.Drawing.Size(79, 16);
			label13.TabIndex = 11;
			label13.Text = "RAM-Addr     :";
			// 
			// TxtRAMByteCnt
			// 
			TxtRAMByteCnt.Location = new System.Drawing.Point(330, 115);
			TxtRAMByteCnt.Name = "TxtRAMByteCnt";
			TxtRAMByteCnt.Size = new System.Drawing.Size(64, 20);
			TxtRAMByteCnt.TabIndex = 10;
			TxtRAMByteCnt.Text = "";
			TxtRAMByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtRAMByteCnt.TextChanged += new System.EventHandler(TxtRAMByteCnt_TextChanged);
			// 
			// TxtRAMDByte
			// 
			TxtRAMDByte.Location = new System.Drawing.Point(330, 90);
			TxtRAMDByte.Name = "TxtRAMDByte";
			TxtRAMDByte.Size = new System.Drawing.Size(64, 20);
			TxtRAMDByte.TabIndex = 9;
			TxtRAMDByte.Text = "";
			TxtRAMDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtRAMDByte.TextChanged += new System.EventHandler(TxtRAMDByte_TextChanged);
			// 
			// TxtRAMAddr
			// 
			TxtRAMAddr.Location = new System.Drawing.Point(330, 64);
			TxtRAMAddr.MaxLength = 5;
			TxtRAMAddr.Name = "TxtRAMAddr";
			TxtRAMAddr.Size = new System.Drawing.Size(64, 20);
			TxtRAMAddr.TabIndex = 8;
			TxtRAMAddr.Text = "";
			TxtRAMAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtRAMAddr.TextChanged += new System.EventHandler(TxtRAMAddr_TextChanged);
			// 
			// BtnRAMWriteBlock
			// 
			BtnRAMWriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnRAMWriteBlock.Location = new System.Drawing.Point(126, 76);
			BtnRAMWriteBlock.Name = "BtnRAMWriteBlock";
			BtnRAMWriteBlock.Size = new System.Drawing.Size(112, 23);
			BtnRAMWriteBlock.TabIndex = 7;
			BtnRAMWriteBlock.Text = "RAM_Write (Block)";
			BtnRAMWriteBlock.Click += new System.EventHandler(BtnRAMWriteBlock_Click);
			// 
			// BtnRAMReadBlock
			// 
			BtnRAMReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnRAMReadBlock.Location = new System.Drawing.Point(126, 51);
			BtnRAMReadBlock.Name = "BtnRAMReadBlock";
			BtnRAMReadBlock.Size = new System.Drawing.Size(112, 23);
			BtnRAMReadBlock.TabIndex = 6;
			BtnRAMReadBlock.Text = "RAM_Read (Block)";
			BtnRAMReadBlock.Click += new System.EventHandler(BtnRAMReadBlock_Click);
			// 
			// BtnRAMWriteByte
			// 
			BtnRAMWriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnRAMWriteByte.Location = new System.Drawing.Point(12, 76);
			BtnRAMWriteByte.Name = "BtnRAMWriteByte";
			BtnRAMWriteByte.Size = new System.Drawing.Size(110, 23);
			BtnRAMWriteByte.TabIndex = 5;
			BtnRAMWriteByte.Text = "RAM_Write (Byte)";
			BtnRAMWriteByte.Click += new System.EventHandler(BtnRAMWriteByte_Click);
			// 
			// BtnRAMReadByte
			// 
			BtnRAMReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnRAMReadByte.Location = new System.Drawing.Point(12, 51);
			BtnRAMReadByte.Name = "BtnRAMReadByte";
			BtnRAMReadByte.Size = new System.Drawing.Size(110, 23);
			BtnRAMReadByte.TabIndex = 4;
			BtnRAMReadByte.Text = "RAM_Read (Byte)";
			BtnRAMReadByte.Click += new System.EventHandler(BtnRAMReadByte_Click);
			// 
			// LblFileName
			// 
			LblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			LblFileName.Location = new System.Drawing.Point(191, 15);
			LblFileName.Name = "LblFileName";
			LblFileName.Size = new System.Drawing.Size(205, 20);
			LblFileName.TabIndex = 3;
			LblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// OptBinFile
			// 
			OptBinFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			OptBinFile.Location = new System.Drawing.Point(140, 24);
			OptBinFile.Name = "OptBinFile";
			OptBinFile.Size = new System.Drawing.Size(40, 16);
			OptBinFile.TabIndex = 2;
			OptBinFile.Text = "Bin";
			OptBinFile.CheckedChanged += new System.EventHandler(OptBinFile_CheckedChanged);
			// 
			// OptHexFile
			// 
			OptHexFile.Checked = true;
			OptHexFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			OptHexFile.Location = new System.Drawing.Point(140, 8);
			OptHexFile.Name = "OptHexFile";
			OptHexFile.Size = new System.Drawing.Size(44, 16);
			OptHexFile.TabIndex = 1;
			OptHexFile.TabStop = true;
			OptHexFile.Text = "Hex";
			OptHexFile.CheckedChanged += new System.EventHandler(OptHexFile_CheckedChanged);
			// 
			// BtnDownLoad
			// 
			BtnDownLoad.CausesValidation = false;
			BtnDownLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnDownLoad.Location = new System.Drawing.Point(12, 12);
			BtnDownLoad.Name = "BtnDownLoad";
			BtnDownLoad.Size = new System.Drawing.Size(118, 24);
			BtnDownLoad.TabIndex = 0;
			BtnDownLoad.Text = "DownLoadHexFile ()";
			BtnDownLoad.Click += new System.EventHandler(BtnDownLoad_Click);
			// 
			// tabPage3
			// 
			tabPage3.Controls.Add(label20);
			tabPage3.Controls.Add(CmbEEPBlock);
			tabPage3.Controls.Add(BtnEEP_WriteBlock);
			tabPage3.Controls.Add(BtnEEP_WriteByte);
			tabPage3.Controls.Add(BtnEEP_ReadBlock);
			tabPage3.Controls.Add(BtnEEP_ReadByte);
			tabPage3.Controls.Add(CBoxDevType);
			tabPage3.Controls.Add(label10);
			tabPage3.Controls.Add(label9);
			tabPage3.Controls.Add(label8);
			tabPage3.Controls.Add(label7);
			tabPage3.Controls.Add(label6);
			tabPage3.Controls.Add(TxtEEPDByte);
			tabPage3.Controls.Add(TxtEEPByteCnt);
			tabPage3.Controls.Add(TxtEEPPointer);
			tabPage3.Controls.Add(TxtEEPSlaveAddr);
			tabPage3.Location = new System.Drawing.Point(4, 22);
			tabPage3.Name = "tabPage3";
			tabPage3.Size = new System.Drawing.Size(407, 163);
			tabPage3.TabIndex = 2;
			tabPage3.Text = " EEPROM  ";
			// 
			// label20
			// 
			label20.AutoSize = true;
			label20.Location = new System.Drawing.Point(79, 93);
			label20.Name = "label20";
			label20.Size = new System.Drawing.Size(90, 16);
			label20.TabIndex = 16;
			label20.Text = "Gelesener Block ";
			// 
			// CmbEEPBlock
			// 
			CmbEEPBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			CmbEEPBlock.Location = new System.Drawing.Point(61, 115);
			CmbEEPBlock.Name = "CmbEEPBlock";
			CmbEEPBlock.Size = new System.Drawing.Size(124, 21);
			CmbEEPBlock.TabIndex = 15;
			// 
			// BtnEEP_WriteBlock
			// 
			BtnEEP_WriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnEEP_WriteBlock.Location = new System.Drawing.Point(122, 46);
			BtnEEP_WriteBlock.Name = "BtnEEP_WriteBlock";
			BtnEEP_WriteBlock.Size = new System.Drawing.Size(109, 23);
			BtnEEP_WriteBlock.TabIndex = 14;
			BtnEEP_WriteBlock.Text = "EEP_Write (Block)";
			BtnEEP_WriteBlock.Click += new System.EventHandler(BtnEEP_WriteBlock_Click);
			// 
			// BtnEEP_WriteByte
			// 
			BtnEEP_WriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnEEP_WriteByte.Location = new System.Drawing.Point(12, 46);
			BtnEEP_WriteByte.Name = "BtnEEP_WriteByte";
			BtnEEP_WriteByte.Size = new System.Drawing.Size(109, 23);
			BtnEEP_WriteByte.TabIndex = 13;
			BtnEEP_WriteByte.Text = "EPP_Write (Byte)";
			BtnEEP_WriteByte.Click += new System.EventHandler(BtnEEP_WriteByte_Click);
			// 
			// BtnEEP_ReadBlock
			// 
			BtnEEP_ReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnEEP_ReadBlock.Location = new System.Drawing.Point(122, 21);
			BtnEEP_ReadBlock.Name = "BtnEEP_ReadBlock";
			BtnEEP_ReadBlock.Size = new System.Drawing.Size(109, 23);
			BtnEEP_ReadBlock.TabIndex = 12;
			BtnEEP_ReadBlock.Text = "EEP_Read (Block)";
			BtnEEP_ReadBlock.Click += new System.EventHandler(BtnEEP_ReadBlock_Click);
			// 
			// BtnEEP_ReadByte
			// 
			BtnEEP_ReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnEEP_ReadByte.Location = new System.Drawing.Point(12, 21);
			BtnEEP_ReadByte.Name = "BtnEEP_ReadByte";
			BtnEEP_ReadByte.Size = new System.Drawing.Size(109, 23);
			BtnEEP_ReadByte.TabIndex = 11;
			BtnEEP_ReadByte.Text = "EEP_Read (Byte)";
			BtnEEP_ReadByte.Click += new System.EventHandler(BtnEEP_ReadByte_Click);
			// 
			// CBoxDevType
			// 
			CBoxDevType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			CBoxDevType.Items.AddRange(new object[] {
            "C00",
            "C01",
            "C02",
            "C04",
            "C08",
            "C16",
            "C32",
            "C64",
            "C128",
            "C256"});
			CBoxDevType.Location = new System.Drawing.Point(329, 23);
			CBoxDevType.Name = "CBoxDevType";
			CBoxDevType.Size = new System.Drawing.Size(63, 21);
			CBoxDevType.TabIndex = 9;
			CBoxDevType.SelectedIndexChanged += new System.EventHandler(comboBox1_SelectedIndexChanged);
			// 
			// label10
			// 
			label10.Location = new System.Drawing.Point(238, 127);
			label10.Name = "label10";
			label10.Size = new System.Drawing.Size(88, 16);
			label10.TabIndex = 8;
			label10.Text = "DataByte           :";
			label10.Click += new System.EventHandler(label10_Click);
			// 
			// label9
			// 
			label9.Location = new System.Drawing.Point(238, 103);
			label9.Name = "label9";
			label9.Size = new System.Drawing.Size(88, 16);
			label9.TabIndex = 7;
			label9.Text = "ByteCount         :";
			// 
			// label8
			// 
			label8.Location = new System.Drawing.Point(238, 76);
			label8.Name = "label8";
			label8.Size = new System.Drawing.Size(88, 16);
			label8.TabIndex = 6;
			label8.Text = "EEP-Pointer      :";
			// 
			// label7
			// 
			label7.Location = new System.Drawing.Point(238, 51);
			label7.Name = "label7";
			label7.Size = new System.Drawing.Size(88, 16);
			label7.TabIndex = 5;
			label7.Text = "Slave Address  :";
			// 
			// label6
			// 
			label6.Location = new System.Drawing.Point(238, 26);
			label6.Name = "label6";
			label6.Size = new System.Drawing.Size(88, 16);
			label6.TabIndex = 4;
			label6.Text = "EEPROM Type :";
			// 
			// TxtEEPDByte
			// 
			TxtEEPDByte.Location = new System.Drawing.Point(329, 124);
			TxtEEPDByte.MaxLength = 3;
			TxtEEPDByte.Name = "TxtEEPDByte";
			TxtEEPDByte.Size = new System.Drawing.Size(63, 20);
			TxtEEPDByte.TabIndex = 3;
			TxtEEPDByte.Text = "";
			TxtEEPDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtEEPDByte.TextChanged += new System.EventHandler(TxtEEPDByte_TextChanged);
			// 
			// TxtEEPByteCnt
			// 
			TxtEEPByteCnt.Location = new System.Drawing.Point(329, 99);
			TxtEEPByteCnt.MaxLength = 5;
			TxtEEPByteCnt.Name = "TxtEEPByteCnt";
			TxtEEPByteCnt.Size = new System.Drawing.Size(63, 20);
			TxtEEPByteCnt.TabIndex = 2;
			TxtEEPByteCnt.Text = "";
			TxtEEPByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtEEPByteCnt.TextChanged += new System.EventHandler(TxtEEPByteCnt_TextChanged);
			// 
			// TxtEEPPointer
			// 
			TxtEEPPointer.Location = new System.Drawing.Point(329, 74);
			TxtEEPPointer.MaxLength = 5;
			TxtEEPPointer.Name = "TxtEEPPointer";
			TxtEEPPointer.Size = new System.Drawing.Size(63, 20);
			TxtEEPPointer.TabIndex = 1;
			TxtEEPPointer.Text = "";
			TxtEEPPointer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtEEPPointer.TextChanged += new System.EventHandler(TxtEEPPointer_TextChanged);
			// 
			// TxtEEPSlaveAddr
			// 
			TxtEEPSlaveAddr.Location = new System.Drawing.Point(329, 49);
			TxtEEPSlaveAddr.MaxLength = 3;
			TxtEEPSlaveAddr.Name = "TxtEEPSlaveAddr";
			TxtEEPSlaveAddr.Size = new System.Drawing.Size(63, 20);
			TxtEEPSlaveAddr.TabIndex = 0;
			TxtEEPSlaveAddr.Text = "";
			TxtEEPSlaveAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtEEPSlaveAddr.TextChanged += new System.EventHandler(TxtEEPSlaveAddr_TextChanged);
			// 
			// tabPage1
			// 
			tabPage1.Controls.Add(label18);
			tabPage1.Controls.Add(CmbPBBlock);
			tabPage1.Controls.Add(BtnPBWriteBlock);
			tabPage1.Controls.Add(BtnPBWriteByte);
			tabPage1.Controls.Add(label2);
			tabPage1.Controls.Add(label1);
			tabPage1.Controls.Add(TxtPBByteCnt);
			tabPage1.Controls.Add(TxtPBDByte);
			tabPage1.Controls.Add(BtnPBReadBlock);
			tabPage1.Controls.Add(BtnPBReadByte);
			tabPage1.Location = new System.Drawing.Point(4, 22);
			tabPage1.Name = "tabPage1";
			tabPage1.Size = new System.Drawing.Size(407, 163);
			tabPage1.TabIndex = 0;
			tabPage1.Text = " Parallebus  ";
			// 
			// label18
			// 
			label18.Location = new System.Drawing.Point(178, 108);
			label18.Name = "label18";
			label18.Size = new System.Drawing.Size(104, 16);
			label18.TabIndex = 10;
			label18.Text = "gelesener Block    :";
			// 
			// CmbPBBlock
			// 
			CmbPBBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			CmbPBBlock.Location = new System.Drawing.Point(288, 106);
			CmbPBBlock.Name = "CmbPBBlock";
			CmbPBBlock.Size = new System.Drawing.Size(88, 21);
			CmbPBBlock.TabIndex = 9;
			// 
			// BtnPBWriteBlock
			// 
			BtnPBWriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnPBWriteBlock.Location = new System.Drawing.Point(24, 116);
			BtnPBWriteBlock.Name = "BtnPBWriteBlock";
			BtnPBWriteBlock.Size = new System.Drawing.Size(114, 23);
			BtnPBWriteBlock.TabIndex = 7;
			BtnPBWriteBlock.Text = "PB_Write (Block)";
			BtnPBWriteBlock.Click += new System.EventHandler(BtnPBWriteBlock_Click);
			// 
			// BtnPBWriteByte
			// 
			BtnPBWriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnPBWriteByte.Location = new System.Drawing.Point(24, 48);
			BtnPBWriteByte.Name = "BtnPBWriteByte";
			BtnPBWriteByte.Size = new System.Drawing.Size(114, 23);
			BtnPBWriteByte.TabIndex = 6;
			BtnPBWriteByte.Text = "PB_Write  (Byte)";
			BtnPBWriteByte.Click += new System.EventHandler(BtnPBWriteByte_Click);
			// 
			// label2
			// 
			label2.Location = new System.Drawing.Point(221, 53);
			label2.Name = "label2";
			label2.Size = new System.Drawing.Size(72, 14);
			label2.TabIndex = 5;
			label2.Text = "ByteCount    :";
			// 
			// label1
			// 
			label1.Location = new System.Drawing.Point(222, 27);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size(70, 14);
			label1.TabIndex = 4;
			label1.Text = "DataByte     :";
			// 
			// TxtPBByteCnt
			// 
			TxtPBByteCnt.Location = new System.Drawing.Point(309, 51);
			TxtPBByteCnt.Name = "TxtPBByteCnt";
			TxtPBByteCnt.Size = new System.Drawing.Size(66, 20);
			TxtPBByteCnt.TabIndex = 3;
			TxtPBByteCnt.Text = "";
			TxtPBByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtPBByteCnt.TextChanged += new System.EventHandler(TxtPBByteCnt_TextChanged);
			// 
			// TxtPBDByte
			// 
			TxtPBDByte.Anchor = System.Windows.Forms.AnchorStyles.None;
			TxtPBDByte.Location = new System.Drawing.Point(309, 28);
			TxtPBDByte.MaxLength = 3;
			TxtPBDByte.Name = "TxtPBDByte";
			TxtPBDByte.Size = new System.Drawing.Size(66, 20);
			TxtPBDByte.TabIndex = 0;
			TxtPBDByte.Text = "";
			TxtPBDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtPBDByte.TextChanged += new System.EventHandler(TxtPBDByte_TextChanged);
			// 
			// BtnPBReadBlock
			// 
			BtnPBReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnPBReadBlock.Location = new System.Drawing.Point(24, 92);
			BtnPBReadBlock.Name = "BtnPBReadBlock";
			BtnPBReadBlock.Size = new System.Drawing.Size(114, 23);
			BtnPBReadBlock.TabIndex = 1;
			BtnPBReadBlock.Text = "PB_Read (Block)";
			BtnPBReadBlock.Click += new System.EventHandler(BtnPBReadBlock_Click);
			// 
			// BtnPBReadByte
			// 
			BtnPBReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnPBReadByte.Location = new System.Drawing.Point(24, 23);
			BtnPBReadByte.Name = "BtnPBReadByte";
			BtnPBReadByte.Size = new System.Drawing.Size(114, 23);
			BtnPBReadByte.TabIndex = 0;
			BtnPBReadByte.Text = "PB_Read  (Byte)";
			BtnPBReadByte.Click += new System.EventHandler(BtnPBReadByte_Click);
			// 
			// tabPage2
			// 
			tabPage2.Controls.Add(CmbI2CBlock);
			tabPage2.Controls.Add(label19);
			tabPage2.Controls.Add(BtnI2C_WriteBlock);
			tabPage2.Controls.Add(BtnI2C_ReadBlock);
			tabPage2.Controls.Add(BtnI2C_WriteByte);
			tabPage2.Controls.Add(BtnI2C_ReadByte);
			tabPage2.Controls.Add(label5);
			tabPage2.Controls.Add(label4);
			tabPage2.Controls.Add(label3);
			tabPage2.Controls.Add(TxtI2CDByte);
			tabPage2.Controls.Add(TxtI2CByteCnt);
			tabPage2.Controls.Add(TxtI2CSlaveAddr);
			tabPage2.Location = new System.Drawing.Point(4, 22);
			tabPage2.Name = "tabPage2";
			tabPage2.Size = new System.Drawing.Size(407, 163);
			tabPage2.TabIndex = 1;
			tabPage2.Text = " CommonI2C  ";
			// 
			// CmbI2CBlock
			// 
			CmbI2CBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			CmbI2CBlock.Location = new System.Drawing.Point(68, 112);
			CmbI2CBlock.Name = "CmbI2CBlock";
			CmbI2CBlock.Size = new System.Drawing.Size(104, 21);
			CmbI2CBlock.TabIndex = 12;
			// 
			// label19
			// 
			label19.AutoSize = true;
			label19.Location = new System.Drawing.Point(77, 91);
			label19.Name = "label19";
			label19.Size = new System.Drawing.Size(87, 16);
			label19.TabIndex = 11;
			label19.Text = "Gelesener Block";
			// 
			// BtnI2C_WriteBlock
			// 
			BtnI2C_WriteBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnI2C_WriteBlock.Location = new System.Drawing.Point(122, 44);
			BtnI2C_WriteBlock.Name = "BtnI2C_WriteBlock";
			BtnI2C_WriteBlock.Size = new System.Drawing.Size(103, 23);
			BtnI2C_WriteBlock.TabIndex = 9;
			BtnI2C_WriteBlock.Text = "I2C_Write (Block)";
			BtnI2C_WriteBlock.Click += new System.EventHandler(BtnI2C_WriteBlock_Click);
			// 
			// BtnI2C_ReadBlock
			// 
			BtnI2C_ReadBlock.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnI2C_ReadBlock.Location = new System.Drawing.Point(122, 20);
			BtnI2C_ReadBlock.Name = "BtnI2C_ReadBlock";
			BtnI2C_ReadBlock.Size = new System.Drawing.Size(103, 23);
			BtnI2C_ReadBlock.TabIndex = 8;
			BtnI2C_ReadBlock.Text = "I2C_Read (Block)";
			BtnI2C_ReadBlock.Click += new System.EventHandler(BtnI2C_ReadBlock_Click);
			// 
			// BtnI2C_WriteByte
			// 
			BtnI2C_WriteByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnI2C_WriteByte.Location = new System.Drawing.Point(15, 44);
			BtnI2C_WriteByte.Name = "BtnI2C_WriteByte";
			BtnI2C_WriteByte.Size = new System.Drawing.Size(105, 23);
			BtnI2C_WriteByte.TabIndex = 7;
			BtnI2C_WriteByte.Text = "I2C_Write (Byte)";
			BtnI2C_WriteByte.Click += new System.EventHandler(BtnI2C_WriteByte_Click);
			// 
			// BtnI2C_ReadByte
			// 
			BtnI2C_ReadByte.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnI2C_ReadByte.Location = new System.Drawing.Point(15, 20);
			BtnI2C_ReadByte.Name = "BtnI2C_ReadByte";
			BtnI2C_ReadByte.Size = new System.Drawing.Size(105, 23);
			BtnI2C_ReadByte.TabIndex = 6;
			BtnI2C_ReadByte.Text = "I2C_Read (Byte)";
			BtnI2C_ReadByte.Click += new System.EventHandler(BtnI2C_ReadByte_Click);
			// 
			// label5
			// 
			label5.Location = new System.Drawing.Point(236, 112);
			label5.Name = "label5";
			label5.Size = new System.Drawing.Size(84, 18);
			label5.TabIndex = 5;
			label5.Text = "DataByte          :";
			label5.Click += new System.EventHandler(label5_Click);
			// 
			// label4
			// 
			label4.Location = new System.Drawing.Point(234, 77);
			label4.Name = "label4";
			label4.Size = new System.Drawing.Size(88, 14);
			label4.TabIndex = 4;
			label4.Text = "ByteCount         :";
			label4.Click += new System.EventHandler(label4_Click);
			// 
			// label3
			// 
			label3.Location = new System.Drawing.Point(235, 40);
			label3.Name = "label3";
			label3.Size = new System.Drawing.Size(86, 16);
			label3.TabIndex = 3;
			label3.Text = "SlaveAddress   :";
			label3.Click += new System.EventHandler(label3_Click);
			// 
			// TxtI2CDByte
			// 
			TxtI2CDByte.Location = new System.Drawing.Point(326, 109);
			TxtI2CDByte.MaxLength = 3;
			TxtI2CDByte.Name = "TxtI2CDByte";
			TxtI2CDByte.Size = new System.Drawing.Size(66, 20);
			TxtI2CDByte.TabIndex = 2;
			TxtI2CDByte.Text = "";
			TxtI2CDByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtI2CDByte.TextChanged += new System.EventHandler(TxtI2CDByte_TextChanged);
			// 
			// TxtI2CByteCnt
			// 
			TxtI2CByteCnt.Location = new System.Drawing.Point(326, 73);
			TxtI2CByteCnt.MaxLength = 5;
			TxtI2CByteCnt.Name = "TxtI2CByteCnt";
			TxtI2CByteCnt.Size = new System.Drawing.Size(66, 20);
			TxtI2CByteCnt.TabIndex = 1;
			TxtI2CByteCnt.Text = "";
			TxtI2CByteCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtI2CByteCnt.TextChanged += new System.EventHandler(TxtI2CByteCnt_TextChanged);
			// 
			// TxtI2CSlaveAddr
			// 
			TxtI2CSlaveAddr.Location = new System.Drawing.Point(326, 37);
			TxtI2CSlaveAddr.MaxLength = 3;
			TxtI2CSlaveAddr.Name = "TxtI2CSlaveAddr";
			TxtI2CSlaveAddr.Size = new System.Drawing.Size(66, 20);
			TxtI2CSlaveAddr.TabIndex = 0;
			TxtI2CSlaveAddr.Text = "";
			TxtI2CSlaveAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtI2CSlaveAddr.TextChanged += new System.EventHandler(TxtI2CSlaveAddr_TextChanged);
			// 
			// tabPage4
			// 
			tabPage4.Controls.Add(ChkInt1);
			tabPage4.Controls.Add(LblInt1Cnt);
			tabPage4.Controls.Add(ChkInt0);
			tabPage4.Controls.Add(LblInt0Cnt);
			tabPage4.Controls.Add(TxtPinValue);
			tabPage4.Controls.Add(BtnReadPortPin);
			tabPage4.Controls.Add(BtnClearPortPin);
			tabPage4.Controls.Add(BtnSetPortPin);
			tabPage4.Controls.Add(BtnReadPort);
			tabPage4.Controls.Add(BtnSetPort);
			tabPage4.Controls.Add(BtnSetPortDir);
			tabPage4.Controls.Add(TxtPort);
			tabPage4.Controls.Add(label12);
			tabPage4.Controls.Add(label11);
			tabPage4.Controls.Add(CBoxPin);
			tabPage4.Location = new System.Drawing.Point(4, 22);
			tabPage4.Name = "tabPage4";
			tabPage4.Size = new System.Drawing.Size(407, 163);
			tabPage4.TabIndex = 3;
			tabPage4.Text = " PortC & Interrupt  ";
			// 
			// ChkInt1
			// 
			ChkInt1.Location = new System.Drawing.Point(226, 21);
			ChkInt1.Name = "ChkInt1";
			ChkInt1.Size = new System.Drawing.Size(90, 14);
			ChkInt1.TabIndex = 14;
			ChkInt1.Text = "Interrupt EX1";
			ChkInt1.Click += new System.EventHandler(ChkInt1_Click);
			// 
			// LblInt1Cnt
			// 
			LblInt1Cnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			LblInt1Cnt.Location = new System.Drawing.Point(220, 16);
			LblInt1Cnt.Name = "LblInt1Cnt";
			LblInt1Cnt.Size = new System.Drawing.Size(142, 22);
			LblInt1Cnt.TabIndex = 13;
			LblInt1Cnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// ChkInt0
			// 
			ChkInt0.Location = new System.Drawing.Point(40, 20);
			ChkInt0.Name = "ChkInt0";
			ChkInt0.Size = new System.Drawing.Size(92, 16);
			ChkInt0.TabIndex = 12;
			ChkInt0.Text = "Interrupt EX0";
			ChkInt0.Click += new System.EventHandler(ChkInt0_Click);
			// 
			// LblInt0Cnt
			// 
			LblInt0Cnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			LblInt0Cnt.Location = new System.Drawing.Point(34, 16);
			LblInt0Cnt.Name = "LblInt0Cnt";
			LblInt0Cnt.Size = new System.Drawing.Size(142, 22);
			LblInt0Cnt.TabIndex = 11;
			LblInt0Cnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// TxtPinValue
			// 
			TxtPinValue.AutoSize = false;
			TxtPinValue.BackColor = System.Drawing.Color.White;
			TxtPinValue.ForeColor = System.Drawing.Color.Cyan;
			TxtPinValue.Location = new System.Drawing.Point(146, 129);
			TxtPinValue.MaxLength = 1;
			TxtPinValue.Name = "TxtPinValue";
			TxtPinValue.ReadOnly = true;
			TxtPinValue.Size = new System.Drawing.Size(34, 20);
			TxtPinValue.TabIndex = 10;
			TxtPinValue.Text = "";
			TxtPinValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtPinValue.TextChanged += new System.EventHandler(TxtPinValue_TextChanged);
			// 
			// BtnReadPortPin
			// 
			BtnReadPortPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnReadPortPin.Location = new System.Drawing.Point(34, 127);
			BtnReadPortPin.Name = "BtnReadPortPin";
			BtnReadPortPin.Size = new System.Drawing.Size(102, 23);
			BtnReadPortPin.TabIndex = 9;
			BtnReadPortPin.Text = "ReadPortPin";
			BtnReadPortPin.Click += new System.EventHandler(BtnReadPortPin_Click);
			// 
			// BtnClearPortPin
			// 
			BtnClearPortPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnClearPortPin.Location = new System.Drawing.Point(34, 103);
			BtnClearPortPin.Name = "BtnClearPortPin";
			BtnClearPortPin.Size = new System.Drawing.Size(102, 23);
			BtnClearPortPin.TabIndex = 8;
			BtnClearPortPin.Text = "ClearPortPin";
			BtnClearPortPin.Click += new System.EventHandler(BtnClearPortPin_Click);
			// 
			// BtnSetPortPin
			// 
			BtnSetPortPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnSetPortPin.Location = new System.Drawing.Point(34, 79);
			BtnSetPortPin.Name = "BtnSetPortPin";
			BtnSetPortPin.Size = new System.Drawing.Size(102, 23);
			BtnSetPortPin.TabIndex = 7;
			BtnSetPortPin.Text = "SetPortPin";
			BtnSetPortPin.Click += new System.EventHandler(BtnSetPortPin_Click);
			// 
			// BtnReadPort
			// 
			BtnReadPort.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnReadPort.Location = new System.Drawing.Point(262, 129);
			BtnReadPort.Name = "BtnReadPort";
			BtnReadPort.Size = new System.Drawing.Size(102, 23);
			BtnReadPort.TabIndex = 6;
			BtnReadPort.Text = "ReadPort";
			BtnReadPort.Click += new System.EventHandler(BtnReadPort_Click);
			// 
			// BtnSetPort
			// 
			BtnSetPort.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnSetPort.Location = new System.Drawing.Point(262, 105);
			BtnSetPort.Name = "BtnSetPort";
			BtnSetPort.Size = new System.Drawing.Size(102, 23);
			BtnSetPort.TabIndex = 5;
			BtnSetPort.Text = "SetPort";
			BtnSetPort.Click += new System.EventHandler(BtnSetPort_Click);
			// 
			// BtnSetPortDir
			// 
			BtnSetPortDir.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnSetPortDir.Location = new System.Drawing.Point(262, 81);
			BtnSetPortDir.Name = "BtnSetPortDir";
			BtnSetPortDir.Size = new System.Drawing.Size(102, 23);
			BtnSetPortDir.TabIndex = 4;
			BtnSetPortDir.Text = "SetPortDir";
			BtnSetPortDir.Click += new System.EventHandler(BtnSetPortDir_Click);
			// 
			// TxtPort
			// 
			TxtPort.Location = new System.Drawing.Point(318, 50);
			TxtPort.MaxLength = 3;
			TxtPort.Name = "TxtPort";
			TxtPort.Size = new System.Drawing.Size(44, 20);
			TxtPort.TabIndex = 3;
			TxtPort.Text = "";
			TxtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			TxtPort.TextChanged += new System.EventHandler(TxtPort_TextChanged);
			// 
			// label12
			// 
			label12.Location = new System.Drawing.Point(261, 53);
			label12.Name = "label12";
			label12.Size = new System.Drawing.Size(48, 18);
			label12.TabIndex = 2;
			label12.Text = "PortVal :";
			label12.Click += new System.EventHandler(label12_Click);
			// 
			// label11
			// 
			label11.Location = new System.Drawing.Point(34, 53);
			label11.Name = "label11";
			label11.Size = new System.Drawing.Size(84, 18);
			label11.TabIndex = 1;
			label11.Text = "PinNumber      :";
			// 
			// CBoxPin
			// 
			CBoxPin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			CBoxPin.Items.AddRange(new object[] {
            "Pin0",
            "Pin1",
            "Pin2",
            "Pin3",
            "Pin4",
            "Pin5",
            "Pin6",
            "Pin7"});
			CBoxPin.Location = new System.Drawing.Point(130, 50);
			CBoxPin.Name = "CBoxPin";
			CBoxPin.Size = new System.Drawing.Size(52, 21);
			CBoxPin.TabIndex = 0;
			CBoxPin.SelectedIndexChanged += new System.EventHandler(CBoxPin_SelectedIndexChanged);
			// 
			// OptAN21XX
			// 
			OptAN21XX.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			OptAN21XX.Location = new System.Drawing.Point(264, 345);
			OptAN21XX.Name = "OptAN21XX";
			OptAN21XX.Size = new System.Drawing.Size(153, 14);
			OptAN21XX.TabIndex = 7;
			OptAN21XX.Text = "AN21XX  - CommonMode";
			OptAN21XX.CheckedChanged += new System.EventHandler(OptAN21XX_CheckedChanged);
			// 
			// BtnExceptionTest
			// 
			BtnExceptionTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnExceptionTest.Location = new System.Drawing.Point(264, 398);
			BtnExceptionTest.Name = "BtnExceptionTest";
			BtnExceptionTest.Size = new System.Drawing.Size(160, 23);
			BtnExceptionTest.TabIndex = 8;
			BtnExceptionTest.Text = "Exception Test";
			BtnExceptionTest.Click += new System.EventHandler(BtnExceptionTest_Click);
			// 
			// DLL_Test
			// 
			AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			ClientSize = new System.Drawing.Size(444, 427);
			Controls.Add(BtnExceptionTest);
			Controls.Add(OptAN21XX);
			Controls.Add(tabControl1);
			Controls.Add(groupBox1);
			Controls.Add(BtnEnd);
			Controls.Add(OptAN2135);
			Controls.Add(OptAN2131);
			Controls.Add(LED);
			FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			MaximizeBox = false;
			Name = "DLL_Test";
			Text = "Form1";
			Closing += new System.ComponentModel.CancelEventHandler(DLL_Test_Closing);
			Load += new System.EventHandler(DLL_Test_Load);
			LED.ResumeLayout(false);
			groupBox1.ResumeLayout(false);
			tabControl1.ResumeLayout(false);
			tabPage0.ResumeLayout(false);
			tabPage3.ResumeLayout(false);
			tabPage1.ResumeLayout(false);
			tabPage2.ResumeLayout(false);
			tabPage4.ResumeLayout(false);
			ResumeLayout(false);

		}

		#endregion

		/// <summary>
		/// Der Haupteinstiegspunkt für die Anwendung.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// [STAThread] above is needed because Windows Forms and the file dialog run on a
			// single-threaded COM apartment.
			Application.Run(new DLL_Test());
		}

		// Main Form Load and Interrupt_Ext0 ******************************************************
 		
		private void DLL_Test_Load(object sender, System.EventArgs e)	
		{ 
			// Setting Checked here raises OptAN2131_CheckedChanged, which sets the window title.
			OptAN2131.Checked = true;

			// The handlers pass SelectedIndex straight through as the EEPROM type, so the order of
			// the CBoxDevType list is part of the protocol.
			CBoxDevType.SelectedIndex = USB.EEPType.C64;
			// Gives the pin list a selection from the start. With no selection SelectedIndex is
			// -1, Math.Pow(2, -1) is 0.5, and the byte cast would give a mask of 0. Setting it
			// also raises CBoxPin_SelectedIndexChanged, which blanks TxtPinValue.
			CBoxPin.SelectedIndex = 0;

			// Handlers are attached once, at load. Both counters are fed only through these two
			// events.
			AN21XX.InterruptEX0 += new USB.clsAN21XX.interrupt(Interrupt_Ext0);
			// Subscribing twice would count each event twice, which is why this happens only here
			// and not in the enable handlers.
			AN21XX.InterruptEX1 += new USB.clsAN21XX.interrupt(Interrupt_Ext1);
		}


		/// <summary>
		/// Counts EX0 events from the device wrapper. After 255 is shown the counter drops to 0, so
		/// the next event shows 1 again. The label cycles 1..255.
		/// </summary>
		private void Interrupt_Ext0(byte DevNum)	
		{ 
			Int0_Counter++;
			LblInt0Cnt.ForeColor = Color.Blue;
			LblInt0Cnt.Text = Int0_Counter.ToString() + "  ";
			// The wrap happens after the label is updated, so 255 is displayed once before the
			// restart.
			if (Int0_Counter == 255) Int0_Counter = 0;
		}

		/// <summary>
		/// Same scheme as Interrupt_Ext0 for EX1, using Int1_Counter and LblInt1Cnt, with the same
		/// 1..255 cycle. The two spaces after the number keep it clear of the right-aligned label
		/// border.
		/// </summary>
		private void Interrupt_Ext1(byte DevNum)	
		{ 
			Int1_Counter++;
			LblInt1Cnt.ForeColor = Color.Blue;
			LblInt1Cnt.Text = Int1_Counter.ToString() + "  ";
			if (Int1_Counter == 255) Int1_Counter = 0;
		}


		/// <summary>
		/// Shortens a path for display by replacing inner directories with " ... " until it fits
		/// MaxDirLen or no directory is left to cut. The result always starts with one space, so an
		/// empty path comes back as " ".
		/// </summary>
		public string CutPath(string OldPath, int MaxDirLen) 
		{
			// Works on a copy, so OldPath stays untouched. A path already within MaxDirLen skips
			// the loop and comes back unchanged apart from the leading space.
			string OutPath = OldPath;
			string testchr;
			// Declared outside the while loop so that it turns false after the first cut and stays
			// false for every later pass.
			bool IsPoint = true;

			while (OutPath.Length > MaxDirLen)	
			{
				// Positions are reset on each pass. A value of 0 means "not found", which works
				// because the scan never reaches index 0.
				int FPos = 0;	int SPos = 0;	int MaxPos = 0;
				// Scans right to left and stops at index 2, so the first two characters (a drive
				// prefix such as "C:") are never taken as a cut point.
				for (int j = OutPath.Length - 1; j > 1; j--)	
				{
					testchr = OutPath.Substring(j , 1);
					if (testchr == @"\")	
					{
						// The right-most backslash becomes MaxPos. Everything from MaxPos on, the
						// file name with its leading backslash, is always kept.
						if (MaxPos == 0) {	
							MaxPos = j;
						} else {
							// IsPoint is true only on the first pass. That pass cuts at the
							// second-to-last backslash, so only the innermost directory is
							// replaced by " ... ".
							if (IsPoint) {	
								FPos = j;
								IsPoint = false;
								break;
							} else {	
								// On passes after the first, FPos is the second-to-last backslash,
								// the one that closes the " ... " inserted earlier, and SPos below
								// is the third-to-last. The cut therefore merges the directory in
								// front of " ... " into it.
								if (FPos == 0) {
									FPos = j;
								} else {	
									// Example: "C:\Projekte\ ... \test.hex" with MaxDirLen 20
									// gives MaxPos 17, FPos 11 and SPos 2, and becomes "C:\ ...
									// \test.hex". On the next pass only two backslashes remain,
									// SPos equals FPos 2, the span is exactly "\ ... ", and the
									// loop stops at 17 characters.
									SPos = j;
									break;
								}
							}
						}
					}	
				}	
				// With no third backslash the cut starts at FPos, so one directory is replaced.
				if (SPos == 0) SPos = FPos;
				// With fewer than two backslashes, or only " ... " left between the last two, no
				// cut can shorten the path any more, and it is shown as it stands.
				if (FPos == 0 || OutPath.Substring(SPos, MaxPos - SPos) == @"\ ... ") break;
				// Example with MaxDirLen 30: "C:\Projekte\Firmware\Release\test.hex" (37) becomes
				// "C:\Projekte\Firmware\ ... \test.hex" (35) and then "C:\Projekte\ ... \test.hex"
				// (26). The method returns that string with a leading space.
				OutPath = OutPath.Substring(0, SPos+1) + " ... " + OutPath.Substring(MaxPos, OutPath.Length-MaxPos);
			}
			return " " + OutPath;
		}

		// Click Events ***************************************************************************
		
		private void BtnEnabled_Click(object sender, System.EventArgs e)	
		{
			// All enable and disable calls here use device 0, the same number the other handlers
			// pass as their first argument.
			byte	DevNum	= 0x00;	// USB-DevonNum = 0 .. 15
			byte	CtrlMode= 0x00;

			// Asks the device for its current state, so the button toggles correctly even if its
			// caption is out of step. False leads to the enable branch, true to the disable
			// branch.
			if (AN21XX.GetDeviceEnabled(DevNum, ref CtrlMode) == false)	{

				// The third argument is the interface mode: IMode_2 for AN2131, IMode_4 for AN2135
				// and CommonMode, matching the option labels.
				if (OptAN2131.Checked)
					AN21XX.SetDeviceEnabled(DevNum, "EZUSB", USB.MC_Modi.IMode_2, "HD","");
				else if (OptAN2135.Checked)
					AN21XX.SetDeviceEnabled(DevNum, "EZUSB", USB.MC_Modi.IMode_4, "HD","");
				else if (OptAN21XX.Checked)
                    AN21XX.SetDeviceEnabled(DevNum, "EZUSB", USB.MC_Modi.CommonMode, "HD", "");
				// Shown before the second GetDeviceEnabled call, so the flags reflect the enable
				// attempt itself.
				ShowError(AN21XX.I_Error);

				// Success is judged by asking the device again, not by I_Error. The button and LED
				// follow the real state.
				if (AN21XX.GetDeviceEnabled(DevNum, ref CtrlMode))	{
					BtnEnabled.Text = "Disable";
					LED.BackColor = Color.Green;
					// While the device is on, the AN2131 and AN2135 options are greyed out. Both
					// disable paths below turn them back on.
					OptAN2131.Enabled = false;
					OptAN2135.Enabled = false;
				}
				else	{
					// A failed enable resets the display exactly as a disable does, so the
					// caption, lamp and port fields never suggest a running device.
					BtnEnabled.Text = "Enable";
					LED.BackColor = Color.Gray;
					TxtPinValue.Text = "";
					TxtPinValue.BackColor = Color.White;
					TxtPort.Text = "";
					OptAN2131.Enabled = true;
					OptAN2135.Enabled = true;
				}
			}
			else	{
				// The disable path updates the display without asking the device again, and its
				// flags are shown last so they report the disable call.
				AN21XX.SetDeviceDisabled(DevNum);
				BtnEnabled.Text = "Enable";
				LED.BackColor = Color.Gray;
				TxtPinValue.Text = "";
				TxtPinValue.BackColor = Color.White;
				TxtPort.Text = "";
				OptAN2131.Enabled = true;
				OptAN2135.Enabled = true;
				ShowError(AN21XX.I_Error);
			}
		
		}	
	

		private void BtnEnd_Click(object sender, System.EventArgs e)	
		{
			// Devices are disabled only once the confirmation in DLL_Test_Closing has let the form
			// close. Answering No there keeps the form open with its devices on.
			Close();
			if (IsDisposed) AN21XX.SetAllDisabled();
		}
	

		/// <summary>
		/// All Chck_Err_* handlers share this pattern. They fire on every Checked change, whether
		/// it comes from ShowError or from a mouse click on the box.
		/// </summary>
		private void Chck_Err_DeviceHandle_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_DeviceHandle.Checked)
				Chck_Err_DeviceHandle.ForeColor = Color.Red;
			else
				Chck_Err_DeviceHandle.ForeColor = Color.Black;
		}


		private void Chck_Err_DeviceNumber_CheckedChanged(object sender, System.EventArgs e) 
		{
			if (Chck_Err_DeviceNumber.Checked)
				Chck_Err_DeviceNumber.ForeColor = Color.Red;
			else
				Chck_Err_DeviceNumber.ForeColor = Color.Black;
		}
	

		private void Chck_Err_DriverName_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_DriverName.Checked)
				Chck_Err_DriverName.ForeColor = Color.Red;
			else
				Chck_Err_DriverName.ForeColor = Color.Black;
		}


		private void Chck_Err_IsDisabled_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_IsDisabled.Checked)
				Chck_Err_IsDisabled.ForeColor = Color.Red;
			else
				Chck_Err_IsDisabled.ForeColor = Color.Black;
		}


		private void Chck_Err_DeviceIOCtl_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_DeviceIOCtl.Checked)
				Chck_Err_DeviceIOCtl.ForeColor = Color.Red;
			else
				Chck_Err_DeviceIOCtl.ForeColor = Color.Black;
		}

	
		private void Chck_Err_AI2CNotAck_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_AI2CNotAck.Checked)
				Chck_Err_AI2CNotAck.ForeColor = Color.Red;
			else
				Chck_Err_AI2CNotAck.ForeColor = Color.Black;
		}


		private void Chck_Err_DI2CNotAck_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_DI2CNotAck.Checked)
				Chck_Err_DI2CNotAck.ForeColor = Color.Red;
			else
				Chck_Err_DI2CNotAck.ForeColor = Color.Black;
		}


		private void Chck_Err_I2CBus_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_I2CBus.Checked)
				Chck_Err_I2CBus.ForeColor = Color.Red;
			else
				Chck_Err_I2CBus.ForeColor = Color.Black;
		}


		private void Chck_Err_Array_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_Array.Checked)
				Chck_Err_Array.ForeColor = Color.Red;
			else
				Chck_Err_Array.ForeColor = Color.Black;
		}


		private void Chck_Err_McMode_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_McMode.Checked)
				Chck_Err_McMode.ForeColor = Color.Red;
			else
				Chck_Err_McMode.ForeColor = Color.Black;
		}


		private void Chck_Err_Pointer_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_Pointer.Checked)
				Chck_Err_Pointer.ForeColor = Color.Red;
			else
				Chck_Err_Pointer.ForeColor = Color.Black;
		}


		private void Chck_Err_DownLoadFile_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_DownLoadFile.Checked)
				Chck_Err_DownLoadFile.ForeColor = Color.Red;
			else
				Chck_Err_DownLoadFile.ForeColor = Color.Black;
		}
	

		private void Chck_Err_PinNumber_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_PinNumber.Checked)
				Chck_Err_PinNumber.ForeColor = Color.Red;
			else
				Chck_Err_PinNumber.ForeColor = Color.Black;
		}


		private void Chck_Err_EEPType_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_EEPType.Checked)
				Chck_Err_EEPType.ForeColor = Color.Red;
			else
				Chck_Err_EEPType.ForeColor = Color.Black;
		}
	

		private void Chck_Err_ClockDelay_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_ClockDelay.Checked)
				Chck_Err_ClockDelay.ForeColor = Color.Red;
			else
				Chck_Err_ClockDelay.ForeColor = Color.Black;
		}



		// CheckBox - Error handling
		private void ShowError(int err)	
		{
			// Maps each bit of I_Error to one flag box, 0x1 through 0x10000 in the order of the
			// boxes. Every box is set or cleared on each call, so earlier flags never linger. For
			// example, 0x22 checks Err_DeviceNumber and Err_AI2CNotAck. ShowError(0) clears them
			// all.
			if ((err & USB.IError.Err_DeviceHandle) == USB.IError.Err_DeviceHandle)
				Chck_Err_DeviceHandle.Checked = true;
			else
				Chck_Err_DeviceHandle.Checked = false;
			// Each test masks one bit and compares the result to that mask, so other bits set in
			// err never affect this box.
			if ((err & USB.IError.Err_DeviceNumber) == USB.IError.Err_DeviceNumber)
				Chck_Err_DeviceNumber.Checked = true;
			else
				Chck_Err_DeviceNumber.Checked = false;
			if ((err & USB.IError.Err_DriverName) == USB.IError.Err_DriverName)
				Chck_Err_DriverName.Checked = true;
			else
				Chck_Err_DriverName.Checked = false;
			if ((err & USB.IError.Err_IsDisabled) == USB.IError.Err_IsDisabled)
				Chck_Err_IsDisabled.Checked = true;
			else
				Chck_Err_IsDisabled.Checked = false;
			if ((err & USB.IError.Err_DeviceIOCtl) == USB.IError.Err_DeviceIOCtl)
				Chck_Err_DeviceIOCtl.Checked = true;
			else
				Chck_Err_DeviceIOCtl.Checked = false;
			if ((err & USB.IError.Err_AI2CNotAck) == USB.IError.Err_AI2CNotAck)
				Chck_Err_AI2CNotAck.Checked = true;
			else
				Chck_Err_AI2CNotAck.Checked = false;
			if ((err & USB.IError.Err_DI2CNotAck) == USB.IError.Err_DI2CNotAck)
				Chck_Err_DI2CNotAck.Checked = true;
			else
				Chck_Err_DI2CNotAck.Checked = false;
			if ((err & USB.IError.Err_I2CBus) == USB.IError.Err_I2CBus)
				Chck_Err_I2CBus.Checked = true;
			else
				Chck_Err_I2CBus.Checked = false;
			if ((err & USB.IError.Err_Array) == USB.IError.Err_Array)
				Chck_Err_Array.Checked = true;
			else
				Chck_Err_Array.Checked = false;
			if ((err & USB.IError.Err_McMode) == USB.IError.Err_McMode)
				Chck_Err_McMode.Checked = true;
			else
				Chck_Err_McMode.Checked = false;
			if ((err & USB.IError.Err_Pointer) == USB.IError.Err_Pointer)
				Chck_Err_Pointer.Checked = true;
			else
				Chck_Err_Pointer.Checked = false;
			if ((err & USB.IError.Err_DownLoadFile) == USB.IError.Err_DownLoadFile)
				Chck_Err_DownLoadFile.Checked = true;
			else
				Chck_Err_DownLoadFile.Checked = false;
			if ((err & USB.IError.Err_PinNumber) == USB.IError.Err_PinNumber)
				Chck_Err_PinNumber.Checked = true;
			else
				Chck_Err_PinNumber.Checked = false;
			if ((err & USB.IError.Err_EEPType) == USB.IError.Err_EEPType)
				Chck_Err_EEPType.Checked = true;
			else
				Chck_Err_EEPType.Checked = false;
			if ((err & USB.IError.Err_ClockDelay) == USB.IError.Err_ClockDelay)
				Chck_Err_ClockDelay.Checked = true;
			else
				Chck_Err_ClockDelay.Checked = false;
			if ((err & USB.IError.Err_InterruptNumber) == USB.IError.Err_InterruptNumber)
				Chck_Err_InterruptNumber.Checked = true;
			else
				Chck_Err_InterruptNumber.Checked = false;
			if ((err & USB.IError.Err_InterruptHandling) == USB.IError.Err_InterruptHandling)
				Chck_Err_InterruptHandling.Checked = true;
			else
				Chck_Err_InterruptHandling.Checked = false;
		}
	
	#region Event Parallebus ******************************************************************
		private void TxtPBDByte_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren ! und return auf den Aufrufer

			int i;
			int j;

			// Walks every character, so a pasted string with a non-digit anywhere is caught, not
			// only the last key typed.
			for (i = 0; i < TxtPBDByte.TextLength; i++)	{
				char zeichen;
				// Substring(i, 1) returns a one-character string, and Convert.ToChar turns it into
				// that char, whose code is then compared.
				zeichen = Convert.ToChar(TxtPBDByte.Text.Substring(i,1));
				j = zeichen;
				// Codes 48..57 are the characters '0'..'9'. On any other character the whole text
				// is selected and left in place; it is not cleared and no message appears.
				if ((j < 48) | (j > 57))	{
					TxtPBDByte.SelectionStart = 0;
					TxtPBDByte.SelectionLength = TxtPBDByte.TextLength;
					return;
				}
			}

			// Empty text, and digit strings too large for Int32, land in the catch and count as 0.
			// Both pass the range check without a message.
			try	{
				j = Convert.ToInt32(TxtPBDByte.Text,10); 
            }
			catch{
				j = 0;
			}

			// MaxLength 3 caps typed input at 999. For example "300" parses to 300, fails the 255
			// limit, shows the message and is cleared.
			if ((j < 0) | (j > 0xFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 255", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				// Clearing the text raises this handler again with empty text, which counts as 0
				// and passes.
				TxtPBDByte.Text = "";
			}
		}

		private void TxtPBByteCnt_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// Same digit scan as TxtPBDByte_TextChanged. This box has no MaxLength, so any number
			// of digits can be typed.
			for (i = 0; i < TxtPBByteCnt.TextLength; i++)	{

				char zeichen;
				zeichen = Convert.ToChar(TxtPBByteCnt.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtPBByteCnt.SelectionStart = 0;
					TxtPBByteCnt.SelectionLength = TxtPBByteCnt.TextLength;
					return;
				}
			}

			try
			{
				j = Convert.ToInt32(TxtPBByteCnt.Text,10);
			}
			catch
			{
				j = 0;
			}

            // The parallel-bus byte count allows up to 1000000. The I2C and EEPROM counts stop at
            // 65535 and the RAM count at 8192.
            if ((j < 0) | (j > 1000000)) {
				// For example "1000001" is over the limit and is cleared after the message.
				MessageBox.Show ("Zulässiger Wert : 0 .. 1000000", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtPBByteCnt.Text = "";
			}

		}	

		private void BtnPBReadByte_Click(object sender, System.EventArgs e)	
		{
			// The byte count field is cleared so it cannot be taken for part of a single-byte
			// read.
			TxtPBByteCnt.Text = "";

			// The first argument is the device number, 0 as in BtnEnabled_Click. The single byte
			// comes back as the return value.
			byte DByte = AN21XX.PB_Read(0x00);
			// The value is trusted only when the call reports no error. Red text marks a value
			// just read or written on this tab.
			if (AN21XX.I_Error == 0)	{
				TxtPBDByte.Text = DByte.ToString();
				TxtPBDByte.ForeColor = Color.Red;
			}
			else	{
				TxtPBDByte.Text = "";
				TxtPBDByte.ForeColor = Color.Black;
			}
			ShowError(AN21XX.I_Error);
		}
	
		private void BtnPBWriteByte_Click(object sender, System.EventArgs e)	
		{
			// Any earlier block listing no longer matches the bus after a single write, so it is
			// dropped.
			CmbPBBlock.Items.Clear();
			TxtPBByteCnt.Text = "";
			byte DByte;
			try	{
				// Convert.ToByte rejects empty text and anything above 255. Both cases send 0 and
				// show "0" in the field.
				DByte = Convert.ToByte(TxtPBDByte.Text,10);
			}
			catch{
				DByte = 0x00;
				TxtPBDByte.Text = "0";
			}
			AN21XX.PB_Write(0x00, DByte);
			if (AN21XX.I_Error == 0)	{
				TxtPBDByte.ForeColor = Color.Red;
				// Writes the parsed value back, so input like "007" is shown as "7".
				TxtPBDByte.Text = DByte.ToString();
			}
			else
				TxtPBDByte.ForeColor = Color.Black;
			ShowError(AN21XX.I_Error);
		}
	
		private void BtnPBWriteBlock_Click(object sender, System.EventArgs e)	
		{
			int I_Byte = 256;
			int i;
			byte j;
			CmbPBBlock.Items.Clear();

			try	{
				// Text the validator selected but did not clear, such as "12a", fails to parse
				// here and becomes 0, which is then rejected below.
				I_Byte = Convert.ToInt32(TxtPBByteCnt.Text,10);
			}
			catch{
				TxtPBByteCnt.Text = "0";
				I_Byte = 0x00;
			}

			// A count of 0, from an empty or unparsable field, is rejected before any array is
			// made. Later code may therefore assume at least one element.
			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				// A new array is made on every block write, so OutArray always has exactly the
				// requested length.
				OutArray = new byte[I_Byte];

				// Fills the block with 0, 1, ..., 255, 0, 1, ... so each byte equals its index mod
				// 256. For 300 bytes the last value is 299 mod 256 = 43.
				j = 0x00;
				for (i = 0; i < I_Byte; i++)	{
					OutArray[i] = j;
					if (j == 0xFF)
						j = 0x00;
					else
						j++;
				}

				// The array overload of PB_Write sends the whole block in one call. Nothing is
				// read back, so only the flags show the result.
				AN21XX.PB_Write(0x00, OutArray);
				ShowError(AN21XX.I_Error);
			}
		
		}
	
		private void BtnPBReadBlock_Click(object sender, System.EventArgs e)	
		{
			int I_Byte = 0x00;
			int i;
			CmbPBBlock.Items.Clear();

			try	{
				I_Byte = Convert.ToInt32(TxtPBByteCnt.Text,10);
			}
			catch{
				TxtPBByteCnt.Text = "0";
				I_Byte = 0x00;
			}
			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				// A fresh array of the requested size is made for each read, and the driver fills
				// it through the ref argument.
				InArray = new byte[I_Byte];
				AN21XX.PB_Read(0x00, ref InArray);
				ShowError(AN21XX.I_Error);

				// On a driver error InArray is not listed and the combo box stays empty.
				if(AN21XX.I_Error != 0) return;
				// At most 256 entries (indices 0..255) are listed however many bytes were read. A
				// 1000-byte read shows InArray[0] to InArray[255], and a 10-byte read shows all
				// 10.
				int max = 0xFF;
				if (InArray.Length < 0x100) max = InArray.Length - 1;
				for (i = 0; i <= max; i++)	{

                    // Each entry reads like "InArray[3] = 3", index first, then the byte value.
                    string placeString = "InArray[" + i.ToString() + "] = " + InArray[i].ToString();
					CmbPBBlock.Items.Add(placeString);
				}

				// Safe only because the count check above guarantees at least one item was added.
				CmbPBBlock.SelectedIndex = 0x00;
			}
		}
	
		#endregion


		#region event I²C ************************************************************************

		private void TxtI2CSlaveAddr_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren ! und return auf den Aufrufer

			int i;
			int j;

			// Digit scan as in the other validators. MaxLength 3 caps the address field at 999
			// before the range check.
			for (i = 0; i < TxtI2CSlaveAddr.TextLength; i++)	{
				char zeichen;
				zeichen = Convert.ToChar(TxtI2CSlaveAddr.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtI2CSlaveAddr.SelectionStart = 0;
					TxtI2CSlaveAddr.SelectionLength = TxtI2CSlaveAddr.TextLength;
					return;
				}
			}

			try	{
				j = Convert.ToInt32(TxtI2CSlaveAddr.Text,10); 
            }
			catch {
				j = 0;
			}

			// For example "256" is one above the limit and is cleared.
			if ((j < 0) | (j > 0xFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 255", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtI2CSlaveAddr.Text = "";
			}
		}

		private void TxtI2CByteCnt_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			for (i = 0; i < TxtI2CByteCnt.TextLength; i++)	{

				char zeichen;
				zeichen = Convert.ToChar(TxtI2CByteCnt.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtI2CByteCnt.SelectionStart = 0;
					TxtI2CByteCnt.SelectionLength = TxtI2CByteCnt.TextLength;
					return;
				}
			}

			try {
				j = Convert.ToInt32(TxtI2CByteCnt.Text,10); 
            }
			catch {
				j = 0;
			}

			// MaxLength 5 allows up to 99999. For example "70000" is over 65535, so the message
			// appears and the field is cleared.
			if ((j < 0) | (j > 0xFFFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 65535", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtI2CByteCnt.Text = "";
			}
		}	

		private void TxtI2CDByte_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// Any edit turns the text black again. Blue or green therefore marks only a value just
			// read or written, not one typed afterwards.
			TxtI2CDByte.ForeColor = Color.Black;

			for (i = 0; i < TxtI2CDByte.TextLength; i++)	{

				char zeichen;
				zeichen = Convert.ToChar(TxtI2CDByte.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtI2CDByte.SelectionStart = 0;
					TxtI2CDByte.SelectionLength = TxtI2CDByte.TextLength;
					return;
				}
			}

			try {
				j = Convert.ToInt32(TxtI2CDByte.Text,10); 
            }
			catch {
				j = 0;
			}

			if ((j < 0) | (j > 0xFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 255", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtI2CDByte.Text = "";
			}
		}	

		private void BtnI2C_ReadByte_Click(object sender, System.EventArgs e)	
		{
			byte DByte;
			byte SlaveAddr = 0x00;	
			// A single-byte read replaces whatever block was listed before.
			CmbI2CBlock.Items.Clear();

			try {
				// An invalid address becomes 0 and the field shows "0", so the value used is
				// visible to the user.
				SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text,10);
			}
			catch {
				SlaveAddr = 0x00;
				TxtI2CSlaveAddr.Text = "0";
			}

			// Device 0, then the slave address as entered. The byte comes back as the return value
			// and is valid only if I_Error is 0.
			DByte = AN21XX.I2C_Read(0x00, SlaveAddr);
			
			if (AN21XX.I_Error == 0)	{
				TxtI2CDByte.Text = DByte.ToString();
				// Blue marks a freshly read I2C byte. Green marks one just written, and any edit
				// turns the text black again.
				TxtI2CDByte.ForeColor = Color.Blue;
			}
			else	{
				TxtI2CDByte.Text = "";
				TxtI2CDByte.ForeColor = Color.Black;
			}
			ShowError(AN21XX.I_Error);

		}	

		private void BtnI2C_WriteByte_Click(object sender, System.EventArgs e)	
		{
			byte DByte;
			byte SlaveAddr = 0x00;	
			CmbI2CBlock.Items.Clear();
			
			try	{
				SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text,10);
			}
			catch{
				SlaveAddr = 0x00;
				TxtI2CSlaveAddr.Text="0";
			}

			// Invalid or empty data becomes 0 and the field shows "0", so the byte actually sent
			// is visible.
			try	{
				DByte = Convert.ToByte(TxtI2CDByte.Text,10);
			}
			catch {
				DByte = 0x00;
				TxtI2CDByte.Text = "0";
			}
			
			// Unlike the parallel-bus write, the field text is not rewritten after success, so
			// "007" stays as typed while 7 is sent.
			AN21XX.I2C_Write(0x00, SlaveAddr, DByte);

			if (AN21XX.I_Error == 0)
				TxtI2CDByte.ForeColor = Color.Green;
			else
				TxtI2CDByte.ForeColor = Color.Black;
			ShowError(AN21XX.I_Error);

		}	

		private void BtnI2C_ReadBlock_Click(object sender, System.EventArgs e)	
		{
			int I_Byte;
			byte SlaveAddr = 0x00;	
			
			CmbI2CBlock.Items.Clear();
			// The single-byte field is blanked because a block read does not fill it.
			TxtI2CDByte.Text = "";	
			try {
				SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text,10);
			}
			catch {
				SlaveAddr = 0x00;
				TxtI2CSlaveAddr.Text = "0";
			}

			try {
				I_Byte = Convert.ToInt32(TxtI2CByteCnt.Text,10);
			}
			catch {
				TxtI2CByteCnt.Text = "0";
				I_Byte = 0x00;
			}

			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				InArray = new byte[I_Byte];
				// Device 0 and the slave address, with InArray sized to the requested count. Only
				// the first 256 values are listed below.
				AN21XX.I2C_Read(0x00, SlaveAddr, ref InArray);
				ShowError(AN21XX.I_Error);
				
				if(AN21XX.I_Error != 0) return;
				int max = 0xFF;
				if (InArray.Length < 0x100) max = InArray.Length - 1;
				for (int i = 0; i <= max; i++)	{

                    string placeString = "InArray[" + i.ToString() + "] = " + InArray[i].ToString();
					CmbI2CBlock.Items.Add(placeString);
				}

				CmbI2CBlock.SelectedIndex = 0x00;
			}
		}	

		private void BtnI2C_WriteBlock_Click(object sender, System.EventArgs e)	
		{
			int I_Byte = 256;
			byte j     = 0;
			byte SlaveAddr = 0x00;	
			CmbI2CBlock.Items.Clear();
			// Block writes use the generated pattern, not the data field, so the field is cleared
			// to avoid suggesting otherwise.
			TxtI2CDByte.Text = "";
	
			try {
				SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text,10);
			}
			catch	{
				SlaveAddr = 0x00;
				TxtI2CSlaveAddr.Text="0";
			}

			try {
				I_Byte = Convert.ToInt32(TxtI2CByteCnt.Text,10);
			}
			catch	{
				TxtI2CByteCnt.Text = "0";
				I_Byte = 0x00;
			}

			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				// Filled with the same repeating 0..255 sequence as the parallel-bus block write.
				// For example a count of 3 sends 0, 1, 2.
				OutArray = new byte[I_Byte];

				j = 0x00;
				for (int i = 0; i < I_Byte; i++)	{
					OutArray[i] = j;
					if (j == 0xFF)
						j = 0x00;
					else
						j++;
				}
				// Sends the whole OutArray to the slave address in one call.
				AN21XX.I2C_Write(0x00, SlaveAddr, OutArray);
				ShowError(AN21XX.I_Error);
			}
		}
		
		#endregion

		#region Change IMode
		/// <summary>
		/// Only sets the window title. The mode itself is read from the option buttons when
		/// BtnEnabled_Click enables the device.
		/// </summary>
		private void OptAN2135_CheckedChanged(object sender, System.EventArgs e)	
		{
			this.Text = "  AN21XX - Testprogramm - Interfacemode = IMode_4";
		}
		#endregion
		/// <summary>
		/// Wired to CBoxDevType. The EEPROM type is read from SelectedIndex at each EEPROM call
		/// instead.
		/// </summary>
		private void comboBox1_SelectedIndexChanged(object sender, System.EventArgs e)	
		{
		
		}

		private void label10_Click(object sender, System.EventArgs e)
		{
		
		}

		private void groupBox3_Enter(object sender, System.EventArgs e)
		{
		
		}

		private void label3_Click(object sender, System.EventArgs e)	{}
		private void label4_Click(object sender, System.EventArgs e)	{}
		private void label5_Click(object sender, System.EventArgs e)	{}

		private void OptAN2131_CheckedChanged(object sender, System.EventArgs e)	
		{
			this.Text = "  AN21XX - Testprogramm - Interfacemode = IMode_2";
		}

		#region Event EEPROM ************************************************************************

		private void TxtEEPSlaveAddr_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// Digit scan as in the other validators. MaxLength 3 caps typed input at 999.
			for (i = 0; i < TxtEEPSlaveAddr.TextLength; i++) {

				char zeichen;
				zeichen = Convert.ToChar(TxtEEPSlaveAddr.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtEEPSlaveAddr.SelectionStart = 0;
					TxtEEPSlaveAddr.SelectionLength = TxtEEPSlaveAddr.TextLength;
					return;
				}
			}

			try {
				j = Convert.ToInt32(TxtEEPSlaveAddr.Text,10);
			}
			catch {
				j = 0;
			}

			// For example "300" fails, the message appears and the field is cleared.
			if ((j < 0) | (j > 0xFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 255", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtEEPSlaveAddr.Text = "";
			}
		}
	
		private void TxtEEPPointer_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// The pointer field has MaxLength 5, so up to 99999 can be typed before the range
			// check below.
			for (i = 0; i < TxtEEPPointer.TextLength; i++)	{

				char zeichen;
				zeichen = Convert.ToChar(TxtEEPPointer.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtEEPPointer.SelectionStart = 0;
					TxtEEPPointer.SelectionLength = TxtEEPPointer.TextLength;
					return;
				}
			}

			try {
				j = Convert.ToInt32(TxtEEPPointer.Text,10);
			}
			catch {
				j = 0;
			}

			// For example "65536" is one above the limit and is cleared.
			if ((j < 0) | (j > 0xFFFF)) {
				MessageBox.Show ("Zulässiger Wert : 0 .. 65535", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtEEPPointer.Text = "";
			}
		}	

		private void TxtEEPByteCnt_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			for (i = 0; i < TxtEEPByteCnt.TextLength; i++) {

				char zeichen;
				zeichen = Convert.ToChar(TxtEEPByteCnt.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtEEPByteCnt.SelectionStart = 0;
					TxtEEPByteCnt.SelectionLength = TxtEEPByteCnt.TextLength;
					return;
				}
			}

			try	{
				j = Convert.ToInt32(TxtEEPByteCnt.Text,10);
			}
			catch {
				j = 0;
			}

			if ((j < 0) | (j > 0xFFFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 65535", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtEEPByteCnt.Text = "";
			}
		}	

		private void TxtEEPDByte_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// Any edit turns the text black, so blue or green marks only a value just read or
			// written.
			TxtEEPDByte.ForeColor = Color.Black;

			for (i = 0; i < TxtEEPDByte.TextLength; i++) {

				char zeichen;
				zeichen = Convert.ToChar(TxtEEPDByte.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtEEPDByte.SelectionStart = 0;
					TxtEEPDByte.SelectionLength = TxtEEPDByte.TextLength;
					return;
				}
			}

			try {
				j = Convert.ToInt32(TxtEEPDByte.Text,10); 
            }
			catch {
				j = 0;
			}

			if ((j < 0) | (j > 0xFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 255", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtEEPDByte.Text = "";
			}
		}	

		private void BtnEEP_WriteByte_Click(object sender, System.EventArgs e)	
		{
			byte DByte;
			byte SlaveAddr = 0x00;	
			int Pointer = 0x00;	
			byte DevType = 0x00;	
			
			CmbEEPBlock.Items.Clear();
			// The count belongs to block operations and is cleared so it is not read as part of
			// this single-byte write.
			TxtEEPByteCnt.Text = "";	

			// The index maps one-to-one onto the EEPROM type, from 0 for "C00" to 9 for "C256".
			// Load sets a selection, and a DropDownList offers no way to clear it.
			DevType = (byte)CBoxDevType.SelectedIndex;
			try {
				Pointer = Convert.ToInt32(TxtEEPPointer.Text,10);
			}
			catch {
				Pointer = 0;
				// Unlike the slave address, an unparsable pointer leaves its field empty rather
				// than "0". The call still uses 0.
				TxtEEPPointer.Text = "";
			}
			try {
				SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text,10);
			}
			catch {
				SlaveAddr = 0x00;
				TxtEEPSlaveAddr.Text="0";
			}
			
			try	{
				DByte = Convert.ToByte(TxtEEPDByte.Text,10);
			}
			catch {
				DByte = 0x00;
				TxtEEPDByte.Text = "0";
			}

			// Argument order: device 0, EEPROM type, slave address, pointer (the address inside
			// the EEPROM), data byte.
			AN21XX.EEP_Write(0x00, DevType, SlaveAddr, Pointer, DByte);
		
			if (AN21XX.I_Error == 0)		{
				// Rewrites the parsed value, so "007" becomes "7", as in the parallel-bus write.
				TxtEEPDByte.Text = DByte.ToString();
				TxtEEPDByte.ForeColor = Color.Green;
			}
			else
				TxtEEPDByte.ForeColor = Color.Black;
			ShowError(AN21XX.I_Error);
		
		}	

		private void BtnEEP_ReadByte_Click(object sender, System.EventArgs e)	
		{
			byte DByte;
			byte SlaveAddr = 0x00;	
			int Pointer = 0x00;	
			byte DevType = 0x00;	
			
			CmbEEPBlock.Items.Clear();
			TxtEEPByteCnt.Text = "";	

			DevType = (byte)CBoxDevType.SelectedIndex;
			try {
				Pointer = Convert.ToInt32(TxtEEPPointer.Text,10);
			}
			catch {
				Pointer = 0;
				TxtEEPPointer.Text = "";
			}
			try {
				SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text,10);
			}
			catch {
				SlaveAddr = 0x00;
				TxtEEPSlaveAddr.Text="0";
			}
			
			// Same argument order as EEP_Write without the data byte. The byte read is the return
			// value.
			DByte = AN21XX.EEP_Read(0x00, DevType, SlaveAddr, Pointer);
			
			if (AN21XX.I_Error == 0)	{
				TxtEEPDByte.Text = DByte.ToString();
				// Blue marks a read. The write handler uses green for the same field.
				TxtEEPDByte.ForeColor = Color.Blue;
			}
			else {
				TxtEEPDByte.Text = "";
				TxtEEPDByte.ForeColor = Color.Black;
			}
			ShowError(AN21XX.I_Error);
		}	

		private void BtnEEP_ReadBlock_Click(object sender, System.EventArgs e)	
		{
			int I_Byte = 0x00;	
			byte SlaveAddr = 0x00;	
			int Pointer = 0x00;	
			byte DevType = 0x00;	

			CmbEEPBlock.Items.Clear();
			// The single-byte field is blanked because a block read does not fill it.
			TxtEEPDByte.Text = "";
			
			DevType = (byte)CBoxDevType.SelectedIndex;
			
			try {
				Pointer = Convert.ToInt32(TxtEEPPointer.Text,10);
			}
			catch {
				Pointer = 0;
				TxtEEPPointer.Text = "";
			}
			try	{
				SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text,10);
			}
			catch {
				SlaveAddr = 0x00;
				TxtEEPSlaveAddr.Text="0";
			}

			try {
				I_Byte = Convert.ToInt32(TxtEEPByteCnt.Text,10);
			}
			catch {
				I_Byte = 0x00;
				// Unlike the I2C and parallel-bus block handlers, an unparsable count leaves the
				// field empty rather than "0". The call still uses 0, which is rejected below.
				TxtEEPByteCnt.Text = "";
			}

			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				InArray = new byte[I_Byte];
				// InArray is sized to the count, so the driver is asked for exactly I_Byte bytes
				// starting at Pointer.
				AN21XX.EEP_Read(0x00, DevType, SlaveAddr, Pointer, ref InArray);
				ShowError(AN21XX.I_Error);
				
				if(AN21XX.I_Error != 0) return;
				int max = 0xFF;
				if (InArray.Length < 0x100) max = InArray.Length - 1;
				for (int i = 0; i <= max; i++)	{

                    // Entries are labelled with the EEPROM address, not the array index. Pointer
                    // starts at the requested address and rises by one per entry.
                    string placeString = "EEP[" + Pointer.ToString() + "] = " + InArray[i].ToString();
					CmbEEPBlock.Items.Add(placeString);
					Pointer ++;
				}

				CmbEEPBlock.SelectedIndex = 0x00;
			}
		}	

		private void BtnEEP_WriteBlock_Click(object sender, System.EventArgs e)	
		{
			byte SlaveAddr = 0x00;	
			byte j = 0x00;	
			byte DevType = 0x00;	
			int Pointer = 0x00;	
			int I_Byte = 0x00;	

			CmbEEPBlock.Items.Clear();
			TxtEEPDByte.Text = "";
			
			DevType = (byte)CBoxDevType.SelectedIndex;
			
			try {
				Pointer = Convert.ToInt32(TxtEEPPointer.Text,10);
			}
			catch {
				Pointer = 0;
				TxtEEPPointer.Text = "";
			}
			try	{
				SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text,10);
			}
			catch {
				SlaveAddr = 0x00;
				TxtEEPSlaveAddr.Text="0";
			}

			try	{
				I_Byte = Convert.ToInt32(TxtEEPByteCnt.Text,10);
			}
			catch {
				I_Byte = 0x00;
				TxtEEPByteCnt.Text = "";
			}

			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				OutArray = new byte[I_Byte];

				j = 0x00;
				for (int i = 0; i < I_Byte; i++)		{
					OutArray[i] = j;
					if (j == 0xFF)
						j = 0x00;
					else
						j++;
				}
				// Writes the 0..255 pattern starting at Pointer. For example 5 bytes at pointer
				// 100 send 0 to 4, and a later block read of 5 at 100 would list EEP[100] = 0
				// through EEP[104] = 4 if the device stored them.
				AN21XX.EEP_Write(0x00, DevType, SlaveAddr, Pointer, OutArray);
				ShowError(AN21XX.I_Error);
			}
		}

		#endregion

		// Portoperations **************************************************************************
		private void TxtPort_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren ! und return auf den Aufrufer

			int i;
			int j;

			// Any edit turns the port value black, so green (written) or blue (read) marks only a
			// value from the last port action.
			TxtPort.ForeColor = Color.Black;

			for (i = 0; i < TxtPort.TextLength; i++)		{
				char zeichen;
				zeichen = Convert.ToChar(TxtPort.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtPort.SelectionStart = 0;
					TxtPort.SelectionLength = TxtPort.TextLength;
					return;
				}
			}

			try		{
				j = Convert.ToInt32(TxtPort.Text,10); 
			}
			catch	{
				j = 0;
			}

			// MaxLength 3 caps typed input at 999. For example "256" fails the 255 limit and is
			// cleared.
			if ((j < 0) | (j > 0xFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 255", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtPort.Text = "";
			}
		}

		private void label12_Click(object sender, System.EventArgs e)
		{
		
		}

		private void BtnSetPortPin_Click(object sender, System.EventArgs e)	
		{
			TxtPinValue.Text = "";
			TxtPinValue.BackColor = Color.White;
			// The port value shown may no longer match the pins after this change, so it is
			// cleared.
			TxtPort.Text = "";
			// Turns the pin index into a one-bit mask: Pin0 gives 1, Pin5 gives 32 (0x20), Pin7
			// gives 128. The double from Math.Pow is exact for 0..7, so the cast loses nothing.
			byte DByte = (byte)System.Math.Pow(2, CBoxPin.SelectedIndex);
			// Device 0, PortC, and the one-bit mask from the selected pin. The port and pin
			// displays were cleared above because they may no longer be current.
			AN21XX.SetPortPin(0,USB.Ports.PortC, DByte);
			ShowError(AN21XX.I_Error);
		}

		private void BtnClearPortPin_Click(object sender, System.EventArgs e)	
		{
			TxtPinValue.Text = "";
			TxtPinValue.BackColor = Color.White;
			TxtPort.Text = "";
			// Same mask as SetPortPin, so only the selected pin is addressed. For example Pin3
			// gives 8.
			byte DByte = (byte)System.Math.Pow(2, CBoxPin.SelectedIndex);
			AN21XX.ClearPortPin(0,USB.Ports.PortC, DByte);
			ShowError(AN21XX.I_Error);
		}

		private void BtnReadPortPin_Click(object sender, System.EventArgs e)	
		{
			TxtPinValue.Text = "";
			TxtPinValue.BackColor = Color.White;
			TxtPort.Text = "";
			byte PinMask = (byte)System.Math.Pow(2, CBoxPin.SelectedIndex);
			// Device 0, PortC and the pin mask. The result is the return value and is used only
			// when I_Error is 0.
			byte DByte = AN21XX.ReadPortPin(0,USB.Ports.PortC, PinMask);
			if (AN21XX.I_Error == 0)	{
				// Only a return value of exactly 1 shows "High". Any other value shows "Low".
				if (DByte == 1)	{
					TxtPinValue.BackColor = Color.DarkRed;
					TxtPinValue.ForeColor = Color.OrangeRed;
					TxtPinValue.Text = "High";
				}
				else	{
					TxtPinValue.BackColor = Color.DarkBlue;
					TxtPinValue.ForeColor= Color.Cyan;
					TxtPinValue.Text = "Low";
				}
			}
			else
				TxtPinValue.Text = "";
			ShowError(AN21XX.I_Error);
		}

		private void BtnSetPortDir_Click(object sender, System.EventArgs e)	
		{
			TxtPinValue.Text = "";
			TxtPinValue.BackColor = Color.White;
			byte PortVal;
			try	{
				// Convert.ToByte rejects empty text and anything above 255. Both send 0 and show
				// "0" in the field.
				PortVal = Convert.ToByte(TxtPort.Text,10);
			}
			catch {
				PortVal = 0x00;
				TxtPort.Text = "0";
			}
			// The whole byte goes to PortC as one value. Green text marks a value the device
			// accepted.
			AN21XX.SetPortDir(0,USB.Ports.PortC, PortVal);
			if (AN21XX.I_Error == 0)
				TxtPort.ForeColor = Color.Green;
			else
				TxtPort.ForeColor = Color.Black;
			ShowError(AN21XX.I_Error);
		}

		private void BtnSetPort_Click(object sender, System.EventArgs e)	
		{
			TxtPinValue.Text = "";
			TxtPinValue.BackColor = Color.White;
			byte PortVal;
			try {
				PortVal = Convert.ToByte(TxtPort.Text,10);
			}
			catch {
				PortVal = 0x00;
				TxtPort.Text = "0";
			}
			// Same parsing and coloring as SetPortDir, but the byte is sent through SetPort.
			AN21XX.SetPort(0, USB.Ports.PortC, PortVal);
			if (AN21XX.I_Error == 0)
				TxtPort.ForeColor = Color.Green;
			else
				TxtPort.ForeColor = Color.Black;
			ShowError(AN21XX.I_Error);
		}

		private void BtnReadPort_Click(object sender, System.EventArgs e)	
		{
			TxtPinValue.Text = "";
			TxtPinValue.BackColor = Color.White;
			// The port byte is the return value and is shown in the same box that SetPort and
			// SetPortDir read from. Blue marks it as read.
			byte DByte = AN21XX.ReadPort(0, USB.Ports.PortC);
			if (AN21XX.I_Error == 0)	{
				TxtPort.Text = DByte.ToString();
				TxtPort.ForeColor = Color.Blue;
			}
			else {
				TxtPort.Text = "";
				TxtPort.ForeColor = Color.Black;
			}
			ShowError(AN21XX.I_Error);
		}

		private void DLL_Test_Closing(object sender, System.ComponentModel.CancelEventArgs e)	
		{
			// Raised for every close attempt: the End button, the title-bar close and anything
			// else that calls Close.
			DialogResult result = MessageBox.Show("Möchten Sie das Testprogramm wirklich beenden ?","Bestätigung",MessageBoxButtons.YesNo,MessageBoxIcon.Question);
			// Answering No cancels the close. This also applies to closing through the title bar,
			// where no devices are disabled.
			if (result == DialogResult.No) e.Cancel = true; else e.Cancel = false;
		}

		private void CBoxPin_SelectedIndexChanged(object sender, System.EventArgs e)	
		{
			// The pin display refers to the previously selected pin, so it is blanked when the
			// selection changes.
			TxtPinValue.Text = "";
			TxtPinValue.BackColor = Color.White;
		}

		private void TxtPinValue_TextChanged(object sender, System.EventArgs e)	
		{
		
		}

		private void ChkInt0_Click(object sender, System.EventArgs e)	
		{
			// Uses Click rather than CheckedChanged. When enabling fails, setting Checked back to
			// false in code does not call this handler again.
			if(ChkInt0.Checked)	{
				// The second argument selects the interrupt: EX0 here and EX1 in ChkInt1_Click. The
				// counter and label are reset only when enabling reports no error.
				AN21XX.SetInterrupt(0, USB.Interrupt.EX0, true);
				ShowError(AN21XX.I_Error);
				if (AN21XX.I_Error == 0)		{
					LblInt0Cnt.Text = "0";
					LblInt0Cnt.ForeColor = Color.Black;
					Int0_Counter = 0;
				}
				else {
					// Unticks the box so it matches the device state after a failed enable.
					ChkInt0.Checked = false;
					LblInt0Cnt.Text = "";
				}
			}
			else	{
				// Disabling does not reset Int0_Counter. The reset happens on the next successful
				// enable above.
				AN21XX.SetInterrupt(0, USB.Interrupt.EX0, false);
				LblInt0Cnt.Text = "";
				ShowError(AN21XX.I_Error);
			}
		}

		private void ChkInt1_Click(object sender, System.EventArgs e)	
		{
			// Same enable, reset and untick scheme as ChkInt0_Click, for EX1.
			if(ChkInt1.Checked) {
				AN21XX.SetInterrupt(0, USB.Interrupt.EX1, true);
				ShowError(AN21XX.I_Error);
				if (AN21XX.I_Error == 0)		{
					LblInt1Cnt.Text = "0";
					LblInt1Cnt.ForeColor = Color.Black;
					Int1_Counter = 0;
				}
				else {
					ChkInt1.Checked = false;
					LblInt1Cnt.Text = "";
				}
			}
			else {
				// As for EX0, the counter is kept on disable and reset only on the next successful
				// enable.
				AN21XX.SetInterrupt(0, USB.Interrupt.EX1, false);
				LblInt1Cnt.Text = "";
				ShowError(AN21XX.I_Error);
			}
		}

		/// <summary>
		/// Same red and black scheme as the other flag handlers. ShowError drives it through bit
		/// Err_InterruptNumber.
		/// </summary>
		private void Chck_Err_InterruptNumber_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_InterruptNumber.Checked)
				Chck_Err_InterruptNumber.ForeColor = Color.Red;
			else
				Chck_Err_InterruptNumber.ForeColor = Color.Black;
		}

		private void Chck_Err_InterruptHandling_CheckedChanged(object sender, System.EventArgs e)	
		{
			if (Chck_Err_InterruptHandling.Checked)
				Chck_Err_InterruptHandling.ForeColor = Color.Red;
			else
				Chck_Err_InterruptHandling.ForeColor = Color.Black;
		}

		/// <summary>
		/// Only the title changes here. The CommonMode value is chosen from this option inside
		/// BtnEnabled_Click.
		/// </summary>
		private void OptAN21XX_CheckedChanged(object sender, System.EventArgs e)	
		{
			this.Text = "  AN21XX - Testprogramm - Interfacemode = CommonMode";
		}

		/// <summary>
		/// The radio buttons only relabel the button. BtnDownLoad_Click reads OptHexFile.Checked
		/// again when it runs.
		/// </summary>
		private void OptHexFile_CheckedChanged(object sender, System.EventArgs e)	
		{
			BtnDownLoad.Text = "DownLoadHexFile ()";
		}

		private void OptBinFile_CheckedChanged(object sender, System.EventArgs e)	
		{
			BtnDownLoad.Text = "DownLoadBinFile ()";
		}

		private void BtnDownLoad_Click(object sender, System.EventArgs e)	
		{
			// A new dialog for each click, disposed right after FileName is read. It is a local
			// variable, separate from the designer's dialog field of the same name.
			OpenFileDialog openFileDialog1 = new OpenFileDialog();
			string fileName = "";
			LblFileName.Text = "";
			// Yellow is the color for a chosen name. The empty case below switches to red and
			// centred text.
			LblFileName.ForeColor = Color.Yellow;
			LblFileName.TextAlign = ContentAlignment.MiddleLeft;

			// Cancel or close leaves fileName as "", which leads to the placeholder branch.
			if (openFileDialog1.ShowDialog() == DialogResult.OK)
				fileName = openFileDialog1.FileName;
			openFileDialog1.Dispose();
			// CutPath runs before the empty check. A cancelled dialog gives "" and a display of "
			// ", which the placeholder text then overwrites.
			LblFileName.Text = CutPath(fileName,40);
			
			// Trim also treats a name made only of spaces as empty.
			if (fileName.Trim() == "") {
				LblFileName.ForeColor = Color.Red;
				LblFileName.TextAlign = ContentAlignment.MiddleCenter;
				LblFileName.Text = "   ??? FileName ???";
				// With no file chosen nothing is sent to the device, so all error flags are
				// cleared instead of showing a stale I_Error.
				ShowError(0);
			}
			else {
				// The Hex/Bin option alone decides which loader is called. The button caption is
				// only changed to match it.
				if (OptHexFile.Checked)
					AN21XX.DownLoadHexFile(0x00, fileName);
				else
					AN21XX.DownLoadBinFile(0x00, fileName);
				ShowError(AN21XX.I_Error);
			}
		}

		private void BtnRAMReadBlock_Click(object sender, System.EventArgs e)	
		{
			CmbRAMBlock.Items.Clear();

			int RAMAddr;
			try {
				// Unparsable addresses become 0 and the field is blanked, as in the EEPROM block
				// handlers.
				RAMAddr = Convert.ToInt32(TxtRAMAddr.Text,10);
			}
			catch {
				RAMAddr = 0;
				TxtRAMAddr.Text = "";
			}

			int I_Byte;
			try {
				I_Byte = Convert.ToInt32(TxtRAMByteCnt.Text,10);
			}
			catch {
				I_Byte = 0;
				TxtRAMByteCnt.Text = "";
			}

			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				InArray = new byte[I_Byte];
				// Device 0, start address, and InArray sized to the count, which the validator
				// caps at 8192.
				AN21XX.RAM_Read(0x00, RAMAddr, ref InArray);
				ShowError(AN21XX.I_Error);
				
				if(AN21XX.I_Error != 0) return;
				int max = 0xFF;
				if (InArray.Length < 0x100) max = InArray.Length - 1;
				for (int i = 0; i <= max; i++)	{

                    // Labels use the RAM address starting at RAMAddr, the same way the EEPROM list
                    // does.
                    string placeString = "RAM[" + RAMAddr.ToString() + "] = " + InArray[i].ToString();
					CmbRAMBlock.Items.Add(placeString);
					// The label address rises with the index. For example a read of 3 at address
					// 100 lists RAM[100], RAM[101] and RAM[102].
					RAMAddr++;
				}
				CmbRAMBlock.SelectedIndex = 0x00;
			}
		}

		private void BtnRAMWriteBlock_Click(object sender, System.EventArgs e)	
		{
			CmbRAMBlock.Items.Clear();

			int RAMAddr;
			try {
				RAMAddr = Convert.ToInt32(TxtRAMAddr.Text,10);
			}
			catch {
				RAMAddr = 0;
				TxtRAMAddr.Text = "";
			}

			int I_Byte;
			try {
				I_Byte = Convert.ToInt32(TxtRAMByteCnt.Text,10);
			}
			catch {
				I_Byte = 0;
				TxtRAMByteCnt.Text = "";
			}

			if (I_Byte == 0)	{		
				MessageBox.Show ("Array mit 0 Elementen unzulässig !", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else {
				// Same repeating 0..255 fill as the other block writes. For example 258 bytes end
				// with 0 and 1.
				byte value = 0;
				OutArray = new byte[I_Byte];
				for (int i = 0; i < I_Byte; i++)	{
					OutArray[i] = value;
					if (value == 0xFF)
						value = 0x00;
					else
						value++;
				}
				// Writes the whole block starting at RAMAddr. Nothing is read back, so only the
				// flags report the result.
				AN21XX.RAM_Write(0x00, RAMAddr, OutArray);
				ShowError(AN21XX.I_Error);
			}
		}

		private void TxtRAMAddr_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// Digit scan as in the other validators. MaxLength 5 allows up to 99999 before the
			// 65535 check below.
			for (i = 0; i < TxtRAMAddr.TextLength; i++) {

				char zeichen;
				zeichen = Convert.ToChar(TxtRAMAddr.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtRAMAddr.SelectionStart = 0;
					TxtRAMAddr.SelectionLength = TxtRAMAddr.TextLength;
					return;
				}
			}

			try {
				j = Convert.ToInt32(TxtRAMAddr.Text,10);
			}
			catch {
				j = 0;
			}

			// For example "65536" is one above the limit and is cleared.
			if ((j < 0) | (j > 0xFFFF)) {
				MessageBox.Show ("Zulässiger Wert : 0 .. 65535", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtRAMAddr.Text = "";
			}
		}	

		private void TxtRAMDByte_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// This box has no MaxLength, so the 255 check below is the only limit.
			for (i = 0; i < TxtRAMDByte.TextLength; i++) {

				char zeichen;
				zeichen = Convert.ToChar(TxtRAMDByte.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtRAMDByte.SelectionStart = 0;
					TxtRAMDByte.SelectionLength = TxtRAMDByte.TextLength;
					return;
				}
			}

			try {
				j = Convert.ToInt32(TxtRAMDByte.Text,10); 
            }
			catch {
				j = 0;
			}

			if ((j < 0) | (j > 0xFF))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 255", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtRAMDByte.Text = "";
			}
		}	

		private void TxtRAMByteCnt_TextChanged(object sender, System.EventArgs e)	
		{
			// Wenn der Eingabewert nicht numerisch ist, Text
			// markieren und return auf den Aufrufer

			int i;
			int j;

			// Same digit scan. An empty or oversized entry counts as 0 and passes, and the block
			// buttons then reject 0.
			for (i = 0; i < TxtRAMByteCnt.TextLength; i++) {

				char zeichen;
				zeichen = Convert.ToChar(TxtRAMByteCnt.Text.Substring(i,1));
				j = zeichen;
				if ((j < 48) | (j > 57))	{
					TxtRAMByteCnt.SelectionStart = 0;
					TxtRAMByteCnt.SelectionLength = TxtRAMByteCnt.TextLength;
					return;
				}
			}

			try	{
				j = Convert.ToInt32(TxtRAMByteCnt.Text,10);
			}
			catch {
				j = 0;
			}

			// 0x2000 is 8192, the largest RAM block count accepted here.
			if ((j < 0) | (j > 0x2000))	{
				MessageBox.Show ("Zulässiger Wert : 0 .. 8192", 
					"Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
				TxtRAMByteCnt.Text = "";
			}
		}	

		private void BtnRAMReadByte_Click(object sender, System.EventArgs e)	
		{
			byte DByte;
			int RAMAddr = 0x00;	
			CmbRAMBlock.Items.Clear();

			try {
				// An invalid address becomes 0 and the field shows "0", unlike the block handlers,
				// which blank it.
				RAMAddr = Convert.ToInt32(TxtRAMAddr.Text,10);
			}
			catch {
				RAMAddr = 0x00;
				TxtRAMAddr.Text = "0";
			}

			// Device 0 and the RAM address. The byte is the return value and is shown only without
			// an error.
			DByte = AN21XX.RAM_Read(0x00, RAMAddr);
			
			if (AN21XX.I_Error == 0)	{
				TxtRAMDByte.Text = DByte.ToString();
				TxtRAMDByte.ForeColor = Color.Blue;
			}
			else	{
				TxtRAMDByte.Text = "";
				TxtRAMDByte.ForeColor = Color.Black;
			}
			ShowError(AN21XX.I_Error);
		}	

		private void BtnRAMWriteByte_Click(object sender, System.EventArgs e)	
		{
			byte DByte;
			int RAMAddr = 0x00;	
			CmbRAMBlock.Items.Clear();
			
			try	{
				RAMAddr = Convert.ToInt32(TxtRAMAddr.Text,10);
			}
			catch{
				RAMAddr = 0x00;
				TxtRAMAddr.Text="0";
			}

			try	{
				// Empty or above-255 text sends 0 and shows "0".
				DByte = Convert.ToByte(TxtRAMDByte.Text,10);
			}
			catch {
				DByte = 0x00;
				TxtRAMDByte.Text = "0";
			}
			
			// Unlike the parallel-bus and EEPROM byte writes, the field is not rewritten after
			// success, so the typed text stays as entered.
			AN21XX.RAM_Write(0x00, RAMAddr, DByte);

			if (AN21XX.I_Error == 0)
				TxtRAMDByte.ForeColor = Color.Green;
			else
				TxtRAMDByte.ForeColor = Color.Black;
			ShowError(AN21XX.I_Error);
		}

		private void BtnExceptionTest_Click(object sender, System.EventArgs e)	
		{
			// The flag is set only around this one call and cleared afterwards, so every other
			// handler runs with it off and reads I_Error.
			AN21XX.ThrowException = true;
			
			// With ThrowException set, this call is expected to raise USB.DeviceException instead
			// of only setting I_Error. The return value is ignored.
			try
			{
				// Device number 0x4E lies outside the 0..15 range noted in BtnEnabled_Click. 0xA0
				// is the slave address.
				AN21XX.EEP_Read(0x4E, USB.EEPType.C64, 0xA0, 0);
			}
			catch(USB.DeviceException AN21XX_error)
			{
				// The message joins the exception's ErrorMessage and its DeviceNumber, separated
				// by a blank line.
				string message = AN21XX_error.ErrorMessage + "\n\n";
				string message1 = "Device-Nummer = " + AN21XX_error.DeviceNumber.ToString();
				MessageBox.Show(message+message1,"  Exception" );
			}
		
			// Only USB.DeviceException is caught above. The flag is reset on that path and on the
			// path without an exception.
			AN21XX.ThrowException = false;
		}
	}

}
