' Wraps an open MIDI output handle so that it is closed through midiOutClose when it is disposed
' or finalized. It also forwards header preparation, long-message output and reset to the native
' functions using the stored handle. Each forwarding method returns the raw result code, where
' zero means success, so callers do their own checking.
Imports Microsoft.Win32.SafeHandles

''' <summary>
''' Represents a Midi output device handle.
''' </summary>
Friend NotInheritable Class HMIDIOUT

    Inherits CriticalHandleZeroOrMinusOneIsInvalid

    Protected Overrides Function ReleaseHandle() As Boolean

        Dim ret As UInteger

        ret = NativeMethods.midiOutClose(handle)
        ' Only a successful close clears the handle; returning False leaves it as it was.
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

        Return NativeMethods.midiOutUnprepareHeader(handle, lphdr, size)

    End Function

    Public Function PrepareHeader(lphdr As IntPtr, size As Integer) As UInteger

        Return NativeMethods.midiOutPrepareHeader(handle, lphdr, size)

    End Function

    Public Function OutLong(lphdr As IntPtr, size As Integer) As UInteger

        Return NativeMethods.midiOutLongMsg(handle, lphdr, size)

    End Function

    Public Function OutReset() As UInteger

        Return NativeMethods.midiOutReset(handle)

    End Function

End Class
