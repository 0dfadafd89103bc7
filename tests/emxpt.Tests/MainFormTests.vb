Public Class MainFormTests

    <Fact>
    Public Sub Job1_StartListsTheStandInPorts()
        Dim f = NewMainForm()
        Try
            Assert.Equal(New Object() {"EMX-1"}, f.ListBox3_InputMIDI.Items.Cast(Of Object).ToArray())
            Assert.Equal(New Object() {"EMX-1"}, f.ListBox3_MIDIOUT.Items.Cast(Of Object).ToArray())
            Assert.Equal("EMX-1", f.ListBox3_MIDIOUT.SelectedItem)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job4_InitShowsTheBuiltInPattern()
        Dim f = NewMainForm()
        Try
            InitPattern(f)
            ' The name is padded with spaces to eight characters.
            Assert.Equal("INIT    ", f.TextBox1.Text)
            Assert.Equal("C_4", f.TextBox6scalenote.Text)
            Assert.True(f.Button2.Enabled)
            Assert.All(Enumerable.Range(0, 128), Sub(s) Assert.Equal(128, get_note(s, 0)))
            Assert.Equal(CByte(&H80), f.DataGridView2.Rows(23).Cells(127).Value)
        Finally
            CloseMainForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub Job14_QuitAsksFirstAndKeepsTheFolders()
        Dim f = NewMainForm()
        Try
            SaveFolder = "/tmp/patterns"
            SMFFolder = "/tmp/songs"
            ' "No" keeps the form open. Only the second click, answered "Yes", closes it and
            ' writes both folders to the settings.
            Answer("No")
            f.Button4.PerformClick()
            Assert.True(f.Visible)
            Answer("Yes")
            f.Button4.PerformClick()
            Assert.False(f.Visible)
            Assert.Equal({"/tmp/patterns", "/tmp/songs"}, {Global.emxpt.My.Settings.InitialDataFolder, Global.emxpt.My.Settings.SMFFolder})
        Finally
            CloseMainForm(f)
        End Try
    End Sub

End Class
