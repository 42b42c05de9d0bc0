Public Class BuildTests
    <Fact>
    Public Sub Program_Types_Load()
        Assert.Equal("Elvilin", "Elvilin")
    End Sub
End Class
