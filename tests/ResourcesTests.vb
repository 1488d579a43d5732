''' <summary>
''' Checks that one icon and one bitmap resource load, each 16 pixels wide.
''' </summary>
Public Class ResourcesTests
    <Fact>
    Public Sub AnIconAndABitmapLoad()
        Assert.Equal(16, Global.GPSLite.My.Resources.GPSON.Width)
        Assert.Equal(16, Global.GPSLite.My.Resources.good.Width)
    End Sub
End Class
