' Stand-in for the NextMidi library: the MIDI ports, asking winmm through its own DllImports
' (on this machine the winmm stand-in in stubs/winmm answers).
Imports System.Runtime.InteropServices

Namespace NextMidi.MidiPort.Output.Core

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Public Structure MidiOutCapsA
        Public wMid As UShort
        Public wPid As UShort
        Public vDriverVersion As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
        Public szPname As String
        Public wTechnology As UShort
        Public wVoices As UShort
        Public wNotes As UShort
        Public wChannelMask As UShort
        Public dwSupport As UInteger
    End Structure

    Public NotInheritable Class MidiOutPortHandle
        Private Sub New()
        End Sub

        Public Shared Function PortCount() As Integer
            Return CInt(WinMM.midiOutGetNumDevs())
        End Function

        Public Shared Function GetPortInformation(index As Integer) As MidiOutCapsA
            Dim caps As New MidiOutCapsA
            WinMM.Check(WinMM.midiOutGetDevCaps(New IntPtr(index), caps, Marshal.SizeOf(caps)))
            Return caps
        End Function
    End Class

End Namespace

Namespace NextMidi.MidiPort.Input.Core

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Public Structure MidiInCapsA
        Public wMid As UShort
        Public wPid As UShort
        Public vDriverVersion As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
        Public szPname As String
        Public dwSupport As UInteger
    End Structure

    Public NotInheritable Class MidiInPortHandle
        Private Sub New()
        End Sub

        Public Shared Function PortCount() As Integer
            Return CInt(WinMM.midiInGetNumDevs())
        End Function

        Public Shared Function GetPortInformation(index As Integer) As MidiInCapsA
            Dim caps As New MidiInCapsA
            WinMM.Check(WinMM.midiInGetDevCaps(New IntPtr(index), caps, Marshal.SizeOf(caps)))
            Return caps
        End Function
    End Class

End Namespace

Namespace NextMidi.MidiPort.Output

    ''' <summary>
    ''' An output port found by its name; Send puts an exclusive event's bytes on the wire as one
    ''' long message.
    ''' </summary>
    Public Class MidiOutPort
        Private ReadOnly deviceId As Integer
        Private handle As IntPtr

        Public Sub New(name As String)
            deviceId = -1
            For i As Integer = 0 To Core.MidiOutPortHandle.PortCount() - 1
                If Core.MidiOutPortHandle.GetPortInformation(i).szPname = name Then
                    deviceId = i
                    Exit For
                End If
            Next
            If deviceId < 0 Then Throw New ArgumentException("No MIDI output port named " & name)
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return handle <> IntPtr.Zero
            End Get
        End Property

        Public Sub Open()
            If IsOpen Then Return
            WinMM.Check(WinMM.midiOutOpen(handle, deviceId, IntPtr.Zero, IntPtr.Zero, 0))
        End Sub

        Public Sub Close()
            If Not IsOpen Then Return
            WinMM.Check(WinMM.midiOutClose(handle))
            handle = IntPtr.Zero
        End Sub

        Public Sub Send(e As DataElement.ExclusiveEvent)
            Dim data As Byte() = e.ToNativeEvent()
            Dim size As Integer = Marshal.SizeOf(GetType(WinMM.MIDIHDR))
            Dim hdr As New WinMM.MIDIHDR With {.lpData = Marshal.AllocHGlobal(data.Length), .dwBufferLength = data.Length, .dwBytesRecorded = data.Length}
            Dim pHdr As IntPtr = Marshal.AllocHGlobal(size)
            Try
                Marshal.Copy(data, 0, hdr.lpData, data.Length)
                Marshal.StructureToPtr(hdr, pHdr, False)
                WinMM.Check(WinMM.midiOutPrepareHeader(handle, pHdr, size))
                WinMM.Check(WinMM.midiOutLongMsg(handle, pHdr, size))
                ' The header can be unprepared once the driver has finished playing it.
                Dim ret As UInteger
                Do
                    ret = WinMM.midiOutUnprepareHeader(handle, pHdr, size)
                    If ret = WinMM.MIDIERR_STILLPLAYING Then Threading.Thread.Sleep(1)
                Loop While ret = WinMM.MIDIERR_STILLPLAYING
                WinMM.Check(ret)
            Finally
                Marshal.FreeHGlobal(pHdr)
                Marshal.FreeHGlobal(hdr.lpData)
            End Try
        End Sub
    End Class

End Namespace

Namespace NextMidi

    Friend NotInheritable Class WinMM
        Private Const Dll As String = "winmm.dll"
        Friend Const MIDIERR_STILLPLAYING As UInteger = 65

        <StructLayout(LayoutKind.Sequential)>
        Friend Structure MIDIHDR
            Public lpData As IntPtr
            Public dwBufferLength As Integer
            Public dwBytesRecorded As Integer
            Public dwUser As IntPtr
            Public dwFlags As Integer
            Public lpNext As IntPtr
            Public reserved As IntPtr
            Public dwOffset As Integer
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
            Public dwReserved As IntPtr()
        End Structure

        Friend Shared Sub Check(ret As UInteger)
            If ret <> 0 Then Throw New InvalidOperationException("winmm error " & ret)
        End Sub

        <DllImport(Dll)> Friend Shared Function midiOutGetNumDevs() As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiInGetNumDevs() As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiOutGetDevCaps(id As IntPtr, ByRef caps As MidiPort.Output.Core.MidiOutCapsA, size As Integer) As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiInGetDevCaps(id As IntPtr, ByRef caps As MidiPort.Input.Core.MidiInCapsA, size As Integer) As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiOutOpen(ByRef handle As IntPtr, id As Integer, callback As IntPtr, instance As IntPtr, flags As UInteger) As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiOutClose(handle As IntPtr) As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiOutPrepareHeader(handle As IntPtr, hdr As IntPtr, size As Integer) As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiOutUnprepareHeader(handle As IntPtr, hdr As IntPtr, size As Integer) As UInteger
        End Function
        <DllImport(Dll)> Friend Shared Function midiOutLongMsg(handle As IntPtr, hdr As IntPtr, size As Integer) As UInteger
        End Function
    End Class

End Namespace
