''' <summary>
''' Shows each status flag of the device that is set, by name; on closing it tells the main form.
''' </summary>
Public Class DeviceStatusForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelStatus As System.Windows.Forms.Label

    Dim m_objMainForm As MainForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelStatus = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LabelStatus
        '
        Me.LabelStatus.Location = New System.Drawing.Point(8, 8)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(240, 48)
        '
        'DeviceStatusForm
        '
        Me.ClientSize = New System.Drawing.Size(256, 64)
        Me.Controls.Add(Me.LabelStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "DeviceStatusForm"
        Me.Text = "Device Status"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Must be called before the form closes, since the Closed handler calls back into this main
    ''' form.
    ''' </summary>
    Public Sub SetMain(ByVal objMainForm As MainForm)
        m_objMainForm = objMainForm
    End Sub

    Public Sub SetDeviceStatus(ByVal Status As Integer)
        ' The number is shown as the name of its ASB value, such as NoPaper with an empty feeder.
        LabelStatus.Text = CType(Status, ASB).ToString()
    End Sub

    Private Sub DeviceStatusForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        m_objMainForm.SetDisplayDeviceStatus(False)
    End Sub

End Class
