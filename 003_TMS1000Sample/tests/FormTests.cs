// The Step7 jobs of the C# window; 004 runs them on its Step8 window too.
using System;
using System.IO;
using System.Linq;
using System.Collections.Generic;
using System.Windows.Forms;
using TMS1000Sample;
using Xunit;

public class FormTests
{
	/// <summary>
	/// Each document is KEY=VALUE pairs joined by '|'. Ui.Open turns them into the lines of one
	/// numbered feeder file per document, fed in that order.
	/// </summary>
	public const string Doc1 = "MICR=T1T 11U 01|OCR=01 1";
	public const string Doc2 = "MICR=T2T 22U 02|OCR=02 2";
	/// <summary>
	/// The '?' in its MICR makes the device report a read error and set the Buzzer flag.
	/// </summary>
	public const string Unreadable = "MICR=T3T 3?U 03|OCR=03 3";

	/// <summary>Answers the Configure dialog with the endorsement and Confirmation, by the button named.</summary>
	static void Configure(Form f, string endorsement, bool confirmation, string button)
	{
		Ui.Answer = d =>
		{
			Ui.Find(d, "textBoxEndorsement").Text = endorsement;
			((CheckBox)Ui.Find(d, "checkBoxConfirmation")).Checked = confirmation;
			Ui.Click(d, button);
		};
		Ui.Click(f, "buttonConfigure");
	}

	static DeviceStatusForm StatusForm()
	{
		return Application.OpenForms.OfType<DeviceStatusForm>().SingleOrDefault();
	}

	[Fact]
	public void ScanShowsMicrOcrAndImagesAndEnablesTheButtonsAgain()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm(), Doc1, Doc2))
		{
			string title = f.Text;
			Ui.Scan(f);
			// Two documents were fed, so the title counts 2. The rate after '@' depends on timing,
			// so it is matched as digits and dots.
			Assert.Matches("^" + title + @" Scan Complete\(2 @ [0-9.]+ DPM \)$", f.Text);
			// Only the second document's text remains, as each DocBack overwrites the boxes.
			Assert.Equal("T2T 22U 02", Ui.Find(f, "textBoxMICR").Text);
			Assert.Equal("02 2", Ui.Find(f, "textBoxOCR").Text);
			Assert.NotNull(((PictureBox)Ui.Find(f, "pictureBoxFront")).Image);
			Assert.NotNull(((PictureBox)Ui.Find(f, "pictureBoxBack")).Image);
			Assert.True(Ui.Find(f, "buttonScan").Enabled && Ui.Find(f, "buttonConfigure").Enabled && Ui.Find(f, "buttonCleaning").Enabled);
		}
	}

	[Fact]
	public void ConfigureOkPrintsTheEndorsementAndCancelKeepsIt()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm(), Doc1, Doc2))
		{
			Configure(f, "PAID", false, "buttonOK");
			// Cancel writes nothing, so PAID stays and VOID never reaches the device.
			Configure(f, "VOID", true, "buttonCancel");
			Ui.Scan(f);
			Assert.Equal("print: 1 PAID\nprint: 2 PAID\n", Ui.Printed.ToString().Replace("\r", ""));
		}
	}

	[Fact]
	public void ConfirmationShowsTheReadErrorOkGoesOnAndNoEndsTheScan()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm(), Doc1, Unreadable, Doc2, Doc1))
		{
			string title = f.Text;
			// With an empty endorsement, a document prints only if a confirmation answer sets one.
			Configure(f, "", true, "buttonOK");
			var errors = new List<bool>();
			// Trace: Doc1 shows no error and gets OK. Unreadable shows the error, has SEEN typed
			// in and gets OK. Doc2 gets NO, which cancels before it prints, so the second Doc1 is
			// never fed.
			Ui.Answer = d =>
			{
				errors.Add(Ui.Find(d, "labelError").Visible);
				if (errors.Count == 2) Ui.Find(d, "textBoxEndorsement").Text = "SEEN";
				Ui.Click(d, errors.Count == 3 ? "buttonNO" : "buttonOK");
			};
			Ui.Scan(f);
			Assert.Equal(new[] { false, true, false }, errors);
			Assert.Equal("print: 2 SEEN", Ui.Printed.ToString().Trim());
			// Three documents got transaction numbers before the cancel.
			Assert.StartsWith(title + " Scan Complete(3 @", f.Text);
		}
	}

	[Fact]
	public void DeviceStatusShowsTheStatusAndOpensAgainAfterClosing()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm()))
		{
			// No documents were given, so the feeder folder is empty and GetStatus adds NoPaper.
			Ui.Click(f, "buttonDeviceStatus");
			DeviceStatusForm first = StatusForm();
			Assert.Equal("NoPaper", Ui.Find(first, "labelStatus").Text);
			first.Close();
			Ui.Click(f, "buttonDeviceStatus");
			// A different instance shows that a fresh window opens once the first is closed.
			Assert.NotSame(first, StatusForm());
			StatusForm().Close();
		}
	}

	[Fact]
	public void StopBuzzerClearsTheBuzzerOfAnUnreadableDocument()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm(), Unreadable))
		{
			Ui.Click(f, "buttonDeviceStatus");
			Control status = Ui.Find(StatusForm(), "labelStatus");
			Ui.Scan(f);
			// Reading Unreadable sets the Buzzer flag, which arrives through the StatusChanged
			// event.
			Assert.Equal("Buzzer", status.Text);
			Ui.Click(f, "buttonStopBuzzer");
			// Until is needed because the cleared flag reaches the label through BeginInvoke, so
			// it appears only after the message loop runs.
			Ui.Until(() => status.Text == "None");
			StatusForm().Close();
		}
	}

	[Fact]
	public void CleaningRunsWithPaperAndShowsAnErrorWithout()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm(), Doc1))
		{
			Ui.Click(f, "buttonCleaning");
			Assert.Equal("cleaning", Ui.Printed.ToString().Trim());
			// Removing the only document empties the feeder. Cleaning then returns ErrNoPaper, and
			// CheckResponse shows a box titled with that code, which the timer closes.
			File.Delete(Path.Combine(Ui.Feeder, "1.txt"));
			Ui.Click(f, "buttonCleaning");
			Assert.Equal(new[] { "ErrNoPaper" }, Ui.Dialogs);
		}
	}

	[Fact]
	public void CancelEndsTheScanAfterTheCurrentDocument()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm(), Doc1, Doc2, Doc1))
		{
			string title = f.Text;
			Ui.Click(f, "buttonScan");
			// Waits until the first document's DocBack has reached the form, then cancels.
			Ui.Until(() => Ui.Find(f, "textBoxMICR").Text != "");
			Ui.Click(f, "btnCancel");
			Ui.Until(() => f.Text.Contains("Complete"));
			// The cancel flag is seen during the next feed wait, so only transaction 1 is counted.
			Assert.StartsWith(title + " Scan Complete(1 @", f.Text);
		}
	}

	[Fact]
	public void ExitClosesTheWindow()
	{
		var f = Ui.Open(() => new TMS1000SampleForm(), Doc1);
		Ui.Click(f, "buttonExit");
		// Exit disposes the form, which is why no using block is needed here.
		Assert.True(f.IsDisposed);
	}
}
