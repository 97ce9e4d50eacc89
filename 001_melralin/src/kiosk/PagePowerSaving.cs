/*
 * A settings page that reads CPU throttling levels and speed-control power policies through
 * SUSI_PowerSaving, shows them in track bars and combo boxes, and writes user changes back through
 * the matching set calls. The constructor loads the current values and disables any control whose
 * read fails. On a non-CE system with OS major version 5 it also shows the speed-control group and
 * starts a UI timer. A thread-pool timer stores the processor speed in fCPUSpeed each second, and
 * the UI timer copies it to a label alongside the CPU usage.
 */
using System;

using System.Drawing;
using System.Threading;
using System.Windows.Forms;

using SUSILib;

namespace Kiosk
{
    public class PagePowerSaving : UserControl
	{
        private AdvantechEmbCore.Item.GroupBox groupBox_Throttling;
        private System.Windows.Forms.TrackBar trackBar_Throttling;
        private System.Windows.Forms.TrackBar trackBar_OnDemandThrottling;
        private AdvantechEmbCore.Item.GroupBox groupBox_SpeedControl;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox comboBox_PWR_DC;
        private System.Windows.Forms.ComboBox comboBox_PWR_AC;
        private System.Windows.Forms.CheckBox checkBox_SpeedEn;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label_CPUSpeed;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label_CPUUsage;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Timer timer_CPUInfo;

        /// <summary>
        /// Upper bound on CPU indices for on-demand throttling; it starts at 8 and is lowered to
        /// the first index above 0 whose set call fails.
        /// </summary>
        byte gbCPUNum = 8;
        /// <summary>
        /// Written by GetCPUSpeed on a thread-pool thread and read by timer_CPUInfo_Tick on the UI
        /// thread.
        /// </summary>
        float fCPUSpeed = 0;
        System.Threading.Timer tmrCPUSpeed;
		public PagePowerSaving()
		{
			InitializeComponent();
			try
			{
				byte bValue = 0;
                
                // Fires first after 1000 ms and then every 1000 ms; it is started on every
                // platform, not only when the speed-control group is shown.
                tmrCPUSpeed = new System.Threading.Timer(new TimerCallback(GetCPUSpeed), null, 1000, 1000);  	
				
				// Throttling calls report failure as 0, whereas the speed-control calls report it
				// as a negative value.
				if (SUSI_PowerSaving.SUSIPlusCpuGetThrottling(ref bValue) == 0)
				{
					MessageBox.Show("SUSIPlusCpuGetThrottling() failed");
					this.trackBar_Throttling.Enabled = false;
				}
				else
				{
					// A level other than 0 raises ValueChanged, which writes the same level back.
					// A level above the track bar's Maximum of 7 throws, and the catch then skips
					// all remaining setup.
					this.trackBar_Throttling.Value = bValue;
				}

				
				if (Environment.OSVersion.Platform != PlatformID.WinCE)
				{
					// Reuses bValue and reads the on-demand level of CPU index 0 only.
					if (SUSI_PowerSaving.SUSIPlusCpuGetOnDemandThrottling(SUSI_PowerSaving.GetCurrentProcess(), 0, ref bValue) == 0)
					{
						MessageBox.Show("SUSIPlusCpuGetOnDemandThrottling() failed");
						this.trackBar_OnDemandThrottling.Enabled = false;			
					}
					else
					{
						this.trackBar_OnDemandThrottling.Value = bValue;
					}				
				}
				else
				{
					this.trackBar_OnDemandThrottling.Enabled = false;
				}

				if ((Environment.OSVersion.Version.Major == 5) && (Environment.OSVersion.Platform != PlatformID.WinCE))
				{
					this.comboBox_PWR_AC.Enabled = false;
					this.comboBox_PWR_DC.Enabled = false;
					// When this is true, CheckStateChanged fires and activates speed control,
					// reads the policies and fills both combo boxes.
					this.checkBox_SpeedEn.Checked = SUSI_PowerSaving.SusiPlusSpeedIsActive();
					this.timer_CPUInfo.Enabled = true;
				}
				else
				{
					this.groupBox_SpeedControl.Visible = false;
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show("[PagePowerSaving.cs] PagePowerSaving() error\r\n" + ex.ToString() + "\r\n");
			}
		}

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            this.timer_CPUInfo = new System.Windows.Forms.Timer();
            this.groupBox_SpeedControl = new AdvantechEmbCore.Item.GroupBox( this.components);
            this.label10 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label_CPUSpeed = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label_CPUUsage = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.checkBox_SpeedEn = new System.Windows.Forms.CheckBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.comboBox_PWR_DC = new System.Windows.Forms.ComboBox();
            this.comboBox_PWR_AC = new System.Windows.Forms.ComboBox();
            this.groupBox_Throttling = new AdvantechEmbCore.Item.GroupBox( this.components);
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.trackBar_OnDemandThrottling = new System.Windows.Forms.TrackBar();
            this.trackBar_Throttling = new System.Windows.Forms.TrackBar();
            this.groupBox_SpeedControl.SuspendLayout();
            this.groupBox_Throttling.SuspendLayout();
            this.SuspendLayout();
            // 
            // timer_CPUInfo
            // 
            this.timer_CPUInfo.Interval = 1000;
            this.timer_CPUInfo.Tick += new System.EventHandler(this.timer_CPUInfo_Tick);
            // 
            // groupBox_SpeedControl
            // 
            this.groupBox_SpeedControl.Controls.Add(this.label10);
            this.groupBox_SpeedControl.Controls.Add(this.label9);
            this.groupBox_SpeedControl.Controls.Add(this.label_CPUSpeed);
            this.groupBox_SpeedControl.Controls.Add(this.label6);
            this.groupBox_SpeedControl.Controls.Add(this.label_CPUUsage);
            this.groupBox_SpeedControl.Controls.Add(this.label5);
            this.groupBox_SpeedControl.Controls.Add(this.checkBox_SpeedEn);
            this.groupBox_SpeedControl.Controls.Add(this.label2);
            this.groupBox_SpeedControl.Controls.Add(this.label1);
            this.groupBox_SpeedControl.Controls.Add(this.comboBox_PWR_DC);
            this.groupBox_SpeedControl.Controls.Add(this.comboBox_PWR_AC);
            this.groupBox_SpeedControl.Location = new System.Drawing.Point(308, 3);
            this.groupBox_SpeedControl.Name = "groupBox_SpeedControl";
            this.groupBox_SpeedControl.Size = new System.Drawing.Size(299, 182);
            this.groupBox_SpeedControl.TabIndex = 2;
            this.groupBox_SpeedControl.Text = "Speed Control";
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(165, 147);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(31, 20);
            this.label10.Text = "MHz";
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(165, 127);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(31, 20);
            this.label9.Text = "%";
            // 
            // label_CPUSpeed
            // 
            this.label_CPUSpeed.Location = new System.Drawing.Point(105, 147);
            this.label_CPUSpeed.Name = "label_CPUSpeed";
            this.label_CPUSpeed.Size = new System.Drawing.Size(54, 20);
            this.label_CPUSpeed.Text = "N/A";
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(20, 147);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(79, 20);
            this.label6.Text = "CPU Speed:";
            // 
            // label_CPUUsage
            // 
            this.label_CPUUsage.Location = new System.Drawing.Point(105, 127);
            this.label_CPUUsage.Name = "label_CPUUsage";
            this.label_CPUUsage.Size = new System.Drawing.Size(54, 20);
            this.label_CPUUsage.Text = "N/A";
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(20, 127);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(79, 20);
            this.label5.Text = "CPU Usage:";
            // 
            // checkBox_SpeedEn
            // 
            this.checkBox_SpeedEn.Location = new System.Drawing.Point(20, 90);
            this.checkBox_SpeedEn.Name = "checkBox_SpeedEn";
            this.checkBox_SpeedEn.Size = new System.Drawing.Size(197, 20);
            this.checkBox_SpeedEn.TabIndex = 3;
            this.checkBox_SpeedEn.Text = "Active SUSI Speed Control";
            this.checkBox_SpeedEn.CheckStateChanged += new System.EventHandler(this.checkBox_SpeedEn_CheckStateChanged);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(161, 26);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(100, 20);
            this.label2.Text = "On Battery";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(20, 26);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(124, 20);
            this.label1.Text = "On External Power";
            // 
            // comboBox_PWR_DC
            // 
            this.comboBox_PWR_DC.Items.Add("Maximum");
            this.comboBox_PWR_DC.Items.Add("Dynamic");
            this.comboBox_PWR_DC.Items.Add("Minimum");
            this.comboBox_PWR_DC.Location = new System.Drawing.Point(161, 49);
            this.comboBox_PWR_DC.Name = "comboBox_PWR_DC";
            this.comboBox_PWR_DC.Size = new System.Drawing.Size(124, 23);
            this.comboBox_PWR_DC.TabIndex = 0;
            this.comboBox_PWR_DC.SelectedIndexChanged += new System.EventHandler(this.comboBox_PWR_DC_SelectedIndexChanged);
            // 
            // comboBox_PWR_AC
            // 
            this.comboBox_PWR_AC.Items.Add("Maximum");
            this.comboBox_PWR_AC.Items.Add("Dynamic");
            this.comboBox_PWR_AC.Items.Add("Minimum");
            this.comboBox_PWR_AC.Location = new System.Drawing.Point(20, 49);
            this.comboBox_PWR_AC.Name = "comboBox_PWR_AC";
            this.comboBox_PWR_AC.Size = new System.Drawing.Size(124, 23);
            this.comboBox_PWR_AC.TabIndex = 0;
            this.comboBox_PWR_AC.SelectedIndexChanged += new System.EventHandler(this.comboBox_PWR_AC_SelectedIndexChanged);
            // 
            // groupBox_Throttling
            // 
            this.groupBox_Throttling.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.groupBox_Throttling.Controls.Add(this.label4);
            this.groupBox_Throttling.Controls.Add(this.label3);
            this.groupBox_Throttling.Controls.Add(this.trackBar_OnDemandThrottling);
            this.groupBox_Throttling.Controls.Add(this.trackBar_Throttling);
            this.groupBox_Throttling.Location = new System.Drawing.Point(3, 3);
            this.groupBox_Throttling.Name = "groupBox_Throttling";
            this.groupBox_Throttling.oblique = 3;
            this.groupBox_Throttling.Size = new System.Drawing.Size(299, 182);
            this.groupBox_Throttling.TabIndex = 0;
            this.groupBox_Throttling.Text = "Throttling  ( 0 ~ 7 )";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(25, 104);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(100, 20);
            this.label4.Text = "CPU On-Demand";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(25, 26);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(100, 20);
            this.label3.Text = "South Bridge";
            // 
            // trackBar_OnDemandThrottling
            // 
            this.trackBar_OnDemandThrottling.Location = new System.Drawing.Point(15, 127);
            this.trackBar_OnDemandThrottling.Maximum = 7;
            this.trackBar_OnDemandThrottling.Name = "trackBar_OnDemandThrottling";
            this.trackBar_OnDemandThrottling.Size = new System.Drawing.Size(258, 37);
            this.trackBar_OnDemandThrottling.TabIndex = 3;
            this.trackBar_OnDemandThrottling.ValueChanged += new System.EventHandler(this.trackBar_OnDemandThrottling_ValueChanged);
            // 
            // trackBar_Throttling
            // 
            this.trackBar_Throttling.LargeChange = 2;
            this.trackBar_Throttling.Location = new System.Drawing.Point(15, 49);
            this.trackBar_Throttling.Maximum = 7;
            this.trackBar_Throttling.Name = "trackBar_Throttling";
            this.trackBar_Throttling.Size = new System.Drawing.Size(258, 37);
            this.trackBar_Throttling.TabIndex = 3;
            this.trackBar_Throttling.ValueChanged += new System.EventHandler(this.trackBar_Throttling_ValueChanged);
            // 
            // PagePowerSaving
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.groupBox_SpeedControl);
            this.Controls.Add(this.groupBox_Throttling);
            this.Name = "PagePowerSaving";
            this.Size = new System.Drawing.Size(624, 420);
            this.groupBox_SpeedControl.ResumeLayout(false);
            this.groupBox_Throttling.ResumeLayout(false);
            this.ResumeLayout(false);

        }
		#endregion

        private void trackBar_Throttling_ValueChanged(object sender, EventArgs e)
		{
			byte bThrottlinglevel = Convert.ToByte(trackBar_Throttling.Value);
			
			if (SUSI_PowerSaving.SUSIPlusCpuSetThrottling(bThrottlinglevel) == 0)
			{
				MessageBox.Show("SUSIPlusCpuSetThrottling() failed");
			}
		}

		private void trackBar_OnDemandThrottling_ValueChanged(object sender, EventArgs e)
		{
			byte bThrottlinglevel = Convert.ToByte(this.trackBar_OnDemandThrottling.Value);
			// For example, if the call fails for CPU 2, gbCPUNum becomes 2 and i++ makes i 3, so
			// the loop stops. Later changes then touch only CPUs 0 and 1.
			for (int i = 0; i < gbCPUNum; i++)
			{
			    if (SUSI_PowerSaving.SUSIPlusCpuSetOnDemandThrottling(SUSI_PowerSaving.GetCurrentProcess(), (byte)i, bThrottlinglevel) == 0)
			    {
			        // A failure on CPU 0 only shows a message and does not shrink the count, so
			        // the loop goes on to the other CPUs.
			        if (i == 0) MessageBox.Show("SUSIPlusCpuSetOnDemandThrottling() failed");
			        else gbCPUNum = (byte)i;
			    }
			}
		}

		private void checkBox_SpeedEn_CheckStateChanged(object sender, EventArgs e)
		{
			this.comboBox_PWR_AC.Enabled = this.checkBox_SpeedEn.Checked;
			this.comboBox_PWR_DC.Enabled = this.checkBox_SpeedEn.Checked;					
			

			if (this.checkBox_SpeedEn.Checked)
			{
				if (SUSI_PowerSaving.SusiPlusSpeedSetActive() < 0)
				{
					MessageBox.Show("SusiPlusSpeedEnable failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
				}
				else
				{
					byte bPowerPolicyAC = 0;
					byte bPowerPolicyDC = 0;
					if (SUSI_PowerSaving.SusiPlusSpeedRead(ref bPowerPolicyAC, ref bPowerPolicyDC) < 0)
					{
						MessageBox.Show("SusiPlusSpeedRead failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());

						this.comboBox_PWR_AC.Enabled = false;
						this.comboBox_PWR_DC.Enabled = false;					
						// Clearing the box re-enters this handler through CheckStateChanged, which
						// then calls SusiPlusSpeedSetInactive.
						this.checkBox_SpeedEn.Checked = false;
					}
					else
					{
						// Each selection raises SelectedIndexChanged, which writes both policies
						// back through SetSusiPolicy. A policy outside 0 to 3 maps to -1, which
						// clears the selection.
						this.comboBox_PWR_AC.SelectedIndex = GetIndexByPolicy(bPowerPolicyAC);
						this.comboBox_PWR_DC.SelectedIndex = GetIndexByPolicy(bPowerPolicyDC);
					}
				}			
			}
			else
			{
				if (SUSI_PowerSaving.SusiPlusSpeedSetInactive() < 0)
				{
					MessageBox.Show("SusiPlusSpeedDisable failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
				}			
			}		
        }

		private void comboBox_PWR_AC_SelectedIndexChanged(object sender, EventArgs e)
		{
			SetSusiPolicy();
		}

		private void comboBox_PWR_DC_SelectedIndexChanged(object sender, EventArgs e)
		{
			SetSusiPolicy();
		}

		private void SetSusiPolicy()
		{
			// An empty or unknown selection maps to 255, which is sent as is.
			byte bPowerPolicyAC = GetPolicyByName(this.comboBox_PWR_AC.Text);
			byte bPowerPolicyDC = GetPolicyByName(this.comboBox_PWR_DC.Text);

			if (SUSI_PowerSaving.SusiPlusSpeedWrite(bPowerPolicyAC, bPowerPolicyDC) < 0)
			{
				MessageBox.Show("SusiPlusSpeedWrite failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError());
			}
        }

        private void timer_CPUInfo_Tick(object sender, EventArgs e)
        {
            // Creates a new CpuUsage object on every tick.
            this.label_CPUUsage.Text = CpuUsage.Create().Query().ToString();
            this.label_CPUSpeed.Text = fCPUSpeed.ToString();
        }

        /// <summary>
        /// Never produces 2, although GetIndexByPolicy maps both 1 and 2 to the Dynamic entry.
        /// </summary>
        byte GetPolicyByName(string sCombo)
        {
            switch (sCombo)
            {
                case "Maximum":
                    return 0;
                case "Dynamic":
                    return 1;
                case "Minimum":
                    return 3;
                default: //Unsupported
                    return 255;
            }
        }
        
		int GetIndexByPolicy(byte Policy)
		{
			switch (Policy)
			{
				case 0:
					{
						return 0;
					}
			 	case 1:
			 	case 2:
					{
						return 1;
					}
					case 3:
					{
						return 2;
					}
					default:
					{
						return -1;
					}
			}
		}

        /// <summary>
        /// Runs on a thread-pool thread, so its error message box is shown from that thread rather
        /// than the UI thread.
        /// </summary>
        void GetCPUSpeed(object sender)
        {
            try
            {
                fCPUSpeed = SUSI_PowerSaving.SusiPlusGetProcessorSpeed();

            }
            catch (Exception ex)
            {
                MessageBox.Show("[PagePowerSaving.cs] PagePowerSaving() error\r\n" + ex.ToString() + "\r\n");
            }
        }
	}
}
