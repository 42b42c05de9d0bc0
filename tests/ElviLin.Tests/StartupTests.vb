Public Class StartupTests
    <Fact>
    Public Sub Program_Assembly_Loads()
        Assert.Equal("ElviLin", GetType(ModConnect).Assembly.GetName().Name)
    End Sub
End Class
