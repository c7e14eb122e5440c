''' <summary>
''' Holds one registration type entry made of an ID, a numeric code and a description, all set
''' together by the constructor and changeable afterwards through plain properties; the ID and the
''' code are separate values, so neither is derived from or kept in step with the other.
''' </summary>
Public Class clsObj_Tipo_Cadastro_Licitacao_Tce
    Private glfId As Integer
    Private glfDescricao As String
    Private glfCodigo As Integer

    Public Sub New(ByVal pId As Integer, ByVal pCodigo As Integer, ByVal pDescricao As String)
        glfId = pId
        glfCodigo = pCodigo
        glfDescricao = pDescricao
    End Sub

    Public Property Descricao() As String
        Get
            Return glfDescricao
        End Get
        Set(ByVal value As String)
            glfDescricao = value
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Return glfCodigo
        End Get
        Set(ByVal value As Integer)
            glfCodigo = value
        End Set
    End Property

    Public Property Id() As Integer
        Get
            Return glfId
        End Get
        Set(ByVal value As Integer)
            glfId = value
        End Set
    End Property


End Class
