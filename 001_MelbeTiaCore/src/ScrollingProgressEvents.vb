''' <summary>
''' Bundles the event objects for one scrolling progress display. One side fires them and the other
''' handles their EventRaised.
''' </summary>
Public Class ScrollingProgressEvents
    ''' <summary>
    ''' Each event object is created with the instance and never replaced, so handlers attached once
    ''' stay attached for its lifetime.
    ''' </summary>
    Private m_objCloseEvent As New SimpleEvent
    Private m_objCodeEvent As New CodeEvent
    Private m_objAddProgressTextEvent As New TextEvent     '*** The event to create new text that will scroll
    Private m_objAppendProgressTextEvent As New TextEvent  '*** The event to append text to the scrolling text
    Private m_objAppendProgressTextSuccessOrFailureEvent As New BooleanEvent  '*** The event to append success- or, failure-related text to the scrolling text
    Private m_objIndentProgressTextEvent As New SimpleEvent  '*** The event to indent the text
    Private m_objDisindentProgressTextEvent As New SimpleEvent  '*** The event to disindent the text

    ''' <summary>
    ''' Gets the m_close event.
    ''' </summary>
    ''' <value>The m_close event.</value>
    Public ReadOnly Property CloseEvent() As SimpleEvent
        Get
            ' Returns the same object on every call. The properties are read-only, so a subscriber
            ' cannot swap in a new object.
            Return m_objCloseEvent
        End Get
    End Property

    ''' <summary>
    ''' Gets the m_code event.
    ''' </summary>
    ''' <value>The m_code event.</value>
    Public ReadOnly Property CodeEvent() As CodeEvent
        Get
            Return m_objCodeEvent
        End Get
    End Property

    ''' <summary>
    ''' Gets the m_add progress text event.
    ''' </summary>
    ''' <value>The m_add progress text event.</value>
    Public ReadOnly Property AddProgressTextEvent() As TextEvent
        Get
            Return m_objAddProgressTextEvent
        End Get
    End Property

    ''' <summary>
    ''' Gets the m_append progress text event.
    ''' </summary>
    ''' <value>The m_append progress text event.</value>
    Public ReadOnly Property AppendProgressTextEvent() As TextEvent
        Get
            Return m_objAppendProgressTextEvent
        End Get
    End Property

    ''' <summary>
    ''' Gets the m_append progress text success or failure event.
    ''' </summary>
    ''' <value>The m_append progress text success or failure event.</value>
    Public ReadOnly Property AppendProgressTextSuccessOrFailureEvent() As BooleanEvent
        Get
            Return m_objAppendProgressTextSuccessOrFailureEvent
        End Get
    End Property

    ''' <summary>
    ''' Gets the m_indent progress text event.
    ''' </summary>
    ''' <value>The m_indent progress text event.</value>
    Public ReadOnly Property IndentProgressTextEvent() As SimpleEvent
        Get
            Return m_objIndentProgressTextEvent
        End Get
    End Property

    ''' <summary>
    ''' Gets the m_disindent progress text event.
    ''' </summary>
    ''' <value>The m_disindent progress text event.</value>
    Public ReadOnly Property DisindentProgressTextEvent() As SimpleEvent
        Get
            Return m_objDisindentProgressTextEvent
        End Get
    End Property
End Class
