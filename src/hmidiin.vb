Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices

''' <summary>
''' Represents a Midi input device handle.
''' </summary>
Friend NotInheritable Class HMIDIIN

    Inherits CriticalHandleZeroOrMinusOneIsInvalid

    'Constructor(s)
    Public Sub New()
        'None
    End Sub


    ''' <summary>
    ''' Closes the input device. On failure it returns False and keeps the handle value.
    ''' </summary>
    Protected Overrides Function ReleaseHandle() As Boolean

        Dim ret As UInteger

        ret = NativeMethods.midiInClose(handle)
        If (ret = MMRESULT_NOERROR) Then
            handle = IntPtr.Zero
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Provides access to an input device.
    ''' </summary>
    ''' <remarks>Returns the result from opening the MME device.</remarks>
    Public Function InputOpen(devId As Integer, inProc As DeviceCallbackProc) As MMRESULT

        ' The delegate is only converted to a pointer here, so the caller must keep inProc
        ' referenced while the device is open. The device id is passed as callback instance data.
        ' On failure the handle is reset to zero so IsInvalid stays True and Open can be tried
        ' again.
        Dim ret As UInteger
        'Get the pointer to the callback proc
        Dim callbackPointer As IntPtr = Marshal.GetFunctionPointerForDelegate(inProc)
        'Open Handle and assign MME in Device 
        ret = NativeMethods.midiInOpen(handle, devId, callbackPointer,
                                       New IntPtr(devId), CallbackOptions.Function)

        ' Record result of this function...
        If ret <> MMRESULT_NOERROR Then
            ' Otherwise, discard it, since the call has failed...
            handle = IntPtr.Zero
        End If

        Return CType(ret, MMRESULT)

    End Function

    Public ReadOnly Property DevHandle As IntPtr
        Get
            Return handle
        End Get
    End Property

    Public Function UnprepareHeader(obj As IntPtr) As MMRESULT

        ' The same HeaderSize is used for prepare, add and unprepare, because winmm expects the
        ' size of the header that was prepared.
        Return NativeMethods.midiInUnprepareHeader(handle, obj, HeaderSize)

    End Function

    Public Function PrepareHeader(obj As IntPtr) As MMRESULT

        Return NativeMethods.midiInPrepareHeader(handle, obj, HeaderSize)

    End Function

    Public Function AddBuffer(obj As IntPtr) As MMRESULT

        Return NativeMethods.midiInAddBuffer(handle, obj, HeaderSize)

    End Function

    Public Function StopRec() As MMRESULT

        Return CType(NativeMethods.midiInStop(handle), MMRESULT)

    End Function

    Public Function StartRec() As MMRESULT

        Return CType(NativeMethods.midiInStart(handle), MMRESULT)

    End Function

    Public Function InReset() As MMRESULT

        Return CType(NativeMethods.midiInReset(handle), MMRESULT)

    End Function

End Class
