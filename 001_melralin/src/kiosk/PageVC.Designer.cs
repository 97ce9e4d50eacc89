namespace Kiosk
{
    partial class PageVC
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
            this.components = new System.ComponentModel.Container();
            this.groupBox_VGAONOFF = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.radioButtonVCOff = new System.Windows.Forms.RadioButton();
            this.radioButtonVCOn = new System.Windows.Forms.RadioButton();
            this.groupBox_Brightness = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.labelVCBrightMin = new System.Windows.Forms.Label();
            this.labelVCBrightMax = new System.Windows.Forms.Label();
            this.labelVCBrightNow = new System.Windows.Forms.Label();
            this.buttonVCBrightDown = new System.Windows.Forms.Button();
            this.buttonVCBrightUp = new System.Windows.Forms.Button();
            this.trackBarVCBright = new System.Windows.Forms.TrackBar();
            this.groupBox_VGAONOFF.SuspendLayout();
            this.groupBox_Brightness.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox_VGAONOFF
            // 
            this.groupBox_VGAONOFF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.groupBox_VGAONOFF.Controls.Add(this.radioButtonVCOff);
            this.groupBox_VGAONOFF.Controls.Add(this.radioButtonVCOn);
            this.groupBox_VGAONOFF.Location = new System.Drawing.Point(225, 3);
            this.groupBox_VGAONOFF.Name = "groupBox_VGAONOFF";
            this.groupBox_VGAONOFF.oblique = 3;
            this.groupBox_VGAONOFF.Size = new System.Drawing.Size(184, 83);
            this.groupBox_VGAONOFF.TabIndex = 1;
            this.groupBox_VGAONOFF.Text = "On/Off Control";
            // 
            // radioButtonVCOff
            // 
            this.radioButtonVCOff.Location = new System.Drawing.Point(23, 48);
            this.radioButtonVCOff.Name = "radioButtonVCOff";
            this.radioButtonVCOff.Size = new System.Drawing.Size(114, 20);
            this.radioButtonVCOff.TabIndex = 1;
            this.radioButtonVCOff.TabStop = false;
            this.radioButtonVCOff.Text = "OF&F (Alt + F)";
            this.radioButtonVCOff.CheckedChanged += new System.EventHandler(this.radioButtonVCOff_CheckedChanged);
            // 
            // radioButtonVCOn
            // 
            this.radioButtonVCOn.Checked = true;
            this.radioButtonVCOn.Location = new System.Drawing.Point(23, 22);
            this.radioButtonVCOn.Name = "radioButtonVCOn";
            this.radioButtonVCOn.Size = new System.Drawing.Size(114, 20);
            this.radioButtonVCOn.TabIndex = 0;
            this.radioButtonVCOn.Text = "&ON (Alt + O)";
            this.radioButtonVCOn.CheckedChanged += new System.EventHandler(this.radioButtonVCOn_CheckedChanged);
            // 
            // groupBox_Brightness
            // 
            this.groupBox_Brightness.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.groupBox_Brightness.Controls.Add(this.labelVCBrightMin);
            this.groupBox_Brightness.Controls.Add(this.labelVCBrightMax);
            this.groupBox_Brightness.Controls.Add(this.labelVCBrightNow);
            this.groupBox_Brightness.Controls.Add(this.buttonVCBrightDown);
            this.groupBox_Brightness.Controls.Add(this.buttonVCBrightUp);
            this.groupBox_Brightness.Controls.Add(this.trackBarVCBright);
            this.groupBox_Brightness.Location = new System.Drawing.Point(3, 3);
            this.groupBox_Brightness.Name = "groupBox_Brightness";
            this.groupBox_Brightness.oblique = 3;
            this.groupBox_Brightness.Size = new System.Drawing.Size(216, 188);
            this.groupBox_Brightness.TabIndex = 0;
            this.groupBox_Brightness.Text = "Brightness Control";
            // 
            // labelVCBrightMin
            // 
            this.labelVCBrightMin.Location = new System.Drawing.Point(170, 154);
            this.labelVCBrightMin.Name = "labelVCBrightMin";
            this.labelVCBrightMin.Size = new System.Drawing.Size(28, 20);
            this.labelVCBrightMin.Text = "0";
            // 
            // labelVCBrightMax
            // 
            this.labelVCBrightMax.Location = new System.Drawing.Point(170, 22);
            this.labelVCBrightMax.Name = "labelVCBrightMax";
            this.labelVCBrightMax.Size = new System.Drawing.Size(28, 20);
            this.labelVCBrightMax.Text = "0";
            // 
            // labelVCBrightNow
            // 
            this.labelVCBrightNow.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Bold);
            this.labelVCBrightNow.Location = new System.Drawing.Point(57, 81);
            this.labelVCBrightNow.Name = "labelVCBrightNow";
            this.labelVCBrightNow.Size = new System.Drawing.Size(38, 20);
            this.labelVCBrightNow.Text = "0";
            // 
            // buttonVCBrightDown
            // 
            this.buttonVCBrightDown.Location = new System.Drawing.Point(23, 154);
            this.buttonVCBrightDown.Name = "buttonVCBrightDown";
            this.buttonVCBrightDown.Size = new System.Drawing.Size(72, 20);
            this.buttonVCBrightDown.TabIndex = 2;
            this.buttonVCBrightDown.Text = "Down";
            this.buttonVCBrightDown.Click += new System.EventHandler(this.buttonVCBrightDown_Click);
            // 
            // buttonVCBrightUp
            // 
            this.buttonVCBrightUp.Location = new System.Drawing.Point(23, 22);
            this.buttonVCBrightUp.Name = "buttonVCBrightUp";
            this.buttonVCBrightUp.Size = new System.Drawing.Size(72, 20);
            this.buttonVCBrightUp.TabIndex = 1;
            this.buttonVCBrightUp.Text = "Up";
            this.buttonVCBrightUp.Click += new System.EventHandler(this.buttonVCBrightUp_Click);
            // 
            // trackBarVCBright
            // 
            this.trackBarVCBright.LargeChange = 15;
            this.trackBarVCBright.Location = new System.Drawing.Point(119, 22);
            this.trackBarVCBright.Maximum = 255;
            this.trackBarVCBright.Name = "trackBarVCBright";
            this.trackBarVCBright.Orientation = System.Windows.Forms.Orientation.Vertical;
            this.trackBarVCBright.Size = new System.Drawing.Size(45, 152);
            this.trackBarVCBright.TabIndex = 6;
            this.trackBarVCBright.TickFrequency = 15;
            this.trackBarVCBright.TickStyle = System.Windows.Forms.TickStyle.TopLeft;
            this.trackBarVCBright.ValueChanged += new System.EventHandler(this.trackBarVCBright_ValueChanged);
            // 
            // PageVC
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.groupBox_VGAONOFF);
            this.Controls.Add(this.groupBox_Brightness);
            this.Name = "PageVC";
            this.Size = new System.Drawing.Size(624, 420);
            this.groupBox_VGAONOFF.ResumeLayout(false);
            this.groupBox_Brightness.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TrackBar trackBarVCBright;
        private System.Windows.Forms.Label labelVCBrightNow;
        private System.Windows.Forms.Button buttonVCBrightDown;
        private System.Windows.Forms.Button buttonVCBrightUp;
        private System.Windows.Forms.Label labelVCBrightMin;
        private System.Windows.Forms.Label labelVCBrightMax;
        private System.Windows.Forms.RadioButton radioButtonVCOff;
        private System.Windows.Forms.RadioButton radioButtonVCOn;
        public AdvantechEmbCore.Item.GroupBox groupBox_VGAONOFF;
        public AdvantechEmbCore.Item.GroupBox groupBox_Brightness;
    }
}
