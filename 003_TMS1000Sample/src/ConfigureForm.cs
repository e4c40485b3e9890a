/*
 * Lets the operator edit the Endorsement text and the Confirmation switch of a Properties object.
 * SetProc copies both values into the controls and keeps the object. OK writes the controls back
 * into that same object and closes; Cancel, or Escape through CancelButton, closes without
 * writing. GetProc hands back the kept object, edited or not.
 */
using System;
using System.Windows.Forms;

namespace TMS1000Sample
{
	/// <summary>
	/// Edits the Endorsement and Confirmation settings: OK keeps the edits, Cancel leaves the settings
	/// as they were.
	/// </summary>
	public class ConfigureForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox textBoxEndorsement;
		private System.Windows.Forms.CheckBox checkBoxConfirmation;
		private System.Windows.Forms.Button buttonOK;
		private System.Windows.Forms.Button buttonCancel;

		private Properties	m_objConfig = null;

		public ConfigureForm()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.textBoxEndorsement = new System.Windows.Forms.TextBox();
			this.checkBoxConfirmation = new System.Windows.Forms.CheckBox();
			this.buttonOK = new System.Windows.Forms.Button();
			this.buttonCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(80, 16);
			this.label1.Text = "Endorsement";
			// 
			// textBoxEndorsement
			// 
			this.textBoxEndorsement.Location = new System.Drawing.Point(96, 12);
			this.textBoxEndorsement.Name = "textBoxEndorsement";
			this.textBoxEndorsement.Size = new System.Drawing.Size(200, 24);
			this.textBoxEndorsement.TabIndex = 0;
			// 
			// checkBoxConfirmation
			// 
			this.checkBoxConfirmation.Location = new System.Drawing.Point(96, 44);
			this.checkBoxConfirmation.Name = "checkBoxConfirmation";
			this.checkBoxConfirmation.Size = new System.Drawing.Size(200, 24);
			this.checkBoxConfirmation.TabIndex = 1;
			this.checkBoxConfirmation.Text = "Confirmation";
			// 
			// buttonOK
			// 
			this.buttonOK.Location = new System.Drawing.Point(96, 80);
			this.buttonOK.Name = "buttonOK";
			this.buttonOK.TabIndex = 2;
			this.buttonOK.Text = "OK";
			this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
			// 
			// buttonCancel
			// 
			this.buttonCancel.Location = new System.Drawing.Point(200, 80);
			this.buttonCancel.Name = "buttonCancel";
			this.buttonCancel.TabIndex = 3;
			this.buttonCancel.Text = "Cancel";
			this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
			// 
			// ConfigureForm
			// 
			this.AcceptButton = this.buttonOK;
			this.CancelButton = this.buttonCancel;
			this.ClientSize = new System.Drawing.Size(304, 112);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.textBoxEndorsement, this.checkBoxConfirmation, this.buttonOK, this.buttonCancel });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ConfigureForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Configure";
			this.ResumeLayout(false);
		}

		public void SetProc(Properties objConfig)
		{
			m_objConfig = objConfig;
			textBoxEndorsement.Text = objConfig.GetValueString("Endorsement");
			checkBoxConfirmation.Checked = objConfig.GetValueBool("Confirmation");
		}

		public Properties GetProc()
		{
			return m_objConfig;
		}

		/// <summary>
		/// SetProc must come first, since m_objConfig starts null; Enter also lands here through
		/// AcceptButton.
		/// </summary>
		private void buttonOK_Click(object sender, System.EventArgs e)
		{
			m_objConfig.SetValue("Endorsement", textBoxEndorsement.Text);
			m_objConfig.SetValue("Confirmation", checkBoxConfirmation.Checked);
			Close();
		}

		private void buttonCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}
	}
}
