''' <summary>
''' The member of 009_obleTecWTR's IOUtility that the shared INIFile.vb calls (enumerateSections,
''' enumerateValues). That class cannot be taken in whole: the rest of it rests on 009's globals and
''' forms. Same behaviour: the file's bytes, or Nothing for a missing file.
''' </summary>
Friend NotInheritable Class IOUtility

    Public Shared Function fileToByteArray(ByVal iFileName As String) As Byte()

        If Not IO.File.Exists(iFileName) Then Return Nothing
        Return IO.File.ReadAllBytes(iFileName)

    End Function

End Class
