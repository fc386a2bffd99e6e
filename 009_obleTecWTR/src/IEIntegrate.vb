' Registers the application with Internet Explorer through the Windows registry, and can undo or
' check that registration. Each public entry runs a button step and then a protocol step, stopping
' at the first step that fails. The button step writes a toolbar and menu entry under the
' machine-wide Extensions key named by the assembly GUID. The protocol step registers a
' "webmirror" URL scheme whose open command starts the executable with the URL. Every private step
' catches all exceptions and returns False, and the verify steps compare each stored value with
' what the create steps would write now.
Option Explicit On
Option Strict On

Imports Microsoft.Win32

Public Class IEIntegrate

    Private Const IE_CLSID As String = "{1FBA04EE-3024-11d2-8F1F-0000F87ABD16}"
    Private Const IE_BUTTONTEXT As String = "Send this URL to WebMirror"
    Private Const IE_DEFVIS As String = "Yes"
    Private Const IE_ICON As String = "\WebMirror.exe,32512"
    Private Const IE_MENUTEXT As String = "WebMirror"
    Private Const IE_MENUSTATBAR As String = "Send this URL to WebMirror"
    Private Const IE_SCRIPT As String = "\webmirror.ie.html"

    Private Shared Function createIEButton() As Boolean
        Try
            Dim oKEY As RegistryKey
            ' Guid.ToString gives the bare hyphenated form, so the braces are added here. The
            ' remove and verify steps build the same key path, and all three must stay identical.
            oKEY = Registry.LocalMachine.CreateSubKey("Software\Microsoft\Internet Explorer\Extensions\{" & IOUtility.applicationGUID().ToString & "}")
            With oKEY
                .SetValue("CLSID", IE_CLSID)
                .SetValue("ButtonText", IE_BUTTONTEXT)
                .SetValue("Default Visible", IE_DEFVIS)
                ' HotIcon and Icon get the same value: the executable's folder joined to the
                ' resource reference in IE_ICON.
                .SetValue("HotIcon", IOUtility.applicationPath() & IE_ICON)
                .SetValue("Icon", IOUtility.applicationPath() & IE_ICON)
                .SetValue("MenuText", IE_MENUTEXT)
                .SetValue("MenuStatusBar", IE_MENUSTATBAR)
                .SetValue("Script", IOUtility.applicationPath() & IE_SCRIPT)
            End With
            oKEY = Nothing
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Shared Function removeIEButton() As Boolean
        Try
            Registry.LocalMachine.DeleteSubKey("Software\Microsoft\Internet Explorer\Extensions\{" & IOUtility.applicationGUID().ToString & "}")
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Shared Function verifyCreateIEButton() As Boolean
        Try
            Dim oKEY As RegistryKey
            ' OpenSubKey returns Nothing for a missing key. The first GetValue then throws inside
            ' the Try, so an absent registration reports False.
            oKEY = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer\Extensions\{" & IOUtility.applicationGUID().ToString & "}")
            With oKEY
                If Not .GetValue("CLSID", "").ToString = IE_CLSID Then Return False
                If Not .GetValue("ButtonText", "").ToString = IE_BUTTONTEXT Then Return False
                If Not .GetValue("Default Visible", "").ToString = IE_DEFVIS Then Return False
                If Not .GetValue("HotIcon", "").ToString = IOUtility.applicationPath() & IE_ICON Then Return False
                If Not .GetValue("Icon", "").ToString = IOUtility.applicationPath() & IE_ICON Then Return False
                If Not .GetValue("MenuText", "").ToString = IE_MENUTEXT Then Return False
                If Not .GetValue("MenuStatusBar", "").ToString = IE_MENUSTATBAR Then Return False
                If Not .GetValue("Script", "").ToString = IOUtility.applicationPath() & IE_SCRIPT Then Return False
            End With
            oKEY = Nothing
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Shared Function createProtocol() As Boolean
        Dim oSubKEY As RegistryKey
        Try
            oSubKEY = Registry.ClassesRoot.CreateSubKey("webmirror")
            ' The empty "URL Protocol" value is what marks this key as a URL scheme.
            oSubKEY.SetValue("URL Protocol", "")
            oSubKEY = Registry.ClassesRoot.CreateSubKey("webmirror\DefaultIcon")
            oSubKEY.SetValue("", IOUtility.applicationPath() & "\webmirror.exe")
            oSubKEY = Registry.ClassesRoot.CreateSubKey("webmirror\Shell\Open\Command")
            ' The program's path and %1 are quoted, so each stays whole when it holds spaces.
            oSubKEY.SetValue("", """" & IOUtility.applicationPath() & "\webmirror.exe"" ""%1""")
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Shared Function removeProtocol() As Boolean
        Try
            With Registry.ClassesRoot
                ' DeleteSubKey refuses a key that still has subkeys, so the tree is removed from
                ' the deepest key up. Reordering these lines would make the first failing delete
                ' throw and leave the remaining keys in place.
                .DeleteSubKey("webmirror\Shell\Open\Command")
                .DeleteSubKey("webmirror\Shell\Open")
                .DeleteSubKey("webmirror\Shell")
                .DeleteSubKey("webmirror\DefaultIcon")
                .DeleteSubKey("webmirror")
            End With
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Shared Function verifyCreateProtocol() As Boolean
        Dim oKEY As RegistryKey
        Try
            oKEY = Registry.ClassesRoot.OpenSubKey("webmirror")
            ' The default "NA" makes a missing value fail the check, since only an existing empty
            ' value equals "".
            If Not oKEY.GetValue("URL Protocol", "NA").ToString = "" Then Return False
            oKEY = Registry.ClassesRoot.OpenSubKey("webmirror\DefaultIcon")
            If Not oKEY.GetValue("", "").ToString = IOUtility.applicationPath() & "\webmirror.exe" Then Return False
            oKEY = Registry.ClassesRoot.OpenSubKey("webmirror\Shell\Open\Command")
            If Not oKEY.GetValue("", "").ToString = """" & IOUtility.applicationPath() & "\webmirror.exe"" ""%1""" Then Return False
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Shared Function integrateWithIE() As Boolean
        If Not createIEButton() Then Return False
        ' The protocol is registered only after the button succeeds, and a failed protocol step
        ' leaves the button in place.
        Return createProtocol()
    End Function

    Public Shared Function isIntegratedWithIE() As Boolean
        If Not verifyCreateIEButton() Then Return False
        Return verifyCreateProtocol()
    End Function

    Public Shared Function removeIntegrateWithIE() As Boolean
        ' Removing the button throws when its key is absent, and the protocol then stays
        ' registered.
        If Not removeIEButton() Then Return False
        Return removeProtocol()
    End Function

End Class
