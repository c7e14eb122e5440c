Imports SULibrary

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ' The pages of tab1 the validations name (enuAbasTab1).
    Private Const TabResumo As Short = enuAbasTab1.DadosIniciais
    Private Const TabComprasServicosTI As Short = enuAbasTab1.ComprasServicosTI
    Private Const TabRatificacao As Short = enuAbasTab1.Ratificacao
    Private Const TabDeclaracaoExistenciaRecursos As Short = enuAbasTab1.DeclaracaoExistenciaRecursos

    ''' <summary>The columns of trgRecursos (enuColunastrgRecursos) the validation names.</summary>
    Friend Enum enumAudesp_Recursos_Coluna
        AnoDoConvenio = enuColunastrgRecursos.AnoConvenio
        NumeroDoConvenio = enuColunastrgRecursos.NumeroConvenio
        ValorDoRepasseRecebidoDaUniao = enuColunastrgRecursos.ValorRepasse
        IdentificacaoDoAgente = enuColunastrgRecursos.NomeAgenteFinanceiro
        AnoDoContrato = enuColunastrgRecursos.AnoContratoFinanciamento
        NumeroDoContrato = enuColunastrgRecursos.NumeroContratoFinanciamento
        ValorDoRepasseRecebidoDoFinanciamento = enuColunastrgRecursos.ValorRepasseFinanciamento
    End Enum

    ''' <summary>
    ''' Every page's validation, in the order the partial saves check them page by page; False at
    ''' the first that fails (it has shown its message and gone back to its field).
    ''' </summary>
    Private Function funValidaCampos() As Boolean
        Return funValidaDadosIniciais() AndAlso funValidaComprasServicosTI() AndAlso funValidaRatificacao() AndAlso
               funValidaDeclaracaoExistenciaRecursos() AndAlso funValidaLRF() AndAlso funValidaParecerTecnicoJuridicoAudiencia() AndAlso
               funValidaEdital() AndAlso funValidaDatas() AndAlso funValidaLicitantes() AndAlso funValidaAtestadosDesempenho() AndAlso
               funValidaIndiceEconomico() AndAlso funValidaVisitaTecnica() AndAlso funValidaAmostras() AndAlso funValidaTributos() AndAlso
               funValidaJulgamentoRecursos() AndAlso funValidaHomologacao() AndAlso funValidaAdjudicacao() AndAlso
               funValidaContratacaoDireta() AndAlso funValidaAutorizacao() AndAlso funValidaOrigemCarona()
    End Function

    ''' <summary>
    ''' Fills the pages that have a loader, in page order, from the process's Audesp data.
    ''' </summary>
    Private Sub subCarregaProcesso()
        subCarregaProcesso_DadosIniciais()
        subCarregaProcesso_Ratificacao()
        subCarregaProcesso_DeclaracaoExistenciaRecursos()
        subCarregaProcesso_ParecerTecJurAudiencia()
        subCarregaProcesso_Edital()
        subCarregaProcesso_Datas()
    End Sub

End Class
