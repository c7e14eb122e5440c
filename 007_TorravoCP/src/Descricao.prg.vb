' Declares plain value records that carry rows of budget-planning, actuarial, classification,
' account-chart, movement, schedule and error data between parts of the program, plus one enum of
' supplier-field codes. None of the types has methods, so whoever fills a record does all of the
' checking, parsing and defaulting. Many ids, dates and amounts are kept as String, so callers
' convert them themselves. The Short, Integer and Decimal fields elsewhere differ in width, so
' moving a value from a wider field into a Short can overflow. Booleans marked MarshalAs
' VariantBool pass to COM as the two-byte VARIANT_BOOL, where True is -1.
Imports System.Runtime.InteropServices

''' <summary>
''' CdNivel1 to CdNivel8 give one Short slot per level, so a code deeper than eight levels has
''' nowhere to go and each level part is capped at 32767.
''' </summary>
Public Structure typDadosRPPS
    Dim CdNivel1 As Short
    Dim CdNivel2 As Short
    Dim CdNivel3 As Short
    Dim CdNivel4 As Short
    Dim CdNivel5 As Short
    Dim CdNivel6 As Short
    Dim CdNivel7 As Short
    Dim CdNivel8 As Short
    Dim cdCategoria As String
    Dim cdFuncao As String
    Dim dsTipo As String
    Dim dsDescricao As String
    Dim dsFuncao As String
    ''' <summary>
    ''' These three amounts are text, not Decimal, so any sum needs parsing first; with a
    ''' culture-dependent parser, "1.234,56" and "1,234.56" read as different numbers.
    ''' </summary>
    Dim VlAnoMenos4Vlr As String
    Dim VlAnoMenos3Vlr As String
    Dim VlAnoMenos2Vlr As String
    ''' <summary>
    ''' The three nature ids are Integer while the level codes above are Short, so copying an id
    ''' such as 40000 into a level slot throws an OverflowException under VB's default checked
    ''' conversion.
    ''' </summary>
    Dim idNatureza As Integer
    Dim idNaturezaReceita As Integer
    Dim idNaturezaDespesa As Integer
    Dim idSegregacaoMassa As Short
End Structure
Public Structure typArrayTabelaCotaMeta
    Dim cdTabelaCotameta As Short
    Dim nmTabelaCotameta As String
End Structure
Public Structure typArrayTabelaCotaReceita
    Dim CdTabelaCotareceita As Short
    Dim nmTabelaCotareceita As String
End Structure
Public Structure typArrayGrupoDespesa
    Dim cdGrupoDespesa As Short
    Dim nmGrupoDespesa As String
    Dim tpGrupoDespesa As String
End Structure
Public Structure typAlteracoesLDOPPA
    Dim tipoAlteracaoPPA As String
    Dim tipoAlteracaoLDO As String
    Dim AnoReferencia As Short
    ''' <summary>
    ''' In managed code each flag is an ordinary Boolean that is False in a new record, and it
    ''' marshals as VARIANT_BOOL only at a COM boundary.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim modificarLDO As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim impactaLDO As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim existeNaLDO As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim existeNoPPA As Boolean
    ''' <summary>
    ''' These strings are Nothing until assigned, so code that reads them must allow for Nothing as
    ''' well as text.
    ''' </summary>
    Dim ultimaOperacaoLDO As String
    Dim ultimaOperacaoPPA As String
    Dim registroOrigemLDO As String
End Structure

<VBLibrary.VB6Object("CPRel.typArrayProjecaoAtuarialRPPS")>
Public Structure typArrayProjecaoAtuarialRPPS
    ''' <summary>
    ''' Decimal keeps these amounts exact in base 10. The record does not tie VlrResultadosPrevi to
    ''' the other two, so a caller must compute any result and store it.
    ''' </summary>
    Dim VlrReceitasPrevi As Decimal
    Dim VlrDespesasPrevi As Decimal
    Dim VlrResultadosPrevi As Decimal
End Structure

''' <summary>
''' This type has the same three-Decimal shape as typArrayProjecaoAtuarialRPPS but is a separate
''' type, so values move between the two field by field, never by direct assignment.
''' </summary>
Public Structure typArrayProjecaoAtuarialRPPSFin
    Dim VlrReceitasPreviFin As Decimal
    Dim VlrDespesasPreviFin As Decimal
    Dim VlrResultadosPreviFin As Decimal
End Structure


''' <summary>
''' Three legal-basis groups, PPA, LDO and LDO2, each pair a number String, a Short id and an
''' Integer ementa code; only the two LDO groups add an idComEmendas Short.
''' </summary>
Public Structure typHistoricoAlteracaoLegal
    Dim cdChavePrimaria As Short
    ''' <summary>
    ''' nrVersao is Short here but Integer in typDadosPPA, so copying a version above 32767 from
    ''' there into this record throws an OverflowException.
    ''' </summary>
    Dim nrVersao As Short
    Dim nrAnoLDO As Short
    Dim cdHistorico As Short
    Dim idStatus As Short
    ''' <summary>
    ''' dtHistorico and dtProcesso are real Date values, unlike the text date fields in the PPA
    ''' records further down.
    ''' </summary>
    Dim dtHistorico As Date
    Dim dsHistorico As String
    Dim dtProcesso As Date
    Dim nrFundamentoLegalLeiPPA As String
    Dim idFundamentoLegalLeiPPA As Short
    Dim cdEmentaFundamentoPPA As Integer
    Dim nrFundamentoLegalLeiLDO As String
    Dim idFundamentoLegalLeiLDO As Short
    Dim cdEmentaFundamentoLDO As Integer
    Dim idComEmendas As Short
    Dim nrFundamentoLegalLeiLDO2 As String
    Dim idFundamentoLegalLeiLDO2 As Short
    Dim cdEmentaFundamentoLDO2 As Integer
    Dim idComEmendas2 As Short
    Dim cdUsuario As Short
End Structure

Public Structure typDadosPPA
    Dim cdPPA As Short
    Dim nrVersao As Integer
    ''' <summary>
    ''' DataInicial and DataFinal are Short numbers, not Date values, so they hold a whole number up
    ''' to 32767 and no day or month part.
    ''' </summary>
    Dim DataInicial As Short
    Dim DataFinal As Short
    Dim Descricao As String
    Dim dsAbreviada As String
End Structure
''' <summary>
''' Every field here, ids, flags and dates included, is a String, so numeric or date use needs an
''' explicit conversion and an unset field reads as Nothing.
''' </summary>
Public Structure typPPANaturezaReceitaOcorrencia
    Dim idNaturezaReceitaOcorrencia As String
    Dim idNaturezaReceita As String
    Dim dsOcorrencia As String
    Dim dsNaturezaReceita As String
    Dim dsDetalhadaNaturezaReceita As String
    Dim inAplicacaoFinanceira As String
    Dim dsLegislacaoReceita As String
    Dim idSituacao As String
    Dim idTipo As String
    Dim dtAlteracao As String
    Dim OrigemNatureza As String
    Dim lblOrigem As String
    Dim lblSituacao As String
    Dim lblTipo As String
    Dim cdCategoriaRelacionada As String
    Dim cdNaturezaReceita As String
    Dim botaoBuscaVigencia As String
    Dim idExportaNaturezaEntidade As String
End Structure
Public Structure typPPANaturezaReceitaNivel
    Dim NrNivel As String
    Dim dsNivel As String
    Dim tamanhoMascara As String
    Dim tipoMascara As String
    Dim dsMascaraNivel As String
    Dim mascaraAteNivel As String
    Dim idNaturezaReceitaNivel As String
    Dim idNaturezaReceitaVigencia As String
End Structure
Public Structure typPPANaturezaReceitaVigencia
    Dim DtReferencia As String
    Dim dsNaturezaReceitaVigencia As String
    Dim idNaturezaReceitaVigencia As String
    Dim dsMascaraNivel As String
    Dim botaoBuscaVigencia As String
End Structure
Public Structure typPPANaturezaReceita
    Dim idNaturezaReceita As String
    Dim idNaturezaReceitaPai As String
    Dim idNaturezaReceitaNivel As String
    Dim idNaturezaReceitaVigencia As String
    Dim idTipo As String
    Dim cdNaturezaReceita As String
    Dim botaoBuscaVigencia As String
    Dim dtAlteracao As String
    Dim lblGrupo As String
End Structure
''' <summary>
''' The chk* and opt* fields are String, not Boolean, so any test of them must compare against the
''' exact text the writer stored.
''' </summary>
Public Structure typPPANaturezaReceitaGrupos
    Dim idNaturezaReceitaGrupo As String
    Dim cdNaturezaReceitaGrupo As String
    Dim idNaturezaReceitaVigencia As String
    Dim idGrupoAssunto As String
    Dim dtAlteracao As String
    Dim idSituacao As String
    Dim chkSomenteVinculados As String
    Dim chkPadrao As String
    Dim optCodigo As String
    Dim optDescricao As String
    Dim descricaoCodigo As String
End Structure
''' <summary>
''' This record mirrors typPPANaturezaReceitaOcorrencia field for field, with Despesa in place of
''' Receita, so code written for one carries over to the other by renaming.
''' </summary>
Public Structure typPPANaturezaDespesaOcorrencia
    Dim idNaturezaDespesaOcorrencia As String
    Dim idNaturezaDespesa As String
    Dim dsOcorrencia As String
    Dim dsNaturezaDespesa As String
    Dim dsDetalhadaNaturezaDespesa As String
    Dim inAplicacaoFinanceira As String
    Dim dsLegislacaoDespesa As String
    Dim idSituacao As String
    Dim idTipo As String
    Dim dtAlteracao As String
    Dim OrigemNatureza As String
    Dim lblOrigem As String
    Dim lblSituacao As String
    Dim lblTipo As String
    Dim cdCategoriaRelacionada As String
    Dim cdNaturezaDespesa As String
    Dim botaoBuscaVigencia As String
    Dim idExportaNaturezaEntidade As String
End Structure
Public Structure typPPANaturezaDespesaNivel
    Dim NrNivel As String
    Dim dsNivel As String
    Dim tamanhoMascara As String
    Dim tipoMascara As String
    Dim dsMascaraNivel As String
    Dim mascaraAteNivel As String
    Dim idNaturezaDespesaNivel As String
    Dim idNaturezaDespesaVigencia As String
End Structure
Public Structure typPPANaturezaDespesaVigencia
    Dim DtReferencia As String
    Dim dsNaturezaDespesaVigencia As String
    Dim idNaturezaDespesaVigencia As String
    Dim dsMascaraNivel As String
    Dim botaoBuscaVigencia As String
End Structure
''' <summary>
''' This record mirrors typPPANaturezaReceitaGrupos but has no group id field, so a field-by-field
''' copy from the receita record must drop idNaturezaReceitaGrupo.
''' </summary>
Public Structure typPPANaturezaDespesaGrupos
    Dim cdNaturezaDespesaGrupo As String
    Dim idNaturezaDespesaVigencia As String
    Dim idGrupoAssunto As String
    Dim dtAlteracao As String
    Dim idSituacao As String
    Dim chkSomenteVinculados As String
    Dim chkPadrao As String
    Dim optCodigo As String
    Dim optDescricao As String
    Dim descricaoCodigo As String
End Structure
Public Structure typPPANaturezaDespesa
    Dim idNaturezaDespesa As String
    Dim idNaturezaDespesaPai As String
    Dim idNaturezaDespesaNivel As String
    Dim idNaturezaDespesaVigencia As String
    Dim idTipo As String
    Dim cdNaturezaDespesa As String
    Dim botaoBuscaVigencia As String
    Dim dtAlteracao As String
    Dim lblGrupo As String
End Structure
Public Structure typPPAPlanoContaNivel
    Dim tipoMascara As String
    Dim tamanhoMascara As String
    Dim NrNivel As String
    Dim dsMascaraNivel As String
    Dim mascaraAteNivel As String
    Dim idPlanoContaVigencia As String
    Dim idPlanoContaNivel As String
    Dim ehMascaraLegal As String
    Dim dsNivel As String
End Structure
''' <summary>
''' Each row pairs a node id with its parent id under one idPlanoContaVigencia. Walking up the tree
''' means finding the row whose own id equals the parent id, and the record itself marks no root.
''' </summary>
Public Structure typPPAHierarquiaPlanoContaNivel
    Dim idPlanoContaVigencia As String
    Dim idPlanoContaNivelPai As String
    Dim idPlanoContaNivel As String
End Structure
Public Structure typPPAHierarquiaPlanoConta
    Dim idPlanoContaVigencia As String
    Dim idPlanoContaPai As String
    Dim idPlanoContaNivel As String
    Dim idPlanoConta As String
End Structure
Partial Public Structure typPPAPlanoContaGrupos
    Dim idGrupoAssunto As String
    Dim idPlanoContaVigencia As String
    Dim cdPlanoContaGrupos As String
    Dim cdUnidadeGestora As String
    Dim chkSomenteVinculados As String
    Dim chkTodasAnaliticas As String
    Dim chkPadrao As String
    Dim chkReplicarFilhas As String
    Dim chkTodasSinteticas As String
    Dim optCodigo As String
    Dim optDescricao As String
    Dim descricaoCodigo As String
    Dim dtAlteracao As String
    Dim idSituacao As String
    Dim lblSituacao As String
    Dim cmdBuscaVigencias As String
End Structure
''' <summary>
''' All 29 fields are String, including ids, dates and the lbl* fields, so none of them is
''' range-checked by its type.
''' </summary>
Public Structure typPPAPlanoConta
    Dim idPlanoConta As String
    Dim cdContaContabil As String
    Dim cdNivelContabil As String
    Dim cdGrupoContabil As String
    Dim idPlanoContaPai As String
    Dim idPlanoContaVigencia As String
    Dim idTipo As String
    Dim idPlanoContaNivel As String
    Dim dtAlteracao As String
    Dim dtVigencia As String
    Dim idTipoConta As String
    Dim lblTipoConta As String
    Dim lblTipoContaTCE As String
    Dim idTipoContaTC As String
    Dim lblTipoContaTC As String
    Dim cdUGVinculada As String
    Dim cdGrupoUG As String
    Dim idSistemaConta As String
    Dim lblContaVinculada As String
    Dim idContaVinculada As String
    Dim idOrigemDestino As String
    Dim cdElencoPadraoTC As String
    Dim cdOrgao As String
    Dim idFundo As String
    Dim lblIdFundo As String
    Dim idOrigemConta As String
    Dim idContaDeposito As String
    Dim cdFonteRecurso As String
    Dim idSubtipoLancamento As String
End Structure

''' <summary>
''' dtAnoCriacao and dtMesCriacao are separate strings, so building a period from them means parsing
''' and combining both.
''' </summary>
Public Structure typPPAFonteRecurso
    Dim cdFonteRecurso As String
    Dim dsFonteRecurso As String
    Dim idTipoVinculo As String
    Dim dsFinalidade As String
    Dim cdFonteRecursoTC As String
    Dim cdConvenio As String
    Dim idSituacao As String
    Dim dtVigencia As String
    Dim dtAnoCriacao As String
    Dim dtMesCriacao As String
    Dim cdIdentificadorUso As String
    Dim cdGrupoDestRecurso As String
    Dim cdEspecifDestRecurso As String
End Structure
''' <summary>
''' The numbering skips 4, so a loop from 1 to 19 meets one value that [Enum].IsDefined rejects, and
''' 0, the value of an unset variable, is not a member either.
''' </summary>
Public Enum typCadastroFornecedor
    nmFornecedor = 1
    cdLogradouro = 2
    nrLogradouroLocalExtra = 3
    nrTelefone = 5
    NmLogradouro = 6
    nmBairro = 7
    nmCidade = 8
    sgUF = 9
    cdCEP = 10
    nmCidadeLogradouro = 11
    sgUFLogradouro = 12
    nrSegmento = 13
    cdFornecedor = 14
    nmBairroLogradouro = 15
    cdCepLogradouro = 16
    NrLogradouro = 17
    panLocalExtra = 18
    panLogradouro = 19
End Enum
Public Structure typEvento
    Dim nrEventoCompleto As String
    Dim dsEvento As String
End Structure
Public Structure typCamposSistema
    Dim MesReferencia As String
    Dim AnoReferencia As String
    <MarshalAs(UnmanagedType.VariantBool)> Dim PeriodoBimestral As Boolean
    Dim MesAbertura As String
    Dim AnoAbertura As String
    Dim CodigoEntidade As String
    Dim ClienteAbertura As String
    Dim NumeroHD As String
    Dim ChaveEspecial As String
End Structure
''' <summary>
''' PedeAutenticacaoDocumento is text, not Boolean, so its meaning depends on the string each writer
''' stores.
''' </summary>
Public Structure typLinhaAutenticacao
    Dim LinhaAutenticacao As String
    Dim PedeAutenticacaoDocumento As String
    Dim nrEmpenho As String
End Structure
''' <summary>
''' All 45 fields are String, amounts such as vlMovimento and vlReservado included, so totals need
''' parsing and a blank field is Nothing rather than zero.
''' </summary>
Public Structure typMovimento
    Dim cdUnidadeGestora As String
    Dim dtMovimento As String
    Dim nrSequencia As String
    Dim cdContaContabil As String
    Dim cdDespesa As String
    Dim cdReceita As String
    Dim cdUnidadeFinanceira As String
    Dim cdDespesaSecundaria As String
    Dim dtAnoEmissao As String
    Dim nrEmpenho As String
    Dim nrSequenciaSubEmpenho As String
    Dim idEmpenho As String
    Dim cdFornecedor As String
    Dim cdContrapartida As String
    Dim cdTipoMovimento As String
    Dim vlMovimento As String
    Dim cdHistoricoPadrao As String
    Dim nrComplHistorico As String
    Dim idBcteFinanceiro As String
    Dim dtMesEmissaoEmpenho As String
    Dim idMovConciliado As String
    Dim dtDiaConciliacao As String
    Dim dtMesConciliacao As String
    Dim nrArtigoCaixa As String
    Dim vlReservado As String
    Dim nrFundamentoLegal As String
    Dim idFundamentoLegal As String
    Dim inCorrecao As String
    Dim cdBanco As String
    Dim cdAgencia As String
    Dim cdContaCorrente As String
    Dim cdEmenta As String
    Dim cdCentroCusto As String
    Dim nrNotaReservaSaldo As String
    Dim cdGrupoEvento As String
    Dim idClasseEvento As String
    Dim cdEvento As String
    Dim idDocumentoPagto As String
    Dim nrDocumentoPagto As String
    Dim dtDocumento As String
    Dim cdUsuario As String
    Dim cdAplicacao As String
    Dim cdFonteRecurso As String
    Dim tpIdentificacao As String
    Dim cdInscricao As String
End Structure
Public Structure typMovimentoIntegracaoGP
    Dim dtMovimento As String
    Dim idAtualizacao As String
    Dim cdUnidadeGestora As String
    Dim vlEmpenhado As String
    Dim vlDesconto As String
    Dim vlLiquido As String
    Dim idOperacao As String
    Dim vlPatronal As String
    Dim vlApropriacao As String
End Structure
''' <summary>
''' Only ID is numeric. Because nrQuantidade, vlUnitario and vlTotal are text, nothing here keeps
''' vlTotal consistent with the other two.
''' </summary>
Public Structure typItemEmpenho
    Dim nrItem As String
    Dim nrQuantidade As String
    Dim unItem As String
    Dim dsItem As String
    Dim dsItem8000 As String
    Dim vlUnitario As String
    Dim vlTotal As String
    Dim ID As Integer
End Structure
''' <summary>
''' These are two Short bounds; nothing in the record requires dtInicial to be less than or equal to
''' dtFinal.
''' </summary>
Public Structure typCiclosOrcamentarios
    Dim dtInicial As Short
    Dim dtFinal As Short
End Structure
''' <summary>
''' cdContaCorrente is Decimal while NrBanco and NrAgencia are Short, so bank and agency numbers are
''' limited to 32767; the dg* fields are String.
''' </summary>
Public Structure typBancoAgencia
    Dim NrBanco As Short
    Dim nmBanco As String
    Dim NrAgencia As Short
    Dim dgAgencia As String
    Dim nmAgencia As String
    Dim cdContaCorrente As Decimal
    Dim dgContaCorrente As String
    Dim cdTipoContaCorrente As Short
    Dim cdFornecedor As Integer
End Structure
Public Structure typEventoControle
    Dim cdControle As Short
    Dim cdFatoContabil As Short
    Dim cdGrupo As String
    Dim cdEvento As String
    Dim idClasse As String
End Structure
''' <summary>
''' This record holds eight Short category levels, the same count as the CdNivel slots in
''' typDadosRPPS, so level values map across one to one.
''' </summary>
Public Structure typDespesaReceitaInconsistente
    Dim cdCategoriaNivel1 As Short
    Dim cdCategoriaNivel2 As Short
    Dim cdCategoriaNivel3 As Short
    Dim cdCategoriaNivel4 As Short
    Dim cdCategoriaNivel5 As Short
    Dim cdCategoriaNivel6 As Short
    Dim cdCategoriaNivel7 As Short
    Dim cdCategoriaNivel8 As Short
End Structure
Public Structure typMsgErro
    Dim inFuncionalidade As enuFuncionalidade
    Dim dsMsgErro As String
    Dim idTipoErro As Short
End Structure
''' <summary>
''' This type repeats typMsgErro's three fields and adds nrSequenciaErro, so a typMsgErro becomes
''' one only by copying fields one at a time.
''' </summary>
Public Structure typMsgErroAtualiza
    Dim inFuncionalidade As enuFuncionalidade
    Dim dsMsgErro As String
    Dim idTipoErro As Short
    Dim nrSequenciaErro As Integer
End Structure
''' <summary>
''' dtMesCronograma is a Short, and nothing here limits it to a month range; both values are
''' Decimal.
''' </summary>
Public Structure typCronogramaComSaldo
    Dim dtMesCronograma As Short
    Dim vlSaldoCronograma As Decimal
    Dim vlCronograma As Decimal
End Structure
Public Structure typCronogramaLC
    Dim Mes As Short
    Dim vlrCronograma As Decimal
End Structure
