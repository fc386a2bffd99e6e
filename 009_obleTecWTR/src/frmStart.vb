Imports System.Windows.Forms
Imports System.Drawing

Public Class frmStart

    Public Sub New()
        InitializeComponent()
        ' Called only after InitializeComponent, because the controls it works on must already
        ' exist.
        makeControlsTransparent()
    End Sub

#Region " Form Helpers "

    Private Sub frmStart_OnPanelSelected() Handles Me.OnPanelSelected
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmStart_OnPanelSelected", 0))
        ' Back is disabled and Next enabled on every selection, so from this panel the user can
        ' only move forward.
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.back)
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)
    End Sub

#End Region

    Private Sub frmStart_OnPanelSetup() Handles Me.OnPanelSetup
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmStart_OnPanelSetup", 0))
        lblVersion.Text = Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        ' The link appears only when the stored keepstats value equals "True"; a missing key falls
        ' back to "True", so it shows by default.
        lnkUseStats.Visible = (gINIConfig.GetString("advanced", "keepstats", "True") = "True")
    End Sub

    Private Sub lnkUseStats_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUseStats.LinkClicked
        Dim frmSt As New frmStats
        ' ShowDialog blocks until the stats form closes, and the form is disposed right after.
        frmSt.ShowDialog()
        frmSt.Dispose()
    End Sub
End Class
