' Reads and writes rows of the Empenho table and runs existence and lookup checks against related
' movement tables. Each method builds its SQL command as a string and passes it, with the caller's
' DAODatabase, to one of the supEnumeraSQL, supValorSQL, supExisteSQL or supExecutaSQL helpers.
' The class holds no fields, so every method depends only on its arguments and the database passed
' in, and calls may come in any order. A commitment is identified throughout by the triple
' cdUnidadeGestora, dtAnoEmissao and nrEmpenho: lookups filter on it, Atualizar and AtualizarCOVID
' use it as their WHERE clause, and the existence checks match on it. The two methods that take a
' list of units share MontarListaUnidadeGestora, which rebuilds the IN list from parsed numbers
' before it reaches the query.
Imports System.Collections.Generic
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>Fornece a implementação de métodos de acesso a dados do tipo Empenho.</summary>
Public Class EmpenhoDAO
  Implements IEmpenhoDAO

	''' <summary>
	''' Dispose only tells the runtime not to run a finalizer for this instance. The class has no
	''' fields to release, so disposing changes nothing for later calls and the object stays usable.
	''' </summary>
	Public Sub Dispose() Implements IEmpenhoDAO.Dispose
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Normalizes a comma-separated list of unit codes into an SQL IN list such as "(1,2,3)", with
	''' or without an enclosing pair of parentheses. Every element must parse as a Short, so only
	''' integer text reaches the query text built by ObterTodos and ObterTodosCOVID. Example: " ( 1,
	''' 02 ,3 ) " is trimmed, stripped to " 1, 02 ,3 ", split into " 1", " 02 " and "3 ", parsed to
	''' 1, 2 and 3, and returned as "(1,2,3)".
	''' </summary>
	Private Shared Function MontarListaUnidadeGestora(parListaUnidadeGestora As String) As String
		' Nothing is treated as an empty string, but an empty list is not accepted. Split on ""
		' yields one empty element and Short.Parse throws FormatException, so callers get an
		' exception rather than an empty result or an "IN ()" clause.
		Dim Texto As String = If(parListaUnidadeGestora, String.Empty).Trim
		' Only one outer pair is stripped, and only when both ends are present. "(1,2" keeps its
		' parenthesis, so parsing "(1" fails. "((1))" leaves "(1)", which NumberStyles.Integer
		' also rejects.
		If Texto.StartsWith("(") AndAlso Texto.EndsWith(")") Then
			Texto = Texto.Substring(1, Texto.Length - 2)
		End If
		Dim Codigos As New List(Of String)
		' Each piece is parsed on its own, so duplicates survive ("1,1" gives "(1,1)"). An empty
		' piece from a doubled or trailing comma, as in "1,,2" or "1,", throws FormatException.
		For Each Item As String In Texto.Split(","c)
			' Parsing and re-formatting with the invariant culture drops leading zeros and
			' surrounding whitespace and keeps a leading sign ("-5" stays "-5"). The output does
			' not depend on the thread's culture. Values outside -32768..32767 throw
			' OverflowException and non-numeric text throws FormatException.
			Codigos.Add(Short.Parse(Item.Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture))
		Next
		' String.Join keeps the input order. The parentheses are always added here, whether or not
		' the caller supplied them.
		Return "(" & String.Join(",", Codigos) & ")"
	End Function

	''' <summary>
	''' Looks up one commitment by its full key (unit, emission year, number) in the movement
	''' database passed in.
	''' </summary>
	Public Function Obter(parcdUnidadeGestora As Short, _
												pardtAnoEmissao As Short, _
												parnrEmpenho As String, _
												parDataBaseMovto As DAODatabase) As Empenho Implements IEmpenhoDAO.Obter

		Dim Resultado As Empenho

		' FirstOrDefault takes the first row the enumeration yields and returns Nothing when no
		' row matches, so callers must check for Nothing before using the result. If several rows
		' shared the key, only the first would be returned and no error would be raised.
		Resultado = supEnumeraSQL(Of Empenho)(" SELECT * FROM Empenho" & _
		 																			" WHERE cdUnidadeGestora = " & parcdUnidadeGestora & _
																					"   AND dtAnoEmissao = " & pardtAnoEmissao & _
																					"   AND nrEmpenho = " & parnrEmpenho.fugAjustaConsultaSQLComString,
																					512, _
																					parDataBaseMovto) _
																						.FirstOrDefault

		Return Resultado

	End Function


   ''' <summary>
   ''' Returns all commitments of one emission year across several units. The unit list arrives as
   ''' text and is rebuilt by MontarListaUnidadeGestora, so a malformed list throws before any query
   ''' is sent.
   ''' </summary>
   Public Function ObterTodos(parListaUnidadeGestora As String, _
															pardtAnoEmissao As Integer, _
															parDataBaseMovto As DAODatabase) As ICollection(Of Empenho) Implements IEmpenhoDAO.ObterTodos

	  Dim Resultado As ICollection(Of Empenho)

	  ' The year is an Integer here, unlike the Short used by the other lookups, and is
	  ' concatenated as digits. ToList materializes every row before returning, so a query with no
	  ' matches gives an empty list, not Nothing.
	  Resultado = supEnumeraSQL(Of Empenho)(" SELECT * FROM Empenho" & _
                                           " WHERE cdUnidadeGestora IN " & MontarListaUnidadeGestora(parListaUnidadeGestora) & _
                                           "   AND dtAnoEmissao = " & pardtAnoEmissao, _
	                                        512, _
	                                        parDataBaseMovto) _
																				.ToList

		Return Resultado

	End Function

   ''' <summary>
   ''' Overload for a single unit and year that also requires cdDespesa to equal the given code.
   ''' </summary>
   Public Function ObterTodos(parcdUnidadeGestora As Short, _
                              pardtAnoEmissao As Short, _
                              parcdDespesa As Integer, _
                              parDataBaseMovto As DAODatabase) As ICollection(Of Empenho) Implements IEmpenhoDAO.ObterTodos

     Dim Resultado As ICollection(Of Empenho)

     ' As in the other list queries, the three filters are joined with AND and the rows are
     ' materialized with ToList, so a filter that matches nothing yields an empty list.
     Resultado = supEnumeraSQL(Of Empenho)(" SELECT * FROM Empenho" & _
                                           " WHERE cdUnidadeGestora = " & parcdUnidadeGestora & _
                                           "   AND dtAnoEmissao = " & pardtAnoEmissao & _
                                           "   AND cdDespesa = " & parcdDespesa, _
                                           512, _
                                           parDataBaseMovto) _
                                         .ToList

     Return Resultado

   End Function


   ''' <summary>
   ''' Returns dtMesConciliacao as a Short, taken from the Movimento table for this commitment's
   ''' movements whose cdTipoMovimento is one of the three listed codes.
   ''' </summary>
   Public Function ObterAnulacaoInsuficienciaFinanceira(parcdUnidadeGestora As Short, _
                                                        pardtAnoEmissao As Short, _
                                                        parnrEmpenho As String, _
                                                        parDataBaseMovto As DAODatabase) As Short Implements IEmpenhoDAO.ObterAnulacaoInsuficienciaFinanceira

     Dim Resultado As Short

     ' The query has no ORDER BY or TOP, so when several matching movements exist, the SQL itself
     ' does not decide which row's month is read. The 0S literal passed after the column name is a
     ' Short, the same type the method returns.
     Resultado = supValorSQL(" SELECT dtMesConciliacao FROM Movimento" & _
                               " WHERE cdUnidadeGestora = " & parcdUnidadeGestora & _
                               "   AND dtAnoEmissao = " & pardtAnoEmissao & _
                               "   AND nrEmpenho = " & parnrEmpenho.fugAjustaConsultaSQLComString & _
                               "   AND cdTipoMovimento IN (430,41,432) ", _
                             512, _
                             parDataBaseMovto, "dtMesConciliacao", 0S)

     Return Resultado

   End Function

   ''' <summary>
   ''' Checks whether the commitment has a movement of one of the two liquidation types
   ''' (LiquidacaoInsuficienciaFinanceira, LiquidacaoEmExecucao) that also appears in
   ''' DATAVIEW_MOVIMENTO_CONTRATO. The check can be narrowed to one movement sequence.
   ''' </summary>
   Public Function ExisteMovimentoContrato(parcdUnidadeGestora As Short, _
                                           pardtAnoEmissao As Short, _
                                           parnrEmpenho As String, _
                                           parNumeroSequenciaLiquidacao As Integer, _
                                           parDataBaseMovto As DAODatabase) As Boolean Implements IEmpenhoDAO.ExisteMovimentoContrato
     Dim Comando As String
     ' SELECT TOP 1 1 returns at most one constant row, so the database can stop at the first
     ' match. Only whether a row exists matters, not its content.
     Comando = " SELECT TOP 1 1"
     Comando &= "  FROM Movimento"
     ' The INNER JOIN keeps only movements that have a row in the view, matched on the unit code
     ' and on nrSequencia against the view's nrSequenciaSistema. A movement with no view row is
     ' never counted, even if it meets every WHERE condition.
     Comando &= " INNER JOIN DATAVIEW_MOVIMENTO_CONTRATO"
     Comando &= "    ON Movimento.cdUnidadeGestora = DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora"
     Comando &= "   AND Movimento.nrSequencia = DATAVIEW_MOVIMENTO_CONTRATO.nrSequenciaSistema"
     Comando &= String.Format(" WHERE Movimento.cdUnidadeGestora = {0}", parcdUnidadeGestora)
     Comando &= String.Format("   AND Movimento.dtAnoEmissao = {0}", pardtAnoEmissao)
     Comando &= String.Format("   AND Movimento.nrEmpenho = {0}", parnrEmpenho.ToSqlComString)
     Comando &= "   AND Movimento.idEmpenho = 1"
     ' The two enum members are written into the IN list through GetHashCode; for an
     ' Integer-backed enum, that gives the member's numeric value. Adding another movement type
     ' means adding both a placeholder and an argument to this format call.
     Comando &= String.Format("   AND Movimento.cdTipoMovimento IN ({0},{1})", enumHistoricoPadrao.LiquidacaoInsuficienciaFinanceira.GetHashCode, enumHistoricoPadrao.LiquidacaoEmExecucao.GetHashCode)

     ' A value of zero or less leaves the sequence unfiltered, so any qualifying movement of the
     ' commitment counts. A positive value checks only that movement: 0 asks whether any such
     ' movement exists, while 57 asks only about movement 57.
     If parNumeroSequenciaLiquidacao > 0 Then
       Comando &= String.Format("   AND Movimento.nrSequencia = {0}", parNumeroSequenciaLiquidacao)
     End If

     ' The command ends at whichever clause was appended last, and it goes to supExisteSQL with
     ' the caller's database. The method returns that call's Boolean unchanged.
     Return supExisteSQL(Comando, 512, parDataBaseMovto)
   End Function

   ''' <summary>
   ''' Inserts one Empenho row built from the mapped properties of parEmpenho, including the three
   ''' key columns.
   ''' </summary>
   Public Function Adicionar(parEmpenho As Empenho, _
												 parDataBaseMovto As DAODatabase) As Boolean Implements IEmpenhoDAO.Adicionar

     ' The column list and the VALUES list are paired only by position: both name the same columns
     ' in the same order. Adding, removing or moving a column needs the same change in both lists
     ' and in Atualizar, or values land in the wrong columns. Each value keeps the helper applied
     ' to it (fugAjustaConsultaSQLComString, fugAjustaConsultaSQLComData or
     ' fugAjustaConsultaSQLComNumericoDecimal) or is concatenated as is; use the same treatment in
     ' Atualizar.
     Return supExecutaSQL("INSERT INTO Empenho" & _
                          "(" & _
                          "   idIncorporacaoPatrimonial" & _
                          " , cdConvenio" & _
                          " , cdRestosNaoProcessados" & _
                          " , cdRestosProcessados" & _
                          " , cdUnidadeGestora" & _
                          " , dtAnoEmissao" & _
                          " , nrEmpenho" & _
                          " , dtEmissaoEmpenho" & _
                          " , cdTipoEmpenho" & _
                          " , idRecurso" & _
                          " , cdTipoLicitacao" & _
                          " , nrLicitacao" & _
                          " , nrSolicitacao" & _
                          " , nrProcessoCompra" & _
                          " , cdFornecedor" & _
                          " , cdDespesa" & _
                          " , cdUnidadeFinanceira" & _
                          " , cdDespesaSecundaria" & _
                          " , cdObjetoDespesa" & _
                          " , cdCatEmpenho" & _
                          " , dtVencimento" & _
                          " , dtConvenio" & _
                          " , nrContrato" & _
                          " , cdTipoMeta" & _
                          " , nrMeta" & _
                          " , cdContaRecurso" & _
                          " , cdContaExercicioAPagar" & _
                          " , idEducacao" & _
                          " , nrEmpenhoComplementado" & _
                          " , dtHomologacao" & _
                          " , cdGrupoEvento" & _
                          " , idClasseEvento" & _
                          " , cdEvento" & _
                          " , cdOrgaoRestos" & _
                          " , cdUnidadeRestos" & _
                          " , cdFuncaoRestos" & _
                          " , cdProgramaRestos" & _
                          " , cdSubProgramaRestos" & _
                          " , cdProjetoAtividadeRestos" & _
                          " , cdCategoriaRestos" & _
                          " , idPortaria42Restos" & _
                          " , cdContraFonteRecurso" & _
                          " , dtAnoLicitacao" & _
                          " , cdFonteRecurso" & _
                          " , idRateioAdiantamento" & _
                          " , idIntervencaoObra" & _
                          " , cdCatEconomicaAtual" & _
                          " , nrCNDINSS" & _
                          " , nrFGTS" & _
                          " , cdLicitacaoTipo" & _
                          " , nrContratoSuperior" & _
                          " , cdDepartamentoRestos" & _
                          " , cdAplicacao" & _
                          " , cdRestosNaoProcLiquidados" & _
                          " , dtAnoContrato" & _
                          " , dtMesCompetenciaDespesa" & _
                          " , dtAnoCompetenciaDespesa" & _
                          " , idRestabelecimento" & _
                          " , cdBemObrigacao" & _
                          " , idOperacao" & _
                          " , idGastosEducacao" & _
                          " , idDispFinanceira" & _
                          " , nrMatricObraINSS" & _
                          " , cdServicoMANAD" & _
                          " , cdTCE" & _
                          " , cdTipoDespesaFUNDEB" & _
                          " , nrConvenioSuperior" & _
                          " , idGastosSaude" & _
                          " , nrSubvencaoSocial" & _
                          " , dtAnoSubvencaoSocial" & _
                          " , idPrecatorio" & _
                          " , inOrigemPrecatorio" & _
                          " , idTipoEvento" & _
                          " , cdRegraLancamentoEvento" & _
                          " , nrPrecatorio" & _
                          " , nrAcao" & _
                          " , dtAnoProcessoCompra" & _
                          " , idNaturezaDespesaRestos" & _
                          " , idObrigacaoReconhecida" & _
                          " , idConsorcioPublico" & _
                          " , cdDespesaFundeb" & _
                          " , idNaturezaDespesaRestosAnterior" & _
                          " , dtAnoProcessoAdministrativo" & _
                          " , nrProcessoAdministrativo" & _
                          " , idTipoSaudeSUS" & _
                          " , idAlienacaoAtivos" & _
                          " , cdClasseControle" & _
                          " , cdContaAdiantamento" & _
                          " , cdUnidadeGestoraOriginal" & _
                          " , codConObr" & _
                          " , ID_BASE_LEGAL_CONTRATACAO" & _
                          " , ID_IDENTIFICADOR_DESPESA_FUNCIONARIO" & _
                          " , ID_TIPO_INSTRUMENTO_CONTRATUAL" & _
                          " , CD_ORGAO_RESPONSAVEL" & _
                          " , CD_UNIDADE_RESPONSAVEL" & _
                          " , NR_CNPJ_RESPONSAVEL" & _
                          " , idRegimePrecatorio" & _
                          " , LICITACAO_COMPARTILHADA" & _
                          " , CNPJ_ORGAO_GERENCIADOR_LICITACAO" & _
                          " , MURAL_LICITACOES" & _
                          " , ID_ADM_REQUISICAO" & _
                          " , ID_ADM_PEDIDO_EMPENHO" & _
                          " , COVID19" & _
                          " , ID_CONVENIO" & _
                          " , CD_TIPO_DESPESA_RPPS" & _
                          " , ID_COMPLEMENTO_FONTE_RESTOS_DESPESA" & _
                          " , ID_COMPLEMENTO_FONTE_RESTOS" & _
                          ")" & _
                          " VALUES " & _
                          "(" & _
                          "   " & parEmpenho.idIncorporacaoPatrimonial.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdConvenio.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdRestosNaoProcessados & _
                          " , " & parEmpenho.cdRestosProcessados & _
                          " , " & parEmpenho.cdUnidadeGestora & _
                          " , " & parEmpenho.dtAnoEmissao & _
                          " , " & parEmpenho.nrEmpenho.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.dtEmissaoEmpenho.fugAjustaConsultaSQLComData & _
                          " , " & parEmpenho.cdTipoEmpenho & _
                          " , " & parEmpenho.idRecurso & _
                          " , " & parEmpenho.cdTipoLicitacao & _
                          " , " & parEmpenho.nrLicitacao.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.nrSolicitacao.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.nrProcessoCompra.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdFornecedor & _
                          " , " & parEmpenho.cdDespesa & _
                          " , " & parEmpenho.cdUnidadeFinanceira & _
                          " , " & parEmpenho.cdDespesaSecundaria & _
                          " , " & parEmpenho.cdObjetoDespesa & _
                          " , " & parEmpenho.cdCatEmpenho & _
                          " , " & parEmpenho.dtVencimento.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.dtConvenio.fugAjustaConsultaSQLComData & _
                          " , " & parEmpenho.nrContrato.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdTipoMeta & _
                          " , " & parEmpenho.nrMeta.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdContaRecurso & _
                          " , " & parEmpenho.cdContaExercicioAPagar & _
                          " , " & parEmpenho.idEducacao & _
                          " , " & parEmpenho.nrEmpenhoComplementado.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.dtHomologacao.fugAjustaConsultaSQLComData & _
                          " , " & parEmpenho.cdGrupoEvento & _
                          " , " & parEmpenho.idClasseEvento & _
                          " , " & parEmpenho.cdEvento & _
                          " , " & parEmpenho.cdOrgaoRestos & _
                          " , " & parEmpenho.cdUnidadeRestos & _
                          " , " & parEmpenho.cdFuncaoRestos & _
                          " , " & parEmpenho.cdProgramaRestos & _
                          " , " & parEmpenho.cdSubProgramaRestos & _
                          " , " & parEmpenho.cdProjetoAtividadeRestos & _
                          " , " & parEmpenho.cdCategoriaRestos.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , " & parEmpenho.idPortaria42Restos & _
                          " , " & parEmpenho.cdContraFonteRecurso & _
                          " , " & parEmpenho.dtAnoLicitacao & _
                          " , " & parEmpenho.cdFonteRecurso & _
                          " , " & parEmpenho.idRateioAdiantamento & _
                          " , " & parEmpenho.idIntervencaoObra & _
                          " , " & parEmpenho.cdCatEconomicaAtual.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , " & parEmpenho.nrCNDINSS.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.nrFGTS.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdLicitacaoTipo & _
                          " , " & parEmpenho.nrContratoSuperior.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdDepartamentoRestos & _
                          " , " & parEmpenho.cdAplicacao & _
                          " , " & parEmpenho.cdRestosNaoProcLiquidados & _
                          " , " & parEmpenho.dtAnoContrato & _
                          " , " & parEmpenho.dtMesCompetenciaDespesa & _
                          " , " & parEmpenho.dtAnoCompetenciaDespesa & _
                          " , " & parEmpenho.idRestabelecimento & _
                          " , " & parEmpenho.cdBemObrigacao & _
                          " , " & parEmpenho.idOperacao.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.idGastosEducacao & _
                          " , " & parEmpenho.idDispFinanceira & _
                          " , " & parEmpenho.nrMatricObraINSS.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.cdServicoMANAD & _
                          " , " & parEmpenho.cdTCE & _
                          " , " & parEmpenho.cdTipoDespesaFUNDEB & _
                          " , " & parEmpenho.nrConvenioSuperior.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.idGastosSaude & _
                          " , " & parEmpenho.nrSubvencaoSocial & _
                          " , " & parEmpenho.dtAnoSubvencaoSocial & _
                          " , " & parEmpenho.idPrecatorio & _
                          " , " & parEmpenho.inOrigemPrecatorio & _
                          " , " & parEmpenho.idTipoEvento & _
                          " , " & parEmpenho.cdRegraLancamentoEvento & _
                          " , " & parEmpenho.nrPrecatorio.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.nrAcao.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.dtAnoProcessoCompra & _
                          " , " & parEmpenho.idNaturezaDespesaRestos & _
                          " , " & parEmpenho.idObrigacaoReconhecida & _
                          " , " & parEmpenho.idConsorcioPublico & _
                          " , " & parEmpenho.cdDespesaFundeb & _
                          " , " & parEmpenho.idNaturezaDespesaRestosAnterior & _
                          " , " & parEmpenho.dtAnoProcessoAdministrativo & _
                          " , " & parEmpenho.nrProcessoAdministrativo.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.idTipoSaudeSUS & _
                          " , " & parEmpenho.idAlienacaoAtivos & _
                          " , " & parEmpenho.cdClasseControle & _
                          " , " & parEmpenho.cdContaAdiantamento & _
                          " , " & parEmpenho.cdUnidadeGestoraOriginal & _
                          " , " & parEmpenho.codConObr & _
                          " , " & parEmpenho.ID_BASE_LEGAL_CONTRATACAO & _
                          " , " & parEmpenho.ID_IDENTIFICADOR_DESPESA_FUNCIONARIO & _
                          " , " & parEmpenho.ID_TIPO_INSTRUMENTO_CONTRATUAL & _
                          " , " & parEmpenho.CD_ORGAO_RESPONSAVEL & _
                          " , " & parEmpenho.CD_UNIDADE_RESPONSAVEL & _
                          " , " & parEmpenho.NR_CNPJ_RESPONSAVEL.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , " & parEmpenho.idRegimePrecatorio & _
                          " , " & parEmpenho.LICITACAO_COMPARTILHADA & _
                          " , " & parEmpenho.CNPJ_ORGAO_GERENCIADOR_LICITACAO.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , " & parEmpenho.MURAL_LICITACOES.fugAjustaConsultaSQLComString & _
                          " , " & parEmpenho.ID_ADM_REQUISICAO & _
                          " , " & parEmpenho.ID_ADM_PEDIDO_EMPENHO & _
                          " , " & parEmpenho.COVID19.fugAjustaConsultaSQLComstring & _
                          " , " & parEmpenho.ID_CONVENIO & _
                          " , " & parEmpenho.CD_TIPO_DESPESA_RPPS & _
                          " , " & parEmpenho.ID_COMPLEMENTO_FONTE_RESTOS_DESPESA & _
                          " , " & parEmpenho.ID_COMPLEMENTO_FONTE_RESTOS & _
                          ")", 512, parDataBaseMovto)

   End Function

   ''' <summary>
   ''' Overwrites every non-key column of the stored commitment with the values of parEmpenho. The
   ''' key columns cdUnidadeGestora, dtAnoEmissao and nrEmpenho are not in the SET list and only
   ''' locate the row, so this method cannot move a commitment to a different key.
   ''' </summary>
   Public Function Atualizar(parEmpenho As Empenho, parDataBaseMovto As DAODatabase) As Boolean Implements IEmpenhoDAO.Atualizar

     ' The SET list follows the column order and helpers of Adicionar, minus the three key
     ' columns; keep the two in step when the table changes. Every listed column is written, so a
     ' property left at its default on parEmpenho replaces the stored value. Load the full record
     ' with Obter before changing and saving it. A key that matches no row makes the UPDATE change
     ' nothing.
     Return supExecutaSQL("UPDATE Empenho" & _
                          "  SET " & _
                          "   idIncorporacaoPatrimonial = " & parEmpenho.idIncorporacaoPatrimonial.fugAjustaConsultaSQLComString & _
                          " , cdConvenio = " & parEmpenho.cdConvenio.fugAjustaConsultaSQLComString & _
                          " , cdRestosNaoProcessados = " & parEmpenho.cdRestosNaoProcessados & _
                          " , cdRestosProcessados = " & parEmpenho.cdRestosProcessados & _
                          " , dtEmissaoEmpenho = " & parEmpenho.dtEmissaoEmpenho.fugAjustaConsultaSQLComData & _
                          " , cdTipoEmpenho = " & parEmpenho.cdTipoEmpenho & _
                          " , idRecurso = " & parEmpenho.idRecurso & _
                          " , cdTipoLicitacao = " & parEmpenho.cdTipoLicitacao & _
                          " , nrLicitacao = " & parEmpenho.nrLicitacao.fugAjustaConsultaSQLComString & _
                          " , nrSolicitacao = " & parEmpenho.nrSolicitacao.fugAjustaConsultaSQLComString & _
                          " , nrProcessoCompra = " & parEmpenho.nrProcessoCompra.fugAjustaConsultaSQLComString & _
                          " , cdFornecedor = " & parEmpenho.cdFornecedor & _
                          " , cdDespesa = " & parEmpenho.cdDespesa & _
                          " , cdUnidadeFinanceira = " & parEmpenho.cdUnidadeFinanceira & _
                          " , cdDespesaSecundaria = " & parEmpenho.cdDespesaSecundaria & _
                          " , cdObjetoDespesa = " & parEmpenho.cdObjetoDespesa & _
                          " , cdCatEmpenho = " & parEmpenho.cdCatEmpenho & _
                          " , dtVencimento = " & parEmpenho.dtVencimento.fugAjustaConsultaSQLComString & _
                          " , dtConvenio = " & parEmpenho.dtConvenio.fugAjustaConsultaSQLComData & _
                          " , nrContrato = " & parEmpenho.nrContrato.fugAjustaConsultaSQLComString & _
                          " , cdTipoMeta = " & parEmpenho.cdTipoMeta & _
                          " , nrMeta = " & parEmpenho.nrMeta.fugAjustaConsultaSQLComString & _
                          " , cdContaRecurso = " & parEmpenho.cdContaRecurso & _
                          " , cdContaExercicioAPagar = " & parEmpenho.cdContaExercicioAPagar & _
                          " , idEducacao = " & parEmpenho.idEducacao & _
                          " , nrEmpenhoComplementado = " & parEmpenho.nrEmpenhoComplementado.fugAjustaConsultaSQLComString & _
                          " , dtHomologacao = " & parEmpenho.dtHomologacao.fugAjustaConsultaSQLComData & _
                          " , cdGrupoEvento = " & parEmpenho.cdGrupoEvento & _
                          " , idClasseEvento = " & parEmpenho.idClasseEvento & _
                          " , cdEvento = " & parEmpenho.cdEvento & _
                          " , cdOrgaoRestos = " & parEmpenho.cdOrgaoRestos & _
                          " , cdUnidadeRestos = " & parEmpenho.cdUnidadeRestos & _
                          " , cdFuncaoRestos = " & parEmpenho.cdFuncaoRestos & _
                          " , cdProgramaRestos = " & parEmpenho.cdProgramaRestos & _
                          " , cdSubProgramaRestos = " & parEmpenho.cdSubProgramaRestos & _
                          " , cdProjetoAtividadeRestos = " & parEmpenho.cdProjetoAtividadeRestos & _
                          " , cdCategoriaRestos = " & parEmpenho.cdCategoriaRestos.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , idPortaria42Restos = " & parEmpenho.idPortaria42Restos & _
                          " , cdContraFonteRecurso = " & parEmpenho.cdContraFonteRecurso & _
                          " , dtAnoLicitacao = " & parEmpenho.dtAnoLicitacao & _
                          " , cdFonteRecurso = " & parEmpenho.cdFonteRecurso & _
                          " , idRateioAdiantamento = " & parEmpenho.idRateioAdiantamento & _
                          " , idIntervencaoObra = " & parEmpenho.idIntervencaoObra & _
                          " , cdCatEconomicaAtual = " & parEmpenho.cdCatEconomicaAtual.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , nrCNDINSS = " & parEmpenho.nrCNDINSS.fugAjustaConsultaSQLComString & _
                          " , nrFGTS = " & parEmpenho.nrFGTS.fugAjustaConsultaSQLComString & _
                          " , cdLicitacaoTipo = " & parEmpenho.cdLicitacaoTipo & _
                          " , nrContratoSuperior = " & parEmpenho.nrContratoSuperior.fugAjustaConsultaSQLComString & _
                          " , cdDepartamentoRestos = " & parEmpenho.cdDepartamentoRestos & _
                          " , cdAplicacao = " & parEmpenho.cdAplicacao & _
                          " , cdRestosNaoProcLiquidados = " & parEmpenho.cdRestosNaoProcLiquidados & _
                          " , dtAnoContrato = " & parEmpenho.dtAnoContrato & _
                          " , dtMesCompetenciaDespesa = " & parEmpenho.dtMesCompetenciaDespesa & _
                          " , dtAnoCompetenciaDespesa = " & parEmpenho.dtAnoCompetenciaDespesa & _
                          " , idRestabelecimento = " & parEmpenho.idRestabelecimento & _
                          " , cdBemObrigacao = " & parEmpenho.cdBemObrigacao & _
                          " , idOperacao = " & parEmpenho.idOperacao.fugAjustaConsultaSQLComString & _
                          " , idGastosEducacao = " & parEmpenho.idGastosEducacao & _
                          " , idDispFinanceira = " & parEmpenho.idDispFinanceira & _
                          " , nrMatricObraINSS = " & parEmpenho.nrMatricObraINSS.fugAjustaConsultaSQLComString & _
                          " , cdServicoMANAD = " & parEmpenho.cdServicoMANAD & _
                          " , cdTCE = " & parEmpenho.cdTCE & _
                          " , cdTipoDespesaFUNDEB = " & parEmpenho.cdTipoDespesaFUNDEB & _
                          " , nrConvenioSuperior = " & parEmpenho.nrConvenioSuperior.fugAjustaConsultaSQLComString & _
                          " , idGastosSaude = " & parEmpenho.idGastosSaude & _
                          " , nrSubvencaoSocial = " & parEmpenho.nrSubvencaoSocial & _
                          " , dtAnoSubvencaoSocial = " & parEmpenho.dtAnoSubvencaoSocial & _
                          " , idPrecatorio = " & parEmpenho.idPrecatorio & _
                          " , inOrigemPrecatorio = " & parEmpenho.inOrigemPrecatorio & _
                          " , idTipoEvento = " & parEmpenho.idTipoEvento & _
                          " , cdRegraLancamentoEvento = " & parEmpenho.cdRegraLancamentoEvento & _
                          " , nrPrecatorio = " & parEmpenho.nrPrecatorio.fugAjustaConsultaSQLComString & _
                          " , nrAcao = " & parEmpenho.nrAcao.fugAjustaConsultaSQLComString & _
                          " , dtAnoProcessoCompra = " & parEmpenho.dtAnoProcessoCompra & _
                          " , idNaturezaDespesaRestos = " & parEmpenho.idNaturezaDespesaRestos & _
                          " , idObrigacaoReconhecida = " & parEmpenho.idObrigacaoReconhecida & _
                          " , idConsorcioPublico = " & parEmpenho.idConsorcioPublico & _
                          " , cdDespesaFundeb = " & parEmpenho.cdDespesaFundeb & _
                          " , idNaturezaDespesaRestosAnterior = " & parEmpenho.idNaturezaDespesaRestosAnterior & _
                          " , dtAnoProcessoAdministrativo = " & parEmpenho.dtAnoProcessoAdministrativo & _
                          " , nrProcessoAdministrativo = " & parEmpenho.nrProcessoAdministrativo.fugAjustaConsultaSQLComString & _
                          " , idTipoSaudeSUS = " & parEmpenho.idTipoSaudeSUS & _
                          " , idAlienacaoAtivos = " & parEmpenho.idAlienacaoAtivos & _
                          " , cdClasseControle = " & parEmpenho.cdClasseControle & _
                          " , cdContaAdiantamento = " & parEmpenho.cdContaAdiantamento & _
                          " , cdUnidadeGestoraOriginal = " & parEmpenho.cdUnidadeGestoraOriginal & _
                          " , codConObr = " & parEmpenho.codConObr & _
                          " , ID_BASE_LEGAL_CONTRATACAO = " & parEmpenho.ID_BASE_LEGAL_CONTRATACAO & _
                          " , ID_IDENTIFICADOR_DESPESA_FUNCIONARIO = " & parEmpenho.ID_IDENTIFICADOR_DESPESA_FUNCIONARIO & _
                          " , ID_TIPO_INSTRUMENTO_CONTRATUAL = " & parEmpenho.ID_TIPO_INSTRUMENTO_CONTRATUAL & _
                          " , CD_ORGAO_RESPONSAVEL = " & parEmpenho.CD_ORGAO_RESPONSAVEL & _
                          " , CD_UNIDADE_RESPONSAVEL = " & parEmpenho.CD_UNIDADE_RESPONSAVEL & _
                          " , NR_CNPJ_RESPONSAVEL = " & parEmpenho.NR_CNPJ_RESPONSAVEL.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , idRegimePrecatorio = " & parEmpenho.idRegimePrecatorio & _
                          " , LICITACAO_COMPARTILHADA = " & parEmpenho.LICITACAO_COMPARTILHADA & _
                          " , CNPJ_ORGAO_GERENCIADOR_LICITACAO = " & parEmpenho.CNPJ_ORGAO_GERENCIADOR_LICITACAO.fugAjustaConsultaSQLComNumericoDecimal & _
                          " , MURAL_LICITACOES = " & parEmpenho.MURAL_LICITACOES.fugAjustaConsultaSQLComString & _
                          " , ID_ADM_REQUISICAO = " & parEmpenho.ID_ADM_REQUISICAO & _
                          " , ID_ADM_PEDIDO_EMPENHO = " & parEmpenho.ID_ADM_PEDIDO_EMPENHO & _
                          " , COVID19 = " & parEmpenho.COVID19.fugAjustaConsultaSQLComString & _
                          " , ID_CONVENIO = " & parEmpenho.ID_CONVENIO & _
                          " , CD_TIPO_DESPESA_RPPS = " & parEmpenho.CD_TIPO_DESPESA_RPPS & _
                          " , ID_COMPLEMENTO_FONTE_RESTOS_DESPESA = " & parEmpenho.ID_COMPLEMENTO_FONTE_RESTOS_DESPESA & _
                          " , ID_COMPLEMENTO_FONTE_RESTOS = " & parEmpenho.ID_COMPLEMENTO_FONTE_RESTOS & _
                          " WHERE cdUnidadeGestora = " & parEmpenho.cdUnidadeGestora & _
                          "   AND dtAnoEmissao = " & parEmpenho.dtAnoEmissao & _
                          "   AND nrEmpenho = " & parEmpenho.nrEmpenho.fugAjustaConsultaSQLComString, 512, parDataBaseMovto)

   End Function

   ''' <summary>
   ''' Changes only the COVID19 column of one commitment and leaves every other column as stored.
   ''' Unlike Atualizar, it needs only the key and the new value, not a full Empenho object.
   ''' </summary>
   Public Function AtualizarCOVID(parcdUnidadeGestora As Short, _
                                  pardtAnoEmissao As Short, _
                                  parnrEmpenho As String, _
                                  parValor As String, _
                                  parDataBaseMovto As DAODatabase) As Boolean Implements IEmpenhoDAO.AtualizarCOVID

     ' fugAjustaConsultaSQLComstring is the same member Adicionar calls as
     ' fugAjustaConsultaSQLComString, because Visual Basic identifiers ignore case. A key that
     ' matches no row leaves the table unchanged.
     Return supExecutaSQL(" UPDATE Empenho SET COVID19 = " & parValor.fugAjustaConsultaSQLComstring & _
                               " WHERE cdUnidadeGestora = " & parcdUnidadeGestora & _
                               "   AND dtAnoEmissao = " & pardtAnoEmissao & _
                               "   AND nrEmpenho = " & parnrEmpenho.fugAjustaConsultaSQLComString, 512, parDataBaseMovto)

   End Function

   ''' <summary>
   ''' Lists the commitments of one unit and emission year whose dtEmissaoEmpenho falls in the given
   ''' interval.
   ''' </summary>
   Public Function ObterPorDataEmissao(parcdUnidadeGestora As Short, _
                                       pardtAnoEmissao As Short, _
                                       pardtEmissaoInicio As DateTime, _
                                       pardtEmissaoFim As DateTime, _
                                       parDataBaseMovto As DAODatabase) As ICollection(Of Empenho) Implements IEmpenhoDAO.ObterPorDataEmissao


     Dim Comando As String

     Comando = " SELECT * FROM Empenho emp "
     Comando += " WHERE emp.cdUnidadeGestora = " & parcdUnidadeGestora
     Comando += "   AND emp.dtAnoEmissao = " & pardtAnoEmissao
     ' BETWEEN includes both ends, and the range is applied on top of the emission-year filter. A
     ' range that reaches into another year still returns only rows of pardtAnoEmissao, and an end
     ' earlier than the start matches nothing.
     Comando += "   AND emp.dtEmissaoEmpenho between " & pardtEmissaoInicio.fugAjustaConsultaSQLComData & " AND " & pardtEmissaoFim.fugAjustaConsultaSQLComData

     ' ToList runs the whole enumeration before returning, so the caller gets a filled List, empty
     ' when no row matches.
     Return supEnumeraSQL(Of Empenho)(Comando, 512, parDataBaseMovto).ToList

   End Function

   ''' <summary>
   ''' Reports whether the commitment has a row in MovimentoIntegracaoPedidoLC with idAtualizacao
   ''' and idTipoLancamento both equal to 1. Only the three key properties of parEmpenho are read.
   ''' </summary>
   Public Function EmpenhoIntegradoLC(parEmpenho As Empenho, parDataBaseMovto As DAODatabase) As Boolean Implements IEmpenhoDAO.EmpenhoIntegradoLC

     ' The join pairs Empenho.dtAnoEmissao with the integration table's dtAnoEmpenho, which has a
     ' different name, along with unit and number. Because it is an INNER JOIN, the commitment
     ' must also exist in Empenho for a row to come back.
     Return supExisteSQL(" SELECT TOP 1 1 " &
                       " from EMPENHO E   " &
                       " inner join MovimentoIntegracaoPedidoLC MLC " &
                       " 	on e.cdUnidadeGestora = mlc.cdUnidadeGestora " &
                       "     And e.dtAnoEmissao = mlc.dtAnoEmpenho " &
                       " 	And e.nrEmpenho = mlc.nrEmpenho " &
                       " where E.nrEmpenho = " & parEmpenho.nrEmpenho.fugAjustaConsultaSQLComString & " and E.dtAnoEmissao = " & parEmpenho.dtAnoEmissao &
                       " and E.cdUnidadeGestora = " & parEmpenho.cdUnidadeGestora & " and mlc.idAtualizacao = 1 and mlc.idTipoLancamento = 1 ", 512, parDataBaseMovto)

   End Function

   ''' <summary>
   ''' Reads idObrigacaoReconhecida from the stored row, not from parEmpenho, which supplies only
   ''' the key. A change made to parEmpenho.idObrigacaoReconhecida but not yet saved with Atualizar
   ''' does not affect the answer.
   ''' </summary>
   Public Function EmpenhoObrigacaoReconhecida(parEmpenho As Empenho, parDataBaseMovto As DAODatabase) As Boolean Implements IEmpenhoDAO.EmpenhoObrigacaoReconhecida
     Dim Comando As String

     Comando = "  SELECT TOP 1 1 "
     Comando += "   FROM EMPENHO"
     Comando += String.Format(" WHERE nrEmpenho = {0}", parEmpenho.nrEmpenho.ToSqlComString)
     Comando += String.Format("   AND dtAnoEmissao = {0}", parEmpenho.dtAnoEmissao)
     Comando += String.Format("   AND cdUnidadeGestora = {0}", parEmpenho.cdUnidadeGestora)
     ' Only a stored 1 counts. Any other stored value, or no stored row for the key, means the
     ' query returns no row.
     Comando += "    AND idObrigacaoReconhecida = 1"

     Return supExisteSQL(Comando, 512, parDataBaseMovto)
   End Function

   ''' <summary>
   ''' Returns the commitments of the same unit and year whose nrEmpenhoComplementado equals the
   ''' given number. The commitment with that number is not itself included unless its own
   ''' nrEmpenhoComplementado holds that number. The result is an empty List when none match.
   ''' </summary>
   Public Function ObterEmpenhosComplementares(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenhoPrincipal As String, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho) Implements IEmpenhoDAO.ObterEmpenhosComplementares
     Return supEnumeraSQL(Of Empenho)(" SELECT * FROM Empenho" &
                                           " WHERE cdUnidadeGestora = " & parcdUnidadeGestora &
                                           "   AND dtAnoEmissao = " & pardtAnoEmissao &
                                           "   AND nrEmpenhoComplementado = " & parnrEmpenhoPrincipal.fugAjustaConsultaSQLComString, 512, parDataBaseMovto).ToList
   End Function

   ''' <summary>
   ''' Uses the same unit-list and year selection as the first ObterTodos, plus an exact match on
   ''' COVID19. Unlike the other methods, the value is embedded here by doubling each single quote
   ''' with Replace and wrapping the result in quotes. For example, "S" becomes 'S' and "a'b"
   ''' becomes 'a''b'.
   ''' </summary>
   Public Function ObterTodosCOVID(parListaUnidadeGestora As String, pardtAnoEmissao As Integer, parValorCOVID As String, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho) Implements IEmpenhoDAO.ObterTodosCOVID
     Return supEnumeraSQL(Of Empenho)(" SELECT * FROM Empenho" &
                                           " WHERE cdUnidadeGestora IN " & MontarListaUnidadeGestora(parListaUnidadeGestora) &
                                           "   AND dtAnoEmissao = " & pardtAnoEmissao &
                                           "   AND COVID19 = '" & Replace(parValorCOVID, "'", "''") & "'", 512, parDataBaseMovto).ToList
   End Function

 End Class
