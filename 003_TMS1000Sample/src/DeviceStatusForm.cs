/*
 * Shows an ASB value as text in a tool window. SetDeviceStatus puts the value's ToString in the
 * label, for example "NoPaper" or "None". Closing resets the main form's m_bDeviceStatus.
 */
using System;
using System.Windows.Forms;
using com.epson.bank.driver;

namespace TMS1000Sample
{
	/// <summary>
	/// Shows each status flag of the device that is set, by name; on closing it clears the main
	/// form's m_bDeviceStatus.
	/// </summary>
	public class DeviceStatusForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label labelStatus;

		private TMS1000SampleForm	m_objMainForm = null;

		public DeviceStatusForm()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.labelStatus = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// labelStatus
			// 
			this.labelStatus.Location = new System.Drawing.Point(8, 8);
			this.labelStatus.Name = "labelStatus";
			this.labelStatus.Size = new System.Drawing.Size(240, 48);
			// 
			// DeviceStatusForm
			// 
			this.ClientSize = new System.Drawing.Size(256, 64);
			this.Controls.Add(this.labelStatus);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "DeviceStatusForm";
			this.Text = "Device Status";
			this.Closed += new System.EventHandler(this.DeviceStatusForm_Closed);
			this.ResumeLayout(false);
		}

		public void SetMainForm(TMS1000SampleForm objMainForm)
		{
			m_objMainForm = objMainForm;
		}

		public void SetDeviceStatus(ASB Status)
		{
			labelStatus.Text = Status.ToString();
		}

		/// <summary>
		/// SetMainForm must have been called before this window closes.
		/// </summary>
		private void DeviceStatusForm_Closed(object sender, System.EventArgs e)
		{
			m_objMainForm.m_bDeviceStatus = false;
		}
	}
}
