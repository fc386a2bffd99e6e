''' <summary>
''' Fixed-size About dialog; its layout lives in the designer partial.
''' </summary>
Public NotInheritable Class AboutBox

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
