''' <summary>
''' Edits the Endorsement and Confirmation settings: OK keeps the edits, Cancel leaves the settings
''' as they were.
''' </summary>
Public Class ConfigureForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxEndorsement As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxConfirmation As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' The settings object given through Proc, not a copy: OK writes into it, so the caller sees
    ''' the edits without reading Proc back, and Proc must be set before OK is clicked.
    ''' </summary>
    Dim m_objConfig As Properties

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxEndorsement = New System.Windows.Forms.TextBox
        Me.CheckBoxConfirmation = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.Text = "Endorsement"
        '
        'TextBoxEndorsement
        '
        Me.TextBoxEndorsement.Location = New System.Drawing.Point(96, 12)
        Me.TextBoxEndorsement.Name = "TextBoxEndorsement"
        Me.TextBoxEndorsement.Size = New System.Drawing.Size(200, 23)
        Me.TextBoxEndorsement.TabIndex = 0
        '
        'CheckBoxConfirmation
        '
        Me.CheckBoxConfirmation.Location = New System.Drawing.Point(96, 44)
        Me.CheckBoxConfirmation.Name = "CheckBoxConfirmation"
        Me.CheckBoxConfirmation.Size = New System.Drawing.Size(200, 23)
        Me.CheckBoxConfirmation.TabIndex = 1
        Me.CheckBoxConfirmation.Text = "Confirmation"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(96, 80)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(200, 80)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'ConfigureForm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(304, 112)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TextBoxEndorsement, Me.CheckBoxConfirmation, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigureForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure"
        Me.ResumeLayout(False)
    End Sub

    Public Property Proc() As Properties
        Get
            Return m_objConfig
        End Get
        Set(ByVal Value As Properties)
            m_objConfig = Value
            TextBoxEndorsement.Text = m_objConfig("Endorsement")
            ' The Confirmation value is an Object and is converted to Boolean here; its Properties
            ' default is False.
            CheckBoxConfirmation.Checked = m_objConfig("Confirmation")
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_objConfig("Endorsement") = TextBoxEndorsement.Text
        m_objConfig("Confirmation") = CheckBoxConfirmation.Checked
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only closes, so nothing typed here reaches the settings object.
        Close()
    End Sub

End Class
