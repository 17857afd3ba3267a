// Runs the tests of the C# parts on this thread (WinForms needs one) and prints the counts.
using System;
using System.Collections.Generic;
using System.Reflection;
using NUnit.Framework.Api;
using NUnit.Framework.Interfaces;
using NUnit.Framework.Internal;

// The About box reads these from the entry assembly.
[assembly: AssemblyTitle("CsTests")]
[assembly: AssemblyDescription("Tests of the C# parts.")]
[assembly: AssemblyCompany("Test Company")]
[assembly: AssemblyProduct("Test Product")]
[assembly: AssemblyCopyright("Copyright Test")]
[assembly: AssemblyTrademark("Test Trademark")]
[assembly: AssemblyVersion("1.2.3.4")]

class Program : ITestListener
{
	static void Report(ITestResult result)
	{
		foreach (var child in result.Children)
			Report(child);
		if (!result.HasChildren)
			Console.WriteLine("{0}: {1} {2}", result.ResultState.Status, result.FullName, result.Message);
	}

	static void Main()
	{
		var runner = new NUnitTestAssemblyRunner(new DefaultTestAssemblyBuilder());
		runner.Load(typeof(Program).Assembly, new Dictionary<string, object> { { "NumberOfTestWorkers", 0 } });
		ITestResult result = runner.Run(new Program(), TestFilter.Empty);
		Report(result);
		Console.WriteLine("CsTests: {0} passed, {1} failed", result.PassCount, result.FailCount);
		// The message queue's connection thread would keep the process running.
		Environment.Exit(result.FailCount == 0 && result.PassCount > 0 ? 0 : 1);
	}

	public void TestFinished(ITestResult result) { }
	public void TestStarted(ITest test) { }
	public void TestOutput(TestOutput output) { }
	public void SendMessage(TestMessage message) { }
}
