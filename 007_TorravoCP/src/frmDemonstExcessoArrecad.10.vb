' Builds the text of one SQL query that sums forecast and collected net revenue from
' QuerySaldoReceita. Each balance row is joined to a derived table, MOVTO, of movements with their
' resource source, optional application code, a reducing-account flag and a deduction code. Rows
' are filtered to the fiscal year up to the chosen month, and optionally by unit group, source
' group and application-code group. parTipoCampo chooses the grouping columns, and parTipo chooses
' the HAVING filter in the source grouping. The form's fields (locUsaCodAplicacao, the group-type
' fields and the masked boxes) must be set before the call.
Imports SULibrary.SUExceptions
Imports SULibrary.modSULIB
Imports SULibrary.SUStrings
Imports SULibrary.SUMsgBox
Imports Torravo.Graficos

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    '---------------------------------------------------------------------------------------
    ' Variáveis
    '---------------------------------------------------------------------------------------


    '---------------------------------------------------------------------------------------
    ' Funções
    '---------------------------------------------------------------------------------------
    Private Function funCarregarSQLQuerySaldoReceita(ByVal parTipo As EnumTipoFonteRecurso, ByVal parTipoCampo As EnumTipoCampoSaldoReceita)
        ' -1 means "no filter": only values above -1 add the source or application conditions
        ' further down. Val turns non-numeric text into 0, which is above -1, so that text still
        ' filters, on code 0.
        Dim locGrupoFonteRecurso As Integer = -1
        Dim locGrupoCodigoAplicacao As Integer = -1
        Dim locSql As String = ""

        ' The application-code group is read only when application codes are in use. This keeps
        ' MOVTO.cdAplicacao out of the WHERE clause when MOVTO has no such column.
        If locUsaCodAplicacao AndAlso mskCodigoAplicacaoGrupo.Text <> "" AndAlso
            mskCodigoAplicacaoGrupo.Text <> locTodasCodigoAplicacao Then
            locGrupoCodigoAplicacao = Val(mskCodigoAplicacaoGrupo.Text)
        End If

        If (mskFonteRecursoGrupo.Text <> "" AndAlso
            mskFonteRecursoGrupo.Text <> locTodasFonteRecurso) Then
            locGrupoFonteRecurso = Val(mskFonteRecursoGrupo.Text)
        End If

        ' Supplies the SQL condition for each deduction kind, used in the cdDeducao expression
        ' below. It is released at the end.
        Dim locPrevisao As New objPrevisaoOrcamento

        '-----------------------------
        locSql = "SELECT "

        ' The columns chosen here must match the GROUP BY built near the end for the same
        ' parTipoCampo. If no branch matches, only the two sums are selected and no GROUP BY is
        ' added, so one total row results.
        If parTipoCampo = EnumTipoCampoSaldoReceita.EnumMesMovimento Then
            locSql = locSql & " Month(dtMovimento) AS dtMesMovimento,"

        ElseIf parTipoCampo = EnumTipoCampoSaldoReceita.EnumFonteECodAplicacao Then
            locSql = locSql & " MOVTO.cdFonteRecurso,"

            If locUsaCodAplicacao Then
                locSql = locSql & " MOVTO.cdAplicacao,MOVTO.nmAplicacao,"
            End If

        ElseIf parTipoCampo = EnumTipoCampoSaldoReceita.enumTodos Then
            ' In the detailed mode the unit comes from QSALD, not MOVTO. The GROUP BY repeats it
            ' the same way.
            locSql = locSql & " MOVTO.cdFonteRecurso,MOVTO.cdReceita,QSALD.cdUnidadeGestora,MOVTO.cdDeducao,MOVTO.IdContaRedutora,"

            If locUsaCodAplicacao Then
                locSql = locSql & " MOVTO.cdAplicacao,MOVTO.nmAplicacao,"
            End If

        End If
        ' Both sums are selected in every mode, and the trailing comma of each branch above leads
        ' into them.
        locSql = locSql & " SUM ( QSALD.vlOI_Receita_Total_Liquido ) As ReceitaPrevista ,"
        locSql = locSql & " SUM(QSALD.vlReceitaArrecadadaLiquida) As ReceitaArrecadada"

        locSql = locSql & " FROM QuerySaldoReceita QSALD"
        ' MOVTO is a derived table: one row per movement, with its revenue's resource source and
        ' its computed flags.
        locSql = locSql & " INNER JOIN (SELECT M.cdUnidadeGestora,M.cdReceita,M.NRSEQUENCIA,Rec.cdFonteRecurso"

        If locUsaCodAplicacao Then
            locSql = locSql & ",CA.cdAplicacao,CA.nmAplicacao,CA.idCodigoAplicacao"
        End If

        ' Movement types 472 and 473 get flag 1 and all other movements get 2. This splits
        ' reducing-account entries in the detailed grouping.
        locSql = locSql & "       ,IIF((CDTIPOMOVIMENTO = 472 OR CDTIPOMOVIMENTO = 473 ), 1, 2) AS IdContaRedutora"
        ' The nested IIF tests the deduction conditions in order, and the first true one wins. A
        ' movement matching both the waiver and FUNDEB conditions gets 582, not 2. A movement
        ' matching none gets 0.
        locSql = locSql & "       , IIF(" & locPrevisao.SqlDedArrecadacaoRenuncia & ", 582, "
        locSql = locSql & "         IIF(" & locPrevisao.SqlDedArrecadacaoRestituicoes & ", 584, "
        locSql = locSql & "         IIF(" & locPrevisao.SqlDedArrecadacaoDescontosConcedidos & ", 586, "
        locSql = locSql & "         IIF(" & locPrevisao.SqlDedArrecadacaoFUNDEB & ", 2, "
        locSql = locSql & "         IIF(" & locPrevisao.SqlDedArrecadacaoCompensacoes & ", 588, "
        locSql = locSql & "         IIF(" & locPrevisao.SqlDedArrecadacaoRetificacoes & ", 594, "
        locSql = locSql & "         IIF(" & locPrevisao.SqlDedArrecadacaoOutrasDeducoes & ", 590, 0)))))) ) AS cdDeducao"
        locSql = locSql & " FROM MOVIMENTO M "
        locSql = locSql & " INNER JOIN Receita Rec on Rec.cdUnidadeGestora = M.cdUnidadeGestora  AND"
        locSql = locSql & "                           Rec.cdReceita = M.cdReceita"

        ' A LEFT JOIN keeps revenues with no application code, and their cdAplicacao and
        ' nmAplicacao come back null. The database name is glbPrefixoPPA followed by "PPA".
        locSql = locSql & " LEFT JOIN " + glbPrefixoPPA + "PPA.dbo.PPACodigoAplicacao CA ON " &
                          "CA.idCodigoAplicacao = Rec.cdAplicacao"

        ' Each balance row is matched to its movement through unit, revenue and sequence number
        ' together.
        locSql = locSql & " ) MOVTO ON QSALD.cdUnidadeGestora = MOVTO.cdUnidadeGestora AND"
        locSql = locSql & "            QSALD.cdReceita = MOVTO.cdReceita AND"
        locSql = locSql & "            QSALD.nrSequencia = MOVTO.nrSequencia"

        ' The range runs from 1 January of glbExercicio to the last day of the month typed in
        ' mskdtMesInicial. For month 03 it builds "01/03/" plus the year, and
        ' fugRetornaUltimoDiaMes moves that to the month's end, covering January through March.
        locSql = locSql & " where " &
                               " QSALD.dtMovimento Between " &
                               funSQLAjustaData("01/01/" & CStr(glbExercicio)) & " and " &
                               funSQLAjustaData(fugRetornaUltimoDiaMes(VBLibrary.VB6Methods.CDate6("01/" &
                                                                             CStr(mskdtMesInicial.Text) &
                                                                             "/" &
                                                                             CStr(glbExercicio))))
        ' When the unit group is not consolidated, the prebuilt list text from
        ' clsGrupoUnidadeGestora is appended directly after IN.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            locSql = locSql & " AND QSALD.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        If locGrupoFonteRecurso > -1 Then
            ' Type 0 accepts the code itself or any source in the group of that number. Type 1
            ' accepts only the exact source. Any other type accepts only the group's member
            ' sources.
            If locTipoGrupoFonteRecurso = 0 Then
                locSql = locSql & " AND ((MOVTO.cdFonteRecurso = " & locGrupoFonteRecurso & ") OR "
                locSql = locSql & " (MOVTO.cdFonteRecurso IN (SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso " &
                                  "  FROM QueryGrupoFonteRecurso_FonteRecurso "
                locSql = locSql & " WHERE cdGrupoFonteRecurso = " & locGrupoFonteRecurso & "))) "
            ElseIf locTipoGrupoFonteRecurso = 1 Then
                locSql = locSql & " AND ((MOVTO.cdFonteRecurso = " &
                                     locGrupoFonteRecurso & "))"
            Else
                locSql = locSql & " and" &
                                 "(MOVTO.cdFonteRecurso " &
                                 "IN (SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso " &
                                  "  FROM QueryGrupoFonteRecurso_FonteRecurso "
                locSql = locSql & " WHERE cdGrupoFonteRecurso = " & locGrupoFonteRecurso & ")) "
            End If

        End If
        If locGrupoCodigoAplicacao > -1 Then
            ' Same three modes as for sources. In the group paths, the group rows hold
            ' idCodigoAplicacao values. These are mapped to their cdAplicacao codes, and then to
            ' every id that shares those codes, so all entries of a code are included.
            If locTipoGrupoCodAplicacao = 0 Then
                    locSql = locSql & " AND ((MOVTO.cdAplicacao = " & locGrupoCodigoAplicacao & ") OR "
                    locSql = locSql & "         (MOVTO.idCodigoAplicacao IN ("
                    locSql = locSql & "                                   SELECT CA2.idCodigoAplicacao "
                    locSql = locSql & "                                     FROM " + glbPrefixoPPA + "PPA.dbo.PPACodigoAplicacao CA2 "
                    locSql = locSql & "                                    WHERE CA2.cdAplicacao in ( "
                    locSql = locSql & "                                                          SELECT CA3.cdAplicacao from " + glbPrefixoPPA + "PPA.dbo.PPACodigoAplicacao CA3 "
                    locSql = locSql & "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                    locSql = locSql & "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao  "
                    locSql = locSql & "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao  "
                    locSql = locSql & "                                                                                              WHERE cdGrupoCodigoAplicacao = " & locGrupoCodigoAplicacao & "  "
                    locSql = locSql & "                                                                                            )"
                    locSql = locSql & "                                                         )  "
                    locSql = locSql & "                                  ))) "
            ElseIf locTipoGrupoCodAplicacao = 1 Then
                    locSql = locSql & " AND ((MOVTO.cdAplicacao = " & locGrupoCodigoAplicacao & "))  "
                Else
                    ' Group-only mode: this is the type 0 condition without the direct cdAplicacao
                    ' match, so it has one less closing parenthesis.
                    locSql = locSql & " AND     (MOVTO.idCodigoAplicacao IN ("
                    locSql = locSql & "                                   SELECT CA2.idCodigoAplicacao "
                    locSql = locSql & "                                     FROM " + glbPrefixoPPA + "PPA.dbo.PPACodigoAplicacao CA2 "
                    locSql = locSql & "                                    WHERE CA2.cdAplicacao in ( "
                    locSql = locSql & "                                                          SELECT CA3.cdAplicacao from " + glbPrefixoPPA + "PPA.dbo.PPACodigoAplicacao CA3 "
                    locSql = locSql & "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                    locSql = locSql & "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao  "
                    locSql = locSql & "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao  "
                    locSql = locSql & "                                                                                              WHERE cdGrupoCodigoAplicacao = " & locGrupoCodigoAplicacao & "  "
                    locSql = locSql & "                                                                                            )"
                    locSql = locSql & "                                                         )  "
                    locSql = locSql & "                                  )) "
                End If
        End If

        ' Groups by the month of the balance date, matching the month column in the SELECT, and
        ' orders months ascending.
        If parTipoCampo = EnumTipoCampoSaldoReceita.EnumMesMovimento Then
            locSql = locSql & " GROUP BY Month(QSALD.dtMovimento)"
            locSql = locSql & " ORDER BY Month(QSALD.dtMovimento)"
        ElseIf parTipoCampo = EnumTipoCampoSaldoReceita.EnumFonteECodAplicacao Then

            ' The name column is grouped along with the code because it is selected too.
            locSql = locSql & " GROUP BY MOVTO.cdFonteRecurso"
            If locUsaCodAplicacao Then
                locSql = locSql & " ,MOVTO.cdAplicacao,MOVTO.nmAplicacao"
            End If

            ' Only these two kinds add a HAVING clause. For any other parTipo, groups with zero or
            ' negative totals stay in the result.
            If parTipo = EnumTipoFonteRecurso.ExcessoReal_A_Utilizar Then
                locSql = locSql & " Having Sum(vlOI_Receita_Total_Liquido) > 0"
            ElseIf parTipo = EnumTipoFonteRecurso.ExcessoArrecadacaoReal Then
                locSql = locSql & " Having Sum(vlReceitaArrecadadaLiquida) > 0"
            End If
            locSql = locSql & " ORDER BY MOVTO.cdFonteRecurso"
            If locUsaCodAplicacao Then
                locSql = locSql & " , MOVTO.cdAplicacao"
            End If
        ElseIf parTipoCampo = EnumTipoCampoSaldoReceita.enumTodos Then

            ' Mirrors the detailed SELECT column list, so every non-aggregated column is grouped.
            locSql = locSql & " GROUP BY MOVTO.cdFonteRecurso,MOVTO.cdReceita,QSALD.cdUnidadeGestora,MOVTO.cdDeducao,MOVTO.IdContaRedutora"

            If locUsaCodAplicacao Then
                locSql = locSql & " ,MOVTO.cdAplicacao,MOVTO.nmAplicacao"
            End If
            ' Drops a detail row only when neither the forecast sum nor the collected sum is
            ' positive.
            locSql = locSql & " Having (Sum(vlOI_Receita_Total_Liquido) > 0) OR (Sum(vlReceitaArrecadadaLiquida) > 0)"
            locSql = locSql & " ORDER BY MOVTO.cdFonteRecurso"
        End If

        ' The function has no As clause, so it returns the string typed as Object.
        funCarregarSQLQuerySaldoReceita = locSql

        locPrevisao = Nothing
    End Function

End Class
