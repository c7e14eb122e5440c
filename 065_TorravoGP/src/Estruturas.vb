' Declares plain value-type records and two enumerations that the rest of the program fills,
' copies and passes around. None of these types has behavior: each one only fixes a set of named
' public fields and their numeric or text types. The interop import supplies the MarshalAs
' attribute. Every Boolean field here carries that attribute, so it is laid out as a VARIANT_BOOL
' whenever its record is marshaled to unmanaged or COM code. Many date-like and numeric values are
' held as String or Object, so the code that reads them must parse and check them. Several shapes
' are near twins, so changing a field in one does not change the others.
Imports System.Runtime.InteropServices

''' <comentario>
''' Estrutura para controle do gerador de relatórios
''' </comentario>
Public Structure glbGerador
	''' <summary>
	''' Dim inside a Structure declares a Public field. A fresh instance has zero in every numeric
	''' field and Nothing in every String field, so callers must handle Nothing before calling
	''' string methods. Assigning a record copies it, so changing a copy leaves the original
	''' untouched. This also applies to the loop variable of a For Each over an array. To change an
	''' element, write through the array index.
	''' </summary>
	Dim cdFormatacao As Short
	Dim cdTipoRegistro As Short
	Dim nrSequenciaTipoRegistro As Short
	Dim nrSequencia As Short
	Dim cdCampo As Short
	Dim dsMascaraCampo As String
	Dim nrTamanhoCampo As Short
	Dim nrLinha As Short
	''' <summary>
	''' This field is a Double, but typParametroCampoGerador stores nrColuna as an Integer. Copying
	''' between them converts with banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
	''' </summary>
	Dim nrColuna As Double
	Dim nrDecimaisCampo As Short
	Dim tpCampo As String
	Dim dsCampo As String
	Dim NmBanco As String
	Dim nmTabela As String
	Dim nmCampo As String
	Dim nrRepeticoes As Short
	Dim nrCampoAcumulador As Double
	Dim nrSeqCampoAcumulador As Short
	Dim vlConteudo As Short
	Dim inAlinhamento As String
	Dim nrIndice As Short
	Dim cdVerba As Short
	''' <summary>
	''' This is a String here, while glbPosicaoCampo declares a field of the same name as Short.
	''' Converting with CShort throws InvalidCastException when the text is not numeric.
	''' </summary>
	Dim nrChaveEstrangeira As String
	Dim dsCamposql As String
	Dim dsArgumento As String
	Dim dsFormula As String
	Dim dsFormulaComplemento As String
	Dim nrClassificacao As Short
	Dim tpClassificacao As Short
	Dim nrTabelaVariavel As Integer
	Dim nrCampoFormula As Integer
	Dim inRepeteRegistro As String
End Structure

''' <summary>
''' Most field names repeat those in typParametroCampo, but the sets are not the same and some types
''' differ. VB has no conversion between two structures, even when their layouts are alike, so
''' moving data across means copying field by field.
''' </summary>
Public Structure glbPosicaoCampo
	Dim nmTabela As String
	Dim nrCampoBoletim As Short
	Dim nrChaveEstrangeira As Short
	Dim dsCamposSql As String
	Dim dsArgumento As String
	Dim nrLinha As Integer
	Dim nrColuna As Integer
	Dim dsLabelRelatorio As String
	Dim dsIdentificacaoCampo As String
	Dim dsConteudoInformado As String
	Dim inImprimeDescricao As Short
	Dim inMascaraCampo As String
	Dim vlTamanhoCampo As Short
	Dim vlDecimaisCampo As Short
	Dim tpCampo As String
	Dim idConsistencia As String
	Dim idRepeticao As String
	Dim nrRepeticoes As Short
	Dim cdVerbaEspecifica As Short
	Dim cdTipoVerba As Short
	Dim dsCaracterInutil As String
	Dim idUltimoCcheque As String
	Dim inAlinhamento As String
	Dim inTotaliza As Short
	Dim dsNiveisFaixaSalarial As String
	Dim cdIndicador As Short
End Structure

Public Structure glbSnapshotVariavel
	Dim inTipoChave As Short
	Dim inHabilitado As Short
End Structure

''' <summary>
''' Friend restricts this type to its own assembly. Both fields also appear, with the same names and
''' types, in typOperadoraPlanoSaude.
''' </summary>
Friend Structure glfArrayVerbas
	Dim cdVerbaDifBaseFuncionario As Short
	Dim cdVerbaBaseFaixaPart As Short
End Structure

''' <summary>
''' estrutura comum para o valor que fica armazenado no array que sera utilizado para gerar a parte de Beneficario do historico de quitacao
''' </summary>
Public Structure glfTipoDespesaPlanoSaudeVerba
	''' <summary>
	''' Decimal keeps money amounts free of binary fraction rounding. If such an amount is
	''' multiplied by a Double percentage, VB widens the Decimal to Double, so the product loses
	''' that exactness unless it is converted back.
	''' </summary>
	Dim ValorDespesa As Decimal
	Dim cdVerbaDespesa As Short
	''' <summary>
	''' VariantBool marshals this Boolean as two bytes, with True as -1 and False as 0. Without the
	''' attribute, it would use the default four-byte Win32 BOOL. The attribute has no effect on
	''' managed copies.
	''' </summary>
	<MarshalAs(UnmanagedType.VariantBool)> Dim Processada As Boolean
End Structure

Public Structure guiaFGTS
	Dim cdFilial As Short
	''' <summary>
	''' The registration number is a Double here, an Integer in typColetaRescindidos and a String in
	''' typMatricula. Comparing across these records needs explicit conversion. A Double holds every
	''' whole number exactly only up to 9,007,199,254,740,992.
	''' </summary>
	Dim cdMatricula As Double
	Dim Sqcontrato As Short
	Dim tpCalculo As Short
	Dim inCompetencia13 As Short
	Dim vlFGTSFolha As Decimal
	Dim vlFGTSFolha8 As Decimal
	Dim vlFGTS13Slr As Decimal
	Dim vlFGTS13Slr8 As Decimal
	Dim vlFGTSFolhaIndeniz As Decimal
	Dim vlFGTSFolha8Indeniz As Decimal
	Dim vlFGTS13SlrIndeniz As Decimal
	Dim vlFGTS13Slr8Indeniz As Decimal
	''' <summary>
	''' Percentages are Double while the amounts above are Decimal, so a product such as base times
	''' pcFGTS comes out as a Double.
	''' </summary>
	Dim pcFGTS As Double
	Dim pcFGTS8 As Double
	Dim vlBaseFGTSFolha As Decimal
	Dim vlBaseFGTS13Slr As Decimal
	Dim vlBaseFGTSFolhaIndeniz As Decimal
	Dim vlBaseFGTS13SlrIndeniz As Decimal
End Structure

Public Structure guiaGPS
	'atributos da tabela ACMV045
	Dim cdLotacao As String
	Dim cdEntidade As Short
	Dim tpCategoriaTrabalhador As Short
	Dim tpInscricao As Short
	''' <summary>
	''' This is a Double while cdLotacao just above is text. Large whole numbers stay exact below
	''' 2^53, but formatting without a pattern can produce exponent notation for very large values.
	''' </summary>
	Dim nrInscricao As Double

	'atributos da tabela ACM046
	Dim vlBase As Decimal
	Dim vlEmpresa As Decimal
	Dim vlRAT As Decimal
	Dim vlEntidade As Decimal
	Dim vlSegurado As Decimal
	Dim vlDeducao As Decimal
End Structure

Public Structure guiaGRPM
	Dim cdFundoPrevidencia As Short
	Dim cdLotacao As String
	Dim cdMatricula As Double
	Dim Sqcontrato As Short
	Dim tpCalculo As Short
	Dim inCompetencia13 As Short
	Dim vlBaseFolhaFundo As Decimal
	Dim vlBase13SlrFundo As Decimal
	Dim vlBaseFeriasFundo As Decimal
	Dim vlEmpresaFolhaFundo As Decimal
	Dim vlEmpresaFeriasFundo As Decimal
	Dim vlEmpresa13SlrFundo As Decimal
	Dim pcFundo As Double
	''' <summary>
	''' The two suffixed groups repeat the same four Decimal amounts and a Double percentage. A
	''' further group would need new fields, because nothing here is indexed.
	''' </summary>
	Dim VlBaseEmpresaFolFerPSUP01 As Decimal
	Dim VlEmpresaFolFerPSUP01 As Decimal
	Dim VlBaseEmpresa13sPSUP01 As Decimal
	Dim VlEmpresa13sPSUP01 As Decimal
	Dim PcFundoPSUP01 As Double
	Dim VlBaseEmpresaFolFerPSUP02 As Decimal
	Dim VlEmpresaFolFerPSUP02 As Decimal
	Dim VlBaseEmpresa13sPSUP02 As Decimal
	Dim VlEmpresa13sPSUP02 As Decimal
	Dim PcFundoPSUP02 As Double
	Dim inQuebraLotacao As Short
	Dim dsMascaraLotacao As String
End Structure

Public Structure loctypVerbas
	Dim cdverba As Short
	Dim dsVerba As String
	Dim dsCategoria As String
	Dim inNaFicha As Short
End Structure

Public Enum opcaoCalculoFolhaComplementar
	''' <summary>
	''' Members start at 1, so an unassigned variable of this type holds 0. That matches no named
	''' member, and a Select Case over it reaches only Case Else.
	''' </summary>
	enumSalarioIndicadorEconomicoComEncargos = 1
	enumSalarioRetroativoComEncargos = 2
	enumSomenteMovimentoVariaveldeComplementarcomEncargos = 3
	enumSomenteMovimentoVariaveldeComplementarsemEncargos = 4
	enumEncargosRetroativo = 5
	enumEncargosINSSEmpresa = 6
End Enum

Public Enum opcaoCalculoRescisaoComplementar
	''' <summary>
	''' Values 1 to 4 line up with the enum above. Casting 5 or 6 from that enum into this one does
	''' not throw; it yields an unnamed value.
	''' </summary>
	enumRSalarioIndicadorEconomicoComEncargos = 1
	enumRSalarioRetroativoComEncargos = 2
	enumRSomenteMovimentoVariavelComplementarComEncargos = 3
	enumRSomenteMovimentoVariavelComplementarSemEncargos = 4
End Enum

Public Structure tyfPeriodoFaltaAfast
	Dim nrAnoPeriodo As Short
	''' <summary>
	''' Dates are held as text. Text order matches date order only for fixed-width year-first
	''' layouts, so ordering or range checks should parse first. The in* flags below mix String and
	''' Short types.
	''' </summary>
	Dim dtInicioPeriodo As String
	Dim CdMotivo As Short
	Dim cdFaixa As Short
	Dim dtInicio As String
	Dim dtRef As String
	Dim dtFim As String
	Dim dsSituacao As String
	Dim NrDias As Integer
	Dim nrHoras As Double
	Dim dsInstalacaoAusenciaFerias As String
	Dim dsInstalacaoAfastamentoFerias As String
	Dim inPerdeFerias As String
	Dim inSuspendeFerias As String
	Dim inInterrompeFerias As String
	Dim inNaoAlteraPeriodoFerias As String
	Dim dsFaixaTempoFalta As String
	Dim dsFaixaTempoAfast As String
	Dim dsFaixaTempoFaltaDia As String
	Dim dsFaixaTempoAfastamentoDia As String
	Dim dsFaixaTempoGrupoItem As String
	Dim dsFaixaTempoGrupoItemDia As String
	Dim inPerdePeriodoGrupo As Short
	Dim inSuspendePeriodoGrupo As Short
End Structure

Public Structure typCampoAcumulador
	''' <summary>
	''' This structure differs from typCampoAcumuladorGerador only in the name of its third field.
	''' The two cannot be assigned to each other and must be copied member by member.
	''' </summary>
	Dim nrCampoAcumulador As Short
	Dim dsCampoAcumulador As String
	Dim nrSequencia As Short
End Structure

Public Structure typCampoAcumuladorGerador
	Dim nrCampoAcumulador As Short
	Dim dsCampoAcumulador As String
	Dim nrSeqCampoAcumulador As Short
End Structure

Public Structure typColetaRescindidos
	Dim cdMatricula As Integer
	Dim Sqcontrato As Short
	Dim dtRescisao As String
	Dim tpCalculo As Short
End Structure

Public Structure typDataMedia
	Dim dtInicio As String
	Dim dtFim As String
	Dim nrDiasMes As Short
	Dim cdTipoMediaFerias As Short
	Dim dtInicioTrab As String
	Dim dtFimTrab As String
	''' <summary>
	''' This is a fractional Double, unlike the whole-number day count above it.
	''' </summary>
	Dim nrAvosProp As Double
	Dim dtPagamentoFerias As String
End Structure

Public Structure typDocumentoImpressao
	''' <summary>
	''' These identifiers are Doubles, so equality tests are exact only while they stay whole
	''' numbers below 2^53.
	''' </summary>
	Dim cdTipoDocumento As Double
	Dim nrDocumento As Double
	Dim nrSequencia As Double
	Dim tpCalculo As Short
	Dim SqCalculo As Short
End Structure

Public Structure typEmFichaFinanceira
	''' <summary>
	''' vlComplemento and inTotal are text while vlMensal is numeric, so totals need a parse step on
	''' the text fields.
	''' </summary>
	Dim vlComplemento As String
	Dim vlMensal As Double
	Dim inTotal As String
End Structure

Public Structure typEmissaoRescisao
	''' <summary>
	''' Every field is a String. Numeric reads must pick a parser. Val stops at the first
	''' non-numeric character, so "1,5" gives 1. CDbl("1,5") gives 1.5 under a comma-decimal culture
	''' and throws on empty text.
	''' </summary>
	Dim cdMatricula As String
	Dim Sqcontrato As String
	Dim nmFuncionario As String
	Dim PcPensaoAlimenticia As String
	Dim DsObservacao As String
End Structure

Public Structure typEscala
	''' <summary>
	''' Hours are strings here. Summing them needs parsing, and the same Val versus CDbl difference
	''' applies.
	''' </summary>
	Dim cdDia As String
	Dim cdSituacao As String
	Dim cdHorario As String
	Dim nrHorasDiurnas As String
	Dim nrHorasNoturnas As String
	Dim nrHorasDiurnasExcede As String
	Dim nrhorasNoturnasExcede As String
	Dim tpAfastamento As String
	Dim tpAusencia As String
	Dim cdAusencia As String
	Dim nrHorasDiurnasA As String
	Dim nrHorasNoturnasA As String
	Dim nrHorasDiurnasExcedeA As String
	Dim nrhorasNoturnasExcedeA As String
End Structure

Public Structure typExtratoMediaAtual
	Dim dtExtratoMediaAtual As String
	Dim vlExtratoMediaAtual As Double
End Structure

Public Structure typFeriasGrupoFaltasAfastamentosItem
	Dim Tipo As String
	Dim item As Short
	Dim Intervalo As Short
	Dim nrDias As Integer
End Structure

Public Structure typFichaFinanceira
	''' <summary>
	''' All values are text, including amounts and dates, so arithmetic on a row requires conversion
	''' of each field used.
	''' </summary>
	Dim cdCodigo As String
	Dim dsDescricao As String
	Dim TpCategoria As String
	Dim inRetificacao As String
	Dim vlComplemento As String
	Dim vlMensal As String
	Dim vlIntegral As String
	Dim QtMensal As String
	Dim qtIntegral As String
	Dim vlBaseCalculo As String
	Dim vlAuxiliar As String
	Dim DtPagamento As String
	Dim InGerado As String
	Dim qtHorasIntegral As String
	Dim qtHorasMensal As String
	Dim vlMedia As String
	Dim MemoriaCalculo As String
End Structure

Public Structure typFichaFinanceira2
	Dim DtCompetencia As String
	Dim tpCalculo As String
	Dim sqHabilitacao As String
	Dim cdVerba As String
	Dim DsVerba As String
	Dim TpCategoria As String
	Dim inRetificacao As String
	Dim vlComplemento As String
	Dim vlMensal As String
	Dim vlIntegral As String
	Dim vlBaseCalculo As String
	Dim DtPagamento As String
End Structure

Public Structure typHistoricoAfastamento
	Dim cdMatricula As Integer
	Dim Sqcontrato As Short
	Dim dtInicioAfastamento As String
	Dim dtFimAfastamento As String
	Dim cdMotivoAfastamento As Short
	Dim cdCID As String
	''' <summary>
	''' This is marshaled as VARIANT_BOOL, like the other Boolean fields here.
	''' </summary>
	<MarshalAs(UnmanagedType.VariantBool)> Dim inConsideraCIDMesmoAfast As Boolean
	''' <summary>
	''' Short day counts cap at 32767. Assigning a larger Integer, such as nrDias from a long
	''' interval, throws OverflowException.
	''' </summary>
	Dim nrDiasReincidenciaAfast As Short
	Dim nrDias As Integer
	Dim dtInicioIntervalo As String
	Dim dtFimIntervalo As String
	Dim nrDiasSaldo As Short
	Dim dtLimiteReincidencia As String
	Dim nrIntervaloReincidencia As Short
	Dim dtInicioIntervaloSaldo As String
	Dim nrDiasIntervalorOriginal As Short
End Structure

Public Structure typHistoricoAfastamentoIntervalo
	''' <summary>
	''' The leading matricula, contract and start-date fields use the same types as in
	''' typHistoricoAfastamento, so matching records across arrays can compare them directly.
	''' </summary>
	Dim cdMatricula As Integer
	Dim Sqcontrato As Short
	Dim dtInicioAfastamento As String
	Dim cdAfastamento As Short
	Dim sqIntervalo As Short
	Dim NrDiasDe As Short
	Dim NrDiasAte As Short
	Dim dtInicioIntervalo As String
	Dim dtFimIntervalo As String
End Structure

Public Structure typHistoricoAfastamentoIntervalo_Refaz
	Dim cdMatricula As Integer
	Dim Sqcontrato As Short
	Dim dtInicioAfastamento As String
	Dim dtFimAfastamento As String
	Dim cdAfastamento As Short
	Dim sqIntervalo As Short
	Dim NrDiasDe As Short 'Utiliza somente 201206
	Dim NrDiasAte As Short 'Utiliza somente 201206
	Dim dtInicioIntervalo As String
	Dim dtFimIntervalo As String
	''' <summary>
	''' A second pair of day-range fields sits beside NrDiasDe and NrDiasAte, with the same Short
	''' type. Code that fills one pair does not fill the other.
	''' </summary>
	Dim NrDiasDe_201502 As Short
	Dim NrDiasAte_201502 As Short
	Dim NrDiasAlocados As Short
	Dim inContaAte31 As Short
	Dim INSITUACAO As Short
End Structure

Friend Structure typHistoricoSalarial
	''' <summary>
	''' Friend limits this record to the assembly.
	''' </summary>
	Dim cdTipo As Short
	Dim dtInicio As String
	Dim dtFim As String
	Dim cdCargo As Short
	Dim cdFuncaoCargo As String
	Dim vlSalarioHora As Double
End Structure

Public Structure typInstalacaoEscala
	Dim cdEscala As Short
	Dim NrDiasCiclo As Short
	''' <summary>
	''' In* flags are Short, so the default is 0. Hour totals below are Double and can carry
	''' fractions.
	''' </summary>
	Dim InHorario As Short
	Dim InAjusteMes30Dias As Short
	Dim InAjusteFev30Dias As Short
	Dim InAjusteHorasJornada As Short
	Dim InJornadaMensal As Short
	Dim DsConteudoEscala As String
	Dim inContaDiasNaoTrabalhados As Short
	Dim NrDiaInicioFalta As Short
	Dim InMesAntFalta As Short
	Dim NrDiaInicioPonto As Short
	Dim InMesAntPonto As Short
	Dim dtRefDe As String
	Dim dtRefAte As String
	Dim dtPontoDe As String
	Dim dtPontoAte As String
	Dim dtFaltaDe As String
	Dim dtFaltaAte As String
	Dim dtFaltaAntDe As String
	Dim dtFaltaAntAte As String
	Dim UltimoDiaMes As Short
	Dim HrsMesDiaEscala As Double
	Dim HrsMesNotEscala As Double
	Dim HrsMesDiaExced As Double
	Dim HrsMesNotExced As Double
	Dim hrsUnicoDiaEscala As Double
	Dim HrsUnicoNotEscala As Double
	Dim HrsUnicoDiaExced As Double
	Dim HrsUnicoNotExced As Double
	Dim InRegraFaltasDias As Short
End Structure

Public Structure typMatricula
	Dim cdMatricula As String
	Dim Sqcontrato As String
	Dim nmFuncionario As String
End Structure

Public Structure typMediaValorAtual
	Dim dtMediaValorAtual As String
	Dim vlMediaValorAtual As Double
End Structure

Public Structure typMotivoAfastamento
	Dim cdAfastamento As Short
	Dim nrDiasReincidenciaAfast As Short
	Dim sqIntervalo As Short
	Dim NrDiasDe As Short
	Dim NrDiasAte As Short
End Structure

Public Structure typMovimentoCedenciadoContrato
	Dim cdPessoa As Integer
	Dim cdMatricula As Integer
	''' <summary>
	''' sqContrato is text here but Short in most other records. Lookups that join them need a
	''' conversion.
	''' </summary>
	Dim sqContrato As String
	<MarshalAs(UnmanagedType.VariantBool)> Dim EhInclusao As Boolean
	Dim NomePessoa As String
End Structure

Public Structure typMovimentoValeTransporte
	''' <summary>
	''' Every field is a String, so quantities, tariffs and the start and end numbers need parsing
	''' before arithmetic. Empty text makes CInt throw.
	''' </summary>
	Dim CdEmpresaTransp As String
	Dim DsEmpresa As String
	Dim CdLinhaTransp As String
	Dim DsLinha As String
	Dim CdPeriodoTransp As String
	Dim InSentido As String
	Dim dtInicioPeriodo As String
	Dim dtFimPeriodo As String
	Dim QtDiasCalculado As String
	Dim QtDiasInformado As String
	Dim QtMensal As String
	Dim QtMensalInformado As String
	Dim QtExtra As String
	Dim QtExtraInformado As String
	Dim VlGasto As String
	Dim DtRefDesconto As String
	Dim inSuspenso As String
	Dim dtFimSuspenso As String
	Dim QtVales As String
	Dim QtValesPorDia As String
	Dim VlTarifa As String
	Dim inTarifaMensal As String
	Dim QtDiasPeriodo As String
	Dim QtDiasDescontados As String
	Dim QtFeriasDesc As String
	Dim QtFeriadoDesc As String
	Dim QtAfastDesc As String
	Dim QtFaltaDesc As String
	Dim nrVersaoCalculo As String
	Dim nrCartao As String
	Dim QtTotal As String
	Dim QtDevolvida As String
	Dim QtCedido As String
	Dim cdverba As String
	Dim cdverbaDesconto As String
	Dim NrInicioValeTransporte As String
	Dim NrFinalValeTransporte As String
End Structure

Public Structure typNivel
	Dim cdNivel As Short
	Dim dsMascara As String
	Dim dsNivel As String
	''' <summary>
	''' typNivel2 is this shape without usarParametrizacaoUG. The two are separate types and are not
	''' interchangeable.
	''' </summary>
	Dim usarParametrizacaoUG As String
End Structure

Public Structure typNivel2
	Dim cdNivel As Short
	Dim dsMascara As String
	Dim dsNivel As String
End Structure

''' <summary>
''' estrutura comum para o valor que fica armazenado no array que sera utilizado para gerar a parte de Beneficario do historico de quitacao
''' </summary>
Friend Structure typOperadoraPlanoSaude
	''' <summary>
	''' Field types match those in glfArrayVerbas for the two shared names, so values can be copied
	''' between them field by field without conversion.
	''' </summary>
	Dim cdOperadora As Short
	Dim cdVerbaEmpresa As Short
	Dim cdVerbaBaseFuncionario As Short
	Dim cdVerbaDifBaseFuncionario As Short
	Dim cdVerbaBaseFaixaPart As Short
	Dim cdVerbaInscricaoFuncionario As Short
End Structure

Public Structure typParamentroDocumento
	Dim ChamaMovimento As Short
	Dim TipoMovimento As Integer
	Dim TipoDocumento As Integer
	Dim Ano As Short
	Dim Numero As String
	Dim cdAtoPessoal As Double
	Dim cdReferencia As String
	Dim InModulo As String
	<MarshalAs(UnmanagedType.VariantBool)> Dim inModal As Boolean
	Dim sqMovimento As Short
	''' <summary>
	''' Object fields may hold Nothing, DBNull, a boxed Date or text. Readers should test IsNothing
	''' and IsDBNull before converting. Storing a Date boxes a copy of it.
	''' </summary>
	Dim dtInicioValidade As Object
	Dim DtFinalValidade As Object
	Dim DtCampo1 As Object
	Dim DtCampo2 As Object
	Dim cdCampo1 As Short
	Dim cdCampo2 As Short
	Dim cdCampo3 As Short
	Dim dsCampo1 As String
	Dim dsCampo2 As String
	Dim frmChamador As String
	Dim BotaoChamador As String
	Dim cdTipoDocumentoLegal As Short
	Dim dtAnoDocumentoLegal As Short
	Dim nrDocumentoLegal As String
	Dim sqMovimentoAto As Short
End Structure

Public Structure typParametroCampo
	''' <summary>
	''' This record is close to typParametroCampoGerador, but nrColuna is Double here and Integer
	''' there, and nrCampoAcumulador is Short here and Double there. Copying across must convert in
	''' both directions.
	''' </summary>
	Dim nmTabela As String
	Dim nrCampoBoletim As Short
	Dim dsCabecalho As String
	Dim dsCampo As String
	Dim vlTamanhoCampo As Short
	Dim vlDecimaisCampo As Short
	Dim inImprimeDescricao As Short
	Dim idConsistencia As String
	Dim inMascaraCampo As String
	Dim tpCampo As String
	Dim inOperacao As String
	Dim idRepeticao As String
	Dim nrRepeticoes As Short
	Dim nrLinha As Integer
	Dim cdVerbaEspecifica As Short
	Dim cdTipoVerba As Short
	Dim dsCaracterInutil As String
	Dim idUltimoCcheque As String
	Dim nrColuna As Double
	Dim nrCampoAcumulador As Short
	Dim vlConteudo As Short
	Dim inAlinhamento As String
	Dim inTotaliza As Short
	Dim sqQuebra As Short
	Dim dsNiveisFaixaSalarial As String
	Dim cdIndicador As Short
End Structure

Public Structure typParametroCampoGerador
	''' <summary>
	''' This adds formatting, classification and formula fields to the typParametroCampo set. A
	''' Double accumulator number assigned into a Short field elsewhere rounds and can overflow.
	''' </summary>
	Dim cdFormatacao As Short
	Dim cdTipoFormatacao As Short
	Dim cdTipoRegistro As Short
	Dim nrSequenciaTipoRegistro As Short
	Dim nrSequencia As Short
	Dim nmTabela As String
	Dim nrCampoBoletim As Short
	Dim dsCabecalho As String
	Dim dsCampo As String
	Dim vlTamanhoCampo As Short
	Dim vlDecimaisCampo As Short
	Dim inImprimeDescricao As Short
	Dim idConsistencia As String
	Dim inMascaraCampo As String
	Dim tpCampo As String
	Dim inOperacao As String
	Dim idRepeticao As String
	Dim nrRepeticoes As Short
	Dim nrLinha As Integer
	Dim cdVerbaEspecifica As Short
	Dim cdTipoVerba As Short
	Dim dsCaracterInutil As String
	Dim idUltimoCcheque As String
	Dim nrColuna As Integer
	Dim nrCampoAcumulador As Double
	Dim nrSeqCampoAcumulador As Short
	Dim vlConteudo As Short
	Dim inAlinhamento As String
	Dim inTotaliza As Short
	Dim dsFormula As String
	Dim nrClassificacao As Short
	Dim tpClassificacao As Short
	Dim nrCampoDetalhe As Short
	Dim nrTabelaVariavel As Integer
	Dim nrCampoFormula As Integer
	Dim inRepeteRegistro As String
End Structure

Friend Structure typPeriodoPerdido
	Dim NrDiasSaldoAbonoPeriodo As Short
	Dim NrDiasAbonoAfastamento As Short
	Dim NrDiasAbonoAusencia As Short
	Dim NrPeriodo As Short
End Structure

Public Structure typSelecaoAutonomo
	Dim inTipoEntidade As Short
	Dim inOpcaoConsiderar As Short
End Structure

Public Structure typSelecaoImpressao
	Dim RelSuspenso As Short
	Dim inOrdemCartao As Short
	Dim CriticaCartao As Short
	''' <summary>
	''' These bounds are Object so that they can be left unset as Nothing. Callers must convert them
	''' before comparing dates.
	''' </summary>
	Dim dtDe As Object
	Dim dtAte As Object
	<MarshalAs(UnmanagedType.VariantBool)> Dim inOk As Boolean
End Structure

Public Structure typTabelaCampo
	''' <summary>
	''' The weight is text like the other fields, so ranking by it needs numeric parsing; text order
	''' puts "10" before "9".
	''' </summary>
	Dim cdTabelaCampo As String
	Dim dsTabelaCampo As String
	Dim vlTabelaCampo As String
	Dim vlTabelaPeso As String
End Structure

Public Structure typTabelaFaltaAfastSEP
	Dim Codigo As Short
	Dim NrDiasDe As Short
	Dim NrDiasAte As Short
	Dim NrDiasTabela As Short
End Structure

Public Structure typTabelaInstalacaoFPAS
	Dim cdInstalacaoFPAS As Short
	''' <summary>
	''' Rates are Double. Multiplying a Decimal base by them yields a Double result.
	''' </summary>
	Dim pcInssEmpresa As Double
	Dim pcSatEmpresa As Double
	Dim pcInssEmpCConvenio As Double
	Dim pcInssEmpSConvenio As Double
End Structure
