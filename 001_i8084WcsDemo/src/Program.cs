/*
 * Main runs Form1. The i8084W class declares static P/Invoke bindings whose names map to entry
 * points in pac_i8084W.dll; slot and channel numbers pass through unchanged. Three managed helpers
 * call a private nested NativeMethods class and turn its raw version and date values into strings.
 * The form initializes a slot first and then calls the mode and read bindings.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace i8084W_csDemo
{
    static class Program
    {
        [MTAThread]
        static void Main()
        {
            Application.Run(new Form1());
        }
    }
}

namespace XPAC_IO
{
    /// <summary>
    /// Each extern int binding returns the native status code directly, but Form1 does not check
    /// these codes.
    /// </summary>
    public class i8084W
    {
        /// <summary>
        /// Initials i8084W module. To ensure the driver can operate i8084W.
        /// </summary>
        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_InitDriver")]
        public static extern int Initial(int slot);

        /// <summary>
        /// The mode is a plain int; Form1 passes 3 to select up-counting before it calls
        /// ReadCountUp.
        /// </summary>
        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_SetChannelMode")]
        public static extern int SetChannelMode(int slot, int channel, int mode);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadchannelMode")]
        public static extern int ReadChannelMode(int slot, int channel, ref int mode);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_RecoverDefaultSetting")]
        public static extern void RecoverDefaultSetting(int slot);

        /// <summary>
        /// The A/B-phase, pulse/direction and up/down readers return the count and the overflow
        /// flag through ref int parameters.
        /// </summary>
        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadCntABPhase")]
        public static extern int ReadCountABPhase(int slot, int channel, ref int Cnt32U, ref int overflow);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadCntPulseDir")]
        public static extern int ReadCountPulseDirection(int slot, int channel, ref int Cnt32U, ref int overflow);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadCntUpDown")]
        public static extern int ReadCountUpDown(int slot, int channel, ref int Cnt32U, ref int overflow);

        /// <summary>
        /// Unlike the other count readers, this one marshals both outputs as UInt32; Form1 treats
        /// an overflow value of 1 as an overflow.
        /// </summary>
        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadCntUp")]
        public static extern int ReadCountUp(int slot, int channel, ref UInt32 Cnt32U, ref UInt32 overflow);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ClrCnt")]
        public static extern int ClearCount(int slot, int channel);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ClrAllCnt")]
        public static extern int ClearAllCounts(int slot);

        /// <summary>
        /// Returns the frequency as an integer through a ref parameter, while ReadFrequencyInFloat
        /// returns it as a Single.
        /// </summary>
        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadFreq")]
        public static extern int ReadFrequency(int slot, int channel, ref UInt32 frequency);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadFreqInFloat")]
        public static extern int ReadFrequencyInFloat(int slot, int channel, ref Single frequency);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadFreqMode")]
        public static extern void ReadFrequencyMode(int slot, int channel, ref int mode);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_SetFreqMode")]
        public static extern void SetFrequencyMode(int slot, int channel, int mode);

        /// <summary>
        /// Returns the timeout as the function result instead of through a ref parameter.
        /// </summary>
        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadFreqTimeoutValue")]
        public static extern UInt16 ReadFrequencyTimeoutValue(int slot, int channel);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_SetFreqTimeoutValue")]
        public static extern void SetFrequencyTimeoutValue(int slot, int channel, UInt16 timeoutValue);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadLowPassFilterUs")]
        public static extern int ReadLowPassFilterInUs(int slot, int channel, ref UInt32 us);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_SetLowPassFilterUs")]
        public static extern int SetLowPassFilterInUs(int slot, int channel, UInt32 us);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadLowPassFilterStatus")]
        public static extern int ReadLowPassFilterStatus(int slot, int channel, ref UInt32 status);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_SetLowPassFilterStatus")]
        public static extern int SetLowPassFilterStatus(int slot, int channel, UInt32 status);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadXorRegister")]
        public static extern int ReadXorRegister(int slot, int channel, ref int xorRegister);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_SetXorRegister")]
        public static extern int SetXorRegister(int slot, int channel, int xorRegister);

        /// <summary>
        /// Returns the whole slot's input state as a single int, so no channel argument is taken.
        /// </summary>
        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadDIXor")]
        public static extern int ReadDIXor(int slot, ref int digitalInput);

        [DllImport("pac_i8084W.dll",
                     EntryPoint = "pac_i8084W_ReadDIXorLPF")]
        public static extern int ReadDIXorLPF(int slot, ref int digitalInput);

        /// <summary>
        /// Ignores the native return value and formats the ref output as uppercase hex without
        /// leading zeros; for example, a value of 261 gives "105".
        /// </summary>
        public static string GetFirmwareVersion(int slot)
        {
            short value = 0;
            NativeMethods._GetFirmwareVersion(slot, ref value);
            return value.ToString("X");
        }
        public static string GetLibraryVersion()
        {
            // Formats the int in hex; a negative result would print all eight digits, so -1 gives
            // "FFFFFFFF".
            return NativeMethods._GetLibVersion().ToString("X");
        }

        public static string GetLibraryDate()
        {
            // The native call receives only the array and not its length, so it must write no more
            // than these 64 bytes.
            Byte[] date = new Byte[64];
            NativeMethods._GetLibDate(date);
            Encoding decoder = Encoding.ASCII;
            // The text ends at the first zero byte; for example, the bytes 'A', 'B', 0 give a
            // length of 2 and the string "AB".
            int length = Array.IndexOf(date, (Byte)0);
            // If there is no zero byte, all 64 bytes are decoded.
            if (length < 0) length = date.Length;
            char[] chars = new char[decoder.GetCharCount(date, 0, length)];
            // ASCII decoding turns any byte above 0x7F into '?'.
            decoder.GetChars(date, 0, length, chars, 0);
            return new string(chars);
        }

        /// <summary>
        /// Because this class is private, these raw entry points can be reached only through the
        /// three string helpers above.
        /// </summary>
        private class NativeMethods
        {
            [DllImport("pac_i8084W.dll",
                EntryPoint = "pac_i8084W_GetFirmwareVersion")]
            public static extern short _GetFirmwareVersion(int slot, ref short firmwareVersion);

            [DllImport("pac_i8084W.dll",
                EntryPoint = "pac_i8084W_GetLibVersion")]
            public static extern int _GetLibVersion();

            [DllImport("pac_i8084W.dll",
                EntryPoint = "pac_i8084W_GetLibDate")]
            public static extern void _GetLibDate(Byte[] libdate);
        }
    }
}
