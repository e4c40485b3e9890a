' Hosts the scanning window and measures throughput. The constructor creates ApiUsage, runs
' Configure and then registers itself to receive results. A Scan click disables the button, clears
' earlier output, records the starting transaction number and time, and starts the run. ApiUsage
' then delivers images and MICR text through the setters and finally calls ScanComplete, which is
' moved onto the UI thread before it computes documents per minute and re-enables the button.
Imports Microsoft.VisualBasic
Imports System
Imports System.Threading
Imports System.Drawing


Public Class MainForm

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。

        m_objApi = New ApiUsage

        ' Configure runs before MainFormItem, so any configuration failure is reported only by
        ' message box.
        m_objApi.Configure()
        'For Save MF Class Item
        m_objApi.MainFormItem(Me)

    End Sub

    ' API クラスを宣言
    Protected m_objApi As ApiUsage = Nothing
    ''' <summary>
    ''' Recorded on each Scan click and read back by ScanComplete.
    ''' </summary>
    Protected m_dataScanStartTime As DateTime = Nothing
    Protected m_iTransactionNumber As Integer = 0

    ''' <summary>
    ''' Windows Forms needs its UI thread to be single-threaded apartment.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

    Private Sub MainFrom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        btnScan.Enabled = False
        Text = "TM-S1000SampleStep2"
        TextBoxMicr.Text = ""
        ' Old images are disposed and cleared here, so the later setters find Nothing and do not
        ' dispose them again.
        If PictureBoxFront.Image Is Nothing = False Then
            PictureBoxFront.Image.Dispose()
        End If
        If PictureBoxBack.Image Is Nothing = False Then
            PictureBoxBack.Image.Dispose()
        End If
        PictureBoxFront.Image = Nothing
        PictureBoxBack.Image = Nothing

        'получение номера транзакции
        ' начальное  время  чтения  установки
        m_iTransactionNumber = m_objApi.GetTransactionNumber
        m_dataScanStartTime = System.DateTime.Now
        m_objApi.Scan()
    End Sub

    Delegate Sub ScanComplateCallback(ByVal lastTransactionNumber As Integer)

    Public Sub ScanComplete(ByVal lastTransactionNumber As Integer)

        If InvokeRequired = True Then
            Dim callback As ScanComplateCallback = New ScanComplateCallback(AddressOf ScanComplete)
            ' Invoke is synchronous, so ApiUsage.Complete waits until this call has run on the UI
            ' thread.
            Invoke(callback, New Object() {lastTransactionNumber})
        Else
            Dim DPM As Double = 0
            ' For example, with a starting number of 10 and a last number of 14, the count is 5.
            ' An elapsed time of 66.4 s minus a 6.4 s start wait gives 60 s, so the rate is 5 DPM,
            ' shown with at most four significant digits.
            Dim iScanCount As Integer = lastTransactionNumber - m_iTransactionNumber + 1
            Dim timespanReadTime As TimeSpan = System.DateTime.Now.Subtract(m_dataScanStartTime).Subtract(m_objApi.GetStartWaitTime)

            DPM = iScanCount / timespanReadTime.TotalMinutes
            Text = "TM-S1000SampleStep2 - Scan Complete(" & iScanCount.ToString & " @ " & DPM.ToString("G4") & " DPM )"

            btnScan.Enabled = True
        End If
    End Sub

    Public Sub SetMicr(ByVal strMicr As String)
        ' The control itself is the lock object, so concurrent callers of this setter are handled
        ' one at a time.
        Monitor.Enter(TextBoxMicr)
        Try
            Me.TextBoxMicr.Text = strMicr
        Finally
            Monitor.Exit(Me.TextBoxMicr)
        End Try
    End Sub

    Public Sub SetFrontImage(ByVal Image As Image)
        Monitor.Enter(PictureBoxFront)
        Try
            ' The previous image is disposed before the new one replaces it, and the picture box
            ' keeps the new one until the next scan.
            If PictureBoxFront.Image Is Nothing = False Then
                PictureBoxFront.Image.Dispose()
            End If
            PictureBoxFront.Image = Image
        Finally
            Monitor.Exit(PictureBoxFront)
        End Try
    End Sub

    Public Sub SetBackImage(ByVal Image As Image)
        Monitor.Enter(PictureBoxBack)
        Try
            If PictureBoxBack.Image Is Nothing = False Then
                PictureBoxBack.Image.Dispose()
            End If
            PictureBoxBack.Image = Image
        Finally
            Monitor.Exit(PictureBoxBack)
        End Try
    End Sub

    ' закрыть   и  выйти 
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Releases the device session before the window closes.
        m_objApi.Close()

        Me.Close()
    End Sub

    ' отменить сканирование
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancels the current run through the driver, and any failure appears as a message box.
        m_objApi.CancelScan()
    End Sub

End Class
