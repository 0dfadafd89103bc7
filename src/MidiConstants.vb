Public Module MidiConstants

    Friend Const MMRESULT_NOERROR As UInteger = 0
    Public Const BufferSize As Integer = 512
    Public Const BufferCount As Integer = 64
    Public Const MaxErrorLength As Integer = 256
    ''' <summary>
    ''' NoDevice is what the device-id lookups in MidiHelpers return when no id can be obtained.
    ''' </summary>
    Public Const NoDevice As Integer = -1
    Public Const NoError As Integer = 0

    Public Enum MidiDeviceType
        Input
        Output
    End Enum

End Module
