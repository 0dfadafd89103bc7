''' <summary>
''' Bit values match the header dwFlags bits; several can be set at once, e.g. Prepared Or
''' InQueue = &amp;H6.
''' </summary>
<Flags()>
Friend Enum HeaderFlag As UInteger
    None = 0
    ''' <summary>
    ''' WaveHdr.Doneがセット、またはMidiHdr.Doneがセット。
    ''' </summary>
    ''' <remarks>
    ''' [共通]
    ''' </remarks>
    Done = &H1
    ''' <remarks>
    ''' [共通]
    ''' </remarks>
    Prepared = &H2
    ''' <remarks>
    ''' [共通]
    ''' </remarks>
    InQueue = &H4
    ''' <remarks>
    ''' [WaveHdrのみ]
    ''' </remarks>
    IsStream = &H8
End Enum

'EventTypeConstantValue
<CLSCompliant(True)>
Public Enum MidiEvent As Integer

    ''' <summary>
    ''' Each value is the high nibble of a status byte; combining it with a MidiChannel gives
    ''' the full status, e.g. NoteOn Or CH10 = &amp;H99.
    ''' </summary>
    None = 0

    ''' <summary>ボタンOFF</summary>
    ''' <remarks>
    ''' NoteOff    : Note Off Event.
    ''' </remarks>
    NoteOff = &H80

    ''' <summary>ボタンON</summary>
    ''' <remarks>
    ''' NoteOn    : Note On Event.
    ''' </remarks>
    NoteOn = &H90

    ''' <summary>個別AT</summary>
    ''' <remarks>
    ''' A key has been pressed.
    ''' </remarks>
    KeyPressure = &HA0

    ''' <summary>ノブ</summary>
    ''' <remarks>
    ''' ControlChange  : Control change.
    ''' </remarks>
    ControlChange = &HB0

    ''' <summary>プログラムチェンジ</summary>
    ''' <remarks>ProgramChange  : Program change.</remarks>
    ProgramChange = &HC0

    ''' <summary>全体AT</summary>
    ''' <remarks>A channel has been pressed.
    ''' ChannelPressure: Channel pressure.
    ''' </remarks>
    ChannelPressure = &HD0

    ''' <summary>ピッチベンド</summary>
    ''' <remarks>The value of a pitch wheel has been changed.
    ''' PitchBend     : Pitch bend.
    ''' </remarks>
    PitchBend = &HE0

    ''' <remarks>system exclusive message.
    ''' System        : System exclusive.
    ''' </remarks>
    System = &HF0
End Enum

''' <summary>
''' Channels are zero-based low-nibble values, so CH1 is 0 and CH16 is &amp;HF; the numbers here
''' never exceed &amp;HF.
''' </summary>
<CLSCompliant(True)>
Public Enum MidiChannel As Integer
    CH1 = &H0
    CH2 = &H1
    CH3 = &H2
    CH4 = &H3
    CH5 = &H4
    CH6 = &H5
    CH7 = &H6
    CH8 = &H7
    CH9 = &H8
    CH10 = &H9
    CH11 = &HA
    CH12 = &HB
    CH13 = &HC
    CH14 = &HD
    CH15 = &HE
    CH16 = &HF
End Enum

''' <summary>
''' The winmm result codes (MMSYSERR_* and MIDIERR_*).
''' </summary>
Friend Enum MMRESULT As UInteger
    NOERROR = 0
    [ERROR] = 1
    BADDEVICEID = 2
    NOTENABLED = 3
    ALLOCATED = 4
    INVALHANDLE = 5
    NODRIVER = 6
    NOMEM = 7
    NOTSUPPORTED = 8
    BADERRNUM = 9
    INVALFLAG = 10
    INVALPARAM = 11
    HANDLEBUSY = 12
    MIDIERR_UNPREPARED = 64
    MIDIERR_STILLPLAYING = 65
    MIDIERR_NOMAP = 66
    MIDIERR_NOTREADY = 67
    MIDIERR_NODEVICE = 68
    MIDIERR_INVALIDSETUP = 69
    MIDIERR_BADOPENMODE = 70
    MIDIERR_DONT_CONTINUE = 71
End Enum

''' <summary>
''' The winmm error values a MIDI device reports, as IMidiErrorMsg.Code.
''' </summary>
Public Enum MidiErrorValues As Integer
    NoError = MMRESULT.NOERROR
    GeneralError = MMRESULT.ERROR
    BadDeviceId = MMRESULT.BADDEVICEID
    NotEnabled = MMRESULT.NOTENABLED
    Allocated = MMRESULT.ALLOCATED
    InvalidHandle = MMRESULT.INVALHANDLE
    NoDriver = MMRESULT.NODRIVER
    NoMemory = MMRESULT.NOMEM
    NotSupported = MMRESULT.NOTSUPPORTED
    BadErrorNumber = MMRESULT.BADERRNUM
    InvalidFlag = MMRESULT.INVALFLAG
    InvalidParameter = MMRESULT.INVALPARAM
    HandleBusy = MMRESULT.HANDLEBUSY
    Unprepared = MMRESULT.MIDIERR_UNPREPARED
    StillPlaying = MMRESULT.MIDIERR_STILLPLAYING
    NoMap = MMRESULT.MIDIERR_NOMAP
    NotReady = MMRESULT.MIDIERR_NOTREADY
    NoDevice = MMRESULT.MIDIERR_NODEVICE
    InvalidSetup = MMRESULT.MIDIERR_INVALIDSETUP
    BadOpenMode = MMRESULT.MIDIERR_BADOPENMODE
    DontContinue = MMRESULT.MIDIERR_DONT_CONTINUE
End Enum

''' <summary>
''' The MIDI system status bytes.
''' </summary>
Public Enum SystemStatus As Integer
    SystemExclusive = &HF0
    TimeCodeQuarterFrame = &HF1
    SongPositionPointer = &HF2
    SongSelect = &HF3
    TuneRequest = &HF6
    EndOfExclusive = &HF7
    TimingClock = &HF8
    Start = &HFA
    [Continue] = &HFB
    [Stop] = &HFC
    ActiveSensing = &HFE
    SystemReset = &HFF
End Enum
