' Holds the application-wide state and the helper routines shared by the startup code and forms.
' The main form, argument array, INI configuration and help flag are set once at startup and then
' read from here. The statistics routines read and write the usagestatistics section of
' gINIConfig, and each one except clearstats first checks the advanced keepstats setting.
' getWindowsPlatform maps the running OS version onto the platformWindows enum.
Option Strict On
Option Explicit On

Imports System.IO

Module globals

    Public gFrmMain As frmMain

    Public gWPrPlayer As New wavPlayer

    ''' <summary>
    ''' Assigned in main before frmMain is created; the statistics routines dereference it without a
    ''' null check.
    ''' </summary>
    Public gINIConfig As INIFile

    Public gStrArgs() As String

    Public gBlnHelpSystem As Boolean

    ' Scan for command line arguments
    Public Sub processArgs()
        Dim intCounter As Integer

        For intCounter = 0 To gStrArgs.Length - 1
            Try
                ' An argument that is not a valid absolute URI throws here, and the empty Catch
                ' skips it and goes on to the next argument.
                Dim objURI As New Uri(gStrArgs(intCounter))

                Select Case objURI.Scheme
                    Case "webmirror"
                        ' Keeps the text after the first colon, so an argument of the form
                        ' webmirror:<uri> becomes <uri>. That text must itself parse as a Uri, or
                        ' the Catch skips it.
                        Dim objConvertedURI As New Uri(objURI.ToString.Substring(objURI.ToString.IndexOf(":") + 1, objURI.ToString.Length - objURI.ToString.IndexOf(":") - 1))
                        gFrmMain.startWithURI(objConvertedURI)
                        ' Only the first usable webmirror argument is acted on.
                        Exit For
                End Select
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns the path of the per-user INI file. The first time it runs, it creates that file from
    ''' the embedded default resource, and later runs leave an existing file untouched.
    ''' </summary>
    Public Function assureUserINIFile() As String
        Dim strINIFile As String

        strINIFile = IOUtility.userSystemPath() & "WEBMIRROR.ini"

        If Not File.Exists(strINIFile) Then
            Dim bufINI() As Byte = IOUtility.getBufferFromResource("obleTec.WTR.WTR.ini")
            IOUtility.byteArrayToFile(bufINI, strINIFile, False)
        End If

        Return strINIFile
    End Function

    Public Sub clearstats()
        Dim intCounter As Integer
        ' Values are cleared by writing an empty string rather than removing the keys, and
        ' clearstats runs whether or not keepstats is enabled.
        Dim objValues() As String = gINIConfig.enumerateValues("usagestatistics")

        For intCounter = 0 To objValues.Length - 1
            Dim strName As String = INIFile.getNameFromString(objValues(intCounter))
            gINIConfig.WriteString("usagestatistics", strName, String.Empty)
        Next
    End Sub

    Public Sub setStateIfEmpty(ByVal iName As String, ByVal iValue As String)
        Dim strNewValue As String

        ' Statistics are recorded unless keepstats holds something other than exactly "True"; a
        ' missing key defaults to "True".
        If gINIConfig.GetString("advanced", "keepstats", "True") <> "True" Then Exit Sub

        strNewValue = gINIConfig.GetString("usagestatistics", iName, String.Empty)

        ' Covers GetString returning Nothing as well as an empty string. A non-empty value is
        ' written back unchanged, so the first recorded value is kept.
        If strNewValue Is Nothing Then
            strNewValue = iValue
        ElseIf strNewValue = String.Empty Then
            strNewValue = iValue
        End If

        gINIConfig.WriteString("usagestatistics", iName, strNewValue)
    End Sub

    Public Sub incrementStat(ByVal iName As String, ByVal iValue As Integer)
        Dim intNewValue As Integer

        If gINIConfig.GetString("advanced", "keepstats", "True") <> "True" Then Exit Sub

        ' A missing key counts as 0, so the first call stores iValue itself.
        intNewValue = gINIConfig.GetInteger("usagestatistics", iName, 0) + iValue

        gINIConfig.WriteInteger("usagestatistics", iName, intNewValue)
    End Sub

    Public Sub replaceStatIfLower(ByVal iName As String, ByVal iValue As Integer)
        Dim intNewValue As Integer

        If gINIConfig.GetString("advanced", "keepstats", "True") <> "True" Then Exit Sub

        ' -1 marks a missing key. Example: with no stored value, passing 30 stores 30, a later 45
        ' leaves 30, and a later 20 replaces it; a stored -1 is also treated as missing.
        intNewValue = gINIConfig.GetInteger("usagestatistics", iName, -1)

        If intNewValue = -1 Or intNewValue > iValue Then
            gINIConfig.WriteInteger("usagestatistics", iName, iValue)
        End If
    End Sub

    Public Sub replaceStatIfHigher(ByVal iName As String, ByVal iValue As Integer)
        Dim intNewValue As Integer

        If gINIConfig.GetString("advanced", "keepstats", "True") <> "True" Then Exit Sub

        ' A missing key counts as 0, so a value of zero or less is never written when no entry
        ' exists yet.
        intNewValue = gINIConfig.GetInteger("usagestatistics", iName, 0)

        If intNewValue < iValue Then
            gINIConfig.WriteInteger("usagestatistics", iName, iValue)
        End If
    End Sub

    Public Enum platformWindows
        platformWindows95
        platformWindows98
        platformWindows98SE
        platformWindowsME
        platformWindowsNT3_51
        platformWindowsNT4_0
        platformWindows2000
        platformWindowsXP
        platformWindowsServer2003
        platformWindowsUnknown
    End Enum

    Public Function getWindowsPlatform() As platformWindows
        Dim ObjOS As OperatingSystem = Environment.OSVersion()

        With ObjOS
            Select Case .Platform
                Case PlatformID.Win32Windows
                    ' Win95, Win98, WinME
                    Select Case .Version.Minor
                        Case 0
                            Return platformWindows.platformWindows95
                        Case 10
                            ' Windows 98 and 98 SE both report minor version 10; the second edition's build is 2222.
                            If .Version.Build = 2222 Then
                                Return platformWindows.platformWindows98SE
                            Else
                                Return platformWindows.platformWindows98
                            End If
                        Case 90
                            Return platformWindows.platformWindowsME
                        Case Else
                            Return platformWindows.platformWindowsUnknown
                    End Select

                Case PlatformID.Win32NT
                    ' NT3.51, NT4.0, Win2K, WinXP, Win2003
                    Select Case .Version.Major
                        Case 3
                            Return platformWindows.platformWindowsNT3_51
                        Case 4
                            Return platformWindows.platformWindowsNT4_0
                        Case 5
                            If .Version.Minor = 0 Then
                                Return platformWindows.platformWindows2000
                            ElseIf .Version.Minor = 1 Then
                                Return platformWindows.platformWindowsXP
                            ElseIf .Version.Minor = 2 Then
                                Return platformWindows.platformWindowsServer2003
                            Else
                                Return platformWindows.platformWindowsUnknown
                            End If
                        Case Else
                            Return platformWindows.platformWindowsUnknown
                    End Select
                Case Else
                    Return platformWindows.platformWindowsUnknown
            End Select
        End With
    End Function

End Module
