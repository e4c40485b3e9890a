/*
 * Asks about one document. SetProc fills the Endorsement box from the settings, keeps the
 * Properties object, and shows the red MICR error line only when bError is true. OK writes the
 * edited Endorsement and Confirmation OK = true into that same object. NO writes only Confirmation
 * OK = false, so an edited Endorsement is dropped. GetProc returns the kept object.
 */
using System;
using System.Windows.Forms;

namespace TMS1000Sample
{
	/// <summary>
	/// Asks the operator about the current document: shows the read error where there is one, lets
	/// the Endorsement be changed, and sets Confirmation OK by OK (go on) and NO (end the scan).
	/// </summary>
	public class ConfirmationForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label labelError;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox textBoxEndorsement;
		private System.Windows.Forms.Button buttonOK;
		private System.Windows.Forms.Button buttonNO;

		private Properties	m_objConfig = null;

		public ConfirmationForm()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.labelError = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.textBoxEndorsement = new System.Windows.Forms.TextBox();
			this.buttonOK = new System.Windows.Forms.Button();
			this.buttonNO = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// labelError
			// 
			this.labelError.ForeColor = System.Drawing.Color.Red;
			this.labelError.Location = new System.Drawing.Point(8, 8);
			this.labelError.Name = "labelError";
			this.labelError.Size = new System.Drawing.Size(288, 24);
			this.labelError.Text = "The MICR line could not be read.";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 44);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(80, 16);
			this.label1.Text = "Endorsement";
			// 
			// textBoxEndorsement
			// 
			this.textBoxEndorsement.Location = new System.Drawing.Point(96, 40);
			this.textBoxEndorsement.Name = "textBoxEndorsement";
			this.textBoxEndorsement.Size = new System.Drawing.Size(200, 24);
			this.textBoxEndorsement.TabIndex = 0;
			// 
			// buttonOK
			// 
			this.buttonOK.Location = new System.Drawing.Point(96, 80);
			this.buttonOK.Name = "buttonOK";
			this.buttonOK.TabIndex = 1;
			this.buttonOK.Text = "OK";
			this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
			// 
			// buttonNO
			// 
			this.buttonNO.Location = new System.Drawing.Point(200, 80);
			this.buttonNO.Name = "buttonNO";
			this.buttonNO.TabIndex = 2;
			this.buttonNO.Text = "NO";
			this.buttonNO.Click += new System.EventHandler(this.buttonNO_Click);
			// 
			// ConfirmationForm
			// 
			this.AcceptButton = this.buttonOK;
			this.ClientSize = new System.Drawing.Size(304, 112);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.labelError, this.label1, this.textBoxEndorsement, this.buttonOK, this.buttonNO });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ConfirmationForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Confirmation";
			this.ResumeLayout(false);
		}

		/// <summary>
		/// The settings to edit, and whether the document's MICR line could not be read.
		/// </summary>
		public void SetProc(Properties objConfig, bool bError)
		{
			m_objConfig = objConfig;
			textBoxEndorsement.Text = objConfig.GetValueString("Endorsement");
			labelError.Visible = bError;
		}

		public Properties GetProc()
		{
			return m_objConfig;
		}

		private void buttonOK_Click(object sender, System.EventArgs e)
		{
			m_objConfig.SetValue("Endorsement", textBoxEndorsement.Text);
			m_objConfig.SetValue("Confirmation OK", true);
			Close();
		}

		/// <summary>
		/// There is no CancelButton here, so Escape does nothing. Closing by the title bar writes
		/// neither key and leaves Confirmation OK at its earlier value.
		/// </summary>
		private void buttonNO_Click(object sender, System.EventArgs e)
		{
			m_objConfig.SetValue("Confirmation OK", false);
			Close();
		}
	}
}
