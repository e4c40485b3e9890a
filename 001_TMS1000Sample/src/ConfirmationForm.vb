''' <summary>
''' Asks the operator about the current document: shows the read error where there is one, lets the
''' Endorsement be changed, and sets Confirmation OK by OK (go on) and NO (end the scan).
''' </summary>
Public Class ConfirmationForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelError As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxEndorsement As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnNO As System.Windows.Forms.Button

    ''' <summary>
    ''' Shared with whoever set Proc: OK and NO write their answer into this same object.
    ''' </summary>
    Dim m_objConfig As Properties

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelError = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxEndorsement = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnNO = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelError
        '
        Me.LabelError.ForeColor = System.Drawing.Color.Red
        Me.LabelError.Location = New System.Drawing.Point(8, 8)
        Me.LabelError.Name = "LabelError"
        Me.LabelError.Size = New System.Drawing.Size(288, 23)
        Me.LabelError.Text = "The MICR line could not be read."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.Text = "Endorsement"
        '
        'TextBoxEndorsement
        '
        Me.TextBoxEndorsement.Location = New System.Drawing.Point(96, 40)
        Me.TextBoxEndorsement.Name = "TextBoxEndorsement"
        Me.TextBoxEndorsement.Size = New System.Drawing.Size(200, 23)
        Me.TextBoxEndorsement.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(96, 80)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnNO
        '
        Me.btnNO.Location = New System.Drawing.Point(200, 80)
        Me.btnNO.Name = "btnNO"
        Me.btnNO.TabIndex = 2
        Me.btnNO.Text = "NO"
        '
        'ConfirmationForm
        '
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(304, 112)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LabelError, Me.Label1, Me.TextBoxEndorsement, Me.btnOK, Me.btnNO})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfirmationForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confirmation"
        Me.ResumeLayout(False)
    End Sub

    Public Property Proc() As Properties
        Get
            Return m_objConfig
        End Get
        Set(ByVal Value As Properties)
            m_objConfig = Value
            ' Only the endorsement is offered for editing; Confirmation and Confirmation OK are
            ' left as they are.
            TextBoxEndorsement.Text = m_objConfig("Endorsement")
        End Set
    End Property

    ''' <summary>
    ''' Shows the read error where the document has one.
    ''' </summary>
    Public Sub SetError(ByVal bError As Boolean)
        ' The label's text is fixed, so its visibility alone tells the operator about the read
        ' error.
        LabelError.Visible = bError
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_objConfig("Endorsement") = TextBoxEndorsement.Text
        m_objConfig("Confirmation OK") = True
        Close()
    End Sub

    Private Sub btnNO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNO.Click
        ' NO leaves Endorsement untouched and drops any edit; no CancelButton is set, so closing
        ' the window another way sets neither value and Confirmation OK keeps its earlier value.
        m_objConfig("Confirmation OK") = False
        Close()
    End Sub

End Class
