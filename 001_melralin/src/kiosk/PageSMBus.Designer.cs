namespace Kiosk
{
    partial class PageSMBus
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.buttonSMBreset = new System.Windows.Forms.Button();
            this.buttonSMScan = new System.Windows.Forms.Button();
            this.groupBox_Control = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.textBoxSMResult = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.textBoxSMBInputData = new System.Windows.Forms.TextBox();
            this.buttonSMRead = new System.Windows.Forms.Button();
            this.label7 = new System.Windows.Forms.Label();
            this.buttonSMWrite = new System.Windows.Forms.Button();
            this.textBoxSMSlaveAddr = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.textBoxSMRegOffset = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.groupBox_Protocols = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.radioButtonSMQuick = new System.Windows.Forms.RadioButton();
            this.radioButtonSMWordData = new System.Windows.Forms.RadioButton();
            this.radioButtonSMByte = new System.Windows.Forms.RadioButton();
            this.radioButtonSMBlockData = new System.Windows.Forms.RadioButton();
            this.textBoxSMBlockData = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.radioButtonSMBI2CBlockData = new System.Windows.Forms.RadioButton();
            this.radioButtonSMByteData = new System.Windows.Forms.RadioButton();
            this.textBoxSMBI2CBlockData = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.groupBox_Control.SuspendLayout();
            this.groupBox_Protocols.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonSMBreset
            // 
            this.buttonSMBreset.Location = new System.Drawing.Point(526, 302);
            this.buttonSMBreset.Name = "buttonSMBreset";
            this.buttonSMBreset.Size = new System.Drawing.Size(72, 20);
            this.buttonSMBreset.TabIndex = 27;
            this.buttonSMBreset.Text = "Reset";
            this.buttonSMBreset.Click += new System.EventHandler(this.buttonSMBreset_Click);
            // 
            // buttonSMScan
            // 
            this.buttonSMScan.Location = new System.Drawing.Point(448, 302);
            this.buttonSMScan.Name = "buttonSMScan";
            this.buttonSMScan.Size = new System.Drawing.Size(72, 20);
            this.buttonSMScan.TabIndex = 26;
            this.buttonSMScan.Text = "Scan";
            this.buttonSMScan.Click += new System.EventHandler(this.buttonSMScan_Click);
            // 
            // groupBox_Control
            // 
            this.groupBox_Control.Controls.Add(this.textBoxSMResult);
            this.groupBox_Control.Controls.Add(this.label8);
            this.groupBox_Control.Controls.Add(this.label3);
            this.groupBox_Control.Controls.Add(this.textBoxSMBInputData);
            this.groupBox_Control.Controls.Add(this.buttonSMRead);
            this.groupBox_Control.Controls.Add(this.label7);
            this.groupBox_Control.Controls.Add(this.buttonSMWrite);
            this.groupBox_Control.Controls.Add(this.textBoxSMSlaveAddr);
            this.groupBox_Control.Controls.Add(this.label4);
            this.groupBox_Control.Controls.Add(this.textBoxSMRegOffset);
            this.groupBox_Control.Controls.Add(this.label5);
            this.groupBox_Control.Controls.Add(this.label6);
            this.groupBox_Control.Location = new System.Drawing.Point(166, 3);
            this.groupBox_Control.Name = "groupBox_Control";
            this.groupBox_Control.oblique = 3;
            this.groupBox_Control.Size = new System.Drawing.Size(441, 293);
            this.groupBox_Control.TabIndex = 34;
            this.groupBox_Control.Text = "Control";
            // 
            // textBoxSMResult
            // 
            this.textBoxSMResult.Location = new System.Drawing.Point(14, 179);
            this.textBoxSMResult.Multiline = true;
            this.textBoxSMResult.Name = "textBoxSMResult";
            this.textBoxSMResult.ReadOnly = true;
            this.textBoxSMResult.Size = new System.Drawing.Size(418, 78);
            this.textBoxSMResult.TabIndex = 25;
            this.textBoxSMResult.Text = "0x0";
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(14, 157);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(87, 22);
            this.label8.Text = "Result (Hex)";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(14, 17);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(97, 20);
            this.label3.Text = "Slave address";
            // 
            // textBoxSMBInputData
            // 
            this.textBoxSMBInputData.Location = new System.Drawing.Point(14, 76);
            this.textBoxSMBInputData.Multiline = true;
            this.textBoxSMBInputData.Name = "textBoxSMBInputData";
            this.textBoxSMBInputData.Size = new System.Drawing.Size(418, 78);
            this.textBoxSMBInputData.TabIndex = 23;
            this.textBoxSMBInputData.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxSMBInputData_KeyPress);
            this.textBoxSMBInputData.TextChanged += new System.EventHandler(this.textBoxSMBInputData_TextChanged);
            // 
            // buttonSMRead
            // 
            this.buttonSMRead.Location = new System.Drawing.Point(14, 263);
            this.buttonSMRead.Name = "buttonSMRead";
            this.buttonSMRead.Size = new System.Drawing.Size(72, 20);
            this.buttonSMRead.TabIndex = 20;
            this.buttonSMRead.Text = "Read";
            this.buttonSMRead.Click += new System.EventHandler(this.buttonSMRead_Click);
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(14, 53);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(203, 20);
            this.label7.Text = "Input Data (ex. 00 ff 7f...) (Hex)";
            // 
            // buttonSMWrite
            // 
            this.buttonSMWrite.Location = new System.Drawing.Point(92, 263);
            this.buttonSMWrite.Name = "buttonSMWrite";
            this.buttonSMWrite.Size = new System.Drawing.Size(72, 20);
            this.buttonSMWrite.TabIndex = 21;
            this.buttonSMWrite.Text = "Write";
            this.buttonSMWrite.Click += new System.EventHandler(this.buttonSMWrite_Click);
            // 
            // textBoxSMSlaveAddr
            // 
            this.textBoxSMSlaveAddr.Location = new System.Drawing.Point(117, 14);
            this.textBoxSMSlaveAddr.Name = "textBoxSMSlaveAddr";
            this.textBoxSMSlaveAddr.Size = new System.Drawing.Size(56, 23);
            this.textBoxSMSlaveAddr.TabIndex = 14;
            this.textBoxSMSlaveAddr.Text = "0x0";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(226, 17);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(97, 20);
            this.label4.Text = "Register offset";
            // 
            // textBoxSMRegOffset
            // 
            this.textBoxSMRegOffset.Location = new System.Drawing.Point(329, 14);
            this.textBoxSMRegOffset.Name = "textBoxSMRegOffset";
            this.textBoxSMRegOffset.Size = new System.Drawing.Size(56, 23);
            this.textBoxSMRegOffset.TabIndex = 15;
            this.textBoxSMRegOffset.Text = "0x0";
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(179, 17);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(41, 20);
            this.label5.Text = "(Hex)";
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(391, 17);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(41, 20);
            this.label6.Text = "(Hex)";
            // 
            // groupBox_Protocols
            // 
            this.groupBox_Protocols.Controls.Add(this.radioButtonSMQuick);
            this.groupBox_Protocols.Controls.Add(this.radioButtonSMWordData);
            this.groupBox_Protocols.Controls.Add(this.radioButtonSMByte);
            this.groupBox_Protocols.Controls.Add(this.radioButtonSMBlockData);
            this.groupBox_Protocols.Controls.Add(this.textBoxSMBlockData);
            this.groupBox_Protocols.Controls.Add(this.label1);
            this.groupBox_Protocols.Controls.Add(this.radioButtonSMBI2CBlockData);
            this.groupBox_Protocols.Controls.Add(this.radioButtonSMByteData);
            this.groupBox_Protocols.Controls.Add(this.textBoxSMBI2CBlockData);
            this.groupBox_Protocols.Controls.Add(this.label2);
            this.groupBox_Protocols.Location = new System.Drawing.Point(3, 3);
            this.groupBox_Protocols.Name = "groupBox_Protocols";
            this.groupBox_Protocols.oblique = 3;
            this.groupBox_Protocols.Size = new System.Drawing.Size(157, 293);
            this.groupBox_Protocols.TabIndex = 1;
            this.groupBox_Protocols.Text = "Protocols";
            // 
            // radioButtonSMQuick
            // 
            this.radioButtonSMQuick.Location = new System.Drawing.Point(14, 20);
            this.radioButtonSMQuick.Name = "radioButtonSMQuick";
            this.radioButtonSMQuick.Size = new System.Drawing.Size(128, 20);
            this.radioButtonSMQuick.TabIndex = 0;
            this.radioButtonSMQuick.Text = "QUICK";
            this.radioButtonSMQuick.CheckedChanged += new System.EventHandler(this.radioButtonSMQuick_CheckedChanged);
            // 
            // radioButtonSMWordData
            // 
            this.radioButtonSMWordData.Location = new System.Drawing.Point(14, 98);
            this.radioButtonSMWordData.Name = "radioButtonSMWordData";
            this.radioButtonSMWordData.Size = new System.Drawing.Size(128, 20);
            this.radioButtonSMWordData.TabIndex = 1;
            this.radioButtonSMWordData.Text = "WORD DATA";
            this.radioButtonSMWordData.CheckedChanged += new System.EventHandler(this.radioButtonSMWordData_CheckedChanged);
            // 
            // radioButtonSMByte
            // 
            this.radioButtonSMByte.Location = new System.Drawing.Point(14, 46);
            this.radioButtonSMByte.Name = "radioButtonSMByte";
            this.radioButtonSMByte.Size = new System.Drawing.Size(128, 20);
            this.radioButtonSMByte.TabIndex = 2;
            this.radioButtonSMByte.Text = "BYTE";
            this.radioButtonSMByte.CheckedChanged += new System.EventHandler(this.radioButtonSMByte_CheckedChanged);
            // 
            // radioButtonSMBlockData
            // 
            this.radioButtonSMBlockData.Location = new System.Drawing.Point(14, 124);
            this.radioButtonSMBlockData.Name = "radioButtonSMBlockData";
            this.radioButtonSMBlockData.Size = new System.Drawing.Size(128, 20);
            this.radioButtonSMBlockData.TabIndex = 3;
            this.radioButtonSMBlockData.Text = "BLOCK DATA";
            this.radioButtonSMBlockData.CheckedChanged += new System.EventHandler(this.radioButtonSMBlockData_CheckedChanged);
            // 
            // textBoxSMBlockData
            // 
            this.textBoxSMBlockData.Location = new System.Drawing.Point(33, 150);
            this.textBoxSMBlockData.Name = "textBoxSMBlockData";
            this.textBoxSMBlockData.Size = new System.Drawing.Size(56, 23);
            this.textBoxSMBlockData.TabIndex = 4;
            this.textBoxSMBlockData.Text = "0";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(95, 153);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(48, 20);
            this.label1.Text = "(bytes)";
            // 
            // radioButtonSMBI2CBlockData
            // 
            this.radioButtonSMBI2CBlockData.Location = new System.Drawing.Point(14, 179);
            this.radioButtonSMBI2CBlockData.Name = "radioButtonSMBI2CBlockData";
            this.radioButtonSMBI2CBlockData.Size = new System.Drawing.Size(129, 20);
            this.radioButtonSMBI2CBlockData.TabIndex = 6;
            this.radioButtonSMBI2CBlockData.Text = "I2C BLOCK DATA";
            this.radioButtonSMBI2CBlockData.CheckedChanged += new System.EventHandler(this.radioButtonSMBI2CBlockData_CheckedChanged);
            // 
            // radioButtonSMByteData
            // 
            this.radioButtonSMByteData.Location = new System.Drawing.Point(14, 72);
            this.radioButtonSMByteData.Name = "radioButtonSMByteData";
            this.radioButtonSMByteData.Size = new System.Drawing.Size(128, 20);
            this.radioButtonSMByteData.TabIndex = 7;
            this.radioButtonSMByteData.Text = "BYTE DATA";
            this.radioButtonSMByteData.CheckedChanged += new System.EventHandler(this.radioButtonSMByteData_CheckedChanged);
            // 
            // textBoxSMBI2CBlockData
            // 
            this.textBoxSMBI2CBlockData.Location = new System.Drawing.Point(32, 205);
            this.textBoxSMBI2CBlockData.Name = "textBoxSMBI2CBlockData";
            this.textBoxSMBI2CBlockData.Size = new System.Drawing.Size(56, 23);
            this.textBoxSMBI2CBlockData.TabIndex = 9;
            this.textBoxSMBI2CBlockData.Text = "0";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(94, 208);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(48, 20);
            this.label2.Text = "(bytes)";
            // 
            // PageSMBus
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.groupBox_Control);
            this.Controls.Add(this.buttonSMBreset);
            this.Controls.Add(this.groupBox_Protocols);
            this.Controls.Add(this.buttonSMScan);
            this.Name = "PageSMBus";
            this.Size = new System.Drawing.Size(624, 420);
            this.groupBox_Control.ResumeLayout(false);
            this.groupBox_Protocols.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.RadioButton radioButtonSMBlockData;
        private System.Windows.Forms.RadioButton radioButtonSMByte;
        private System.Windows.Forms.RadioButton radioButtonSMWordData;
        private System.Windows.Forms.RadioButton radioButtonSMQuick;
        private System.Windows.Forms.TextBox textBoxSMRegOffset;
        private System.Windows.Forms.TextBox textBoxSMSlaveAddr;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox textBoxSMBI2CBlockData;
        private System.Windows.Forms.RadioButton radioButtonSMByteData;
        private System.Windows.Forms.RadioButton radioButtonSMBI2CBlockData;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBoxSMBlockData;
        private System.Windows.Forms.Button buttonSMWrite;
        private System.Windows.Forms.Button buttonSMRead;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox textBoxSMBInputData;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.TextBox textBoxSMResult;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Button buttonSMBreset;
        private System.Windows.Forms.Button buttonSMScan;
        private AdvantechEmbCore.Item.GroupBox groupBox_Protocols;
        private AdvantechEmbCore.Item.GroupBox groupBox_Control;
    }
}
