''' <summary>
''' Shows the usage statistics kept in the "usagestatistics" section of the global INI configuration
''' as rows in a list view. When the form loads, loadStats reads each name and value pair from that
''' section and adds a readable description for it from getDescription. The Clear button plays a
''' sound and then calls clearstats, while the OK button only plays the sound.
''' </summary>
Public Class frmStats

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This runs on every load, and loadStats empties the list first, so reopening the form shows
    ''' the current values instead of adding duplicate rows.
    ''' </summary>
    Private Sub frmStats_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        loadStats()

    End Sub

    Private Sub loadStats()

        'Load up the stats from the gini object into the list views
        Dim lStats As String()
        Dim lCount As Integer
        Dim lName As String
        Dim lValue As String
        Dim lItem As ListViewItem

        'Clear the existing data
        Me.lvwStats.Items.Clear()

        'Start the update
        Me.lvwStats.BeginUpdate()

        'Enumerate the stats
        lStats = gINIConfig.enumerateValues("usagestatistics")

        'Loop through the names
        For lCount = 0 To lStats.Length - 1
            ' Each enumerated entry is a single string holding both the name and the value, so
            ' INIFile splits it into its two parts. If the array is empty, the upper bound is -1
            ' and the loop body never runs.
            lName = INIFile.getNameFromString(lStats(lCount))
            lValue = INIFile.getValueFromString(lStats(lCount))
            ' The name becomes the first column, and the value and the description are then added
            ' as subitems in that order.
            lItem = New ListViewItem(lName)
            With lItem
                .SubItems.Add(lValue)
                .SubItems.Add(getDescription(lName))
            End With
            Me.lvwStats.Items.Add(lItem)
        Next

        'End the update
        Me.lvwStats.EndUpdate()

    End Sub

    ''' <summary>
    ''' A name not listed here, such as one added to the INI file by hand, falls through to Case
    ''' Else, so every row still gets description text.
    ''' </summary>
    Private Function getDescription(ByVal iName As String) As String

        'Return a friendly description for the stat name based on what stat this is
        Select Case iName
            Case "firstload"
                Return "The date and time that WebMirror was first used."
            Case "noofloads"
                Return "The number of times that WebMirror has been used."
            Case "noofrootdownloads"
                Return "The number of root files that have been downloaded."
            Case "shortestroottime"
                Return "The shortest time in seconds that it has taken to download the root file."
            Case "longestroottime"
                Return "The longest time in seconds that it has taken to download the root file."
            Case "highestavgrootspeed"
                Return "The highest average speed in bytes per second that the root file has been downloaded."
            Case "largestrootfilesize"
                Return "The largest root file size in bytes that has been downloaded."
            Case "noofcontentdownloads"
                Return "The number of content files that have been downloaded."
            Case "shortestcontenttime"
                Return "The shortest time in seconds that it has taken to download a single content file."
            Case "longestcontenttime"
                Return "The longest time in seconds that it has taken to download a single content file."
            Case "highestavgcontentspeed"
                Return "The highest average speed in bytes per second that a single content file has been downloaded."
            Case "largestcontentfilesize"
                Return "The largest content file size in bytes that has been downloaded."
            Case Else
                Return "There is no description for this statistic, are you sure you didn't mess with the INI file? ;-)"
        End Select

    End Function

#Region " Event Handlers "

    ''' <summary>
    ''' The sound comes from an embedded wave resource and plays before clearstats runs. The OK
    ''' button uses the same resource.
    ''' </summary>
    Private Sub butClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClear.Click

        'Play a sound
        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        'Clear the stats
        clearstats()

    End Sub

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butOK.Click

        'Play a sound
        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

    End Sub

#End Region

End Class
