// Test helpers of the C# parts (004 links this file): a feeder folder of the test's own, the
// message loop, controls found by name, and modal dialogs answered by a timer.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

static class Ui
{
	/// <summary>What the device printed on standard output.</summary>
	public static StringWriter Printed;
	/// <summary>The title of each modal dialog that opened.</summary>
	public static List<string> Dialogs;
	/// <summary>Answers each modal dialog; where it is null, the dialog is closed.</summary>
	public static Action<Form> Answer;
	public static string Feeder;
	static System.Windows.Forms.Timer s_timer;
	static HashSet<Form> s_seen;

	/// <summary>Makes a feeder of the documents ("KEY=VALUE|KEY=VALUE"; null: no device), then creates and shows the form.</summary>
	public static T Open<T>(Func<T> make, params string[] docs) where T : Form
	{
		Feeder = docs == null ? null : Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
		if (Feeder != null) Directory.CreateDirectory(Feeder);
		for (int i = 0; docs != null && i < docs.Length; i++)
			File.WriteAllText(Path.Combine(Feeder, (i + 1) + ".txt"), docs[i].Replace("|", "\n"));
		Environment.SetEnvironmentVariable("MFDEVICE_FEEDER", Feeder);
		Printed = new StringWriter();
		Console.SetOut(TextWriter.Synchronized(Printed));
		Dialogs = new List<string>();
		s_seen = new HashSet<Form>();
		Answer = null;
		if (s_timer != null) s_timer.Dispose();
		s_timer = new System.Windows.Forms.Timer { Interval = 50 };
		s_timer.Tick += delegate
		{
			foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
				if (f.Modal && s_seen.Add(f))
				{
					Dialogs.Add(f.Text);
					if (Answer == null) f.Close(); else Answer(f);
				}
		};
		s_timer.Start();
		T form = make();
		form.Show();
		return form;
	}

	/// <summary>Runs the message loop until cond holds.</summary>
	public static void Until(Func<bool> cond)
	{
		DateTime limit = DateTime.Now.AddSeconds(20);
		while (!cond())
		{
			if (DateTime.Now > limit) throw new TimeoutException();
			Application.DoEvents();
			Thread.Sleep(10);
		}
	}

	public static Control Find(Form form, string name)
	{
		return form.Controls.Find(name, true)[0];
	}

	public static void Click(Form form, string name)
	{
		((Button)Find(form, name)).PerformClick();
	}

	/// <summary>Clicks Scan and runs until the title says that the scan is complete.</summary>
	public static void Scan(Form form)
	{
		Click(form, "buttonScan");
		Until(() => form.Text.Contains("Complete"));
	}
}
