''' <summary>
''' The pattern shared by Form1, Form2Editor and Form3SMFREAD, the name tables they show, and the
''' step layout of the synth parts.
''' </summary>
Public Module PatternData

    ''' <summary>
    ''' The unpacked pattern, 4806 data bytes. It starts allocated because the list and combo
    ''' handlers write into it while Form1_Load fills them.
    ''' </summary>
    Public byteData(4805) As Byte
    ''' <summary>The packed dump as read, received or about to be written.</summary>
    Public byteBuffer() As Byte
    Public ibyteDataLength As Integer = 4806
    Public iReadFileSize As Integer
    Public SaveFolder As String
    Public SMFFolder As String
    Public defaultFilename As String
    ''' <summary>The operation code of each of the 24 motion rows.</summary>
    Public opeType(23) As Integer
    Public gSynthPart As Integer

    ''' <summary>
    ''' Note names 0 to 128; the entries past them are empty, since a ComboBox bound to the table
    ''' cannot show Nothing.
    ''' </summary>
    Public notetable() As String = Enumerable.Repeat(String.Empty, 256).ToArray()
    Public gatetable(255) As String
    Public operationtable(501) As String
    Public oscTypeTable(15) As String
    Public waveFormTable(75) As String
    Public chordTypeTable(15) As String
    Public scaleInfoTable(30) As String

    ' A synth part p (0 to 4) has a block of &H114 bytes at &H102 + p * &H114. Step s (0 to 127)
    ' keeps its note at block + &H14 + s and its gate, a gatetable index, at block + &H94 + s.
    ' Note 128 is an empty step.
    Friend Const PartBase As Integer = &H102
    Friend Const PartSize As Integer = &H114
    Private Const NoteOffset As Integer = &H14
    Private Const GateOffset As Integer = &H94

    Public Sub change_data(ByVal iStep As Integer, ByVal iGate As Integer, ByVal iNote As Integer, ByVal iPart As Integer)
        byteData(PartBase + iPart * PartSize + NoteOffset + iStep) = iNote
        byteData(PartBase + iPart * PartSize + GateOffset + iStep) = iGate
    End Sub

    Public Function get_note(ByVal iStep As Integer, ByVal iPart As Integer) As Integer
        Return byteData(PartBase + iPart * PartSize + NoteOffset + iStep)
    End Function

    Public Function get_gate(ByVal iStep As Integer, ByVal iPart As Integer) As Integer
        Return byteData(PartBase + iPart * PartSize + GateOffset + iStep)
    End Function

    Private ReadOnly InitDump As Byte() = ReadInitDump()

    ''' <summary>
    ''' The built-in initial pattern dump (F0 42 30 69 40, the packed blank pattern, F7 and one 0
    ''' byte), from the embedded InitByte.syx. Each read gives a fresh copy, since rec_2_data
    ''' writes the received bytes over it.
    ''' </summary>
    Public ReadOnly Property InitByte As Byte()
        Get
            Return CType(InitDump.Clone(), Byte())
        End Get
    End Property

    Private Function ReadInitDump() As Byte()
        Using s As IO.Stream = GetType(PatternData).Assembly.GetManifestResourceStream("emxpt.InitByte.syx"),
              m As New IO.MemoryStream
            s.CopyTo(m)
            Return m.ToArray()
        End Using
    End Function

End Module
