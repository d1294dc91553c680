' 004 SmppDemo, run as a user runs it, against the SMSC stand-in.
Imports CsTests

Public Class SmppDemoTests
    ''' <summary>
    ''' Repo.Run takes this path to the Debug net48 build, together with the text to feed the
    ''' program as console input.
    ''' </summary>
    Private Const strExe As String = "004_SmppDemo/src/bin/Debug/net48/SmppDemo.exe"

    <Fact>
    Public Sub ShippedProviderConnectsSendsPollsAndDisconnects()
        ' A single empty line takes the shipped provider settings rather than the four typed
        ' values used below. The number is the recipient, and "y" answers the last prompt, after
        ' which the output shows Status lines.
        Dim strOutput As String = Repo.Run(strExe, vbLf & "+31611111111" & vbLf & "y" & vbLf)
        Assert.Contains("Server: 127.0.0.1", strOutput)
        Assert.Contains("Connect, result: 0 (", strOutput)
        Assert.Contains("Send, result: 0 (", strOutput)
        ' \S+ accepts whatever reference or status label the server returns, so the test doesn't
        ' depend on its exact value.
        Assert.Matches("Message Reference: \S+", strOutput)
        Assert.Matches("Status \(\S+\): \d+ \(", strOutput)
        Assert.Contains("Disconnected.", strOutput)
        Assert.Contains("Ready.", strOutput)
    End Sub

    <Fact>
    Public Sub TypedProviderSendsWithoutReceipt()
        Dim strOutput As String = Repo.Run(strExe, "127.0.0.1" & vbLf & "2775" & vbLf & "demo" & vbLf & "secret" & vbLf & "+31622222222" & vbLf & "n" & vbLf)
        Assert.Contains("SystemID: demo", strOutput)
        Assert.Contains("Send, result: 0 (", strOutput)
        Assert.Contains("Disconnected.", strOutput)
    End Sub

    <Fact>
    Public Sub LinkDroppedAfterSendEndsThePolling()
        ' DroppingSmsc.Start returns the port it listens on, and that port is then typed in as the
        ' program's second input line.
        Dim numPort As Integer = DroppingSmsc.Start()
        Dim strOutput As String = Repo.Run(strExe, "127.0.0.1" & vbLf & numPort & vbLf & "demo" & vbLf & "secret" & vbLf & "+31622222222" & vbLf & "n" & vbLf)
        Assert.Contains("Message Reference: 1", strOutput)
        ' [1-9] requires the error code to start with a nonzero digit, so an error of 0 would fail
        ' the test.
        Assert.Matches("Failed to check delivery, error: [1-9]", strOutput)
        Assert.Contains("Disconnected.", strOutput)
        Assert.Contains("Ready.", strOutput)
    End Sub

    <Fact>
    Public Sub EmptySystemIdIsRefusedAtConnect()
        ' The two empty lines leave the port and the system ID blank, and the input ends after the
        ' password.
        Dim strOutput As String = Repo.Run(strExe, "127.0.0.1" & vbLf & vbLf & vbLf & "secret" & vbLf)
        ' [1-9]\d* matches any result code other than 0, so a successful connect would fail this
        ' test.
        Assert.Matches("Connect, result: [1-9]\d* \(", strOutput)
        Assert.DoesNotContain("Sending...", strOutput)
        Assert.Contains("Ready.", strOutput)
    End Sub
End Class
