/*
 * Drives the demo form through WinForms and checks what it does to the i8084W wrapper: showing the
 * form initialises slot 1, picking a slot initialises that slot, and the button puts a channel's
 * up count into textBox1. Each test first sets PAC_I8084W_INPUT to a comma-separated list of
 * slot:channel=hertz signals, before any slot is initialised.
 */
using System;
using System.Windows.Forms;
using Xunit;
using XPAC_IO;
using i8084W_csDemo;

// Mono's WinForms wants one UI thread, and the stand-in's slots are shared by every test.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace i8084WcsDemo.Tests
{
    public class Form1Tests
    {
        [Fact]
        public void ShowingInitialisesSlot1AndPickingASlotInitialisesIt()
        {
            Environment.SetEnvironmentVariable("PAC_I8084W_INPUT", "1:0=321");
            // Firmware "0" shows that slot 6 has not been initialised yet.
            Assert.Equal("0", i8084W.GetFirmwareVersion(6));
            using (Form1 form = new Form1())
            {
                form.Show();
                UInt32 frequency = 0;
                i8084W.ReadFrequency(1, 0, ref frequency);
                Assert.Equal(321u, frequency);

                ((ComboBox)form.Controls["cbbSlot"]).SelectedIndex = 5;
                // Combo index 5 maps to slot 6, so selecting it initialises that slot and its
                // firmware no longer reads "0".
                Assert.NotEqual("0", i8084W.GetFirmwareVersion(6));
            }
        }

        [Fact]
        public void ReadUpCountsShowsThreeSecondsOfPulsesOrOverflow()
        {
            Environment.SetEnvironmentVariable("PAC_I8084W_INPUT", "3:4=1000,4:5=2000000000");
            using (Form1 form = new Form1())
            {
                form.Show();
                ComboBox slot = (ComboBox)form.Controls["cbbSlot"];
                ComboBox channel = (ComboBox)form.Controls["cbbChannel"];
                Button button = (Button)form.Controls["button1"];

                slot.SelectedIndex = 2;
                channel.SelectedIndex = 4;
                button.PerformClick();
                // Slot index 2 is slot 3 and channel index 4 is channel 4. At 1000 Hz, about three
                // seconds gives roughly 3000 pulses, and the range leaves room for timing slack.
                Assert.InRange(int.Parse(form.Controls["textBox1"].Text), 2950, 3500);

                slot.SelectedIndex = 3;
                channel.SelectedIndex = 5;
                button.PerformClick();
                // At 2000000000 Hz, three seconds is about 6000000000 pulses, which is more than a
                // UInt32 can hold, so the form shows the overflow text instead of a count.
                Assert.Equal("Overflow !", form.Controls["textBox1"].Text);
            }
        }
    }
}
