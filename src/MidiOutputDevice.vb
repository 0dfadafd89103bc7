Imports System.Runtime.InteropServices

''' <summary>
''' Wraps one winmm output device, opened with a callback like MidiInputDevice.
''' </summary>
Public Class MidiOutputDevice
    Implements IDisposable

    Private ReadOnly DeviceHandle As New HMIDIOUT
    ' Held so the delegate stays alive while winmm may still call it.
    Private ReadOnly MidiOutProc As DeviceCallbackProc
    Private _Connected As Boolean

    Public Sub New()
        MidiOutProc = New DeviceCallbackProc(AddressOf CallbackProc)
    End Sub

    ''' <summary>
    ''' Opens the specified output device and returns the winmm result; Connected is set by the
    ''' driver's MOM_OPEN message.
    ''' </summary>
    Public Function Open(devId As Integer) As Integer
        If Not DeviceHandle.IsInvalid Then Return MMRESULT_NOERROR
        Dim h As IntPtr
        Dim ret As UInteger = NativeMethods.midiOutOpen(h, devId, Marshal.GetFunctionPointerForDelegate(MidiOutProc),
                                                        New IntPtr(devId), CallbackOptions.Function)
        If ret = MMRESULT_NOERROR Then DeviceHandle.DevHandle = h
        Return CInt(ret)
    End Function

    Public ReadOnly Property Connected As Boolean
        Get
            Return _Connected
        End Get
    End Property

    Friend ReadOnly Property Handle As IntPtr
        Get
            Return DeviceHandle.DevHandle
        End Get
    End Property

    Private Sub CallbackProc(hDvr As IntPtr, msg As Integer, userData As IntPtr, param1 As IntPtr, param2 As IntPtr)
        Select Case CType(msg, CALLBACKMSG)
            Case CALLBACKMSG.MOM_OPEN
                _Connected = True
            Case CALLBACKMSG.MOM_CLOSE
                _Connected = False
        End Select
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeviceHandle.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
