Imports System.IO
Imports System.Reflection
Imports Xunit.Abstractions
Imports Xunit.Sdk

' Forms are tested one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a class's tests in the order of their names.
''' </summary>
Public Class ByNameOrderer
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of TTestCase As ITestCase)(testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) t.TestMethod.Method.Name).ToList()
    End Function
End Class

Friend Module TestSupport

    ''' <summary>The texts of the message boxes Answer has answered.</summary>
    Friend ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Answers the next modal dialogs in order, as a user would: a String answers a message box
    ''' by its button text, or a file dialog with that path; an Action(Of Form) works the dialog.
    ''' </summary>
    Friend Sub Answer(ParamArray answers As Object())
        Dim queue As New Queue(Of Object)(answers)
        Dim handled As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 30}
        AddHandler t.Tick,
            Sub()
                handled.RemoveWhere(Function(x) Not x.Visible)
                If queue.Count = 0 Then
                    t.Stop()
                    Return
                End If
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not handled.Contains(x))
                If top Is Nothing Then Return
                handled.Add(top)
                Dim a As Object = queue.Dequeue()
                ' Work that opens further dialogs runs after this tick, so that the timer ticks on.
                If TypeOf a Is Action(Of Form) Then
                    top.BeginInvoke(CType(a, Action(Of Form)), top)
                ElseIf top.Controls.OfType(Of Label)().Any(Function(l) l.Text = "File name:") Then
                    Dim label = top.Controls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
                    top.Controls.OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - label.Top)).First().Text = CStr(a)
                    top.BeginInvoke(New Action(AddressOf top.AcceptButton.PerformClick))
                Else
                    Dim text = top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(top)))
                    top.Controls.OfType(Of Button)().First(Function(b) b.Text = CStr(a)).PerformClick()
                End If
            End Sub
        t.Start()
    End Sub

    ''' <summary>A shown main form, as the program starts it.</summary>
    Friend Function NewMainForm() As Form1
        ' The shared pattern state as the program starts with it.
        gSynthPart = 0
        byteData = New Byte(4805) {}
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Disposes the form and the MIDI input it opened, and closes its output port.</summary>
    Friend Sub CloseMainForm(f As Form1)
        CType(GetField(f, "outport"), NextMidi.MidiPort.Output.MidiOutPort)?.Close()
        Dim input = CType(GetField(f, "midiinputs"), MidiInputDevice)
        If input IsNot Nothing Then input.Dispose()
        f.Dispose()
    End Sub

    Friend Function GetField(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Friend Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Friend Function NewTempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "emxpt-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Loads the built-in initial pattern through init, as a user does.</summary>
    Friend Sub InitPattern(f As Form1)
        Answer("OK")
        f.Button6_Initializer.PerformClick()
    End Sub

End Module
