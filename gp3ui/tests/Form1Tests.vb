' The tests share port 333 and each drives a form on its own thread, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit makes a new instance for each test, so each test gets its own Form1, shown here and closed
''' in Dispose.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ' GP3EZ's end of the link; one listener serves every test, so port 333 is bound once.
    Shared ReadOnly gp3ez As New TcpListener(IPAddress.Loopback, 333)
    ReadOnly form As New Form1

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        form.Dispose()
    End Sub

    ' File > Connect; GP3EZ's end checks for the version query, answers it and is returned.
    Private Function Connect() As NetworkStream
        gp3ez.Start()
        ' The accept runs on a pool task because the form's connect blocks on a synchronous read
        ' of the version reply, so GP3EZ's end must answer from another thread.
        Dim accepted = Task.Run(Function()
                                    Dim s As NetworkStream = gp3ez.AcceptTcpClient().GetStream()
                                    ' A five-second timeout makes Expect fail instead of hanging
                                    ' when a message never arrives.
                                    s.ReadTimeout = 5000
                                    Expect(s, ":0")
                                    ' The reply ":7" has ':' first, so gp3ui records '7' as
                                    ' gp3ezversion.
                                    Send(s, ":7")
                                    Return s
                                End Function)
        form.ConnectToolStripMenuItem.PerformClick()
        ' Result waits for the accept task and rethrows if Expect failed inside it.
        Return accepted.Result
    End Function

    Private Function Gp3() As gp3ui
        ' The form keeps its gp3ui in a private field named gp3, so it is read by reflection.
        Return CType(GetType(Form1).GetField("gp3", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), gp3ui)
    End Function

    Private Shared Sub Send(ByVal s As NetworkStream, ByVal msg As String)
        ' msg.Length works as the byte count because ASCII gives one byte per character, and the
        ' single write keeps each message in one read on gp3ui's side.
        s.Write(Encoding.ASCII.GetBytes(msg), 0, msg.Length)
    End Sub

    Private Shared Sub Expect(ByVal s As NetworkStream, ByVal msg As String)
        Dim buf(msg.Length - 1) As Byte
        Dim got As Integer = 0
        ' A read may return fewer bytes than asked for, so reading repeats until the count is met;
        ' on zero bytes it stops and the comparison shows the shortfall.
        Do While got < buf.Length
            Dim n = s.Read(buf, got, buf.Length - got)
            If n = 0 Then Exit Do
            got += n
        Loop
        Assert.Equal(msg, Encoding.ASCII.GetString(buf, 0, got))
    End Sub

    ' Runs the form's messages until cond holds or the time passes.
    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Double = 2) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do Until cond() OrElse DateTime.Now > until
            ' DoEvents lets the updates that gp3ui marshals with Invoke from its pool thread run
            ' on this thread.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return cond()
    End Function

    ' Opens and closes a drop-down, so that its DropDownOpening handler runs.
    Private Shared Sub Open(ByVal menu As ToolStripMenuItem)
        menu.ShowDropDown()
        menu.HideDropDown()
    End Sub

    <Fact>
    Public Sub Form1ShowsTheHelpTextAndEightLeds()
        Dim leds = form.Controls.OfType(Of awcled.awcled)().ToList()
        Assert.Contains("File > Connect", form.Label5.Text)
        Assert.Equal(8, leds.Count)
        For Each led As Object In leds
            ' The LEDs are used late-bound as Object.
            led.Checked = True
            Assert.True(led.Checked)
        Next
    End Sub

    <Fact>
    Public Sub ConnectAsksForTheVersionAndEnablesPushMe()
        Connect()
        Assert.Equal("7"c, Gp3().gp3ezversion)
        Assert.True(form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub ValuesUpdateTheLabelsAndLedsAndBadMessagesAreSkipped()
        Dim s = Connect()
        Send(s, "T:0.2345")
        ' SetText calls Show on the target control, so Visible also shows that the message reached
        ' it.
        Assert.True(WaitFor(Function() form.Label1.Visible AndAlso form.Label1.Text = "23.5"))
        ' Label2 comes after the LEDs in the form's controls, so it is the last to change.
        Send(s, "dig:5")
        ' gp3ui decodes its whole zeroed 129-byte buffer, so unformatted text ends in NUL
        ' characters that are trimmed before comparing.
        Assert.True(WaitFor(Function() form.Label2.Visible AndAlso form.Label2.Text.TrimEnd(ChrW(0)) = "5"))
        ' 5 is binary 101, so these checks expect LED0 and led2 to sit on bits 0 and 2 and led1 on
        ' bit 1.
        Assert.True(form.LED0.Checked)
        Assert.True(form.led2.Checked)
        Assert.False(form.led1.Checked)

        ' "garbage" has no colon and ":5" has an empty tag, so both are dropped; "nope:1" matches
        ' no control's tag.
        For Each bad In {"garbage", ":5", "nope:1"}
            Send(s, bad)
            ' The pause lets each message arrive in its own read before the next one is sent.
            WaitFor(Function() False, 0.3)
        Next
        Assert.Equal("23.5", form.Label1.Text)
        Assert.True(form.led2.Checked)

        ' 3 is binary 011, so bit 1 is set and bit 2 is clear.
        Send(s, "dig:3")
        Assert.True(WaitFor(Function() form.Label2.Text.TrimEnd(ChrW(0)) = "3"))
        Assert.True(form.led1.Checked)
        Assert.False(form.led2.Checked)
    End Sub

    <Fact>
    Public Sub PushMeSendsIn1AndTurnsOffOnceTheLinkIsClosed()
        Dim s = Connect()
        form.Button1.PerformClick()
        Expect(s, "in1:+")

        ' When GP3EZ closes the link, the next push turns the button off instead of writing.
        s.Close()
        ' The closed link makes EndRead return zero, and gp3ui then drops its client.
        Assert.True(WaitFor(Function() Not Gp3().IsConnected))
        form.Button1.PerformClick()
        Assert.False(form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub ControlMenuSendsScriptAndWindowCommands()
        Dim s = Connect()
        form.StartToolStripMenuItem.PerformClick()
        Expect(s, "!start")
        form.StopToolStripMenuItem.PerformClick()
        Expect(s, "!stop")
        form.HideToolStripMenuItem.PerformClick()
        Expect(s, "!hide")
        form.ShowToolStripMenuItem.PerformClick()
        Expect(s, "!show")
    End Sub

    <Fact>
    Public Sub DisconnectAndClosingSayByeAndQuitAndResetAreSent()
        Dim s = Connect()
        ' Quit and reset are called directly on gp3ui.
        Gp3().quitGP3EZ()
        Expect(s, "!quit")
        Gp3().resetTriggers()
        Expect(s, "!treset")
        form.DisconnectToolStripMenuItem.PerformClick()
        Expect(s, "!bye")
        Assert.False(form.Button1.Enabled)

        ' A second connection on the same form uses the listener that is already running.
        s = Connect()
        form.Close()
        Expect(s, "!bye")
    End Sub

    <Fact>
    Public Sub DropDownsEnableTheirItemsByTheConnection()
        Open(form.FileToolStripMenuItem)
        Open(form.ControlToolStripMenuItem)
        Assert.True(form.ConnectToolStripMenuItem.Enabled)
        Assert.False(form.DisconnectToolStripMenuItem.Enabled)
        Assert.True(form.SetPortToolStripMenuItem.Enabled)
        Assert.Equal("&Set Port (333)", form.SetPortToolStripMenuItem.Text)
        Assert.False(form.StartToolStripMenuItem.Enabled)

        Connect()
        Open(form.FileToolStripMenuItem)
        Open(form.ControlToolStripMenuItem)
        Assert.True(form.ConnectToolStripMenuItem.Checked)
        Assert.False(form.ConnectToolStripMenuItem.Enabled)
        Assert.True(form.DisconnectToolStripMenuItem.Enabled)
        Assert.False(form.SetPortToolStripMenuItem.Enabled)
        Assert.True(form.StartToolStripMenuItem.Enabled)
        Assert.True(form.HideToolStripMenuItem.Enabled)

        form.DisconnectToolStripMenuItem.PerformClick()
        Open(form.FileToolStripMenuItem)
        Open(form.ControlToolStripMenuItem)
        Assert.True(form.ConnectToolStripMenuItem.Enabled)
        Assert.False(form.DisconnectToolStripMenuItem.Enabled)
        Assert.False(form.StopToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub SetTextTestsInvertedBitsFromEightAndFormatsNumbers()
        Connect()
        Dim led As New awcled.awcled
        Dim label As New Label
        ' Suffix "2" tests bit 2 of 5, which is set.
        Gp3().SetText(led, "5", "2")
        Assert.True(led.Checked)
        ' Suffix "10" tests bit 2 of Not 5, which is clear; suffix "9" then tests bit 1 of Not 5,
        ' which is set.
        Gp3().SetText(led, "5", "10")
        Assert.False(led.Checked)
        Gp3().SetText(led, "5", "9")
        Assert.True(led.Checked)
        Gp3().SetText(label, "3.14159", "0.00")
        Assert.Equal("3.14", label.Text)
        Gp3().SetText(label, "3.14159", "")
        Assert.Equal("3.14159", label.Text)
    End Sub
End Class
