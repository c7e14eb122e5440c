' Defines the fixed table FENRETEC_TIPO_OPERACAO with four operation types keyed by Codigo. These
' reach the clsTabelaFixa base through Tabela, CamposKey and GetDados.
Imports [AS].Comum

Public Class clsTabelaFixa_FENRETEC_TIPO_OPERACAO
    Inherits clsTabelaFixa(Of clsItem)

    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return "FENRETEC_TIPO_OPERACAO"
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
        ' Code 4, labelled Cancelar (Alteração), is a separate entry from the plain Cancelar of
        ' code 2. The rows are rebuilt in a new array on each call.
        Return New clsItem() _
        {
           Item(1, "Enviar"),
           Item(2, "Cancelar"),
           Item(3, "Alterar"),
           Item(4, "Cancelar (Alteração)")
        }
    End Function

    Public Class clsItem

        Public Property Codigo() As Integer
        Public Property Descricao() As String

    End Class
End Class
