// Stand-in for the scanner's driver library. The device is simulated on documents read from the
// folder named by MFDEVICE_FEEDER: NAME.txt (KEY=VALUE lines: MICR, OCR, BARCODE FRONT, BARCODE BACK),
// NAME.front.png and NAME.back.png, fed in order of NAME, the whole stack on each scan. What the
// device prints on paper goes to standard output.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;

namespace com.epson.bank.driver
{
	public delegate void SCNMICRStatusCallbackHandler(int transactionNumber, MainStatus mainStatus, ErrorCode subStatus, string portName);
	public delegate void StatusChangedHandler(ASB status);

	public class MFDevice
	{
		/// <summary>How long (ms) the device takes to feed and read one document.</summary>
		const int FeedTime = 300;

		static Storage s_storage = Storage.Enabled;

		readonly string m_feeder;
		readonly string m_portName;
		bool m_open;
		bool m_statusBack;
		volatile bool m_cancel;
		Thread m_scan;
		ASB m_status = ASB.None;
		ScanSide m_face = ScanSide.Front;
		readonly Dictionary<Type, MFBase> m_params = new Dictionary<Type, MFBase>();
		readonly Dictionary<int, Document> m_read = new Dictionary<int, Document>();

		class Document
		{
			public string Name;
			public Dictionary<string, string> Lines = new Dictionary<string, string>();
			public string this[string key] { get { string v; return Lines.TryGetValue(key, out v) ? v : ""; } }
		}

		public event SCNMICRStatusCallbackHandler SCNMICRStatusCallback;
		public event StatusChangedHandler StatusChanged;

		public static ErrorCode ESCNEnable(Storage storage)
		{
			s_storage = storage;
			return ErrorCode.Normal;
		}

		public MFDevice(OpenType openType, string portName)
		{
			m_portName = portName;
			m_feeder = Environment.GetEnvironmentVariable("MFDEVICE_FEEDER");
			m_open = m_feeder != null && Directory.Exists(m_feeder);
			LastError = m_open ? ErrorCode.Normal : ErrorCode.ErrOpen;
		}

		public ErrorCode LastError { get; private set; }

		/// <summary>The number that the next document fed will get.</summary>
		public int TransactionNumber { get; private set; } = 1;

		public ErrorCode ResetLastError()
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			LastError = ErrorCode.Normal;
			return ErrorCode.Normal;
		}

		public ErrorCode SCNMICRSetStatusBack()
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			m_statusBack = true;
			return ErrorCode.Normal;
		}

		public ErrorCode SCNMICRCancelStatusBack()
		{
			m_statusBack = false;
			return m_open ? ErrorCode.Normal : ErrorCode.ErrNotOpen;
		}

		public ErrorCode CloseMonPrinter()
		{
			m_cancel = true;
			m_statusBack = false;
			m_open = false;
			return ErrorCode.Normal;
		}

		/// <summary>MF_GET_..._DEFAULT fills param with the defaults, MF_SET_..._PARAM keeps a copy of it.</summary>
		public ErrorCode SCNMICRFunctionPostPrint(MFBase param, FunctionType function)
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			if (function.ToString().EndsWith("_DEFAULT"))
				param.SetDefault();
			else
				lock (m_params) m_params[param.GetType()] = param.Copy();
			return ErrorCode.Normal;
		}

		/// <summary>MF_EXEC starts a scan of the whole feeder on the device's own thread.</summary>
		public ErrorCode SCNMICRFunctionPostPrint(FunctionType function)
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			if (m_scan != null) return ErrorCode.ErrBusy;
			List<Document> stack = Feeder();
			if (stack.Count == 0) return ErrorCode.ErrNoPaper;
			m_cancel = false;
			m_scan = new Thread(() => Run(stack)) { IsBackground = true };
			m_scan.Start();
			return ErrorCode.Normal;
		}

		public ErrorCode SCNMICRCancelFunction(MfEjectType ejectType)
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			m_cancel = m_scan != null;
			return ErrorCode.Normal;
		}

		public ErrorCode GetMicrText(int transactionNumber, MFMicr micr)
		{
			Document doc;
			ErrorCode code = Find(transactionNumber, out doc);
			if (code != ErrorCode.Normal) return code;
			string text = doc[micr.MicrOcrSelect == MfMicrType.DEFAULT_OCR1 ? "OCR" : "MICR"];
			micr.MicrStr = text + "\0";
			micr.Ret = Unreadable(text) ? ErrorCode.ErrMicrRead : ErrorCode.Normal;
			return ErrorCode.Normal;
		}

		public ErrorCode SCNSelectScanFace(ScanSide side)
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			m_face = side;
			return ErrorCode.Normal;
		}

		public ErrorCode SCNSetImageFormat(Format format)
		{
			return m_open ? ErrorCode.Normal : ErrorCode.ErrNotOpen;
		}

		/// <summary>Hands out a new image of the selected side.</summary>
		public ErrorCode GetScanImage(int transactionNumber, MFScan scan)
		{
			Document doc;
			ErrorCode code = Find(transactionNumber, out doc);
			if (code == ErrorCode.Normal)
				scan.Image = LoadImage(doc.Name + (m_face == ScanSide.Front ? ".front.png" : ".back.png"));
			return code;
		}

		/// <summary>The barcode of the selected side.</summary>
		public ErrorCode GetBarcodeText(int transactionNumber, MFBarcode barcode)
		{
			Document doc;
			ErrorCode code = Find(transactionNumber, out doc);
			if (code == ErrorCode.Normal)
				barcode.BarcodeStr = doc[m_face == ScanSide.Front ? "BARCODE FRONT" : "BARCODE BACK"];
			return code;
		}

		/// <summary>Image quality tests from the mean brightness of the front image.</summary>
		public ErrorCode GetIqaResult(int transactionNumber, MFIqaResult result)
		{
			Document doc;
			ErrorCode code = Find(transactionNumber, out doc);
			if (code != ErrorCode.Normal) return code;
			double sum = 0;
			int count = 0;
			using (Bitmap image = (Bitmap)LoadImage(doc.Name + ".front.png"))
				for (int y = 0; y < image.Height; y += 4)
					for (int x = 0; x < image.Width; x += 4, count++)
						sum += image.GetPixel(x, y).GetBrightness();
			double mean = sum / count;
			result.TransactionNumber = transactionNumber;
			result.Failed = (mean > 0.95 ? IqaTest.TooLight : 0) | (mean < 0.25 ? IqaTest.TooDark : 0);
			return ErrorCode.Normal;
		}

		/// <summary>The status flags; NoPaper where the feeder is empty.</summary>
		public ErrorCode GetStatus(out ASB status)
		{
			status = m_status;
			if (!m_open) return ErrorCode.ErrNotOpen;
			if (Feeder().Count == 0) status |= ASB.NoPaper;
			return ErrorCode.Normal;
		}

		public ErrorCode StopBuzzer()
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			SetStatus(m_status & ~ASB.Buzzer);
			return ErrorCode.Normal;
		}

		/// <summary>The cleaning runs a cleaning sheet from the feeder.</summary>
		public ErrorCode Cleaning()
		{
			if (!m_open) return ErrorCode.ErrNotOpen;
			if (Feeder().Count == 0) return ErrorCode.ErrNoPaper;
			Console.WriteLine("cleaning");
			return ErrorCode.Normal;
		}

		void Run(List<Document> stack)
		{
			Thread.Sleep((int)Param<MFProcess>().StartWaitTime);
			int last = TransactionNumber - 1;
			foreach (Document doc in stack)
			{
				Thread.Sleep(FeedTime);
				if (m_cancel) break;
				int transactionNumber = last = TransactionNumber++;
				lock (m_read) m_read[transactionNumber] = doc;
				if (Unreadable(doc["MICR"])) SetStatus(m_status | ASB.Buzzer);
				Raise(SCNMICRStatusCallback, transactionNumber, MainStatus.DocBack, ErrorCode.Normal, m_portName);
				// A document cancelled during its callback is discharged unprinted.
				if (m_cancel) break;
				string endorsement = Param<MFPrint>()[EndorsementLine.Line1];
				if (endorsement != "") Console.WriteLine("print: " + transactionNumber + " " + endorsement);
			}
			m_scan = null;
			Raise(SCNMICRStatusCallback, last, MainStatus.DocStore, ErrorCode.Normal, m_portName);
		}

		void SetStatus(ASB status)
		{
			if (status == m_status) return;
			m_status = status;
			Raise(StatusChanged, status);
		}

		/// <summary>Callbacks come only while status back is set; a failing one is reported, as a driver would.</summary>
		void Raise(Delegate handler, params object[] args)
		{
			if (!m_statusBack || handler == null) return;
			try { handler.DynamicInvoke(args); }
			catch (Exception e) { Console.Error.WriteLine(e.InnerException ?? e); }
		}

		T Param<T>() where T : MFBase, new()
		{
			MFBase param;
			lock (m_params)
				if (m_params.TryGetValue(typeof(T), out param)) return (T)param;
			T fresh = new T();
			fresh.SetDefault();
			return fresh;
		}

		ErrorCode Find(int transactionNumber, out Document doc)
		{
			doc = null;
			if (!m_open) return ErrorCode.ErrNotOpen;
			lock (m_read) return m_read.TryGetValue(transactionNumber, out doc) ? ErrorCode.Normal : ErrorCode.ErrTransaction;
		}

		List<Document> Feeder()
		{
			List<Document> stack = new List<Document>();
			foreach (string path in Directory.GetFiles(m_feeder, "*.txt").OrderBy(p => p, StringComparer.Ordinal))
			{
				Document doc = new Document { Name = path.Substring(0, path.Length - 4) };
				foreach (string line in File.ReadAllLines(path))
				{
					int eq = line.IndexOf('=');
					if (eq > 0) doc.Lines[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
				}
				stack.Add(doc);
			}
			return stack;
		}

		static bool Unreadable(string line)
		{
			return line == "" || line.Contains("?");
		}

		/// <summary>A new image from the file, or a blank white one where the side has no file.</summary>
		static Image LoadImage(string path)
		{
			if (File.Exists(path))
				using (Image file = Image.FromFile(path))
					return new Bitmap(file);
			Bitmap blank = new Bitmap(640, 280);
			using (Graphics g = Graphics.FromImage(blank)) g.Clear(Color.White);
			return blank;
		}
	}
}
