Option Explicit On
Option Strict On

''' <summary>
''' The download settings dialog that frmURISelect and frmDestination open. The caller copies its
''' values in through these properties, shows the dialog, and reads them back only when it returns
''' OK; the callers keep the values in their panel properties and the INI file.
''' </summary>
Public Class frmHDRSetup

    ''' <summary>
    ''' InitializeComponent must run before any property is touched, because each property reads or
    ''' writes a control that it creates; no separate field stands behind them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property authentication() As Boolean
        Get
            ' Only the check box state; nothing here enables or clears the user name and password
            ' boxes, so a caller reads them back whatever this returns.
            Return cbxAuthentication.Checked
        End Get
        Set(ByVal value As Boolean)
            cbxAuthentication.Checked = value
        End Set
    End Property

    Public Property username() As String
        Get
            Return txtUsername.Text
        End Get
        Set(ByVal value As String)
            ' Setting Nothing leaves the text box empty, so the getter then returns an empty
            ' string rather than Nothing.
            txtUsername.Text = value
        End Set
    End Property

    Public Property password() As String
        Get
            ' Comes back as plain text, exactly as it stands in the box.
            Return txtPassword.Text
        End Get
        Set(ByVal value As String)
            txtPassword.Text = value
        End Set
    End Property

    Public Property useProxy() As Boolean
        Get
            ' useProxy and proxyEnv are separate boxes with no rule between them in this form, so
            ' a caller may read both as True.
            Return cbxUseProxy.Checked
        End Get
        Set(ByVal value As Boolean)
            cbxUseProxy.Checked = value
        End Set
    End Property

    Public Property proxyEnv() As Boolean
        Get
            Return cbxProxyEnv.Checked
        End Get
        Set(ByVal value As Boolean)
            cbxProxyEnv.Checked = value
        End Set
    End Property

    Public Property proxyAddress() As String
        Get
            Return txtProxyAddress.Text
        End Get
        Set(ByVal value As String)
            txtProxyAddress.Text = value
        End Set
    End Property

    Public Property proxyUsername() As String
        Get
            Return txtProxyUsername.Text
        End Get
        Set(ByVal value As String)
            txtProxyUsername.Text = value
        End Set
    End Property

    Public Property proxyPassword() As String
        Get
            Return txtProxyPassword.Text
        End Get
        Set(ByVal value As String)
            txtProxyPassword.Text = value
        End Set
    End Property

    Public Property tempDir() As String
        Get
            ' Returned as typed, with no check that the folder exists.
            Return txtTempDir.Text
        End Get
        Set(ByVal value As String)
            txtTempDir.Text = value
        End Set
    End Property

    Public Property referer() As String
        Get
            Return txtReferer.Text
        End Get
        Set(ByVal value As String)
            txtReferer.Text = value
        End Set
    End Property

    Public Property useragent() As String
        Get
            Return txtUserAgent.Text
        End Get
        Set(ByVal value As String)
            txtUserAgent.Text = value
        End Set
    End Property

    ''' <summary>
    ''' In bytes, as httpDownloader reads it; the box holds 1 to 1048576.
    ''' </summary>
    Public Property bufferSize() As Integer
        Get
            Return CInt(nudBufferSize.Value)
        End Get
        Set(ByVal value As Integer)
            ' Assigning a value outside 1 to 1048576, such as 0, makes the NumericUpDown throw
            ' ArgumentOutOfRangeException, so a caller has to keep what it copies in within that
            ' range.
            nudBufferSize.Value = value
        End Set
    End Property

End Class
