' Runs the tests of the Visual Basic parts on this thread (WinForms needs one) and prints the counts.
Imports System.Reflection
Imports NUnit.Framework.Api
Imports NUnit.Framework.Interfaces
Imports NUnit.Framework.Internal

' The About box reads these from the entry assembly.
<Assembly: AssemblyTitle("VbTests")>
<Assembly: AssemblyDescription("Tests of the Visual Basic parts.")>
<Assembly: AssemblyCompany("Test Company")>
<Assembly: AssemblyProduct("Test Product")>
<Assembly: AssemblyCopyright("Copyright Test")>
<Assembly: AssemblyTrademark("Test Trademark")>
<Assembly: AssemblyVersion("1.2.3.4")>

''' <summary>
''' The class is its own ITestListener with empty callbacks; all output comes from walking the
''' result tree once Run returns.
''' </summary>
Public Class Program
    Implements ITestListener

    <STAThread()> _
    Public Shared Sub Main()
        ' Zero workers make NUnit run every test on this calling STA thread instead of a worker
        ' pool.
        Dim runner As New NUnitTestAssemblyRunner(New DefaultTestAssemblyBuilder())
        Dim settings As New Dictionary(Of String, Object)
        settings("NumberOfTestWorkers") = 0
        runner.Load(GetType(Program).Assembly, settings)
        ' TestFilter.Empty selects every test in this assembly.
        Dim result As ITestResult = runner.Run(New Program(), TestFilter.Empty)
        Report(result)
        ' The process exits with code 0 only when nothing failed and at least one test passed, so
        ' a run that finds no tests also fails.
        Console.WriteLine("VbTests: {0} passed, {1} failed", result.PassCount, result.FailCount)
        ' The message queue's connection thread would keep the process running.
        Environment.Exit(If(result.FailCount = 0 AndAlso result.PassCount > 0, 0, 1))
    End Sub

    ''' <summary>
    ''' Recurses depth first and prints only leaves, so each test gets one line while its fixture
    ''' and assembly print none.
    ''' </summary>
    Private Shared Sub Report(ByVal result As ITestResult)
        For Each child As ITestResult In result.Children
            Report(child)
        Next
        If Not result.HasChildren Then
            Console.WriteLine("{0}: {1} {2}", result.ResultState.Status, result.FullName, result.Message)
        End If
    End Sub

    Public Sub TestStarted(ByVal test As ITest) Implements ITestListener.TestStarted
    End Sub
    Public Sub TestFinished(ByVal result As ITestResult) Implements ITestListener.TestFinished
    End Sub
    Public Sub TestOutput(ByVal output As TestOutput) Implements ITestListener.TestOutput
    End Sub
    Public Sub SendMessage(ByVal message As TestMessage) Implements ITestListener.SendMessage
    End Sub

End Class
