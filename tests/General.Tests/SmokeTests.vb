Public Class SmokeTests
    <Fact>
    Public Sub ProjectBuilds()
        Assert.True(True)
    End Sub
End Class
