' Stand-in for the NextMidi library: MIDI events and Standard MIDI File reading. The parsing is
' handed on to NAudio.Midi.
Imports System.Linq

Namespace NextMidi.DataElement

    Public Class MidiEvent
        ''' <summary>Absolute position in ticks.</summary>
        Public Property Tick As Integer
        ''' <summary>0 to 15.</summary>
        Public Property Channel As Integer
    End Class

    Public Class NoteEvent
        Inherits MidiEvent
        Public Property Note As Byte
        ''' <summary>Length in ticks.</summary>
        Public Property Gate As Integer
    End Class

    ''' <summary>
    ''' Bytes sent as given: a whole F0 ... F7 message, several of them, or a real-time byte.
    ''' </summary>
    Public Class ExclusiveEvent
        Inherits MidiEvent
        Private ReadOnly data As Byte()

        Public Sub New(bytes As Byte())
            data = CType(bytes.Clone(), Byte())
        End Sub

        Public Function ToNativeEvent() As Byte()
            Return CType(data.Clone(), Byte())
        End Function
    End Class

End Namespace

Namespace NextMidi.Data.Track

    Public Class MidiTrack
        Private ReadOnly events As New List(Of DataElement.MidiEvent)

        Friend Sub Add(e As DataElement.MidiEvent)
            events.Add(e)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return events.Count
            End Get
        End Property

        ''' <summary>The events of type T in time order.</summary>
        Public Function GetData(Of T As DataElement.MidiEvent)() As IEnumerable(Of T)
            Return events.OfType(Of T)().OrderBy(Function(e) e.Tick).ToList()
        End Function
    End Class

End Namespace

Namespace NextMidi.Data

    Public Class MidiResolution
        ''' <summary>Ticks per quarter note.</summary>
        Public Property Resolution As Integer
    End Class

    Public Class MidiData
        Public ReadOnly Property Resolution As New MidiResolution
        ''' <summary>The tracks in file order.</summary>
        Public ReadOnly Property Tracks As New List(Of Track.MidiTrack)
    End Class

End Namespace

Namespace NextMidi.Filing.Midi

    Public NotInheritable Class MidiReader
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads a Standard MIDI File. Every note-on with a velocity above 0 becomes a NoteEvent;
        ''' a file that is not a valid SMF raises InvalidOperationException.
        ''' </summary>
        Public Shared Function ReadFrom(path As String, encoding As System.Text.Encoding) As Data.MidiData
            Dim file As NAudio.Midi.MidiFile
            Try
                file = New NAudio.Midi.MidiFile(path, False)
            Catch ex As Exception When TypeOf ex IsNot IO.FileNotFoundException
                Throw New InvalidOperationException("Not a valid Standard MIDI File: " & path, ex)
            End Try
            Dim result As New Data.MidiData
            result.Resolution.Resolution = file.DeltaTicksPerQuarterNote
            For t As Integer = 0 To file.Tracks - 1
                Dim track As New Data.Track.MidiTrack
                For Each ev As NAudio.Midi.MidiEvent In file.Events(t)
                    Dim noteOn = TryCast(ev, NAudio.Midi.NoteOnEvent)
                    If noteOn IsNot Nothing AndAlso noteOn.Velocity > 0 Then
                        track.Add(New DataElement.NoteEvent With {
                            .Tick = CInt(ev.AbsoluteTime), .Channel = ev.Channel - 1, .Note = CByte(noteOn.NoteNumber),
                            .Gate = If(noteOn.OffEvent Is Nothing, 0, noteOn.NoteLength)})
                    Else
                        track.Add(New DataElement.MidiEvent With {.Tick = CInt(ev.AbsoluteTime)})
                    End If
                Next
                result.Tracks.Add(track)
            Next
            Return result
        End Function
    End Class

End Namespace
