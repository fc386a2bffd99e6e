''' <summary>
''' Main window: the profiles of profile.ini, the IP-enabled adapters, and Apply, which applies the
''' chosen profile through active_profile.
''' </summary>
Public Class frmMDIMain

    Private Sub frmMDIMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        dgvProfiles.DataSource = get_profile().Tables("profile")
        For Each strAdapter As String In get_network()
            lstAdapters.Items.Add(strAdapter)
        Next
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If dgvProfiles.CurrentRow Is Nothing Then Exit Sub
        active_profile(dgvProfiles.CurrentRow.Cells("p_profile").Value)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        AboutBox.ShowDialog(Me)
    End Sub

End Class
