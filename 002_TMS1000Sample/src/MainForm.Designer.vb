Partial Class MainForm

    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            m_objApi.Close()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMicr As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxFront As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxBack As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.btnScan = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.TextBoxMicr = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBoxFront = New System.Windows.Forms.PictureBox
        Me.PictureBoxBack = New System.Windows.Forms.PictureBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnScan
        '
        Me.btnScan.Location = New System.Drawing.Point(80, 488)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.TabIndex = 0
        Me.btnScan.Text = "Scan"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(312, 488)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Exit"
        '
        'TextBoxMicr
        '
        Me.TextBoxMicr.AutoSize = False
        Me.TextBoxMicr.Location = New System.Drawing.Point(96, 16)
        Me.TextBoxMicr.Name = "TextBoxMicr"
        Me.TextBoxMicr.ReadOnly = True
        Me.TextBoxMicr.Size = New System.Drawing.Size(376, 23)
        Me.TextBoxMicr.TabIndex = 3
        Me.TextBoxMicr.TabStop = False
        Me.TextBoxMicr.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "MICR Data"
        '
        'PictureBoxFront
        '
        Me.PictureBoxFront.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBoxFront.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxFront.Location = New System.Drawing.Point(8, 56)
        Me.PictureBoxFront.Name = "PictureBoxFront"
        Me.PictureBoxFront.Size = New System.Drawing.Size(464, 200)
        Me.PictureBoxFront.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxFront.TabIndex = 4
        Me.PictureBoxFront.TabStop = False
        '
        'PictureBoxBack
        '
        Me.PictureBoxBack.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBoxBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxBack.Location = New System.Drawing.Point(8, 272)
        Me.PictureBoxBack.Name = "PictureBoxBack"
        Me.PictureBoxBack.Size = New System.Drawing.Size(464, 200)
        Me.PictureBoxBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxBack.TabIndex = 4
        Me.PictureBoxBack.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(200, 488)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(480, 518)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.PictureBoxFront)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxMicr)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnScan)
        Me.Controls.Add(Me.PictureBoxBack)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "TM-S1000SampleStep2"
        Me.ResumeLayout(False)

    End Sub

End Class
