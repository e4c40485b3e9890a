// The Step8 jobs; 003's FormTests, linked in, run the Step7 jobs on this window.
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using TMS1000Sample;
using Xunit;

public class Step8Tests
{
	static IqaResultForm IqaForm()
	{
		return Application.OpenForms.OfType<IqaResultForm>().SingleOrDefault();
	}

	/// <summary>
	/// Writes an 8x8 one-colour front image for the named document; GetIqaResult averages the
	/// brightness of sampled pixels.
	/// </summary>
	static void Front(string name, Color color)
	{
		using (var image = new Bitmap(8, 8))
		{
			using (Graphics g = Graphics.FromImage(image)) g.Clear(color);
			image.Save(Path.Combine(Ui.Feeder, name + ".front.png"));
		}
	}

	[Fact]
	public void ScanShowsTheBarcodesOfTheLastDocument()
	{
		// The barcodes ride along as extra KEY=VALUE pairs, and only the second document's stay in
		// the boxes.
		using (var f = Ui.Open(() => new TMS1000SampleForm(), FormTests.Doc1 + "|BARCODE FRONT=F1|BARCODE BACK=B1", FormTests.Doc2 + "|BARCODE FRONT=F2|BARCODE BACK=B2"))
		{
			Ui.Scan(f);
			Assert.Equal("F2", Ui.Find(f, "textBoxBarcodeFront").Text);
			Assert.Equal("B2", Ui.Find(f, "textBoxBarcodeBack").Text);
		}
	}

	[Fact]
	public void IqaResultShowsEachDocumentInTurnAndOpensAgainAfterClosing()
	{
		using (var f = Ui.Open(() => new TMS1000SampleForm(), FormTests.Doc1, FormTests.Doc2))
		{
			// 20/255 is about 0.08, which is under 0.25, so TooDark fails. LightGray at 211/255 is
			// about 0.83, between 0.25 and 0.95, so it passes both tests.
			Front("1", Color.FromArgb(20, 20, 20));
			Front("2", Color.LightGray);
			Ui.Click(f, "buttonIqa");
			IqaResultForm first = IqaForm();
			var shown = new List<string>();
			// Collects each text the label takes, one per document.
			Ui.Find(first, "labelResult").TextChanged += (s, e) => shown.Add(((Control)s).Text.Replace("\r\n", ", "));
			Ui.Scan(f);
			Assert.Equal(new[] { "Transaction 1, TooLight: passed, TooDark: failed", "Transaction 2, TooLight: passed, TooDark: passed" }, shown);
			first.Close();
			// This second scan runs while no IQA window is open.
			Ui.Scan(f);
			Ui.Click(f, "buttonIqa");
			Assert.NotSame(first, IqaForm());
			IqaForm().Close();
		}
	}
}
