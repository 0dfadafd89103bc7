Imports System.IO
Imports System.Runtime.InteropServices
Imports NextMidi.MidiPort.Output

''' <summary>
''' Jobs that talk to the EMX-1 behind the winmm stand-in. Its pattern memory lives as long as
''' the process, so these run in name order: GetMidi... before Job11 and Job12 store a pattern.
''' </summary>
<TestCaseOrderer("emxpt.Tests.ByNameOrderer", "emxpt.Tests")>
Public Class MidiTests

    <DllImport("libc")> Private Shared Function dup(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function dup2(fd As Integer, fd2 As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function close(fd As Integer) As Integer
    End Function
    <DllImport("libc", CharSet:=CharSet.Ansi)> Private Shared Function open(path As String, flags As Integer, mode As Integer) As Integer
    End Function

    ''' <summary>What the stand-in writes to stderr while work runs: what the device received.</summary>
    Private Shared Function DeviceLog(work As Action) As String
        Dim file = Path.Combine(NewTempDir(), "stderr.txt")
        ' dup keeps a copy of stderr so it can be put back. After dup2, the extra descriptor is
        ' closed, leaving only descriptor 2 on the file.
        Dim saved = dup(2)
        Dim fd = open(file, &H241, &H1B6)
        dup2(fd, 2)
        close(fd)
        Try
            work()
        Finally
            ' Restoring in Finally stops a failing step from leaving stderr redirected for later
            ' tests. The file is read only after this.
            dup2(saved, 2)
            close(saved)
        End Try
        Return IO.File.ReadAllText(file)
    End Function

    Private Shared Function Hex(bytes As IEnumerable(Of Byte)) As String
        Return String.Join(" ", bytes.Select(Function(b) b.ToString("X2")))
    End Function

    Private Shared Function Connected() As Form1
        Dim f = NewMainForm()
        ' Clicking Connect runs the identity exchange that Job10 checks before the test's own
        ' steps.
        f.Button6_Connect.PerformClick()
        Return f
    End Function

    Private Shared Function StatusText(f As Form1) As String
        Messages.Clear()
        Answer("OK")
        ' The indicator button shows the connection status as a message. Messages is cleared
        ' first, so Single returns that message and fails if any other appears.
        f.Button6_ConnectIndicator.PerformClick()
        Return Messages.Single()
    End Function

    <Fact>
    Public Sub GetMidiWithNothingStoredShowsTheFailure()
        Dim f = Connected()
        Try
            ' The request is logged as sent, but no dump comes back. The indicator turns red while
            ' the init button does not, and the status says the device failed to send.
            Dim log = DeviceLog(Sub() f.Button6_MIDIReceive.PerformClick())
            Assert.Contains("winmm stand-in: EMX-1 received F0 42 30 69 10 F7" & vbLf, log)
            Assert.Equal(Color.Red, f.Button6_ConnectIndicator.BackColor)
            Assert.NotEqual(Color.Red, f.Button6_Initializer.BackColor)
            Assert.Equal("EMXがデータを送信するのに失敗しました", StatusText(f))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job10_ConnectGetsTheIdentityReply()
        Dim f = NewMainForm()
        Try
            ' Before Connect, the status reports not connected.
            Assert.Equal("接続されていません（会話できていません）", StatusText(f))
            Dim log = DeviceLog(Sub() f.Button6_Connect.PerformClick())
            ' Connect sends exactly one message, the standard MIDI Universal identity request, and
            ' the reply turns the indicator green-yellow.
            Assert.Equal("winmm stand-in: EMX-1 received F0 7E 00 06 01 F7" & vbLf, log)
            Assert.Equal(Color.GreenYellow, f.Button6_ConnectIndicator.BackColor)
            Assert.Equal("接続完了", StatusText(f))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job11_GetMidiBringsTheDevicesPatternIn()
        Dim f = Connected()
        Try
            InitPattern(f)
            f.TextBox1.Text = "ONDEVICE"
            ' Step 7 of part 3 gets note 70 with gate 9, and SEND stores it on the device. The
            ' second InitPattern wipes the local copy, so only the receive can bring the 70 back.
            change_data(7, 9, 70, 3)
            f.Button6_SEND.PerformClick()
            InitPattern(f)
            Assert.Equal(128, get_note(7, 3))

            f.Button6_MIDIReceive.PerformClick()
            ' A complete dump marks the init button red until it is unpacked.
            Assert.Equal(Color.Red, f.Button6_Initializer.BackColor)
            Assert.Equal("EMXがデータを送信完了しました", StatusText(f))
            ' Init unpacks the waiting dump and clears the red mark; this time "No" is the answer
            ' to the second question.
            Answer("OK", "No")
            f.Button6_Initializer.PerformClick()
            Assert.Equal("ONDEVICE", f.TextBox1.Text)
            Assert.Equal(70, get_note(7, 3))
            Assert.NotEqual(Color.Red, f.Button6_Initializer.BackColor)

            ' Told not to ask again, init unpacks the next dump at once.
            change_data(7, 9, 71, 3)
            f.Button6_MIDIReceive.PerformClick()
            Answer("OK", "Yes")
            f.Button6_Initializer.PerformClick()
            f.Button6_MIDIReceive.PerformClick()
            change_data(7, 9, 71, 3)
            ' No replies are queued for this init, so it unpacks at once, and the device's 70
            ' replaces the local 71.
            f.Button6_Initializer.PerformClick()
            Assert.Equal(70, get_note(7, 3))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job12_SendHandsTheDeviceTheSavedBytes()
        Dim file = Path.Combine(NewTempDir(), "sent.syx")
        Dim f = Connected()
        Try
            InitPattern(f)
            f.TextBox1.Text = "SENT"
            ' Step 1 of part 0 gets note 50 with gate 2, so the dump sent differs from the init
            ' pattern.
            change_data(1, 2, 50, 0)
            Answer(file)
            f.Button2.PerformClick()
            Dim log = DeviceLog(Sub() f.Button6_SEND.PerformClick())
            ' SEND transmits, as one logged message, exactly the bytes that SAVE wrote to the
            ' file.
            Assert.Equal("winmm stand-in: EMX-1 received " & Hex(IO.File.ReadAllBytes(file)) & vbLf, log)
            Assert.Equal("EMXがデータを受信しました", StatusText(f))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job13_StartStopAndClockReachTheDeviceAfterConfirming()
        Dim f = Connected()
        Try
            InitPattern(f)
            Dim log = DeviceLog(Sub()
                                    ' The cancelled Start sends nothing, which is why the log has
                                    ' exactly four lines.
                                    Answer("Cancel")
                                    f.Button6_Start.PerformClick()
                                    Answer("OK")
                                    f.Button6_Start.PerformClick()
                                    Answer("OK")
                                    f.Button6_Stop.PerformClick()
                                    Answer("OK")
                                    f.Button6_ClockEnable.PerformClick()
                                End Sub)
            Dim lines = log.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(4, lines.Length)
            ' FA and FC are the standard MIDI Start and Stop bytes. Enabling the clock then sends
            ' two exclusive messages.
            Assert.Equal("winmm stand-in: EMX-1 received FA", lines(0))
            Assert.Equal("winmm stand-in: EMX-1 received FC", lines(1))
            Assert.StartsWith("winmm stand-in: EMX-1 received F0 42 30 69 51 00 00 32", lines(2))
            Assert.EndsWith("7D 7E 7F F7", lines(2))
            Assert.Equal("winmm stand-in: EMX-1 received F0 42 30 69 23 F7", lines(3))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job15_DeviceHelpersWorkOnTheStandInsDevices()
        Assert.Equal({1, 1}, {NumberOfInputDevices, NumberOfOutputDevices})
        Assert.Equal({"EMX-1"}, MidiInputDevNames.Cast(Of String))
        Assert.Equal({"EMX-1"}, MidiOutputDevNames.Cast(Of String))
        ' Search matches part of a name with case ignored, and returns -1 when no device matches.
        Assert.Equal({0, 0, -1}, {SearchInDevId("emx"), SearchOutDevId("X-1"), SearchInDevId("volca")})
        Using input As New MidiInputDevice, output As New MidiOutputDevice
            ' An input that is not open reports NoDevice and cannot be connected.
            Assert.Equal(NoDevice, GetSystemInputDeviceId(input))
            Assert.False(ConnectDevice(input, output))
            input.Open(0)
            Assert.Equal(0, output.Open(0))
            Assert.Equal("EMX-1", input.Name)
            Assert.Equal({0, 0}, {GetSystemInputDeviceId(input), GetSystemOutputDeviceId(output)})
            ' ConnectDevice and DisconnectDevice each succeed once, and a repeat call returns
            ' False.
            Assert.True(ConnectDevice(input, output))
            Assert.False(ConnectDevice(input, output))
            Assert.True(DisconnectDevice(input, output))
            Assert.False(DisconnectDevice(input, output))
        End Using
        ' Known codes map to text, and an unknown code comes back as its number.
        Assert.Equal("no MIDI device with that id", GetInputErrorString(2))
        Assert.Equal("the header is still in use", GetOutputErrorString(65))
        Assert.Equal("9999", GetOutputErrorString(9999))
        ' Hex digits are read in either case, and spaces between bytes are optional: "F0 7e 00F7"
        ' gives four bytes.
        Assert.Equal(New Byte() {&HF0, &H7E, 0, &HF7}, ConvertHexStringToByteArray("F0 7e 00F7"))
    End Sub

    <Fact>
    Public Sub IdChecksAcceptOnlyExistingDevices()
        ' With one device present, only id 0 is valid.
        Assert.Equal({False, True, False}, {IsValidInDevId(-1), IsValidInDevId(0), IsValidInDevId(1)})
        Assert.Equal({False, True, False}, {IsValidOutDevId(-1), IsValidOutDevId(0), IsValidOutDevId(1)})
    End Sub

    <Fact>
    Public Sub HexTextIsRefusedWhenOddOrNotHex()
        ' Nothing, an odd number of digits, a tab or a non-hex digit each give Nothing, while text
        ' of only spaces gives an empty array.
        Assert.Null(ConvertHexStringToByteArray(Nothing))
        Assert.Null(ConvertHexStringToByteArray("F0 7"))
        Assert.Null(ConvertHexStringToByteArray("F0" & vbTab & "7E"))
        Assert.Null(ConvertHexStringToByteArray("G0"))
        Assert.Empty(ConvertHexStringToByteArray(" "))
    End Sub

    <Fact>
    Public Sub InputDeviceDispatchesLongShortSystemClockAndErrors()
        Dim received As New List(Of String)
        Using input As New MidiInputDevice
            AddHandler input.LongMsgReceived, Sub(s, e) received.Add("long " & e.Message)
            AddHandler input.ShortMsgReceived, Sub(s, e) received.Add("short " & e.MsgEvent.ToString() & " " & e.Channel.ToString() & " " & e.Data1 & " " & e.Data2)
            AddHandler input.SystemMsgReceived, Sub(s, e) received.Add("system " & e.Msg.ToString())
            AddHandler input.TimingClockReceived, Sub(s, e) received.Add("clock")
            AddHandler input.ErrorMsgReceived, Sub(s, e) received.Add("error " & e.Code.ToString() & " " & e.Description)

            ' Id 3 does not exist, so opening it raises the error event and leaves the input
            ' unconnected.
            input.Open(3)
            Assert.False(input.Connected)
            input.Open(0)
            Assert.True(input.Connected)
            input.Start()
            input.Reset()
            input.Start()
            Dim port As New MidiOutPort("EMX-1")
            port.Open()
            port.Send(New NextMidi.DataElement.ExclusiveEvent(New Byte() {&HF0, &H7E, &H7F, &H6, &H1, &HF7}))
            port.Close()

            ' CallbackProc is private, so it is called through reflection with the same message
            ' code each time. value1 is a packed short message: status in the low byte, then
            ' data1, then data2.
            Dim callback = Sub(value1 As Integer) CallPrivate(input, "CallbackProc", IntPtr.Zero, &H3C3, IntPtr.Zero, New IntPtr(value1), New IntPtr(5))
            ' Status 93 is note-on on channel index 3, shown as CH4, with data 3C = 60 and 40 =
            ' 64.
            callback(&H403C93)
            ' Status E0 is pitch bend on channel index 0, shown as CH1, with data 00 and 20 = 32.
            callback(&H2000E0)
            ' With the clock off, F8 arrives as a system TimingClock; FA is Start and F2 is
            ' SongPositionPointer.
            callback(&HF8)
            callback(&HFA)
            callback(&H1002F2)
            ' Once MidiClockEnabled is set, F8 raises TimingClockReceived instead of a system
            ' message.
            input.MidiClockEnabled = True
            callback(&HF8)
        End Using
        Assert.Equal({"error BadDeviceId no MIDI device with that id",
                      "long F0 7E 00 06 02 42 69 00 00 00 04 00 01 00 F7",
                      "short NoteOn CH4 60 64", "short PitchBend CH1 0 32",
                      "system TimingClock", "system Start", "system SongPositionPointer", "clock"}, received)
    End Sub

    <Fact>
    Public Sub ExclusiveReceiveMatchesRepliesAndCollectsDumps()
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            Dim initial = byteData.ToArray()
            ' MidiExclusiveReceive is called directly with the bytes a device would send.
            Dim receive = Sub(bytes As Byte()) f.MidiExclusiveReceive(Nothing, New LongMsgReceivedEventArgs(bytes, 0))
            ' These two replies differ only in their fifth byte. One turns the indicator green
            ' with a status that the device sent data; the other turns it red with a status that
            ' the device failed to receive.
            receive({&HF0, &H42, &H30, &H69, &H21, &HF7})
            Assert.Equal(Color.Green, f.Button6_ConnectIndicator.BackColor)
            Assert.Equal("EMXがデータを送信しました", StatusText(f))
            receive({&HF0, &H42, &H30, &H69, &H24, &HF7})
            Assert.Equal(Color.Red, f.Button6_ConnectIndicator.BackColor)
            Assert.Equal("EMXがデータを受信するのに失敗しました", StatusText(f))

            ' A message that is neither a reply nor a whole dump is kept but does not finish one.
            receive({&HF0, &H42, &H30, &H69, &H40, 1, 2, 3})
            Assert.NotEqual(Color.Red, f.Button6_Initializer.BackColor)
            ' 5499 bytes is a whole dump, the size SAVE writes. It marks init red and sets the
            ' private bytelength.
            receive(InitByte.Take(5499).ToArray())
            Assert.Equal(Color.Red, f.Button6_Initializer.BackColor)
            Assert.Equal(5499, CInt(GetField(f, "bytelength")))

            ' A shorter dump after a longer one keeps InitByte's bytes past its end.
            Dim changed = InitByte
            changed(5000) = CByte(changed(5000) Xor 1)
            receive(changed.Take(5499).ToArray())
            receive(InitByte.Take(5000).ToArray())
            ' Unpacking the collected dump must give back exactly the bytes that InitPattern
            ' produced.
            Answer("OK", "No")
            f.Button6_Initializer.PerformClick()
            Assert.Equal(initial, byteData)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

End Class
