/*
 * Exercises each job of the library on a new clsAN21XX per test: enabling, the device descriptor,
 * pipes, RAM, bulk, downloads, parallel bus, I2C, EEPROM, ports and interrupts. Most tests enable
 * the mode the job needs, write a known pattern, read it back and check that I_Error is Err_No.
 * Dispose disables every device so the next test starts with none enabled.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using USB;
using Xunit;

namespace AN21XX_NET.Tests
{
	/// <summary>One test for each job of the library, through the stand-in's boards.</summary>
	public class LibraryJobTests : IDisposable
	{
		readonly clsAN21XX usb = new clsAN21XX();

		public void Dispose()
		{
			usb.SetAllDisabled();
		}

		/// <summary>Writes an Intel HEX file with one data record per block and an end record.</summary>
		internal static string HexFile(params Tuple<int, byte[]>[] records)
		{
			// Each line is ':', the count, the address's high and low byte, type 0, the data, and
			// a checksum that makes all bytes sum to 0 mod 256: for 0x12C with 9, 8, 7 the bytes
			// sum to 72 and the line is :03012C00090807B8.
			string path = Path.GetTempFileName();
			File.WriteAllLines(path, records.Select(r =>
			{
				byte[] head = { (byte)r.Item2.Length, (byte)(r.Item1 >> 8), (byte)r.Item1, 0 };
				byte[] all = head.Concat(r.Item2).ToArray();
				return ":" + BitConverter.ToString(all).Replace("-", "") + ((byte)-all.Sum(b => b)).ToString("X2");
			}).Concat(new[] { ":00000001FF" }));
			return path;
		}

		/// <summary>Bytes of each EEPType, C00 to C256.</summary>
		internal static readonly int[] EepromSizes = { 16, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768 };

		/// <summary>
		/// Byte i is i * 7 + seed cut to 8 bits, so Pattern(3, 5) gives 5, 12, 19, and no two
		/// neighbouring bytes are equal.
		/// </summary>
		static byte[] Pattern(int count, int seed)
		{
			return Enumerable.Range(0, count).Select(i => (byte)(i * 7 + seed)).ToArray();
		}

		[Fact]
		public void EnableInEveryMode_ShowsTheNotice_QueryGivesTheMode_DisableEndsIt()
		{
			byte mode = 0;
			// Each pass re-enables device 0 in the next mode, from CommonMode through SimpleMode
			// inclusive, and the query must report that mode.
			for (byte m = MC_Modi.CommonMode; m <= MC_Modi.SimpleMode; m++)
			{
				Assert.Contains("Shareware-Version", Assert.Single(User.Enable(usb, 0, m)));
				Assert.Equal(IError.Err_No, usb.I_Error);
				Assert.True(usb.GetDeviceEnabled(0, ref mode));
				Assert.Equal(m, mode);
			}
			usb.SetDeviceDisabled(0);
			Assert.False(usb.GetDeviceEnabled(0, ref mode));

			// SetAllDisabled must end devices enabled in different modes at once.
			User.Enable(usb, 0, MC_Modi.CommonMode);
			User.Enable(usb, 1, MC_Modi.IMode_2);
			usb.SetAllDisabled();
			Assert.False(usb.GetDeviceEnabled(0, ref mode));
			Assert.False(usb.GetDeviceEnabled(1, ref mode));
		}

		[Fact]
		public void DeviceDescriptor_NamesTheBoard()
		{
			User.Enable(usb, 1, MC_Modi.CommonMode);
			UsbDeviceDescriptor descriptor = new UsbDeviceDescriptor();
			usb.GetDeviceDescriptor(1, ref descriptor);
			Assert.Equal(IError.Err_No, usb.I_Error);
			Assert.Equal(18, descriptor.length);
			Assert.Equal(0x0547, descriptor.idVendor);
			Assert.Equal(0x2131, descriptor.idProduct);
			Assert.Equal(1, descriptor.NumConfigurations);
		}

		[Fact]
		public void AbortAndResetPipe_DropWhatWaits_SetInterfaceIsAccepted()
		{
			User.Enable(usb, 0, MC_Modi.CommonMode);
			usb.Bulk_Write(0, 10, 1);
			// The byte written before the abort is gone, so the read returns 2, not 1; ResetPipe
			// below drops byte 3 the same way.
			usb.AbortPipe(0, 10);
			usb.Bulk_Write(0, 10, 2);
			Assert.Equal(2, usb.Bulk_Read(0, 10));
			usb.Bulk_Write(0, 11, 3);
			usb.ResetPipe(0, 11);
			usb.Bulk_Write(0, 11, 4);
			Assert.Equal(4, usb.Bulk_Read(0, 11));
			usb.SetInterface(0, 0, 1);
			Assert.Equal(IError.Err_No, usb.I_Error);
		}

		[Fact]
		public void Ram_ByteAndBlockReadBack()
		{
			User.Enable(usb, 0, MC_Modi.CommonMode);
			usb.RAM_Write(0, 0x1234, 0xA5);
			Assert.Equal(0xA5, usb.RAM_Read(0, 0x1234));
			byte[] block = Pattern(1000, 3), back = new byte[1000];
			// 1000 bytes stay under the 8192-byte block limit that LibraryRuleTests checks.
			usb.RAM_Write(0, 0x3000, block);
			usb.RAM_Read(0, 0x3000, ref back);
			Assert.Equal(block, back);
			Assert.Equal(IError.Err_No, usb.I_Error);
		}

		[Fact]
		public void Bulk_ByteAndBlockComeBackOnTheirPipe()
		{
			User.Enable(usb, 0, MC_Modi.CommonMode);
			usb.Bulk_Write(0, 8, 0x3C);
			Assert.Equal(0x3C, usb.Bulk_Read(0, 8));
			byte[] block = Pattern(600, 1), back = new byte[600];
			usb.Bulk_Write(0, 8, block);
			usb.Bulk_Read(0, 8, ref back);
			Assert.Equal(block, back);
			Assert.Equal(IError.Err_No, usb.I_Error);
		}

		[Fact]
		public void DownloadBinAndHex_LandInRam()
		{
			User.Enable(usb, 0, MC_Modi.CommonMode);
			byte[] bin = Pattern(300, 5), back = new byte[300];
			string binFile = Path.GetTempFileName();
			File.WriteAllBytes(binFile, bin);
			usb.DownLoadBinFile(0, binFile);
			usb.RAM_Read(0, 0, ref back);
			Assert.Equal(bin, back);

			// The last record fills 0x1FFE and 0x1FFF, the top of the 8192 bytes a hex file may
			// reach; one byte more fails in LibraryRuleTests.
			string hexFile = HexFile(Tuple.Create(0, new byte[] { 2, 1, 0 }),
				Tuple.Create(0x100, new byte[] { 0xDE, 0xAD, 0xBE, 0xEF }),
				Tuple.Create(0x1FFE, new byte[] { 0x11, 0x22 }));
			// The hex download leaves 0 in every byte outside its records: byte 3 held 3 * 7 + 5 =
			// 26 from the bin file and reads 0 afterwards, as does 0x104.
			usb.DownLoadHexFile(0, hexFile);
			Assert.Equal(IError.Err_No, usb.I_Error);
			byte[] start = new byte[4], mid = new byte[5], end = new byte[2];
			usb.RAM_Read(0, 0, ref start);
			usb.RAM_Read(0, 0x100, ref mid);
			usb.RAM_Read(0, 0x1FFE, ref end);
			Assert.Equal(new byte[] { 2, 1, 0, 0 }, start);
			Assert.Equal(new byte[] { 0xDE, 0xAD, 0xBE, 0xEF, 0 }, mid);
			Assert.Equal(new byte[] { 0x11, 0x22 }, end);
		}

		[Fact]
		public void ParallelBus_AddressBusWithIncrement_AndDataBus()
		{
			User.Enable(usb, 0, MC_Modi.IMode_1);
			// A delay of 3 is accepted; 8 is refused in LibraryRuleTests.
			usb.SetClockDelay(0, 3);
			usb.PB_Write(0, 17, 0x5A);
			Assert.Equal(0x5A, usb.PB_Read(0, 17));
			byte[] block = Pattern(200, 9), back = new byte[200];
			// PB_WriteInc and PB_ReadInc step the address from 40 on, so the 200 bytes read back
			// in order.
			usb.PB_WriteInc(0, 40, block);
			usb.PB_ReadInc(0, 40, ref back);
			Assert.Equal(block, back);
			Assert.Equal(IError.Err_No, usb.I_Error);

			// IMode_4 has only the data bus, hence the calls without an address.
			User.Enable(usb, 0, MC_Modi.IMode_4);
			usb.PB_Write(0, 0x33);
			Assert.Equal(0x33, usb.PB_Read(0));
			// the data bus has no address: each byte of a block replaces the one before
			byte[] last = new byte[3];
			usb.PB_Write(0, new byte[] { 1, 2, 3 });
			usb.PB_Read(0, ref last);
			Assert.Equal(new byte[] { 3, 3, 3 }, last);
			Assert.Equal(IError.Err_No, usb.I_Error);
		}

		[Fact]
		public void I2C_ByteAndBlockReadBackFromTheSlave()
		{
			User.Enable(usb, 0, MC_Modi.IMode_2);
			usb.I2C_Write(0, 64, 0x42);
			Assert.Equal(0x42, usb.I2C_Read(0, 64));
			byte[] block = Pattern(100, 2), back = new byte[100];
			usb.I2C_Write(0, 0x4E, block);
			usb.I2C_Read(0, 0x4E, ref back);
			Assert.Equal(block, back);
			Assert.Equal(IError.Err_No, usb.I_Error);
		}

		[Fact]
		public void Eeprom_ByteAndBlockReadBackForEveryType()
		{
			User.Enable(usb, 0, MC_Modi.IMode_2);
			for (byte type = EEPType.C00; type <= EEPType.C256; type++)
			{
				// The last cell of each type, EepromSizes[type] - 1, must accept a byte; for C02
				// that is 255, while 256 is refused in LibraryRuleTests.
				usb.EEP_Write(0, type, 0xA0, EepromSizes[type] - 1, (byte)(type + 100));
				Assert.Equal(type + 100, usb.EEP_Read(0, type, 0xA0, EepromSizes[type] - 1));
				byte[] block = Pattern(12, type), back = new byte[12];
				usb.EEP_Write(0, type, 0xA0, 0, block);
				usb.EEP_Read(0, type, 0xA0, 0, ref back);
				Assert.Equal(block, back);
				Assert.Equal(IError.Err_No, usb.I_Error);
			}
			// the upper 256 bytes of a C04 are cells of their own
			usb.EEP_Write(0, EEPType.C04, 0xA0, 300, 1);
			// Address 44 is 300 - 256, so a chip that ignored the upper block would overwrite cell
			// 300 and the read would give 2.
			usb.EEP_Write(0, EEPType.C04, 0xA0, 44, 2);
			Assert.Equal(1, usb.EEP_Read(0, EEPType.C04, 0xA0, 300));
		}

		[Fact]
		public void Ports_DirectionValueAndPins()
		{
			User.Enable(usb, 0, MC_Modi.SimpleMode);
			usb.SetPortDir(0, Ports.PortA, 0xF0);
			usb.SetPort(0, Ports.PortA, 0xA5);
			usb.SetPortDir(0, Ports.PortB, 0xFF);
			usb.SetPort(0, Ports.PortB, 0x3C);
			// an input pin reads high
			Assert.Equal(0xAF, usb.ReadPort(0, Ports.PortA));
			Assert.Equal(0x3C, usb.ReadPort(0, Ports.PortB));

			usb.SetPortDir(0, Ports.PortC, Pins.Pin0);
			usb.SetPortPin(0, Ports.PortC, Pins.Pin0);
			Assert.Equal(1, usb.ReadPortPin(0, Ports.PortC, Pins.Pin0));
			usb.ClearPortPin(0, Ports.PortC, Pins.Pin0);
			Assert.Equal(0, usb.ReadPortPin(0, Ports.PortC, Pins.Pin0));
			// Pin 7 stayed an input, so it reads 1.
			Assert.Equal(1, usb.ReadPortPin(0, Ports.PortC, Pins.Pin7));
			Assert.Equal(IError.Err_No, usb.I_Error);
		}

		[Fact]
		public void Interrupts_FallingPinRaisesItsEventFromThePoll()
		{
			// Both handlers record the device number; the countdown needs one signal from each
			// event.
			int ex0 = -1, ex1 = -1;
			CountdownEvent raised = new CountdownEvent(2);
			usb.IntRefreshTime = 50;
			usb.InterruptEX0 += dev => { ex0 = dev; raised.Signal(); };
			usb.InterruptEX1 += dev => { ex1 = dev; raised.Signal(); };
			User.Enable(usb, 1, MC_Modi.IMode_2);
			// all pins inputs first: the board keeps its ports across an enable
			usb.SetPortDir(1, Ports.PortC, 0);
			usb.SetInterrupt(1, Interrupt.EX0, Interrupt.IntEnabled);
			usb.SetInterrupt(1, Interrupt.EX1, Interrupt.IntEnabled);
			// INT0# and INT1# (pins 2 and 3 of port C) become outputs at 0: both fall
			usb.SetPortDir(1, Ports.PortC, Pins.Pin2 | Pins.Pin3);
			Assert.True(raised.Wait(5000));
			Assert.Equal(1, ex0);
			Assert.Equal(1, ex1);
		}
	}
}
