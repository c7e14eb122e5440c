' Builds and prints the monthly expense balance report from one SQL query whose shape depends on
' the form's options. ImprimeDespesas concatenates the query into glbSQL from the mask fields and
' check boxes, opens it into snpSaldoDespesaMes, and then prepares the report heading and signers.
' It walks the rows once with control-break logic on fonte, aplicação, órgão, unidade and
' departamento, printing each row in the layout chosen by optOpcao. Each row's values are added
' into the Total*Campo* accumulators, which the Zera* and ImprimeTotal* methods share with it.
' Those accumulators must be zeroed, and the *Anterior keys seeded from the first row, before the
' loop starts.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary.VB6Methods

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs the whole report in one pass: query, empty check, heading setup, the print loop, then
    ''' final totals and the footer. The SQL ORDER BY must match the break order used in the loop.
    ''' If the rows were not sorted by fonte, aplicação, órgão, unidade and departamento in that
    ''' order, each group would break more than once and its totals would print in pieces.
    ''' </summary>
    Private Sub ImprimeDespesas()

        Dim locUnidadeGestora As Integer

        ' Val returns 0 for empty or non-numeric text, so an empty mask gives unidade gestora 0
        ' rather than an error.
        locUnidadeGestora = CType(Val(mskcdUG.Text), Integer)

        ' The hourglass is reset to vbDefault on the empty-result path and when signer publishing
        ' or report initialisation fails.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Heading period text: the month name returned by funMesExtenso for the mskDtMes month,
        ' then " de ", then the year of glbDtMovimento. Month 3, for example, gives that month's
        ' name followed by " de " and the year.
        locExercicio = Trim(funMesExtenso(CType(Val(mskDtMes.Text), Short))) & " de " & CStr(Year(VariaveisGlobais.glbDtMovimento))

        ' With secondary expenses listed, the query is a derived table t. It is a UNION of main
        ' expense rows and DespesaSecundaria rows that share the same column list, so one ORDER BY
        ' can sort both kinds together.
        If chkListaDespesaSecund.Value = 1 Then        'Listar despesas de cada sub elemento da despesa
            ' Main rows carry 0 in cdDespesaSecundaria. The loop relies on this: a value above 0
            ' marks a desdobramento row, which is printed with its own code but left out of every
            ' total.
            glbSQL = "SELECT t.* FROM " &
                     "(SELECT Despesa.CdDespesa as cdDespesa, 0 as cdDespesaSecundaria, despesa.cdOrgao,"
            glbSQL = glbSQL & " despesa.cdUnidade, despesa.cdDepartamento, despesa.cdFuncao, cdPrograma, cdSubprograma, cdDestino,"
            glbSQL = glbSQL & " COALESCE(Despesa.cdFonteRecurso, 0) cdFonteRecurso, Despesa.cdAplicacao,"
            glbSQL = glbSQL & " cdProjetoAtividade,cdSubprojetoSubatividade,"
            ' For main rows cdNaturezaDespesaPai is the same expression as cdNaturezaDespesa. The
            ' secondary half fills it from the parent expense instead, so sorting by it keeps each
            ' parent next to its desdobramentos.
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa) AS cdNaturezaDespesa,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa) AS cdNaturezaDespesaPai,"
            ' The description is resolved as of the last day of the exercise year. The literal is
            ' written month/day/year ('12/31/' plus glbExercicio), so it depends on the server
            ' reading dates in that order.
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(Despesa.idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa,"
            glbSQL = glbSQL & " Despesa.idNaturezaDespesa, Despesa.cdUnidadeGestora,"
            ' COALESCE is needed here because the LEFT JOIN gives NULL sums for an expense that
            ' has no saldo rows up to the chosen month. With it, such an expense shows zeros
            ' instead of NULL.
            glbSQL = glbSQL & " COALESCE(Sum(vlOrcadoMenosEstorno),0) as SomaOrcado, "
            glbSQL = glbSQL & " COALESCE(SUM(vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0) as SomaSuplementado,"
            glbSQL = glbSQL & " COALESCE(Sum(vlReducaoOrcamentariaMenosEstorno),0) as SomaReducao,"
            glbSQL = glbSQL & " COALESCE(Sum(vlReservaDeDotacaoMenosEstorno),0) as SomaReserva, "
            glbSQL = glbSQL & " COALESCE(Sum(vlBloqueadoMenosEstorno),0) As SomaBloqueado,"
            ' Month-only columns sum a value only where month(dtmovimento) equals the selected
            ' month, while the plain Sum covers every joined row. With month 3, SomaEmpenhadoMes
            ' holds only month-3 rows and SomaEmpenhado holds months 1 to 3, because the join
            ' already limits rows to month <= 3.
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlEmpenhadoBruto,0)),0) as SomaEmpenhadoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(vlEmpenhadoBruto),0) as SomaEmpenhado,"
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlLiquidadoMenosEstorno,0)),0) as SomaLiquidadoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(vlLiquidadoMenosEstorno),0) as SomaLiquidado,"
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",VlAnulado - vlEstornoAnulado,0)),0) as SomaAnuladoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(VlAnulado - vlEstornoAnulado),0) as SomaAnulado,"
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlPagoMenosEstorno,0)),0) as SomaPagoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(vlPagoMenosEstorno),0) as SomaPago,"
            glbSQL = glbSQL & " COALESCE(Sum(vlSaldoDisponivel),0) as SomaDisponivel"
            ' The LEFT JOIN keeps every Despesa row that passes the filters, even when there is no
            ' movement.
            glbSQL = glbSQL & " FROM Despesa LEFT JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa ON ("
            glbSQL = glbSQL & "      Despesa.CdDespesa = SaldoDespesa.CdDespesa"
            glbSQL = glbSQL & "  AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            ' The month limit sits in the ON clause, not in WHERE. Placed in WHERE it would drop
            ' expenses with no movement up to that month, and the "sem movimento" option would
            ' have nothing to show.
            glbSQL = glbSQL & "  AND month(dtmovimento) <= " & Val(mskDtMes.Text) & ")"
            ' WHERE 1 = 1 lets every optional filter below be appended as " AND ..." without
            ' tracking whether it is the first condition.
            glbSQL = glbSQL & " WHERE 1 = 1"
            ' Órgão "99" means no órgão filter. The test compares text, so the mask must hold
            ' exactly "99".
            If mskCdOrgao.Text <> "99" Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
            End If
            ' The "all units" value depends on mask width: 99 for a two-digit unit mask, otherwise
            ' 999. CDbl raises an exception on non-numeric text, whereas Val in the filter itself
            ' would return 0.
            If CDbl(mskCdUnidade.Text) <> (If(glbTamMascaraUnidade = 2, 99, 999)) Then
                glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
            End If

            If glbUsaDepartamento Then
                ' The "all departments" value follows the department mask width: 2 gives 99, 3
                ' gives 999, and any other width gives 9999.
                If CDbl(mskcdDepartamento.Text) <> (If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) Then
                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If

            ' When the group is not consolidated, the text from inGrupoUnidadeGestora is appended
            ' straight after IN. It must therefore already be a parenthesised list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' VB's And evaluates both sides. The fonte filter applies only when grouping by fonte
            ' is on and the typed fonte differs from locTodasFonteRecurso.
            If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If
            ' The test uses locCodigoAplicacao, while the value written into the filter comes from
            ' glfIdCodigoAplicacao.
            If PorCodigoAplicacao And Val(locCodigoAplicacao) <> locTodosCodigoAplicacao Then
                glbSQL = glbSQL & " AND Despesa.cdAplicacao = " & Val(glfIdCodigoAplicacao)
            End If
            ' 99 in destino and 9999 in projeto/atividade (next test) mean no filter for those
            ' codes.
            If Val(mskCdDestino.Text) <> 99 Then
                glbSQL = glbSQL & " AND Despesa.cdDestino = " & Val(mskCdDestino.Text)
            End If
            If Val(mskCdProjetoAtividade.Text) <> 9999 Then
                glbSQL = glbSQL & " AND Despesa.cdProjetoAtividade = " & Val(mskCdProjetoAtividade.Text)
            End If
            ' For movement years 2007 onward, and only while chkIntra is unchecked, rows are
            ' excluded when the level-3 part of their natureza code, as returned by
            ' funRetornaNivel, equals 91.
            If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And chkIntra.Value = 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel("
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa), 3) <> 91"
            End If
            ' Every non-aggregated expression in the SELECT must appear in GROUP BY, including the
            ' function calls. The cdNaturezaDespesaPai column reuses the cdNaturezaDespesa
            ' expression, so one entry covers both.
            glbSQL = glbSQL & " GROUP BY despesa.cdOrgao, despesa.cdUnidade, despesa.cdDepartamento, despesa.cdFuncao, Despesa.CdDespesa,"
            glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino, COALESCE(Despesa.cdFonteRecurso, 0), Despesa.cdAplicacao,"
            glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa),"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(Despesa.idNaturezaDespesa, '12/31/" & glbExercicio & "'),"
            glbSQL = glbSQL & " Despesa.idNaturezaDespesa, Despesa.cdUnidadeGestora"
            ' HAVING drops groups where every sum is zero. Sum over only NULLs is NULL, and NULL
            ' <> 0 is not true, so an expense with no joined movement also fails every term and is
            ' removed. SomaDisponivel is not tested here.
            If chksemMovimento.Value = 0 Then       'Nao imprime contas zeradas
                glbSQL = glbSQL & " HAVING Sum(vlOrcadoMenosEstorno) <> 0 OR Sum(vlCreditoSuplementarMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoEspecialMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) <> 0 OR Sum(vlReservaDeDotacaoMenosEstorno) <> 0 OR Sum(vlBloqueadoMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlEmpenhadoBruto,0)) <> 0 OR Sum(vlEmpenhadoBruto) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlLiquidadoMenosEstorno,0)) <> 0 OR Sum(vlLiquidadoMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",VlAnulado - vlEstornoAnulado,0)) <> 0 OR Sum(VlAnulado - vlEstornoAnulado) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlPagoMenosEstorno,0)) <> 0 OR Sum(vlPagoMenosEstorno) <> 0"
            End If

            ' UNION, unlike UNION ALL, also removes rows that are identical in every column. Both
            ' halves must list the same columns in the same order and types.
            glbSQL = glbSQL & " UNION SELECT DS.CdDespesa as cdDespesa,"
            glbSQL = glbSQL & " DS.cdDespesaSecundaria as cdDespesaSecundaria, DS.cdOrgao,"
            glbSQL = glbSQL & " DS.cdUnidade, DS.cdDepartamento, DS.cdFuncao, DS.cdPrograma, DS.cdSubprograma, DS.cdDestino,"
            glbSQL = glbSQL & " COALESCE(DS.cdFonteRecurso, 0) cdFonteRecurso, DS.cdAplicacao,"
            glbSQL = glbSQL & " DS.cdProjetoAtividade, DS.cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(DS.idNaturezaDespesa) AS cdNaturezaDespesa,"
            ' Secondary rows take cdNaturezaDespesaPai from the parent Despesa D. This sorts them
            ' under their parent, while cdNaturezaDespesa shows their own natureza.
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(D.idNaturezaDespesa) AS cdNaturezaDespesaPai,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(DS.idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa,"
            glbSQL = glbSQL & " DS.idNaturezaDespesa, DS.cdUnidadeGestora,"
            glbSQL = glbSQL & " COALESCE(Sum(vlOrcadoMenosEstorno),0) as SomaOrcado,"
            glbSQL = glbSQL & " COALESCE(Sum(vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0) as SomaSuplementado,"
            glbSQL = glbSQL & " COALESCE(Sum(vlReducaoOrcamentariaMenosEstorno),0) as SomaReducao,"
            glbSQL = glbSQL & " COALESCE(Sum(vlReservaDeDotacaoMenosEstorno),0) as SomaReserva,"
            glbSQL = glbSQL & " COALESCE(Sum(vlBloqueadoMenosEstorno),0) AS SomaBloqueado,"
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlEmpenhadoBruto,0)),0) as SomaEmpenhadoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(vlEmpenhadoBruto),0) as SomaEmpenhado,"
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlLiquidadoMenosEstorno,0)),0) as SomaLiquidadoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(vlLiquidadoMenosEstorno),0) as SomaLiquidado,"
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",VlAnulado - vlEstornoAnulado,0)),0) as SomaAnuladoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(VlAnulado - vlEstornoAnulado),0) as SomaAnulado,"
            glbSQL = glbSQL & " COALESCE(Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlPagoMenosEstorno,0)),0) as SomaPagoMes,"
            glbSQL = glbSQL & " COALESCE(Sum(vlPagoMenosEstorno),0) as SomaPago,"
            glbSQL = glbSQL & " COALESCE(Sum(vlSaldoDisponivel),0) as SomaDisponivel"
            glbSQL = glbSQL & " FROM DespesaSecundaria DS"
            ' The inner join to Despesa is needed to read the parent natureza. A DespesaSecundaria
            ' with no Despesa matching both cdDespesa and cdUnidadeGestora yields no row.
            glbSQL = glbSQL & " JOIN Despesa D ON (D.cdDespesa = DS.cdDespesa AND D.cdUnidadeGestora = DS.cdUnidadeGestora)"
            ' Secondary balances come from saldo rows matched on cdDespesaSecundaria, not
            ' cdDespesa. The month limit is again in the ON clause, so desdobramentos without
            ' movement still appear.
            glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa ON (DS.cdDespesaSecundaria = SaldoDespesa.cdDespesaSecundaria AND DS.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND month(dtmovimento) <= " & Val(mskDtMes.Text) & ")"
            glbSQL = glbSQL & " WHERE 1 = 1 "
            ' These filters repeat the main-half filters on DS columns. Any change to one filter
            ' has to be made here, in the main half above, and in the single-level query below, or
            ' the halves will cover different expenses.
            If mskCdOrgao.Text <> "99" Then
                glbSQL = glbSQL & " AND DS.cdOrgao = " & Val(mskCdOrgao.Text)
            End If
            If CDbl(mskCdUnidade.Text) <> (If(glbTamMascaraUnidade = 2, 99, 999)) Then
                glbSQL = glbSQL & " AND DS.cdUnidade = " & Val(mskCdUnidade.Text)
            End If

            If glbUsaDepartamento Then
                If CDbl(mskcdDepartamento.Text) <> (If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) Then
                    glbSQL = glbSQL & " AND DS.cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND DS.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND DS.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If
            If PorCodigoAplicacao And Val(locCodigoAplicacao) <> locTodosCodigoAplicacao Then
                glbSQL = glbSQL & " AND DS.cdAplicacao = " & Val(glfIdCodigoAplicacao)
            End If
            If Val(mskCdDestino.Text) <> 99 Then
                glbSQL = glbSQL & " AND DS.cdDestino = " & Val(mskCdDestino.Text)
            End If
            If Val(mskCdProjetoAtividade.Text) <> 9999 Then
                glbSQL = glbSQL & " AND DS.cdProjetoAtividade = " & Val(mskCdProjetoAtividade.Text)
            End If
            If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And chkIntra.Value = 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel("
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(DS.idNaturezaDespesa), 3) <> 91"
            End If
            glbSQL = glbSQL & " GROUP BY DS.CdDespesa, DS.cdDespesaSecundaria,"
            glbSQL = glbSQL & " DS.cdOrgao, DS.cdUnidade, DS.cdDepartamento, DS.cdFuncao,"
            glbSQL = glbSQL & " DS.cdPrograma,DS.cdSubprograma,DS.cdDestino, COALESCE(DS.cdFonteRecurso, 0), DS.cdAplicacao,"
            glbSQL = glbSQL & " DS.cdProjetoAtividade,DS.cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(DS.idNaturezaDespesa),"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(D.idNaturezaDespesa),"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(DS.idNaturezaDespesa, '12/31/" & glbExercicio & "'),"
            glbSQL = glbSQL & " DS.idNaturezaDespesa, DS.cdUnidadeGestora"
            If chksemMovimento.Value = 0 Then       'Nao imprime contas zeradas
                glbSQL = glbSQL & " HAVING Sum(vlOrcadoMenosEstorno) <> 0 OR Sum(vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) <> 0 OR Sum(vlReservaDeDotacaoMenosEstorno) <> 0 OR Sum(vlBloqueadoMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlEmpenhadoBruto,0)) <> 0 OR Sum(vlEmpenhadoBruto) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlLiquidadoMenosEstorno,0)) <> 0 OR Sum(vlLiquidadoMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",VlAnulado - vlEstornoAnulado,0)) <> 0 OR Sum(VlAnulado - vlEstornoAnulado) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlPagoMenosEstorno,0)) <> 0 OR Sum(vlPagoMenosEstorno) <> 0"
            End If

            ' Closes the derived table as t, so the ORDER BY below sorts the combined result by
            ' its column aliases.
            glbSQL = glbSQL & ") t"
            ' Fonte, and then aplicação, lead the sort only when those groupings are on. The
            ' loop's fonte and aplicação breaks assume each value arrives as one contiguous block.
            If PorFonteRecurso Then
                glbSQL = glbSQL & " ORDER BY t.cdFonteRecurso,"
                If PorCodigoAplicacao Then
                    glbSQL = glbSQL & " cdAplicacao,"
                End If
                glbSQL = glbSQL & " cdOrgao, cdUnidade, cdDepartamento, cdFuncao, "
            Else
                glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento, cdFuncao, "
            End If
            ' After the órgão/unidade/departamento/função keys, the sort follows program,
            ' subprogram, destino, project and subproject. Within each, rows are ordered by parent
            ' natureza, cdDespesa, then natureza, so desdobramentos follow their main expense.
            glbSQL = glbSQL & " cdPrograma,cdSubprograma,cdDestino,"
            glbSQL = glbSQL & " cdProjetoAtividade,cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " cdNaturezaDespesaPai, cdDespesa, cdNaturezaDespesa"

        Else   'Se nao Listar despesas de cada sub elemento da despesa
            ' The single-level query has no cdDespesaSecundaria or cdNaturezaDespesaPai columns.
            ' The loop reads cdDespesaSecundaria only behind a chkListaDespesaSecund = 1 test, so
            ' these rows never need it.
            glbSQL = "SELECT Despesa.CdDespesa as cdDespesa, Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
            glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino, COALESCE(Despesa.cdFonteRecurso,0) AS cdFonteRecurso, Despesa.cdAplicacao,"
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa) AS cdNaturezaDespesa,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(Despesa.idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa,"
            glbSQL = glbSQL & " Despesa.idNaturezaDespesa, Despesa.cdUnidadeGestora,"
            ' These sums are not wrapped in COALESCE. The loop guards every value with IsNull and
            ' uses 0 in its place.
            glbSQL = glbSQL & " Sum(vlOrcadoMenosEstorno) as SomaOrcado,"
            glbSQL = glbSQL & " Sum(vlCreditoSuplementarMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoEspecialMenosEstorno) as SomaSuplementado,"
            glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) as SomaReducao,Sum(vlReservaDeDotacaoMenosEstorno) as SomaReserva, Sum(vlBloqueadoMenosEstorno) AS SomaBloqueado,"
            glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlEmpenhadoBruto,0)) as SomaEmpenhadoMes,Sum(vlEmpenhadoBruto) as SomaEmpenhado,"
            glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlLiquidadoMenosEstorno,0)) as SomaLiquidadoMes,Sum(vlLiquidadoMenosEstorno) as SomaLiquidado,"
            glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",VlAnulado - vlEstornoAnulado,0)) as SomaAnuladoMes,Sum(VlAnulado - vlEstornoAnulado) as SomaAnulado,"
            glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlPagoMenosEstorno,0)) as SomaPagoMes,Sum(vlPagoMenosEstorno) as SomaPago,"
            glbSQL = glbSQL & " COALESCE(Sum(vlSaldoDisponivel),0) as SomaDisponivel"
            ' The comma join with equality tests in WHERE acts as an inner join. Only expenses
            ' with at least one saldo row up to the chosen month are returned, unlike the LEFT
            ' JOIN used when listing desdobramentos.
            glbSQL = glbSQL & " FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa"
            glbSQL = glbSQL & " WHERE Despesa.CdDespesa = SaldoDespesa.CdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            glbSQL = glbSQL & " AND month(dtmovimento) <= " & Val(mskDtMes.Text)
            If mskCdOrgao.Text <> "99" Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
            End If
            If CDbl(mskCdUnidade.Text) <> (If(glbTamMascaraUnidade = 2, 99, 999)) Then
                glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
            End If

            If glbUsaDepartamento Then
                If CDbl(mskcdDepartamento.Text) <> (If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) Then
                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If
            If PorCodigoAplicacao And Val(locCodigoAplicacao) <> locTodosCodigoAplicacao Then
                glbSQL = glbSQL & " AND Despesa.cdAplicacao = " & Val(glfIdCodigoAplicacao)
            End If
            If Val(mskCdDestino.Text) <> 99 Then
                glbSQL = glbSQL & " AND Despesa.cdDestino = " & Val(mskCdDestino.Text)
            End If
            If Val(mskCdProjetoAtividade.Text) <> 9999 Then
                glbSQL = glbSQL & " AND Despesa.cdProjetoAtividade = " & Val(mskCdProjetoAtividade.Text)
            End If
            If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And chkIntra.Value = 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel("
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa), 3) <> 91"
            End If
            glbSQL = glbSQL & " GROUP BY "
            glbSQL = glbSQL & " Despesa.cdDespesa , Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao, "
            glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino, COALESCE (Despesa.cdFonteRecurso, 0), Despesa.cdAplicacao,"
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa),"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(Despesa.idNaturezaDespesa, '12/31/" & glbExercicio & "'),"
            glbSQL = glbSQL & " Despesa.idNaturezaDespesa, Despesa.cdUnidadeGestora"

            ' The same all-zero filter as in the other query. Since the join here already requires
            ' movement, it removes only groups whose sums net to zero.
            If chksemMovimento.Value = 0 Then       'Nao imprime contas zeradas
                glbSQL = glbSQL & " HAVING Sum(vlOrcadoMenosEstorno) <> 0 OR Sum(vlCreditoSuplementarMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoEspecialMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) <> 0 OR Sum(vlReservaDeDotacaoMenosEstorno) <> 0 OR Sum(vlBloqueadoMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlEmpenhadoBruto,0)) <> 0 OR Sum(vlEmpenhadoBruto) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlLiquidadoMenosEstorno,0)) <> 0 OR Sum(vlLiquidadoMenosEstorno) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",VlAnulado - vlEstornoAnulado,0)) <> 0 OR Sum(VlAnulado - vlEstornoAnulado) <> 0 OR"
                glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & Val(mskDtMes.Text) & ",vlPagoMenosEstorno,0)) <> 0 OR Sum(vlPagoMenosEstorno) <> 0"
            End If

            ' ORDER BY repeats the COALESCE expression used in GROUP BY, so a NULL fonte sorts as
            ' 0, the same value the loop compares against.
            If PorFonteRecurso Then
                glbSQL = glbSQL & " ORDER BY COALESCE (Despesa.cdFonteRecurso, 0),"
                If PorCodigoAplicacao Then
                    glbSQL = glbSQL & " Despesa.cdAplicacao,"
                End If
                glbSQL = glbSQL & " Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
            Else
                glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao, "
            End If
            glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino,"
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " cdNaturezaDespesa, Despesa.cdDespesa"
        End If

        ' Runs the query against the movement database into snpSaldoDespesaMes. A False return
        ' ends the method with nothing printed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuDynamic, glbPlataforma, snpSaldoDespesaMes) Then
            Exit Sub
        End If

        ' EOF right after opening means no rows. The user is told, the recordset is closed and the
        ' cursor restored before leaving.
        If snpSaldoDespesaMes.EOF Then
            supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
            snpSaldoDespesaMes.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim popup As String

        ' The heading string holds three <@ ... @> text segments: state name, period text and
        ' prefeitura name. MS and ME carry locnrMargemSuperior and locnrMargemEsquerda formatted
        ' as two digits, so 5 becomes "05". "<SR>" is added only when locidImprimeRodape is "N".
        popup = "<@ " & glbnmEstado & "@>" & "<@ " & locExercicio & "@>" & "<@ " & glbnmPrefeitura & "@><MS:" & Format6(locnrMargemSuperior, "00", 0, 0) & "><ME:" & Format6(locnrMargemEsquerda, "00", 0, 0) & ">" &
        If(locidImprimeRodape = "N", "<SR>", "")

        ' Signers are published with the same heading string before the report is initialised.
        ' Either failure closes the recordset and restores the cursor before leaving.
        If Not fugPublicarAssinantesRelatorio(loccdRelatorio, locUnidadeGestora, enuTipoSaidaRelatorio.enuTexto, popup) Then
            snpSaldoDespesaMes.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, popup, Nothing) Then
            snpSaldoDespesaMes.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        '************** ZERANDO TOTALIZADORES DOS CAMPOS CONFORME QUEBRAS**************
        If PorCodigoAplicacao Then
            ' Accumulators are cleared before the first row so no totals carry over from a
            ' previous run on this form. The aplicação totals are cleared only when that grouping
            ' is active.
            ZeraAplicacao()
        End If
        ZeraFonte()
        ZeraOrgao()
        ZeraUnidade()
        ZeraDepartamento()
        ZeraTotalGeral()


        ' locTotalQuebrasUnidade starts at 0 here and is compared with 1 after the loop to decide
        ' whether a general total prints for a single órgão.
        locContador = 0
        locContador1 = 0
        SaldoDisponivel = 0
        locTotalQuebrasUnidade = 0

        If PorCodigoAplicacao Then
            ' The "previous" keys are seeded from the first row, which is known to exist because
            ' EOF was checked above. This stops the first row from triggering any break or total.
            AplicacaoAnterior = fugRetornaCdAplicacaoID(CType(snpSaldoDespesaMes("cdAplicacao").Value, Integer))
        End If

        locFonteRecurso = snpSaldoDespesaMes("cdFonteRecurso").Value

        OrgaoAnterior = snpSaldoDespesaMes("cdOrgao").Value
        UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
        If glbUsaDepartamento Then
            DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
        End If
        ' The function, program and subprogram keys are held as Short, so the field values are
        ' converted on assignment.
        Dim locCdFuncaoAnt As Short = snpSaldoDespesaMes("cdFuncao").Value
        Dim locCdProgramaAnt As Short = snpSaldoDespesaMes("cdPrograma").Value
        Dim locCdSubProgramaAnt As Short = snpSaldoDespesaMes("cdSubprograma").Value
        ' The project key is the text concatenation of destino, projeto/atividade and
        ' subprojeto/subatividade. For example, 1, 2001 and 3 give "120013", and any change in
        ' that text prints a new project heading.
        Dim locCdProjetoAtividadeEtapa As String = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
        Dim locAplicacao As String
        Dim locSaltoPagina As String

        '************** ROTINA DE IMPRESSAO **************
        While Not snpSaldoDespesaMes.EOF
            ' The aplicação ID in the row is turned into its code through fugRetornaCdAplicacaoID
            ' and kept as text. It is later compared numerically and passed to the editing and
            ' lookup functions.
            locAplicacao = CStr(fugRetornaCdAplicacaoID(CType(snpSaldoDespesaMes("cdAplicacao").Value, Integer)))

            ' Each row starts from a blank 132-character line. Every column position used below,
            ' up to 112 plus width 18, fits inside it.
            locLinha = String6(132, " ")

            ' Cancelling leaves the loop only. The pending totals, summary, footer and
            ' supFinalizaRelatorio after the loop still run on the rows printed so far.
            If glbRelatorioCancelado Then
                Exit While
            End If

            ' glbInd is set to 1 when a row has órgão 99 together with the "all units" code. It is
            ' not cleared anywhere in this method.
            If snpSaldoDespesaMes("cdOrgao").Value = 99 And snpSaldoDespesaMes("cdUnidade").Value = If(glbTamMascaraUnidade = 2, 99, 999) Then
                glbInd = 1
            End If

            ' After a page break, headers are reprinted. While TotalGeralCampo14 is still 0, the
            ' functional heading is also reprinted, plus the project heading when the row still
            ' matches the saved function/program/subprogram/project keys. Otherwise only the
            ' órgão/unidade heading is printed.
            If glbSaltouPagina Then
                If TotalGeralCampo14 = 0 Then                                                                               'CONTROLE DE IMPRESSAO DO ORGAO QUANDO SALTO DE PAGINA
                    ImprimeOrgaoUnidade()
                    ImprimeFuncional()
                    If snpSaldoDespesaMes("cdFuncao").Value = locCdFuncaoAnt And snpSaldoDespesaMes("cdPrograma").Value = locCdProgramaAnt And snpSaldoDespesaMes("cdSubprograma").Value = locCdSubProgramaAnt And snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value = locCdProjetoAtividadeEtapa Then
                        ImprimeProjetoAtividade()
                    End If
                Else
                    ImprimeOrgaoUnidade()
                End If
            End If

'************************* FIM DO PROCESSO DE CONTROLE DE SALTO PELO ORGAO/UNID *************************

            '************************* CONTROLE DE QUEBRAS CONFORME PARAMETROS *************************

            If PorFonteRecurso Then
                ' A fonte change closes the open groups from the inside out: departamento,
                ' unidade, órgão, aplicação, then fonte. It then zeroes them all, reseeds every
                ' previous key from the current row, starts a new page and prints fresh headings.
                If locFonteRecurso <> snpSaldoDespesaMes("cdFonteRecurso").Value Then
                    If glbUsaDepartamento Then
                        ' At fonte, aplicação and órgão breaks, the department and unit totals
                        ' print only when órgão is "all" (99). The department total also needs a
                        ' positive previous department, and the unit total a positive
                        ' TotalUnidadeCampo1. With a single órgão selected, both are skipped here.
                        If Val(mskCdOrgao.Text) = 99 And DepartamentoAnterior > 0 Then            'SOMENTE IMPRIME TOTALIZADOR SE FOR GERAL DE ORGAO
                            ImprimeTotalDepartamento()
                        End If
                    End If

                    If Val(mskCdOrgao.Text) = 99 And TotalUnidadeCampo1 > 0 Then                  'SOMENTE IMPRIME TOTALIZADOR SE FOR TODOS
                        ImprimeTotalUnidade()
                    End If

                    ImprimeTotalOrgao()

                    If PorCodigoAplicacao Then
                        ImprimeTotalAplicacao()
                    End If

                    ImprimeTotalFonte()

                    ' ZeraAplicacao runs here even when aplicação grouping is off. At the start it
                    ' was guarded by PorCodigoAplicacao.
                    ZeraFonte()
                    ZeraAplicacao()
                    ZeraOrgao()
                    ZeraUnidade()
                    If glbUsaDepartamento Then
                        ZeraDepartamento()
                    End If

                    ' Reseeding every key from the current row is what keeps the aplicação, órgão,
                    ' unidade and departamento tests below from firing again for this same row.
                    locFonteRecurso = snpSaldoDespesaMes("cdFonteRecurso").Value

                    If PorCodigoAplicacao Then
                        AplicacaoAnterior = CType(locAplicacao, Integer)
                    End If

                    OrgaoAnterior = snpSaldoDespesaMes("cdOrgao").Value
                    UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
                    If glbUsaDepartamento Then
                        DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
                    End If
                    locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                    locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                    locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                    locCdProjetoAtividadeEtapa = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
                    ' Character 12 is the form feed, sent as a line of its own to start a new
                    ' page.
                    locSaltoPagina = VBLibrary.VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(locSaltoPagina, "")
                    ImprimeOrgaoUnidade()
                    ImprimeFuncional()
                    ImprimeProjetoAtividade()
                End If

                ' Aplicação breaks are nested inside the fonte grouping, so they never happen when
                ' PorFonteRecurso is off. The comparison converts locAplicacao to Double.
                If PorCodigoAplicacao Then
                    If AplicacaoAnterior <> CDbl(locAplicacao) Then
                        If glbUsaDepartamento Then
                            If Val(mskCdOrgao.Text) = 99 And DepartamentoAnterior > 0 Then            'SOMENTE IMPRIME TOTALIZADOR SE FOR GERAL DE ORGAO
                                ImprimeTotalDepartamento()
                            End If
                        End If

                        If Val(mskCdOrgao.Text) = 99 And TotalUnidadeCampo1 > 0 Then                  'SOMENTE IMPRIME TOTALIZADOR SE FOR TODOS
                            ImprimeTotalUnidade()
                        End If

                        ImprimeTotalOrgao()
                        ImprimeTotalAplicacao()
                        ZeraAplicacao()
                        ZeraOrgao()
                        ZeraUnidade()
                        If glbUsaDepartamento Then
                            ZeraDepartamento()
                        End If
                        AplicacaoAnterior = CType(locAplicacao, Integer)
                        OrgaoAnterior = snpSaldoDespesaMes("cdOrgao").Value
                        UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
                        If glbUsaDepartamento Then
                            DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
                        End If
                        locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                        locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                        locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                        locCdProjetoAtividadeEtapa = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
                        locSaltoPagina = VBLibrary.VB6VariantMethods.Chr6(12S)
                        supImprimeLinha(locSaltoPagina, "")
                        ImprimeOrgaoUnidade()
                        ImprimeFuncional()
                        ImprimeProjetoAtividade()
                    End If
                End If
            End If

            ' An órgão change prints the pending department and unit totals, under the same "all
            ' órgãos" conditions as above, then the órgão total. It resets those three levels and
            ' starts a new page with headings.
            If snpSaldoDespesaMes("cdOrgao").Value <> OrgaoAnterior Then
                If glbUsaDepartamento Then
                    If Val(mskCdOrgao.Text) = 99 And DepartamentoAnterior > 0 Then            'SOMENTE IMPRIME TOTALIZADOR SE FOR GERAL DE ORGAO
                        ImprimeTotalDepartamento()
                    End If
                End If

                If Val(mskCdOrgao.Text) = 99 And TotalUnidadeCampo1 > 0 Then                  'SOMENTE IMPRIME TOTALIZADOR SE FOR TODOS
                    ImprimeTotalUnidade()
                End If

                ImprimeTotalOrgao()
                ZeraDepartamento()
                ZeraUnidade()
                ZeraOrgao()
                OrgaoAnterior = snpSaldoDespesaMes("cdOrgao").Value
                UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
                If glbUsaDepartamento Then
                    DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
                End If
                locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                locCdProjetoAtividadeEtapa = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
                locSaltoPagina = VBLibrary.VB6VariantMethods.Chr6(12S)
                supImprimeLinha(locSaltoPagina, "")
                ImprimeOrgaoUnidade()
                ImprimeFuncional()
                ImprimeProjetoAtividade()
            End If

            ' Unlike the outer breaks, a unit change always prints the unit total. Only the
            ' department total keeps the "all órgãos" condition.
            If snpSaldoDespesaMes("cdUnidade").Value <> UnidadeAnterior Then
                If glbUsaDepartamento Then
                    If Val(mskCdOrgao.Text) = 99 And DepartamentoAnterior > 0 Then            'SOMENTE IMPRIME TOTALIZADOR SE FOR GERAL DE ORGAO
                        ImprimeTotalDepartamento()
                    End If
                End If

                ImprimeTotalUnidade()

                ZeraDepartamento()
                ZeraUnidade()

                UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
                If glbUsaDepartamento Then
                    DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
                End If
                locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                locCdProjetoAtividadeEtapa = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
                locSaltoPagina = VBLibrary.VB6VariantMethods.Chr6(12S)
                supImprimeLinha(locSaltoPagina, "")
                ImprimeOrgaoUnidade()
                ImprimeFuncional()
                ImprimeProjetoAtividade()
            End If

            If glbUsaDepartamento Then
                If snpSaldoDespesaMes("cdDepartamento").Value <> DepartamentoAnterior Then
                    ' When fewer than 5 lines remain, a new page and órgão/unidade heading are
                    ' forced first, so the department total is not printed in the last few lines.
                    If glbLinhasRestantes < 5 Then
                        locSaltoPagina = VBLibrary.VB6VariantMethods.Chr6(12S)
                        supImprimeLinha(locSaltoPagina, "")
                        ImprimeOrgaoUnidade()
                    End If

                    ' The department total is printed and cleared, and the keys are reseeded. A
                    ' new page with headings follows unless a page break has just happened, so
                    ' each department starts on its own page.
                    ImprimeTotalDepartamento()
                    ZeraDepartamento()
                    DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
                    locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                    locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                    locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                    locCdProjetoAtividadeEtapa = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
                    If Not glbSaltouPagina Then
                        locSaltoPagina = VBLibrary.VB6VariantMethods.Chr6(12S)
                        supImprimeLinha(locSaltoPagina, "")
                        ImprimeOrgaoUnidade()
                        ImprimeFuncional()
                        ImprimeProjetoAtividade()
                    End If
                End If
            End If

'************************* IMPRESSAO DO CORPO *************************

            If optOpcao(1).Value = False And optOpcao(2).Value = False And optOpcao(3).Value = False Then
                If snpSaldoDespesaMes("cdFuncao").Value <> locCdFuncaoAnt Then
                    ImprimeFuncional()
                    locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                    locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                    locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                End If

                If snpSaldoDespesaMes("cdPrograma").Value <> locCdProgramaAnt Then
                    ImprimePrograma()
                    locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                    locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                    locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                End If

                If snpSaldoDespesaMes("cdSubprograma").Value <> locCdSubProgramaAnt Then
                    ImprimeSubprograma()
                    locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                    locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                    locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                End If
            End If

            ' In the layout above, the three keys were already reseeded, so this test finds no
            ' change there. It prints a project heading only in layouts 1 to 3, where the block
            ' above is skipped.
            If Not optOpcao(0).Value Then
                If snpSaldoDespesaMes("cdFuncao").Value <> locCdFuncaoAnt Or snpSaldoDespesaMes("cdPrograma").Value <> locCdProgramaAnt Or snpSaldoDespesaMes("cdSubprograma").Value <> locCdSubProgramaAnt Then
                    ImprimeProjetoAtividade()
                    locCdProjetoAtividadeEtapa = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
                    locCdFuncaoAnt = snpSaldoDespesaMes("cdFuncao").Value
                    locCdProgramaAnt = snpSaldoDespesaMes("cdPrograma").Value
                    locCdSubProgramaAnt = snpSaldoDespesaMes("cdSubprograma").Value
                End If
            End If

            ' Any change in the concatenated destino/projeto/subprojeto key prints a project
            ' heading and stores the new key.
            If snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value <> locCdProjetoAtividadeEtapa Then
                ImprimeProjetoAtividade()
                locCdProjetoAtividadeEtapa = snpSaldoDespesaMes("cdDestino").Value & snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
            End If

            ' Layouts 1 to 3 show the natureza code cut to level 5 by
            ' fugRetornaCdNaturezaReceitaDespesaAteNivel. The default layout shows the full code,
            ' 18 characters wide at column 1.
            If optOpcao(1).Value Or optOpcao(2).Value Or optOpcao(3).Value Then
                supMontaLinha(locLinha, fugRetornaCdNaturezaReceitaDespesaAteNivel(snpSaldoDespesaMes("cdNaturezaDespesa").Value, 5, False), 18, "E", 1)
            Else
                supMontaLinha(locLinha, snpSaldoDespesaMes("cdNaturezaDespesa").Value, 18, "E", 1)
            End If

            ' The description is cut to 40 characters at column 21. Desdobramento rows also get a
            ' marker text at column 63, which falls inside the 132-character line.
            supMontaLinha(locLinha, Mid(snpSaldoDespesaMes("dsNaturezaDespesa").Value, 1, 40), 40, "E", 21)
            If chkListaDespesaSecund.Value = 1 AndAlso snpSaldoDespesaMes("cdDespesaSecundaria").Value > 0 Then
                supMontaLinha(locLinha, "- Desdobramento da Despesa", 26, "E", 63)          'ACRESCENTADO O DESDOBRAMENTO
            End If
            supImprimeLinha(locLinha, "")

            'Imprime o orgao sempre que saltar pagina e tenha que mudar de orgao'
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            ' The 5-character code column shows the secondary code for desdobramento rows and
            ' cdDespesa otherwise. With desdobramentos unlisted, the secondary column is never
            ' read.
            If chkListaDespesaSecund.Value = 1 Then      'Listagem dos desdobramentos
                If snpSaldoDespesaMes("cdDespesaSecundaria").Value > 0 Then
                    supMontaLinha(locLinha, snpSaldoDespesaMes("cdDespesaSecundaria").Value, 5, "D", 1)
                Else
                    supMontaLinha(locLinha, snpSaldoDespesaMes("cdDespesa").Value, 5, "D", 1)
                End If
            Else
                supMontaLinha(locLinha, snpSaldoDespesaMes("cdDespesa").Value, 5, "D", 1)
            End If

            ' The fonte code and name are printed only when fonte is not already a grouping
            ' heading. The code is formatted with glfMascaraFonteRecurso and the name cut to 40
            ' characters.
            If Not PorFonteRecurso Then
                supMontaLinha(locLinha, "Fonte....: ", 11, "E", 10)
                supMontaLinha(locLinha, Format6(snpSaldoDespesaMes("cdFonteRecurso").Value, glfMascaraFonteRecurso, 0, 0), 6, "D", 21)
                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(CType(snpSaldoDespesaMes("cdFonteRecurso").Value, Integer), False, False, 0, ""), 1, 40), 40, "E", 28)
                supImprimeLinha(locLinha, "")
                ' The label text depends on glbidUtilizaAplicacao. The name column moves with the
                ' edited code length: a 5-character code is written 6 wide at column 21, and the
                ' name starts at 22 + 5 + 1 = 28.
                If Val(locAplicacao) > 0 Then
                    If glbSaltouPagina Then
                        ImprimeOrgaoUnidade()
                    End If

                    If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
                        supMontaLinha(locLinha, "Aplicação: ", 11, "E", 10)
                    Else
                        supMontaLinha(locLinha, "Desdobram: ", 11, "E", 10)
                    End If

                    supMontaLinha(locLinha, funEditaCodigoAplicacao(locAplicacao), Len6(funEditaCodigoAplicacao(locAplicacao)) + 1, "D", 21)
                    supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(locAplicacao, False, 1, 2, 0), 1, 40), 40, "E", 22 + Len6(funEditaCodigoAplicacao(locAplicacao)) + 1)
                End If
            End If

            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If
            ' Options other than 1 and 3 use a multi-line detail. Without option 2 it is a budget
            ' line, a month line and an accumulated line. With option 2 it is a budget line and a
            ' combined movement/reserve line.
            If optOpcao(1).Value = False And optOpcao(3).Value = False Then     'se nao for acumulativo ate a qtde de niveis informada
                If optOpcao(2).Value = False Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 22)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    ' Updated appropriation is Orçado + Suplementado − Redução. For example, 1000
                    ' + 200 − 50 prints 1,150.00 at column 94.
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    SaldoDisponivel = If(IsNull(snpSaldoDespesaMes("SomaDisponivel").Value), 0, snpSaldoDespesaMes("SomaDisponivel").Value)
                    ' When desdobramentos are listed, the available balance is printed only on
                    ' main rows (cdDespesaSecundaria 0), and desdobramento rows leave column 112
                    ' blank. SaldoDisponivel is still assigned for every row.
                    If chkListaDespesaSecund.Value = 1 Then
                        If snpSaldoDespesaMes("cdDespesa").Value > 0 And snpSaldoDespesaMes("cdDespesaSecundaria").Value = 0 Then         'Apresenta apenas a soma da despesa principal e sem o DESDOBRAMENTO
                            supMontaLinha(locLinha, Format6(SaldoDisponivel, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                        End If
                    Else
                        supMontaLinha(locLinha, Format6(SaldoDisponivel, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    End If

                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        ImprimeOrgaoUnidade()
                    End If
                    ' Checked, the month commitment is printed gross. Unchecked, it is net of the
                    ' month's annulments, so 500 committed with 80 annulled prints 420.00.
                    If chkListaEmpenhadoBruto.Value = 1 Then
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                    Else
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                    End If

                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    ' Column 112 on the month line is accumulated liquidated minus accumulated
                    ' paid. For example, 300 − 250 prints 50.00.
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        ImprimeOrgaoUnidade()
                    End If
                    If chkListaEmpenhadoBruto.Value = 1 Then
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                    Else
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                    End If

                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    ' The accumulated line ends with committed − annulled − paid, such as 1000 −
                    ' 100 − 600 = 300.00. It is net of annulments even when gross commitment is
                    ' shown in column 40.
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    supImprimeLinha(locLinha, "")
                Else
                    ' Option 2 moves the budget figures to columns 58, 76 and 94, with the updated
                    ' appropriation at 112. The second line carries month and accumulated
                    ' commitment, reserve plus blocked, and the balance.
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        ImprimeOrgaoUnidade()
                    End If
                    If chkListaEmpenhadoBruto.Value = 1 Then
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                    Else
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                    End If

                    If chkListaEmpenhadoBruto.Value = 1 Then
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Else
                        supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                    End If

                    ' Column 94 shows reserva + bloqueado. The option-2 Campo15 accumulators add
                    ' the same sum, so the group totals match this column.
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value) + If(IsNull(snpSaldoDespesaMes("SomaBloqueado").Value), 0, snpSaldoDespesaMes("SomaBloqueado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 94)
                    SaldoDisponivel = If(IsNull(snpSaldoDespesaMes("SomaDisponivel").Value), 0, snpSaldoDespesaMes("SomaDisponivel").Value)
                    If chkListaDespesaSecund.Value = 1 Then
                        If snpSaldoDespesaMes("cdDespesa").Value > 0 And snpSaldoDespesaMes("cdDespesaSecundaria").Value = 0 Then         'Apresenta apenas a soma da despesa principal e sem o DESDOBRAMENTO
                            supMontaLinha(locLinha, Format6(SaldoDisponivel, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                        End If
                    Else
                        supMontaLinha(locLinha, Format6(SaldoDisponivel, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    End If

                    supImprimeLinha(locLinha, "")
                End If
                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                End If
            Else                                    'Se Imprime empenhado bruto, nao deve deduzir cancelados/anulados do empenhado
                ' Options 1 and 3 print one figures line: updated appropriation at 58, month
                ' commitment at 76, accumulated commitment at 94 and the balance at 112. The
                ' second line depends on the option.
                supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                If chkListaEmpenhadoBruto.Value = 1 Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                Else
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                End If

                If chkListaEmpenhadoBruto.Value = 1 Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 94)
                Else
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 94)
                End If

                SaldoDisponivel = If(IsNull(snpSaldoDespesaMes("SomaDisponivel").Value), 0, snpSaldoDespesaMes("SomaDisponivel").Value)

                If chkListaDespesaSecund.Value = 1 Then
                    If snpSaldoDespesaMes("cdDespesa").Value > 0 And snpSaldoDespesaMes("cdDespesaSecundaria").Value = 0 Then         'Apresenta apenas a soma da despesa principal e sem o DESDOBRAMENTO
                        supMontaLinha(locLinha, Format6(SaldoDisponivel, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    End If
                Else
                    supMontaLinha(locLinha, Format6(SaldoDisponivel, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                End If

                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                End If
                ' Option 1 shows paid (month, accumulated) and committed − annulled − paid. Option
                ' 3 shows liquidated (month, accumulated) and committed − annulled − liquidated,
                ' matching the Campo14 rule for each option.
                If optOpcao(1).Value = True Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)     'ACUMULADO ATE O MES
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                Else
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                End If
                ' After a page break the heading is reprinted; otherwise one more line is printed.
                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                Else
                    supImprimeLinha(locLinha, "")
                End If
            End If

            '************************* TOTALIZACAO DOS CAMPOS *************************

            If Not (chkListaDespesaSecund.Value = 1 AndAlso (snpSaldoDespesaMes("cdDespesa").Value > 0 And snpSaldoDespesaMes("cdDespesaSecundaria").Value > 0)) Then    'Se Listar despesas de cada sub elemento da despesa, so acumula na cmparar com o saldo
                ' Under options 1 and 3, Campo1 accumulates the updated appropriation instead of
                ' Orçado, matching what those layouts print at column 58. For instance, 1000 + 200
                ' − 50 adds 1150.
                If optOpcao(1).Value Or optOpcao(3).Value Then 'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    TotalOrgaoCampo1 = TotalOrgaoCampo1 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                Else
                    TotalOrgaoCampo1 = TotalOrgaoCampo1 + If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value)
                End If

                TotalOrgaoCampo2 = TotalOrgaoCampo2 + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value)
                TotalOrgaoCampo3 = TotalOrgaoCampo3 + If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
                TotalOrgaoCampo4 = TotalOrgaoCampo4 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                ' Campo5 adds SaldoDisponivel, which was set while printing this same row. The
                ' print block must therefore run before this accumulation.
                TotalOrgaoCampo5 = TotalOrgaoCampo5 + SaldoDisponivel
                If chkListaEmpenhadoBruto.Value = 0 Then
                    TotalOrgaoCampo6 = TotalOrgaoCampo6 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value))
                Else
                    TotalOrgaoCampo6 = TotalOrgaoCampo6 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
                End If

                ' Under option 2, fields 7, 8 and 9 here, and 11 below, are not accumulated.
                ' Campo6 is accumulated in every layout.
                If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                    TotalOrgaoCampo7 = TotalOrgaoCampo7 + If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value)
                    TotalOrgaoCampo8 = TotalOrgaoCampo8 + If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value)
                    TotalOrgaoCampo9 = TotalOrgaoCampo9 + If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
                End If

                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    ' Under options 1 and 3, Campo15 is forced to 0 on every row, so it stays zero
                    ' for the group.
                    TotalOrgaoCampo15 = 0
                Else
                    ' Campo15 follows what column 94 or 112 showed. Option 2 adds reserva +
                    ' bloqueado; other layouts add liquidated − paid.
                    If optOpcao(2).Value Then
                        TotalOrgaoCampo15 = TotalOrgaoCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value) + If(IsNull(snpSaldoDespesaMes("SomaBloqueado").Value), 0, snpSaldoDespesaMes("SomaBloqueado").Value))
                    Else
                        TotalOrgaoCampo15 = TotalOrgaoCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    End If
                End If

                ' Campo10 is gross commitment when the gross box is checked, otherwise committed −
                ' annulled. The unit, department and general blocks test the box as = 0 with the
                ' branches swapped, which gives the same result.
                If chkListaEmpenhadoBruto.Value = 1 Then
                    TotalOrgaoCampo10 = TotalOrgaoCampo10 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
                Else
                    TotalOrgaoCampo10 = TotalOrgaoCampo10 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value))
                End If

                If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                    TotalOrgaoCampo11 = TotalOrgaoCampo11 + If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value)
                End If
                TotalOrgaoCampo12 = TotalOrgaoCampo12 + If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value)
                TotalOrgaoCampo13 = TotalOrgaoCampo13 + If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)


                ' Campo14 uses the same outstanding rule as the printed column 112. Option 1
                ' subtracts paid, option 3 subtracts liquidated, and other layouts subtract paid.
                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    If optOpcao(1).Value Then
                        TotalOrgaoCampo14 = TotalOrgaoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    Else
                        TotalOrgaoCampo14 = TotalOrgaoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value))
                    End If
                Else
                    TotalOrgaoCampo14 = TotalOrgaoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                End If

                ' Reserve is also kept in its own accumulator, apart from Campo15, in every
                ' layout.
                TotalOrgaoReserva = TotalOrgaoReserva + If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value)

                ' The unit block repeats the órgão rules field by field. A rule changed at one
                ' level must be changed in the unit, department, general and fonte blocks too, or
                ' the totals will disagree.
                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    TotalUnidadeCampo1 = TotalUnidadeCampo1 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                Else
                    TotalUnidadeCampo1 = TotalUnidadeCampo1 + If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value)
                End If

                TotalUnidadeCampo2 = TotalUnidadeCampo2 + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value)
                TotalUnidadeCampo3 = TotalUnidadeCampo3 + If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
                TotalUnidadeCampo4 = TotalUnidadeCampo4 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                TotalUnidadeCampo5 = TotalUnidadeCampo5 + SaldoDisponivel
                If chkListaEmpenhadoBruto.Value = 0 Then
                    TotalUnidadeCampo6 = TotalUnidadeCampo6 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value))
                Else
                    TotalUnidadeCampo6 = TotalUnidadeCampo6 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
                End If

                If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                    TotalUnidadeCampo7 = TotalUnidadeCampo7 + If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value)
                    TotalUnidadeCampo8 = TotalUnidadeCampo8 + If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value)
                    TotalUnidadeCampo9 = TotalUnidadeCampo9 + If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
                End If

                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    TotalUnidadeCampo15 = 0
                Else
                    If optOpcao(2).Value Then
                        TotalUnidadeCampo15 = TotalUnidadeCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value) + If(IsNull(snpSaldoDespesaMes("SomaBloqueado").Value), 0, snpSaldoDespesaMes("SomaBloqueado").Value))
                    Else
                        TotalUnidadeCampo15 = TotalUnidadeCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    End If
                End If
                If chkListaEmpenhadoBruto.Value = 0 Then
                    TotalUnidadeCampo10 = TotalUnidadeCampo10 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value))
                Else
                    TotalUnidadeCampo10 = TotalUnidadeCampo10 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
                End If
                If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                    TotalUnidadeCampo11 = TotalUnidadeCampo11 + If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value)
                End If
                TotalUnidadeCampo12 = TotalUnidadeCampo12 + If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value)
                TotalUnidadeCampo13 = TotalUnidadeCampo13 + If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)

                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    If optOpcao(1).Value Then
                        TotalUnidadeCampo14 = TotalUnidadeCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    Else
                        TotalUnidadeCampo14 = TotalUnidadeCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value))
                    End If
                Else
                    TotalUnidadeCampo14 = TotalUnidadeCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                End If

                TotalUnidadeReserva = TotalUnidadeReserva + If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value)

                ' Department totals take only rows with a positive cdDepartamento and only when
                ' departments are in use. Rows with department 0 still count in the unit, órgão
                ' and general totals.
                If glbUsaDepartamento And snpSaldoDespesaMes("cdDepartamento").Value > 0 Then
                    If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                        TotalDepartamentoCampo1 = TotalDepartamentoCampo1 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                    Else
                        TotalDepartamentoCampo1 = TotalDepartamentoCampo1 + If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value)
                    End If

                    TotalDepartamentoCampo2 = TotalDepartamentoCampo2 + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value)
                    TotalDepartamentoCampo3 = TotalDepartamentoCampo3 + If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
                    TotalDepartamentoCampo4 = TotalDepartamentoCampo4 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                    TotalDepartamentoCampo5 = TotalDepartamentoCampo5 + SaldoDisponivel
                    If chkListaEmpenhadoBruto.Value = 0 Then
                        TotalDepartamentoCampo6 = TotalDepartamentoCampo6 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value))
                    Else
                        TotalDepartamentoCampo6 = TotalDepartamentoCampo6 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
                    End If

                    If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                        TotalDepartamentoCampo7 = TotalDepartamentoCampo7 + If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value)
                        TotalDepartamentoCampo8 = TotalDepartamentoCampo8 + If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value)
                        TotalDepartamentoCampo9 = TotalDepartamentoCampo9 + If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
                    End If
                    If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                        TotalDepartamentoCampo15 = 0
                    Else
                        If optOpcao(2).Value Then
                            TotalDepartamentoCampo15 = TotalDepartamentoCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value) + If(IsNull(snpSaldoDespesaMes("SomaBloqueado").Value), 0, snpSaldoDespesaMes("SomaBloqueado").Value))
                        Else
                            TotalDepartamentoCampo15 = TotalDepartamentoCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                        End If
                    End If

                    If chkListaEmpenhadoBruto.Value = 0 Then
                        TotalDepartamentoCampo10 = TotalDepartamentoCampo10 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value))
                    Else
                        TotalDepartamentoCampo10 = TotalDepartamentoCampo10 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
                    End If

                    If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                        TotalDepartamentoCampo11 = TotalDepartamentoCampo11 + If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value)
                    End If
                    TotalDepartamentoCampo12 = TotalDepartamentoCampo12 + If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value)
                    TotalDepartamentoCampo13 = TotalDepartamentoCampo13 + If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)
                    If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                        If optOpcao(1).Value Then
                            TotalDepartamentoCampo14 = TotalDepartamentoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                        Else
                            TotalDepartamentoCampo14 = TotalDepartamentoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value))
                        End If
                    Else
                        TotalDepartamentoCampo14 = TotalDepartamentoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    End If

                    TotalDepartamentoReserva = TotalDepartamentoReserva + If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value)
                End If

                ' General totals follow the same rules and are never cleared inside the loop.
                ' ZeraTotalGeral runs only before it.
                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    TotalGeralCampo1 = TotalGeralCampo1 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                Else
                    TotalGeralCampo1 = TotalGeralCampo1 + If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value)
                End If

                TotalGeralCampo2 = TotalGeralCampo2 + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value)
                TotalGeralCampo3 = TotalGeralCampo3 + If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
                TotalGeralCampo4 = TotalGeralCampo4 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                TotalGeralCampo5 = TotalGeralCampo5 + SaldoDisponivel
                If chkListaEmpenhadoBruto.Value = 0 Then
                    TotalGeralCampo6 = TotalGeralCampo6 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value))
                Else
                    TotalGeralCampo6 = TotalGeralCampo6 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
                End If

                If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                    TotalGeralCampo7 = TotalGeralCampo7 + If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value)
                    TotalGeralCampo8 = TotalGeralCampo8 + If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value)
                    TotalGeralCampo9 = TotalGeralCampo9 + If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
                End If

                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    TotalGeralCampo15 = 0
                Else
                    If optOpcao(2).Value Then
                        TotalGeralCampo15 = TotalGeralCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value) + If(IsNull(snpSaldoDespesaMes("SomaBloqueado").Value), 0, snpSaldoDespesaMes("SomaBloqueado").Value))
                    Else
                        TotalGeralCampo15 = TotalGeralCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    End If
                End If
                If chkListaEmpenhadoBruto.Value = 0 Then
                    TotalGeralCampo10 = TotalGeralCampo10 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value))
                Else
                    TotalGeralCampo10 = TotalGeralCampo10 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
                End If

                If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                    TotalGeralCampo11 = TotalGeralCampo11 + If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value)
                End If
                TotalGeralCampo12 = TotalGeralCampo12 + If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value)
                TotalGeralCampo13 = TotalGeralCampo13 + If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)

                TotalGeralReserva = TotalGeralReserva + If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value)

                ' TotalGeralCampo14 also decides, after a page break, whether the fuller set of
                ' headings is reprinted. That depends on it still being 0.
                If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                    If optOpcao(1).Value Then
                        TotalGeralCampo14 = TotalGeralCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    Else
                        TotalGeralCampo14 = TotalGeralCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value))
                    End If
                Else
                    TotalGeralCampo14 = TotalGeralCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                End If

                ' Fonte totals accumulate only while grouping by fonte. ZeraFonte clears them at
                ' each fonte break.
                If PorFonteRecurso Then
                    If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                        TotalFonteCampo1 = TotalFonteCampo1 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                    Else
                        TotalFonteCampo1 = TotalFonteCampo1 + If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value)
                    End If

                    TotalFonteCampo2 = TotalFonteCampo2 + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value)
                    TotalFonteCampo3 = TotalFonteCampo3 + If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
                    TotalFonteCampo4 = TotalFonteCampo4 + (If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value))
                    TotalFonteCampo5 = TotalFonteCampo5 + SaldoDisponivel
                    If chkListaEmpenhadoBruto.Value = 0 Then
                        TotalFonteCampo6 = TotalFonteCampo6 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value))
                    Else
                        TotalFonteCampo6 = TotalFonteCampo6 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
                    End If

                    If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                        TotalFonteCampo7 = TotalFonteCampo7 + If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value)
                        TotalFonteCampo8 = TotalFonteCampo8 + If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value)
                        TotalFonteCampo9 = TotalFonteCampo9 + If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
                    End If
                    If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                        TotalFonteCampo15 = 0
                    Else
                        If optOpcao(2).Value Then
                            TotalFonteCampo15 = TotalFonteCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value) + If(IsNull(snpSaldoDespesaMes("SomaBloqueado").Value), 0, snpSaldoDespesaMes("SomaBloqueado").Value))
                        Else
                            TotalFonteCampo15 = TotalFonteCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                        End If
                    End If
                    If chkListaEmpenhadoBruto.Value = 1 Then
                        TotalFonteCampo10 = TotalFonteCampo10 + If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
                    Else
                        TotalFonteCampo10 = TotalFonteCampo10 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value))
                    End If

                    If optOpcao(2).Value = False Then 'Se opcao for acumulado (jan a mes) nao acumula nos campos 6,7,8 e 9
                        TotalFonteCampo11 = TotalFonteCampo11 + If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value)
                    End If
                    TotalFonteCampo12 = TotalFonteCampo12 + If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value)
                    TotalFonteCampo13 = TotalFonteCampo13 + If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)
                    If optOpcao(1).Value Or optOpcao(3).Value Then  'Se for Orcado, suplementado, Empenhado,Anulado, Liquidado e Pago ou somente orcado e acumulado do ano por mes
                        If optOpcao(1).Value Then
                            TotalFonteCampo14 = TotalFonteCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                        Else
                            TotalFonteCampo14 = TotalFonteCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value))
                        End If
                    Else
                        TotalFonteCampo14 = TotalFonteCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
                    End If

                    TotalFonteReserva = TotalFonteReserva + If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value)
                End If

                ' Aplicação totals are accumulated by SomaTotalAplicacao rather than inline, and
                ' only for rows that pass the desdobramento test.
                If PorCodigoAplicacao Then           'CRIADO PARA APLICACAO DE RECURSOS
                    SomaTotalAplicacao()
                End If
            End If

            ' MoveNext is the last step of each pass. Any early jump back to the loop head would
            ' repeat the same row forever.
            snpSaldoDespesaMes.MoveNext()
        End While

        ' After the loop, the groups still open are closed from the inside out: departamento,
        ' unidade, then órgão (only for all órgãos or all units), aplicação and fonte.
        If glbUsaDepartamento Then
            ImprimeTotalDepartamento()
        End If
        ImprimeTotalUnidade()

        If mskCdOrgao.Text = "99" Or CDbl(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
            ImprimeTotalOrgao()
        End If
        If PorCodigoAplicacao Then
            ImprimeTotalAplicacao()
        End If
        If PorFonteRecurso Then
            ImprimeTotalFonte()
        End If
        ' With all órgãos, the general total is printed, then a new page with the summary heading
        ' and summary, and the general total once more.
        If mskCdOrgao.Text = "99" Then
            ImprimeTotalGeral()

            locSaltoPagina = VBLibrary.VB6VariantMethods.Chr6(12S)
            supImprimeLinha(locSaltoPagina, "")

            'Quebra de pagina para imprimir totalizador geral do resumo
            CabecalhoResumo()
            ImprimeResumoFinal()
            ImprimeTotalGeral()
        Else
            ' For a single órgão with all units, the general total appears only when
            ' locTotalQuebrasUnidade exceeds 1. That count was zeroed before the loop.
            If CDbl(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) And locTotalQuebrasUnidade > 1 Then
                ImprimeTotalGeral()
            End If
        End If

        ' The additional-information period runs from the first to the last day of the selected
        ' month in glbExercicio. It is built from the text "01/" + month + "/" + exercise, so
        ' month "03" gives day 01 of month 03. A False return prints ImprimeComentarioFinal
        ' instead.
        If fugImprimeInformacaoAdicionalRelatorio(locUnidadeGestora, loccdRelatorio, 1, fugRetornaPrimeiroDiaMes(CDate6("01/" & mskDtMes.Text & "/" & glbExercicio)), fugRetornaUltimoDiaMes(CDate6("01/" & mskDtMes.Text & "/" & glbExercicio)), 0, 0, Nothing, 0, enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#) = False Then
            ImprimeComentarioFinal()
        End If

        'IMPRIMIR RODAPE NO FIM DO RELATORIO
        ImprimeRodapeRelatorioRel()

        ' The report is finalised before the recordset is closed. Closing it earlier would not
        ' affect printing, since all rows have already been read.
        supFinalizaRelatorio(Nothing)
        snpSaldoDespesaMes.Close()
    End Sub

End Class
