' Lets a user choose which about-box fields to override and then shows a frmAbout built from those
' choices. Each checkbox makes its text box editable only while it is checked. This state is set
' once at load and again on every change. On Help > About, the display flags and the trimmed text
' of checked fields are copied onto a new frmAbout, which is shown modally and then disposed.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

Imports AboutBase

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment, and Application.Run keeps the message loop
    ''' going until this form closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmMain())
    End Sub

    ''' <summary>
    ''' CheckedChanged fires only on a change, so the designer's initial checkbox states must be
    ''' applied here. Otherwise an unchecked field would stay editable until its box was toggled.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtTitleBar.ReadOnly = chkTitleBar.Checked <> True
        txtApplication.ReadOnly = chkApplication.Checked <> True
        txtVersion.ReadOnly = chkVersion.Checked <> True
        txtCopyright.ReadOnly = chkCopyright.Checked <> True
        txtCustom.ReadOnly = chkCustom.Checked <> True
        txtAdditional.ReadOnly = chkAdditional.Checked <> True

    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click

        Dim objAboutBox As New frmAbout()

        objAboutBox.ShowCustomInfo = chkCustomDisplay.Checked
        objAboutBox.ShowAdditionalInfo = chkAdditionalDisplay.Checked
        objAboutBox.ShowSystemInfoButton = chkSysInfo.Checked

        ' Fields whose box is unchecked are never assigned, so frmAbout keeps whatever value it
        ' already holds for them.
        If chkTitleBar.Checked = True Then
            objAboutBox.TitleBarText = txtTitleBar.Text.Trim
        End If
        ' The Else branch appends to the existing value rather than replacing it. For example, "X"
        ' becomes "X - AboutBox Visual Inheritance Test App".
        If chkApplication.Checked = True Then
            objAboutBox.ApplicationInfo = txtApplication.Text.Trim
        Else        ' add this so Custom AboutTest application shows up in Application Info
            objAboutBox.ApplicationInfo += " - AboutBox Visual Inheritance Test App"
        End If
        If chkVersion.Checked = True Then
            objAboutBox.VersionInfo = txtVersion.Text.Trim
        End If
        If chkCopyright.Checked = True Then
            objAboutBox.CopyrightInfo = txtCopyright.Text.Trim
        End If
        If chkCustom.Checked = True Then
            objAboutBox.CustomInfo = txtCustom.Text.Trim
        End If
        If chkAdditional.Checked = True Then
            objAboutBox.AdditionalInfo = txtAdditional.Text.Trim
        End If

        ' ShowDialog blocks until the box closes. A modal form is not disposed on close, hence the
        ' explicit Dispose.
        objAboutBox.ShowDialog(Me)
        objAboutBox.Dispose()

    End Sub

    ''' <summary>
    ''' Closing the form passed to Application.Run ends the message loop and the program.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' This handler and the five below repeat the load-time rule for one field each.
    ''' </summary>
    Private Sub chkTitleBar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTitleBar.CheckedChanged

        txtTitleBar.ReadOnly = chkTitleBar.Checked <> True

    End Sub

    Private Sub chkApplication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplication.CheckedChanged

        txtApplication.ReadOnly = chkApplication.Checked <> True

    End Sub

    Private Sub chkVersion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVersion.CheckedChanged

        txtVersion.ReadOnly = chkVersion.Checked <> True

    End Sub

    Private Sub chkCopyright_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCopyright.CheckedChanged

        txtCopyright.ReadOnly = chkCopyright.Checked <> True

    End Sub

    Private Sub chkCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustom.CheckedChanged

        txtCustom.ReadOnly = chkCustom.Checked <> True

    End Sub

    Private Sub chkAdditional_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdditional.CheckedChanged

        txtAdditional.ReadOnly = chkAdditional.Checked <> True

    End Sub

End Class
