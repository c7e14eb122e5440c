''' <summary>
''' Supplies the fixed rows of table TipoProcesso to clsTabelaFixa, keyed by tpProcesso. Each row is
''' built by Item, which joins the process code and the modality code as text and converts the
''' result back to a number. The key therefore depends on both parts.
''' </summary>
Public Class clsTabelaFixa_TipoProcesso
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsItem)


#Region "Tabela Fixa"

    Private _Tabela As String = "TipoProcesso"
    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    Private _CamposKey() As String = New String() {"tpProcesso"}
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

#End Region


#Region "Funções"

    Private Function Item(ByVal cdTpProcesso As Int32, ByVal cdTpModalidade As Int32, ByVal dsTpProcesso As String) As clsItem
        ' Example: Item(4, 8) joins "4" and "8" into 48, and Item(1, 0) gives 10; a two-digit
        ' modality such as 10 would give 410.
        Return New clsItem With {
        .tpProcesso = CInt(cdTpProcesso & cdTpModalidade),
        .cdTpProcesso = cdTpProcesso,
        .cdTpModalidade = cdTpModalidade,
        .dsTpProcesso = dsTpProcesso}
    End Function

#End Region

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' The twelve rows yield the keys 10, 20, 30, 31 and 41 to 48, and all of them are
        ' distinct.
        Return {
            Item(1, 0, "Dispensa por Limite"),
            Item(2, 0, "Dispensa por Justificativa"),
            Item(3, 0, "Inexigibilidade"),
            Item(3, 1, "Chamamento Público/Credenciamento"),
            Item(4, 1, "Concorrência"),
            Item(4, 2, "Tomada de Preço"),
            Item(4, 3, "Convite"),
            Item(4, 4, "Concurso"),
            Item(4, 5, "Leilão"),
            Item(4, 6, "Alienação de Bens (Concorrência)"),
            Item(4, 7, "Alienação de Bens (Tomada de Preço)"),
            Item(4, 8, "Pregão")
            }
    End Function


#Region "Classes"

    Public Class clsItem

        Public Property tpProcesso As Int32
        Public Property cdTpProcesso As Int32
        Public Property cdTpModalidade As Int32
        Public Property dsTpProcesso As String

    End Class

#End Region
End Class
