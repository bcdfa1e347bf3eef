''' <summary>
''' Carries trace data for events and trace settings. TraceEventArgs holds a trace text and a
''' LogAlways flag, both fixed at construction and exposed read-only. The serializable TraceOptions
''' holds a Messaging switch described to the Tracer through a field description attribute.
''' </summary>
Public Class TraceEventArgs
    Inherits EventArgs

    Private m_TraceText As String
    Private m_LogAlways As Boolean

    Sub New(ByVal TraceText As String, ByVal LogAlways As Boolean)
        m_TraceText = TraceText
        m_LogAlways = LogAlways
    End Sub
    Public ReadOnly Property TraceText() As String
        Get
            Return m_TraceText
        End Get
    End Property
    Public ReadOnly Property LogAlways() As Boolean
        Get
            Return m_LogAlways
        End Get
    End Property

End Class
<Serializable()> _
Public Class TraceOptions

    ''' <summary>
    ''' Named flags let the attribute arguments below read as include or omit rather than as bare
    ''' True and False values.
    ''' </summary>
    Private Const INCL_SET_ALL As Boolean = True
    Private Const OMIT_SET_ALL As Boolean = False
    Private Const INCL_CLR_ALL As Boolean = True
    Private Const OMIT_CLR_ALL As Boolean = False

    <BRARANIX.Utilities.Tracer.FieldDescriptionAttribute(1, "Titan Messaging", INCL_SET_ALL, INCL_CLR_ALL)> _
    Public Messaging As Boolean = False

End Class
