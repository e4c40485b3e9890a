using System;
using System.Windows.Forms;
using com.epson.bank.driver;

namespace TMS1000Sample
{
	/// <summary>
	/// Shows each image quality test and whether the last document passed it; on closing it clears
	/// the main form's m_bIqaResult.
	/// </summary>
	public class IqaResultForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label labelResult;

		private TMS1000SampleForm	m_objMainForm = null;

		public IqaResultForm()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.labelResult = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// labelResult
			// 
			this.labelResult.Location = new System.Drawing.Point(8, 8);
			this.labelResult.Name = "labelResult";
			this.labelResult.Size = new System.Drawing.Size(240, 80);
			// 
			// IqaResultForm
			// 
			this.ClientSize = new System.Drawing.Size(256, 96);
			this.Controls.Add(this.labelResult);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "IqaResultForm";
			this.Text = "IQA Result";
			this.Closed += new System.EventHandler(this.IqaResultForm_Closed);
			this.ResumeLayout(false);
		}

		public void SetMainForm(TMS1000SampleForm objMainForm)
		{
			m_objMainForm = objMainForm;
		}

		/// <summary>
		/// A result that arrives after the window closed is dropped.
		/// </summary>
		public void SetIqaResult(MFIqaResult objIqaResult)
		{
			if(IsDisposed) return;
			string strResult = "Transaction " + objIqaResult.TransactionNumber.ToString();
			foreach(IqaTest test in Enum.GetValues(typeof(IqaTest)))
			{
				strResult += "\r\n" + test.ToString() + ": " + ((objIqaResult.Failed & test) == 0 ? "passed" : "failed");
			}
			labelResult.Text = strResult;
		}

		private void IqaResultForm_Closed(object sender, System.EventArgs e)
		{
			m_objMainForm.m_bIqaResult = false;
		}
	}
}
