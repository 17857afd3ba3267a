/*
 * Tests AboutBox and frmAbout through their public properties, and reach their private buttons and
 * labels by reflection. Modal calls are handled by WhenOpen, whose timer acts on the form once it
 * is shown and then closes it so that ShowDialog or MessageBox returns. The system-info tests need
 * the HKLM MSINFO registry key absent, apart from the one test that creates it and deletes it
 * afterwards.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AboutBase;
using Microsoft.Win32;
using NUnit.Framework;
using SplashTest;

[TestFixture]
public class AboutBoxTests
{
	const string MsInfoKey = "SOFTWARE\\Microsoft\\Shared Tools\\MSINFO";

	/// <summary>
	/// Walks up the base types because GetField with NonPublic does not return private fields
	/// declared in a base class. A name that no type declares runs past object to a null type and
	/// throws NullReferenceException.
	/// </summary>
	static T Field<T>(object form, string name)
	{
		var type = form.GetType();
		while (type.GetField(name, BindingFlags.NonPublic | BindingFlags.Instance) == null)
			type = type.BaseType;
		return (T)type.GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
	}

	// Runs check on the last opened form of type T while the caller's modal call is running.
	static void WhenOpen<T>(Action<T> check) where T : Form
	{
		// A WinForms timer ticks only while a message loop is running, as it is inside ShowDialog
		// or MessageBox.Show, so it must be started before the modal call. Forms not yet visible
		// are skipped until a later tick, every 200 ms.
		var timer = new System.Windows.Forms.Timer { Interval = 200 };
		timer.Tick += delegate
		{
			var form = Application.OpenForms.OfType<T>().LastOrDefault();
			if (form == null || !form.Visible)
				return;
			timer.Stop();
			try { check(form); } finally { form.Close(); }
		};
		timer.Start();
	}

	[Test]
	public void NewBoxHoldsTheEntryAssemblysDetails()
	{
		using (var box = new AboutBox())
		{
			Assert.AreEqual("About Test Product", box.TitleBarText);
			Assert.AreEqual("CsTests", box.ApplicationInfo);
			Assert.AreEqual("Version 1.2.3.4", box.VersionInfo);
			Assert.AreEqual("Copyright Test", box.CopyrightInfo);
			Assert.AreEqual("This application was developed by Test Company.\r\nTests of the C# parts.", box.CustomInfo);
			Assert.AreEqual("WARNING: Test Trademark", box.AdditionalInfo);
		}
	}

	[Test]
	public void OkClosesTheBoxWhichTakesItsOwnersIcon()
	{
		using (var owner = new Form { Icon = SystemIcons.Question })
		using (var box = new AboutBox())
		{
			owner.Show();
			bool closedByOk = false;
			// The flag records whether the click alone hid the box, before WhenOpen's own Close
			// runs.
			WhenOpen<AboutBox>(b => { Field<Button>(b, "_btnOK").PerformClick(); closedByOk = !b.Visible; });
			box.ShowDialog(owner);
			Assert.IsTrue(closedByOk);
			Assert.AreSame(owner.Icon, box.Icon);
		}
	}

	[Test]
	public void SystemInfoStartsTheProgramTheRegistryNames()
	{
		string script = Path.Combine(Path.GetTempPath(), "msinfo-test.sh");
		string started = script + ".started";
		// Removing the marker first keeps a file from an earlier run from passing this test.
		File.Delete(started);
		File.WriteAllText(script, "#!/bin/sh\ntouch " + started + "\n");
		System.Diagnostics.Process.Start("chmod", "+x " + script).WaitForExit();
		using (var key = Registry.LocalMachine.CreateSubKey(MsInfoKey))
			key.SetValue("PATH", script);
		try
		{
			using (var box = new AboutBox())
				box.ShowSysInfo();
			// Waits at most 50 × 100 ms = 5 seconds for the started script to create the marker.
			for (int i = 0; i < 50 && !File.Exists(started); i++)
				Thread.Sleep(100);
			Assert.IsTrue(File.Exists(started));
		}
		finally
		{
			Registry.LocalMachine.DeleteSubKeyTree(MsInfoKey);
		}
	}

	[Test]
	public void SystemInfoWithoutARegistryEntrySaysItIsUnavailable()
	{
		Assert.IsNull(Registry.LocalMachine.OpenSubKey(MsInfoKey));
		string shown = null;
		// The last visible open form here is the message box raised by the click, not the
		// AboutBox, whose title is expected as the message box caption.
		WhenOpen<Form>(f => shown = f.GetType().Name + ": " + f.Text);
		using (var box = new AboutBox())
		{
			box.Show();
			Field<Button>(box, "_btnSysInfo").PerformClick();
		}
		StringAssert.Contains("MessageBox", shown);
		StringAssert.EndsWith(": AboutBox", shown);
	}

	[Test]
	public void SplashModeHidesTheButtonsAndShowsEachStatus()
	{
		using (var about = new frmAbout())
		{
			about.Show();
			about.SplashScreen = true;
			Assert.IsFalse(Field<Button>(about, "_btnOK").Visible);
			Assert.IsFalse(Field<Button>(about, "_btnSysInfo").Visible);
			Assert.IsFalse(about.ControlBox);
			var status = Field<Label>(about, "_lblStatusInfo");
			Assert.IsTrue(status.Visible);
			about.StatusInfo = "  Loading data...  ";
			Assert.AreEqual("Loading data...", status.Text);

			about.SplashScreen = false;
			Assert.IsTrue(Field<Button>(about, "_btnOK").Visible);
			Assert.IsFalse(Field<Button>(about, "_btnSysInfo").Visible);
			Assert.IsFalse(status.Visible);
			Assert.IsTrue(about.ControlBox);
		}
	}
}
