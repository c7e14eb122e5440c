' Builds and prints a revenue report by funding source, with a subtotal helper, a reset routine
' and a dispatcher for extra toolbar events. The print handler validates the month range, logs the
' query and prepares the printer. It then loads five funding-source codes into form-level fields
' and stops at the first one missing. Next it builds one aggregate SQL query whose columns and
' HAVING filter depend on the selected option and the movement year, opens snpTabela and lets
' ImprimeRelatorio consume it before the form is cleared. The reset handler sets the defaults that
' printing relies on: UG, unit group, month range, option 0 and report code.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRateioReceitaFonteAutomatico
	Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints a "Subtotal" row and zeroes the caller's accumulators through ByRef, so totals
    ''' restart for the next group. Only the columns printed for the selected option are cleared.
    ''' Under option 0 only parvlInicial is printed and reset. Under option 1 parvlRealizado is
    ''' neither printed nor reset.
    ''' </summary>
    Private Sub subImprimeSubTotal(ByRef parvlInicial As Double, ByRef parvlAtualizado As Double, ByRef parvlRealizado As Double)

        ' Replace(Space(n), " ", ".") yields n dots, so the dotted label grows with
        ' glfTamanhoNatureza. With a value of 10 the label gets 10 extra dots and the call passes
        ' 97 and 37.
        supMontaLinha(locLinha, "Subtotal .............................................................................." & Replace(Space(glfTamanhoNatureza), " ", "."), 87 + glfTamanhoNatureza, "D", 27 + glfTamanhoNatureza)

        If optOpcao(0).Value Then  'Movimento do Mês
            ' Every column position is shifted by glfTamanhoNatureza and pulled back by
            ' locSubtraiDescricao. With 10 and 0, this value is placed using 158.
            supMontaLinha(locLinha, VB6Methods.Format6(parvlInicial, "####,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
            parvlInicial = 0 'Limpa a Receita Mês
        ElseIf optOpcao(1).Value Then  'Saldos Adquiridos
            supMontaLinha(locLinha, VB6Methods.Format6(parvlInicial, "####,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)  'Prevista
            supMontaLinha(locLinha, VB6Methods.Format6(parvlAtualizado, "####,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao) 'Realizada
            parvlInicial = 0 'Limpa Receita Prevista
            parvlAtualizado = 0 'Limpa Receita Realizada
        Else  'Posição do Exercício
            supMontaLinha(locLinha, VB6Methods.Format6(parvlInicial, "####,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao) 'Prevista
            supMontaLinha(locLinha, VB6Methods.Format6(parvlAtualizado, "####,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao) 'Atualizada
            supMontaLinha(locLinha, VB6Methods.Format6(parvlRealizado, "####,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao) 'Realizada
            parvlInicial = 0 'Limpa Receita Prevista
            parvlAtualizado = 0 'Limpa Receita Atualizada
            parvlRealizado = 0 'Limpa Receita Realizada
        End If

        ' Two blank lines separate the subtotal from the next block.
        supImprimeLinha(locLinha.Value, "")
        supImprimeLinha(locLinha.Value, "")

    End Sub

    ''' <summary>
    ''' Aborts silently or with a message at each failed check, and nothing is printed before all
    ''' checks pass. The query it builds is kept in glbSQL, and the results are left in the
    ''' form-level snpTabela for ImprimeRelatorio.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim snpFonte As DAORecordset
        Dim clsRateioReceitaPR As IRateioReceitaPRServico = New RateioReceitaPRServico(False)
        Dim clsPercentualSaudeEducacao As IPercentualSaudeEducacaoServico = New PercentualSaudeEducacaoServico(False)

        If Not supCampoPreenchido(mskdtMesInicial) Then Exit Sub

        If Not supCampoPreenchido(mskdtMesFinal) Then Exit Sub

        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        ' Val makes "3" and "03" equal. The same month gives one month name; a range gives
        ' "initial/final", for example March and May joined by "/".
        If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
            locMeses = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text))))
        Else
            locMeses = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskdtMesFinal.Text))))
        End If
        glbFuncao = Caption
        glbServico = "Relatório: mês " & mskdtMesInicial.Text & " mês "
        ' A failed consultation log stops the report before any printer or database work.
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False Then Exit Sub

        ' loccdRelatorio is set by sbbButtonBar_Limpa, so the report configuration depends on the
        ' form having been reset first.
        Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)

        If supNomeImpressoraPadrao(glfnmImpressoraPadrao) = False Then Exit Sub
        If supGravaUnicoAtributoImpressora(glfnmImpressoraPadrao, 1, 2) = False Then Exit Sub

        ' The codes are reset before loading so values left from an earlier run cannot satisfy the
        ' checks below. glfcdFonteLivres is reset here but not loaded by this query.
        glfcdFonteEducaTransf = 0
        glfcdFonteEducaPropria = 0
        glfcdFonteSaude = 0
        glfcdFonteFundef60ou70 = 0
        glfcdFonteFundef40ou30 = 0
        glfcdFonteLivres = 0

        ' The source codes are read from rows stored under unit 0, not under the selected UG. Each
        ' idtipo from 91 to 95 fills one field. If an idtipo repeats, the last row read wins, and
        ' an absent idtipo leaves its field at 0.
        glbSQL = "SELECT idtipo, cdreduzido FROM RelGastosEducacao"
        glbSQL = glbSQL & " WHERE idtipo BETWEEN 91 and 95"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & 0
        If Not supCreateRecordset(glbSQL, CLng(0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTPDinaset, glbPlataforma, snpFonte) Then Exit Sub
        While Not (snpFonte.EOF)
            Dim variavelSelect = snpFonte("idTipo").Value
            If variavelSelect = 91 Then
                glfcdFonteEducaTransf = snpFonte("cdReduzido").Value
            ElseIf variavelSelect = 92 Then
                glfcdFonteEducaPropria = snpFonte("cdReduzido").Value
            ElseIf variavelSelect = 93 Then
                glfcdFonteSaude = snpFonte("cdReduzido").Value
            ElseIf variavelSelect = 94 Then
                glfcdFonteFundef60ou70 = snpFonte("cdReduzido").Value
            ElseIf variavelSelect = 95 Then
                glfcdFonteFundef40ou30 = snpFonte("cdReduzido").Value
            End If
            snpFonte.MoveNext()
        End While
        snpFonte.Close()

        ' The checks run in a fixed order and only the first missing code is reported. Focus then
        ' goes back to the UG field. The message wording depends on the movement year.
        If glfcdFonteEducaTransf = 0 Then
            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                supSMsgBox("Fonte de Recurso para Educação 5% sobre Transferências Constitucionais não cadastrada!", 64)
            Else
                supSMsgBox("Fonte de Recurso para Educação 10% sobre Transferências Constitucionais não cadastrada!", 64)
            End If

            supVoltaCampo(mskcdUG)
            Exit Sub
        End If
        If glfcdFonteEducaPropria = 0 Then
            supSMsgBox("Fonte de Recurso para Educação 25% sobre Impostos não cadastrada!", 64)
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If
        If glfcdFonteSaude = 0 Then
            supSMsgBox("Fonte de Recurso para Saúde não cadastrada!", 64)
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        If glfcdFonteFundef60ou70 = 0 Then

            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                supSMsgBox("Fonte de Recurso para Fundeb " & clsRateioReceitaPR.ObterPercentualFonte101() & "% não cadastrada!", 64)
            Else
                supSMsgBox("Fonte de Recurso para Fundef 60% não cadastrada!", 64)
            End If

            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        If glfcdFonteFundef40ou30 = 0 Then
            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                supSMsgBox("Fonte de Recurso para Fundeb " & clsRateioReceitaPR.ObterPercentualFonte102() & "% não cadastrada!", 64)
            Else
                supSMsgBox("Fonte de Recurso para Fundef 40% não cadastrada!", 64)
            End If
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        ' The Imprime button stays disabled until sbbButtonBar_Limpa enables it again;
        ' supLimpaForm runs at the end of this handler.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.ButtonEnabled("Imprime") = False

        ' The health and education percentages are read into form fields before the query, so
        ' ImprimeRelatorio can use them.
        LocPcGAstosSaude = clsPercentualSaudeEducacao.ObterPercentualSaude(glbDatabaseMvtoODBC)
        LocPcGastosEducacao = clsPercentualSaudeEducacao.ObterPercentualEducacao(glbDatabaseMvtoODBC)

        glbSQL = "SELECT Receita.CdUnidadeGestora, Receita.CdReceita, "
        glbSQL = glbSQL & " Receita.idNaturezaReceita, NaturezaReceita.cdNaturezaReceita, "
        glbSQL = glbSQL & " NaturezaReceita.idNaturezaReceitaNivel, NaturezaReceita.dsDetalhadaNaturezaReceita, "
        glbSQL = glbSQL & " idContaRedutora , Receita.cdFonteRecurso, "

        ' Each option block appends its own columns and, later, its own HAVING clause. Exactly one
        ' option must be selected, or the SELECT and HAVING would be malformed.
        If optOpcao(0).Value Then 'Movimento do Mês

            glfdsTituloOpcao = "           Orçamento"

            ' Under option 0 the forecast column is always 0. Only January movements of types
            ' 470/471 with a system history in 470..471 are summed into ReceitaRealizada.
            glbSQL = glbSQL & " SUM(0) as ReceitaPrevista, "
            ' When idcontaredutora = 2 the added and subtracted types swap. A type-471 movement of
            ' 100 counts +100 for a reducing account but −100 otherwise.
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 471, 470) AND cdHistoricoSistema >= 470 AND cdHistoricoSistema <= 471 AND Month(dtMovimento) = 1), vlMovimento, 0)) - "
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 470, 471) AND cdHistoricoSistema >= 470 AND cdHistoricoSistema <= 471 AND Month(dtMovimento) = 1), vlMovimento, 0)) "
            glbSQL = glbSQL & " AS ReceitaRealizada "

        End If

        If optOpcao(1).Value Then  'Saldos Adquiridos

            glfdsTituloOpcao = "Orçamento Atualizado"

            ' Under option 1 the January-only figure becomes the forecast, and the realized column
            ' sums through the final month.
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 471, 470) AND cdHistoricoSistema >= 470 AND cdHistoricoSistema <= 471 AND Month(dtMovimento) = 1), vlMovimento, 0)) - "
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 470, 471) AND cdHistoricoSistema >= 470 AND cdHistoricoSistema <= 471 AND Month(dtMovimento) = 1), vlMovimento, 0)) "
            glbSQL = glbSQL & " AS ReceitaPrevista"

            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                ' From the year cutoff on, the movement types come from the SQL fragments exposed
                ' by clsPrevisaoOrcamento instead of fixed type codes. Entries are subtracted
                ' using the matching reversal fragments.
                glbSQL = (glbSQL & ", SUM(IIF((( " & clsPrevisaoOrcamento.SqlPrevisaoReceita & " OR " & clsPrevisaoOrcamento.SqlReestimativaReceita & " OR " & clsPrevisaoOrcamento.SqlReestimativaCorrecao & " ) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0))")
                glbSQL = (glbSQL & " - ")
                glbSQL = (glbSQL & " SUM(IIF((( " & clsPrevisaoOrcamento.SqlPrevisaoReceitaEstorno & " OR " & clsPrevisaoOrcamento.SqlReestimativaReceitaEstorno & " OR " & clsPrevisaoOrcamento.SqlReestimativaCorrecaoEstorno & " ) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0))")
            Else
                glbSQL = glbSQL & ",  SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 471, 470) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) - "
                glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 470, 471) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) "
            End If

            glbSQL = glbSQL & " AS ReceitaRealizada "

        End If

        If optOpcao(2).Value Then  'Posição do Exercício

            glfdsTituloOpcao = "            Balanço"

            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                ' Under option 2 the forecast is cumulative from month 1 through the final month.
                ' The realized column below covers only the months from initial to final.
                glbSQL = (glbSQL & " SUM(IIF((( " & clsPrevisaoOrcamento.SqlPrevisaoReceita & " OR " & clsPrevisaoOrcamento.SqlReestimativaReceita & " OR " & clsPrevisaoOrcamento.SqlReestimativaCorrecao & " ) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0))")
                glbSQL = (glbSQL & " - ")
                glbSQL = (glbSQL & " SUM(IIF((( " & clsPrevisaoOrcamento.SqlPrevisaoReceitaEstorno & " OR " & clsPrevisaoOrcamento.SqlReestimativaReceitaEstorno & " OR " & clsPrevisaoOrcamento.SqlReestimativaCorrecaoEstorno & " ) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0))")
            Else
                glbSQL = (glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 471, 470) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) - ")
                glbSQL = (glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 470, 471) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) ")
            End If

            glbSQL = glbSQL & " AS ReceitaPrevista"

            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                ' The nested IIFs choose which type counts as positive per row. For a reducing
                ' account, type 473 is added, and type 474 is added only with history 474;
                ' otherwise 472 is added. The next line subtracts the opposite type.
                glbSQL = glbSQL & ", SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2 AND cdTipoMovimento = 473, 473, IIF(idcontaredutora = 2 AND (cdTipoMovimento = 474 AND cdHistoricoSistema  = 474), 474, 472)) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") ), vlMovimento, 0)) - "
                glbSQL = glbSQL & "  SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2, 472, IIF(idcontaredutora <> 2 AND (cdTipoMovimento = 474 AND cdHistoricoSistema  = 474), 474, 473)) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") ), vlMovimento, 0))  "
            Else
                ' Before the cutoff year, types 474/475 are added to the 472/473 pair, swapping
                ' like the others when idcontaredutora = 2.
                glbSQL = (glbSQL & ", SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2, 473, 472) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") OR cdTipoMovimento = IIF(idcontaredutora = 2, 474, 475) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) - ")
                glbSQL = (glbSQL & "  SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2, 472, 473) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") OR cdTipoMovimento = IIF(Idcontaredutora = 2, 475, 474) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0))  ")
            End If

            glbSQL = glbSQL & " AS ReceitaRealizada "

        End If

        glbSQL = glbSQL & " FROM Movimento "
        glbSQL = glbSQL & "   INNER JOIN Receita ON (Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdReceita = Movimento.cdReceita)"
        ' The join and the WHERE below test the same condition, so they must change together. The
        ' idPrestacaoContas filter needs the UnidadeGestora join.
        If glbTipoInstituicao = 1 And locidTipoInstituicaoUG = 1 Then
            glbSQL = glbSQL & "  INNER JOIN UnidadeGestora on (Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora)"
        End If
        glbSQL = glbSQL & "   LEFT JOIN DATAVIEW_NATUREZA_RECEITA NaturezaReceita on (NaturezaReceita.idNaturezaReceita = Receita.idNaturezaReceita)"

        'Quando idTipoInstituicao = 1, as unidades são escolhidas pelo idPrestacaoContas da Unidade Gestora
        If glbTipoInstituicao = 1 And locidTipoInstituicaoUG = 1 Then
            glbSQL = glbSQL + " WHERE idPrestacaoContas = 1"
        Else
            ' Uses the unit group last set on clsGrupoUnidadeGestora. sbbButtonBar_Limpa assigns
            ' it from the UG field, and typing into mskcdUG here does not reload it.
            glbSQL = glbSQL & " WHERE movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' The grouping repeats every non-aggregated column of the SELECT. Adding a column to one
        ' list requires adding it to the other.
        glbSQL = glbSQL & " GROUP BY Receita.CdUnidadeGestora, Receita.CdReceita,"
        glbSQL = glbSQL & " Receita.idNaturezaReceita, NaturezaReceita.cdNaturezaReceita,"
        glbSQL = glbSQL & " NaturezaReceita.idNaturezaReceitaNivel, NaturezaReceita.dsDetalhadaNaturezaReceita,"
        glbSQL = glbSQL & " IdContaRedutora, Receita.CdFonteRecurso"
        glbSQL = glbSQL & " HAVING"

        ' The HAVING keeps only groups whose filtered total is positive, so zero or negative lines
        ' never reach the report.
        If optOpcao(0).Value Then 'Movimento do Mês
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 471, 470) AND cdHistoricoSistema >= 470 AND cdHistoricoSistema <= 471 AND Month(dtMovimento) = 1), vlMovimento, 0)) - "
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 470, 471) AND cdHistoricoSistema >= 470 AND cdHistoricoSistema <= 471 AND Month(dtMovimento) = 1), vlMovimento, 0)) > 0 "
        End If

        If optOpcao(1).Value Then  'Saldos Adquiridos
            ' The option 1 filter uses the fixed 470/471 types through the final month, even in
            ' years where the realized column uses the clsPrevisaoOrcamento fragments.
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 471, 470) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) - "
            glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = IIF(idcontaredutora = 2, 470, 471) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) > 0 "
        End If

        If optOpcao(2).Value Then  'Posição do Exercício


            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                ' From the cutoff year, a group is kept if either the forecast or the realized
                ' total is positive. The parenthesis opened here closes at the end of the realized
                ' test.
                glbSQL = (glbSQL & " (SUM(IIF((( " & clsPrevisaoOrcamento.SqlPrevisaoReceita & " OR " & clsPrevisaoOrcamento.SqlReestimativaReceita & " OR " & clsPrevisaoOrcamento.SqlReestimativaCorrecao & " ) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0))")
                glbSQL = (glbSQL & " - ")
                glbSQL = (glbSQL & " SUM(IIF((( " & clsPrevisaoOrcamento.SqlPrevisaoReceitaEstorno & " OR " & clsPrevisaoOrcamento.SqlReestimativaReceitaEstorno & " OR " & clsPrevisaoOrcamento.SqlReestimativaCorrecaoEstorno & " ) AND Month(dtMovimento) <= " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) > 0")

                glbSQL = glbSQL & " OR SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2 AND cdTipoMovimento = 473, 473, IIF(idcontaredutora = 2 AND (cdTipoMovimento = 474 AND cdHistoricoSistema  = 474), 474, 472)) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") ), vlMovimento, 0)) - "
                glbSQL = glbSQL & "  SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2, 472, IIF(idcontaredutora <> 2 AND (cdTipoMovimento = 474 AND cdHistoricoSistema  = 474), 474, 473)) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") ), vlMovimento, 0)) > 0)"
            Else
                ' Before the cutoff year, only a positive realized total within the month range
                ' keeps a group under option 2.
                glbSQL = (glbSQL & " SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2, 473, 472) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") OR cdTipoMovimento = IIF(idcontaredutora = 2, 474, 475) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) - ")
                glbSQL = (glbSQL & " SUM(IIF(((cdTipoMovimento = IIF(idcontaredutora = 2, 472, 473) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & ") OR cdTipoMovimento = IIF(Idcontaredutora = 2, 475, 474) AND Month(dtMovimento) BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text)) & "), vlMovimento, 0)) > 0 ")
            End If
        End If

        ' The sort order sets the sequence in which ImprimeRelatorio reads the rows: reducing
        ' flag, then nature code, then funding source.
        glbSQL = glbSQL & " ORDER BY IdContaRedutora, NaturezaReceita.cdNaturezaReceita, Receita.CdFonteRecurso"

        ' A failed query leaves the hourglass on and the Imprime button disabled.
        If Not supCreateRecordset(glbSQL, CLng(0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTPDinaset, glbPlataforma, snpTabela) Then Exit Sub
        ' An empty result shows a message and skips printing, but snpTabela is still closed and
        ' the form still cleared.
        If snpTabela.EOF Then
            supSMsgBox(" Não possui registros a serem impressos!", 48 + 0)
        Else
            ImprimeRelatorio()
        End If
        snpTabela.Close()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Clearing the form after every completed print presumably routes through
        ' sbbButtonBar_Limpa, which would restore the defaults and re-enable Imprime.
        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Restores the defaults that printing depends on: UG and its group, the month range, option 0,
    ''' report code 610 and titles.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' A permission of 9999 selects the creation UG; any other value selects the permitted UG.
        ' Both are formatted to four digits, so 7 becomes "0007".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        'Para ver se é Grupo de Unidade Gestora
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        ' Loads the group for the UG code so the WHERE in the print handler can filter by
        ' clsGrupoUnidadeGestora.inGrupoUnidadeGestora.
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' The default range is the previous month through the movement month. A May movement gives
        ' 4 to 5, while January gives 1 to 1 because there is no month 0.
        If Month(VariaveisGlobais.glbDtMovimento) = 1 Then
            mskdtMesInicial.Text = "1"
        Else
            mskdtMesInicial.Text = CStr(Month(VariaveisGlobais.glbDtMovimento) - 1)
        End If

        mskdtMesFinal.Text = CStr(Month(VariaveisGlobais.glbDtMovimento))

        lblDsMesExtenso.Caption = ""
        Call PeriodoPorExtenso()

        optOpcao(0).Value = True

        ' Hides Frame3D2 in the default state.
        Frame3D2.Visible = False

        loccdRelatorio = 610
        locdsTitulo1 = "Demonstrativo da Receita por Fonte de Recursos"
        locdsTitulo2 = ""

        sbbButtonBar.ButtonEnabled("Imprime") = True

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Unknown event names are ignored. Any exception from the configuration or table actions is
    ''' shown as a translated error instead of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
                Case "Tabela"
                    Call cmdTabela_Click()
            End Select
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class
