Imports System.Text
Imports System.Collections.Specialized
Imports System.Runtime.InteropServices

''' <summary>
''' Shared helpers for enumerating devices, linking an input to an output, turning error codes into
''' text, and parsing hex strings.
''' </summary>
Public Module MidiHelpers

#Region "Constants"

    'String containing converted Hex values
    Private Const HexChars As String = "0123456789ABCDEF"

#End Region

#Region "Midi Connection"

    ''' <summary>
    ''' Connects a Midi in device to a Midi out device.
    ''' </summary>
    Public Function ConnectDevice(inputDev As MidiInputDevice, outputDev As MidiOutputDevice) As Boolean

        If inputDev Is Nothing Then Throw New ArgumentNullException("inputDev")
        If outputDev Is Nothing Then Throw New ArgumentNullException("outputDev")
        ' Both devices must report Connected; otherwise no native call is made and False is
        ' returned.
        If Not inputDev.Connected Or Not outputDev.Connected Then
            Return False
        End If
        Dim ret As UInteger
        ' winmm requires the reserved pointer to be zero.
        Dim Reserved As IntPtr = Nothing
        ret = NativeMethods.midiConnect(inputDev.Handle, outputDev.Handle, Reserved)
        If ret = MMRESULT_NOERROR Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Disconnects a Midi in device to a Midi out device.
    ''' </summary>
    Public Function DisconnectDevice(inputDev As MidiInputDevice, outputDev As MidiOutputDevice) As Boolean

        If inputDev Is Nothing Then Throw New ArgumentNullException("inputDev")
        If outputDev Is Nothing Then Throw New ArgumentNullException("outputDev")
        Dim ret As UInteger
        Dim Reserved As IntPtr = Nothing
        ' The winmm error code is discarded, and only success or failure is returned.
        ret = NativeMethods.midiDisconnect(inputDev.Handle, outputDev.Handle, Reserved)
        If ret = MMRESULT_NOERROR Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "Device Properties"

    ''' <summary>
    ''' Gets the number of registered midi in devices.
    ''' </summary>
    Public ReadOnly Property NumberOfInputDevices As Integer
        Get
            Return NativeMethods.midiInGetNumDevs()
        End Get
    End Property

    ''' <summary>
    ''' Gets the number of registered midi out devices.
    ''' </summary>
    Public ReadOnly Property NumberOfOutputDevices As Integer
        Get
            Return NativeMethods.midiOutGetNumDevs()
        End Get
    End Property

    ''' <summary>
    ''' Retrieves a collection of all registrered midi input device names.
    ''' </summary>
    Public ReadOnly Property MidiInputDevNames As StringCollection
        Get
            Dim devs As Integer = NumberOfInputDevices
            ' With no devices this returns Nothing, not an empty collection, so callers must check
            ' for Nothing.
            If devs = 0 Then Return Nothing
            Dim devNames As New StringCollection
            Dim ret As UInteger
            Dim Caps As New MIDIINCAPS
            For i As Integer = 0 To devs - 1

                Caps = New MIDIINCAPS
                ' Before a device is opened, winmm accepts its index in place of a handle.
                ret = NativeMethods.midiInGetDevCaps(CType(i, IntPtr), Caps, Marshal.SizeOf(Caps))
                If ret = MMRESULT_NOERROR Then
                    devNames.Add(Caps.szPname)
                Else
                    ' An empty entry keeps positions aligned, so an index in the collection equals
                    ' the device id.
                    devNames.Add(String.Empty)
                End If

            Next
            Return devNames
        End Get
    End Property

    ''' <summary>
    ''' Retrieves a collection of all registrered midi output device names.
    ''' </summary>
    Public ReadOnly Property MidiOutputDevNames As StringCollection
        Get
            Dim devs As Integer = NumberOfOutputDevices
            If devs = 0 Then Return Nothing
            Dim devNames As New StringCollection
            Dim ret As UInteger
            Dim Caps As New MIDIOUTCAPS
            For i As Integer = 0 To devs - 1

                Caps = New MIDIOUTCAPS
                ret = NativeMethods.midiOutGetDevCaps(CType(i, IntPtr), Caps, Marshal.SizeOf(Caps))
                If ret = MMRESULT_NOERROR Then
                    devNames.Add(Caps.szPname)
                Else
                    devNames.Add(String.Empty)
                End If

            Next

            Return devNames
        End Get
    End Property

    ''' <summary>
    ''' Gets the system assigned device ID for an open midi input device.
    ''' </summary>
    Public Function GetSystemInputDeviceId(midiInDev As MidiInputDevice) As Integer

        ' NoDevice (-1) covers a missing device, a device that is not open, and a failed lookup.
        If midiInDev Is Nothing Then Return NoDevice
        If Not midiInDev.Connected Then Return NoDevice
        Dim ret As UInteger
        Dim devId As UInteger
        ret = NativeMethods.midiInGetID(midiInDev.Handle, devId)
        If ret = MMRESULT_NOERROR Then
            Return CInt(devId)
        Else
            Return NoDevice
        End If

    End Function

    ''' <summary>
    ''' Gets the system assigned device ID for an open midi output device.
    ''' </summary>
    Public Function GetSystemOutputDeviceId(midiOutDev As MidiOutputDevice) As Integer

        If midiOutDev Is Nothing Then Return NoDevice
        If Not midiOutDev.Connected Then Return NoDevice
        Dim ret As UInteger
        Dim devId As UInteger
        ret = NativeMethods.midiOutGetID(midiOutDev.Handle, devId)
        If ret = MMRESULT_NOERROR Then
            Return CInt(devId)
        Else
            Return NoDevice
        End If

    End Function

#End Region

#Region "Error Parse Api"

    ''' <summary>
    ''' Gets the string description for an input error code.
    ''' </summary>
    Public Function GetInputErrorString(mmError As Integer) As String

        Dim ret As UInteger
        Dim msg As New StringBuilder(MaxErrorLength)
        ' The capacity is passed as the character count; new StringBuilder(256) has capacity 256.
        ret = NativeMethods.midiInGetErrorText(CUInt(mmError), msg, msg.Capacity)
        If ret = MMRESULT_NOERROR Then
            Return msg.ToString.Trim
        Else
            Return CStr(mmError)
        End If

    End Function

    ''' <summary>
    ''' Gets the string description for an output error code.
    ''' </summary>
    Public Function GetOutputErrorString(mmError As Integer) As String

        Dim ret As UInteger
        Dim msg As New StringBuilder(MaxErrorLength)
        ret = NativeMethods.midiOutGetErrorText(CUInt(mmError), msg, msg.Capacity)
        If ret = MMRESULT_NOERROR Then
            Return msg.ToString.Trim
        Else
            Return CStr(mmError)
        End If

    End Function

#End Region

#Region "Get names and ids"

    ''' <summary>
    ''' Searches for a device by name and return the first device ID found.
    ''' </summary>
    ''' <param name="input">String to perform the search on.</param>
    Public Function SearchInDevId(input As String) As Integer

        If input Is Nothing Then Throw New ArgumentNullException("input")
        ' Get a collection of device names
        Dim midiInStr As StringCollection = MidiInputDevNames
        ' Returns NoDevice (-1) when there are no input devices.
        If midiInStr Is Nothing Then Return NoDevice
        Dim val As String
        Dim em As StringEnumerator = midiInStr.GetEnumerator()
        While em.MoveNext()

            val = em.Current
            ' This is a case-insensitive substring match, so "key" matches "Keyboard 1". IndexOf
            ' returns the current position, because an earlier entry with the same name would
            ' already have matched.
            If (val.ToUpperInvariant().Contains(input.ToUpperInvariant)) Then
                'string found, return the index
                Return midiInStr.IndexOf(val)
            End If

        End While

        Return NoDevice

    End Function

    ''' <summary>
    ''' Searches for a device by name and return the first device ID found.
    ''' </summary>
    ''' <param name="input">String to perform the search on.</param>
    Public Function SearchOutDevId(input As String) As Integer

        If input Is Nothing Then Throw New ArgumentNullException("input")
        ' Get a collection of device names
        Dim midiInStr As StringCollection = MidiOutputDevNames
        ' Returns NoDevice (-1) when there are no output devices.
        If midiInStr Is Nothing Then Return NoDevice
        Dim val As String
        Dim em As StringEnumerator = midiInStr.GetEnumerator()
        While em.MoveNext()

            val = em.Current
            If (val.ToUpperInvariant().Contains(input.ToUpperInvariant)) Then
                'string found, return the index
                Return midiInStr.IndexOf(val)
            End If

        End While

        Return NoDevice

    End Function

    ''' <summary>
    ''' Determines if the specified device Id is within an acceptable range of id's
    ''' </summary>
    Public Function IsValidInDevId(devId As Integer) As Boolean

        ' Valid ids run from 0 to count-1. With no devices x becomes -1 and every id fails.
        If devId < 0 Then Return False
        Dim x As Integer = NativeMethods.midiInGetNumDevs()
        x -= 1
        If devId > x Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Determines if the specified device Id is within an acceptable range of id's.
    ''' </summary>
    Public Function IsValidOutDevId(devId As Integer) As Boolean

        ' Valid ids run from 0 to count-1. With no devices x becomes -1 and every id fails.
        If devId < 0 Then Return False
        Dim x As Integer = NativeMethods.midiOutGetNumDevs()
        'get the max devices for the output device
        x -= 1
        If devId > x Then Return False

        Return True

    End Function

#End Region

#Region "Data and byte methods"

    ''' <summary>
    ''' Converts data containing Hex values to an IEnumerable(Of Byte) containing 
    ''' the corresponding byte values.
    ''' </summary>
    ''' <param name="data">data to convert.</param>
    Public Function ConvertHexStringToByteArray(data As String) As IEnumerable(Of Byte)

        'Return nothing if no data
        If data Is Nothing Then Return Nothing
        'Remove all spaces and convert to uppercase
        Dim x As String = data.Replace(Space(1), String.Empty).ToUpperInvariant
        ' Must be an even number of chars
        If (x.Length Mod 2) <> 0 Then Return Nothing

        ' Only spaces are removed, so tabs or other separators fail the hex check. An empty string
        ' returns an empty list, not Nothing.
        Dim bs As List(Of Byte)
        ' Every character is checked before any parsing, so one bad character returns Nothing and
        ' Byte.Parse only ever sees hex digits.
        For Each c As Char In x.ToCharArray

            Dim bList As Boolean = HexChars.ToList.Contains(c)
            If Not bList Then Return Nothing

        Next

        bs = New List(Of Byte)
        Dim q As New Queue(Of Char)(x.ToCharArray)
        Dim s As String
        ' The length is even, so each pass dequeues exactly two characters; "F0 7E" gives {&HF0,
        ' &H7E}.
        Do Until q.Count = 0

            s = String.Empty
            s &= q.Dequeue()
            s &= q.Dequeue()
            bs.Add(Byte.Parse(s, System.Globalization.NumberStyles.HexNumber, My.Application.UICulture.NumberFormat))

        Loop

        Return bs

    End Function

#End Region

#Region "Device capabilities"

    Friend ReadOnly Property HeaderType As Type
        Get
            Return GetType(MIDIHDR)
        End Get
    End Property

    ''' <summary>
    ''' The size of the native MIDIHDR, passed with every header call.
    ''' </summary>
    Friend ReadOnly Property HeaderSize As Integer
        Get
            Return Marshal.SizeOf(HeaderType)
        End Get
    End Property

    ''' <summary>
    ''' On failure this returns a default MIDIINCAPS instead of reporting an error.
    ''' </summary>
    Friend Function GetInDevCaps(hmi As IntPtr) As MIDIINCAPS

        Dim ret As UInteger
        Dim Caps As MIDIINCAPS
        Caps = New MIDIINCAPS
        ret = NativeMethods.midiInGetDevCaps(hmi, Caps, Marshal.SizeOf(Caps))
        If ret = MMRESULT_NOERROR Then
            Return Caps
        Else
            Return New MIDIINCAPS
        End If

    End Function

    ''' <summary>
    ''' On failure this returns a default MIDIOUTCAPS instead of reporting an error.
    ''' </summary>
    Friend Function GetOutDevCaps(hmo As IntPtr) As MIDIOUTCAPS

        Dim ret As UInteger
        Dim Caps As MIDIOUTCAPS
        Caps = New MIDIOUTCAPS
        ret = NativeMethods.midiOutGetDevCaps(hmo, Caps, Marshal.SizeOf(Caps))
        If ret = MMRESULT_NOERROR Then
            Return Caps
        Else
            Return New MIDIOUTCAPS
        End If

    End Function

#End Region

End Module
