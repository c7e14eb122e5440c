' Defines the fixed table FENRETEC_SITUACAO_TRANSMISSAO with four transmission states keyed by
' Codigo: 1 pending, 2 processing, 3 success and 4 error. GetDados builds the rows with Item for
' the clsTabelaFixa base.
Imports [AS].Comum

Public Class clsTabelaFixa_FENRETEC_SITUACAO_TRANSMISSAO
    Inherits clsTabelaFixa(Of clsItem)

    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return "FENRETEC_SITUACAO_TRANSMISSAO"
        End Get
    End Property

    Public Overrides ReadOnly Property CamposKey As String() = New String() {"Codigo"}

    Private Function Item(ByVal Codigo As Integer, ByVal Descricao As String) As clsItem
        Return New clsItem With {.Codigo = Codigo, .Descricao = Descricao}
    End Function

    ''' <summary>
    ''' Retornar os dados da tabela fixa em uma Lista
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' A fresh array is returned on each call, with codes running 1 to 4 and no gaps.
        Return New clsItem() _
        {
           Item(1, "Pendente"),
           Item(2, "Processando"),
           Item(3, "Sucesso"),
           Item(4, "Erro")
        }
    End Function

    Public Class clsItem

        Public Property Codigo() As Integer
        Public Property Descricao() As String

    End Class
End Class
