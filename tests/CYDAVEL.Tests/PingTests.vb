''' <summary>
''' Pings loopback through clsPING, checking the round-trip result, the status text returned through
''' the third argument, that repeated pings don't pile up open descriptors, and how codes map to
''' text.
''' </summary>
Public Class PingTests
    <Fact>
    Public Sub PingOfLoopbackGivesRoundTripAndStatusTexts()
        Dim ping As New clsPING
        Dim reply As String = ""
        Assert.True(ping.Ping("127.0.0.1", Nothing, reply) >= 1)
        Assert.Equal("Success!", reply)
        ' Each ping closes the ICMP handle that it opened.
        Dim openHandles As Integer = IO.Directory.GetFileSystemEntries("/proc/self/fd").Length
        For i As Integer = 1 To 20
            ping.Ping("127.0.0.1")
        Next
        ' Allows five descriptors of slack over the starting count, and reading /proc/self/fd ties
        ' this check to Linux.
        Assert.InRange(IO.Directory.GetFileSystemEntries("/proc/self/fd").Length, 0, openHandles + 5)
        Assert.Equal("Request Timed Out", ping.EvaluatePingResponse(&H2B02))
        ' Any code the mapping doesn't recognise falls back to "Unknown Response".
        Assert.Equal("Unknown Response", ping.EvaluatePingResponse(12345))
    End Sub
End Class
