' Starts the application: it registers the handler for unhandled UI-thread exceptions, stores the
' arguments, and loads the user INI file, creating it first if needed. It then reads the help flag
' and runs frmMain. gINIConfig and gStrArgs are set before frmMain is constructed, so the form can
' use them.
Option Strict On
Option Explicit On

Imports System.Threading

Module main

    <STAThread()> Public Sub main(ByVal iArgs() As String)
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf application_ThreadException
        gStrArgs = iArgs
        gINIConfig = INIFile.fromFile(assureUserINIFile())
        gBlnHelpSystem = gINIConfig.GetString("advanced", "helpsystem", "False") = "True"
        gFrmMain = New frmMain
        gFrmMain.HelpButton = gBlnHelpSystem
        Application.Run(gFrmMain)
    End Sub

    Private Sub application_ThreadException(ByVal sender As Object, _
        ByVal t As ThreadExceptionEventArgs)

        Dim objDialog As New frmUnhandledEx(t.Exception, True)
        Dim objResult As DialogResult = objDialog.ShowDialog()

        objDialog.Dispose()

        ' Cancel ends the application; any other result returns and lets the message loop keep
        ' running.
        If objResult = DialogResult.Cancel Then
            Application.Exit()
        End If

    End Sub

End Module
