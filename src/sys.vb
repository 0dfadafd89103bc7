' Holds winmm callback message constants, the callback mechanism flags, the native device callback
' signature and a union that views a short MIDI message as bytes or as an integer.
Imports System.Runtime.InteropServices

#Region "Windows32"

Friend Enum CALLBACKMSG
    MIM_OPEN = 961
    MIM_CLOSE = 962
    MIM_DATA = 963
    MIM_LONGDATA = 964
    MIM_ERROR = 965
    MIM_LONGERROR = 966
    MOM_OPEN = 967
    MOM_CLOSE = 968
    MOM_DONE = 969
    MIM_MOREDATA = 972
End Enum

<Flags()>
Friend Enum CallbackOptions As UInteger
    None = 0 'Do not use a callback mechanism.
    ''' <summary>
    ''' 196608 has the same bits as Window Or Thread, so HasFlag(Window) is also true for Function;
    ''' compare with equality.
    ''' </summary>
    [Function] = 196608 ' CALLBACK_FUNCTION (&H30000) '  dwCallback は MIDIINPROC 型の関数
    Window = 65536 ' CALLBACK_WINDOW (&H10000) ' dwCallback は  ウィンドウハンドルです。
    Thread = 131072 ' CALLBACK_THREAD (&H20000)
End Enum

''' <summary>
''' StdCall matches the winmm callback convention; a delegate passed to native code must stay
''' referenced while the device can call it.
''' </summary>
<UnmanagedFunctionPointer(CallingConvention.StdCall)>
Friend Delegate Sub DeviceCallbackProc(handle As IntPtr, msg As Integer, instance As IntPtr, value1 As IntPtr, value2 As IntPtr)

''' <summary>
''' All fields overlap from offset 0; status &amp;H90, data1 60 and data2 100 give dwData
''' &amp;H643C90 on little-endian hardware.
''' </summary>
<StructLayout(LayoutKind.Explicit), CLSCompliant(True)>
Friend Structure unionMsg
    <FieldOffsetAttribute(0)>
    Public dwData As Integer '32
    <FieldOffsetAttribute(0)>
    Public ParamL As Short '16
    <FieldOffsetAttribute(0)>
    Public bStatus As Byte '8
    <FieldOffsetAttribute(1)>
    Public bData1 As Byte '8
    <FieldOffsetAttribute(2)>
    Public bData2 As Byte '8
End Structure

#End Region
