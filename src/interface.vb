' Declares the read-only contracts that MIDI header, message and error wrappers expose, plus the
' delegate for header callbacks, which returns a winmm result code.
Imports System.Collections.Generic

''' <summary>
''' Read-only view of the native MIDIHDR fields, with the flag bits typed as HeaderFlag instead of a
''' raw integer.
''' </summary>
Friend Interface IMIDIHDR
    ReadOnly Property lpData As IntPtr
    ReadOnly Property dwBufferLength As Integer
    ReadOnly Property dwBytesRecorded As Integer
    ReadOnly Property dwUser As IntPtr
    ReadOnly Property dwFlags As HeaderFlag
    ReadOnly Property dwOffset As Integer
End Interface

Public Interface ILongMsg
    Function GetBytes() As Byte()
    ReadOnly Property Message As String
    ReadOnly Property Data As IEnumerable(Of Byte)
    ReadOnly Property Length As Integer
End Interface

Public Interface IMidiErrorMsg
    ReadOnly Property Code As MidiErrorValues
    ReadOnly Property Description As String
End Interface

Public Interface IMidiMsg
    ReadOnly Property Timestamp As Integer
End Interface

''' <summary>
''' Status, Data1 and Data2 are the settable bytes of a short message; ToInt32 and ToInt16 return
''' its packed integer forms.
''' </summary>
Public Interface IShortMsg
    ReadOnly Property MsgEvent As MidiEvent
    ReadOnly Property Channel As MidiChannel
    Property Status As Byte
    Property Data1 As Byte
    Property Data2 As Byte
    Function ToInt32() As Integer
    Function ToInt16() As Short
End Interface

Public Interface ISystemMsg
    ReadOnly Property Msg As SystemStatus
End Interface

''' <summary>
''' Takes the sender object and returns an MMRESULT, so NOERROR signals success.
''' </summary>
Friend Delegate Function HeaderCallbackProc(sender As Object) As MMRESULT
