/*
 * A WinForms page that does multi-byte I2C transfers through the SUSI library: it can read a count
 * of bytes from a slave, write a byte buffer typed as hex, or write then read in one combined
 * call. The constructor asks SusiIICAvailable which bus types exist, enables the matching radio
 * buttons and checks one of them, which sets flagType for all three transfers. Typed input is
 * filtered to hex, control and space characters. The text is then converted into baInData and the
 * write count, and the previous text is restored if conversion fails.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using SUSILib;
using AdvantechEmbCore.Item;

namespace Kiosk
{
    public class PageMultiIIC : UserControl
    {
        /// <summary>
        /// Bit values tested against the SusiIICAvailable result and also passed as flagType to the
        /// transfer calls.
        /// </summary>
        private enum ESII_MASKFLAG
        {
            ESII_TYPE_PRIMARY = 1 << 0,
            ESII_TYPE_SMBUS = 1 << 1
        }

        /// <summary>
        /// Bytes parsed from the input box and sent by Write and WR Combine. It stays null until
        /// that box's text first changes, and fixed over a null array gives a null pointer, which
        /// is passed with a write count of 0.
        /// </summary>
        private byte[] baInData;
        /// <summary>
        /// Kept equal to baInData.Length by the TextChanged handler and passed as the write length.
        /// </summary>
        private int iMultiIICWriteNum = 0;
        /// <summary>
        /// Written only by the radio handlers. It stays 0 when no bus is available, but then the
        /// transfer group box is disabled.
        /// </summary>
        private uint flagType;

        /// <summary>
        /// Last text that was accepted, restored when the hex conversion rejects an edit.
        /// </summary>
        private string prevInData = "";

        private AdvantechEmbCore.Item.GroupBox groupBox_MultiBytesAccess;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBoxMultiIICWriteNum;
        private System.Windows.Forms.TextBox textBoxMultiIICReadNum;
        private System.Windows.Forms.TextBox textBoxMultiIICSlaveAddr;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox textBoxMultiIICInputData;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.RadioButton radioButtonMultiIICSMBus;
        private System.Windows.Forms.RadioButton radioButtonMultiIICPrimary;
        private System.Windows.Forms.Button buttonMultiIICWRCombine;
        private System.Windows.Forms.Button buttonMultiIICWrite;
        private System.Windows.Forms.Button buttonMultiIICRead;
        private System.Windows.Forms.TextBox textBoxMultiIICResult;
        private AdvantechEmbCore.Item.GroupBox groupBox_IICType;
        private System.ComponentModel.IContainer components = null;

        public PageMultiIIC()
        {
            InitializeComponent();

            // This must run before the checks below, because the designer creates both radio
            // buttons disabled. Setting Checked fires CheckedChanged, which is what sets flagType.
            CheckGotIICInfo();

            if (radioButtonMultiIICPrimary.Enabled)
            {
                radioButtonMultiIICPrimary.Checked = true;
            }
            else
            {
                if (radioButtonMultiIICSMBus.Enabled)
                {
                    radioButtonMultiIICSMBus.Checked = true;
                }
                else
                {
                    // Neither bus type was found, or the query failed, so no transfer button can
                    // be used.
                    groupBox_MultiBytesAccess.Enabled = false;
                }
            }
        }

        private void CheckGotIICInfo()
        {
            // Check all available IIC.
            int cAvailableIIC = SUSI_IIC.SusiIICAvailable();
            // A negative return is an error. Otherwise the value is a bitmask: for example 3
            // enables both buttons and 2 enables only SMBus. Buttons are only ever enabled here,
            // never disabled.
            if (cAvailableIIC < 0)
            {
                MessageBox.Show("SusiIICAvailable failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
            }
            else
            {
                if (cAvailableIIC != 0)
                {
                    if ((cAvailableIIC & (int)ESII_MASKFLAG.ESII_TYPE_PRIMARY) > 0)
                    {
                        radioButtonMultiIICPrimary.Enabled = true;
                    }
                    if ((cAvailableIIC & (int)ESII_MASKFLAG.ESII_TYPE_SMBUS) > 0)
                    {
                        radioButtonMultiIICSMBus.Enabled = true;
                    }
                }
            }
        }

        private void radioButtonMultiIICPrimary_CheckedChanged(object sender, EventArgs e)
        {
            // CheckedChanged also fires on the button being unchecked, so only the newly checked
            // one writes flagType.
            if (radioButtonMultiIICPrimary.Checked)
                this.flagType = (uint)ESII_MASKFLAG.ESII_TYPE_PRIMARY;
        }

        private void radioButtonMultiIICSMBus_CheckedChanged(object sender, EventArgs e)
        {
            if (radioButtonMultiIICSMBus.Checked)
                this.flagType = (uint)ESII_MASKFLAG.ESII_TYPE_SMBUS;
        }

        private void buttonMultiIICRead_Click(object sender, EventArgs e)
        {
            try
            {
                // Base-16 parsing accepts the "0x" prefix of the default "0x0". Bad or
                // out-of-range text throws and is reported by the catch below. The read count is
                // parsed as decimal.
                byte iSlaveAddr = Convert.ToByte(textBoxMultiIICSlaveAddr.Text, 16);
                uint iReadNum = Convert.ToUInt32(textBoxMultiIICReadNum.Text);

                // Call API function.
                byte[] baOutData = new byte[iReadNum];
                unsafe
                {
                    // Pins the array so the native call can write into managed memory without the
                    // GC moving it.
                    fixed (byte* p_baOutData = baOutData)
                    {
                        if (SUSI_IIC.SusiIICRead(flagType, iSlaveAddr, p_baOutData, iReadNum) == false)
                        {
                            //Handle error
                            MessageBox.Show("SusiIICRead failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                            // On failure the result box keeps its previous contents.
                            return;
                        }
                    }
                }

                StringBuilder sbAllData = new StringBuilder();
                for (int i = 0; i < iReadNum; i++)
                {
                    // Each byte is written as lowercase hex without padding: bytes 0x00, 0xFF,
                    // 0x0A become "0 ff a ".
                    sbAllData.Append(Convert.ToString(baOutData[i], 16) + " ");
                }

                textBoxMultiIICResult.Text = sbAllData.ToString();
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageMultiIIC.cs] buttonMultiIICRead_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonMultiIICWrite_Click(object sender, EventArgs e)
        {
            try
            {
                // Only the address is parsed here. The payload and its length come from the last
                // TextChanged conversion, and nothing is shown on success.
                byte iSlaveAddr = Convert.ToByte(textBoxMultiIICSlaveAddr.Text, 16);

                unsafe
                {
                    fixed (byte* p_baInData = baInData)
                    {
                        if (SUSI_IIC.SusiIICWrite(flagType, iSlaveAddr, p_baInData, (uint)iMultiIICWriteNum) == false)
                        {
                            //Handle error
                            MessageBox.Show("SusiIICWrite failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                            return;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageMultiIIC.cs] buttonMultiIICWrite_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonMultiIICWRCombine_Click(object sender, EventArgs e)
        {
            try
            {
                byte iSlaveAddr = Convert.ToByte(textBoxMultiIICSlaveAddr.Text, 16);
                uint iReadNum = Convert.ToUInt32(textBoxMultiIICReadNum.Text);

                // Call API function.
                byte[] baOutData = new byte[iReadNum];
                unsafe
                {
                    fixed (byte* p_baOutData = baOutData)
                    {
                        // Both buffers stay pinned for the whole combined call: the write bytes go
                        // out first, then iReadNum bytes are read into baOutData.
                        fixed (byte* p_baInData = baInData)
                        {
                            if (SUSI_IIC.SusiIICWriteReadCombine(flagType, iSlaveAddr, p_baInData, (uint)iMultiIICWriteNum, 
                                p_baOutData, iReadNum) == false)
                            {
                                //Handle error
                                MessageBox.Show("SusiIICWriteReadCombine failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                                return;
                            }
                        }
                    }
                }

                StringBuilder sbAllData = new StringBuilder();
                for (int i = 0; i < iReadNum; i++)
                {
                    // Same unpadded lowercase hex formatting as Read.
                    sbAllData.Append(Convert.ToString(baOutData[i], 16) + " ");
                }

                textBoxMultiIICResult.Text = sbAllData.ToString();
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageMultiIIC.cs] buttonMultiIICWRCombine_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void textBoxMultiIICInputData_TextChanged(object sender, EventArgs e)
        {
            try
            {
                // if empty
                if (textBoxMultiIICInputData.Text.Length == 0)
                {
                    textBoxMultiIICWriteNum.Text = "0";
                    // Clearing the box resets the payload to zero bytes rather than leaving the
                    // old buffer in place.
                    baInData = new byte[0];
                }
                else
                {
                    // Use the custom function to convert string to byte
                    if (!DataConvert.HexStringToByteArray(textBoxMultiIICInputData.Text, ref baInData))
                    {
                        // If change failed, return to the previous input data
                        textBoxMultiIICInputData.Text = prevInData;
                    }
                }

                // Get string length from the converted byte array.
                textBoxMultiIICWriteNum.Text = this.baInData.Length.ToString();

                // The count is parsed back from the box it was just written to, so the field and
                // the display match.
                iMultiIICWriteNum = Convert.ToInt32(textBoxMultiIICWriteNum.Text);
            }
            catch (Exception err)
            {
                MessageBox.Show("[PageMultiIIC.cs] textBoxMultiIICInputData_KeyPress() error\r\n" + err.ToString() + "\r\n");
            }

            // Update the previous input data
            prevInData = textBoxMultiIICInputData.Text;

            // Make the cursor on the last words in the input data
            textBoxMultiIICInputData.SelectionStart = prevInData.Length;
            // Replacing Text resets the caret, so it is moved back to the end, for example after a
            // revert.
            textBoxMultiIICInputData.ScrollToCaret();
        }

        // Only hex data and space is allowable
        private void textBoxMultiIICInputData_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Control characters pass, so Backspace and shortcuts like paste still work. Pasted
            // text skips this filter and is checked only by the conversion in TextChanged.
            if (DataConvert.IsHexData(e.KeyChar) || char.IsControl(e.KeyChar) || e.KeyChar == (char)0x20)
            {
                e.Handled = false;
            }
            else
                e.Handled = true;
        }

        /// <summary>
        /// Disposes the designer container, which owns both custom group boxes, before the base
        /// class cleans up.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. Both radio buttons start disabled until the constructor enables them,
        /// the write count box is read-only because TextChanged fills it, and the address and read
        /// count default to "0x0" and "0".
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox_IICType = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.radioButtonMultiIICPrimary = new System.Windows.Forms.RadioButton();
            this.radioButtonMultiIICSMBus = new System.Windows.Forms.RadioButton();
            this.groupBox_MultiBytesAccess = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.buttonMultiIICWRCombine = new System.Windows.Forms.Button();
            this.buttonMultiIICWrite = new System.Windows.Forms.Button();
            this.buttonMultiIICRead = new System.Windows.Forms.Button();
            this.textBoxMultiIICResult = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.textBoxMultiIICInputData = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.textBoxMultiIICWriteNum = new System.Windows.Forms.TextBox();
            this.textBoxMultiIICReadNum = new System.Windows.Forms.TextBox();
            this.textBoxMultiIICSlaveAddr = new System.Windows.Forms.TextBox();
            this.groupBox_IICType.SuspendLayout();
            this.groupBox_MultiBytesAccess.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox_IICType
            // 
            this.groupBox_IICType.Controls.Add(this.radioButtonMultiIICPrimary);
            this.groupBox_IICType.Controls.Add(this.radioButtonMultiIICSMBus);
            this.groupBox_IICType.Location = new System.Drawing.Point(3, 3);
            this.groupBox_IICType.Name = "groupBox_IICType";
            this.groupBox_IICType.oblique = 3;
            this.groupBox_IICType.Size = new System.Drawing.Size(372, 50);
            this.groupBox_IICType.TabIndex = 22;
            this.groupBox_IICType.Text = "IIC Type";
            // 
            // radioButtonMultiIICPrimary
            // 
            this.radioButtonMultiIICPrimary.Enabled = false;
            this.radioButtonMultiIICPrimary.Location = new System.Drawing.Point(11, 22);
            this.radioButtonMultiIICPrimary.Name = "radioButtonMultiIICPrimary";
            this.radioButtonMultiIICPrimary.Size = new System.Drawing.Size(97, 20);
            this.radioButtonMultiIICPrimary.TabIndex = 15;
            this.radioButtonMultiIICPrimary.Text = "Primary";
            this.radioButtonMultiIICPrimary.CheckedChanged += new System.EventHandler(this.radioButtonMultiIICPrimary_CheckedChanged);
            // 
            // radioButtonMultiIICSMBus
            // 
            this.radioButtonMultiIICSMBus.Enabled = false;
            this.radioButtonMultiIICSMBus.Location = new System.Drawing.Point(181, 22);
            this.radioButtonMultiIICSMBus.Name = "radioButtonMultiIICSMBus";
            this.radioButtonMultiIICSMBus.Size = new System.Drawing.Size(97, 20);
            this.radioButtonMultiIICSMBus.TabIndex = 16;
            this.radioButtonMultiIICSMBus.Text = "SMBus-IIC";
            this.radioButtonMultiIICSMBus.CheckedChanged += new System.EventHandler(this.radioButtonMultiIICSMBus_CheckedChanged);
            // 
            // groupBox_MultiBytesAccess
            // 
            this.groupBox_MultiBytesAccess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.groupBox_MultiBytesAccess.Controls.Add(this.buttonMultiIICWRCombine);
            this.groupBox_MultiBytesAccess.Controls.Add(this.buttonMultiIICWrite);
            this.groupBox_MultiBytesAccess.Controls.Add(this.buttonMultiIICRead);
            this.groupBox_MultiBytesAccess.Controls.Add(this.textBoxMultiIICResult);
            this.groupBox_MultiBytesAccess.Controls.Add(this.label5);
            this.groupBox_MultiBytesAccess.Controls.Add(this.textBoxMultiIICInputData);
            this.groupBox_MultiBytesAccess.Controls.Add(this.label4);
            this.groupBox_MultiBytesAccess.Controls.Add(this.label3);
            this.groupBox_MultiBytesAccess.Controls.Add(this.label2);
            this.groupBox_MultiBytesAccess.Controls.Add(this.label1);
            this.groupBox_MultiBytesAccess.Controls.Add(this.textBoxMultiIICWriteNum);
            this.groupBox_MultiBytesAccess.Controls.Add(this.textBoxMultiIICReadNum);
            this.groupBox_MultiBytesAccess.Controls.Add(this.textBoxMultiIICSlaveAddr);
            this.groupBox_MultiBytesAccess.Location = new System.Drawing.Point(3, 59);
            this.groupBox_MultiBytesAccess.Name = "groupBox_MultiBytesAccess";
            this.groupBox_MultiBytesAccess.oblique = 3;
            this.groupBox_MultiBytesAccess.Size = new System.Drawing.Size(372, 341);
            this.groupBox_MultiBytesAccess.TabIndex = 0;
            this.groupBox_MultiBytesAccess.Text = "Multi-bytes Access";
            // 
            // buttonMultiIICWRCombine
            // 
            this.buttonMultiIICWRCombine.Location = new System.Drawing.Point(271, 312);
            this.buttonMultiIICWRCombine.Name = "buttonMultiIICWRCombine";
            this.buttonMultiIICWRCombine.Size = new System.Drawing.Size(86, 20);
            this.buttonMultiIICWRCombine.TabIndex = 14;
            this.buttonMultiIICWRCombine.Text = "WR Combine";
            this.buttonMultiIICWRCombine.Click += new System.EventHandler(this.buttonMultiIICWRCombine_Click);
            // 
            // buttonMultiIICWrite
            // 
            this.buttonMultiIICWrite.Location = new System.Drawing.Point(101, 312);
            this.buttonMultiIICWrite.Name = "buttonMultiIICWrite";
            this.buttonMultiIICWrite.Size = new System.Drawing.Size(86, 20);
            this.buttonMultiIICWrite.TabIndex = 13;
            this.buttonMultiIICWrite.Text = "Write";
            this.buttonMultiIICWrite.Click += new System.EventHandler(this.buttonMultiIICWrite_Click);
            // 
            // buttonMultiIICRead
            // 
            this.buttonMultiIICRead.Location = new System.Drawing.Point(9, 312);
            this.buttonMultiIICRead.Name = "buttonMultiIICRead";
            this.buttonMultiIICRead.Size = new System.Drawing.Size(86, 20);
            this.buttonMultiIICRead.TabIndex = 12;
            this.buttonMultiIICRead.Text = "Read";
            this.buttonMultiIICRead.Click += new System.EventHandler(this.buttonMultiIICRead_Click);
            // 
            // textBoxMultiIICResult
            // 
            this.textBoxMultiIICResult.Location = new System.Drawing.Point(11, 224);
            this.textBoxMultiIICResult.Multiline = true;
            this.textBoxMultiIICResult.Name = "textBoxMultiIICResult";
            this.textBoxMultiIICResult.ReadOnly = true;
            this.textBoxMultiIICResult.Size = new System.Drawing.Size(346, 82);
            this.textBoxMultiIICResult.TabIndex = 11;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(11, 200);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(84, 21);
            this.label5.Text = "Result (Hex)";
            // 
            // textBoxMultiIICInputData
            // 
            this.textBoxMultiIICInputData.Location = new System.Drawing.Point(11, 106);
            this.textBoxMultiIICInputData.Multiline = true;
            this.textBoxMultiIICInputData.Name = "textBoxMultiIICInputData";
            this.textBoxMultiIICInputData.Size = new System.Drawing.Size(346, 82);
            this.textBoxMultiIICInputData.TabIndex = 9;
            this.textBoxMultiIICInputData.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxMultiIICInputData_KeyPress);
            this.textBoxMultiIICInputData.TextChanged += new System.EventHandler(this.textBoxMultiIICInputData_TextChanged);
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(11, 83);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(203, 20);
            this.label4.Text = "Input Data (ex. 00 ff 7f...) (Hex)";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(213, 51);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(82, 20);
            this.label3.Text = "Write num ";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(213, 22);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(82, 20);
            this.label2.Text = "Read num ";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(11, 22);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(93, 20);
            this.label1.Text = "Slave address";
            // 
            // textBoxMultiIICWriteNum
            // 
            this.textBoxMultiIICWriteNum.Location = new System.Drawing.Point(301, 48);
            this.textBoxMultiIICWriteNum.Name = "textBoxMultiIICWriteNum";
            this.textBoxMultiIICWriteNum.ReadOnly = true;
            this.textBoxMultiIICWriteNum.Size = new System.Drawing.Size(56, 23);
            this.textBoxMultiIICWriteNum.TabIndex = 2;
            this.textBoxMultiIICWriteNum.Text = "0";
            // 
            // textBoxMultiIICReadNum
            // 
            this.textBoxMultiIICReadNum.Location = new System.Drawing.Point(301, 19);
            this.textBoxMultiIICReadNum.Name = "textBoxMultiIICReadNum";
            this.textBoxMultiIICReadNum.Size = new System.Drawing.Size(56, 23);
            this.textBoxMultiIICReadNum.TabIndex = 1;
            this.textBoxMultiIICReadNum.Text = "0";
            // 
            // textBoxMultiIICSlaveAddr
            // 
            this.textBoxMultiIICSlaveAddr.Location = new System.Drawing.Point(110, 19);
            this.textBoxMultiIICSlaveAddr.Name = "textBoxMultiIICSlaveAddr";
            this.textBoxMultiIICSlaveAddr.Size = new System.Drawing.Size(56, 23);
            this.textBoxMultiIICSlaveAddr.TabIndex = 0;
            this.textBoxMultiIICSlaveAddr.Text = "0x0";
            // 
            // PageMultiIIC
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.groupBox_IICType);
            this.Controls.Add(this.groupBox_MultiBytesAccess);
            this.Name = "PageMultiIIC";
            this.Size = new System.Drawing.Size(624, 420);
            this.groupBox_IICType.ResumeLayout(false);
            this.groupBox_MultiBytesAccess.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
