Public NotInheritable Class SystemMsgReceivedEventArgs
    Inherits EventArgs
    Implements ISystemMsg

    Private _Ts As Integer
    Private _Msg As Integer

    'Constructor(s)
    ''' <summary>
    ''' Initialize a new instance of the SystemMsgReceivedEventArgs class.
    ''' </summary>
    Public Sub New(value1 As Integer, value2 As Integer)

        ' value1 is the whole packed message, and Msg takes its status byte, the low byte.
        ' value2 is the timestamp.
        _Msg = value1
        _Ts = value2

    End Sub

    ''' <summary>
    ''' Gets the system status.
    ''' </summary>
    Public ReadOnly Property Msg As SystemStatus Implements ISystemMsg.Msg
        Get
            Return DirectCast(_Msg And &HFF, SystemStatus)
        End Get
    End Property

End Class
