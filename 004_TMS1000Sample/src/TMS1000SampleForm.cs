/*
 * Main window of a sample application for a scanning device: its buttons call an ApiUsage object,
 * and its public setters display MICR, OCR, barcode text, front and back images, device status and
 * IQA results. The constructor gives the form itself to ApiUsage through MainFormItem. A scan runs
 * in two halves: buttonScan_Click records a start transaction number and time and disables some
 * buttons, then Complate uses those values to show throughput and re-enables the buttons. One
 * Properties object, m_objConfig, is passed through ConfigureForm and ConfirmationForm and is
 * given back to the API after each dialog.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace TMS1000Sample
{
	public class TMS1000SampleForm : System.Windows.Forms.Form
	{
		#region 画面デザイナが生成したコード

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
        /// Set when a scan starts and read in Complate to measure elapsed time.
        /// </summary>
        private System.DateTime m_dtStartTime;
		private System.Windows.Forms.Button buttonIqa;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.TextBox textBoxBarcodeBack;
		private System.Windows.Forms.TextBox textBoxBarcodeFront;
		
		/// <summary>
		/// 必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.Container components = null;

		#endregion
		/// <summary>Properties Class instance</summary>
		private Properties m_objConfig = null;
		/// <summary>
		/// ApiUsage Class		
		/// Standard Command 使用例クラス
		/// </summary>
		private ApiUsage m_objApi = null;
		/// <summary>Start Transaction Number</summary>
		private int m_iStartTransactionNumber = 0;
		/// <summary>Status form</summary>
		private DeviceStatusForm m_objDeviceStatusF = null;
		/// <summary>IQA form</summary>
		private IqaResultForm m_objIqaResultF = null;

		/// <summary>
		/// 状態フォーム表示フラグ
		/// </summary>
		/// <remarks>使用例：状態フォームの表示中はボタンを押下できなくする</remarks>
		public bool m_bDeviceStatus = false;

		/// <summary>
		/// IQA結果フォーム表示フラグ
		/// </summary>
		/// <remarks>使用例：IQA結果フォームの表示中はボタンを押下できなくする</remarks>
		public bool m_bIqaResult = false;

		/// <summary>
		/// InitializeComponent runs before MainFormItem, so the controls already exist when the API
		/// receives the form; Configure then applies the initial Properties before any scan.
		/// </summary>
		public TMS1000SampleForm()
		{
			//
			// Windows フォーム デザイナ サポートに必須です。
			//
			InitializeComponent();

			//Properties Class
			m_objConfig = new Properties();
			//ApiUsage Class
			m_objApi = new ApiUsage();
			//Main form setting
			m_objApi.MainFormItem(this);
			//Configure setting
			m_objApi.Configure(m_objConfig);
		}

		/// <summary>
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The API is closed only on an explicit dispose, not from a finalizer.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}

				//Close API
				m_objApi.Close();
			}
			base.Dispose( disposing );
		}

		#region Windows フォーム デザイナで生成されたコード
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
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
			this.buttonIqa = new System.Windows.Forms.Button();
			this.textBoxBarcodeBack = new System.Windows.Forms.TextBox();
			this.textBoxBarcodeFront = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// buttonScan
			// 
			this.buttonScan.Location = new System.Drawing.Point(120, 512);
			this.buttonScan.Name = "buttonScan";
			this.buttonScan.TabIndex = 1;
			this.buttonScan.Text = "Scan";
			this.buttonScan.Click += new System.EventHandler(this.buttonScan_Click);
			// 
			// buttonExit
			// 
			this.buttonExit.Location = new System.Drawing.Point(400, 512);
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
			this.pictureBoxFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pictureBoxFront.Location = new System.Drawing.Point(8, 112);
			this.pictureBoxFront.Name = "pictureBoxFront";
			this.pictureBoxFront.Size = new System.Drawing.Size(480, 192);
			this.pictureBoxFront.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictureBoxFront.TabIndex = 4;
			this.pictureBoxFront.TabStop = false;
			// 
			// pictureBoxBack
			// 
			this.pictureBoxBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pictureBoxBack.Location = new System.Drawing.Point(8, 312);
			this.pictureBoxBack.Name = "pictureBoxBack";
			this.pictureBoxBack.Size = new System.Drawing.Size(480, 192);
			this.pictureBoxBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictureBoxBack.TabIndex = 4;
			this.pictureBoxBack.TabStop = false;
			// 
			// buttonConfigure
			// 
			this.buttonConfigure.Location = new System.Drawing.Point(16, 512);
			this.buttonConfigure.Name = "buttonConfigure";
			this.buttonConfigure.Size = new System.Drawing.Size(80, 23);
			this.buttonConfigure.TabIndex = 0;
			this.buttonConfigure.Text = "Configure";
			this.buttonConfigure.Click += new System.EventHandler(this.buttonConfigure_Click);
			// 
			// buttonDeviceStatus
			// 
			this.buttonDeviceStatus.Location = new System.Drawing.Point(400, 536);
			this.buttonDeviceStatus.Name = "buttonDeviceStatus";
			this.buttonDeviceStatus.Size = new System.Drawing.Size(88, 23);
			this.buttonDeviceStatus.TabIndex = 6;
			this.buttonDeviceStatus.Text = "DeviceStatus";
			this.buttonDeviceStatus.Click += new System.EventHandler(this.buttonDeviceStatus_Click);
			// 
			// buttonStopBuzzer
			// 
			this.buttonStopBuzzer.Location = new System.Drawing.Point(16, 536);
			this.buttonStopBuzzer.Name = "buttonStopBuzzer";
			this.buttonStopBuzzer.Size = new System.Drawing.Size(80, 23);
			this.buttonStopBuzzer.TabIndex = 4;
			this.buttonStopBuzzer.Text = "Stop Buzzer";
			this.buttonStopBuzzer.Click += new System.EventHandler(this.buttonStopBuzzer_Click);
			// 
			// buttonCleaning
			// 
			this.buttonCleaning.Location = new System.Drawing.Point(176, 536);
			this.buttonCleaning.Name = "buttonCleaning";
			this.buttonCleaning.Size = new System.Drawing.Size(72, 23);
			this.buttonCleaning.TabIndex = 5;
			this.buttonCleaning.Text = "Cleaning";
			this.buttonCleaning.Click += new System.EventHandler(this.buttonCleaning_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(224, 512);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 2;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// buttonIqa
			// 
			this.buttonIqa.Location = new System.Drawing.Point(312, 536);
			this.buttonIqa.Name = "buttonIqa";
			this.buttonIqa.Size = new System.Drawing.Size(88, 23);
			this.buttonIqa.TabIndex = 6;
			this.buttonIqa.Text = "IQA Result";
			this.buttonIqa.Click += new System.EventHandler(this.buttonIqa_Click);
			// 
			// textBoxBarcodeBack
			// 
			this.textBoxBarcodeBack.AutoSize = false;
			this.textBoxBarcodeBack.Location = new System.Drawing.Point(88, 80);
			this.textBoxBarcodeBack.Name = "textBoxBarcodeBack";
			this.textBoxBarcodeBack.ReadOnly = true;
			this.textBoxBarcodeBack.Size = new System.Drawing.Size(400, 24);
			this.textBoxBarcodeBack.TabIndex = 8;
			this.textBoxBarcodeBack.TabStop = false;
			this.textBoxBarcodeBack.Text = "";
			// 
			// textBoxBarcodeFront
			// 
			this.textBoxBarcodeFront.AutoSize = false;
			this.textBoxBarcodeFront.Location = new System.Drawing.Point(88, 56);
			this.textBoxBarcodeFront.Name = "textBoxBarcodeFront";
			this.textBoxBarcodeFront.ReadOnly = true;
			this.textBoxBarcodeFront.Size = new System.Drawing.Size(400, 24);
			this.textBoxBarcodeFront.TabIndex = 7;
			this.textBoxBarcodeFront.TabStop = false;
			this.textBoxBarcodeFront.Text = "";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 88);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(80, 16);
			this.label3.TabIndex = 2;
			this.label3.Text = "Barcode back";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 64);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(80, 16);
			this.label4.TabIndex = 2;
			this.label4.Text = "Barcode front";
			// 
			// TMS1000SampleForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(498, 568);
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
			this.Controls.Add(this.buttonIqa);
			this.Controls.Add(this.textBoxBarcodeBack);
			this.Controls.Add(this.textBoxBarcodeFront);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label4);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "TMS1000SampleForm";
			this.Text = "TM-S1000SampleStep8";
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// アプリケーションのメイン エントリ ポイントです。
		/// </summary>
		[STAThread]
		static void Main() 
		{
            // Runs the message loop until this form closes, which also disposes it.
            Application.Run(new TMS1000SampleForm());
		}

		/// <summary>
		/// [Scan] ボタン押下時
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonScan_Click(object sender, System.EventArgs e)
		{
			//Clear data text
			this.textBoxMICR.Text = "";
			this.textBoxOCR.Text = "";

			//display image clear
			if(this.pictureBoxFront.Image != null)
			{
				// The old images are disposed to free their GDI resources, and then the boxes are
				// set to null so they never keep a disposed image.
				this.pictureBoxFront.Image.Dispose();	//free resouce
			}
			if(this.pictureBoxBack.Image != null)
			{
				this.pictureBoxBack.Image.Dispose();	//free resouce
			}
			this.pictureBoxFront.Image = null;
			this.pictureBoxBack.Image = null;

			//set title
			this.Text = "TM-S1000SampleStep8";

			//Control 制御
			this.buttonScan.Enabled = false;
			// Scan, Configure and Cleaning stay disabled until Complate re-enables them, while
			// Cancel, Exit and Stop Buzzer remain usable during the scan.
			this.buttonConfigure.Enabled = false;
			this.buttonCleaning.Enabled = false;

			//Statistics
			m_iStartTransactionNumber = m_objApi.GetTransactionNumber();
			// The count in Complate is taken relative to this transaction number.
			m_dtStartTime = DateTime.Now;

			//Start Scan
			m_objApi.Scan();
		}

		/// <summary>
		/// Scan complete
		/// </summary>
		/// <param name="transactionNumber">Last TransactionNumber</param>
		public void Complate(int transactionNumber)
		{
			//Invoke処理
			if(this.InvokeRequired)
			{
				// Complate may be called from a thread other than the UI thread, so it calls
				// itself through Invoke, which blocks until the UI thread has run it, and then it
				// returns so that the body runs only on the UI thread.
				ComplateCallback d = new ComplateCallback(Complate);
				this.Invoke(d, new object[]{transactionNumber});
				return;
			}

            // The API's start wait time is subtracted so the rate covers only scanning time.
            TimeSpan span = DateTime.Now - m_dtStartTime;
            span -= m_objApi.GetStartWaitTime();
            // Worked example: start 10 and last 19 give 10 checks; 65 s elapsed minus 5 s wait is
            // 1 minute, so the rate is 10 DPM.
            long nChecks = transactionNumber - m_iStartTransactionNumber + 1;	// 1処理目を0とするため+1
            // This is floating-point division, so a zero span gives Infinity or NaN in the title
            // rather than an exception.
            double nCheckPerMin = nChecks / span.TotalMinutes;

			//title set
            this.Text = "TM-S1000SampleStep8 Scan Complete(" + nChecks.ToString() + " @ " + nCheckPerMin.ToString("G4") + " DPM )";

			//control enable
			this.buttonScan.Enabled = true;
			this.buttonConfigure.Enabled = true;
			this.buttonCleaning.Enabled = true;
		}

		/// <summary>
		/// [Exit] ボタン押下時
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonExit_Click(object sender, System.EventArgs e)
		{
			//Close APi
			m_objApi.Close();
			//Form Close
			this.Close();
		}

		/// <summary>
		/// MICRデータ設定処理
		/// </summary>
		/// <param name="strMicr">MICR textbox に表示する文字</param>
		public void SetMicr(string strMicr)
		{
			// Replaces the displayed MICR text with the given string.
			this.textBoxMICR.Text = strMicr;
		}

		/// <summary>
		/// OCRデータ設定処理
		/// </summary>
		/// <param name="strOcr">OCR textbox に表示する文字</param>
		public void SetOcr(string strOcr)
		{
			// Replaces the displayed OCR text with the given string.
			this.textBoxOCR.Text = strOcr;
		}

		/// <summary>
		/// イメージ(表)設定処理
		/// </summary>
		/// <param name="FrontImage">表のイメージデータ</param>
		public void SetFrontImage(Image FrontImage)
		{
			// The previous image is disposed, and the form keeps and displays the new one.
			if(this.pictureBoxFront.Image != null)
			{
				this.pictureBoxFront.Image.Dispose();	//free resource
			}
			this.pictureBoxFront.Image = FrontImage;
		}
		/// <summary>
		/// イメージ(裏)設定処理
		/// </summary>
		/// <param name="BackImage">裏のイメージデータ</param>
		public void SetBackImage(Image BackImage)
		{
			// The back image follows the same dispose-then-replace rule as the front image.
			if(this.pictureBoxBack.Image != null)
			{
				this.pictureBoxBack.Image.Dispose();	//free resource
			}
			this.pictureBoxBack.Image = BackImage;
		}

		/// <summary>
		/// [Configure] ボタン押下時
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonConfigure_Click(object sender, System.EventArgs e)
		{
			// The dialog edits the current Properties and is disposed explicitly, because
			// ShowDialog does not dispose it on close.
			ConfigureForm objConfigureForm = new ConfigureForm();
			objConfigureForm.SetProc(m_objConfig);
			objConfigureForm.ShowDialog();
			// The returned Properties replace the form's copy and are then applied to the API with
			// Configure.
			m_objConfig = objConfigureForm.GetProc();
			objConfigureForm.Dispose();
			//Configure setting
			m_objApi.Configure(m_objConfig);
		}

		/// <summary>
		/// Buzzer出力要求時の警告ダイアログ
		/// </summary>
		/// <returns>true：OK（全処理続行 false：NO（処理停止</returns>
		public bool Confirmation()
		{
			// The dialog receives the current Properties and the API's error flag, and its result
			// is stored in both the form and the API before the "Confirmation OK" value is
			// returned.
			ConfirmationForm objConfirmationForm = new ConfirmationForm();
			objConfirmationForm.SetProc(m_objConfig, m_objApi.GetErrorOccured());
			objConfirmationForm.ShowDialog();
			m_objConfig = objConfirmationForm.GetProc();
			objConfirmationForm.Dispose();
			m_objApi.SetProc(m_objConfig);
			return m_objConfig.GetValueBool("Confirmation OK");
		}

		#region 状態通知
		/// <summary>
		/// 状態変化通知時に呼ばれる処理
		/// </summary>
		/// <param name="Status">デバイスの状態情報</param>
		/// <remarks>状態通知(jam, cover open, INK低下)及びボタン通知のハンドラです</remarks>
		public void SetDeviceStatus(com.epson.bank.driver.ASB Status)
		{
			// Status is passed on only while the status form is open; this file only ever sets
			// this flag to true.
			if(m_bDeviceStatus)
			{
				this.m_objDeviceStatusF.SetDeviceStatus(Status);
			}
		}
		#endregion
		#region 状態フォームの制御

		/// <summary>
		/// Device status
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonDeviceStatus_Click(object sender, System.EventArgs e)
		{
			//Show form
			if(!m_bDeviceStatus)
			{
				//設定開始
				m_bDeviceStatus = true;
				// A new status form is created only when none is open; otherwise the existing one
				// is just brought to the front.
				m_objDeviceStatusF = new DeviceStatusForm();
				m_objDeviceStatusF.SetMainForm(this);

				//表示値初期化
				m_objDeviceStatusF.SetDeviceStatus(m_objApi.GetStatus());
				m_objDeviceStatusF.Show();
			}
			//Activate form
			m_objDeviceStatusF.Activate();
		}

		/// <summary>
		/// Buzzer Stop
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonStopBuzzer_Click(object sender, System.EventArgs e)
		{
			// Asks the API to stop the buzzer; the button is never disabled, so this works during
			// a scan too.
			m_objApi.StopBuzzer();
		}

		#endregion
		/// <summary>
		/// cleaning
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonCleaning_Click(object sender, System.EventArgs e)
		{
			//Cleaning Page send 
			m_objApi.Cleaning();
		}

		/// <summary>
		/// Cancel
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			//Cancel Scan
			m_objApi.CancelScan();
		}

		#region IQA結果フォームの制御

		/// <summary>
		/// IQA Result
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonIqa_Click(object sender, System.EventArgs e)
		{
			//Show form
			if(!m_bIqaResult)
			{
				//設定開始
				m_bIqaResult = true;
				// The IQA form is created once and tracked in the same way as the status form.
				m_objIqaResultF = new IqaResultForm();
				m_objIqaResultF.SetMainForm(this);
				m_objIqaResultF.Show();
			}
			//Activate form
			m_objIqaResultF.Activate();
		}

        /// <summary>
        /// IQA結果値転送
        /// </summary>
        /// <param name="mfIqaResult">IQA結果情報</param>
        public void SetIqaResult(com.epson.bank.driver.MFIqaResult mfIqaResult)
        {
            // Results are dropped until the IQA form has been created at least once.
            if (m_objIqaResultF != null)
            {
                //IQA result
                m_objIqaResultF.SetIqaResult(mfIqaResult);
            }
        }
        #endregion
		/// <summary>
		/// Barcodeデータ設定処理
		/// </summary>
		/// <param name="strBarcode">Barcode textbox(Front) に表示する文字</param>
		public void SetBarcodeFront(string strBarcode)
		{
			// Replaces the front barcode text with the given string.
			this.textBoxBarcodeFront.Text = strBarcode;
		}

		/// <summary>
		/// Barcodeデータ設定処理
		/// </summary>
		/// <param name="strBarcode">Barcode textbox(Back) に表示する文字</param>
		public void SetBarcodeBack(string strBarcode)
		{
			// Replaces the back barcode text with the given string.
			this.textBoxBarcodeBack.Text = strBarcode;
		}

        /// <summary>
        /// Lets Complate pass itself to Invoke with its integer argument.
        /// </summary>
        private delegate void ComplateCallback(int transactionNumber);
	}
}
