' Splash form that centres itself on the virtual screen, sizes a progress bar near its bottom edge
' and starts a timer in its Load handler. Each timer tick advances the bar by one. When the bar
' reaches its maximum, the form stops the timer, hides itself and shows a new fMain.
Partial Public Class frmSplash

    ''' <summary>
    ''' Native entry point in comctl32.dll that registers the common control classes.
    ''' </summary>
    Private Declare Sub InitCommonControls Lib "comctl32.dll" ()


    Private Sub Form_Initialize()

        InitCommonControls()
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ' ****************************************************************************
    ' *                          Form_Load : evento (S)
    ' ****************************************************************************
    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Visualizza il Form al centro dello schermo
        Me.Top = System.Windows.Forms.SystemInformation.VirtualScreen.Height.ToString() / 2 - Me.Height / 2
        ' The virtual screen spans all monitors, so on multi-monitor setups the form sits in the
        ' middle of the combined area.
        Me.Left = System.Windows.Forms.SystemInformation.VirtualScreen.Width.ToString() / 2 - Me.Width / 2

        'progressbar
        Me.PRO.Height = 7
        Me.PRO.Width = 200
        ' Centres the bar horizontally within the form, e.g. form width 400 gives left (400/2) -
        ' (200/2) = 100.
        Me.PRO.Left = (Me.Width / 2) - (Me.PRO.Width / 2)
        ' Places the bar 20 pixels above the form's bottom edge, inside its height.
        Me.PRO.Top = Me.Height - 20
        ' With a step of one per tick, the main form opens after 200 ticks of the timer.
        Me.PRO.Maximum = 200
        Me.Timer.Enabled = True
        Me.Timer.Start()

    End Sub
    ' ****************************************************************************
    ' *                         Form_Load : evento (E)
    ' ****************************************************************************

    ' ****************************************************************************
    ' *                          Timer_Tick : evento (S)
    ' ****************************************************************************
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Dim frmAnaCap As fMain

        PRO.Value += 1
        ' The timer is stopped on reaching Maximum so no later tick pushes the value past the
        ' bar's range.
        If PRO.Value = PRO.Maximum Then
            frmAnaCap = New fMain()
            Me.Timer.Stop()
            Me.Timer.Enabled = False
            ' The splash is hidden rather than closed, so this instance stays alive while fMain is
            ' shown.
            Me.Hide()
            frmAnaCap.Show()
        End If
    End Sub
    ' ****************************************************************************
    ' *                        Timer_Tick : evento (E)
    ' ****************************************************************************
End Class
