/*
 * Drives the sample program's form through Screen, one test per tab: a test enables a mode by its
 * option button, types values, clicks the tab's buttons and checks what the text boxes, lists and
 * LED show. xUnit builds a new instance, and so a new form, for each test, and Dispose closes it
 * by its End button.
 */
using System;
using System.Drawing;
using System.Linq;
using System.IO;
using System.Threading.Tasks;
using System.Windows.Forms;
using CS_Sample;
using Xunit;

namespace AN21XX_NET.Tests
{
	/// <summary>The C# test program, one test per tab, driven through its form.</summary>
	public class CSSampleTests : IDisposable
	{
		readonly DLL_Test program = new DLL_Test();
		readonly Screen screen;

		public CSSampleTests()
		{
			screen = new Screen(program);
		}

		/// <summary>
		/// Runs after each test: the click must show the confirmation and leave the form disposed.
		/// </summary>
		public void Dispose()
		{
			// End disables every device and asks before it closes
			Assert.Contains("Bestätigung: Möchten Sie das Testprogramm wirklich beenden ?", screen.Click("BtnEnd"));
			Assert.True(program.IsDisposed);
		}

		/// <summary>
		/// The option is clicked first so the enable uses that mode; a green LED then confirms the
		/// device is on.
		/// </summary>
		void Enable(string option)
		{
			screen.Click(option);
			Assert.Contains("Shareware-Version", Assert.Single(screen.Click("BtnEnabled")));
			Assert.Equal(Color.Green, screen.Get<Panel>("LED").BackColor);
		}

		[Fact]
		public void EnableAndDisable_InEachMode()
		{
			// After a disable BtnEnabled reads Enable again, so the next pass can call Enable.
			foreach (string option in new[] { "OptAN21XX", "OptAN2131", "OptAN2135" })
			{
				Enable(option);
				Assert.Equal("Disable", screen.Text("BtnEnabled"));
				screen.Click("BtnEnabled");
				Assert.Equal(Color.Gray, screen.Get<Panel>("LED").BackColor);
				Assert.Equal("Enable", screen.Text("BtnEnabled"));
			}
		}

		[Fact]
		public void CommonMode_RamAndHexDownload()
		{
			Enable("OptAN21XX");
			screen.Type("TxtRAMAddr", "300");
			screen.Type("TxtRAMDByte", "77");
			screen.Click("BtnRAMWriteByte");
			// Clearing the box first proves the 77 came from the read.
			screen.Type("TxtRAMDByte", "");
			screen.Click("BtnRAMReadByte");
			Assert.Equal("77", screen.Text("TxtRAMDByte"));

			// Five entries from address 300 end at 304; entry 4 holding 4 shows byte i of the
			// block is i.
			screen.Type("TxtRAMByteCnt", "5");
			screen.Click("BtnRAMWriteBlock");
			screen.Click("BtnRAMReadBlock");
			ComboBox block = screen.Get<ComboBox>("CmbRAMBlock");
			Assert.Equal(5, block.Items.Count);
			Assert.Equal("RAM[304] = 4", block.Items[4]);

			// Records at 0x12C (300) and 0x130 (304) skip 303, which then reads 0 although the
			// block write put 3 there.
			string hex = LibraryJobTests.HexFile(Tuple.Create(0x12C, new byte[] { 9, 8, 7 }),
				Tuple.Create(0x130, new byte[] { 6, 5 }));
			screen.Click("BtnDownLoad", hex);
			Assert.Equal(" " + hex, screen.Text("LblFileName"));
			screen.Click("BtnRAMReadBlock");
			Assert.Equal(new object[] { "RAM[300] = 9", "RAM[301] = 8", "RAM[302] = 7", "RAM[303] = 0", "RAM[304] = 6" }, block.Items.Cast<object>());
			Assert.False(screen.Get<CheckBox>("Chck_Err_DownLoadFile").Checked);
		}

		[Fact]
		public void Parallelbus_ByteAndBlock()
		{
			Enable("OptAN2131");
			screen.Type("TxtPBDByte", "99");
			screen.Click("BtnPBWriteByte");
			screen.Type("TxtPBDByte", "");
			screen.Click("BtnPBReadByte");
			Assert.Equal("99", screen.Text("TxtPBDByte"));
			screen.Type("TxtPBByteCnt", "3");
			screen.Click("BtnPBWriteBlock");
			screen.Click("BtnPBReadBlock");
			Assert.Equal(new object[] { "InArray[0] = 2", "InArray[1] = 2", "InArray[2] = 2" }, screen.Get<ComboBox>("CmbPBBlock").Items.Cast<object>());
		}

		[Fact]
		public void CommonI2C_ByteBlockAndMissingSlave()
		{
			Enable("OptAN2131");
			screen.Type("TxtI2CSlaveAddr", "64");
			screen.Type("TxtI2CDByte", "55");
			screen.Click("BtnI2C_WriteByte");
			screen.Click("BtnI2C_ReadByte");
			Assert.Equal("55", screen.Text("TxtI2CDByte"));
			screen.Type("TxtI2CByteCnt", "10");
			screen.Click("BtnI2C_WriteBlock");
			screen.Click("BtnI2C_ReadBlock");
			Assert.Equal("InArray[9] = 9", screen.Get<ComboBox>("CmbI2CBlock").Items[9]);

			screen.Type("TxtI2CSlaveAddr", "0");
			screen.Click("BtnI2C_ReadByte");
			Assert.True(screen.Get<CheckBox>("Chck_Err_AI2CNotAck").Checked);
		}

		[Fact]
		public void Eeprom_ByteAndBlock()
		{
			Enable("OptAN2135");
			// 160 is 0xA0; pointer 30 plus index 39 gives the last address, 69.
			screen.Type("TxtEEPSlaveAddr", "160");
			screen.Type("TxtEEPPointer", "30");
			screen.Type("TxtEEPByteCnt", "40");
			screen.Click("BtnEEP_WriteBlock");
			screen.Click("BtnEEP_ReadBlock");
			ComboBox block = screen.Get<ComboBox>("CmbEEPBlock");
			Assert.Equal(40, block.Items.Count);
			Assert.Equal("EEP[69] = 39", block.Items[39]);
			screen.Type("TxtEEPDByte", "201");
			screen.Click("BtnEEP_WriteByte");
			screen.Type("TxtEEPDByte", "");
			screen.Click("BtnEEP_ReadByte");
			Assert.Equal("201", screen.Text("TxtEEPDByte"));
		}

		[Fact]
		public void PortC_ValuePinsAndInterruptCount()
		{
			Enable("OptAN2131");
			// all pins inputs first: the board keeps its ports across an enable
			screen.Type("TxtPort", "0");
			screen.Click("BtnSetPortDir");
			screen.Click("ChkInt0");
			Assert.Equal("0", screen.Text("LblInt0Cnt"));
			// pin 2 (INT0#) becomes an output at 0: the first falling edge
			screen.Type("TxtPort", "4");
			screen.Click("BtnSetPortDir");
			// The count comes from the interrupt poll, so Shows pumps messages until the label
			// reads 1 or five seconds pass.
			Assert.Equal("1", screen.Shows("LblInt0Cnt", "1"));
			screen.Get<ComboBox>("CBoxPin").SelectedIndex = 2;
			screen.Click("BtnSetPortPin");
			screen.Click("BtnReadPortPin");
			Assert.Equal("High", screen.Text("TxtPinValue"));
			screen.Click("BtnClearPortPin");
			Assert.Equal("2", screen.Shows("LblInt0Cnt", "2"));
			screen.Click("BtnReadPort");
			// Pin 2 is a low output and the input pins read high: 255 - 4 = 251.
			Assert.Equal("251", screen.Text("TxtPort"));
		}

		[Fact]
		public void ExceptionTest_ShowsTheDeviceExceptionsMessage()
		{
			// The button passes device number 78, outside 0 .. 31.
			Assert.Equal("Exception: Es wurde eine unzulässige Device-Nummer übergeben ! (zulässig 0 .. 31)\n\nDevice-Nummer = 78",
				Assert.Single(screen.Click("BtnExceptionTest")));
		}

		[Fact]
		public void CutPath_ReplacesInnerDirectoriesUntilThePathFits()
		{
			// The 37-character path exceeds 30, so Firmware and Release become ' ... '; the
			// 17-character one fits and only gains the leading space.
			Assert.Equal(@" C:\Projekte\ ... \test.hex", program.CutPath(@"C:\Projekte\Firmware\Release\test.hex", 30));
			Assert.Equal(@" C:\short\test.hex", program.CutPath(@"C:\short\test.hex", 30));
			// a name too long by itself ends the cutting
			string name = new string('x', 45) + ".hex";
			// A five-second limit turns a cutting loop that never ends into a failure instead of a
			// hang.
			Func<string, string> cut = path =>
			{
				Task<string> job = Task.Run(() => program.CutPath(path, 40));
				Assert.True(job.Wait(5000));
				return job.Result;
			};
			// The 49-character name alone exceeds 40, so with no directory to drop the path comes
			// back as is; with Projekte, that directory alone is replaced.
			Assert.Equal(@" C:\" + name, cut(@"C:\" + name));
			Assert.Equal(@" C:\ ... \" + name, cut(@"C:\Projekte\" + name));
		}

		[Fact]
		public void ByteInput_RefusesValuesAbove255()
		{
			Assert.Equal("Hinweis !: Zulässiger Wert : 0 .. 255", Assert.Single(screen.Type("TxtPBDByte", "256")));
			Assert.Equal("", screen.Text("TxtPBDByte"));
		}
	}
}
