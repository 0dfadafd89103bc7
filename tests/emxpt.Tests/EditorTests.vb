''' <summary>
''' The editor dialog, opened with Edit on a pattern reset by init; part 2 is selected.
''' </summary>
Public Class EditorTests

    ''' <summary>
    ''' Every editor test starts from this state: a new main form holding the built-in pattern,
    ''' where the tests expect 128 (an empty step), with ListBox1 index 1 chosen so that the dialog
    ''' works on that part and leaves the others alone.
    ''' </summary>
    Private Shared Function Open() As Form1
        Dim f = NewMainForm()
        InitPattern(f)
        f.ListBox1.SelectedIndex = 1
        Return f
    End Function

    ''' <summary>Runs Edit, working the dialog with work and answering the messages after it.</summary>
    Private Shared Sub Edit(f As Form1, work As Action(Of Form2Editor), ParamArray messages As Object())
        ' Answer takes Action(Of Form), so the typed work is wrapped in a cast. It is queued ahead
        ' of the message replies because the click opens the dialog before any of those messages
        ' appear.
        Dim answers As New List(Of Object) From {New Action(Of Form)(Sub(d) work(CType(d, Form2Editor)))}
        answers.AddRange(messages)
        Answer(answers.ToArray())
        f.Button6Edit.PerformClick()
    End Sub

    ''' <summary>
    ''' Steps run from first to first + count - 1 of the given part, so Notes(1, 16, 16) reads steps
    ''' 16 to 31 of part index 1. At 16 steps per measure, that is measure 1.
    ''' </summary>
    Private Shared Function Notes(part As Integer, first As Integer, count As Integer) As Integer()
        Return Enumerable.Range(first, count).Select(Function(s) get_note(s, part)).ToArray()
    End Function

    <Fact>
    Public Sub Job8_MakeWritesTheBeatPatternAndIsShown()
        Dim f = Open()
        Try
            Edit(f, Sub(d)
                        d.ComboBox1basenote.SelectedIndex = 60
                        d.CheckBox1alternate5thup.Checked = True
                        d.RadioButton1beat4.Checked = True
                        d.NumericUpDown1measureFrom.Value = 1
                        d.ComboBox1gatetime.SelectedIndex = 2
                        d.Button1make.PerformClick()
                    End Sub, "OK")
            ' Beat 4 puts a note on every fourth step of measure 1, alternating the base note 60
            ' with its fifth, 60 + 7 = 67. The twelve other steps stay 128.
            Dim expected = Enumerable.Repeat(128, 16).ToArray()
            expected(0) = 60 : expected(8) = 60 : expected(4) = 67 : expected(12) = 67
            Assert.Equal(expected, Notes(1, 16, 16))
            ' Step 20 holds a 67, and its gate equals gatetime index 2. The grid shows it in row
            ' 127 - 67 as "0.75".
            Assert.Equal(2, get_gate(20, 1))
            ' Measure 0 lies before measureFrom, so it stays empty.
            Assert.Equal(Enumerable.Repeat(128, 16).ToArray(), Notes(1, 0, 16))
            Assert.Equal("0.75", f.DataGridView1.Rows(127 - 67).Cells(20).Value)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub MakeOverSeveralMeasuresWithTheOctaveUpAtSixteenths()
        Dim f = Open()
        Try
            Edit(f, Sub(d)
                        d.ComboBox1basenote.SelectedIndex = 120
                        d.CheckBox1alternateoctup.Checked = True
                        d.RadioButton1beat16.Checked = True
                        d.CheckBox1Measures.Checked = True
                        d.NumericUpDown1measureFrom.Value = 6
                        d.NumericUpDown1measureTo.Value = 7
                        d.ComboBox1gatetime.SelectedIndex = 0
                        d.Button1make.PerformClick()
                    End Sub, "OK")
            ' Sixteenths with the octave up over measures 6 and 7 cover steps 96 to 127. Since 120
            ' + 12 would pass the top note 127, each odd step is expected to read 127.
            Assert.Equal(Enumerable.Range(0, 32).Select(Function(i) If(i Mod 2 = 0, 120, 127)).ToArray(), Notes(1, 96, 32))
            ' Step 95, the last step of measure 5, stays empty, which shows that the range starts
            ' at 6 * 16 = 96.
            Assert.Equal(128, get_note(95, 1))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub MakeWithoutAGateTimeSaysSoAndCancelChangesNothing()
        Dim f = Open()
        Try
            ' Messages is cleared so that the index below counts only what this Edit shows.
            Messages.Clear()
            Edit(f, Sub(d)
                        d.ComboBox1gatetime.SelectedIndex = -1
                        d.Button1make.PerformClick()
                        d.Button1Cancel.PerformClick()
                    End Sub, "OK", "OK", "OK")
            Assert.Equal("ゲートタイムを設定してください", Messages(1))
            Assert.True(Global.emxpt.My.MyProject.Forms.Form2Editor.pbCanceled)
            ' The refused make and the cancel leave all 128 steps of this part empty.
            Assert.Equal(Enumerable.Repeat(128, 128).ToArray(), Notes(1, 0, 128))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheMeasureRangeAndAToBelowFromClearsOne()
        Dim f = Open()
        Try
            ' change_data takes step, gate, note and part, so this loop fills every step of part
            ' index 1 with note 50 and gate 1.
            For s = 0 To 127
                change_data(s, 1, 50, 1)
            Next
            Edit(f, Sub(d)
                        d.CheckBox1ClearPlural.Checked = True
                        ' Measures 2 to 3 are steps 32 to 63, so steps 31 and 64, just outside
                        ' that range, must keep 50.
                        d.NumericUpDown1ClearTargetFrom.Value = 2
                        d.NumericUpDown1ClearTargetTo.Value = 3
                        d.Button1Clear.PerformClick()
                    End Sub, "OK")
            Assert.Equal(50, get_note(31, 1))
            Assert.Equal(Enumerable.Repeat(128, 32).ToArray(), Notes(1, 32, 32))
            Assert.Equal(50, get_note(64, 1))
            Edit(f, Sub(d)
                        ' With To below From, only measure From is cleared: steps 5 * 16 = 80 to
                        ' 95. Measures 4 and 6 keep their 50s.
                        d.NumericUpDown1ClearTargetFrom.Value = 5
                        d.NumericUpDown1ClearTargetTo.Value = 4
                        d.Button1Clear.PerformClick()
                    End Sub, "OK")
            Assert.Equal(Enumerable.Repeat(128, 16).ToArray(), Notes(1, 80, 16))
            Assert.Equal(50, get_note(64, 1))
            Assert.Equal(50, get_note(96, 1))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub CopyOnceOrRepeatedToThePatternEnd()
        Dim f = Open()
        Try
            change_data(0, 4, 40, 1)
            change_data(17, 5, 41, 1)
            Edit(f, Sub(d)
                        d.NumericUpDown1CopyFrom.Value = 0
                        d.NumericUpDown2CopyLength.Value = 2
                        ' Measures 0 and 1 land on measures 3 and 4. The note at step 0 goes to
                        ' 48, and the one at step 17 goes to 65 with its gate 5, while measure 5
                        ' (step 80) stays empty.
                        d.NumericUpDown3CopyTo.Value = 3
                        d.Button1copy.PerformClick()
                    End Sub, "OK")
            Assert.Equal({40, 41, 128}, {get_note(48, 1), get_note(65, 1), get_note(80, 1)})
            Assert.Equal(5, get_gate(65, 1))
            Edit(f, Sub(d)
                        ' CopyFrom and CopyLength are not set again; the expectations below match
                        ' the 0 and 2 left from the first run.
                        d.CheckBox1CopyRepeat.Checked = True
                        d.NumericUpDown3CopyTo.Value = 3
                        d.Button1copy.PerformClick()
                    End Sub, "OK")
            ' Copies land on measures 3, 5 and 7; the last is cut at the pattern end.
            Assert.Equal({40, 40, 40, 41, 41}, {get_note(48, 1), get_note(80, 1), get_note(112, 1), get_note(97, 1), get_note(65, 1)})
            Assert.Equal(128, get_note(113, 1))
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub OctaveUpAndDownMoveNotesAndSkipWhatLeavesTheRange()
        Dim f = Open()
        Try
            change_data(0, 4, 60, 1)
            change_data(1, 4, 120, 1)
            change_data(2, 4, 5, 1)
            change_data(16, 4, 64, 1)
            Edit(f, Sub(d)
                        d.NumericUpDown1CopyFrom.Value = 0
                        d.NumericUpDown2CopyLength.Value = 2
                        ' The range covers steps 0 to 31. 60 becomes 72, 5 becomes 17, and the 64
                        ' at step 16 becomes 76. 120 stays because 132 would leave the note range,
                        ' and the empty step 3 stays 128.
                        d.NumericUpDown3CopyTo.Value = 0
                        d.Button4OctUp.PerformClick()
                    End Sub, "OK")
            Assert.Equal({72, 120, 17, 128}, Notes(1, 0, 4))
            Assert.Equal(76, get_note(16, 1))
            Edit(f, Sub(d)
                        ' A shift of 24 takes 72 to 48, 120 to 96 and 76 to 52. 17 - 24 would fall
                        ' below 0, so 17 stays.
                        d.NumericUpDown1movehalfnote.Value = 24
                        d.Button2OctDown.PerformClick()
                    End Sub, "OK")
            Assert.Equal({48, 96, 17, 128}, Notes(1, 0, 4))
            Assert.Equal(52, get_note(16, 1))
            ' Moving notes keeps their gates: step 0 keeps gate 4, shown as "1.25" in its new row
            ' 127 - 48.
            Assert.Equal(4, get_gate(0, 1))
            Assert.Equal("1.25", f.DataGridView1.Rows(127 - 48).Cells(0).Value)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

End Class
