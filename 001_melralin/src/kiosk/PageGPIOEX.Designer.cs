namespace Kiosk
{
	partial class PageGPIOEX
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if(disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.groupBox_Info = new AdvantechEmbCore.Item.GroupBox(this.components);
			this.buttonIOEXGetMask = new System.Windows.Forms.Button();
			this.label8 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.checkBoxIOEXIODirection = new System.Windows.Forms.CheckBox();
			this.checkBoxIOEXIOConfigurable = new System.Windows.Forms.CheckBox();
			this.checkBoxIOEXFullPin = new System.Windows.Forms.CheckBox();
			this.textBox_DirectionNow = new System.Windows.Forms.TextBox();
			this.textBox_Configurable = new System.Windows.Forms.TextBox();
			this.textBox_AllPin = new System.Windows.Forms.TextBox();
			this.groupBox_Control = new AdvantechEmbCore.Item.GroupBox(this.components);
			this.radioButton_MultiplePin = new System.Windows.Forms.RadioButton();
			this.buttonIOEXWrite = new System.Windows.Forms.Button();
			this.radioButton_SinglePin = new System.Windows.Forms.RadioButton();
			this.buttonIOEXRead = new System.Windows.Forms.Button();
			this.buttonIOEXSetDirection = new System.Windows.Forms.Button();
			this.label10 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.label_Dir = new System.Windows.Forms.Label();
			this.textBox_Status = new System.Windows.Forms.TextBox();
			this.textBox_Direction = new System.Windows.Forms.TextBox();
			this.textBox_MultiPin = new System.Windows.Forms.TextBox();
			this.textBox_SinglePin = new System.Windows.Forms.TextBox();
			this.groupBox_PinCount = new AdvantechEmbCore.Item.GroupBox(this.components);
			this.buttonIOEXGetPinCount = new System.Windows.Forms.Button();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.textBoxIOEXNumOut = new System.Windows.Forms.TextBox();
			this.textBoxIOEXNumIn = new System.Windows.Forms.TextBox();
			this.groupBox_Info.SuspendLayout();
			this.groupBox_Control.SuspendLayout();
			this.groupBox_PinCount.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox_Info
			// 
			this.groupBox_Info.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.groupBox_Info.Controls.Add(this.buttonIOEXGetMask);
			this.groupBox_Info.Controls.Add(this.label8);
			this.groupBox_Info.Controls.Add(this.label7);
			this.groupBox_Info.Controls.Add(this.label6);
			this.groupBox_Info.Controls.Add(this.checkBoxIOEXIODirection);
			this.groupBox_Info.Controls.Add(this.checkBoxIOEXIOConfigurable);
			this.groupBox_Info.Controls.Add(this.checkBoxIOEXFullPin);
			this.groupBox_Info.Controls.Add(this.textBox_DirectionNow);
			this.groupBox_Info.Controls.Add(this.textBox_Configurable);
			this.groupBox_Info.Controls.Add(this.textBox_AllPin);
			this.groupBox_Info.Location = new System.Drawing.Point(3, 3);
			this.groupBox_Info.Name = "groupBox_Info";
			this.groupBox_Info.oblique = 3;
			this.groupBox_Info.Size = new System.Drawing.Size(455, 138);
			this.groupBox_Info.TabIndex = 2;
			this.groupBox_Info.Text = "MASK";
			// 
			// buttonIOEXGetMask
			// 
			this.buttonIOEXGetMask.Location = new System.Drawing.Point(327, 110);
			this.buttonIOEXGetMask.Name = "buttonIOEXGetMask";
			this.buttonIOEXGetMask.Size = new System.Drawing.Size(72, 20);
			this.buttonIOEXGetMask.TabIndex = 15;
			this.buttonIOEXGetMask.Text = "Get Mask";
			this.buttonIOEXGetMask.Click += new System.EventHandler(this.buttonIOEXGetMask_Click);
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(405, 85);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(37, 20);
			this.label8.Text = "(Bin)";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(405, 56);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(37, 20);
			this.label7.Text = "(Bin)";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(405, 27);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(37, 20);
			this.label6.Text = "(Bin)";
			// 
			// checkBoxIOEXIODirection
			// 
			this.checkBoxIOEXIODirection.Location = new System.Drawing.Point(14, 85);
			this.checkBoxIOEXIODirection.Name = "checkBoxIOEXIODirection";
			this.checkBoxIOEXIODirection.Size = new System.Drawing.Size(147, 20);
			this.checkBoxIOEXIODirection.TabIndex = 14;
			this.checkBoxIOEXIODirection.Text = "IO Direction Now";
			// 
			// checkBoxIOEXIOConfigurable
			// 
			this.checkBoxIOEXIOConfigurable.Location = new System.Drawing.Point(14, 56);
			this.checkBoxIOEXIOConfigurable.Name = "checkBoxIOEXIOConfigurable";
			this.checkBoxIOEXIOConfigurable.Size = new System.Drawing.Size(147, 20);
			this.checkBoxIOEXIOConfigurable.TabIndex = 13;
			this.checkBoxIOEXIOConfigurable.Text = "IO Configurable (S)";
			// 
			// checkBoxIOEXFullPin
			// 
			this.checkBoxIOEXFullPin.Location = new System.Drawing.Point(14, 27);
			this.checkBoxIOEXFullPin.Name = "checkBoxIOEXFullPin";
			this.checkBoxIOEXFullPin.Size = new System.Drawing.Size(100, 20);
			this.checkBoxIOEXFullPin.TabIndex = 12;
			this.checkBoxIOEXFullPin.Text = "Full Pin (S)";
			// 
			// textBox_DirectionNow
			// 
			this.textBox_DirectionNow.Location = new System.Drawing.Point(167, 82);
			this.textBox_DirectionNow.Name = "textBox_DirectionNow";
			this.textBox_DirectionNow.ReadOnly = true;
			this.textBox_DirectionNow.Size = new System.Drawing.Size(232, 23);
			this.textBox_DirectionNow.TabIndex = 4;
			// 
			// textBox_Configurable
			// 
			this.textBox_Configurable.Location = new System.Drawing.Point(167, 53);
			this.textBox_Configurable.Name = "textBox_Configurable";
			this.textBox_Configurable.ReadOnly = true;
			this.textBox_Configurable.Size = new System.Drawing.Size(232, 23);
			this.textBox_Configurable.TabIndex = 3;
			// 
			// textBox_AllPin
			// 
			this.textBox_AllPin.Location = new System.Drawing.Point(167, 24);
			this.textBox_AllPin.Name = "textBox_AllPin";
			this.textBox_AllPin.ReadOnly = true;
			this.textBox_AllPin.Size = new System.Drawing.Size(232, 23);
			this.textBox_AllPin.TabIndex = 2;
			// 
			// groupBox_Control
			// 
			this.groupBox_Control.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.groupBox_Control.Controls.Add(this.radioButton_MultiplePin);
			this.groupBox_Control.Controls.Add(this.buttonIOEXWrite);
			this.groupBox_Control.Controls.Add(this.radioButton_SinglePin);
			this.groupBox_Control.Controls.Add(this.buttonIOEXRead);
			this.groupBox_Control.Controls.Add(this.buttonIOEXSetDirection);
			this.groupBox_Control.Controls.Add(this.label10);
			this.groupBox_Control.Controls.Add(this.label5);
			this.groupBox_Control.Controls.Add(this.label4);
			this.groupBox_Control.Controls.Add(this.label9);
			this.groupBox_Control.Controls.Add(this.label_Dir);
			this.groupBox_Control.Controls.Add(this.textBox_Status);
			this.groupBox_Control.Controls.Add(this.textBox_Direction);
			this.groupBox_Control.Controls.Add(this.textBox_MultiPin);
			this.groupBox_Control.Controls.Add(this.textBox_SinglePin);
			this.groupBox_Control.Location = new System.Drawing.Point(3, 147);
			this.groupBox_Control.Name = "groupBox_Control";
			this.groupBox_Control.oblique = 3;
			this.groupBox_Control.Size = new System.Drawing.Size(455, 175);
			this.groupBox_Control.TabIndex = 1;
			this.groupBox_Control.Text = "Direction Change / RW Access";
			// 
			// radioButton_MultiplePin
			// 
			this.radioButton_MultiplePin.Checked = true;
			this.radioButton_MultiplePin.Location = new System.Drawing.Point(14, 56);
			this.radioButton_MultiplePin.Name = "radioButton_MultiplePin";
			this.radioButton_MultiplePin.Size = new System.Drawing.Size(100, 20);
			this.radioButton_MultiplePin.TabIndex = 3;
			this.radioButton_MultiplePin.Text = "Multiple Pin";
			this.radioButton_MultiplePin.CheckedChanged += new System.EventHandler(this.radioButton_MultiplePin_CheckedChanged);
			// 
			// buttonIOEXWrite
			// 
			this.buttonIOEXWrite.Location = new System.Drawing.Point(327, 143);
			this.buttonIOEXWrite.Name = "buttonIOEXWrite";
			this.buttonIOEXWrite.Size = new System.Drawing.Size(72, 20);
			this.buttonIOEXWrite.TabIndex = 14;
			this.buttonIOEXWrite.Text = "IO Write";
			this.buttonIOEXWrite.Click += new System.EventHandler(this.buttonIOEXWrite_Click);
			// 
			// radioButton_SinglePin
			// 
			this.radioButton_SinglePin.Location = new System.Drawing.Point(14, 27);
			this.radioButton_SinglePin.Name = "radioButton_SinglePin";
			this.radioButton_SinglePin.Size = new System.Drawing.Size(100, 20);
			this.radioButton_SinglePin.TabIndex = 3;
			this.radioButton_SinglePin.TabStop = false;
			this.radioButton_SinglePin.Text = "Single Pin";
			this.radioButton_SinglePin.CheckedChanged += new System.EventHandler(this.radioButton_SinglePin_CheckedChanged);
			// 
			// buttonIOEXRead
			// 
			this.buttonIOEXRead.Location = new System.Drawing.Point(249, 143);
			this.buttonIOEXRead.Name = "buttonIOEXRead";
			this.buttonIOEXRead.Size = new System.Drawing.Size(72, 20);
			this.buttonIOEXRead.TabIndex = 13;
			this.buttonIOEXRead.Text = "IO Read";
			this.buttonIOEXRead.Click += new System.EventHandler(this.buttonIOEXRead_Click);
			// 
			// buttonIOEXSetDirection
			// 
			this.buttonIOEXSetDirection.Location = new System.Drawing.Point(34, 143);
			this.buttonIOEXSetDirection.Name = "buttonIOEXSetDirection";
			this.buttonIOEXSetDirection.Size = new System.Drawing.Size(85, 20);
			this.buttonIOEXSetDirection.TabIndex = 12;
			this.buttonIOEXSetDirection.Text = "Set Direction";
			this.buttonIOEXSetDirection.Click += new System.EventHandler(this.buttonIOEXSetDirection_Click);
			// 
			// label10
			// 
			this.label10.Location = new System.Drawing.Point(405, 117);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(37, 20);
			this.label10.Text = "(Bin)";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(405, 88);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(37, 20);
			this.label5.Text = "(Bin)";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(405, 56);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(37, 20);
			this.label4.Text = "(Bin)";
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(34, 117);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(80, 20);
			this.label9.Text = "Status";
			// 
			// label_Dir
			// 
			this.label_Dir.Location = new System.Drawing.Point(34, 88);
			this.label_Dir.Name = "label_Dir";
			this.label_Dir.Size = new System.Drawing.Size(80, 20);
			this.label_Dir.Text = "Direction";
			// 
			// textBox_Status
			// 
			this.textBox_Status.Location = new System.Drawing.Point(167, 114);
			this.textBox_Status.MaxLength = 32;
			this.textBox_Status.Name = "textBox_Status";
			this.textBox_Status.Size = new System.Drawing.Size(232, 23);
			this.textBox_Status.TabIndex = 3;
			// 
			// textBox_Direction
			// 
			this.textBox_Direction.Location = new System.Drawing.Point(167, 85);
			this.textBox_Direction.MaxLength = 32;
			this.textBox_Direction.Name = "textBox_Direction";
			this.textBox_Direction.Size = new System.Drawing.Size(232, 23);
			this.textBox_Direction.TabIndex = 3;
			// 
			// textBox_MultiPin
			// 
			this.textBox_MultiPin.Location = new System.Drawing.Point(167, 53);
			this.textBox_MultiPin.MaxLength = 32;
			this.textBox_MultiPin.Name = "textBox_MultiPin";
			this.textBox_MultiPin.Size = new System.Drawing.Size(232, 23);
			this.textBox_MultiPin.TabIndex = 2;
			// 
			// textBox_SinglePin
			// 
			this.textBox_SinglePin.Enabled = false;
			this.textBox_SinglePin.Location = new System.Drawing.Point(167, 24);
			this.textBox_SinglePin.Name = "textBox_SinglePin";
			this.textBox_SinglePin.Size = new System.Drawing.Size(58, 23);
			this.textBox_SinglePin.TabIndex = 1;
			this.textBox_SinglePin.Text = "0";
			// 
			// groupBox_PinCount
			// 
			this.groupBox_PinCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.groupBox_PinCount.Controls.Add(this.buttonIOEXGetPinCount);
			this.groupBox_PinCount.Controls.Add(this.label2);
			this.groupBox_PinCount.Controls.Add(this.label1);
			this.groupBox_PinCount.Controls.Add(this.textBoxIOEXNumOut);
			this.groupBox_PinCount.Controls.Add(this.textBoxIOEXNumIn);
			this.groupBox_PinCount.Location = new System.Drawing.Point(464, 3);
			this.groupBox_PinCount.Name = "groupBox_PinCount";
			this.groupBox_PinCount.oblique = 3;
			this.groupBox_PinCount.Size = new System.Drawing.Size(157, 138);
			this.groupBox_PinCount.TabIndex = 0;
			this.groupBox_PinCount.Text = "Pin Number";
			// 
			// buttonIOEXGetPinCount
			// 
			this.buttonIOEXGetPinCount.Location = new System.Drawing.Point(32, 88);
			this.buttonIOEXGetPinCount.Name = "buttonIOEXGetPinCount";
			this.buttonIOEXGetPinCount.Size = new System.Drawing.Size(100, 20);
			this.buttonIOEXGetPinCount.TabIndex = 5;
			this.buttonIOEXGetPinCount.Text = "Get Pin Count";
			this.buttonIOEXGetPinCount.Click += new System.EventHandler(this.buttonIOEXGetPinCount_Click);
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(14, 56);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(57, 20);
			this.label2.Text = "Output";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(14, 27);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(57, 20);
			this.label1.Text = "Input";
			// 
			// textBoxIOEXNumOut
			// 
			this.textBoxIOEXNumOut.Location = new System.Drawing.Point(77, 53);
			this.textBoxIOEXNumOut.Name = "textBoxIOEXNumOut";
			this.textBoxIOEXNumOut.ReadOnly = true;
			this.textBoxIOEXNumOut.Size = new System.Drawing.Size(55, 23);
			this.textBoxIOEXNumOut.TabIndex = 1;
			this.textBoxIOEXNumOut.Text = "0";
			// 
			// textBoxIOEXNumIn
			// 
			this.textBoxIOEXNumIn.Location = new System.Drawing.Point(77, 24);
			this.textBoxIOEXNumIn.Name = "textBoxIOEXNumIn";
			this.textBoxIOEXNumIn.ReadOnly = true;
			this.textBoxIOEXNumIn.Size = new System.Drawing.Size(55, 23);
			this.textBoxIOEXNumIn.TabIndex = 0;
			this.textBoxIOEXNumIn.Text = "0";
			// 
			// PageGPIOEX
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.Controls.Add(this.groupBox_Info);
			this.Controls.Add(this.groupBox_Control);
			this.Controls.Add(this.groupBox_PinCount);
			this.Name = "PageGPIOEX";
			this.Size = new System.Drawing.Size(624, 420);
			this.groupBox_Info.ResumeLayout(false);
			this.groupBox_Control.ResumeLayout(false);
			this.groupBox_PinCount.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private AdvantechEmbCore.Item.GroupBox groupBox_PinCount;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox textBoxIOEXNumOut;
		private System.Windows.Forms.TextBox textBoxIOEXNumIn;
		private System.Windows.Forms.Button buttonIOEXGetPinCount;
		private AdvantechEmbCore.Item.GroupBox groupBox_Control;
		private System.Windows.Forms.Button buttonIOEXRead;
		private System.Windows.Forms.Button buttonIOEXSetDirection;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label_Dir;
		private System.Windows.Forms.TextBox textBox_Direction;
		private System.Windows.Forms.TextBox textBox_MultiPin;
		private System.Windows.Forms.TextBox textBox_SinglePin;
		private System.Windows.Forms.Button buttonIOEXWrite;
		private AdvantechEmbCore.Item.GroupBox groupBox_Info;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.CheckBox checkBoxIOEXIODirection;
		private System.Windows.Forms.CheckBox checkBoxIOEXIOConfigurable;
		private System.Windows.Forms.CheckBox checkBoxIOEXFullPin;
		private System.Windows.Forms.TextBox textBox_DirectionNow;
		private System.Windows.Forms.TextBox textBox_Configurable;
		private System.Windows.Forms.TextBox textBox_AllPin;
		private System.Windows.Forms.Button buttonIOEXGetMask;
		private System.Windows.Forms.RadioButton radioButton_SinglePin;
		private System.Windows.Forms.RadioButton radioButton_MultiplePin;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.TextBox textBox_Status;
	}
}
