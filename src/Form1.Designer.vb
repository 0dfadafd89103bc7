<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ListBox3Chord = New System.Windows.Forms.ListBox()
        Me.ComboBox1wave = New System.Windows.Forms.ComboBox()
        Me.ComboBox2osc = New System.Windows.Forms.ComboBox()
        Me.TextBox6scalenote = New System.Windows.Forms.TextBox()
        Me.ComboBox3scale = New System.Windows.Forms.ComboBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ComboBox1ope = New System.Windows.Forms.ComboBox()
        Me.TextBox6ope = New System.Windows.Forms.TextBox()
        Me.TextBox6opepos = New System.Windows.Forms.TextBox()
        Me.Button6erase = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button6chw = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Button6_Import = New System.Windows.Forms.Button()
        Me.Button6chE = New System.Windows.Forms.Button()
        Me.Button6Clear = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6Up = New System.Windows.Forms.Button()
        Me.Button8Down = New System.Windows.Forms.Button()
        Me.Button6Edit = New System.Windows.Forms.Button()
        Me.Button6_SEND = New System.Windows.Forms.Button()
        Me.ListBox3_MIDIOUT = New System.Windows.Forms.ListBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button6_Initializer = New System.Windows.Forms.Button()
        Me.Button6_ConnectIndicator = New System.Windows.Forms.Button()
        Me.Button6_MIDIReceive = New System.Windows.Forms.Button()
        Me.ListBox3_InputMIDI = New System.Windows.Forms.ListBox()
        Me.Button6_Connect = New System.Windows.Forms.Button()
        Me.Button6_Start = New System.Windows.Forms.Button()
        Me.Button6_ClockEnable = New System.Windows.Forms.Button()
        Me.Button6_Stop = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 83)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(45, 22)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Read"
        Me.ToolTip1.SetToolTip(Me.Button1, "FirstOfAll,Read Default")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(55, 83)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(45, 22)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "SAVE"
        Me.ToolTip1.SetToolTip(Me.Button2, "Save the Data")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(209, 46)
        Me.TextBox1.MaxLength = 8
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(104, 20)
        Me.TextBox1.TabIndex = 2
        '
        'TextBox2
        '
        Me.TextBox2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox2.Location = New System.Drawing.Point(901, 79)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.Size = New System.Drawing.Size(107, 19)
        Me.TextBox2.TabIndex = 3
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(8, 142)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Lime
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.RowHeadersWidth = 80
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(1131, 635)
        Me.DataGridView1.TabIndex = 4
        '
        'ListBox1
        '
        Me.ListBox1.DisplayMember = "0,1,2,3,4"
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.ListBox1.Location = New System.Drawing.Point(552, 67)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(30, 64)
        Me.ListBox1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(179, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(499, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "synthPart"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(588, 79)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(52, 19)
        Me.TextBox3.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(591, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "gatetime"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(766, 65)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 31)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Write"
        Me.ToolTip1.SetToolTip(Me.Button3, "Edit & Write")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(820, 78)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(33, 19)
        Me.TextBox4.TabIndex = 11
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(862, 78)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(33, 19)
        Me.TextBox5.TabIndex = 12
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(55, 103)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(45, 22)
        Me.Button4.TabIndex = 13
        Me.Button4.Text = "Quit"
        Me.ToolTip1.SetToolTip(Me.Button4, "Quit Application(dialog)")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(818, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 12)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "pos"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(860, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 12)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "note"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(901, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 12)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "pos(detail)"
        '
        'Button5
        '
        Me.Button5.AccessibleDescription = ""
        Me.HelpProvider1.SetHelpString(Me.Button5, "grid vanish")
        Me.Button5.Location = New System.Drawing.Point(8, 103)
        Me.Button5.Name = "Button5"
        Me.HelpProvider1.SetShowHelp(Me.Button5, True)
        Me.Button5.Size = New System.Drawing.Size(45, 22)
        Me.Button5.TabIndex = 17
        Me.Button5.Text = "Ref."
        Me.ToolTip1.SetToolTip(Me.Button5, "Vanish Grid")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(766, 116)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(242, 16)
        Me.ProgressBar1.TabIndex = 18
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 12
        Me.ListBox2.Location = New System.Drawing.Point(646, 48)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(114, 88)
        Me.ListBox2.TabIndex = 19
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView2.EnableHeadersVisualStyles = False
        Me.DataGridView2.Location = New System.Drawing.Point(8, 3)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView2.Size = New System.Drawing.Size(1129, 42)
        Me.DataGridView2.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(159, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 12)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Wave"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(135, 94)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 12)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "OSC Type"
        '
        'ListBox3Chord
        '
        Me.ListBox3Chord.FormattingEnabled = True
        Me.ListBox3Chord.ItemHeight = 12
        Me.ListBox3Chord.Location = New System.Drawing.Point(318, 48)
        Me.ListBox3Chord.Name = "ListBox3Chord"
        Me.ListBox3Chord.Size = New System.Drawing.Size(93, 88)
        Me.ListBox3Chord.TabIndex = 25
        '
        'ComboBox1wave
        '
        Me.ComboBox1wave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1wave.FormattingEnabled = True
        Me.ComboBox1wave.Location = New System.Drawing.Point(189, 68)
        Me.ComboBox1wave.MaxDropDownItems = 50
        Me.ComboBox1wave.Name = "ComboBox1wave"
        Me.ComboBox1wave.Size = New System.Drawing.Size(124, 20)
        Me.ComboBox1wave.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.ComboBox1wave, "SynthWave(1～5each)")
        '
        'ComboBox2osc
        '
        Me.ComboBox2osc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2osc.FormattingEnabled = True
        Me.ComboBox2osc.Location = New System.Drawing.Point(190, 90)
        Me.ComboBox2osc.Name = "ComboBox2osc"
        Me.ComboBox2osc.Size = New System.Drawing.Size(123, 20)
        Me.ComboBox2osc.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.ComboBox2osc, "SynthOSCType(ch1-5each)")
        '
        'TextBox6scalenote
        '
        Me.TextBox6scalenote.Location = New System.Drawing.Point(418, 79)
        Me.TextBox6scalenote.Name = "TextBox6scalenote"
        Me.TextBox6scalenote.ReadOnly = True
        Me.TextBox6scalenote.Size = New System.Drawing.Size(54, 19)
        Me.TextBox6scalenote.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.TextBox6scalenote, "arpeggiator centernote")
        '
        'ComboBox3scale
        '
        Me.ComboBox3scale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3scale.FormattingEnabled = True
        Me.ComboBox3scale.Location = New System.Drawing.Point(414, 46)
        Me.ComboBox3scale.Name = "ComboBox3scale"
        Me.ComboBox3scale.Size = New System.Drawing.Size(232, 20)
        Me.ComboBox3scale.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.ComboBox3scale, "arpeggiator scale")
        '
        'ComboBox1ope
        '
        Me.ComboBox1ope.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1ope.FormattingEnabled = True
        Me.ComboBox1ope.Location = New System.Drawing.Point(8, 45)
        Me.ComboBox1ope.Name = "ComboBox1ope"
        Me.ComboBox1ope.Size = New System.Drawing.Size(165, 20)
        Me.ComboBox1ope.TabIndex = 31
        '
        'TextBox6ope
        '
        Me.TextBox6ope.Location = New System.Drawing.Point(8, 65)
        Me.TextBox6ope.Name = "TextBox6ope"
        Me.TextBox6ope.Size = New System.Drawing.Size(93, 19)
        Me.TextBox6ope.TabIndex = 32
        '
        'TextBox6opepos
        '
        Me.TextBox6opepos.Location = New System.Drawing.Point(110, 65)
        Me.TextBox6opepos.Name = "TextBox6opepos"
        Me.TextBox6opepos.ReadOnly = True
        Me.TextBox6opepos.Size = New System.Drawing.Size(32, 19)
        Me.TextBox6opepos.TabIndex = 33
        '
        'Button6erase
        '
        Me.Button6erase.Location = New System.Drawing.Point(766, 96)
        Me.Button6erase.Name = "Button6erase"
        Me.Button6erase.Size = New System.Drawing.Size(47, 20)
        Me.Button6erase.TabIndex = 34
        Me.Button6erase.Text = "Erase"
        Me.Button6erase.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(414, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 12)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "scale note"
        '
        'Button6chw
        '
        Me.HelpProvider1.SetHelpKeyword(Me.Button6chw, "keyword")
        Me.HelpProvider1.SetHelpNavigator(Me.Button6chw, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.HelpProvider1.SetHelpString(Me.Button6chw, "yyyy")
        Me.Button6chw.Location = New System.Drawing.Point(486, 87)
        Me.Button6chw.Name = "Button6chw"
        Me.HelpProvider1.SetShowHelp(Me.Button6chw, True)
        Me.Button6chw.Size = New System.Drawing.Size(38, 19)
        Me.Button6chw.TabIndex = 36
        Me.Button6chw.Text = "Ch.W"
        Me.Button6chw.UseVisualStyleBackColor = True
        '
        'Button6_Import
        '
        Me.HelpProvider1.SetHelpString(Me.Button6_Import, "import Standard midi files")
        Me.Button6_Import.Location = New System.Drawing.Point(9, 124)
        Me.Button6_Import.Name = "Button6_Import"
        Me.HelpProvider1.SetShowHelp(Me.Button6_Import, True)
        Me.Button6_Import.Size = New System.Drawing.Size(90, 18)
        Me.Button6_Import.TabIndex = 49
        Me.Button6_Import.Text = "smf(*.mid)"
        Me.ToolTip1.SetToolTip(Me.Button6_Import, "import Standard midi  file")
        Me.Button6_Import.UseVisualStyleBackColor = True
        '
        'Button6chE
        '
        Me.Button6chE.Location = New System.Drawing.Point(513, 120)
        Me.Button6chE.Name = "Button6chE"
        Me.Button6chE.Size = New System.Drawing.Size(38, 19)
        Me.Button6chE.TabIndex = 37
        Me.Button6chE.Text = "Ch.E"
        Me.Button6chE.UseVisualStyleBackColor = True
        '
        'Button6Clear
        '
        Me.Button6Clear.Location = New System.Drawing.Point(99, 109)
        Me.Button6Clear.Name = "Button6Clear"
        Me.Button6Clear.Size = New System.Drawing.Size(45, 22)
        Me.Button6Clear.TabIndex = 38
        Me.Button6Clear.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.Button6Clear, "NoteClear(音符データクリア)")
        Me.Button6Clear.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button7.Location = New System.Drawing.Point(513, 106)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(38, 19)
        Me.Button7.TabIndex = 39
        Me.Button7.Text = "Ch.Cl"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6Up
        '
        Me.Button6Up.Location = New System.Drawing.Point(471, 72)
        Me.Button6Up.Name = "Button6Up"
        Me.Button6Up.Size = New System.Drawing.Size(16, 16)
        Me.Button6Up.TabIndex = 40
        Me.Button6Up.Text = "Button6"
        Me.Button6Up.UseVisualStyleBackColor = True
        '
        'Button8Down
        '
        Me.Button8Down.Location = New System.Drawing.Point(471, 87)
        Me.Button8Down.Name = "Button8Down"
        Me.Button8Down.Size = New System.Drawing.Size(16, 16)
        Me.Button8Down.TabIndex = 41
        Me.Button8Down.Text = "Button8"
        Me.Button8Down.UseVisualStyleBackColor = True
        '
        'Button6Edit
        '
        Me.Button6Edit.Location = New System.Drawing.Point(1014, 51)
        Me.Button6Edit.Name = "Button6Edit"
        Me.Button6Edit.Size = New System.Drawing.Size(72, 81)
        Me.Button6Edit.TabIndex = 42
        Me.Button6Edit.Text = "Edit"
        Me.Button6Edit.UseVisualStyleBackColor = True
        '
        'Button6_SEND
        '
        Me.Button6_SEND.Location = New System.Drawing.Point(170, 112)
        Me.Button6_SEND.Name = "Button6_SEND"
        Me.Button6_SEND.Size = New System.Drawing.Size(56, 24)
        Me.Button6_SEND.TabIndex = 43
        Me.Button6_SEND.Text = "MIDI.S"
        Me.ToolTip1.SetToolTip(Me.Button6_SEND, "Send Data to EMX(EXCLUSIVE)")
        Me.Button6_SEND.UseVisualStyleBackColor = True
        '
        'ListBox3_MIDIOUT
        '
        Me.ListBox3_MIDIOUT.FormattingEnabled = True
        Me.ListBox3_MIDIOUT.ItemHeight = 12
        Me.ListBox3_MIDIOUT.Location = New System.Drawing.Point(228, 112)
        Me.ListBox3_MIDIOUT.Name = "ListBox3_MIDIOUT"
        Me.ListBox3_MIDIOUT.Size = New System.Drawing.Size(85, 28)
        Me.ListBox3_MIDIOUT.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.ListBox3_MIDIOUT, "Select MIDI OUTPORT")
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'Button6_Initializer
        '
        Me.Button6_Initializer.Font = New System.Drawing.Font("MS UI Gothic", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button6_Initializer.Location = New System.Drawing.Point(104, 87)
        Me.Button6_Initializer.Name = "Button6_Initializer"
        Me.Button6_Initializer.Size = New System.Drawing.Size(24, 19)
        Me.Button6_Initializer.TabIndex = 50
        Me.Button6_Initializer.Text = "init"
        Me.ToolTip1.SetToolTip(Me.Button6_Initializer, "メモリ初期化またはEMXから読み込んだデータを展開")
        Me.Button6_Initializer.UseVisualStyleBackColor = True
        '
        'Button6_ConnectIndicator
        '
        Me.Button6_ConnectIndicator.Font = New System.Drawing.Font("MS UI Gothic", 5.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button6_ConnectIndicator.Location = New System.Drawing.Point(471, 106)
        Me.Button6_ConnectIndicator.Name = "Button6_ConnectIndicator"
        Me.Button6_ConnectIndicator.Size = New System.Drawing.Size(36, 15)
        Me.Button6_ConnectIndicator.TabIndex = 51
        Me.Button6_ConnectIndicator.Text = "conn"
        Me.ToolTip1.SetToolTip(Me.Button6_ConnectIndicator, "EMX Status(Red:ERROR)")
        Me.Button6_ConnectIndicator.UseVisualStyleBackColor = True
        '
        'Button6_MIDIReceive
        '
        Me.Button6_MIDIReceive.Location = New System.Drawing.Point(414, 98)
        Me.Button6_MIDIReceive.Name = "Button6_MIDIReceive"
        Me.Button6_MIDIReceive.Size = New System.Drawing.Size(54, 26)
        Me.Button6_MIDIReceive.TabIndex = 52
        Me.Button6_MIDIReceive.Text = "GetMIDI"
        Me.ToolTip1.SetToolTip(Me.Button6_MIDIReceive, "Get From EMX")
        Me.Button6_MIDIReceive.UseVisualStyleBackColor = True
        '
        'ListBox3_InputMIDI
        '
        Me.ListBox3_InputMIDI.FormattingEnabled = True
        Me.ListBox3_InputMIDI.ItemHeight = 12
        Me.ListBox3_InputMIDI.Location = New System.Drawing.Point(413, 125)
        Me.ListBox3_InputMIDI.Name = "ListBox3_InputMIDI"
        Me.ListBox3_InputMIDI.Size = New System.Drawing.Size(77, 16)
        Me.ListBox3_InputMIDI.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.ListBox3_InputMIDI, "MIDI IN PORT")
        '
        'Button6_Connect
        '
        Me.Button6_Connect.Location = New System.Drawing.Point(490, 120)
        Me.Button6_Connect.Name = "Button6_Connect"
        Me.Button6_Connect.Size = New System.Drawing.Size(21, 22)
        Me.Button6_Connect.TabIndex = 54
        Me.Button6_Connect.Text = "Connect"
        Me.ToolTip1.SetToolTip(Me.Button6_Connect, "Conversation with EMX")
        Me.Button6_Connect.UseVisualStyleBackColor = True
        '
        'Button6_Start
        '
        Me.Button6_Start.Location = New System.Drawing.Point(590, 106)
        Me.Button6_Start.Name = "Button6_Start"
        Me.Button6_Start.Size = New System.Drawing.Size(28, 18)
        Me.Button6_Start.TabIndex = 45
        Me.Button6_Start.Text = "▲"
        Me.Button6_Start.UseVisualStyleBackColor = True
        '
        'Button6_ClockEnable
        '
        Me.Button6_ClockEnable.Location = New System.Drawing.Point(618, 106)
        Me.Button6_ClockEnable.Name = "Button6_ClockEnable"
        Me.Button6_ClockEnable.Size = New System.Drawing.Size(15, 18)
        Me.Button6_ClockEnable.TabIndex = 46
        Me.Button6_ClockEnable.Text = "E"
        Me.Button6_ClockEnable.UseVisualStyleBackColor = True
        '
        'Button6_Stop
        '
        Me.Button6_Stop.Location = New System.Drawing.Point(590, 123)
        Me.Button6_Stop.Name = "Button6_Stop"
        Me.Button6_Stop.Size = New System.Drawing.Size(28, 18)
        Me.Button6_Stop.TabIndex = 47
        Me.Button6_Stop.Text = "■"
        Me.Button6_Stop.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(530, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 12)
        Me.Label10.TabIndex = 48
        Me.Label10.Text = "Ch."
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1143, 781)
        Me.Controls.Add(Me.Button6_Connect)
        Me.Controls.Add(Me.ListBox3_InputMIDI)
        Me.Controls.Add(Me.Button6_MIDIReceive)
        Me.Controls.Add(Me.Button6_ConnectIndicator)
        Me.Controls.Add(Me.Button6_Initializer)
        Me.Controls.Add(Me.Button6_Import)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button6_Stop)
        Me.Controls.Add(Me.Button6_ClockEnable)
        Me.Controls.Add(Me.Button6_Start)
        Me.Controls.Add(Me.ListBox3_MIDIOUT)
        Me.Controls.Add(Me.Button6_SEND)
        Me.Controls.Add(Me.Button6Edit)
        Me.Controls.Add(Me.Button8Down)
        Me.Controls.Add(Me.Button6Up)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6Clear)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Button6chE)
        Me.Controls.Add(Me.Button6chw)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button6erase)
        Me.Controls.Add(Me.TextBox6opepos)
        Me.Controls.Add(Me.TextBox6ope)
        Me.Controls.Add(Me.ComboBox1ope)
        Me.Controls.Add(Me.ComboBox3scale)
        Me.Controls.Add(Me.TextBox6scalenote)
        Me.Controls.Add(Me.ComboBox2osc)
        Me.Controls.Add(Me.ComboBox1wave)
        Me.Controls.Add(Me.ListBox3Chord)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EMX Pattern Editor"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ListBox3Chord As System.Windows.Forms.ListBox
    Friend WithEvents ComboBox1wave As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2osc As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox6scalenote As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox3scale As System.Windows.Forms.ComboBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ComboBox1ope As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox6ope As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6opepos As System.Windows.Forms.TextBox
    Friend WithEvents Button6erase As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button6chw As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Button6chE As System.Windows.Forms.Button
    Friend WithEvents Button6Clear As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6Up As System.Windows.Forms.Button
    Friend WithEvents Button8Down As System.Windows.Forms.Button
    Friend WithEvents Button6Edit As System.Windows.Forms.Button
    Friend WithEvents Button6_SEND As System.Windows.Forms.Button
    Friend WithEvents ListBox3_MIDIOUT As System.Windows.Forms.ListBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button6_Start As System.Windows.Forms.Button
    Friend WithEvents Button6_ClockEnable As System.Windows.Forms.Button
    Friend WithEvents Button6_Stop As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button6_Import As System.Windows.Forms.Button
    Friend WithEvents Button6_Initializer As System.Windows.Forms.Button
    Friend WithEvents Button6_ConnectIndicator As System.Windows.Forms.Button
    Friend WithEvents Button6_MIDIReceive As System.Windows.Forms.Button
    Friend WithEvents ListBox3_InputMIDI As System.Windows.Forms.ListBox
    Friend WithEvents Button6_Connect As System.Windows.Forms.Button

End Class
