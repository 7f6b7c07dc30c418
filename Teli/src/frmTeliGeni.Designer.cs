namespace Teli
{
	partial class frmTeliGeni
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
        private void InitializeComponent()
        {
            this.btnGain = new System.Windows.Forms.Button();
            this.txtGain = new System.Windows.Forms.TextBox();
            this.btnExposure = new System.Windows.Forms.Button();
            this.txtExposure = new System.Windows.Forms.TextBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.buttonEnd = new System.Windows.Forms.Button();
            this.buttonSoftwareTrigger = new System.Windows.Forms.Button();
            this.richTextBox1 = new System.Windows.Forms.RichTextBox();
            this.buttonStart = new System.Windows.Forms.Button();
            this.btnFormInit = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnGain
            // 
            this.btnGain.Location = new System.Drawing.Point(231, 462);
            this.btnGain.Name = "btnGain";
            this.btnGain.Size = new System.Drawing.Size(75, 23);
            this.btnGain.TabIndex = 18;
            this.btnGain.Text = "Gain";
            this.btnGain.UseVisualStyleBackColor = true;
            this.btnGain.Click += new System.EventHandler(this.btnGain_Click);
            // 
            // txtGain
            // 
            this.txtGain.Location = new System.Drawing.Point(184, 464);
            this.txtGain.Name = "txtGain";
            this.txtGain.Size = new System.Drawing.Size(41, 19);
            this.txtGain.TabIndex = 17;
            this.txtGain.Text = "0.5";
            // 
            // btnExposure
            // 
            this.btnExposure.Location = new System.Drawing.Point(231, 433);
            this.btnExposure.Name = "btnExposure";
            this.btnExposure.Size = new System.Drawing.Size(75, 23);
            this.btnExposure.TabIndex = 16;
            this.btnExposure.Text = "Exposure";
            this.btnExposure.UseVisualStyleBackColor = true;
            this.btnExposure.Click += new System.EventHandler(this.btnExposure_Click);
            // 
            // txtExposure
            // 
            this.txtExposure.Location = new System.Drawing.Point(184, 435);
            this.txtExposure.Name = "txtExposure";
            this.txtExposure.Size = new System.Drawing.Size(41, 19);
            this.txtExposure.TabIndex = 15;
            this.txtExposure.Text = "100";
            // 
            // pictureBox1
            // 
            this.pictureBox1.Location = new System.Drawing.Point(12, 41);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(294, 240);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 14;
            this.pictureBox1.TabStop = false;
            // 
            // buttonEnd
            // 
            this.buttonEnd.Enabled = false;
            this.buttonEnd.Location = new System.Drawing.Point(163, 12);
            this.buttonEnd.Name = "buttonEnd";
            this.buttonEnd.Size = new System.Drawing.Size(62, 23);
            this.buttonEnd.TabIndex = 13;
            this.buttonEnd.Text = "End";
            this.buttonEnd.UseVisualStyleBackColor = true;
            this.buttonEnd.Click += new System.EventHandler(this.buttonEnd_Click);
            // 
            // buttonSoftwareTrigger
            // 
            this.buttonSoftwareTrigger.Enabled = false;
            this.buttonSoftwareTrigger.Location = new System.Drawing.Point(231, 12);
            this.buttonSoftwareTrigger.Name = "buttonSoftwareTrigger";
            this.buttonSoftwareTrigger.Size = new System.Drawing.Size(75, 23);
            this.buttonSoftwareTrigger.TabIndex = 12;
            this.buttonSoftwareTrigger.Text = "S/W Trigger";
            this.buttonSoftwareTrigger.UseVisualStyleBackColor = true;
            this.buttonSoftwareTrigger.Click += new System.EventHandler(this.buttonSoftwareTrigger_Click);
            // 
            // richTextBox1
            // 
            this.richTextBox1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.richTextBox1.Location = new System.Drawing.Point(12, 287);
            this.richTextBox1.Name = "richTextBox1";
            this.richTextBox1.Size = new System.Drawing.Size(294, 140);
            this.richTextBox1.TabIndex = 11;
            this.richTextBox1.Text = "";
            // 
            // buttonStart
            // 
            this.buttonStart.Location = new System.Drawing.Point(95, 12);
            this.buttonStart.Name = "buttonStart";
            this.buttonStart.Size = new System.Drawing.Size(62, 23);
            this.buttonStart.TabIndex = 10;
            this.buttonStart.Text = "Start";
            this.buttonStart.UseVisualStyleBackColor = true;
            this.buttonStart.Click += new System.EventHandler(this.buttonStart_Click);
            // 
            // btnFormInit
            // 
            this.btnFormInit.Location = new System.Drawing.Point(12, 12);
            this.btnFormInit.Name = "btnFormInit";
            this.btnFormInit.Size = new System.Drawing.Size(77, 23);
            this.btnFormInit.TabIndex = 19;
            this.btnFormInit.Text = "FrmInit";
            this.btnFormInit.UseVisualStyleBackColor = true;
            this.btnFormInit.Click += new System.EventHandler(this.btnFormInit_Click);
            // 
            // frmTeliGeni
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(319, 492);
            this.Controls.Add(this.btnFormInit);
            this.Controls.Add(this.btnGain);
            this.Controls.Add(this.txtGain);
            this.Controls.Add(this.btnExposure);
            this.Controls.Add(this.txtExposure);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.buttonEnd);
            this.Controls.Add(this.buttonSoftwareTrigger);
            this.Controls.Add(this.richTextBox1);
            this.Controls.Add(this.buttonStart);
            this.Name = "frmTeliGeni";
            this.Text = "frmTeliGeni";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Form1_FormClosing);
            this.Load += new System.EventHandler(this.Form1_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}

	    #endregion

        private System.Windows.Forms.Button btnGain;
        private System.Windows.Forms.TextBox txtGain;
        private System.Windows.Forms.Button btnExposure;
        private System.Windows.Forms.TextBox txtExposure;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Button buttonEnd;
        private System.Windows.Forms.Button buttonSoftwareTrigger;
        private System.Windows.Forms.RichTextBox richTextBox1;
        private System.Windows.Forms.Button buttonStart;
        private System.Windows.Forms.Button btnFormInit;
    }
}
