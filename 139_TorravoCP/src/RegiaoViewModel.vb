''' <summary>
''' Holds a region's Id, code and description for display. All three properties have private
''' setters, so Construtor is the only way to fill them from outside, and all three values are set
''' together in one call. Id and code are Short, limiting them to 32767.
''' </summary>
Public Class RegiaoViewModel

    Private glfId As Short
    Private glfCodigo As Short
    Private glfDescricao As String = ""
    Private glfSituacao As Short

    Public Property IRegiaoView_Id() As Short
        Get
            Return glfId
        End Get
        Private Set(ByVal value As Short)
            glfId = value
        End Set
    End Property

    Public Property IRegiaoView_Codigo() As Short
        Get
            Return glfCodigo
        End Get
        Private Set(ByVal value As Short)
            glfCodigo = value
        End Set
    End Property

    Public Property IRegiaoView_Descricao() As String
        Get
            Return glfDescricao
        End Get
        Private Set(ByVal value As String)
            glfDescricao = value
        End Set
    End Property

    Public Sub Construtor(ByVal parID As Short, ByVal parCodigo As Short, ByVal parDescricao As String)
        glfId = parID
        glfCodigo = parCodigo
        glfDescricao = parDescricao
    End Sub

End Class
