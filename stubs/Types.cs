// Stand-in for the scanner's driver library: the parameter objects and codes that the sample
// programs use, with only the members that they call. The device itself is in MFDevice.cs.
using System;
using System.Drawing;
using System.Runtime.CompilerServices;

namespace com.epson.bank.driver
{
	public enum ErrorCode { Normal = 0, ErrOpen = -1, ErrNotOpen = -2, ErrNoPaper = -3, ErrMicrRead = -4, ErrBusy = -5, ErrTransaction = -6 }
	public enum MainStatus { DocBack, DocStore }
	public enum Storage { Disabled, Enabled }
	public enum OpenType { MONTCPIP }
	public enum FunctionType
	{
		MF_EXEC,
		MF_GET_BASE_DEFAULT, MF_SET_BASE_PARAM, MF_GET_MICR_DEFAULT, MF_SET_MICR_PARAM,
		MF_GET_SCAN_FRONT_DEFAULT, MF_SET_SCAN_FRONT_PARAM, MF_GET_SCAN_BACK_DEFAULT, MF_SET_SCAN_BACK_PARAM,
		MF_GET_PRINT_DEFAULT, MF_SET_PRINT_PARAM, MF_GET_PROCESS_DEFAULT, MF_SET_PROCESS_PARAM
	}
	public enum MfEjectType { Discharge }
	public enum MfMicrType { DEFAULT_MICR1, DEFAULT_OCR1 }
	public enum ScanSide { Front, Back }
	public enum Format { MfDibToImage }
	public enum EndorsementLine { Line1 }
	/// <summary>The device's status flags.</summary>
	[Flags] public enum ASB { None = 0, Buzzer = 1, NoPaper = 2 }
	/// <summary>The image quality tests of MFIqaResult.</summary>
	[Flags] public enum IqaTest { TooLight = 1, TooDark = 2 }

	public class MFBase
	{
		internal virtual void SetDefault() { }
		internal virtual MFBase Copy() { return (MFBase)MemberwiseClone(); }
	}

	public class MFMicr : MFBase
	{
		public MfMicrType MicrOcrSelect { get; set; }
		public bool Parsing { get; set; }
		/// <summary>The line read, followed by Chr(0).</summary>
		public string MicrStr { get; set; } = "\0";
		public ErrorCode Ret { get; set; }
	}

	public class MFScan : MFBase
	{
		public Image Image { get; set; }
	}

	public class MFPrint : MFBase
	{
		string[] m_lines = new string[Enum.GetValues(typeof(EndorsementLine)).Length];

		/// <summary>The endorsement text of each line (String(line) in Visual Basic).</summary>
		[IndexerName("String")]
		public string this[EndorsementLine line]
		{
			get { return m_lines[(int)line] ?? ""; }
			set { m_lines[(int)line] = value; }
		}

		internal override void SetDefault() { Array.Clear(m_lines, 0, m_lines.Length); }

		internal override MFBase Copy()
		{
			MFPrint copy = (MFPrint)MemberwiseClone();
			copy.m_lines = (string[])m_lines.Clone();
			return copy;
		}
	}

	public class MFProcess : MFBase
	{
		/// <summary>How long (ms) the device waits for paper before it feeds the first document.</summary>
		public uint StartWaitTime { get; set; }

		internal override void SetDefault() { StartWaitTime = 500; }
	}

	public class MFBarcode : MFBase
	{
		public string BarcodeStr { get; set; } = "";
	}

	public class MFIqaResult : MFBase
	{
		public int TransactionNumber { get; set; }
		/// <summary>The tests that the document failed.</summary>
		public IqaTest Failed { get; set; }
	}
}
