' Dialog for importing part of a Standard MIDI File. On load it shows the file name, analysis text
' and resolution the caller placed in the public fields, and it assigns the first five tracks that
' have notes to the five channel slots. The import button can override the ticks-per-quarter
' resolution, then runs ImportSMF once for each checked channel, from channel 5 down to 1. Each
' call places one track's notes from the chosen measures onto that channel's 128-slot
' sixteenth-note grid. The settings are then saved in the pgrv fields so Button2_ParamRecall can
' restore them, and pbCanceled, pgBaseNote and pg2ndNote stay in public fields after the form
' closes.
Imports NextMidi.Data
Imports NextMidi.DataElement.Primitive
Imports NextMidi.DataElement
Imports NextMidi.Data.Track
Public Class Form3SMFREAD
    ''' <summary>
    ''' Set True by the close button and False once an import starts, so it tells whether the user
    ''' backed out.
    ''' </summary>
    Public pbCanceled As Boolean

    Public psSMFFilename As String
    Public psAnalyzedInfo As String
    Public pnResolution As Integer
    Public pnTrackCount As Integer
    Public pnFirstMeasure As Integer
    ''' <summary>
    ''' Indexed by zero-based track number; a value of 1 marks a track that Form3OnLoad may assign
    ''' to a channel slot.
    ''' </summary>
    Public pnTrackHasNote(999999) As Integer
    Public psMididata As MidiData

    ''' <summary>
    ''' Settings from the last completed import, kept so Button2_ParamRecall can put them back; the
    ''' arrays use indexes 0 to 4 for channels 1 to 5.
    ''' </summary>
    Public pgrvStartPos As Integer
    Public pgrvLength As Integer
    Public pgrvChOnOff(5) As Boolean
    Public pgrvChTrack(5) As Integer
    Public pgrvFuzzy As Boolean
    ''' <summary>
    ''' Zero means no resolution override was used; a positive value re-checks the override and
    ''' re-enters the value on recall.
    ''' </summary>
    Public pgrvResolutionSave As Integer


    ''' <summary>
    ''' Most and second-most weighted note numbers found by the last ImportSMF call.
    ''' </summary>
    Public pgBaseNote As Integer
    Public pg2ndNote As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If MsgBox("Editorを閉じますがよろしいですか？", MsgBoxStyle.OkCancel, "Editor") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Marks the dialog as closed without importing.
        pbCanceled = True
        Me.Close()
    End Sub

    Private Sub Form3OnLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        Dim ioffset As Integer

        Label1.Text = psSMFFilename
        TextBox1.Text = psAnalyzedInfo
        TextBox2_Resolution.Text = CStr(pnResolution)

        ' Maximum is raised before Value is set, since NumericUpDown throws when Value lies above
        ' Maximum.
        NumericUpDown2_StartMeasure.Maximum = 999
        NumericUpDown2_StartMeasure.Value = pnFirstMeasure
        NumericUpDown3_Length.Value = 8
        NumericUpDown3_Length.Maximum = 8

        ioffset = 0
        i = 0

        ' All five slots start unchecked, so slots left over when fewer than five tracks have
        ' notes stay off; each change also runs the CheckedChanged handler that enables or
        ' disables that slot's track spinner.
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False

        ' Fills slots 1 to 5 in track order; ioffset counts filled slots and Case Else ends the
        ' walk once all five are taken. If tracks 0, 2 and 3 have notes, slot 1 gets track 0, slot
        ' 2 gets track 2 and slot 3 gets track 3.
        For i = 0 To pnTrackCount - 1
            If pnTrackHasNote(i) = 1 Then
                Select Case ioffset
                    Case 0
                        NumericUpDown1_Ch1Track.Value = i
                        CheckBox1.Checked = True
                        ioffset = ioffset + 1
                    Case 1
                        NumericUpDown4_Ch2Track.Value = i
                        CheckBox2.Checked = True
                        ioffset = ioffset + 1
                    Case 2
                        NumericUpDown5_Ch3Track.Value = i
                        CheckBox3.Checked = True
                        ioffset = ioffset + 1
                    Case 3
                        NumericUpDown6_Ch4Track.Value = i
                        CheckBox4.Checked = True
                        ioffset = ioffset + 1
                    Case 4
                        NumericUpDown7_Ch5Track.Value = i
                        CheckBox5.Checked = True
                        ioffset = ioffset + 1
                    Case Else
                        Exit For
                End Select
            End If
        Next
    End Sub


    ''' <summary>
    ''' Copies the notes of one zero-based track in measures StartM to StartM+LengthM-1 onto channel
    ''' chNo's 128 sixteenth-note slots through change_data. It also tallies a beat-weighted count
    ''' per note number to pick pgBaseNote and pg2ndNote. A measure is taken as four quarter notes
    ''' of pnResolution ticks. countnote is local, so the results reflect only this call's track.
    ''' </summary>
    Private Sub ImportSMF(ByVal StartM As Integer, ByVal LengthM As Integer, ByVal trackNo As Integer, ByVal chNo As Integer)
        Dim countnote(128) As Integer
        Dim counttrack As Integer
        Dim msr As Integer
        Dim gate As Integer
        Dim putpos As Integer
        Dim max As Integer
        Dim maxpos As Integer
        Dim max2 As Integer

        Dim max2pos As Integer
        Dim count As Integer
        Dim j As Integer
        Dim k As Integer
        Dim g As Integer

        counttrack = 0
        max = 0
        maxpos = 0
        max2 = 0
        max2pos = 0

        With psMididata
            ' counttrack holds the index of the current track, and only the matching track is
            ' cleared and read; a trackNo past the last track leaves the grid untouched and all
            ' counts zero.
            For Each track As MidiTrack In .Tracks()
                If counttrack = trackNo Then
                    g = 0
                    j = 0
                    Dim clearch As Integer
                    ' Fills all 128 slots with note 128, one past the MIDI note range, which the
                    ' check further down treats as an empty slot.
                    For clearch = 0 To 127
                        Call change_data(j, 0, 128, chNo)
                        j = j + 1
                    Next

                    Dim noteData As NoteEvent
                    For Each Evt As NextMidi.DataElement.MidiEvent In track.GetData(Of NoteEvent)()

                        noteData = Evt
                        ' With pnResolution 480 a measure is 1920 ticks, so tick 4200 gives 2.19,
                        ' truncated to measure 2.
                        msr = Int(Evt.Tick / (pnResolution * 4))
                        k = noteData.Note

                        If msr >= StartM And msr < StartM + LengthM Then
                            ' Slot in sixteenths from the start measure. With StartM 2, tick 4200
                            ' gives (2-2)*16 + 360/120 = 3. The division is floating point and the
                            ' Integer assignment rounds, so an offset of 1900 ticks gives 15.83
                            ' and lands on 16, the first slot of the next measure.
                            putpos = (msr - StartM) * 16 + ((Evt.Tick Mod (pnResolution * 4)) / (pnResolution / 4))

                            ' A note on a quarter-note beat adds 8 and one on the eighth between
                            ' beats adds 3; other sixteenths add nothing. This tally runs before
                            ' the range check below, so it also counts positions past slot 127.
                            Select Case putpos Mod 4
                                Case 0
                                    countnote(noteData.Note) = countnote(noteData.Note) + 8
                                Case 2
                                    countnote(noteData.Note) = countnote(noteData.Note) + 3
                            End Select

                            ' Eight measures fill exactly slots 0 to 127; this drops positions
                            ' that round past the last slot.
                            If putpos <= 127 Then
                                ' Gate length in sixteenths, rounded: a 240-tick gate at
                                ' resolution 480 gives 2. It is matched against consecutive
                                ' gatetable bounds to choose g, which stays 1 when no range holds
                                ' it.
                                gate = (((noteData.Gate * 4)) / pnResolution)
                                g = 1
                                Dim p As Integer
                                For p = 0 To gatetable.Count - 2
                                    If gate >= gatetable(p) And gate < gatetable(p + 1) Then
                                        g = p
                                        Exit For
                                    End If
                                Next

                                ' Keeps one note per slot: an empty slot is filled, and an
                                ' occupied one is replaced only by a higher note, so a chord keeps
                                ' its top note.
                                If (get_note(putpos, chNo)) = 128 Or (get_note(putpos, chNo) < noteData.Note) Then
                                    Call change_data(putpos, g, noteData.Note, chNo)
                                End If
                            End If

                        End If
                    Next
                End If
                counttrack = counttrack + 1
            Next
        End With

        '最多数の上を取る,2番目の上を取る
        For count = 0 To 127
            ' counttrack is reused here to hold the weighted count of note number count.
            counttrack = countnote(count)
            ' Strict comparisons make ties keep the lower note. Counts 60→16, 64→11 and 67→16 give
            ' base 60 and second 64, since 67 neither exceeds the maximum nor falls below it.
            If counttrack > max Then
                ' The old maximum becomes the second.
                max2 = max
                max2pos = maxpos
                max = counttrack
                maxpos = count
            End If
            If counttrack > max2 And counttrack < max Then
                max2 = counttrack
                max2pos = count
            End If
        Next count

        'SMF解析結果をグローバル変数に格納
        pgBaseNote = maxpos
        pg2ndNote = max2pos
    End Sub

    Private Sub Button1_Imports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1_Imports.Click
        Dim StartM As Integer
        Dim LengthM As Integer

        If MsgBox("ファイルを取り込みますがよろしいですか？", MsgBoxStyle.OkCancel, "Undoできません") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Cleared before the resolution check, so a rejected resolution returns with the flag
        ' False while the dialog stays open.
        pbCanceled = False

        StartM = NumericUpDown2_StartMeasure.Value
        LengthM = NumericUpDown3_Length.Value

        ' The override replaces pnResolution itself, so every ImportSMF call below and any later
        ' reader of the field use the typed value.
        If CheckBox7_Resolution.Checked = True Then
            Dim bakres As Integer
            bakres = pnResolution
            Integer.TryParse(TextBox2_Resolution.Text, pnResolution)
            ' A resolution below 90 restores the old value and returns with the dialog still open
            ' and nothing imported. Text that is not a number reads as 0, so it is restored too.
            If pnResolution < 90 Then
                pnResolution = bakres
                TextBox2_Resolution.Text = pnResolution.ToString()
                Exit Sub
            End If
        End If

        ' Channels run from 5 down to 1, so when several are checked, the lowest-numbered one runs
        ' last and its track decides pgBaseNote and pg2ndNote.
        If CheckBox5.Checked = True Then
            Call ImportSMF(StartM, LengthM, NumericUpDown7_Ch5Track.Value, 4)
        End If

        If CheckBox4.Checked = True Then
            Call ImportSMF(StartM, LengthM, NumericUpDown6_Ch4Track.Value, 3)
        End If

        If CheckBox3.Checked = True Then
            Call ImportSMF(StartM, LengthM, NumericUpDown5_Ch3Track.Value, 2)
        End If

        If CheckBox2.Checked = True Then
            Call ImportSMF(StartM, LengthM, NumericUpDown4_Ch2Track.Value, 1)
        End If

        If CheckBox1.Checked = True Then
            Call ImportSMF(StartM, LengthM, NumericUpDown1_Ch1Track.Value, 0)
        End If

        'ここまで来ていたら,後処理としてグローバル変数にパラメーター設定を保存
        pgrvChOnOff(0) = CheckBox1.Checked
        pgrvChOnOff(1) = CheckBox2.Checked
        pgrvChOnOff(2) = CheckBox3.Checked
        pgrvChOnOff(3) = CheckBox4.Checked
        pgrvChOnOff(4) = CheckBox5.Checked
        pgrvChTrack(0) = NumericUpDown1_Ch1Track.Value
        pgrvChTrack(1) = NumericUpDown4_Ch2Track.Value
        pgrvChTrack(2) = NumericUpDown5_Ch3Track.Value
        pgrvChTrack(3) = NumericUpDown6_Ch4Track.Value
        pgrvChTrack(4) = NumericUpDown7_Ch5Track.Value
        pgrvStartPos = NumericUpDown2_StartMeasure.Value
        pgrvLength = NumericUpDown3_Length.Value
        pgrvFuzzy = CheckBox6_Fuzzy.Checked
        ' Whenever the override is on, the text has already parsed to at least 90, so a stored 0
        ' means the override was off.
        If CheckBox7_Resolution.Checked = True And TextBox2_Resolution.Text.Length > 0 Then
            pgrvResolutionSave = Integer.Parse(TextBox2_Resolution.Text)
        Else
            pgrvResolutionSave = 0
        End If

        Me.Close()
    End Sub

    Private Sub NumericUpDown5_Ch3Track_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown5_Ch3Track.ValueChanged

    End Sub
    ''' <summary>
    ''' Each channel's track spinner is usable only while its checkbox is on; Form3OnLoad and
    ''' Button2_ParamRecall trigger these handlers by setting Checked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        NumericUpDown1_Ch1Track.Enabled = CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        NumericUpDown4_Ch2Track.Enabled = CheckBox2.Checked
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        NumericUpDown5_Ch3Track.Enabled = CheckBox3.Checked
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        NumericUpDown6_Ch4Track.Enabled = CheckBox4.Checked
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        NumericUpDown7_Ch5Track.Enabled = CheckBox5.Checked
    End Sub

    ''' <summary>
    ''' The resolution box and the doubling button are usable only while the override is checked.
    ''' </summary>
    Private Sub CheckBox7_Resolution_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7_Resolution.CheckedChanged
        TextBox2_Resolution.Enabled = CheckBox7_Resolution.Checked
        Button2_ResoTwice.Enabled = CheckBox7_Resolution.Checked
    End Sub

    ''' <summary>
    ''' Switches the box between the file resolution and twice that value: at 480 the text goes 480,
    ''' 960, 480. Any other number is reset to the file resolution, and text that is not a number
    ''' makes Integer.Parse throw.
    ''' </summary>
    Private Sub Button2_ResoTwice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2_ResoTwice.Click
        Dim doubled As Integer
        doubled = pnResolution * 2

        If Integer.Parse(TextBox2_Resolution.Text) = pnResolution Then
            TextBox2_Resolution.Text = CStr(doubled)
        Else
            TextBox2_Resolution.Text = pnResolution.ToString()
        End If
    End Sub


    ''' <summary>
    ''' Setting the checkboxes here also runs their handlers, so the spinners and the resolution box
    ''' are enabled to match. When no resolution was stored, the box keeps its current text.
    ''' </summary>
    Private Sub Button2_ParamRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2_ParamRecall.Click
        NumericUpDown2_StartMeasure.Value = pgrvStartPos
        NumericUpDown3_Length.Value = pgrvLength
        CheckBox1.Checked = pgrvChOnOff(0)
        CheckBox2.Checked = pgrvChOnOff(1)
        CheckBox3.Checked = pgrvChOnOff(2)
        CheckBox4.Checked = pgrvChOnOff(3)
        CheckBox5.Checked = pgrvChOnOff(4)
        NumericUpDown1_Ch1Track.Value = pgrvChTrack(0)
        NumericUpDown4_Ch2Track.Value = pgrvChTrack(1)
        NumericUpDown5_Ch3Track.Value = pgrvChTrack(2)
        NumericUpDown6_Ch4Track.Value = pgrvChTrack(3)
        NumericUpDown7_Ch5Track.Value = pgrvChTrack(4)
        CheckBox6_Fuzzy.Checked = pgrvFuzzy
        If pgrvResolutionSave > 0 Then
            CheckBox7_Resolution.Checked = True
            TextBox2_Resolution.Text = CStr(pgrvResolutionSave)
        Else
            CheckBox7_Resolution.Checked = False
        End If
    End Sub

    Private Sub Button2Plus8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2Plus8.Click
        ' Steps forward by eight measures, the longest import length, and does nothing when that
        ' would pass 999: from 995 it stays at 995.
        If NumericUpDown2_StartMeasure.Value + 8 <= NumericUpDown2_StartMeasure.Maximum Then
            NumericUpDown2_StartMeasure.Value = NumericUpDown2_StartMeasure.Value + 8
        End If
    End Sub
End Class
