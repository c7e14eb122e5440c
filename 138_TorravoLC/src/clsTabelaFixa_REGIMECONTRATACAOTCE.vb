' Supplies the fixed rows of REGIMECONTRATACAOTCE, the contracting regimes for each state, to the
' clsTabelaFixa base. Rows here are keyed by country code, state code and regime code, and the
' country code comes from the global modXLIB.glbPrefeitura rather than from a parameter. GetDados
' appends the RS, PR and MG rows in that order. RS and PR rows are generated from their enums,
' while MG rows use literal codes and names.
Imports [AS].Comum
Imports [AS].Comum.clsUnidadeFederacaoRepository

Public Class clsTabelaFixa_REGIMECONTRATACAOTCE
    Inherits clsTabelaFixa(Of clsTabelaFixa_REGIMECONTRATACAOTCE.clsItem)

    Private _Tabela As String = "REGIMECONTRATACAOTCE"
    ''' <summary>
    ''' With a three-part key, a regime number only needs to be unique within one country and state.
    ''' </summary>
    Private _CamposKey() As String = New String() {"cdPais", "cdUF", "cdRegimeTCE"}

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
    ''' Every row takes cdPais from the global prefeitura at the moment Item runs, so that global
    ''' must be set before GetDados is called.
    ''' </summary>
    Private Function Item(ByVal cdUF As Short, _
                            ByVal cdRegimeTCE As Short, _
                            ByVal dsRegime As String) As clsItem
        Return _
            New clsItem() _
                With {.cdPais = modXLIB.glbPrefeitura.cdPais, .cdUF = cdUF, .cdRegimeTCE = cdRegimeTCE, _
                      .dsRegime = dsRegime}
    End Function

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        Dim Itens = New List(Of clsItem)
        AdicionaDadosUFRS(Itens)
        AdicionaDadosUFPR(Itens)
        AdicionaDadosUFMG(Itens)

        Return Itens
    End Function

    Private Sub AdicionaDadosUFRS(ByVal Dados As List(Of clsItem))
        Dim cd_uf = RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "RS")
        ' If RetornaCodigoUF returns 0, this state is skipped entirely.
        If cd_uf = 0 Then Exit Sub

        ' Iterates every member of the RS enum; each boxed value is implicitly narrowed to the
        ' Short regime code, and its description becomes dsRegime.
        For Each val As Object In System.Enum.GetValues(GetType(clsTceRS.enuRegimeContratacaoTceRS))
            Dados.Add(Item(cd_uf, val, clsEnumValueUtils.BuscaDescricao(val)))
        Next
    End Sub

    Private Sub AdicionaDadosUFMG(ByVal Dados As List(Of clsItem))
        Dim cd_uf = RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "MG")
        If cd_uf = 0 Then Exit Sub

        ' MG codes 0 to 8 are fixed literals; for example, code 3 yields the row (cdPais, MG code,
        ' 3, "Empreitada Integral").
        Dados.Add(Item(cd_uf, 0, "Não Informado"))
        Dados.Add(Item(cd_uf, 1, "Empreitada por Preço Global"))
        Dados.Add(Item(cd_uf, 2, "Empreitada por Preço Unitário"))
        Dados.Add(Item(cd_uf, 3, "Empreitada Integral"))
        Dados.Add(Item(cd_uf, 4, "Tarefa"))
        Dados.Add(Item(cd_uf, 5, "Execução Direta"))
        Dados.Add(Item(cd_uf, 6, "Contratação Integrada"))
        Dados.Add(Item(cd_uf, 7, "Contratação Semi Integrada"))
        Dados.Add(Item(cd_uf, 8, "Fornecimento e prestação de serviço associado"))
    End Sub

    Private Sub AdicionaDadosUFPR(ByVal Dados As List(Of clsItem))
        Dim cd_uf = RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "PR")
        If cd_uf = 0 Then Exit Sub

        ' Follows the same enum-driven pattern as RS, using the PR regime enum.
        For Each val As Object In System.Enum.GetValues(GetType(clsTCEPR.enuRegimeContratacaoTCE))
            Dados.Add(Item(cd_uf, val, clsEnumValueUtils.BuscaDescricao(val)))
        Next
    End Sub

    Private Sub AdicionaDadosUFRJ(ByVal Dados As List(Of clsItem))
        Dim cd_uf = RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "RJ")
        If cd_uf = 0 Then Exit Sub

        Dados.Add(Item(cd_uf, 2, "Empreitada Integral"))
        Dados.Add(Item(cd_uf, 4, "Empreitada por Preço Global"))
        Dados.Add(Item(cd_uf, 5, "Empreitada por Preço Unitário"))
        Dados.Add(Item(cd_uf, 6, "Tarefa"))
        Dados.Add(Item(cd_uf, 9, "Não Aplicável"))
        Dados.Add(Item(cd_uf, 10, "Integrada"))
    End Sub

    Private Sub AdicionaDadosUFSP(ByVal Dados As List(Of clsItem))
        Dim cd_uf = RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "SP")
        If cd_uf = 0 Then Exit Sub

        Dados.Add(Item(cd_uf, 1, "Execução Direta"))
        Dados.Add(Item(cd_uf, 2, "Empreitada por Preço Global"))
        Dados.Add(Item(cd_uf, 3, "Empreitada por Preço Unitário"))
        Dados.Add(Item(cd_uf, 4, "Tarefa"))
        Dados.Add(Item(cd_uf, 5, "Empreitada Integral"))
        Dados.Add(Item(cd_uf, 6, "Contratação Integrada (RDC)"))
        Dados.Add(Item(cd_uf, 7, "Concessao Publica com Obra de Engenharia"))
        Dados.Add(Item(cd_uf, 8, "Não se Aplica"))
        Dados.Add(Item(cd_uf, 9, "Contratação Semi-integrada"))
    End Sub

    Public Class clsItem
        Public Property cdPais As Short
        Public Property cdUF As Short
        Public Property cdRegimeTCE As Short
        Public Property dsRegime As String
    End Class
End Class
