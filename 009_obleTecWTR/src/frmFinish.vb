' A closing wizard panel. When Next is clicked it can open the folder path read by doGetProperty
' under the key downloaddirpath, and it copies the cbxAgain choice into again. Its link labels
' open a mail link, web pages or a modal comments form. Every handler logs a notification through
' raiseEvent_log before it acts.
Partial Public Class frmFinish
    Inherits frmWizardPanelV

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call makeControlsTransparent()
    End Sub

    Private Sub frmFinish_OnNextClicked() Handles Me.OnNextClicked
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmFinish_OnNextClicked", 0))
        If cbxOpen.Checked Then
            Dim strFolder As String = doGetProperty(7, "downloaddirpath").ToString
            ' Process.Start passes the path to the shell, which opens a directory in a folder
            ' window.
            Call Process.Start(strFolder)
        End If
        ' again copies cbxAgain whether or not the folder was opened, as the box stands when Next
        ' is clicked.
        again = cbxAgain.Checked
    End Sub


    Private Sub lnkEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEmail.LinkClicked
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Email link clicked.", 0))
        Call Process.Start("mailto:author@author-site.example")
    End Sub

    Private Sub lnkObleTec_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkObleTec.LinkClicked
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Website link clicked.", 0))
        Call Process.Start("http://www.author-site.example")
    End Sub

    Private Sub lnkComments_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkComments.LinkClicked
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Information link has been clicked.", 0))
        Dim x As New frmComments
        ' ShowDialog blocks until the comments form closes. A form shown modally is not disposed
        ' on close, so Dispose must follow.
        Call x.ShowDialog()
        Call x.Dispose()
    End Sub

    Private Sub lnkNoPatents_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkNoPatents.LinkClicked
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "NetTools", 0))
        Call Process.Start("http://www.author-site.example/nettools.htm")
    End Sub
End Class
