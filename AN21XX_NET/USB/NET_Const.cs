/*
 * Groups the named constants as public const fields in plain classes, with no methods and no
 * shared state. Ports and the multiconfiguration modes are plain sequential values, while pins and
 * errors are single-bit masks that can be combined with OR.
 */
using System;

namespace USB
{
    // Constants for Port Access
    public class Ports
    {
        public const byte PortA = 0;
        public const byte PortB = 1;
        public const byte PortC = 2;
    }

    // Constants for Pin Acess
    public class Pins
    {
        /// <summary>
        /// Each pin constant is a single bit, Pin n equals 1 &lt;&lt; n, so Pin0 | Pin3 gives 0x09
        /// to select two pins in one byte.
        /// </summary>
        public const byte Pin0 = 0x01;
        public const byte Pin1 = 0x02;
        public const byte Pin2 = 0x04;
        public const byte Pin3 = 0x08;
        public const byte Pin4 = 0x10;
        public const byte Pin5 = 0x20;
        public const byte Pin6 = 0x40;
        public const byte Pin7 = 0x80;
    }

    // Constants for Multiconfiguration Modi
    public class MC_Modi
    {
        /// <summary>
        /// These are sequential values from 0 to 6 rather than flags, so they cannot be ORed
        /// together to mean several modes.
        /// </summary>
        public const byte CommonMode = 0;
        public const byte IMode_1 = 1;
        public const byte IMode_2 = 2;
        public const byte IMode_3 = 3;
        public const byte IMode_4 = 4;
        public const byte IMode_5 = 5;
        public const byte SimpleMode = 6;
    }

    // Constants for Error Handling
    public class IError
    {
        /// <summary>
        /// Err_No is zero, so any nonzero result means at least one error. Err_DeviceHandle through
        /// Err_InterruptHandling are single bits, so test each with AND, not equality.
        /// </summary>
        public const int Err_No = 0x00;
        /// <summary>
        /// A result of 0x21 carries both Err_DeviceHandle (0x01) and Err_AI2CNotAck (0x20).
        /// </summary>
        public const int Err_DeviceHandle = 0x01;
        public const int Err_DeviceNumber = 0x02;
        public const int Err_DriverName = 0x04;
        public const int Err_IsDisabled = 0x08;
        public const int Err_DeviceIOCtl = 0x10;
        public const int Err_AI2CNotAck = 0x20;
        public const int Err_DI2CNotAck = 0x40;
        public const int Err_I2CBus = 0x80;
        public const int Err_Array = 0x100;
        public const int Err_McMode = 0x200;
        public const int Err_Pointer = 0x400;
        public const int Err_DownLoadFile = 0x0800;
        public const int Err_PinNumber = 0x1000;
        public const int Err_EEPType = 0x2000;
        public const int Err_ClockDelay = 0x4000;
        public const int Err_InterruptNumber = 0x8000;
        public const int Err_InterruptHandling = 0x10000;
    }

    // Constants for EEPROM - Type
    public class EEPType
    {
        public const byte C00 = 0;
        public const byte C01 = 1;
        public const byte C02 = 2;
        /// <summary>
        /// The codes run consecutively from 0 to 9 and do not follow the digits in the names, so
        /// C04 is 3, not 4.
        /// </summary>
        public const byte C04 = 3;
        public const byte C08 = 4;
        public const byte C16 = 5;
        public const byte C32 = 6;
        public const byte C64 = 7;
        public const byte C128 = 8;
        public const byte C256 = 9;      
    }

    public class Interrupt
    {
        public const byte EX0 = 0;
        public const byte EX1 = 1;

        /// <summary>
        /// These are only named aliases for true and false.
        /// </summary>
        public const bool IntEnabled = true;
        public const bool IntDisabled = false;

    }

}
