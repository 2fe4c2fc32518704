''' <summary>
''' Checks the form's state at start and its octet key handling on a live RunningForm, and that the
''' built program ends through its Exit button. Keys from xdotool reach whichever window has the
''' focus, which is the form once the RunningForm constructor has seen it become active.
''' </summary>
Public Class WindowTests
    <Fact>
    Public Sub Start_OpensWithIconAndFocusInFirstOctet()
        Using running As New RunningForm()
            Assert.Equal("Ethernet Module Upgrade Tool", running.Ui(Function() running.Form.Text))
            Assert.Equal(16, running.Ui(Function() running.Form.Icon.Width))
            Assert.True(running.Ui(Function() running.Form.Controls("txtIP1").Focused))
        End Using
    End Sub

    <Fact>
    Public Sub OctetEntry_TakesDigitsAndMovesOnDotAndEnter()
        Using running As New RunningForm()
            ' "19a8" leaves 198, since the letter is dropped; the dot moves to txtIP2, where "7x5"
            ' leaves 75. BackSpace, 4 and Return then give 74 and move on to txtIP3.
            RunningForm.Xdotool("type --delay 60 19a8.7x5")
            RunningForm.Xdotool("key BackSpace 4 Return")
            Assert.Equal("198", running.Text("txtIP1"))
            Assert.Equal("74", running.Text("txtIP2"))
            Assert.True(running.Ui(Function() running.Form.Controls("txtIP3").Focused))
            ' Text set directly also passes the box's own filter: leading zeros go, and non-digits
            ' become 0.
            running.SetText("txtIP3", "007")
            Assert.Equal("7", running.Text("txtIP3"))
            running.SetText("txtIP4", "ab")  ' pasted, past the key filter
            Assert.Equal("0", running.Text("txtIP4"))
        End Using
    End Sub

    <Fact>
    Public Sub Exit_EndsTheProgram()
        ' Where the program lays out its Exit button, seen in a form of the same build.
        Dim exitButton As Drawing.Rectangle
        Using running As New RunningForm()
            ' The RunningForm is closed before the program starts, so only one window has the
            ' searched title.
            exitButton = running.Ui(Function() running.Form.Controls("btnExit").Bounds)
        End Using
        Dim program = Process.Start(New ProcessStartInfo("mono", "EthernetUpdate.exe") With {
            .UseShellExecute = False, .WorkingDirectory = Application.StartupPath})
        Try
            ' Each try clicks 10 pixels inside the button and waits a second for the exit, for up
            ' to 20 seconds; HasExited below gives the verdict.
            RunningForm.WaitFor(Function()
                                    RunningForm.Xdotool($"search --sync --onlyvisible --name ""Ethernet Module Upgrade Tool"" mousemove --window %1 {exitButton.X + 10} {exitButton.Y + 10} click 1")
                                    Return program.WaitForExit(1000)
                                End Function, 20)
            Assert.True(program.HasExited)
        Finally
            ' Killing a program still open keeps its window from taking the next test's keys.
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub
End Class
