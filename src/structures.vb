' Managed mirrors of the winmm MIDI header and device capability structures for platform invoke,
' plus input and output callback message enums built from CALLBACKMSG. Sequential layout keeps
' field order identical to the native declarations, so reordering or retyping a field shifts every
' later offset.
Imports System.Runtime.InteropServices

#Region "Windows32"

<StructLayout(LayoutKind.Sequential)>
Friend Structure MIDIHDR
    ''' <summary>
    ''' The IntPtr fields grow to eight bytes in a 64-bit process, so the size of this structure
    ''' depends on process bitness.
    ''' </summary>
    Public lpData As IntPtr '16ビットのポインタ.
    Public BufferLength As Integer 'バッファのサイズ.
    Public BytesRecorded As Integer '実際に保存されたデータのサイズ.
    Public dwUser As IntPtr 'ドライバが使用するデータ.
    Public flags As HeaderFlag 'フラグ.
    Public lpNext As IntPtr '16ビットのポインタ.
    Public reserved As IntPtr ' (DWORD_PTR)
    Public Offset As Integer
    ''' <summary>
    ''' The marshaler needs exactly eight elements here, or the structure size no longer matches.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
    Public dwReserved() As IntPtr 'DWORD_PTR dwReserved[8];
End Structure

''' <summary>
''' Values alias CALLBACKMSG, so a callback's msg integer such as 963 casts directly to DATA; None
''' stands for no message.
''' </summary>
Friend Enum MIM_ As UInteger
    None = 0
    OPEN = CALLBACKMSG.MIM_OPEN
    CLOSE = CALLBACKMSG.MIM_CLOSE
    DATA = CALLBACKMSG.MIM_DATA
    LONGDATA = CALLBACKMSG.MIM_LONGDATA
    [ERROR] = CALLBACKMSG.MIM_ERROR
    LONGERROR = CALLBACKMSG.MIM_LONGERROR
End Enum

Friend Enum MOM_ As UInteger
    None = 0
    OPEN = CALLBACKMSG.MOM_OPEN
    CLOSE = CALLBACKMSG.MOM_CLOSE
    DONE = CALLBACKMSG.MOM_DONE
End Enum

''' <summary>
''' Native MIDIINCAPS; CharSet.Auto like the DllImports that fill it.
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
Friend Structure MIDIINCAPS
    Public wMid As UShort
    Public wPid As UShort
    Public vDriverVersion As UInteger
    ''' <summary>
    ''' The name is stored inline as exactly 32 characters; under CharSet.Auto that is Unicode on
    ''' modern Windows, taking 64 bytes.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
    Public szPname As String
    Public dwSupport As UInteger
End Structure

<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
Friend Structure MIDIOUTCAPS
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

#End Region
