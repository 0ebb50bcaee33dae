''' <summary>
''' Holds one manufacturer record as four plain get/set properties, with no checks on the values.
''' EstaId starts at -1, so a record whose id was never set can be told apart from one with id 0.
''' EstaManufacturer, AvoManufacturer and ShortName start as Nothing until they are assigned.
''' </summary>
Public Class Manufacturer
    Private m_estaId As Integer = -1
    Private m_estaManufacturer As String
    Private m_avoManufacturer As String
    Private m_shortName As String

    Public Property EstaId() As Integer
        Get
            Return m_estaId
        End Get
        Set(ByVal value As Integer)
            m_estaId = value
        End Set
    End Property

    Public Property EstaManufacturer() As String
        Get
            Return m_estaManufacturer
        End Get
        Set(ByVal value As String)
            m_estaManufacturer = value
        End Set
    End Property

    Public Property AvoManufacturer() As String
        Get
            Return m_avoManufacturer
        End Get
        Set(ByVal value As String)
            m_avoManufacturer = value
        End Set
    End Property

    Public Property ShortName() As String
        Get
            Return m_shortName
        End Get
        Set(ByVal value As String)
            m_shortName = value
        End Set
    End Property
End Class
