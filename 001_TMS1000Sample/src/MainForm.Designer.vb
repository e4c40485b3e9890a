Partial Class MainForm
	Inherits System.Windows.Forms.Form

	' Need to clean up API
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

		If (disposing) Then

			If Not (components Is Nothing) Then
				components.Dispose()
			End If

			m_objApi.Close()
		End If

		MyBase.Dispose(disposing)
	End Sub

	' Member Data
	Friend WithEvents btnScan As System.Windows.Forms.Button
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents TextBoxMicr As System.Windows.Forms.TextBox
	Friend WithEvents TextBoxOcr As System.Windows.Forms.TextBox
	Friend WithEvents PictureBoxFront As System.Windows.Forms.PictureBox
	Friend WithEvents PictureBoxBack As System.Windows.Forms.PictureBox
	Friend WithEvents btnConfigure As System.Windows.Forms.Button
	Friend WithEvents ButtonStopBuzzer As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnCleaning As System.Windows.Forms.Button
	Friend WithEvents btnDeviceStatus As System.Windows.Forms.Button

	' Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
		Me.btnScan = New System.Windows.Forms.Button
		Me.btnExit = New System.Windows.Forms.Button
		Me.TextBoxMicr = New System.Windows.Forms.TextBox
		Me.TextBoxOcr = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.PictureBoxFront = New System.Windows.Forms.PictureBox
		Me.PictureBoxBack = New System.Windows.Forms.PictureBox
		Me.btnConfigure = New System.Windows.Forms.Button
		Me.btnDeviceStatus = New System.Windows.Forms.Button
		Me.ButtonStopBuzzer = New System.Windows.Forms.Button
		Me.btnCleaning = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnScan
		'
		Me.btnScan.Location = New System.Drawing.Point(152, 456)
		Me.btnScan.Name = "btnScan"
		Me.btnScan.Size = New System.Drawing.Size(72, 23)
		Me.btnScan.TabIndex = 1
		Me.btnScan.Text = "Scan"
		'
		'btnExit
		'
		Me.btnExit.Location = New System.Drawing.Point(400, 456)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.Size = New System.Drawing.Size(88, 23)
		Me.btnExit.TabIndex = 3
		Me.btnExit.Text = "Exit"
		'
		'TextBoxMicr
		'
		Me.TextBoxMicr.AutoSize = False
		Me.TextBoxMicr.Location = New System.Drawing.Point(96, 8)
		Me.TextBoxMicr.Name = "TextBoxMicr"
		Me.TextBoxMicr.ReadOnly = True
		Me.TextBoxMicr.Size = New System.Drawing.Size(392, 23)
		Me.TextBoxMicr.TabIndex = 7
		Me.TextBoxMicr.TabStop = False
		Me.TextBoxMicr.Text = ""
		'
		'TextBoxOcr
		'
		Me.TextBoxOcr.AutoSize = False
		Me.TextBoxOcr.Location = New System.Drawing.Point(96, 32)
		Me.TextBoxOcr.Name = "TextBoxOcr"
		Me.TextBoxOcr.ReadOnly = True
		Me.TextBoxOcr.Size = New System.Drawing.Size(392, 23)
		Me.TextBoxOcr.TabIndex = 7
		Me.TextBoxOcr.TabStop = False
		Me.TextBoxOcr.Text = ""
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(64, 23)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "MICR Data"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(16, 40)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(64, 16)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "OCR Data"
		'
		'PictureBoxFront
		'
		Me.PictureBoxFront.BackColor = System.Drawing.SystemColors.Control
		Me.PictureBoxFront.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxFront.Location = New System.Drawing.Point(8, 64)
		Me.PictureBoxFront.Name = "PictureBoxFront"
		Me.PictureBoxFront.Size = New System.Drawing.Size(480, 192)
		Me.PictureBoxFront.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBoxFront.TabIndex = 4
		Me.PictureBoxFront.TabStop = False
		'
		'PictureBoxBack
		'
		Me.PictureBoxBack.BackColor = System.Drawing.SystemColors.Control
		Me.PictureBoxBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxBack.Location = New System.Drawing.Point(8, 256)
		Me.PictureBoxBack.Name = "PictureBoxBack"
		Me.PictureBoxBack.Size = New System.Drawing.Size(480, 192)
		Me.PictureBoxBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBoxBack.TabIndex = 4
		Me.PictureBoxBack.TabStop = False
		'
		'btnConfigure
		'
		Me.btnConfigure.Location = New System.Drawing.Point(8, 456)
		Me.btnConfigure.Name = "btnConfigure"
		Me.btnConfigure.Size = New System.Drawing.Size(88, 23)
		Me.btnConfigure.TabIndex = 0
		Me.btnConfigure.Text = "Configure"
		'
		'btnDeviceStatus
		'
		Me.btnDeviceStatus.Location = New System.Drawing.Point(400, 488)
		Me.btnDeviceStatus.Name = "btnDeviceStatus"
		Me.btnDeviceStatus.Size = New System.Drawing.Size(88, 23)
		Me.btnDeviceStatus.TabIndex = 6
		Me.btnDeviceStatus.Text = "DeviceStatus"
		'
		'ButtonStopBuzzer
		'
		Me.ButtonStopBuzzer.Location = New System.Drawing.Point(8, 488)
		Me.ButtonStopBuzzer.Name = "ButtonStopBuzzer"
		Me.ButtonStopBuzzer.Size = New System.Drawing.Size(88, 23)
		Me.ButtonStopBuzzer.TabIndex = 4
		Me.ButtonStopBuzzer.Text = "Stop Buzzer"
		'
		'btnCleaning
		'
		Me.btnCleaning.Location = New System.Drawing.Point(208, 488)
		Me.btnCleaning.Name = "btnCleaning"
		Me.btnCleaning.Size = New System.Drawing.Size(80, 24)
		Me.btnCleaning.TabIndex = 5
		Me.btnCleaning.Text = "Cleaning"
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(280, 456)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.TabIndex = 2
		Me.btnCancel.Text = "Cancel"
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.ClientSize = New System.Drawing.Size(498, 518)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnCleaning)
		Me.Controls.Add(Me.ButtonStopBuzzer)
		Me.Controls.Add(Me.btnDeviceStatus)
		Me.Controls.Add(Me.btnConfigure)
		Me.Controls.Add(Me.PictureBoxFront)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.TextBoxMicr)
		Me.Controls.Add(Me.TextBoxOcr)
		Me.Controls.Add(Me.btnExit)
		Me.Controls.Add(Me.btnScan)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.PictureBoxBack)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "MainForm"
		Me.Text = "TM-S1000SampleStep7"
		Me.ResumeLayout(False)

	End Sub

End Class
