' Supplies the fixed list of construction-work situations, codes 1 to 8, to the generic
' clsTabelaFixa base, giving it the target table through Tabela and the key column through
' CamposKey. GetDados looks up the state id once from the current prefeitura's UF and puts it on
' every row it builds through the Item helper.
Imports [AS].Comum

Public Class clsTabelaFixa_SITUACAO_OBRA
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsTabelaFixa_SITUACAO_OBRA.clsItem)

    Private _Tabela As String = "SITUACAO_OBRA"
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' Codigo alone is the key, so rows are told apart only by their code; ID_UF is carried as
    ''' data, not as part of the key.
    ''' </summary>
    Private _CamposKey As String() = {"Codigo"}
    Public Overrides ReadOnly Property CamposKey() As String()
        Get
            Return _CamposKey
        End Get
    End Property

    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        ' The lookup runs once before the array is built, so all eight rows get the same ID_UF
        ' value.
        Dim idUF As Integer = clsUnidadeFederacaoRepository.RetornaIdUF(glbPrefeitura.sgUF)
        Return {Item(1, "Não iniciada", idUF),
                Item(2, "Iniciada", idUF),
                Item(3, "Encerrada por rescisão contratual", idUF),
                Item(4, "Paralisada", idUF),
                Item(5, "Concluída e não recebida", idUF),
                Item(6, "Concluída e recebida provisoriamente", idUF),
                Item(7, "Concluída e recebida definitivamente", idUF),
                Item(8, "Reiniciada", idUF)}

    End Function

    Private Function Item(Codigo As Integer, Descricao As String, idUF As Integer) As clsItem
        Return New clsItem With {.Codigo = Codigo, .Descricao = Descricao, .ID_UF = idUF}
    End Function

    Public Class clsItem
        Public Property Codigo As Integer
        Public Property Descricao As String
        Public Property ID_UF As Integer
    End Class
End Class
