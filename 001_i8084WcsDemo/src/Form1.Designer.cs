namespace i8084W_csDemo
{
    partial class Form1
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.button1 = new System.Windows.Forms.Button();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.cbbSlot = new System.Windows.Forms.ComboBox();
            this.cbbChannel = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // button1
            // 
            this.button1.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular);
            this.button1.Location = new System.Drawing.Point(177, 57);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(158, 49);
            this.button1.TabIndex = 0;
            this.button1.Text = "Read Up Counts";
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // textBox1
            // 
            this.textBox1.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular);
            this.textBox1.Location = new System.Drawing.Point(19, 67);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(152, 25);
            this.textBox1.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.label1.Location = new System.Drawing.Point(19, 21);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(49, 20);
            this.label1.Text = "Slot";
            // 
            // label2
            // 
            this.label2.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.label2.Location = new System.Drawing.Point(179, 21);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(72, 20);
            this.label2.Text = "Channel";
            // 
            // cbbSlot
            // 
            this.cbbSlot.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular);
            this.cbbSlot.Items.Add("1");
            this.cbbSlot.Items.Add("2");
            this.cbbSlot.Items.Add("3");
            this.cbbSlot.Items.Add("4");
            this.cbbSlot.Items.Add("5");
            this.cbbSlot.Items.Add("6");
            this.cbbSlot.Items.Add("7");
            this.cbbSlot.Location = new System.Drawing.Point(74, 16);
            this.cbbSlot.Name = "cbbSlot";
            this.cbbSlot.Size = new System.Drawing.Size(78, 25);
            this.cbbSlot.TabIndex = 5;
            this.cbbSlot.SelectedIndexChanged += new System.EventHandler(this.cbbSlot_SelectedIndexChanged);
            // 
            // cbbChannel
            // 
            this.cbbChannel.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular);
            this.cbbChannel.Items.Add("0");
            this.cbbChannel.Items.Add("1");
            this.cbbChannel.Items.Add("2");
            this.cbbChannel.Items.Add("3");
            this.cbbChannel.Items.Add("4");
            this.cbbChannel.Items.Add("5");
            this.cbbChannel.Items.Add("6");
            this.cbbChannel.Items.Add("7");
            this.cbbChannel.Location = new System.Drawing.Point(257, 16);
            this.cbbChannel.Name = "cbbChannel";
            this.cbbChannel.Size = new System.Drawing.Size(78, 25);
            this.cbbChannel.TabIndex = 6;
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(364, 130);
            this.Controls.Add(this.cbbChannel);
            this.Controls.Add(this.cbbSlot);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.button1);
            this.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular);
            this.Name = "Form1";
            this.Text = "i8084W_csDemo";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cbbSlot;
        private System.Windows.Forms.ComboBox cbbChannel;
    }
}
