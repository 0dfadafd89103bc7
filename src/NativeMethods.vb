' Declares the Windows multimedia MIDI functions that the handle wrappers and MidiHelpers call.
' Apart from the two device-count functions, each import returns a result code in which zero means
' no error, and callers compare it with MMRESULT_NOERROR. The open calls write the new handle
' through a ByRef parameter. Header calls take a pointer to a native header plus its size in
' bytes; a header is prepared before it is queued or sent and unprepared before its memory is
' released.
Imports System.Runtime.InteropServices
Imports System.Text

Friend NotInheritable Class NativeMethods

    Private Const WinMM As String = "winmm.dll"

    ''' <summary>
    ''' The last argument is reserved; leaving it at its default passes a zero pointer.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiConnect")>
    Friend Shared Function midiConnect(hmi As IntPtr, hmo As IntPtr, <[In]> Optional pReserved As IntPtr = Nothing) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiDisconnect")>
    Friend Shared Function midiDisconnect(hmi As IntPtr, hmo As IntPtr, <[In]> Optional pReserved As IntPtr = Nothing) As UInteger
    End Function

    ''' <summary>
    ''' Returns a count, not a result code; MidiHelpers treats zero as no devices.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiInGetNumDevs")>
    Friend Shared Function midiInGetNumDevs() As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiInClose")>
    Friend Shared Function midiInClose(hmi As IntPtr) As UInteger
    End Function

    ''' <summary>
    ''' On success lpHmi receives the new handle; HMIDIIN passes a callback function pointer, the
    ''' device id as instance data, and a flag selecting a function callback.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiInOpen")>
    Friend Shared Function midiInOpen(<Out> ByRef lpHmi As IntPtr, uDeviceId As Integer, <[In], [Optional]> dwCallback As IntPtr, <[In], [Optional]> dwCallbackInstance As IntPtr, flags As UInteger) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiInReset")>
    Friend Shared Function midiInReset(hmi As IntPtr) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiInStart")>
    Friend Shared Function midiInStart(hmi As IntPtr) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiInStop")>
    Friend Shared Function midiInStop(hmi As IntPtr) As UInteger
    End Function

    ''' <summary>
    ''' cchText is the buffer length in characters, which callers take from the StringBuilder
    ''' capacity.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiInGetErrorText", CharSet:=CharSet.Unicode)>
    Friend Shared Function midiInGetErrorText(wError As UInteger, <Out, MarshalAs(UnmanagedType.LPWStr)> lpText As StringBuilder, cchText As Integer) As UInteger
    End Function

    ''' <summary>
    ''' Returns Integer rather than UInteger, so callers cast the result.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiInUnprepareHeader")>
    Public Shared Function midiInUnprepareHeader(hmi As IntPtr, <[In], Out> lphdr As IntPtr, cbHdr As Integer) As Integer
    End Function

    <DllImport(WinMM, EntryPoint:="midiInPrepareHeader")>
    Public Shared Function midiInPrepareHeader(hmi As IntPtr, <[In], Out> lpMidiInHdr As IntPtr, cbHdr As Integer) As Integer
    End Function

    ''' <summary>
    ''' Queues a prepared header for the driver to fill with long message data.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiInAddBuffer")>
    Public Shared Function midiInAddBuffer(hmi As IntPtr, <Out> lpMidiInHdr As IntPtr, cbHdr As Integer) As Integer
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutClose")>
    Friend Shared Function midiOutClose(<[In]> hmi As IntPtr) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutGetNumDevs")>
    Friend Shared Function midiOutGetNumDevs() As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutOpen")>
    Friend Shared Function midiOutOpen(<Out> ByRef lpHmo As IntPtr, devId As Integer, <[In], [Optional]> dwCallback As IntPtr, <[In], [Optional]> dwCallbackInstance As IntPtr, Flag As CallbackOptions) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutReset")>
    Friend Shared Function midiOutReset(hmo As IntPtr) As UInteger
    End Function

    ''' <summary>
    ''' MidiMsg packs the status byte in the low byte, followed by the two data bytes.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiOutShortMsg")>
    Friend Shared Function midiOutShortMsg(hMidiOut As IntPtr, MidiMsg As UInteger) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutGetErrorText", CharSet:=CharSet.Unicode)>
    Friend Shared Function midiOutGetErrorText(wError As UInteger, <Out, MarshalAs(UnmanagedType.LPWStr)> lpText As StringBuilder, cchText As Integer) As UInteger
    End Function

    ''' <summary>
    ''' The first argument is either a device index cast to IntPtr or an open handle; MidiHelpers
    ''' passes both forms.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiInGetDevCaps", CharSet:=CharSet.Auto)>
    Friend Shared Function midiInGetDevCaps(handle As IntPtr, <MarshalAs(UnmanagedType.Struct), Out> ByRef lpmic As MIDIINCAPS, cbmic As Integer) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutGetDevCaps", CharSet:=CharSet.Auto)>
    Friend Shared Function midiOutGetDevCaps(handle As IntPtr, <MarshalAs(UnmanagedType.Struct), Out> ByRef lpmoc As MIDIOUTCAPS, cbmoc As Integer) As UInteger
    End Function

    ''' <summary>
    ''' Writes the system device index of an open handle into puDeviceId.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiInGetID")>
    Friend Shared Function midiInGetID(hmi As IntPtr, ByRef puDeviceId As UInteger) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutGetID")>
    Friend Shared Function midiOutGetID(hmo As IntPtr, ByRef puDeviceId As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' The header must already be prepared on the same handle.
    ''' </summary>
    <DllImport(WinMM, EntryPoint:="midiOutLongMsg")>
    Friend Shared Function midiOutLongMsg(hmo As IntPtr, <[In]> lpHdr As IntPtr, cbHdr As Integer) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutUnprepareHeader")>
    Friend Shared Function midiOutUnprepareHeader(hmo As IntPtr, <[In], Out> lpHdr As IntPtr, cbHdr As Integer) As UInteger
    End Function

    <DllImport(WinMM, EntryPoint:="midiOutPrepareHeader")>
    Friend Shared Function midiOutPrepareHeader(hmo As IntPtr, <[In], Out> lpMidiOutHdr As IntPtr, cbHdr As Integer) As UInteger
    End Function

    ''' <summary>
    ''' The private constructor keeps this holder of shared declarations from being instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' StdCall matches the native driver callback convention, so a delegate of this shape can be
    ''' turned into a function pointer for the open calls.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Friend Delegate Sub MidiDriverCallback(hDvr As IntPtr, msg As UInteger, userData As IntPtr, param1 As IntPtr, param2 As IntPtr)

End Class
