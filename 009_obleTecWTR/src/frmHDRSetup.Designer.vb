Partial Class frmHDRSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents cbxAuthentication As System.Windows.Forms.CheckBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents cbxUseProxy As System.Windows.Forms.CheckBox
    Friend WithEvents cbxProxyEnv As System.Windows.Forms.CheckBox
    Friend WithEvents lblProxyAddress As System.Windows.Forms.Label
    Friend WithEvents txtProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyUsername As System.Windows.Forms.Label
    Friend WithEvents txtProxyUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblTempDir As System.Windows.Forms.Label
    Friend WithEvents txtTempDir As System.Windows.Forms.TextBox
    Friend WithEvents lblReferer As System.Windows.Forms.Label
    Friend WithEvents txtReferer As System.Windows.Forms.TextBox
    Friend WithEvents lblUserAgent As System.Windows.Forms.Label
    Friend WithEvents txtUserAgent As System.Windows.Forms.TextBox
    Friend WithEvents lblBufferSize As System.Windows.Forms.Label
    Friend WithEvents nudBufferSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cbxAuthentication = New System.Windows.Forms.CheckBox
        Me.lblUsername = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.cbxUseProxy = New System.Windows.Forms.CheckBox
        Me.cbxProxyEnv = New System.Windows.Forms.CheckBox
        Me.lblProxyAddress = New System.Windows.Forms.Label
        Me.txtProxyAddress = New System.Windows.Forms.TextBox
        Me.lblProxyUsername = New System.Windows.Forms.Label
        Me.txtProxyUsername = New System.Windows.Forms.TextBox
        Me.lblProxyPassword = New System.Windows.Forms.Label
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.lblTempDir = New System.Windows.Forms.Label
        Me.txtTempDir = New System.Windows.Forms.TextBox
        Me.lblReferer = New System.Windows.Forms.Label
        Me.txtReferer = New System.Windows.Forms.TextBox
        Me.lblUserAgent = New System.Windows.Forms.Label
        Me.txtUserAgent = New System.Windows.Forms.TextBox
        Me.lblBufferSize = New System.Windows.Forms.Label
        Me.nudBufferSize = New System.Windows.Forms.NumericUpDown
        Me.butOK = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        CType(Me.nudBufferSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.cbxAuthentication.Location = New System.Drawing.Point(8, 8)
        Me.cbxAuthentication.Name = "cbxAuthentication"
        Me.cbxAuthentication.Size = New System.Drawing.Size(352, 20)
        Me.cbxAuthentication.Text = "Authenticate with a user name and password"
        Me.lblUsername.Location = New System.Drawing.Point(24, 35)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(112, 16)
        Me.lblUsername.Text = "User name:"
        Me.txtUsername.Location = New System.Drawing.Point(136, 32)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(224, 20)
        Me.lblPassword.Location = New System.Drawing.Point(24, 59)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(112, 16)
        Me.lblPassword.Text = "Password:"
        Me.txtPassword.Location = New System.Drawing.Point(136, 56)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(224, 20)
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.cbxUseProxy.Location = New System.Drawing.Point(8, 88)
        Me.cbxUseProxy.Name = "cbxUseProxy"
        Me.cbxUseProxy.Size = New System.Drawing.Size(352, 20)
        Me.cbxUseProxy.Text = "Connect through a proxy"
        Me.cbxProxyEnv.Location = New System.Drawing.Point(8, 112)
        Me.cbxProxyEnv.Name = "cbxProxyEnv"
        Me.cbxProxyEnv.Size = New System.Drawing.Size(352, 20)
        Me.cbxProxyEnv.Text = "Take the proxy from the environment"
        Me.lblProxyAddress.Location = New System.Drawing.Point(24, 139)
        Me.lblProxyAddress.Name = "lblProxyAddress"
        Me.lblProxyAddress.Size = New System.Drawing.Size(112, 16)
        Me.lblProxyAddress.Text = "Proxy address:"
        Me.txtProxyAddress.Location = New System.Drawing.Point(136, 136)
        Me.txtProxyAddress.Name = "txtProxyAddress"
        Me.txtProxyAddress.Size = New System.Drawing.Size(224, 20)
        Me.lblProxyUsername.Location = New System.Drawing.Point(24, 163)
        Me.lblProxyUsername.Name = "lblProxyUsername"
        Me.lblProxyUsername.Size = New System.Drawing.Size(112, 16)
        Me.lblProxyUsername.Text = "Proxy user name:"
        Me.txtProxyUsername.Location = New System.Drawing.Point(136, 160)
        Me.txtProxyUsername.Name = "txtProxyUsername"
        Me.txtProxyUsername.Size = New System.Drawing.Size(224, 20)
        Me.lblProxyPassword.Location = New System.Drawing.Point(24, 187)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(112, 16)
        Me.lblProxyPassword.Text = "Proxy password:"
        Me.txtProxyPassword.Location = New System.Drawing.Point(136, 184)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.Size = New System.Drawing.Size(224, 20)
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.lblTempDir.Location = New System.Drawing.Point(24, 219)
        Me.lblTempDir.Name = "lblTempDir"
        Me.lblTempDir.Size = New System.Drawing.Size(112, 16)
        Me.lblTempDir.Text = "Temporary folder:"
        Me.txtTempDir.Location = New System.Drawing.Point(136, 216)
        Me.txtTempDir.Name = "txtTempDir"
        Me.txtTempDir.Size = New System.Drawing.Size(224, 20)
        Me.lblReferer.Location = New System.Drawing.Point(24, 243)
        Me.lblReferer.Name = "lblReferer"
        Me.lblReferer.Size = New System.Drawing.Size(112, 16)
        Me.lblReferer.Text = "Referer:"
        Me.txtReferer.Location = New System.Drawing.Point(136, 240)
        Me.txtReferer.Name = "txtReferer"
        Me.txtReferer.Size = New System.Drawing.Size(224, 20)
        Me.lblUserAgent.Location = New System.Drawing.Point(24, 267)
        Me.lblUserAgent.Name = "lblUserAgent"
        Me.lblUserAgent.Size = New System.Drawing.Size(112, 16)
        Me.lblUserAgent.Text = "User agent:"
        Me.txtUserAgent.Location = New System.Drawing.Point(136, 264)
        Me.txtUserAgent.Name = "txtUserAgent"
        Me.txtUserAgent.Size = New System.Drawing.Size(224, 20)
        Me.lblBufferSize.Location = New System.Drawing.Point(24, 291)
        Me.lblBufferSize.Name = "lblBufferSize"
        Me.lblBufferSize.Size = New System.Drawing.Size(112, 16)
        Me.lblBufferSize.Text = "Buffer size (bytes):"
        Me.nudBufferSize.Location = New System.Drawing.Point(136, 288)
        Me.nudBufferSize.Name = "nudBufferSize"
        Me.nudBufferSize.Size = New System.Drawing.Size(224, 20)
        Me.nudBufferSize.Minimum = New Decimal(1)
        Me.nudBufferSize.Maximum = New Decimal(1048576)
        Me.butOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butOK.Location = New System.Drawing.Point(200, 320)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(80, 24)
        Me.butOK.Text = "OK"
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(280, 320)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(80, 24)
        Me.butCancel.Text = "Cancel"
        Me.AcceptButton = Me.butOK
        Me.CancelButton = Me.butCancel
        Me.ClientSize = New System.Drawing.Size(368, 352)
        Me.Controls.Add(Me.cbxAuthentication)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.cbxUseProxy)
        Me.Controls.Add(Me.cbxProxyEnv)
        Me.Controls.Add(Me.lblProxyAddress)
        Me.Controls.Add(Me.txtProxyAddress)
        Me.Controls.Add(Me.lblProxyUsername)
        Me.Controls.Add(Me.txtProxyUsername)
        Me.Controls.Add(Me.lblProxyPassword)
        Me.Controls.Add(Me.txtProxyPassword)
        Me.Controls.Add(Me.lblTempDir)
        Me.Controls.Add(Me.txtTempDir)
        Me.Controls.Add(Me.lblReferer)
        Me.Controls.Add(Me.txtReferer)
        Me.Controls.Add(Me.lblUserAgent)
        Me.Controls.Add(Me.txtUserAgent)
        Me.Controls.Add(Me.lblBufferSize)
        Me.Controls.Add(Me.nudBufferSize)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.butCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHDRSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "WebMirror - Download settings"
        CType(Me.nudBufferSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
