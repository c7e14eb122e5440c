' Defines the fixed table FENRETEC_TIPO_OCORRENCIA with eight occurrence types keyed by Codigo.
' These reach the clsTabelaFixa base through Tabela, CamposKey and GetDados.
Imports [AS].Comum

Public Class clsTabelaFixa_FENRETEC_TIPO_OCORRENCIA
    Inherits clsTabelaFixa(Of clsItem)

    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return "FENRETEC_TIPO_OCORRENCIA"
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
        ' Codes come in groups and are not contiguous (1–4, 10–11, 20–21), so a code cannot be
        ' used as a position in the returned array. For example, code 10 is the fifth row. A new
        ' array is built on each call.
        Return New clsItem() _
        {
           Item(1, "Revogada"),
           Item(2, "Anulada"),
           Item(3, "Fracassada"),
           Item(4, "Deserta"),
           Item(10, "Suspensa"),
           Item(11, "Revogação da suspensão ou retomada da licitação"),
           Item(20, "Publicação de errata ou republicação"),
           Item(21, "Correção de homologação")
        }
    End Function

    Public Class clsItem

        Public Property Codigo() As Integer
        Public Property Descricao() As String

    End Class
End Class
