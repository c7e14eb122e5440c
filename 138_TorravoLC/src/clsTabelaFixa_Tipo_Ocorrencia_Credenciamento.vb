''' <summary>
''' Supplies the two fixed rows of table Tipo_Ocorrencia_Credenciamento to clsTabelaFixa, keyed by
''' Codigo, each built by the Item helper from a code and a description.
''' </summary>
Public Class clsTabelaFixa_Tipo_Ocorrencia_Credenciamento
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsItem)


#Region "Tabela Fixa"

    Private _Tabela As String = "Tipo_Ocorrencia_Credenciamento"
    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    Private _CamposKey() As String = New String() {"Codigo"}
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

#End Region


#Region "Funções"

    Private Function Item(ByVal Codigo As Int32, ByVal Descricao As String) As clsItem
        Return New clsItem With {
        .Codigo = Codigo,
        .Descricao = Descricao}
    End Function

#End Region

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' Codes 1 and 2 are the keys. Since Codigo is the only key field, a new row needs a Codigo
        ' that is not already listed.
        Return {
        Item(1, "Credenciamento"),
        Item(2, "Descredenciamento")
        }
    End Function


#Region "Classes"

    Public Class clsItem

        Public Property Codigo As Int32
        Public Property Descricao As String

    End Class

#End Region
End Class
