' Runs frmMain as the program does, in Application.Run on a thread of its own, and drives it as a
' user would: keys from xdotool, buttons pressed, dialogs answered when they open. There is one
' screen, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Class RunningForm
    Implements IDisposable

    Public Const Prompt As String = "Enter the IP address of the device and press the Upgrade button."
    Public ReadOnly Form As frmMain
    Private ReadOnly uiThread As Threading.Thread

    Sub New()
        Dim shown As New Threading.ManualResetEvent(False)
        Dim created As frmMain = Nothing
        uiThread = New Threading.Thread(Sub()
                                            created = New frmMain()
                                            AddHandler created.Shown, Sub() shown.Set()
                                            Application.Run(created)
                                        End Sub)
        uiThread.IsBackground = True  ' A failed test leaves no thread that keeps the run going.
        uiThread.SetApartmentState(Threading.ApartmentState.STA)
        uiThread.Start()
        shown.WaitOne()
        Form = created
        Assert.True(WaitFor(Function() Ui(Function() Windows.Forms.Form.ActiveForm Is Form), 5))
    End Sub

    Function Ui(Of T)(read As Func(Of T)) As T
        Return CType(Form.Invoke(read), T)
    End Function

    Function Text(control As String) As String
        Return Ui(Function() Form.Controls(control).Text)
    End Function

    Sub SetText(control As String, value As String)
        Form.Invoke(New Action(Sub() Form.Controls(control).Text = value))
    End Sub

    Sub TypeIP(ip As String)
        Dim octets = ip.Split("."c)
        For i = 0 To 3
            SetText("txtIP" & (i + 1), octets(i))
        Next
    End Sub

    Function Enabled(control As String) As Boolean
        Return Ui(Function() Form.Controls(control).Enabled)
    End Function

    ' Presses the button without waiting for what it does: it may open a dialog or run for long.
    Sub Press(button As String)
        Form.BeginInvoke(New Action(Sub() CType(Form.Controls(button), Button).PerformClick()))
    End Sub

    ' Waits for a dialog over the form to take the focus, and returns its title.
    Function WaitForDialog() As String
        Dim title As String = Nothing
        WaitFor(Function() Ui(Function()
                                  For Each open As Form In Application.OpenForms
                                      If open.Modal AndAlso open.ContainsFocus Then title = open.Text
                                  Next
                                  Return title IsNot Nothing
                              End Function), 10)
        Return title
    End Function

    Shared Function WaitFor(condition As Func(Of Boolean), seconds As Double) As Boolean
        Dim watch = Stopwatch.StartNew()
        Do Until condition()
            If watch.Elapsed.TotalSeconds > seconds Then Return False
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    Shared Sub Xdotool(args As String)
        Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False}).WaitForExit()
        Threading.Thread.Sleep(300)
    End Sub

    ' (Re)starts the meter stand-in, which stays away for resetSeconds after an upload and keeps
    ' what it receives in the folder Meter.
    Public Shared ReadOnly Meter As String = Path.Combine(Path.GetTempPath(), "meter")

    Shared Sub StartMeter(resetSeconds As Integer)
        Dim start As New ProcessStartInfo(Path.Combine(Application.StartupPath, "../../../../stubs/meter"), "start") With {.UseShellExecute = False}
        start.EnvironmentVariables("METER_RESET") = resetSeconds.ToString()
        start.EnvironmentVariables("METER_DIR") = Meter
        Dim run = Process.Start(start)
        run.WaitForExit()
        Assert.Equal(0, run.ExitCode)
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Form.BeginInvoke(New Action(AddressOf Form.Close))
        uiThread.Join(10000)
    End Sub
End Class
