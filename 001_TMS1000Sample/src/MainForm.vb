' This is the main form for the appliction
Public Class MainForm

#Region " Constructors "

	' Default constructor
	' We construct our children windows here
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		m_objConfig = New Properties
		m_objApi = New ApiUsage
		m_objApi.Configure(m_objConfig)

		'Tell the API to post messages to this form
		m_objApi.MainFormItem(Me)
	End Sub

#End Region

#Region " Private Members - Common "

	' Protected members
	Protected m_objApi As ApiUsage
	Protected m_dataScanStartTime As DateTime = Nothing
	Protected m_iTransactionNumber As Integer
	Protected m_objConfig As Properties
	Protected m_objDeviceStatusF As DeviceStatusForm = Nothing
	Protected m_bDisplayDeviceStatus As Boolean = False

#End Region

#Region " Application entry point and event handlers "

	' The application main entry point
	<STAThread()> _
	Public Shared Sub Main()
		System.Windows.Forms.Application.Run(New MainForm)
	End Sub

	' The main window form load event
	' Note: We only want to load the form here and work with the form in later steps
	Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub


	' Called when the user clicks the scan button
	Private Sub btnScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScan.Click

		' Set controls to the proper state
		btnScan.Enabled = False
		' These stay disabled until ScanComplete turns them back on.
		btnConfigure.Enabled = False
		btnCleaning.Enabled = False
		Text = "TM-S1000SampleStep7"
		TextBoxMicr.Refresh()
		TextBoxOcr.Refresh()

		' Free any resources needed for displaying the old image in the picture box
		If Not PictureBoxFront.Image Is Nothing Then
			PictureBoxFront.Image.Dispose()
		End If
		If Not PictureBoxBack.Image Is Nothing Then
			PictureBoxBack.Image.Dispose()
		End If
		' Cleared after disposal so the picture boxes never hold a disposed image.
		PictureBoxFront.Image = Nothing
		PictureBoxBack.Image = Nothing

		' Get some initial infomation
		m_iTransactionNumber = m_objApi.GetTransactionNumber()
		m_dataScanStartTime = DateTime.Now

		' Start the scan
		m_objApi.Scan()

	End Sub


	' Called when the API tells us the scan is complete
	Public Sub ScanComplete(ByVal lastTransactionNumber As Integer)

		' The API may call this from another thread, so the call is marshalled onto the UI
		' thread and this method runs again there.
		If InvokeRequired Then
			Dim d As ScanComplateCallback = New ScanComplateCallback(AddressOf ScanComplete)
			Me.Invoke(d, New Object() {lastTransactionNumber})
		Else
			' Calculate the DPM (documents per minute) processing throughput
			Dim tmSpan As TimeSpan
			Dim dpmThroughput As Double = 0.0
			' Count is inclusive of both ends: if the transaction number was 10 before the
			' scan and the last one is 12, three documents were scanned.
			Dim numScanned As Integer = (lastTransactionNumber - m_iTransactionNumber + 1)
			tmSpan = DateTime.Now.Subtract(m_dataScanStartTime)

			' Subtract out the users confirmation wait time
			tmSpan = tmSpan.Subtract(m_objApi.GetStartWaitTime())
			' Documents per minute over the adjusted span, e.g. 3 documents in 0.5 minutes
			' gives 6 DPM.
			dpmThroughput = (numScanned / tmSpan.TotalMinutes)

			' G4 keeps four significant digits, so 12.3456 shows as 12.35.
			Text = "TM-S1000SampleStep7 - Scan Complete(" + numScanned.ToString() + " @ " + dpmThroughput.ToString("G4") + " DPM )"

			' Enable the buttons on our form again
			btnScan.Enabled = True
			btnConfigure.Enabled = True
			btnCleaning.Enabled = True
		End If

	End Sub


	' Called when the the API requests a confirmation
	Public Function Confirmation() As Boolean

		' Create the confirmation form and set the some default data
		Dim confirmF As New ConfirmationForm
		confirmF.Proc = m_objConfig
		confirmF.SetError(m_objApi.GetErrorOccured())

		' Show the confirmation form wait for the result
		confirmF.ShowDialog()

		' Get the users's configuration and pass it to the API
		m_objConfig = confirmF.Proc
		confirmF.Dispose()
		m_objApi.SetProc(m_objConfig)

		' A non-zero "Confirmation OK" entry means the operator accepted.
		Return (m_objConfig("Confirmation OK") <> 0)
	End Function

	' Called when the the user presses the exit button
	Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
		' Free up the api and exit the application
		m_objApi.Close()
		Me.Close()
	End Sub

	' The the user presses the configuration button
	Private Sub btnConfigure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfigure.Click

		' Create a configure form
		Dim configureF As New ConfigureForm

		' Set the form configuration
		configureF.Proc = m_objConfig

		' Display to form and wait for it to close
		configureF.ShowDialog()

		' Get the form configuration
		m_objConfig = configureF.Proc
		configureF.Dispose()

		' Set the API configuration
		m_objApi.Configure(m_objConfig)
	End Sub
#End Region

#Region " Other MainForm Functions "

	' Called on a status update from the API
	Public Sub SetDeviceStatus(ByVal Status As Integer)

		' The flag guards the status form reference, which is only set while the form is
		' shown.
		If m_bDisplayDeviceStatus Then
			m_objDeviceStatusF.SetDeviceStatus(Status)
		End If

	End Sub

	Public Sub SetMicr(ByVal strMicr As String)

		SyncLock TextBoxMicr
			TextBoxMicr.Text = strMicr
		End SyncLock

	End Sub


	Public Sub SetOcr(ByVal strOCr As String)

		SyncLock TextBoxOcr
			TextBoxOcr.Text = strOCr
		End SyncLock

	End Sub


	Public Sub SetFrontImage(ByVal Image As Image)

		SyncLock PictureBoxFront
			' Free up old Image
			If Not PictureBoxFront.Image Is Nothing Then
				PictureBoxFront.Image.Dispose()
			End If
			' The picture box takes ownership of the new image; it is disposed on the next set
			' or on the next scan.
			PictureBoxFront.Image = Image
		End SyncLock

	End Sub

	Public Sub SetBackImage(ByVal Image As Image)

		SyncLock PictureBoxBack
			' Free up old Image
			If Not PictureBoxBack.Image Is Nothing Then
				PictureBoxBack.Image.Dispose()
			End If
			PictureBoxBack.Image = Image
		End SyncLock

	End Sub

	' Show the device status form
	Private Sub btnDeviceStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceStatus.Click

		' Only one status form is created; later clicks just bring it to the front.
		If m_bDisplayDeviceStatus = False Then

			m_bDisplayDeviceStatus = True

			m_objDeviceStatusF = New DeviceStatusForm
			m_objDeviceStatusF.StartPosition = FormStartPosition.CenterParent
			m_objDeviceStatusF.SetMain(Me)
			m_objDeviceStatusF.SetDeviceStatus(m_objApi.GetStatus())
			m_objDeviceStatusF.Show()

		End If

		m_objDeviceStatusF.Activate()

	End Sub

	' Return a reference to the status form that is setup by this class
	Public Function GetDeviceStatusF() As Object

		If m_bDisplayDeviceStatus Then
			Return m_objDeviceStatusF
		End If

		' With no status form open, this form is returned, so callers always get a non-null
		' target.
		Return (Me)

	End Function

	'	Called when the application is closing
	Private Sub MainForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

		If m_bDisplayDeviceStatus Then
			m_objDeviceStatusF.Close()
		End If

	End Sub

	'	Called when the user clicks the stop buzzer button.
	Private Sub ButtonStopBuzzer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStopBuzzer.Click
		m_objApi.StopBuzzer()
	End Sub

	'	Called when the user clicks the Cleaning button.
	Private Sub btnCleaning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCleaning.Click
		m_objApi.Cleaning()
	End Sub

	' Called when the user clicks the cancel button
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		m_objApi.CancelScan()
	End Sub

	''' <summary>
	''' Clearing the flag stops status updates from going to the status form.
	''' </summary>
	Public Sub SetDisplayDeviceStatus(ByVal Flag As Boolean)
		m_bDisplayDeviceStatus = Flag
	End Sub

#End Region

	''' <summary>
	''' Signature must match ScanComplete for the Invoke call.
	''' </summary>
	Public Delegate Sub ScanComplateCallback(ByVal lastTransactionNumber As Integer)

End Class
