using System.Windows.Forms;

/// <summary>
/// Platzhalter: the real firmware images for the interface modes are binary data that these
/// sources do not hold, and they are not recreated here. Each method writes a placeholder image
/// for its mode into the 8 KB buffer that clsAN21XX.SetDeviceEnabled then downloads to address
/// 0: an 8051 endless loop (SJMP $) at address 0, followed by the mode number, and zeros.
/// </summary>
public class FillBuffer
{
    public FillBuffer()
    {

    }

    public static void ArrayIMode_1(ref byte[] Buffer) { Placeholder(Buffer, 1); }
    public static void ArrayIMode_2(ref byte[] Buffer) { Placeholder(Buffer, 2); }
    public static void ArrayIMode_3(ref byte[] Buffer) { Placeholder(Buffer, 3); }
    public static void ArrayIMode_4(ref byte[] Buffer) { Placeholder(Buffer, 4); }
    public static void ArrayIMode_5(ref byte[] Buffer) { Placeholder(Buffer, 5); }
    public static void ArraySimpleMode(ref byte[] Buffer) { Placeholder(Buffer, 6); }

    static void Placeholder(byte[] Buffer, byte Mode)
    {
        System.Array.Clear(Buffer, 0, Buffer.Length);
        Buffer[0] = 0x80;
        Buffer[1] = 0xFE;
        Buffer[2] = Mode;
    }
}
