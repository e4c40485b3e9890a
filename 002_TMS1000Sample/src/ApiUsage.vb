' Runs a check scanner session for the form through the bank driver library. The constructor opens
' the device over TCP/IP and registers for status callbacks. Configure fills each parameter object
' with defaults and writes it back, and Scan starts the run. Results then arrive on the driver's
' callback thread: each DocBack status reads MICR text and both images for that transaction and
' posts them to MainForm, and DocStore waits for the last posted update before reporting
' completion. MainFormItem must supply the form before scanning, because results and completion
' are sent to it.
Imports Microsoft.VisualBasic
Imports System
Imports com.Epson.Bank.Driver
Imports System.Drawing

Public Class ApiUsage

    ''' <summary>
    ''' Receives images, MICR text and completion. It is set through MainFormItem, and Complete does
    ''' nothing while it is Nothing.
    ''' </summary>
    Protected m_objMainForm As MainForm = Nothing
    ''' <summary>
    ''' WithEvents lets SCNMICRSetStatusBack below handle this device's SCNMICRStatusCallback
    ''' events.
    ''' </summary>
    Dim WithEvents m_objmfDevice As MFDevice = Nothing

    ''' <summary>
    ''' Parameter objects, each filled with defaults and written back in Configure. The two scan
    ''' objects receive the front and back images, and m_objmfMicr receives the MICR result.
    ''' </summary>
    Dim m_objmfBase As MFBase = Nothing
    Dim m_objmfMicr As MFMicr = Nothing
    Dim m_objmfScanFront As MFScan = Nothing
    Dim m_objmfScanBack As MFScan = Nothing
    Dim m_objmfPrint As MFPrint = Nothing
    Dim m_objmfProcess As MFProcess = Nothing
    ''' <summary>
    ''' Holds the most recent driver result and is reused by the constructor, Scan and the status
    ''' handler.
    ''' </summary>
    Dim m_errResultCode As ErrorCode = ErrorCode.Normal
    ''' <summary>
    ''' Handle of the latest BeginInvoke made by Update. The DocStore branch ends it before
    ''' reporting completion, and only the most recent handle is kept.
    ''' </summary>
    Dim m_IAar As IAsyncResult = Nothing

    ''' <summary>
    ''' Created on the first cross-thread Update and reused after that.
    ''' </summary>
    Dim m_UpdateCallback As UpdateCallback = Nothing

    Delegate Sub UpdateCallback(ByVal FrontImage As Image, ByVal BackImage As Image, ByVal strMicr As String)


    ''' <summary>
    ''' The device and parameter objects are built first, and then the device's LastError gives the
    ''' connection result. If the connection fails, the constructor returns before registering the
    ''' status callback.
    ''' </summary>
    Public Sub New()
        'Enabling of the scan.
        MFDevice.ESCNEnable(Storage.Disabled)
        ' создать объект управления устройством
        m_objmfDevice = New MFDevice(OpenType.MONTCPIP, "TM-S1000U")

        '  создать объект, который используется к основным входам
        m_objmfBase = New MFBase

        ' создать микр-объект
        m_objmfMicr = New MFMicr
        ' Создать изображение спереди сканирования   объект
        m_objmfScanFront = New MFScan
        ' Создать изображение из  задней  сканирования  объект
        m_objmfScanBack = New MFScan
        'Создать  опубликовать объекта
        m_objmfPrint = New MFPrint
        ' Создать процесс  объект
        m_objmfProcess = New MFProcess

        If CheckResponse(m_objmfDevice.LastError, "Unable to connect to printer" & vbCrLf & vbCrLf & "Ensure Driver installed correctly" & vbCrLf & "and Printer is powered on") = True Then Return

        ' Registers for status callbacks, which SCNMICRSetStatusBack below relies on to fetch MICR
        ' text and images.
        m_errResultCode = m_objmfDevice.SCNMICRSetStatusBack
        If CheckResponse(m_errResultCode, "SCNMICRSetStatusBack") = True Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' Cancels the status callback, cancels any pending run with a Discharge eject, and then closes
    ''' the printer connection. None of these results are checked.
    ''' </summary>
    Public Sub Close()
        If m_objmfDevice Is Nothing = False Then
            'Cancellation of a status callback.

            m_objmfDevice.SCNMICRCancelStatusBack()
            m_objmfDevice.SCNMICRCancelFunction(MfEjectType.Discharge)

            m_objmfDevice.CloseMonPrinter()

        End If

    End Sub

    Public Sub CancelScan()
        If m_objmfDevice Is Nothing = False Then
            ' Any failure is only shown in a message box.
            If CheckResponse(m_objmfDevice.SCNMICRCancelFunction(MfEjectType.Discharge), "SCNMICRCancelFunction(MF_EJECT_DISCHARGE)") = True Then Return
        End If

    End Sub

    ' Установка изменение режима сканирования
    Public Sub Configure()

        '  получить базовые  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfBase, FunctionType.MF_GET_BASE_DEFAULT), "SCNMICRFunctionPostPrint(m_objmfBase, MF_GET_BASE_DEFAULT)") Then Return
        ' изменить базовые  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfBase, FunctionType.MF_SET_BASE_PARAM), "SCNMICRFunctionPostPrint(m_objmfBase, MF_SET_BASE_PARAM)") Then Return

        '  получить микр базы  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfMicr, FunctionType.MF_GET_MICR_DEFAULT), "SCNMICRFunctionPostPrint(m_objmfMicr, MF_GET_MICR_DEFAULT)") Then Return
        '  set  микр базы  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfMicr, FunctionType.MF_SET_MICR_PARAM), "SCNMICRFunctionPostPrint(m_objmfMicr, MF_SET_MICR_PARAM)") Then Return
        ' получить  изображение сканирования   базовые  настройки "спереди"
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfScanFront, FunctionType.MF_GET_SCAN_FRONT_DEFAULT), "SCNMICRFunctionPostPrint(m_objmfScanFront, MF_GET_SCAN_FRONT_DEFAULT)") Then Return
        '  установить изображение сканирования " спереди"  базовые  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfScanFront, FunctionType.MF_SET_SCAN_FRONT_PARAM), "SCNMICRFunctionPostPrint(m_objmfScanFront, MF_SET_SCAN_FRONT_PARAM)") Then Return
        ' Получить изображение  сканирование "позади  " базовые  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfScanBack, FunctionType.MF_GET_SCAN_BACK_DEFAULT), "SCNMICRFunctionPostPrint(m_objmfScanBack, MF_GET_SCAN_BACK_DEFAULT)") Then Return
        '  установить  сканирование  изображение " позади"  базовые  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfScanBack, FunctionType.MF_SET_SCAN_BACK_PARAM), "SCNMICRFunctionPostPrint(m_objmfScanBack, MF_SET_SCAN_BACK_PARAM)") Then Return
        ' Получить  опубликовать  базовые  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfPrint, FunctionType.MF_GET_PRINT_DEFAULT), "SCNMICRFunctionPostPrint(m_objmfPrint, MF_GET_PRINT_DEFAULT)") Then Return
        m_objmfPrint.[String](EndorsementLine.Line1) = ""
        '  установить  опубликовать  базовые  настройки
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfPrint, FunctionType.MF_SET_PRINT_PARAM), "SCNMICRFunctionPostPrint(m_objmfPrint, MF_SET_PRINT_PARAM)") Then Return
        '   получить  процесс  базовые
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfProcess, FunctionType.MF_GET_PROCESS_DEFAULT), "SCNMICRFunctionPostPrint(m_objmfProcess, MF_GET_PROCESS_DEFAULT)") Then Return
        '  установить  процесс  базовые
        If CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(m_objmfProcess, FunctionType.MF_SET_PROCESS_PARAM), "SCNMICRFunctionPostPrint(m_objmfProcess, MF_SET_PROCESS_PARAM)") Then Return

    End Sub

    ''' <summary>
    ''' Must be called before Scan, because Complete and Update deliver everything to this form.
    ''' </summary>
    Public Sub MainFormItem(ByVal Item As MainForm)
        m_objMainForm = Item
    End Sub

    ''' <summary>
    ''' Only starts the run, and per-document results come later through the status callback.
    ''' </summary>
    Public Sub Scan()
        '  запустить сканирование
        m_errResultCode = m_objmfDevice.SCNMICRFunctionPostPrint(FunctionType.MF_EXEC)
        ' If starting fails, Complete(0) runs at once so the form is told the run ended and can
        ' re-enable its button.
        If CheckResponse(m_errResultCode, "SCNMICRFunctionPostPrint(MF_EXEC)") = True Then
            Complete(0)
        End If
    End Sub

    ''' <summary>
    ''' Called with 0 after a failed start, or with the callback's transaction number at DocStore.
    ''' ScanComplete runs synchronously through Invoke, and only then is the device's last error
    ''' reset.
    ''' </summary>
    Private Sub Complete(ByVal transactionNumber As Integer)

        If m_objMainForm Is Nothing = True Then Return
        m_objMainForm.ScanComplete(transactionNumber)

        '  сбросить последние ошибки
        m_objmfDevice.ResetLastError()

    End Sub


    ''' <summary>
    ''' Runs on the driver's callback thread once for each status. Only DocBack and DocStore are
    ''' acted on, and other statuses are ignored.
    ''' </summary>
    Private Sub SCNMICRSetStatusBack(ByVal transactionNumber As Integer, ByVal currentStatus As MainStatus, ByVal subStatus As ErrorCode, ByVal portName As String) Handles m_objmfDevice.SCNMICRStatusCallback

        If currentStatus = MainStatus.DocBack Then
            Dim strMicr As String = ""
            Dim strAccount As String = ""

            '  получить  получить текст  микр
            m_objmfMicr.MicrOcrSelect = MfMicrType.DEFAULT_MICR1 '   открыть
            m_objmfMicr.Parsing = False                     '   анализируется

            '  получить микр данные с меньшей кодировкой счета и 12 кодировка кредитных  данные регистра на
            '  функция, вызывающая  обратно  

            m_objmfDevice.GetMicrText(transactionNumber, m_objmfMicr)
            ' MicrStr is a NUL-padded buffer, so only the characters before the first Chr(0) are
            ' kept, for example "12345" followed by NULs gives "12345".
            strMicr = m_objmfMicr.MicrStr.Substring(0, m_objmfMicr.MicrStr.IndexOf(Chr(0)))
            ' A failed MICR read is noted in the text instead of stopping, so both images are
            ' still fetched.
            If m_objmfMicr.Ret <> ErrorCode.Normal Then
                strMicr &= " ( " & m_objmfMicr.Ret.ToString & " ) "
            End If

            'Specification of a scan side.
            m_errResultCode = m_objmfDevice.SCNSelectScanFace(ScanSide.Front)
            ' Each side needs a face selection and then an image format before GetScanImage. A
            ' failure at either step skips that side without any message.
            If m_errResultCode = ErrorCode.Normal Then
                'Specification of an image format.
                m_errResultCode = m_objmfDevice.SCNSetImageFormat(Format.MfDibToImage)
                If m_errResultCode = ErrorCode.Normal Then
                    m_objmfDevice.GetScanImage(transactionNumber, m_objmfScanFront)
                End If
            End If

            'Specification of a scan side.
            m_errResultCode = m_objmfDevice.SCNSelectScanFace(ScanSide.Back)
            If m_errResultCode = ErrorCode.Normal Then
                'Specification of an image format.
                m_errResultCode = m_objmfDevice.SCNSetImageFormat(Format.MfDibToImage)
                If m_errResultCode = ErrorCode.Normal Then
                    m_objmfDevice.GetScanImage(transactionNumber, m_objmfScanBack)
                End If
            End If

            ' Posts the images and MICR text to the form without waiting, and then runs
            ' DocBackStep7 for the same transaction.
            Update(m_objmfScanFront.Image, m_objmfScanBack.Image, strMicr)
            DocBackStep7(transactionNumber)

        End If

        If currentStatus = MainStatus.DocStore Then

            If m_IAar Is Nothing = False Then
                ' EndInvoke blocks until the last posted Update has run on the UI thread, so the
                ' form shows the final document before ScanComplete.
                m_objMainForm.EndInvoke(m_IAar)
                m_IAar = Nothing
            End If
            Complete(transactionNumber)

        End If

    End Sub

    ''' <summary>
    ''' 001 adds its Step7 work on each document here, after the MICR text and images are
    ''' queued to MainForm; in 002 the call compiles away.
    ''' </summary>
    Partial Private Sub DocBackStep7(ByVal transactionNumber As Integer)
    End Sub

    Private Sub Update(ByVal FrontImage As Image, ByVal BackImage As Image, ByVal strMicr As String)

        ' The first call comes from the driver thread and posts this same method to the UI thread
        ' with BeginInvoke, returning at once. The re-entered call finds InvokeRequired False and
        ' sets the controls.
        If m_objMainForm.InvokeRequired = True Then

            If m_UpdateCallback Is Nothing = True Then
                m_UpdateCallback = New UpdateCallback(AddressOf Update)
            End If

            m_IAar = m_objMainForm.BeginInvoke(m_UpdateCallback, New Object() {FrontImage, BackImage, strMicr})

        Else
            m_objMainForm.SetFrontImage(FrontImage)
            m_objMainForm.SetBackImage(BackImage)
            m_objMainForm.SetMicr(strMicr)
        End If

    End Sub

    Public Function GetTransactionNumber() As Integer
        ' The form reads this before Scan, and ScanComplete later uses it as the base when
        ' counting documents.
        Return m_objmfDevice.TransactionNumber
    End Function

    Private Function CheckResponse(ByVal errCode As ErrorCode, Optional ByVal str As String = "Error") As Boolean

        ' Returns True for any code other than Normal after showing str as the message and the
        ' code name as the caption, and callers stop on True.
        If ErrorCode.Normal.Equals(errCode) = False Then
            MessageBox.Show(str, errCode.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return True
        End If
        Return False

    End Function

    Public Function GetStartWaitTime() As TimeSpan
        Dim timeReadWait As UInt32 = m_objmfProcess.StartWaitTime    ' Start the read wait time (unit: ms)
        ' For example, a StartWaitTime of 10000 returns 6.4 s and 3000 returns 3 s. MainForm
        ' subtracts this value from the elapsed time.
        If timeReadWait > 6400 Then                ' Limit the reading wait time to 6 seconds and 400 milliseconds.
            timeReadWait = 6400
        End If
        Return TimeSpan.FromMilliseconds(timeReadWait)
    End Function

End Class
