' Declares plain data records with no behavior: one enumeration and a set of structures whose
' public fields are written and read elsewhere. Nearly every field is a String, so dates,
' percentages and amounts are held as text and must be parsed before arithmetic or comparison.
' Only typProgramaGoverno (an enum and two Dates) and typRetencoesLiquidacao (Integer and Decimal)
' hold typed values. Because these are Structures, assigning one to another variable or passing it
' ByVal copies every field, so edits to the copy do not reach the original. No constructors are
' declared, so a new instance has Nothing in its String fields and zero or the default Date in
' typed ones.
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Members start at 1, so a variable of this type that was never assigned holds 0, which matches no
''' named member and can be told apart from every real choice.
''' </summary>
Public Enum typSituacaoOrdemCronologica
	APagar = 1
	Pago = 2
	''' <summary>
	''' Numerically 3 equals APagar Or Pago, but the enum carries no Flags attribute, so TodasOpcoes
	''' stands as its own value rather than a combination.
	''' </summary>
	TodasOpcoes = 3
End Enum
''' <summary>
''' Both Date fields default to 1/1/0001 until assigned, so an unset start or end cannot be told
''' apart from that date by its value alone.
''' </summary>
Public Structure typProgramaGoverno
	Public tpPrograma As enuTipoPrograma
	Public tpInicioPrevisto As Date
	Public tpTerminoPrevisto As Date
End Structure
''' <summary>
''' Every field here is text, so sorting by nrSequencia compares strings, which puts "10" before
''' "2".
''' </summary>
Public Structure typParcelas
	Public nrSequencia As String
	Public dtVencto As String
	Public dtPagto As String
	Public vlParcela As String
End Structure
''' <summary>
''' The sixteen value fields are separate members numbered 1 to 16, not an array, so code that picks
''' a column by number has to map that number to a field name itself.
''' </summary>
Public Structure typResumoAplicacaoFinal
	Public nmOrgaoAplicacao As String
	Public nmAplicacao As String
	Public vlCampoAplicacao1 As String
	Public vlCampoAplicacao2 As String
	Public vlCampoAplicacao3 As String
	Public vlCampoAplicacao4 As String
	Public vlCampoAplicacao5 As String
	Public vlCampoAplicacao6 As String
	Public vlCampoAplicacao7 As String
	Public vlCampoAplicacao8 As String
	Public vlCampoAplicacao9 As String
	Public vlCampoAplicacao10 As String
	Public vlCampoAplicacao11 As String
	Public vlCampoAplicacao12 As String
	Public vlCampoAplicacao13 As String
	Public vlCampoAplicacao14 As String
	Public vlCampoAplicacao15 As String
	Public vlCampoAplicacao16 As String
End Structure

''' <summary>
''' The eight category levels sit in eight fixed fields, so a deeper hierarchy cannot be stored
''' without adding members. The pc fields are strings, so "5,5" and "5.5" only become numbers
''' through parsing.
''' </summary>
Public Structure typReceita
	Public cdUnidadeGestora As String
	Public cdReceita As String
	Public cdCategoriaNivel1 As String
	Public cdCategoriaNivel2 As String
	Public cdCategoriaNivel3 As String
	Public cdCategoriaNivel4 As String
	Public cdCategoriaNivel5 As String
	Public cdCategoriaNivel6  As String
	Public cdCategoriaNivel7  As String
	Public cdCategoriaNivel8  As String
	Public idDividaAtiva As String
	Public pcSegExercicio As String
	Public pcTerExercicio As String
	Public pcQuaExercicio As String
	Public pcQuiExercicio As String
	Public idRendaLocal As String
	Public idOrigemTributaria As String
	Public cdElencoPadraoTC As String
	Public idContaRedutora As String
	Public cdFonteRecurso As String
	Public cdAplicacao As String
	Public idVinculoContrato As String
	Public idNaturezaReceita As String
End Structure
''' <summary>
''' Seventeen numbered value fields, one more than typResumoAplicacaoFinal, so the two structures do
''' not line up field for field.
''' </summary>
Public Structure typResumoFinal
	Public nmOrgao As String
	Public vlCampo1 As String
	Public vlCampo2 As String
	Public vlCampo3 As String
	Public vlCampo4 As String
	Public vlCampo5 As String
	Public vlCampo6 As String
	Public vlCampo7 As String
	Public vlCampo8 As String
	Public vlCampo9 As String
	Public vlCampo10 As String
	Public vlCampo11 As String
	Public vlCampo12 As String
	Public vlCampo13 As String
	Public vlCampo14 As String
	Public vlCampo15 As String
	Public vlCampo16 As String
	Public vlCampo17 As String
End Structure

''' <summary>
''' The mask fields are stored as plain strings, and nothing in this type checks their format.
''' </summary>
Public Structure typParametrosPPA

	Public dtVigencia As String
	Public IdUsaDepartamento As String
	Public dsDepartamento As String
	Public dsDeptoReduzido As String
	Public nrMascaraUnidade As String
	Public nrMascaraDepartamento As String
	Public idUsaDestinacaoRecurso As String
	Public Id As String
	Public dsMascaraFR As String
	Public dsMascaraDFFixo As String
	Public dsMascaraDFVariavel As String

End Structure

Public Structure typPPAPlanoContaVigencia
	Public idPlanoContaVigencia As String
	Public DtReferencia As String
	Public dsPlanoContaVigencia As String
	Public cdUnidadeGestora As String
	Public dsMascaraNivel As String
	Public botaoBuscaVigencia As String
End Structure


''' <summary>
''' This is the largest record, with 108 String fields. Every assignment or ByVal pass copies all
''' 108 references, and a change to the copy leaves the original unchanged.
''' </summary>
Public Structure typPPAPlanoContaOcorrencia
	Public idPlanoContaOcorrencia As String
	Public cdContaContabil As String
	Public cdUnidadeGestora As String
	Public idPlanoConta As String
	Public idSituacao As String
	Public dsConta As String
	Public dsFuncao As String
	Public cdGrupoContabil As String
	Public idSistemaConta As String
	Public idSubSistemaConta As String
	Public lblSubSistemaConta As String
	Public idNaturezaConta As String
	Public idNaturezaSaldo As String
	Public idInversaoSaldo As String
	Public idInversaoSaldoCorrente As String
	Public flagiIdInversaoSaldoCorrente As String
	Public idEventoPadrao As String
	Public idContaRetificadora As String
	Public idContaTransito As String
	Public idContaDeposito As String
	Public cdGrupoUG As String
	Public cdUGVinculada As String
	Public cdFonteRecurso As String
	Public cdAplicacao As String
	Public idTipoContaTC As String
	Public cdElencoPadraoTC As String
	Public idOrigemConta As String
	Public lblOrigemConta As String
	Public dtAlteracao As String
	Public dtVigencia As String
	Public cdOrgao As String
	Public cdNivelContabil As String
	Public idUtilizaFuncionamento As String
	Public cmdBuscaVigencia As String
	Public idIndicadorSuperavit As String
	Public lblIndicadorSuperavit As String
	Public cdContaPassivoFinanceiro As String
	Public cdContaReduzida As String
	Public ContaReduzidaOrigem As String
	Public tipoContaBancariaTCE As String
	Public idTipoConta As String
	Public guiaPadrao As String
	Public guiaDados As String
	Public cdBanco As String
	Public cdAgencia As String
	Public dgAgencia As String
	Public cdAgenciaTC As String
	Public cdContaCorrenteTC As String
	Public idContaCorrente As String
	Public cdContaCorrente As String
	Public dgContaCorrente As String
	Public contaVinculada As String
	Public tipoVinculo As String
	Public lblTipoVinculo As String
	Public formularioCheque As String
	Public proximoCheque As String
	Public sequenciaCheque As String
	Public lblSequenciaCheque As String
	Public nroConvenio As String
	Public dtAberturaContaBancaria As String
	Public contaConvenio As String
	Public ehContaRecursoFederal As String
	Public fraAudesp As String
	Public fraDadosBancariosES As String
	Public buttonBarConta As String
	Public trgFuncionamento As String
	Public trgFuncionamentoExc As String
	Public fraTiposConta As String
	Public fraContaContabil As String
	Public trvPrincipal As String
	Public lblSituacao As String
	Public fraDefinicao As String
	Public fraFonteRecurso As String
	Public fraOutrosDados As String
	Public fraFuncionamento As String
	Public fraContaCorrente As String
	Public fraDadosTce As String
	Public fraGrupoAssunto As String
	Public trgGrupoAssunto As String
	Public cdOrigemDestino As String
	Public lblDsContaCorrenteTCE As String
	Public lblContaCorrenteTCE As String
	Public lblDsContaCorrenteMSC As String
	Public lblContaCorrenteMSC As String
	Public idSubtipoLancamento As String
	Public cdEncerramento As String
	Public lblContaVinculada As String
	Public idContaVinculada As String
	Public tipoContaCorrente As String
	Public lblTipoContaCorrente As String
	Public lblIdFundo As String
	Public idFundo As String
	Public idVariacaoSaldo As String
	Public lblVariacaoSaldo As String
	Public idTipoMovimentacao As String
	Public lblTipoMovimentacao As String
	Public idFrequenciaMovimentacao As String
	Public lblFrequenciaMovimentacao As String
	Public lblTipoContaTCE As String
	Public lblTipoConta As String
	Public dsLegislacao As String
	Public cboContaRedutora As String
	Public tipoAplicacaoFinanceiraTCE As String
	Public FundoInvestimentoTCE As String
	Public lvwFonteRecurso As String
	Public ComplementoBancario As String
	Public ProdutoFinanceiro As String
	Public ProdutoFinanceiroToolTip As String


End Structure
''' <summary>
''' vlRetencao is Decimal, which stores base-10 fractions exactly, so adding 0.10 and 0.20 gives
''' exactly 0.30, with none of Double's binary rounding.
''' </summary>
Public Structure typRetencoesLiquidacao

	Public cdContaContabil As Integer
	Public vlRetencao As Decimal

End Structure
''' <summary>
''' Dates and amounts, including vlEstorno, are held as text, so totals across these records require
''' converting each value first.
''' </summary>
Public Structure typVencimento
	Public nrSeqLiquidacao As String
	Public dtLiquidacao As String
	Public vlLiquidacao As String
	Public dtVencto As String
	Public vlParcela As String
	Public vlEstorno As String
End Structure
