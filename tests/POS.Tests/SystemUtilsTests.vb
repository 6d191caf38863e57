Imports POS

Public Class SystemUtilsTests

    <Fact>
    Public Sub OnlyAServerThatAcceptsTheLoginPassesTheTest()
        Assert.True(systemUtils.testDBServer("localhost\ZEUSPOSDBSERVER"))
        Assert.False(systemUtils.testDBServer("nosuchhost.invalid\ZEUSPOSDBSERVER"))
    End Sub
End Class
