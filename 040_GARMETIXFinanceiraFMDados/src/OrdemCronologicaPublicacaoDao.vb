' Builds and runs SQL Server text for chronological payment orders of commitments. Each order
' becomes an inline table function named from its code, a multi-statement function merges their
' rows into one result table, and a view exposes that merge with fixed period arguments.
' ObterSQLMovimentacaoOrdemCronologica is the shared row source: it joins due-date movements with
' supplier, funding source, expense nature, payment-block and justification data, and both the
' generated functions and the direct payable-item queries wrap it. Setup needs a fixed order: drop
' the old order functions, create one per order plus the code-zero catch-all, then create the
' merged function and the view.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports VBLibrary.DAORecordset
Imports VBLibrary.modVBFuncoesEmpacotadas
Imports SULibrary.modSUSQL

''' <summary>
''' Has no fields, so every method depends only on its arguments, on ParametrosSistema values and on
''' the database objects that earlier calls created.
''' </summary>
Public Class OrdemCronologicaPublicacaoDao
    Implements IOrdemCronologicaPublicacaoDao

    ''' <summary>
    ''' The body is empty, so disposing releases nothing here; a derived class can override it to
    ''' free its own resources when disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the overridable cleanup with disposing True and then tells the runtime not to
        ' finalize, following the usual .NET dispose pattern.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    '''   Obter SQL (Structured Query Language) de Empenhos Publicação.
    ''' </summary>
    Private Function ObterSQLEmpenhosPublicacao(parDocumentos As DAORecordset, parCondicaoSQL As String) As String

        ' Holds the OR-joined list of commitment keys; it stays empty when no recordset is given,
        ' and then the final query gets no key filter.
        Dim lwEmpenhosPublicacao As AutoStringBuilder = ""

        ' ObterOrdemCronologica passes Nothing here to read every row of the criteria subquery,
        ' while ValidarPublicacao passes the duplicated keys it found.
        If (parDocumentos IsNot Nothing) Then

            ' Reads the recordset through to EOF, so afterwards its cursor rests past the last
            ' row.
            While (Not parDocumentos.EOF)

                ' Puts " OR " only between groups, never in front of the first. With two keys the
                ' result reads "(unit = 10 AND year = Y AND number = 'A') OR (unit = 10 AND year =
                ' Y AND number = 'B')".
                If (Not String.IsNullOrEmpty(lwEmpenhosPublicacao)) Then lwEmpenhosPublicacao &= " OR "

                ' Unit and year are placed in the text as raw numbers; only the commitment number
                ' in the next lines is text.
                lwEmpenhosPublicacao &= String.Format("  (     MENSAGEM.cdUnidadeGestora = {0}", parDocumentos.Item("cdUnidadeGestora").Value)
                lwEmpenhosPublicacao &= String.Format("    AND MENSAGEM.dtAnoEmissao = {0}", parDocumentos.Item("dtAnoEmissao").Value)
                ' The commitment number is a string column, so it goes through
                ' fugAjustaConsultaSQLComString before it is embedded; unit and year do not.
                lwEmpenhosPublicacao &= String.Format("    AND MENSAGEM.nrEmpenho = {0})", FormatacaoStrings.fugAjustaConsultaSQLComString(parDocumentos.Item("nrEmpenho").Value.ToString()))

                parDocumentos.MoveNext()

            End While

        End If

        ' Wraps the caller's SQL as a derived table named MENSAGEM, so that text must be a full
        ' SELECT that yields cdUnidadeGestora, dtAnoEmissao, nrEmpenho, CodigoOrdemCronologica and
        ' CodigoUnidadeGestoraOrdemCronologica, the shape that ObterSQLValidacao builds.
        Dim lwSQL As AutoStringBuilder

        lwSQL = "SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho, CodigoOrdemCronologica, CodigoUnidadeGestoraOrdemCronologica"
        lwSQL &= " FROM ("
        lwSQL &= parCondicaoSQL
        lwSQL &= "      ) MENSAGEM"
        ' "WHERE 1 = 1" lets the optional key filter below begin with AND whether or not it is
        ' added.
        lwSQL &= " WHERE 1 = 1"

        If (Not String.IsNullOrWhiteSpace(lwEmpenhosPublicacao)) Then

            lwSQL &= "   AND ("
            lwSQL &= lwEmpenhosPublicacao
            lwSQL &= "       )"

        End If

        ' Sorting by commitment key and then by order puts all the orders a commitment falls in
        ' next to each other in the list returned to the caller.
        lwSQL &= " ORDER BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho, CodigoOrdemCronologica, CodigoUnidadeGestoraOrdemCronologica"

        Return lwSQL

    End Function

    ''' <summary>
    '''   Obter Empenhos c/ multiplas ordens cronológicas para serem justificados.
    ''' </summary>
    Private Function ObterSQLValidacaoPublicacao(parCondicaoSQL As String) As String

        ' Groups the caller's rows by commitment key and keeps keys that appear more than once, so
        ' a commitment picked up by two orders is reported. For example, unit 10, year Y, number
        ' '000123' appearing under orders 3 and 5 counts 2 and is kept. TOP 5 limits the check to
        ' the first five such keys.
        Dim lwSQL As AutoStringBuilder = "SELECT TOP 5 cdUnidadeGestora, dtAnoEmissao, nrEmpenho"
        lwSQL &= " FROM ("
        lwSQL &= parCondicaoSQL
        lwSQL &= "      ) AGRUPADOS"
        lwSQL &= " GROUP BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho"
        lwSQL &= " HAVING COUNT(1) > 1"
        ' The year is sorted descending, so among duplicated keys those of the most recent issue
        ' year are picked first by TOP 5.
        lwSQL &= " ORDER BY cdUnidadeGestora, dtAnoEmissao DESC, nrEmpenho"

        Return lwSQL

    End Function

    ''' <summary>
    ''' Runs in two steps. It first finds at most five commitments that fall into more than one
    ''' order, then loads every order row for just those commitments. It returns Nothing, not an
    ''' empty list, when there are no duplicates.
    ''' </summary>
    Public Function ValidarPublicacao(parSQLCriteriosOrdemCronologica As String, parDatabaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao) Implements IOrdemCronologicaPublicacaoDao.ValidarPublicacao

        Dim lwDocumentos As DAORecordset = Nothing
        Dim lwEmpenhos As ICollection(Of OrdemCronologicaPublicacao)

        ' When the query cannot be opened, TratamentoExcecoes.sugRepassaMensagemExcecao is called
        ' with the message before the recordset is used.
        If (Not supConsultaSQL(ObterSQLValidacaoPublicacao(parSQLCriteriosOrdemCronologica), 512, parDatabaseMovto, lwDocumentos)) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta SQL.")

        Try
            If Not lwDocumentos.EOF Then

                ' Passes the still-open recordset to ObterSQLEmpenhosPublicacao, which reads its
                ' keys into the OR filter. It then runs the same criteria again, narrowed to those
                ' keys, and materializes the rows as OrdemCronologicaPublicacao objects.
                lwEmpenhos = supEnumeraSQL(Of OrdemCronologicaPublicacao)(ObterSQLEmpenhosPublicacao(lwDocumentos, parSQLCriteriosOrdemCronologica), 512, parDatabaseMovto).ToList()

            Else

                ' Nothing here tells callers that validation passed, so they must test for Nothing
                ' rather than for an empty collection.
                lwEmpenhos = Nothing

            End If

        Finally

            ' Closes the duplicate-key recordset in Finally, so it is closed whether or not the
            ' follow-up query throws.
            lwDocumentos.Close()

        End Try

        Return lwEmpenhos

    End Function

    Public Function ObterOrdemCronologica(ByVal parSQLCriteriosOrdemCronologica As String, parDatabaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao) Implements IOrdemCronologicaPublicacaoDao.ObterOrdemCronologica

        Dim lwEmpenhos As ICollection(Of OrdemCronologicaPublicacao)

        ' Passing Nothing as the recordset skips the key filter, so this returns every row of the
        ' criteria SQL, sorted by commitment and order.
        lwEmpenhos = supEnumeraSQL(Of OrdemCronologicaPublicacao)(ObterSQLEmpenhosPublicacao(Nothing, parSQLCriteriosOrdemCronologica), 512, parDatabaseMovto).ToList()

        Return lwEmpenhos

    End Function

    ''' <summary>
    '''   Montar SQL (Structured Query Language) de Montar Campos Validação Empenho.
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">     Unidade Gestora da Ordem. </param>
    Private Function MontarSQLCamposValidacaoEmpenho(parcdUnidadeGestora As Integer) As String

        ' Works out the classification of each commitment from its primary expense, its secondary
        ' expense or its carried-over fields. The validation builders wrap this as the subquery
        ' VALIDACAO.
        Dim lwSQL As AutoStringBuilder = "  SELECT Empenho.cdUnidadeGestora "

        lwSQL &= "      , Empenho.dtAnoEmissao"
        lwSQL &= "      , Empenho.nrEmpenho"
        lwSQL &= "      , Empenho.cdFonteRecurso"
        lwSQL &= "      , Empenho.cdAplicacao"
        lwSQL &= "      , Empenho.cdTipoLicitacao"
        ' Nature precedence is secondary expense, then primary expense, then the carried-over
        ' field on the commitment, because the LEFT JOINs leave missing expense columns NULL.
        lwSQL &= "      , COALESCE(COALESCE(DespesaSecundaria.idNaturezaDespesa, Despesa.idNaturezaDespesa), Empenho.idNaturezaDespesaRestos) idNaturezaDespesa"
        lwSQL &= "      , COALESCE(Despesa.cdOrgao, Empenho.cdOrgaoRestos) cdOrgao"
        lwSQL &= "      , COALESCE(Despesa.cdUnidade, Empenho.cdUnidadeRestos) cdUnidadeOrcamentaria"
        lwSQL &= "      , COALESCE(Despesa.cdDepartamento, Empenho.cdDepartamentoRestos) cdUnidadeExecutora"
        ' A commitment whose issue year equals the system exercise gets the numeric value of
        ' TipoDocumentoEnumerador.Empenho; every other year gets RestosAPagar. GetHashCode on an
        ' enum returns its underlying value.
        lwSQL &= $"     , CASE WHEN Empenho.dtAnoEmissao = {ParametrosSistema.Exercicio} THEN {TipoDocumentoEnumerador.Empenho.GetHashCode()} ELSE {TipoDocumentoEnumerador.RestosAPagar.GetHashCode()} END idTipoDocumento"

        ' LEFT JOINs keep commitments with no matching expense or secondary expense, so the
        ' COALESCE chains above can fall back to the carried-over columns.
        lwSQL &= "  FROM Empenho"
        lwSQL &= "  LEFT JOIN Despesa ON (Despesa.cdUnidadeGestora = Empenho.cdUnidadeGestora And Despesa.cdDespesa = Empenho.cdDespesa)"
        lwSQL &= "  LEFT JOIN DespesaSecundaria ON (DespesaSecundaria.cdUnidadeGestora = Empenho.cdUnidadeGestora And DespesaSecundaria.cdDespesaSecundaria = Empenho.cdDespesaSecundaria)"

        ' A unit code of 9999 adds no unit filter. The WHERE is still emitted because
        ' ObterSQLValidacaoEmpenho appends "And" conditions straight after this text.
        If (parcdUnidadeGestora = 9999) Then

            lwSQL &= " WHERE 1 = 1"

        Else

            lwSQL &= $" WHERE Empenho.cdUnidadeGestora = {parcdUnidadeGestora}"

        End If

        Return lwSQL

    End Function

    ''' <summary>
    '''   Obter SQL (Structured Query Language) para Validação.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestoraOrdem">  Código da Unidade Gestora da Ordem. </param>
    ''' <param name="parCodigoOrdem">                Código da Ordem. </param>
    Public Function ObterSQLValidacao(parCodigoUnidadeGestoraOrdem As Short, ByVal parCodigoOrdem As Integer) As String Implements IOrdemCronologicaPublicacaoDao.ObterSQLValidacao

        ' Returns text that another query must wrap. It tags every commitment of the order's unit
        ' with the order code and the order's unit code, giving the five columns that
        ' ObterSQLEmpenhosPublicacao and ObterSQLValidacaoPublicacao read.
        Dim lwSQL As AutoStringBuilder

        ' The order code and unit are constant literal columns, so every row from this text is
        ' attributed to that one order.
        lwSQL = $"SELECT {parCodigoOrdem} CodigoOrdemCronologica"
        lwSQL &= $"    , {parCodigoUnidadeGestoraOrdem} CodigoUnidadeGestoraOrdemCronologica"
        lwSQL &= "     , cdUnidadeGestora"
        lwSQL &= "     , dtAnoEmissao"
        lwSQL &= "     , nrEmpenho"
        lwSQL &= "  FROM ("
        ' The order's own unit code picks which commitments are listed, and 9999 lists all units.
        lwSQL &= MontarSQLCamposValidacaoEmpenho(parCodigoUnidadeGestoraOrdem)
        lwSQL &= "       ) VALIDACAO"

        Return lwSQL

    End Function
    ''' <summary>
    ''' Same output shape as ObterSQLValidacao, but narrowed to one commitment, identified by unit,
    ''' year and number, inside the subquery.
    ''' </summary>
    Public Function ObterSQLValidacaoEmpenho(parCodigoUnidadeGestoraOrdem As Short, parCodigoOrdem As Integer, parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String) As String Implements IOrdemCronologicaPublicacaoDao.ObterSQLValidacaoEmpenho

        Dim lwSQL As AutoStringBuilder

        lwSQL = $"SELECT {parCodigoOrdem} CodigoOrdemCronologica"
        lwSQL &= $"    , {parCodigoUnidadeGestoraOrdem} CodigoUnidadeGestoraOrdemCronologica"
        lwSQL &= "     , cdUnidadeGestora"
        lwSQL &= "     , dtAnoEmissao"
        lwSQL &= "     , nrEmpenho"
        lwSQL &= "  FROM ("
        ' The subquery ends with a WHERE clause, so the three "And" lines below extend that clause
        ' before the parenthesis closes.
        lwSQL &= MontarSQLCamposValidacaoEmpenho(parcdUnidadeGestora)
        lwSQL &= $"     And Empenho.cdUnidadeGestora = {parcdUnidadeGestora}"
        lwSQL &= $"     And Empenho.dtAnoEmissao = {pardtAnoEmissao}"
        ' The commitment number is text and goes through fugAjustaConsultaSQLComString; unit and
        ' year are embedded as numbers.
        lwSQL &= $"     And Empenho.nrEmpenho = {FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho)}"
        lwSQL &= "       ) VALIDACAO"

        Return lwSQL

    End Function

    ''' <summary>
    '''   Obter SQL (Structured Query Language) de Movimento Empenho Orçamentário e Restos.
    ''' </summary>
    ''' <param name="parExercicio">    Exercício. </param>
    Private Function ObterSQLMovimentacaoEmpenhoOrcamentarioRestos(parExercicio As Integer) As String

        ' Rows from budget and carried-over commitments. @dtVencimentoInicial, @dtVencimentoFinal
        ' and @PosicaoAteData stay as placeholders, filled either by the parameters of the
        ' generated CREATE FUNCTION or by text replacement in
        ' ObterEmpenhosAPagarPorOrdemCronologica.
        Dim lwSQL As AutoStringBuilder

        ' Every field that differs by year uses the same test: issue year below parExercicio takes
        ' the commitment's carried-over columns and is labelled 'Restos' with document type 3, and
        ' any other year reads Despesa and is labelled 'Orç' with type 1. With exercise E, a row
        ' from year E - 1 is Restos. The column order must match
        ' ObterSQLMovimentacaoDocumentoExtra exactly, because the two are joined by UNION ALL,
        ' which matches columns by position.
        lwSQL = "" _
        & " SELECT Vencimento.idEmpenho, Vencimento.cdUnidadeGestora, Vencimento.dtAnoEmissao, Vencimento.nrEmpenho, Vencimento.nrSequenciaSubEmpenho," _
        & "        Empenho.cdFonteRecurso, Empenho.cdAplicacao, Empenho.cdFornecedor, " _
        & "        CONVERT(CHAR(4),Empenho.dtAnoEmissao) + '/' + Empenho.nrEmpenho nrEmpenhoFormatado," _
        & String.Format("       CASE WHEN Vencimento.dtAnoEmissao < {0} THEN 'Restos' ELSE 'Orç' END idTipoEmpenho,", parExercicio) _
        & String.Format("       CASE WHEN Vencimento.dtAnoEmissao < {0} THEN 3        ELSE 1     END idTipoDocumento,", parExercicio) _
        & "        Empenho.cdCatEmpenho, Empenho.cdTipoEmpenho, Empenho.dtEmissaoEmpenho, " _
        & String.Format("       CASE WHEN Empenho.dtAnoEmissao < {0} THEN Empenho.idNaturezaDespesaRestos ", parExercicio) _
        & "   ELSE CASE WHEN Empenho.cdDespesaSecundaria <> 0 THEN DespesaSecundaria.idNaturezaDespesa" _
        & "   ELSE           Despesa.idNaturezaDespesa END END idNaturezaDespesa," _
        & String.Format("       CASE WHEN Empenho.dtAnoEmissao < {0} THEN Empenho.cdOrgaoRestos ELSE Despesa.cdOrgao END cdOrgao, ", parExercicio) _
        & String.Format("       CASE WHEN Empenho.dtAnoEmissao < {0} THEN Empenho.cdUnidadeRestos ELSE Despesa.cdUnidade END cdUnidadeOrcamentaria, ", parExercicio) _
        & String.Format("       CASE WHEN Empenho.dtAnoEmissao < {0} THEN Empenho.cdDepartamentoRestos ELSE Despesa.cdDepartamento END cdUnidadeExecutora, ", parExercicio) _
        & String.Format("       CASE WHEN Empenho.dtAnoEmissao < {0} THEN Empenho.cdFuncaoRestos   ELSE Despesa.cdFuncao END cdFuncao, ", parExercicio) _
        & String.Format("       CASE WHEN Empenho.dtAnoEmissao < {0} THEN Empenho.cdProgramaRestos ELSE Despesa.cdPrograma END cdPrograma, ", parExercicio) _
        & String.Format("       CASE WHEN Empenho.dtAnoEmissao < {0} THEN dbo.FC_AcaoFormatado_Exercicio(Empenho.dtAnoEmissao,0,Empenho.cdProjetoAtividadeRestos) ELSE dbo.FC_AcaoFormatado_Exercicio({1},Despesa.cdDestino,Despesa.cdprojetoatividade) END cdAcao, ", parExercicio, parExercicio) _
        & "        Empenho.dtAnoContrato, Empenho.nrContrato, " _
        & "        CASE WHEN dtAnoContrato <> 0 THEN CONVERT(CHAR(4),dtAnoContrato) + '/' + nrContrato ELSE nrContrato END nrContratoFormatado," _
        & "        Empenho.dtAnoProcessoCompra, Empenho.nrProcessoCompra, " _
        & "        CASE WHEN dtAnoProcessoCompra <> 0 THEN CONVERT(CHAR(4),dtAnoProcessoCompra) + '/' + nrProcessoCompra ELSE nrProcessoCompra END nrProcessoCompraFormatado," _
        & "        Empenho.dtAnoProcessoAdministrativo, Empenho.nrProcessoAdministrativo, " _
        & "        CASE WHEN dtAnoProcessoAdministrativo <> 0 THEN CONVERT(CHAR(4),dtAnoProcessoAdministrativo) + '/' + nrProcessoAdministrativo ELSE nrProcessoAdministrativo END nrProcessoAdministrativoFormatado," _
        & "        Vencimento.dtVencimento, Vencimento.nrSequenciaLiquidacao, " _
        & "        CASE WHEN Vencimento.idEmpenho = 2 THEN NULL" _
        & "             ELSE dbo.FC_RetornaDataMovimentoVencimentoEmpenho(Vencimento.cdUnidadeGestora, " _
        & "                                                               Vencimento.nrSequenciaLiquidacao, " _
        & "                                                               Vencimento.dtVencimento, 1) END dtLiquidacao," _
        & "        CASE WHEN vlPago = 0 THEN 0 ELSE Vencimento.nrSequenciaPagamento END nrSequenciaPagamento , Vencimento.vlPago" _
        & "       ,EMPENHO.cdTipoLicitacao ,EMPENHO.dtAnoLicitacao ,EMPENHO.nrLicitacao" _
        & "   FROM " _
        & "        FC_MovimentoVencimentoEmpenho(@dtVencimentoInicial,@dtVencimentoFinal,@PosicaoAteData) Vencimento " _
        & "  INNER JOIN EMPENHO ON (" _
        & "              Vencimento.cdUnidadeGestora = Empenho.cdUnidadeGestora" _
        & "          AND Vencimento.dtAnoEmissao = Empenho.dtAnoEmissao" _
        & "          AND Vencimento.nrEmpenho = Empenho.nrEmpenho" _
        & "          AND Vencimento.cdUnidadeGestora = Empenho.cdUnidadeGestora )" _
        & "   LEFT JOIN DESPESA ON (" _
        & "              DESPESA.cdUnidadeGestora = Empenho.cdUnidadeGestora" _
        & "          AND DESPESA.cdDespesa = Empenho.cdDespesa)" _
        & "   LEFT JOIN DESPESASECUNDARIA ON (" _
        & "              DESPESASECUNDARIA.cdUnidadeGestora = Empenho.cdUnidadeGestora" _
        & "          AND DESPESASECUNDARIA.cdDespesaSecundaria = Empenho.cdDespesaSecundaria)" _
        & "  WHERE Vencimento.idEmpenho = 1"

        Return lwSQL

    End Function

    ''' <summary>
    '''   Obter SQL (Structured Query Language) de Movimento Documento Extra.
    ''' </summary>
    Private Function ObterSQLMovimentacaoDocumentoExtra() As String

        ' Rows from extra-budget commitments, read from EMPENHOEXTRA under the alias EMPENHO. They
        ' are shaped to line up column by column with the budget query so both can be combined
        ' with UNION ALL.
        Dim lwSQL As AutoStringBuilder

        ' Classification columns have no source here and are filled with constants (0, '0000000'
        ' or empty strings), with type 'Extra' and document type 2. This keeps the column count
        ' and order equal to the budget query. Only rows with idEmpenho 2 are kept.
        lwSQL = "" _
        & " SELECT Vencimento.idEmpenho, Vencimento.cdUnidadeGestora, Vencimento.dtAnoEmissao, Vencimento.nrEmpenho, Vencimento.nrSequenciaSubEmpenho, " _
        & "        Empenho.cdFonteRecurso, Empenho.cdAplicacao, Empenho.cdFornecedor, " _
        & "        CONVERT(CHAR(4),Empenho.dtAnoEmissao) + '/' + Empenho.nrEmpenho nrEmpenhoFormatado," _
        & "        'Extra' idTipoEmpenho," _
        & "        2 idTipoDocumento," _
        & "        0 cdCatEmpenho, 0 cdTipoEmpenho, Empenho.dtEmissaoEmpenho," _
        & "        0 idNaturezaDespesa," _
        & "        0 cdOrgao, " _
        & "        0 cdUnidadeOrcamentaria, " _
        & "        0 cdUnidadeExecutora, " _
        & "        0 cdFuncao, " _
        & "        0 cdPrograma, " _
        & "        '0000000' cdAcao," _
        & "        Empenho.dtAnoContrato, Empenho.nrContrato, " _
        & "        CASE WHEN dtAnoContrato <> 0 THEN CONVERT(CHAR(4),dtAnoContrato) + '/' + nrContrato ELSE nrContrato END nrContratoFormatado," _
        & "        Empenho.dtAnoProcessoCompra, Empenho.nrProcessoCompra, " _
        & "        CASE WHEN dtAnoProcessoCompra <> 0 THEN CONVERT(CHAR(4),dtAnoProcessoCompra) + '/' + nrProcessoCompra ELSE nrProcessoCompra END nrProcessoCompraFormatado," _
        & "        0 dtAnoProcessoAdministrativo, '' nrProcessoAdministrativo, " _
        & "        '' nrProcessoAdministrativoFormatado," _
        & "        Vencimento.dtVencimento, Vencimento.nrSequenciaLiquidacao, " _
        & "        CASE WHEN Vencimento.idEmpenho = 2 THEN NULL" _
        & "             ELSE dbo.FC_RetornaDataMovimentoVencimentoEmpenho(Vencimento.cdUnidadeGestora, " _
        & "                                                               Vencimento.nrSequenciaLiquidacao, " _
        & "                                                               Vencimento.dtVencimento, 1) END dtLiquidacao," _
        & "        CASE WHEN vlPago = 0 THEN 0 ELSE Vencimento.nrSequenciaPagamento END nrSequenciaPagamento , Vencimento.vlPago" _
        & "        ,EMPENHO.cdTipoLicitacao, 0 dtAnoLicitacao ,EMPENHO.nrLicitacao" _
        & "   FROM " _
        & "        FC_MovimentoVencimentoEmpenho(@dtVencimentoInicial,@dtVencimentoFinal,@PosicaoAteData) Vencimento " _
        & "  INNER JOIN EMPENHOEXTRA EMPENHO ON (" _
        & "              Vencimento.cdUnidadeGestora = Empenho.cdUnidadeGestora" _
        & "          AND Vencimento.dtAnoEmissao = Empenho.dtAnoEmissao" _
        & "          AND Vencimento.nrEmpenho = Empenho.nrEmpenho" _
        & "          AND Vencimento.cdUnidadeGestora = Empenho.cdUnidadeGestora )" _
        & "  WHERE Vencimento.idEmpenho = 2"

        Return lwSQL

    End Function

    ''' <summary>
    '''   Obter SQL (Structured Query Language) de Movimento Ordem Cronológica.
    ''' </summary>
    ''' <param name="parOrdemCronologicaPublicacao">     Ordem Cronológica. </param>
    ''' <param name="parSQLCriteriosOrdemCronologica">   Obter SQL (Structured Query Language) Criterios Ordem Cronológica. </param>
    ''' <param name="parExercicio">                      Exercício. </param>
    ''' <param name="parPrefixoPPA">                     Prefixo PPA. </param>
    ''' <param name="parGravandoOrdemBancoDados">        Gravando Ordem Banco Dados. </param>
    ''' <param name="parOrdenandoPorEmissaoDocumentoLiquidacao">           Ordenando Emissão Documento Liquidação. </param>
    Private Function ObterSQLMovimentacaoOrdemCronologica(
                                                         ByVal parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao,
                                                         ByVal parSQLCriteriosOrdemCronologica As String,
                                                         ByVal parExercicio As Integer,
                                                         ByVal parPrefixoPPA As String,
                                                         ByVal parGravandoOrdemBancoDados As Boolean,
                                                         ByVal parOrdenandoPorEmissaoDocumentoLiquidacao As Boolean
                                                         ) As String

        ' Builds the full payable-row SELECT for one order. The inner query computes derived
        ' columns, and the outer "Registros" wrapper lets the WHERE clause and the caller's
        ' criteria refer to computed names such as vlAPagar and StatusBloqueioPagamento.
        Dim lwSQL As AutoStringBuilder = ""

        lwSQL &= " SELECT * FROM ("

        lwSQL &= " SELECT "
        ' The order's code, description and ordering value become constant columns, so every row
        ' carries its order. The description is text, so it is escaped.
        lwSQL &= $"       {parOrdemCronologicaPublicacao.Codigo} CodigoOrdemCronologica "
        lwSQL &= $"     , {FormatacaoStrings.fugAjustaConsultaSQLComString(parOrdemCronologicaPublicacao.Descricao)} DescricaoOrdemCronologica"
        lwSQL &= $"     , {parOrdemCronologicaPublicacao.Ordem} OrdenacaoOrdemCronologica"
        lwSQL &= "      , Movimentacao.dtVencimento, "
        ' Counts overdue days only for unpaid items due before the position date. An item due 10
        ' days before @PosicaoAteData with vlPago 0 yields 10; a paid item or one not yet due
        ' yields 0.
        lwSQL &= "        CASE WHEN (Movimentacao.dtVencimento < @PosicaoAteData) And (Movimentacao.vlPago = 0) THEN DATEDIFF(d, Movimentacao.dtVencimento, @PosicaoAteData) ELSE 0 END dtDiasVencimento, "
        lwSQL &= "        Movimentacao.nrSequenciaLiquidacao, "
        lwSQL &= "        Movimentacao.dtLiquidacao, "
        ' The open balance is read only for unpaid items, from FC_SaldoVencimentoEmpenhoLiquidacao
        ' at the position date. COALESCE turns a missing balance row into 0, which the outer
        ' filter then drops unless vlPago is positive.
        lwSQL &= "        CASE WHEN vlPago = 0 THEN COALESCE((SELECT vlSaldo "
        lwSQL &= "                                              FROM FC_SaldoVencimentoEmpenhoLiquidacao (Movimentacao.cdUnidadeGestora,"
        lwSQL &= "                                                                                        Movimentacao.nrSequenciaLiquidacao, "
        lwSQL &= "                                                                                        Movimentacao.dtVencimento,"
        lwSQL &= "                                                                                        @PosicaoAteData)), 0) "
        lwSQL &= "        ELSE 0 END vlAPagar , "
        lwSQL &= "        Movimentacao.nrSequenciaPagamento, "
        ' Payment date exists only when something was paid. It is fetched by payment sequence,
        ' where the liquidation date above uses the liquidation sequence.
        lwSQL &= "        CASE WHEN Movimentacao.vlPago <> 0 THEN"
        lwSQL &= "                  dbo.FC_RetornaDataMovimentoVencimentoEmpenho(Movimentacao.cdUnidadeGestora, "
        lwSQL &= "                                                               Movimentacao.nrSequenciaPagamento, "
        lwSQL &= "                                                               Movimentacao.dtVencimento, 3) "
        lwSQL &= "        ELSE NULL END dtPagamento,"
        lwSQL &= "        Movimentacao.vlPago "

        ' dtEmissaoDocto is selected when the order function is being created or when the caller
        ' sorts by it. The final ORDER BY in ObterEmpenhosAPagarPorOrdemCronologica runs outside
        ' this subquery, so that column must exist in its output.
        If parGravandoOrdemBancoDados Or parOrdenandoPorEmissaoDocumentoLiquidacao Then
            lwSQL &= "      , DocumentoFiscalLiquidacao.dtEmissaoDocto"
        End If

        ' These fiscal-document columns are needed only when building the order functions, because
        ' ObterCamposFunctionOrdemCronologica lists them in the merged result table. COALESCE
        ' turns missing documents into empty strings.
        If parGravandoOrdemBancoDados Then

            lwSQL &= "      , COALESCE(DocumentoFiscalLiquidacao.nrDocumentoFiscal, '') nrDocumentoFiscal"
            lwSQL &= "      , COALESCE(DocumentoFiscalLiquidacao.nrProcessoPagamentoFormatado, '') nrProcessoPagamentoFormatado"
            lwSQL &= "      , COALESCE(DocumentoFiscalLiquidacao.dtEmissaoDoctoFormatado,'') dtEmissaoDoctoFormatado"
        End If

        lwSQL &= "      , Movimentacao.idEmpenho, Movimentacao.dtAnoEmissao, Movimentacao.nrEmpenho, "
        lwSQL &= "        Movimentacao.cdUnidadeGestora, Movimentacao.nrSequenciaSubEmpenho,"

        lwSQL &= "        Movimentacao.nrEmpenhoFormatado, Movimentacao.idTipoEmpenho, Movimentacao.idTipoDocumento,"
        lwSQL &= "        Movimentacao.dtAnoContrato, Movimentacao.nrContrato, Movimentacao.nrContratoFormatado,"
        lwSQL &= "        Movimentacao.dtAnoProcessoCompra, Movimentacao.nrProcessoCompra, Movimentacao.nrProcessoCompraFormatado,"
        lwSQL &= "        Movimentacao.dtAnoProcessoAdministrativo, Movimentacao.nrProcessoAdministrativo, Movimentacao.nrProcessoAdministrativoFormatado,"
        lwSQL &= "        Movimentacao.cdCatEmpenho, Movimentacao.cdTipoEmpenho, Movimentacao.dtEmissaoEmpenho,"
        lwSQL &= "        Movimentacao.cdFuncao, Movimentacao.cdPrograma, Movimentacao.cdAcao, "
        lwSQL &= "        Movimentacao.cdTipoLicitacao ,Movimentacao.dtAnoLicitacao ,Movimentacao.nrLicitacao"
        lwSQL &= "        ,Movimentacao.idNaturezaDespesa, COALESCE(Natureza.cdNaturezaDespesa,'') cdNaturezaDespesa, "
        lwSQL &= "        COALESCE(Natureza.dsNaturezaDespesa, '') dsNaturezaDespesa,"
        lwSQL &= "        Movimentacao.cdOrgao, Movimentacao.cdUnidadeOrcamentaria, Movimentacao.cdUnidadeExecutora,"
        lwSQL &= "        Fornecedor.cdFornecedor, Fornecedor.idTipoFornecedor, Fornecedor.nmFornecedor dsRazaoSocial,"
        ' The tax number is formatted only for supplier types 1 and 2; every other type shows
        ' 'N/A'.
        lwSQL &= "        CASE WHEN Fornecedor.idTipoFornecedor IN (1,2) THEN dbo.FC_CpfCnpjFormatado(Fornecedor.nrCGCCPF,idTipoFornecedor)"
        lwSQL &= "        ELSE 'N/A' END nrCGCCPF, "
        lwSQL &= "        Fornecedor.cdAtividade,"
        lwSQL &= "        COALESCE(FonteRecurso.cdFonteRecurso, 0) cdFonteRecurso, COALESCE(FonteRecurso.dsFonteRecurso, '') dsFonteRecurso,"
        lwSQL &= "        COALESCE(CodigoAplicacao.idCodigoAplicacao, 0) cdAplicacao, COALESCE(CodigoAplicacao.cdAplicacao, 0) cdAplicacaoFormatado, COALESCE(CodigoAplicacao.nmAplicacao, '') nmAplicacao,"
        ' Takes one item description as the commitment history. Among items with idItem 1, a row
        ' whose qtItem is 0 gets sort key -1 and is chosen first, then the lowest
        ' nrSequenciaItens. With no item the history is an empty string.
        lwSQL &= "        COALESCE((SELECT TOP 1 dsItem "
        lwSQL &= "                    FROM ItensEmpenho"
        lwSQL &= "                   WHERE ItensEmpenho.idEmpenho = Movimentacao.idEmpenho"
        lwSQL &= "                     AND ItensEmpenho.cdUnidadeGestora = Movimentacao.cdUnidadeGestora"
        lwSQL &= "                     AND ItensEmpenho.nrEmpenho = Movimentacao.nrEmpenho"
        lwSQL &= "                     AND ItensEmpenho.dtAnoEmissao = Movimentacao.dtAnoEmissao"
        lwSQL &= "                     AND ItensEmpenho.nrSequenciaSubEmpenho = Movimentacao.nrSequenciaSubEmpenho"
        lwSQL &= "                     AND ItensEmpenho.idItem = 1"
        lwSQL &= "                   ORDER BY CASE WHEN ItensEmpenho.qtItem = 0 THEN -1 ELSE nrSequenciaItens END),'') dsHistoricoEmpenho"
        ' Reads the newest block record, highest ID, for this liquidation, and defaults to 0 when
        ' none exists. ObterEmpenhosAPagarPorOrdemCronologica later keeps only statuses 0 and 2.
        lwSQL &= "      , COALESCE((SELECT TOP 1 Status "
        lwSQL &= "                    FROM BLOQUEIO_PAGAMENTO_EMPENHO Bloqueio"
        lwSQL &= "                   WHERE Bloqueio.CD_UNIDADE_GESTORA = Movimentacao.cdUnidadeGestora "
        lwSQL &= "                     AND Bloqueio.ANO_EMISSAO = Movimentacao.dtAnoEmissao "
        lwSQL &= "                     AND Bloqueio.NR_EMPENHO = Movimentacao.nrEmpenho "
        lwSQL &= "                     AND Bloqueio.NR_SEQUENCIA_LIQUIDACAO = Movimentacao.nrSequenciaLiquidacao "
        lwSQL &= "                   ORDER BY Bloqueio.ID DESC), 0) StatusBloqueioPagamento"

        ' The justification comes from the LEFT JOIN on unit and payment sequence.
        ' JustificativaQuebra is 'S' when a justification row exists and 'N' otherwise, and the
        ' process number is prefixed "YYYY/" only when its year is not 0.
        lwSQL &= "      , COALESCE(QuebraOCP.DS_JUSTIFICATIVA,'') DS_JUSTIFICATIVA "
        lwSQL &= "      , CASE WHEN QuebraOCP.DS_JUSTIFICATIVA IS NULL THEN 'N' ELSE 'S' END JustificativaQuebra "
        lwSQL &= "      , COALESCE(CASE WHEN NR_ANO_PROCESSO_ADMINISTRATIVO <> 0 THEN CONVERT(CHAR(4), NR_ANO_PROCESSO_ADMINISTRATIVO) + '/' + NR_PROCESSO_ADMINISTRATIVO"
        lwSQL &= "                 ELSE NR_PROCESSO_ADMINISTRATIVO END, '') NR_PROCESSO_JUSTIFICATIVA_FORMATADO"

        lwSQL &= " FROM ("
        lwSQL &= ObterSQLMovimentacaoEmpenhoOrcamentarioRestos(parExercicio)
        ' Extra-budget movements are included only in the order with code 0, so any other order
        ' only ever holds budget and carried-over commitments.
        If (parOrdemCronologicaPublicacao.Codigo = 0) Then
            lwSQL &= " UNION ALL "
            lwSQL &= ObterSQLMovimentacaoDocumentoExtra()
        End If
        lwSQL &= ") Movimentacao"
        lwSQL &= " INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = Movimentacao.cdUnidadeGestora"
        ' The supplier and application tables live in a second database, whose name is
        ' parPrefixoPPA followed by "PPA". The prefix is placed in the text unescaped.
        lwSQL &= String.Format(" INNER JOIN {0}PPA.dbo.PPAFornecedor Fornecedor ON (Fornecedor.cdFornecedor = Movimentacao.cdFornecedor", parPrefixoPPA)
        ' Units whose idFormaContabilizacao is 1 look suppliers up under unit 0; every other unit
        ' uses its own unit code. The INNER JOIN drops movements whose supplier is not found.
        lwSQL &= "       AND Fornecedor.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE UnidadeGestora.cdUnidadeGestora END)"
        lwSQL &= "  LEFT JOIN QueryFonteRecurso FonteRecurso ON Movimentacao.cdFonteRecurso = FonteRecurso.cdFonteRecurso"
        lwSQL &= String.Format(" LEFT JOIN {0}PPA.dbo.PPACodigoAplicacao CodigoAplicacao ON Movimentacao.cdAplicacao = CodigoAplicacao.idCodigoAplicacao", parPrefixoPPA)
        lwSQL &= "  LEFT JOIN DATAVIEW_NATUREZA_DESPESA Natureza ON Natureza.idNaturezaDespesa = Movimentacao.idNaturezaDespesa"
        ' This LEFT JOIN keeps movements with no fiscal document, and its columns are used only
        ' when the flags above select them.
        lwSQL &= "  LEFT JOIN FC_RetornaDocumentoFiscalLiquidacao() DocumentoFiscalLiquidacao ON "
        lwSQL &= "                             (    DocumentoFiscalLiquidacao.cdUnidadeGestora = Movimentacao.cdUnidadeGestora "
        lwSQL &= "                              AND DocumentoFiscalLiquidacao.dtAnoEmissao = Movimentacao.dtAnoEmissao "
        lwSQL &= "                              AND DocumentoFiscalLiquidacao.nrEmpenho = Movimentacao.nrEmpenho "
        lwSQL &= "                              AND DocumentoFiscalLiquidacao.nrSequencia = Movimentacao.nrSequenciaLiquidacao) "

        lwSQL &= "  LEFT JOIN ORDEM_CRONOLOGICA_JUSTIFICATIVA QuebraOCP ON QuebraOCP.CD_UNIDADE_GESTORA = Movimentacao.cdUnidadeGestora "
        lwSQL &= "                                                     AND QuebraOCP.NR_SEQUENCIA_PAGAMENTO = Movimentacao.nrSequenciaPagamento "
        lwSQL &= " ) Registros "
        ' Drops rows with nothing paid and nothing left to pay. The caller's criteria are appended
        ' straight after, so they must begin with " AND " or be empty.
        lwSQL &= " WHERE (vlPago > 0 OR vlAPagar > 0) "
        lwSQL &= parSQLCriteriosOrdemCronologica

        Return lwSQL

    End Function

    ''' <summary>
    ''' Gives each order its own function name, with the code zero-padded to eight digits: code 42
    ''' yields FC_OrdemCronologica_00000042, and code 0 yields FC_OrdemCronologica_00000000.
    ''' </summary>
    Private Function MontarNomeFunctionOrdemCronologica(parCodigo As Integer) As String

        Return String.Format("FC_OrdemCronologica_{0:00000000}", parCodigo)

    End Function

    ''' <summary>
    '''   Remover Todas Ordens Cronológicas.
    ''' </summary>
    ''' <param name="parDataBaseMovto">   Base de dados de movimento. </param>
    ''' <returns>
    '''   Verdadeiro ou Falso.
    ''' </returns>
    Public Function RemoverTodasOrdensCronologicas(ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoDao.RemoverTodasOrdensCronologicas

        ' Lists inline table functions whose names match the order-function prefix and drops each
        ' one. This clears the way for CriarOrdemCronologica, since CREATE FUNCTION fails when the
        ' name already exists.
        Dim lwOrdens As DAORecordset = Nothing

        Try

            ' XTYPE 'IF' limits the list to inline table-valued functions. In LIKE the underscore
            ' matches any single character, so the prefix test is slightly wider than the literal
            ' name.
            If Not supConsultaSQL("SELECT name" _
                                  & " FROM sysobjects" _
                                  & " WHERE name LIKE 'FC_OrdemCronologica%'" _
                                  & "   AND XTYPE = 'IF'", 512, parDataBaseMovto, lwOrdens) Then Return False

            While (Not lwOrdens.EOF)

                ' Stops at the first DROP that fails and returns False, leaving the functions not
                ' yet dropped in place.
                If (Not supExecutaSQL(String.Format("DROP FUNCTION {0}", lwOrdens.Item("Name").Value), 512, parDataBaseMovto)) Then Return False

                lwOrdens.MoveNext()

            End While

            Return True

        Finally

            ' The Finally block closes the recordset on every exit path, including the early False
            ' returns, and skips Close when the query never produced one.
            If (lwOrdens IsNot Nothing) Then

                lwOrdens.Close()

            End If

        End Try

    End Function

    ''' <summary>
    '''   Criar Ordem Cronológica.
    ''' </summary>
    ''' <param name="parOrdemCronologicaPublicacao">     Ordem Cronológica. </param>
    ''' <param name="parSQLCriteriosOrdemCronologica">               Critérios Ordem Cronológica. </param>
    ''' <param name="parSQLOrdenacaoOrdemCronologica">   Obter SQL (Structured Query Language) Ordenação Ordem Cronológica. </param>
    ''' <param name="parExercicio">                      Exercício. </param>
    ''' <param name="parPrefixoPPA">                     Prefixo PPA. </param>
    ''' <param name="parDataBaseMovto">                  Base de dados de movimento. </param>
    ''' <returns>
    '''   Verdadeiro ou Falso.
    ''' </returns>
    Public Function CriarOrdemCronologica(
                                         ByVal parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao,
                                         ByVal parSQLCriteriosOrdemCronologica As String,
                                         ByVal parSQLOrdenacaoOrdemCronologica As String,
                                         ByVal parExercicio As Integer,
                                         ByVal parPrefixoPPA As String,
                                         ByVal parDataBaseMovto As DAODatabase
                                         ) As Boolean Implements IOrdemCronologicaPublicacaoDao.CriarOrdemCronologica

        ' Creates the order's inline table function. Its three date parameters fill the
        ' placeholders left in the movement SQL, so the function returns that order's payable rows
        ' for any period.
        Dim lwNomeOrdemCronologica As String

        lwNomeOrdemCronologica = MontarNomeFunctionOrdemCronologica(parOrdemCronologicaPublicacao.Codigo)

        Dim lwSQL As AutoStringBuilder = ""
        lwSQL &= String.Format("CREATE FUNCTION {0}(", lwNomeOrdemCronologica)
        lwSQL &= "      @dtVencimentoInicial DATETIME"
        lwSQL &= "    , @dtVencimentoFinal   DATETIME"
        lwSQL &= "    , @PosicaoAteData      DATETIME"
        lwSQL &= ") RETURNS TABLE AS RETURN ("
        lwSQL &= "SELECT * "
        ' The caller's ordering expression is evaluated over the finished rows and exposed as
        ' OrdenacaoEmpenhosOrdemCronologica. For example, the code-zero order passes ROW_NUMBER()
        ' OVER (ORDER BY dtVencimento, nrSequenciaLiquidacao), which numbers its rows 1, 2, 3 by
        ' due date.
        lwSQL &= $"    , {parSQLOrdenacaoOrdemCronologica} OrdenacaoEmpenhosOrdemCronologica"
        lwSQL &= " FROM ("
        ' Passes True for the saving flag, so the fiscal-document columns exist. The merged
        ' function selects them by name through ObterCamposFunctionOrdemCronologica, and that
        ' select fails if they are missing.
        lwSQL &= ObterSQLMovimentacaoOrdemCronologica(parOrdemCronologicaPublicacao, parSQLCriteriosOrdemCronologica, parExercicio, parPrefixoPPA, True, False)
        lwSQL &= "      ) A"
        lwSQL &= ");"

        If (Not supExecutaSQL(lwSQL, 512, parDataBaseMovto)) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Creates the catch-all order with code 0. Its rows are everything that does not match the
    ''' given criteria, and because its code is 0 they include extra-budget movements.
    ''' </summary>
    Public Function CriarOrdemCronologicaZero(ByVal parSQLCriteriosOrdemCronologica As String, parExercicio As Integer, parPrefixoPPA As String, parDataBaseMovto As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoDao.CriarOrdemCronologicaZero

        Dim lwOrdemCronologicaPublicacao As New OrdemCronologicaPublicacao
        Dim lwOrdenacaoEmpenhos As AutoStringBuilder

        ' Numbers the catch-all rows by due date and then by liquidation sequence, giving a stable
        ' ranking within this order.
        lwOrdenacaoEmpenhos = "ROW_NUMBER() OVER (ORDER BY dtVencimento, nrSequenciaLiquidacao)"

        ' Negates the criteria so this order takes the rows they exclude. Empty criteria add no
        ' filter, so order 0 then holds every payable row.
        If (Not String.IsNullOrWhiteSpace(parSQLCriteriosOrdemCronologica)) Then
            parSQLCriteriosOrdemCronologica = " AND NOT (" & parSQLCriteriosOrdemCronologica & ")"
        End If

        ' The description becomes the DescricaoOrdemCronologica column, and 9999 becomes the
        ' OrdenacaoOrdemCronologica value for every row of this order.
        With lwOrdemCronologicaPublicacao

            .Codigo = 0
            .Descricao = "Sem Ordem Cronológica"
            .Ordem = 9999

        End With

        ' Uses the system-wide exercise and PPA prefix from ParametrosSistema as the values handed
        ' to CriarOrdemCronologica.
        If (Not CriarOrdemCronologica(lwOrdemCronologicaPublicacao, parSQLCriteriosOrdemCronologica, CStr(lwOrdenacaoEmpenhos), ParametrosSistema.Exercicio, ParametrosSistema.PrefixoPPA, parDataBaseMovto)) Then Return False

        Return True

    End Function

    ''' <summary>
    '''   Criar Movimentação Ordem Cronológica.
    ''' </summary>
    ''' <param name="parDataBaseMovto">    Base de dados de movimento. </param>
    ''' <returns>
    '''   Verdadeiro ou Falso.
    ''' </returns>
    Public Function CriarMovimentacaoOrdemCronologica(
                                                     ByVal parSQLMovimentacao As String,
                                                     ByVal parDataBaseMovto As DAODatabase
                                                     ) As Boolean Implements IOrdemCronologicaPublicacaoDao.CriarMovimentacaoOrdemCronologica

        ' The view reads FC_MovimentacaoOrdemCronologica, so the function must be created first;
        ' if it fails, the view step is skipped and False is returned.
        If (Not CriarFuncaoMovimentacaoOrdemCronologica(parSQLMovimentacao, parDataBaseMovto)) Then Return False
        If (Not CriarViewTB(parDataBaseMovto)) Then Return False

        Return True

    End Function

    ''' <summary>
    '''   Obter SQL (Structured Query Language) de Consulta Ordem Cronológica.
    ''' </summary>
    ''' <param name="parCodigo"> Código. </param>
    Public Function ObterSQLConsultaOrdemCronologica(ByVal parCodigo As Integer) As String Implements IOrdemCronologicaPublicacaoDao.ObterSQLConsultaOrdemCronologica

        Dim lwSQL As AutoStringBuilder = ""

        ' Builds one conditional block meant for the body of FC_MovimentacaoOrdemCronologica. It
        ' refers to that function's @RESULT_SET, @ConsideraTodosEmpenhos and @RelacaoOrdens, so it
        ' only works inside it.
        If (parCodigo = 0) Then

            ' The code-zero block runs only when both all-commitments is on and the relation holds
            ' the all-orders marker '#99999999#'. Listing orders explicitly never selects order 0.
            lwSQL &= " IF (@ConsideraTodosEmpenhos = 1) AND (@RelacaoOrdens = '#99999999#') "

        Else

            ' Any other order runs when its code appears between hash marks, or when the marker
            ' asks for all orders. For example, @RelacaoOrdens '#3#7#' runs the blocks for orders
            ' 3 and 7; since '#7#' must match with both hashes, order 7 does not also match
            ' '#17#'.
            lwSQL &= $" IF (SELECT CHARINDEX('#{parCodigo}#', @RelacaoOrdens)) > 0 OR (@RelacaoOrdens = '#99999999#') "

        End If

        lwSQL &= " BEGIN "

        lwSQL &= " INSERT INTO @RESULT_SET"
        lwSQL &= " SELECT "
        ' The column list without types must match, name for name and in order, the @RESULT_SET
        ' columns declared from the same method with types, because INSERT ... SELECT matches
        ' columns by position.
        lwSQL &= ObterCamposFunctionOrdemCronologica(False)
        lwSQL &= $" FROM {MontarNomeFunctionOrdemCronologica(parCodigo)}"
        lwSQL &= " (@dtVencimentoInicial, @dtVencimentoFinal, @PosicaoAteData)"
        lwSQL &= " END "

        Return lwSQL

    End Function

    ''' <summary>
    ''' Returns a name followed by a space and, when asked, the SQL type: ("[vlPago]", "MONEY",
    ''' True) gives "[vlPago] MONEY" and with False gives "[vlPago] ".
    ''' </summary>
    Private Function ObterLinhaCampoOrdemCronologica(ByVal parNomeCampo As String, ByVal parTipoCampo As String, ByVal parIncluiTipoCampo As Boolean)

        Return parNomeCampo & " " & If(parIncluiTipoCampo, parTipoCampo, "")

    End Function

    Private Function ObterCamposFunctionOrdemCronologica(ByVal parIncluiTipoCampo As Boolean) As String

        Dim lwSQL As AutoStringBuilder = ""

        lwSQL &= $"   {ObterLinhaCampoOrdemCronologica("[CodigoOrdemCronologica]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[OrdenacaoOrdemCronologica]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[OrdenacaoEmpenhosOrdemCronologica]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[DescricaoOrdemCronologica]", "VARCHAR(120)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtVencimento]", "DATETIME", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtDiasVencimento]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrSequenciaLiquidacao]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtLiquidacao]", "DATETIME", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[vlAPagar]", "MONEY", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrSequenciaPagamento]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtPagamento]", "DATETIME", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[vlPago]", "MONEY", parIncluiTipoCampo)}"

        ' These four columns exist in the order functions only because CriarOrdemCronologica
        ' builds them with the saving flag on.
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrDocumentoFiscal]", "VARCHAR(1000)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrProcessoPagamentoFormatado]", "VARCHAR(1000)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtEmissaoDocto]", "VARCHAR(1000)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtEmissaoDoctoFormatado]", "VARCHAR(1000)", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[idEmpenho]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtAnoEmissao]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrEmpenho]", "VARCHAR(6)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdUnidadeGestora]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrSequenciaSubEmpenho]", "SMALLINT", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrEmpenhoFormatado]", "VARCHAR(11)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[idTipoEmpenho]", "VARCHAR(6)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[idTipoDocumento]", "SMALLINT", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtAnoContrato]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrContrato]", "VARCHAR(16)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrContratoFormatado]", "VARCHAR(21)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtAnoProcessoCompra]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrProcessoCompra]", "VARCHAR(16)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrProcessoCompraFormatado]", "VARCHAR(21)", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtAnoProcessoAdministrativo]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrProcessoAdministrativo]", "VARCHAR(100)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrProcessoAdministrativoFormatado]", "VARCHAR(105)", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdCatEmpenho]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdTipoEmpenho]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtEmissaoEmpenho]", "DATETIME", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdFuncao]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdPrograma]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdAcao]", "VARCHAR(7)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdTipoLicitacao]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dtAnoLicitacao]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrLicitacao]", "VARCHAR(16)", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[idNaturezaDespesa]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdNaturezaDespesa]", "VARCHAR(250)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dsNaturezaDespesa]", "VARCHAR(60)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdOrgao]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdUnidadeOrcamentaria]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdUnidadeExecutora]", "SMALLINT", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdFornecedor]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[idTipoFornecedor]", "SMALLINT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dsRazaoSocial]", "VARCHAR(50)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nrCGCCPF]", "VARCHAR(18)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdAtividade]", "SMALLINT", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdFonteRecurso]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dsFonteRecurso]", "VARCHAR(150)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdAplicacao]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[cdAplicacaoFormatado]", "INTEGER", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[nmAplicacao]", "VARCHAR(255)", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[dsHistoricoEmpenho]", "TEXT", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[StatusBloqueioPagamento]", "SMALLINT", parIncluiTipoCampo)}"

        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[DS_JUSTIFICATIVA]", "VARCHAR(1000)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[JustificativaQuebra]", "VARCHAR(1)", parIncluiTipoCampo)}"
        lwSQL &= $" , {ObterLinhaCampoOrdemCronologica("[NR_PROCESSO_JUSTIFICATIVA_FORMATADO]", "VARCHAR(105)", parIncluiTipoCampo)}"
        Return lwSQL

    End Function

    ''' <summary>
    '''   Criar Função Movimentação Ordem Cronológica.
    ''' </summary>
    ''' <param name="parDataBaseMovto">    Base de dados de movimento. </param>
    ''' <returns>
    '''   Verdadeiro ou Falso.
    ''' </returns>
    Private Function CriarFuncaoMovimentacaoOrdemCronologica(
                                                        ByVal parSQLMovimentacao As String,
                                                        ByVal parDataBaseMovto As DAODatabase
                                                        ) As Boolean

        ' Drops any earlier merged function first and does not check the result, since the DROP
        ' fails when the function does not exist yet.
        supExecutaSQL("DROP FUNCTION FC_MovimentacaoOrdemCronologica", 128, parDataBaseMovto)

        Dim lwSQL As AutoStringBuilder = ""
        lwSQL &= "CREATE FUNCTION FC_MovimentacaoOrdemCronologica("
        lwSQL &= "      @dtVencimentoInicial DATETIME"
        lwSQL &= "    , @dtVencimentoFinal   DATETIME"
        lwSQL &= "    , @PosicaoAteData      DATETIME"
        lwSQL &= "    , @ConsideraTodosEmpenhos INTEGER"
        lwSQL &= "    , @RelacaoOrdens VARCHAR(1000)"
        ' Declares a multi-statement table function whose typed result table comes from
        ' ObterCamposFunctionOrdemCronologica(True). The body is the caller's SQL, which should be
        ' the order blocks from ObterSQLConsultaOrdemCronologica.
        lwSQL &= ") RETURNS @RESULT_SET TABLE "
        lwSQL &= "          ("
        lwSQL &= ObterCamposFunctionOrdemCronologica(True)
        lwSQL &= "          ) AS"
        lwSQL &= " BEGIN "
        lwSQL &= parSQLMovimentacao
        lwSQL &= " RETURN"
        lwSQL &= " END;"

        If (Not supExecutaSQL(lwSQL, 512, parDataBaseMovto)) Then Return False

        Return True

    End Function

    ''' <summary>
    '''   Criar View Movimentação Ordem Cronológica.
    ''' </summary>
    ''' <param name="parDataBaseMovto">    Base de dados de movimento. </param>
    ''' <returns>
    '''   Verdadeiro ou Falso.
    ''' </returns>
    Private Function CriarViewTB(
                                ByVal parDataBaseMovto As DAODatabase
                                ) As Boolean

        ' Drops any earlier view without checking, then recreates it over the merged function with
        ' fixed arguments.
        supExecutaSQL("DROP VIEW DATAVIEW_ORDEM_CRONOLOGICA_TB", 128, parDataBaseMovto)

        Dim lwSQL As AutoStringBuilder = ""

        lwSQL &= " CREATE VIEW DATAVIEW_ORDEM_CRONOLOGICA_TB AS "
        lwSQL &= " SELECT *"
        ' The first argument is a fixed start date formatted by fugAjustaConsultaSQLComData; the
        ' final-date and position arguments are both the last day of the exercise.
        lwSQL &= String.Format(" FROM FC_MovimentacaoOrdemCronologica ({0}", GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(CDate("01/01/2000")))
        lwSQL &= String.Format("{0}{1}", Space(38), "," & FuncoesCalendario.FugObterUltimoDiaExercicioSQL())
        lwSQL &= String.Format("{0}{1}", Space(38), "," & FuncoesCalendario.FugObterUltimoDiaExercicioSQL())
        ' Passes 0 for @ConsideraTodosEmpenhos when any order in the PPA database has STATUS 2,
        ' and 1 otherwise. This decides whether the code-zero block runs.
        lwSQL &= String.Format(Space(38) & ",COALESCE((SELECT TOP 1 0 from {0}PPA.DBO.ORDEM_CRONOLOGICA WHERE STATUS = 2),1)", ParametrosSistema.PrefixoPPA)
        ' The all-orders marker makes every order block pass its test, so the view holds all
        ' orders' rows subject only to the flag above.
        lwSQL &= String.Format("{0}{1}", Space(38), ",'#99999999#'")
        lwSQL &= String.Format("{0})", Space(39))
        ' Keeps only budget and carried-over rows; extra-budget rows from order 0 are left out of
        ' the view.
        lwSQL &= " WHERE idEmpenho=1"

        '>> [0]: 01/01/2000
        '>>[1]: Período @dtVencimentoFinal
        '>>[2]: Período @PosicaoAteData
        '>>[3]: @Ordemcronológica

        If (Not supExecutaSQL(lwSQL, 512, parDataBaseMovto)) Then Return False

        Return True

    End Function

    ''' <summary>
    '''   Obter Empenhos à Pagar por Ordem Cronológica.
    ''' </summary>
    ''' <param name="parOrdemCronologicaPublicacao">   Ordem Cronológica. </param>
    ''' <param name="parSQLCriteriosOrdemCronologica"> Critérios Ordem Cronológica. </param>
    ''' <param name="parCamposOrdenacao">              Campos Ordenação. </param>
    ''' <param name="parNumeroRegistrosDesejados">     Número Registros Desejados. </param>
    ''' <param name="parExercicio">                    Exercício. </param>
    ''' <param name="parPrefixoPPA">                   Prefixo PPA. </param>
    ''' <param name="parDataBaseMovto">                Base de dados de movimento. </param>
    Public Function ObterEmpenhosAPagarPorOrdemCronologica(
                                                          ByVal parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao,
                                                          ByVal parSQLCriteriosOrdemCronologica As String,
                                                          ByVal parCamposOrdenacao As String,
                                                          ByVal parNumeroRegistrosDesejados As Integer,
                                                          ByVal parExercicio As Integer,
                                                          ByVal parPrefixoPPA As String,
                                                          ByVal parDataBaseMovto As DAODatabase
                                                          ) As ICollection(Of OrdemCronologicaPublicacao) Implements IOrdemCronologicaPublicacaoDao.ObterEmpenhosAPagarPorOrdemCronologica

        ' Runs the movement SQL directly rather than through a generated function, so the date
        ' placeholders are replaced with literal text before execution.
        Dim lwSQL As AutoStringBuilder

        ' Appends filters for a positive open balance and a block status of 0 or 2 to the caller's
        ' criteria, so only payable, unblocked items are returned.
        parSQLCriteriosOrdemCronologica &= " AND vlAPagar > 0"
        parSQLCriteriosOrdemCronologica &= " AND StatusBloqueioPagamento IN (0,2)"

        lwSQL = "SELECT "
        ' A positive count adds TOP n; zero or a negative value returns every matching row.
        If (parNumeroRegistrosDesejados > 0) Then
            lwSQL &= $" TOP {parNumeroRegistrosDesejados}"
        End If
        lwSQL &= " * FROM ("

        ' The sort-column flag is set when the caller's ordering mentions dtEmissaoDocto, so that
        ' column is selected and the ORDER BY can use it. The saving flag is off, so the other
        ' fiscal-document columns are absent.
        lwSQL &= ObterSQLMovimentacaoOrdemCronologica(
                                                     parOrdemCronologicaPublicacao,
                                                     parSQLCriteriosOrdemCronologica,
                                                     parExercicio,
                                                     parPrefixoPPA,
                                                     False,
                                                     (InStr(parCamposOrdenacao, "dtEmissaoDocto") > 0)
                                                     )
        lwSQL &= "        ) A"

        ' When the system's accounting form is the MasterSIAF enumerator, only rows whose unit has
        ' that same accounting form are kept.
        If ParametrosSistema.FormaContabilizacao = enuTipoBaseDados.MasterSIAF Then

            lwSQL &= " WHERE EXISTS (SELECT 1 FROM UnidadeGestora"
            lwSQL &= "                WHERE UnidadeGestora.cdUnidadeGestora = A.cdUnidadeGestora"
            lwSQL &= $"                 AND UnidadeGestora.idFormaContabilizacao = {enuTipoBaseDados.MasterSIAF.GetHashCode()})"

        End If

        ' parCamposOrdenacao is placed as given, so it must list columns that the SELECT above
        ' returns.
        lwSQL &= $" ORDER BY {parCamposOrdenacao}"

        ' Plain text replacement fills each placeholder everywhere it appears. The position date
        ' is the last day of the exercise, the due-date window starts at a fixed literal, and it
        ' ends on the last day of the exercise ten years ahead.
        lwSQL = lwSQL.ToString.Replace("@PosicaoAteData", GARMETIX.Financeira.Utils.FuncoesCalendario.FugObterUltimoDiaExercicioSQL())
        lwSQL = lwSQL.ToString.Replace("@dtVencimentoInicial", "01/01/2000")
        lwSQL = lwSQL.ToString.Replace("@dtVencimentoFinal", GARMETIX.Financeira.Utils.FuncoesCalendario.FugObterUltimoDiaExercicioSQL(ParametrosSistema.Exercicio + 10))

        ' Runs the SQL and turns every row into an OrdemCronologicaPublicacao.
        Return supEnumeraSQL(Of OrdemCronologicaPublicacao)(lwSQL.ToString, 0, parDataBaseMovto).ToList()

    End Function

    ''' <summary>
    ''' Narrows the payable-items query to one liquidation of one commitment and returns its first
    ''' row, or Nothing when it is not payable, is blocked or does not exist.
    ''' </summary>
    Public Function ObterEmpenhoAPagarPorOrdemCronologica(
                                                          ByVal parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao,
                                                          ByVal parSQLCriteriosOrdemCronologica As String,
                                                          ByVal parCamposOrdenacao As String,
                                                          ByVal parcdUnidadeGestora As Short,
                                                          ByVal pardtAnoEmissao As Short,
                                                          ByVal parnrEmpenho As String,
                                                          ByVal parNumeroSequenciaLiquidacao As Integer,
                                                          ByVal parExercicio As Integer,
                                                          ByVal parPrefixoPPA As String,
                                                          ByVal parDataBaseMovto As DAODatabase
                                                          ) As OrdemCronologicaPublicacao Implements IOrdemCronologicaPublicacaoDao.ObterEmpenhoAPagarPorOrdemCronologica

        ' Extends the caller's criteria with the full key (unit, year, escaped commitment number,
        ' liquidation sequence) before the outer method adds its own payable filters.
        parSQLCriteriosOrdemCronologica &= $" AND cdUnidadeGestora = {parcdUnidadeGestora} "
        parSQLCriteriosOrdemCronologica &= $" AND dtAnoEmissao = {pardtAnoEmissao}"
        parSQLCriteriosOrdemCronologica &= $" AND nrEmpenho = {FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho)}"
        parSQLCriteriosOrdemCronologica &= $" AND nrSequenciaLiquidacao = {parNumeroSequenciaLiquidacao}"


        ' Asks for one row; FirstOrDefault returns Nothing when the list is empty.
        Return ObterEmpenhosAPagarPorOrdemCronologica(
                                                      parOrdemCronologicaPublicacao,
                                                      parSQLCriteriosOrdemCronologica,
                                                      parCamposOrdenacao,
                                                      1,
                                                      parExercicio,
                                                      parPrefixoPPA,
                                                      parDataBaseMovto
                                                      ).FirstOrDefault

    End Function

End Class
