Public Class PingTests
    <Fact>
    Public Sub PingOfLoopbackGivesRoundTripAndStatusTexts()
        Dim ping As New clsPING
        Dim reply As String = ""
        Assert.True(ping.Ping("127.0.0.1", Nothing, reply) >= 1)
        Assert.Equal("Success!", reply)
        Assert.Equal("Request Timed Out", ping.EvaluatePingResponse(&H2B02))
        Assert.Equal("Unknown Response", ping.EvaluatePingResponse(12345))
    End Sub
End Class
