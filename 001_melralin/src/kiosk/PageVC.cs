/*
 * Lets the user control the display backlight through the SUSI VC calls. On construction it reads
 * the hardware brightness range and current level and sets up a vertical track bar and its labels
 * from them. The track bar is the one place brightness is written: the Up and Down buttons only
 * change its Value, and its ValueChanged handler sends that value to SusiVCSetBright and refreshes
 * the current-level label. Two radio buttons switch the screen on or off, and failed SUSI calls or
 * exceptions are reported in a message box.
 */
using System;
using System.Windows.Forms;
using SUSILib;

namespace Kiosk
{
    public partial class PageVC : UserControl
    {
        public PageVC()
        {
            InitializeComponent();
            // Must run after InitializeComponent, because it overwrites the designer's 0–255 track
            // bar range and the "0" label texts with values read from the hardware.
            VCInitialize();
        }

        /// <summary>
        /// Marked unsafe because SusiVCGetBrightRange takes pointers to the three stack locals
        /// below. An early return on any failure leaves the designer's range and "0" labels in
        /// place.
        /// </summary>
        private unsafe void VCInitialize()
        {
            try
            {
                if (groupBox_Brightness.Enabled)
                {
                    byte minimum;
                    byte maximum;
                    byte granularity;

                    byte brightness = 0;

                    // Get Backlight Brightness Range
                    if (SUSI_VC.SusiVCGetBrightRange(&minimum, &maximum, &granularity) == false)
                    {
                        MessageBox.Show("SusiVCGetBrightRange failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                    else
                    {
                        // A zero step disables the whole brightness group, and returning here also
                        // keeps the division on the level calculation from ever dividing by zero.
                        if (granularity == 0)
                        {
                            groupBox_Brightness.Enabled = false;
                            return;
                        }

                        labelVCBrightMax.Text = maximum.ToString();
                        labelVCBrightMin.Text = minimum.ToString();

                        trackBarVCBright.Maximum = maximum;
                        trackBarVCBright.Minimum = minimum;
                        trackBarVCBright.SmallChange = granularity;

                        // Level is the number of whole steps in the range, and LargeChange becomes
                        // about half the range. Example: minimum 0, maximum 255, granularity 15
                        // gives level 17 and LargeChange 15 * 17 / 2 = 127. With granularity at
                        // least 1 and both bounds being bytes, the step count always fits in a
                        // byte.
                        byte level = (byte)((maximum - minimum) / granularity);
                        trackBarVCBright.LargeChange = granularity * level / 2;
                    }

                    // Get backlight brightness current
                    if (SUSI_VC.SusiVCGetBright(ref brightness) == false)
                    {
                        MessageBox.Show("SusiVCGetBright failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                    else
                    {
                        // A reading outside the reported range is replaced by the maximum.
                        // Assigning Value raises ValueChanged when the value differs from the
                        // current one, so that assignment also writes the level back to the
                        // hardware.
                        if (brightness > maximum || brightness < minimum)
                        {
                            trackBarVCBright.Value = maximum;
                            labelVCBrightNow.Text = trackBarVCBright.Value.ToString();
                        }
                        else
                        {
                            trackBarVCBright.Value = brightness;
                            labelVCBrightNow.Text = trackBarVCBright.Value.ToString();
                        }
                    }
                }
            }
            catch (Exception e)
            {
                MessageBox.Show("[PageVC.cs] VCInitialize() error\r\n" + e.ToString() + "\r\n");
            }
        }

        /// <summary>
        /// Clamps to Maximum because assigning a Value outside the track bar range throws. Example:
        /// Value 250, SmallChange 15, Maximum 255 gives 265, so Value becomes 255. The hardware
        /// write happens in the ValueChanged handler.
        /// </summary>
        private void buttonVCBrightUp_Click(object sender, EventArgs e)
        {
            if (trackBarVCBright.Value == trackBarVCBright.Maximum) {
                MessageBox.Show("SUSI VC: Reach max value");
            } else 
            {
                if ((trackBarVCBright.Value + trackBarVCBright.SmallChange) > trackBarVCBright.Maximum)
                {
                    trackBarVCBright.Value = trackBarVCBright.Maximum;
                }
                else
                {
                    trackBarVCBright.Value += trackBarVCBright.SmallChange;
                }
            }
        }

        /// <summary>
        /// Mirror of the Up handler, clamping to Minimum. Example: Value 10, SmallChange 15,
        /// Minimum 0 gives -5, so Value becomes 0.
        /// </summary>
        private void buttonVCBrightDown_Click(object sender, EventArgs e)
        {
            if (trackBarVCBright.Value == trackBarVCBright.Minimum)
            {
                MessageBox.Show("SUSI VC: Reach min value");
            }
            else
            {
                if ((trackBarVCBright.Value - trackBarVCBright.SmallChange) < trackBarVCBright.Minimum)
                {
                    trackBarVCBright.Value = trackBarVCBright.Minimum;
                }
                else
                {
                    trackBarVCBright.Value -= trackBarVCBright.SmallChange;
                }
            }
        }

        private void trackBarVCBright_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                // The byte cast keeps the value because Minimum and Maximum were set from byte
                // values. The label below is updated even when the hardware call fails.
                if (SUSI_VC.SusiVCSetBright((byte)trackBarVCBright.Value) == false)
                {
                    MessageBox.Show("SusiVCSetBright failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                }

                labelVCBrightNow.Text = trackBarVCBright.Value.ToString();
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageVC.cs] trackBarVCBright_ValueChanged() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void radioButtonVCOn_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                // Checking its own button matters because switching the selection raises
                // CheckedChanged on both radio buttons, and only the one that became checked
                // should call SUSI.
                if (radioButtonVCOn.Checked)
                {
                    if (SUSI_VC.SusiVCScreenOn() == false)
                    {
                        MessageBox.Show("SusiVCScreenOn failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString()); return;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageVC.cs] radioButtonVCOn_CheckedChanged() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void radioButtonVCOff_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                // Same guard as the On handler, so only a change to checked turns the screen off.
                if (radioButtonVCOff.Checked)
                {
                    // Turn off the screen
                    if (SUSI_VC.SusiVCScreenOff() == false)
                    {
                        MessageBox.Show("SusiVCScreenOff failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString()); return;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageVC.cs] radioButtonVCOff_CheckedChanged() error\r\n" + ex.ToString() + "\r\n");
            }
        }        
    }
}
