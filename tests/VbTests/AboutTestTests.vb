Imports AboutTest
Imports SplashTest

''' <summary>
''' Creates a real frmMain and sets its controls directly. WinForms needs the single STA thread that
''' Program.Main runs every test on.
''' </summary>
<TestFixture()> _
Public Class AboutTestTests

    ''' <summary>
    ''' Finds a control by its Name in the form's own Controls collection. A missing name gives
    ''' Nothing, and a control of another type makes CType throw.
    ''' </summary>
    Private Shared Function Box(ByVal form As Form, ByVal name As String) As CheckBox
        Return CType(form.Controls(name), CheckBox)
    End Function

    Private Shared Function Text(ByVal form As Form, ByVal name As String) As TextBox
        Return CType(form.Controls(name), TextBox)
    End Function

    <Test()> _
    Public Sub EachOverrideCheckBoxMakesItsTextBoxEditable()
        Using main As New frmMain()
            main.Show()
            ' Each name pairs a chk box with the txt box it unlocks. Toggling on and then off
            ' again catches a box that unlocks its text but never locks it again.
            For Each field As String In New String() {"TitleBar", "Application", "Version", "Copyright", "Custom", "Additional"}
                Assert.IsTrue(Text(main, "txt" & field).ReadOnly, field)
                Box(main, "chk" & field).Checked = True
                Assert.IsFalse(Text(main, "txt" & field).ReadOnly, field)
                Box(main, "chk" & field).Checked = False
                Assert.IsTrue(Text(main, "txt" & field).ReadOnly, field)
            Next
        End Using
    End Sub

    <Test()> _
    Public Sub HelpAboutShowsTheProgramsDetailsWithTheCheckedOverrides()
        Using main As New frmMain()
            main.Icon = System.Drawing.SystemIcons.Information
            main.Show()
            ' The padded title is expected back as "My Title" and the blank version as "". So a
            ' checked override is trimmed before the About box uses it.
            Box(main, "chkTitleBar").Checked = True
            Text(main, "txtTitleBar").Text = "  My Title  "
            Box(main, "chkVersion").Checked = True
            Text(main, "txtVersion").Text = "   "
            ' With these two boxes unchecked, ShowCustomInfo and ShowSystemInfoButton are expected
            ' to be False (values 4 and 6).
            Box(main, "chkCustomDisplay").Checked = False
            Box(main, "chkSysInfo").Checked = False

            Dim shown As frmAbout = Nothing
            Dim values As String() = Nothing
            ' values is read only after PerformClick returns, so the About box must be caught
            ' while the click is still running. This timer's Tick runs on this thread's message
            ' loop, copies the box's properties and closes it so the click can finish.
            Dim timer As New Timer()
            timer.Interval = 200
            AddHandler timer.Tick, Sub()
                                       For Each form As Form In Application.OpenForms
                                           If TypeOf form Is frmAbout AndAlso form.Visible Then
                                               timer.Stop()
                                               shown = CType(form, frmAbout)
                                               values = New String() {shown.TitleBarText, shown.ApplicationInfo, shown.VersionInfo, _
                                                   shown.CopyrightInfo, shown.ShowCustomInfo.ToString(), shown.ShowAdditionalInfo.ToString(), _
                                                   shown.ShowSystemInfoButton.ToString(), shown.AdditionalInfo}
                                               form.Close()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            ' Picks the Help, About item by position, so reordering the menus breaks this line.
            main.Menu.MenuItems(1).MenuItems(0).PerformClick()

            Assert.IsNotNull(values)
            Assert.AreEqual("My Title", values(0))
            ' The text begins with the entry assembly's AssemblyTitle from Program.vb, not the one
            ' in AboutTest's own AssemblyInfo.
            Assert.AreEqual("VbTests - AboutBox Visual Inheritance Test App", values(1))
            ' An override checked with blank text gives an empty field.
            Assert.AreEqual("", values(2))
            Assert.AreEqual("Copyright Test", values(3))
            Assert.AreEqual("False", values(4))
            Assert.AreEqual("True", values(5))
            Assert.AreEqual("False", values(6))
            ' The trademark attribute in Program.vb is shown with a "WARNING: " prefix as the
            ' additional text.
            Assert.AreEqual("WARNING: Test Trademark", values(7))
            Assert.AreSame(main.Icon, shown.Icon)
        End Using
    End Sub

    <Test()> _
    Public Sub FileExitClosesTheProgram()
        ' No Using here, because File, Exit is expected to dispose the form itself, which
        ' IsDisposed then checks.
        Dim main As New frmMain()
        main.Show()
        main.Menu.MenuItems(0).MenuItems(0).PerformClick()
        Assert.IsTrue(main.IsDisposed)
    End Sub

End Class
