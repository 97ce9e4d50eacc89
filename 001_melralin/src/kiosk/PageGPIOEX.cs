/*
 * Drives a panel that exercises GPIO calls in SUSILib.SUSI_GPIO: pin counts, direction changes,
 * reads, writes and mask queries. Each button handler parses its text boxes, with the pin number
 * in decimal and masks and values in binary. It passes them to one native call and shows a
 * returned value in binary. The Single Pin and Multiple Pin radio buttons choose the call used by
 * Set Direction, Read and Write. The Status box is both Read's output and Write's input. A false
 * return shows SusiDllGetLastError, and exceptions are caught per handler and shown.
 */
using System;
using System.Windows.Forms;

namespace Kiosk
{
	public partial class PageGPIOEX : UserControl
	{
		/// <summary>
		/// Selector values passed to SusiIOQueryMask, one for each checkbox in the MASK group.
		/// </summary>
		private enum ESIO_MASKFLAG
		{
			ESIO_SMASK_PIN_FULL = 0x00000001,
			ESIO_SMASK_CONFIGURABLE = 0x00000002,
			ESIO_DMASK_DIRECTION = 0x00000020,
		};

		public PageGPIOEX()
		{
			InitializeComponent();
			IOEXInitialize();
		}

		private void IOEXInitialize()
		{
			// The designer already checks Multiple Pin, so at start the pin boxes keep the
			// designer's Enabled settings: single-pin disabled, multi-pin enabled.
			radioButton_MultiplePin.Checked = true;
		}
		
		/// <summary>
		/// Both counts are written by the native call through pointers, which is why the method is
		/// unsafe; the boxes change only when the call returns true.
		/// </summary>
		unsafe private void buttonIOEXGetPinCount_Click(object sender, EventArgs e)
		{
			try
			{
				uint NumOfInputs, NumOfOutputs;
				
				if(SUSILib.SUSI_GPIO.SusiIOCountEx(&NumOfInputs, &NumOfOutputs) == false)
				{
					MessageBox.Show("SusiIOCountEx failed! ErrorCode = "
						+ SUSILib.SUSIWrapper.SusiDllGetLastError());
				}
				else
				{
					textBoxIOEXNumIn.Text = NumOfInputs.ToString();
					textBoxIOEXNumOut.Text = NumOfOutputs.ToString();					
				}				
			}
			catch(Exception ex)
			{
				MessageBox.Show("[PageGPIOEX.cs] buttonIOEXGetPinCount_Click() error\r\n" 
					+ ex.ToString() + "\r\n");
			}
		}

		unsafe private void buttonIOEXSetDirection_Click(object sender, EventArgs e)
		{
			try
			{
				if(radioButton_SinglePin.Checked == true)
				{
					uint Direction;
					
					// The pin number is read as decimal but the direction as binary into a byte,
					// so at most eight digits fit: "100000000" throws OverflowException and ends
					// in the catch below.
					byte PinNo = Convert.ToByte(textBox_SinglePin.Text);
					byte OutVal = Convert.ToByte(textBox_Direction.Text, 2);
					
					if(SUSILib.SUSI_GPIO.SusiIOSetDirection(PinNo, OutVal, &Direction) == false)
					{
						MessageBox.Show("SusiIOSetDirection failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
					}
					else
					{
						// The box is overwritten with the returned value, which drops leading
						// zeros: a typed "0001" that comes back as 1 shows as "1".
						textBox_Direction.Text = Convert.ToString(Direction, 2);
					}
				}
				else if(radioButton_MultiplePin.Checked == true)
				{
					uint Mask = Convert.ToUInt32(textBox_MultiPin.Text, 2);
					uint OutBuf = Convert.ToUInt32(textBox_Direction.Text, 2);
					// InOutBuf carries the requested bits in and whatever the call writes back
					// out; OutBuf keeps the value as parsed.
					uint InOutBuf = OutBuf;
					
					if(SUSILib.SUSI_GPIO.SusiIOSetDirectionMulti(Mask, &InOutBuf) == false)
					{
						MessageBox.Show("SusiIOSetDirectionMulti failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
					}
					else
					{
						textBox_Direction.Text = Convert.ToString(InOutBuf, 2);
					}					
				}						
			}
			catch(Exception ex)
			{
				MessageBox.Show("[PageGPIOEX.cs] buttonIOEXSetDirection_Click() error\r\n" 
					+ ex.ToString() + "\r\n");
			}
		}
		
		unsafe private void buttonIOEXRead_Click(object sender, EventArgs e)
		{
			try
			{
				if(radioButton_SinglePin.Checked == true)
				{
					uint Value;
					
					byte PinNo = Convert.ToByte(textBox_SinglePin.Text);
					
					if(SUSILib.SUSI_GPIO.SusiIOReadEx(PinNo, &Value) == false)
					{
						MessageBox.Show("SusiIOReadEx failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
					}
					else
					{
						// Shown in Status, the same box Write parses, so a read value can be
						// written straight back.
						textBox_Status.Text = Convert.ToString(Value, 2);
					}
				}
				else if(radioButton_MultiplePin.Checked == true)
				{
					uint Mask = Convert.ToUInt32(textBox_MultiPin.Text, 2);
					uint Value;
									
					if(SUSILib.SUSI_GPIO.SusiIOReadMultiEx(Mask, &Value) == false)
					{
						MessageBox.Show("SusiIOReadMultiEx failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
					}
					else
					{
						textBox_Status.Text = Convert.ToString(Value, 2);
					}
				}	
			}
			catch(Exception ex)
			{
				MessageBox.Show("[PageGPIOEX.cs] buttonIOEXRead_Click() error\r\n" 
					+ ex.ToString() + "\r\n");
			}			
		}
		
		private void buttonIOEXWrite_Click(object sender, EventArgs e)
		{
			try
			{
				if(radioButton_SinglePin.Checked == true)
				{
					// Parsed as a signed int, so a 32-digit string starting with 1 becomes
					// negative: thirty-two ones gives -1.
					int Value = Convert.ToInt32(textBox_Status.Text, 2);
					byte PinNo = Convert.ToByte(textBox_SinglePin.Text);

					if(SUSILib.SUSI_GPIO.SusiIOWriteEx(PinNo, Value) == false)
					{
						MessageBox.Show("SusiIOWriteEx failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
					}				
				}
				else if(radioButton_MultiplePin.Checked == true)
				{
					uint Value = Convert.ToUInt32(textBox_Status.Text, 2);
					uint Mask = Convert.ToUInt32(textBox_MultiPin.Text, 2);

					if(SUSILib.SUSI_GPIO.SusiIOWriteMultiEx(Mask, Value) == false)
					{
						MessageBox.Show("SusiIOWriteMultiEx failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
					}					
				}					
			}
			catch(Exception ex)
			{
				MessageBox.Show("[PageGPIOEX.cs] buttonIOEXWrite_Click() error\r\n" 
					+ ex.ToString() + "\r\n");
			}					
		}

		unsafe private void buttonIOEXGetMask_Click(object sender, EventArgs e)
		{
			try
			{
				// Value is reused by all three queries; each box is filled from it right after its
				// own call.
				uint Value;
				
				if(checkBoxIOEXFullPin.Checked == true)
				{
					if(SUSILib.SUSI_GPIO.SusiIOQueryMask((uint)ESIO_MASKFLAG.ESIO_SMASK_PIN_FULL, 
						&Value) == false)
					{
						MessageBox.Show("SusiIOQueryMask failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
						// Returning here skips the later queries, so their boxes keep whatever an
						// earlier click left in them.
						return;
					}
					else
					{
						textBox_AllPin.Text = Convert.ToString(Value, 2);
					}
				}
				else
				{
					// An unchecked option clears its box instead of leaving an older result in it.
					textBox_AllPin.Text = "";
				}

				if(checkBoxIOEXIOConfigurable.Checked == true)
				{
					if(SUSILib.SUSI_GPIO.SusiIOQueryMask((uint)ESIO_MASKFLAG.ESIO_SMASK_CONFIGURABLE,
						&Value) == false)
					{
						MessageBox.Show("SusiIOQueryMask failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
						return;
					}
					else
					{
						textBox_Configurable.Text = Convert.ToString(Value, 2);
					}
				}
				else
				{
					textBox_Configurable.Text = "";
				}

				if(checkBoxIOEXIODirection.Checked == true)
				{
					if(SUSILib.SUSI_GPIO.SusiIOQueryMask((uint)ESIO_MASKFLAG.ESIO_DMASK_DIRECTION,
						&Value) == false)
					{
						MessageBox.Show("SusiIOQueryMask failed! ErrorCode = "
							+ SUSILib.SUSIWrapper.SusiDllGetLastError());
						return;
					}
					else
					{
						textBox_DirectionNow.Text = Convert.ToString(Value, 2);
					}
				}
				else
				{
					textBox_DirectionNow.Text = "";
				}		
			}
			catch(Exception ex)
			{
				MessageBox.Show("[PageGPIOEX.cs] buttonIOEXGetMask_Click() error\r\n" 
					+ ex.ToString() + "\r\n");
			}			
		}

		/// <summary>
		/// Each radio's handler acts only when its own button becomes checked, so a switch between
		/// the two toggles the pin boxes once.
		/// </summary>
		private void radioButton_SinglePin_CheckedChanged(object sender, EventArgs e)
		{
			if(radioButton_SinglePin.Checked == true)
			{
				textBox_MultiPin.Enabled = false;
				textBox_SinglePin.Enabled = true;
			}
		}
		
		private void radioButton_MultiplePin_CheckedChanged(object sender, EventArgs e)
		{
			if(radioButton_MultiplePin.Checked == true)
			{
				textBox_SinglePin.Enabled = false;
				textBox_MultiPin.Enabled = true;
			}
		}
	}
}
