''' <summary>
''' Dialog that fills, clears, copies and transposes steps of a 128-step pattern (8 measures of 16
''' steps) for gSynthPart, using change_data, get_note and get_gate. On load it binds the note and
''' gate lists to combo boxes. Each action button asks for OK/Cancel, reads its settings from the
''' numeric and combo controls, writes the steps and then closes the form. An empty step is written
''' as gate 0 with note 128. pbCanceled is reset on load and set True only when Cancel is confirmed,
''' so the caller can tell that exit apart from the others.
''' </summary>
Public Class Form2Editor
    Private Sub Form2Editor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        pbCanceled = False

        ' The alternate-note box gets its own copy of the note names. If both combo boxes were
        ' bound to the same source, they would share one currency position and selecting in one
        ' would move the other.
        For i = 0 To 255
            notetable_sub(i) = notetable(i)
        Next

        With ComboBox1basenote
            .DataSource = notetable
        End With

        With ComboBox1alternatenote
            .DataSource = notetable_sub
        End With

        RadioButton1beat8.Checked = True

        ComboBox1gatetime.DataSource = gatetable

    End Sub
    Private Sub CheckBox1Measures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1Measures.CheckedChanged
        Dim f As Integer
        Dim t As Integer

        f = CInt(NumericUpDown1measureFrom.Value)
        t = CInt(NumericUpDown1measureTo.Value)

        If CheckBox1Measures.Checked = True Then
            NumericUpDown1measureTo.Enabled = True

            ' When the range is switched on and From is past To, To is moved just after From. For
            ' example, From 3 and To 1 gives To 4. At From 7 there is no later measure, so To is
            ' left as it is.
            If f > t Then
                If f < 7 Then
                    NumericUpDown1measureTo.Value = f + 1
                End If
            End If
        Else
            NumericUpDown1measureTo.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Octave-up and fifth-up are kept mutually exclusive, because Make would apply only one of
    ''' them.
    ''' </summary>
    Private Sub CheckBox1alternateoctup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1alternateoctup.CheckedChanged
        If CheckBox1alternateoctup.Checked = True Then
            CheckBox1alternate5thup.Checked = False
        End If
    End Sub
    Private Sub CheckBox1alternate5thup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1alternate5thup.CheckedChanged
        Dim n As Integer

        n = ComboBox1basenote.SelectedIndex

        If CheckBox1alternate5thup.Checked = True Then
            CheckBox1alternateoctup.Checked = False

            ComboBox1alternatenote.Enabled = True

            ' The alternate note is the base note index plus 7 semitones, capped at 127. Base 60
            ' gives 67, and base 125 gives 127.
            If n + 7 < 128 Then
                ComboBox1alternatenote.SelectedIndex = n + 7
            Else
                ComboBox1alternatenote.SelectedIndex = 127
            End If
        Else
            ComboBox1alternatenote.Enabled = False
        End If

    End Sub
    Private Sub Button1Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1Cancel.Click
        If MsgBox("Editorを閉じますがよろしいですか？", MsgBoxStyle.OkCancel, "Editor") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Only this path sets pbCanceled. Every other button closes the form with it still False.
        pbCanceled = True
        Me.Close()
    End Sub
    Private Sub ComboBox1alternatenote_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1alternatenote.SelectedIndexChanged

    End Sub
    Private Sub Button1make_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1make.Click
        Dim gate As Integer
        Dim bnote As Integer
        Dim anote As Integer
        Dim j As Integer
        Dim k As Integer
        Dim adr As Integer

        If MsgBox("音符を生成しますがよろしいですか？", MsgBoxStyle.OkCancel, "Make") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        gate = ComboBox1gatetime.SelectedIndex

        ' A SelectedIndex of -1 means nothing is chosen. Generating without a gate or note index
        ' would write invalid steps.
        If gate < 0 Then
            MsgBox("ゲートタイムを設定してください", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        bnote = ComboBox1basenote.SelectedIndex

        If bnote < 0 Then
            MsgBox("音階を設定してください", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Without an alternate option, the off-beat steps repeat the base note.
        anote = bnote

        If CheckBox1alternate5thup.Checked = True Then
            anote = ComboBox1alternatenote.SelectedIndex
        End If

        ' Octave-up adds 12 semitones, so base 120 becomes 132 and is then capped to 127 below.
        If CheckBox1alternateoctup.Checked = True Then
            anote = bnote + 12

        End If

        If anote > 127 Then
            anote = 127
        End If

        For j = 0 To 7
            ' With the range box checked, measures From through To are filled. Otherwise only
            ' measure From is filled.
            If (NumericUpDown1measureFrom.Value <= j And NumericUpDown1measureTo.Value >= j And CheckBox1Measures.Checked = True) Or _
                (CheckBox1Measures.Checked = False And NumericUpDown1measureFrom.Value = j) Then

                For k = 0 To 15
                    ' Each measure is 16 consecutive addresses, so measure 2, step 5 is address
                    ' 37.
                    adr = j * 16 + k

                    If RadioButton1beat2.Checked = True Then
                        If k = 0 Then
                            ' Half-note pattern: base on step 0 and alternate on step 8. All other
                            ' steps are cleared with gate 0 and note 128.
                            change_data(adr, gate, bnote, gSynthPart)
                        ElseIf k = 8 Then
                            change_data(adr, gate, anote, gSynthPart)
                        Else
                            change_data(adr, 0, 128, gSynthPart)
                        End If
                    End If

                    If RadioButton1beat4.Checked = True Then
                        If k = 0 Or k = 8 Then
                            ' Quarter pattern: base on steps 0 and 8, alternate on 4 and 12, and
                            ' the rest cleared.
                            change_data(adr, gate, bnote, gSynthPart)
                        ElseIf k = 4 Or k = 12 Then
                            change_data(adr, gate, anote, gSynthPart)
                        Else
                            change_data(adr, 0, 128, gSynthPart)
                        End If
                    End If
                    If RadioButton1beat8.Checked = True Then
                        ' Eighth pattern: base on every fourth step starting at 0, alternate on
                        ' every fourth step starting at 2, and the odd steps cleared.
                        If k = 0 Or k = 4 Or k = 8 Or k = 12 Then
                            change_data(adr, gate, bnote, gSynthPart)
                        ElseIf k = 2 Or k = 6 Or k = 10 Or k = 14 Then
                            change_data(adr, gate, anote, gSynthPart)
                        Else
                            change_data(adr, 0, 128, gSynthPart)
                        End If
                    End If
                    If RadioButton1beat16.Checked = True Then
                        ' Sixteenth pattern fills every step, base on even steps and alternate on
                        ' odd ones, so no step is cleared.
                        Select Case k Mod 2
                            Case 0
                                change_data(adr, gate, bnote, gSynthPart)
                            Case 1
                                change_data(adr, gate, anote, gSynthPart)
                        End Select
                    End If
                Next
            End If
        Next

        Me.Close()

    End Sub
    Private Sub CheckBox1ClearPlural_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1ClearPlural.CheckedChanged
        If CheckBox1ClearPlural.Checked = True Then
            NumericUpDown1ClearTargetTo.Enabled = True
        Else
            NumericUpDown1ClearTargetTo.Enabled = False

        End If

    End Sub

    Private Sub Button1Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1Clear.Click
        Dim mes As Integer
        Dim k As Integer
        Dim j As Integer
        Dim to_mes As Integer


        mes = CInt(NumericUpDown1ClearTargetFrom.Value)

        to_mes = mes

        If CheckBox1ClearPlural.Checked = True Then
            to_mes = CInt(NumericUpDown1ClearTargetTo.Value)

            ' A To value below From collapses the range to the single measure From. For example,
            ' From 2 and To 0 clears only measure 2.
            If to_mes < mes Then
                to_mes = mes
            End If
        End If

        ' The confirmation shows measures as 1-based, while the loop below uses the 0-based
        ' values.
        If MsgBox((mes + 1).ToString + "小節から " + (to_mes + 1).ToString + "小節目までをクリアします。よろしいですか？" _
                  , MsgBoxStyle.OkCancel, "Measure Clear") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        For j = mes To to_mes
            For k = 0 To 15
                change_data(j * 16 + k, 0, 128, gSynthPart)
            Next k
        Next j

        Me.Close()

    End Sub

    Private Sub Button1copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1copy.Click
        Dim k As Integer
        Dim j As Integer
        Dim copynotes(128) As Integer
        Dim copygates(128) As Integer
        Dim idx As Integer
        Dim copyfrom As Integer
        Dim copylength As Integer
        Dim copyto As Integer
        Dim copyrepeat As Boolean
        Dim adr As Integer

        idx = 0

        copyfrom = CInt(NumericUpDown1CopyFrom.Value)
        copylength = CInt(NumericUpDown2CopyLength.Value)
        copyto = CInt(NumericUpDown3CopyTo.Value)

        copyrepeat = CheckBox1CopyRepeat.Checked

        If MsgBox(copyfrom.ToString + " から " + copylength.ToString + "小節分を" + copyto.ToString + "小節目にコピーします。繰り返しは、" + copyrepeat.ToString, MsgBoxStyle.OkCancel, "Copy") = MsgBoxResult.Cancel Then
            Exit Sub
        End If


        ' The source block is read step by step into flat buffers, so idx ends at copylength × 16.
        ' For example, 2 measures give 32.
        For j = copyfrom To copyfrom + copylength - 1
            For k = 0 To 15
                copynotes(idx) = get_note(j * 16 + k, gSynthPart)
                copygates(idx) = get_gate(j * 16 + k, gSynthPart)

                idx += 1

            Next
        Next

        ' The loop step equals copylength, so repeated copies are laid end to end. With copyto 2,
        ' length 2 and repeat on, the copies start at measures 2, 4 and 6.
        For j = copyto To 7 Step CInt(idx / 16)
            If j > 7 Then
                Exit For
            End If

            ' The whole buffered block is written from the start of measure j, so a multi-measure
            ' block spans several target measures.
            For k = 0 To idx - 1
                adr = j * 16 + k

                ' Writing stops at the end of the pattern. For example, a 2-measure block placed
                ' at measure 7 writes only its first 16 steps.
                If adr > 127 Then
                    Exit For
                End If

                change_data(j * 16 + k, copygates(k), copynotes(k), gSynthPart)

            Next
            ' adr keeps the last address tried, so a truncated copy also ends the repeat loop.
            If copyrepeat = False Or adr > 127 Then
                Exit For
            End If
        Next

        Me.Close()

    End Sub

    ''' <summary>
    ''' Shifts each note in the source measures by direction semitones. It writes the result at the
    ''' same step offset in the measures starting at copyto, keeping the source gate.
    ''' </summary>
    Private Sub octave_change(ByVal direction As Integer)
        Dim adr As Integer
        Dim k As Integer
        Dim j As Integer
        Dim copylength As Integer
        Dim copyto As Integer
        Dim changed_note As Integer
        Dim changed_adr As Integer
        Dim copyfrom As Integer

        copyfrom = CInt(NumericUpDown1CopyFrom.Value)
        copylength = CInt(NumericUpDown2CopyLength.Value)
        copyto = CInt(NumericUpDown3CopyTo.Value)

        If MsgBox(copyfrom.ToString + " から " + copylength.ToString + "小節分を" + direction.ToString + "半音　変更します。", MsgBoxStyle.OkCancel, "Octave change") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        For j = copyfrom To copyfrom + copylength - 1
            For k = 0 To 15
                adr = j * 16 + k

                changed_note = get_note(adr, gSynthPart) + direction

                ' The target address moves by whole measures. With copyfrom 0 and copyto 2,
                ' address 5 is written to 37, and a note of 60 with direction 12 becomes 72 there.
                changed_adr = adr + (copyto - copyfrom) * 16

                ' Empty steps (128), results outside notes 0 to 127, or outside the pattern, are
                ' skipped, and the target step keeps its old data.
                If get_note(adr, gSynthPart) < 128 And changed_note >= 0 And changed_note < 128 And changed_adr >= 0 And changed_adr < 128 Then
                    change_data(changed_adr, get_gate(adr, gSynthPart), changed_note, gSynthPart)

                End If
            Next

        Next
    End Sub

    Private Sub Button4OctUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4OctUp.Click
        Dim changed_note As Integer

        changed_note = CInt(NumericUpDown1movehalfnote.Value)

        ' octave_change returns on Cancel, but the form still closes here afterward.
        octave_change(changed_note)

        Me.Close()

    End Sub

    Private Sub Button2OctDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2OctDown.Click
        Dim changed_note As Integer

        ' The same amount is negated, so the shared routine transposes downward.
        changed_note = CInt(-NumericUpDown1movehalfnote.Value)

        octave_change(changed_note)

        Me.Close()

    End Sub

    Public pBasenote As Integer
    Public pAlternatenote As Integer
    Public pMeasureFrom As Integer
    Public pMeasureTo As Integer

    Public pPluralMeasure As Boolean
    Public pBeat2 As Boolean
    Public pBeat4 As Boolean
    Public pBeat8 As Boolean
    Public pBeat16 As Boolean

    ''' <summary>
    ''' Holds 256 entries that load fills from notetable, for use as the alternate combo box's
    ''' separate data source.
    ''' </summary>
    Dim notetable_sub(255) As String

    Public pbCanceled As Boolean
End Class
