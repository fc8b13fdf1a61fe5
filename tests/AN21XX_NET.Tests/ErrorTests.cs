/*
 * Checks the device-number range: device 32 makes GetDeviceEnabled return false with
 * Err_DeviceNumber, and with ThrowException set, device 40 makes RAM_Read throw a DeviceException
 * whose number, code, ErrorMessage and Message match.
 */
using USB;
using Xunit;

// The boards of the stand-in are state shared by the whole process.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AN21XX_NET.Tests
{
	public class ErrorTests
	{
		[Fact]
		public void DeviceNumberAbove31_SetsErrDeviceNumber_AndThrowsWithItsMessage()
		{
			clsAN21XX usb = new clsAN21XX();
			byte mode = 0;

			Assert.False(usb.GetDeviceEnabled(32, ref mode));
			Assert.Equal(IError.Err_DeviceNumber, usb.I_Error);

			usb.ThrowException = true;
			DeviceException ex = Assert.Throws<DeviceException>(() => usb.RAM_Read(40, 0));
			Assert.Equal(40, ex.DeviceNumber);
			Assert.Equal(IError.Err_DeviceNumber, ex.InterfaceError);
			Assert.Equal("Es wurde eine unzulässige Device-Nummer übergeben ! (zulässig 0 .. 31)", ex.ErrorMessage);
			Assert.Equal(ex.ErrorMessage, ex.Message);
		}
	}
}
