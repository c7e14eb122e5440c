' Prints one detail line of the budget balance report for a level-3 expense classification.
' ProcuraNivel3 zeroes the capital and current correction totals and lays the classification codes
' and description into a 132-column line. It then queries Despesa joined with SaldoDespesa,
' filtered by every key of the current snpRelatorio row, and the optOpcao buttons choose which
' amount is summed. For the initial option it also adds up matching snpDespesaCorrecao rows and
' leaves that cursor where it was. After MontaLinhaValor runs, a nonzero locVlCalculo is added to
' the line, and the line is printed before snpDespesa is closed.
#Region "Imports"
Imports SULibrary
Imports SUControls
Imports VBLibrary
#End Region

Partial Public Class frmDetalheOrcBalanco
    Inherits SUForm

#Region "Controles de tela"
#End Region


    '*-----------------------------------------------
    '* Procura Nivel3 (Classificação)
    '*-----------------------------------------------
    Private Sub ProcuraNivel3()
      'Zera variaveis de total de despesas
      locVlCapitalCorrecao = 0
      ' Both correction totals are reset before any early exit, so a skipped classification still
      ' leaves them at zero.
      locVlCorrentesCorrecao = 0
      'So verifica orçamento se nivel=4
      If Val(mskcdNivel.Text) > 3 Then
        ' At level 4 or deeper, a row whose level-3 or level-4 code is zero prints nothing. For
        ' example, a level of "4" with cdCategoriaNivel3 = 0 exits here.
        If snpRelatorio("cdCategoriaNivel3").Value = 0 _
          Or snpRelatorio("cdCategoriaNivel4").Value = 0 Then Exit Sub
      End If

      ' The header is printed before the new line is built, so a page break never separates them.
      If glbSaltouPagina Then
        ImprimeCabecalho()
      End If
      ' The line starts as 132 blanks, and each supMontaLinha call then places one field into it.
      locLinha = VB6Methods.String6(132, " ")
      locNivel3 = snpRelatorio("cdCategoriaNivel3").Value
      supMontaLinha(locLinha, snpRelatorio("cdCategoriaNivel1").Value, 1, "D", 4)
      supMontaLinha(locLinha, snpRelatorio("cdCategoriaNivel2").Value, 1, "D", 5)
      ' The format pads level 3 to two digits, so 5 becomes "05".
      supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0), 2, "D", 6)
      supMontaLinha(locLinha, "00.00.00.00", 11, "D", 8)
      ' The description is looked up with the lower levels passed as zero, so it is the
      ' description of the level-3 classification itself.
      supMontaLinha(locLinha, funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value, snpRelatorio("cdCategoriaNivel2").Value, snpRelatorio("cdCategoriaNivel3").Value, 0, 0, 0, 0, 0, False, #12/31/1899#, 0, False), 40, "E", 20)

      'Localiza orcado/suplementado/....
      If optOpcao(0).Value Or optOpcao(1).Value Then
        ' The grouping folds level-1 codes 7 and 9 into 3, so a row with level 1 equal to 9 is
        ' summed under 3.
        glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
        If optOpcao(0).Value Then
          'Inicial
          glbSQL = glbSQL & " Sum(vlOrcado) AS Valor"
        ElseIf optOpcao(1).Value Then
          'Suplementado+CreditoEspecial
          glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor"
        End If

      ElseIf optOpcao(2).Value Then
        ' The committed option nets cancellations out of the committed total.
        glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
      End If
      glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
      glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
      glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
      ' Only when not consolidated is the query limited to the selected group of management units.
      If Not clsGrupoUnidadeGestora.Consolidado Then
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      End If
      ' The initial budget ignores months, while the other options sum months 1 through the final
      ' month typed in mskdtMesFinal.
      If Not optOpcao(0).Value Then
        glbSQL = glbSQL & " And dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
      End If
      ' These filters match every key of the current report row, down to level 3, so the sums
      ' cover only this classification.
      glbSQL &= " And cdOrgao = " & snpRelatorio("cdOrgao").Value
      glbSQL &= " And cdUnidade = " & snpRelatorio("cdUnidade").Value
      glbSQL &= " And cdDepartamento = " & snpRelatorio("cdDepartamento").Value
      glbSQL &= " And cdFuncao = " & snpRelatorio("cdFuncao").Value
      glbSQL &= " And cdPrograma = " & snpRelatorio("cdPrograma").Value
      glbSQL &= " And cdSubprograma = " & snpRelatorio("cdSubprograma").Value
      glbSQL &= " And cdDestino = " & snpRelatorio("cdDestino").Value
      glbSQL &= " And cdProjetoAtividade = " & snpRelatorio("cdProjetoAtividade").Value
      glbSQL &= " And cdSubprojetoSubAtividade = " & snpRelatorio("cdSubprojetoSubatividade").Value
      glbSQL &= " And cdCategoriaNivel1 = " & snpRelatorio("cdCategoriaNivel1").Value
      glbSQL &= " And cdCategoriaNivel2 = " & snpRelatorio("cdCategoriaNivel2").Value
      glbSQL &= " And cdCategoriaNivel3 = " & snpRelatorio("cdCategoriaNivel3").Value
      glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"
      ' If the recordset cannot be opened, the mouse pointer is restored and the routine exits
      ' without printing the line.
      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpDespesa) Then
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      'Inicial -> Somatório dos empenhos de capital ou corrente sobre valor empenhado do órgão
      '           devido a criação de métodos de correções de dados referentes a capital/corrente
      If optOpcao(0).Value Then
        'Melhoria realizada para que não ocorra loop
        If Not snpDespesaCorrecao.EOF Then
          ' The current position of snpDespesaCorrecao is saved, so the scan below does not move
          ' that cursor for later calls.
          VB6ArrayMethods.Erase6(locChave)
          locChave = VB6Support.CloneArray6(snpDespesaCorrecao.Bookmark, False)
          ' The loop runs only while all twelve keys of the correction row equal those of the
          ' report row.
          While Not (snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value _
            Or snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value _
            Or snpRelatorio("cdDepartamento").Value <> snpDespesaCorrecao("cdDepartamento").Value _
            Or snpRelatorio("cdFuncao").Value <> snpDespesaCorrecao("cdFuncao").Value _
            Or snpRelatorio("cdPrograma").Value <> snpDespesaCorrecao("cdPrograma").Value _
            Or snpRelatorio("cdSubprograma").Value <> snpDespesaCorrecao("cdSubprograma").Value _
            Or snpRelatorio("cdDestino").Value <> snpDespesaCorrecao("cdDestino").Value _
            Or snpRelatorio("cdProjetoAtividade").Value <> snpDespesaCorrecao("cdProjetoAtividade").Value _
            Or snpRelatorio("cdSubprojetoSubatividade").Value <> snpDespesaCorrecao("cdSubprojetoSubatividade").Value _
            Or snpRelatorio("cdCategoriaNivel1").Value <> snpDespesaCorrecao("cdCategoriaNivel1").Value _
            Or snpRelatorio("cdCategoriaNivel2").Value <> snpDespesaCorrecao("cdCategoriaNivel2").Value _
            Or snpRelatorio("cdCategoriaNivel3").Value <> snpDespesaCorrecao("cdCategoriaNivel3").Value)
            ' Level-1 code 4 counts as capital, and every other code counts as current.
            If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
              locVlCapitalCorrecao += If(modRotinas.IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value)
            Else
              locVlCorrentesCorrecao += If(modRotinas.IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value)
            End If
            'Localiza próximo
            snpDespesaCorrecao.MoveNext()
            ' This exit is needed because the loop condition reads fields, and those fields cannot
            ' be read past the end.
            If snpDespesaCorrecao.EOF Then Exit While
          End While
          ' Returning to the saved bookmark undoes the MoveNext calls made during the scan.
          snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(locChave, False)
        End If
      End If

      'Verifica se existem valores para a Unidade
      If Not snpDespesa.EOF Then
        'Monta linha para a disponibilidade
        Call MontaLinhaValor()
        ' A zero result leaves the value columns blank instead of printing 0.00.
        If locVlCalculo <> 0 Then
          supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
        End If
      End If

      ' The line is printed even when no amounts were found, so the classification still appears.
      supImprimeLinha(locLinha, "")
      snpDespesa.Close()
    End Sub

  End Class
