' Rebuilds two SQL views in the movement database. Each function first drops its view and ignores
' the outcome, then builds a CREATE VIEW statement in the shared module-level glbSQL string. It
' runs that statement through supCreateRecordset with the same database handles and platform, and
' returns True only when the create call succeeds. Because glbSQL is shared state, each statement
' is executed right after it is built, before anything else can overwrite it. The expense view
' adds source-complement columns and their join only when the DESPESA table has
' ID_COMPLEMENTO_FONTE.
Imports SULibrary
Imports SU.Banco.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Bases
Imports GARMETIX.Financeira.Dominio.Interfaces
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.PPA.Enumeradores
Imports GARMETIX.Financeira.Utils.Database
Imports GARMETIX.Financeira.Dados
Imports System.Linq
Imports GARMETIX.Financeira.Utils

Partial Public Module modQuery

#Region "Views"

    ''' <summary>
    ''' Recreates DATAVIEW_CTB_TIPO_META_EMPENHO, which resolves each commitment's nrTipoMeta to a
    ''' checking-account row. The views it reads from must already exist when the CREATE runs.
    ''' </summary>
    Private Function fun_DATAVIEW_CTB_Tipo_Meta_Empenho() As Boolean

        ' Starts as False, so a failed CREATE leaves the function returning False.
        Dim blnRetorno As Boolean = False

        '## Atribuindo a SQL do DROP.
        glbSQL = "DROP VIEW DATAVIEW_CTB_TIPO_META_EMPENHO"

        '## Excluindo a view (Já é executado um SCRIPT para excluir a VIEW. E existe uma validação se o objeto existe, então não importa o resultado, erro, existe.)
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        '## Montando o CREATE da view
        glbSQL = "CREATE VIEW DATAVIEW_CTB_TIPO_META_EMPENHO AS"
        ' Every row of NR is kept, because all joins are LEFT joins. A join that matches several
        ' rows repeats that NR row.
        glbSQL = glbSQL & " SELECT NR.cdUnidadeGestora, NR.dtAnoEmissao, NR.nrEmpenho, NR.cdTipoMeta,"
        ' The output nrTipoMeta is the CTB account code as text, or a single space when no CTB row
        ' matched.
        glbSQL = glbSQL & "        CASE WHEN CTB.cdContaContabil IS NOT NULL THEN CONVERT(VARCHAR, CTB.cdContaContabil) ELSE ' ' END AS nrTipoMeta,"
        ' CC1 takes priority over CC2, and a single space is the last fallback. For example,
        ' nrTipoMeta '123' matching CC1.cdReduzido 123 returns CC1's fields. A value that only
        ' equals some CC2.cdContabil returns CC2's fields.
        glbSQL = glbSQL & "        COALESCE(CC1.cdContabil, COALESCE(CC2.cdContabil, ' ')) AS cdContabil,"
        ' The reduced code falls back to 0 instead of a blank, so the column stays numeric.
        glbSQL = glbSQL & "        COALESCE(CC1.cdReduzido, COALESCE(CC2.cdReduzido, 0)) AS cdReduzido,"
        glbSQL = glbSQL & "        COALESCE(CC1.dsConta, COALESCE(CC2.dsConta, ' ')) AS dsConta"
        glbSQL = glbSQL & " FROM DATAVIEW_NRTIPO_META_EMPENHO NR"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SC_CONTA_CORRENTE CC1 ON (NR.cdUnidadeGestora = CC1.cdUnidadeGestora)"
        ' A blank nrTipoMeta can never match, so such rows get only the fallback values.
        glbSQL = glbSQL & "                                    AND (NR.nrTipoMeta <> ' ')"
        glbSQL = glbSQL & "                                    AND (NR.nrTipoMeta = CONVERT(VARCHAR, CC1.cdReduzido))"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SC_CONTA_CORRENTE CC2 ON (NR.cdUnidadeGestora = CC2.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                    AND (NR.nrTipoMeta <> ' ')"
        ' A CC2 row whose reduced code equals nrTipoMeta is excluded, which leaves that case to
        ' the CC1 join.
        glbSQL = glbSQL & "                                    AND (NR.nrTipoMeta <> CONVERT(VARCHAR, CC2.cdReduzido))"
        glbSQL = glbSQL & "                                    AND (NR.nrTipoMeta = CC2.cdContabil)"
        ' With ON (1 = 1), the default managing unit is attached to every row. If that view
        ' returned several rows, each NR row would repeat once per row.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_UNIDADE_GESTORA_PADRAO UGP ON (1 = 1)"
        ' A CTB row qualifies only when CC2 matched, its type is 'S', its linked unit is CC2's
        ' unit or 9999, and it belongs to the default unit from UGP.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CONTA_CONTABIL CTB ON (NR.cdUnidadeGestora = CC2.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                 AND (NR.nrTipoMeta <> ' ')"
        glbSQL = glbSQL & "                                 AND (NR.nrTipoMeta <> CONVERT(VARCHAR, CC2.cdReduzido))"
        glbSQL = glbSQL & "                                 AND (NR.nrTipoMeta = CC2.cdContabil)"
        glbSQL = glbSQL & "                                 AND (CTB.idTipoConta = 'S')"
        glbSQL = glbSQL & "                                 AND (CTB.cdUGVinculada IN (CC2.cdUnidadeGestora, 9999))"
        glbSQL = glbSQL & "                                 AND (CTB.cdUnidadeGestora = UGP.cdUnidadeGestora)"

        '## Aplicando o CREATE
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = False Then
            blnRetorno = True
        End If

        Return blnRetorno

    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_DESPESA_COMPLETO. It flattens each row of
    ''' DATAVIEW_DESPESA_DESPESASECUNDARIA together with the descriptions of its codes from the
    ''' lookup tables and views.
    ''' </summary>
    Private Function fun_DATAVIEW_Despesa_Completo() As Boolean
        Dim blnRetorno As Boolean = False

        '## Atribuindo a SQL do DROP.
        glbSQL = "DROP VIEW DATAVIEW_DESPESA_COMPLETO"

        '## Excluindo a view (Já é executado um SCRIPT para excluir a VIEW. E existe uma validação se o objeto existe, então não importa o resultado, erro, existe.)
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        '## Montando o CREATE da view
        glbSQL = " CREATE VIEW DATAVIEW_DESPESA_COMPLETO AS"
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & "    D.cdUnidadeGestora,"
        glbSQL = glbSQL & "    UG.dsUnidadeGestora,"
        ' Principal and secondary codes are split here. For example, cdDespesaPrincipal -1 with
        ' cdDespesa 50 gives cdDespesa 50 and cdDespesaSecundaria 0. Principal 50 with cdDespesa
        ' 51 gives 50 and 51. The raw code stays in cdUnificadoDespesa.
        glbSQL = glbSQL & "    (CASE WHEN D.cdDespesaPrincipal = -1 THEN D.cdDespesa ELSE D.cdDespesaPrincipal END) AS cdDespesa,"
        glbSQL = glbSQL & "    (CASE WHEN D.cdDespesaPrincipal = -1 THEN 0 ELSE D.cdDespesa END) AS cdDespesaSecundaria,"
        glbSQL = glbSQL & "    D.cdDespesa AS cdUnificadoDespesa,"
        glbSQL = glbSQL & "    D.cdNaturezaDespesa,"
        glbSQL = glbSQL & "    D.dsNaturezaDespesa,"
        glbSQL = glbSQL & "    D.cdOrgao,"
        ' Each description defaults to an empty string when its lookup finds no row.
        glbSQL = glbSQL & "    COALESCE(O.dsOrgaoUnidade, '') AS dsOrgao,"
        glbSQL = glbSQL & "    D.cdUnidade,"
        glbSQL = glbSQL & "    COALESCE(U.dsOrgaoUnidade, '') AS dsUnidade,"
        glbSQL = glbSQL & "    D.cdDepartamento,"
        glbSQL = glbSQL & "    COALESCE(DPT.dsOrgaoUnidade, '') AS dsDepartamento,"
        glbSQL = glbSQL & "    D.cdFuncao,"
        glbSQL = glbSQL & "    COALESCE(F.dsFuncao, '') AS dsFuncao,"
        glbSQL = glbSQL & "    D.cdPrograma,"
        glbSQL = glbSQL & "    COALESCE(P.dsPrograma, '') AS dsPrograma,"
        glbSQL = glbSQL & "    D.cdSubPrograma,"
        glbSQL = glbSQL & "    COALESCE(SP.dsSubprograma, '') AS dsSubprograma,"
        glbSQL = glbSQL & "    D.cdDestino,"
        glbSQL = glbSQL & "    COALESCE(DT.dsDestino, '') AS dsDestino,"
        glbSQL = glbSQL & "    D.cdProjetoAtividade,"
        glbSQL = glbSQL & "    COALESCE(PA.dsProjetoAtividade, '') AS dsProjetoAtividade,"
        glbSQL = glbSQL & "    D.cdSubprojetoSubatividade,"
        glbSQL = glbSQL & "    COALESCE(SPSA.dsProjetoAtividade, '') AS dsSubprojetoSubatividade,"
        glbSQL = glbSQL & "    D.cdFonteRecurso,"
        glbSQL = glbSQL & "    COALESCE(FR.dsFonteRecurso, '') AS dsFonteRecurso,"
        glbSQL = glbSQL & "    D.cdAplicacao,"
        glbSQL = glbSQL & "    COALESCE(CA.nmAplicacao, '') AS nmAplicacao,"
        glbSQL = glbSQL & "    D.idTipoDotacao,"
        glbSQL = glbSQL & "    COALESCE(TD.dsTipoDotacao1, '') AS dsTipoDotacao1,"
        glbSQL = glbSQL & "    D.idEsfera,"
        glbSQL = glbSQL & "    COALESCE(TE.dsTipoEsfera, '') AS dsTipoEsfera,"
        glbSQL = glbSQL & "    D.idIncorporacaoPatrimonial,"
        glbSQL = glbSQL & "    D.idTipoVinculo,"
        glbSQL = glbSQL & "    COALESCE(TV.dsTipoVinculo, '') AS dsTipoVinculo,"
        glbSQL = glbSQL & "    D.idTipoDotacaoTCE,"
        glbSQL = glbSQL & "    COALESCE(TDT.dsTipoDotacaoTCE, '') AS dsTipoDotacaoTCE,"
        ' This column has no trailing comma, and each optional column below starts with one, so
        ' the SELECT stays valid with or without them.
        glbSQL = glbSQL & "    D.cdProgramaTrabalho "

        ' This check must agree with the one before the CMP join. Otherwise the CMP columns would
        ' refer to an alias that does not exist.
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Contabilidade) Then
            '## 07/02/2024 - Suporte Ticket #102233
            glbSQL = glbSQL & "  ,COALESCE(D.ID_COMPLEMENTO_FONTE, 0) AS ID_COMPLEMENTO_FONTE "

            '## 29/01/2025 - Chamado #144560
            glbSQL = glbSQL & "  ,COALESCE(CMP.CD_COMPLEMENTO, 0) AS CD_COMPLEMENTO "
            ' CMP is defined only by the join appended after the FROM clause, under the same
            ' column check.
            glbSQL = glbSQL & "  ,COALESCE(CMP.DESCRICAO, '') AS DS_COMPLEMENTO_FONTE "
        End If

        glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA D"
        ' ParametrosMovimento supplies idPortaria42 for the function, program and subprogram
        ' lookups. Each expense row repeats once per row of that table.
        glbSQL = glbSQL & " CROSS JOIN ParametrosMovimento PM"
        glbSQL = glbSQL & " LEFT JOIN UnidadeGestora UG ON (D.cdUnidadeGestora = UG.cdUnidadeGestora)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_DOTACAO TD ON (D.idTipoDotacao = TD.idTipoDotacao)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_DOTACAO_TCE TDT ON (D.idTipoDotacaoTCE = TDT.idTipoDotacaoTCE)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_VINCULO TV ON (D.idTipoVinculo = TV.idTipoVinculo)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_ESFERA TE ON (D.idEsfera = TE.idTipoEsfera)"
        ' OrgaoUnidade is joined at three levels. The organ row has unit and department 0, the
        ' unit row has department 0, and the department row is looked up only when cdDepartamento
        ' is nonzero.
        glbSQL = glbSQL & " LEFT JOIN OrgaoUnidade O ON (D.cdOrgao = O.cdOrgao AND O.cdUnidade = 0 AND O.cdDepartamento = 0)"
        glbSQL = glbSQL & " LEFT JOIN OrgaoUnidade U ON (D.cdOrgao = U.cdOrgao AND D.cdUnidade = U.cdUnidade AND U.cdDepartamento = 0)"
        glbSQL = glbSQL & " LEFT JOIN OrgaoUnidade DPT ON (D.cdOrgao = DPT.cdOrgao AND D.cdUnidade = DPT.cdUnidade AND D.cdDepartamento = DPT.cdDepartamento AND D.cdDepartamento <> 0)"
        ' glbPrefixoSql is prepended to the cpc database name, so these three lookups read from
        ' that database rather than the current one.
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Funcao F ON (D.cdFuncao = F.cdFuncao AND F.idPortaria42 = PM.idPortaria42)"
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Programa P ON (D.cdPrograma = P.cdPrograma AND P.idPortaria42 = PM.idPortaria42)"
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Subprograma SP ON (D.cdSubprograma = SP.cdSubPrograma AND SP.idPortaria42 = PM.idPortaria42)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_DESTINO DT ON (D.cdDestino = DT.cdDestino)"
        ' PA matches only when cdSubprojetoSubatividade is 0, and SPSA only when it is nonzero. At
        ' most one of the two descriptions can therefore be filled.
        glbSQL = glbSQL & " LEFT JOIN ProjetoAtividade PA ON (D.cdDestino = PA.cdDestino)"
        glbSQL = glbSQL & "                              AND (D.cdProjetoAtividade = PA.cdProjetoAtividade)"
        glbSQL = glbSQL & "                              AND (D.cdSubprojetoSubatividade = PA.cdSubprojetoSubatividade)"
        glbSQL = glbSQL & "                              AND (D.cdSubprojetoSubatividade = 0)"
        glbSQL = glbSQL & " LEFT JOIN ProjetoAtividade SPSA ON (D.cdDestino = SPSA.cdDestino)"
        glbSQL = glbSQL & "                                AND (D.cdProjetoAtividade = SPSA.cdProjetoAtividade)"
        glbSQL = glbSQL & "                                AND (D.cdSubprojetoSubatividade = SPSA.cdSubprojetoSubatividade)"
        glbSQL = glbSQL & "                                AND (D.cdSubprojetoSubatividade <> 0)"
        glbSQL = glbSQL & " LEFT JOIN QueryFonteRecurso FR ON (D.cdFonteRecurso = FR.cdFonteRecurso)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CODIGO_APLICACAO CA ON (D.cdAplicacao = CA.idCodigoAplicacao)"

        '## 29/01/2025 - Chamado #144560
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Contabilidade) Then
            ' glbPrefixoPPA is prepended to the PPA database name. String.Format inserts it in
            ' place of {0}.
            glbSQL = glbSQL & String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CMP ON (CMP.ID = D.ID_COMPLEMENTO_FONTE)", glbPrefixoPPA)

        End If

        '## Aplicando o CREATE
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = False Then
            blnRetorno = True
        End If

        Return blnRetorno

    End Function

#End Region


End Module
