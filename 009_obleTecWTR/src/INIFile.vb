Option Explicit On
Option Strict On

''' <summary>
''' Wraps a settings file through the Windows profile-string API. Instances come only from
''' fromFile, which sets the path.
''' </summary>
Public Class INIFile

    ' Exposes the INI file API
    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileStringA", CharSet:=Runtime.InteropServices.CharSet.Ansi)> _
    Private Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As IntPtr, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function
    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
    Private Declare Ansi Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Int32, ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' This is the same WritePrivateProfileStringA entry point, declared with integer arguments
    ''' so that null section, key and value can be passed; that call writes the cached file to
    ''' disk.
    ''' </summary>
    Private Declare Ansi Function FlushPrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As Int32, ByVal lpKeyName As Int32, ByVal lpString As Int32, ByVal lpFileName As String) As Int32
    Private cStrFileName As String

    ' Retrieves the filename from the INI file
    Public ReadOnly Property fileName() As String
        Get
            Return cStrFileName
        End Get
    End Property

    Private Sub doFlush()

        FlushPrivateProfileString(0, 0, 0, cStrFileName)

    End Sub

    Public Function enumerateSections() As String()

        Dim oBuffer As Byte()
        Dim oString As String
        Dim oArrayList As ArrayList
        Dim iPos As Integer
        Dim oLines() As String
        Dim oLine As String
        Dim oSection As String

        ' Read the file contents into a buffer
        oBuffer = IOUtility.fileToByteArray(fileName)

        ' Convert the buffer into a string: UTF-16 when it starts with its byte order mark, as
        ' the shipped file does, else ANSI, as the profile API writes a new file
        oString = New IO.StreamReader(New IO.MemoryStream(oBuffer), System.Text.Encoding.Default, True).ReadToEnd()

        ' Split the string into lines
        oLines = Split(oString, vbCrLf)

        ' Iterate through the lines and extract the sections
        oArrayList = New ArrayList
        For iPos = 0 To oLines.Length - 1
            oLine = oLines(iPos)
            ' A header is a line starting with "[". The name is the text between "[" and the
            ' first "]", so "[main] ; x" yields "main". A "[" line without "]" is not a
            ' header.
            If oLine.StartsWith("[") And (Not oLine.IndexOf("]") = -1) Then
                oSection = oLine.Substring(1, oLine.IndexOf("]") - 1)
                oArrayList.Add(oSection)
            End If
        Next

        ' Return the array
        Return DirectCast(oArrayList.ToArray(GetType(String)), String())

    End Function

    Public Function enumerateValues(ByVal iSection As String) As String()

        Dim oBuffer As Byte()
        Dim oString As String
        Dim oArrayList As ArrayList
        Dim iPos As Integer
        Dim oLines() As String
        Dim oLine As String
        Dim oSection As String

        ' Read the file contents into a buffer
        oBuffer = IOUtility.fileToByteArray(fileName)

        ' Convert the buffer into a string: UTF-16 when it starts with its byte order mark, as
        ' the shipped file does, else ANSI, as the profile API writes a new file
        oString = New IO.StreamReader(New IO.MemoryStream(oBuffer), System.Text.Encoding.Default, True).ReadToEnd()

        ' Split the string into lines
        oLines = Split(oString, vbCrLf)

        ' Iterate through the lines and extract the values
        oArrayList = New ArrayList
        For iPos = 0 To oLines.Length - 1
            oLine = oLines(iPos)
            If oLine.StartsWith("[") And (Not oLine.IndexOf("]") = -1) Then
                oSection = oLine.Substring(1, oLine.IndexOf("]") - 1)
                If oSection = iSection Then
                    ' Lines after the matching header are collected until the next header.
                    ' Exit For ends the whole scan, so only the first section with that name
                    ' is read.
                    iPos = iPos + 1
                    Do While iPos <= oLines.Length - 1
                        oLine = oLines(iPos)
                        If oLine.StartsWith("[") And (Not oLine.IndexOf("]") = -1) Then
                            ' This is a new section, bail out
                            Exit For
                        Else
                            ' Empty lines and lines starting with ";" are skipped. Entries
                            ' come back as whole "name=value" lines, cut at the first ";" and
                            ' right-trimmed: "depth=3 ; max" gives "depth=3".
                            If oLine.Length > 0 And Not oLine.StartsWith(";") Then
                                ' Non-null, not comment line. Is this a value or not
                                If oLine.IndexOf(";") <> -1 Then
                                    ' There is a comment in the line, remove it
                                    oLine = oLine.Substring(0, oLine.IndexOf(";"))
                                    oLine = RTrim(oLine)
                                    oArrayList.Add(oLine)
                                Else
                                    oArrayList.Add(oLine)
                                End If
                            End If
                        End If
                        iPos = iPos + 1
                    Loop
                End If
            End If
        Next

        ' Return the array
        Return DirectCast(oArrayList.ToArray(GetType(String)), String())

    End Function

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String

        Dim Cnt As Integer
        Dim Hol As IntPtr
        ' The buffer is 256 bytes, so at most 255 characters come back and longer values are
        ' cut.
        Dim Str As String = New String(Chr(0), 256)
        'Find out the length of the string
        Hol = Runtime.InteropServices.Marshal.StringToHGlobalAnsi(Str)
        Cnt = GetPrivateProfileString(Section, Key, [Default], Hol, 256, cStrFileName)
        ' A zero count gives String.Empty. This includes a missing key whose Default is empty.
        If Cnt > 0 Then Str = Runtime.InteropServices.Marshal.PtrToStringAnsi(Hol, Cnt) Else Str = String.Empty
        Runtime.InteropServices.Marshal.FreeHGlobal(Hol)
        Return Str

    End Function

    Public Function GetInteger(ByVal Section As String, ByVal Key As String, ByVal [Default] As Integer) As Integer

        Return GetPrivateProfileInt(Section, Key, [Default], cStrFileName)

    End Function

    Public Function GetBoolean(ByVal Section As String, ByVal Key As String, ByVal [Default] As Boolean) As Boolean

        ' Only a stored 1 reads as True. Any other number, or text such as "True", reads as
        ' False.
        Return (GetPrivateProfileInt(Section, Key, If([Default], 1, 0), cStrFileName) = 1)

    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)

        WritePrivateProfileString(Section, Key, Value, cStrFileName)
        doFlush()

    End Sub

    Public Sub WriteInteger(ByVal Section As String, ByVal Key As String, ByVal Value As Integer)

        WriteString(Section, Key, CStr(Value))
        doFlush()

    End Sub

    Public Sub WriteBoolean(ByVal Section As String, ByVal Key As String, ByVal Value As Boolean)

        ' Booleans are stored as "1" or "0", which matches GetBoolean.
        WriteString(Section, Key, CStr(If(Value, 1, 0)))
        doFlush()

    End Sub

    ' Sets or retrieves the filename of the INI file
    Public Property IniPath() As String
        Get
            Return cStrFileName
        End Get
        Set(ByVal value As String)
            cStrFileName = value
        End Set
    End Property

    Public Function GetAllSections() As Collection

        ' With no section, the API returns every section name, each ended by a null character
        Return splitNameList(GetString(Nothing, Nothing, String.Empty))

    End Function

    Public Function GetSectionValue(ByVal Section As String) As Collection

        ' With no key, the API returns the key names of the section in file order
        Return splitNameList(GetString(Section, Nothing, String.Empty))

    End Function

    Public Function GetValue(ByVal Section As String, ByVal Key As String) As String

        Return GetString(Section, Key, String.Empty)

    End Function

    Private Shared Function splitNameList(ByVal iList As String) As Collection

        Dim oCollection As New Collection
        Dim oName As String

        ' The list is read through GetString, so it is cut at 255 characters like any value
        For Each oName In iList.Split(Chr(0))
            If oName.Length > 0 Then oCollection.Add(oName)
        Next
        Return oCollection

    End Function

    Public Shared Function fromFile(ByVal iFileName As String) As INIFile

        ' Returns Nothing for a missing file, so callers must check the result before use.
        If Not IO.File.Exists(iFileName) Then Return Nothing

        Dim oINI As INIFile

        oINI = New INIFile
        oINI.cStrFileName = iFileName
        Return oINI

    End Function

    Public Shared Function getNameFromString(ByVal iString As String) As String

        Dim oString As String

        ' Expects a "name=value" line. Without "=", IndexOf returns -1 and Substring throws.
        ' "depth = 3" gives "depth".
        oString = iString.Substring(0, iString.IndexOf("="))
        oString = RTrim(oString)
        Return oString

    End Function

    Public Shared Function getValueFromString(ByVal iString As String) As String

        Dim oString As String

        ' Everything after the first "=" is the value, trimmed on both sides: "a = b=c" gives
        ' "b=c".
        oString = iString.Substring(iString.IndexOf("=") + 1, iString.Length - iString.IndexOf("=") - 1)
        oString = LTrim(oString)
        oString = RTrim(oString)
        Return oString

    End Function

End Class
