''' <summary>
''' One paragraph of an article: its place in the original text and, in a rewrite box's copy, the
''' rewrite kept for it as RTF. ObjectID is the key that the paragraph collections store it under.
''' </summary>
Public Class Paragraph
    Private m_ObjectID As String = Guid.NewGuid.ToString
    Private m_Text As String = ""
    Private m_Start As Integer
    Private m_Length As Integer
    Private m_Page As Integer
    Private m_ParagraphOrder As Integer
    Private m_Style As String = ""

    Public ReadOnly Property ObjectID() As String
        Get
            Return m_ObjectID
        End Get
    End Property

    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
        End Set
    End Property

    Public Property Start() As Integer
        Get
            Return m_Start
        End Get
        Set(ByVal Value As Integer)
            m_Start = Value
        End Set
    End Property

    Public Property Length() As Integer
        Get
            Return m_Length
        End Get
        Set(ByVal Value As Integer)
            m_Length = Value
        End Set
    End Property

    Public Property Page() As Integer
        Get
            Return m_Page
        End Get
        Set(ByVal Value As Integer)
            m_Page = Value
        End Set
    End Property

    Public Property ParagraphOrder() As Integer
        Get
            Return m_ParagraphOrder
        End Get
        Set(ByVal Value As Integer)
            m_ParagraphOrder = Value
        End Set
    End Property

    Public Property Style() As String
        Get
            Return m_Style
        End Get
        Set(ByVal Value As String)
            m_Style = Value
        End Set
    End Property
End Class
