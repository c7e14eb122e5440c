' Runs a series of validation checks over accounting data for the current group of management
' units in glfinGrupoUnidadeGestora. Each check builds a SQL string from session globals and runs
' it through supConsultaSQL against glbDatabaseMvtoODBC. Each funValidate_VC routine has two
' modes. With no container it selects distinct unit codes and passes the recordset and a flag to
' subGravaValidacaoResultadoUG under its check code; with a container it selects labelled detail
' columns and loads them for display. VC43, VC44, VC46 and VC39 return True only when their query
' finds no rows. The file also creates or drops a per-user work table and refills the shared
' cGrupoUnidadeGestora container with unit codes.
Imports Torravo.Dados.CP
Imports GARMETIX.Financeira.Dominio.Enumeracoes
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Dominio.Interfaces
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.clsContainer
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Dados.DAO
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.RF.Dominio
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsValidacoesConferencias

    ''' <summary>
    ''' Reports funded-debt rows in units of the current group whose creditor, registered under unit
    ''' glbCdUgCriacao, has ID_TIPO_INSTITUICAO_CREDORA 0. Any row found means failure, so the
    ''' function returns True only for an empty result. If the query itself fails, it returns False
    ''' without recording a result.
    ''' </summary>
    Public Function funValidate_VC43(Optional parContainer As clsContainer = Nothing) As Boolean
        '------------------------------------------------------------------------------------------------------------------------
        'Descrição : Este método tem como objeto validar Divida Fundada Realizada, com devidas notas explicativas.
        'Data      : 19/07/2019
        '------------------------------------------------------------------------------------------------------------------------
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim blnEOF As Boolean


        ' Both SELECT lists stop just before the shared FROM clause appended below; the
        ' container-less list holds only unit codes, which is the shape
        ' subGravaValidacaoResultadoUG receives.
        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT DATAVIEW_GRUPO_UG_MAP.cdUnidadeGestora "
        Else
            strSQL = "SELECT DISTINCT Fornecedor.cdFornecedor 'Credor', " &
                     "Fornecedor.nmFornecedor AS 'Nome'"
        End If

        ' glfinGrupoUnidadeGestora is pasted straight after IN, so it must already hold the
        ' parenthesised list or subquery that IN requires. Creditors are matched under
        ' glbCdUgCriacao only, not under each unit of the group.
        strSQL = strSQL & "  FROM DATAVIEW_DIVIDA_FUNDADA" &
                          " INNER JOIN DATAVIEW_GRUPO_UG_MAP ON (DATAVIEW_GRUPO_UG_MAP.cdGrupoUnidadeGestora = DATAVIEW_DIVIDA_FUNDADA.cdGrupoUnidadeGestora)" &
                          " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAFornecedor Fornecedor ON (Fornecedor.cdFornecedor = DATAVIEW_DIVIDA_FUNDADA.cdCredor)" &
                          " WHERE Fornecedor.cdUnidadeGestora = " & glbCdUgCriacao &
                          "   AND Fornecedor.ID_TIPO_INSTITUICAO_CREDORA = 0" &
                          "   AND DATAVIEW_GRUPO_UG_MAP.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora

        ' Sorting by creditor is added only in container mode, because with SELECT DISTINCT the
        ' sort columns have to appear in the select list, and only the container list has them.
        If parContainer IsNot Nothing Then
            strSQL = strSQL & "  ORDER BY Fornecedor.cdFornecedor," &
                     " Fornecedor.nmFornecedor "
        End If

        ' Every query in this file uses option 512 on glbDatabaseMvtoODBC; a failed query returns
        ' False at once, the same value a failed check returns.
        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rst) Then Return False

        ' The flag is read right after opening, so True means no offending row; the same value is
        ' both recorded and returned.
        blnEOF = rst.EOF

        If parContainer Is Nothing Then
            ' The recorder receives the check code, the pass flag, the unit group and the open
            ' recordset of unit codes found.
            subGravaValidacaoResultadoUG("VC43", blnEOF, glfinGrupoUnidadeGestora, rst)
        Else

            parContainer.LoadFromRecordset(rst, True)

        End If
        ' The recordset is closed on both paths before returning.
        rst.Close()

        Return blnEOF
    End Function

    ''' <summary>
    ''' Flags current-account movements of the group with cdContaCorrenteTCE below 100 and a
    ''' non-zero source when no row in DATAVIEW_Fonte_Destinacao_Relacionada relates that source for
    ''' year glbExercicio. If applications are used, the relationship must also match the
    ''' application code. For SP and ES, a UNION branch repeats the check for remapped source codes.
    ''' The function returns True only when nothing is found.
    ''' </summary>
    Public Function funValidate_VC44(Optional parContainer As clsContainer = Nothing) As Boolean
        '------------------------------------------------------------------------------------------------------------------------
        'Descrição : Não pode Existir unidade no reject com movimento que não tenha relacionamento.
        'VC44 - fonte de recursos X deve estar relacionada com X
        'Data      : 07/08/2019
        '------------------------------------------------------------------------------------------------------------------------
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim blnEOF As Boolean

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT MovimentoCC_TCE.cdUnidadeGestora "
        Else
            ' RIGHT('0000' + code, 4) left-pads the unit code to four digits, e.g. unit 7 shows as
            ' '0007 - ' followed by its description, and unit 123 as '0123 - '.
            strSQL = "SELECT DISTINCT RIGHT('0000' + CAST(MovimentoCC_TCE.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', " &
                     " MovimentoCC_TCE.cdFonteRecurso 'Fonte de Recurso' "
            ' The third column depends on glbidUtilizaAplicacao: under PPA the application code is
            ' formatted with glbMascaraAplicacao through FC_EditaMascara, under CP it is shown
            ' raw, and COALESCE turns a missing application into 0 in both.
            If glbidUtilizaAplicacao = enuidAplicacao.PPA Then
                strSQL = strSQL & ", " & glbPrefixoPPA & "PPA.dbo.FC_EditaMascara(COALESCE(Aplicacao.cdAplicacao,0), " & funSQLAjustaString_SQLSemConversao(glbMascaraAplicacao) & ") 'Código de Aplicacação'"
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.CP Then
                strSQL = strSQL & ", COALESCE(Aplicacao.cdAplicacao,0) 'Detalhamento da Fonte'"
            End If

        End If

        strSQL = strSQL & "  FROM MovimentoCC_TCE"
        strSQL = strSQL & "  INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora"

        ' The Aplicacao alias exists only when this join is added; the select list and ORDER BY
        ' refer to it only under PPA or CP.
        If glbidUtilizaAplicacao <> enuidAplicacao.Nenhum Then
            strSQL = strSQL & " LEFT JOIN CodigoAplicacao Aplicacao ON (MovimentoCC_TCE.cdAplicacao = Aplicacao.idCodigoAplicacao)"
        End If

        strSQL = strSQL & " WHERE MovimentoCC_TCE.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL = strSQL & "   AND MovimentoCC_TCE.cdContaCorrenteTCE < 100"
        strSQL = strSQL & "   AND MovimentoCC_TCE.cdFonteRecurso <> 0"
        strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM DATAVIEW_Fonte_Destinacao_Relacionada Relacionamento"
        strSQL = strSQL & "                    WHERE Relacionamento.CD_FONTE_RECURSO_SISTEMA = MovimentoCC_TCE.cdFonteRecurso"

        ' Because the join is LEFT and the code is wrapped in COALESCE, a movement with no
        ' application is matched against relationship rows whose CD_APLICACAO is 0.
        If glbidUtilizaAplicacao <> enuidAplicacao.Nenhum Then
            strSQL = strSQL & "                  AND Relacionamento.CD_APLICACAO = COALESCE(Aplicacao.cdAplicacao,0)"
        End If
        ' Both validity periods are compared by year only: with glbExercicio 2021, a relationship
        ' running from some point in 2019 to some point in 2021 still counts, since 2021 lies
        ' between 2019 and 2021.
        strSQL = strSQL & "                      AND " & CStr(glbExercicio) & " BETWEEN YEAR(DATA_INICIO_RELACIONAMENTO) And YEAR(DATA_FINAL_RELACIONAMENTO)"

        strSQL = strSQL & "                      AND " & CStr(glbExercicio) & " BETWEEN YEAR(DATA_INICIO_FONTE_DESTINACAO) And YEAR(DATA_FINAL_FONTE_DESTINACAO)"

        strSQL = strSQL & "                  )"
        'adiciona fontes SP e ES.
        If glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES" Then
            ' UNION needs this SELECT to return as many columns, in the same order, as the first
            ' one, and it also removes rows repeated across the two halves.
            strSQL = strSQL & " UNION "
            If parContainer Is Nothing Then
                strSQL = strSQL & "SELECT DISTINCT MovimentoCC_TCE.cdUnidadeGestora "
            Else
                strSQL = strSQL & "SELECT DISTINCT RIGHT('0000' + CAST(MovimentoCC_TCE.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', "
                ' Source codes are remapped here and in the NOT EXISTS below with the same
                ' expression, so displayed and looked-up values agree. Under SP source 3 becomes
                ' 93 (code plus 90). Under ES from 2020, source 1 becomes 2 and others stay;
                ' before 2020, source 2 becomes 6 (code times 3).
                If glbUFPrefeitura = "SP" Then
                    strSQL = strSQL & "MovimentoCC_TCE.cdFonteRecurso+90 'Fonte de Recurso',"
                ElseIf glbUFPrefeitura = "ES" Then
                    If glbExercicio >= 2020 Then
                        strSQL = strSQL & "CASE WHEN MovimentoCC_TCE.cdFonteRecurso = 1 THEN 2 ELSE MovimentoCC_TCE.cdFonteRecurso END 'Fonte de Recurso',"
                    Else
                        strSQL = strSQL & "MovimentoCC_TCE.cdFonteRecurso*3  'Fonte de Recurso',"
                    End If

                End If
                strSQL = strSQL & glbPrefixoPPA & "PPA.dbo.FC_EditaMascara(COALESCE(Aplicacao.cdAplicacao,0), " & funSQLAjustaString_SQLSemConversao(glbMascaraAplicacao) & ") 'Código de Aplicacação'"
            End If
            strSQL = strSQL & "  FROM MovimentoCC_TCE"
            strSQL = strSQL & "  INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora"
            strSQL = strSQL & "   LEFT JOIN CodigoAplicacao Aplicacao ON (MovimentoCC_TCE.cdAplicacao = Aplicacao.idCodigoAplicacao)"
            strSQL = strSQL & " WHERE MovimentoCC_TCE.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            ' This branch checks only current account 1, with SP covering sources 1 to 9 and ES
            ' sources 1 and 2.
            strSQL = strSQL & "   AND MovimentoCC_TCE.cdContaCorrenteTCE = 1"
            If glbUFPrefeitura = "SP" Then
                strSQL = strSQL & "   AND MovimentoCC_TCE.cdFonteRecurso IN (1,2,3,4,5,6,7,8,9)"
            Else
                strSQL = strSQL & "   AND MovimentoCC_TCE.cdFonteRecurso IN (1,2)"
            End If
            strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM DATAVIEW_Fonte_Destinacao_Relacionada Relacionamento"
            ' Here CD_APLICACAO is compared with Aplicacao.cdAplicacao without COALESCE. A
            ' movement with no application therefore matches no relationship row and is reported.
            strSQL = strSQL & "                    WHERE Relacionamento.CD_APLICACAO = Aplicacao.cdAplicacao"
            If glbUFPrefeitura = "SP" Then
                strSQL = strSQL & "                  AND Relacionamento.CD_FONTE_RECURSO_SISTEMA = MovimentoCC_TCE.cdFonteRecurso+90"
            ElseIf glbUFPrefeitura = "ES" Then
                If glbExercicio >= 2020 Then
                    strSQL = strSQL & " AND Relacionamento.CD_FONTE_RECURSO_SISTEMA = (CASE WHEN MovimentoCC_TCE.cdFonteRecurso = 1 THEN 2 ELSE MovimentoCC_TCE.cdFonteRecurso END)"
                Else
                    strSQL = strSQL & " AND Relacionamento.CD_FONTE_RECURSO_SISTEMA = MovimentoCC_TCE.cdFonteRecurso*3"
                End If
            End If
            ' The same year-only period tests as in the first branch are applied to the remapped
            ' source.
            strSQL = strSQL & "  AND " & CStr(glbExercicio) & " BETWEEN YEAR(DATA_INICIO_RELACIONAMENTO) And YEAR(DATA_FINAL_RELACIONAMENTO)"
            strSQL = strSQL & "  AND " & CStr(glbExercicio) & " BETWEEN YEAR(DATA_INICIO_FONTE_DESTINACAO) And YEAR(DATA_FINAL_FONTE_DESTINACAO)"
            strSQL = strSQL & ")"
        End If


        ' Sorting is by source and then by the same application expression used in the select
        ' list, and only in container mode.
        If parContainer IsNot Nothing Then
            strSQL = strSQL & "  ORDER BY MovimentoCC_TCE.cdFonteRecurso "
            If glbidUtilizaAplicacao = enuidAplicacao.PPA Then
                strSQL = strSQL & ", " & glbPrefixoPPA & "PPA.dbo.FC_EditaMascara(COALESCE(Aplicacao.cdAplicacao,0), " & funSQLAjustaString_SQLSemConversao(glbMascaraAplicacao) & ")"
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.CP Then
                strSQL = strSQL & ", COALESCE(Aplicacao.cdAplicacao,0)"
            End If

        End If

        ' From here the flow matches VC43: a failed query returns False, an empty result is True.
        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rst) Then Return False

        blnEOF = rst.EOF

        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC44", blnEOF, glfinGrupoUnidadeGestora, rst)
        Else

            parContainer.LoadFromRecordset(rst, True)

        End If
        rst.Close()

        Return blnEOF
    End Function

    ''' <summary>
    ''' Works in two stages. First it looks for any retention record of the group moved up to the
    ''' last day of month glfMesRegra on accounts under 2.1.8.8.1.01 or 2.1.8.8.2.01, either of type
    ''' 1 or of type 3 with an extra commitment still open. If none is found, VC45 is recorded as
    ''' passed and True is returned. Otherwise it searches month glfMesRegra for movements carrying
    ''' the adjustment or zero-balance history text.
    ''' </summary>
    Public Function funValidate_VC45(Optional parContainer As clsContainer = Nothing) As Boolean
        '------------------------------------------------------------------------------------------------------------------------
        'Descrição : faz checagem dos movimentos do ajuste (zera o saldo)
        'Data      : 27/08/2019
        '------------------------------------------------------------------------------------------------------------------------
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim blnEOF As Boolean

        '---------------------------------------Ajuste---------------------------------------
        '------------------------------------------------------------------------------------
        Dim conta As String
        ' conta is only a LIKE prefix. The CROSS JOIN picks one analytic ('A') account whose level
        ' starts with it; if there is no such account, the cross join yields no rows and the first
        ' stage finds nothing.
        conta = "8.9.5.5.1."

        ' A type-3 record counts while committed minus cancelled minus paid stays above zero. In
        ' the cancelled sum, type 451 adds and 452 subtracts. E.g. committed 1000, a 451 of 300
        ' and a 452 of 100 give cancelled 200; with 500 paid, the balance is 300 and the record
        ' counts.
        strSQL = "" _
               & "    SELECT TOP 1 1 " _
               & "      FROM ControleRetencao CR " _
               & " LEFT JOIN EMPENHO E " _
               & "        ON E.cdUnidadeGestora = CR.cdUnidadeGestora " _
               & "       AND E.dtAnoEmissao = CR.dtAnoEmissao " _
               & "       AND E.nrEmpenho = CR.nrEmpenho " _
               & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA " _
               & "        ON CA.idCodigoAplicacao = E.cdAplicacao " _
               & "CROSS JOIN (SELECT TOP 1 cdContaContabil " _
               & "                         ,cdNivelContabil " _
               & "              FROM DATAVIEW_CONTA_CONTABIL " _
               & String.Format("             WHERE cdNivelContabil LIKE '{0}%' ", conta) _
               & "               AND idTipoConta = 'A') CONTA " _
               & "     WHERE CR.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora _
               & "       AND CR.idEmpenho = 1 " _
               & "       AND CR.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) _
               & "       AND EXISTS (SELECT TOP 1 1 " _
               & "                     FROM DATAVIEW_CONTA_CONTABIL DCC " _
               & "                    WHERE DCC.cdContaContabil = CR.cdContaContabil " _
               & "                      AND (cdNivelContabil LIKE '2.1.8.8.1.01%' " _
               & "                       OR  cdNivelContabil LIKE '2.1.8.8.2.01%')) " _
               & "AND (" _
               & "     CR.idTipo = 1 " _
               & " OR (CR.idTipo = 3 " _
               & "      AND EXISTS " _
               & "          (SELECT TOP 1 1 FROM EMPENHOEXTRA EE " _
               & "                  WHERE EE.cdUnidadeGestora = CR.cdUnidadeGestoraDoctoExtra " _
               & "                    AND EE.dtAnoEmissao = CR.dtAnoEmissaoDoctoExtra " _
               & "                    AND EE.nrEmpenho = CR.nrDocumentoExtra) " _
               & "      AND " _
               & "          (SELECT COALESCE(SUM(vlEmpenhado), 0) " _
               & "                - (SELECT COALESCE(SUM(CASE WHEN cdTipoMovimento = 451 THEN vlMovimento ELSE vlMovimento * -1 END),0) AS vlAnulado " _
               & "                          FROM Movimento " _
               & "                          WHERE Movimento.cdUnidadeGestora =  CR.cdUnidadeGestoraDoctoExtra " _
               & "                            AND Movimento.dtAnoEmissao = CR.dtAnoEmissaoDoctoExtra " _
               & "                            AND Movimento.nrEmpenho = CR.nrDocumentoExtra " _
               & "                            AND Movimento.nrSequenciaSubempenho = 0 " _
               & "                            AND Movimento.idEmpenho = 2 " _
               & "                            AND Movimento.cdTipoMovimento IN (451,452) " _
               & "                            AND Movimento.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & ") " _
               & "                - (SELECT COALESCE(SUM(PAGTOEXTRA.vlPagoLiquido), 0) As APagar " _
               & "                          FROM DATAVIEW_PAGAMENTO_EXTRA_AN13 PAGTOEXTRA " _
               & "                          WHERE CR.cdUnidadeGestoraDoctoExtra = PAGTOEXTRA.cdUnidadeGestora " _
               & "                            AND CR.dtAnoEmissaoDoctoExtra = PAGTOEXTRA.dtAnoEmissao " _
               & "                            AND CR.nrDocumentoExtra = PAGTOEXTRA.nrEmpenho " _
               & "                            AND PAGTOEXTRA.idEmpenho = 2 " _
               & "                            AND PAGTOEXTRA.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & ")" _
               & "                  FROM VALORESEMPENHOEXTRA VEX  " _
               & "                  WHERE VEX.cdUnidadeGestora = CR.cdUnidadeGestoraDoctoExtra " _
               & "                    AND VEX.dtAnoEmissao = CR.dtAnoEmissaoDoctoExtra " _
               & "                    AND VEX.nrEmpenho = CR.nrDocumentoExtra ) > 0) " _
               & "    ) "

        ' A failed first-stage query returns False before anything is recorded.
        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rst) Then Return False

        blnEOF = rst.EOF

        ' Only an empty first stage ends the check here; when a row exists, the same rst variable
        ' is reused for the second query.
        If rst.EOF Then
            subGravaValidacaoResultadoUG("VC45", blnEOF, glfinGrupoUnidadeGestora, rst)
            Return blnEOF
        End If
        '------------------------------------------------------------------------------------
        '------------------------------------------------------------------------------------

        '---------------------------------------Zera Saldo-----------------------------------
        '------------------------------------------------------------------------------------
        strSQL = "SELECT DISTINCT Movimento.cdUnidadeGestora "
        strSQL = strSQL & "  FROM Movimento INNER JOIN ComplementoHistorico "
        strSQL = strSQL & "    ON Movimento.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora "
        strSQL = strSQL & "   AND Movimento.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
        strSQL = strSQL & " WHERE Movimento.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL = strSQL & "   AND MONTH(dtMovimento) = " & glfMesRegra
        ' Only movements of month glfMesRegra whose history text equals DESCRICAO_AJUSTE or
        ' DESCRICAO_ZERA_SALDO qualify. CONVERT to VARCHAR(100) lets the text be compared with IN,
        ' looking at its first 100 characters.
        strSQL = strSQL & String.Format("   AND CONVERT(VARCHAR(100), dsComplHistorico) IN ('{0}', '{1}')", DESCRICAO_AJUSTE, DESCRICAO_ZERA_SALDO)

        If parContainer IsNot Nothing Then
            strSQL = strSQL + "  ORDER BY Movimento.cdUnidadeGestora "
        End If

        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rst) Then Return False

        ' In this stage the flag is True when at least one such movement exists; that value is
        ' both recorded under VC45 and returned.
        blnEOF = Not rst.EOF

        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC45", blnEOF, glfinGrupoUnidadeGestora, rst)
        Else
            ' In container mode nothing is loaded from the recordset: one Erro field is added and
            ' a single row with a fixed guidance message is inserted, whatever the query found.
            parContainer.AddField("Erro", enuContainerDataType.charwithoutmask)
            parContainer.Insert()
            parContainer.FieldByName("Erro").AsString = "Para corrigir a validação e conferência é necessário acessar a funcionalidade CPADM/Arquivos/Conta Corrente/Ajustes de Saldo Corrente - Dotação Utilizada e gravar o ajuste."
        End If

        rst.Close()

        Return blnEOF
    End Function

    ''' <summary>
    ''' Reports movements of types 460 to 465 in month glfMesRegra on accounts outside subject group
    ''' 86. An account is reported when it has no related plan-account entry, or when the related
    ''' entry has ehUltimonivel 'N'. The function returns True only when nothing is found.
    ''' </summary>
    Public Function funValidate_VC46(Optional parContainer As clsContainer = Nothing) As Boolean
        '------------------------------------------------------------------------------------------------------------------------
        'Descrição : valida apenas contas sintéticas indo de acordo com a regra da MSC.
        'Data      : 02/09/2019
        '------------------------------------------------------------------------------------------------------------------------
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim blnEOF As Boolean
        Dim cPlanoContaSiconfiDAO As New PlanoContaSiconfiDAO
        ' Inicializar is called with 31 December of glbExercicio and the production base before
        ' the SQL below is requested from the same object.
        cPlanoContaSiconfiDAO.Inicializar(New DateTime(glbExercicio, 12, 31), enuMSC_Base_Origem.Base_Producao)

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT Movimento.cdUnidadeGestora "
        Else
            ' The Crítica text separates the two failing cases kept by the WHERE: a NULL
            ' ehUltimonivel means no related row joined, otherwise the related row is 'N'.
            strSQL = "SELECT DISTINCT Movimento.cdUnidadeGestora 'UG', " &
                     "               Movimento.cdContaContabil 'Conta Contábil'," &
                     "               Conta.cdNivelContabil 'Nivel Contábil'," &
                     "               CASE WHEN ehUltimonivel Is NULL THEN 'Conta Contábil não possui relacionamento' " &
                     "               ELSE 'Conta Contábil está relacionada com conta sintética da MSC' END as 'Crítica'"
        End If

        strSQL = strSQL & "  FROM Movimento"
        strSQL = strSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO Conta ON (Conta.cdContaContabil = Movimento.cdContaContabil)"
        strSQL = strSQL & "  LEFT JOIN (" 'ativo na msc
        ' The pasted subquery must expose ID_PLANO_CONTA_RELACIONADO and ehUltimonivel, which the
        ' join condition and the final filter reference.
        strSQL = strSQL & cPlanoContaSiconfiDAO.SQLObterPlanoContaRelacionadosTodos()
        strSQL = strSQL & "            ) RelacionamentoMSC ON (RelacionamentoMSC.ID_PLANO_CONTA_RELACIONADO = Movimento.cdContaContabil)"
        strSQL = strSQL & " WHERE Movimento.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL = strSQL & "   AND Movimento.cdTipoMovimento BETWEEN 460 AND 465"
        strSQL = strSQL & "   AND MONTH(Movimento.dtMovimento) = " & glfMesRegra
        strSQL = strSQL & "   AND NOT EXISTS ("
        strSQL = strSQL &                     "                   SELECT 1 FROM DATAVIEW_GRUPO_ASSUNTO Grupo"
        strSQL = strSQL &                     "                    WHERE Grupo.cdContaContabil = Movimento.cdContaContabil"
        strSQL = strSQL &                     "                      And Grupo.cdGrupoAssunto = " & CStr(86)
        strSQL = strSQL &                     "                  )"
        strSQL = strSQL &                     "   And (RelacionamentoMSC.ehUltimonivel Is NULL Or RelacionamentoMSC.ehUltimonivel = 'N')"
        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rst) Then Return False

        blnEOF = rst.EOF

        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC46", blnEOF, glfinGrupoUnidadeGestora, rst)
        Else
            parContainer.LoadFromRecordset(rst, True)
        End If

        rst.Close()

        Return blnEOF
    End Function

    ''' <summary>
    ''' For each unit and account, compares the month's debit and credit totals of movement types
    ''' 460 to 465 with the totals held in SaldoContaContabil, and reports every pair that differs.
    ''' A runtime error, or a failed query falling past the If block, ends in Err_funValidate_VC39,
    ''' which shows the system message and returns False.
    ''' </summary>
    Public Function funValidate_VC39(Optional parContainer As clsContainer = Nothing) As Boolean
        '------------------------------------------------------------------------------------------------------------------------
        'Descrição : VC39 - Os valores a débito/crédito totais de cada conta do movimento de débito/crédito totais de cada conta com 
        '            grupo 86/87 devem ser iguais aos dos saldos iniciais + movimento débito/crédito totais de cada conta com grupo 
        '            86/87. (Erro Grave)
        'Data      : 15/10/2020
        '------------------------------------------------------------------------------------------------------------------------
        Dim rst As DAORecordset
        Dim strSQL As String
        Dim vblnEOF As Boolean

        strSQL = ""

        On Error GoTo Err_funValidate_VC39

        strSQL = "Select "

        If parContainer Is Nothing Then
            strSQL = strSQL & " DISTINCT A.cdUnidadeGestora"
        Else
            strSQL = strSQL & "        A.cdUnidadeGestora 'UG', " &
                              "        A.cdContaContabil  'Conta'," &
                              "  " & vbTab & "   Conta.cdNivelContabil 'Nível Contábil'    "
        End If

        strSQL = strSQL & "   FROM ("
        strSQL = strSQL & "  SELECT cdContaContabil, cdUnidadeGestora,"
        ' Types 460, 463 and 464 count as debit and 461, 462 and 465 as credit; e.g. a 460 of 100
        ' and a 465 of 40 on one account give vlDebito 100 and vlCredito 40.
        strSQL = strSQL & "    SUM(CASE WHEN cdTipoMovimento IN (460,463,464) THEN vlMovimento ELSE 0 END) vlDebito,"
        strSQL = strSQL & "    SUM(CASE WHEN cdTipoMovimento IN (461,462,465) THEN vlMovimento ELSE 0 END) vlCredito"
        strSQL = strSQL & "    FROM Movimento"
        strSQL = strSQL & "   WHERE cdTipoMovimento BETWEEN 460 AND 465"

        strSQL = strSQL & "     AND MONTH(dtMovimento) = " & glfMesRegra
        ' With glbUsaPCASP the movements are also filtered on idBcteFinanceiro by
        ' glfMesRegraInformado: 13 or 14 take 'P' and 'M', 15 takes 'F', any other value takes
        ' 'N'.
        If glbUsaPCASP Then
            If (glfMesRegraInformado = 13 Or glfMesRegraInformado = 14) Then
                strSQL = strSQL & "  AND idBcteFinanceiro IN ('P','M')"
            ElseIf glfMesRegraInformado = 15 Then
                strSQL = strSQL & "  AND idBcteFinanceiro = 'F'"
            Else
                strSQL = strSQL & "  AND idBcteFinanceiro = 'N'"
            End If
        End If

        strSQL = strSQL & "     AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL = strSQL & "   GROUP BY cdContaContabil, cdUnidadeGestora"

        strSQL = strSQL & "        ) A"
        strSQL = strSQL & "   INNER JOIN ("
        strSQL = strSQL & "   SELECT cdContaContabil, cdUnidadeGestora, "
        strSQL = strSQL & "          SUM(vlDebito) vlDebito, "
        strSQL = strSQL & "  " & vbTab & vbTab & " SUM(vlCredito) vlCredito"
        strSQL = strSQL & "     FROM SaldoContaContabil"

        ' Rule month 1 sums balance months 0 and 1 together. Otherwise, informed month 13 or 14
        ' reads balance month 13, and any informed month above 14 except 16 reads month 14. Every
        ' other case reads glfMesRegra itself; e.g. informed 15 with a rule month other than 1
        ' reads dtMesMovimento 14.
        If glfMesRegra = 1 Then
            strSQL = strSQL & "    WHERE dtMesMovimento IN (0,1)"
        Else
            If glfMesRegraInformado > 12 AndAlso glfMesRegraInformado <> 16 Then
                strSQL = strSQL & "    WHERE dtMesMovimento = " & If(glfMesRegraInformado = 13 Or glfMesRegraInformado = 14, 13, 14)
            Else
                strSQL = strSQL & "    WHERE dtMesMovimento = " & glfMesRegra

            End If
        End If

        strSQL = strSQL & "      AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL = strSQL & "    GROUP BY cdContaContabil, cdUnidadeGestora"
        ' Both joins are INNER, so an account with movements but no balance row, or with no
        ' plan-account row, is never reported.
        strSQL = strSQL & "        ) B ON A.cdUnidadeGestora = B.cdUnidadeGestora AND A.cdContaContabil = B.cdContaContabil"

        'junto com a PPAPlanoContas para saber o Nivel
        strSQL = strSQL & "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta Conta ON (Conta.cdContaContabil = A.cdContaContabil)"
        ' A pair is reported when either the debit or the credit total differs, compared exactly.
        strSQL = strSQL & "   WHERE A.vlDebito <> b.vlDebito OR A.vlCredito <> B.vlCredito"

        If parContainer IsNot Nothing Then
            strSQL = strSQL & "  ORDER BY A.cdUnidadeGestora, Conta.cdNivelContabil"
        End If

        If supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rst) Then

            vblnEOF = rst.EOF

            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VC39", vblnEOF, glfinGrupoUnidadeGestora, rst)
            Else

                ' After the loaded rows, three empty rows are appended, and the Nível Contábil
                ' field of the row left current receives a guidance text.
                parContainer.LoadFromRecordset(rst, True)
                parContainer.Insert()
                parContainer.Insert()
                parContainer.Insert()

                parContainer.FieldByName("Nível Contábil").AsString = "Executar o Recupera Integridade Referencial do CPADM."

            End If
            rst.Close()

            ' Exit Function keeps the success path from running into the error block below.
            funValidate_VC39 = vblnEOF

            Exit Function

        End If

' Reached either through On Error or by falling through when supConsultaSQL returns False.
Err_funValidate_VC39:

        sugTrataMensagensSistema("")

        funValidate_VC39 = False

    End Function

    ''' <summary>
    ''' Builds a per-user work table named TEMP_VALIDACOES_ followed by glbcdUsuarioAutentica
    ''' formatted with mask 0000000. Any existing table of that name is dropped first, so each call
    ''' starts empty. Returns the table name, and any failure is rethrown as a new Exception
    ''' carrying only the message.
    ''' </summary>
    Public Function funCriaTabelaTemporaria() As String

        Try
            Dim lstrNomeTabela As String = "TEMP_VALIDACOES_" + Format6(glbcdUsuarioAutentica, "0000000", 0, 0)

            ' AndAlso means the DROP is tried only when the table exists, and the exception is
            ' raised only if that DROP fails.
            If (fugExisteTabela(lstrNomeTabela, glbDatabaseMvtoODBC)) AndAlso
                (Not supExecutaSQL("DROP TABLE " + lstrNomeTabela, 512, glbDatabaseMvtoODBC)) Then

                Throw New Exception("Problemas durante a exclusão da tabela temporaria: " + lstrNomeTabela + ".")

            End If

            ' The column set is fixed, so inserts into this table must use these bracketed names
            ' and types.
            If Not supExecutaSQL("CREATE TABLE " + lstrNomeTabela + " (" _
                             & "  [UG] INTEGER, " _
                             & "  [Conta Corrente] INTEGER, " _
                             & "  [Conta Contábil] INTEGER, " _
                             & "  [Lançamento] INTEGER, " _
                             & "  [Data] DATETIME, " _
                             & "  [Elemento Comum Não Informado] VARCHAR(100), " _
                             & "  [Descrição Status] VARCHAR(250) " _
                             & ")", 512, glbDatabaseMvtoODBC) Then

                Throw New Exception("Problemas durante a criação da tabela temporaria: " + lstrNomeTabela + ".")

            End If

            funCriaTabelaTemporaria = lstrNomeTabela

        Catch ex As Exception

            ' Rethrowing as a new Exception keeps the message but drops the original exception
            ' type and stack trace.
            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Drops the named table only when fugExisteTabela finds it; the result of the DROP, run with
    ''' dbFailOnError, is not returned to the caller.
    ''' </summary>
    Private Sub subExcluiTabelaTemporaria(ByVal parNomeTabela As String)

        If fugExisteTabela(parNomeTabela, glbDatabaseMvtoODBC) Then

            supExecutaSQL("DROP TABLE " + parNomeTabela, dbFailOnError, glbDatabaseMvtoODBC)

        End If

    End Sub

    ''' <summary>
    ''' Replaces the shared cGrupoUnidadeGestora with a new container holding one integer field and
    ''' one row per unit below 8000 from clsUnidadeGestora.ObterLista. The previous instance is
    ''' discarded, not cleared, so earlier references to it keep the old rows.
    ''' </summary>
    Public Sub CarregarTodasUnidadesGestoras()
        ' Esta função foi feita especificamente para o Siapc PE, desta forma no momento do
        ' processamento dos grupos de UGS, os que foram inseridos no sistema para as agregadoras
        ' são desconsiderados
        Dim oUnidadeGestoraBO As New clsUnidadeGestora
        Dim oUnidadeGestoraDTOs As New Microsoft.VisualBasic.Collection
        Dim oUnidadeGestoraDTO As UnidadeGestoraDTO

        cGrupoUnidadeGestora = New clsContainer
        cGrupoUnidadeGestora.AddField("cdUnidadeGestora", enuContainerDataType.intnumber)

        Dim x As String
        ' The collection created above is replaced by the one ObterLista returns.
        oUnidadeGestoraDTOs = oUnidadeGestoraBO.ObterLista(x)


        For Each oUnidadeGestoraDTO In oUnidadeGestoraDTOs
            ' Desconsidera as agregadotas
            If oUnidadeGestoraDTO.cdUnidadeGestora < 8000 Then
                cGrupoUnidadeGestora.Insert()
                cGrupoUnidadeGestora.FieldByName("cdUnidadeGestora").AsInteger = oUnidadeGestoraDTO.cdUnidadeGestora
            End If
        Next
    End Sub

End Class
