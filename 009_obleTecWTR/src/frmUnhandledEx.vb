Public Class frmUnhandledEx

    Private cExcException As Exception

    ''' <summary>
    ''' iException must not be Nothing, as its text is read at once. Resume returns Retry, Close
    ''' returns Cancel.
    ''' </summary>
    Public Sub New(ByVal iException As Exception, ByVal iResume As Boolean)

        MyBase.New()
        InitializeComponent()

        Me.cExcException = iException

        'Reflect the exception
        reflectException()

        'Hide the resume button if we cannot resume
        Me.butResume.Visible = iResume

    End Sub

    Private Sub reflectException()

        Me.txtException.Text = Me.cExcException.ToString

    End Sub

End Class
