Imports [AS].Comum

''' <summary>
''' Fixed list of the ways an occurrence was decided, exposed under the table name
''' FENRETEC_DETERMINACAO_OCORRENCIA.
''' </summary>
Public Class clsTabelaFixa_FENRETEC_DETERMINACAO_OCORRENCIA
    Inherits clsTabelaFixa(Of clsItem)

    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return "FENRETEC_DETERMINACAO_OCORRENCIA"
        End Get
    End Property

    ''' <summary>
    ''' Codigo is the only key field, so each code may appear just once in GetDados.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String() = New String() {"Codigo"}

    Private Function Item(ByVal Codigo As Integer, ByVal Descricao As String) As clsItem
        Return New clsItem With {.Codigo = Codigo, .Descricao = Descricao}
    End Function

    ''' <summary>
    ''' Retornar os dados da tabela fixa em uma Lista
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' A new array is built on every call, so each caller gets its own copy.
        Return New clsItem() _
        {
            Item(1, "Administrativamente"),
            Item(2, "Determinação do TCE"),
            Item(3, "Decisão Judicial")
        }
    End Function

    Public Class clsItem

        Public Property Codigo() As Integer
        Public Property Descricao() As String

    End Class
End Class
