Imports System

Partial Public Class frmSplash

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ' Set here, not in Load: under Mono a change there recreates the shown window.
        Me.ShowInTaskbar = False

    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Show then DoEvents lets the splash paint at once, before any work that follows
            ' blocks the message loop.
            Me.Show()
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

        End Try
    End Sub

End Class
