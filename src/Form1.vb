' Edits a synthesizer pattern dump kept as a system exclusive file or message: its 7-bit-packed
' bytes are unpacked into byteData, shown in two grids and several lists, edited in place, and
' packed again for saving or sending over MIDI. Every load path (file, built-in InitByte, or bytes
' gathered by MidiExclusiveReceive) runs datanormalize and then extract_data. Saving and sending
' both run encode_text01 and then encoding_data. The note grid shows one part's 128 steps against
' 128 notes, and the motion grid shows 24 rows of 128 values, each row headed by a two-byte
' operation code named through operationtable. Form1_Load must fill the lookup tables before
' building the grids and binding the lists, and bPreparingForm keeps events quiet until it
' finishes.
Imports System.IO
Imports System.Text
Imports NextMidi.MidiPort.Output
Imports NextMidi.MidiPort.Output.Core
Imports NextMidi.Data
Imports NextMidi.DataElement
Imports NextMidi.Filing.Midi

Public Class Form1
    ''' <summary>
    ''' True until the end of Form1_Load; several paint, selection and text handlers test it so that
    ''' building the grids and binding the lists does not start edits or custom painting.
    ''' </summary>
    Dim bPreparingForm As Boolean = True

    ''' <summary>
    ''' Created in Form1_Load from the selected output name; most send routines close it and build a
    ''' new one from the current selection, and FormClosing closes it if it is still open.
    ''' </summary>
    Private outport As MidiOutPort

    ''' <summary>
    ''' Made on the first Connect click, when its LongMsgReceived event is wired to
    ''' MidiExclusiveReceive.
    ''' </summary>
    Private midiinputs As MidiInputDevice

    ''' <summary>
    ''' Smallest measure in the last track with notes that analyze_smf walked; it is passed on to
    ''' Form3SMFREAD.
    ''' </summary>
    Dim gFirstMeasure As Integer
    Dim gTrackCount As Integer
    ''' <summary>
    ''' Per-track flag from analyze_smf, 1 when the track holds note events and 0 when it does not,
    ''' indexed from 0 in file order; Button6_Import_Click copies all 1,000,000 entries to
    ''' Form3SMFREAD, including entries left from an earlier, longer file.
    ''' </summary>
    Dim gHasNoteTrack(999999) As Integer

    ''' <summary>
    ''' Ticks per quarter note of the last analysed MIDI file.
    ''' </summary>
    Dim gResolution As Integer

    ''' <summary>
    ''' Set once the user agrees to unpack received data without being asked again; it lasts only
    ''' while the form is open.
    ''' </summary>
    Dim bUnpackWithoutQuery As Boolean = False
    ''' <summary>
    ''' Original background of the connect indicator, saved at the end of Form1_Load and used to
    ''' restore both the indicator and the initializer button.
    ''' </summary>
    Dim indicator_color_save As Color

    ''' <summary>
    ''' Names bound to ComboBox3scale, indices 0 to 30; the selected index is stored in data byte 14
    ''' and read back modulo 32 by extract_data_title.
    ''' </summary>
    Private Sub scaleInfo_prepare()
        scaleInfoTable(0) = "Chromatic(AllHalf)"
        scaleInfoTable(1) = "Ionian(normal)"
        scaleInfoTable(2) = "Dorian(Eb,Bb)"
        scaleInfoTable(3) = "Phrygian(D-E-A-B-)"
        scaleInfoTable(4) = "Lydian(F#)"
        scaleInfoTable(5) = "Mixolydian(B-)"
        scaleInfoTable(6) = "Aeolian(E-A-B-)"
        scaleInfoTable(7) = "Locrian(D-E-G-A-B-)"
        scaleInfoTable(8) = "MajorBlues(C,E-,E,G,A,B-,C)"
        scaleInfoTable(9) = "minorBlues(C,E-,F,G-,G,B-,C)"
        scaleInfoTable(10) = "Diminish(C,D,E-,E,F#,G#,A,B,C)"
        scaleInfoTable(11) = "CombinationDiminish(C,D-,E-,E,F#,G,A,B-,C)"
        scaleInfoTable(12) = "MajorPentatonic(C,D,E,G,A,C)"
        scaleInfoTable(13) = "minorPentatonic(C,E-,F,G,B-,C)"
        scaleInfoTable(14) = "Raga Bhairav(C,D-,E,F,G,A-,B,C)"
        scaleInfoTable(15) = "Raga Gamanasrama(C,D-,E,F#,G,A,B,C)"
        scaleInfoTable(16) = "Raga Todi(C,D-,E-,F#,G,A-,B-,C)"
        scaleInfoTable(17) = "SpanishScale(C,D-,E-,E,F,G,A-,B-,C)"
        scaleInfoTable(18) = "GypsyScale(C,D,E-,F#,G,A-,B,C)"
        scaleInfoTable(19) = "ArabianScale(C,D,E,F,G-,A-,B-,C)"
        scaleInfoTable(20) = "EgyptianScale(C,D,E,F,G,B-,C)"
        scaleInfoTable(21) = "HawaiianScale(C,D,E-,G,A,C)"
        scaleInfoTable(22) = "BaliIslandPelog(C,D-,E-,G,A-,C)"
        scaleInfoTable(23) = "JapaneseMiyakoBushi(C,D-,F,G,A-,C)"
        scaleInfoTable(24) = "RyukyuScale(C,E,F,G,B,C)"
        scaleInfoTable(25) = "WholeNote(C,D,E,G-,A-,B-,C)"
        scaleInfoTable(26) = "m3rd Interval(C,E-,G-,A,C)"
        scaleInfoTable(27) = "m4rd Interval(C,E,A-,C)"
        scaleInfoTable(28) = "4th Interval(C,F,B-,C)"
        scaleInfoTable(29) = "5th Interval(C,G,C)"
        scaleInfoTable(30) = "Octave Interval(C,C)"
    End Sub

    ''' <summary>
    ''' Names bound to ListBox3Chord. A chord is stored in a motion value as its index times 8
    ''' (Button6chw) and read back by dividing by 8, so m7 at index 7 is written as 56, and any
    ''' value from 56 to 63 shows m7.
    ''' </summary>
    Private Sub chordTable_prepare()
        chordTypeTable(0) = "Major"
        chordTypeTable(1) = "6th"
        chordTypeTable(2) = "7th"
        chordTypeTable(3) = "Maj7"
        chordTypeTable(4) = "M7(b5)"
        chordTypeTable(5) = "minor"
        chordTypeTable(6) = "m6"
        chordTypeTable(7) = "m7"
        chordTypeTable(8) = "mMaj7"
        chordTypeTable(9) = "dim"
        chordTypeTable(10) = "dim7"
        chordTypeTable(11) = "m7(b5)"
        chordTypeTable(12) = "aug"
        chordTypeTable(13) = "aug7"
        chordTypeTable(14) = "sus4"
        chordTypeTable(15) = "sus7"
    End Sub

    ''' <summary>
    ''' Fills notetable with names for note numbers 0 to 128, twelve per octave from octave -1: 0 is
    ''' "C_-1", 60 is "C_4", 127 is "G_9" and 128 is "G#9". The counter i starts at 0, as every
    ''' Integer local does. The inner check stops after 129 names, and the outer check ends the
    ''' While once that octave is done.
    ''' </summary>
    Private Sub notetableprepare()
        Dim i As Integer, j As Integer
        Dim sNoteName As String
        Dim iOctave As Integer = -1

        sNoteName = " "
        While (True)
            For j = 0 To 11
                Select Case j
                    Case 0
                        sNoteName = "C_"
                    Case 1
                        sNoteName = "C#"
                    Case 2
                        sNoteName = "D_"
                    Case 3
                        sNoteName = "D#"
                    Case 4
                        sNoteName = "E_"
                    Case 5
                        sNoteName = "F_"
                    Case 6
                        sNoteName = "F#"
                    Case 7
                        sNoteName = "G_"
                    Case 8
                        sNoteName = "G#"
                    Case 9
                        sNoteName = "A_"
                    Case 10
                        sNoteName = "A#"
                    Case 11
                        sNoteName = "B_"
                End Select
                notetable(i) = sNoteName + iOctave.ToString

                i = i + 1
                If i > 128 Then Exit For
            Next j
            iOctave = iOctave + 1
            If i > 128 Then Exit While
        End While
    End Sub

    ''' <summary>
    ''' Builds 256 gate-time strings as a running sum whose step grows with the index: 0.25 for
    ''' indices 0-127, 0.5 for 128-191 and 1.0 for 192-255. So index 0 is "0.25", 127 is "32", 128
    ''' is "32.5", 191 is "64", 192 is "65" and 255 is "128". The index, not the text, is what
    ''' Button3_Click and ListBox2 pass on as the gate.
    ''' </summary>
    Private Sub gatetableprepare()
        Dim i As Integer
        Dim bufdata As Double = 0.0
        Dim addedvalue As Double = 0.25

        For i = 0 To 255
            Select Case i
                Case 0 To 127
                    addedvalue = 0.25
                Case 128 To 191
                    addedvalue = 0.5
                Case 192 To 255
                    addedvalue = 1.0
            End Select
            bufdata = bufdata + addedvalue
            gatetable(i) = bufdata.ToString
        Next
    End Sub

    ''' <summary>
    ''' Names bound to ComboBox2osc. The index is written at offset 2 of the part's block by
    ''' change_osc, and indices 13 and 14 are the only ones for which
    ''' ComboBox2osc_SelectedIndexChanged enables the wave list.
    ''' </summary>
    Private Sub osctype_prepare()
        oscTypeTable(0) = "WaveForm"
        oscTypeTable(1) = "DualOSC"
        oscTypeTable(2) = "ChordOSC"
        oscTypeTable(3) = "UnisonOSC"
        oscTypeTable(4) = "RindMod"
        oscTypeTable(5) = "OSCSync"
        oscTypeTable(6) = "CrossMod"
        oscTypeTable(7) = "VPMOSC"
        oscTypeTable(8) = "WS(WaveShape"""
        oscTypeTable(9) = "AdditiveOSC"
        oscTypeTable(10) = "CombOSC"
        oscTypeTable(11) = "FormantOSC"
        oscTypeTable(12) = "NoiseOSC"
        oscTypeTable(13) = "PCMOSC+Comb"
        oscTypeTable(14) = "PCMOSC+WS(WaveShape)"
        oscTypeTable(15) = "AudioIN+Comb"

    End Sub

    ''' <summary>
    ''' The 76 wave names bound to ComboBox1wave; the selected index is stored as the first byte of
    ''' the part's block by change_pcmwave and read back by extract_synth.
    ''' </summary>
    Private Sub wavetable_prepare()
        waveFormTable(0) = "piano(Keyboard)"
        waveFormTable(1) = "E.Piano(Keyboard)"
        waveFormTable(2) = "Clav(Keyboard)"
        waveFormTable(3) = "M1-Organ(Keyboard)"
        waveFormTable(4) = "Organ(Keyboard)"

        waveFormTable(5) = "Marimba(Mallet)"
        waveFormTable(6) = "Vibe(Mallet)"
        waveFormTable(7) = "Cymbell(Mallet)"

        waveFormTable(8) = "Flute(Woodwind)"
        waveFormTable(9) = "AltoSax(Woodwind)"
        waveFormTable(10) = "M1-T.Sax(Woodwind)"

        waveFormTable(11) = "Trumpet(Brass)"
        waveFormTable(12) = "MuteTp(Brass)"
        waveFormTable(13) = "BrassEns(Brass)"

        waveFormTable(14) = "VoiceAh(Choir)"
        waveFormTable(15) = "M1-Choir(Choir)"
        waveFormTable(16) = "VoiceWav(Choir)"

        waveFormTable(17) = "Violin(String)"
        waveFormTable(18) = "Strings(String)"
        waveFormTable(19) = "Pizzicat(String)"

        waveFormTable(20) = "F.Guitar(Guitar)"
        waveFormTable(21) = "A.Guitar(Guitar)"
        waveFormTable(22) = "MuteGtr(Guitar)"
        waveFormTable(23) = "FunkGtr(Guitar)"
        waveFormTable(24) = "Sitar(Guitar)"

        waveFormTable(25) = "A.Bass(Bass)"
        waveFormTable(26) = "E.Bass(Bass)"
        waveFormTable(27) = "M1-Bass(Bass)"
        waveFormTable(28) = "PickBass(Bass)"
        waveFormTable(29) = "SlapBass(Bass)"

        waveFormTable(30) = "FMBass(SynthWave)"
        waveFormTable(31) = "88Bass(SynthWave)"
        waveFormTable(32) = "BoostSaw(SynthWave)"
        waveFormTable(33) = "SawSqMix(SynthWave)"
        waveFormTable(34) = "HPFSaw(SynthWave)"
        waveFormTable(35) = "OctBass1(SynthWave)"
        waveFormTable(36) = "OctBass2(SynthWave)"
        waveFormTable(37) = "Saw5th(SynthWave)"
        waveFormTable(38) = "Squ5th(SynthWave)"
        waveFormTable(39) = "SynSin1(SynthWave)"
        waveFormTable(40) = "SynSin2(SynthWave)"
        waveFormTable(41) = "SynSin3(SynthWave)"
        waveFormTable(42) = "SynSin4(SynthWave)"
        waveFormTable(43) = "SynSin5(SynthWave)"

        waveFormTable(44) = "SynWire1(SynthWave)"
        waveFormTable(45) = "SynWire2(SynthWave)"

        waveFormTable(46) = "Digi1(SynthWave)"
        waveFormTable(47) = "Digi2(SynthWave)"
        waveFormTable(48) = "Digi3(SynthWave)"
        waveFormTable(49) = "Digi4(SynthWave)"

        waveFormTable(50) = "SynVox1(SynthWave)"
        waveFormTable(51) = "SynVox2(SynthWave)"

        waveFormTable(52) = "Endless(SynthWave)"

        waveFormTable(53) = "Syn-FX1(Motion)"
        waveFormTable(54) = "Syn-FX2(Motion)"

        waveFormTable(55) = "OrchHit(Hit)"
        waveFormTable(56) = "BandHit1(Hit)"
        waveFormTable(57) = "BandHit2(Hit)"
        waveFormTable(58) = "DiscoHit(Hit)"

        waveFormTable(59) = "RaveHit1(Hit)"
        waveFormTable(60) = "RaveHit2(Hit)"
        waveFormTable(61) = "RaveHit3(Hit)"
        waveFormTable(62) = "RaveHit4(Hit)"
        waveFormTable(63) = "RaveHit5(Hit)"
        waveFormTable(64) = "RaveHit6(Hit)"
        waveFormTable(65) = "CH-Piano(ChordSet[Maj,min,Maj7,min7])"
        waveFormTable(66) = "CH-M1Pia(ChordSet[Maj,min,Maj7,min7])"
        waveFormTable(67) = "CH-EPian(ChordSet[Maj,min,Maj7,min7])"
        waveFormTable(68) = "CH-Organ(ChordSet[Maj,min,Maj7,min7])"
        waveFormTable(69) = "CH-Strgs(ChordSet[Maj,min,Maj7,min7])"
        waveFormTable(70) = "CH-Gtr1(ChordSet[min,sus47,min7])"
        waveFormTable(71) = "CH-Gtr2(ChordSet[min,min,sus4,Oct])"
        waveFormTable(72) = "DR-BDs(DrumSet[001-041])"
        waveFormTable(73) = "DR-SDs(DrumSet[042-094])"
        waveFormTable(74) = "DR-CymTm(DrumSet[095-137])"
        waveFormTable(75) = "DR-Percs(DrumSet[138-207])"
    End Sub

    ''' <summary>
    ''' Fills operationtable for codes 0 to 501, the values a motion row's two header bytes can
    ''' name. Five synth blocks of 22 codes start 32 apart (3, 35, 67, 99, 131), nine drum blocks of
    ''' 20 codes start 32 apart from 161 to 417, and a code's offset into its block picks the
    ''' parameter. Example: code 40 is 40 - 35 = 5 into the synth2 block, giving "synth2Filter
    ''' Resonance"; prefix and name are joined without a space. Every code not listed, 0 included,
    ''' is "(Nothing)".
    ''' </summary>
    Private Sub operationtable_prepare()
        Dim i As Integer

        Dim OSCTable() As String = _
                        {"OSC Edit1", "OSC Edit2", "Glide", "Filter Type", "Filter CutOff", "Filter Resonance", "Filter EG Int", "Filter Drive", "Level", "Pan", "EG Time", "Amp EG", "Roll", "(Nothing)", "Effect Send", "Effect Select", "Modulation Type", "Modulation Depth", "Modulation Speed", "Modulation Destination", "Modulation BPM Sync", "Motion Seq Type"}
        Dim DrumTable() As String = _
                        {"Pitch", "(Nothing)", "(Nothing)", "(Nothing)", "(Nothing)", "(Nothing)", "Level", "Pan", "EG Time", "(Nothing)", "Amp EG", "Roll", "(Nothing)", "Effect Send", "Effect Select", "Modulation Type", "Modulation Depth", "Modulation Speed", "Modulation Destination", "Modulation BPM Sync", "Motion Seq Type"}

        Dim FXTable() As String = {"Type", "Edit1", "Edit2", "Motion Seq SW"}

        For i = 0 To 501
            Select Case i
                Case 3 To 24
                    operationtable(i) = "synth1" + OSCTable(i - 3)
                Case 35 To 56
                    operationtable(i) = "synth2" + OSCTable(i - 35)
                Case 67 To 88
                    operationtable(i) = "synth3" + OSCTable(i - 67)
                Case 99 To 120
                    operationtable(i) = "synth4" + OSCTable(i - 99)
                Case 131 To 152
                    operationtable(i) = "synth5" + OSCTable(i - 131)
                Case 161 To 180
                    operationtable(i) = "Drum1" + DrumTable(i - 161)
                Case 193 To 212
                    operationtable(i) = "Drum2" + DrumTable(i - 193)
                Case 225 To 244
                    operationtable(i) = "Drum3" + DrumTable(i - 225)
                Case 257 To 276
                    operationtable(i) = "Drum4" + DrumTable(i - 257)
                Case 289 To 308
                    operationtable(i) = "Drum5" + DrumTable(i - 289)
                Case 321 To 340
                    operationtable(i) = "Drum6A" + DrumTable(i - 321)
                Case 353 To 372
                    operationtable(i) = "Drum6B" + DrumTable(i - 353)
                Case 385 To 404
                    operationtable(i) = "Drum7A" + DrumTable(i - 385)
                Case 417 To 436
                    operationtable(i) = "Drum7B" + DrumTable(i - 417)

                ' Codes 480 to 483 are single accent settings, and 484 to 495 are three FX blocks
                ' of four codes each, indexed into FXTable the same way as the synth and drum
                ' blocks.
                Case &H1E0
                    operationtable(i) = "Synth Accent Level"
                Case &H1E1
                    operationtable(i) = "Synth Accent Motion Seq SW"
                Case &H1E2
                    operationtable(i) = "Drum Accent Level"
                Case &H1E3
                    operationtable(i) = "Drum Accent Motion Seq SW"

                Case &H1E4 To &H1E7
                    operationtable(i) = "FX1" + FXTable(i - &H1E4)
                Case &H1E8 To &H1EB
                    operationtable(i) = "FX2" + FXTable(i - &H1E8)
                Case &H1EC To &H1EF
                    operationtable(i) = "FX3" + FXTable(i - &H1EC)
                Case &H1F5
                    operationtable(i) = "FX Chain"
                Case Else
                    operationtable(i) = "(Nothing)"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Copies the 24 motion rows into DataGridView2. Each row is a 130-byte record, from 1686 for
    ''' the first row to 4676 for the last. Its first two bytes hold the operation code read by
    ''' extract_motion_parameters, so the 128 step values start at base + 2, and the last row ends
    ''' at byte 4805, the final byte of a 4806-byte block. Cells are coloured afterwards because
    ''' each colour depends on the value in the cell.
    ''' </summary>
    Private Sub extract_motionseq_chord()
        Dim MSbaseAddr As Integer
        Dim MSnumber As Integer

        MSbaseAddr = 0
        MSnumber = 0

        For MSbaseAddr = 1686 To 4676 Step 130
            For i = 0 To 127
                DataGridView2.Rows(MSnumber).Cells(i).Value = byteData(MSbaseAddr + i + 2)
            Next
            MSnumber = MSnumber + 1
        Next
        set_grid2_color()
    End Sub

    ''' <summary>
    ''' Marks a cell dark blue when its value is &amp;H80 or more, which is the range the clear
    ''' buttons write; any other cell, text included, gets the grid's own colours back.
    ''' </summary>
    Private Sub set_grid2_color_sub(ByVal x As Integer, ByVal y As Integer)
        Dim Mcell As DataGridViewCell
        Mcell = DataGridView2.Rows(y).Cells(x)
        If Val(Mcell.Value) >= &H80 Then
            Mcell.Style.BackColor = Color.DarkBlue
            Mcell.Style.ForeColor = Color.White
        Else
            Mcell.Style.BackColor = Color.Empty
            Mcell.Style.ForeColor = Color.Empty
        End If
    End Sub

    ''' <summary>
    ''' With no arguments it recolours every cell of the 24 x 128 motion grid; given a row and a
    ''' column it recolours only that cell, which is what the single-value editors use. The helper
    ''' takes the column first and the row second.
    ''' </summary>
    Private Sub set_grid2_color(Optional ByVal row As Integer = -1, _
                    Optional ByVal column As Integer = -1)
        Dim i, j As Integer

        If row = -1 Then
            For j = 0 To 127
                For i = 0 To 23
                    set_grid2_color_sub(j, i)
                Next
            Next
        Else
            set_grid2_color_sub(column, row)
        End If


    End Sub

    ''' <summary>
    ''' Refreshes every view of byteData after a load, in this order: the title, scale and root
    ''' note; the selected part's notes with its wave and OSC type; the motion row headers and
    ''' opeType; then the motion values and their colours.
    ''' </summary>
    Private Sub extract_data()
        extract_data_title()

        extract_synth(ListBox1.SelectedIndex, True)
        extract_motion_parameters()
        extract_motionseq_chord()
    End Sub

    ''' <summary>
    ''' Reads each motion row's operation code, high byte first, from the two header bytes at
    ''' &amp;H696 (1686) + row x 130, keeps it in opeType for the grid handlers and names the row
    ''' header from it. Example: bytes 1 and &amp;HE0 give 1 x 256 + 224 = 480, shown as "1Synth
    ''' Accent Level" on row 0.
    ''' </summary>
    Private Sub extract_motion_parameters()
        Dim addr As Integer
        Dim i As Integer
        Dim ope As Integer

        addr = &H696
        For i = 0 To 23
            ope = byteData(addr + i * 130) * 256 _
                 + byteData(i * 130 + addr + 1)
            opeType(i) = ope
            ' Only codes 3 to 501 get a name. Other rows get "n(emp)", as after load.
            If (ope >= 3) And (ope <= 501) Then
                DataGridView2.Rows(i).HeaderCell.Value = _
                Trim(((i + 1).ToString())) + operationtable(ope)
            Else
                DataGridView2.Rows(i).HeaderCell.Value = ((i + 1).ToString) + "(emp)"
            End If
        Next

    End Sub

    ''' <summary>
    ''' The first eight data bytes are the pattern name. Each control byte below &amp;H20 becomes a
    ''' space, so the box always shows an eight-byte field, decoded with code page 932 (Shift-JIS),
    ''' the code page encode_text01 writes with.
    ''' </summary>
    Private Sub extract_data_title()
        Dim strTmp(7) As Byte
        Dim i As Integer
        For i = 0 To 7
            strTmp(i) = byteData(i + 0)
            If strTmp(i) < &H20 Then
                strTmp(i) = &H20
            End If
        Next

        Dim enc As Encoding = Encoding.GetEncoding(932)
        TextBox1.Text = enc.GetString(strTmp)

        ' Byte 14 holds the scale index and byte 15 the root note number, which is shown by its
        ' notetable name.
        ComboBox3scale.SelectedIndex = (byteData(14) Mod 32)
        TextBox6scalenote.Text = notetable(byteData(15))
    End Sub

    ''' <summary>
    ''' Packs byteData into byteBuffer as a system exclusive body: five header bytes, then one
    ''' eight-byte group per seven data bytes. The first byte of each group collects the top bit of
    ''' each data byte (bit n for the nth byte), and the next seven carry the data with that bit
    ''' cleared; data &amp;H90, &amp;H12 gives a flag of 1 followed by &amp;H10, &amp;H12. For 4806
    ''' data bytes the buffer gets Round(4806 x 8 / 7 + 7) + 3 = 5503 slots, and the 687 groups fill
    ''' indices 5 to 5497. The callers add &amp;HF7 after index 5497.
    ''' </summary>
    Private Sub encoding_data()
        Dim i, i2 As Integer
        Dim bitdata As Integer
        Dim databuffer As Byte
        Dim bufcounter As Integer
        Dim datalength As Integer

        bufcounter = 0
        datalength = Math.Round(byteData.Length * 8 / 7 + 7)
        ReDim byteBuffer(datalength + 2)
        byteBuffer(0) = &HF0
        byteBuffer(1) = &H42
        byteBuffer(2) = &H30
        byteBuffer(3) = &H69
        byteBuffer(4) = &H40
        bufcounter = 5

        i = 0
        While i <= ibyteDataLength
            bitdata = 0
            For i2 = 0 To 6
                ' A last group shorter than seven bytes stops at the end of byteData, and its
                ' unused flag bits stay 0.
                If i + i2 >= byteData.Length Then Exit For
                databuffer = byteData(i + i2)
                If byteData(i + i2) >= &H80 Then
                    bitdata = bitdata + (2 ^ i2)
                    databuffer = databuffer Mod &H80
                    byteBuffer(bufcounter + i2 + 1) = databuffer
                Else
                    byteBuffer(bufcounter + i2 + 1) = databuffer
                End If
            Next i2
            ' The flag byte is stored only after the inner loop because it collects the top bits
            ' of all the bytes in the group.
            byteBuffer(bufcounter) = bitdata
            bufcounter = bufcounter + 8
            i = i + 7
        End While
    End Sub

    ''' <summary>
    ''' Reverses encoding_data. Starting after the five header bytes, the first byte of each
    ''' eight-byte group supplies bit 7 for the next seven bytes, which are rebuilt into byteData.
    ''' Example: flag &amp;H05 followed by &amp;H10, &amp;H20, &amp;H30 gives &amp;H90, &amp;H20,
    ''' &amp;HB0, because bits 0 and 2 are set. It stops once ibyteDataLength bytes are written or
    ''' the buffer runs out, so byteData must already be sized to ibyteDataLength.
    ''' </summary>
    Private Sub datanormalize()
        Dim i As Integer
        Dim bytebit(7) As Byte
        Dim data4bit As Byte
        Dim dataOrigin As Integer

        i = 5
        data4bit = 0
        dataOrigin = 0
        Do Until i > byteBuffer.Length
            ' Bit n of the flag byte is (flag Mod 2^(n+1)) divided by 2^n and floored; for flag 5,
            ' bit 2 is Int(5 / 4) = 1.
            bytebit(0) = Int(byteBuffer(i) Mod 2)
            bytebit(1) = Int(CInt(byteBuffer(i) Mod 4) / 2)
            bytebit(2) = Int(CInt(byteBuffer(i) Mod 8) / 4)
            bytebit(3) = Int(CInt(byteBuffer(i) Mod 16) / 8)
            bytebit(4) = Int(CInt(byteBuffer(i) Mod 32) / 16)
            bytebit(5) = Int(CInt(byteBuffer(i) Mod 64) / 32)
            bytebit(6) = Int(CInt(byteBuffer(i) Mod 128) / 64)

            If dataOrigin >= ibyteDataLength Then Exit Do

            byteData(dataOrigin + 0) = byteBuffer(i + 1) + bytebit(0) * &H80
            ' Each further byte is checked against both the end of the buffer and the data length,
            ' so a partial last group ends the loop cleanly.
            If (i + 2) >= byteBuffer.Length Or (dataOrigin + 1) >= ibyteDataLength Then Exit Do
            byteData(dataOrigin + 1) = byteBuffer(i + 2) + bytebit(1) * &H80
            If (i + 3) >= byteBuffer.Length Or (dataOrigin + 2) >= ibyteDataLength Then Exit Do
            byteData(dataOrigin + 2) = byteBuffer(i + 3) + bytebit(2) * &H80
            If (i + 4) >= byteBuffer.Length Or (dataOrigin + 3) >= ibyteDataLength Then Exit Do
            byteData(dataOrigin + 3) = byteBuffer(i + 4) + bytebit(3) * &H80
            If (i + 5) >= byteBuffer.Length Or (dataOrigin + 4) >= ibyteDataLength Then Exit Do
            byteData(dataOrigin + 4) = byteBuffer(i + 5) + bytebit(4) * &H80
            If (i + 6) >= byteBuffer.Length Or (dataOrigin + 5) >= ibyteDataLength Then Exit Do
            byteData(dataOrigin + 5) = byteBuffer(i + 6) + bytebit(5) * &H80
            If (i + 7) >= byteBuffer.Length Or (dataOrigin + 6) >= ibyteDataLength Then Exit Do
            byteData(dataOrigin + 6) = byteBuffer(i + 7) + bytebit(6) * &H80

            dataOrigin = dataOrigin + 7
            i = i + 8
        Loop
    End Sub

    ''' <summary>
    ''' Loads a .syx file chosen by the user. The buffer is at least 5499 bytes, so a short file
    ''' leaves zeros after its contents. The data length comes from the file size: the five header
    ''' bytes and the closing F7 are removed, each full eight-byte group counts as seven data bytes,
    ''' and a partial group of r bytes counts as r - 1. For 5499 bytes that is 5493 \ 8 = 686 groups
    ''' with remainder 5, so 686 x 7 + 4 = 4806, which is also the lowest length allowed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim inHandle As FileStream
        Dim iByteDataLength01 As Integer
        Dim iByteDataLength02 As Integer


        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = "emx01.syx"
        OpenFileDialog1.DefaultExt = "syx"
        OpenFileDialog1.Filter = _
        "MIDI SystemExclusive (*.syx)|*.syx|All files (*.*)|*.*"
        If SaveFolder = "" Then
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            OpenFileDialog1.InitialDirectory = SaveFolder
        End If
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            defaultFilename = OpenFileDialog1.FileName
            ' Later open and save dialogs start in this folder, and FormClosing writes it to the
            ' settings.
            SaveFolder = Path.GetDirectoryName(OpenFileDialog1.FileName)
            inHandle = New FileStream(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
            iReadFileSize = inHandle.Length

            If iReadFileSize < 5499 Then iReadFileSize = 5499
            ReDim byteBuffer(iReadFileSize - 1)

            iByteDataLength01 = Math.Floor((iReadFileSize - 1 - 4 - 1) / 8)
            iByteDataLength02 = ((iReadFileSize - 1 - 4 - 1) Mod 8) - 1
            ibyteDataLength = iByteDataLength01 * 7 + iByteDataLength02
            If ibyteDataLength < 4806 Then ibyteDataLength = 4806

            ReDim byteData(ibyteDataLength - 1)
            inHandle.Read(byteBuffer, 0, byteBuffer.Length)
            inHandle.Close()

            ' Unpacking must come before extract_data, which reads only byteData.
            datanormalize()

            extract_data()
            ' Editing controls stay disabled from form load until some data has been loaded.
            change_parts_enable(True)
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the built-in InitByte dump and shows it, expecting &amp;H12C6 (4806) data bytes.
    ''' </summary>
    Private Sub Initializer()
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iReadFileSize = 5499
        ReDim byteBuffer(iReadFileSize - 1)
        ibyteDataLength = &H12C6
        ReDim byteData(ibyteDataLength - 1)
        byteBuffer = InitByte

        datanormalize()

        extract_data()
        change_parts_enable(True)
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Unpacks the bytes gathered by MidiExclusiveReceive. InitByte provides the buffer and every
    ''' byte past the received length, the first bytelength bytes are overwritten with what arrived,
    ''' and then the same unpack-and-show path as a file load runs with a fixed data length of 4806.
    ''' </summary>
    Public Sub rec_2_data()
        Dim i As Integer
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iReadFileSize = 5499
        ReDim byteBuffer(iReadFileSize - 1)
        ibyteDataLength = &H12C6
        ReDim byteData(ibyteDataLength - 1)
        byteBuffer = InitByte

        For i = 0 To bytelength - 1
            byteBuffer(i) = bytereceive(i)
        Next


        datanormalize()

        extract_data()
        change_parts_enable(True)
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    ''' <summary>
    ''' Saves the current data. encode_text01 must run first because encoding_data packs only
    ''' byteData. Writing Length - 5 bytes drops the unused tail of byteBuffer; for 4806 data bytes
    ''' that is indices 0 to 5497, and the closing &amp;HF7 makes a 5499-byte file, the size
    ''' Button1_Click expects.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim outHandle As FileStream

        SaveFileDialog1.FileName = "emx.syx"
        SaveFileDialog1.InitialDirectory = SaveFolder
        SaveFileDialog1.Filter = _
        "MIDI SystemExclusive (*.syx)|*.syx|All files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.Title = "保存するファイル名を指定してください"
        SaveFileDialog1.RestoreDirectory = True

        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.CheckPathExists = True

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            encode_text01()
            encoding_data()

            outHandle = _
            New FileStream(SaveFileDialog1.FileName, FileMode.Create, FileAccess.Write)
            outHandle.Write(byteBuffer, 0, byteBuffer.Length - 5)
            outHandle.WriteByte(&HF7)
            outHandle.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closing goes ahead only on a Yes in CloseOK; the two folder paths are then put back into the
    ''' settings.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim cancel As Boolean = Not CloseOK()
        If cancel Then
            e.Cancel = True
        Else
            My.Settings.InitialDataFolder = SaveFolder
            My.Settings.SMFFolder = SMFFolder

            ' Disposes the dialogs now; Mono's finalizer would dispose them at exit and throw.
            My.Forms.Form2Editor = Nothing
            My.Forms.Form3SMFREAD = Nothing
            If outport.IsOpen Then
                outport.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the note grid: 128 narrow, unsortable columns, one per step, and 128 rows whose
    ''' headers run from note 127 at the top to note 0 at the bottom, so row r always shows note 127
    ''' - r. Every handler that turns a row into a note relies on that reversal.
    ''' </summary>
    Private Sub Grid1Headerprepare(Optional ByVal bGenerateCancel = False)
        With DataGridView1
            For ii = 0 To 127
                .Columns.Add(ii, ii)
                .Columns(ii).Width = 8
                .Columns(ii).SortMode = DataGridViewColumnSortMode.NotSortable
            Next ii
            For i = 0 To 127
                .Rows.Add()
                With .Rows(i).HeaderCell
                    .Value = notetable(127 - i)
                    .Style.ForeColor = Color.YellowGreen
                    .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
            Next
            .AutoGenerateColumns = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders

            .RowHeadersDefaultCellStyle.BackColor = Color.Black
            .RowHeadersDefaultCellStyle.ForeColor = Color.YellowGreen
            .RowHeadersWidth = 80
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single


            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        End With


    End Sub

    ''' <summary>
    ''' Order matters here. The lookup tables are filled before the grids use notetable for their
    ''' headers and before the lists are bound to the tables, and the MIDI port lists are filled
    ''' before outport is built from the selected output. The splash screen stays up throughout, and
    ''' bPreparingForm is cleared only at the very end.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ii As Integer
        SplashScreen1.Show(Me)
        Application.DoEvents()
        SaveFolder = My.Settings.InitialDataFolder
        SMFFolder = My.Settings.SMFFolder

        notetableprepare()
        gatetableprepare()
        operationtable_prepare()
        osctype_prepare()
        wavetable_prepare()
        chordTable_prepare()
        scaleInfo_prepare()


        Grid1Headerprepare()

        ' The motion grid has 24 rows, one per motion record, and 128 columns, one per step; rows
        ' read "n(emp)" until data is loaded.
        With DataGridView2
            .AutoGenerateColumns = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders

            For ii = 0 To 127
                .Columns.Add(ii, ii)
                .Columns(ii).Width = 8
                .Columns(ii).SortMode = DataGridViewColumnSortMode.NotSortable
            Next ii

            For ii = 0 To 23
                .Rows.Add()
                With .Rows(ii)
                    .HeaderCell.Value = ((ii + 1).ToString) + "(emp)"
                    .HeaderCell.Style.Alignment = _
                    DataGridViewContentAlignment.MiddleLeft
                End With
            Next
            .RowHeadersDefaultCellStyle.BackColor = Color.Black
            .RowHeadersDefaultCellStyle.ForeColor = Color.YellowGreen
            .RowHeadersWidth = 80
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .RowHeadersWidthSizeMode = _
            DataGridViewRowHeadersWidthSizeMode.DisableResizing
        End With

        midiout_init()
        midiin_init()

        outport = New MidiOutPort(ListBox3_MIDIOUT.SelectedItem.ToString)

        ' Runs while bPreparingForm is still True, so ListBox1's handler does not draw a part
        ' before any data exists.
        ListBox1.SelectedIndex = 0
        ' The bar spans gatetable(0) to gatetable(127). Maximum gets "32", and Minimum gets
        ' "0.25", which becomes 0 when converted to an Integer.
        ProgressBar1.Maximum = gatetable(127)
        ProgressBar1.Minimum = gatetable(0)

        ListBox2.DataSource = gatetable
        ListBox3Chord.DataSource = chordTypeTable
        ComboBox1wave.DataSource = waveFormTable
        ComboBox2osc.DataSource = oscTypeTable
        ComboBox3scale.DataSource = scaleInfoTable

        ComboBox1ope.DataSource = operationtable
        change_parts_enable(False)
        SplashScreen1.Hide()
        bPreparingForm = False
        indicator_color_save = Button6_ConnectIndicator.BackColor

    End Sub


    ''' <summary>
    ''' Lists input ports by name in index order, so the list index is the device id that
    ''' getdevid_in returns; the first port is then selected.
    ''' </summary>
    Sub midiin_init()
        Dim i As Integer
        Dim ii As Integer
        Dim midiinrec As NextMidi.MidiPort.Input.Core.MidiInCapsA

        ii = NextMidi.MidiPort.Input.Core.MidiInPortHandle.PortCount()
        For i = 0 To ii - 1
            midiinrec = NextMidi.MidiPort.Input.Core.MidiInPortHandle.GetPortInformation(i)
            ListBox3_InputMIDI.Items.Add(midiinrec.szPname)
        Next

        ListBox3_InputMIDI.SetSelected(0, True)
    End Sub

    ''' <summary>
    ''' Lists output ports by name; outport is always opened by the selected name, not by its index.
    ''' </summary>
    Sub midiout_init()
        Dim i As Integer
        Dim ii As Integer
        Dim midioutrec As NextMidi.MidiPort.Output.Core.MidiOutCapsA

        ii = NextMidi.MidiPort.Output.Core.MidiOutPortHandle.PortCount()
        For i = 0 To ii - 1
            midioutrec = NextMidi.MidiPort.Output.Core.MidiOutPortHandle.GetPortInformation(i)
            ListBox3_MIDIOUT.Items.Add(midioutrec.szPname)

        Next

        ListBox3_MIDIOUT.SetSelected(0, True)
    End Sub

    ''' <summary>
    ''' Shows a gate time in the text box, selects the matching gate in ListBox2 and moves the bar.
    ''' Only indices 0 to 127 are searched, and the Double is compared with the table strings after
    ''' numeric conversion, so 0 (an empty cell) matches nothing and ListBox2 keeps its selection. A
    ''' match raises ListBox2_SelectedIndexChanged, which writes that gate back to the current cell.
    ''' </summary>
    Private Sub set_gatetime(ByVal dGateTime As Double)
        Dim i As Integer
        TextBox3.Text = dGateTime.ToString
        For i = 0 To 127
            If dGateTime = gatetable(i) Then
                ListBox2.SelectedIndex = i
                Exit For
            End If
        Next

        Try
            ' A value outside the bar's range, such as 64 above its maximum of 32, makes the
            ' assignment throw; the exception is swallowed and the bar keeps its last value.
            ProgressBar1.Value = (Math.Round(dGateTime))
        Catch ex As Exception

        Finally

        End Try


    End Sub


    ''' <summary>
    ''' Clicks on headers have a negative index and are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        With DataGridView1
            Dim dGateTime As Double
            dGateTime = Val(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            set_gatetime(dGateTime)

        End With
    End Sub

    ''' <summary>
    ''' Paints the note grid's column headers as a step ruler: light blue to aqua on every 16th
    ''' column (the start of a bar), green on columns 4, 8 and 12 of each bar, white elsewhere, and
    ''' red wherever the part in gSynthPart has a note on that step. Default painting then runs for
    ''' every part except the background so the header text still shows, and Handled stops the grid
    ''' painting over it.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

        If bPreparingForm Then Exit Sub
        If e.RowIndex = -1 And e.ColumnIndex >= 0 Then

            Dim brush As Drawing2D.LinearGradientBrush
            Dim color_start As Color
            Dim color_end As Color

            Select Case e.ColumnIndex Mod 16
                Case 0
                    color_start = Color.LightBlue  'beat
                    color_end = Color.Aqua
                Case 4, 8, 12
                    color_start = Color.Green
                    color_end = Color.Green

                Case Else
                    color_start = Color.White
                    color_end = Color.White
            End Select

            If e.ColumnIndex >= 0 Then
                ' gSynthPart is set by ListBox1_SelectedIndexChanged, and the Refresh in
                ' extract_synth repaints these markers after each edit.
                If noteExist(gSynthPart, e.ColumnIndex) Then
                    color_start = Color.Red
                    color_end = Color.Red
                End If
            End If

            brush = _
            New Drawing2D.LinearGradientBrush(e.CellBounds, _
                        color_start, color_end, _
                        Drawing2D.LinearGradientMode.Horizontal)

            Try
                e.Graphics.FillRectangle(brush, e.CellBounds)


            Finally
                brush.Dispose()
            End Try



            Dim paintParts As DataGridViewPaintParts _
                                = (e.PaintParts And (Not DataGridViewPaintParts.Background))

            e.Paint(e.ClipBounds, paintParts)

            e.Handled = True
        End If


    End Sub

    ''' <summary>
    ''' Shows where the cursor is: the gate time, the step, the note name, and a position counting
    ''' 16 steps to a bar and 4 to a beat. Example: column 37 gives bar Int(37 / 16) + 1 = 3, 37 Mod
    ''' 16 = 5, beat Int(5 / 4) + 1 = 2 and sixteenth 5 Mod 4 + 1 = 2, shown as "3bar
    ''' [beat2:2&lt;16&gt;]".
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles DataGridView1.CurrentCellChanged

        Dim bar As Integer
        Dim beat As Integer
        Dim tick As Integer

        Dim cellcommon As Integer

        Dim dGateTime As Double
        Dim celX, celY As Integer

        With DataGridView1
            celX = .CurrentCellAddress.X
            celY = .CurrentCellAddress.Y
            dGateTime = Val(.Rows(celY).Cells(celX).Value)

        End With

        set_gatetime(dGateTime)
        TextBox4.Text = celX
        TextBox5.Text = notetable(127 - celY)

        bar = Int(celX / 16) + 1
        cellcommon = celX Mod 16
        beat = Int(cellcommon / 4) + 1
        tick = (CInt(cellcommon Mod 4)) + 1


        TextBox2.Text = bar.ToString + "bar [beat" + beat.ToString + ":" + tick.ToString + "<16>]"

    End Sub

    ''' <summary>
    ''' Writes the title back into data bytes 0 to 7. The text is padded with spaces to at least
    ''' eight characters, the first eight characters are encoded with code page 932, and only the
    ''' first eight resulting bytes are kept, so a double-byte character pushes later characters
    ''' out.
    ''' </summary>
    Private Sub encode_text01()

        Dim i As Integer
        Dim strbytedata() As Byte
        strbytedata = System.Text.Encoding.GetEncoding(932).GetBytes(TextBox1.Text.PadRight(8), 0, 8)
        For i = 0 To 7
            byteData(i) = strbytedata(i)

        Next

    End Sub

    ''' <summary>
    ''' Only a Yes answer allows closing; No and Cancel both keep the form open.
    ''' </summary>
    Public Function CloseOK() As Boolean
        Dim result As Boolean = False

        'close?
        If (MsgBox("閉じますか？Writeしていないデータは消えますがいいですか？", _
                MsgBoxStyle.YesNoCancel, "閉じる？") = MsgBoxResult.Yes) Then
            result = True
        End If

        CloseOK = result
    End Function

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        [Close]()
    End Sub

    Private Sub DataGridView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseMove
    End Sub

    ''' <summary>
    ''' Places a note at the current cell: the gate is ListBox2's index, the note is 127 minus the
    ''' row, the step is the column and the part is ListBox1's choice. The part is then redrawn from
    ''' byteData so the grid shows what was stored.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim iGateTime As Integer
        Dim iNote As Integer

        Dim iColumnIndex As Integer

        Dim iSynthPart As Integer

        iGateTime = ListBox2.SelectedIndex
        iNote = 127 - DataGridView1.CurrentCell.RowIndex
        iColumnIndex = DataGridView1.CurrentCell.ColumnIndex

        iSynthPart = ListBox1.SelectedIndex
        change_data(iColumnIndex, iGateTime, iNote, iSynthPart)

        extract_synth(iSynthPart, False)

    End Sub

    ''' <summary>
    ''' Records the part in gSynthPart, which header painting, Button6Edit_Click and the MIDI import
    ''' follow, and redraws its notes without changing the sound lists.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If bPreparingForm Then Exit Sub

        Dim iSynthPart As Integer
        iSynthPart = ListBox1.SelectedIndex
        gSynthPart = iSynthPart
        extract_synth(iSynthPart, False)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        gridclear()
    End Sub

    ''' <summary>
    ''' True where that step of the part holds a note (below 128).
    ''' </summary>
    Private Function noteExist(ByVal iPart As Integer, ByVal iStep As Integer) As Boolean
        Return get_note(iStep, iPart) < 128
    End Function

    ''' <summary>
    ''' Empties every note-grid cell but leaves byteData alone, so Button5 only clears the view
    ''' until the part is drawn again.
    ''' </summary>
    Private Sub gridclear()
        For Each row As DataGridViewRow In DataGridView1.Rows
            For Each cell As DataGridViewCell In row.Cells
                cell.Value = Nothing
            Next
        Next
    End Sub

    ''' <summary>
    ''' Shows the part's notes: the gate time of each step with a note goes into the cell at row
    ''' 127 - note, column step. With bSelectSound the part's wave and OSC type are selected too.
    ''' </summary>
    Private Sub extract_synth(ByVal iPart As Integer, ByVal bSelectSound As Boolean)
        gridclear()
        For iStep As Integer = 0 To 127
            If noteExist(iPart, iStep) Then
                DataGridView1.Rows(127 - get_note(iStep, iPart)).Cells(iStep).Value = gatetable(get_gate(iStep, iPart))
            End If
        Next
        If bSelectSound Then
            ComboBox1wave.SelectedIndex = byteData(PartBase + iPart * PartSize)
            ComboBox2osc.SelectedIndex = byteData(PartBase + iPart * PartSize + 2)
        End If
        ' Refresh repaints the column headers, whose red markers are read from the data.
        DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Byte 0 of the part's PartSize block holds the wave index shown by ComboBox1wave.
    ''' </summary>
    Private Sub change_pcmwave(ByVal iSynth As Integer, ByVal iWave As Integer)
        byteData(PartBase + iSynth * PartSize) = iWave
    End Sub

    ''' <summary>
    ''' When extract_synth selects a part's stored wave, this handler writes the same value straight
    ''' back.
    ''' </summary>
    Private Sub ComboBox1wave_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1wave.SelectedIndexChanged
        change_pcmwave(ListBox1.SelectedIndex, ComboBox1wave.SelectedIndex)
    End Sub

    Private Sub change_osc(ByVal iSynth As Integer, ByVal iOSC As Integer)
        byteData(PartBase + iSynth * PartSize + 2) = iOSC
    End Sub

    ''' <summary>
    ''' The wave list is enabled only for OSC types 13 and 14, the two PCM-based entries of
    ''' oscTypeTable, but the OSC index is stored in every case.
    ''' </summary>
    Private Sub ComboBox2osc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2osc.SelectedIndexChanged
        If ComboBox2osc.SelectedIndex = 13 Or ComboBox2osc.SelectedIndex = 14 Then
            ComboBox1wave.Enabled = True
        Else
            ComboBox1wave.Enabled = False
        End If
        change_osc(ListBox1.SelectedIndex, ComboBox2osc.SelectedIndex)
    End Sub


    ''' <summary>
    ''' Stores the scale index in data byte 14, which extract_data_title reads back.
    ''' </summary>
    Private Sub ComboBox3scale_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3scale.SelectedIndexChanged
        byteData(14) = ComboBox3scale.SelectedIndex
    End Sub


    Private Sub TextBox6scalenote_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6scalenote.TextChanged

    End Sub

    ''' <summary>
    ''' Selecting the row's code in ComboBox1ope runs ComboBox1ope_SelectedIndexChanged, which
    ''' writes the same code back into the row's header bytes; a code beyond the list's item count
    ''' is left alone.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        If bPreparingForm Or e.RowIndex < 0 Then Exit Sub

        If opeType(e.RowIndex) > 501 Then
            ComboBox1ope.SelectedIndex = 0
            TextBox6ope.Text = ""
            Exit Sub
        End If
        If ComboBox1ope.Items.Count <= opeType(e.RowIndex) Then Exit Sub
        ComboBox1ope.SelectedIndex = opeType(e.RowIndex)

    End Sub

    ''' <summary>
    ''' Paints the motion grid's column headers as gradients. A selected header fades from the
    ''' selection colour to black and others from the back colour to lemon chiffon, but every 16th
    ''' column always uses yellow-green to green and columns 4, 8 and 12 of each bar use blue to
    ''' dark blue. The rest of the header is then painted without its background.
    ''' </summary>
    Private Sub DataGridView2_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView2.CellPainting
        Dim color_left, color_right As Color
        If e.RowIndex = -1 Then
            If CBool(e.PaintParts And DataGridViewPaintParts.SelectionBackground) AndAlso _
                    CBool(e.State And DataGridViewElementStates.Selected) Then

                color_left = e.CellStyle.SelectionBackColor
                color_right = Color.Black


            Else
                color_left = e.CellStyle.BackColor
                color_right = Color.LemonChiffon
            End If
            If e.ColumnIndex Mod 16 = 0 Then
                color_left = Color.YellowGreen
                color_right = Color.Green
            End If
            If e.ColumnIndex Mod 16 = 4 Or _
                e.ColumnIndex Mod 16 = 8 Or _
                e.ColumnIndex Mod 16 = 12 Then
                color_left = Color.Blue
                color_right = Color.DarkBlue
            End If

            Dim brush As Drawing2D.LinearGradientBrush
            brush = New Drawing2D.LinearGradientBrush(e.CellBounds, _
                        color_left, color_right, _
                        Drawing2D.LinearGradientMode.Horizontal)
            Try
                e.Graphics.FillRectangle(brush, e.CellBounds)
            Finally
                brush.Dispose()
            End Try

            Dim paintParts As DataGridViewPaintParts _
                                = (e.PaintParts And (Not DataGridViewPaintParts.Background))

            e.Paint(e.ClipBounds, paintParts)

            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Shows the selected motion value and its step in the text boxes and, for the OSC Edit1 rows,
    ''' the chord that value stands for.
    ''' </summary>
    Private Sub DataGridView2_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView2.CurrentCellChanged
        If bPreparingForm Then Exit Sub
        If DataGridView2.CurrentRow Is Nothing Then Exit Sub
        Dim indexRow As Integer
        Dim dataval As Integer
        indexRow = DataGridView2.CurrentRow.Index
        TextBox6opepos.Text = DataGridView2.CurrentCell.ColumnIndex
        ' Setting SelectedIndex runs ComboBox1ope_SelectedIndexChanged, which writes the index
        ' into this row's header bytes. For codes above 501 it keeps the row's code.
        If opeType(indexRow) > 501 Then
            ComboBox1ope.SelectedIndex = 0
            TextBox6ope.Text = ""
            Exit Sub
        End If
        ComboBox1ope.SelectedIndex = opeType(indexRow)

        ' The cell holds a Byte after a load, or the string typed through TextBox6ope; either one
        ' is converted to Integer here.
        dataval = DataGridView2.CurrentCell.Value


        ' Setting the text runs TextBox6ope_TextChanged, which writes the same value back to the
        ' cell and the data byte.
        TextBox6ope.Text = dataval


        ' Codes 3, 35, 67, 99 and 131 are OSC Edit1 of the five synth blocks, and their values are
        ' read as chord index x 8. A value above 127 is the cleared mark, so no chord is selected;
        ' otherwise 29 gives Int(29 / 8) = 3, Maj7. Any exception selects the first chord.
        Select Case opeType(indexRow)
            Case 3, 35, 67, 99, 131
                Try
                    If dataval > 127 Then
                        ListBox3Chord.SelectedIndex = 0
                        ListBox3Chord.SetSelected(0, False)
                    Else
                        ListBox3Chord.SelectedIndex = Int(dataval / 8)
                    End If
                Catch ex As Exception
                    ListBox3Chord.SelectedIndex = 0

                Finally
                End Try


        End Select

    End Sub

    ''' <summary>
    ''' Writes the chosen code into the current motion row's two header bytes, high byte first, and
    ''' into opeType. Example: 480 is stored as 480 \ 256 = 1 and 480 Mod 256 = 224. The row header
    ''' is renamed only for codes 3 to 501; for codes 0 to 2 it keeps its earlier text.
    ''' </summary>
    Private Sub ComboBox1ope_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1ope.SelectedIndexChanged
        Dim iRowIndex As Integer
        Dim dataLower, dataUpper As Integer
        iRowIndex = DataGridView2.CurrentRow.Index
        ' Entry 0 stands in for a code above 501, which has no entry of its own, so that code is
        ' kept.
        If ComboBox1ope.SelectedIndex = 0 And opeType(iRowIndex) > 501 Then Exit Sub
        dataUpper = ComboBox1ope.SelectedIndex \ 256
        dataLower = ComboBox1ope.SelectedIndex Mod 256

        byteData(1686 + (DataGridView2.CurrentRow.Index * 130)) = dataUpper
        byteData(1686 + (DataGridView2.CurrentRow.Index * 130) + 1) = dataLower
        opeType(iRowIndex) = ComboBox1ope.SelectedIndex

        With opeType(iRowIndex)
            If (.ToString >= 3) And (.ToString <= 501) Then
                DataGridView2.Rows(iRowIndex).HeaderCell.Value = Trim(((iRowIndex + 1).ToString())) + operationtable(opeType(iRowIndex))
                DataGridView2.Refresh()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Any non-empty text is copied into the current motion cell, but the data changes only for
    ''' whole numbers from 0 to 255. They are stored at 1688 + 130 x row + column, where
    ''' extract_motionseq_chord reads them, and the cell is recoloured so a value of 128 or more
    ''' shows dark blue.
    ''' </summary>
    Private Sub TextBox6ope_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6ope.TextChanged
        If bPreparingForm Then Exit Sub
        Dim iRowIndex As Integer
        Dim iColumnIndex As Integer
        Dim iValue As Integer
        If TextBox6ope.Text.Length < 1 Then Exit Sub
        iRowIndex = DataGridView2.CurrentRow.Index

        iColumnIndex = DataGridView2.CurrentCell.ColumnIndex
        DataGridView2.Rows(iRowIndex).Cells(iColumnIndex).Value = TextBox6ope.Text
        If Not Int32.TryParse(TextBox6ope.Text, iValue) Then Exit Sub
        If (iValue < 0) Or (iValue > 255) Then Exit Sub
        Dim bData As Byte = Byte.Parse(TextBox6ope.Text)
        If bData >= 0 Then
            byteData(1688 + 130 * (iRowIndex) + iColumnIndex) = bData
        Else
            Exit Sub
        End If


        set_grid2_color(iRowIndex, iColumnIndex)


    End Sub

    Private Sub ListBox3Chord_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3Chord.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Erases the note on the current step by storing note 129 with gate index 0; noteExist reads a
    ''' note of 128 or more as no note.
    ''' </summary>
    Private Sub Button6erase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6erase.Click
        change_data(DataGridView1.CurrentCell.ColumnIndex, 0, 129, ListBox1.SelectedIndex)
        extract_synth(ListBox1.SelectedIndex, False)
    End Sub

    ''' <summary>
    ''' Choosing a gate writes a note at the current cell with that gate and the note from the row,
    ''' whether the user picked it or set_gatetime selected it after a cell click.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Dim iNote As Integer
        iNote = 127 - DataGridView1.CurrentRow.Index
        change_data(DataGridView1.CurrentCell.ColumnIndex, _
            ListBox2.SelectedIndex, iNote, ListBox1.SelectedIndex)
        extract_synth(ListBox1.SelectedIndex, False)
    End Sub


    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Puts the chosen chord as index x 8 into the value box, which stores it through
    ''' TextBox6ope_TextChanged; index 3 (Maj7) becomes 24.
    ''' </summary>
    Private Sub Button6chw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6chw.Click
        TextBox6ope.Text = ListBox3Chord.SelectedIndex * 8
    End Sub

    ''' <summary>
    ''' Clears one motion step to &amp;H80, the lowest value set_grid2_color_sub marks dark blue.
    ''' </summary>
    Private Sub Button6chE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6chE.Click
        Dim iRowIndex, iColumnIndex As Integer
        Dim bytedat As Byte = &H80
        iRowIndex = DataGridView2.CurrentRow.Index

        iColumnIndex = DataGridView2.CurrentCell.ColumnIndex
        DataGridView2.Rows(iRowIndex).Cells(iColumnIndex).Value = bytedat

        byteData(1688 + 130 * (iRowIndex) + iColumnIndex) = bytedat
        set_grid2_color(iRowIndex, iColumnIndex)
    End Sub

    ''' <summary>
    ''' After an OK/Cancel check it asks whether to clear all five parts (0 to 4) or only the
    ''' selected one. Each of the 128 steps gets note 128 and gate 0, which noteExist reads as no
    ''' note.
    ''' </summary>
    Private Sub Button6Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6Clear.Click


        If MsgBox("音符データをクリアしてもよいですか？", 1, "note clear") = MsgBoxResult.Cancel Then Exit Sub
        Dim y As Int32
        Dim i As Int32
        Dim s As Int32
        If MsgBox("全チャンネル（１～５）をクリアしますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            For y = 0 To 4
                For i = 0 To 127
                    change_data(i, 0, 128, y)
                Next
            Next



        Else
            s = ListBox1.SelectedIndex
            For i = 0 To 127
                change_data(i, 0, 128, s)


            Next
        End If
        extract_synth(ListBox1.SelectedIndex, False)
    End Sub

    ''' <summary>
    ''' After a confirmation, clears every step of the selected motion row to &amp;H80 in both the
    ''' cells and the data at 1688 + 130 x row.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim i, iRowIndex As Integer
        Dim bytedat As Byte = &H80

        iRowIndex = DataGridView2.CurrentRow.Index
        If iRowIndex < 0 Then
            MsgBox("モーションシーケンスの行を選択してください", MsgBoxStyle.OkOnly, "alert")
            Exit Sub
        End If
        If MsgBox("行[" & iRowIndex & "]のモーションシーケンスをクリアしても良いですか？", _
        MsgBoxStyle.OkCancel, "MotionClear") = MsgBoxResult.Cancel Then Exit Sub
        For i = 0 To 127
            DataGridView2.Rows(iRowIndex).Cells(i).Value = bytedat
            byteData(1688 + 130 * iRowIndex + i) = bytedat
        Next
        set_grid2_color()
    End Sub

    ''' <summary>
    ''' Enables or disables all editing and sending controls at once; Button1 (open) and Button4
    ''' (close) stay enabled either way.
    ''' </summary>
    Private Sub change_parts_enable(ByVal bEditing As Boolean)
        DataGridView1.Enabled = bEditing
        DataGridView2.Enabled = bEditing
        ListBox1.Enabled = bEditing
        ListBox2.Enabled = bEditing
        ListBox3Chord.Enabled = bEditing
        ComboBox1ope.Enabled = bEditing
        ComboBox1wave.Enabled = bEditing
        ComboBox2osc.Enabled = bEditing
        ComboBox3scale.Enabled = bEditing

        Button1.Enabled = True
        Button2.Enabled = bEditing
        Button3.Enabled = bEditing
        Button4.Enabled = True
        Button5.Enabled = bEditing
        Button6chE.Enabled = bEditing
        Button6chw.Enabled = bEditing
        Button6Clear.Enabled = bEditing
        Button6erase.Enabled = bEditing
        Button6Up.Enabled = bEditing
        Button7.Enabled = bEditing
        Button8Down.Enabled = bEditing
        Button6Edit.Enabled = bEditing

        TextBox1.Enabled = bEditing
        TextBox2.Enabled = bEditing
        TextBox3.Enabled = bEditing
        TextBox4.Enabled = bEditing
        TextBox5.Enabled = bEditing
        TextBox6ope.Enabled = bEditing
        TextBox6opepos.Enabled = bEditing
        TextBox6scalenote.Enabled = bEditing

        Button6_SEND.Enabled = bEditing
        Button6_Start.Enabled = bEditing
        Button6_Stop.Enabled = bEditing
        Button6_ClockEnable.Enabled = bEditing
    End Sub

    ''' <summary>
    ''' Moves the root note in data byte 15 by changerate and shows its name. Only results from 1 to
    ''' 127 are kept: 127 + 1 = 128 is refused, and so is 0, and a refused step leaves both the byte
    ''' and the text unchanged.
    ''' </summary>
    Private Sub change_keyscalebase(ByVal changerate As Integer)
        Dim basenote As Integer

        basenote = byteData(15)
        basenote = basenote + changerate

        If basenote < 128 And basenote > 0 Then
            byteData(15) = basenote
            TextBox6scalenote.Text = notetable(basenote)
        End If


    End Sub

    Private Sub Button6Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6Up.Click
        change_keyscalebase(1)
    End Sub

    Private Sub Button8Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8Down.Click
        change_keyscalebase(-1)
    End Sub

    ''' <summary>
    ''' After Form2Editor closes without cancelling, the current part is redrawn together with its
    ''' wave and OSC type.
    ''' </summary>
    Private Sub Button6Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6Edit.Click

        Form2Editor.ShowDialog(Me)
        If Form2Editor.pbCanceled Then Exit Sub
        extract_synth(gSynthPart, True)
    End Sub

    ''' <summary>
    ''' Packs the data the same way Button2_Click does and sends it as one exclusive event. The copy
    ''' is two bytes longer than byteBuffer, and &amp;HF7 goes at index 5498, the same place the
    ''' saved file ends for 4806 data bytes. The port is opened if needed and closed after sending,
    ''' and the indicator turns azure.
    ''' </summary>
    Private Sub Button6_SEND_Click(sender As System.Object, e As System.EventArgs) Handles Button6_SEND.Click
        Dim myString As String
        Dim colIndex As Integer
        Dim i As Integer
        Cursor.Current = Cursors.WaitCursor

        encode_text01()
        encoding_data()

        myString = ListBox3_MIDIOUT.SelectedItem.ToString

        If outport Is Nothing Then outport = New MidiOutPort(myString)
        If outport.IsOpen Then
        Else
            outport.Open()
        End If

        colIndex = byteBuffer.Length

        Dim e1(colIndex + 1) As Byte
        For i = 0 To colIndex - 1
            e1(i) = byteBuffer(i)
        Next

        e1(5498) = &HF7
        Dim Exse As New NextMidi.DataElement.ExclusiveEvent(e1)

        Exse.ToNativeEvent()
        Exse.Channel = 0

        outport.Send(Exse)
        Button6_ConnectIndicator.BackColor = Color.Azure
        Cursor.Current = Cursors.Default

        outport.Close()
    End Sub

    ''' <summary>
    ''' Sends one status byte; &amp;HFA and &amp;HFC are the MIDI real-time Start and Stop messages.
    ''' Each call closes the current port, makes a new port object from the selected item and closes
    ''' it after sending.
    ''' </summary>
    Private Sub sendBytes(ByVal bytedata As Byte)
        Dim bytedat(1) As Byte
        Dim myString As String

        myString = ListBox3_MIDIOUT.SelectedItem.ToString
        outport.Close()
        outport = New MidiOutPort(myString)
        If outport.IsOpen Then
        Else
            outport.Open()
        End If

        bytedat(0) = bytedata

        Dim Exse As New NextMidi.DataElement.ExclusiveEvent(bytedat)

        Exse.ToNativeEvent()
        Exse.Channel = 0

        outport.Send(Exse)

        outport.Close()
    End Sub

    ''' <summary>
    ''' Asks first, since the message warns that start and stop may not work, then sends the
    ''' one-byte Start status.
    ''' </summary>
    Private Sub Button6_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6_Start.Click
        If MsgBoxResult.Cancel = MsgBox("停止・再生のMIDIメッセージを送りますが、正しく動作しない可能性があります。実行しますか？", MsgBoxStyle.OkCancel, "?") Then
            Exit Sub
        End If
        sendBytes(SystemStatus.Start)

    End Sub

    ''' <summary>
    ''' After a warning that the device clock will be set to auto although this program sends no
    ''' clock, sends the fixed byte table below as one exclusive event on a newly built port, which
    ''' stays open afterwards.
    ''' </summary>
    Private Sub Button6_ClockEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6_ClockEnable.Click
        If MsgBoxResult.Cancel = MsgBox("この処理を実行すると、EMXのClockを AUTO に変更しますが、このソフトでタイムコードを発生しないので、正常に動作しません。それでも実行しますか？", MsgBoxStyle.OkCancel, "DANGER") Then
            Exit Sub
        End If

        Dim bytedata(233) As Byte
        bytedata(0) = &HF0
        bytedata(1) = 66
        bytedata(2) = 48
        bytedata(3) = 105
        bytedata(4) = &H51
        bytedata(5) = &H0
        bytedata(6) = &H0
        bytedata(7) = 50
        bytedata(8) = 1
        bytedata(9) = 0
        bytedata(10) = 2
        bytedata(11) = 15
        bytedata(12) = 14
        bytedata(13) = 0
        bytedata(14) = 0
        bytedata(15) = 1
        bytedata(16) = 2
        bytedata(17) = 3
        bytedata(18) = 4
        bytedata(19) = 9
        bytedata(20) = 36
        bytedata(21) = 0
        bytedata(22) = 38
        bytedata(23) = 40
        bytedata(24) = 41
        bytedata(25) = 43
        bytedata(26) = 42
        bytedata(27) = 46
        bytedata(28) = 49
        bytedata(29) = 0
        bytedata(30) = 51
        bytedata(31) = 70
        bytedata(32) = 14
        bytedata(33) = 15
        bytedata(34) = 89
        bytedata(35) = 90
        bytedata(36) = 87
        bytedata(37) = 0
        bytedata(38) = 88
        bytedata(39) = 82
        bytedata(40) = 74
        bytedata(41) = 71
        bytedata(42) = 79
        bytedata(43) = 84
        bytedata(44) = 83
        bytedata(45) = 0
        bytedata(46) = 5
        bytedata(47) = 10
        bytedata(48) = 75
        bytedata(49) = 7
        bytedata(50) = 86
        bytedata(51) = 85
        bytedata(52) = 91
        bytedata(53) = 0
        bytedata(54) = 81
        bytedata(55) = 80
        bytedata(56) = 12
        bytedata(57) = 92
        bytedata(58) = 93
        bytedata(59) = 20
        bytedata(60) = 13
        bytedata(61) = 0
        bytedata(62) = 94
        bytedata(63) = 95
        bytedata(64) = 21
        bytedata(65) = 24
        bytedata(66) = 25
        bytedata(67) = 26
        bytedata(68) = 22
        bytedata(69) = 0
        bytedata(70) = 23
        bytedata(71) = 0
        bytedata(72) = 0
        bytedata(73) = 0
        bytedata(74) = 0
        bytedata(75) = 0
        bytedata(76) = 0
        bytedata(77) = 0
        bytedata(78) = 0
        bytedata(79) = 0
        bytedata(80) = 32
        bytedata(81) = 40
        bytedata(82) = 45
        bytedata(83) = 52
        bytedata(84) = 57
        bytedata(85) = 0
        bytedata(86) = 79
        bytedata(87) = 92
        bytedata(88) = 96
        bytedata(89) = 100
        bytedata(90) = 109
        bytedata(91) = 116
        bytedata(92) = 121
        bytedata(93) = 126
        bytedata(94) = 125
        bytedata(95) = 3
        bytedata(96) = 10
        bytedata(97) = 20
        bytedata(98) = 38
        bytedata(99) = 45
        bytedata(100) = 48
        bytedata(101) = 15
        bytedata(102) = 51
        bytedata(103) = 57
        bytedata(104) = 62
        bytedata(105) = 127
        bytedata(106) = 0
        bytedata(107) = 32
        bytedata(108) = 64
        bytedata(109) = 30
        bytedata(110) = 96
        bytedata(111) = 0
        bytedata(112) = 32
        bytedata(113) = 64
        bytedata(114) = 96
        bytedata(115) = 32
        bytedata(116) = 33
        bytedata(117) = 0
        bytedata(118) = 34
        bytedata(119) = 35
        bytedata(120) = 36
        bytedata(121) = 37
        bytedata(122) = 38
        bytedata(123) = 39
        bytedata(124) = 40
        bytedata(125) = 0
        bytedata(126) = 41
        bytedata(127) = 42
        bytedata(128) = 43
        bytedata(129) = 44
        bytedata(130) = 45
        bytedata(131) = 46
        bytedata(132) = 47
        bytedata(133) = 0
        bytedata(134) = 48
        bytedata(135) = 49
        bytedata(136) = 50
        bytedata(137) = 51
        bytedata(138) = 52
        bytedata(139) = 53
        bytedata(140) = 54
        bytedata(141) = 0
        bytedata(142) = 55
        bytedata(143) = 56
        bytedata(144) = 57
        bytedata(145) = 58
        bytedata(146) = 59
        bytedata(147) = 60
        bytedata(148) = 61
        bytedata(149) = 0
        bytedata(150) = 62
        bytedata(151) = 63
        bytedata(152) = 64
        bytedata(153) = 65
        bytedata(154) = 66
        bytedata(155) = 67
        bytedata(156) = 68
        bytedata(157) = 0
        bytedata(158) = 69
        bytedata(159) = 70
        bytedata(160) = 71
        bytedata(161) = 72
        bytedata(162) = 73
        bytedata(163) = 74
        bytedata(164) = 75
        bytedata(165) = 0
        bytedata(166) = 76
        bytedata(167) = 77
        bytedata(168) = 78
        bytedata(169) = 79
        bytedata(170) = 80
        bytedata(171) = 81
        bytedata(172) = 82
        bytedata(173) = 0
        bytedata(174) = 83
        bytedata(175) = 84
        bytedata(176) = 85
        bytedata(177) = 86
        bytedata(178) = 87
        bytedata(179) = 88
        bytedata(180) = 89
        bytedata(181) = 0
        bytedata(182) = 90
        bytedata(183) = 91
        bytedata(184) = 92
        bytedata(185) = 93
        bytedata(186) = 94
        bytedata(187) = 95
        bytedata(188) = 96
        bytedata(189) = 0
        bytedata(190) = 97
        bytedata(191) = 98
        bytedata(192) = 99
        bytedata(193) = 100
        bytedata(194) = 101
        bytedata(195) = 102
        bytedata(196) = 103
        bytedata(197) = 0
        bytedata(198) = 104
        bytedata(199) = 105
        bytedata(200) = 106
        bytedata(201) = 107
        bytedata(202) = 108
        bytedata(203) = 109
        bytedata(204) = 110
        bytedata(205) = 0
        bytedata(206) = 111
        bytedata(207) = 112
        bytedata(208) = 113
        bytedata(209) = 114
        bytedata(210) = 115
        bytedata(211) = 116
        bytedata(212) = 117
        bytedata(213) = 0
        bytedata(214) = 118
        bytedata(215) = 119
        bytedata(216) = 120
        bytedata(217) = 121
        bytedata(218) = 122
        bytedata(219) = 123
        bytedata(220) = 124
        bytedata(221) = 0
        bytedata(222) = 125
        bytedata(223) = 126
        bytedata(224) = 127
        bytedata(225) = 247
        bytedata(226) = 0
        bytedata(227) = 240
        bytedata(228) = 66
        bytedata(229) = 48
        bytedata(230) = 105
        bytedata(231) = 35
        bytedata(232) = 247
        bytedata(233) = 0

        Dim myString As String

        myString = ListBox3_MIDIOUT.SelectedItem.ToString
        outport.Close()
        outport = New MidiOutPort(myString)
        If outport.IsOpen Then
        Else
            outport.Open()
        End If

        Dim Exse As New NextMidi.DataElement.ExclusiveEvent(bytedata)

        Exse.ToNativeEvent()
        Exse.Channel = 0

        outport.Send(Exse)

    End Sub

    ''' <summary>
    ''' Asks first with the same warning as Start, then sends the one-byte Stop status.
    ''' </summary>
    Private Sub Button6_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6_Stop.Click
        If MsgBoxResult.Cancel = MsgBox("停止・再生のMIDIメッセージを送りますが、正しく動作しない可能性があります。実行しますか？", MsgBoxStyle.OkCancel, "?") Then
            Exit Sub
        End If
        sendBytes(SystemStatus.Stop)
    End Sub

    ''' <summary>
    ''' Reads a standard MIDI file with Shift-JIS text, summarises it with analyze_smf, and passes
    ''' the summary, resolution, track count, first measure, note-track flags and parsed data to
    ''' Form3SMFREAD. Three kinds of read error end the import with a message. If the dialog is not
    ''' cancelled, its file name, base note and second note set the title, root note byte 15 and
    ''' scale, and the current part is redrawn.
    ''' </summary>
    Private Sub Button6_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6_Import.Click

        Dim mididata As MidiData
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = "emx01.mid"
        OpenFileDialog1.DefaultExt = "mid"
        OpenFileDialog1.Filter = _
        "Standard MIDI File (*.mid)|*.mid|All files (*.*)|*.*"
        If SMFFolder = "" Then
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            OpenFileDialog1.InitialDirectory = SMFFolder
        End If
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' The folder is written to the settings right away as well as on close.
            SMFFolder = Path.GetDirectoryName(OpenFileDialog1.FileName)
            My.Settings.SMFFolder = SMFFolder
            Try
                mididata = MidiReader.ReadFrom(OpenFileDialog1.FileName, System.Text.Encoding.GetEncoding("shift-jis"))
            Catch er As InvalidOperationException
                MsgBox("エラー！MIDIデータが壊れています。別のデータを使ってください", MsgBoxStyle.Critical)
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            Catch er1 As ArgumentOutOfRangeException
                MsgBox("読み込み中にエラーになりました。別のデータをお使いください。", MsgBoxStyle.Critical)
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            Catch er2 As NullReferenceException
                MsgBox("NullPointerException.ヌルポです。エラーです。別のファイルを使ってください。", MsgBoxStyle.Critical)
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            Finally
                Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try

            Cursor.Current = System.Windows.Forms.Cursors.Default
            Form3SMFREAD.psSMFFilename = OpenFileDialog1.FileName
            Form3SMFREAD.psAnalyzedInfo = analyze_smf(mididata)
            Form3SMFREAD.pnResolution = gResolution
            Form3SMFREAD.pnTrackCount = gTrackCount
            Form3SMFREAD.pnFirstMeasure = gFirstMeasure
            Form3SMFREAD.psMididata = mididata
            For i = 0 To gHasNoteTrack.Count - 1
                Form3SMFREAD.pnTrackHasNote(i) = gHasNoteTrack(i)
            Next

            Form3SMFREAD.ShowDialog(Me)
            ' A cancelled dialog leaves the data unchanged.
            If Form3SMFREAD.pbCanceled Then Exit Sub

            Dim fnametmp As String
            fnametmp = Form3SMFREAD.psSMFFilename
            ' Takes the file name without its extension and keeps its last 8 characters, so
            ' "C:\songs\mysong01.mid" gives "MYSONG01" and "C:\songs\tune.mid" gives "TUNE".
            fnametmp = Path.GetFileNameWithoutExtension(fnametmp)

            If fnametmp.Length > 8 Then fnametmp = fnametmp.Substring(fnametmp.Length - 8, 8)
            TextBox1.Text = fnametmp.ToUpper
            ' The base note picked in the dialog becomes the root note byte that Button6Up and
            ' Button8Down adjust.
            byteData(15) = Form3SMFREAD.pgBaseNote

            TextBox6scalenote.Text = notetable(Form3SMFREAD.pgBaseNote)
            ComboBox3scale.SelectedIndex = arpeggiator_scale()

            extract_synth(gSynthPart, True)
        End If
    End Sub

    ''' <summary>
    ''' Picks a scaleInfoTable index from the interval between Form3SMFREAD's second note and base
    ''' note, modulo 12. VB's Mod keeps the sign of the dividend, so a second note below the base
    ''' gives a negative remainder and falls to Case Else. Examples: 60 to 64 gives 4, MajorBlues
    ''' (8); 60 to 67 gives 7, minorBlues (9); 60 to 55 gives -5, EgyptianScale (20).
    ''' </summary>
    Public Function arpeggiator_scale() As Integer
        Dim i1, i2, i3 As Integer
        i1 = Form3SMFREAD.pgBaseNote
        i2 = Form3SMFREAD.pg2ndNote
        i3 = i2 - i1
        Select Case i3 Mod 12
            Case 0, 2
                Return 1
            Case 1
                Return 0

            Case 4
                Return 8
            Case 5
                Return 12
            Case 3, 7, 9, 10
                Return 9

            Case Else

                Return 20
        End Select
    End Function

    Private Sub dumpsmf(ByRef mididata As MidiData)
        Dim x As Integer
        Dim trk As NextMidi.Data.Track.MidiTrack
        Dim me1 As NextMidi.DataElement.MidiEvent

        Dim n As NoteEvent
        x = 0
        For Each trk In mididata.Tracks
            x = x + 1
            For Each me1 In trk.GetData(Of NoteEvent)()
                n = me1
            Next


        Next

    End Sub


    ''' <summary>
    ''' Builds a text summary of a parsed MIDI file and sets gResolution, gTrackCount, gFirstMeasure
    ''' and gHasNoteTrack for the import dialog. The first line gives the track count and the
    ''' quarter-note resolution. Each track with notes adds a line with its event count, the channel
    ''' of its last note, its first and last measure and its lowest and highest note, for example
    ''' "TR02:Ev0120:Ch(09)Me(000～015)N(036～049)".
    ''' </summary>
    Private Function analyze_smf(ByRef mididata As MidiData) As String
        Dim trk As NextMidi.Data.Track.MidiTrack

        Dim x As Integer
        Dim measure As Integer
        Dim imintick As Integer
        Dim imaxtick As Integer

        Dim bytedata As Byte
        Dim bytedatamin As Byte
        Dim bytedatamax As Byte
        Dim bHasNote As Boolean = False
        Dim scText As String
        Dim me1 As NextMidi.DataElement.MidiEvent
        Dim MaxResolution As Int32
        Dim resultStr As String

        Dim n As NoteEvent
        MaxResolution = mididata.Resolution.Resolution

        gResolution = MaxResolution
        gTrackCount = mididata.Tracks.Count
        resultStr = String.Format("MID情報 トラック数{0} 解像度4分♪={1}", gTrackCount.ToString, MaxResolution.ToString()) + vbCrLf
        x = 0

        For Each trk In mididata.Tracks
            imintick = 0
            imaxtick = 0
            bytedatamax = 0
            bytedatamin = &HFF
            bHasNote = False
            scText = " "

            For Each me1 In trk.GetData(Of NoteEvent)()
                If bHasNote = False Then
                    bHasNote = True
                    ' &HF423F (999999) starts the minimum high so the first note always lowers it.
                    ' gFirstMeasure is reset here for each track, so it ends as the first measure
                    ' of the last track that has notes.
                    imintick = &HF423F
                    gFirstMeasure = imintick
                    imaxtick = 0
                End If
                n = me1

                ' A measure is four quarter notes. The Double quotient is rounded to the nearest
                ' Integer on assignment, not truncated: with resolution 480, tick 2400 gives 1.25
                ' and measure 1, while tick 2880 gives 1.5, which rounds to even, measure 2.
                measure = me1.Tick / (MaxResolution * 4)


                bytedata = n.Note
                scText = me1.Channel.ToString

                If measure < imintick Then
                    imintick = measure
                    gFirstMeasure = imintick
                End If

                If measure > imaxtick Then
                    imaxtick = measure
                End If

                If bytedata < bytedatamin Then
                    bytedatamin = bytedata
                End If

                If bytedata > bytedatamax Then
                    bytedatamax = bytedata
                End If

            Next

            If bHasNote Then
                resultStr = resultStr + _
                String.Format("TR{1:00}:Ev{0:0000}", trk.Count(), x)
                resultStr = resultStr + _
                String.Format(":Ch({4:00})Me({0:000}～{1:000})N({2:000}～{3:000})", imintick, imaxtick, Int32.Parse(bytedatamin.ToString), Int32.Parse(bytedatamax.ToString), Int32.Parse(scText)) + vbCrLf
                ' x is the track's position counted from 0, the order in which Form3SMFREAD
                ' receives the flags.
                gHasNoteTrack(x) = 1
            Else
                gHasNoteTrack(x) = 0
            End If

            x = x + 1
        Next

        Return resultStr
    End Function

    ''' <summary>
    ''' Doubles as the unpack button. When MidiExclusiveReceive has flagged received data and turned
    ''' this button red, it unpacks that data, asking first unless told not to, offers to skip the
    ''' question next time, then clears the flag and the colour. Otherwise it resets the data to
    ''' InitByte after an OK/Cancel check.
    ''' </summary>
    Private Sub Button6_Initializer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6_Initializer.Click
        If bytereceived Then
            If bUnpackWithoutQuery = False Then
                If MsgBoxResult.Cancel = MsgBox("EMX受信データを展開してもいいですか？", MsgBoxStyle.OkCancel) Then
                    Exit Sub
                End If
            End If

            rec_2_data()


            If bUnpackWithoutQuery = False Then
                If MsgBoxResult.Yes = MsgBox("次回からは確認なしで展開してもいいですか？", MsgBoxStyle.YesNo) Then
                    bUnpackWithoutQuery = True
                End If
            End If

            bytereceived = False
            Button6_Initializer.BackColor = indicator_color_save
            Exit Sub
        End If

        If MsgBoxResult.Ok = MsgBox("メモリを初期化します。よろしいですか？", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel) Then
            Initializer()
        End If

    End Sub


    ''' <summary>
    ''' The device id is the list index, which matches the port order used by midiin_init.
    ''' </summary>
    Public Function getdevid_in() As Integer
        Dim iInputidx As Integer
        iInputidx = ListBox3_InputMIDI.SelectedIndex
        Return iInputidx
    End Function

    ''' <summary>
    ''' Opens the input device (made once, with its receive handler) and starts it, rebuilds and
    ''' opens the output port, and sends a fixed six-byte exclusive message. MidiExclusiveReceive
    ''' turns the indicator green-yellow when the expected reply text arrives, which is how a
    ''' working connection shows.
    ''' </summary>
    Private Sub Button6_Connect_Click(sender As System.Object, e As System.EventArgs) Handles Button6_Connect.Click

        Button6_ConnectIndicator.BackColor = indicator_color_save
        If midiinputs Is Nothing Then
            midiinputs = New MidiInputDevice()
            AddHandler midiinputs.LongMsgReceived, AddressOf MidiExclusiveReceive
        End If

        If midiinputs.Connected = False Then
            midiinputs.Open(getdevid_in)
        Else
        End If
        midiinputs.Start()
        If outport Is Nothing Then
            outport = New MidiOutPort(ListBox3_MIDIOUT.SelectedItem.ToString)
        Else
            outport.Close()
            outport = New MidiOutPort(ListBox3_MIDIOUT.SelectedItem.ToString)

        End If

        If outport.IsOpen Then
        Else
            outport.Open()
        End If

        Dim ExseConnect As NextMidi.DataElement.ExclusiveEvent

        Dim esconnect(5) As Byte
        esconnect(0) = &HF0
        esconnect(1) = &H7E
        esconnect(2) = &H0
        esconnect(3) = &H6
        esconnect(4) = &H1
        esconnect(5) = &HF7

        ExseConnect = New NextMidi.DataElement.ExclusiveEvent(esconnect)

        ExseConnect.ToNativeEvent()
        ExseConnect.Channel = 0

        outport.Send(ExseConnect)

    End Sub

    ''' <summary>
    ''' Handles each long message from the input device, matching e.Message as hex text. Fixed reply
    ''' strings only set the indicator colour, the status text and the error flag, then return
    ''' early. A message containing the data header text "F0 42 30 69 4" resets incounter to 0 and
    ''' is kept, so each dump fills bytereceive from the start. Other bytes are appended at
    ''' incounter, and once more than &amp;HFFF (4095) bytes have arrived, bytereceived is set and
    ''' the initializer button turns red.
    ''' </summary>
    Sub MidiExclusiveReceive(ByVal sender As System.Object, ByVal e As LongMsgReceivedEventArgs)
        Dim bIsStatusReply As Boolean = False
        Dim iBufferIndex As Integer
        Dim i As Integer
        ReceivingHasError = False

        If InStr(1, e.Message, "F7") > 0 Then
            incounter = 0
        End If
        If InStr(1, e.Message, "F0 7E 00 06 02 42 69 00 00 00 04 00 01 00 F7") > 0 Then
            Button6_ConnectIndicator.BackColor = Color.GreenYellow
            ReceivingMessage = "接続完了"
            bIsStatusReply = True
        End If

        If InStr(1, e.Message, "F0 42 30 69 4") > 0 Then
            Button6_ConnectIndicator.BackColor = Color.Azure
            ReceivingMessage = "EMXがデータを送信開始しました"
            incounter = 0
            bIsStatusReply = False
        End If

        If InStr(1, e.Message, "F0 42 30 69 23 F7") > 0 Then
            Button6_ConnectIndicator.BackColor = Color.Blue
            ReceivingMessage = "EMXがデータを受信しました"
            bIsStatusReply = True
        End If

        If InStr(1, e.Message, "F0 42 30 69 21 F7") > 0 Then
            Button6_ConnectIndicator.BackColor = Color.Green
            ReceivingMessage = "EMXがデータを送信しました"
            bIsStatusReply = True
        End If

        If InStr(1, e.Message, "F0 42 30 69 22 F7") > 0 Then
            Button6_ConnectIndicator.BackColor = Color.Red
            ReceivingMessage = "EMXがデータを送信するのに失敗しました"
            ReceivingHasError = True
            bIsStatusReply = True
        End If

        If InStr(1, e.Message, "F0 42 30 69 24 F7") > 0 Then
            Button6_ConnectIndicator.BackColor = Color.Red
            ReceivingMessage = "EMXがデータを受信するのに失敗しました"
            ReceivingHasError = True
            bIsStatusReply = True
        End If

        If bIsStatusReply Then Exit Sub

        iBufferIndex = 0
        For i = incounter To incounter + e.Buffer.LongCount() - 1
            bytereceive(i) = e.Buffer(iBufferIndex)
            iBufferIndex = iBufferIndex + 1
        Next
        incounter = incounter + e.Buffer.LongCount()
        ' bytelength is the count rec_2_data copies into the unpack buffer.
        bytelength = incounter
        If incounter > &HFFF Then
            Button6_ConnectIndicator.BackColor = Color.Blue
            ReceivingMessage = "EMXがデータを送信完了しました"
            Button6_Initializer.BackColor = Color.Red
            bytereceived = True
        End If

    End Sub

    ''' <summary>
    ''' Next write position in bytereceive; a data header message resets it to 0.
    ''' </summary>
    Dim incounter As Integer = 0
    ''' <summary>
    ''' Last status text, shown by clicking the indicator; it starts as a not-connected message.
    ''' </summary>
    Dim ReceivingMessage As String = "接続されていません（会話できていません）"
    Dim ReceivingHasError As Boolean = False
    ''' <summary>
    ''' Receive buffer of 1,000,000 bytes, filled by MidiExclusiveReceive and read by rec_2_data.
    ''' </summary>
    Dim bytereceive(999999) As Byte
    Dim bytelength As Integer
    ''' <summary>
    ''' Set when a full dump has arrived; Button6_Initializer_Click clears it after unpacking.
    ''' </summary>
    Dim bytereceived As Boolean = False

    ''' <summary>
    ''' Sends a fixed short exclusive request on the output port, opening it if needed. Any dump
    ''' that comes back is gathered by MidiExclusiveReceive and unpacked through the initializer
    ''' button.
    ''' </summary>
    Private Sub Button6_MIDIReceive_Click(sender As System.Object, e As System.EventArgs) Handles Button6_MIDIReceive.Click
        Dim myString As String
        Dim bytedata() As Byte
        Dim ExseConnect As NextMidi.DataElement.ExclusiveEvent

        myString = ListBox3_MIDIOUT.SelectedItem.ToString


        If outport Is Nothing Then outport = New MidiOutPort(myString)
        If outport.IsOpen Then
        Else
            outport.Open()
        End If

        ReDim bytedata(10)
        bytedata(0) = &HF0
        bytedata(1) = &H42
        bytedata(2) = &H30
        bytedata(3) = &H69
        bytedata(4) = &H10
        bytedata(5) = &HF7
        bytedata(6) = &H0


        ExseConnect = New NextMidi.DataElement.ExclusiveEvent(bytedata)
        ExseConnect.ToNativeEvent()
        ExseConnect.Channel = 0
        outport.Send(ExseConnect)


    End Sub

    ''' <summary>
    ''' Shows the last status text, with a warning icon when the last reply reported a failure.
    ''' </summary>
    Private Sub Button6_ConnectIndicator_Click(sender As System.Object, e As System.EventArgs) Handles Button6_ConnectIndicator.Click
        If ReceivingHasError Then
            MsgBox(ReceivingMessage, MsgBoxStyle.Exclamation)
        Else
            MsgBox(ReceivingMessage, MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub DataGridView2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles DataGridView2.Scroll

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
