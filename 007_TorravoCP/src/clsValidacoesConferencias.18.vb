' Runs month-end validation checks VC36, VC37, VC38, VC40, VC41 and VC42 against the movement, PPA
' and PA databases, filtered by the selected managing unit or unit group, the rule month and the
' exercise year. Most checks build SQL text by concatenation, run it, and treat an empty result as
' a pass. Each public check has two modes. With no container, the check records its pass or fail
' through subGravaValidacaoResultado or subGravaValidacaoResultadoUG. With a container, the
' offending rows are copied into it for display and nothing is recorded. VC42 uses the private
' funExisteRegistroDepreciacao helper once for each qualifying unit.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class clsValidacoesConferencias

    ''' <summary>
    ''' Works in two stages. First it collects the revenue natures whose latest occurrence has
    ''' situation 1 and whose movements on current account 4 leave a non-zero balance. Then it
    ''' reports those movements grouped by account and nature code. Returns True when nothing is
    ''' found.
    ''' </summary>
    Public Function funValidate_VC36(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim rsMontaSQL As VBLibrary.DAORecordset
        Dim rsTemp As VBLibrary.DAORecordset

        Dim TemMovimento As Boolean
        Dim sql As String = ""

        Dim contineTemp As SULibrary.clsContainer

        Dim ClausulaGroupBy As String = ""
        Dim ClausulaValorMovimento As String = ""
        Dim ClausulaElementosComuns As String = ""

        Try
            Dim ListaNaturezas As String = ""
            ' Cutoff date for every query below: the last day of the rule month in the exercise
            ' year.
            Dim dtMovimento As Date = fugRetornaUltimoDiaMes(CDate("01/" & glfMesRegra & "/" & glbExercicio))

            ''===========================================================================================================
            ''Monta sql para seleção dos movimento de conta corrente que possuem naturezas de receitas desativadas.
            ''As unidades gestoras solicitadas serão utilizadas.
            sql = "SELECT DISTINCT 1 as idTipo, MovimentoCC_TCE.cdContaCorrenteTCE, MovimentoCC_TCE.idNaturezaReceita"
            sql &= " FROM MovimentoCC_TCE"
            sql &= String.Format("   INNER JOIN {0}PPA.dbo.PPANaturezaReceitaOcorrencia NRO", glbPrefixoPPA)
            sql &= "     ON NRO.idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceita"
            ' Only the most recent occurrence of each nature dated in or before the exercise year
            ' is joined, so the situation comes from its last change and not from older rows.
            sql &= "    AND NRO.dtAlteracao = (SELECT MAX(dtAlteracao)"
            sql &= String.Format("                            FROM {0}PPA.dbo.PPANaturezaReceitaOcorrencia NROV", glbPrefixoPPA)
            sql &= "                            WHERE NROV.idNaturezaReceita = NRO.idNaturezaReceita"
            sql &= String.Format("                             AND YEAR(NROV.dtAlteracao) <= {0}", glbExercicio)
            sql &= "                           )"
            sql &= String.Format("  WHERE MovimentoCC_TCE.cdUnidadeGestora IN {0}", glfinGrupoUnidadeGestora)
            sql &= "    AND NRO.idSituacao = 1"
            sql &= "    AND MovimentoCC_TCE.cdContaCorrenteTCE = 4"
            sql &= String.Format("   AND MovimentoCC_TCE.dtMovimento <= {0}", funSQLAjustaData(dtMovimento))

            ' The second branch repeats the filter against idNaturezaReceitaOriginal and tags its
            ' rows with idTipo 2, so the balance query below knows which column to filter. The
            ' same nature can come out of both branches.
            sql &= " UNION ALL"

            sql &= " SELECT DISTINCT 2 As idTipo, cdContaCorrenteTCE, idNaturezaReceitaOriginal As idNaturezaReceita "
            sql &= "   FROM MovimentoCC_TCE"
            sql &= String.Format("     INNER JOIN {0}PPA.dbo.PPANaturezaReceitaOcorrencia NRO", glbPrefixoPPA)
            sql &= "       ON NRO.idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceitaOriginal"
            sql &= "      AND NRO.dtAlteracao = (SELECT MAX(dtAlteracao)"
            sql &= String.Format("                              FROM {0}PPA.dbo.PPANaturezaReceitaOcorrencia NROV", glbPrefixoPPA)
            sql &= "                              WHERE NROV.idNaturezaReceita = NRO.idNaturezaReceita"
            sql &= String.Format("                               AND YEAR(NROV.dtAlteracao) <= {0}", glbExercicio)
            sql &= "                             )"
            sql &= String.Format("  WHERE MovimentoCC_TCE.cdUnidadeGestora IN {0}", glfinGrupoUnidadeGestora)
            sql &= "    AND NRO.idSituacao = 1"
            sql &= "    AND MovimentoCC_TCE.cdContaCorrenteTCE = 4"
            sql &= String.Format("   AND MovimentoCC_TCE.dtMovimento <= {0}", funSQLAjustaData(dtMovimento))

            ' Any failed query throws, and the Catch below reports it and returns False.
            If Not SULibrary.modSUSQL.supConsultaSQL(sql, 0, glbDatabaseMvtoODBC, rsMontaSQL) Then
                Throw New ArgumentException("Erro ao consultar as informações.")
            End If

            ''Enquanto houver registros.
            Do While Not rsMontaSQL.EOF
                '' Carrega os elementos comuns que participam do Id da CC
                contineTemp = New SULibrary.clsContainer

                ''Elementos comuns
                sql = " SELECT * FROM PPACC_TCE_Elementos a, PPAElementoComum b"
                ' Loads the common elements that identify this current account, using its latest
                ' configuration dated on or before glbDtMovimento. That date differs from the
                ' rule-month cutoff used elsewhere. This query runs against the PA database.
                sql &= " WHERE b.idElementoComum = a.idElementoComum"
                sql &= String.Format("  AND b.idTipo = {0}", enumTipoElementoComum.IdentificadorCC_TCE.GetHashCode())
                sql &= String.Format("  AND a.cdContaCorrenteTCE = {0}", rsMontaSQL("cdContaCorrenteTCE").Value)

                sql &= "   AND a.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPACC_TCE_Elementos Vigencia"
                sql &= "                         WHERE Vigencia.cdContaCorrenteTCE = a.cdContaCorrenteTCE"
                sql &= String.Format("                          AND Vigencia.dtAlteracao <= {0}", funSQLAjustaData(VariaveisGlobais.glbDtMovimento))
                sql &= "                       )"

                If Not SULibrary.modSUSQL.supConsultaSQL(sql, 0, glbDataBasePAODBC, rsTemp) Then
                    Throw New ArgumentException("Erro ao consultar as informações dos elementos comuns.")
                End If

                ' With no element rows the container stays empty, and the element list built below
                ' is empty.
                If Not rsTemp.EOF Then contineTemp.LoadFromRecordset(rsTemp, False)
                rsTemp.Close()

                ''Coluna de agrupamento: conta + UG + CC.
                ClausulaGroupBy = "a.cdUnidadeGestora, a.cdContaContabil, a.cdContaCorrenteTCE"

                ' Debits are negated and all other value types are added. For example, D 100 and C
                ' 150 give -100 + 150 = 50.
                ClausulaValorMovimento = String.Format(" COALESCE(SUM(CASE WHEN a.idTipoValor = {0} THEN a.vlMovimento * -1 ELSE a.vlMovimento END),0) As vlSaldo", funSQLAjustaString("D"))

                ClausulaElementosComuns = ""
                ' Builds a comma-separated list such as "a.col1, a.col2" from
                ' dsCampoElementoComum. The separator is added only once the list is non-empty.
                While Not contineTemp.EOF
                    If VBLibrary.VB6Methods.Len6(ClausulaElementosComuns) Then ClausulaElementosComuns += ", "
                    ClausulaElementosComuns += "a." & contineTemp.FieldByName("dsCampoElementoComum").AsString
                    contineTemp.MoveNext()
                End While

                ' Groups by UG, account, current account and every element column, so opposite
                ' movements cancel only within the same combination. A nature counts when any one
                ' combination keeps a non-zero balance.
                sql = "SELECT * FROM ("
                sql &= String.Format(" SELECT {0}, {1}, {2}", ClausulaGroupBy, ClausulaElementosComuns, ClausulaValorMovimento)
                sql &= "    FROM MovimentoCC_TCE a"
                sql &= String.Format("  WHERE a.cdUnidadeGestora IN {0}", glfinGrupoUnidadeGestora)
                sql &= String.Format("    AND a.cdContaCorrenteTCE = {0}", rsMontaSQL("cdContaCorrenteTCE").Value)
                sql &= String.Format("    AND a.dtMovimento <= {0}", funSQLAjustaData(dtMovimento))

                ' A type 1 row filters on the current nature and a type 2 row on the original one,
                ' matching the branch of the union that produced the row.
                If rsMontaSQL("idTipo").Value = 1 Then
                    sql &= String.Format(" AND a.idNaturezaReceita = {0}", rsMontaSQL("idNaturezaReceita").Value)
                Else
                    sql &= String.Format(" AND a.idNaturezaReceitaOriginal = {0}", rsMontaSQL("idNaturezaReceita").Value)
                End If

                sql &= String.Format(" GROUP BY {0}, {1}", ClausulaGroupBy, ClausulaElementosComuns)
                sql &= " ) a"
                sql &= " WHERE a.vlSaldo <> 0"

                If Not SULibrary.modSUSQL.supConsultaSQL(sql, 0, glbDatabaseMvtoODBC, rsTemp) Then
                    Throw New ArgumentException("Erro ao calcular os saldos correntes.")
                End If

                ' Any non-zero group appends the nature, so natures 12 and then 15 give "(12, 15".
                ' The closing parenthesis is added after the loop, and a nature flagged by both
                ' branches appears twice.
                If Not rsTemp.EOF Then
                    If ListaNaturezas = "" Then
                        ListaNaturezas = "(" & rsMontaSQL("idNaturezaReceita").Value
                    Else
                        ListaNaturezas = ListaNaturezas & (", " & rsMontaSQL("idNaturezaReceita").Value)
                    End If
                End If
                rsTemp.Close()

                '' Próximo registro
                rsMontaSQL.MoveNext()
            Loop
            ' Closed here because rsMontaSQL is reused for the final report query.
            rsMontaSQL.Close()

            ' "(-1)" keeps both IN clauses below syntactically valid when no nature was flagged.
            If ListaNaturezas <> "" Then
                ListaNaturezas = ListaNaturezas & ")"
            Else
                ListaNaturezas = "(-1)"
            End If

            ''===========================================================================================================
            ''Monta sql para seleção dos movimento de conta corrente que possuem naturezas de receitas desativadas.
            ''As unidades gestoras solicitadas serão utilizadas.
            sql = "  SELECT cdContaCorrenteTCE 'CC TCE', cdUnidadeGestora 'UG', cdContaContabil 'Conta',"
            ' Shows the code of the current nature, and falls back to the original nature's code
            ' when the view has no match for it.
            sql &= "        COALESCE(NR.cdNaturezaReceita,NRO.cdNaturezaReceita) 'Natureza da Receita',"
            sql &= String.Format("       COALESCE(SUM(CASE WHEN a.idTipoValor = {0} THEN a.vlMovimento * -1 ELSE a.vlMovimento END),0) 'Saldo'", funSQLAjustaString("D"))
            sql &= "   FROM MovimentoCC_TCE a"
            sql &= "      LEFT JOIN DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO NR"
            sql &= "        ON NR.idNaturezaReceita = a.idNaturezaReceita"
            sql &= "      LEFT JOIN DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO NRO"
            sql &= "        ON NRO.idNaturezaReceita = a.idNaturezaReceitaOriginal"
            sql &= String.Format(" WHERE a.cdUnidadeGestora IN {0}", glfinGrupoUnidadeGestora)
            sql &= "    AND a.cdContaCorrenteTCE = 4"
            sql &= String.Format("   AND a.dtMovimento <= {0}", funSQLAjustaData(dtMovimento))
            ' A movement is included when either its current or its original nature is in the
            ' flagged list.
            sql &= String.Format("   AND (a.idNaturezaReceita IN {0}", ListaNaturezas)
            sql &= String.Format("    OR  a.idNaturezaReceitaOriginal IN {0}", ListaNaturezas)
            sql &= "        )"

            sql &= " GROUP BY cdContaCorrenteTCE, cdUnidadeGestora, cdContaContabil, COALESCE(NR.cdNaturezaReceita,NRO.cdNaturezaReceita)"
            ' The same debit-negated sum as in the grouping query. Groups that net to zero are
            ' dropped.
            sql &= String.Format(" HAVING COALESCE(SUM(CASE WHEN a.idTipoValor = {0} THEN a.vlMovimento * -1 ELSE a.vlMovimento END),0) <> 0", funSQLAjustaString("D"))

            sql &= " ORDER BY cdContaCorrenteTCE, cdUnidadeGestora, cdContaContabil, COALESCE(NR.cdNaturezaReceita,NRO.cdNaturezaReceita)"

            If Not SULibrary.modSUSQL.supConsultaSQL(sql,
                                                     0, ''Consulta
                                                     glbDatabaseMvtoODBC, ''Banco de dados
                                                     rsMontaSQL) Then ''Nome do recordset
                Throw New ArgumentException("Erro ao consultar movimentos correntes com naturezas de receitas desativadas.")
            End If

            ' True means no offending rows, so this value is the pass flag despite its name.
            TemMovimento = rsMontaSQL.EOF

            ' Check mode records the result for the whole unit group. Display mode loads the rows
            ' into the container instead.
            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VC36", TemMovimento, glfinGrupoUnidadeGestora, Nothing)
            Else
                parContainer.LoadFromRecordset(rsMontaSQL, True)
            End If

            rsMontaSQL.Close()

            funValidate_VC36 = TemMovimento
        Catch ex As Exception
            ' Any exception is reported to the user and the check fails.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funValidate_VC36 = False
        End Try

    End Function

    ''' <summary>
    ''' Lists empenho numbers from 1 up to the highest number issued in the exercise that have no
    ''' matching empenho for the current UG by the end of the rule month. Returns True when there
    ''' are no gaps.
    ''' </summary>
    Public Function funValidate_VC37(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim rsMontaSQL As VBLibrary.DAORecordset
        Dim TemMovimento As Boolean
        Dim sql As String = ""
        Dim UnidadeGestora As New SULibrary.clsContainer
        Dim Numeros As New SULibrary.clsContainer
        ' Encontra os primeiros Empenhos em que cada Unidade Gestora causa falha de
        ' necessidade de Controle

        Try
            sql = ""
            sql &= " SELECT cdUnidadeGestora, idSequenciaEmpenhoUG "
            sql &= " FROM UnidadeGestora UG "
            ' Reads the numbering flag of the current UG. It decides below whether the highest
            ' number comes from this UG alone or from all UGs that share the flag.
            sql &= " WHERE UG.cdUnidadeGestora = " & glfcdUnidadeGestora

            ' A failed load leaves the function without recording anything, and the unassigned
            ' result is False.
            If Not UnidadeGestora.LoadFromSQL(sql, glbDatabaseMvtoODBC, 0, False) Then Exit Function

            ' Encontra o último Empenho de cada Unidade Gestora
            sql = ""
            ' COALESCE makes MAXEMP 0 when no empenho exists, and the UG code is returned as a
            ' literal column.
            sql &= " SELECT " & glfcdUnidadeGestora & " AS cdUnidadeGestora, "
            sql &= "        COALESCE(MAX(CAST(A.nrEmpenho AS NUMERIC)),0) AS MAXEMP"
            sql &= " FROM Empenho A "
            sql &= " WHERE A.dtAnoEmissao = " & glbExercicio

            ' With flag 1, the highest number is taken across every UG whose flag is 1. Otherwise
            ' only the current UG's own empenhos count.
            If UnidadeGestora.FieldByName("idSequenciaEmpenhoUG").AsInteger = 1 Then
                sql &= "  AND A.cdUnidadeGestora  IN ("
                sql &= "       SELECT cdUnidadeGestora "
                sql &= "       FROM UnidadeGestora UG "
                sql &= "       WHERE idSequenciaEmpenhoUG = 1 ) "
            Else
                sql &= "  AND A.cdUnidadeGestora = " & glfcdUnidadeGestora
            End If

            sql &= "  AND A.dtEmissaoEmpenho <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiaMes(CDate("01/" & glfMesRegra & "/" & glbExercicio)))

            ' The container is reused for this query. Because cdUnidadeGestora comes back as a
            ' literal, the reads below still find both fields.
            If Not UnidadeGestora.LoadFromSQL(sql, glbDatabaseMvtoODBC, 512, False) Then Exit Function

            sql = ""
            ' Recursive CTE producing the numbers 1..MAXEMP. With MAXEMP 5 and empenhos 1, 2, 4
            ' and 5, only 3 is returned. With MAXEMP 0 the seed row 1 still exists, but TOP 0
            ' returns nothing.
            sql &= " WITH Gerador(Id) "
            sql &= "      AS ( "
            sql &= "        SELECT CAST(1 as NUMERIC) "
            sql &= "        UNION ALL "
            sql &= "        SELECT CAST(Id + 1 as NUMERIC) "
            sql &= "        FROM Gerador "
            sql &= "        WHERE Id < " & UnidadeGestora.FieldByName("MAXEMP").AsString
            sql &= " ) "

            sql &= " SELECT TOP " & UnidadeGestora.FieldByName("MAXEMP").AsString & " Id, "
            ' Check mode returns a raw UG and number. Display mode pads the UG to four digits and
            ' the number to six, followed by "/", the exercise year and " - Inexistente".
            If parContainer Is Nothing Then
                sql &= "     CAST(" & UnidadeGestora.FieldByName("cdUnidadeGestora").AsString & " as SMALLINT) as cdUnidadegestora, "
                sql &= "     CAST(Id as varchar(6)) AS NrEmpenho "
            Else
                sql &= "     RIGHT('0000' + CAST(" & UnidadeGestora.FieldByName("cdUnidadeGestora").AsString & " as VARCHAR(4)),4) 'UG', "
                sql &= "     RIGHT('000000' + CAST(Id as varchar(6)),6) + '/' + CAST(" & glbExercicio & " as CHAR(4)) + ' - Inexistente' AS Empenho "
            End If
            sql &= " FROM Gerador "
            ' The gap search matches only the current UG's empenhos, even when MAXEMP came from
            ' the shared group.
            sql &= " LEFT JOIN Empenho A ON CAST(A.nrEmpenho AS NUMERIC) = Gerador.Id "
            sql &= "                             AND A.dtAnoEmissao = " & glbExercicio
            sql &= "                             AND A.cdUnidadeGestora = " & UnidadeGestora.FieldByName("cdUnidadeGestora").AsString
            sql &= "                             AND A.dtEmissaoEmpenho <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiaMes(CDate("01/" & glfMesRegra & "/" & glbExercicio)))
            ' MAXRECURSION 0 lifts SQL Server's default limit of 100 recursion levels, which the
            ' CTE would exceed for any MAXEMP above 100.
            sql &= " WHERE CAST(A.nrEmpenho AS NUMERIC) IS NULL OPTION(MAXRECURSION 0) ;"

            If Not SULibrary.modSUSQL.supCreateRecordset(sql, 512,
                                                     glbDatabaseMvto, ''Banco
                                                     glbDatabaseMvtoODBC,  ''Banco ODBC
                                                     SULibrary.TipoRecordset.Somente_Leitura, ''Modo
                                                     SULibrary.modSUSQL.glbPlataforma,  ''Plataforma
                                                     rsMontaSQL) Then  ''recordset
                Exit Function
            End If

            ''Carrega o container
            Numeros.LoadFieldsFromRecordset(rsMontaSQL)
            If Not rsMontaSQL.EOF Then
                While Not rsMontaSQL.EOF
                    Numeros.Insert()
                    ''Carrega um registro do recordset no container
                    Numeros.LoadRecordFromRecordset(rsMontaSQL)
                    rsMontaSQL.MoveNext()
                End While
            End If

            ' Processando um consulta com todos os empenhos totais das unidades gestoras
            TemMovimento = Numeros.EOF

            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VC37", TemMovimento, "(" & glfcdUnidadeGestora & ")", Nothing)
            Else
                ' Drops the generator column, so the displayed rows carry only the UG and empenho
                ' text.
                Numeros.DeleteField("Id")
                parContainer.LoadFromContainer(Numeros, "", True)
            End If

            funValidate_VC37 = TemMovimento

        Catch ex As Exception
            ' Shows the translated error. The result is never assigned on this path, so the
            ' function returns False.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Public Function funValidate_VC38(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        '=========================================================================================================================================
        'Objetivo..........: Buscar movimentos na saldo contábil que não tenham contas contábeis de nível de escrituração.
        '-----------------------------------------------------------------------------------------------------------------------------------------
        'Parametros........: -
        '-----------------------------------------------------------------------------------------------------------------------------------------
        'Retorno...........: Verdadeiro se não existir erro
        '=========================================================================================================================================
        Dim rsMontaSQL As VBLibrary.DAORecordset
        Dim vlRetorno As Boolean
        Dim sql As String

        sql = ""

        On Error GoTo erro_funValidate_VC38

        ' Check mode returns at most one row, the distinct current UG, and grouping still happens
        ' by account. Display mode returns one row per account.
        If parContainer Is Nothing Then

            sql &= "SELECT DISTINCT Saldo.cdUnidadeGestora "
        Else
            sql = " SELECT "
            sql &= "       Conta.cdContaContabil 'Conta Contábil',"
            sql &= "       Conta.cdNivelContabil 'Nível Contábil',"
            sql &= "       Conta.dsConta 'Descrição da Conta Contábil',"
            sql &= "       RIGHT('0000' + CAST(Saldo.cdUnidadeGestora as VARCHAR(4)),4) 'UG', "
            ' The balance is shown as an absolute value with its side. For example, debit 200 and
            ' credit 500 give 300 with "C".
            sql &= "       ABS(SUM(vlDebito-vlCredito)) AS 'Saldo Atual', "
            sql &= "       CASE WHEN SUM(vlDebito-vlCredito) < 0 THEN 'C' ELSE 'D' END AS 'D/C'"
        End If

        ' The account catalog comes from a PPA table function evaluated at the last day of the
        ' rule month, called with second argument 1. Only accounts with situation 1 are kept.
        sql &= "   FROM " & glbPrefixoPPA & "PPA.dbo.FC_PPAContaContabil_Data(" & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & ",1) Conta"
        sql &= "  INNER JOIN SaldoContaContabil Saldo ON (Saldo.cdContaContabil = Conta.cdContaContabil)"
        sql &= "  WHERE Conta.idSituacao = 1"
        ' Balances are accumulated over every month up to and including the rule month.
        sql &= "    AND Saldo.dtMesMovimento <= " & glfMesRegra
        sql &= "    AND Saldo.cdUnidadeGestora = " & glfcdUnidadeGestora

        sql &= "  GROUP BY Conta.cdContaContabil, Conta.cdNivelContabil, Conta.dsConta, Saldo.cdUnidadeGestora"
        sql &= " HAVING SUM(vlDebito - vlCredito) <> 0"

        If parContainer IsNot Nothing Then sql &= " ORDER BY Conta.cdContaContabil"

        ' When the query fails, execution falls through to the error label below.
        If SULibrary.modSUSQL.supConsultaSQL(sql,
                                            512, ''Consulta
                                            glbDatabaseMvtoODBC,  ''Banco de dados
                                            rsMontaSQL) Then
            ' True when no account with a non-zero balance was found.
            vlRetorno = rsMontaSQL.EOF

            If parContainer Is Nothing Then
                ' Recorded through the single-UG routine, with the current UG code and 0.
                subGravaValidacaoResultado("VC38", vlRetorno, glfcdUnidadeGestora, 0)
            Else
                parContainer.LoadFromRecordset(rsMontaSQL, True)
            End If

            funValidate_VC38 = vlRetorno

            rsMontaSQL.Close()
            Exit Function
        End If

' Reached after a runtime error or a failed query. The system message is shown and the check
' fails.
erro_funValidate_VC38:
        modFuncoesMensagens.sugTrataMensagensSistema("")

        funValidate_VC38 = False
    End Function

    ''' <summary>
    ''' Lists expense natures used by the selected units, with non-zero budget balances up to the
    ''' rule month, that have an MSC relationship valid in the exercise year. Returns True when none
    ''' exist.
    ''' </summary>
    Public Function funValidate_VC41(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim rsMontaSQL As VBLibrary.DAORecordset
        Dim vlRetorno As Boolean
        Dim sql As String

        sql = ""

        ' Check mode keeps the UG column, so the recordset passed to the recording routine carries
        ' one row per unit. Display mode shows codes and descriptions.
        If parContainer IsNot Nothing Then
            sql = "SELECT ND.cdNaturezaDespesa AS 'Natureza do Sistema', ND.dsNaturezaDespesa AS 'Descrição', NDR.CODIGO_NATUREZA AS 'Natureza MSC', NDR.DESCRICAO_NATUREZA AS 'Descrição MSC' "
        Else
            sql = "SELECT ND.cdNaturezaDespesa, NDR.CODIGO_NATUREZA, SD.cdUnidadeGestora "
        End If
        sql = sql & "   FROM DATAVIEW_Natureza_Despesa_Relacionada NDR "
        sql = sql & "   JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa = NDR.ID_NATUREZA_DESPESA_TORRAVO "
        ' Derived table of expenses per UG. The nature comes from DESPESA and falls back to
        ' DESPESASECUNDARIA when the primary expense has none.
        sql = sql & "   JOIN (SELECT SD.cdUnidadeGestora, SD.cdDespesa, "
        sql = sql & "                IIF(DES.idNaturezaDespesa IS NULL, DESSEC.idNaturezaDespesa, DES.idNaturezaDespesa) idNaturezaDespesa "
        sql = sql & "           FROM SALDODESPESA AS SD "
        sql = sql & "           LEFT JOIN DESPESA DES ON DES.cdUnidadeGestora = SD.cdUnidadeGestora AND DES.cdDespesa = SD.cdDespesa "
        sql = sql & "           LEFT JOIN DESPESASECUNDARIA DESSEC ON DESSEC.cdUnidadeGestora = SD.cdUnidadeGestora AND DESSEC.cdDespesaSecundaria = SD.cdDespesa "
        sql = sql & String.Format("         WHERE SD.dtMesMovimento BETWEEN 1 AND {0} ", glfMesRegra)
        sql = sql & String.Format("           AND SD.cdUnidadeGestora IN {0} ", glfinGrupoUnidadeGestora)
        sql = sql & "          GROUP BY SD.cdUnidadeGestora, SD.cdDespesa, DESSEC.idNaturezaDespesa, DES.idNaturezaDespesa "
        ' An expense is kept if any one of the nine summed values is non-zero over months 1
        ' through the rule month.
        sql = sql & "         HAVING SUM(SD.vlOrcado) <> 0 OR SUM(SD.vlEmpenhado) <> 0 OR SUM(SD.vlLiquidado) <> 0 OR SUM(SD.vlPago) <> 0 "
        sql = sql & "             OR SUM(SD.vlReserva) <> 0 OR SUM(SD.vlBLoqueado) <> 0 OR SUM(SD.vlSuplementado) <> 0 "
        sql = sql & "             OR SUM(SD.vlCreditoEspecial) <> 0 OR SUM(SD.vlCreditoExtraord) <> 0 "
        sql = sql & "         ) SD ON SD.idNaturezaDespesa = ND.idNaturezaDespesa "
        ' Keeps only relationship rows with base N, type S and source nature MSC, joined to system
        ' natures of type 0.
        sql = sql & String.Format(" WHERE NDR.BASE_ORIGEM = 'N' AND NDR.TIPO = 'S' AND ND.idTipo = 0 AND NDR.ID_NATUREZA_ORIGEM = {0} ", CInt(enuNatureza.msc))
        ' Both the relationship window and the nature window must include the exercise year,
        ' compared by year only.
        sql = sql & String.Format("   AND {0} BETWEEN YEAR(NDR.DATA_INICIO_RELACIONAMENTO) AND YEAR(NDR.DATA_FINAL_RELACIONAMENTO) ", glbExercicio)
        sql = sql & String.Format("   AND {0} BETWEEN YEAR(NDR.DATA_INICIO_NATUREZA) AND YEAR(NDR.DATA_FINAL_NATUREZA) ", glbExercicio)
        If parContainer Is Nothing Then
            sql = sql & "  GROUP BY ND.cdNaturezaDespesa, NDR.CODIGO_NATUREZA, SD.cdUnidadeGestora  "
        Else
            sql = sql & "  GROUP BY ND.cdNaturezaDespesa, ND.dsNaturezaDespesa, NDR.CODIGO_NATUREZA, NDR.DESCRICAO_NATUREZA "
        End If
        If parContainer IsNot Nothing Then sql = sql & "  ORDER BY ND.cdNaturezaDespesa "

        If Not SULibrary.modSUSQL.supConsultaSQL(sql,
                                                  512,  ''Consulta
                                                  glbDatabaseMvtoODBC,  ''Banco de dados
                                                  rsMontaSQL) Then  ''Nome do recordset
            ' A failed query returns False without a message or a recorded result.
            Return False
        Else
            vlRetorno = rsMontaSQL.EOF

            If parContainer Is Nothing Then
                ' The offending rows are passed along with the result.
                subGravaValidacaoResultadoUG("VC41", vlRetorno, glfinGrupoUnidadeGestora, rsMontaSQL)
            Else
                parContainer.LoadFromRecordset(rsMontaSQL, True)
            End If
            rsMontaSQL.Close()

            Return vlRetorno
        End If
    End Function

    ''' <summary>
    ''' Asks the accounting-queue service for movements still pending accounting. Any returned item
    ''' fails the check, and display mode lists the items.
    ''' </summary>
    Public Function funValidate_VC40(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim vlRetorno As Boolean = True
        Dim prefixoDB As String

        ' Table path handed to the service: the exercise's CPE database MOVIMENTO table, under
        ' glbPrefixoSql.
        prefixoDB = glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO "

        On Error GoTo erro_funVC40

        Dim servico As New ContabilizacaoFilaServico(False)
        ' The first argument is True when the current UG code is 9999. The date is the last day of
        ' the rule month.
        Dim ugs As ICollection(Of ContabilizacaoFilaViewModel) = servico.ObterUgsComContabilizacaoPendente(glfcdUnidadeGestora = 9999, glfinGrupoUnidadeGestora, fugRetornaUltimoDiadoMes(glfMesRegra), prefixoDB, glbDataBasePAODBC)
        ' A Nothing or empty collection leaves the check passing.
        If ugs IsNot Nothing AndAlso ugs.Any Then vlRetorno = False
        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC40", vlRetorno, glfinGrupoUnidadeGestora, Nothing)
        Else
            ' In display mode the container gets fields and rows only when items exist. Otherwise
            ' it is left untouched.
            If ugs IsNot Nothing AndAlso ugs.Any Then
                vlRetorno = False
                If parContainer Is Nothing Then
                    subGravaValidacaoResultadoUG("VC40", vlRetorno, glfinGrupoUnidadeGestora, Nothing)
                Else
                    parContainer.AddField("Unidade Gestora", SULibrary.enuContainerDataType.Texto)
                    parContainer.AddField("Número do Lançamento", SULibrary.enuContainerDataType.Inteiro)
                    parContainer.AddField("Data do Movimento", SULibrary.enuContainerDataType.Data)
                    parContainer.AddField("Valor", SULibrary.enuContainerDataType.Moeda)
                    parContainer.AddField("Fato Contábil", SULibrary.enuContainerDataType.Texto)
                    For Each ugTemp As ContabilizacaoFilaViewModel In ugs
                        parContainer.Insert()
                        ' Shows the UG as its code followed by the description from fugBuscaDsUG.
                        parContainer.FieldByName("Unidade Gestora").AsString = ugTemp.UnidadeGestora & " - " & fugBuscaDsUG(ugTemp.UnidadeGestora)
                        parContainer.FieldByName("Número do Lançamento").AsInteger = ugTemp.Lancamento
                        parContainer.FieldByName("Data do Movimento").AsDate = ugTemp.DataMovimento
                        parContainer.FieldByName("Valor").AsCurrency = ugTemp.ValorMovimento
                        parContainer.FieldByName("Fato Contábil").AsString = ugTemp.DescricaoFatoContabil
                    Next
                End If
            End If
        End If

        funValidate_VC40 = vlRetorno

        Exit Function
' Shows the translated error and fails the check.
erro_funVC40:
        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        funValidate_VC40 = False
    End Function

    ''' <summary>
    ''' True when the UG has at least one Patrimonio-system movement in the rule month whose motor
    ''' rule name starts with "Depreciações".
    ''' </summary>
    Private Function funExisteRegistroDepreciacao(parcdUnidadeGestora As Integer) As Boolean
        Dim sql As String

        sql = "SELECT TOP 1 1"
        sql = sql & " FROM Movimento"
        sql = sql & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.Regra Regra ON (Regra.cdRegra = Movimento.cdRegraMotor)"
        sql = sql & " WHERE idSistema = " & enumSistema.Patrimonio
        ' Only the month is compared, not the year.
        sql = sql & "   AND MONTH(dtMovimento) = " & glfMesRegra
        sql = sql & "   AND cdUnidadeGestora = " & parcdUnidadeGestora
        ' Prefix match on the rule's call name.
        sql = sql & "   AND nmChamada LIKE 'Depreciações%'"

        Return SULibrary.modSUSQL.supExisteSQL(sql, 512, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Records one depreciation result per selected UG that is integrated with PP, or every
    ''' selected UG when code 9999 is integrated. Returns False if any of them lacks a depreciation
    ''' movement.
    ''' </summary>
    Public Function funValidate_VC42() As Boolean
        Dim vlRetorno As Boolean = True
        Dim CadastroVigente As Boolean

        Dim servico As New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
        Dim todasUGs As ICollection(Of UnidadeGestoraViewModel) = servico.ObterTodasAtivas(glbDatabaseMvtoODBC)
        ' Turns the group text into a "#"-delimited list. "(1, 12)" becomes "#1#12#", so searching
        ' for "#1#" cannot match unit 12.
        Dim UGsSelecionadas As String = "#" & glfinGrupoUnidadeGestora.Replace(" ", "").Replace(",", "#").Replace(")", "#").Replace("(", "")

        ' InStr returns a position, and any non-zero position counts as True here.
        For Each ug As UnidadeGestoraViewModel In todasUGs
            'Se a UG está no conjuto de UGs
            If InStr(UGsSelecionadas, "#" & CStr(ug.CdUnidadeGestora) & "#") Then
                'Só continua se a UG é PP ou o Global é PP
                If fugIntegradoPP(ug.CdUnidadeGestora) OrElse fugIntegradoPP(9999) Then
                    ' A UG passes only when a depreciation movement exists for it in the rule
                    ' month.
                    CadastroVigente = funExisteRegistroDepreciacao(ug.CdUnidadeGestora)

                    ' Each UG gets its own recorded result, wrapped in parentheses as a one-unit
                    ' group.
                    subGravaValidacaoResultadoUG("VC42", CadastroVigente, "(" & CStr(ug.CdUnidadeGestora) & ")", Nothing)
                    If Not CadastroVigente Then vlRetorno = False
                End If
            End If
        Next

        ' True when no UG qualifies. There is no error handler, so exceptions propagate to the
        ' caller.
        Return vlRetorno
    End Function

End Class
