' Supplies shared helpers for file system paths, files and embedded resources. Path helpers build
' on the executable's folder or the user's documents folder. They return folder paths that end in
' a backslash, or an empty string when the folder cannot be created. The unique-name helpers probe
' for a free name by appending an increasing counter. The byte helpers move whole files or
' manifest resources into and out of memory in one read or write.
Option Explicit On
Option Strict On

Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms

Public Class IOUtility

    Public Shared Function applicationGUID() As Guid

        Dim oAsm As System.Reflection.Assembly
        oAsm = System.Reflection.Assembly.GetExecutingAssembly()

        Dim oGuid() As Object = oAsm.GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), False)
        ' The GUID comes from the assembly's GuidAttribute; without one, Nothing yields the
        ' default Guid value.
        If oGuid.Length > 0 Then
            Return New Guid(DirectCast(oGuid(0), System.Runtime.InteropServices.GuidAttribute).Value)
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function applicationPath() As String

        ' Cuts at the last separator, so the result has no trailing backslash:
        ' "C:\Apps\WebMirror.exe" gives "C:\Apps", and callers append "\name".
        Return Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf(IO.Path.DirectorySeparatorChar))

    End Function

    Public Shared Function userPersonalPath() As String

        Dim oPath As String

        ' Windows 2000 and XP keep files under the user's documents folder; any other platform
        ' gets a per-user folder beside the executable.
        If globals.getWindowsPlatform() = globals.platformWindows.platformWindows2000 Or globals.getWindowsPlatform() = globals.platformWindows.platformWindowsXP Then
            oPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\privalio\My WebMirror files\"
        Else
            oPath = applicationPath() & "\Profiles\" & Environment.UserName & "\"
        End If
        Try
            ' CreateDirectory does nothing for a folder that already exists, so each call both
            ' ensures the folder and returns its path.
            Directory.CreateDirectory(oPath)
            Return oPath
        Catch
            Return ""
        End Try

    End Function

    Public Shared Function userTempPath() As String

        Dim oPath As String

        ' These helpers append to the personal path. If it came back empty, the result is a
        ' relative folder resolved against the current directory.
        oPath = userPersonalPath() & "Temp\"
        Try
            Directory.CreateDirectory(oPath)
            Return oPath
        Catch
            Return ""
        End Try

    End Function

    Public Shared Function userDownloadsPath() As String

        Dim oPath As String

        oPath = userPersonalPath() & "Downloads\"
        Try
            Directory.CreateDirectory(oPath)
            Return oPath
        Catch
            Return ""
        End Try

    End Function

    Public Shared Function userSystemPath() As String

        Dim oPath As String

        oPath = userPersonalPath() & "System\"
        Try
            Directory.CreateDirectory(oPath)
            Return oPath
        Catch
            Return ""
        End Try

    End Function

    Public Shared Function newTemporaryFile(ByVal iPath As String, ByVal iPrefix As String, ByVal iCreate As Boolean, ByVal iExtension As String) As String

        Dim iPos As Integer
        Dim oNewPath As String

        ' iPath is joined as given, so it must already end with a separator. For prefix "page" and
        ' extension "htm", the names tried are page.htm, page_1.htm, page_2.htm and so on.
        oNewPath = iPath & iPrefix & "." & iExtension
        Do While File.Exists(oNewPath)
            iPos = iPos + 1
            oNewPath = iPath & iPrefix & "_" & iPos.ToString & "." & iExtension
        Loop
        Try
            ' Close releases the handle at once, leaving an empty file that reserves the name;
            ' with iCreate False only the name is returned.
            If iCreate Then File.Create(oNewPath).Close()
            Return oNewPath
        Catch
            Return ""
        End Try

    End Function

    Public Shared Function newUniqueFolder(ByVal iPath As String, ByVal iPrefix As String) As String

        Dim iPos As Integer
        Dim oNewPath As String

        ' The backslash is ensured before the prefix is joined and again on the returned path. For
        ' example, "C:\Data" with "job" gives "C:\Data\job\" or "C:\Data\job_1\".
        If Not iPath.EndsWith("\") Then iPath = iPath & "\"
        oNewPath = iPath & iPrefix
        Do While Directory.Exists(oNewPath)
            iPos = iPos + 1
            oNewPath = iPath & iPrefix & "_" & iPos.ToString
        Loop
        Try
            Directory.CreateDirectory(oNewPath)
            If Not oNewPath.EndsWith("\") Then oNewPath = oNewPath & "\"
            Return oNewPath
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing for a missing file; read errors propagate, and Finally only closes the
    ''' stream. The file is opened for reading only, so a read-only file can be read. CInt limits
    ''' the size to under 2 GB.
    ''' </summary>
    Public Shared Function fileToByteArray(ByVal iFileName As String) As Byte()

        Dim oFileStream As FileStream = Nothing
        If File.Exists(iFileName) Then
            Try
                Dim oBuffer() As Byte
                oFileStream = New FileStream(iFileName, FileMode.Open, FileAccess.Read)
                ' ReDim takes the upper bound, hence Length - 1; an empty file gives a zero-length
                ' array.
                ReDim oBuffer(CInt(oFileStream.Length) - 1)
                oFileStream.Read(oBuffer, 0, CInt(oFileStream.Length))
                ' Setting the stream to Nothing stops the Finally block from closing it a second
                ' time.
                oFileStream.Close() : oFileStream = Nothing
                Return oBuffer
            Finally
                If Not (oFileStream Is Nothing) Then
                    oFileStream.Close() : oFileStream = Nothing
                End If
            End Try
        End If
        Return Nothing

    End Function

    Public Shared Function byteArrayToFile(ByVal iByteArray() As Byte, _
                                           ByVal iFileName As String, _
                                           ByVal iAppend As Boolean) As Boolean

        Dim oFileStream As FileStream = Nothing
        Try
            ' Create the destination directory
            Dim oFileInfo As FileInfo

            oFileInfo = New FileInfo(iFileName)
            ' The destination folder is created first, so a path in a new folder can be written.
            ' FileMode.Create replaces an existing file, while Append adds at its end.
            Directory.CreateDirectory(oFileInfo.DirectoryName)
            ' Create or append the byte array to the file
            If iAppend Then
                oFileStream = New FileStream(iFileName, FileMode.Append)
                oFileStream.Write(iByteArray, 0, iByteArray.Length)
            Else
                oFileStream = New FileStream(iFileName, FileMode.Create)
                oFileStream.Write(iByteArray, 0, iByteArray.Length)
            End If
            oFileStream.Flush()
            oFileStream.Close() : oFileStream = Nothing
            ' Errors are not caught, so the result is either True or an exception.
            Return True
        Finally
            If Not (oFileStream Is Nothing) Then
                oFileStream.Flush()
                oFileStream.Close() : oFileStream = Nothing
            End If
        End Try

    End Function

    Public Shared Function getImageFromResource(ByVal iKey As String) As Image

        Dim oAsm As System.Reflection.Assembly
        Dim oStm As Stream
        Dim oIMG As Image

        oAsm = System.Reflection.Assembly.GetExecutingAssembly()
        ' The key is the full manifest resource name. An unknown name returns Nothing, and
        ' FromStream then throws.
        oStm = oAsm.GetManifestResourceStream(iKey)
        ' The image read from the stream needs it as long as it lives: a copy is returned, so the
        ' stream can be closed.
        Using oStmIMG As Image = Drawing.Image.FromStream(oStm, False)
            oIMG = New Bitmap(oStmIMG)
        End Using
        oStm.Close()
        Return oIMG

    End Function

    Public Shared Function getBufferFromResource(ByVal iKey As String) As Byte()

        Dim oAsm As System.Reflection.Assembly
        Dim oStm As Stream
        Dim oBufr As Byte()

        oAsm = System.Reflection.Assembly.GetExecutingAssembly()
        oStm = oAsm.GetManifestResourceStream(iKey)
        ' An unknown resource name yields Nothing, and reading its Length then throws.
        ReDim oBufr(CInt(oStm.Length) - 1)
        oStm.Read(oBufr, 0, CInt(oStm.Length))
        oStm.Close()
        Return oBufr

    End Function

End Class
