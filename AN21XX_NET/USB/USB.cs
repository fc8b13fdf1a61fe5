/*
 * Holds the managed USB device descriptor, which EZUSB.iGetDeviceDecriptor fills by copying each
 * field from the driver's packed struct, and an exception that carries a device number, an
 * interface error value and a message.
 */
#region Using directives

using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

#endregion

namespace USB
{
    #region Structures and exceptions

    /// <summary>
    /// USBDeviceDescriptor struct
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class UsbDeviceDescriptor
    {
        public byte length;
        public byte DescriptorType;
        /// <summary>
        /// Declared int, although the driver struct uses UInt16, so the value is widened on copy
        /// and this class's layout is not the 18-byte descriptor layout.
        /// </summary>
        public int bcdUSB;
        public byte DeviceClass;
        public byte DeviceSubClass;
        public byte DeviceProtocol;
        public byte MaxPacketSize0;
        public int idVendor;
        public int idProduct;
        public int bcdDevice;
        public byte iManufacturer;
        public byte iProduct;
        public byte iSerialNumber;
        public byte NumConfigurations;


    }

    /// <summary>
    /// USB Exception
    /// </summary>
    public class DeviceException : SystemException
    {
        public byte DeviceNumber;
        public int InterfaceError;
        public string ErrorMessage;

        /// <summary>
        /// The message is stored both as the base Message and in ErrorMessage.
        /// </summary>
        public DeviceException(Exception innerEx, byte DevNumber, int InterfaceErr, string message)
            : base(message, innerEx)
        {
            InterfaceError = InterfaceErr;
            ErrorMessage = message;
            DeviceNumber = DevNumber;

        }

    }
    #endregion

}
