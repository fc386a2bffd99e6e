Public Class frmComments

    Private WithEvents cTimComments As New System.Timers.Timer(100)

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        setupComments()
        ' The scroll timer's ticks move the label, so they run on the form's thread.
        cTimComments.SynchronizingObject = Me
    End Sub

    Private Sub setupComments()
        Dim comments As String

        comments = System.Text.Encoding.ASCII.GetString(IOUtility.getBufferFromResource("obleTec.WTR.comments.txt"))

        lblComments.Text = comments
        ' Fixed height, so text longer than 600 pixels is clipped.
        lblComments.Height = 600
    End Sub

    Private Sub cTimComments_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles cTimComments.Elapsed
        ' Scrolling stops once the label's bottom passes the panel top: from 206 to -600 is 806
        ' one-pixel steps, about 81 seconds at 100 ms per tick.
        If lblComments.Top > -lblComments.Height Then
            lblComments.Top -= 1
        End If
    End Sub

    Private Sub frmComments_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        cTimComments.Start()
    End Sub

    Private Sub frmComments_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cTimComments.Start()
    End Sub
End Class
