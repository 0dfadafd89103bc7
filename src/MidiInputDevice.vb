''' <summary>
''' Wraps one winmm input device. It opens the device with a callback, keeps a single header queued
''' for SysEx data, and turns driver messages into events raised on the callback thread.
''' </summary>
Public Class MidiInputDevice
    Implements IDisposable

#Region "Private member variables"

    'Device handle
    Private DeviceHandle As HMIDIIN
    'Header instance
    Private DeviceHeader As midihdr_In

    'Det. if managed resources are disposed
    Private disposedValue As Boolean

#End Region

#Region "Constructor(s)"

    ''' <summary>
    ''' Initializes a new instance of the MidiInputDevice class.
    ''' </summary>
    Public Sub New()

        ' Both delegates are held in fields so they live as long as the device, because winmm
        ' holds only their function pointers.
        MidiInProc = New DeviceCallbackProc(AddressOf CallbackProc)
        UnlockHDR = New HeaderCallbackProc(AddressOf UnlockHeader)
        DeviceHandle = New HMIDIIN
        ' The header is given UnlockHDR, which unprepares it against this device's handle.
        DeviceHeader = New midihdr_In(UnlockHDR)

    End Sub

#End Region

#Region "Event routines"

    Public Event LongMsgReceived As EventHandler(Of LongMsgReceivedEventArgs)
    Public Event ErrorMsgReceived As EventHandler(Of InputErrorMsgReceivedEventArgs)
    Public Event ShortMsgReceived As EventHandler(Of ShortMsgReceivedEventArgs)
    Public Event TimingClockReceived As EventHandler
    Public Event SystemMsgReceived As EventHandler(Of SystemMsgReceivedEventArgs)

#End Region

#Region "Device methods"

    ''' <summary>
    ''' Start and Stop do nothing until MIM_OPEN has set Connected. Start queues the header again
    ''' when a Reset has handed it back.
    ''' </summary>
    Public Sub Start()
        'Start recording (input)
        If Connected Then
            If HeaderReturned Then ResultCheck(DeviceHandle.AddBuffer(DeviceHeader.HeaderPointer))
            HeaderReturned = False
            ResultCheck(DeviceHandle.StartRec)
        End If
    End Sub

    Public Sub [Stop]()
        'Stop recording (input)
        If Connected Then ResultCheck(DeviceHandle.StopRec)
    End Sub

    ''' <summary>
    ''' Stops Midi input and resets the current position to 0.
    ''' </summary>
    Public Sub Reset()
        'Stop and reset the recording sequence
        If Connected Then
            ' midiInReset hands the queued buffer back through MIM_LONGDATA. The flag stops
            ' LongMsgIn from queuing it again while the reset is running.
            BypassAddBuffer = True
            ResultCheck(DeviceHandle.InReset)
            BypassAddBuffer = False
            HeaderReturned = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the specified Midi input device for recording.
    ''' </summary>
    Public Sub Open(devId As Integer)
        'Open Input device
        If DeviceHandle.IsInvalid Then
            ' Opening only happens while the handle is invalid, so a second Open on an open device
            ' is ignored. Caps is cleared first so Name is not stale if opening fails.
            Caps = New MIDIINCAPS
            Dim ret As MMRESULT = DeviceHandle.InputOpen(devId, MidiInProc)
            If ret = MMRESULT.NOERROR Then
                ' Caps is read through the open handle.
                Caps = MidiHelpers.GetInDevCaps(Handle)
                'Add buffer to input device
                InitializeBuffer()
            Else
                ' Open failures are reported through ErrorMsgReceived and are not thrown.
                ResultCheck(ret)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A failed prepare throws, unlike the other failures, which are reported through
    ''' ErrorMsgReceived.
    ''' </summary>
    Private Sub InitializeBuffer()
        'Prepare the buffer and add the buffer to the input device.
        Dim ret As MMRESULT = DeviceHandle.PrepareHeader(DeviceHeader.HeaderPointer)
        If ret = MMRESULT.NOERROR Then
            ' Only this one header is ever queued. LongMsgIn and LongErrorHandle queue it again
            ' after each return.
            ResultCheck(DeviceHandle.AddBuffer(DeviceHeader.HeaderPointer))
        Else
            Throw New ArgumentException(MidiHelpers.GetInputErrorString(ret))
        End If
    End Sub

#End Region

#Region "RaiseEvent routines"

    Protected Overridable Sub OnTimingClockReceived(e As System.EventArgs)
        'Called when timing clock is received
        RaiseEvent TimingClockReceived(Me, e)
    End Sub

    Protected Overridable Sub OnErrorMsgReceived(e As InputErrorMsgReceivedEventArgs)
        'Called when error message is received
        RaiseEvent ErrorMsgReceived(Me, e)
    End Sub

    Protected Overridable Sub OnSystemMsgReceived(e As SystemMsgReceivedEventArgs)
        'Called when a system message is received
        RaiseEvent SystemMsgReceived(Me, e)
    End Sub

    Protected Overridable Sub OnShortMsgReceived(e As ShortMsgReceivedEventArgs)
        'Called when a short message is received
        RaiseEvent ShortMsgReceived(Me, e)
    End Sub

    Protected Overridable Sub OnLongMsgReceived(e As LongMsgReceivedEventArgs)
        'Called when a long message is receive
        RaiseEvent LongMsgReceived(Me, e)
    End Sub

#End Region

#Region "Destructor(s) & Dispose"

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Gets the handle value.
    ''' </summary>
    Friend ReadOnly Property Handle As IntPtr
        Get
            Return DeviceHandle.DevHandle

        End Get
    End Property

    ''' <summary>
    ''' Reset runs first so winmm has returned the buffer before the header is disposed and the
    ''' handle is closed.
    ''' </summary>
    Private Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                'Stop and reset the recording sequence
                Reset()
                If DeviceHeader IsNot Nothing Then DeviceHeader.Dispose()
                DeviceHandle.Dispose()
            End If
        End If
        ' This is set even when disposing is False, so later calls do nothing.
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Unlocks a MIDI input header.
    ''' </summary>
    Private Function UnlockHeader(sender As Object) As MMRESULT

        ' sender must be a midihdr_In; any other type throws InvalidCastException.
        Return DeviceHandle.UnprepareHeader(CType(sender, midihdr_In).HeaderPointer)

    End Function

    ''' <summary>
    ''' Adds a buffer that has been locked (probably because there was some sort 
    ''' of error.) and adds it back to the input device so the it can start 
    ''' recieving SysEx events again.
    ''' </summary>
    Private Sub LongErrorHandle()
        ' The returned buffer is queued again without raising an event, so its contents are
        ' dropped.
        ResultCheck(DeviceHandle.AddBuffer(DeviceHeader.HeaderPointer))
    End Sub

    Private Sub LongMsgIn(time As Integer)

        ' GetBytes may return Nothing. No event is raised then, but the buffer is still queued
        ' again.
        Dim val() As Byte = DeviceHeader.GetBytes

        'long msg event args
        If val IsNot Nothing Then
            Dim e As New LongMsgReceivedEventArgs(val, time)
            'Raise the long msg event
            OnLongMsgReceived(e)
        End If

        'add the buffer back to the input device
        If Not BypassAddBuffer Then ResultCheck(DeviceHandle.AddBuffer(DeviceHeader.HeaderPointer))

    End Sub

    Private Sub DataMsgIn(value1 As Integer, value2 As Integer)

        ' value1 is the packed message with the status in its low byte, so And &HF0 gives the
        ' message type. For example &H00403C90 gives &H90.
        Select Case DirectCast(value1 And &HF0, MidiEvent)
            Case MidiEvent.NoteOff To MidiEvent.PitchBend
                Dim e As New ShortMsgReceivedEventArgs(value1, value2)
                OnShortMsgReceived(e)
            Case MidiEvent.System
                ' Clock bytes go to TimingClockReceived only while MidiClockEnabled is set;
                ' otherwise they are raised as system messages.
                If value1 = SystemStatus.TimingClock AndAlso MidiClockEnabled Then
                    OnTimingClockReceived(EventArgs.Empty)
                Else
                    Dim e As New SystemMsgReceivedEventArgs(value1, value2)
                    OnSystemMsgReceived(e)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Runs on the winmm callback thread. For MIM_DATA, param1 is the packed message and param2 the
    ''' timestamp. For MIM_LONGDATA, param2 is the timestamp.
    ''' </summary>
    Private Sub CallbackProc(hDvr As IntPtr, msg As Integer, userData As IntPtr, param1 As IntPtr, param2 As IntPtr)

        Select Case CType(msg, CALLBACKMSG)
            Case CALLBACKMSG.MIM_DATA
                DataMsgIn(param1.ToInt32, param2.ToInt32)
            Case CALLBACKMSG.MIM_LONGDATA
                ' param1 would point to the header, but only one header exists, so it is not read.
                LongMsgIn(param2.ToInt32)
            Case CALLBACKMSG.MIM_LONGERROR
                LongErrorHandle()
            Case CALLBACKMSG.MIM_OPEN
                ' Connected is set here by the driver's MIM_OPEN message, not by Open itself.
                _Connected = True
            Case CALLBACKMSG.MIM_CLOSE
                _Connected = False
        End Select

    End Sub

    ''' <summary>
    ''' Errors are raised as events; nothing is thrown here.
    ''' </summary>
    Private Sub ResultCheck(value As MMRESULT)

        If value <> MMRESULT_NOERROR Then
            Dim e As New InputErrorMsgReceivedEventArgs(CInt(value))
            OnErrorMsgReceived(e)
        End If

    End Sub

#End Region

#Region "Device parameters"

    ''' <summary>
    ''' Held so the delegate stays alive while winmm may still call it.
    ''' </summary>
    Private MidiInProc As DeviceCallbackProc
    Private UnlockHDR As HeaderCallbackProc
    Private Caps As MIDIINCAPS
    Private _Connected As Boolean
    Private BypassAddBuffer As Boolean
    Private HeaderReturned As Boolean
    Private _MidiClockEnabled As Boolean

    ''' <summary>
    ''' Returns or sets a flag which indicates whether midi clock events are enabled.
    ''' </summary>
    Public Property MidiClockEnabled As Boolean
        Get
            Return _MidiClockEnabled
        End Get
        Set(value As Boolean)
            _MidiClockEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the name of the device.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            ' Before Open succeeds this is the name from a default MIDIINCAPS.
            Return Caps.szPname
        End Get
    End Property

    ''' <summary>
    ''' Determines if the device is open for recording.
    ''' </summary>
    Public ReadOnly Property Connected As Boolean
        Get
            Return _Connected
        End Get
    End Property

#End Region

End Class
