Imports POS

Public Class SystemUtilsTests
    Inherits ProgramTests

    <Fact>
    Public Sub OnlyAServerThatAcceptsTheLoginPassesTheTest()
        Dim server = POS.My.MySettings.Default.DBServer
        Assert.True(systemUtils.testDBServer(server))
        ' A host under the reserved .invalid domain keeps the instance name but cannot be reached,
        ' so the test must fail.
        Assert.False(systemUtils.testDBServer(server.Replace(POS.My.MyProject.Computer.Name, "nosuchhost.invalid")))
    End Sub
End Class
