// Example caller of SplashTest's frmAbout: shows it as a splash screen with a status line for
// each step while the program "loads", then leaves splash mode and stays open as an About box.
using System;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using SplashTest;

[assembly: AssemblyTitle("Splash Example")]
[assembly: AssemblyDescription("Shows SplashTest's frmAbout as a splash screen.")]
[assembly: AssemblyCompany("AboutTest Samples")]
[assembly: AssemblyProduct("Splash Example")]
[assembly: AssemblyCopyright("Copyright © 2003")]
[assembly: AssemblyTrademark("This sample is provided as is.")]
[assembly: AssemblyVersion("1.0.0.0")]

static class Program
{
	[STAThread]
	static void Main()
	{
		var splash = new frmAbout();
		splash.SplashScreen = true;
		splash.Show();
		foreach (string status in new[] { "Reading settings...", "Loading data...", "Ready." })
		{
			splash.StatusInfo = status;
			// Mono paints a new window and its labels only from the message loop.
			Application.DoEvents();
			Console.WriteLine(status);
			Thread.Sleep(1500);
		}
		splash.SplashScreen = false;
		Application.Run(splash);
	}
}
