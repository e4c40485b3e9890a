using System;
using System.Drawing;
using System.Windows.Forms;
using com.epson.bank.driver;

namespace TMS1000Sample
{
	/// <summary>
	/// Wraps the MFDevice with the device calls of 002's ApiUsage.vb, in the same order, plus the
	/// Step7 work: the settings, the OCR line, the confirmation of each document, the device status,
	/// the buzzer and the cleaning. Every call into the form from the device's thread goes to the UI
	/// thread. 004 adds its Step8 work on each document in DocBackStep8.
	/// </summary>
	public partial class ApiUsage
	{
		private TMS1000SampleForm	m_objMainForm = null;
		private MFDevice			m_objmfDevice = null;
		private MFBase				m_objmfBase = null;
		private MFMicr				m_objmfMicr = null;
		private MFMicr				m_objmfOcr = null;
		private MFScan				m_objmfScanFront = null;
		private MFScan				m_objmfScanBack = null;
		private MFPrint				m_objmfPrint = null;
		private MFProcess			m_objmfProcess = null;
		private Properties			m_objConfig = new Properties();
		private IAsyncResult		m_IAar = null;

		public ApiUsage()
		{
			MFDevice.ESCNEnable(Storage.Disabled);
			m_objmfDevice = new MFDevice(OpenType.MONTCPIP, "TM-S1000U");
			m_objmfDevice.SCNMICRStatusCallback += new SCNMICRStatusCallbackHandler(StatusCallback);
			m_objmfDevice.StatusChanged += new StatusChangedHandler(DeviceStatusChanged);

			m_objmfBase = new MFBase();
			m_objmfMicr = new MFMicr();
			m_objmfOcr = new MFMicr();
			m_objmfScanFront = new MFScan();
			m_objmfScanBack = new MFScan();
			m_objmfPrint = new MFPrint();
			m_objmfProcess = new MFProcess();

			if(CheckResponse(m_objmfDevice.LastError, "Unable to connect to printer\r\n\r\nEnsure Driver installed correctly\r\nand Printer is powered on"))
			{
				return;
			}
			CheckResponse(m_objmfDevice.SCNMICRSetStatusBack(), "SCNMICRSetStatusBack");
		}

		/// <summary>
		/// Called from both the Exit button and the form's Dispose.
		/// </summary>
		public void Close()
		{
			m_objmfDevice.SCNMICRCancelStatusBack();
			m_objmfDevice.SCNMICRCancelFunction(MfEjectType.Discharge);
			m_objmfDevice.CloseMonPrinter();
		}

		public void CancelScan()
		{
			CheckResponse(m_objmfDevice.SCNMICRCancelFunction(MfEjectType.Discharge), "SCNMICRCancelFunction(MF_EJECT_DISCHARGE)");
		}

		/// <summary>
		/// The Step2 defaults, then the endorsement from the settings.
		/// </summary>
		public void Configure(Properties objConfig)
		{
			m_objConfig = objConfig;
			if(Param(m_objmfBase, FunctionType.MF_GET_BASE_DEFAULT) || Param(m_objmfBase, FunctionType.MF_SET_BASE_PARAM)
				|| Param(m_objmfMicr, FunctionType.MF_GET_MICR_DEFAULT) || Param(m_objmfMicr, FunctionType.MF_SET_MICR_PARAM)
				|| Param(m_objmfScanFront, FunctionType.MF_GET_SCAN_FRONT_DEFAULT) || Param(m_objmfScanFront, FunctionType.MF_SET_SCAN_FRONT_PARAM)
				|| Param(m_objmfScanBack, FunctionType.MF_GET_SCAN_BACK_DEFAULT) || Param(m_objmfScanBack, FunctionType.MF_SET_SCAN_BACK_PARAM)
				|| Param(m_objmfPrint, FunctionType.MF_GET_PRINT_DEFAULT))
			{
				return;
			}
			m_objmfPrint[EndorsementLine.Line1] = "";
			if(Param(m_objmfPrint, FunctionType.MF_SET_PRINT_PARAM)
				|| Param(m_objmfProcess, FunctionType.MF_GET_PROCESS_DEFAULT) || Param(m_objmfProcess, FunctionType.MF_SET_PROCESS_PARAM))
			{
				return;
			}
			SetProc(objConfig);
		}

		/// <summary>
		/// Keeps the settings and hands their endorsement to the device.
		/// </summary>
		public void SetProc(Properties objConfig)
		{
			m_objConfig = objConfig;
			m_objmfPrint[EndorsementLine.Line1] = objConfig.GetValueString("Endorsement");
			Param(m_objmfPrint, FunctionType.MF_SET_PRINT_PARAM);
		}

		public void MainFormItem(TMS1000SampleForm objMainForm)
		{
			m_objMainForm = objMainForm;
		}

		public void Scan()
		{
			// On a failed start completion is still reported, so that Scan is enabled again.
			if(CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(FunctionType.MF_EXEC), "SCNMICRFunctionPostPrint(MF_EXEC)"))
			{
				Complete(0);
			}
		}

		private void Complete(int transactionNumber)
		{
			if(m_objMainForm == null) return;
			m_objMainForm.Complate(transactionNumber);
			m_objmfDevice.ResetLastError();
		}

		/// <summary>
		/// DocBack shows the document's MICR and OCR text and both images, then asks for the
		/// confirmation where the Confirmation setting is on; DocStore finishes the scan.
		/// </summary>
		private void StatusCallback(int transactionNumber, MainStatus currentStatus, ErrorCode subStatus, string portName)
		{
			if(currentStatus == MainStatus.DocBack)
			{
				string strMicr = GetText(transactionNumber, m_objmfMicr, MfMicrType.DEFAULT_MICR1);
				if(m_objmfMicr.Ret != ErrorCode.Normal)
				{
					strMicr += " ( " + m_objmfMicr.Ret.ToString() + " ) ";
				}
				string strOcr = GetText(transactionNumber, m_objmfOcr, MfMicrType.DEFAULT_OCR1);
				Image objFront = GetImage(transactionNumber, ScanSide.Front, m_objmfScanFront);
				Image objBack = GetImage(transactionNumber, ScanSide.Back, m_objmfScanBack);

				m_IAar = m_objMainForm.BeginInvoke(new MethodInvoker(delegate
				{
					m_objMainForm.SetFrontImage(objFront);
					m_objMainForm.SetBackImage(objBack);
					m_objMainForm.SetMicr(strMicr);
					m_objMainForm.SetOcr(strOcr);
				}));
				DocBackStep8(transactionNumber);

				// Invoke queues behind the updates above, so the operator sees this document.
				if(m_objConfig.GetValueBool("Confirmation") && !(bool)m_objMainForm.Invoke(new Func<bool>(m_objMainForm.Confirmation)))
				{
					CancelScan();
				}
			}

			if(currentStatus == MainStatus.DocStore)
			{
				if(m_IAar != null)
				{
					m_objMainForm.EndInvoke(m_IAar);
					m_IAar = null;
				}
				Complete(transactionNumber);
			}
		}

		partial void DocBackStep8(int transactionNumber);

		private string GetText(int transactionNumber, MFMicr objMicr, MfMicrType type)
		{
			objMicr.MicrOcrSelect = type;
			objMicr.Parsing = false;
			m_objmfDevice.GetMicrText(transactionNumber, objMicr);
			return objMicr.MicrStr.Substring(0, objMicr.MicrStr.IndexOf('\0'));
		}

		private Image GetImage(int transactionNumber, ScanSide side, MFScan objScan)
		{
			if(m_objmfDevice.SCNSelectScanFace(side) == ErrorCode.Normal && m_objmfDevice.SCNSetImageFormat(Format.MfDibToImage) == ErrorCode.Normal)
			{
				m_objmfDevice.GetScanImage(transactionNumber, objScan);
			}
			return objScan.Image;
		}

		/// <summary>
		/// True where the MICR line of the current document could not be read.
		/// </summary>
		public bool GetErrorOccured()
		{
			return m_objmfMicr.Ret != ErrorCode.Normal;
		}

		public ASB GetStatus()
		{
			ASB status;
			CheckResponse(m_objmfDevice.GetStatus(out status), "GetStatus");
			return status;
		}

		public void StopBuzzer()
		{
			CheckResponse(m_objmfDevice.StopBuzzer(), "StopBuzzer");
		}

		public void Cleaning()
		{
			CheckResponse(m_objmfDevice.Cleaning(), "Cleaning");
		}

		private void DeviceStatusChanged(ASB status)
		{
			m_objMainForm.BeginInvoke(new MethodInvoker(delegate { m_objMainForm.SetDeviceStatus(status); }));
		}

		public int GetTransactionNumber()
		{
			return m_objmfDevice.TransactionNumber;
		}

		/// <summary>
		/// The device's start wait, capped at 6.4 s.
		/// </summary>
		public TimeSpan GetStartWaitTime()
		{
			return TimeSpan.FromMilliseconds(Math.Min(m_objmfProcess.StartWaitTime, 6400));
		}

		private bool Param(MFBase objParam, FunctionType type)
		{
			return CheckResponse(m_objmfDevice.SCNMICRFunctionPostPrint(objParam, type), "SCNMICRFunctionPostPrint(" + objParam.GetType().Name + ", " + type.ToString() + ")");
		}

		/// <summary>
		/// Any code other than Normal shows an error box and returns true: the caller stops there.
		/// </summary>
		private bool CheckResponse(ErrorCode errCode, string str)
		{
			if(errCode == ErrorCode.Normal) return false;
			MessageBox.Show(str, errCode.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
			return true;
		}
	}
}
