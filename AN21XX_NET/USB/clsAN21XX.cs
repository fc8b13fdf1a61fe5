/*
 * Drives up to 32 USB controllers from one object. A public call checks the device number, checks
 * that the slot is enabled and that its firmware mode permits the call, and then builds a short
 * command header. The header's first byte picks a bus (parallel bus, ports, I2C, EEPROM or
 * controller settings) and its second byte picks the operation; it goes to the EZUSB layer on pipe
 * 2, with block payloads on pipe 4, block and parallel-bus replies on pipe 3, and short status or
 * port replies on pipe 1. The raw RAM, pipe and download calls send no header and pass their data
 * straight to the driver. Per-slot state lives in the Device array of structs, which
 * SetDeviceEnabled fills and SetDeviceDisabled clears, and DriverName ties every enabled slot to
 * one driver name. Errors are OR-ed into m_IError, which most calls clear first and I_Error
 * returns; DeviceError turns them into a DeviceException only when ThrowException is set, and a
 * timer polls interrupt inputs and raises InterruptEX0 or InterruptEX1.
 */
using System;
using System.Timers;
using System.IO;
using System.Text;
using System.Runtime.CompilerServices;

namespace USB
{
    /// <method>
    /// Methoden für den Zugriff auf die USB-Devices AN2131 oder AN2135 unter .NET
    /// </method>
    /// <example>
    /// <code>
    /// using System;
    /// using USB;
    /// 
    /// static clsAN21XX USB1 = new clsAN21XX();
    /// 
    /// public static void Main(string[] args)
    /// {
    ///     // Device mit der Device-Nummer 0 wird aktiviert (Modus 1)
    ///     USB1.SetDeviceEnabled(0, "EZUSB", 1, "Test", "1245678");
    /// 
    ///     // Wert 123 wird auf die Adresse 0 des Adressbusses ausgegeben (Modus 1)
    ///     USB1.PB_Write(0, 0, Convert.ToByte(123));
    /// 
    ///     // Liest die Adresse 124 des Device, gibt den Inhalt auf der Konsole aus
    ///     System.Console.WriteLine(USB1.PB_Read(0, 124));
    /// 
    ///     // Interrupteingang 1 am Device wird aktiviert
    ///     USB1.SetInterrupt(0, 1, true);
    ///     USB1.InterruptEX1 += new clsAN21XX.interrupt(MeinEX1Delegat);
    /// }
    /// 
    /// public static void MeinEX1Delegat(Byte DevNumber)
    /// {
    ///     Console.WriteLine("Interrupteingang 1 bei USB-Device {0} aktiv.", DevNumber);
    /// }
    /// </code>
    /// </example>
    /// <remarks>
    /// Tritt ein Fehler auf, wird im Feld I_Error ein Wert ungleich 0 hinterlassen; ist ThrowException gesetzt,
    /// wird zusätzlich eine DeviceException ausgelöst.
    /// 
    /// Interruptfunktionen werden über den Delegaten clsAN21XX.interrupt verarbeitet:
    /// 
    /// public delegate void interrupt(Byte DevNumber)
    /// 
    /// Die Events InterruptEX0 und InterruptEX1 nehmen die Callback-Methoden auf (Operator +=) und geben sie wieder frei (Operator -=).
    /// Der Zustand der Interrupteingänge aktivierter Devices wird zyklisch im Abstand von IntRefreshTime abgefragt.
    /// </remarks>
    public sealed class clsAN21XX
    {
        /// <summary>
        /// Per-slot state for one device. Device is an array of structs, so code must change fields
        /// through Device[DevNum].field or pass the element by ref, as SetMethodesFree does.
        /// Copying an element into a local and editing the local would leave the array unchanged.
        /// </summary>
        internal struct _Device
        {
            /// <summary>
            /// Becomes true only after SetDeviceEnabled has passed every check. Nearly every call
            /// on the slot tests it first and answers Err_IsDisabled when it is false.
            /// </summary>
            public Boolean Enabled;
            /// <summary>
            /// Holds the value returned by EZUSB.iOpenDriver, or InvalideDeviceHandle while the
            /// slot is closed. The constructor, SetDeviceDisabled and SetAllDisabled all reset it
            /// to -1.
            /// </summary>
            public int DeviceHandle;
            /// <summary>
            /// Firmware mode stored on a successful enable. The parallel-bus methods compare
            /// against it directly, while the other groups test the MethodesFree flags derived from
            /// it. Disabling a slot does not clear it.
            /// </summary>
            public Byte MC_Mode;
            /// <summary>
            /// Tells which groups of calls the current mode permits. Only SetMethodesFree writes
            /// these flags, once per successful enable.
            /// </summary>
            public _MethodesFree MethodesFree;
            /// <summary>
            /// Host-side copies of the three port direction and output registers. Each port command
            /// sends all six values, not just the one that changed.
            /// </summary>
            public _ZRegs ZRegs;

            /// <summary>
            /// Set by SetInterrupt and cleared by both disable methods and by SetMethodesFree on
            /// each enable. The timer poll queries a slot only while at least one of these two
            /// flags is true.
            /// </summary>
            public Boolean ExtInterrupt0;
            public Boolean ExtInterrupt1;
        }

        /// <summary>
        /// Permission flags per mode. Common_Free gates the raw RAM, pipe, interface and download
        /// calls, I2C_Free gates the I2C and EEPROM calls, and PortA_Free..PortC_Free gate the port
        /// calls. SetInterrupt additionally needs PortC_Free.
        /// </summary>
        internal struct _MethodesFree
        {
            public Boolean Common_Free;
            public Boolean PB_Free;
            public Boolean I2C_Free;
            public Boolean PortA_Free;
            public Boolean PortB_Free;
            public Boolean PortC_Free;
        }
        /// <summary>
        /// The Dir values follow the SetPortDir parameter docs, where a set bit makes a pin an
        /// output; the Out values hold the last levels written. SetMethodesFree zeroes all six at
        /// every enable.
        /// </summary>
        internal struct _ZRegs
        {
            public byte ZRegOutA;
            public byte ZRegOutB;
            public byte ZRegOutC;
            public byte ZRegDirA;
            public byte ZRegDirB;
            public byte ZRegDirC;
        }

        /// <summary>
        /// Handle value that marks a slot without an open driver. SetDeviceEnabled compares the
        /// result of iOpenDriver against it to detect a failed open.
        /// </summary>
        private const int InvalideDeviceHandle = -1;
        /// <summary>
        /// One slot per device number 0..31, which is why every DevNum check rejects values above
        /// 0x1F (31).
        /// </summary>
        private _Device[] Device = new _Device[32];
        /// <summary>
        /// Driver name shared by all slots. It is taken from the first SetDeviceEnabled call that
        /// finds it null, compared against every later call, and set back to null once no slot is
        /// enabled.
        /// </summary>
        private String DriverName = null;
        /// <summary>
        /// Error bits of the most recent call, read through I_Error. The EZUSB calls receive it by
        /// ref, and the code tests its bits afterwards, mostly for Err_DeviceIOCtl.
        /// </summary>
        private int m_IError = 0;
        /// <summary>
        /// Poll interval in milliseconds, 500 until IntRefreshTime is set. The constructor and the
        /// IntRefreshTime setter copy it into Timer1.Interval.
        /// </summary>
        private int m_IntRefreshTime = 500;
        private Boolean m_ThrowException = false;
        /// <summary>
        /// The constructor wires its Elapsed event to OnTimedEvent and the finalizer removes it.
        /// Enabled is the only member that other methods change while the object is in use.
        /// </summary>
        private System.Timers.Timer Timer1 = new System.Timers.Timer();

        /// <summary>
        /// First header byte, which selects the unit a command addresses: PBus for the parallel
        /// bus, Port for ports A..C, I2CBus for raw I2C, EEP1B and EEP2B for EEPROMs with one- or
        /// two-byte addresses, and MC for clock delay and interrupt commands.
        /// </summary>
        private const Byte PBus = 0;
        private const Byte Port = 2;
        private const Byte I2CBus = 4;
        private const Byte EEP1B = 6;
        private const Byte EEP2B = 8;
        private const Byte MC = 10;
        /// <summary>
        /// Second header byte, which selects the operation. The same numbers are reused under
        /// different first bytes: ReadPorts and SetCLKStretching share the value 0 with ReadByte,
        /// and SetPorts shares 3 with ReadBlock. The first byte alone tells them apart.
        /// </summary>
        private const Byte ReadByte = 0;
        private const Byte ReadBlock = 3;
        private const Byte WriteByte = 6;
        private const Byte WriteBlock = 9;
        private const Byte ReadPorts = 0;
        private const Byte SetPorts = 3;
        private const Byte WritePage = 9;
        private const Byte SetCLKStretching = 0;
        private const Byte SetInt = 3;
        private const Byte GetInt = 6;

        /// <event>
        ///<para>Event für die Delegateaufnahme der Interuptroutine 0 (am Eingang EX0 des AN21XX )</para>
        ///<para>Zur Verarbeitbarkeit von Interruptfunktionen unter C# siehe auch: Delegate-Information in den Remarks</para></event>
        public event interrupt InterruptEX0;
        /// <event>
        ///<para>Event für die Delegateaufnahme der Interuptroutine 1 (am Eingang EX1 des AN21XX )</para>
        ///<para>Zur Verarbeitbarkeit von Interruptfunktionen unter C# siehe auch: Delegate-Information in den Remarks</para></event>
        public event interrupt InterruptEX1;

        ///<summary><para>Konstruktor der Klasse clsAN21xx</para></summary>
        [CLSCompliant(true)]
        public clsAN21XX()
        {
            // Marks every slot as closed before the timer starts, so the first poll finds nothing
            // enabled.
            for (Byte I = 0; I < 32; ++I)
            {
                Device[I].DeviceHandle = InvalideDeviceHandle;
                Device[I].Enabled = false;
            }
            // The timer starts at once with the 500 ms default. Until an InterruptEX0 or
            // InterruptEX1 handler is attached, each tick returns without touching a device.
            Timer1.Elapsed += new ElapsedEventHandler(OnTimedEvent);
            Timer1.Interval = m_IntRefreshTime;
            Timer1.Enabled = true;
        }
        ///<summary>Destruktor der Klasse clsAN21xx</summary>
        ~clsAN21XX()
        {
            // Polling is stopped before SetAllDisabled runs, so no new tick starts while the
            // handles are being closed. Removing a newly created delegate works because delegates
            // compare equal by target and method.
            Timer1.Enabled = false;
            Timer1.Elapsed -= new ElapsedEventHandler(OnTimedEvent);
            // Closes the driver handle of all 32 slots, whether or not they were enabled.
            SetAllDisabled();
        }

        /// <property>
        ///<para>Sets or gets whether the methods of the class clsAN21xx throw an exception.</para>
        ///<para>True : Beim Auftreten eines Errors wird eine Exception ausgelöst</para>
        ///<para>False : Beim Auftreten eines Errors wird im Errorfeld (I_Error) ein Wert ungleich 0 hinterlassen. </para>
        ///<para>Wird keine der Methoden mit Returnparameter verwendet, kann der Wert von I_Error zum erkennen von Hardwarefehlern genutzt werden. </para></property>
        [CLSCompliant(true)]
        public Boolean ThrowException
        {
            set { m_ThrowException = value; }
            get { return m_ThrowException; }
        }

        /// <summary>
        ///<para>Der Wert von I_Error entspricht der Summe der aufgetretenen Fehlerkonstanten</para>
        ///<para>Achtung: bei gesetzter Schnittstellenerror-Anzeige ist u.U. der gelesene Wert auch fehlerhaft</para></summary>
        [CLSCompliant(true)]
        public int I_Error
        {
            get { return m_IError; }
        }

        /// <summary><para>Activates a USB-Device</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="DrvName">Driver name, e.g. "EZUSB"; all devices must use the same driver</param>
        ///<param name="MC_Mode">Firmware mode (0..6); with a mode greater than 0 the matching firmware is downloaded into the device</param>
        ///<param name="ID">Product identification code</param>
        ///<param name="Key">SecureKey</param>
        ///<example><code>USB1.SetDeviceEnabled(0, "EZUSB", 1, "Test", "123456789")</code></example>
        ///<remarks>
        ///Ein bereits aktives Device mit derselben Device-Nummer wird zuvor freigegeben. Wird ein unbekannter
        ///Controller-Typ vorgefunden oder tritt beim Laden der Firmware ein Fehler auf, wird der Fehler kodiert
        ///und das Device wieder freigegeben.
        ///</remarks>
        /// <seealso cref="SetDeviceDisabled"/>
        /// <seealso cref="SetAllDisabled"/>
        /// <seealso cref="DownLoadBinFile"/>
        /// <seealso cref="DownLoadHexFile"/>
        /// <seealso cref="GetDeviceEnabled"/>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetDeviceEnabled(Byte DevNum, String DrvName, Byte MC_Mode, String ID, String Key)
        {
            // Firmware image of 0x2000 bytes. In CommonMode it stays all zero and is never sent.
            Byte[] Buffer = new Byte[0x2000];
            // Only filled when the driver name is "EZUSB"; the product ID read into it decides
            // whether the device is accepted.
            UsbDeviceDescriptor usbDD = new UsbDeviceDescriptor();
            // Every public method stops the interrupt timer while it talks to the device, and
            // holds the object's lock as the poll does, so the poll never interleaves its own
            // commands with an ongoing transfer. Each exit path turns the timer back on.
            Timer1.Enabled = false;
            License.Scan(ID, Key, 0xF1);
            // Clears the error value before any check. Later steps OR their bits into it, and one
            // test after the pipe loop decides whether the slot is enabled.
            m_IError = 0;

            // Device numbers above 31 are rejected before any slot is touched. For example, DevNum
            // 32 (0x20) yields Err_DeviceNumber and leaves DriverName unchanged.
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Closing the slot first means a second enable on the same number starts from scratch.
            // If this was the only enabled slot, DriverName goes back to null here, so a different
            // name is accepted below. SetDeviceDisabled also turns Timer1 on, but a tick that
            // fires now cannot run OnTimedEvent until this Synchronized method releases the lock.
            SetDeviceDisabled(DevNum);

            // The first enable fixes the driver name for every slot. A later call with another
            // name fails with Err_DriverName before anything is opened. The comparison is ordinal
            // and case-sensitive, so "ezusb" and "EZUSB" count as different drivers.
            if (DriverName == null)
                DriverName = DrvName;
            else if (DriverName != DrvName)
            {
                m_IError |= IError.Err_DriverName;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Device[DevNum].DeviceHandle = EZUSB.iOpenDriver(DriverName, DevNum);

            // A failed open closes the slot again. Because no other step has run yet, DriverName
            // is released as well if no other slot is enabled.
            if (Device[DevNum].DeviceHandle == InvalideDeviceHandle)
            {
                m_IError |= IError.Err_DeviceHandle;
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // The descriptor check runs only for the driver name "EZUSB". Product IDs 0x8613 and
            // 0x2235 are refused with Err_DeviceHandle and the slot is closed, even though the
            // open succeeded. Any error bits from the descriptor read itself are not acted on
            // here; they surface at the check after the pipe loop.
            if (DriverName == "EZUSB")
            {
                EZUSB.iGetDeviceDecriptor(Device[DevNum].DeviceHandle, ref usbDD, ref m_IError);
                if ((usbDD.idProduct == 0x8613) || (usbDD.idProduct == 0x2235))
                {
                    m_IError |= IError.Err_DeviceHandle;
                    SetDeviceDisabled(DevNum);
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
                }
            }

            // Picks which image FillBuffer writes into Buffer. CommonMode leaves Buffer untouched,
            // and the condition below then skips the download.
            switch (MC_Mode)
            {
                case MC_Modi.CommonMode:
                    break;
                case MC_Modi.IMode_1:
                    FillBuffer.ArrayIMode_1(ref Buffer);
                    break;
                case MC_Modi.IMode_2:
                    FillBuffer.ArrayIMode_2(ref Buffer);
                    break;
                case MC_Modi.IMode_3:
                    FillBuffer.ArrayIMode_3(ref Buffer);
                    break;
                case MC_Modi.IMode_4:
                    FillBuffer.ArrayIMode_4(ref Buffer);
                    break;
                case MC_Modi.IMode_5:
                    FillBuffer.ArrayIMode_5(ref Buffer);
                    break;
                case MC_Modi.SimpleMode:
                    FillBuffer.ArraySimpleMode(ref Buffer);
                    break;
            }

            // Download sequence: iProgReset, then the full 0x2000-byte image written at RAM
            // address 0, then iProgStart, then alternate setting 1 on interface 0. Each step adds
            // its error bits to m_IError and the sequence continues regardless.
            if (MC_Mode != MC_Modi.CommonMode)
            {
                EZUSB.iProgReset(Device[DevNum].DeviceHandle, ref m_IError);
                EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, 0, Buffer, 0, 0x2000, ref m_IError);
                EZUSB.iProgStart(Device[DevNum].DeviceHandle, ref m_IError);
                EZUSB.iSetInterface(Device[DevNum].DeviceHandle, 0, 1, ref m_IError);
            }

            // Aborts and resets each pipe from 0 to 12 in every mode, CommonMode included, so no
            // request left over from earlier use stays pending. These two calls take no error
            // reference, so their outcome never reaches m_IError.
            for (int PipeNum = 0; PipeNum <= 12; PipeNum++)
            {
                EZUSB.iAbortPipe(Device[DevNum].DeviceHandle, PipeNum);
                EZUSB.iResetPipe(Device[DevNum].DeviceHandle, PipeNum);
            }

            // Any bit left by the descriptor read or the download closes the slot and is reported.
            // The slot is marked enabled only if the value is still 0 at this point.
            if (m_IError != 0)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }
            // Flags and shadow registers are set before Enabled becomes true. The first call that
            // sees the slot enabled therefore also sees the mode's permissions and zeroed port
            // registers.
            SetMethodesFree(MC_Mode, DevNum, ref Device[DevNum]);
            Device[DevNum].Enabled = true;
            Device[DevNum].MC_Mode = MC_Mode;
            Timer1.Enabled = true;
        }

        /// <summary><para>Gibt an, ob ein bestimmtes Device aktiv ist und liefert den MC-Mode</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="MC_Mode">aktueller Mode zurückgeben</param>
        ///<returns>Gerät aktiv TRUE oder FALSE</returns>
        ///<example><code>if (Work.USB.GetDeviceEnabled(DevNum, ref Mode) == true)
        ///   MessageBox.Show("Aktueller Mode: " + Mode);</code></example>
        /// <seealso cref="SetDeviceEnabled"/>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Boolean GetDeviceEnabled(Byte DevNum, ref Byte MC_Mode)
        {
            // Only the device number is validated. A closed slot is not an error here; it simply
            // returns false.
            Timer1.Enabled = false;
            m_IError = 0;

            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                MC_Mode = 0;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return false;
            }
            // MC_Mode is copied even for a closed slot, so it reports the mode of the last
            // successful enable, or 0 for a slot never enabled.
            Timer1.Enabled = true;
            MC_Mode = Device[DevNum].MC_Mode;
            if (Device[DevNum].Enabled)
                return true;
            else
                return false;
        }

        /// <summary><para>releases a connection Device</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<example><code>USB1.SetDeviceDisabled(1)</code></example>
        /// <seealso cref="SetDeviceEnabled"/>
        /// <seealso cref="SetAllDisabled"/>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetDeviceDisabled(Byte DevNum)
        {
            // Leaves m_IError alone, so callers that close a slot after a failed transfer keep
            // their own error bits for I_Error and for the DeviceError call that follows.
            Boolean DriverActive = false;

            Timer1.Enabled = false;

            if (DevNum > 0x1f)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // iCloseDriver is called for any slot in range, enabled or not. The interrupt flags
            // are dropped with it, so the poll stops querying this slot.
            EZUSB.iCloseDriver(Device[DevNum].DeviceHandle);
            Device[DevNum].DeviceHandle = InvalideDeviceHandle;
            Device[DevNum].Enabled = false;
            Device[DevNum].ExtInterrupt0 = false;
            Device[DevNum].ExtInterrupt1 = false;

            // Scans all 32 slots and releases DriverName only when none is still enabled, which
            // lets the next SetDeviceEnabled pick a different driver.
            for (Byte i = 0; i < 32; i++)
                if (Device[i].Enabled)
                {
                    DriverActive = true;
                    break;
                }

            if (DriverActive == false)
                DriverName = null;
            Timer1.Enabled = true;
        }

        /// <summary><para>release all connected USB-Devices</para></summary>
        /// <example><code>USB1.SetAllDisabled()</code></example>
        /// <seealso cref="SetDeviceDisabled"/>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetAllDisabled()
        {
            // Unlike the other public methods, it neither clears m_IError nor switches Timer1. It
            // also runs from the finalizer, after the timer has already been stopped there.
            for (Byte i = 0; i < 32; i++)
            {
                EZUSB.iCloseDriver(Device[i].DeviceHandle);
                Device[i].DeviceHandle = InvalideDeviceHandle;
                Device[i].Enabled = false;
                Device[i].ExtInterrupt0 = false;
                Device[i].ExtInterrupt1 = false;
                DriverName = null;
            }
        }

        /// <summary><para>returns device information via a UsbDeviceDescriptor structure</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="usbDD">USB-Device-Descriptionsstructure</param>
        ///<example><code>USB1.GetDeviceDescriptor(0, ref usbDD)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void GetDeviceDescriptor(Byte DevNum, ref UsbDeviceDescriptor usbDD)
        {
            // Validates the slot, then lets iGetDeviceDecriptor fill the caller's structure. When
            // a check fails, the structure is left exactly as passed in.
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            EZUSB.iGetDeviceDecriptor(Device[DevNum].DeviceHandle, ref usbDD, ref m_IError);
            if (m_IError != 0)
                DeviceError(DevNum, m_IError);
            Timer1.Enabled = true;
        }

        /// <summary><para>cancels all pending IO requests for the specified pipe</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PipeNum">Pipe-Number (0..15)</param>
        ///<example><code>USB1.AbortPipe(0, 12)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void AbortPipe(Byte DevNum, Byte PipeNum)
        {
            // Only CommonMode sets Common_Free, so this call and the other raw pipe, RAM,
            // interface and download calls work only on slots enabled in that mode.
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // PipeNum goes to the driver unchecked, and iAbortPipe takes no error reference.
            // I_Error therefore stays 0 after any call that passes the three checks.
            EZUSB.iAbortPipe(Device[DevNum].DeviceHandle, PipeNum);
            Timer1.Enabled = true;
        }

        /// <summary><para>Resetting the pipe endpoints of the specified USB-Device</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PipeNum">Pipe-Number (0..15)</param>
        ///<example><code>USB1.ResetPipe(3, 8)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void ResetPipe(Byte DevNum, Byte PipeNum)
        {
            // Same checks as AbortPipe, and again the driver call returns nothing into I_Error.
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }
            EZUSB.iResetPipe(Device[DevNum].DeviceHandle, PipeNum);
            Timer1.Enabled = true;
        }

        /// <summary> <para>Selects an alternate setting for an interface (Bulk-Transfer)</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="InterfaceNum">Interface number for which you are selecting an alternate setting</param>
        ///<param name="Setting">Alternate setting for an interface (0..15)</param>
        ///<example><code>USB1.SetInterface(0, 1, 3)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetInterface(Byte DevNum, Byte InterfaceNum, Byte Setting)
        {
            // InterfaceNum and Setting are forwarded unchecked. SetDeviceEnabled calls the driver
            // directly with interface 0 and setting 1 after a download.
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Any error bit the driver returns is reported, but the slot stays enabled. The
            // transfer methods below instead close it on Err_DeviceIOCtl.
            EZUSB.iSetInterface(Device[DevNum].DeviceHandle, InterfaceNum, Setting, ref m_IError);

            if (m_IError != 0)
                DeviceError(DevNum, m_IError);
            Timer1.Enabled = true;
        }

        /// <summary><para>In/ Out Bulk-Memory Read-Methode(B) </para>
        /// <para>Lesen eines Bytes aus dem USB-Device-Speicherbereich</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="RamAddr">Speicheradresse von der gelesen wird  (0000...FFFF)</param>
        ///<example><code>USB1.RAM_Read(0, 8132)</code></example>
        ///<returns>Bytewert</returns>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte RAM_Read(Byte DevNum, int RamAddr)
        {
            // Data stays 0 unless the read succeeds, so every failure returns 0, which is also a
            // valid byte value. Callers need I_Error to tell the two apart.
            Byte Data = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            // The address must fit in 16 bits: 65535 passes, while 65536 or -1 fails with
            // Err_Pointer.
            if ((RamAddr < 0) || (RamAddr > 65535))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            // The driver writes the byte into Data through the ref parameter.
            EZUSB.iRAM_Read(Device[DevNum].DeviceHandle, RamAddr, ref Data, ref m_IError);

            // Only the Err_DeviceIOCtl bit counts as a transfer failure. Any other bit leaves the
            // slot open and the byte is still returned.
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                // The slot is closed before DeviceError runs, because with ThrowException set
                // DeviceError throws and skips every later line of the method.
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }
            Timer1.Enabled = true;
            return Data;
        }

        /// <summary><para>In/ Out Bulk-Memory Read-Methode(A)</para>
        /// <para>Lesen eines Arrays aus dem USB-Device-Speicherbereich</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="RamAddr">Speicheradresse von der gelesen wird  (0000...FFFF)</param>
        ///<param name="bArray">Array of Byte (Dimension 2...1024)</param>
        ///<example><code>USB1.RAM_Read(0, 8200, ref bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void RAM_Read(Byte DevNum, int RamAddr, ref Byte[] bArray)
        {
            // Fills the caller's array in place. When a check fails, the array is not touched.
            int Cnt = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((RamAddr < 0) || (RamAddr > 65535))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // GetUpperBound(0) + 1 is the element count of a zero-based one-dimensional array. A
            // null array throws NullReferenceException here. Counts of 1024 pass, while 1025 or 1
            // fail with Err_Array.
            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 1024))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Reads Cnt bytes starting at RamAddr into bArray from index 0, in a single driver
            // call.
            EZUSB.iRAM_Read(Device[DevNum].DeviceHandle, RamAddr, ref bArray, 0, Cnt, ref m_IError);

            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
            }
            Timer1.Enabled = true;
            return;
        }

        /// <summary><para>In/ Out Bulk-Memory Write-Methode(B)</para>
        /// <para>Schreiben eines Datenbytes in den USB-Device-Speicherbereich</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="RamAddr">Speicheradresse (0000...FFFF)</param>
        ///<param name="Data">Byte</param>
        ///<example><code>USB1.RAM_Write(0, 4000, 123)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void RAM_Write(Byte DevNum, int RamAddr, Byte Data)
        {
            // Same four checks as RAM_Read: device number, enabled, Common_Free and a 16-bit
            // address.
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((RamAddr < 0) || (RamAddr > 65535))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }
            // The byte goes straight to RamAddr; no header is built for the raw RAM calls.
            EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, RamAddr, Data, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>In/ Out Bulk-Memory Write-Methode(A)</para>
        /// <para>Schreiben eines Arrays in den USB-Device-Speicherbereich</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="RamAddr">Speicheradresse (0000...FFFF)</param>
        ///<param name="bArray">Array of Byte (Dimension 2...8192)</param>
        ///<example><code>USB1.RAM_Write(1, 3000, bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void RAM_Write(Byte DevNum, int RamAddr, Byte[] bArray)
        {
            // Array form of RAM_Write. The whole array goes out in one driver call starting at
            // RamAddr.
            int Cnt = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((RamAddr < 0) || (RamAddr > 65535))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Allows 2 to 8192 elements, the same 0x2000 size as the firmware buffer used by
            // SetDeviceEnabled. One element is rejected like all too-small arrays.
            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 8192))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Writes the array from index 0 to RamAddr. A failed transfer closes the slot before
            // the error is reported.
            EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, RamAddr, bArray, 0, Cnt, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Bulk_Read(Bulk-Read-Methode(B))</para>
        /// <para>Lesen eines Bytes über den angegeben Endpoint PipeNum</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PipeNum">Pipe-Number</param>
        ///<example><code>Wert = USB1.Bulk_Read(1, 11)</code></example>
        ///<returns>Byte</returns>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte Bulk_Read(Byte DevNum, Byte PipeNum)
        {
            // Reads one byte from the caller's PipeNum; the pipe number is forwarded without a
            // range check.
            Byte Data = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }
            // The byte arrives in Data through the ref parameter, and on a transfer failure 0 is
            // returned instead.
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, PipeNum, ref Data, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }
            Timer1.Enabled = true;
            return Data;
        }

        /// <summary><para>Bulk_Read(Bulk-Read-Methode(A))</para>
        /// <para>Lesen eines Arrays über den angegeben Endpoint PipeNum</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PipeNum">Pipe-Number</param>
        ///<param name="bArray">Array of Byte (Dimension 2...65535)</param>
        ///<example><code>USB1.Bulk_Read(1, 6, ref bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void Bulk_Read(Byte DevNum, Byte PipeNum, ref Byte[] bArray)
        {
            // Fills the caller's array from one pipe in a single driver call.
            int Cnt = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Allows 2 to 65535 elements. Unlike the parallel-bus block calls, nothing larger is
            // split into pieces.
            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 65535))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // A failed transfer reports the error and then closes the slot.
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, PipeNum, ref bArray, 0, Cnt, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Bulk_Write(Bulk-Write-Methode(B))</para>
        /// <para>Schreiben eines Bytes über den angegeben Endpoint PipeNum</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PipeNum">Pipe-Number</param>
        ///<param name="Data">Byte</param>
        ///<example><code>USB1.Bulk_Write(0, 10, MyByte)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void Bulk_Write(Byte DevNum, Byte PipeNum, Byte Data)
        {
            // Sends one byte to the caller's PipeNum with no header.
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // The driver receives Data as a single byte.
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, PipeNum, Data, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Bulk_Write(Bulk-Write-Methode(A))</para>
        /// <para>Schreiben eines Arrays über den angegeben Endpoint PipeNum</para>
        ///</summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PipeNum">Pipe-Number</param>
        ///<param name="bArray">Array of Byte (Dimension 2...65535)</param>
        ///<example><code>USB1.Bulk_Write(1, 8, bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void Bulk_Write(Byte DevNum, Byte PipeNum, Byte[] bArray)
        {
            // Sends the caller's array to one pipe in a single driver call, with no header.
            int Cnt = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Allows 2 to 65535 elements, the same range as the array Bulk_Read.
            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 65535))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, PipeNum, bArray, 0, Cnt, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>DownLoadBinFile: Download von *bin-Files in den RAM des Device</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="BinFile">BIN-Dateiname = File mit vorbereiteten Bytes, nicht als Text lesbar (max. 8192 Bytes)</param>
        ///<example><code>USB1.DownLoadBinFile(1, "NewFirmware.bin")</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void DownLoadBinFile(Byte DevNum, String BinFile)
        {
            // Buffer is sized to the file, so it can be shorter than 0x2000 bytes; only Cnt bytes
            // are written later.
            Byte[] Buffer = null;
            int Cnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Trimming first makes a name made only of spaces count as empty, which yields
            // Err_DownLoadFile. A null name throws NullReferenceException from Trim instead.
            BinFile = BinFile.Trim();
            if (BinFile.Length == 0)
            {
                m_IError |= IError.Err_DownLoadFile;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Any exception while opening or reading the file, such as a missing path or denied
            // access, lands in the catch and becomes Err_DownLoadFile.
            try
            {
                // FileShare.Read lets other readers keep the file open while it is being read.
                FileStream fileRead = new FileStream(BinFile, FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read);
                Buffer = new byte[fileRead.Length];

                // Reads the whole file in one call with the length cast to int.
                fileRead.Read(Buffer, 0, (int)fileRead.Length);
                fileRead.Close();
                Cnt = Buffer.GetLength(0);
                // A file larger than 0x2000 bytes fails with Err_Array, so 8192 bytes is the
                // largest image accepted.
                if (0x2000 < Cnt)
                {
                    m_IError |= IError.Err_Array;
                    Timer1.Enabled = true;
                    DeviceError(DevNum, m_IError);
                    return;
                }
            }
            catch
            {
                // The catch does not tell the causes apart; every file problem produces the same
                // code.
                m_IError |= IError.Err_DownLoadFile;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Same reset, write and start order as SetDeviceEnabled, but only Cnt bytes are
            // written from address 0. MC_Mode and the permission flags of the slot stay as they
            // were before the download.
            EZUSB.iProgReset(Device[DevNum].DeviceHandle, ref m_IError);
            EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, 0, Buffer, 0, Cnt, ref m_IError);
            EZUSB.iProgStart(Device[DevNum].DeviceHandle, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>DownLoadHexFile: Download von *hex-Files in den RAM des Device</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="HexFile">HEX-Dateiname = File mit vorbereiteten Bytes im Textformat</param>
        ///<example><code>USB1.DownLoadHexFile(1, "NewFirmware.hex")</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void DownLoadHexFile(Byte DevNum, String HexFile)
        {
            // The image is built in a zeroed 8 KiB buffer and always sent whole, so addresses that
            // no record covers reach the device as 0.
            String strHex = "";
            Byte[] Buffer = new Byte[0x2000];

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.Common_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            HexFile = HexFile.Trim();
            if (HexFile.Length == 0)
            {
                m_IError |= IError.Err_DownLoadFile;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            System.IO.StreamReader objReader = null;
            try
            {
                // The text is read as ASCII, one Intel HEX style record per line: ':' followed by
                // two hex digits of byte count, four of address, two of record type, and then the
                // data.
                objReader = new System.IO.StreamReader(HexFile, Encoding.ASCII);
                while ((strHex = objReader.ReadLine()) != null)
                {
                    UInt32 ByteCount, Addr;

                    // Count and address are parsed as hexadecimal. The record type at characters
                    // 7..8 and the trailing checksum are never read, so any record with a nonzero
                    // count is copied as data, while a record with count 0 adds nothing. Example:
                    // ":0300100012AB34" gives ByteCount 3 and Addr 0x0010.
                    ByteCount = Convert.ToUInt16(strHex.Substring(1, 2), 16);
                    Addr = Convert.ToUInt16(strHex.Substring(3, 4), 16);
                    // Rejects records that would run past the 0x2000-byte image. Addr 0x1FFE with
                    // 3 bytes gives 0x2001 and fails with Err_Array, while 0x1FFD with 3 bytes
                    // ends exactly at the limit and passes.
                    if ((Addr + ByteCount) > 0x2000)
                    {
                        m_IError |= IError.Err_Array;
                        objReader.Close();
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    if (ByteCount > 0)
                    {
                        // The loop copies ByteCount data bytes, which start at character 9
                        // after the record type.
                        for (int i = 0; i < ByteCount; i++)
                        {
                            // Each byte is two hex characters; for i = 1 the substring starts at 9
                            // + 2 = 11. With ":0300100012AB34", bytes 0x12, 0xAB and 0x34 land at
                            // 0x10, 0x11 and 0x12. A blank line, or one too short for its count,
                            // makes Substring throw, which ends up as Err_DownLoadFile.
                            Buffer[Addr] = Convert.ToByte(strHex.Substring(9 + (2 * i), 2), 16);
                            ++Addr;
                        }
                    }
                }
                objReader.Close();
            }
            catch
            {
                // A line that fails to parse leaves the reader open, so it is closed here.
                if (objReader != null)
                    objReader.Close();
                m_IError |= IError.Err_DownLoadFile;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }
            // A later record overwrites an earlier one at the same address. The full buffer then
            // goes through reset, write and start.
            EZUSB.iProgReset(Device[DevNum].DeviceHandle, ref m_IError);
            EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, 0, Buffer, 0, 0x2000, ref m_IError);
            EZUSB.iProgStart(Device[DevNum].DeviceHandle, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        //PB-Methoden

        /// <summary><para>Schreibt ein Byte auf den Adressbus</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Addr">Adressbusport</param>
        ///<param name="Data">Byte</param>
        ///<example><code>USB1.PB_Write(12, Addr, Byte)</code></example>
        ///<remarks>Voraussetzung: Device muss im Modus 1 oder 3 oder 5 betrieben werden</remarks>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_Write(Byte DevNum, Byte Addr, Byte Data)
        {
            // Builds the header [PBus, WriteByte, Addr, Data] and sends it on pipe 2. A single
            // byte needs no separate payload.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // The parallel-bus calls test MC_Mode directly instead of a MethodesFree flag. This
            // address-bus form is allowed only in IMode_1, IMode_3 and IMode_5.
            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_1:
                    break;
                case MC_Modi.IMode_3:
                    break;
                case MC_Modi.IMode_5:
                    break;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            Buffer[0] = PBus;
            Buffer[1] = WriteByte;
            Buffer[2] = Addr;
            Buffer[3] = Data;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 4, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Writes a Byte to the data bus (Mode(2 or 4))</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Data">Byte</param>
        ///<example><code>USB1.PB_Write(13, Byte)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_Write(Byte DevNum, Byte Data)
        {
            // Data-bus form of the single write, with the same four-byte header layout as the
            // address-bus form.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Only IMode_2 and IMode_4 accept the data-bus form; every other mode gets Err_McMode.
            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_2:
                    break;
                case MC_Modi.IMode_4:
                    break;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            Buffer[0] = PBus;
            Buffer[1] = WriteByte;
            // The address byte is sent as 0, so the data byte stays at index 3 as in the
            // address-bus write.
            Buffer[2] = 0;
            Buffer[3] = Data;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 4, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Writes a byte array  to the address bus from the start address</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Addr">Start addresse</param>
        ///<param name="bArray">Byte array (Dimension 2..16777215)</param>
        ///<example><code>USB1.PB_Write(0, 30, bArray)</code></example>
        ///<remarks>Voraussetzung: Device muss im Modus 1 oder 3 oder 5 betrieben werden</remarks>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_Write(Byte DevNum, Byte Addr, Byte[] bArray)
        {
            // Block write to the address bus: a seven-byte header on pipe 2, then the data on pipe
            // 4.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Counts up to 16777215 (0xFFFFFF) pass, because SplitByteCount carries the length in
            // three bytes. Here the length is checked before the mode.
            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 16777215))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_1:
                    break;
                case MC_Modi.IMode_3:
                    break;
                case MC_Modi.IMode_5:
                    break;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            // Header on pipe 2: [PBus, WriteBlock, Addr, count low, count middle, count high, 0].
            // The final 0 is what distinguishes this call from PB_WriteInc, which sends 255 in
            // that position.
            Buffer[0] = PBus;
            Buffer[1] = WriteBlock;
            Buffer[2] = Addr;
            SplitByteCount(3, Cnt, ref Buffer);
            Buffer[6] = 0;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 7, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // If the header fails, the method returns before any data is sent.
            int PStart = 0;

            while (Cnt > 65535)
            {
                EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, PStart, 65472, ref m_IError);
                Cnt = Cnt - 65472;
                PStart = PStart + 65472;
            }
            if (Cnt > 0)
                EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, PStart, Cnt, ref m_IError);

            // m_IError collects the result of every piece. The loop does not stop early, so a
            // failed piece is noticed only after all the remaining pieces have been sent.
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Writes a byte array to the address bus from the start address with auto increment address</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Addr">Start addresse</param>
        ///<param name="bArray">Byte array (Dimension 2..16777215)</param>
        ///<example><code>USB1.PB_WriteInc(15, 3, bArray)</code></example>
        ///<remarks>Method works only in Mode 1</remarks>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_WriteInc(Byte DevNum, Byte Addr, Byte[] bArray)
        {
            // Same transfer as the address-bus block write, differing only in the mode check and
            // the last header byte.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Only IMode_1 accepts the incrementing form.
            if (Device[DevNum].MC_Mode != MC_Modi.IMode_1)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 16777215))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Buffer[0] = PBus;
            Buffer[1] = WriteBlock;
            Buffer[2] = Addr;
            SplitByteCount(3, Cnt, ref Buffer);
            // 255 in the last header byte selects the auto-incrementing address. The payload then
            // goes to pipe 4 in the same pieces as in PB_Write.
            Buffer[6] = 255;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 7, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            int PStart = 0;
            while (Cnt > 65535)
            {
                EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, PStart, 65472, ref m_IError);
                Cnt = Cnt - 65472;
                PStart = PStart + 65472;
            }
            if (Cnt > 0)
                EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, PStart, Cnt, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Writes a byte array (only datenbus) the complete array</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="bArray">Byte array (Dimension 2..16777215)</param>
        ///<example><code>USB1.PB_Write(9, bArray)</code></example>
        ///<remarks>Works only in modus 2 or 4</remarks>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_Write(Byte DevNum, Byte[] bArray)
        {
            // Data-bus block write, which sends a shorter six-byte header with no address or flag
            // byte.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 16777215))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // IMode_3 has its own case, but it ends exactly like the default case: both set
            // Err_McMode and return.
            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_2:
                    break;
                case MC_Modi.IMode_4:
                    break;
                case MC_Modi.IMode_3:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            // Buffer[2] keeps the 0 from the new array, so the count still occupies indexes 3..5
            // as in the address forms. Six bytes are sent.
            Buffer[0] = PBus;
            Buffer[1] = WriteBlock;
            SplitByteCount(3, Cnt, ref Buffer);
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 6, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            int PStart = 0;
            while (Cnt > 65535)
            {
                EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, PStart, 65472, ref m_IError);
                Cnt = Cnt - 65472;
                PStart = PStart + 65472;
            }
            if (Cnt > 0)
                EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, PStart, Cnt, ref m_IError);

            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Reads a Byte from the address bus</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Addr">Address bus address</param>
        ///<example><code>USB1.PB_Read(0, 12)</code></example>
        ///<remarks>Method works only in Modus 1, 3 and 5</remarks>
        ///<returns>Byte</returns>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte PB_Read(Byte DevNum, Byte Addr)
        {
            // Single read from the address bus: a four-byte request on pipe 2 and a one-byte
            // answer on pipe 3.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_1:
                    break;
                case MC_Modi.IMode_3:
                    break;
                case MC_Modi.IMode_5:
                    break;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return 0;
            }

            // The request uses the four-byte header with Buffer[3] left 0.
            Buffer[0] = PBus;
            Buffer[1] = ReadByte;
            Buffer[2] = Addr;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 4, ref m_IError);
            // The answer is read straight into Buffer[0] and returned. If the read fails,
            // Buffer[0] may still hold the PBus value 0 written above, so only I_Error separates a
            // failure from a real 0.
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref Buffer[0], ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
            return Buffer[0];
        }

        /// <summary><para>Reads a Byte from the data bus</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<example><code>USB1.PB_Read(10)</code></example>
        ///<remarks>Method works only in Modus 2 and 4</remarks>
        ///<returns>Byte</returns>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte PB_Read(Byte DevNum)
        {
            // Data-bus counterpart of the single read, using the same request and answer pipes.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;

            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_2:
                    break;
                case MC_Modi.IMode_4:
                    break;
                case MC_Modi.IMode_3:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return 0;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return 0;
            }

            // The address slot Buffer[2] stays 0; four bytes are sent and one byte comes back on
            // pipe 3.
            Buffer[0] = PBus;
            Buffer[1] = ReadByte;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 4, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref Buffer[0], ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
            return Buffer[0];
        }

        /// <summary><para>Reads a byte array  from the address bus from the start address</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Addr">Start address on the Addressbus</param>
        ///<param name="bArray">Byte array (Dimension 2..16777215)</param>
        ///<example><code>USB1.PB_Read(1, 15, ref bArray)</code></example>
        ///<remarks>Method works only in Modus 1, 3 and 5</remarks>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_Read(Byte DevNum, Byte Addr, ref Byte[] bArray)
        {
            // Block read from the address bus: a seven-byte request on pipe 2, then the data from
            // pipe 3.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 16777215))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_1:
                    break;
                case MC_Modi.IMode_3:
                    break;
                case MC_Modi.IMode_5:
                    break;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            // Same header as the block write, but with ReadBlock and a last byte of 0 for a fixed
            // address.
            Buffer[0] = PBus;
            Buffer[1] = ReadBlock;
            Buffer[2] = Addr;
            SplitByteCount(3, Cnt, ref Buffer);
            Buffer[6] = 0;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 7, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }
            // The data arrives on pipe 3 in the same 65472-byte pieces used for writes, each
            // stored into bArray at PStart. An array of 65535 bytes or fewer arrives in one read.
            int PStart = 0;
            while (Cnt > 65535)
            {
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, PStart, 65472, ref m_IError);
                Cnt = Cnt - 65472;
                PStart = PStart + 65472;
            }
            if (Cnt > 0)
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, PStart, Cnt, ref m_IError);

            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Reads a byte array from the address bus  from the start address with auto increment address</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Addr">Start address</param>
        ///<param name="bArray">Byte array (Dimension 2..16777215)</param>
        ///<example><code>USB1.PB_ReadInc(4, 5, ref bArray)</code></example>
        ///<remarks>Method works only in modus 1</remarks>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_ReadInc(Byte DevNum, Byte Addr, ref Byte[] bArray)
        {
            // Incrementing block read, allowed only in IMode_1.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MC_Mode != MC_Modi.IMode_1)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 16777215))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Buffer[0] = PBus;
            Buffer[1] = ReadBlock;
            Buffer[2] = Addr;
            SplitByteCount(3, Cnt, ref Buffer);
            // 255 in the last byte selects the incrementing address, as in PB_WriteInc; the read
            // loop is the same as in PB_Read.
            Buffer[6] = 255;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 7, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            int PStart = 0;
            while (Cnt > 65535)
            {
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, PStart, 65472, ref m_IError);
                Cnt = Cnt - 65472;
                PStart = PStart + 65472;
            }
            if (Cnt > 0)
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, PStart, Cnt, ref m_IError);

            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Liest ein Bytearray von der 8-Bit-Datenleitung für Modus 2 oder 4</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="bArray">Byte array (Dimension 2..16777215)</param>
        ///<example><code>USB1.PB_Read(0, ref bArray)</code></example>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void PB_Read(Byte DevNum, ref Byte[] bArray)
        {
            // Data-bus block read with a six-byte header, allowed in IMode_2 and IMode_4.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;

            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt < 2) || (Cnt > 16777215))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            switch (Device[DevNum].MC_Mode)
            {
                case MC_Modi.IMode_2:
                    break;
                case MC_Modi.IMode_4:
                    break;
                case MC_Modi.IMode_3:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
                default:
                    m_IError |= IError.Err_McMode;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            // As in the data-bus block write, Buffer[2] stays 0 and the count sits at indexes
            // 3..5.
            Buffer[0] = PBus;
            Buffer[1] = ReadBlock;
            SplitByteCount(3, Cnt, ref Buffer);
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 6, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            int PStart = 0;
            while (Cnt > 65535)
            {
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, PStart, 65472, ref m_IError);
                Cnt = Cnt - 65472;
                PStart = PStart + 65472;
            }
            if (Cnt > 0)
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, PStart, Cnt, ref m_IError);

            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Setzen der Verzögerung bei der Lese-Latchung im Target-Device</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="Delay">nop's delay for an delayed clock (0..7)</param>
        ///<example><code>USB1.SetClockDelay(15, 3)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetClockDelay(Byte DevNum, Byte Delay)
        {
            // Sends the three-byte header [MC, SetCLKStretching, Delay] on pipe 2; no reply is
            // read.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Every mode except CommonMode accepts this call. There is no MethodesFree flag for
            // it.
            if (Device[DevNum].MC_Mode == MC_Modi.CommonMode)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Delay > 7)
            {
                m_IError |= IError.Err_ClockDelay;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Delay passed the check above, so values 0..7 go out unchanged, while 8 or more had
            // already failed with Err_ClockDelay.
            Buffer[0] = MC;
            Buffer[1] = SetCLKStretching;
            Buffer[2] = Delay;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 3, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Einlesen eines Byte von einem Slave</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="SlaveAddr">Slave-Busadresse mit Root-Adresse und R/W-Bit</param>
        ///<example><code>Byte = USB1.I2C_Read(13, 130)</code></example>
        ///<returns>Byte</returns>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte I2C_Read(Byte DevNum, Byte SlaveAddr)
        {
            // Sends [I2CBus, ReadByte, address] on pipe 2, then reads data and status together
            // from pipe 1.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            Buffer[0] = I2CBus;
            Buffer[1] = ReadByte;
            // Bit 0 of the slave address is forced to 1, so 130 (0x82) goes out as 0x83, and an
            // address that already has bit 0 set is sent unchanged.
            Buffer[2] = (Byte)(SlaveAddr | 0x01);

            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 3, ref m_IError);
            // The reply is two bytes: Buffer[0] holds the data and Buffer[1] the status.
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);

            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }
            // The status bits map as follows: 0x40 is a bus error, 0x02 a missing acknowledge on
            // the address, and 0x01 a missing acknowledge on data; several can be set at once. In
            // this method they only reach I_Error: DeviceError is not called for them, and the
            // byte is returned either way.
            if ((Buffer[1] & 0x40) == 0x40)
                m_IError |= IError.Err_I2CBus;

            if ((Buffer[1] & 0x02) == 0x02)
                m_IError |= IError.Err_AI2CNotAck;

            if ((Buffer[1] & 0x01) == 0x01)
                m_IError |= IError.Err_DI2CNotAck;

            Timer1.Enabled = true;
            return Buffer[0];
        }

        /// <summary><para>Einlesen eines Byte Arrays von einem Slave</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="SlaveAddr">Slave-Busadresse mit Root-Adresse und R/W-Bit</param>
        ///<param name="bArray">Byte array (Dimension 2..65535)</param>
        ///<example><code>USB1.I2C_Read(12, 130, ref bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void I2C_Read(Byte DevNum, Byte SlaveAddr, ref Byte[] bArray)
        {
            // Block read from an I2C slave: a six-byte request, the data, and then a separate
            // status reply.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Allows 2 to 65535 elements. SplitByteCount still writes three count bytes, the top
            // one always 0 in this range.
            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt > 65535) || (Cnt < 2))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Buffer[0] = I2CBus;
            Buffer[1] = ReadBlock;
            Buffer[2] = (Byte)(SlaveAddr | 0x01);
            SplitByteCount(3, Cnt, ref Buffer);
            // The order matters: the request goes out on pipe 2, all Cnt data bytes are read from
            // pipe 3 into bArray, and only then is the two-byte status read from pipe 1.
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 6, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, 0, Cnt, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Buffer[1] & 0x40) == 0x40)
                m_IError |= IError.Err_I2CBus;

            if ((Buffer[1] & 0x02) == 0x02)
                m_IError |= IError.Err_AI2CNotAck;

            if ((Buffer[1] & 0x01) == 0x01)
                m_IError |= IError.Err_DI2CNotAck;

            Timer1.Enabled = true;
        }

        /// <summary><para>Schreiben eines Byte in einen Slave</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="SlaveAddr">Slave-Busadresse mit Root-Adresse und R/W-Bit</param>
        ///<param name="Data">Byte</param>
        ///<example><code>USB1.I2C_Write(14, 130, byte)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void I2C_Write(Byte DevNum, Byte SlaveAddr, Byte Data)
        {
            // Single I2C write: a four-byte header with the data byte included, followed by the
            // status read.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // The address is sent with bit 0 set here as well, and Data rides in the header at
            // index 3.
            Buffer[0] = I2CBus;
            Buffer[1] = WriteByte;
            Buffer[2] = (Byte)(SlaveAddr | 0x01);
            Buffer[3] = Data;

            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 4, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Buffer[1] & 0x40) == 0x40)
                m_IError |= IError.Err_I2CBus;

            if ((Buffer[1] & 0x02) == 0x02)
                m_IError |= IError.Err_AI2CNotAck;

            if ((Buffer[1] & 0x01) == 0x01)
                m_IError |= IError.Err_DI2CNotAck;

            Timer1.Enabled = true;
        }

        /// <summary><para>Schreiben eines Byte Arrays in einen Slave</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="SlaveAddr">Slave-Busadresse mit Root-Adresse und R/W-Bit</param>
        ///<param name="bArray">Byte array (Dimension 2..65535)</param>
        ///<example><code>USB1.I2C_Write(12, 130, bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void I2C_Write(Byte DevNum, Byte SlaveAddr, Byte[] bArray)
        {
            // Block write to an I2C slave: a six-byte header on pipe 2, the payload on pipe 4,
            // then the status from pipe 1.
            Byte[] Buffer = new Byte[10];
            int Cnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Cnt = bArray.GetUpperBound(0) + 1;
            if ((Cnt > 65535) || (Cnt < 2))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            Buffer[0] = I2CBus;
            Buffer[1] = WriteBlock;
            Buffer[2] = (Byte)(SlaveAddr | 0x01);
            SplitByteCount(3, Cnt, ref Buffer);

            // Unlike the parallel-bus writes, the payload goes in one call, which is why the array
            // is capped at 65535.
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 6, ref m_IError);
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, 0, Cnt, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Buffer[1] & 0x40) == 0x40)
                m_IError |= IError.Err_I2CBus;

            if ((Buffer[1] & 0x02) == 0x02)
                m_IError |= IError.Err_AI2CNotAck;

            if ((Buffer[1] & 0x01) == 0x01)
                m_IError |= IError.Err_DI2CNotAck;
            // Of the four I2C overloads, only this one passes status bits on to DeviceError. With
            // ThrowException set, a missing acknowledge therefore raises a DeviceException here.
            if (m_IError != 0)
                DeviceError(DevNum, m_IError);
            Timer1.Enabled = true;
        }

        /// <summary><para>Einlesen eines Byte aus dem EEP-Adressbereich</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="EEPROM">EEP_Type: Art des EEPROM-Bausteins (0..9)</param>
        ///<param name="SlaveAddr">Root-Adresse des EEP-Baustein</param>
        ///<param name="EEPPointer">Addresse im EEPROM</param>
        ///<example><code>USB1.EEP_Read(0, 3, 0, 13)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte EEP_Read(Byte DevNum, Byte EEPROM, Byte SlaveAddr, int EEPPointer)
        {
            // Single EEPROM read: checks the type and the pointer against the chip size, then
            // sends a five-byte request and reads data and status from pipe 1.
            Byte[] Buffer = new Byte[10];
            int EEPSize = 0;
            int PageSize = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            // Types above EEPType.C256 are refused before GetEEP_Sizes runs; that method would
            // otherwise leave EEPSize at 0.
            if (EEPROM > EEPType.C256)
            {
                m_IError |= IError.Err_EEPType;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            // For reads, types 0..2 and 7..9 have page size 0 and are read in one transfer, while
            // types 3..6 are read in 256-byte pages.
            GetEEP_Sizes(EEPROM, false, ref EEPSize, ref PageSize);
            // The pointer must lie inside the chip. For EEPType.C04 (512 bytes), 511 passes and
            // 512 fails with Err_Pointer.
            if ((EEPPointer < 0) || (EEPPointer > (EEPSize - 1)))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            // With ByteCnt 1, the five bytes sent are the bus code, ReadByte, the slave byte, the
            // pointer low byte, and then either the count (one-byte types) or the pointer high
            // byte (two-byte types).
            SetEEP_CtrlArray(false, EEPROM, SlaveAddr, EEPPointer, 1, ref Buffer);
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 5, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if ((Buffer[1] & 0x40) == 0x40)
                m_IError |= IError.Err_I2CBus;

            if ((Buffer[1] & 0x02) == 0x02)
                m_IError |= IError.Err_AI2CNotAck;

            if ((Buffer[1] & 0x01) == 0x01)
                m_IError |= IError.Err_DI2CNotAck;

            // Unlike I2C_Read, this method routes status bits through DeviceError.
            if (m_IError != 0)
                DeviceError(DevNum, m_IError);
            Timer1.Enabled = true;
            return Buffer[0];
        }

        /// <summary><para>Einlesen eines Byte-Arrays aus dem EEP-Adressbereich</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="EEPROM">EEP_Type: Art des EEPROM-Bausteins (0..9)</param>
        ///<param name="SlaveAddr">Root-Adresse des EEP-Baustein</param>
        ///<param name="EEPPointer">Addresse im EEPROM</param>
        ///<param name="bArray">Byte array (Dimension 2..Grösse des Bausteins in Bytes)</param>
        ///<example><code>USB1.EEP_Read(0, 4, 0, 10, ref bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void EEP_Read(Byte DevNum, Byte EEPROM, Byte SlaveAddr, int EEPPointer, ref Byte[] bArray)
        {
            // Block EEPROM read: either one transfer for the whole range or one transfer per page,
            // depending on the read page size.
            Byte[] Buffer = new Byte[10];
            int EEPSize = 0;
            int PageSize = 0;
            int ByteCnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (EEPROM > EEPType.C256)
            {
                m_IError |= IError.Err_EEPType;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            GetEEP_Sizes(EEPROM, false, ref EEPSize, ref PageSize);
            if ((EEPPointer < 0) || (EEPPointer > (EEPSize - 1)))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // The whole range must fit in the chip. A 512-byte chip read from 500 with 20 elements
            // gives 520 > 512 and fails with Err_Array; at least 2 elements are required.
            ByteCnt = bArray.GetUpperBound(0) + 1;
            if (((EEPPointer + ByteCnt) > EEPSize) || (ByteCnt < 2))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // BStart tracks the start of the page that holds Adr, BOffset the next free index in
            // bArray, and BLen the number of bytes still to read.
            int BOffset = 0;
            int BStart = 0;
            int BCount = 0;
            int BLen = ByteCnt;
            int Adr = EEPPointer;
            if (PageSize == 0)
            {
                SetEEP_CtrlArray(false, EEPROM, SlaveAddr, EEPPointer, ByteCnt, ref Buffer);
                // The single-transfer path sends seven header bytes. SetEEP_CtrlArray uses only
                // six (or seven with two-byte addressing), and the last byte sent is whatever the
                // buffer held.
                EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 7, ref m_IError);
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, 0, ByteCnt, ref m_IError);
                EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
                if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                {
                    SetDeviceDisabled(DevNum);
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
                }

                if ((Buffer[1] & 0x40) == 0x40)
                    m_IError |= IError.Err_I2CBus;

                if ((Buffer[1] & 0x02) == 0x02)
                    m_IError |= IError.Err_AI2CNotAck;

                if ((Buffer[1] & 0x01) == 0x01)
                    m_IError |= IError.Err_DI2CNotAck;
            }
            else
            {
                // Moves BStart to the page boundary below the pointer. With PageSize 256 and
                // pointer 600, BStart steps 0 → 256 → 512 and stops there.
                while (Adr >= BStart + PageSize)
                    BStart += PageSize;

                while (BLen > 0)
                {
                    // Each pass reads up to the end of the current page. Example: pointer 250, 20
                    // bytes, page 256: the first pass reads 256 - 250 = 6 bytes, then Adr 256 with
                    // 14 bytes left fits in the next page.
                    if ((Adr + BLen) > (BStart + PageSize))
                        BCount = (BStart + PageSize) - Adr;
                    else
                        BCount = BLen;

                    // A one-byte piece uses the single-read command, so its byte comes back with
                    // the status on pipe 1 instead of on pipe 3.
                    if (BCount == 1)
                    {
                        SetEEP_CtrlArray(false, EEPROM, SlaveAddr, Adr, 1, ref Buffer);
                        EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 5, ref m_IError);
                        EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
                        if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                        {
                            SetDeviceDisabled(DevNum);
                            DeviceError(DevNum, m_IError);
                            Timer1.Enabled = true;
                            return;
                        }
                        bArray[BOffset] = Buffer[0];

                        if ((Buffer[1] & 0x40) == 0x40)
                            m_IError |= IError.Err_I2CBus;

                        if ((Buffer[1] & 0x02) == 0x02)
                            m_IError |= IError.Err_AI2CNotAck;

                        if ((Buffer[1] & 0x01) == 0x01)
                            m_IError |= IError.Err_DI2CNotAck;

                        // Stops at the first piece with a status error. Elements of bArray after
                        // that piece keep their previous contents.
                        if (m_IError != 0)
                            break;
                    }
                    else
                    {
                        // Larger pieces send a five-byte block request, read BCount bytes from
                        // pipe 3 into bArray at BOffset, and then read the status.
                        SetEEP_CtrlArray(false, EEPROM, SlaveAddr, Adr, BCount, ref Buffer);
                        EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 5, ref m_IError);
                        EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 3, ref bArray, BOffset, BCount, ref m_IError);
                        EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
                        if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                        {
                            SetDeviceDisabled(DevNum);
                            DeviceError(DevNum, m_IError);
                            Timer1.Enabled = true;
                            return;
                        }

                        if ((Buffer[1] & 0x40) == 0x40)
                            m_IError |= IError.Err_I2CBus;

                        if ((Buffer[1] & 0x02) == 0x02)
                            m_IError |= IError.Err_AI2CNotAck;

                        if ((Buffer[1] & 0x01) == 0x01)
                            m_IError |= IError.Err_DI2CNotAck;

                        if (m_IError != 0)
                            break;
                    }
                    // BStart advances one page per pass and stays aligned, because every pass
                    // after the first begins exactly on a page boundary.
                    BStart = BStart + PageSize;
                    Adr = Adr + BCount;
                    BLen = BLen - BCount;
                    BOffset = BOffset + BCount;
                }
            }
            if (m_IError != 0)
                DeviceError(DevNum, m_IError);
            Timer1.Enabled = true;
        }

        /// <summary><para>Schreiben in den EEPROM-Baustein ein Byte an die Adresse</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="EEPROM">EEP_Type: Art des EEPROM-Bausteins (0..9)</param>
        ///<param name="SlaveAddr">Root-Adresse des EEP-Baustein</param>
        ///<param name="EEPPointer">Addresse im EEPROM</param>
        ///<param name="Data">Byte</param>
        ///<example><code>USB1.EEP_Write(0, 3, 0, 3, Byte)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void EEP_Write(Byte DevNum, Byte EEPROM, Byte SlaveAddr, int EEPPointer, Byte Data)
        {
            // Single EEPROM write: the data byte travels inside the header, followed by a status
            // read.
            Byte[] Buffer = new Byte[10];
            int EEPSize = 0;
            int PageSize = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (EEPROM > EEPType.C256)
            {
                m_IError |= IError.Err_EEPType;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Uses the write sizes. The pointer check is the same as for reads, because EEPSize
            // does not depend on direction.
            GetEEP_Sizes(EEPROM, true, ref EEPSize, ref PageSize);
            if ((EEPPointer < 0) || (EEPPointer > (EEPSize - 1)))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // SetEEP_CtrlArray returns the index of the count's low byte, and a single write puts
            // Data there instead. One-byte types send [code, WriteByte, slave, pointer low, Data,
            // 0]; two-byte types send [code, WriteByte, slave, pointer low, pointer high, Data].
            // Both are six bytes.
            Byte DataIndex = SetEEP_CtrlArray(true, EEPROM, SlaveAddr, EEPPointer, 1, ref Buffer);
            Buffer[DataIndex] = Data;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 6, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                SetDeviceDisabled(DevNum);

            if ((Buffer[1] & 0x40) == 0x40)
                m_IError |= IError.Err_I2CBus;

            if ((Buffer[1] & 0x02) == 0x02)
                m_IError |= IError.Err_AI2CNotAck;

            if ((Buffer[1] & 0x01) == 0x01)
                m_IError |= IError.Err_DI2CNotAck;

            if (m_IError != 0)
                DeviceError(DevNum, m_IError);
            Timer1.Enabled = true;
        }

        /// <summary><para>Schreiben in den EEPROM-Baustein von einer Stelle ein Byte-Array</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="EEPROM">EEP_Type: Art des EEPROM-Bausteins (0..9)</param>
        ///<param name="SlaveAddr">Root-Adresse des EEP-Baustein</param>
        ///<param name="EEPPointer">Addresse im EEPROM</param>
        ///<param name="bArray">Byte array</param>
        ///<example><code>USB1.EEP_Write(0, 1, 0, 31, bArray)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void EEP_Write(Byte DevNum, Byte EEPROM, Byte SlaveAddr, int EEPPointer, Byte[] bArray)
        {
            // Block EEPROM write: either one single-byte write per element or page-sized block
            // writes, depending on the write page size.
            Byte[] Buffer = new Byte[10];
            int EEPSize = 0;
            int PageSize = 0;
            int ByteCnt = 0;

            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].Enabled == false)
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (Device[DevNum].MethodesFree.I2C_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if (EEPROM > EEPType.C256)
            {
                m_IError |= IError.Err_EEPType;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            GetEEP_Sizes(EEPROM, true, ref EEPSize, ref PageSize);
            if ((EEPPointer < 0) || (EEPPointer > (EEPSize - 1)))
            {
                m_IError |= IError.Err_Pointer;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Same range rule as the block read: the pointer plus the length must not pass
            // EEPSize, and at least 2 elements are needed.
            ByteCnt = bArray.GetUpperBound(0) + 1;
            if (((EEPPointer + ByteCnt) > EEPSize) || (ByteCnt < 2))
            {
                m_IError |= IError.Err_Array;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            int BOffset = 0;
            int BStart = 0;
            int BCount = 0;
            int BLen = ByteCnt;
            int Adr = EEPPointer;
            // A write page size of 0 makes the method send one single-byte write per element, each
            // with its own status reply. It stops at the first error, and the bytes before it have
            // already been written.
            if (PageSize == 0)
            {
                for (int i = 0; i < ByteCnt; i++)
                {
                    Byte DataIndex = SetEEP_CtrlArray(true, EEPROM, SlaveAddr, EEPPointer + i, 1, ref Buffer);
                    Buffer[DataIndex] = bArray[i];
                    EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 6, ref m_IError);
                    EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
                    if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                    {
                        SetDeviceDisabled(DevNum);
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }

                    if ((Buffer[1] & 0x40) == 0x40)
                        m_IError |= IError.Err_I2CBus;

                    if ((Buffer[1] & 0x02) == 0x02)
                        m_IError |= IError.Err_AI2CNotAck;

                    if ((Buffer[1] & 0x01) == 0x01)
                        m_IError |= IError.Err_DI2CNotAck;

                    if (m_IError != 0)
                        break;
                }
            }
            else
            {
                // Aligns BStart down to the write page that holds the pointer, as in the paged
                // read.
                while (Adr >= BStart + PageSize)
                    BStart = BStart + PageSize;

                while (BLen > 0)
                {
                    // Example with 16-byte write pages: pointer 30 with 5 bytes gives a 2-byte
                    // piece up to 32, then 3 bytes starting at 32.
                    if ((Adr + BLen) > (BStart + PageSize))
                        BCount = (BStart + PageSize) - Adr;
                    else
                        BCount = BLen;

                    // A lone byte at a page end uses the single-write header, with the data byte
                    // placed at the returned index.
                    if (BCount == 1)
                    {
                        Byte DataIndex = SetEEP_CtrlArray(true, EEPROM, SlaveAddr, Adr, 1, ref Buffer);
                        Buffer[DataIndex] = bArray[BOffset];
                        EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 7, ref m_IError);
                        EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
                        if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                        {
                            SetDeviceDisabled(DevNum);
                            DeviceError(DevNum, m_IError);
                            Timer1.Enabled = true;
                            return;
                        }
                        if ((Buffer[1] & 0x40) == 0x40)
                            m_IError |= IError.Err_I2CBus;

                        if ((Buffer[1] & 0x02) == 0x02)
                            m_IError |= IError.Err_AI2CNotAck;

                        if ((Buffer[1] & 0x01) == 0x01)
                            m_IError |= IError.Err_DI2CNotAck;

                        if (m_IError != 0)
                            break;
                    }
                    else
                    {
                        // Header on pipe 2, then BCount bytes of bArray from BOffset on pipe 4,
                        // then the status from pipe 1.
                        SetEEP_CtrlArray(true, EEPROM, SlaveAddr, Adr, BCount, ref Buffer);
                        EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 6, ref m_IError);
                        EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 4, bArray, BOffset, BCount, ref m_IError);
                        EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 2, ref m_IError);
                        if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                        {
                            SetDeviceDisabled(DevNum);
                            DeviceError(DevNum, m_IError);
                            Timer1.Enabled = true;
                            return;
                        }

                        if ((Buffer[1] & 0x40) == 0x40)
                            m_IError |= IError.Err_I2CBus;

                        if ((Buffer[1] & 0x02) == 0x02)
                            m_IError |= IError.Err_AI2CNotAck;

                        if ((Buffer[1] & 0x01) == 0x01)
                            m_IError |= IError.Err_DI2CNotAck;

                        if (m_IError != 0)
                            break;
                    }
                    // All four counters advance together, so the next pass starts right after the
                    // bytes just written.
                    BStart = BStart + PageSize;
                    Adr = Adr + BCount;
                    BLen = BLen - BCount;
                    BOffset = BOffset + BCount;
                }
            }
            if (m_IError != 0)
                DeviceError(DevNum, m_IError);
            Timer1.Enabled = true;
        }

        /// <summary><para>Konfiguriert die Portdatenrichtung</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PortName">0 = A, 1 = B, 2 = C</param>
        ///<param name="Pins">High: Pin als Ausgang</param>
        ///<example><code>USB1.SetPortDir(15, 1, 0x0F)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetPortDir(Byte DevNum, Byte PortName, Byte Pins)
        {
            // Updates one direction register in the host copy, then sends all six registers on
            // pipe 2.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // This switch only checks that the mode frees the named port. A PortName other than
            // the three Ports values matches no case here or below, changes no register, and still
            // sends the current registers.
            switch (PortName)
            {
                case Ports.PortA:
                    if (Device[DevNum].MethodesFree.PortA_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortB:
                    if (Device[DevNum].MethodesFree.PortB_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortC:
                    if (Device[DevNum].MethodesFree.PortC_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
            }

            switch (PortName)
            {
                case Ports.PortA:
                    Device[DevNum].ZRegs.ZRegDirA = Pins;
                    break;
                case Ports.PortB:
                    Device[DevNum].ZRegs.ZRegDirB = Pins;
                    break;
                case Ports.PortC:
                    // In IMode_5 only the low six bits of port C come from the caller; bit 6 is
                    // cleared and bit 7 forced to 1. Pins 0xFF becomes 0x3F + 0x80 = 0xBF, and
                    // 0x00 becomes 0x80.
                    if (Device[DevNum].MC_Mode == MC_Modi.IMode_5)
                        Device[DevNum].ZRegs.ZRegDirC = (byte)((Pins & 0x3F) + 0x80);
                    else
                        Device[DevNum].ZRegs.ZRegDirC = Pins;
                    break;
            }

            // All six shadow registers are sent every time, directions first, so changing one port
            // rewrites the other two with their last known values.
            Buffer[0] = Port;
            Buffer[1] = SetPorts;
            Buffer[2] = Device[DevNum].ZRegs.ZRegDirA;
            Buffer[3] = Device[DevNum].ZRegs.ZRegDirB;
            Buffer[4] = Device[DevNum].ZRegs.ZRegDirC;
            Buffer[5] = Device[DevNum].ZRegs.ZRegOutA;
            Buffer[6] = Device[DevNum].ZRegs.ZRegOutB;
            Buffer[7] = Device[DevNum].ZRegs.ZRegOutC;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 8, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Schreiben eines Byte in ein Port-Register</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PortName">0 = A, 1 = B, 2 = C</param>
        ///<param name="PortValue">Zu setzender Portwert</param>
        ///<example><code>USB1.SetPort(3, 1, 0x0F)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetPort(Byte DevNum, Byte PortName, Byte PortValue)
        {
            // Replaces a whole output register in the host copy, then sends all six registers.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            switch (PortName)
            {
                case Ports.PortA:
                    if (Device[DevNum].MethodesFree.PortA_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortB:
                    if (Device[DevNum].MethodesFree.PortB_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortC:
                    if (Device[DevNum].MethodesFree.PortC_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
            }

            switch (PortName)
            {
                case Ports.PortA:
                    Device[DevNum].ZRegs.ZRegOutA = PortValue;
                    break;
                case Ports.PortB:
                    Device[DevNum].ZRegs.ZRegOutB = PortValue;
                    break;
                case Ports.PortC:
                    // IMode_5 keeps only bits 0..5 of port C, so 0xFF is stored and sent as 0x3F.
                    if (Device[DevNum].MC_Mode == MC_Modi.IMode_5)
                        Device[DevNum].ZRegs.ZRegOutC = (byte)(PortValue & 0x3F);
                    else
                        Device[DevNum].ZRegs.ZRegOutC = PortValue;
                    break;
            }

            Buffer[0] = Port;
            Buffer[1] = SetPorts;
            Buffer[2] = Device[DevNum].ZRegs.ZRegDirA;
            Buffer[3] = Device[DevNum].ZRegs.ZRegDirB;
            Buffer[4] = Device[DevNum].ZRegs.ZRegDirC;
            Buffer[5] = Device[DevNum].ZRegs.ZRegOutA;
            Buffer[6] = Device[DevNum].ZRegs.ZRegOutB;
            Buffer[7] = Device[DevNum].ZRegs.ZRegOutC;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 8, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                DeviceError(DevNum, m_IError);
                SetDeviceDisabled(DevNum);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Lesen eines Ports</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PortName">0 = A, 1 = B, 2 = C</param>
        ///<example><code>USB1.ReadPort(0, 1)</code></example>
        ///<returns>Byte</returns>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte ReadPort(Byte DevNum, Byte PortName)
        {
            // Reads all three ports in one exchange and returns the byte for the requested port.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            switch (PortName)
            {
                case Ports.PortA:
                    if (Device[DevNum].MethodesFree.PortA_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return 0;
                    }
                    break;
                case Ports.PortB:
                    if (Device[DevNum].MethodesFree.PortB_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return 0;
                    }
                    break;
                case Ports.PortC:
                    if (Device[DevNum].MethodesFree.PortC_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return 0;
                    }
                    break;
            }

            // Sends an eight-byte request whose bytes 2..7 are 0, then reads three bytes, one per
            // port in the order A, B, C, from pipe 1.
            Buffer[0] = Port;
            Buffer[1] = ReadPorts;

            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 8, ref m_IError);
            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 3, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }
            Timer1.Enabled = true;
            // An unknown PortName passed the mode check, because that check matches no case
            // either; it skips every case here and returns 0.
            switch (PortName)
            {
                case Ports.PortA:
                    return Buffer[0];
                case Ports.PortB:
                    return Buffer[1];
                case Ports.PortC:
                    return Buffer[2];
            }
            Timer1.Enabled = true;
            return 0;
        }

        /// <summary><para>Setzt einen Pin auf einem der drei Ports (kein Status wird rückgeschrieben)</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PortName">0 = A, 1 = B, 2 = C</param>
        ///<param name="Pin">Bitmaske des Pins (0x01, 0x02 .. 0x80)</param>
        ///<example><code>USB1.SetPortPin(0, 1, 4)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetPortPin(Byte DevNum, Byte PortName, Byte Pin)
        {
            // Sets one bit in the host copy of an output register and then sends all six
            // registers.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            switch (PortName)
            {
                case Ports.PortA:
                    if (Device[DevNum].MethodesFree.PortA_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortB:
                    if (Device[DevNum].MethodesFree.PortB_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortC:
                    if (Device[DevNum].MethodesFree.PortC_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
            }

            // Only the eight single-bit masks pass. A combined mask such as 0x03 fails with
            // Err_PinNumber.
            switch (Pin)
            {
                case Pins.Pin0:
                    break;
                case Pins.Pin1:
                    break;
                case Pins.Pin2:
                    break;
                case Pins.Pin3:
                    break;
                case Pins.Pin4:
                    break;
                case Pins.Pin5:
                    break;
                case Pins.Pin6:
                    break;
                case Pins.Pin7:
                    break;
                default:
                    m_IError |= IError.Err_PinNumber;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            // The pin is OR-ed into the shadow output value, so the other pins keep their levels.
            // In IMode_5, port C is masked to 0x3F afterwards, so Pin6 and Pin7 have no effect
            // there.
            switch (PortName)
            {
                case Ports.PortA:
                    Device[DevNum].ZRegs.ZRegOutA = (byte)(Device[DevNum].ZRegs.ZRegOutA | Pin);
                    break;
                case Ports.PortB:
                    Device[DevNum].ZRegs.ZRegOutB = (byte)(Device[DevNum].ZRegs.ZRegOutB | Pin);
                    break;
                case Ports.PortC:
                    Device[DevNum].ZRegs.ZRegOutC = (byte)(Device[DevNum].ZRegs.ZRegOutC | Pin);
                    if (Device[DevNum].MC_Mode == MC_Modi.IMode_5)
                        Device[DevNum].ZRegs.ZRegOutC = (byte)(Device[DevNum].ZRegs.ZRegOutC & 0x3F);
                    break;
            }

            Buffer[0] = Port;
            Buffer[1] = SetPorts;
            Buffer[2] = Device[DevNum].ZRegs.ZRegDirA;
            Buffer[3] = Device[DevNum].ZRegs.ZRegDirB;
            Buffer[4] = Device[DevNum].ZRegs.ZRegDirC;
            Buffer[5] = Device[DevNum].ZRegs.ZRegOutA;
            Buffer[6] = Device[DevNum].ZRegs.ZRegOutB;
            Buffer[7] = Device[DevNum].ZRegs.ZRegOutC;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 8, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Löscht einen Pin auf einem der drei Ports (kein Status wird rückgeschrieben)</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PortName">0 = A, 1 = B, 2 = C</param>
        ///<param name="Pin">Bitmaske des Pins (0x01, 0x02 .. 0x80)</param>
        ///<example><code>USB1.ClearPortPin(0, 1, 4)</code></example>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void ClearPortPin(Byte DevNum, Byte PortName, Byte Pin)
        {
            // Clears one bit in the host copy of an output register and then sends all six
            // registers.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            switch (PortName)
            {
                case Ports.PortA:
                    if (Device[DevNum].MethodesFree.PortA_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortB:
                    if (Device[DevNum].MethodesFree.PortB_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
                case Ports.PortC:
                    if (Device[DevNum].MethodesFree.PortC_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return;
                    }
                    break;
            }

            switch (Pin)
            {
                case Pins.Pin0:
                    break;
                case Pins.Pin1:
                    break;
                case Pins.Pin2:
                    break;
                case Pins.Pin3:
                    break;
                case Pins.Pin4:
                    break;
                case Pins.Pin5:
                    break;
                case Pins.Pin6:
                    break;
                case Pins.Pin7:
                    break;
                default:
                    m_IError |= IError.Err_PinNumber;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return;
            }

            // 255 - Pin is the inverse mask for a single bit: Pin 0x04 gives 0xFB, which clears
            // only bit 2. Port C needs no IMode_5 mask here, because clearing a bit cannot set
            // bits 6 or 7.
            switch (PortName)
            {
                case Ports.PortA:
                    Device[DevNum].ZRegs.ZRegOutA = (byte)(Device[DevNum].ZRegs.ZRegOutA & (255 - Pin));
                    break;
                case Ports.PortB:
                    Device[DevNum].ZRegs.ZRegOutB = (byte)(Device[DevNum].ZRegs.ZRegOutB & (255 - Pin));
                    break;
                case Ports.PortC:
                    Device[DevNum].ZRegs.ZRegOutC = (byte)(Device[DevNum].ZRegs.ZRegOutC & (255 - Pin));
                    break;
            }

            Buffer[0] = Port;
            Buffer[1] = SetPorts;
            Buffer[2] = Device[DevNum].ZRegs.ZRegDirA;
            Buffer[3] = Device[DevNum].ZRegs.ZRegDirB;
            Buffer[4] = Device[DevNum].ZRegs.ZRegDirC;
            Buffer[5] = Device[DevNum].ZRegs.ZRegOutA;
            Buffer[6] = Device[DevNum].ZRegs.ZRegOutB;
            Buffer[7] = Device[DevNum].ZRegs.ZRegOutC;
            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 8, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
            }
            Timer1.Enabled = true;
        }

        /// <summary><para>Lesen der Daten am angegebenen Pin  (Port-Register muss als Eingabe konfiguriert sein)</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="PortName">0 = A, 1 = B, 2 = C</param>
        ///<param name="Pin">Bitmaske des Pins (0x01, 0x02 .. 0x80)</param>
        ///<returns>Werte: 0 = L/LOW | 1 = H/HIGH</returns>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public Byte ReadPortPin(Byte DevNum, Byte PortName, Byte Pin)
        {
            Byte[] Buffer = new Byte[10];
            // Starts at 1 and drops to 0 only when the selected pin reads low, so the result is
            // always 0 or 1. Every failure path also returns 0.
            Byte AktRes = 1;
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            switch (PortName)
            {
                case Ports.PortA:
                    if (Device[DevNum].MethodesFree.PortA_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return 0;
                    }
                    break;
                case Ports.PortB:
                    if (Device[DevNum].MethodesFree.PortB_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        Timer1.Enabled = true;
                        DeviceError(DevNum, m_IError);
                        return 0;
                    }
                    break;
                case Ports.PortC:
                    if (Device[DevNum].MethodesFree.PortC_Free == false)
                    {
                        m_IError |= IError.Err_McMode;
                        DeviceError(DevNum, m_IError);
                        Timer1.Enabled = true;
                        return 0;
                    }
                    break;
            }

            switch (Pin)
            {
                case Pins.Pin0:
                    break;
                case Pins.Pin1:
                    break;
                case Pins.Pin2:
                    break;
                case Pins.Pin3:
                    break;
                case Pins.Pin4:
                    break;
                case Pins.Pin5:
                    break;
                case Pins.Pin6:
                    break;
                case Pins.Pin7:
                    break;
                default:
                    m_IError |= IError.Err_PinNumber;
                    DeviceError(DevNum, m_IError);
                    Timer1.Enabled = true;
                    return 0;
            }

            // The same eight-byte port request as ReadPort, answered by three bytes on pipe 1.
            Buffer[0] = Port;
            Buffer[1] = ReadPorts;

            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 8, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                SetDeviceDisabled(DevNum);

            EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 1, ref Buffer, 0, 3, ref m_IError);
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return 0;
            }

            // Picks the reply byte for the port and tests the single pin bit in it.
            switch (PortName)
            {
                case Ports.PortA:
                    if ((Buffer[0] & Pin) == 0)
                        AktRes = 0;
                    break;
                case Ports.PortB:
                    if ((Buffer[1] & Pin) == 0)
                        AktRes = 0;
                    break;
                case Ports.PortC:
                    if ((Buffer[2] & Pin) == 0)
                        AktRes = 0;
                    break;
            }
            Timer1.Enabled = true;
            return AktRes;
        }

        ///<summary>Refresh-Zeit für die Interrupt-Hintergrundbehandlung (50..10000 ms, sonst 100 ms)</summary>
        [CLSCompliant(true)]
        public int IntRefreshTime
        {
            get { return m_IntRefreshTime; }
            set
            {
                // Values outside 50..10000 fall back to 100 ms, not to the constructor's 500 ms.
                // For example, 20 and 20000 both become 100, while 50 and 10000 are kept.
                if ((value < 50) || (value > 10000))
                    m_IntRefreshTime = 100;
                else
                    m_IntRefreshTime = value;

                // The new interval is applied to the timer at once, whether or not it is currently
                // enabled.
                Timer1.Interval = m_IntRefreshTime;
            }
        }

        /// <summary><para>Aktiviert die Behandlung der Interrupteingänge hardwaremäßig</para></summary>
        ///<param name="DevNum">Device number of the USB-Device (0..31)</param>
        ///<param name="IntNum">Interruptnr. (0..1= EX0 und EX1)</param>
        ///<param name="State">Ein = True/ Aus = False</param>
        ///<example><code>USB1.SetInterrupt(16, 1, true)</code></example>
        ///<remarks>Achtung: nach Aktivierung eine Ereignisroutine mit USB1.InterruptEX.. += new clsAN21XX.interrupt(MyClass.MethActivate) belegen</remarks>
        [CLSCompliant(true)]
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetInterrupt(Byte DevNum, Byte IntNum, bool State)
        {
            // Sends a three-byte MC command that switches one interrupt input on or off and marks
            // the slot for polling.
            Byte[] Buffer = new Byte[10];
            Timer1.Enabled = false;
            m_IError = 0;
            if (DevNum > 0x1F)
            {
                m_IError |= IError.Err_DeviceNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            if ((Device[DevNum].Enabled == false))
            {
                m_IError |= IError.Err_IsDisabled;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Interrupt inputs need port C to be free, which SetMethodesFree grants in IMode_2,
            // IMode_4, IMode_5 and SimpleMode.
            if (Device[DevNum].MethodesFree.PortC_Free == false)
            {
                m_IError |= IError.Err_McMode;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // Only EX0 and EX1 exist; any number above EX1 fails with Err_InterruptNumber.
            if (IntNum > Interrupt.EX1)
            {
                m_IError |= IError.Err_InterruptNumber;
                DeviceError(DevNum, m_IError);
                Timer1.Enabled = true;
                return;
            }

            // In the third byte, bit 1 selects EX1 and bit 0 switches the input on. So EX1 on
            // gives 0x03, EX1 off 0x02, EX0 on 0x01 and EX0 off 0x00.
            Buffer[0] = MC;
            Buffer[1] = SetInt;
            if (IntNum == Interrupt.EX1)
                Buffer[2] = 0x02;

            if (State == true)
                Buffer[2] = (byte)(Buffer[2] | 0x01);

            EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 2, Buffer, 0, 3, ref m_IError);
            if (IntNum == Interrupt.EX0)
                Device[DevNum].ExtInterrupt0 = true;
            else
                Device[DevNum].ExtInterrupt1 = true;
            if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
            {
                SetDeviceDisabled(DevNum);
                DeviceError(DevNum, m_IError);
            }
            Timer1.Enabled = true;
        }

        //Hilfsmethoden
        [MethodImpl(MethodImplOptions.Synchronized)]
        private void OnTimedEvent(object source, ElapsedEventArgs e)
        {
            // Polls every enabled device that has an interrupt input switched on and raises
            // InterruptEX0 or InterruptEX1 for bits 0 and 1 of the reply. It runs on a thread-pool
            // thread of System.Timers.Timer, so handlers run off the caller's thread. Like every
            // public method it holds the object's lock, so a poll and a call never run at once.
            Byte[] Buffer = new Byte[10];
            // Subscribers are sampled once per tick. With neither event attached, the tick returns
            // before the timer or any device is touched.
            Boolean EX0Subscribed = false;
            Boolean EX1Subscribed = false;

            if (InterruptEX0 != null)
                EX0Subscribed = true;

            if (InterruptEX1 != null)
                EX1Subscribed = true;

            if ((EX0Subscribed == false) && (EX1Subscribed == false))
                return;

            // The timer is stopped for the whole sweep and restarted at the end, so no further
            // tick is queued while the slots are being queried.
            Timer1.Enabled = false;

            // Scans all 32 slots. A slot is queried when it is enabled and either of its interrupt
            // flags is on, no matter which event has subscribers.
            for (Byte I = 0; I < 32; I++)
            {
                if (Device[I].Enabled == true)
                    if ((Device[I].ExtInterrupt0 == true) || (Device[I].ExtInterrupt1 == true))
                    {
                        // The request is [MC, GetInt] padded to eight bytes. Bytes 2..7 stay 0,
                        // because only Buffer[0] is overwritten by the replies. The poll shares
                        // m_IError with the public calls and does not clear it first, so a value
                        // read through I_Error after a tick can include bits the poll added.
                        Buffer[0] = MC;
                        Buffer[1] = GetInt;
                        EZUSB.iBulk_Write(Device[I].DeviceHandle, 2, Buffer, 0, 8, ref m_IError);
                        EZUSB.iBulk_Read(Device[I].DeviceHandle, 1, ref Buffer[0], ref m_IError);
                        if ((m_IError & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
                        {
                            // A transfer failure inside the poll is reported with its own code,
                            // 0x10000, in place of the accumulated bits. Because this runs on the
                            // timer thread, an exception thrown here when ThrowException is set
                            // does not reach the code that called the library.
                            m_IError = IError.Err_InterruptHandling;
                            SetDeviceDisabled(I);
                            DeviceError(I, m_IError);
                        }
                        else
                        {
                            // Each event is invoked only when the device reports the bit and the
                            // event has a subscriber.
                            if (((Buffer[0] & 1) == 1) && EX0Subscribed)
                                InterruptEX0(I);

                            // The two bits are tested independently, so one reply can raise EX0
                            // and then EX1 for the same slot. Handlers run while this object's
                            // lock is held, so a slow handler delays every public call. A handler
                            // that calls a public method on the same object re-enters the lock,
                            // and that method switches Timer1 back on before the sweep has
                            // finished.
                            if (((Buffer[0] & 2) == 2) && EX1Subscribed)
                                InterruptEX1(I);
                        }
                    }
            }
            Timer1.Enabled = true;
        }

        /// <summary>
        /// Maps a mode to permission flags and resets the per-slot state tied to the firmware: the
        /// shadow port registers and the interrupt flags. Device is passed by ref, so the writes
        /// land in the array element itself.
        /// </summary>
        void SetMethodesFree(Byte Mode, Byte DevNum, ref _Device Device)
        {
            // Summary of the cases: CommonMode frees only the raw calls; IMode_1 and IMode_3 free
            // the parallel bus and I2C; IMode_2, IMode_4 and IMode_5 add port C; SimpleMode frees
            // I2C and all three ports but not the parallel bus.
            switch (Mode)
            {
                case MC_Modi.CommonMode:
                    Device.MethodesFree.Common_Free = true;
                    Device.MethodesFree.PB_Free = false;
                    Device.MethodesFree.I2C_Free = false;
                    Device.MethodesFree.PortA_Free = false;
                    Device.MethodesFree.PortB_Free = false;
                    Device.MethodesFree.PortC_Free = false;
                    break;
                case MC_Modi.IMode_1:
                    Device.MethodesFree.Common_Free = false;
                    Device.MethodesFree.PB_Free = true;
                    Device.MethodesFree.I2C_Free = true;
                    Device.MethodesFree.PortA_Free = false;
                    Device.MethodesFree.PortB_Free = false;
                    Device.MethodesFree.PortC_Free = false;
                    break;
                case MC_Modi.IMode_2:
                    Device.MethodesFree.Common_Free = false;
                    Device.MethodesFree.PB_Free = true;
                    Device.MethodesFree.I2C_Free = true;
                    Device.MethodesFree.PortA_Free = false;
                    Device.MethodesFree.PortB_Free = false;
                    Device.MethodesFree.PortC_Free = true;
                    break;
                case MC_Modi.IMode_3:
                    Device.MethodesFree.Common_Free = false;
                    Device.MethodesFree.PB_Free = true;
                    Device.MethodesFree.I2C_Free = true;
                    Device.MethodesFree.PortA_Free = false;
                    Device.MethodesFree.PortB_Free = false;
                    Device.MethodesFree.PortC_Free = false;
                    break;
                case MC_Modi.IMode_4:
                    Device.MethodesFree.Common_Free = false;
                    Device.MethodesFree.PB_Free = true;
                    Device.MethodesFree.I2C_Free = true;
                    Device.MethodesFree.PortA_Free = false;
                    Device.MethodesFree.PortB_Free = false;
                    Device.MethodesFree.PortC_Free = true;
                    break;
                case MC_Modi.IMode_5:
                    Device.MethodesFree.Common_Free = false;
                    Device.MethodesFree.PB_Free = true;
                    Device.MethodesFree.I2C_Free = true;
                    Device.MethodesFree.PortA_Free = false;
                    Device.MethodesFree.PortB_Free = false;
                    Device.MethodesFree.PortC_Free = true;
                    break;
                case MC_Modi.SimpleMode:
                    Device.MethodesFree.Common_Free = false;
                    Device.MethodesFree.PB_Free = false;
                    Device.MethodesFree.I2C_Free = true;
                    Device.MethodesFree.PortA_Free = true;
                    Device.MethodesFree.PortB_Free = true;
                    Device.MethodesFree.PortC_Free = true;
                    break;
            }
            // Registers start at zero, so the first port command after an enable sends every pin
            // as an input, with all outputs low.
            Device.ZRegs.ZRegOutA = 0;
            Device.ZRegs.ZRegOutB = 0;
            Device.ZRegs.ZRegOutC = 0;
            Device.ZRegs.ZRegDirA = 0;
            Device.ZRegs.ZRegDirB = 0;
            Device.ZRegs.ZRegDirC = 0;
            Device.ExtInterrupt0 = false;
            Device.ExtInterrupt1 = false;
        }

        /// <summary>
        /// Writes a 24-bit count little-endian into Buffer[Index..Index+2]. Example: 70000 gives a
        /// high byte of 70000 / 65536 = 1, a middle byte of (70000 - 65536) / 256 = 17 and a low
        /// byte of 70000 % 256 = 112, and 1·65536 + 17·256 + 112 = 70000. The callers cap counts at
        /// 16777215, the largest value three bytes hold.
        /// </summary>
        void SplitByteCount(Byte Index, int ByteCount, ref Byte[] Buffer)
        {
            Buffer[Index + 2] = (Byte)(ByteCount / 65536);
            Buffer[Index + 1] = (Byte)((ByteCount - (65536 * Buffer[Index + 2])) / 256);
            Buffer[Index] = (Byte)(ByteCount % 256);
        }

        /// <summary>
        /// Builds the EEPROM command header and returns the index of the count's low byte, which
        /// single-byte writes then overwrite with the data byte. Example: EEPType.C64 reading 32
        /// bytes from 0x1234 gives [EEP2B, ReadBlock, slave|1, 0x34, 0x12, 32, 0] and returns 5.
        /// </summary>
        Byte SetEEP_CtrlArray(Boolean Write, Byte DevType, Byte SlaveAddr, int EEPPointer, int ByteCnt, ref Byte[] Buffer)
        {
            Byte Index = 0;
            // Types 0..6 use one pointer byte and get the EEP1B bus code, types 7..9 use two
            // and get EEP2B. Types 7..9 send the pointer's high byte as a separate address byte,
            // while 3..6 fold it into the slave address.
            if (DevType < EEPType.C64)
                Buffer[0] = EEP1B;
            else
                Buffer[0] = EEP2B;

            if (Write == true)
                if (ByteCnt == 1)
                    Buffer[1] = WriteByte;
                else
                    Buffer[1] = WriteBlock;
            else
                if (ByteCnt == 1)
                    Buffer[1] = ReadByte;
                else
                    Buffer[1] = ReadBlock;

            Buffer[2] = (Byte)(SlaveAddr | 0x01);
            Index = 4;
            // The pointer's low byte always sits at index 3. The three smallest types hold at most
            // 256 bytes, so for them this byte is the whole pointer.
            Buffer[3] = (byte)(EEPPointer % 256);
            switch (DevType)
            {
                case EEPType.C00:
                case EEPType.C01:
                case EEPType.C02:
                    break;
                case EEPType.C04:
                case EEPType.C08:
                    // Folds the high pointer bits into the slave address above the R/W bit,
                    // clearing 1, 2 or 3 bits for types 3..4, 5 and 6. Example: type 5 with pointer
                    // 0x2A0 and SlaveAddr 0xA0 gives (0xA1 & 0xF9) + 2*2 = 0xA5, with low address
                    // byte 0xA0.
                    Buffer[2] = (byte)((Buffer[2] & 0xFD) + (2 * (EEPPointer / 256)));
                    break;
                case EEPType.C16:
                    Buffer[2] = (byte)((Buffer[2] & 0xF9) + (2 * (EEPPointer / 256)));
                    break;
                case EEPType.C32:
                    // Example for EEPType.C32: pointer 0x7FF with SlaveAddr 0xA0 gives (0xA1 &
                    // 0xF1) + 2·7 = 0xA1 + 0x0E = 0xAF, with 0xFF as the low address byte.
                    Buffer[2] = (byte)((Buffer[2] & 0xF1) + (2 * (EEPPointer / 256)));
                    break;
                default:
                    Buffer[4] = (byte)(EEPPointer / 256);
                    Index = 5;
                    break;
            }
            // The count goes low byte first into the two bytes after the address. For example, 300
            // bytes give 44 and 1.
            Buffer[Index] = (byte)(ByteCnt % 256);
            Buffer[Index + 1] = (byte)(ByteCnt / 256);
            return Index;
        }

        /// <summary>
        /// Page sizes differ by direction. Writes use 0 for type 0, 16 for types 1..5, 32 for types
        /// 6..7 and 64 for types 8..9. Reads use 0 for types 0..2 and 7..9 (a single transfer) and
        /// 256 for types 3..6. Types above 9 leave EEPSize unchanged, so callers check EEPROM &gt;
        /// 9 first.
        /// </summary>
        void GetEEP_Sizes(Byte DevType, Boolean DirWrite, ref int EEPSize, ref int PageSize)
        {
            // The tests run in order and each one overrides the last. EEPType.C128 first gets 32
            // and then 64, because it is above EEPType.C64; EEPType.C00 ends at 0 after passing
            // through 16.
            if (DirWrite)
            {
                PageSize = 32;
                if (DevType > EEPType.C64) PageSize = 64;
                if (DevType < EEPType.C32) PageSize = 16;
                if (DevType < EEPType.C01) PageSize = 0;
            }
            else
            {
                PageSize = 0;
                if (DevType < EEPType.C64) PageSize = 256;
                if (DevType < EEPType.C04) PageSize = 0;
            }

            // EEPType.C00 holds 16 bytes. From EEPType.C01 (128) each type doubles, up to
            // EEPType.C256 (32768). EEPType.C08, for example, gives 1024, so its valid pointers
            // are 0..1023.
            switch (DevType)
            {
                case EEPType.C00:
                    EEPSize = 16;
                    break;
                case EEPType.C01:
                    EEPSize = 128;
                    break;
                case EEPType.C02:
                    EEPSize = 256;
                    break;
                case EEPType.C04:
                    EEPSize = 512;
                    break;
                case EEPType.C08:
                    EEPSize = 1024;
                    break;
                case EEPType.C16:
                    EEPSize = 2048;
                    break;
                case EEPType.C32:
                    EEPSize = 4096;
                    break;
                case EEPType.C64:
                    EEPSize = 8192;
                    break;
                case EEPType.C128:
                    EEPSize = 16384;
                    break;
                case EEPType.C256:
                    EEPSize = 32768;
                    break;
            }
        }

        /// <summary>
        /// Turns an error value into a DeviceException only when ThrowException is set. Otherwise
        /// it returns at once, and the caller's bits stay in m_IError for I_Error.
        /// </summary>
        void DeviceError(Byte DevNum, int ErrorNumber)
        {
            if (m_ThrowException == true)
            {
                String strMsg = "";
                Exception newEx = new Exception();
                // The message is chosen by exact match on the whole value. A value that combines
                // several bits, such as an address and a data acknowledge failure together,
                // matches no case, and the exception then carries an empty message.
                switch (ErrorNumber)
                {
                    case IError.Err_DeviceHandle:
                        strMsg = "Das Öffnen des Treibers ist fehlgeschlagen ! / konstant = 0x0001";
                        break;
                    case IError.Err_DeviceNumber:
                        strMsg = "Es wurde eine unzulässige Device-Nummer übergeben ! (zulässig 0 .. 31)";
                        break;
                    case IError.Err_DriverName:
                        strMsg = "Unzulässiger Treibername ! - Alle Devices müssen über den selben Treiber angesprochen werden (z.B.: 'EZUSB') / konstant = 0x0004";
                        break;
                    case IError.Err_IsDisabled:
                        strMsg = "Aufgerufene Methode bei inaktivem Controller unzulässig ! / konstant = 0x0008";
                        break;
                    case IError.Err_DeviceIOCtl:
                        strMsg = "API-Routine 'DeviceIoControl' ist fehlgeschlagen ! / konstant = 0x0010";
                        break;
                    case IError.Err_AI2CNotAck:
                        strMsg = "Der I2C-Slave mit der angegebenen Adresse hat kein Acknoledge gesendet ! / konstant = 0x0020";
                        break;
                    case IError.Err_DI2CNotAck:
                        strMsg = "Beim Datentransfer wurde vom Slave kein Acknoledge gesendet ! / konstant = 0x0040";
                        break;
                    case IError.Err_I2CBus:
                        strMsg = "Fehler auf dem I2C-Bus aufgetreten ! / konstant = 0x0080";
                        break;
                    case IError.Err_Array:
                        strMsg = "Array hat unzulässige Dimension ! (z.B. kleiner 2 Elemente) / konstant = 0x0100";
                        break;
                    case IError.Err_McMode:
                        strMsg = "Die aufgerufene Methode ist im gewählten Controllermodus nicht verfügbar ! / konstant = 0x0200";
                        break;
                    case IError.Err_Pointer:
                        strMsg = "Übergebene RAM- oder EEP-Adresse ist unzulässig ! / konstant = 0x0400";
                        break;
                    case IError.Err_DownLoadFile:
                        strMsg = "Übergebener Pfad oder Datei existiert nicht / hat falsches Format / lässt sich nicht öffnen / konstant = 0x0800";
                        break;
                    case IError.Err_EEPType:
                        strMsg = "Übergebener Parameter fr EEP_Type ist unzulässig ! (Konstanten siehe Klasse EEPType) / konstant = 0x2000";
                        break;
                    case IError.Err_ClockDelay:
                        strMsg = "Parameter für 'ClockDelay' ist grösser 7 ! / konstant = 0x4000";
                        break;
                    case IError.Err_InterruptNumber:
                        strMsg = "Interruptnummer ist unzulässig / konstant = 0x8000";
                        break;
                    case IError.Err_InterruptHandling:
                        strMsg = "Fehler bei Interrupt-Routine / konstant = 0x10000";
                        break;
                }

                // DeviceException carries the device number, the raw error value and the message.
                // The empty Exception passed as the first argument has no message or stack. The
                // throw skips the caller's own Timer1.Enabled = true, so the timer is turned back
                // on here.
                Timer1.Enabled = true;
                throw new DeviceException(newEx, DevNum, ErrorNumber, strMsg);
            }
        }
        /// <summary>
        /// Handler signature for InterruptEX0 and InterruptEX1. The poll passes the number of the
        /// slot whose input reported the bit.
        /// </summary>
        public delegate void interrupt(Byte DevNumber);

    }// of class clsAN21XX		
}// of namespace USB
