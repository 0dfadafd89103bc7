Public NotInheritable Class LongMsgReceivedEventArgs
    Inherits EventArgs

    'Private member variables
    Private data() As Byte
    Private ts As Integer

    ''' <summary>
    ''' Initializes a new instance of the LongMsgReceivedEventArgs class.
    ''' </summary>
    Public Sub New(msg As IEnumerable(Of Byte), time As Integer)

        If msg IsNot Nothing Then
            ' The bytes are copied, so the event keeps its data after the input buffer is queued
            ' again.
            data = msg.ToArray()
        End If
        ts = time

    End Sub

    ''' <summary>
    ''' Gets the Message as a string.
    ''' </summary>
    Public ReadOnly Property Message As String
        Get
            ' BitConverter gives hyphen-separated pairs; for example {&HF0, &H7E} becomes "F0 7E".
            ' data is Nothing when msg was Nothing, and ToString then throws.
            Return BitConverter.ToString(data).Replace("-", Space(1))
        End Get
    End Property

    ''' <summary>
    ''' Gets the byte array buffer associated with this event.
    ''' </summary>
    Public ReadOnly Property Buffer As IEnumerable(Of Byte)
        Get
            Return data
        End Get
    End Property

    ''' <summary>
    ''' Gets the timestamp of this event.
    ''' </summary>
    Public ReadOnly Property Timestamp As Integer
        Get
            Return ts
        End Get
    End Property

End Class
