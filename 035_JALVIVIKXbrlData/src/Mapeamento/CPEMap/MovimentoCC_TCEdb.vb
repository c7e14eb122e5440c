' Builds and runs T-SQL that totals current-account movements from movimentocc_tce for one fiscal
' year and month, and returns rows that Dapper maps to MovimentoCC_TCE. GetSql produces the
' row-level inner query. It gives each movement an apportionment month, signs its value by debit
' or credit, remaps its chart-of-accounts id, and filters by status, unit and excluded accounts,
' in joins whose database name comes from the IPPAContext. The two outer builders wrap that query,
' keep months up to the requested one and sum per account; one of them also groups by the detail
' columns chosen for a TCE current-account code. The public methods only build the text and run it
' on the connection, so every argument is written into the SQL text itself and no Dapper
' parameters are passed.
Imports Dapper
Imports Torravo.Financeira
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE

Namespace Mapeamento.CPEMap
    ''' <summary>
    ''' Gets its connection from EntityDb, which the query methods use as _Connection, and
    ''' implements IRepositoryMovimentoCC_TCE through two public query methods that each delegate to
    ''' a Friend SQL builder.
    ''' </summary>
    Friend Class MovimentoCC_TCEdb
        Inherits EntityDb
        Implements IRepositoryMovimentoCC_TCE

#Region " Propriedades "

        ''' <summary>
        ''' Supplies NomeBancoDados, which is written as the {0}.dbo. prefix of every
        ''' plan-of-accounts table and function that the generated SQL references.
        ''' </summary>
        Private _PPAContext As IPPAContext
        ''' <summary>
        ''' Custom .NET date pattern used for every date literal. The hyphens are literal
        ''' characters, so the last day of 2021 renders as 12-31-2021, and the callers then wrap it
        ''' in single quotes.
        ''' </summary>
        Private Const cFormatoDataSQL As String = "MM-dd-yyyy"

#End Region

#Region " Construtores "

        ''' <summary>
        ''' Keeps the given PPA context for later SQL building and hands the connection to the base
        ''' class, which the query methods read through _Connection.
        ''' </summary>
        Public Sub New(ByVal parConnection As IDbConnection, ByVal parPpaContext As IPPAContext)
            MyBase.New(parConnection)

            _PPAContext = parPpaContext

        End Sub

#End Region

#Region " Consultas "

        ''' <summary>
        ''' Builds the aggregate query for one TCE current-account code. It wraps GetSql as derived
        ''' table M, keeps apportionment months up to parDtMesMovimento for that code, and sums
        ''' vlMovimentoFatorado per plan account, idEncerramento and the code's detail columns. The
        ''' detail columns are both selected and grouped, so each output row is one distinct
        ''' combination of them.
        ''' </summary>
        Friend Function GetSqlAllByDtMesTipoMovimentoCC(ByVal parDtMesMovimento As Integer, _
                                                          ByVal parTipoMovimento As Comum.enuTipoMovimento,
                                                          ByVal parCdContaCorrenteTCE As Integer, ByVal parSomenteContaComMovimento As Boolean, _
                                                          parExercicio As Integer, ByVal parUGsComPermissaoImportacao As List(Of Short), parCdUG As Short) As String

            Dim _sql As New System.Text.StringBuilder
            ' Maps each TCE current-account code from 101 to 109 to the columns of M that detail
            ' it. The same list feeds both the SELECT and the GROUP BY, so they always match. A
            ' code outside these keys makes the lookups below throw KeyNotFoundException.
            Dim _cdEstrategias As New Dictionary(Of Integer, List(Of String))

            _cdEstrategias.Add(101, New List(Of String)({"M.PODER_ORGAO"}))
            _cdEstrategias.Add(102, New List(Of String)({"M.PODER_ORGAO", "M.IdSuperavitFinanceiro"}))
            _cdEstrategias.Add(103, New List(Of String)({"M.PODER_ORGAO", "M.IdSuperavitFinanceiro",
                                                         "M.DIVIDA_CONSOLIDADA"}))
            _cdEstrategias.Add(104, New List(Of String)({"M.PODER_ORGAO", "M.IdSuperavitFinanceiro",
                                                         "M.ID_FONTEDESTINACAO"}))

            ' Year-dependent columns are appended after the base list, so they come last in both
            ' the SELECT and the GROUP BY. Codes 104 and 105 get ID_COMPLEMENTO_FONTE only from
            ' exercise 2022 on.
            If parExercicio >= 2022 Then
                _cdEstrategias(104).Add("M.ID_COMPLEMENTO_FONTE")
            End If

            _cdEstrategias.Add(105, New List(Of String)({"M.PODER_ORGAO", "M.ID_FONTEDESTINACAO"}))

            If parExercicio >= 2022 Then
                _cdEstrategias(105).Add("M.ID_COMPLEMENTO_FONTE")
            End If

            _cdEstrategias.Add(106, New List(Of String)({"M.PODER_ORGAO", "M.ID_FONTEDESTINACAO", "M.ID_NATUREZA_RECEITA"}))

            ' Code 106 gets the complement source from 2020 on, earlier than 104 and 105. Any name
            ' added to a list must be a column that GetSql selects, or the outer query cannot
            ' resolve it.
            If parExercicio >= 2020 Then
                _cdEstrategias(106).Add("M.ID_COMPLEMENTO_FONTE")
            End If

            _cdEstrategias.Add(107, New List(Of String)({"M.PODER_ORGAO", "M.ID_FONTEDESTINACAO",
                                                         "M.ID_NATUREZA_DESPESA", "M.cdFuncao",
                                                         "M.cdSubfuncao"}))

            ' Code 107 carries CD_DESPESA_MDE_ASPS only for exercises 2019 to 2021 and
            ' ID_COMPLEMENTO_FONTE from 2020 on. So 2018 yields five columns, 2020 yields seven,
            ' and 2022 yields six ending with ID_COMPLEMENTO_FONTE.
            If parExercicio <= 2021 AndAlso parExercicio >= 2019 Then
                _cdEstrategias(107).Add("M.CD_DESPESA_MDE_ASPS")
            End If

            If parExercicio >= 2020 Then
                _cdEstrategias(107).Add("M.ID_COMPLEMENTO_FONTE")
            End If

            _cdEstrategias.Add(108, New List(Of String)({"M.PODER_ORGAO", "M.IdSuperavitFinanceiro",
                                                         "M.DIVIDA_CONSOLIDADA", "M.ID_FONTEDESTINACAO"}))

            _cdEstrategias.Add(109, New List(Of String)({"M.PODER_ORGAO", "M.ID_FONTEDESTINACAO",
                                                         "M.ID_NATUREZA_DESPESA", "M.cdFuncao",
                                                         "M.cdSubfuncao", "M.ANO_INSCRICAO"}))

            ' Unlike 107, code 109 keeps CD_DESPESA_MDE_ASPS for every exercise before 2022 with
            ' no lower bound. For 2018 its list is the six base columns plus that one, and
            ' ID_COMPLEMENTO_FONTE is added only from 2020 on.
            If parExercicio < 2022 Then
                _cdEstrategias(109).Add("M.CD_DESPESA_MDE_ASPS")
            End If

            If parExercicio >= 2020 Then
                _cdEstrategias(109).Add("M.ID_COMPLEMENTO_FONTE")
            End If

            _sql.Clear()
            _sql.AppendLine("                                                                                                ")
            _sql.AppendLine("                                                                                                ")
            _sql.AppendLine("   Select                                                                                       ")
            _sql.AppendLine("          M.ID_PLANO_CONTA                                                                      ")

            ' Writes the strategy columns comma-joined after the account column; for example, code
            ' 102 gives ", M.PODER_ORGAO,M.IdSuperavitFinanceiro".
            _sql.AppendLine(String.Format("         , {0}", String.Join(",", _cdEstrategias(parCdContaCorrenteTCE))))

            ' Adds constant marker columns for the kind of query: CreditoDebito gives X and 1,
            ' Debito gives D and 2, CreditoCreditoSubtraindo gives C and 2, and every other value,
            ' CreditoCredito included, gives X and 3. Being literals, they need no GROUP BY entry.
            If parTipoMovimento = Comum.enuTipoMovimento.CreditoDebito Then
                _sql.AppendLine("        , 'X' idTipoValor                                                                   ")

                _sql.AppendLine("        , 1 tipoMovimento                                                                   ")
            ElseIf parTipoMovimento = Comum.enuTipoMovimento.Debito Then
                _sql.AppendLine("        , 'D' idTipoValor                                                                   ")
                _sql.AppendLine("        , 2 tipoMovimento                                                                   ")
            ElseIf parTipoMovimento = Comum.enuTipoMovimento.CreditoCreditoSubtraindo Then
                _sql.AppendLine("        , 'C' idTipoValor                                                                   ")
                _sql.AppendLine("        , 2 tipoMovimento                                                                   ")
            Else
                _sql.AppendLine("        , 'X' idTipoValor                                                                   ")
                _sql.AppendLine("        , 3 tipoMovimento                                                                   ")
            End If

            ' idEncerramento is grouped, so before 2020 one account and detail combination can
            ' appear twice: once as S for rows matched by the closing-account subquery and once as
            ' N for the rest. From 2020 on it is always N.
            _sql.AppendLine("        , idEncerramento                                                                   ")
            ' Sums the signed value that GetSql computed; which rows contribute, and with what
            ' sign, is decided there by parTipoMovimento and not by the outer filter.
            _sql.AppendLine("        , sum(M.vlMovimentoFatorado) vlMovimento                                                ")
            _sql.AppendLine("     from                                                                                       ")
            _sql.AppendLine("          (                                                                                     ")
            _sql.AppendLine(String.Format("            {0}                                                                          ", GetSql(parTipoMovimento, parDtMesMovimento, parExercicio, parCdContaCorrenteTCE, parUGsComPermissaoImportacao, parCdUG)))
            _sql.AppendLine("          )M                                                                                    ")
            _sql.AppendLine("    where                                                                                       ")
            ' Keeps apportionment months up to the requested one. It is <= even for CreditoDebito,
            ' whose strict < already zeroes month-N values, so those rows still count in the
            ' HAVING sums of vlDebito and vlCredito. Month-13 rows pass only when
            ' parDtMesMovimento is 13, while month-0 rows pass for any month of 0 or more.
            _sql.AppendLine(String.Format("          dtMesMovimento <= {0}                                                 ", parDtMesMovimento))
            _sql.AppendLine(String.Format("      and cdContaCorrenteTCE = {0}                                          ", parCdContaCorrenteTCE))
            _sql.AppendLine(" group by                                                                                       ")
            _sql.AppendLine("          M.ID_PLANO_CONTA                                                                      ")
            _sql.AppendLine("         , idEncerramento                                                                  ")

            ' Groups by the same list as the SELECT, so every non-aggregated column is grouped.
            _sql.AppendLine(String.Format("         , {0}", String.Join(",", _cdEstrategias(parCdContaCorrenteTCE))))

            ' When set, drops groups whose opening balance, debits, credits and closing balance
            ' all sum to zero. These columns do not depend on the movement type, so a group can
            ' remain with vlMovimento 0.
            If parSomenteContaComMovimento Then
                _sql.AppendLine(" HAVING SUM(vlSaldoInicial) <> 0 OR SUM(vlDebito) <> 0 OR                                   ")
                _sql.AppendLine("        SUM(vlCredito) <> 0 OR SUM(vlSaldoFinal) <> 0                                       ")
            End If

            Return _sql.ToString
        End Function

        ''' <summary>
        ''' Produces the row-level query over movimentocc_tce that both outer builders use as
        ''' derived table M, with the apportionment month, the signed balance columns and every
        ''' detail column any strategy can name. A parCdContaCorrente of 0 or less applies no
        ''' TCE-code filter, and a parCdUG of 8000 or more applies no unit filter.
        ''' </summary>
        Friend Function GetSql(ByVal parTipoMovimento As Comum.enuTipoMovimento, ByVal parMesMovimento As Integer, parExercicio As Integer, ByVal parCdContaCorrente As Integer, ByVal parUGsComPermissaoImportacao As List(Of Short), parCdUG As Short) As String

            Dim _sql As New System.Text.StringBuilder
            Dim _sqlCasoMesApuracao As New System.Text.StringBuilder
            ' Both operators are filled only by the Select Case below, and they stay empty strings
            ' for a movement type it does not list.
            Dim _operadorSaldo As String = ""
            Dim _operadorComparacao As String = ""
            ' Last day of the exercise as a quoted literal, for example '12-31-2021' for 2021. It
            ' selects the plan vigência and group versions in the subqueries and is passed to
            ' FC_ContaContabilCCR.
            Dim _ultimoDiaExercicio = String.Format("'{0}'", New Date(parExercicio, 12, 31).ToString(cFormatoDataSQL))

            ' Chooses how month and sign combine in vlMovimentoFatorado. Take month 5 and a credit
            ' of 100 in month 3: CreditoDebito (3 < 5) and CreditoCredito (3 <= 5) both give -100,
            ' while Debito and CreditoCreditoSubtraindo (3 = 5 fails) give 0. A debit of 100 in
            ' month 5 gives 100 under Debito and 0 under CreditoCreditoSubtraindo.
            Select Case parTipoMovimento
                Case Comum.enuTipoMovimento.CreditoDebito
                    _operadorComparacao = "<"  'Mes Final Exclusivo
                    _operadorSaldo = "case when M.idTipoValor = 'C' then -1 else 1 end vlMovimentoFatorado"
                Case Comum.enuTipoMovimento.Debito
                    _operadorComparacao = "="
                    _operadorSaldo = "case when M.idTipoValor = 'D' then 1 else 0 end vlMovimentoFatorado" 'Debito
                Case Comum.enuTipoMovimento.CreditoCreditoSubtraindo
                    _operadorComparacao = "="
                    _operadorSaldo = "case when M.idTipoValor = 'C' then -1 else 0 end vlMovimentoFatorado" 'Credito
                Case Comum.enuTipoMovimento.CreditoCredito
                    _operadorComparacao = "<=" 'Mes Final Inclusivo
                    _operadorSaldo = "case when M.idTipoValor = 'C' then -1 else 1 end vlMovimentoFatorado"
            End Select


            ' Apportionment-month expression, reused as text in six places. CASE takes the first
            ' match, so order matters: movement types 460 to 463 become month 0, and accounts in
            ' the Q2 group keep their calendar month even when idBcteFinanceiro is M, P or F. Only
            ' the remaining M, P and F rows move to month 13.
            _sqlCasoMesApuracao.AppendLine("case When M.cdTipoMovimento In (460, 463, 462, 461)   then 0                         ")
            _sqlCasoMesApuracao.AppendLine("     when Q2.cdContaContabil is not null              then MONTH(M.dtMovimento)      ")

            ' The Q3 branch is written only when Q3 is joined (exercise before 2020) and the month
            ' is below 13, and it puts closing-account rows back on their calendar month ahead of
            ' the M/P/F rule. This condition must stay within the one that adds the Q3 join, or
            ' the SQL names an unknown alias.
            If parExercicio < 2020 AndAlso parMesMovimento < 13 Then
                _sqlCasoMesApuracao.AppendLine(" when Q3.cdContaContabil is not null              then MONTH(M.dtMovimento)      ")
            End If

            _sqlCasoMesApuracao.AppendLine("     when M.idBcteFinanceiro in ('M', 'P', 'F')       then 13                        ")
            _sqlCasoMesApuracao.AppendLine("     else                                             MONTH(M.dtMovimento)           ")
            _sqlCasoMesApuracao.AppendLine(" end                                                                                 ")

            _sql.AppendLine("                                                                                                ")
            _sql.AppendLine("   SELECT                                                                                       ")
            _sql.AppendLine("          M.cdContaCorrenteTCE                                                                  ")

            ' Rows with idStatus 6 keep their own ID_PLANO_CONTA, and all others take the id from
            ' subquery R. That id is NULL when no relationship matched, and such rows then group
            ' under a NULL account.
            _sql.AppendLine("          ,CASE                                                                                 ")
            _sql.AppendLine(String.Format("             WHEN idStatus = {0} THEN M.ID_PLANO_CONTA                           ", "6"))
            _sql.AppendLine("             ELSE R.ID_PLANO_CONTA                                                              ")
            _sql.AppendLine("           END ID_PLANO_CONTA                                                                   ")

            ' Before 2020, idEncerramento flags rows whose account appears in the closing-level
            ' subquery Q3, which is joined only for those exercises.
            If parExercicio < 2020 Then
                _sql.AppendLine("        ,CASE WHEN Q3.cdContaContabil IS NOT NULL THEN 'S' ELSE 'N' END as idEncerramento   ")

            Else
                _sql.AppendLine("        ,'N' as idEncerramento       ")
            End If

            _sql.AppendLine("        , M.IdSuperavitFinanceiro                                                               ")
            _sql.AppendLine("        , M.cdFuncao                                                                            ")
            ' Subfunctions 601 and 602 are reported as 608, and 603 and 604 as 609. The alias
            ' keeps the name cdSubfuncao so that the strategy lists can refer to M.cdSubfuncao.
            _sql.AppendLine("        , case when M.cdSubfuncao in (601,602) then 608                                         ")
            _sql.AppendLine("               when M.cdSubfuncao in (603,604) then 609                                         ")
            _sql.AppendLine("               else M.cdSubfuncao                                                               ")
            _sql.AppendLine("          end cdSubfuncao                                                                       ")
            _sql.AppendLine("        , M.ID_NATUREZA_RECEITA                                                                 ")
            _sql.AppendLine("        , M.ID_NATUREZA_DESPESA                                                                 ")
            _sql.AppendLine("        , M.ID_FONTEDESTINACAO                                                                  ")
            _sql.AppendLine("        , M.PODER_ORGAO                                                                         ")
            _sql.AppendLine("        , M.DIVIDA_CONSOLIDADA                                                                  ")
            _sql.AppendLine("        , M.idTipoValor                                                                         ")
            ' Year of the inscription date, exposed as ANO_INSCRICAO for code 109's list; a NULL
            ' date gives NULL.
            _sql.AppendLine("        , YEAR(M.dtInscricao) AS ANO_INSCRICAO                                                  ")
            _sql.AppendLine("        , CD_DESPESA_MDE_ASPS                                                                   ")
            _sql.AppendLine("        , ID_COMPLEMENTO_FONTE                                                                  ")
            _sql.AppendLine("        , M.vlMovimento                                                                         ")
            ' Signed value for the requested movement type: the CASE selects by month with the
            ' chosen comparison, and the second factor, which carries the vlMovimentoFatorado
            ' alias, applies the sign. The builder argument is written through its ToString.
            _sql.AppendLine(String.Format("        , case when ({0}) {1} {2} THEN M.vlMovimento ELSE 0 END * {3} ", _sqlCasoMesApuracao, _operadorComparacao, parMesMovimento, _operadorSaldo))
            ' Fixed balance columns, independent of parTipoMovimento, used by the HAVING filters.
            ' The opening balance takes earlier months, debits and credits take only the requested
            ' month, and the closing balance takes all months up to it, with credits negative. A
            ' credit of 50 in month 4, queried for month 4, gives opening 0, debit 0, credit -50
            ' and closing -50.
            _sql.AppendLine(String.Format("        , case when ({0})  < {1} THEN M.vlMovimento ELSE 0 END * case when M.idTipoValor = 'C' then -1 else 1 end vlSaldoInicial ", _sqlCasoMesApuracao, parMesMovimento))
            _sql.AppendLine(String.Format("        , case when ({0})  = {1} THEN M.vlMovimento ELSE 0 END * case when M.idTipoValor = 'C' then 0 else 1 end vlDebito ", _sqlCasoMesApuracao, parMesMovimento))
            _sql.AppendLine(String.Format("        , case when ({0})  = {1} THEN M.vlMovimento ELSE 0 END * case when M.idTipoValor = 'C' then -1 else 0 end vlCredito ", _sqlCasoMesApuracao, parMesMovimento))
            _sql.AppendLine(String.Format("        , case when ({0}) <= {1} THEN M.vlMovimento ELSE 0 END * case when M.idTipoValor = 'C' then -1 else 1 end vlSaldoFinal ", _sqlCasoMesApuracao, parMesMovimento))
            ' Exposes the apportionment month so that the outer builders can filter on it.
            _sql.AppendLine(String.Format("        , {0} dtMesMovimento                                                    ", _sqlCasoMesApuracao))
            _sql.AppendLine("     from                                                                                       ")
            ' NOLOCK reads without shared locks, so the totals can include changes that are not
            ' yet committed.
            _sql.AppendLine("          movimentocc_tce M with (nolock)                                                       ")
            _sql.AppendLine("     left join                                                                                  ")
            _sql.AppendLine("          (                                                                                     ")

            ' Q lists the accounts in group enuCGA_MSC_ContasDesconsideradas for the exercise; the
            ' WHERE keeps only rows with no match, which excludes those accounts.
            _sql.AppendLine(fugMontaSqlGrupoConta(GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano.enuCGA_MSC_ContasDesconsideradas, _ultimoDiaExercicio))

            _sql.AppendLine("          ) q                                                                                   ")
            _sql.AppendLine("       on                                                                                       ")
            _sql.AppendLine("          Q.cdContaContabil = M.cdContaContabil                                                 ")

            _sql.AppendLine("     left join                                                                                  ")
            _sql.AppendLine("          (                                                                                     ")
            ' Q2 lists the accounts in group enuCGA_DetalhamentoContaObrigatoriaMes12. It only
            ' affects the apportionment month, keeping their calendar month instead of 13.
            _sql.AppendLine(fugMontaSqlGrupoConta(GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano.enuCGA_DetalhamentoContaObrigatoriaMes12, _ultimoDiaExercicio))
            _sql.AppendLine("          ) q2                                                                                  ")
            _sql.AppendLine("       on                                                                                       ")
            _sql.AppendLine("          Q2.cdContaContabil = M.cdContaContabil                                                ")

            ' Q3 is joined only before 2020, and every other reference to Q3 sits under a
            ' condition that implies this one.
            If parExercicio < 2020 Then
                _sql.AppendLine("     left join                                                                                  ")
                _sql.AppendLine("          (                                                                                     ")
                _sql.AppendLine(fugMontaSqlNivelContaEncerramento(_ultimoDiaExercicio))
                _sql.AppendLine("          ) q3                                                                                  ")
                _sql.AppendLine("       on                                                                                       ")
                _sql.AppendLine("          Q3.cdContaContabil = M.cdContaContabil                                                ")
            End If

            ' R maps account ids through PLANO_CONTA_RELACIONAMENTO for plan origin 2 with
            ' IN_BASE_ORIGEM 'N'. It is limited to relationships and plan vigências that are in
            ' force on January 1 of the exercise.
            _sql.AppendLine(" LEFT JOIN (                                                                                    ")
            _sql.AppendLine("             select rel.ID_PLANO_CONTA_TORRAVO                                                   ")
            _sql.AppendLine("                  , rel.ID_PLANO_CONTA                                                          ")
            _sql.AppendLine("                  , vig.DATA_INICIO_VIGENCIA                                                    ")
            _sql.AppendLine("                  , vig.DATA_FINAL_VIGENCIA                                                     ")
            _sql.AppendLine("               from                                                                             ")

            _sql.AppendLine(String.Format("                    {0}.dbo.PLANO_CONTA_RELACIONAMENTO         Rel     ", _PPAContext.NomeBancoDados))
            _sql.AppendLine(String.Format("               join {0}.dbo.PLANO_CONTA                        Pla     ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("                 on Rel.ID_PLANO_CONTA            = Pla.ID                                      ")
            _sql.AppendLine(String.Format("               join {0}.dbo.PLANO_CONTA_NIVEL                  Niv     ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("                 on Pla.ID_PLANO_CONTA_NIVEL      = Niv.ID                                      ")
            _sql.AppendLine(String.Format("               join {0}.dbo.PLANO_CONTA_VIGENCIA               Vig     ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("                 on Niv.ID_PLANO_CONTA_VIGENCIA   = Vig.ID                                      ")
            _sql.AppendLine(String.Format("               join {0}.dbo.PLANO_CONTA_ORIGEM                 Ori     ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("                 on vig.ID_PLANO_CONTA_ORIGEM = Ori.ID                                          ")
            _sql.AppendLine("              WHERE Ori.ID = 2                                                                  ")
            _sql.AppendLine("                and Rel.IN_BASE_ORIGEM = 'N'                                                    ")

            Dim _stDataPrimeiroDiaAno As String = String.Format("'{0}'", New Date(parExercicio, 1, 1).ToString(cFormatoDataSQL))

            _sql.AppendLine(String.Format("                and {0} BETWEEN Rel.DATA_INICIO_VIGENCIA AND rel.DATA_FINAL_VIGENCIA ", _stDataPrimeiroDiaAno))
            _sql.AppendLine(String.Format("                and {0} BETWEEN vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA ", _stDataPrimeiroDiaAno))

            _sql.AppendLine("          ) r                                                                                   ")
            _sql.AppendLine("       on                                                                                       ")
            ' The join also requires the movement date to fall between the start and end dates of
            ' the plan vigência.
            _sql.AppendLine("           m.cdcontaContabil = r.ID_PLANO_CONTA_TORRAVO                                          ")
            _sql.AppendLine("      and m.DtMovimento                                                                         ")
            _sql.AppendLine("          between r.DATA_INICIO_VIGENCIA and r.DATA_FINAL_VIGENCIA                              ")
            _sql.AppendLine(" LEFT JOIN                                                                                       ")
            ' FC_ContaContabilCCR is called with the last day of the exercise and 1. Only its rows
            ' with idTipo 4 for the same account and TCE code count, and the WHERE requires such a
            ' match for rows with status 0 and 1.
            _sql.AppendLine(String.Format("         {0}.dbo.FC_ContaContabilCCR({1},1) ccrmsc ", _PPAContext.NomeBancoDados, _ultimoDiaExercicio))
            _sql.AppendLine("       on                                                                                       ")
            _sql.AppendLine("          m.cdcontacontabil     = ccrmsc.cdContaContabil                                        ")
            _sql.AppendLine("      and M.cdContaCorrenteTCE  = ccrmsc.cdContaCorrenteTCE                                     ")
            _sql.AppendLine("      and ccrmsc.idTipo = 4                                                                     ")
            _sql.AppendLine("                                                                                                ")
            ' PAI looks up, by unit and sequence, the account level and counterpart level of the
            ' matching Movimento row; only the pre-2020 filter below uses it.
            _sql.AppendLine("  LEFT JOIN (                                                                                   ")
            _sql.AppendLine("   SELECT M.cdUnidadeGestora,                                                                   ")
            _sql.AppendLine("          M.nrSequencia,                                                                        ")
            _sql.AppendLine("          M.cdContaContabil,                                                                    ")
            _sql.AppendLine("          M.cdContrapartida,                                                                    ")
            _sql.AppendLine("          CTA.cdNivelContabil AS cdNivelContabil,                                               ")
            _sql.AppendLine("          CTAP.cdNivelContabil AS cdNivelContabilContraPartida                                  ")
            _sql.AppendLine("   FROM Movimento M                                                                             ")
            _sql.AppendLine(String.Format("   JOIN {0}.dbo.PPAPlanoConta CTA  ON CTA.cdContaContabil = M.cdContaContabil  ", _PPAContext.NomeBancoDados))
            _sql.AppendLine(String.Format("   JOIN {0}.dbo.PPAPlanoConta CTAP ON CTAP.cdContaContabil = M.cdContraPartida ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("  ) PAI                                                                                         ")
            _sql.AppendLine("  ON Pai.cdUnidadeGestora = M.cdUnidadeGestora                                                  ")
            _sql.AppendLine(" AND Pai.nrSequencia = M.nrSequencia                                                            ")

            _sql.AppendLine("     WHERE                                                                                      ")

            ' Each optional filter ends with AND because the unconditional Q.cdContaContabil IS
            ' NULL follows it. With code 0, as the validation query passes, no TCE filter is
            ' applied.
            If parCdContaCorrente > 0 Then
                _sql.AppendLine(String.Format("               M.cdContaCorrenteTCE  = {0} AND                             ", parCdContaCorrente))
            End If

            ' Unit codes of 8000 and above skip the unit filter, so movements of all units are
            ' read.
            If parCdUG < 8000 Then
                _sql.AppendLine(String.Format("               M.cdUnidadeGestora  = {0} AND                             ", parCdUG))
            End If

            _sql.AppendLine("               Q.cdContaContabil IS NULL                                                        ")

            ' AND binds tighter than OR. With a non-empty unit list, the condition is (status 0 or
            ' 1 with a CCR match and unit not in the list) OR status 6. With an empty list, only
            ' status 0 or 1 rows with a CCR match pass, and status 6 rows are left out.
            ' parUGsComPermissaoImportacao must not be Nothing, since its Count is read.
            _sql.AppendLine("      	   AND (( idStatus IN ( 0,1 )                                                           ")
            _sql.AppendLine("                AND NOT ccrmsc.cdContaContabil Is NULL)                                         ")

            If parUGsComPermissaoImportacao.Count > 0 Then
                ' String.Join writes the short values comma-separated, so a list of 10 and 25
                ' becomes NOT IN (10,25).
                _sql.AppendLine(String.Format("       AND M.cdUnidadeGestora NOT IN ({0}) ", String.Join(Of Short)(",", parUGsComPermissaoImportacao.ToArray)))
                _sql.AppendLine(" Or ( idStatus = 6)                                                                          ")
            End If

            _sql.AppendLine("  )                                                                                              ")

            ' Before 2020 and below month 13, drops rows whose account level starts with 6.2.2.1.3
            ' and whose counterpart level starts with 5.2.2.1.1.01. The IS NULL branch keeps rows
            ' with no PAI match, which NOT LIKE alone would reject as unknown.
            If parExercicio < 2020 AndAlso parMesMovimento < 13 Then
                _sql.AppendLine("  AND (                                                                                         ")
                _sql.AppendLine("       (Pai.cdNivelContabil like '6.2.2.1.3%' AND NOT Pai.cdNivelContabilContraPartida Like '5.2.2.1.1.01%') OR ")
                _sql.AppendLine("       (Pai.cdNivelContabil NOT like '6.2.2.1.3%')                                             ")
                _sql.AppendLine("    OR (Pai.cdNivelContabil Is NULL)                                                           ")
                _sql.AppendLine("  )                                                                                            ")
            End If

            ' For a municipality configured with UF SP, months below 13 keep only rows whose
            ' idBCTEFinanceiro equals N, quoted by fugAjustaConsultaSQLComString. For those months
            ' the M/P/F month-13 rule therefore never applies.
            If GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura = "SP" AndAlso parMesMovimento < 13 Then
                _sql.AppendLine("  AND M.idBCTEFinanceiro = " & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString("N"))
            End If

            Return _sql.ToString

        End Function

        ''' <summary>
        ''' Builds a subquery listing the accounts linked to one subject group. It uses the latest
        ''' plan vigência whose dtReferencia is on or before parUltimoDiaExercicio and active group
        ''' rows (idSituacao 0). Within that vigência it takes only the rows whose dtAlteracao
        ''' equals the group code's latest change on or before that date. The enum is concatenated
        ''' as its numeric value.
        ''' </summary>
        Private Function fugMontaSqlGrupoConta(ByVal parCdGrupoAssunto As GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano, parUltimoDiaExercicio As String) As String
            Dim _sql As New System.Text.StringBuilder

            _sql.AppendLine("      SELECT cdContaContabil                                                                     ")
            _sql.AppendLine(String.Format("      FROM {0}.dbo.PPAPlanoContaGruposContas PPGC                       ", _PPAContext.NomeBancoDados))
            _sql.AppendLine(String.Format("      JOIN {0}.dbo.PPAPlanoContaGrupos PPGG                             ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("        ON PPGG.idPlanoContaGrupos = PPGC.idPlanoContaGrupos                                     ")
            ' TOP 1 with ORDER BY dtReferencia DESC picks the most recent vigência not after the
            ' date. When none exists the comparison gets NULL, no group row matches and the list
            ' is empty.
            _sql.AppendLine("       AND PPGG.idPlanoContaVigencia = (SELECT TOP 1 idPlanoContaVigencia                           ")
            _sql.AppendLine(String.Format("                                        FROM {0}.dbo.PPAPlanoContaVigencia ", _PPAContext.NomeBancoDados))
            _sql.AppendLine(String.Format("                                        WHERE dtReferencia <= {0}            ", parUltimoDiaExercicio))
            _sql.AppendLine("                                        ORDER BY dtReferencia DESC)                              ")
            _sql.AppendLine("       AND PPGG.idSituacao = 0                                                                   ")
            ' Keeps only the group version last changed on or before the date, so later edits to
            ' the group do not change an earlier exercise's results.
            _sql.AppendLine("       AND PPGG.dtAlteracao = (SELECT MAX(PPGG1.dtAlteracao)                                     ")
            _sql.AppendLine(String.Format("                               FROM {0}.dbo.PPAPlanoContaGrupos PPGG1   ", _PPAContext.NomeBancoDados))
            _sql.AppendLine(String.Format("                               JOIN {0}.dbo.PPAGrupoAssunto PPG2        ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("                                 ON PPG2.idGrupoAssunto = PPGG1.idGrupoAssunto                   ")
            _sql.AppendLine("                                AND PPG2.cdGrupoAssunto = " & parCdGrupoAssunto & "              ")
            _sql.AppendLine("                                AND PPGG1.idSituacao = 0                                         ")
            _sql.AppendLine("                                AND PPGG1.idPlanoContaVigencia = PPGG.idPlanoContaVigencia       ")
            _sql.AppendLine(String.Format("                                AND PPGG1.dtAlteracao <= {0})                ", parUltimoDiaExercicio))
            _sql.AppendLine(String.Format("      JOIN {0}.dbo.PPAGrupoAssunto PPG                                  ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("        ON PPG.idGrupoAssunto = PPGG.idGrupoAssunto AND PPG.cdGrupoAssunto = " & parCdGrupoAssunto)
            Return _sql.ToString
        End Function

        ''' <summary>
        ''' Lists accounts whose level code starts with one of six 6.2.2.1.3 prefixes. It considers
        ''' each account's latest occurrence change on or before the date and the latest vigência
        ''' not after it, and GetSql joins it as Q3 before 2020.
        ''' </summary>
        Private Function fugMontaSqlNivelContaEncerramento(ByVal parUltimoDiaExercicio As String) As String
            Dim _sql As New System.Text.StringBuilder

            _sql.AppendLine("      SELECT PCO.cdContaContabil                                                                 ")
            _sql.AppendLine(String.Format("      FROM {0}.dbo.PPAPlanoContaOcorrencia PCO                          ", _PPAContext.NomeBancoDados))
            _sql.AppendLine(String.Format("      JOIN {0}.dbo.PPAPlanoConta PC                                     ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("        ON PC.cdContaContabil = PCO.cdContaContabil                                              ")
            ' An occurrence row must be dated on or before the last day and match the account's
            ' most recent such date.
            _sql.AppendLine(String.Format("       AND PCO.dtAlteracao <= {0}                                            ", parUltimoDiaExercicio))
            _sql.AppendLine("       AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao)                                            ")
            _sql.AppendLine(String.Format("                              FROM {0}.dbo.PPAPlanoContaOcorrencia PCO2 ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("                              WHERE PCO2.cdContaContabil = PCO.cdContaContabil                   ")
            _sql.AppendLine(String.Format("                                AND PCO2.dtAlteracao <= {0} )                ", parUltimoDiaExercicio))
            _sql.AppendLine(String.Format("      JOIN {0}.dbo.PPAPlanoContaVigencia PCV                            ", _PPAContext.NomeBancoDados))
            _sql.AppendLine("        ON PCV.idPlanoContaVigencia = PC.IdPlanoContaVigencia                                     ")
            _sql.AppendLine("       AND PCV.idPlanoContaVigencia = (SELECT TOP 1 idPlanoContaVigencia                           ")
            _sql.AppendLine(String.Format("                                       FROM {0}.dbo.PPAPlanoContaVigencia ", _PPAContext.NomeBancoDados))
            _sql.AppendLine(String.Format("                                       WHERE dtReferencia <= {0}              ", parUltimoDiaExercicio))
            _sql.AppendLine("                                       ORDER BY dtReferencia DESC)                                 ")
            ' The prefix conditions sit in WHERE after all joins, so their ORs cannot loosen the
            ' join conditions.
            _sql.AppendLine("  WHERE  PC.CdNivelCOntabil like '6.2.2.1.3.05%'                                                   ")
            _sql.AppendLine("     OR  PC.CdNivelCOntabil like '6.2.2.1.3.06%'                                                   ")
            _sql.AppendLine("     OR  PC.CdNivelCOntabil like '6.2.2.1.3.07%'                                                   ")
            _sql.AppendLine("     OR  PC.CdNivelCOntabil like '6.2.2.1.3.03%'                                                   ")
            _sql.AppendLine("     OR  PC.CdNivelCOntabil like '6.2.2.1.3.01%'                                                   ")
            _sql.AppendLine("     OR  PC.CdNivelCOntabil like '6.2.2.1.3.02%'                                                   ")

            Return _sql.ToString
        End Function

#End Region

#Region " Metodos Públicos "

        ''' <summary>
        ''' Builds the per-code aggregate query and runs it with Dapper, which maps result columns
        ''' to MovimentoCC_TCE properties by name. The builder takes its arguments in a different
        ''' order than this signature, so keep them aligned when editing.
        ''' </summary>
        Public Function GetAllByDtMesTipoMovimentoMovimento(parExercicio As Integer, _
                                                              parDtMesMovimento As Integer, _
                                                              ByVal parTipoMovimento As Comum.enuTipoMovimento, ByVal parSomenteContaComMovimento As Boolean, _
                                                              parCdContaCorrenteTCE As Integer, _
                                                            ByVal parUGsComPermissaoImportacao As List(Of Short), parCdUG As Short) _
           As IEnumerable(Of Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities.MovimentoCC_TCE) Implements IRepositoryMovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento

            Dim _sql As String = GetSqlAllByDtMesTipoMovimentoCC(parDtMesMovimento, parTipoMovimento, parCdContaCorrenteTCE, parSomenteContaComMovimento, parExercicio, parUGsComPermissaoImportacao, parCdUG)

            ' Dapper's Query buffers by default, so all rows are read before the enumerable is
            ' returned.
            Return _Connection.Query(Of Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities.MovimentoCC_TCE)(_sql)

        End Function

        ''' <returns>Retorna os movimentos a serem exibidos na Validação</returns>
        Function GetAllByDtMesMovimentoValidacao(parExercicio As Integer, _
                                                 parDtMesMovimento As Integer, _
                                                 ByVal parTipoMovimento As Comum.enuTipoMovimento, _
                                                 ByVal parSomenteContaComMovimento As Boolean, _
                                                 parUGsComPermissaoImportacao As List(Of Short), parCdUG As Short) _
            As IEnumerable(Of Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities.MovimentoCC_TCE) Implements IRepositoryMovimentoCC_TCE.GetAllByDtMesMovimentoValidacao

            ' Uses the account-only aggregate, so the rows carry no TCE code, detail columns or
            ' idEncerramento; the Dapper mapping is the same as in the per-code method.
            Dim _sql As String = GetSqlAllByDtMesMovimentoSemInfComplementar(parDtMesMovimento, parTipoMovimento, parSomenteContaComMovimento, parExercicio, parUGsComPermissaoImportacao, parCdUG)

            Return _Connection.Query(Of Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities.MovimentoCC_TCE)(_sql)

        End Function

        ''' <summary>
        ''' Works like GetSqlAllByDtMesTipoMovimentoCC without a current-account code: the inner
        ''' query reads every TCE code, and rows are summed per plan account only.
        ''' </summary>
        Friend Function GetSqlAllByDtMesMovimentoSemInfComplementar(ByVal parDtMesMovimento As Integer, _
                                                                      ByVal parTipoMovimento As Comum.enuTipoMovimento, _
                                                                      ByVal parSomenteContaComMovimento As Boolean, _
                                                                      parExercicio As Integer, ByVal parUGsComPermissaoImportacao As List(Of Short), _
                                                                    parCdUnidadeGestora As Short) As String

            Dim _sql As New System.Text.StringBuilder

            _sql.Clear()
            _sql.AppendLine("                                                                                                ")
            _sql.AppendLine("   Select                                                                                       ")
            _sql.AppendLine("          M.ID_PLANO_CONTA                                                                      ")

            If parTipoMovimento = Comum.enuTipoMovimento.CreditoDebito Then
                _sql.AppendLine("        , 'X' idTipoValor                                                                   ")

                _sql.AppendLine("        , 1 tipoMovimento                                                                   ")
            ElseIf parTipoMovimento = Comum.enuTipoMovimento.Debito Then
                _sql.AppendLine("        , 'D' idTipoValor                                                                   ")
                _sql.AppendLine("        , 2 tipoMovimento                                                                   ")
            ElseIf parTipoMovimento = Comum.enuTipoMovimento.CreditoCreditoSubtraindo Then
                _sql.AppendLine("        , 'C' idTipoValor                                                                   ")
                _sql.AppendLine("        , 2 tipoMovimento                                                                   ")
            Else
                _sql.AppendLine("        , 'X' idTipoValor                                                                   ")
                _sql.AppendLine("        , 3 tipoMovimento                                                                   ")
            End If

            _sql.AppendLine("        , SUM(M.vlMovimentoFatorado) vlMovimento                                                ")
            _sql.AppendLine("     from                                                                                       ")
            _sql.AppendLine("          (                                                                                     ")
            ' Passing 0 as the TCE code disables that filter inside GetSql, while the unit filter
            ' still follows parCdUnidadeGestora.
            _sql.AppendLine(String.Format("            {0}                                                                          ", GetSql(parTipoMovimento, parDtMesMovimento, parExercicio, 0, parUGsComPermissaoImportacao, parCdUnidadeGestora)))
            _sql.AppendLine("          )M                                                                                    ")
            _sql.AppendLine("    where                                                                                       ")
            ' Same month filter as the per-code query. There is no cdContaCorrenteTCE condition,
            ' so one account's totals combine every code.
            _sql.AppendLine(String.Format("          dtMesMovimento <= {0}                                                 ", parDtMesMovimento))
            _sql.AppendLine(" group by                                                                                       ")
            _sql.AppendLine("          M.ID_PLANO_CONTA                                                                      ")

            ' As in the per-code query, groups whose four balance sums are all zero are dropped
            ' when requested, whatever the summed vlMovimento is.
            If parSomenteContaComMovimento Then
                _sql.AppendLine(" HAVING SUM(vlSaldoInicial) <> 0 OR SUM(vlDebito) <> 0 OR                                   ")
                _sql.AppendLine("        SUM(vlCredito) <> 0 OR SUM(vlSaldoFinal) <> 0                                       ")
            End If

            Return _sql.ToString

        End Function

#End Region

    End Class
End Namespace
