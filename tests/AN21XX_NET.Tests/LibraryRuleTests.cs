/*
 * Checks the rules the jobs rest on: the notice on every enable, the error bit each wrong mode,
 * argument or file sets, parallel-bus blocks over 65535 bytes, EEPROM blocks crossing page
 * boundaries, and how the interrupt poll raises events. Tests read I_Error after a call, except
 * where ThrowException makes a call throw. Dispose disables every device so the next test starts
 * with none enabled.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using USB;
using Xunit;

namespace AN21XX_NET.Tests
{
	/// <summary>The rules, branches and error paths that the jobs rest on.</summary>
	public class LibraryRuleTests : IDisposable
	{
		readonly clsAN21XX usb = new clsAN21XX();

		public void Dispose()
		{
			usb.SetAllDisabled();
		}

		[Theory]
		[InlineData("HD", "")]
		[InlineData("HD", "123")]
		[InlineData("HD", "00112233")]
		[InlineData("Test", "1245678A")]
		public void EveryEnable_ShowsTheNotice_ThenTheWorkGoesOn(string id, string key)
		{
			// Each id and key pair, including an empty key, gives exactly one notice and still
			// enables the device.
			byte mode = 0;
			Assert.Equal("Hinweis !: DLL zur Nutzung der USB-Controller AN2131 und AN2135",
				Assert.Single(User.Answer(() => usb.SetDeviceEnabled(0, "EZUSB", MC_Modi.IMode_2, id, key))).Split('\n')[0].Trim());
			Assert.True(usb.GetDeviceEnabled(0, ref mode));
			// the notice comes before any argument check
			Assert.Single(User.Answer(() => usb.SetDeviceEnabled(40, "EZUSB", MC_Modi.IMode_2, id, key)));
		}

		[Fact]
		public void DisabledDevice_WrongMode_MissingBoard_AndDriverName_SetTheirBits()
		{
			byte mode = 0;
			// Nothing is enabled yet, so the first call reports Err_IsDisabled.
			usb.RAM_Read(0, 0);
			Assert.Equal(IError.Err_IsDisabled, usb.I_Error);

			// Each mode refuses other modes' jobs with Err_McMode: IMode_2 refuses RAM, the
			// addressed bus and port A, IMode_3 the incrementing bus and interrupts, CommonMode
			// I2C and the clock delay.
			User.Enable(usb, 0, MC_Modi.IMode_2);
			usb.RAM_Read(0, 0);
			Assert.Equal(IError.Err_McMode, usb.I_Error);
			usb.PB_Write(0, 1, 2);
			Assert.Equal(IError.Err_McMode, usb.I_Error);
			usb.ReadPort(0, Ports.PortA);
			Assert.Equal(IError.Err_McMode, usb.I_Error);
			User.Enable(usb, 0, MC_Modi.IMode_3);
			usb.PB_WriteInc(0, 0, new byte[2]);
			Assert.Equal(IError.Err_McMode, usb.I_Error);
			usb.SetInterrupt(0, Interrupt.EX0, true);
			Assert.Equal(IError.Err_McMode, usb.I_Error);
			User.Enable(usb, 0, MC_Modi.CommonMode);
			usb.I2C_Read(0, 64);
			Assert.Equal(IError.Err_McMode, usb.I_Error);
			usb.SetClockDelay(0, 1);
			Assert.Equal(IError.Err_McMode, usb.I_Error);

			// the first enabled device fixes the driver name until all are disabled
			User.Enable(usb, 1, MC_Modi.CommonMode);
			User.Answer(() => usb.SetDeviceEnabled(1, "OTHER", MC_Modi.CommonMode, "HD", ""));
			Assert.Equal(IError.Err_DriverName, usb.I_Error);
			usb.SetAllDisabled();
			// After SetAllDisabled the name OTHER passes the name check and the open fails with
			// Err_DeviceHandle; device 2 then fails the same way and stays disabled.
			User.Answer(() => usb.SetDeviceEnabled(1, "OTHER", MC_Modi.CommonMode, "HD", ""));
			Assert.Equal(IError.Err_DeviceHandle, usb.I_Error);
			User.Enable(usb, 2, MC_Modi.CommonMode);
			Assert.Equal(IError.Err_DeviceHandle, usb.I_Error);
			Assert.False(usb.GetDeviceEnabled(2, ref mode));
		}

		[Fact]
		public void CommonMode_ArraySizesAddressesAndFiles_AreChecked()
		{
			User.Enable(usb, 0, MC_Modi.CommonMode);
			byte[] one = new byte[1];
			// A one-byte array is refused for a RAM block read, 8193 bytes for a RAM write and one
			// byte for a bulk block write; addresses must lie in 0 .. 65535.
			usb.RAM_Read(0, 0, ref one);
			Assert.Equal(IError.Err_Array, usb.I_Error);
			usb.RAM_Write(0, 0, new byte[8193]);
			Assert.Equal(IError.Err_Array, usb.I_Error);
			usb.Bulk_Write(0, 8, new byte[1]);
			Assert.Equal(IError.Err_Array, usb.I_Error);
			usb.RAM_Read(0, 65536);
			Assert.Equal(IError.Err_Pointer, usb.I_Error);
			usb.RAM_Write(0, -1, 0);
			Assert.Equal(IError.Err_Pointer, usb.I_Error);

			string missing = Path.Combine(Path.GetTempPath(), "missing.hex");
			string tooLong = Path.GetTempFileName(), broken = Path.GetTempFileName();
			File.WriteAllBytes(tooLong, new byte[8193]);
			File.WriteAllText(broken, ":0X000000\n");
			// A blank name and a missing file give Err_DownLoadFile, an 8193-byte bin file
			// Err_Array.
			usb.DownLoadBinFile(0, "  ");
			Assert.Equal(IError.Err_DownLoadFile, usb.I_Error);
			usb.DownLoadBinFile(0, missing);
			Assert.Equal(IError.Err_DownLoadFile, usb.I_Error);
			usb.DownLoadBinFile(0, tooLong);
			Assert.Equal(IError.Err_Array, usb.I_Error);
			usb.DownLoadHexFile(0, missing);
			Assert.Equal(IError.Err_DownLoadFile, usb.I_Error);
			usb.DownLoadHexFile(0, broken);
			Assert.Equal(IError.Err_DownLoadFile, usb.I_Error);
			// Two bytes from 0x1FFF reach 0x2000, one past the 8192 bytes, so the download gives
			// Err_Array.
			usb.DownLoadHexFile(0, LibraryJobTests.HexFile(Tuple.Create(0x1FFF, new byte[] { 1, 2 })));
			Assert.Equal(IError.Err_Array, usb.I_Error);
		}

		[Fact]
		public void InterfaceModes_EepromPinClockAndInterruptArguments_AreChecked()
		{
			User.Enable(usb, 0, MC_Modi.IMode_2);
			// Type 10 lies past C256, the last of the ten types.
			usb.EEP_Read(0, 10, 0xA0, 0);
			Assert.Equal(IError.Err_EEPType, usb.I_Error);
			// A C02 has 256 cells, 0 .. 255; ten bytes from 250 would end at 259.
			usb.EEP_Write(0, EEPType.C02, 0xA0, 256, 1);
			Assert.Equal(IError.Err_Pointer, usb.I_Error);
			usb.EEP_Write(0, EEPType.C02, 0xA0, 250, new byte[10]);
			Assert.Equal(IError.Err_Array, usb.I_Error);
			usb.SetPortPin(0, Ports.PortC, Pins.Pin0 | Pins.Pin1);
			Assert.Equal(IError.Err_PinNumber, usb.I_Error);
			// Clock delay 8 and interrupt number 2 lie outside the accepted values.
			usb.SetClockDelay(0, 8);
			Assert.Equal(IError.Err_ClockDelay, usb.I_Error);
			usb.SetInterrupt(0, 2, true);
			Assert.Equal(IError.Err_InterruptNumber, usb.I_Error);
		}

		[Fact]
		public void MissingSlave_FlagsNoAcknowledge_OnlyTheBlockWriteThrows()
		{
			byte mode = 0;
			User.Enable(usb, 0, MC_Modi.IMode_2);
			usb.ThrowException = true;
			// Reads from a missing slave only set the bit even with ThrowException on; the block
			// read fills every byte with 0xFF, and only the block write throws.
			usb.I2C_Read(0, 0);
			Assert.Equal(IError.Err_AI2CNotAck, usb.I_Error);
			byte[] block = new byte[4];
			usb.I2C_Read(0, 0x60, ref block);
			Assert.Equal(IError.Err_AI2CNotAck, usb.I_Error);
			Assert.Equal(new byte[] { 0xFF, 0xFF, 0xFF, 0xFF }, block);
			DeviceException ex = Assert.Throws<DeviceException>(() => usb.I2C_Write(0, 0x60, new byte[4]));
			Assert.Equal(IError.Err_AI2CNotAck, ex.InterfaceError);
			Assert.StartsWith("Der I2C-Slave mit der angegebenen Adresse hat kein Acknoledge", ex.ErrorMessage);
			// an EEPROM answers only at 0xA0..0xBF
			ex = Assert.Throws<DeviceException>(() => usb.EEP_Read(0, EEPType.C64, 0x50, 0));
			Assert.Equal(IError.Err_AI2CNotAck, ex.InterfaceError);
			Assert.True(usb.GetDeviceEnabled(0, ref mode));
		}

		[Fact]
		public void FailedDriverCall_SetsDeviceIOCtl_AndDisablesTheDevice()
		{
			byte mode = 0;
			User.Enable(usb, 0, MC_Modi.CommonMode);
			// Reading pipe 9 fails in the driver call; unlike argument errors, this also disables
			// the device.
			usb.Bulk_Read(0, 9);
			Assert.Equal(IError.Err_DeviceIOCtl, usb.I_Error);
			Assert.False(usb.GetDeviceEnabled(0, ref mode));
		}

		[Fact]
		public void EepromBlocks_CrossingWritePagesAnd256ByteBlocks_ReadBack()
		{
			User.Enable(usb, 0, MC_Modi.IMode_2);
			for (byte type = EEPType.C01; type <= EEPType.C256; type++)
			{
				// the first chunk is the last byte of a write page (and of a 256-byte block)
				int pointer = LibraryJobTests.EepromSizes[type] > 256 ? 255 : 15;
				byte[] block = Enumerable.Range(0, Math.Min(300, LibraryJobTests.EepromSizes[type] - pointer)).Select(i => (byte)(i + type)).ToArray();
				byte[] back = new byte[block.Length];
				usb.EEP_Write(0, type, 0xA2, pointer, block);
				usb.EEP_Read(0, type, 0xA2, pointer, ref back);
				Assert.Equal(block, back);
				Assert.Equal(IError.Err_No, usb.I_Error);
			}
		}

		[Fact]
		public void ParallelBusBlocks_LongerThan65535_GoInChunks()
		{
			// 70000 bytes exceed 65535, so the block goes out in more than one chunk; i % 251
			// makes the last byte 69999 % 251 = 221.
			byte[] block = Enumerable.Range(0, 70000).Select(i => (byte)(i % 251)).ToArray();
			byte[] back = new byte[70000];
			User.Enable(usb, 0, MC_Modi.IMode_3);
			usb.PB_Write(0, 9, block);
			Assert.Equal(IError.Err_No, usb.I_Error);
			// The address keeps only the last written byte, so the single read and every byte of
			// the block read give 221.
			Assert.Equal(block[69999], usb.PB_Read(0, 9));
			usb.PB_Read(0, 9, ref back);
			Assert.Equal(IError.Err_No, usb.I_Error);
			Assert.All(back, b => Assert.Equal(block[69999], b));

			User.Enable(usb, 0, MC_Modi.IMode_4);
			usb.PB_Write(0, block);
			Assert.Equal(block[69999], usb.PB_Read(0));
		}

		[Fact]
		public void SwitchedOffInterrupt_IgnoresItsPin()
		{
			int ex0 = 0, ex1 = 0;
			ManualResetEventSlim raised = new ManualResetEventSlim();
			usb.IntRefreshTime = 50;
			usb.InterruptEX0 += dev => { ex0++; raised.Set(); };
			usb.InterruptEX1 += dev => ex1++;
			User.Enable(usb, 0, MC_Modi.IMode_2);
			usb.SetPortDir(0, Ports.PortC, 0);
			// EX1 is switched off right after being switched on, so its pin falling below must
			// raise nothing.
			usb.SetInterrupt(0, Interrupt.EX1, Interrupt.IntEnabled);
			usb.SetInterrupt(0, Interrupt.EX1, Interrupt.IntDisabled);
			usb.SetInterrupt(0, Interrupt.EX0, Interrupt.IntEnabled);
			// Pin 3 falls first, then pin 2; only the EX0 event may fire, once.
			usb.SetPortDir(0, Ports.PortC, Pins.Pin3);
			usb.SetPortDir(0, Ports.PortC, Pins.Pin2 | Pins.Pin3);
			Assert.True(raised.Wait(5000));
			// The extra 200 ms lets more polls run, so a repeated or late event would show in the
			// counts.
			Thread.Sleep(200);
			Assert.Equal(1, ex0);
			Assert.Equal(0, ex1);
		}

		[Fact]
		public void Poll_RaisesOnlySubscribedEvents_AndGoesOnAfterAThrownError()
		{
			AutoResetEvent raised = new AutoResetEvent(false);
			usb.IntRefreshTime = 50;
			usb.InterruptEX1 += dev => raised.Set();
			User.Enable(usb, 0, MC_Modi.IMode_2);
			usb.SetPortDir(0, Ports.PortC, 0);
			usb.SetInterrupt(0, Interrupt.EX0, Interrupt.IntEnabled);
			usb.SetInterrupt(0, Interrupt.EX1, Interrupt.IntEnabled);
			// both pins fall, and EX0 has no subscriber
			usb.SetPortDir(0, Ports.PortC, Pins.Pin2 | Pins.Pin3);
			Assert.True(raised.WaitOne(5000));

			usb.SetPortDir(0, Ports.PortC, 0);
			usb.ThrowException = true;
			// The refused interrupt number throws on this instance; the poll must keep running
			// afterwards.
			Assert.Throws<DeviceException>(() => usb.SetInterrupt(0, 2, true));
			// with no further call of usb, a second user of the board lowers INT1#
			clsAN21XX other = new clsAN21XX();
			User.Enable(other, 0, MC_Modi.IMode_2);
			other.SetPortDir(0, Ports.PortC, Pins.Pin3);
			other.SetAllDisabled();
			Assert.True(raised.WaitOne(5000));
		}

		[Fact]
		public void Poll_WaitsForTheRunningCall()
		{
			AutoResetEvent inHandler = new AutoResetEvent(false), go = new AutoResetEvent(false);
			usb.IntRefreshTime = 50;
			// a slow handler of device 0 holds the poll before it reaches device 1
			usb.InterruptEX0 += dev => { if (dev == 0) { inHandler.Set(); go.WaitOne(5000); } };
			User.Enable(usb, 0, MC_Modi.IMode_2);
			User.Enable(usb, 1, MC_Modi.IMode_2);
			usb.SetPortDir(1, Ports.PortC, 0);
			usb.SetInterrupt(0, Interrupt.EX0, Interrupt.IntEnabled);
			usb.SetInterrupt(1, Interrupt.EX0, Interrupt.IntEnabled);
			// Each round raises EX0 on device 0, waits until the handler runs, releases it and
			// then makes 50 reads of 60000 bytes from the missing slave on device 1.
			byte[] block = new byte[60000];
			for (int round = 0; round < 20; round++)
			{
				usb.SetPortDir(0, Ports.PortC, 0);
				usb.SetPortDir(0, Ports.PortC, Pins.Pin2);
				Assert.True(inHandler.WaitOne(5000));
				go.Set();
				for (int i = 0; i < 50; i++)
				{
					usb.I2C_Read(1, 0x60, ref block);
					// I_Error must hold each read's own Err_AI2CNotAck although the poll may reach
					// device 1 during the 50 reads.
					Assert.Equal(IError.Err_AI2CNotAck, usb.I_Error);
				}
			}
		}
	}
}
