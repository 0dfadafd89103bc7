Imports System.Runtime.InteropServices

''' <summary>
''' One input header: an unmanaged MIDIHDR pointing at its own data buffer of BufferSize *
''' BufferCount bytes, so a whole pattern dump arrives as one message.
''' </summary>
Friend NotInheritable Class midihdr_In
    Implements IDisposable

    Private ReadOnly Unprepare As HeaderCallbackProc
    Private ReadOnly DataBuffer As IntPtr
    Private _HeaderPointer As IntPtr

    Public Sub New(unprepareProc As HeaderCallbackProc)
        Unprepare = unprepareProc
        Dim length As Integer = BufferSize * BufferCount
        DataBuffer = Marshal.AllocHGlobal(length)
        Dim hdr As New MIDIHDR With {.lpData = DataBuffer, .BufferLength = length, .dwReserved = New IntPtr(7) {}}
        _HeaderPointer = Marshal.AllocHGlobal(HeaderSize)
        Marshal.StructureToPtr(hdr, _HeaderPointer, False)
    End Sub

    Public ReadOnly Property HeaderPointer As IntPtr
        Get
            Return _HeaderPointer
        End Get
    End Property

    ''' <summary>
    ''' The bytes recorded, or Nothing when none were.
    ''' </summary>
    Public Function GetBytes() As Byte()
        Dim hdr As MIDIHDR = CType(Marshal.PtrToStructure(_HeaderPointer, HeaderType), MIDIHDR)
        If hdr.BytesRecorded <= 0 Then Return Nothing
        Dim data(hdr.BytesRecorded - 1) As Byte
        Marshal.Copy(hdr.lpData, data, 0, hdr.BytesRecorded)
        Return data
    End Function

    ''' <summary>
    ''' Unprepares the header through the callback given to New, then frees it and its buffer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _HeaderPointer = IntPtr.Zero Then Return
        Unprepare(Me)
        Marshal.FreeHGlobal(_HeaderPointer)
        Marshal.FreeHGlobal(DataBuffer)
        _HeaderPointer = IntPtr.Zero
    End Sub

End Class
