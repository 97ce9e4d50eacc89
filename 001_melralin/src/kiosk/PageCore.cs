/*
 * Windows Forms page that reads and writes three groups of board core settings through the SUSI
 * library: a boot counter, a run timer and boot-fail control. In the first two groups, check boxes
 * choose which fields a Get or Set covers. Each ticked box sets one bit in an operation flag, and
 * only those fields are shown after Get or parsed from their text boxes before Set. When a library
 * call returns false, the handler shows SusiDllGetLastError in a message box. Any exception, such
 * as a parse error in a text box, is caught and shown instead. The handlers share no state other
 * than the controls themselves.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using SUSILib;

namespace Kiosk
{
    /// <summary>
    /// Contains no logic of its own beyond the click handlers that InitializeComponent wires to its
    /// buttons.
    /// </summary>
    public class PageCore : UserControl
    {
        #region Declaration("Variable")
        /// <summary>
        /// Shows the Enable value after a Get and supplies it for a Set, so it must hold text that
        /// Convert.ToBoolean accepts.
        /// </summary>
        private TextBox textBoxCoreEnable;
        private TextBox textBoxCoreBootTimes;
        /// <summary>
        /// Each check box in a group both adds its bit to the operation flag and decides whether
        /// its text box is filled or read.
        /// </summary>
        private CheckBox checkBoxCoreEnable;
        private CheckBox checkBoxCoreBootTimes;
        private Label label1;
        private Button buttonCoreBootCounterGet;
        private Button buttonCoreBootCounterSet;
        private TextBox textBoxCoreRunning;
        private TextBox textBoxCoreAutorun;
        private TextBox textBoxCoreContinualOn;
        private TextBox textBoxCoreTotalOn;
        private CheckBox checkBoxCoreRunning;
        private CheckBox checkBoxCoreAutorun;
        private CheckBox checkBoxCoreContinualOn;
        private CheckBox checkBoxCoreTotalOn;
        private Label label2;
        private Label label3;
        private Label label4;
        private Label label5;
        private Button buttonCoreRunTimerGet;
        private Button buttonCoreRunTimerSet;
        private Button buttonCoreBootFailEnable;
        private Button buttonCoreBootFailDisable;
        private Button buttonCoreBootFailRefresh;
        public AdvantechEmbCore.Item.GroupBox groupBox_BootCount;
        public AdvantechEmbCore.Item.GroupBox groupBox_RunTimer;
        public AdvantechEmbCore.Item.GroupBox groupBox_BootFail;
        /// <summary>
        /// Owns the three group boxes, which are built with this container, so Dispose releases
        /// them through it.
        /// </summary>
        private IContainer components = null;
        #endregion

        #region Declaration("Enumerated values")
        /// <summary>
        /// Single-bit values ORed into the boot counter flag; with both boxes ticked the flag is
        /// 0x01 | 0x02 = 0x03.
        /// </summary>
        enum ESCORE_BOOTCOUNTER
        {
            ESCORE_BOOTCOUNTER_STATUS = 0x01,
            ESCORE_BOOTCOUNTER_VALUE = 0x02
        }

        /// <summary>
        /// Passed as the first argument, so GET is 0 and SET is 1.
        /// </summary>
        enum ESCORE_BOOTCOUNTER_MODE
        {
            ESCORE_BOOTCOUNTER_MODE_GET,
            ESCORE_BOOTCOUNTER_MODE_SET
        }

        /// <summary>
        /// Four separate bits; with all boxes ticked the flag is 0x0F, and Running plus TotalOn
        /// gives 0x09.
        /// </summary>
        enum ESCORE_RUNTIMER
        {
            ESCORE_RUNTIMER_STATUS_RUNNING = 0x01,
            ESCORE_RUNTIMER_STATUS_AUTORUN = 0x02,
            ESCORE_RUNTIMER_VALUE_CONTINUALON = 0x04,
            ESCORE_RUNTIMER_VALUE_TOTALON = 0x08
        }

        enum ESCORE_RUNTIMER_MODE
        {
            ESCORE_RUNTIMER_MODE_GET,
            ESCORE_RUNTIMER_MODE_SET
        }
        #endregion

        #region Definition
        #endregion

        #region Initialization
        public PageCore()
        {
            InitializeComponent();
        }
        #endregion

        #region Event("Boot Count")
        /// <summary>
        /// Reads the boot counter status and value the user ticked.
        /// </summary>
        unsafe private void buttonCoreBootCounterGet_Click(object sender, EventArgs e)
        {
            try
            {
                Int32 dwOPFlag = 0;

                if (checkBoxCoreEnable.Checked) dwOPFlag |= (Int32)ESCORE_BOOTCOUNTER.ESCORE_BOOTCOUNTER_STATUS;
                if (checkBoxCoreBootTimes.Checked) dwOPFlag |= (Int32)ESCORE_BOOTCOUNTER.ESCORE_BOOTCOUNTER_VALUE;

                bool pEnable;
                UInt32 pdwBootCounter;
                // The library writes the results through pointers to these two locals.
                bool result = SUSI_Core.SusiCoreAccessBootCounter((UInt32)ESCORE_BOOTCOUNTER_MODE.ESCORE_BOOTCOUNTER_MODE_GET, (UInt32)dwOPFlag, &pEnable, &pdwBootCounter);
                // On failure it returns early, so the text boxes keep whatever they showed before.
                if (!result)
                {
                    MessageBox.Show("SusiCoreAccessBootCounter(Get) failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                    return;
                }

                // A field that was not requested is cleared, so an old value cannot pass for a
                // fresh one.
                textBoxCoreEnable.Text = checkBoxCoreEnable.Checked ? pEnable.ToString() : "";
                textBoxCoreBootTimes.Text = checkBoxCoreBootTimes.Checked ? pdwBootCounter.ToString() : "";
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageCore.cs] buttonCoreBootCounterGet_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        /// <summary>
        /// Writes the ticked boot counter fields, taken from their text boxes.
        /// </summary>
        unsafe private void buttonCoreBootCounterSet_Click(object sender, EventArgs e)
        {
            try
            {
                Int32 dwOPFlag = 0;
                // Left true when Enable is unticked; it is still passed, but the flag then lacks
                // the STATUS bit.
                bool pEnable = true;
                if (checkBoxCoreEnable.Checked)
                {
                    dwOPFlag |= (Int32)ESCORE_BOOTCOUNTER.ESCORE_BOOTCOUNTER_STATUS;
                    // Convert.ToBoolean takes "True" or "False" in any case. Any other text throws
                    // FormatException, which the catch shows, and then no library call is made.
                    pEnable = Convert.ToBoolean(textBoxCoreEnable.Text);
                }
                UInt32 pdwBootCounter;
                if (checkBoxCoreBootTimes.Checked)
                {
                    dwOPFlag |= (Int32)ESCORE_BOOTCOUNTER.ESCORE_BOOTCOUNTER_VALUE;
                    // Convert.ToUInt32 throws on empty, negative or non-numeric text, for example
                    // OverflowException for "-1".
                    pdwBootCounter = Convert.ToUInt32(textBoxCoreBootTimes.Text);
                }
                // true becomes 1 and false becomes 0, held in an Int32 whose address is then
                // passed as a bool pointer.
                int enable = Convert.ToInt32(pEnable);
                bool result = SUSI_Core.SusiCoreAccessBootCounter((UInt32)ESCORE_BOOTCOUNTER_MODE.ESCORE_BOOTCOUNTER_MODE_SET, (UInt32)dwOPFlag, (bool*)&enable, &pdwBootCounter);
                if (!result)
                {
                    MessageBox.Show("SusiCoreAccessBootCounter(Set) failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageCore.cs] buttonCoreBootCounterSet_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }
        #endregion

        #region Event("Run Timer")
        private void buttonCoreRunTimerGet_Click(object sender, EventArgs e)
        {
            try
            {
                // A fresh struct, so fields whose bits are not set stay at their default values.
                SSCORE_RUNTIMER pstCoreRunTimer = new SSCORE_RUNTIMER();
                pstCoreRunTimer.dwOPFlag = 0;

                if (checkBoxCoreRunning.Checked) pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_STATUS_RUNNING;
                if (checkBoxCoreAutorun.Checked) pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_STATUS_AUTORUN;
                if (checkBoxCoreContinualOn.Checked) pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_VALUE_CONTINUALON;
                if (checkBoxCoreTotalOn.Checked) pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_VALUE_TOTALON;

                // The struct is passed by ref, and the library fills the requested fields in
                // place.
                bool result = SUSI_Core.SusiCoreAccessRunTimer((UInt32)ESCORE_RUNTIMER_MODE.ESCORE_RUNTIMER_MODE_GET, ref pstCoreRunTimer);
                if (!result)
                {
                    MessageBox.Show("SusiCoreAccessRunTimer(Get) failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                    return;
                }
                textBoxCoreRunning.Text = checkBoxCoreRunning.Checked ? pstCoreRunTimer.isRunning.ToString() : "";
                textBoxCoreAutorun.Text = checkBoxCoreAutorun.Checked ? pstCoreRunTimer.isAutorun.ToString() : "";
                textBoxCoreContinualOn.Text = checkBoxCoreContinualOn.Checked ? pstCoreRunTimer.dwTimeContinual.ToString() : "";
                textBoxCoreTotalOn.Text = checkBoxCoreTotalOn.Checked ? pstCoreRunTimer.dwTimeTotal.ToString() : "";
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageCore.cs] buttonCoreRunTimerGet_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonCoreRunTimerSet_Click(object sender, EventArgs e)
        {
            try
            {
                SSCORE_RUNTIMER pstCoreRunTimer = new SSCORE_RUNTIMER();
                pstCoreRunTimer.dwOPFlag = 0;

                if (checkBoxCoreRunning.Checked)
                {
                    pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_STATUS_RUNNING;
                    // The label beside this box asks for 1 or 0, but Convert.ToInt32 accepts any
                    // integer text.
                    pstCoreRunTimer.isRunning = Convert.ToInt32(textBoxCoreRunning.Text);
                }
                if (checkBoxCoreAutorun.Checked)
                {
                    pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_STATUS_AUTORUN;
                    pstCoreRunTimer.isAutorun = Convert.ToInt32(textBoxCoreAutorun.Text);
                }
                if (checkBoxCoreContinualOn.Checked)
                {
                    pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_VALUE_CONTINUALON;
                    // The unit shown beside this box is minutes. Negative text throws
                    // OverflowException before the call is made.
                    pstCoreRunTimer.dwTimeContinual = Convert.ToUInt32(textBoxCoreContinualOn.Text);
                }
                if (checkBoxCoreTotalOn.Checked)
                {
                    pstCoreRunTimer.dwOPFlag |= (UInt32)ESCORE_RUNTIMER.ESCORE_RUNTIMER_VALUE_TOTALON;
                    pstCoreRunTimer.dwTimeTotal = Convert.ToUInt32(textBoxCoreTotalOn.Text);
                }

                // Only the fields whose bits are in dwOPFlag carry values the user entered.
                bool result = SUSI_Core.SusiCoreAccessRunTimer((UInt32)ESCORE_RUNTIMER_MODE.ESCORE_RUNTIMER_MODE_SET, ref pstCoreRunTimer);
                if (!result)
                {
                    MessageBox.Show("SusiCoreAccessRunTimer(Set) failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageCore.cs] buttonCoreRunTimerSet_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }
        #endregion

        #region Event("Boot Fail")
        /// <summary>
        /// Takes no input and only reports a false result; the Disable and Refresh handlers below
        /// follow the same pattern.
        /// </summary>
        private void buttonCoreBootFailEnable_Click(object sender, EventArgs e)
        {
            try
            {
                bool result = SUSI_Core.SusiCoreEnableBootfail();
                if (!result)
                    MessageBox.Show("SusiCoreEnableBootfail failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageCore.cs] buttonCoreBootFailEnable_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonCoreBootFailDisable_Click(object sender, EventArgs e)
        {
            try
            {
                bool result = SUSI_Core.SusiCoreDisableBootfail();
                if (!result)
                    MessageBox.Show("SusiCoreDisableBootfail failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageCore.cs] buttonCoreBootFailDisable_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }

        private void buttonCoreBootFailRefresh_Click(object sender, EventArgs e)
        {
            try
            {
                bool result = SUSI_Core.SusiCoreRefreshBootfail();
                if (!result)
                    MessageBox.Show("SusiCoreRefreshBootfail failed! ErrorCode = " + SUSIWrapper.SusiDllGetLastError().ToString());
            }
            catch (Exception ex)
            {
                MessageBox.Show("[PageCore.cs] buttonCoreBootFailRefresh_Click() error\r\n" + ex.ToString() + "\r\n");
            }
        }
        #endregion

        #region Designer
        /// <summary>
        /// Releases the container-owned group boxes only on an explicit dispose, then defers to the
        /// base class.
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
        /// Lays out the three groups stacked at y = 3, 116 and 295 and wires each button's Click
        /// handler. Every check box starts ticked, so Get and Set cover all fields by default.
        /// Layout is suspended while the controls are added and resumed at the end.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.groupBox_BootFail = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.buttonCoreBootFailRefresh = new Button();
            this.buttonCoreBootFailDisable = new Button();
            this.buttonCoreBootFailEnable = new Button();
            this.groupBox_RunTimer = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.buttonCoreRunTimerSet = new Button();
            this.buttonCoreRunTimerGet = new Button();
            this.label5 = new Label();
            this.label4 = new Label();
            this.label3 = new Label();
            this.label2 = new Label();
            this.checkBoxCoreTotalOn = new CheckBox();
            this.checkBoxCoreContinualOn = new CheckBox();
            this.checkBoxCoreAutorun = new CheckBox();
            this.checkBoxCoreRunning = new CheckBox();
            this.textBoxCoreTotalOn = new TextBox();
            this.textBoxCoreContinualOn = new TextBox();
            this.textBoxCoreAutorun = new TextBox();
            this.textBoxCoreRunning = new TextBox();
            this.groupBox_BootCount = new AdvantechEmbCore.Item.GroupBox(this.components);
            this.buttonCoreBootCounterSet = new Button();
            this.buttonCoreBootCounterGet = new Button();
            this.label1 = new Label();
            this.checkBoxCoreBootTimes = new CheckBox();
            this.checkBoxCoreEnable = new CheckBox();
            this.textBoxCoreBootTimes = new TextBox();
            this.textBoxCoreEnable = new TextBox();
            this.groupBox_BootFail.SuspendLayout();
            this.groupBox_RunTimer.SuspendLayout();
            this.groupBox_BootCount.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox_BootFail
            // 
            this.groupBox_BootFail.BorderStyle = BorderStyle.Fixed3D;
            this.groupBox_BootFail.Controls.Add(this.buttonCoreBootFailRefresh);
            this.groupBox_BootFail.Controls.Add(this.buttonCoreBootFailDisable);
            this.groupBox_BootFail.Controls.Add(this.buttonCoreBootFailEnable);
            this.groupBox_BootFail.Location = new Point(3, 295);
            this.groupBox_BootFail.Name = "groupBox_BootFail";
            this.groupBox_BootFail.oblique = 3;
            this.groupBox_BootFail.Size = new Size(302, 54);
            this.groupBox_BootFail.TabIndex = 2;
            this.groupBox_BootFail.Text = "Boot Fail";
            // 
            // buttonCoreBootFailRefresh
            // 
            this.buttonCoreBootFailRefresh.Location = new Point(214, 22);
            this.buttonCoreBootFailRefresh.Name = "buttonCoreBootFailRefresh";
            this.buttonCoreBootFailRefresh.Size = new Size(72, 20);
            this.buttonCoreBootFailRefresh.TabIndex = 20;
            this.buttonCoreBootFailRefresh.Text = "Refresh";
            this.buttonCoreBootFailRefresh.Click += new EventHandler(this.buttonCoreBootFailRefresh_Click);
            // 
            // buttonCoreBootFailDisable
            // 
            this.buttonCoreBootFailDisable.Location = new Point(136, 22);
            this.buttonCoreBootFailDisable.Name = "buttonCoreBootFailDisable";
            this.buttonCoreBootFailDisable.Size = new Size(72, 20);
            this.buttonCoreBootFailDisable.TabIndex = 19;
            this.buttonCoreBootFailDisable.Text = "Disable";
            this.buttonCoreBootFailDisable.Click += new EventHandler(this.buttonCoreBootFailDisable_Click);
            // 
            // buttonCoreBootFailEnable
            // 
            this.buttonCoreBootFailEnable.Location = new Point(58, 22);
            this.buttonCoreBootFailEnable.Name = "buttonCoreBootFailEnable";
            this.buttonCoreBootFailEnable.Size = new Size(72, 20);
            this.buttonCoreBootFailEnable.TabIndex = 18;
            this.buttonCoreBootFailEnable.Text = "Enable";
            this.buttonCoreBootFailEnable.Click += new EventHandler(this.buttonCoreBootFailEnable_Click);
            // 
            // groupBox_RunTimer
            // 
            this.groupBox_RunTimer.BorderStyle = BorderStyle.Fixed3D;
            this.groupBox_RunTimer.Controls.Add(this.buttonCoreRunTimerSet);
            this.groupBox_RunTimer.Controls.Add(this.buttonCoreRunTimerGet);
            this.groupBox_RunTimer.Controls.Add(this.label5);
            this.groupBox_RunTimer.Controls.Add(this.label4);
            this.groupBox_RunTimer.Controls.Add(this.label3);
            this.groupBox_RunTimer.Controls.Add(this.label2);
            this.groupBox_RunTimer.Controls.Add(this.checkBoxCoreTotalOn);
            this.groupBox_RunTimer.Controls.Add(this.checkBoxCoreContinualOn);
            this.groupBox_RunTimer.Controls.Add(this.checkBoxCoreAutorun);
            this.groupBox_RunTimer.Controls.Add(this.checkBoxCoreRunning);
            this.groupBox_RunTimer.Controls.Add(this.textBoxCoreTotalOn);
            this.groupBox_RunTimer.Controls.Add(this.textBoxCoreContinualOn);
            this.groupBox_RunTimer.Controls.Add(this.textBoxCoreAutorun);
            this.groupBox_RunTimer.Controls.Add(this.textBoxCoreRunning);
            this.groupBox_RunTimer.Location = new Point(3, 116);
            this.groupBox_RunTimer.Name = "groupBox_RunTimer";
            this.groupBox_RunTimer.oblique = 3;
            this.groupBox_RunTimer.Size = new Size(302, 173);
            this.groupBox_RunTimer.TabIndex = 1;
            this.groupBox_RunTimer.Text = "Run Timer";
            // 
            // buttonCoreRunTimerSet
            // 
            this.buttonCoreRunTimerSet.Location = new Point(214, 139);
            this.buttonCoreRunTimerSet.Name = "buttonCoreRunTimerSet";
            this.buttonCoreRunTimerSet.Size = new Size(72, 20);
            this.buttonCoreRunTimerSet.TabIndex = 18;
            this.buttonCoreRunTimerSet.Text = "Set";
            this.buttonCoreRunTimerSet.Click += new EventHandler(this.buttonCoreRunTimerSet_Click);
            // 
            // buttonCoreRunTimerGet
            // 
            this.buttonCoreRunTimerGet.Location = new Point(136, 139);
            this.buttonCoreRunTimerGet.Name = "buttonCoreRunTimerGet";
            this.buttonCoreRunTimerGet.Size = new Size(72, 20);
            this.buttonCoreRunTimerGet.TabIndex = 17;
            this.buttonCoreRunTimerGet.Text = "Get";
            this.buttonCoreRunTimerGet.Click += new EventHandler(this.buttonCoreRunTimerGet_Click);
            // 
            // label5
            // 
            this.label5.Location = new Point(226, 113);
            this.label5.Name = "label5";
            this.label5.Size = new Size(60, 20);
            this.label5.Text = "min";
            // 
            // label4
            // 
            this.label4.Location = new Point(226, 84);
            this.label4.Name = "label4";
            this.label4.Size = new Size(60, 20);
            this.label4.Text = "min";
            // 
            // label3
            // 
            this.label3.Location = new Point(226, 55);
            this.label3.Name = "label3";
            this.label3.Size = new Size(60, 20);
            this.label3.Text = "(1 or 0)";
            // 
            // label2
            // 
            this.label2.Location = new Point(226, 26);
            this.label2.Name = "label2";
            this.label2.Size = new Size(60, 20);
            this.label2.Text = "(1 or 0)";
            // 
            // checkBoxCoreTotalOn
            // 
            this.checkBoxCoreTotalOn.Checked = true;
            this.checkBoxCoreTotalOn.CheckState = CheckState.Checked;
            this.checkBoxCoreTotalOn.Location = new Point(12, 113);
            this.checkBoxCoreTotalOn.Name = "checkBoxCoreTotalOn";
            this.checkBoxCoreTotalOn.Size = new Size(86, 20);
            this.checkBoxCoreTotalOn.TabIndex = 8;
            this.checkBoxCoreTotalOn.Text = "TotalOn";
            // 
            // checkBoxCoreContinualOn
            // 
            this.checkBoxCoreContinualOn.Checked = true;
            this.checkBoxCoreContinualOn.CheckState = CheckState.Checked;
            this.checkBoxCoreContinualOn.Location = new Point(12, 84);
            this.checkBoxCoreContinualOn.Name = "checkBoxCoreContinualOn";
            this.checkBoxCoreContinualOn.Size = new Size(103, 20);
            this.checkBoxCoreContinualOn.TabIndex = 7;
            this.checkBoxCoreContinualOn.Text = "ContinualOn";
            // 
            // checkBoxCoreAutorun
            // 
            this.checkBoxCoreAutorun.Checked = true;
            this.checkBoxCoreAutorun.CheckState = CheckState.Checked;
            this.checkBoxCoreAutorun.Location = new Point(12, 55);
            this.checkBoxCoreAutorun.Name = "checkBoxCoreAutorun";
            this.checkBoxCoreAutorun.Size = new Size(86, 20);
            this.checkBoxCoreAutorun.TabIndex = 6;
            this.checkBoxCoreAutorun.Text = "Autorun";
            // 
            // checkBoxCoreRunning
            // 
            this.checkBoxCoreRunning.Checked = true;
            this.checkBoxCoreRunning.CheckState = CheckState.Checked;
            this.checkBoxCoreRunning.Location = new Point(12, 26);
            this.checkBoxCoreRunning.Name = "checkBoxCoreRunning";
            this.checkBoxCoreRunning.Size = new Size(86, 20);
            this.checkBoxCoreRunning.TabIndex = 5;
            this.checkBoxCoreRunning.Text = "Running";
            // 
            // textBoxCoreTotalOn
            // 
            this.textBoxCoreTotalOn.Location = new Point(121, 110);
            this.textBoxCoreTotalOn.Name = "textBoxCoreTotalOn";
            this.textBoxCoreTotalOn.Size = new Size(100, 23);
            this.textBoxCoreTotalOn.TabIndex = 4;
            // 
            // textBoxCoreContinualOn
            // 
            this.textBoxCoreContinualOn.Location = new Point(121, 81);
            this.textBoxCoreContinualOn.Name = "textBoxCoreContinualOn";
            this.textBoxCoreContinualOn.Size = new Size(100, 23);
            this.textBoxCoreContinualOn.TabIndex = 3;
            // 
            // textBoxCoreAutorun
            // 
            this.textBoxCoreAutorun.Location = new Point(121, 52);
            this.textBoxCoreAutorun.Name = "textBoxCoreAutorun";
            this.textBoxCoreAutorun.Size = new Size(100, 23);
            this.textBoxCoreAutorun.TabIndex = 2;
            // 
            // textBoxCoreRunning
            // 
            this.textBoxCoreRunning.Location = new Point(121, 23);
            this.textBoxCoreRunning.Name = "textBoxCoreRunning";
            this.textBoxCoreRunning.Size = new Size(100, 23);
            this.textBoxCoreRunning.TabIndex = 1;
            // 
            // groupBox_BootCount
            // 
            this.groupBox_BootCount.BorderStyle = BorderStyle.Fixed3D;
            this.groupBox_BootCount.Controls.Add(this.buttonCoreBootCounterSet);
            this.groupBox_BootCount.Controls.Add(this.buttonCoreBootCounterGet);
            this.groupBox_BootCount.Controls.Add(this.label1);
            this.groupBox_BootCount.Controls.Add(this.checkBoxCoreBootTimes);
            this.groupBox_BootCount.Controls.Add(this.checkBoxCoreEnable);
            this.groupBox_BootCount.Controls.Add(this.textBoxCoreBootTimes);
            this.groupBox_BootCount.Controls.Add(this.textBoxCoreEnable);
            this.groupBox_BootCount.Location = new Point(3, 3);
            this.groupBox_BootCount.Name = "groupBox_BootCount";
            this.groupBox_BootCount.oblique = 3;
            this.groupBox_BootCount.Size = new Size(302, 107);
            this.groupBox_BootCount.TabIndex = 0;
            this.groupBox_BootCount.Text = "Boot Count";
            // 
            // buttonCoreBootCounterSet
            // 
            this.buttonCoreBootCounterSet.Location = new Point(214, 77);
            this.buttonCoreBootCounterSet.Name = "buttonCoreBootCounterSet";
            this.buttonCoreBootCounterSet.Size = new Size(72, 20);
            this.buttonCoreBootCounterSet.TabIndex = 6;
            this.buttonCoreBootCounterSet.Text = "Set";
            this.buttonCoreBootCounterSet.Click += new EventHandler(this.buttonCoreBootCounterSet_Click);
            // 
            // buttonCoreBootCounterGet
            // 
            this.buttonCoreBootCounterGet.Location = new Point(136, 77);
            this.buttonCoreBootCounterGet.Name = "buttonCoreBootCounterGet";
            this.buttonCoreBootCounterGet.Size = new Size(72, 20);
            this.buttonCoreBootCounterGet.TabIndex = 5;
            this.buttonCoreBootCounterGet.Text = "Get";
            this.buttonCoreBootCounterGet.Click += new EventHandler(this.buttonCoreBootCounterGet_Click);
            // 
            // label1
            // 
            this.label1.Location = new Point(220, 22);
            this.label1.Name = "label1";
            this.label1.Size = new Size(66, 20);
            this.label1.Text = "(boolean)";
            // 
            // checkBoxCoreBootTimes
            // 
            this.checkBoxCoreBootTimes.Checked = true;
            this.checkBoxCoreBootTimes.CheckState = CheckState.Checked;
            this.checkBoxCoreBootTimes.Location = new Point(12, 51);
            this.checkBoxCoreBootTimes.Name = "checkBoxCoreBootTimes";
            this.checkBoxCoreBootTimes.Size = new Size(92, 20);
            this.checkBoxCoreBootTimes.TabIndex = 3;
            this.checkBoxCoreBootTimes.Text = "BootTimes";
            // 
            // checkBoxCoreEnable
            // 
            this.checkBoxCoreEnable.Checked = true;
            this.checkBoxCoreEnable.CheckState = CheckState.Checked;
            this.checkBoxCoreEnable.Location = new Point(12, 22);
            this.checkBoxCoreEnable.Name = "checkBoxCoreEnable";
            this.checkBoxCoreEnable.Size = new Size(86, 20);
            this.checkBoxCoreEnable.TabIndex = 2;
            this.checkBoxCoreEnable.Text = "Enable";
            // 
            // textBoxCoreBootTimes
            // 
            this.textBoxCoreBootTimes.Location = new Point(115, 48);
            this.textBoxCoreBootTimes.Name = "textBoxCoreBootTimes";
            this.textBoxCoreBootTimes.Size = new Size(100, 23);
            this.textBoxCoreBootTimes.TabIndex = 1;
            // 
            // textBoxCoreEnable
            // 
            this.textBoxCoreEnable.Location = new Point(115, 19);
            this.textBoxCoreEnable.Name = "textBoxCoreEnable";
            this.textBoxCoreEnable.Size = new Size(100, 23);
            this.textBoxCoreEnable.TabIndex = 0;
            // 
            // PageCore
            // 
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.Controls.Add(this.groupBox_BootFail);
            this.Controls.Add(this.groupBox_RunTimer);
            this.Controls.Add(this.groupBox_BootCount);
            this.Name = "PageCore";
            this.Size = new Size(624, 420);
            this.groupBox_BootFail.ResumeLayout(false);
            this.groupBox_RunTimer.ResumeLayout(false);
            this.groupBox_BootCount.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
