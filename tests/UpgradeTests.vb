''' <summary>
''' Each test writes a fresh image to image.bin beside the program, presses btnUpgrade and follows
''' lblProgress until the outcome appears, then checks that btnUpgrade is usable again. The
''' successful run compares the bytes the meter kept in its folder with those written. The failing
''' runs use a meter that never leaves, one that stays away too long, or a listener on port 21 that
''' never answers.
''' </summary>
Public Class UpgradeTests
    Private Shared Function StartUpgrade(running As RunningForm, ip As String) As Byte()
        ' A new GUID gives 16 bytes that no file left by an earlier test can match.
        Dim image = Guid.NewGuid().ToByteArray()
        File.WriteAllBytes(Path.Combine(Application.StartupPath, "image.bin"), image)
        running.TypeIP(ip)
        running.Press("btnUpgrade")
        Return image
    End Function

    <Fact>
    Public Sub Upgrade_UploadsTheImageAndFollowsTheReset()
        RunningForm.StartMeter(3)
        Using running As New RunningForm()
            Dim image = StartUpgrade(running, "198.18.0.2")
            ' With a three-second reset, "Disconnected." comes first, and "Upgrade Finished." ends
            ' the text once the meter is back.
            Assert.True(RunningForm.WaitFor(Function() running.Text("lblProgress").StartsWith("Disconnected."), 20))
            Assert.True(RunningForm.WaitFor(Function() running.Text("lblProgress").EndsWith("Upgrade Finished."), 20))
            Assert.True(running.Enabled("btnUpgrade"))
            Assert.Equal(image, File.ReadAllBytes(Path.Combine(RunningForm.Meter, "image.bin")))
        End Using
    End Sub

    ' The disconnection and reconnection waits share the bar's 120 ticks; moving it near its end
    ' once the first wait has begun spares waiting the whole minute.
    <Theory>
    <InlineData(0, "Module never disconnected.")>
    <InlineData(600, "Module never reconnected.")>
    Public Sub Upgrade_ReportsAModuleThatDoesNotReset(resetSeconds As Integer, message As String)
        ' With 0 the meter never goes away; with 600 it stays away ten minutes, far past the
        ' reconnection wait.
        RunningForm.StartMeter(resetSeconds)
        Using running As New RunningForm()
            StartUpgrade(running, "198.18.0.2")
            Dim bar = CType(running.Form.Controls("ProgressBar1"), ProgressBar)
            ' A visible bar means the first wait has begun.
            Assert.True(RunningForm.WaitFor(Function() running.Ui(Function() bar.Visible), 20))
            ' The bar belongs to the UI thread, so it is set through Invoke.
            running.Form.Invoke(New Action(Sub() bar.Value = 115))
            Assert.True(RunningForm.WaitFor(Function() running.Text("lblProgress").Contains(message), 20))
            Assert.True(running.Enabled("btnUpgrade"))
        End Using
    End Sub

    <Fact>
    Public Sub Upgrade_ReportsAnFtpThatIsStillRunningAfterAMinute()
        ' An FTP server that takes the connection and never greets.
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 21)
        ' Start throws if another listener already holds port 21.
        silent.Start()
        Try
            Using running As New RunningForm()
                StartUpgrade(running, "127.0.0.1")
                ' 90 seconds covers the program's minute with room to spare.
                Assert.True(RunningForm.WaitFor(Function() running.Text("lblProgress").StartsWith("DOS command prompt timeout error!"), 90))
                Assert.True(running.Enabled("btnUpgrade"))
            End Using
        Finally
            ' The port is freed even when an assertion fails.
            silent.Stop()
        End Try
    End Sub
End Class
