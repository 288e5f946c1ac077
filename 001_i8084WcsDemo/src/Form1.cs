/*
 * A demo form that reads an up-counter from a chosen slot and channel. On load it selects the
 * first entry in both lists and initializes slot 1, and it initializes the driver again whenever
 * the slot changes. The button switches the channel to mode 3, waits, reads the count, and shows
 * either the value or an overflow message.
 */
using System;
using System.Windows.Forms;
using System.Threading;       // for Sleep()
using XPAC_IO;

namespace i8084W_csDemo
{
    public partial class Form1 : Form
    {
        const int UP_COUNTER_MODE = 3;

        public Form1()
        {
            InitializeComponent();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            cbbSlot.SelectedIndex = 0;
            cbbChannel.SelectedIndex = 0;
            i8084W.Initial(1);
        }

        private void cbbSlot_SelectedIndexChanged(object sender, EventArgs e)
        {
            i8084W.Initial(cbbSlot.SelectedIndex + 1);
        }

        private void button1_Click(object sender, EventArgs e)
        {
            // The slot list shows "1" to "7", so index 0 maps to slot 1; channel indices match
            // their labels 0 to 7 directly.
            int slot = cbbSlot.SelectedIndex + 1;
            int chn = cbbChannel.SelectedIndex;
            UInt32 CounterValue = 0;
            UInt32 OverFlow = 0;

            i8084W.SetChannelMode(slot, chn, UP_COUNTER_MODE);

            // The handler runs on the UI thread, so the form does not respond during this
            // three-second wait.
            Thread.Sleep(3000);

            i8084W.ReadCountUp(slot, chn, ref CounterValue, ref OverFlow);
            if (OverFlow == 1)
                textBox1.Text = "Overflow !";
            else
                textBox1.Text = CounterValue.ToString();
        }
    }
}
