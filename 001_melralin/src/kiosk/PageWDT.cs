/*
 * Drives a hardware watchdog through SUSI WDT calls. Construction shows the output selector only
 * on one platform name and then displays the watchdog's minimum, maximum and step. Start reads the
 * delay and timeout in milliseconds, configures the chosen output (channel 0 for WDTOUT2, 1 for
 * WDTOUT1), remembers which one it used, and starts a UI timer that counts down to a stored
 * deadline. Refresh triggers that same output and moves the deadline, and Stop disables it and
 * halts the timer. WDTInitializeButtons enables either Start alone or Refresh and Stop together.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using SUSILib;

namespace Kiosk
{
    public partial class PageWDT : UserControl
    {
        /// <summary>
        /// Milliseconds from the latest Start or Refresh until the watchdog fires. It is shown raw
        /// in the countdown box until the first tick replaces it with a TimeSpan.
        /// </summary>
        int iTimerCountDownWDT;

        int iTimeOutWDT;
        /// <summary>
        /// Local-clock deadline the tick handler counts down to.
        /// </summary>
        DateTime WDTTimeStamp;
        /// <summary>
        /// The output that Start configured. Refresh and Stop use this value, so changing the radio
        /// selection after Start does not redirect them to another channel.
        /// </summary>
        bool bWDTOUT2Started;

        public PageWDT()
        {
            InitializeComponent();
            string tmpstr = SUSI_Parameter.PlatformName;
            // Keeps only the first eight characters, so "SOM-5781" followed by any suffix still
            // matches. Names of eight characters or fewer are compared whole.
            if (SUSI_Parameter.PlatformName.Length > 8)
                tmpstr = SUSI_Parameter.PlatformName.Remove(8, (SUSI_Parameter.PlatformName.Length - 8));
            // When the selector is hidden, radioButtonWDTOUT2 keeps its designer default of
            // checked, so Start uses WDTOUT2.
            if (tmpstr == "SOM-5781")
                groupBox_WDTSelect.Visible = true;
            else
                groupBox_WDTSelect.Visible = false;

            WDTInitialize();
        }

        public unsafe void WDTInitialize()
        {
            try
            {
                uint dwWDTMin;
                uint dwWDTMax;
                uint dwWDTStep;
                // Unsafe pointers to the stack locals receive the range. On failure, the return
                // skips WDTInitializeButtons, so the buttons keep the enabled state the designer
                // gave them.
                if (SUSI_WDT.SusiWDGetRange(&dwWDTMin, &dwWDTMax, &dwWDTStep) == false)
                {
                    MessageBox.Show("SusiWDGetRange failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                    return;
                }
                else
                {
                    textBoxWDTMin.Text = dwWDTMin.ToString();
                    textBoxWDTMax.Text = dwWDTMax.ToString();
                    textBoxWDTStep.Text = dwWDTStep.ToString();
                }

                WDTInitializeButtons("Init");
            }
            catch (Exception e)
            {
                MessageBox.Show("[PageWDT.cs] WDTInitialize() error\r\n" + e.ToString() + "\r\n");
            }
        }

        /// <summary>
        /// "Init" and "Stop" give the same state. Any other string only shows a message and leaves
        /// the buttons unchanged.
        /// </summary>
        private void WDTInitializeButtons(string occasion)
        {
            switch(occasion)
            {
                case "Init":
                    buttonWDTStart.Enabled = true;
                    buttonWDTRefresh.Enabled = false;
                    buttonWDTStop.Enabled = false;
                    break;

                case "Start":
                    buttonWDTStart.Enabled = false;
                    buttonWDTRefresh.Enabled = true;
                    buttonWDTStop.Enabled = true;
                    break;

                case "Stop":
                    buttonWDTStart.Enabled = true;
                    buttonWDTRefresh.Enabled = false;
                    buttonWDTStop.Enabled = false;
                    break;

                default:
                    MessageBox.Show("Invalid parameter");
                    break;
            }
        }

        private void WDTInitializeTimer()
        {
            timerWDT.Enabled = true;
            // The Forms timer runs at its default 100 ms interval here, and each tick overwrites
            // this raw millisecond value.
            textBoxWDTLeft.Text = iTimerCountDownWDT.ToString();
        }

        private void WDTDeInitializeTimer()
        {
            timerWDT.Enabled = false;
        }

        private void WDTOnTick(Object s, EventArgs ea)
        {
            // Updates the box only while the deadline is still ahead. After it passes, the last
            // shown time stays.
            if (WDTTimeStamp - DateTime.Now > DateTime.Now - DateTime.Now)
                textBoxWDTLeft.Text = Convert.ToString(WDTTimeStamp - DateTime.Now);
        }

        private void buttonWDTStart_Click(object sender, EventArgs e)
        {
            try
            {
                // Non-numeric text makes Convert.ToInt32 throw before any SUSI call. The catch
                // below reports it, and nothing is configured.
                int iDelay = Convert.ToInt32(textBoxWDTDelay.Text);
                iTimeOutWDT = Convert.ToInt32(textBoxWDTTimeOut.Text);

                // The first countdown covers the delay plus the timeout. Example: delay 1000,
                // timeout 5000 gives 6000 ms, so the deadline is six seconds from now.
                iTimerCountDownWDT = iTimeOutWDT + iDelay;
                WDTTimeStamp = DateTime.Now.AddMilliseconds(iTimerCountDownWDT);
                bWDTOUT2Started = radioButtonWDTOUT2.Checked;

                if (bWDTOUT2Started) // Use WDTOUT2
                {
                    // A failed configuration returns before the timer and buttons change, so the
                    // page stays in its pre-Start state.
                    if (SUSI_WDT.SusiWDSetConfigEx(0, (uint)iDelay, (uint)iTimeOutWDT) == false)
                    {
                        MessageBox.Show("SusiWDSetConfig failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                }
                else // Use WDTOUT1
                {
                    if (SUSI_WDT.SusiWDSetConfigEx(1, (uint)iDelay, (uint)iTimeOutWDT) == false)
                    {
                        MessageBox.Show("SusiWDOUT10SetConfig failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                }

                WDTInitializeTimer();
                WDTInitializeButtons("Start");
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageWDT.cs] buttonWDTStart_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonWDTRefresh_Click(object sender, EventArgs e)
        {
            try
            {
                // After a Refresh the countdown covers only the timeout, read fresh from its box,
                // with no delay. Example: timeout 5000 puts the deadline five seconds from now.
                iTimerCountDownWDT = Convert.ToInt32(textBoxWDTTimeOut.Text);
                WDTTimeStamp = DateTime.Now.AddMilliseconds(iTimerCountDownWDT);

                if (bWDTOUT2Started) // Use WDTOUT2
                {
                    if (SUSI_WDT.SusiWDTriggerEx(0) == false)
                    {
                        MessageBox.Show("SusiWDTrigger failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                }
                else // Use WDTOUT1
                {
                    if (SUSI_WDT.SusiWDTriggerEx(1) == false)
                    {
                        MessageBox.Show("SusiWDOUT10Trigger failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                }

                // The timer is already running, so this call mainly resets the box to the raw
                // millisecond count until the next tick.
                WDTInitializeTimer();
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageWDT.cs] buttonWDTRefresh_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonWDTStop_Click(object sender, EventArgs e)
        {
            try
            {
                if (bWDTOUT2Started) // Use WDTOUT2
                {
                    if (SUSI_WDT.SusiWDDisableEx(0) == false)
                    {
                        MessageBox.Show("SusiWDDisable failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                }
                else // Use WDTOUT1
                {
                    if (SUSI_WDT.SusiWDDisableEx(1) == false)
                    {
                        MessageBox.Show("SusiWDOUT10Disable failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                        return;
                    }
                }

                // Reached only after the hardware disable succeeds. On failure, the timer keeps
                // counting and the Refresh and Stop buttons stay enabled.
                WDTDeInitializeTimer();
                WDTInitializeButtons("Stop");
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageWDT.cs] buttonWDTRefresh_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }
    }
}
