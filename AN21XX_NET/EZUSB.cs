using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

/// <summary>
/// This is the name space of USB interface to communicate to kernel mode Device Driver
/// </summary>
[StructLayout(LayoutKind.Sequential, Pack = 1)]
internal class EZUSB
{
    #region Declare Constants and Win32API

    // used constant of kernel32.dll

    //Constant declares
    private const uint GENERIC_READ = 0x80000000;
    private const uint GENERIC_WRITE = 0x40000000;
    private const uint FILE_SHARE_WRITE = 0x00000002;
    private const uint FILE_SHARE_READ = 0x00000001;
    private const uint OPEN_EXISTING = 3;

    // IoControlCode to Device driver
    private const uint IOCTL_Ezusb_GET_DEVICE_DESCRIPTOR = 2236420;
    /// <summary>
    /// These IOCTL values must match the codes the kernel driver expects. Each one picks the
    /// request and the buffer layout the driver reads.
    /// </summary>
    private const uint IOCTL_Ezusb_SETINTERFACE = 2236480;
    private const uint IOCTL_Ezusb_RESETPIPE = 2236469;
    private const uint IOCTL_Ezusb_ABORTPIPE = 2236477;
    private const uint IOCTL_Ezusb_VENDOR_REQUEST = 2236436;
    private const uint IOCTL_EZUSB_ANCHOR_DOWNLOAD_2 = 2236525;
    private const uint IOCTL_EZUSB_BULK_READ = 2236494;
    private const uint IOCTL_EZUSB_BULK_WRITE = 2236497;

    // used Direction codes
    private const byte DirectionWrite = 0;
    /// <summary>
    /// Goes in _VendorRequestIn.Direction so the driver knows which way a vendor request moves
    /// data.
    /// </summary>
    private const byte DirectionRead = 1;

    /// <summary>
    /// A bit flag ORed into the caller's error word. It is never cleared here, so one check after a
    /// series of calls shows whether any of them failed.
    /// </summary>
    private const int Err_DeviceIOCtl = 0x10;

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "CreateFileA", CharSet = CharSet.Ansi)]
    internal static extern int CreateFile(
        string lpFileName,
        uint DesiredAccess,
        uint ShareMode,
        uint Security_Attributes,
        uint CreationDisposition,
        uint FlagsAndAttributes,
        uint hTemplateFile);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint="CloseHandle")]
    internal static extern bool CloseHandle(
        Int32 Handle);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveSetInterface(
        Int32 Handle,
        uint IoCotrolCode,
        ref _SetInterface InterfaceSet,
        Int32 InBufferSize,
        uint POutBuffer,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveGetUSBDescriptor(
        Int32 Handle,
        uint IoControlCode,
        ref _UsbDeviceDescriptor InusbDD,
        Int32 InBufferSize,
        ref _UsbDeviceDescriptor OutusbDD,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SavePipeHandling(
        Int32 Handle,
        uint IoCotrolCode,
        ref uint Pipe,
        Int32 InBufferSize,
        uint POutBuffer,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_ReadByte(
        Int32 Handle,
        uint IoCotrolCode,
        ref _VendorRequestIn VendorRequestIn,
        Int32 InBufferSize,
        ref byte RetByte,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_WriteByte(
        Int32 Handle, 
        uint IoCotrolCode,                           //***** IOCTL Code 
        ref _VendorRequestIn VendorRequestIn,        //***** Information to Vendor Request
        Int32 InBufferSize,                          //***** InBuffer Size
        uint POutBuffer,                             //***** OutBuffer
        Int32 OutBufferSize,                         //***** OutBuffer Size
        ref uint ByteReturn,                         //***** Return Byte Length
        uint lpOverLapped);                          //***** Don't use

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_ReadBlock(
        Int32 Handle,
        uint IoCotrolCode,
        ref _VendorRequestIn VendorRequestIn,
        Int32 InBufferSize,
        [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_WriteBlock(
        Int32 Handle,
        uint IoCotrolCode,
        ref _Anchor_Download_Control Anchor_Download_Control,
        Int32 InBufferSize,
        [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_ReadByte(
        Int32 Handle,
        uint IoCotrolCode,                           //***** IOCTL Code 
        ref _BulkTransferControl BulkTransferControl,//***** Information to Bulk transfer
        Int32 InBufferSize,                          //***** InBuffer Size
        ref byte RetByte,                            //***** OutBuffer
        Int32 OutBufferSize,                         //***** OutBuffer Size
        ref uint ByteReturn,                         //***** Return Byte Length
        uint lpOverLapped);                          //***** Don't use OverLapped

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_WriteByte(
        Int32 Handle,
        uint IoCotrolCode,                           //***** IOCTL Code
        ref _BulkTransferControl BulkTransferControl,//***** Information to Bulk transfer
        Int32 InBufferSize,                          //***** InBuffer Size
        ref byte DByte,                              //***** OutBuffer
        Int32 OutBufferSize,                         //***** OutBuffer Size
        ref uint ByteReturn,                         //***** Return Byte Length
        uint lpOverLapped);                          //***** Don't use OverLapped

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_ReadBlock(
        Int32 Handle,
        uint IoCotrolCode,
        ref _BulkTransferControl BulkTransferControl,
        Int32 InBufferSize,
        [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // used kernel32.API
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_WriteBlock(
        Int32 Handle,
        uint IoCotrolCode,
        ref _BulkTransferControl BulkTransferControl,
        Int32 InBufferSize,
        [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
        Int32 OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    #endregion

    #region Declare API Structure using kernel32.dll

    // Structures
    public struct _UsbDeviceDescriptor
    {
        /// <summary>
        /// This field order and these types set the byte layout the driver fills in. Reordering or
        /// widening a field changes what each member receives.
        /// </summary>
        public byte length;
        public byte DescriptorType;
        public UInt16 bcdUSB;
        public byte DeviceClass;
        public byte DeviceSubClass;
        public byte DeviceProtocol;
        public byte MaxPacketSize0;
        public UInt16 idVendor;
        public UInt16 idProduct;
        public UInt16 bcdDevice;
        public byte iManufacturer;
        public byte iProduct;
        public byte iSerialNumber;
        public byte NumConfigurations;
    }

    public struct _VendorRequestIn
    {
        /// <summary>
        /// The driver reads this layout as the input buffer of a vendor request. Value carries the
        /// memory address, Length the byte count and Data the byte for a single write.
        /// </summary>
        public byte Request;
        public UInt16 Value;
        public UInt16 Index;
        public UInt16 Length;
        public byte Direction;
        public byte Data;
    }

    public struct _Anchor_Download_Control
    {
        /// <summary>
        /// The driver reads this header ahead of the data block. Offset is the start address in
        /// device memory.
        /// </summary>
        public UInt16 Offset;
    }

    public struct _BulkTransferControl
    {
        /// <summary>
        /// This is a uint, so Marshal.SizeOf gives 4 and the byte pipe number is widened to 4
        /// bytes.
        /// </summary>
        public uint pipeNum;
    }

    public struct _SetInterface
    {
        /// <summary>
        /// The interface number and alternate setting are sent together as two bytes.
        /// </summary>
        public byte InterfaceNum;
        public byte AlternateSet;
    }

    #endregion

    #region AN21XX.EZUSB methods
    ///<param name="DriverName" type="string">Driver name (NULL End string)</param>
    ///<param name="DevNum" type="byte">Device number (0,1,2 ...)</param>
    ///<returns>handle of device driver</returns>
    public static int iOpenDriver(string DriverName, byte DevNum)
    {
        // Name of driver handle name
        string FNBuffer = @"\\.\" + DriverName + "-" + DevNum.ToString();

        // used kernel32.API
        return CreateFile(FNBuffer, GENERIC_WRITE, FILE_SHARE_WRITE, 0, OPEN_EXISTING, 0, 0);
    }


    ///<param name="Handle" type="int">Handle of device driver</param>
    public static void iCloseDriver(
        int Handle)
    {
        // used kernel32.API
        // The result of CloseHandle is not reported to the caller.
        CloseHandle(Handle);
    }




    // used kernel32.API
    public static void iGetDeviceDecriptor(
        int Handle,
        ref USB.UsbDeviceDescriptor usbDD,
        ref int I_IError)
    {
        // Buffer is both the input and the output of the request. It starts zeroed, so any field
        // the driver does not write reads as 0.
        uint RetByte = 0;
        bool success;
        _UsbDeviceDescriptor Buffer = new _UsbDeviceDescriptor();

        // used kernel32.API
        success = SaveGetUSBDescriptor(Handle, IOCTL_Ezusb_GET_DEVICE_DESCRIPTOR,
                        ref Buffer, Marshal.SizeOf(Buffer), ref Buffer, Marshal.SizeOf(Buffer),
                        ref RetByte, 0);

        // copy to host
        usbDD.length = Buffer.length;
        // The fields are copied one by one because the caller's class uses int where the driver
        // struct uses UInt16. The copy runs whether or not the call succeeded.
        usbDD.DescriptorType = Buffer.DescriptorType;
        usbDD.bcdUSB = Buffer.bcdUSB;
        usbDD.DeviceClass = Buffer.DeviceClass;
        usbDD.DeviceSubClass = Buffer.DeviceSubClass;
        usbDD.DeviceProtocol = Buffer.DeviceProtocol;
        usbDD.MaxPacketSize0 = Buffer.MaxPacketSize0;
        usbDD.idVendor = Buffer.idVendor;
        usbDD.idProduct = Buffer.idProduct;
        usbDD.bcdDevice = Buffer.bcdDevice;
        usbDD.iManufacturer = Buffer.iManufacturer;
        usbDD.iProduct = Buffer.iProduct;
        usbDD.iSerialNumber = Buffer.iSerialNumber;
        usbDD.NumConfigurations = Buffer.NumConfigurations;
        // A failed request sets only the error bit and throws nothing. The caller must check
        // I_IError.
        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }





    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="IntNumber" type="byte">Interface number of device</param>
    ///<param name="AltSetting" type="byte">Alternate setting of device</param>
    public static void iSetInterface(
        int Handle,
        byte IntNumber,
        byte AltSetting,
        ref int I_IError)
    {
        // Every field is assigned before the struct is passed by ref, as C# requires for an
        // unassigned local.
        _SetInterface InSetInterface;
        uint RetByte = 0;
        bool success = false;

        // The interface number and alternate setting go to the driver unchecked. The device
        // decides whether the pair is valid.
        InSetInterface.InterfaceNum = IntNumber;
        InSetInterface.AlternateSet = AltSetting;

        // used kernel32.API
        success = SaveSetInterface(Handle, IOCTL_Ezusb_SETINTERFACE, ref InSetInterface,
                      Marshal.SizeOf(InSetInterface), 0, 0, ref RetByte, 0);

        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }



    // used kernel32.API
    public static void iAbortPipe(
        int Handle,
        int PipeNumber)
    {
        // The signed pipe number is reinterpreted as uint, so -1 is sent as 0xFFFFFFFF.
        uint PipeNum;
        uint RetByte = 0;

        PipeNum = (uint)PipeNumber;

        // No output buffer is passed. The result is not reported back to the caller.
        SavePipeHandling(Handle, IOCTL_Ezusb_ABORTPIPE, ref PipeNum, Marshal.SizeOf(PipeNum),
                    0, 0, ref RetByte, 0);
    }



    // used kernel32.API
    public static void iResetPipe(
        int Handle,
        int PipeNumber)
    {
        uint PipeNum;
        uint RetByte = 0;

        // The conversion is the same as in iAbortPipe: -1 is sent as 0xFFFFFFFF.
        PipeNum = (uint)PipeNumber;

        // Resetting uses the same input layout as aborting, and only the IOCTL code differs. The
        // result is not reported.
        SavePipeHandling(Handle, IOCTL_Ezusb_RESETPIPE, ref PipeNum, Marshal.SizeOf(PipeNum),
                    0, 0, ref RetByte, 0);
    }

    #endregion

    #region API of AN21XX.RAM
    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="Addr" type="int">Memory address</param>
    ///<param name="RetByte" type="byte">Memory data</param>
    public static void iRAM_Read(
        int Handle,
        int Addr,
        ref byte RetByte,
        ref int I_IError)
    {
        _VendorRequestIn InRequest;
        uint RetLen = 0;
        bool success = false;

        // iRAM_Write uses the same request code. Direction alone tells read from write.
        InRequest.Request = 0xA0;
        // Only the low 16 bits of the address are kept. For example, 0x12345 becomes 0x2345.
        InRequest.Value = (ushort)Addr;
        InRequest.Index = 0;
        InRequest.Length = 1;
        InRequest.Direction = DirectionRead;
        InRequest.Data = 0;
        int sizeReq = Marshal.SizeOf(InRequest);
        // The output buffer is the single byte RetByte, so the driver returns at most one byte.
        success = SaveRAM_ReadByte(Handle, IOCTL_Ezusb_VENDOR_REQUEST, ref InRequest, sizeReq, ref RetByte,
                    1, ref RetLen, 0);

        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }



    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="Addr" type="int">Memory address</param>
    ///<param name="DataByte" type="byte">Write data</param>
    public static void iRAM_Write(
        int Handle,
        int Addr,
        byte DataByte,
        ref int I_IError)
    {
        _VendorRequestIn InRequest;
        uint RetLen = 0;
        bool success = false;

        // fill vendor request structure
        InRequest.Request = 0xA0;
        // The address is cut to 16 bits in the same way as in iRAM_Read.
        InRequest.Value = (ushort)Addr;
        InRequest.Index = 0;
        InRequest.Length = 1;
        InRequest.Direction = DirectionWrite;
        // For a single-byte write, the data byte travels inside the request struct. No separate
        // output buffer is used.
        InRequest.Data = DataByte;
        int sizeReq = Marshal.SizeOf(InRequest);
        // used kernel32.API
        success = SaveRAM_WriteByte(Handle, IOCTL_Ezusb_VENDOR_REQUEST, ref InRequest, sizeReq,
                    0, 0, ref RetLen, 0);

        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }



    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="Addr" type="int">Memory address</param>
    ///<param name="Buffer" type="byte[]">Buffer for saving memory data</param>
    ///<param name="ArrayIndex" type="int">Array offset</param>
    ///<param name="Count" type="int">Count for reading memory data</param>
    public static void iRAM_Read(
        int Handle,
        int Addr,
        ref byte[] Buffer,
        int ArrayIndex,
        int Count,
        ref int I_IError)
    {
        _VendorRequestIn InRequest;
        uint RetLen = 0;
        bool success = false;
        // A temporary buffer of exactly Count bytes is used so the driver never writes past the
        // requested length into the caller's array.
        byte[] BlockBuffer = new byte[Count];

        // fill vendor request structure
        ushort CurrentAddr = (ushort)Addr;
        // Count is cut to 16 bits. For example, 70000 becomes 4464, while the output buffer size
        // stays 70000.
        ushort CurrentLength = (ushort)Count;

        InRequest.Request = 0xA0;
        InRequest.Value = CurrentAddr;
        InRequest.Index = 0;
        InRequest.Length = CurrentLength;
        InRequest.Direction = DirectionRead;
        InRequest.Data = 0;
        // When Count is 0, an empty buffer and a zero length are sent.
        int sizeReq = Marshal.SizeOf(InRequest);

        // used kernel32.API
        success = SaveRAM_ReadBlock(Handle, IOCTL_Ezusb_VENDOR_REQUEST, ref InRequest, sizeReq,
                    BlockBuffer, Count, ref RetLen, 0);

        // copy from structure to buffer
        BlockBuffer.CopyTo(Buffer, ArrayIndex);
        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }



    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="Addr" type="int">Memory address</param>
    ///<param name="Buffer" type="byte[]">Buffer for having memory data</param>
    ///<param name="ArrayIndex" type="int">Array offset</param>
    ///<param name="Count" type="int">Count for writing memory data</param>
    public static void iRAM_Write(
        int Handle,
        int Addr,
        byte[] Buffer,
        int ArrayIndex,
        int Count,
        ref int I_IError)
    {
        _Anchor_Download_Control AnchorDownControl;
        bool success = false;
        uint RetByte = 0;
        // Only the Count bytes starting at ArrayIndex are sent, so the rest of the caller's array
        // is left unused.
        byte[] BlockBuffer = new byte[Count];

        ushort CurrentAddr = (ushort)Addr;
        // Count above 65535 is cut to 16 bits, so the driver sees a shorter length than
        // BlockBuffer holds.
        ushort CurrentLength = (ushort)Count;

        // The write uses the download request, not the vendor request. The start address goes in
        // the header and the data block is passed as the second buffer.
        AnchorDownControl.Offset = CurrentAddr;
        int sizeHeader = Marshal.SizeOf(AnchorDownControl);

        // This throws ArgumentException when ArrayIndex + Count runs past the end of Buffer,
        // before any request is sent.
        Array.Copy(Buffer, ArrayIndex, BlockBuffer, 0, Count);
        // used kernel32.API
        success = SaveRAM_WriteBlock(Handle, IOCTL_EZUSB_ANCHOR_DOWNLOAD_2, ref AnchorDownControl,
                    sizeHeader, BlockBuffer, CurrentLength, ref RetByte, 0);

        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }

    #endregion

    #region API of AN21XX.Bulk
    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="PipeNumber" type="byte">Pipe number of device</param>
    ///<param name="RetByte" type="byte">Pipe buffer</param>
    public static void iBulk_Read(
        int Handle,
        byte PipeNumber,
        ref byte RetByte,
        ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint RetLen = 0;
        bool success = false;

        // The byte pipe number is widened into the uint field the driver reads.
        BulkTransferControl.pipeNum = PipeNumber;
        int sizeControl = Marshal.SizeOf(BulkTransferControl);

        // used kernel32.API
        success = SaveBulk_ReadByte(Handle, IOCTL_EZUSB_BULK_READ, ref BulkTransferControl, sizeControl,
                    ref RetByte, 1, ref RetLen, 0);

        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }



    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="PipeNumber" type="byte">Pipe number of device</param>
    ///<param name="DByte" type="byte">Pipe buffer</param>
    public static void iBulk_Write(
        int Handle,
        byte PipeNumber,
        byte DByte,
        ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint RetLen = 0;
        bool success = false;

        // The pipe number is widened here as in the single-byte read.
        BulkTransferControl.pipeNum = PipeNumber;
        int sizeControl = Marshal.SizeOf(BulkTransferControl);

        // used kernel32.API
        success = SaveBulk_WriteByte(Handle, IOCTL_EZUSB_BULK_WRITE, ref BulkTransferControl,
                     sizeControl, ref DByte, 1, ref RetLen, 0);

        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }



    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="PipeNumber" type="byte">Pipe number of device</param>
    ///<param name="Buffer" type="byte[]">Pipe buffer</param>
    ///<param name="ArrayIndex" type="int">Array offset</param>
    ///<param name="Count" type="int">Length for reading</param>
    public static void iBulk_Read(
        int Handle,
        byte PipeNumber,
        ref byte[] Buffer,
        int ArrayIndex,
        int Count,
        ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint RetLen = 0;
        bool success = false;
        // The driver fills a buffer of exactly Count bytes, not the caller's array.
        byte[] BlockBuffer = new byte[Count];

        // The length passed to the driver is cut to 16 bits. For example, Count 70000 gives 4464.
        ushort CurrentLength = (ushort)Count;

        BulkTransferControl.pipeNum = PipeNumber;
        int sizeControl = Marshal.SizeOf(BulkTransferControl);

        // used kernel32.API
        success = SaveBulk_ReadBlock(Handle, IOCTL_EZUSB_BULK_READ, ref BulkTransferControl,
                    sizeControl, BlockBuffer, CurrentLength, ref RetLen, 0);

        // copy from structure to buffer
        BlockBuffer.CopyTo(Buffer, ArrayIndex);
        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }



    ///<param name="Handle" type="int">Handle of device driver</param>
    ///<param name="PipeNumber" type="byte">Pipe number of device</param>
    ///<param name="Buffer" type="byte[]">Pipe buffer</param>
    ///<param name="ArrayIndex" type="int">Array offset</param>
    ///<param name="Count" type="int">Length for writing</param>
    public static void iBulk_Write(
        int Handle,
        byte PipeNumber,
        byte[] Buffer,
        int ArrayIndex,
        int Count,
        ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint RetLen = 0;
        bool success = false;
        // The slice of the caller's array is copied out, so the driver gets a buffer starting at
        // index 0.
        byte[] BlockBuffer = new byte[Count];

        // The length is cut to 16 bits in the same way as in the block read.
        ushort CurrentLength = (ushort)Count;

        BulkTransferControl.pipeNum = PipeNumber;
        int sizeControl = Marshal.SizeOf(BulkTransferControl);

        // This throws ArgumentException when ArrayIndex + Count exceeds Buffer.Length.
        Array.Copy(Buffer, ArrayIndex, BlockBuffer, 0, Count);

        // used kernel32.API
        success = SaveBulk_WriteBlock(Handle, IOCTL_EZUSB_BULK_WRITE, ref BulkTransferControl,
                    sizeControl, BlockBuffer, CurrentLength, ref RetLen, 0);

        if (!success)
            I_IError = I_IError | Err_DeviceIOCtl;
    }

    #endregion

    #region Program functions

    ///<param name="Handle" type="int">Handle of device driver</param>
    public static void iProgReset(
        int Handle,
        ref int I_IError)
    {
        // This writes 1 to the same address that iProgStart clears. Call it before loading memory
        // so the processor is held while the memory is written.
        iRAM_Write(Handle, 0x7F92, 0x1, ref I_IError);
    }



    ///<param name="Handle" type="int">Handle of device driver</param>
    public static void iProgStart(
        int Handle,
        ref int I_IError)
    {
        // This writes 0 to the address that iProgReset set to 1, releasing the processor after
        // memory has been loaded.
        iRAM_Write(Handle, 0x7F92, 0x0, ref I_IError);
    }

    #endregion

}
