''' <summary>
''' Holds one person record as plain read/write properties: a Cia number, a DNI, the two surnames
''' and the given names. The form and the tests fill it and hand it to PersonaBL, and the tests
''' query the table by cia and dni together. No property validates or trims its value. Unset string
''' fields stay Nothing and Cia stays 0.
''' </summary>
Public Class Persona

    Private m_Cia As Integer
    Private m_DNI As String
    Private m_ApePaterno As String
    Private m_ApeMaterno As String
    Private m_Nombres As String

    Public Property Cia() As Integer
        Get
            Return m_Cia
        End Get
        Set(ByVal value As Integer)
            m_Cia = value
        End Set
    End Property

    Public Property DNI() As String
        Get
            Return m_DNI
        End Get
        Set(ByVal value As String)
            m_DNI = value
        End Set
    End Property

    Public Property ApePaterno() As String
        Get
            Return m_ApePaterno
        End Get
        Set(ByVal value As String)
            m_ApePaterno = value
        End Set
    End Property

    Public Property ApeMaterno() As String
        Get
            Return m_ApeMaterno
        End Get
        Set(ByVal value As String)
            m_ApeMaterno = value
        End Set
    End Property

    Public Property Nombres() As String
        Get
            Return m_Nombres
        End Get
        Set(ByVal value As String)
            m_Nombres = value
        End Set
    End Property

End Class
