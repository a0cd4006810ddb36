''' <summary>
''' Holds one message record: a DateTime, a sender string and the message text, each kept in a
''' private field behind a read-write property that stores whatever it is given with no checks.
''' </summary>
Public Class clsSMS
    Private m_DateTime As DateTime
    Private m_Sender As String
    Private m_Message As String

    Public Property DateTime() As DateTime
        Get
            Return m_DateTime
        End Get
        Set(ByVal value As DateTime)
            m_DateTime = value
        End Set
    End Property

    Public Property Sender() As String
        Get
            Return m_Sender
        End Get
        Set(ByVal value As String)
            m_Sender = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property
End Class
