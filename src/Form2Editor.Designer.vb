<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2Editor
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboBox1basenote = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton1beat2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1beat4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1beat8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1beat16 = New System.Windows.Forms.RadioButton()
        Me.CheckBox1alternateoctup = New System.Windows.Forms.CheckBox()
        Me.CheckBox1alternate5thup = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown1measureFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox1Measures = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown1measureTo = New System.Windows.Forms.NumericUpDown()
        Me.Button1make = New System.Windows.Forms.Button()
        Me.Button1Cancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1alternatenote = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox1gatetime = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumericUpDown1ClearTargetFrom = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown1ClearTargetTo = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1ClearPlural = New System.Windows.Forms.CheckBox()
        Me.Button1Clear = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumericUpDown1CopyFrom = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2CopyLength = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NumericUpDown3CopyTo = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1CopyRepeat = New System.Windows.Forms.CheckBox()
        Me.Button1copy = New System.Windows.Forms.Button()
        Me.Button2OctDown = New System.Windows.Forms.Button()
        Me.Button4OctUp = New System.Windows.Forms.Button()
        Me.NumericUpDown1movehalfnote = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        CType(Me.NumericUpDown1measureFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1measureTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1ClearTargetFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1ClearTargetTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1CopyFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2CopyLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3CopyTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1movehalfnote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBox1basenote
        '
        Me.ComboBox1basenote.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1basenote.FormattingEnabled = True
        Me.ComboBox1basenote.Location = New System.Drawing.Point(19, 35)
        Me.ComboBox1basenote.Name = "ComboBox1basenote"
        Me.ComboBox1basenote.Size = New System.Drawing.Size(67, 20)
        Me.ComboBox1basenote.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "base-note"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(115, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Beat"
        '
        'RadioButton1beat2
        '
        Me.RadioButton1beat2.AutoSize = True
        Me.RadioButton1beat2.Location = New System.Drawing.Point(115, 34)
        Me.RadioButton1beat2.Name = "RadioButton1beat2"
        Me.RadioButton1beat2.Size = New System.Drawing.Size(29, 16)
        Me.RadioButton1beat2.TabIndex = 3
        Me.RadioButton1beat2.TabStop = True
        Me.RadioButton1beat2.Text = "2"
        Me.RadioButton1beat2.UseVisualStyleBackColor = True
        '
        'RadioButton1beat4
        '
        Me.RadioButton1beat4.AutoSize = True
        Me.RadioButton1beat4.Location = New System.Drawing.Point(115, 53)
        Me.RadioButton1beat4.Name = "RadioButton1beat4"
        Me.RadioButton1beat4.Size = New System.Drawing.Size(29, 16)
        Me.RadioButton1beat4.TabIndex = 4
        Me.RadioButton1beat4.TabStop = True
        Me.RadioButton1beat4.Text = "4"
        Me.RadioButton1beat4.UseVisualStyleBackColor = True
        '
        'RadioButton1beat8
        '
        Me.RadioButton1beat8.AutoSize = True
        Me.RadioButton1beat8.Location = New System.Drawing.Point(115, 72)
        Me.RadioButton1beat8.Name = "RadioButton1beat8"
        Me.RadioButton1beat8.Size = New System.Drawing.Size(29, 16)
        Me.RadioButton1beat8.TabIndex = 5
        Me.RadioButton1beat8.TabStop = True
        Me.RadioButton1beat8.Text = "8"
        Me.RadioButton1beat8.UseVisualStyleBackColor = True
        '
        'RadioButton1beat16
        '
        Me.RadioButton1beat16.AutoSize = True
        Me.RadioButton1beat16.Location = New System.Drawing.Point(115, 91)
        Me.RadioButton1beat16.Name = "RadioButton1beat16"
        Me.RadioButton1beat16.Size = New System.Drawing.Size(35, 16)
        Me.RadioButton1beat16.TabIndex = 6
        Me.RadioButton1beat16.TabStop = True
        Me.RadioButton1beat16.Text = "16"
        Me.RadioButton1beat16.UseVisualStyleBackColor = True
        '
        'CheckBox1alternateoctup
        '
        Me.CheckBox1alternateoctup.AutoSize = True
        Me.CheckBox1alternateoctup.Location = New System.Drawing.Point(115, 110)
        Me.CheckBox1alternateoctup.Name = "CheckBox1alternateoctup"
        Me.CheckBox1alternateoctup.Size = New System.Drawing.Size(109, 16)
        Me.CheckBox1alternateoctup.TabIndex = 7
        Me.CheckBox1alternateoctup.Text = "Alternate,Oct-up"
        Me.CheckBox1alternateoctup.UseVisualStyleBackColor = True
        '
        'CheckBox1alternate5thup
        '
        Me.CheckBox1alternate5thup.AutoSize = True
        Me.CheckBox1alternate5thup.Location = New System.Drawing.Point(115, 129)
        Me.CheckBox1alternate5thup.Name = "CheckBox1alternate5thup"
        Me.CheckBox1alternate5thup.Size = New System.Drawing.Size(107, 16)
        Me.CheckBox1alternate5thup.TabIndex = 8
        Me.CheckBox1alternate5thup.Text = "Alternate,5th-up"
        Me.CheckBox1alternate5thup.UseVisualStyleBackColor = True
        '
        'NumericUpDown1measureFrom
        '
        Me.NumericUpDown1measureFrom.Location = New System.Drawing.Point(251, 38)
        Me.NumericUpDown1measureFrom.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown1measureFrom.Name = "NumericUpDown1measureFrom"
        Me.NumericUpDown1measureFrom.Size = New System.Drawing.Size(39, 19)
        Me.NumericUpDown1measureFrom.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(242, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "measure"
        '
        'CheckBox1Measures
        '
        Me.CheckBox1Measures.AutoSize = True
        Me.CheckBox1Measures.Location = New System.Drawing.Point(260, 62)
        Me.CheckBox1Measures.Name = "CheckBox1Measures"
        Me.CheckBox1Measures.Size = New System.Drawing.Size(105, 16)
        Me.CheckBox1Measures.TabIndex = 11
        Me.CheckBox1Measures.Text = "plural measures"
        Me.CheckBox1Measures.UseVisualStyleBackColor = True
        '
        'NumericUpDown1measureTo
        '
        Me.NumericUpDown1measureTo.Enabled = False
        Me.NumericUpDown1measureTo.Location = New System.Drawing.Point(296, 38)
        Me.NumericUpDown1measureTo.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown1measureTo.Name = "NumericUpDown1measureTo"
        Me.NumericUpDown1measureTo.Size = New System.Drawing.Size(39, 19)
        Me.NumericUpDown1measureTo.TabIndex = 12
        '
        'Button1make
        '
        Me.Button1make.Location = New System.Drawing.Point(445, 35)
        Me.Button1make.Name = "Button1make"
        Me.Button1make.Size = New System.Drawing.Size(74, 59)
        Me.Button1make.TabIndex = 13
        Me.Button1make.Text = "Make"
        Me.Button1make.UseVisualStyleBackColor = True
        '
        'Button1Cancel
        '
        Me.Button1Cancel.Location = New System.Drawing.Point(379, 357)
        Me.Button1Cancel.Name = "Button1Cancel"
        Me.Button1Cancel.Size = New System.Drawing.Size(149, 29)
        Me.Button1Cancel.TabIndex = 14
        Me.Button1Cancel.Text = "Cancel(Close)"
        Me.Button1Cancel.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 12)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "SequentialNoteGenerate"
        '
        'ComboBox1alternatenote
        '
        Me.ComboBox1alternatenote.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1alternatenote.Enabled = False
        Me.ComboBox1alternatenote.FormattingEnabled = True
        Me.ComboBox1alternatenote.Location = New System.Drawing.Point(19, 78)
        Me.ComboBox1alternatenote.Name = "ComboBox1alternatenote"
        Me.ComboBox1alternatenote.Size = New System.Drawing.Size(62, 20)
        Me.ComboBox1alternatenote.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 12)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "AlternateNote"
        '
        'ComboBox1gatetime
        '
        Me.ComboBox1gatetime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1gatetime.FormattingEnabled = True
        Me.ComboBox1gatetime.Location = New System.Drawing.Point(19, 129)
        Me.ComboBox1gatetime.Name = "ComboBox1gatetime"
        Me.ComboBox1gatetime.Size = New System.Drawing.Size(59, 20)
        Me.ComboBox1gatetime.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 111)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 12)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "gate-time"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 164)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 12)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Clear"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 180)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 12)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "StartMeasure"
        '
        'NumericUpDown1ClearTargetFrom
        '
        Me.NumericUpDown1ClearTargetFrom.Location = New System.Drawing.Point(105, 178)
        Me.NumericUpDown1ClearTargetFrom.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown1ClearTargetFrom.Name = "NumericUpDown1ClearTargetFrom"
        Me.NumericUpDown1ClearTargetFrom.Size = New System.Drawing.Size(39, 19)
        Me.NumericUpDown1ClearTargetFrom.TabIndex = 23
        '
        'NumericUpDown1ClearTargetTo
        '
        Me.NumericUpDown1ClearTargetTo.Enabled = False
        Me.NumericUpDown1ClearTargetTo.Location = New System.Drawing.Point(235, 176)
        Me.NumericUpDown1ClearTargetTo.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown1ClearTargetTo.Name = "NumericUpDown1ClearTargetTo"
        Me.NumericUpDown1ClearTargetTo.Size = New System.Drawing.Size(39, 19)
        Me.NumericUpDown1ClearTargetTo.TabIndex = 24
        '
        'CheckBox1ClearPlural
        '
        Me.CheckBox1ClearPlural.AutoSize = True
        Me.CheckBox1ClearPlural.Location = New System.Drawing.Point(281, 179)
        Me.CheckBox1ClearPlural.Name = "CheckBox1ClearPlural"
        Me.CheckBox1ClearPlural.Size = New System.Drawing.Size(53, 16)
        Me.CheckBox1ClearPlural.TabIndex = 25
        Me.CheckBox1ClearPlural.Text = "Plural"
        Me.CheckBox1ClearPlural.UseVisualStyleBackColor = True
        '
        'Button1Clear
        '
        Me.Button1Clear.Location = New System.Drawing.Point(340, 176)
        Me.Button1Clear.Name = "Button1Clear"
        Me.Button1Clear.Size = New System.Drawing.Size(74, 23)
        Me.Button1Clear.TabIndex = 26
        Me.Button1Clear.Text = "Clear"
        Me.Button1Clear.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 206)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 12)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Copy"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(33, 228)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 12)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "FromMeasure"
        '
        'NumericUpDown1CopyFrom
        '
        Me.NumericUpDown1CopyFrom.Location = New System.Drawing.Point(117, 226)
        Me.NumericUpDown1CopyFrom.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown1CopyFrom.Name = "NumericUpDown1CopyFrom"
        Me.NumericUpDown1CopyFrom.Size = New System.Drawing.Size(39, 19)
        Me.NumericUpDown1CopyFrom.TabIndex = 29
        '
        'NumericUpDown2CopyLength
        '
        Me.NumericUpDown2CopyLength.Location = New System.Drawing.Point(205, 226)
        Me.NumericUpDown2CopyLength.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown2CopyLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2CopyLength.Name = "NumericUpDown2CopyLength"
        Me.NumericUpDown2CopyLength.Size = New System.Drawing.Size(39, 19)
        Me.NumericUpDown2CopyLength.TabIndex = 30
        Me.NumericUpDown2CopyLength.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(161, 229)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 12)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Length"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(33, 249)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 12)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "ToMeasure"
        '
        'NumericUpDown3CopyTo
        '
        Me.NumericUpDown3CopyTo.Location = New System.Drawing.Point(117, 247)
        Me.NumericUpDown3CopyTo.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown3CopyTo.Name = "NumericUpDown3CopyTo"
        Me.NumericUpDown3CopyTo.Size = New System.Drawing.Size(39, 19)
        Me.NumericUpDown3CopyTo.TabIndex = 29
        '
        'CheckBox1CopyRepeat
        '
        Me.CheckBox1CopyRepeat.AutoSize = True
        Me.CheckBox1CopyRepeat.Location = New System.Drawing.Point(164, 247)
        Me.CheckBox1CopyRepeat.Name = "CheckBox1CopyRepeat"
        Me.CheckBox1CopyRepeat.Size = New System.Drawing.Size(60, 16)
        Me.CheckBox1CopyRepeat.TabIndex = 32
        Me.CheckBox1CopyRepeat.Text = "Repeat"
        Me.CheckBox1CopyRepeat.UseVisualStyleBackColor = True
        '
        'Button1copy
        '
        Me.Button1copy.Location = New System.Drawing.Point(261, 219)
        Me.Button1copy.Name = "Button1copy"
        Me.Button1copy.Size = New System.Drawing.Size(74, 33)
        Me.Button1copy.TabIndex = 26
        Me.Button1copy.Text = "Copy"
        Me.Button1copy.UseVisualStyleBackColor = True
        '
        'Button2OctDown
        '
        Me.Button2OctDown.Location = New System.Drawing.Point(414, 275)
        Me.Button2OctDown.Name = "Button2OctDown"
        Me.Button2OctDown.Size = New System.Drawing.Size(74, 23)
        Me.Button2OctDown.TabIndex = 26
        Me.Button2OctDown.Text = "Oct-Down"
        Me.Button2OctDown.UseVisualStyleBackColor = True
        '
        'Button4OctUp
        '
        Me.Button4OctUp.Location = New System.Drawing.Point(414, 246)
        Me.Button4OctUp.Name = "Button4OctUp"
        Me.Button4OctUp.Size = New System.Drawing.Size(74, 23)
        Me.Button4OctUp.TabIndex = 26
        Me.Button4OctUp.Text = "Oct-Up"
        Me.Button4OctUp.UseVisualStyleBackColor = True
        '
        'NumericUpDown1movehalfnote
        '
        Me.NumericUpDown1movehalfnote.Location = New System.Drawing.Point(371, 260)
        Me.NumericUpDown1movehalfnote.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.NumericUpDown1movehalfnote.Name = "NumericUpDown1movehalfnote"
        Me.NumericUpDown1movehalfnote.Size = New System.Drawing.Size(37, 19)
        Me.NumericUpDown1movehalfnote.TabIndex = 33
        Me.NumericUpDown1movehalfnote.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(315, 265)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(50, 12)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "HalfNote"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(162, 180)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 12)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "EndMeasure"
        '
        'Form2Editor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 389)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.NumericUpDown1movehalfnote)
        Me.Controls.Add(Me.Button4OctUp)
        Me.Controls.Add(Me.Button2OctDown)
        Me.Controls.Add(Me.Button1copy)
        Me.Controls.Add(Me.CheckBox1CopyRepeat)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.NumericUpDown3CopyTo)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.NumericUpDown2CopyLength)
        Me.Controls.Add(Me.NumericUpDown1CopyFrom)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button1Clear)
        Me.Controls.Add(Me.CheckBox1ClearPlural)
        Me.Controls.Add(Me.NumericUpDown1ClearTargetTo)
        Me.Controls.Add(Me.NumericUpDown1ClearTargetFrom)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBox1gatetime)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox1alternatenote)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button1Cancel)
        Me.Controls.Add(Me.Button1make)
        Me.Controls.Add(Me.NumericUpDown1measureTo)
        Me.Controls.Add(Me.CheckBox1Measures)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumericUpDown1measureFrom)
        Me.Controls.Add(Me.CheckBox1alternate5thup)
        Me.Controls.Add(Me.CheckBox1alternateoctup)
        Me.Controls.Add(Me.RadioButton1beat16)
        Me.Controls.Add(Me.RadioButton1beat8)
        Me.Controls.Add(Me.RadioButton1beat4)
        Me.Controls.Add(Me.RadioButton1beat2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1basenote)
        Me.Name = "Form2Editor"
        Me.Text = "Editor"
        CType(Me.NumericUpDown1measureFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1measureTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1ClearTargetFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1ClearTargetTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1CopyFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2CopyLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3CopyTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1movehalfnote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox1basenote As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1beat2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1beat4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1beat8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1beat16 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1alternateoctup As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1alternate5thup As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1measureFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1Measures As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1measureTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1make As System.Windows.Forms.Button
    Friend WithEvents Button1Cancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1alternatenote As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1gatetime As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1ClearTargetFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown1ClearTargetTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox1ClearPlural As System.Windows.Forms.CheckBox
    Friend WithEvents Button1Clear As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1CopyFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2CopyLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3CopyTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox1CopyRepeat As System.Windows.Forms.CheckBox
    Friend WithEvents Button1copy As System.Windows.Forms.Button
    Friend WithEvents Button2OctDown As System.Windows.Forms.Button
    Friend WithEvents Button4OctUp As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown1movehalfnote As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
