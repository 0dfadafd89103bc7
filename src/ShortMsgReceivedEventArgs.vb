''' <summary>
''' A channel message as passed from MidiInputDevice.DataMsgIn.
''' </summary>
Public NotInheritable Class ShortMsgReceivedEventArgs
    Inherits EventArgs
    Implements IShortMsg

    'unionMsg value 
    Private uMsg As unionMsg
    Private Ts As Integer

    Public Sub New(value1 As Integer, value2 As Integer)

        ' value1 is the packed message from MIM_DATA, and value2 is its timestamp.
        uMsg.dwData = value1
        Ts = value2

    End Sub

    ''' <summary>
    ''' Get the midi channel part of the status (low nibble).
    ''' </summary>
    Public ReadOnly Property Channel As MidiChannel Implements IShortMsg.Channel
        Get
            ' Example: status &H93 gives channel value 3.
            Return CType(Status And &HF, MidiChannel)
        End Get
    End Property

    ''' <summary>
    ''' Represent the first data byte.
    ''' </summary>
    Public Property Data1 As Byte Implements IShortMsg.Data1
        Get
            Return uMsg.bData1
        End Get
        Set(value As Byte)
            uMsg.bData1 = value
        End Set
    End Property

    ''' <summary>
    ''' Represent the second data byte.
    ''' </summary>
    Public Property Data2 As Byte Implements IShortMsg.Data2
        Get
            Return uMsg.bData2
        End Get
        Set(value As Byte)
            uMsg.bData2 = value
        End Set
    End Property


    ''' <summary>
    ''' Get the MidiEvent of the status (high nibble).
    ''' </summary>
    Public ReadOnly Property MsgEvent As MidiEvent Implements IShortMsg.MsgEvent
        Get
            ' Example: status &H93 gives &H90.
            Return CType(Status And &HF0, MidiEvent)
        End Get
    End Property

    ''' <summary>
    ''' Represents the status byte.
    ''' </summary>
    Public Property Status As Byte Implements IShortMsg.Status
        Get
            Return uMsg.bStatus
        End Get
        Set(value As Byte)
            uMsg.bStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an Int16 containing Data1 and Data2.
    ''' </summary>
    Public Function ToInt16() As Short Implements IShortMsg.ToInt16

        Return uMsg.ParamL

    End Function

    ''' <summary>
    ''' Returns an Int32 containing Status, Data1, and Data2.
    ''' </summary>
    Public Function ToInt32() As Integer Implements IShortMsg.ToInt32

        Return uMsg.dwData

    End Function

End Class
