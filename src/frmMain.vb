''' <summary>
''' Drives a device firmware upgrade from a Windows form. The user first copies a chosen .bin file
''' to image.bin in the program folder, then enters the device's four IP octets and presses Upgrade.
''' The upgrade is a state machine in PhaseProcess, stepped by Timer1 ticks and keyed by the shared
''' Process and IP fields. It runs the command-line ftp client with the ftpload.dat script, pings
''' the device until it stops answering and then until it answers again, and reports each step in
''' lblProgress. DisableUI and EnableUI bracket each long operation, and the Ping button reuses the
''' same address check, with Timer2 restoring the form afterwards.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Current phase of the upgrade. It is set to LoadFile by btnUpgrade_Click and advanced after
    ''' that only inside PhaseProcess.
    ''' </summary>
    Dim Process As Phase
    ''' <summary>
    ''' Dotted address built by the last successful validation in btnUpgrade_Click or btnPing_Click.
    ''' PhaseProcess reads it for the ftp command and for every ping.
    ''' </summary>
    Dim IP As String

    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click
        Dim error_flag As Boolean = False
        ' The controls are locked first, so each path out of this handler must either start
        ' Timer1, whose ending phases call EnableUI, or call EnableUI itself.
        DisableUI()

        ' Build IP address from textboxes
        If txtIP1.Text <> "" And txtIP2.Text <> "" And txtIP3.Text <> "" And txtIP4.Text <> "" Then
            ' TextChanged leaves only numbers and MaxLength is 3, so CSng cannot fail here. Each octet
            ' is 0 to 999, and this rejects 256 and above.
            If (CSng(txtIP1.Text) < 256) And (CSng(txtIP2.Text) < 256) And (CSng(txtIP3.Text) < 256) And (CSng(txtIP4.Text) < 256) Then
                IP = txtIP1.Text + "." + txtIP2.Text + "." + txtIP3.Text + "." + txtIP4.Text
            Else
                error_flag = True
            End If
        Else
            error_flag = True
        End If

        ' The ftp script is named without a path, so the working directory must be the program
        ' folder. The file dialog in btnOpen_Click can move it elsewhere.
        If error_flag = False Then
            ' Change to application directory
            If CurDir() <> Application.StartupPath Then
                ChDir(Application.StartupPath)
            End If
            lblProgress.Text = "Attempting upload."
            ' DoEvents repaints the label now, because the ftp run on the first tick blocks the UI
            ' thread.
            Application.DoEvents()

            ' Start the upload process
            Process = Phase.LoadFile
            ' The work starts on the next Timer1 tick, not here, so this click handler returns
            ' before the blocking ftp call.
            Timer1.Enabled = True
        Else
            MsgBox("Error:  Invalid IP address.  Please enter a valid IP address.", MsgBoxStyle.Exclamation)
            EnableUI()
        End If
    End Sub

    ''' <summary>
    ''' Phases of the upgrade state machine. Each Error_ value shows its message and ends the run on
    ''' the tick after it is set.
    ''' </summary>
    Enum Phase As Integer
        LoadFile = 0
        WaitingForDisconnection
        WaitingForReconnection
        DeleteConfiguration
        Finished
        Error_Shell_Timeout
        Error_WaitingForDisconnection_Timeout
        Error_WaitingForReconnection_Timeout
    End Enum

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        PhaseProcess()
    End Sub

    Private Sub PhaseProcess()
        Dim shellResult As Integer
        ' Static, so it keeps its value between ticks. It counts ticks so that a ping is sent only
        ' on every sixth one.
        Static upCounter As Integer
        Select Case Process
            Case Phase.LoadFile
                ' The timer stops while Shell blocks for up to 60 seconds, so no tick re-enters
                ' this method during the ftp run.
                Timer1.Enabled = False
                ' With Wait set, Shell returns 0 if ftp exits within the timeout and the process
                ' ID otherwise. Any nonzero result therefore means ftp was still running after
                ' 60000 ms.
                shellResult = Shell("ftp -s:ftpload.dat " + IP, AppWinStyle.NormalFocus, True, 60000)
                If shellResult <> 0 Then
                    Process = Phase.Error_Shell_Timeout
                    ' The timer is turned back on only so that the next tick reaches the
                    ' Error_Shell_Timeout case and reports it.
                    Timer1.Enabled = True
                Else
                    ' Wait for disconnection
                    Process = Phase.WaitingForDisconnection
                    ' Starting at 4 instead of 0 makes the first ping come on the second tick
                    ' after the upload (5, then 6) rather than the sixth.
                    upCounter = 4
                    ProgressBar1.Value = 0
                    ProgressBar1.Visible = True
                    Timer1.Enabled = True
                End If
            Case Phase.WaitingForDisconnection
                ' ProgressBar1.Value doubles as the timeout clock, with 120 ticks in all. It is
                ' not reset when the reconnection phase starts, so both waits share one budget: if
                ' the disconnect is seen at tick 50, reconnection has 70 ticks left.
                If ProgressBar1.Value < 120 Then
                    ProgressBar1.Value += 1
                Else
                    Process = Phase.Error_WaitingForDisconnection_Timeout
                    ' Exit Select leaves the error case for the next tick, which then stops the
                    ' timer.
                    Exit Select
                End If
                upCounter += 1
                If upCounter >= 6 Then
                    upCounter = 0
                    ' Test to see if module stops answering (now in upgrade mode)
                    Try
                        ' A reply means the device has not yet gone down to apply the upgrade, so
                        ' the phase stays the same.
                        If My.Computer.Network.Ping(IP) = True Then
                            lblProgress.Text = "Waiting for device reset" + vbCrLf + _
                            "Please wait..." + vbCrLf + _
                            "Process could take up to 1 minute"
                            Application.DoEvents()
                        Else
                            upCounter = 0
                            lblProgress.Text = "Disconnected.  Waiting for device reset." + vbCrLf + _
                            "Please wait..." + vbCrLf + _
                            "Process could take up to 1 minute"
                            Application.DoEvents()
                            ' Wait for reconnection
                            Process = Phase.WaitingForReconnection
                        End If
                    Catch ex As Exception
                        ' A ping exception is treated like a missing reply, and the device is
                        ' taken to be resetting.
                        upCounter = 0
                        lblProgress.Text = "Ping Error.  Possible Network Disconnection." + vbCrLf + _
                        "Waiting for device reset." + vbCrLf + _
                        "Please wait..." + vbCrLf + _
                        "Process could take up to 1 minute"
                        Application.DoEvents()
                        ' Wait for reconnection
                        Process = Phase.WaitingForReconnection
                    End Try
                End If
            Case Phase.WaitingForReconnection
                If ProgressBar1.Value < 120 Then
                    ProgressBar1.Value += 1
                Else
                    Process = Phase.Error_WaitingForReconnection_Timeout
                    Exit Select
                End If
                upCounter += 1
                If upCounter >= 6 Then
                    upCounter = 0
                    ' Test to see if module comes back online (upgrade finished and reset complete)
                    Try
                        ' A reply after the disconnect is taken as the end of the device reset,
                        ' and so as success.
                        If My.Computer.Network.Ping(IP) = True Then
                            ProgressBar1.Visible = False
                            lblProgress.Text = "Connected.  Module reset." + vbCrLf + _
                            "Upgrade Finished."
                            Application.DoEvents()
                            upCounter = 0
                            ' The timer stops here, so nothing runs for the Finished phase.
                            Timer1.Enabled = False
                            Process = Phase.Finished
                            EnableUI()
                            Exit Select
                        Else
                            ' Wait for reconnection
                            lblProgress.Text = "Disconnected.  Waiting for device reset." + vbCrLf + _
                            "Please wait..." + vbCrLf + _
                            "Process could take up to 1 minute"
                            Application.DoEvents()
                            Process = Phase.WaitingForReconnection
                        End If
                    Catch ex As Exception
                        ' Ping exceptions here leave the phase unchanged, so the wait goes on
                        ' until a reply comes or the 120-tick limit is reached.
                        Process = Phase.WaitingForReconnection
                        lblProgress.Text = "Ping Error.  Possible Network Disconnection." + vbCrLf + _
                        "Waiting for device reset." + vbCrLf + _
                        "Please wait..." + vbCrLf + _
                        "Process could take up to 1 minute"
                        Application.DoEvents()
                    End Try
                End If
            Case Phase.DeleteConfiguration
                ' Wait for delete of configuration
            Case Phase.Error_Shell_Timeout
                ' Each error case stops the timer, hides the bar and gives the controls back,
                ' which ends the run.
                Timer1.Enabled = False
                ProgressBar1.Visible = False
                lblProgress.Text = "DOS command prompt timeout error!" + vbCrLf + _
                "File never uploaded."
                EnableUI()
            Case Phase.Error_WaitingForDisconnection_Timeout
                Timer1.Enabled = False
                ProgressBar1.Visible = False
                lblProgress.Text = "Waiting for device reset error!" + vbCrLf + _
                "Module never disconnected." + vbCrLf + _
                "File may have not uploaded." + vbCrLf + _
                "Check web page for software version."
                EnableUI()
            Case Phase.Error_WaitingForReconnection_Timeout
                Timer1.Enabled = False
                ProgressBar1.Visible = False
                lblProgress.Text = "Waiting for device reset error!" + vbCrLf + _
                "Module never reconnected." + vbCrLf + _
                "File may have not uploaded." + vbCrLf + _
                "Check web page for software version."
                EnableUI()
        End Select
    End Sub

    Private Sub txtIP1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIP1.KeyDown, txtIP2.KeyDown, txtIP3.KeyDown, txtIP4.KeyDown
        ' Enter moves focus to the next octet box, as Tab would.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub txtIP1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP1.KeyPress, txtIP2.KeyPress, txtIP3.KeyPress, txtIP4.KeyPress
        Dim nKey As Short
        nKey = Asc(e.KeyChar)
        ' Typing a period also moves to the next box. The period itself is then dropped by the
        ' digit check below, since 46 is below 48.
        If nKey = 46 Then  ' decimal
            SendKeys.Send("{TAB}")
        End If
        ' Only digit codes 48 to 57 and backspace 8 pass. Any other key is replaced by character 0
        ' and marked handled, so the box never receives it.
        If ((nKey < 48) Or (nKey > 57)) And (nKey <> 8) Then ' numbers or backspace
            nKey = 0
        End If
        e.KeyChar = Chr(nKey)
        If nKey = 0 Then
            e.Handled = True
        Else
            e.KeyChar = Chr(nKey)
        End If
    End Sub

    Private Sub txtIP1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP1.TextChanged, txtIP2.TextChanged, txtIP3.TextChanged, txtIP4.TextChanged
        Dim txt As TextBox = sender
        If txt.Text <> "" Then
            ' The text is normalised through a number, so "007" becomes "7" and the built address
            ' has no leading zeros. Val also reads pasted text that is not a number, as 0.
            txt.Text = CStr(Val(txt.Text)).Trim
        End If
    End Sub

    Private Sub DisableUI()
        txtIP1.Enabled = False
        txtIP2.Enabled = False
        txtIP3.Enabled = False
        txtIP4.Enabled = False
        btnOpen.Enabled = False
        btnUpgrade.Enabled = False
        btnPing.Enabled = False
        btnExit.Enabled = False
        ' DoEvents makes the disabled state paint before the caller begins blocking work.
        Application.DoEvents()
    End Sub

    Private Sub EnableUI()
        txtIP1.Enabled = True
        txtIP2.Enabled = True
        txtIP3.Enabled = True
        txtIP4.Enabled = True
        btnOpen.Enabled = True
        btnUpgrade.Enabled = True
        btnPing.Enabled = True
        btnExit.Enabled = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' End stops the process at once, without raising the form's closing events.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        End
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Puts the caret in the first octet box when the form first appears.
        If txtIP2.CanFocus Then
            txtIP1.Focus()
        End If
    End Sub

    Private Sub btnPing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPing.Click
        Dim error_flag As Boolean = False
        ' Build IP address from textboxes
        If txtIP1.Text <> "" And txtIP2.Text <> "" And txtIP3.Text <> "" And txtIP4.Text <> "" Then
            ' Same octet check as btnUpgrade_Click. A failure here shows the message without
            ' calling EnableUI, since the controls have not been disabled yet.
            If (CSng(txtIP1.Text) < 256) And (CSng(txtIP2.Text) < 256) And (CSng(txtIP3.Text) < 256) And (CSng(txtIP4.Text) < 256) Then
                IP = txtIP1.Text + "." + txtIP2.Text + "." + txtIP3.Text + "." + txtIP4.Text
            Else
                error_flag = True
            End If
        Else
            error_flag = True
        End If

        If error_flag = False Then
            lblProgress.Text = "Testing"
            DisableUI()
            Try
                ' Ping runs on the UI thread and blocks it until a reply arrives or the ping times
                ' out.
                If My.Computer.Network.Ping(IP) = True Then
                    lblProgress.Text = "Device found."
                Else
                    lblProgress.Text = "No Device found."
                End If
            Catch ex As Exception
                lblProgress.Text = "Network Ping Error." + vbCrLf + "Network not available."
            End Try
            ' Timer2 keeps the result on screen and the controls locked for one interval, and its
            ' tick then restores the form.
            Timer2.Enabled = True
        Else
            MsgBox("Error:  Invalid IP address.  Please enter a valid IP address.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' The timer turns itself off, so this runs once per ping.
        Timer2.Enabled = False
        EnableUI()
        lblProgress.Text = "Enter the IP address of the device and press the Upgrade button."
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim destination As String
        Dim fileName As String

        ' Every chosen file is copied to this one fixed name, overwriting any earlier copy, so
        ' image.bin holds the last file opened.
        destination = Application.StartupPath + "\image.bin"
        OpenFileDialog1.InitialDirectory = Application.StartupPath + "\Image Files"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Binary file (*.bin)|*.bin"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                FileSystem.FileCopy(OpenFileDialog1.FileName, destination)
                fileName = New System.IO.FileInfo(OpenFileDialog1.FileName).Name
                lblProgress.Text = "Opened and saved file:  " + fileName
                lblProgress.Text = lblProgress.Text + vbCrLf + "Only need to perform again when changing files."
                lblProgress.Text = lblProgress.Text + vbCrLf + "Enter IP address and press the Upgrade button."
            Catch ex As Exception
                ' Copy and file-name errors are shown to the user, and the label keeps its
                ' previous text.
                MsgBox("File Open And Copy Error." + vbCrLf + ex.Message)
            End Try
        End If
        ' The dialog can change the working directory, and the upgrade finds its ftp script by
        ' relative name. The directory is therefore restored here whether or not a file was
        ' chosen.
        ChDir(Application.StartupPath)
    End Sub

End Class
