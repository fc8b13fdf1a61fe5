/*
 * Checks a registration key: the key is a hex string whose byte pairs are XOR-decoded into text.
 * The decoded text is compared with the given ID or, when the ID is "HD", with the serial number
 * of drive C:. Scan does all the work in one call and returns nothing. Every failed check shows
 * the same information message box.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Windows.Forms;

class License
{
    #region Dll calls

    /// <summary>
    /// ANSI import; Scan only uses the volume serial number it writes back.
    /// </summary>
    [DllImport("kernel32.dll", EntryPoint = "GetVolumeInformationA", CharSet = CharSet.Ansi)]
    internal static extern bool GetVolumeInformation([MarshalAs(UnmanagedType.LPStr)] string FileNmae, System.Text.StringBuilder VolumeNameBuffer, int VolumeNameSize, ref uint VolumeSerialNumber, ref uint MaxComponentLength, ref uint FileSystemFlags, System.Text.StringBuilder FileSystemNameBuffer, int FileSystemNameBufferLength);

    #endregion

    public static void Scan(string ID, string Key, byte XOR_2)
    {
        // Rolling second mask that changes after every decoded byte; XOR_2 from the caller is the
        // fixed first mask.
        byte XOR_1 = 254;
        byte bData;
        string Hex;
        string Value2 = "";
        char cData;
        bool Ok_ID;
        uint SerialNr = 0, MaxComponentLegth = 0, FileSystemFlags = 0;
        int VolumeNameSize = 256;
        string Drive = "C:\\";
        int FileSystemNameBufferLength = 13;

        StringBuilder Volume = new StringBuilder(VolumeNameSize);
        StringBuilder FileSystemNameBuffer = new StringBuilder(FileSystemNameBufferLength);

        // Only SerialNr is used afterwards, and only in the "HD" comparison.
        Ok_ID = GetVolumeInformation(Drive, Volume, VolumeNameSize, ref SerialNr, ref MaxComponentLegth, ref FileSystemFlags, FileSystemNameBuffer, FileSystemNameBufferLength);

        string text = "DLL zur Nutzung der USB-Controller AN2131 und AN2135     " +
                      "\n\r" +
                      "\n\r" +
                      "        Shareware-Version" +
                      "\n\r" +
                      "\n\r" +
                      "        Muster   Hard- & Softwareentwicklung" +
                      "\n\r" +
                      "\n\r" +
                      "        Max Muster" +
                      "\n\r" +
                      "        00000 Musterstadt" +
                      "\n\r" +
                      "        Musterweg 1" +
                      "\n\r" +
                      "\n\r" +
                      "        Telefon :   00000/00000" +
                      "\n\r" +
                      "        Mobil     :   0000/0000000" +
                      "\n\r" +
                      "        Fax       :   000/00000000000" +
                      "\n\r" +
                      "        eMail     :   max.muster@mail.example";

        // With an empty ID or key the notice is shown and nothing is decoded.
        if ((ID.Length == 0) | (Key.Length == 0))
            MessageBox.Show(text, "  Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
        else
        {
            // Each byte takes two hex digits, so an odd-length key is rejected before decoding.
            if ((Key.Length % 2) != 0)
                MessageBox.Show(text, "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
            else
            {
                if (ID == "HD")
                {
                    // For "HD" the rolling mask starts at 242 and the first four hex digits of the
                    // key are skipped.
                    XOR_1 -= 12;
                    for (int i = 4; i < Key.Length; i += 2)
                    {
                        Hex = Key.Substring(i, 2);
                        bData = Convert.ToByte(Hex, 16);
                        bData = (byte)(bData ^ XOR_2);
                        bData = (byte)(bData ^ XOR_1);
                        cData = (char)bData;
                        // Prepending reverses the order, so the last hex pair becomes the first
                        // character. For example, with XOR_2 = 0 and mask 254, the pair "CF" gives
                        // 0xCF ^ 0xFE = 0x31, the character '1'.
                        Value2 = cData + Value2;

                        // The mask falls by 6 per pair and wraps from 2 back to 254: 254, 248, …,
                        // 8, 2, 254.
                        if (XOR_1 == 2) XOR_1 = 254; else XOR_1 -= 6;
                    }
                }
                else
                {
                    for (int i = 0; i < Key.Length; i += 2)
                    {
                        Hex = Key.Substring(i, 2);
                        bData = Convert.ToByte(Hex, 16);
                        bData = (byte)(bData ^ XOR_2);
                        bData = (byte)(bData ^ XOR_1);
                        cData = (char)bData;
                        Value2 = cData + Value2;

                        // Same mask sequence as the "HD" branch, but starting from 254.
                        if (XOR_1 == 2) XOR_1 = 254; else XOR_1 -= 6;
                    }
                }

                if (ID == "HD")
                {
                    try
                    {
                        // The decoded text must parse as a base-10 unsigned number equal to the
                        // volume serial number.
                        if (SerialNr != Convert.ToUInt32(Value2, 10))
                            MessageBox.Show(text, "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                    catch
                    {
                        // A decoded text that does not parse as a number counts as a failed check.
                        MessageBox.Show(text, "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
                else if (Value2 != ID)
                    MessageBox.Show(text, "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
    }
}
