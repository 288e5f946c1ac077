/*
 * Calls the static i8084W wrapper directly on slot 7 and checks its counters, frequencies, digital
 * inputs and settings against the hertz values loaded through the Initial helper. Each value
 * written with a Set call is read back to confirm it is kept. Because the tests share slot 7, each
 * one calls Initial first to load its own signals. Slot 0 is left uninitialised to show that calls
 * on it fail without changing their ref arguments.
 */
using System;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;
using XPAC_IO;

namespace i8084WcsDemo.Tests
{
    // Slot 7 is the wrapper's own; slot 0 is never initialised by any test.
    public class i8084WTests
    {
        const int SLOT = 7;

        static void Initial(string input)
        {
            // The signal list has to be set before Initial, because that is where it takes effect;
            // Initial must return 0.
            Environment.SetEnvironmentVariable("PAC_I8084W_INPUT", input);
            Assert.Equal(0, i8084W.Initial(SLOT));
        }

        [Fact]
        public void ChannelModeIsKeptUntilDefaultsAreRecovered()
        {
            Initial("");
            int mode = -1;
            Assert.Equal(0, i8084W.SetChannelMode(SLOT, 2, 3));
            Assert.Equal(0, i8084W.ReadChannelMode(SLOT, 2, ref mode));
            Assert.Equal(3, mode);

            // RecoverDefaultSetting puts the channel mode back to 0.
            i8084W.RecoverDefaultSetting(SLOT);
            i8084W.ReadChannelMode(SLOT, 2, ref mode);
            Assert.Equal(0, mode);
        }

        [Fact]
        public void CountersFollowTheSignalAndClear()
        {
            Initial("7:1=100000");
            // Half a second at 100000 Hz is about 50000 pulses. The upper bound of 250000 allows
            // for a sleep that runs long.
            Thread.Sleep(500);
            UInt32 up = 0, upOverflow = 1;
            int upDown = 0, abPhase = 0, pulseDir = 0, overflow = 1;
            Assert.Equal(0, i8084W.ReadCountUp(SLOT, 1, ref up, ref upOverflow));
            Assert.Equal(0, i8084W.ReadCountUpDown(SLOT, 1, ref upDown, ref overflow));
            Assert.Equal(0, i8084W.ReadCountABPhase(SLOT, 1, ref abPhase, ref overflow));
            Assert.Equal(0, i8084W.ReadCountPulseDirection(SLOT, 1, ref pulseDir, ref overflow));
            Assert.InRange(up, 50000u, 250000u);
            Assert.Equal(0u, upOverflow);
            Assert.Equal(0, overflow);
            // Each read comes after the one before it, so its count can only be equal or larger,
            // by at most 20000 pulses (0.2 s at 100000 Hz).
            Assert.InRange(upDown, (int)up, (int)up + 20000);
            Assert.InRange(abPhase, upDown, upDown + 20000);
            Assert.InRange(pulseDir, abPhase, abPhase + 20000);

            Assert.Equal(0, i8084W.ClearCount(SLOT, 1));
            i8084W.ReadCountUp(SLOT, 1, ref up, ref upOverflow);
            // After the clear, only pulses counted since then remain, which is at most 0.2 s
            // worth.
            Assert.InRange(up, 0u, 20000u);

            Thread.Sleep(500);
            Assert.Equal(0, i8084W.ClearAllCounts(SLOT));
            i8084W.ReadCountUp(SLOT, 1, ref up, ref upOverflow);
            Assert.InRange(up, 0u, 20000u);
        }

        [Fact]
        public void FrequencyFollowsTheSignalAndItsSettingsAreKept()
        {
            Initial("7:3=1234.6");
            UInt32 frequency = 0;
            Single frequencyInFloat = 0;
            int mode = -1;
            Assert.Equal(0, i8084W.ReadFrequency(SLOT, 3, ref frequency));
            // ReadFrequency gives the whole number 1235 for a 1234.6 Hz signal, while
            // ReadFrequencyInFloat keeps the fraction.
            Assert.Equal(1235u, frequency);
            Assert.Equal(0, i8084W.ReadFrequencyInFloat(SLOT, 3, ref frequencyInFloat));
            Assert.Equal(1234.6f, frequencyInFloat);

            i8084W.SetFrequencyMode(SLOT, 3, 1);
            i8084W.ReadFrequencyMode(SLOT, 3, ref mode);
            Assert.Equal(1, mode);
            i8084W.SetFrequencyTimeoutValue(SLOT, 3, 500);
            // The timeout comes back as the return value, not through a ref argument.
            Assert.Equal(500, i8084W.ReadFrequencyTimeoutValue(SLOT, 3));
        }

        [Fact]
        public void LowPassFilterSettingsAreKept()
        {
            Initial("");
            UInt32 us = 0, status = 0;
            Assert.Equal(0, i8084W.SetLowPassFilterInUs(SLOT, 4, 1500));
            Assert.Equal(0, i8084W.ReadLowPassFilterInUs(SLOT, 4, ref us));
            Assert.Equal(1500u, us);
            Assert.Equal(0, i8084W.SetLowPassFilterStatus(SLOT, 4, 1));
            Assert.Equal(0, i8084W.ReadLowPassFilterStatus(SLOT, 4, ref status));
            Assert.Equal(1u, status);
        }

        [Fact]
        public void InputsFollowTheSignalTheXorRegisterAndTheFilter()
        {
            // 0.01 Hz is high for the first 50 s after Initial.
            Initial("7:0=0.01,7:1=0.01");
            int xorRegister = 0, inputs = 0;
            Assert.Equal(0, i8084W.ReadDIXor(SLOT, ref inputs));
            // Each bit is one channel. Channels 0 and 1 are high, which gives 0x03.
            Assert.Equal(0x03, inputs);

            Assert.Equal(0, i8084W.SetXorRegister(SLOT, 2, 1));
            Assert.Equal(0, i8084W.ReadXorRegister(SLOT, 2, ref xorRegister));
            Assert.Equal(1, xorRegister);
            i8084W.ReadDIXor(SLOT, ref inputs);
            // Setting the XOR bit for channel 2 inverts its low input and adds bit 2, so the value
            // becomes 0x07.
            Assert.Equal(0x07, inputs);

            i8084W.SetLowPassFilterInUs(SLOT, 1, 60000000);
            i8084W.SetLowPassFilterStatus(SLOT, 1, 1);
            Assert.Equal(0, i8084W.ReadDIXorLPF(SLOT, ref inputs));
            // Channel 1 has a 60000000 us (60 s) filter, and its input has not held that long yet,
            // so the filtered read clears bit 1 and 0x07 becomes 0x05.
            Assert.Equal(0x05, inputs);
        }

        [Fact]
        public void VersionsAreFormattedFromTheDriver()
        {
            Initial("");
            Assert.Equal("102", i8084W.GetFirmwareVersion(SLOT));
            Assert.Equal("10000", i8084W.GetLibraryVersion());
            string date = i8084W.GetLibraryDate();
            // The date has a three-letter month, a space-padded day and a four-digit year.
            Assert.Matches(new Regex(@"^[A-Z][a-z]{2} [ \d]\d \d{4}$"), date);
        }

        [Fact]
        public void SlotNeverInitialisedReadsNothing()
        {
            Assert.Equal("0", i8084W.GetFirmwareVersion(0));
            UInt32 count = 7, overflow = 7, us = 7;
            // Calls on slot 0 return non-zero and must leave their ref arguments at 7, which the
            // last assertion checks.
            Assert.NotEqual(0, i8084W.ReadCountUp(0, 0, ref count, ref overflow));
            Assert.NotEqual(0, i8084W.ReadLowPassFilterInUs(0, 0, ref us));
            Assert.Equal(new UInt32[] { 7, 7, 7 }, new[] { count, overflow, us });
        }
    }
}
