''' <summary>
''' Holds an account-type ID and description, set together through Inicializar, which always returns
''' True. Both values are then exposed only through read-only properties, so nothing else in the
''' class changes them.
''' </summary>
Public Class TipoContaConfiguracao
    Private glfDescricao As String = "" 'Armazena a descrição
    Private glfTipoContaId As Integer

    Public Function Inicializar(parTipoContaId As Integer, parDescricao As String) As Boolean
        glfTipoContaId = parTipoContaId
        glfDescricao = parDescricao
        Inicializar = True
    End Function

    Public ReadOnly Property Descricao As String
        Get
            Return glfDescricao
        End Get
    End Property

    Public ReadOnly Property TipoContaId As Integer
        Get
            Return glfTipoContaId
        End Get
    End Property

End Class
