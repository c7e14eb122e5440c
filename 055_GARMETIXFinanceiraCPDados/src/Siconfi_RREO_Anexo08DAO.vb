' Builds one SQL Server query that gathers monthly balances for a management unit and returns them
' as Siconfi_RREO_Anexo08DTO rows. The constructor fixes the unit code and the database.
' ObterValoresSiconfi_RREO_Anexo08DAO then builds WHERE fragments, adding a unit filter to each
' when the code is below 9999. It splices them into seven UNION ALL branches over ledger
' movements, education-spending rows and account balances, and hands the text to supEnumeraSQL.
' Every branch yields the same column list, so rows from all sources meet in one grouping that
' sums SALDO per key and month.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Public Class Siconfi_RREO_Anexo08DAO
    Implements CP.Dados.ISiconfi_RREO_Anexo08DAO

    Private _GrupoUnidadeGestora As String
    Private Property GrupoUnidadeGestora As String
        Get
            GrupoUnidadeGestora = _GrupoUnidadeGestora
        End Get
        Set(value As String)
            _GrupoUnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Held as text and concatenated straight into every unit filter, so it must hold a plain
    ''' numeric code for the generated SQL to parse.
    ''' </summary>
    Private Property UnidadeGestora As String
    Private Property Exercicio As Integer
    Private Property DatabaseMvto As DAODatabase

    ''' <summary>
    ''' All three values are only read afterwards, so one instance can serve several calls with
    ''' different month ranges.
    ''' </summary>
    Public Sub New(ByVal parCdUnidadeGestora As String, ByVal parExercicio As Integer, ByVal parDatabase As DAODatabase)
        UnidadeGestora = parCdUnidadeGestora
        Exercicio = parExercicio
        DatabaseMvto = parDatabase
    End Sub

    ''' <summary>
    ''' Every period bound in the query comes from parDtMesFinal and is cumulative from the start of
    ''' the year. A final month of 6 takes months 1 to 6, each returned as its own MES group.
    ''' </summary>
    Function ObterValoresSiconfi_RREO_Anexo08DAO(parDtMesInicial As Int16, parDtMesFinal As Int16) As List(Of Dominio.Siconfi_RREO_Anexo08DTO) Implements ISiconfi_RREO_Anexo08DAO.ObterValoresSiconfi_RREO_Anexo08DAO
        Dim parSQL As String

        Dim SQLMovimento_CC_MSC As String
        ' Shared by the three movement branches. Types 460 and 464 add and types 461 and 465
        ' subtract, each using vlVencimento unless it is null or zero, in which case vlMovimento
        ' is used. For example, a 460 row with vlVencimento 0 and vlMovimento 100 adds 100, and a
        ' 461 row with vlVencimento 30 subtracts 30, giving SALDO 70.
        SQLMovimento_CC_MSC = "    ,SUM(COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (460,464) THEN " & _
                              "                            CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento " & _
                              "                                 Else MVMSC.vlVencimento End" & _
                              "                       Else 0 " & _
                              "                  End, 0) - " & _
                              "        COALESCE (Case When MVMSC.cdTipoMovimento In (461,465) Then " & _
                              "                            Case When COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento " & _
                              "                                 Else MVMSC.vlVencimento End" & _
                              "                       Else 0 " & _
                              "                  End, 0) ) As SALDO "

        Dim SQLWhereRestoPagar As String
        ' Appended to all three movement branches, so they share the same type, flag, month and
        ' unit limits. The first branch takes the revenue nature and the second the expense
        ' nature. The third ignores nature and is further limited to listed account prefixes.
        SQLWhereRestoPagar = "  WHERE MVMSC.cdTipoMovimento In (460, 464, 461, 465) "
        ' The flag is compared with the text the formatting helper produces from "N", so the
        ' comparison depends on that helper's quoting.
        SQLWhereRestoPagar = SQLWhereRestoPagar & "  AND MVMSC.idBcteFinanceiro = " & FormatacaoStrings.fugAjustaConsultaSQLComString("N")
        SQLWhereRestoPagar = SQLWhereRestoPagar & "  AND Month(MVMSC.dtMovimento) <= " & parDtMesFinal & " "
        ' A unit code of 9999 or above adds no unit filter, so movements of all units are summed
        ' together. The same rule is repeated for each fragment below.
        If UnidadeGestora < 9999 Then
            SQLWhereRestoPagar = SQLWhereRestoPagar & "  AND MVMSC.cdUnidadeGestora = " & UnidadeGestora & " "
        End If

        Dim SQLDisponibilidadeFinanceiraContaBancaria As String
        ' Begins with AND rather than WHERE because it is appended right after the
        ' SaldoContaContabil join. The type and unit tests therefore become part of that ON
        ' condition, together with dtMesMovimento = 0. This branch has no month limit. Its SALDO
        ' is vlDebito minus vlCredito, and FONTE_RECURSO is '1.112.0000' for type 9 and
        ' '1.120.0000' for type 20.
        SQLDisponibilidadeFinanceiraContaBancaria = String.Format("    AND RGE.idTipo IN ({0}, {1})", 9, 20)
        If UnidadeGestora < 9999 Then
            SQLDisponibilidadeFinanceiraContaBancaria = SQLDisponibilidadeFinanceiraContaBancaria & "   AND RGE.cdUnidadeGestora = " & UnidadeGestora & " "
        End If

        Dim SQLWhereGastos As String
        ' Feeds the adjustment branch. Types 201 and 203 are labelled AJUSTE POSITIVO and the
        ' other two AJUSTE NEGATIVO. FONTE_RECURSO is '1.112.0000' for 201 and 202, otherwise
        ' '1.120.0000'. SALDO is vlPago up to the final month.
        SQLWhereGastos = " WHERE RGE.dtMes <= " & parDtMesFinal & " "
        SQLWhereGastos = SQLWhereGastos & String.Format("    AND RGE.idTipo IN ({0}, {1}, {2}, {3})", 201, 202, 203, 204)
        If UnidadeGestora < 9999 Then
            SQLWhereGastos = SQLWhereGastos & "   AND RGE.cdUnidadeGestora = " & UnidadeGestora & " "
        End If

        Dim SQLWherePassivoAtivo As String
        ' Feeds the branch that writes a label for each of cdReduzido 81 to 84 into both
        ' CODIGO_PLANO_CONTA_MSC and NATUREZA. RATEIO_FNDE is FUNDEB, VAAT or VAAF by idTipo, and
        ' SALDO is vlMovimento. Unlike the other RelGastosEducacao filters, this one has no month
        ' bound, so every month's row is returned.
        SQLWherePassivoAtivo = " WHERE idTipo in (" & 205 & ", " & 207 & ", " & 206 & ") "
        SQLWherePassivoAtivo = SQLWherePassivoAtivo & "  AND cdReduzido IN (" & 81 & ", " & 82 & ", " & 83 & ", " & 84 & ") "
        If UnidadeGestora < 9999 Then
            SQLWherePassivoAtivo = SQLWherePassivoAtivo & "   AND cdUnidadeGestora = " & UnidadeGestora & " "
        End If

        Dim SQLWhereGastoEducacao As String
        ' Feeds the last branch, which joins each row to a five-row constant table, so one source
        ' row yields up to five result rows. With vlMovimento 1000, vlLiquidado 800, vlPago 700
        ' and final month 12, they carry 1000, -1000, -800, -700 and -200. With any other final
        ' month the fifth row is 0 and is dropped by the SALDO <> 0 filter.
        SQLWhereGastoEducacao = " WHERE RGE.idTipo in (" & 208 & ", " & 210 & ", " & 209 & ") "
        SQLWhereGastoEducacao = SQLWhereGastoEducacao & "  AND RGE.cdReduzido IN (" & 1 & "," & 2 & ","
        SQLWhereGastoEducacao = SQLWhereGastoEducacao & "                         " & 3 & "," & 4 & ","
        SQLWhereGastoEducacao = SQLWhereGastoEducacao & "                         " & 5 & "," & 6 & ") "
        SQLWhereGastoEducacao = SQLWhereGastoEducacao & "  AND RGE.dtMes <= " & parDtMesFinal & " "
        If UnidadeGestora < 9999 Then
            SQLWhereGastoEducacao = SQLWhereGastoEducacao & "   And cdUnidadeGestora = " & UnidadeGestora & " "
        End If

        Dim FromGrupoDespesa As String
        ' Starts with the derived table itself, because the caller writes " LEFT JOIN " before it.
        ' Primary and secondary expense codes are unioned. A movement joins every row whose code
        ' equals either its cdDespesa or its cdDespesaSecundaria, and each match becomes a
        ' separate joined row.
        FromGrupoDespesa = "(SELECT CD_DESPESA"
        FromGrupoDespesa &= " 	   ,ID_TIPO_ENSINO_SUBGRUPO"
        FromGrupoDespesa &= " 	FROM GRUPO_DESPESA"
        FromGrupoDespesa &= " UNION ALL"
        FromGrupoDespesa &= " SELECT CD_DESPESA_SECUNDARIA"
        FromGrupoDespesa &= " 		  ,ID_TIPO_ENSINO_SUBGRUPO"
        FromGrupoDespesa &= " 	FROM GRUPO_DESPESA_SECUNDARIA"
        FromGrupoDespesa &= " 	) GD ON (GD.cd_despesa IN (M.cdDespesa, M.cdDespesaSecundaria))"
        ' Supplies group, subgroup and teaching type for the second movement branch. There,
        ' RATEIO_FNDE is built as group.subgroup.type with two-digit padding, so group 2, subgroup
        ' 5 and type 3 give '2.05.03'. Only group 3 also fills RATEIO_FNDE_GRUPO_3, as '3.XX.03'.
        ' With no match, the parts fall back to 0.
        FromGrupoDespesa &= " LEFT JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TESD ON (GD.id_Tipo_Ensino_Subgrupo = TESD.id_Tipo_Ensino_Subgrupo)"

        ' Rows with SALDO 0 are removed before the middle query sums SALDO over identical keys
        ' coming from different branches. The outer query then shapes the codes. FONTE_RECURSO has
        ' '.0000' appended and is cut to ten characters, so '1.112.0000' and 'SUPVIT.EDU' come
        ' back unchanged and a null becomes '0.000.0000'. ES_ASPS_FONTE_RECURSO puts the first
        ' character of CD_DESPESA_MDE_ASPS, or '0', in front of it, giving '0.0.000.0000' when
        ' both are null.
        parSQL = " SELECT CODIGO_PLANO_CONTA_MSC, " &
                "       NATUREZA," &
                "       CONVERT(VARCHAR(10),COALESCE(FONTE_RECURSO,'0.000.0000') + '.0000') AS FONTE_RECURSO," &
                "       CONVERT(VARCHAR(1),COALESCE(CD_DESPESA_MDE_ASPS,'0')) + '.' + CONVERT(VARCHAR(10),COALESCE(FONTE_RECURSO,'0.000.0000') + '.0000') AS ES_ASPS_FONTE_RECURSO," &
                "       COALESCE(COMPLEMENTO_FONTE,0) AS COMPLEMENTO_FONTE," &
                "       FUNCAO," &
                "       SUB_FUNCAO," &
                "       CD_DESPESA_MDE_ASPS, " &
                "       RATEIO_FNDE," &
                "       RATEIO_FNDE_GRUPO_3," &
                "       DISPONIBILIDADE_FINANCEIRA, " &
                "       SALDO," &
                "       MES" &
                " FROM (" &
                "  SELECT CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CD_DESPESA_MDE_ASPS, RATEIO_FNDE, RATEIO_FNDE_GRUPO_3, DISPONIBILIDADE_FINANCEIRA, SUM(SALDO) AS SALDO, MES " &
                " FROM ( " &
                " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO As NATUREZA " &
                "       ,0 As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, CD_DESPESA_MDE_ASPS " &
                "       ,'0.00.00' AS RATEIO_FNDE " &
                "       ,'0.00.00' AS RATEIO_FNDE_GRUPO_3 " &
                "      ," & 2 & " AS DISPONIBILIDADE_FINANCEIRA " &
                "       ,MONTH(MVMSC.dtMovimento) as MES " &
                SQLMovimento_CC_MSC &
                "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                " JOIN " & ParametrosSistema.PrefixoPPA & "PPA.dbo.FONTEDESTINACAO FD ON FD.id = MVMSC.ID_FONTEDESTINACAO " &
                " JOIN " & ParametrosSistema.PrefixoPPA & "PPA.dbo.NATUREZA N ON N.id = MVMSC.ID_NATUREZA_RECEITA " &
                SQLWhereRestoPagar &
                " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao, CD_DESPESA_MDE_ASPS, MONTH(MVMSC.dtMovimento) " &
                " UNION ALL " &
                " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO AS NATUREZA " &
                "       ,CF.CD_COMPLEMENTO As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, CD_DESPESA_MDE_ASPS " &
                "  	  ,CONVERT(VARCHAR,COALESCE(TESD.ID_GRUPO,0)) + '.' + RIGHT('00' + CONVERT(VARCHAR,COALESCE(TESD.ID_SUBGRUPO,0)),2) + '.' + Right('00' + CONVERT(VARCHAR,COALESCE(TESD.ID_TIPO_ENSINO,0)),2) AS RATEIO_FNDE " &
                "  	  ,CASE WHEN TESD.ID_GRUPO = 3 THEN CONVERT(VARCHAR,COALESCE(TESD.ID_GRUPO,0)) + '.XX.' + Right('00' + CONVERT(VARCHAR,COALESCE(TESD.ID_TIPO_ENSINO,0)),2) ELSE '0.00.00' END AS RATEIO_FNDE_GRUPO_3 " &
                "      ,COALESCE(idDispFinanceira," & 2 & ") AS DISPONIBILIDADE_FINANCEIRA " &
                "       ,MONTH(MVMSC.dtMovimento) as MES " &
                SQLMovimento_CC_MSC &
                "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                " JOIN " & ParametrosSistema.PrefixoPPA & "PPA.dbo.FONTEDESTINACAO FD ON FD.id = MVMSC.ID_FONTEDESTINACAO " &
                " JOIN " & ParametrosSistema.PrefixoPPA & "PPA.dbo.NATUREZA N ON N.id = MVMSC.ID_NATUREZA_DESPESA " &
                "  JOIN Movimento M ON MVMSC.cdUnidadeGestora = M.cdUnidadeGestora And MVMSC.nrSequencia = M.nrSequencia " &
                "  LEFT JOIN EMPENHO E " &
                "         ON M.cdUnidadeGestora = E.cdUnidadeGestora " &
                "  	   AND M.dtAnoEmissao = E.dtAnoEmissao " &
                "  	   AND M.nrEmpenho = E.nrEmpenho " &
                "        AND M.idEmpenho = 1 " &
                " LEFT JOIN " & FromGrupoDespesa &
                " LEFT JOIN " & ParametrosSistema.PrefixoPPA & "PPA.dbo.COMPLEMENTO_FONTE CF ON CF.id = MVMSC.ID_COMPLEMENTO_FONTE " &
                SQLWhereRestoPagar &
                " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, CF.CD_COMPLEMENTO, MVMSC.ID_COMPLEMENTO_FONTE, MVMSC.cdFuncao, MVMSC.cdSubfuncao, CD_DESPESA_MDE_ASPS, TESD.ID_GRUPO, TESD.ID_SUBGRUPO, TESD.ID_TIPO_ENSINO, idDispFinanceira, MONTH(MVMSC.dtMovimento) " &
                " UNION ALL " &
                " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, '0' AS NATUREZA " &
                "       ,0 AS COMPLEMENTO_FONTE, MVMSC.cdFuncao AS FUNCAO, MVMSC.cdSubfuncao AS SUB_FUNCAO, CD_DESPESA_MDE_ASPS " &
                "       ,'0.00.00' AS RATEIO_FNDE " &
                "       ,'0.00.00' AS RATEIO_FNDE_GRUPO_3 " &
                "      ," & 2 & " AS DISPONIBILIDADE_FINANCEIRA " &
                "       ,MONTH(MVMSC.dtMovimento) as MES " &
                SQLMovimento_CC_MSC &
                "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                " LEFT JOIN " & ParametrosSistema.PrefixoPPA & "PPA.dbo.FONTEDESTINACAO FD ON FD.id = MVMSC.ID_FONTEDESTINACAO " &
                SQLWhereRestoPagar &
                "   AND ((MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1%' AND MVMSC.cdTipoMovimento IN (460,461)) " &
                "     OR MVMSC.CODIGO_PLANO_CONTA_MSC Like '5.2.1%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '5.2.2%'" &
                "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '5.3.1%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '5.3.2%'" &
                "     OR MVMSC.CODIGO_PLANO_CONTA_MSC Like '6.2.1%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.2.2%'" &
                "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.1%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.2%'" &
                "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '7.5.3%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '8.5.3%')" &
                "   AND (MVMSC.CODIGO_PLANO_CONTA_MSC NOT LIKE '1.1.1.1.1.06%')" &
                " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao, CD_DESPESA_MDE_ASPS, MONTH(MVMSC.dtMovimento) " &
                " UNION ALL " &
                " SELECT CASE WHEN RGE.idTipo IN (" & 201 & ", " & 203 & ") THEN 'AJUSTE POSITIVO' ELSE 'AJUSTE NEGATIVO' END CODIGO_PLANO_CONTA_MSC" &
                "       ,CASE WHEN RGE.idTipo IN (" & 201 & ", " & 202 & ") THEN '1.112.0000' ELSE '1.120.0000' END AS FONTE_RECURSO" &
                "	       ,'0' AS NATUREZA" &
                "	       ,0 AS COMPLEMENTO_FONTE" &
                "	       ,0 AS FUNCAO" &
                "        ,0 AS SUB_FUNCAO" &
                "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                "	       ,'0.00.00' AS RATEIO_FNDE" &
                "	       ,'0.00.00' AS RATEIO_FNDE_GRUPO_3" &
                "       ," & 2 & " AS DISPONIBILIDADE_FINANCEIRA" &
                "	       ,RGE.dtMes AS MES" &
                "	       ,RGE.vlPago AS SALDO" &
                "  FROM RelGastosEducacao RGE" &
                SQLWhereGastos &
                " UNION ALL " &
                " SELECT 'DISPONIBILIDADE FINANCEIRA' AS CODIGO_PLANO_CONTA_MSC" &
                "       ,CASE WHEN RGE.idTipo IN (" & 9 & ") THEN '1.112.0000' ELSE '1.120.0000' END AS FONTE_RECURSO" &
                "	       ,'0' AS NATUREZA" &
                "	       ,0 AS COMPLEMENTO_FONTE" &
                "	       ,0 AS FUNCAO" &
                "        ,0 AS SUB_FUNCAO" &
                "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                "	       ,'0.00.00' AS RATEIO_FNDE" &
                "	       ,'0.00.00' AS RATEIO_FNDE_GRUPO_3" &
                "       ," & 2 & " AS DISPONIBILIDADE_FINANCEIRA" &
                "	       ,SCC.dtMesMovimento AS MES" &
                "	       ,vlDebito - vlCredito AS SALDO" &
                "  FROM RelGastosEducacao RGE " &
                "  JOIN SaldoContaContabil SCC ON SCC.cdContaContabil = RGE.cdReduzido" &
                SQLDisponibilidadeFinanceiraContaBancaria &
                "   AND SCC.dtMesMovimento = 0 " &
                " UNION ALL " &
                " SELECT CASE WHEN cdReduzido = " & 81 & " THEN 'SUPERAVIT ANTERIOR' " &
                "             WHEN cdReduzido = " & 82 & " THEN 'SUPERAVIT RESIDUAL' " &
                "             WHEN cdReduzido = " & 83 & " THEN 'SUPERAVIT PERMITIDO ANT' " &
                "             WHEN cdReduzido = " & 84 & " THEN 'SUPERAVIT NAO APLICADO ANT' " &
                "             ELSE '' END AS CODIGO_PLANO_CONTA_MSC" &
                "	       ,'SUPVIT.EDU' AS FONTE_RECURSO" &
                "       ,CASE WHEN cdReduzido = " & 81 & " THEN 'SUPERAVIT ANTERIOR' " &
                "             WHEN cdReduzido = " & 82 & " THEN 'SUPERAVIT RESIDUAL' " &
                "             WHEN cdReduzido = " & 83 & " THEN 'SUPERAVIT PERMITIDO ANT' " &
                "             WHEN cdReduzido = " & 84 & " THEN 'SUPERAVIT NAO APLICADO ANT' " &
                "             ELSE '' END AS NATUREZA" &
                "	       ,0 AS COMPLEMENTO_FONTE" &
                "	       ,12 AS FUNCAO" &
                "        ,0 AS SUB_FUNCAO" &
                "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                "       ,CASE WHEN RGE.idTipo = " & 205 & " THEN 'FUNDEB'" &
                "             WHEN RGE.idTipo = " & 207 & " THEN 'VAAT' " &
                "             WHEN RGE.idTipo = " & 206 & " THEN 'VAAF' " &
                "	       	END AS RATEIO_FNDE" &
                "	       ,'0.00.00' AS RATEIO_FNDE_GRUPO_3" &
                "       ," & 2 & " AS DISPONIBILIDADE_FINANCEIRA" &
                "	       ,RGE.dtMes AS MES" &
                "	       ,RGE.vlMovimento AS SALDO" &
                "  FROM RelGastosEducacao RGE " &
                SQLWherePassivoAtivo &
                " UNION ALL " &
                " SELECT CASE WHEN TV.TIPO_VALOR = 1 THEN 'DOTACAO ATUALIZADA' " &
                "             WHEN TV.TIPO_VALOR = 2 THEN 'DESPESA EMPENHADA' " &
                "             WHEN TV.TIPO_VALOR = 3 THEN 'DESPESA LIQUIDADA' " &
                "             WHEN TV.TIPO_VALOR = 4 THEN 'DESPESA PAGA' " &
                "             WHEN TV.TIPO_VALOR = 5 THEN 'INSCRITOS EM RESTOS' " &
                "       END AS CODIGO_PLANO_CONTA_MSC " &
                "        ,'GASTOS.EDU' AS FONTE_RECURSO " &
                "       ,CASE WHEN RGE.cdReduzido = " & 1 & " THEN 'P_ATIVO' " &
                "             WHEN RGE.cdReduzido = " & 2 & " THEN 'P_INATIVO' " &
                "             WHEN RGE.cdReduzido = " & 3 & " THEN 'D_CORR_TRANSF' " &
                "             WHEN RGE.cdReduzido = " & 4 & " THEN 'D_CORR_OUTROS' " &
                "             WHEN RGE.cdReduzido = " & 5 & " THEN 'D_CAPIT_TRANSF' " &
                "             WHEN RGE.cdReduzido = " & 6 & " THEN 'D_CAPIT_OUTROS' " &
                "             ELSE '' END AS NATUREZA" &
                "	       ,0 AS COMPLEMENTO_FONTE" &
                "	       ,12 AS FUNCAO" &
                "        ,0 AS SUB_FUNCAO" &
                "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                "       ,CASE WHEN RGE.idTipo = " & 208 & " THEN CASE WHEN RGE.cdPrograma = 1 THEN '4.19.'" &
                "                                                                                            WHEN RGE.cdPrograma = 2 THEN '4.18.' END" &
                "             WHEN RGE.idTipo = " & 210 & " THEN CASE WHEN RGE.cdPrograma = 1 THEN '6.27.'" &
                "                                                                                          WHEN RGE.cdPrograma = 2 THEN '6.28.' END" &
                "             WHEN RGE.idTipo = " & 209 & " THEN CASE WHEN RGE.cdPrograma = 1 THEN '5.25.'" &
                "                                                                                          WHEN RGE.cdPrograma = 2 THEN '5.26.' END" &
                "	       	END + RIGHT('00' + CONVERT(VARCHAR, RGE.idTipoEnsino), 2) AS RATEIO_FNDE" &
                "	       ,'0.00.00' AS RATEIO_FNDE_GRUPO_3" &
                "       ," & 2 & " AS DISPONIBILIDADE_FINANCEIRA" &
                "	       ,RGE.dtMes AS MES" &
                "        ,CASE WHEN TV.TIPO_VALOR = 1 then RGE.vlMovimento " &
                "              WHEN TV.TIPO_VALOR = 2 then -RGE.vlMovimento  " &
                "              WHEN TV.TIPO_VALOR = 3 then -RGE.vlLiquidado " &
                "              WHEN TV.TIPO_VALOR = 4 then -RGE.vlPago " &
                "             WHEN TV.TIPO_VALOR = 5 then IIF(12 = " & parDtMesFinal & ", -RGE.vlMovimento + RGE.vlLiquidado, 0) " &
                "	        END AS SALDO" &
                "  FROM RelGastosEducacao RGE " &
                "  JOIN (SELECT 1 AS TIPO_VALOR UNION ALL SELECT 2 AS TIPO_VALOR UNION ALL SELECT 3 AS TIPO_VALOR UNION ALL SELECT 4 AS TIPO_VALOR UNION ALL SELECT 5 AS TIPO_VALOR) TV ON 1 = 1 " &
                SQLWhereGastoEducacao &
                " ) a " &
                " WHERE SALDO <> 0" &
                " GROUP BY CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CD_DESPESA_MDE_ASPS, RATEIO_FNDE, RATEIO_FNDE_GRUPO_3, DISPONIBILIDADE_FINANCEIRA, MES " &
                " ) c "

        ' The assembled text, 512 and the database given to the constructor are passed to
        ' supEnumeraSQL typed to the DTO. Its result is materialised with ToList, so the caller
        ' receives a complete list.
        Dim Value = supEnumeraSQL(Of CP.Dominio.Siconfi_RREO_Anexo08DTO)(parSQL, 512, DatabaseMvto)
        Return Value.ToList()

    End Function

End Class
