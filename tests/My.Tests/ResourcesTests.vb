Imports System.Drawing
Imports NUnit.Framework

Public Class ResourcesTests

    <Test>
    Public Sub EachResourceIsABitmap()
        ' Each of the eight resources must load as a Bitmap, not as an icon or a byte array.
        Dim images As Object() = {Global.My.Resources.ARW11NE, Global.My.Resources.ARW11SW, Global.My.Resources.DRAG2PG,
            Global.My.Resources.DRAG3PG, Global.My.Resources.DROP1PG, Global.My.Resources.SECUR01A,
            Global.My.Resources.SECUR01B, Global.My.Resources.SECUR07}
        For Each image As Object In images
            Assert.IsInstanceOf(Of Bitmap)(image)
        Next
    End Sub

End Class
