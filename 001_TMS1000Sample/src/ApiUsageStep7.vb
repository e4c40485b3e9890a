''' <summary>
''' The Step7 members of ApiUsage, whose Step2 members are in 002_TMS1000Sample/src/ApiUsage.vb:
''' the settings, the OCR line, the confirmation of each document, the device status, the buzzer
''' and the cleaning.
''' </summary>
Partial Class ApiUsage

    Dim m_objConfig As Properties = New Properties
    Dim m_objmfOcr As MFMicr = New MFMicr

    ''' <summary>
    ''' The Step2 defaults, then the endorsement from the settings.
    ''' </summary>
    Public Sub Configure(ByVal objConfig As Properties)
        Configure()
        SetProc(objConfig)
    End Sub

    ''' <summary>
    ''' Keeps the settings and hands their endorsement to the device.
    ''' </summary>
    Public Sub SetProc(ByVal objConfig As Properties)
        m_objConfig = objConfig
        m_objmfPrint.[String](EndorsementLine.Line1) = m_objConfig("Endorsement")
        CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfPrint, FunctionType.MF_SET_PRINT_PARAM), "SCNMICRFunctionPostPrint(m_objmfPrint, MF_SET_PRINT_PARAM)")
    End Sub

    ''' <summary>
    ''' True where the MICR line of the current document could not be read.
    ''' </summary>
    Public Function GetErrorOccured() As Boolean
        Return m_objmfMicr.Ret <> ErrorCode.Normal
    End Function

    Public Function GetStatus() As Integer
        Dim status As ASB = ASB.None
        CheckResponse(m_objmfDevice.GetStatus(status), "GetStatus")
        Return status
    End Function

    Public Sub StopBuzzer()
        CheckResponse(m_objmfDevice.StopBuzzer(), "StopBuzzer")
    End Sub

    Public Sub Cleaning()
        CheckResponse(m_objmfDevice.Cleaning(), "Cleaning")
    End Sub

    ''' <summary>
    ''' The OCR line, then, where the Confirmation setting is on, the operator's answer on the UI
    ''' thread; NO cancels the scan.
    ''' </summary>
    Private Sub DocBackStep7(ByVal transactionNumber As Integer)
        m_objmfOcr.MicrOcrSelect = MfMicrType.DEFAULT_OCR1
        m_objmfDevice.GetMicrText(transactionNumber, m_objmfOcr)
        m_objMainForm.BeginInvoke(New Action(Of String)(AddressOf m_objMainForm.SetOcr), m_objmfOcr.MicrStr.Substring(0, m_objmfOcr.MicrStr.IndexOf(Chr(0))))

        If m_objConfig("Confirmation") AndAlso Not m_objMainForm.Invoke(New Func(Of Boolean)(AddressOf m_objMainForm.Confirmation)) Then
            CancelScan()
        End If
    End Sub

    ''' <summary>
    ''' Each change of the device's status goes, on the UI thread, to the status window where one
    ''' is open.
    ''' </summary>
    Private Sub DeviceStatusChanged(ByVal Status As ASB) Handles m_objmfDevice.StatusChanged
        m_objMainForm.BeginInvoke(New Action(Of Integer)(AddressOf ShowDeviceStatus), CInt(Status))
    End Sub

    Private Sub ShowDeviceStatus(ByVal Status As Integer)
        m_objMainForm.GetDeviceStatusF().SetDeviceStatus(Status)
    End Sub

End Class
