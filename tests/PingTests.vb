''' <summary>
''' Each test drives a live frmMain through RunningForm: it fills the four octets, presses a button
''' without waiting, then polls lblProgress and the button's state. The ping tests start the meter
''' first so that an address answers; the invalid-address theory starts none, since no ping or
''' upload should happen.
''' </summary>
Public Class PingTests
    <Fact>
    Public Sub PingTest_FindsTheMeterAndGivesTheControlsBackAfterTwoSeconds()
        RunningForm.StartMeter(5)
        Using running As New RunningForm()
            running.TypeIP("198.18.0.2")
            running.Press("btnPing")
            Assert.True(RunningForm.WaitFor(Function() running.Text("lblProgress") = "Device found.", 5))
            ' Read straight after "Device found." appears, while the controls are still held back.
            Assert.False(running.Enabled("btnPing"))
            Assert.True(RunningForm.WaitFor(Function() running.Text("lblProgress") = RunningForm.Prompt, 5))
            Assert.True(running.Enabled("btnPing"))
        End Using
    End Sub

    <Fact>
    Public Sub PingTest_AnUnusedAddressIsNoDevice()
        RunningForm.StartMeter(5)
        Using running As New RunningForm()
            running.TypeIP("198.18.0.3")
            running.Press("btnPing")
            Assert.True(RunningForm.WaitFor(Function() running.Text("lblProgress") = "No Device found.", 5))
        End Using
    End Sub

    ' An empty or too large octet: the message box, no ping or upload, and the controls stay usable.
    <Theory>
    <InlineData("btnPing", "")>
    <InlineData("btnUpgrade", "256")>
    Public Sub InvalidAddress_ShowsTheMessageBox(button As String, lastOctet As String)
        Using running As New RunningForm()
            ' An empty last octet makes "198.18.0." split into four parts, the last one empty; 256
            ' is one past the largest octet value.
            running.TypeIP("198.18.0." & lastOctet)
            running.Press(button)
            Assert.NotNull(running.WaitForDialog())
            ' The message box holds the focus, so the Return from xdotool answers it.
            RunningForm.Xdotool("key Return")
            Assert.True(RunningForm.WaitFor(Function() running.Enabled(button), 5))
            Assert.Equal(RunningForm.Prompt, running.Text("lblProgress"))
        End Using
    End Sub
End Class
