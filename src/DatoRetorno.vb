''' <summary>
''' Carries an operation's outcome back to callers: the raw result in Dato, a user-facing text in
''' Msg and an Integer Autorizado flag; PersonaBL fills only Dato and Msg.
''' </summary>
Public Class DatoRetorno

    Private m_Msg As String
    Private m_Dato As Object
    Private m_Autorizado As Integer

    Public Property Msg() As String
        Get
            Return m_Msg
        End Get
        Set(ByVal value As String)
            m_Msg = value
        End Set
    End Property

    Public Property Dato() As Object
        Get
            Return m_Dato
        End Get
        Set(ByVal value As Object)
            m_Dato = value
        End Set
    End Property

    Public Property Autorizado() As Integer
        Get
            Return m_Autorizado
        End Get
        Set(ByVal value As Integer)
            m_Autorizado = value
        End Set
    End Property


    Public Sub New()
      
    End Sub

    ''' <summary>
    ''' The first argument becomes Dato and the second Msg, which is the reverse of the property
    ''' order above.
    ''' </summary>
    Public Sub New(ByVal xDatoRetorno As Object, ByVal xMensaje As String, ByVal xAutorizado As Integer)
        Msg = xMensaje
        Dato = xDatoRetorno
        Autorizado = xAutorizado
    End Sub


End Class
