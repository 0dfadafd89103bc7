<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3SMFREAD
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1_Imports = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.NumericUpDown1_Ch1Track = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumericUpDown2_StartMeasure = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NumericUpDown3_Length = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown4_Ch2Track = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown5_Ch3Track = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown6_Ch4Track = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown7_Ch5Track = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox6_Fuzzy = New System.Windows.Forms.CheckBox()
        Me.CheckBox7_Resolution = New System.Windows.Forms.CheckBox()
        Me.TextBox2_Resolution = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox6_UseUpperNote = New System.Windows.Forms.CheckBox()
        Me.Button2_ResoTwice = New System.Windows.Forms.Button()
        Me.Button2_ParamRecall = New System.Windows.Forms.Button()
        Me.Button2Plus8 = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown1_Ch1Track, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2_StartMeasure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3_Length, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4_Ch2Track, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5_Ch3Track, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6_Ch4Track, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7_Ch5Track, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1_Imports
        '
        Me.Button1_Imports.Location = New System.Drawing.Point(527, 271)
        Me.Button1_Imports.Name = "Button1_Imports"
        Me.Button1_Imports.Size = New System.Drawing.Size(147, 63)
        Me.Button1_Imports.TabIndex = 0
        Me.Button1_Imports.Text = "IMPORT!"
        Me.Button1_Imports.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(527, 340)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(147, 29)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "CLOSE(cancel)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Analyzed Results"
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.Location = New System.Drawing.Point(11, 38)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(360, 320)
        Me.TextBox1.TabIndex = 4
        '
        'NumericUpDown1_Ch1Track
        '
        Me.NumericUpDown1_Ch1Track.Enabled = False
        Me.NumericUpDown1_Ch1Track.Location = New System.Drawing.Point(527, 90)
        Me.NumericUpDown1_Ch1Track.Name = "NumericUpDown1_Ch1Track"
        Me.NumericUpDown1_Ch1Track.Size = New System.Drawing.Size(54, 19)
        Me.NumericUpDown1_Ch1Track.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(474, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "TRACK"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(382, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Measure"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(383, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "START"
        '
        'NumericUpDown2_StartMeasure
        '
        Me.NumericUpDown2_StartMeasure.Location = New System.Drawing.Point(440, 44)
        Me.NumericUpDown2_StartMeasure.Name = "NumericUpDown2_StartMeasure"
        Me.NumericUpDown2_StartMeasure.Size = New System.Drawing.Size(54, 19)
        Me.NumericUpDown2_StartMeasure.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(527, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 12)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Length"
        '
        'NumericUpDown3_Length
        '
        Me.NumericUpDown3_Length.Location = New System.Drawing.Point(578, 44)
        Me.NumericUpDown3_Length.Name = "NumericUpDown3_Length"
        Me.NumericUpDown3_Length.Size = New System.Drawing.Size(54, 19)
        Me.NumericUpDown3_Length.TabIndex = 12
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(377, 90)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(73, 16)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.Text = "Channel.1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(377, 115)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(73, 16)
        Me.CheckBox2.TabIndex = 14
        Me.CheckBox2.Text = "Channel.2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(377, 140)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(73, 16)
        Me.CheckBox3.TabIndex = 15
        Me.CheckBox3.Text = "Channel.3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(377, 165)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(73, 16)
        Me.CheckBox4.TabIndex = 16
        Me.CheckBox4.Text = "Channel.4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(377, 190)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(73, 16)
        Me.CheckBox5.TabIndex = 17
        Me.CheckBox5.Text = "Channel.5"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'NumericUpDown4_Ch2Track
        '
        Me.NumericUpDown4_Ch2Track.Enabled = False
        Me.NumericUpDown4_Ch2Track.Location = New System.Drawing.Point(527, 115)
        Me.NumericUpDown4_Ch2Track.Name = "NumericUpDown4_Ch2Track"
        Me.NumericUpDown4_Ch2Track.Size = New System.Drawing.Size(54, 19)
        Me.NumericUpDown4_Ch2Track.TabIndex = 18
        '
        'NumericUpDown5_Ch3Track
        '
        Me.NumericUpDown5_Ch3Track.Enabled = False
        Me.NumericUpDown5_Ch3Track.Location = New System.Drawing.Point(527, 140)
        Me.NumericUpDown5_Ch3Track.Name = "NumericUpDown5_Ch3Track"
        Me.NumericUpDown5_Ch3Track.Size = New System.Drawing.Size(54, 19)
        Me.NumericUpDown5_Ch3Track.TabIndex = 19
        '
        'NumericUpDown6_Ch4Track
        '
        Me.NumericUpDown6_Ch4Track.Enabled = False
        Me.NumericUpDown6_Ch4Track.Location = New System.Drawing.Point(527, 165)
        Me.NumericUpDown6_Ch4Track.Name = "NumericUpDown6_Ch4Track"
        Me.NumericUpDown6_Ch4Track.Size = New System.Drawing.Size(54, 19)
        Me.NumericUpDown6_Ch4Track.TabIndex = 20
        '
        'NumericUpDown7_Ch5Track
        '
        Me.NumericUpDown7_Ch5Track.Enabled = False
        Me.NumericUpDown7_Ch5Track.Location = New System.Drawing.Point(527, 190)
        Me.NumericUpDown7_Ch5Track.Name = "NumericUpDown7_Ch5Track"
        Me.NumericUpDown7_Ch5Track.Size = New System.Drawing.Size(54, 19)
        Me.NumericUpDown7_Ch5Track.TabIndex = 21
        '
        'CheckBox6_Fuzzy
        '
        Me.CheckBox6_Fuzzy.AutoSize = True
        Me.CheckBox6_Fuzzy.Location = New System.Drawing.Point(377, 215)
        Me.CheckBox6_Fuzzy.Name = "CheckBox6_Fuzzy"
        Me.CheckBox6_Fuzzy.Size = New System.Drawing.Size(85, 16)
        Me.CheckBox6_Fuzzy.TabIndex = 22
        Me.CheckBox6_Fuzzy.Text = "FuzzyImport"
        Me.CheckBox6_Fuzzy.UseVisualStyleBackColor = True
        '
        'CheckBox7_Resolution
        '
        Me.CheckBox7_Resolution.AutoSize = True
        Me.CheckBox7_Resolution.Location = New System.Drawing.Point(377, 240)
        Me.CheckBox7_Resolution.Name = "CheckBox7_Resolution"
        Me.CheckBox7_Resolution.Size = New System.Drawing.Size(116, 16)
        Me.CheckBox7_Resolution.TabIndex = 23
        Me.CheckBox7_Resolution.Text = "ResolutionChange"
        Me.CheckBox7_Resolution.UseVisualStyleBackColor = True
        '
        'TextBox2_Resolution
        '
        Me.TextBox2_Resolution.Location = New System.Drawing.Point(620, 241)
        Me.TextBox2_Resolution.Name = "TextBox2_Resolution"
        Me.TextBox2_Resolution.Size = New System.Drawing.Size(54, 19)
        Me.TextBox2_Resolution.TabIndex = 24
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(556, 244)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Resolution"
        '
        'CheckBox6_UseUpperNote
        '
        Me.CheckBox6_UseUpperNote.AutoSize = True
        Me.CheckBox6_UseUpperNote.Checked = True
        Me.CheckBox6_UseUpperNote.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6_UseUpperNote.Enabled = False
        Me.CheckBox6_UseUpperNote.Location = New System.Drawing.Point(377, 265)
        Me.CheckBox6_UseUpperNote.Name = "CheckBox6_UseUpperNote"
        Me.CheckBox6_UseUpperNote.Size = New System.Drawing.Size(101, 16)
        Me.CheckBox6_UseUpperNote.TabIndex = 26
        Me.CheckBox6_UseUpperNote.Text = "UpperNoteOnly"
        Me.CheckBox6_UseUpperNote.UseVisualStyleBackColor = True
        '
        'Button2_ResoTwice
        '
        Me.Button2_ResoTwice.Location = New System.Drawing.Point(499, 239)
        Me.Button2_ResoTwice.Name = "Button2_ResoTwice"
        Me.Button2_ResoTwice.Size = New System.Drawing.Size(42, 20)
        Me.Button2_ResoTwice.TabIndex = 27
        Me.Button2_ResoTwice.Text = "x2"
        Me.Button2_ResoTwice.UseVisualStyleBackColor = True
        '
        'Button2_ParamRecall
        '
        Me.Button2_ParamRecall.Location = New System.Drawing.Point(620, 94)
        Me.Button2_ParamRecall.Name = "Button2_ParamRecall"
        Me.Button2_ParamRecall.Size = New System.Drawing.Size(45, 109)
        Me.Button2_ParamRecall.TabIndex = 28
        Me.Button2_ParamRecall.Text = "Recall"
        Me.Button2_ParamRecall.UseVisualStyleBackColor = True
        '
        'Button2Plus8
        '
        Me.Button2Plus8.Location = New System.Drawing.Point(386, 58)
        Me.Button2Plus8.Name = "Button2Plus8"
        Me.Button2Plus8.Size = New System.Drawing.Size(39, 19)
        Me.Button2Plus8.TabIndex = 29
        Me.Button2Plus8.Text = "+8"
        Me.Button2Plus8.UseVisualStyleBackColor = True
        '
        'Form3SMFREAD
        '
        Me.AcceptButton = Me.Button1_Imports
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 370)
        Me.Controls.Add(Me.Button2Plus8)
        Me.Controls.Add(Me.Button2_ParamRecall)
        Me.Controls.Add(Me.Button2_ResoTwice)
        Me.Controls.Add(Me.CheckBox6_UseUpperNote)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox2_Resolution)
        Me.Controls.Add(Me.CheckBox7_Resolution)
        Me.Controls.Add(Me.CheckBox6_Fuzzy)
        Me.Controls.Add(Me.NumericUpDown7_Ch5Track)
        Me.Controls.Add(Me.NumericUpDown6_Ch4Track)
        Me.Controls.Add(Me.NumericUpDown5_Ch3Track)
        Me.Controls.Add(Me.NumericUpDown4_Ch2Track)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.NumericUpDown3_Length)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.NumericUpDown2_StartMeasure)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NumericUpDown1_Ch1Track)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button1_Imports)
        Me.Name = "Form3SMFREAD"
        Me.Text = "Standard Midi Files"
        CType(Me.NumericUpDown1_Ch1Track, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2_StartMeasure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3_Length, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4_Ch2Track, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5_Ch3Track, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6_Ch4Track, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7_Ch5Track, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1_Imports As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown1_Ch1Track As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2_StartMeasure As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3_Length As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown4_Ch2Track As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5_Ch3Track As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown6_Ch4Track As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown7_Ch5Track As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox6_Fuzzy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7_Resolution As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox2_Resolution As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox6_UseUpperNote As System.Windows.Forms.CheckBox
    Friend WithEvents Button2_ResoTwice As System.Windows.Forms.Button
    Friend WithEvents Button2_ParamRecall As System.Windows.Forms.Button
    Friend WithEvents Button2Plus8 As System.Windows.Forms.Button
End Class
