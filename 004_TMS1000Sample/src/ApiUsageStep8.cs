using System;
using System.Windows.Forms;
using com.epson.bank.driver;

namespace TMS1000Sample
{
	/// <summary>
	/// The Step8 part of ApiUsage, whose other members are in 003's ApiUsage.cs: for each document,
	/// the barcode of each side and the image quality result, handed to the form on the UI thread.
	/// </summary>
	public partial class ApiUsage
	{
		partial void DocBackStep8(int transactionNumber)
		{
			string strFront = GetBarcode(transactionNumber, ScanSide.Front);
			string strBack = GetBarcode(transactionNumber, ScanSide.Back);
			MFIqaResult objIqaResult = new MFIqaResult();
			m_objmfDevice.GetIqaResult(transactionNumber, objIqaResult);

			m_objMainForm.BeginInvoke(new MethodInvoker(delegate
			{
				m_objMainForm.SetBarcodeFront(strFront);
				m_objMainForm.SetBarcodeBack(strBack);
				m_objMainForm.SetIqaResult(objIqaResult);
			}));
		}

		private string GetBarcode(int transactionNumber, ScanSide side)
		{
			MFBarcode objBarcode = new MFBarcode();
			if(m_objmfDevice.SCNSelectScanFace(side) == ErrorCode.Normal)
			{
				m_objmfDevice.GetBarcodeText(transactionNumber, objBarcode);
			}
			return objBarcode.BarcodeStr;
		}
	}
}
