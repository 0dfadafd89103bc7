' Wraps an open MIDI input handle so that it is closed through midiInClose on disposal or
' finalization. It also forwards header, buffer, start, stop and reset calls to the native input
' functions using the stored handle. Results come back unchanged as result codes in which zero
' means success.
Imports Microsoft.Win32.SafeHandles

''' <summary>
''' Represents a Midi input device handle.
''' </summary>
Public NotInheritable Class HMIIDIIN

    Inherits CriticalHandleZeroOrMinusOneIsInvalid

    Protected Overrides Function ReleaseHandle() As Boolean

        Dim ret As UInteger

        ret = NativeMethods.midiInClose(handle)
        ' On failure the handle keeps its value and False is reported to the runtime.
        If (ret = MMRESULT_NOERROR) Then
            handle = IntPtr.Zero
            Return True
        End If
        Return False
    End Function

    Public Property DevHandle As IntPtr
        Get
            Return handle
        End Get
        Set(value As IntPtr)
            SetHandle(value)
        End Set
    End Property

    Public Function UnprepareHeader(lphdr As IntPtr, size As Integer) As UInteger

        ' The header imports return a signed Integer, so CUInt gives the same UInteger result type
        ' as the other wrappers here.
        Return CUInt(NativeMethods.midiInUnprepareHeader(handle, lphdr, size))

    End Function

    Public Function PrepareHeader(lphdr As IntPtr, size As Integer) As UInteger

        Return CUInt(NativeMethods.midiInPrepareHeader(handle, lphdr, size))

    End Function

    Public Function AddBuffer(lphdr As IntPtr, size As Integer) As UInteger

        Return CUInt(NativeMethods.midiInAddBuffer(handle, lphdr, size))

    End Function

    Public Function StopRec() As UInteger

        Return NativeMethods.midiInStop(handle)

    End Function

    Public Function StartRec() As UInteger

        Return NativeMethods.midiInStart(handle)

    End Function

    Public Function InReset() As UInteger

        Return NativeMethods.midiInReset(handle)

    End Function

End Class
