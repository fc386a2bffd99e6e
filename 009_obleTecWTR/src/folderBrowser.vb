Imports System.Design
Imports Microsoft.VisualBasic

''' <summary>
''' Wraps the framework folder browser. The settings below are copied into it on every showDialog
''' call, so changes made between calls take effect.
''' </summary>
Public Class folderBrowser
    Inherits Windows.Forms.Design.FolderNameEditor

    ''' <summary>
    ''' Single bits that can be combined with Or. The Windows Forms folder browser takes no style,
    ''' so the value is kept but not passed on.
    ''' </summary>
    Enum folderBrowserStyle
        BrowseForComputer = 4096
        BrowseForEverything = 16384
        BrowseForPrinter = 8192
        RestrictToDomain = 2
        RestrictToFilesystem = 1
        RestrictToSubfolders = 8
        ShowTextBox = 16
    End Enum
    ''' <summary>
    ''' Cast by number to Environment.SpecialFolder, so these values must match it.
    ''' </summary>
    Enum folderBrowserLocation
        Desktop = 0
        Favorites = 6
        MyComputer = 17
        MyDocuments = 5
        MyPictures = 39
        NetAndDialUpConnections = 49
        NetworkNeighborhood = 18
        Printers = 4
        Recent = 8
        SendTo = 9
        StartMenu = 11
        Templates = 21
    End Enum

    ' Mono's System.Design folder browser is not implemented: the Windows Forms one is shown.
    Private cFBRBrowser As New System.Windows.Forms.FolderBrowserDialog
    Private cFBSStyle As folderBrowserStyle
    Private cFBLStartLocation As folderBrowserLocation
    Private cStrDescription As String
    Private cStrPath As String

    Public Property style() As folderBrowserStyle
        Set(ByVal Value As folderBrowserStyle)
            cFBSStyle = Value
        End Set
        Get
            Return cFBSStyle
        End Get
    End Property
    Public Property startLocation() As folderBrowserLocation
        Set(ByVal Value As folderBrowserLocation)
            cFBLStartLocation = Value
        End Set
        Get
            Return cFBLStartLocation
        End Get
    End Property
    Public Property description() As String
        Set(ByVal Value As String)
            cStrDescription = Value
        End Set
        Get
            Return cStrDescription
        End Get
    End Property
    Public ReadOnly Property DirectoryPath() As String
        Get
            Return Me.cStrPath
        End Get
    End Property
    Public Function showDialog() As DialogResult
        With cFBRBrowser
            .RootFolder = CType(startLocation, Environment.SpecialFolder)
            .Description = description
        End With

        ' DirectoryPath is refreshed even when the user cancels, so check the returned result
        ' before using the path.
        showDialog = cFBRBrowser.ShowDialog
        cStrPath = cFBRBrowser.SelectedPath
    End Function

End Class
