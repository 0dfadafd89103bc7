Imports System.IO

Public Class ImportTests

    ''' <summary>A note of a test file: tick, note, length in ticks, channel 0 to 15.</summary>
    Private Structure N
        ''' <summary>
        ''' Tick is absolute from the start of the track, and Length is also in ticks, so the
        ''' note-off is written at Tick + Length.
        ''' </summary>
        Dim Tick, Note, Length, Channel As Integer
        Sub New(t As Integer, n As Integer, l As Integer, Optional c As Integer = 0)
            Tick = t : Note = n : Length = l : Channel = c
        End Sub
    End Structure

    ''' <summary>Writes a format 1 Standard MIDI File with one track per note list.</summary>
    Private Shared Function WriteSmf(name As String, resolution As Integer, ParamArray tracks As N()()) As String
        ' Each file goes into a new temp directory. Its name also becomes the pattern name that
        ' the import sets.
        Dim file = Path.Combine(NewTempDir(), name)
        Dim out As New List(Of Byte)
        out.AddRange(Text.Encoding.ASCII.GetBytes("MThd"))
        ' The header chunk holds length 6, format 1, the track count in a single byte (so there
        ' are fewer than 256 tracks), and then ticks per quarter note in big-endian order; 480
        ' gives 01 E0.
        out.AddRange({0, 0, 0, 6, 0, 1, 0, CByte(tracks.Length), CByte(resolution >> 8), CByte(resolution And &HFF)})
        For Each notes In tracks
            ' Each note gives a note-on with velocity 100 and a note-off at its end. OrderBy is
            ' stable, so events on the same tick keep list order; for example, the note-off at 240
            ' comes before a later note's note-on at 240.
            Dim events = notes.SelectMany(Function(x) {({x.Tick, &H90 + x.Channel, x.Note, 100}), ({x.Tick + x.Length, &H80 + x.Channel, x.Note, 0})}).OrderBy(Function(e) e(0)).ToList()
            Dim body As New List(Of Byte)
            Dim last = 0
            For Each e In events
                ' Delta times are relative to the previous event and are written as a
                ' variable-length quantity: the low seven bits go last, and each earlier group has
                ' its top bit set, so 480 becomes 83 60.
                Dim delta = e(0) - last
                last = e(0)
                Dim v As New List(Of Byte) From {CByte(delta And &H7F)}
                delta >>= 7
                While delta > 0
                    v.Insert(0, CByte((delta And &H7F) Or &H80))
                    delta >>= 7
                End While
                body.AddRange(v)
                body.AddRange({CByte(e(1)), CByte(e(2)), CByte(e(3))})
            Next
            ' End-of-track meta event, at delta 0.
            body.AddRange({0, &HFF, &H2F, 0})
            out.AddRange(Text.Encoding.ASCII.GetBytes("MTrk"))
            ' GetBytes gives host byte order, and reversing it gives the big-endian chunk length
            ' on a little-endian host.
            out.AddRange(BitConverter.GetBytes(body.Count).Reverse())
            out.AddRange(body)
        Next
        IO.File.WriteAllBytes(file, out.ToArray())
        Return file
    End Function

    Private Shared Function Dialog() As Form3SMFREAD
        ' The import dialog is the project's default form instance, so its fields can still be
        ' read after it closes.
        Return Global.emxpt.My.MyProject.Forms.Form3SMFREAD
    End Function

    ''' <summary>Chooses the file with smf(*.mid), then works the import dialog.</summary>
    Private Shared Sub Import(f As Form1, file As String, work As Action(Of Form3SMFREAD), ParamArray messages As Object())
        ' The replies are used in order: the path answers the file chooser, the action runs inside
        ' the import dialog, and the remaining replies go to the messages after it.
        Dim answers As New List(Of Object) From {file, New Action(Of Form)(Sub(d) work(CType(d, Form3SMFREAD)))}
        answers.AddRange(messages)
        Answer(answers.ToArray())
        f.Button6_Import.PerformClick()
    End Sub

    ''' <summary>
    ''' At 480 ticks per quarter, a sixteenth step is 120 ticks and a measure is 1920. So the 60s
    ''' fall on steps 0, 4, 8 and 12 lasting two steps each, the 64s on steps 2 and 6 lasting one,
    ''' and the 62 at tick 2520 on step 21 lasting eight.
    ''' </summary>
    Private Shared ReadOnly Song As N() = {
        New N(0, 60, 240), New N(480, 60, 240), New N(960, 60, 240), New N(1440, 60, 240),
        New N(240, 64, 120), New N(720, 64, 120), New N(1920 + 600, 62, 960)}

    <Fact>
    Public Sub Job9_ImportWritesTheNotesAndTakesNameBaseNoteAndScale()
        ' The empty list makes track 0 a track with no notes.
        Dim file = WriteSmf("mysong01.mid", 480, {}, Song)
        Dim f = NewMainForm()
        Dim analysis As String = Nothing
        Dim firstTrack As Decimal
        Try
            InitPattern(f)
            Import(f, file, Sub(d)
                                analysis = d.TextBox1.Text
                                firstTrack = d.NumericUpDown1_Ch1Track.Value
                                Assert.True(d.CheckBox1.Checked)
                                Assert.False(d.CheckBox2.Checked)
                                d.Button1_Imports.PerformClick()
                            End Sub, "OK")
            ' The summary counts 15 events on track 1: seven notes give 14 note events, plus end
            ' of track. It also gives notes 60 to 64 and measures 0 to 1.
            Assert.Equal("MID情報 トラック数2 解像度4分♪=480" & vbCrLf & "TR01:Ev0015:Ch(00)Me(000～001)N(060～064)" & vbCrLf, analysis)
            ' The channel 1 track defaults to 1, passing over the empty track 0.
            Assert.Equal(1, firstTrack)
            ' Imported notes go to part index 0, and steps 1 and 3 between them stay 128.
            Assert.Equal({60, 128, 64, 128, 60}, Enumerable.Range(0, 5).Select(Function(s) get_note(s, 0)))
            Assert.Equal(62, get_note(21, 0))
            ' 240 ticks are two sixteenths: gatetable(7) is 2; 960 ticks are eight: gatetable(31).
            Assert.Equal({7, 3, 31}, {get_gate(0, 0), get_gate(2, 0), get_gate(21, 0)})
            ' The name is the file name in capitals, without its extension.
            Assert.Equal("MYSONG01", f.TextBox1.Text)
            ' The base note 60 is stored at byte 15 and shown as C_4. With 64 as the second note
            ' it gives scale 8, the same value scaleOf(64) gives below.
            Assert.Equal(60, byteData(15))
            Assert.Equal("C_4", f.TextBox6scalenote.Text)
            Assert.Equal(8, f.ComboBox3scale.SelectedIndex)
            ' Gate 7 is shown as "2" in row 127 - 60.
            Assert.Equal("2", f.DataGridView1.Rows(127 - 60).Cells(0).Value)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub DialogButtonsDoubleRecallAddEightAndClose()
        ' Resolution 96 and four tracks, the third of them empty.
        Dim file = WriteSmf("buttons1.mid", 96, {New N(0, 50, 24)}, {New N(0, 51, 24)}, {}, {New N(0, 52, 24)})
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            Import(f, file, Sub(d)
                                ' The three channel tracks default to 0, 1 and 3, passing over the
                                ' empty track 2.
                                Assert.Equal({0D, 1D, 3D}, {d.NumericUpDown1_Ch1Track.Value, d.NumericUpDown4_Ch2Track.Value, d.NumericUpDown5_Ch3Track.Value})
                                d.NumericUpDown2_StartMeasure.Value = 0
                                d.Button1_Imports.PerformClick()
                            End Sub, "OK")
            ' The chosen tracks fill parts 0, 1 and 2 in order.
            Assert.Equal({50, 51, 52}, {get_note(0, 0), get_note(0, 1), get_note(0, 2)})
            Import(f, file, Sub(d)
                                d.CheckBox1.Checked = False
                                d.NumericUpDown2_StartMeasure.Value = 990
                                ' 990 + 8 = 998, and the second +8 leaves 998 unchanged.
                                d.Button2Plus8.PerformClick()
                                Assert.Equal(998D, d.NumericUpDown2_StartMeasure.Value)
                                d.Button2Plus8.PerformClick()
                                Assert.Equal(998D, d.NumericUpDown2_StartMeasure.Value)
                                d.CheckBox7_Resolution.Checked = True
                                ' The override starts from the file's 96. One press doubles it to
                                ' 192, and the next press gives 96 again.
                                d.Button2_ResoTwice.PerformClick()
                                Assert.Equal("192", d.TextBox2_Resolution.Text)
                                d.Button2_ResoTwice.PerformClick()
                                Assert.Equal("96", d.TextBox2_Resolution.Text)
                                ' Recall brings back the settings of the last import: CheckBox1
                                ' on, start measure 0 and the override off.
                                d.Button2_ParamRecall.PerformClick()
                                Assert.True(d.CheckBox1.Checked)
                                Assert.Equal(0D, d.NumericUpDown2_StartMeasure.Value)
                                Assert.False(d.CheckBox7_Resolution.Checked)
                                ' Button1 closes the dialog without importing. pbCanceled is set,
                                ' and the name from the first import stays.
                                d.Button1.PerformClick()
                            End Sub, "OK")
            Assert.True(Dialog().pbCanceled)
            Assert.Equal("BUTTONS1", f.TextBox1.Text)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub AShortNameIsTakenWholeAndALowerSecondNoteSetsTheScale()
        ' 55 occurs twice and 60 four times.
        Dim file = WriteSmf("low.mid", 480, {}, {New N(0, 55, 240), New N(480, 55, 240), New N(960, 60, 240), New N(1440, 60, 240), New N(1920, 60, 240), New N(2400, 60, 240)})
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            Import(f, file, Sub(d) d.Button1_Imports.PerformClick(), "OK")
            ' A name shorter than eight letters is set as it is, not padded.
            Assert.Equal("LOW", f.TextBox1.Text)
            ' 60, the more frequent note, is expected as the base and 55 as the second note. This
            ' gives scale 20, the same value scaleOf(57) gives below.
            Assert.Equal({60, 55}, {Dialog().pgBaseNote, Dialog().pg2ndNote})
            Assert.Equal(20, f.ComboBox3scale.SelectedIndex)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheHighestNoteWinsAStep()
        ' Three notes start together on step 0 of one track.
        Dim file = WriteSmf("chordsxx.mid", 480, {New N(0, 64, 120), New N(0, 67, 120), New N(0, 60, 120)})
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            Import(f, file, Sub(d) d.Button1_Imports.PerformClick(), "OK")
            Assert.Equal(67, get_note(0, 0))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub AResolutionBelow90IsRestoredAndNothingImported()
        Dim file = WriteSmf("lowresol.mid", 480, {New N(0, 64, 120)})
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            Import(f, file, Sub(d)
                                d.CheckBox7_Resolution.Checked = True
                                ' 60 is below 90, so the import is refused: the dialog stays open
                                ' and the field shows the file's 480 again. An empty field is
                                ' handled the same way.
                                d.TextBox2_Resolution.Text = "60"
                                d.Button1_Imports.PerformClick()
                                Assert.True(d.Visible)
                                Assert.Equal("480", d.TextBox2_Resolution.Text)
                                d.TextBox2_Resolution.Text = ""
                                d.Button1_Imports.PerformClick()
                                Assert.True(d.Visible)
                                Assert.Equal("480", d.TextBox2_Resolution.Text)
                                d.Button1.PerformClick()
                            End Sub, "OK", "OK", "OK")
            ' Neither refused attempt imported anything, so step 0 stays empty.
            Assert.Equal(128, get_note(0, 0))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub AFileThatIsNotMidiGivesTheErrorMessage()
        Dim file = Path.Combine(NewTempDir(), "notmidi1.mid")
        ' Plain text has no MThd header.
        IO.File.WriteAllText(file, "this is not a MIDI file")
        Dim f = NewMainForm()
        Try
            Messages.Clear()
            ' Only the file chooser and one message are answered. The import dialog never opens,
            ' and the single message says the MIDI data is broken.
            Answer(file, "OK")
            f.Button6_Import.PerformClick()
            Assert.Equal({"エラー！MIDIデータが壊れています。別のデータを使ってください"}, Messages)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub ArpeggiatorScaleMapsTheIntervalToAScale()
        Dim f = NewMainForm()
        Try
            Dim scaleOf = Function(second As Integer)
                              ' scaleOf writes the base and second note straight into the dialog
                              ' instance that arpeggiator_scale reads, so no file is imported.
                              Dialog().pgBaseNote = 60
                              Dialog().pg2ndNote = second
                              Return f.arpeggiator_scale()
                          End Function
            ' With base note 60, the results are: 60 and 74 give 1, 61 gives 0, 64 gives 8, 65
            ' gives 12, 63 and 67 give 9, and 66 and 57 give 20.
            Assert.Equal({1, 1, 0, 8, 12, 9, 9, 20, 20}, {scaleOf(60), scaleOf(74), scaleOf(61), scaleOf(64), scaleOf(65), scaleOf(63), scaleOf(67), scaleOf(66), scaleOf(57)})
        Finally
            CloseMainForm(f)
        End Try
    End Sub

End Class
