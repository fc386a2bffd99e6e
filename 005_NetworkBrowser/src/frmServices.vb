' Shows the services of one computer in a list view. The caller sets ComputerName and then calls
' LoadServicesList, which asks NetworkInfo for that computer's service collection and adds one row
' per service: its name, then description, display name, type, start mode, state and status. Any
' failure stops the fill and shows a message naming the service being read.
Imports System
Imports System.Management

Partial Public Class frmServices

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Members"
    'used to send computer name from parent form to this one to populate 
    Public ComputerName As String
#End Region

#Region "Event Handlers"
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
#End Region

#Region "Public Methods"

    Public Sub LoadServicesList()
        Dim objProperty As ManagementObject
        Dim objResults As ManagementObjectCollection
        Dim objLVI As ListViewItem

        Try
            Dim objNetworkInfo As New NetworkInfo(True)

            'obtain the list of services on this computer
            objResults = objNetworkInfo.GetServicesInfoCollection(ComputerName)
            For Each objProperty In objResults
                objLVI = Me.lvwServices.Items.Add(objProperty("Name"))
                With objLVI
                    ' Turning off item styling for subitems makes the crimson colour apply only to
                    ' the name cell, so the other cells keep their own default colour.
                    .UseItemStyleForSubItems = False
                    .ForeColor = Color.Crimson
                    With .SubItems
                        ' Concatenating with an empty string turns a missing description into an
                        ' empty string before it is added.
                        .Add(objProperty("Description") & "")
                        .Add(objProperty("DisplayName"))
                        .Add(objProperty("ServiceType"))
                        .Add(objProperty("StartMode"))
                        .Add(objProperty("State"))
                        .Add(objProperty("Status"))
                    End With
                End With

                ' A width of -2 sizes each column to fit its header and contents, and doing it
                ' inside the loop refits the columns after every row.
                Me.lvwServices.Columns(0).Width = -2
                Me.lvwServices.Columns(1).Width = -2
                Me.lvwServices.Columns(2).Width = -2
                Me.lvwServices.Columns(3).Width = -2
                Me.lvwServices.Columns(4).Width = -2
                Me.lvwServices.Columns(5).Width = -2

                objLVI.EnsureVisible()
            Next

        Catch ex As Exception
            Dim objName As Object = ""
            If Not objProperty Is Nothing Then
                objName = objProperty("Name")
            End If
            MsgBox("Error loading services list:" & vbCrLf & objName & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)

        Finally
        End Try
    End Sub
#End Region

    Private Sub frmServices_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub lvwServices_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwServices.SelectedIndexChanged

    End Sub
End Class
