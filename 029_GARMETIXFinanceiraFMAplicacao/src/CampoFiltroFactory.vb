' Turns a filter-field enumerator value into a new service object implementing
' ICampoFiltroServico, giving each service only the database handle or handles its field reads
' from. Callers supply all three DAODatabase handles (CPC, PPA and movement) on every call, and
' each branch chooses which of them to pass; every branch forwards the mock-provider flag
' unchanged. Nothing is cached: each call constructs a fresh service.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Public NotInheritable Class CampoFiltroFactory

  ''' <summary>
  ''' The result depends only on parClasse; database arguments the chosen branch does not use are
  ''' ignored, and parDataProviderMock defaults to False when omitted.
  ''' </summary>
  Public Shared Function Obter(ByVal parClasse As enuCamposDoFiltro, ByVal parDataBaseCPC As DAODatabase, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase, Optional ByVal parDataProviderMock As Boolean = False) As ICampoFiltroServico

    Select Case parClasse
      Case enuCamposDoFiltro.GrupoDetalhamentoFonte
        Return New CampoFiltroGrupoDetalhamentoFonteServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.GrupoFonteRecurso
        Return New CampoFiltroGrupoFonteRecursoServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.TipoLicitacao
        ' Licitação type, fonte de recurso and both produto financeiro fields read from the CPC
        ' database instead of the movement one.
        Return New CampoFiltroTipoLicitacaoServico(parDataBaseCPC, parDataProviderMock)

      Case enuCamposDoFiltro.DataEmissaoDocumentoLiquidacao
        ' The three date fields and ExercicioRegularizacao receive no database at all, only the
        ' mock flag.
        Return New CampoFiltroDataEmissaoDocumentoLiquidacaoServico(parDataProviderMock)

      Case enuCamposDoFiltro.DataLiquidacao
        Return New CampoFiltroDataLiquidacaoServico(parDataProviderMock)

      Case enuCamposDoFiltro.DataVencimento
        Return New CampoFiltroDataVencimentoServico(parDataProviderMock)

      Case enuCamposDoFiltro.TipoDocumento
        Return New CampoFiltroTipoDocumentoServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.FonteRecurso
        Return New CampoFiltroFonteRecursoServico(parDataBaseCPC, parDataProviderMock)

      Case enuCamposDoFiltro.DetalheFonteRecurso
        Return New CampoFiltroDetalhamentoFonteServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.NaturezaDespesa
        ' The three natureza de despesa variants also get the PPA prefix from ParametrosSistema,
        ' read at the moment of the call.
        Return New CampoFiltroNaturezaDespesaServico(parDataBaseMovto, ParametrosSistema.PrefixoPPA, parDataProviderMock)

      Case enuCamposDoFiltro.NaturezaDespesaTodaSituacao
        Return New CampoFiltroNaturezaDespesaTodaSituacaoServico(parDataBaseMovto, ParametrosSistema.PrefixoPPA, parDataProviderMock)

      Case enuCamposDoFiltro.NaturezaDespesaTodaSituacaoDesconsiderar
        Return New CampoFiltroNaturezaDespesaTodaSituacaoDesconsiderarServico(parDataBaseMovto, ParametrosSistema.PrefixoPPA, parDataProviderMock)

      Case enuCamposDoFiltro.ClassificacaoInstitucional
        ' ClassificacaoInstitucional and ElencoPadrao use the PPA database.
        Return New CampoFiltroClassificacaoInstitucionalServico(parDataBasePPA, parDataProviderMock)

      Case enuCamposDoFiltro.OrdemCronologica
        ' The only field given two databases: PPA first, then movement.
        Return New CampoFiltroOrdemCronologicaServico(parDataBasePPA, parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.BloqueioPagamentoEmpenho
        Return New CampoFiltroBloqueioPagamentoEmpenhoServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.JustificativaQuebra
        Return New CampoFiltroJustificativaQuebraServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.RegularizacaoRepasse
        Return New CampoFiltroRegularizacaoRepasse(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.ExercicioRegularizacao
        Return New CampoFiltroExercicioRegularizacao(parDataProviderMock)

      Case enuCamposDoFiltro.IndisponiblidadeFinanceira
        Return New CampoFiltroIndisponiblidadeFinanceiraServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.TipoDespesaRPPS
        Return New CampoFiltroTipoDespesaRPPSServico(parDataBaseMovto, parDataProviderMock)

      Case enuCamposDoFiltro.ElencoPadrao
        Return New CampoFiltroElencoPadraoServico(parDataBasePPA, parDataProviderMock)

      Case enuCamposDoFiltro.TipoProdutoFinanceiro
        Return New CampoFiltroTipoProdutoFinanceiroServico(parDataBaseCPC, parDataProviderMock)

      Case enuCamposDoFiltro.ProdutoFinanceiro
        Return New CampoFiltroProdutoFinanceiroServico(parDataBaseCPC, parDataProviderMock)

      Case Else
        ' Any enumerator value without its own Case reaches here: the message goes to
        ' TratamentoExcecoes and, if that call returns, the caller receives Nothing, so a new
        ' enuCamposDoFiltro member needs a matching branch.
        TratamentoExcecoes.sugRepassaMensagemExcecao("Classe não implementada para o enumerador informado.")
        Return Nothing
    End Select

  End Function

End Class
