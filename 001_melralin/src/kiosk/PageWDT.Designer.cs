namespace Kiosk
{
    partial class PageWDT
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
            this.timerWDT = new System.Windows.Forms.Timer();
            this.groupBox_WDT = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.label8 = new System.Windows.Forms.Label();
            this.textBoxWDTLeft = new System.Windows.Forms.TextBox();
            this.buttonWDTStop = new System.Windows.Forms.Button();
            this.label7 = new System.Windows.Forms.Label();
            this.buttonWDTRefresh = new System.Windows.Forms.Button();
            this.textBoxWDTTimeOut = new System.Windows.Forms.TextBox();
            this.buttonWDTStart = new System.Windows.Forms.Button();
            this.textBoxWDTDelay = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.groupBox_WDTSelect = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.radioButtonWDTOUT1 = new System.Windows.Forms.RadioButton();
            this.radioButtonWDTOUT2 = new System.Windows.Forms.RadioButton();
            this.groupBox_Info = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.label4 = new System.Windows.Forms.Label();
            this.textBoxWDTStep = new System.Windows.Forms.TextBox();
            this.textBoxWDTMax = new System.Windows.Forms.TextBox();
            this.textBoxWDTMin = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox_WDT.SuspendLayout();
            this.groupBox_WDTSelect.SuspendLayout();
            this.groupBox_Info.SuspendLayout();
            this.SuspendLayout();
            // 
            // timerWDT
            // 
            this.timerWDT.Tick += new System.EventHandler(this.WDTOnTick);
            // 
            // groupBox_WDT
            // 
            this.groupBox_WDT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.groupBox_WDT.Controls.Add(this.label8);
            this.groupBox_WDT.Controls.Add(this.textBoxWDTLeft);
            this.groupBox_WDT.Controls.Add(this.buttonWDTStop);
            this.groupBox_WDT.Controls.Add(this.label7);
            this.groupBox_WDT.Controls.Add(this.buttonWDTRefresh);
            this.groupBox_WDT.Controls.Add(this.textBoxWDTTimeOut);
            this.groupBox_WDT.Controls.Add(this.buttonWDTStart);
            this.groupBox_WDT.Controls.Add(this.textBoxWDTDelay);
            this.groupBox_WDT.Controls.Add(this.label6);
            this.groupBox_WDT.Controls.Add(this.label5);
            this.groupBox_WDT.Location = new System.Drawing.Point(3, 117);
            this.groupBox_WDT.Name = "groupBox_WDT";
            this.groupBox_WDT.oblique = 3;
            this.groupBox_WDT.Size = new System.Drawing.Size(288, 147);
            this.groupBox_WDT.TabIndex = 5;
            this.groupBox_WDT.Text = "WDT";
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(15, 77);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(76, 20);
            this.label8.Text = "CountDown";
            // 
            // textBoxWDTLeft
            // 
            this.textBoxWDTLeft.Location = new System.Drawing.Point(97, 74);
            this.textBoxWDTLeft.Name = "textBoxWDTLeft";
            this.textBoxWDTLeft.ReadOnly = true;
            this.textBoxWDTLeft.Size = new System.Drawing.Size(100, 23);
            this.textBoxWDTLeft.TabIndex = 9;
            // 
            // buttonWDTStop
            // 
            this.buttonWDTStop.Location = new System.Drawing.Point(193, 115);
            this.buttonWDTStop.Name = "buttonWDTStop";
            this.buttonWDTStop.Size = new System.Drawing.Size(72, 20);
            this.buttonWDTStop.TabIndex = 7;
            this.buttonWDTStop.Text = "Stop";
            this.buttonWDTStop.Click += new System.EventHandler(this.buttonWDTStop_Click);
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(203, 19);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(62, 20);
            this.label7.Text = "Unit(ms)";
            // 
            // buttonWDTRefresh
            // 
            this.buttonWDTRefresh.Location = new System.Drawing.Point(115, 115);
            this.buttonWDTRefresh.Name = "buttonWDTRefresh";
            this.buttonWDTRefresh.Size = new System.Drawing.Size(72, 20);
            this.buttonWDTRefresh.TabIndex = 6;
            this.buttonWDTRefresh.Text = "Refresh";
            this.buttonWDTRefresh.Click += new System.EventHandler(this.buttonWDTRefresh_Click);
            // 
            // textBoxWDTTimeOut
            // 
            this.textBoxWDTTimeOut.Location = new System.Drawing.Point(97, 45);
            this.textBoxWDTTimeOut.Name = "textBoxWDTTimeOut";
            this.textBoxWDTTimeOut.Size = new System.Drawing.Size(100, 23);
            this.textBoxWDTTimeOut.TabIndex = 9;
            this.textBoxWDTTimeOut.Text = "0";
            // 
            // buttonWDTStart
            // 
            this.buttonWDTStart.Location = new System.Drawing.Point(37, 115);
            this.buttonWDTStart.Name = "buttonWDTStart";
            this.buttonWDTStart.Size = new System.Drawing.Size(72, 20);
            this.buttonWDTStart.TabIndex = 5;
            this.buttonWDTStart.Text = "Start";
            this.buttonWDTStart.Click += new System.EventHandler(this.buttonWDTStart_Click);
            // 
            // textBoxWDTDelay
            // 
            this.textBoxWDTDelay.Location = new System.Drawing.Point(97, 16);
            this.textBoxWDTDelay.Name = "textBoxWDTDelay";
            this.textBoxWDTDelay.Size = new System.Drawing.Size(100, 23);
            this.textBoxWDTDelay.TabIndex = 8;
            this.textBoxWDTDelay.Text = "0";
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(15, 48);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(59, 20);
            this.label6.Text = "TimeOut";
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(15, 19);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(59, 20);
            this.label5.Text = "Delay";
            // 
            // groupBox_WDTSelect
            // 
            this.groupBox_WDTSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.groupBox_WDTSelect.Controls.Add(this.radioButtonWDTOUT1);
            this.groupBox_WDTSelect.Controls.Add(this.radioButtonWDTOUT2);
            this.groupBox_WDTSelect.Location = new System.Drawing.Point(3, 270);
            this.groupBox_WDTSelect.Name = "groupBox_WDTSelect";
            this.groupBox_WDTSelect.oblique = 3;
            this.groupBox_WDTSelect.Size = new System.Drawing.Size(288, 49);
            this.groupBox_WDTSelect.TabIndex = 3;
            this.groupBox_WDTSelect.Text = "WDT Select";
            // 
            // radioButtonWDTOUT1
            // 
            this.radioButtonWDTOUT1.Location = new System.Drawing.Point(135, 17);
            this.radioButtonWDTOUT1.Name = "radioButtonWDTOUT1";
            this.radioButtonWDTOUT1.Size = new System.Drawing.Size(95, 23);
            this.radioButtonWDTOUT1.TabIndex = 1;
            this.radioButtonWDTOUT1.TabStop = false;
            this.radioButtonWDTOUT1.Text = "WTDOUT1";
            // 
            // radioButtonWDTOUT2
            // 
            this.radioButtonWDTOUT2.Checked = true;
            this.radioButtonWDTOUT2.Location = new System.Drawing.Point(15, 17);
            this.radioButtonWDTOUT2.Name = "radioButtonWDTOUT2";
            this.radioButtonWDTOUT2.Size = new System.Drawing.Size(114, 23);
            this.radioButtonWDTOUT2.TabIndex = 0;
            this.radioButtonWDTOUT2.Text = "WTDOUT2";
            // 
            // groupBox_Info
            // 
            this.groupBox_Info.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.groupBox_Info.Controls.Add(this.label4);
            this.groupBox_Info.Controls.Add(this.textBoxWDTStep);
            this.groupBox_Info.Controls.Add(this.textBoxWDTMax);
            this.groupBox_Info.Controls.Add(this.textBoxWDTMin);
            this.groupBox_Info.Controls.Add(this.label3);
            this.groupBox_Info.Controls.Add(this.label2);
            this.groupBox_Info.Controls.Add(this.label1);
            this.groupBox_Info.Location = new System.Drawing.Point(3, 3);
            this.groupBox_Info.Name = "groupBox_Info";
            this.groupBox_Info.oblique = 3;
            this.groupBox_Info.Size = new System.Drawing.Size(288, 108);
            this.groupBox_Info.TabIndex = 0;
            this.groupBox_Info.Text = "Time Information";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(203, 20);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(62, 20);
            this.label4.Text = "Unit(ms)";
            // 
            // textBoxWDTStep
            // 
            this.textBoxWDTStep.Location = new System.Drawing.Point(97, 75);
            this.textBoxWDTStep.Name = "textBoxWDTStep";
            this.textBoxWDTStep.ReadOnly = true;
            this.textBoxWDTStep.Size = new System.Drawing.Size(100, 23);
            this.textBoxWDTStep.TabIndex = 7;
            // 
            // textBoxWDTMax
            // 
            this.textBoxWDTMax.Location = new System.Drawing.Point(97, 17);
            this.textBoxWDTMax.Name = "textBoxWDTMax";
            this.textBoxWDTMax.ReadOnly = true;
            this.textBoxWDTMax.Size = new System.Drawing.Size(100, 23);
            this.textBoxWDTMax.TabIndex = 6;
            // 
            // textBoxWDTMin
            // 
            this.textBoxWDTMin.Location = new System.Drawing.Point(97, 46);
            this.textBoxWDTMin.Name = "textBoxWDTMin";
            this.textBoxWDTMin.ReadOnly = true;
            this.textBoxWDTMin.Size = new System.Drawing.Size(100, 23);
            this.textBoxWDTMin.TabIndex = 5;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(15, 78);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(38, 20);
            this.label3.Text = "Step";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(15, 49);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(38, 20);
            this.label2.Text = "Min";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(15, 20);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(38, 20);
            this.label1.Text = "Max";
            // 
            // PageWDT
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.groupBox_WDT);
            this.Controls.Add(this.groupBox_WDTSelect);
            this.Controls.Add(this.groupBox_Info);
            this.Name = "PageWDT";
            this.Size = new System.Drawing.Size(624, 420);
            this.groupBox_WDT.ResumeLayout(false);
            this.groupBox_WDTSelect.ResumeLayout(false);
            this.groupBox_Info.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private AdvantechEmbCore.Item.GroupBox groupBox_Info;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox textBoxWDTStep;
        private System.Windows.Forms.TextBox textBoxWDTMax;
        private System.Windows.Forms.TextBox textBoxWDTMin;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private AdvantechEmbCore.Item.GroupBox groupBox_WDTSelect;
        private System.Windows.Forms.RadioButton radioButtonWDTOUT1;
        private System.Windows.Forms.RadioButton radioButtonWDTOUT2;
        private System.Windows.Forms.Button buttonWDTStop;
        private System.Windows.Forms.Button buttonWDTRefresh;
        private System.Windows.Forms.Button buttonWDTStart;
        private System.Windows.Forms.TextBox textBoxWDTLeft;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.TextBox textBoxWDTTimeOut;
        private System.Windows.Forms.TextBox textBoxWDTDelay;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private AdvantechEmbCore.Item.GroupBox groupBox_WDT;
        private System.Windows.Forms.Timer timerWDT; 
    }
}
