''' <summary>
''' Event data carrying an output error code. Code casts the stored integer to MidiErrorValues, and
''' Description fetches the system's output error text through MidiHelpers, or the code as digits
''' when that lookup fails.
''' </summary>
Public NotInheritable Class OutputErrorMsgReceivedEventArgs

    Inherits System.EventArgs

    Implements IMidiErrorMsg

    ' Error code
    Private _Code As Integer

    'Constructor(s)
    Public Sub New(value As Integer)

        _Code = value

    End Sub

    ''' <summary>
    ''' The error code for this event
    ''' </summary>
    Public ReadOnly Property Code As MidiErrorValues Implements IMidiErrorMsg.Code
        Get
            Return DirectCast(_Code, MidiErrorValues)
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IMidiErrorMsg.Description
        Get
            Return MidiHelpers.GetOutputErrorString(_Code)
        End Get
    End Property


End Class
