/*
 * Main window of a scanning sample that shows MICR and OCR text and front and back images, and
 * reports throughput in the title bar. The constructor creates the shared Properties settings and
 * an ApiUsage object, gives that object this form, and applies the settings. A scan click clears
 * the outputs, disables Scan, Configure and Cleaning, records the start transaction number and
 * time, then calls Scan. The ApiUsage object reports back through the public Set methods,
 * Confirmation and Complate. Complate re-enables the buttons and works out documents per minute.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using com.epson.bank.driver;
using System.Resources;

namespace TMS1000Sample
{
	public class TMS1000SampleForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button buttonScan;
		private System.Windows.Forms.Button buttonExit;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox textBoxMICR;
		private System.Windows.Forms.TextBox textBoxOCR;
		private System.Windows.Forms.PictureBox pictureBoxFront;
		private System.Windows.Forms.PictureBox pictureBoxBack;
		private System.Windows.Forms.Button buttonConfigure;
		private System.Windows.Forms.Button buttonDeviceStatus;
		private System.Windows.Forms.Button buttonStopBuzzer;
		private System.Windows.Forms.Button buttonCleaning;
		private System.Windows.Forms.Button btnCancel;

		/// <summary>
		/// Lets Complate re-run itself on the UI thread when it is called from another thread.
		/// </summary>
		private delegate void ComplateCallback(int	transactionNumber);

		private System.DateTime m_dtStartTime;
		private System.ComponentModel.Container components = null;

		private Properties	m_objConfig = null;
		private ApiUsage	m_objApi = null;
		/// <summary>
		/// Transaction number taken at scan start; Complate counts documents from it.
		/// </summary>
		private int			m_iStartTransactionNumber = 0;

		DeviceStatusForm	m_objDeviceStatusF = null;
		/// <summary>
		/// Set when the status window is first opened; SetDeviceStatus forwards updates only while
		/// it is true.
		/// </summary>
		public bool			m_bDeviceStatus = false;

		public TMS1000SampleForm()
		{
			InitializeComponent();

			m_objConfig = new Properties();
			m_objApi = new ApiUsage();
			m_objApi.MainFormItem(this);
			m_objApi.Configure(m_objConfig);
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
				// Releases the device connection along with the form's components.
				m_objApi.Close();
			}
			base.Dispose( disposing );
		}

		#region Windows フォーム デザイナで生成されたコード 
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(TMS1000SampleForm));
			this.buttonScan = new System.Windows.Forms.Button();
			this.buttonExit = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.textBoxMICR = new System.Windows.Forms.TextBox();
			this.textBoxOCR = new System.Windows.Forms.TextBox();
			this.pictureBoxFront = new System.Windows.Forms.PictureBox();
			this.pictureBoxBack = new System.Windows.Forms.PictureBox();
			this.buttonConfigure = new System.Windows.Forms.Button();
			this.buttonDeviceStatus = new System.Windows.Forms.Button();
			this.buttonStopBuzzer = new System.Windows.Forms.Button();
			this.buttonCleaning = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// buttonScan
			// 
			this.buttonScan.Location = new System.Drawing.Point(136, 464);
			this.buttonScan.Name = "buttonScan";
			this.buttonScan.TabIndex = 1;
			this.buttonScan.Text = "Scan";
			this.buttonScan.Click += new System.EventHandler(this.buttonScan_Click);
			// 
			// buttonExit
			// 
			this.buttonExit.Location = new System.Drawing.Point(400, 464);
			this.buttonExit.Name = "buttonExit";
			this.buttonExit.Size = new System.Drawing.Size(88, 23);
			this.buttonExit.TabIndex = 3;
			this.buttonExit.Text = "Exit";
			this.buttonExit.Click += new System.EventHandler(this.buttonExit_Click);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.TabIndex = 2;
			this.label1.Text = "MICR data";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 40);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(56, 16);
			this.label2.TabIndex = 2;
			this.label2.Text = "OCR data";
			// 
			// textBoxMICR
			// 
			this.textBoxMICR.AutoSize = false;
			this.textBoxMICR.Location = new System.Drawing.Point(88, 8);
			this.textBoxMICR.Name = "textBoxMICR";
			this.textBoxMICR.ReadOnly = true;
			this.textBoxMICR.Size = new System.Drawing.Size(400, 24);
			this.textBoxMICR.TabIndex = 7;
			this.textBoxMICR.TabStop = false;
			this.textBoxMICR.Text = "";
			// 
			// textBoxOCR
			// 
			this.textBoxOCR.AutoSize = false;
			this.textBoxOCR.Location = new System.Drawing.Point(88, 32);
			this.textBoxOCR.Name = "textBoxOCR";
			this.textBoxOCR.ReadOnly = true;
			this.textBoxOCR.Size = new System.Drawing.Size(400, 24);
			this.textBoxOCR.TabIndex = 8;
			this.textBoxOCR.TabStop = false;
			this.textBoxOCR.Text = "";
			// 
			// pictureBoxFront
			// 
			this.pictureBoxFront.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.pictureBoxFront.Location = new System.Drawing.Point(8, 64);
			this.pictureBoxFront.Name = "pictureBoxFront";
			this.pictureBoxFront.Size = new System.Drawing.Size(480, 192);
			this.pictureBoxFront.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictureBoxFront.TabIndex = 4;
			this.pictureBoxFront.TabStop = false;
			// 
			// pictureBoxBack
			// 
			this.pictureBoxBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.pictureBoxBack.Location = new System.Drawing.Point(8, 264);
			this.pictureBoxBack.Name = "pictureBoxBack";
			this.pictureBoxBack.Size = new System.Drawing.Size(480, 192);
			this.pictureBoxBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictureBoxBack.TabIndex = 4;
			this.pictureBoxBack.TabStop = false;
			// 
			// buttonConfigure
			// 
			this.buttonConfigure.Location = new System.Drawing.Point(16, 464);
			this.buttonConfigure.Name = "buttonConfigure";
			this.buttonConfigure.Size = new System.Drawing.Size(80, 23);
			this.buttonConfigure.TabIndex = 0;
			this.buttonConfigure.Text = "Configure";
			this.buttonConfigure.Click += new System.EventHandler(this.buttonConfigure_Click);
			// 
			// buttonDeviceStatus
			// 
			this.buttonDeviceStatus.Location = new System.Drawing.Point(400, 488);
			this.buttonDeviceStatus.Name = "buttonDeviceStatus";
			this.buttonDeviceStatus.Size = new System.Drawing.Size(88, 23);
			this.buttonDeviceStatus.TabIndex = 6;
			this.buttonDeviceStatus.Text = "DeviceStatus";
			this.buttonDeviceStatus.Click += new System.EventHandler(this.buttonDeviceStatus_Click);
			// 
			// buttonStopBuzzer
			// 
			this.buttonStopBuzzer.Location = new System.Drawing.Point(16, 488);
			this.buttonStopBuzzer.Name = "buttonStopBuzzer";
			this.buttonStopBuzzer.Size = new System.Drawing.Size(80, 23);
			this.buttonStopBuzzer.TabIndex = 4;
			this.buttonStopBuzzer.Text = "Stop Buzzer";
			this.buttonStopBuzzer.Click += new System.EventHandler(this.buttonStopBuzzer_Click);
			// 
			// buttonCleaning
			// 
			this.buttonCleaning.Location = new System.Drawing.Point(208, 488);
			this.buttonCleaning.Name = "buttonCleaning";
			this.buttonCleaning.Size = new System.Drawing.Size(72, 23);
			this.buttonCleaning.TabIndex = 5;
			this.buttonCleaning.Text = "Cleaning";
			this.buttonCleaning.Click += new System.EventHandler(this.buttonCleaning_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(280, 464);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 2;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// TMS1000SampleForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(498, 520);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.buttonCleaning);
			this.Controls.Add(this.buttonStopBuzzer);
			this.Controls.Add(this.buttonDeviceStatus);
			this.Controls.Add(this.buttonConfigure);
			this.Controls.Add(this.pictureBoxFront);
			this.Controls.Add(this.textBoxMICR);
			this.Controls.Add(this.textBoxOCR);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.buttonExit);
			this.Controls.Add(this.buttonScan);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.pictureBoxBack);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "TMS1000SampleForm";
			this.Text = "TM-S1000SampleStep7";
			this.ResumeLayout(false);

		}
		#endregion

		[STAThread]
		static void Main() 
		{
			Application.Run(new TMS1000SampleForm());
		}

		private void buttonScan_Click(object sender, System.EventArgs e)
		{
			textBoxMICR.Text = "";
			textBoxOCR.Text = "";

			// Disposes the previous scan's bitmaps before clearing them, so their image resources
			// are freed now and not at finalization.
			if(pictureBoxFront.Image != null)
			{
				pictureBoxFront.Image.Dispose();
			}

			if(pictureBoxBack.Image != null)
			{
				pictureBoxBack.Image.Dispose();
			}

			pictureBoxFront.Image = null;
			pictureBoxBack.Image = null;

			this.Text = "TM-S1000SampleStep7";

			// These stay disabled until Complate turns them back on.
			buttonScan.Enabled = false;
			buttonConfigure.Enabled = false;
			buttonCleaning.Enabled = false;

			m_iStartTransactionNumber = m_objApi.GetTransactionNumber();
			m_dtStartTime = DateTime.Now;

			m_objApi.Scan();
		}

		public void Complate(int	transactionNumber)
		{
			// Invoke blocks until the UI-thread call of this same method has finished.
			if(InvokeRequired == true){
				ComplateCallback delegateObject = new ComplateCallback(this.Complate);
				this.Invoke( delegateObject, new object[]{ transactionNumber } );
			}else{

				//calc wait time
				TimeSpan objProcessTime = DateTime.Now - m_dtStartTime;
				// Removes the wait time that GetStartWaitTime reports, so the rate measures
				// scanning only. For example, transactions 10 to 14 give 5 documents; 2 minutes
				// elapsed minus 0.5 minutes of waiting leaves 1.5 minutes, and "G4" formats 3.333
				// DPM.
				objProcessTime -= m_objApi.GetStartWaitTime();

				//calc scan num
				long lTotalScanNum = transactionNumber - m_iStartTransactionNumber + 1;
				//calc dpm
				double dDPM = lTotalScanNum / objProcessTime.TotalMinutes;
				//window title
				this.Text = "TM-S1000SampleStep7 Scan Complete(" + lTotalScanNum.ToString() + " @ " + dDPM.ToString("G4") + " DPM )";

				buttonScan.Enabled = true;
				buttonConfigure.Enabled = true;
				buttonCleaning.Enabled = true;
			}
		}

		private void buttonExit_Click(object sender, System.EventArgs e)
		{
			m_objApi.Close();
			Close();
		}

		public void SetMicr(string strMicr)
		{
			textBoxMICR.Text = strMicr;
		}

		public void SetOcr(string strOcr)
		{
			textBoxOCR.Text = strOcr;
		}

		public void SetFrontImage(Image	FrontImage)
		{
			// Disposes the image being replaced; the form then holds the new image.
			if(pictureBoxFront.Image != null)
			{
				pictureBoxFront.Image.Dispose();
			}
			pictureBoxFront.Image = FrontImage;
		}

		public void SetBackImage(Image	BackImage)
		{
			if(pictureBoxBack.Image != null)
			{
				pictureBoxBack.Image.Dispose();
			}
			pictureBoxBack.Image = BackImage;
		}

		private void buttonConfigure_Click(object sender, System.EventArgs e)
		{
			ConfigureForm objConfigureForm = new ConfigureForm();

			objConfigureForm.SetProc(m_objConfig);
			objConfigureForm.ShowDialog();
			// Takes the settings back from the dialog, then re-applies them to the API object.
			m_objConfig = objConfigureForm.GetProc();
			objConfigureForm.Dispose();

			m_objApi.Configure(m_objConfig);
		}

		public bool Confirmation()
		{
			ConfirmationForm objConfirmationForm = new ConfirmationForm();

			// The dialog also receives whether the API object has recorded an error.
			objConfirmationForm.SetProc(m_objConfig, m_objApi.GetErrorOccured());
			objConfirmationForm.ShowDialog();
			m_objConfig = objConfirmationForm.GetProc();
			objConfirmationForm.Dispose();

			m_objApi.SetProc(m_objConfig);

			// The caller's answer comes from the "Confirmation OK" value that the dialog stored.
			return m_objConfig.GetValueBool("Confirmation OK");
		}

		public void SetDeviceStatus(ASB Status)
		{
			if(m_bDeviceStatus == true){
				m_objDeviceStatusF.SetDeviceStatus(Status);
			}
		}

		private void buttonDeviceStatus_Click(object sender, System.EventArgs e)
		{
			// The status window is created only once; later clicks just bring it to the front.
			if(m_bDeviceStatus == false){
				m_bDeviceStatus = true;

				m_objDeviceStatusF = new DeviceStatusForm();
				m_objDeviceStatusF.SetMainForm(this);
				m_objDeviceStatusF.SetDeviceStatus(m_objApi.GetStatus());
				m_objDeviceStatusF.Show();
			}
			m_objDeviceStatusF.Activate();
		}

		private void buttonStopBuzzer_Click(object sender, System.EventArgs e)
		{
			m_objApi.StopBuzzer();
		}

		private void buttonCleaning_Click(object sender, System.EventArgs e)
		{
			m_objApi.Cleaning();
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			m_objApi.CancelScan();
		}
	}
}
