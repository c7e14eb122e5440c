''' <summary>
''' Holds one shared instance of each listed frm type, so any code can reach the same object through
''' GPForms.Name instead of building its own. All property initializers run together when the class
''' is first used, so reading any one property constructs all 38 instances at once. Every property
''' is read-write. Assigning a new instance replaces the object that every later reader gets, and
''' until then reads keep returning the same object. frmSelecionaEntidade is the one property whose
''' name differs from its type, holding a frmSelecionaEntidadeExterna.
''' </summary>
Public Class GPForms
    Public Shared Property frmAtoLegal As New frmAtoLegal
    Public Shared Property frmAtribuicoes As New frmAtribuicoes
    Public Shared Property frmAtualizaDataFolha As New frmAtualizaDataFolha
    Public Shared Property frmBeneficiarioPlanoSaude As New frmBeneficiarioPlanoSaude
    Public Shared Property frmCadastraAtoLegal As New frmCadastraAtoLegal
    Public Shared Property frmCalendario As New frmCalendario
    Public Shared Property frmCancelaProcesso As New frmCancelaProcesso
    Public Shared Property frmCargo As New frmCargo
    Public Shared Property frmCargoEvento As New frmCargoEvento
    Public Shared Property frmDataFolha As New frmDataFolha
    Public Shared Property frmDemonstrativoFolha As New frmDemonstrativoFolha
    Public Shared Property frmDemonstrativoIntegracao As New frmDemonstrativoIntegracao
    Public Shared Property frmDescricaoCargo As New frmDescricaoCargo
    Public Shared Property frmEmissaoExtratoMedias As New frmEmissaoExtratoMedias
    Public Shared Property frmEvolucaoVerba As New frmEvolucaoVerba
    Public Shared Property frmExameToxicologico As New frmExameToxicologico
    Public Shared Property frmExtratoFaltasAfastamentos As New frmExtratoFaltasAfastamentos
    Public Shared Property frmFaixaTempoEvento As New frmFaixaTempoEvento
    Public Shared Property frmFichaFinanceira As New frmFichaFinanceira
    Public Shared Property frmFichaFinanceiraMemoriaCalculo As New frmFichaFinanceiraMemoriaCalculo
    Public Shared Property frmFichaFinanceiraPlanoSaude As New frmFichaFinanceiraPlanoSaude
    Public Shared Property frmFichaRegistro As New frmFichaRegistro
    Public Shared Property frmFilial As New frmFilial
    Public Shared Property frmFormatacaoArquivo As New frmFormatacaoArquivo
    Public Shared Property frmFormatacaoArquivoContabil As New frmFormatacaoArquivoContabil
    Public Shared Property frmGeradorFiltro As New frmGeradorFiltro
    Public Shared Property frmGrupoFaltasAfastamentos As New frmGrupoFaltasAfastamentos
    Public Shared Property frmImprimeContracheque As New frmImprimeContracheque
    Public Shared Property frmIntegracaoContabil As New frmIntegracaoContabil
    Public Shared Property frmLiquidoPagar As New frmLiquidoPagar
    Public Shared Property frmManutencaoEmpresa As New frmManutencaoEmpresa
    Public Shared Property frmMovimentoCedencia As New frmMovimentoCedencia
    Public Shared Property frmParametroCampo As New frmParametroCampo
    Public Shared Property frmReorganizaVerba As New frmReorganizaVerba
    Public Shared Property frmResponsavel As New frmResponsavel
    Public Shared Property frmSeleciona As New frmSeleciona
    Public Shared Property frmSelecionaEntidade As New frmSelecionaEntidadeExterna
    Public Shared Property frmVeFoto As New frmVeFoto

End Class
