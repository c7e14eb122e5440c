' Supplies the fixed rows of ORIGEM_RECURSO_TCE to the clsTabelaFixa base, which reads the table
' name, key columns and rows through the overridden members. GetDados fills the list only with MG
' entries. There is one entry per funding-source enum member, in the order of the Add calls, and
' each is keyed by the MG unit id and the member's numeric value as text.
Imports [AS].Comum

Public Class clsTabelaFixa_ORIGEM_RECURSO_TCE
    Inherits clsTabelaFixa(Of clsTabelaFixa_ORIGEM_RECURSO_TCE.clsItem)

    Private _Tabela As String = "ORIGEM_RECURSO_TCE"
    Private _CamposKey() As String = New String() {"ID_UNIDADEFEDERACAO", "CODIGO"}

    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Shared factory for every row; all three values are assigned to a new clsItem without any
    ''' checks.
    ''' </summary>
    Private Function Item(ByVal ID_UNIDADEFEDERACAO As Integer, _
                                ByVal CODIGO As String, _
                                ByVal DESCRICAO As String) As clsItem
        Return _
            New clsItem() _
                With {.ID_UNIDADEFEDERACAO = ID_UNIDADEFEDERACAO, .CODIGO = CODIGO, .DESCRICAO = DESCRICAO}
    End Function

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        Dim Itens = New List(Of clsItem)
        AdicionaDadosUFMG(Itens)

        Return Itens
    End Function

    Private Sub AdicionaDadosUFMG(ByVal Dados As List(Of clsItem))
        Dim id_uf = clsUnidadeFederacaoRepository.RetornaIdUF("MG")
        ' When the MG lookup returns 0, the method returns early and GetDados yields an empty
        ' sequence instead of rows with a zero unit id.
        If id_uf = 0 Then Exit Sub

        ' CInt(...).ToString stores the enum's number as CODIGO, so a member valued 4 becomes "4";
        ' DESCRICAO comes from the member's detailed description.
        Dados.Add(Item(id_uf, CInt(clsTceMg.enuOrigemRecurso.Proprio).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuOrigemRecurso.Proprio)))

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuOrigemRecurso.Estadual).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuOrigemRecurso.Estadual)))

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuOrigemRecurso.Federal).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuOrigemRecurso.Federal)))

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuOrigemRecurso.ProprioEstatual).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuOrigemRecurso.ProprioEstatual)))

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuOrigemRecurso.ProprioFederal).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuOrigemRecurso.ProprioFederal)))

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuOrigemRecurso.AcordoVale).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuOrigemRecurso.AcordoVale)))

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuOrigemRecurso.Outros).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuOrigemRecurso.Outros)))
    End Sub

    Public Class clsItem
        Public Property ID_UNIDADEFEDERACAO As Integer
        Public Property CODIGO As String
        Public Property DESCRICAO As String
    End Class
End Class
