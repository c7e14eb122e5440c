''' <summary>
''' Holds one revenue-configuration check: nature, account type id, ledger account and a message,
''' each a plain backing field behind a property.
''' </summary>
Public Class ValidacoesConfiguracoesReceita

    ''' <summary>
    ''' Until set, NaturezaReceita and ContaContabil return Nothing, unlike Menssagem.
    ''' </summary>
    Private glfNaturezaReceita As String
    Public Property NaturezaReceita() As String
        Get
            Return glfNaturezaReceita
        End Get
        Set(value As String)
            glfNaturezaReceita = value
        End Set
    End Property
    Private glfTipoContaId As Integer

    Public Property TipoContaId() As Integer
        Get
            Return glfTipoContaId
        End Get
        Set(value As Integer)
            glfTipoContaId = value
        End Set
    End Property
    Private glfContaContabil As String

    Public Property ContaContabil() As String
        Get
            Return glfContaContabil
        End Get
        Set(value As String)
            glfContaContabil = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty string, so reading Menssagem before any assignment never yields Nothing.
    ''' </summary>
    Private glfMenssagem As String = ""
    Public Property Menssagem() As String
        Get
            Return glfMenssagem
        End Get
        Set(value As String)
            glfMenssagem = value
        End Set
    End Property


End Class
