Imports System.IO

Public Class PatternTests

    ''' <summary>Saves the current pattern through SAVE, answering the dialog with the path.</summary>
    Private Shared Sub Save(f As Form1, path As String)
        ' The path answers the file dialog that the click opens.
        Answer(path)
        f.Button2.PerformClick()
    End Sub

    Private Shared Sub Read(f As Form1, path As String)
        Answer(path)
        f.Button1.PerformClick()
    End Sub

    <Fact>
    Public Sub Job2_ReadShowsThePattern()
        Dim file = Path.Combine(NewTempDir(), "read.syx")
        Dim f = NewMainForm()
        ' One form saves the pattern and a second form reads it after byteData is zeroed, so every
        ' checked value has to come from the file.
        InitPattern(f)
        f.TextBox1.Text = "READ ME"
        ' Step 5 of part 0 gets note 60 with gate 3.
        change_data(5, 3, 60, 0)
        f.ComboBox3scale.SelectedIndex = 4
        ' Motion rows start at byte 1686 and are 130 bytes apart: two operation bytes, then one
        ' byte per step at 1688 + step, and 2 + 128 = 130. This sets the operation of row 1 to 0,
        ' 35.
        byteData(1686 + 130) = 0 : byteData(1687 + 130) = 35
        Save(f, file)
        CloseMainForm(f)

        byteData = New Byte(4805) {}
        f = NewMainForm()
        Try
            Read(f, file)
            ' The seven-letter name comes back padded to eight characters.
            Assert.Equal("READ ME ", f.TextBox1.Text)
            Assert.Equal(4, f.ComboBox3scale.SelectedIndex)
            Assert.Equal("C_4", f.TextBox6scalenote.Text)
            ' Gate 3 is shown as "1", and the row above, note 61, stays blank.
            Assert.Equal("1", f.DataGridView1.Rows(127 - 60).Cells(5).Value)
            Assert.Null(f.DataGridView1.Rows(127 - 61).Cells(5).Value)
            ' A row header is its 1-based number followed by the name of its operation; a row with
            ' no operation reads "(emp)".
            Assert.Equal("2synth2OSC Edit1", f.DataGridView2.Rows(1).HeaderCell.Value)
            Assert.Equal("3(emp)", f.DataGridView2.Rows(2).HeaderCell.Value)
            Assert.Equal(CByte(&H80), f.DataGridView2.Rows(0).Cells(0).Value)
            ' Read enables the note grid.
            Assert.True(f.DataGridView1.Enabled)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job3_SaveWritesADumpThatReadsBackTheSame()
        Dim dir = NewTempDir()
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            change_data(0, 10, 72, 2)
            Save(f, Path.Combine(dir, "a.syx"))
            Dim first = File.ReadAllBytes(Path.Combine(dir, "a.syx"))
            ' 5 header bytes, 5493 packed data bytes and the closing F7 make 5499 bytes.
            Assert.Equal(5499, first.Length)
            Assert.Equal(New Byte() {&HF0, &H42, &H30, &H69, &H40}, first.Take(5).ToArray())
            Assert.Equal(CByte(&HF7), first.Last())

            ' Zeroing byteData before the read proves that the read fills it. Saving again must
            ' then give the first file byte for byte.
            byteData = New Byte(4805) {}
            Read(f, Path.Combine(dir, "a.syx"))
            Assert.Equal(72, get_note(0, 2))
            Save(f, Path.Combine(dir, "b.syx"))
            Assert.Equal(first, File.ReadAllBytes(Path.Combine(dir, "b.syx")))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub ShortFileIsReadAsAWholeDumpWithAnEmptyTail()
        Dim file = Path.Combine(NewTempDir(), "short.syx")
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            f.TextBox1.Text = "SHORT"
            Save(f, file)
            ' The file is cut to its first 21 bytes, with no closing F7.
            IO.File.WriteAllBytes(file, IO.File.ReadAllBytes(file).Take(21).ToArray())
            Read(f, file)
            ' The read still fills a full 4806-byte array: the name comes from the kept bytes and
            ' zeros follow, so step 0 reads note 0 rather than the empty 128.
            Assert.Equal(4806, byteData.Length)
            Assert.Equal("SHORT   ", f.TextBox1.Text)
            Assert.Equal(0, get_note(0, 0))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub PackingAndUnpackingGiveBackEveryByte()
        Dim f = NewMainForm()
        Try
            ' A fixed seed gives the same data on every run.
            Dim rnd As New Random(7)
            Dim original(4805) As Byte
            rnd.NextBytes(original)
            byteData = CType(original.Clone(), Byte())
            ' All 4806 bytes are packed: encoding_data writes byteBuffer from byteData, and
            ' datanormalize reads it back into byteData.
            ibyteDataLength = 4806
            CallPrivate(f, "encoding_data")
            ' After the 5-byte header, every packed byte is below &H80, as MIDI exclusive data
            ' bytes must be.
            Assert.True(byteBuffer.Skip(5).Take(5493).All(Function(b) b < &H80))
            byteData = New Byte(4805) {}
            ' byteData is zeroed first, so the unpacked bytes can only come from byteBuffer.
            CallPrivate(f, "datanormalize")
            Assert.Equal(original, byteData)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job5_NotesAreWrittenErasedAndCleared()
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            f.ListBox1.SelectedIndex = 1
            ' The cell at row 127 - 60, column 5 picks note 60 at step 5, and ListBox2 index 3
            ' picks gate 3.
            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(127 - 60).Cells(5)
            f.ListBox2.SelectedIndex = 3
            f.Button3.PerformClick()
            Assert.Equal(60, get_note(5, 1))
            Assert.Equal(3, get_gate(5, 1))
            Assert.Equal("1", f.DataGridView1.Rows(127 - 60).Cells(5).Value)
            ' noteExist is private, so it is called through reflection.
            Assert.True(CBool(CallPrivate(f, "noteExist", 1, 5)))

            ' The grid shows only the selected part: part index 0 hides the note, and part index 1
            ' shows it again.
            f.ListBox1.SelectedIndex = 0
            Assert.Null(f.DataGridView1.Rows(127 - 60).Cells(5).Value)
            f.ListBox1.SelectedIndex = 1
            Assert.Equal("1", f.DataGridView1.Rows(127 - 60).Cells(5).Value)

            ' Button5 clears only the display; the note stays in the data.
            f.Button5.PerformClick()
            Assert.Null(f.DataGridView1.Rows(127 - 60).Cells(5).Value)
            Assert.Equal(60, get_note(5, 1))

            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(127 - 60).Cells(5)
            ' Erase also removes the note at the current cell from the data.
            f.Button6erase.PerformClick()
            Assert.False(CBool(CallPrivate(f, "noteExist", 1, 5)))
            Assert.Null(f.DataGridView1.Rows(127 - 60).Cells(5).Value)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub ClearEmptiesThisPartOrAllFive()
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            f.ListBox1.SelectedIndex = 1
            change_data(3, 1, 50, 1)
            change_data(3, 1, 50, 4)
            ' "No" clears only the selected part index 1, so part 4 keeps its note; "Yes" then
            ' clears all five parts.
            Answer("OK", "No")
            f.Button6Clear.PerformClick()
            Assert.Equal(128, get_note(3, 1))
            Assert.Equal(50, get_note(3, 4))
            Answer("OK", "Yes")
            f.Button6Clear.PerformClick()
            Assert.Equal(128, get_note(3, 4))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job6_PartAndPatternSettingsWriteTheirBytes()
        Dim file = Path.Combine(NewTempDir(), "settings.syx")
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            f.ListBox1.SelectedIndex = 2
            f.ComboBox2osc.SelectedIndex = 13
            f.ComboBox1wave.SelectedIndex = 20
            ' Part settings start at &H102, with &H114 bytes per part. For part index 2, the wave
            ' is in the first byte and the oscillator two bytes on.
            Assert.Equal(20, byteData(&H102 + 2 * &H114))
            Assert.Equal(13, byteData(&H102 + 2 * &H114 + 2))
            f.ComboBox3scale.SelectedIndex = 9
            ' The scale is byte 14, and the base note is byte 15.
            Assert.Equal(9, byteData(14))
            f.Button6Up.PerformClick()
            ' Up raises 60 to 61, shown as C#4, and two Downs reach 59, shown as B_3.
            Assert.Equal(61, byteData(15))
            Assert.Equal("C#4", f.TextBox6scalenote.Text)
            f.Button8Down.PerformClick()
            f.Button8Down.PerformClick()
            Assert.Equal("B_3", f.TextBox6scalenote.Text)
            f.TextBox1.Text = "NAME"
            Answer(file)
            f.Button2.PerformClick()
            ' The name reaches bytes 0 to 7, padded with spaces, when SAVE runs.
            Assert.Equal("NAME    ", Text.Encoding.ASCII.GetString(byteData, 0, 8))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job7_MotionValuesAndOperationsAreWritten()
        Dim f = NewMainForm()
        Try
            ' A pattern whose motion steps are all 0, shown as a read pattern is.
            byteData = New Byte(4805) {}
            CallPrivate(f, "extract_data")
            ' Both methods are private and are called through reflection.
            CallPrivate(f, "change_parts_enable", True)
            f.DataGridView2.CurrentCell = f.DataGridView2.Rows(2).Cells(5)
            f.ComboBox1ope.SelectedIndex = 35
            ' The operation bytes of row 2 are at 1686 + 2 * 130. Index 35 writes 0 and 35 there
            ' and also names the row header.
            Assert.Equal(New Byte() {0, 35}, byteData.Skip(1686 + 260).Take(2).ToArray())
            Assert.Equal("3synth2OSC Edit1", f.DataGridView2.Rows(2).HeaderCell.Value)
            f.TextBox6ope.Text = "40"
            ' A typed value goes to step 5 of row 2, at 1688 + 260 + 5.
            Assert.Equal(40, byteData(1688 + 260 + 5))
            f.DataGridView2.CurrentCell = f.DataGridView2.Rows(2).Cells(6)
            ' Moving to another cell and back reloads the text box with the stored 40.
            f.DataGridView2.CurrentCell = f.DataGridView2.Rows(2).Cells(5)
            Assert.Equal("40", f.TextBox6ope.Text)
            Assert.Equal(5, f.ListBox3Chord.SelectedIndex)
            f.ListBox3Chord.SelectedIndex = 7
            ' Chord index 7 writes 56, and the cell loses the DarkBlue colour.
            f.Button6chw.PerformClick()
            Assert.Equal(56, byteData(1688 + 260 + 5))
            Assert.NotEqual(Color.DarkBlue, f.DataGridView2.Rows(2).Cells(5).Style.BackColor)
            f.Button6chE.PerformClick()
            ' chE writes &H80 and paints the cell DarkBlue.
            Assert.Equal(&H80, byteData(1688 + 260 + 5))
            Assert.Equal(Color.DarkBlue, f.DataGridView2.Rows(2).Cells(5).Style.BackColor)
            ' 300 does not fit in a byte, so the stored &H80 stays.
            f.TextBox6ope.Text = "300"
            Assert.Equal(&H80, byteData(1688 + 260 + 5))
            byteData(1688 + 260 + 9) = 1
            Answer("OK")
            ' After the "OK", Button7 sets step 9 back to &H80.
            f.Button7.PerformClick()
            Assert.Equal(&H80, byteData(1688 + 260 + 9))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub HeaderClicksNeitherThrowNorSortTheRows()
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            Dim headers = Function(g As DataGridView) g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.HeaderCell.Value).ToList()
            Dim notes = headers(f.DataGridView1)
            Dim motions = headers(f.DataGridView2)
            For Each g In {f.DataGridView1, f.DataGridView2}
                ' OnColumnHeaderMouseClick is protected, so it is reached through reflection.
                ' Column 5 with row -1 is a header click.
                CallPrivate(g, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(5, -1, 2, 2, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)))
            Next
            ' .NET's grid raises CellClick for header clicks with index -1; Mono's does not.
            CallPrivate(f, "DataGridView1_CellClick", f.DataGridView1, New DataGridViewCellEventArgs(5, -1))
            ' A column index of -1 is a row header click, which must also change nothing.
            CallPrivate(f, "DataGridView1_CellClick", f.DataGridView1, New DataGridViewCellEventArgs(-1, 3))
            ' Both grids keep their row headers in the same order, so nothing was sorted.
            Assert.Equal(notes, headers(f.DataGridView1))
            Assert.Equal(motions, headers(f.DataGridView2))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub CellsHoldingTextReadAsZeroAndRepaint()
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            ' The cell holds an empty string, and clicking it must show 0.
            f.DataGridView1.Rows(5).Cells(120).Value = ""
            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(5).Cells(120)
            CallPrivate(f, "DataGridView1_CellClick", f.DataGridView1, New DataGridViewCellEventArgs(120, 5))
            Assert.Equal("0", f.TextBox3.Text)

            f.DataGridView2.CurrentCell = f.DataGridView2.Rows(0).Cells(4)
            ' Text that is not a number is typed for row 0, step 4.
            f.TextBox6ope.Text = "abc"
            f.DataGridView2.CurrentCell = f.DataGridView2.Rows(0).Cells(5)
            f.TextBox6ope.Text = "40"
            Assert.Equal(Color.Empty, f.DataGridView2.Rows(0).Cells(5).Style.BackColor)
            f.DataGridView2.CurrentCell = f.DataGridView2.Rows(23).Cells(0)
            Answer("OK")
            ' Button7 repaints the motion grid. Step 4, read as 0, gets no colour, and step 6,
            ' still &H80, is DarkBlue.
            f.Button7.PerformClick()
            Assert.Equal(Color.Empty, f.DataGridView2.Rows(0).Cells(4).Style.BackColor)
            Assert.Equal(Color.DarkBlue, f.DataGridView2.Rows(0).Cells(6).Style.BackColor)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

End Class
