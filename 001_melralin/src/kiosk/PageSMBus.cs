/*
 * A user control that runs SMBus transactions through the SUSI_SMBus calls and shows results as
 * hex. The Read and Write handlers parse the slave address and register offset as hex bytes, then
 * branch on whichever protocol radio button is checked. Block protocols go to the helper methods
 * at the end of the class. The input box is filtered per keystroke and reparsed into baInData on
 * every text change, and the block write helpers send from that array. Every library failure is
 * shown in a MessageBox with the code from SUSIWrapper.SusiDllGetLastError.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using AdvantechEmbCore;
using SUSILib;


namespace Kiosk
{
    public partial class PageSMBus : UserControl
    {
        #region Variable declaration
        /// <summary>
        /// Bytes parsed from the input data box by textBoxSMBInputData_TextChanged and sent by the
        /// block write helpers. It stays null until that box's text first changes.
        /// </summary>
        byte[] baInData;
        #endregion

        #region Constructor

        public PageSMBus()
        {
            InitializeComponent();
            // Runs after InitializeComponent because it touches controls created there. Checking
            // the Byte Data button raises its CheckedChanged handler, which enables the offset and
            // input boxes.
            Initialize();
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Makes Byte Data the default protocol and disables both block length boxes, since only
        /// their own radio buttons turn them back on.
        /// </summary>
        public void Initialize()
        {
            this.radioButtonSMByteData.Checked = true;
            this.textBoxSMBI2CBlockData.Enabled = false;
            this.textBoxSMBlockData.Enabled = false;
        }
        #endregion

        #region Private Methods / Delegate functions
        unsafe private void buttonSMRead_Click(object sender, EventArgs e)
        {
            try
            {
                // Base-16 parsing accepts an optional "0x" prefix, so "0x50" gives 80. Text above
                // FF throws OverflowException and bad text throws FormatException; the catch below
                // reports both.
                byte slaveAddr = Convert.ToByte(textBoxSMSlaveAddr.Text, 16);
                byte offsetAddr = Convert.ToByte(textBoxSMRegOffset.Text, 16);

                if (this.radioButtonSMBlockData.Checked)
                {
                    SMBus_ReadBlock(slaveAddr, offsetAddr);
                }
                else if (this.radioButtonSMBI2CBlockData.Checked)
                {
                    SMBus_I2CReadBlock(slaveAddr, offsetAddr);
                }
                else if (this.radioButtonSMByte.Checked)
                {
                    byte result;

                    // Receive Byte addresses only the slave, so the offset parsed above is not
                    // used in this branch.
                    if (!SUSI_SMBus.SusiSMBusReceiveByte(slaveAddr, &result))
                    {
                        MessageBox.Show("SusiSMBusReceiveByte failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }

                    textBoxSMResult.Text = result.ToString("X2");
                }
                else if (this.radioButtonSMByteData.Checked)
                {
                    byte result;

                    if (!SUSI_SMBus.SusiSMBusReadByte(slaveAddr, offsetAddr, &result))
                    {
                        MessageBox.Show("SusiSMBusReadByte failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }

                    textBoxSMResult.Text = result.ToString("X2");
                }
                else if (this.radioButtonSMQuick.Checked)
                {
                    // Quick read returns no data, so on success the result box keeps its previous
                    // text.
                    if (!SUSI_SMBus.SusiSMBusReadQuick(slaveAddr))
                    {
                        MessageBox.Show("SusiSMBusReadQuick failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }
                else if (this.radioButtonSMWordData.Checked)
                {
                    ushort result;

                    if (!SUSI_SMBus.SusiSMBusReadWord(slaveAddr, offsetAddr, &result))
                    {
                        MessageBox.Show("SusiSMBusReadWord failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }

                    // The word is shown low byte first. For example, 0x1234 is shown as "34 12".
                    byte d = (byte)result;
                    textBoxSMResult.Text = d.ToString("X2") + " ";
                    d = (byte)(result >> 8);
                    textBoxSMResult.Text += d.ToString("X2");
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageSMBus.cs] buttonSMRead_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonSMWrite_Click(object sender, EventArgs e)
        {
            try
            {
                // Parsed the same way as in buttonSMRead_Click, and a parse failure here also ends
                // in this method's catch.
                byte slaveAddr = Convert.ToByte(textBoxSMSlaveAddr.Text, 16);
                byte offsetAddr = Convert.ToByte(textBoxSMRegOffset.Text, 16);

                if (this.radioButtonSMBlockData.Checked)
                {
                    SMBus_WriteBlock(slaveAddr, offsetAddr);
                }
                else if (this.radioButtonSMBI2CBlockData.Checked)
                {
                    SMBus_I2CWriteBlock(slaveAddr, offsetAddr);
                }
                else if (this.radioButtonSMByte.Checked)
                {
                    // The whole input text must parse as one hex byte, such as "7f". Anything else
                    // makes Convert throw, and the catch reports it.
                    byte data = Convert.ToByte(textBoxSMBInputData.Text, 16);

                    if (!SUSI_SMBus.SusiSMBusSendByte(slaveAddr, data))
                    {
                        MessageBox.Show("SusiSMBusSendByte failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }
                else if (this.radioButtonSMByteData.Checked)
                {
                    byte data = Convert.ToByte(textBoxSMBInputData.Text, 16);

                    if (!SUSI_SMBus.SusiSMBusWriteByte(slaveAddr, offsetAddr, data))
                    {
                        MessageBox.Show("SusiSMBusWriteByte failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }
                else if (this.radioButtonSMQuick.Checked)
                {
                    if (!SUSI_SMBus.SusiSMBusWriteQuick(slaveAddr))
                    {
                        MessageBox.Show("SusiSMBusWriteQuick failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }
                else if (this.radioButtonSMWordData.Checked)
                {
                    ushort data = 0;
                    // If the text does not convert to a word, the method returns before any bus
                    // write.
                    if (!DataConvert.TwoByteHexStringToWord(textBoxSMBInputData.Text, ref data))
                    {
                        MessageBox.Show("SusiSMBusWriteWord: Input data format failed");
                        return;
                    }

                    if (!SUSI_SMBus.SusiSMBusWriteWord(slaveAddr, offsetAddr, data))
                    {
                        MessageBox.Show("SusiSMBusWriteWord failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageSMBus.cs] buttonSMWrite_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonSMScan_Click(object sender, EventArgs e)
        {
            // Holds one entry per 7-bit address, 0 through 127, filled by the probe loop below.
            Int32[] scanResult = new int[128];

            for (byte i = 0; i < 128; i++)
            {
                Int32 result = SUSI_SMBus.SusiSMBusScanDevice(i);
                if (result < 0)
                {
                    // A negative return at any address stops the whole scan, and nothing is
                    // written to the result box.
                    MessageBox.Show("SusiSMBusScanDevice failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                    return;
                }
                else scanResult[i] = result;
            }

            StringBuilder sb = new StringBuilder();
            for (byte i = 0; i < 128; i++)
            {
                // Only a return value of exactly 1 counts as a device found.
                if (scanResult[i] == 1)
                {
                    // Shifting left gives the 8-bit form: address 0x50 is listed as 0xa0.
                    // Convert.ToString with base 16 gives lowercase with no padding.
                    int address = i << 1;
                    sb.Append("0x" + Convert.ToString(address, 16));
                    if (i != 127) sb.Append(",");
                }
            }

            // A comma follows every entry except one at 127, so TrimEnd removes the trailing comma
            // when the last found address is lower.
            textBoxSMResult.Text = sb.ToString().TrimEnd(',');
        }

        private void buttonSMBreset_Click(object sender, EventArgs e)
        {
            // Success is shown by replacing the result text with "Reset Done".
            if (!SUSI_SMBus.SusiSMBusReset())
            {
                MessageBox.Show("SusiSMBusReset failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
            }
            else textBoxSMResult.Text = "Reset Done";
        }

        /// <summary>
        /// Each protocol handler acts only when its own button becomes checked. The event from the
        /// button being unchecked does nothing, so the boxes keep whatever state the newly checked
        /// button sets. Quick uses neither the offset nor the data, so it disables both.
        /// </summary>
        private void radioButtonSMQuick_CheckedChanged(object sender, EventArgs e)
        {
            if (this.radioButtonSMQuick.Checked)
            {
                this.textBoxSMRegOffset.Enabled = false;
                this.textBoxSMBInputData.Enabled = false;
            }
        }

        private void radioButtonSMWordData_CheckedChanged(object sender, EventArgs e)
        {
            if (this.radioButtonSMWordData.Checked)
            {
                this.textBoxSMRegOffset.Enabled = true;
                this.textBoxSMBInputData.Enabled = true;
            }
        }

        /// <summary>
        /// Send/Receive Byte uses data but no register offset.
        /// </summary>
        private void radioButtonSMByte_CheckedChanged(object sender, EventArgs e)
        {
            if (this.radioButtonSMByte.Checked)
            {
                this.textBoxSMBInputData.Enabled = true;
                this.textBoxSMRegOffset.Enabled = false;
            }
        }

        private void radioButtonSMBlockData_CheckedChanged(object sender, EventArgs e)
        {
            // Sets the block length box to match the checked state, so it is disabled again when
            // another protocol is picked.
            this.textBoxSMBlockData.Enabled = this.radioButtonSMBlockData.Checked;
            if (this.radioButtonSMBlockData.Checked)
            {
                this.textBoxSMRegOffset.Enabled = true;
                this.textBoxSMBInputData.Enabled = true;
            }
        }

        private void radioButtonSMByteData_CheckedChanged(object sender, EventArgs e)
        {
            if (this.radioButtonSMByteData.Checked)
            {
                this.textBoxSMRegOffset.Enabled = true;
                this.textBoxSMBInputData.Enabled = true;
            }
        }

        private void radioButtonSMBI2CBlockData_CheckedChanged(object sender, EventArgs e)
        {
            // Same pattern as Block Data, for the I2C block length box.
            this.textBoxSMBI2CBlockData.Enabled = this.radioButtonSMBI2CBlockData.Checked;

            if (this.radioButtonSMBI2CBlockData.Checked)
            {
                this.textBoxSMRegOffset.Enabled = true;
                this.textBoxSMBInputData.Enabled = true;
            }
        }

        /// <summary>
        /// Last input text that passed parsing, restored when new text fails.
        /// </summary>
        string prevInData = "";//only for exam Hex
        private void textBoxSMBInputData_TextChanged(object sender, EventArgs e)
        {
            try
            {
                // Empty text yields an empty array, so a later block write with a nonzero length
                // stops at its length check.
                if (textBoxSMBInputData.Text.Length == 0) { baInData = new byte[0]; return; }

                if (!DataConvert.HexStringToByteArray(textBoxSMBInputData.Text, ref baInData))
                {
                    // Assigning Text re-enters this handler with the restored text before the
                    // lines below run.
                    textBoxSMBInputData.Text = prevInData;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageSMBus.cs] textBoxSMBInputData_TextChanged() error\r\n" + ex.ToString() + "\r\n");
            }
            
            prevInData = textBoxSMBInputData.Text;

            // Moves the caret to the end, because assigning Text, as in a revert, moves the caret
            // to the start.
            textBoxSMBInputData.SelectionStart = prevInData.Length;
            textBoxSMBInputData.ScrollToCaret();
        }

        /// <summary>
        /// Lets through hex digits, control characters such as backspace, and space (32) as the
        /// byte separator. All other keys are dropped. Text arriving another way is still checked
        /// in TextChanged.
        /// </summary>
        private void textBoxSMBInputData_KeyPress(object sender, KeyPressEventArgs e)
        {
            //only for exam Hex string  Start
            if (DataConvert.IsHexData(e.KeyChar) || char.IsControl(e.KeyChar) || (e.KeyChar == (char)32))
            {
                e.Handled = false;
            }
            else
                e.Handled = true;
            //only for exam Hex string  end
        }

        unsafe private void SMBus_ReadBlock(byte addr, byte offset)
        {
            try
            {
                // The length is parsed as decimal, 0 to 255, and sets both the buffer size and the
                // byte count requested.
                byte length = Convert.ToByte(textBoxSMBlockData.Text);
                byte[] buffer = new byte[length];
                byte prevLength = length;

                fixed (byte* bPtr = buffer)
                {
                    // length is passed by address, so the call can replace it with the number of
                    // bytes actually returned.
                    if (!SUSI_SMBus.SusiSMBusReadBlock(addr, offset, bPtr, &length))
                    {
                        MessageBox.Show("SusiSMBusReadBlock failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }

                // If the device returned fewer bytes than requested, the length box shows the real
                // count. For example, a request of 32 that returns 8 updates the box to 8.
                if (length < prevLength)
                {
                    textBoxSMBlockData.Text = Convert.ToString(length);
                }

                StringBuilder sb = new StringBuilder();
                for (int i = 0; i < length; i++)
                {
                    // Each byte is unpadded lowercase hex followed by a space, so 0x0A is shown as
                    // "a ".
                    sb.Append(Convert.ToString(buffer[i], 16) + " ");
                }

                textBoxSMResult.Text = sb.ToString();
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageSMBus.cs] SMBus_ReadBlock() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        unsafe private void SMBus_I2CReadBlock(byte addr, byte offset)
        {
            try
            {
                // Same flow as SMBus_ReadBlock, except the length box is never updated from the
                // returned count.
                byte length = Convert.ToByte(textBoxSMBI2CBlockData.Text);
                byte[] buffer = new byte[length];

                fixed (byte* bPtr = buffer)
                {
                    if (!SUSI_SMBus.SusiSMBusI2CReadBlock(addr, offset, bPtr, &length))
                    {
                        MessageBox.Show("SusiSMBusI2CReadBlock failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }

                StringBuilder sb = new StringBuilder();
                for (int i = 0; i < length; i++)
                {
                    sb.Append(Convert.ToString(buffer[i], 16) + " ");
                }

                textBoxSMResult.Text = sb.ToString();
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageSMBus.cs] SMBus_I2CReadBlock() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        unsafe private void SMBus_WriteBlock(byte addr, byte offset)
        {
            try
            {
                // The number of bytes to send from the start of baInData. Any parsed bytes beyond
                // it are not sent.
                byte length = Convert.ToByte(textBoxSMBlockData.Text); //input data length

                // The write needs at least that many parsed bytes. For example, input "01 02" with
                // a length of 3 stops here.
                if (this.baInData.Length < length)
                {
                    MessageBox.Show("SMBus_WriteBlock(): Input data length enough.");
                    return;
                }

                // Pinning keeps the array from moving while the native call holds its address.
                fixed (byte* bPtr = baInData)
                {
                    if (!SUSI_SMBus.SusiSMBusWriteBlock(addr, offset, bPtr, length))
                    {
                        MessageBox.Show("SusiSMBusWriteBlock failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageSMBus.cs] SMBus_WriteBlock() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        unsafe private void SMBus_I2CWriteBlock(byte addr, byte offset)
        {
            try
            {
                byte length = Convert.ToByte(textBoxSMBI2CBlockData.Text);  //input data length

                // Same length check as SMBus_WriteBlock, against the I2C block length box.
                if (this.baInData.Length < length)
                {
                    MessageBox.Show("SMBus_I2CWriteBlock(): Input data length enough.");
                    return;
                }

                fixed (byte* bPtr = baInData)
                {
                    if (!SUSI_SMBus.SusiSMBusI2CWriteBlock(addr, offset, bPtr, length))
                    {
                        MessageBox.Show("SusiSMBusI2CWriteBlock failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageSMBus.cs] SMBus_I2CWriteBlock() error\r\n" + ex.ToString() + "\r\n");
            }
        }
        #endregion
    }
}
