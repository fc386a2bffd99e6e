''' <summary>
''' Small status window that active_profile shows while it enables DHCP and releases and renews the
''' lease; strStatus names the current step.
''' </summary>
Public Class flash

    Public Property strStatus() As String
        Get
            Return lblStatus.Text
        End Get
        Set(ByVal value As String)
            lblStatus.Text = value
            lblStatus.Refresh()
        End Set
    End Property

End Class
