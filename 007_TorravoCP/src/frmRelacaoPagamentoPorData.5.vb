' Prints the payments-by-date text report for the form: it resets the running totals, builds the
' header tag string from the chosen filters and margins, then walks the snpRelatorio recordset one
' movement at a time. As each row is read it closes groups when the date, month or chosen break
' key (órgão, fonte de recurso or bank account) changes, and it merges rows from
' snpEmpenhoAcumulado at those boundaries. The loc* fields are form-level state shared with the
' Imprime* helpers, which read and reset them, so the order in which those helpers are called
' decides which totals each printed group shows. The run ends with the grand total, a summary of
' payments, reversals and net paid, the footer and supFinalizaRelatorio.
#Region "Imports"

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports JALVIVIK.Xbrl.Importador
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.Dados
Imports System.Linq
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

#End Region

Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

#Region "Methods"

#Region "Private"

    ''' <summary>
    ''' Any early exit restores the default mouse pointer before returning, because the hourglass is
    ''' set before the first failure point.
    ''' </summary>
    Private Sub ImprimePagamentos()
        Dim iAux As Integer
        Dim strTextoHistorico As String
        Dim TextoHistorico() As String
        Dim strFormulaRegional As String
        Dim outNumeroUG As Integer
        Dim strMsg As String

        ' Inicializando os totalizadores.
        outNumeroUG = Val(Me.mskcdUG.Text)
        ' These totals are built up across the whole run. The summary block prints locvlPago,
        ' locvlEstorno and locvlTotal.
        locvlPago = 0
        locvlEstorno = 0
        locvlTotal = 0

        ' Verificar o tipo de empenho dos campos checkbox
        locTipoEmpenho = ""
        ' Zero values act as "no break key seen yet" until the first row sets the real starting
        ' keys further down.
        locOrgao = 0
        loccdBanco = 0
        locVlTotalOrgao = 0
        locVlTotalBanco = 0

        ' Maps the three checkbox states to a label for the header. If all three boxes are
        ' checked, or none is, no branch matches and locTipoEmpenho stays empty.
        If chkOrdinario.Value = 1 And chkGlobal.Value = 1 And chkEstimativa.Value = 0 Then
            ' Global, Ordinário
            locTipoEmpenho = "Ordinário/Global"
        ElseIf chkOrdinario.Value = 1 And chkGlobal.Value = 0 And chkEstimativa.Value = 0 Then
            ' Ordinário
            locTipoEmpenho = "Ordinário"
        ElseIf chkOrdinario.Value = 0 And chkGlobal.Value = 0 And chkEstimativa.Value = 1 Then
            ' Estimativa
            locTipoEmpenho = "Estimativa"
        ElseIf chkOrdinario.Value = 0 And chkGlobal.Value = 1 And chkEstimativa.Value = 1 Then
            ' Global/Estimativa
            locTipoEmpenho = "Global/Estimativa"
        ElseIf chkOrdinario.Value = 0 And chkGlobal.Value = 1 And chkEstimativa.Value = 0 Then
            ' Global
            locTipoEmpenho = "Global"
        ElseIf chkOrdinario.Value = 1 And chkGlobal.Value = 0 And chkEstimativa.Value = 1 Then
            ' Ordinário/Estimativa
            locTipoEmpenho = "Ordinário/Estimativa"
        End If

        ' The category text is added only when some categories are left unselected. For example, 5
        ' listed with 3 selected appends the selection, while 5 of 5 appends nothing.
        If (glbidAntecipacaoRecurso = enuidAntecipacaoRecurso.enuUsaAntecipacaoRecurso Or modConstantesGerais.glbUFPrefeitura = "SC") And lstCategoriaEmpenho.ListCount <> lstCategoriaEmpenho.SelCount Then
            locTipoEmpenho &= "   Categoria de Empenho:  " & funCategoriaEmpenhoSelecionada(1)
        End If

        ' Código para exibir na tela o cursor com a imagem de ampulheta
        ' no período em que o relatório esta sendo gerado
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Each <@ ... @> field carries one header value. The margin numbers are padded to two
        ' digits, so 3 becomes "03".
        strFormulaRegional = "<@ " & glbnmEstado & "@>" & _
                             "<@ " & locExercicio & "@>" & _
                             "<@ " & modConstantesGerais.glbnmPrefeitura & "@>" & _
                             "<@ " & locTipoEmpenho & "@>" & _
                             "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & _
                             "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & _
                             "<1/6>"

        ' The <SR> tag is added only when the report configuration has "N" for printing the
        ' footer.
        If ConfiguracaoRelatorio.ImprimeRodape = "N" Then strFormulaRegional &= "<SR>"

        ' If the signers cannot be published for this report, UG and text output, nothing is
        ' printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, outNumeroUG, enuTipoSaidaRelatorio.enuTexto, strFormulaRegional) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Chamando a função para inicializar o objeto de impressão
        ' de relatórios com a string do endereçamento de disco
        ' do relatório
        If Not supInicializaRelatorio(loccdRelatorio, strFormulaRegional) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Sets the starting órgão, fonte and account so that the first row does not trigger a
        ' false break. With both recordsets holding rows, the one with the lower cdOrgao supplies
        ' the keys: for example, report órgão 3 against accumulated órgão 5 starts at 3. When
        ' there are no movements, the accumulated recordset is read directly, so it must be
        ' positioned on a row.
        If Not snpRelatorio.EOF Then
            If locMovtoAcumulado Then
                If snpRelatorio!cdOrgao.Value <= snpEmpenhoAcumulado!cdOrgao.Value Then
                    locOrgao = snpRelatorio!cdOrgao.Value
                    loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value
                    loccdBanco = snpRelatorio!cdContaContabil.Value
                Else
                    locOrgao = snpEmpenhoAcumulado!cdOrgao.Value
                    loccdFonteRecurso = snpEmpenhoAcumulado!cdFonteRecurso.Value
                    loccdBanco = snpEmpenhoAcumulado!cdContaContabil.Value
                End If
            Else
                locOrgao = snpRelatorio!cdOrgao.Value
                loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value
                loccdBanco = snpRelatorio!cdContaContabil.Value
            End If
        Else
            Me.locOrgao = snpEmpenhoAcumulado!cdOrgao.Value
            loccdFonteRecurso = snpEmpenhoAcumulado!cdFonteRecurso.Value
            loccdBanco = snpEmpenhoAcumulado!cdContaContabil.Value
        End If

        ' With no movements at all, only the accumulated entries are printed, and the code jumps
        ' straight to the totals and summary.
        If snpRelatorio.EOF Then
            ImprimeEmpenhoAcumulado()
            GoTo TotalGeral
        End If

        Do While Not snpRelatorio.EOF
            ' Controla cancelamento de impressão de relatório pelo Usuário.
            If glbRelatorioCancelado Then
                ' Cancelling leaves the loop but still runs the totals, summary and finalization
                ' below.
                Exit Do
            End If
            ' Limpando a variável de linha
            locLinha = VB6Methods.String6(132, " ")

            ' After a page break the header is reprinted. The date line is repeated only if the
            ' current row still falls on the day and month being printed.
            If glbSaltouPagina Then
                ' Chamando a rotina de impressão do cabeçalho do relatório
                ImprimeCabecalho()
                ' Imprimindo a data de emissão de informação
                ' nas mudanças de páginas
                If (locDia = VB6Methods.Format6(snpRelatorio!DataMovto.Value, "dd", 0, 0)) And (locMes = VB6Methods.Format6(snpRelatorio!DataMovto.Value, "mm", 0, 0)) Then ImprimeDataEmissao()
            End If

            '*** Verificando se deve mudar o foco de emissão do relatório ***
            ' Caso seja definida uma quebra de relatório por órgão, fonte de recurso ou banco,
            ' deverão ser executadas as rotinas de impressão de totais
            ' da data, do mês e da quebra
            If optQuebra(2).Value And locOrgao <> snpRelatorio!cdOrgao.Value Then
                ' The accumulated entry is printed only if it belongs to the group being closed
                ' and has the same emission date.
                If locMovtoAcumulado Then If (locOrgao = snpEmpenhoAcumulado!cdOrgao.Value) And (locDataEmissao = snpEmpenhoAcumulado!DataMovto.Value) Then ImprimeEmpenhoAcumulado()
                ImprimeTotalDia()
                ImprimeTotalMes()
                ImprimeTotalOrgao()
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
                ' When fewer than 4 lines remain, a form feed (character 12) starts a new page. It
                ' is skipped when the page has just turned, so no blank page is produced. The
                ' header is then reprinted.
                If glbLinhasRestantes < 4 Then
                    If Not (glbSaltouPagina) Then supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)))
                    ImprimeCabecalho()
                End If
                ' Imprimindo a data de emissão de informação
                ImprimeDataEmissao()
                locOrgao = snpRelatorio!cdOrgao.Value
            End If
            ' Closes the fonte de recurso group, using the same sequence as the órgão break but
            ' without the page-space check.
            If optQuebra(1).Value And loccdFonteRecurso <> snpRelatorio!cdFonteRecurso.Value Then
                If locMovtoAcumulado Then If (loccdFonteRecurso = snpEmpenhoAcumulado!cdFonteRecurso.Value) And (locDataEmissao = snpEmpenhoAcumulado!DataMovto.Value) Then ImprimeEmpenhoAcumulado()
                ImprimeTotalDia()
                ImprimeTotalMes()
                ImprimeTotalFonte()
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
                ImprimeDataEmissao()
                loccdFonteRecurso = snpRelatorio!cdFonteRecurso.Value
            End If
            ' Closes the bank account group when the ledger account of the row changes.
            If optQuebra(3).Value And loccdBanco <> snpRelatorio!cdContaContabil.Value Then
                If locMovtoAcumulado Then If (loccdBanco = snpEmpenhoAcumulado!cdContaContabil.Value) And (locDataEmissao = snpEmpenhoAcumulado!DataMovto.Value) Then ImprimeEmpenhoAcumulado()
                ImprimeTotalDia()
                ImprimeTotalMes()
                ImprimeTotalBanco()
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
                ImprimeDataEmissao()
                loccdBanco = snpRelatorio!cdContaContabil.Value
            End If


            ' Se estiver mudando o mês, então imprime o total do mês.
            If locMes <> Month(CDate(snpRelatorio!DataMovto.Value)) Then
                ' Total Mensal
                If locvlMes <> 0 Then
                    ' An accumulated entry from the month being closed goes out before that
                    ' month's totals.
                    If locMovtoAcumulado Then If locMes = Month(CDate(snpEmpenhoAcumulado!DataMovto.Value)) Then ImprimeEmpenhoAcumulado()
                    If glbLinhasRestantes < 4 Then
                        If Not (glbSaltouPagina) Then supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)))
                        ImprimeCabecalho()
                    End If
                    ImprimeTotalDia()
                    ImprimeTotalMes()
                    supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
                End If
                ' Imprimindo a data de emissão de informação
                ImprimeDataEmissao()
            End If


            ' Se estiver mudando a data, então imprime o total do dia.
            If locDia <> Day(CDate(snpRelatorio!DataMovto.Value)) Then
                ' Total Diário
                If locvlDia <> 0 Then
                    If locMovtoAcumulado Then If (locDia = Day(CDate(snpEmpenhoAcumulado!DataMovto.Value))) And (locMes = Month(CDate(snpEmpenhoAcumulado!DataMovto.Value))) Then ImprimeEmpenhoAcumulado()
                    If glbLinhasRestantes < 3 Then
                        If Not (glbSaltouPagina) Then supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)))
                        ImprimeCabecalho()
                    End If
                    ImprimeTotalDia()
                    'Imprime Linha de Total Dia
                    supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
                End If
                ' Imprimindo a data de emissão de informação
                ImprimeDataEmissao()
            End If
            '*** FIM Verificando se deve mudar o foco de emissão do relatório ***

            ' Verificando se gerador a rotina de troca de página
            ' Caso seja gerado uma troca de páginas, é necessário
            ' imprimir o cabeçalho das informações de impressão
            If glbLinhasRestantes < 3 Then
                If Not (glbSaltouPagina) Then supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)))
                ImprimeCabecalho()
                ' Imprimindo a data de emissão de informação
                ImprimeDataEmissao()
            End If

            ' Rows with a zero value print no detail line and leave the totals unchanged, but they
            ' still reach the retention check and MoveNext below.
            If snpRelatorio!vlMovimento.Value <> 0 Then
                ' The UG code column is filled only when the UG typed in the form is 9000 or
                ' higher.
                If Val(mskcdUG.Text) >= 9000 Then supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!cdUnidadeGestora.Value, "###0", 0, 0), 4, "D", 5)
                ' A subempenho shows its sequence padded to four digits (7 becomes "0007") in
                ' place of the year, ahead of "/" and the empenho number.
                If snpRelatorio!SequenciaSubempenho.Value <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!SequenciaSubempenho.Value, "0000", 0, 0), 4, "D", 10)
                Else
                    supMontaLinha(locLinha, snpRelatorio!dtAnoEmissao.Value, 4, "D", 10)
                End If
                supMontaLinha(locLinha, "/", 1, "E", 14)
                supMontaLinha(locLinha, snpRelatorio!nrEmpenho.Value, 6, "E", 15)
                supMontaLinha(locLinha, snpRelatorio!cdDespesa.Value, 5, "D", 22)
                ' In the first detail mode the row shows the purchase process (first 9 characters)
                ' and, when positive, its year. The other mode shows the empenho emission date.
                If optDetalhe(0).Value Then
                    supMontaLinha(locLinha, Mid(snpRelatorio!nrProcessoCompra.Value, 1, 9), 9, "E", 28)
                    If snpRelatorio!dtAnoProcessoCompra.Value > 0 Then
                        supMontaLinha(locLinha, snpRelatorio!dtAnoProcessoCompra.Value, 4, "E", 38)
                    End If
                Else
                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtEmissaoEmpenho.Value, "dd/mm/yyyy", 0, 0), 10, "E", 28)
                End If
                supMontaLinha(locLinha, snpRelatorio!cdFornecedor.Value, 5, "D", 43)
                supMontaLinha(locLinha, Mid(snpRelatorio!nmFornecedor.Value, 1, 30), 30, "E", 49)
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!vlMovimento.Value, "######,###,##0.00", 0, 0), 17, "D", 80)
                ' Verificando se o programa está tratando de um estorno
                ' 446 - Estorno de uma ordem de pagamento
                ' 473 - Estorno de pagamento com retenção no mesmo empenho
                If snpRelatorio!cdTipoMovimento.Value = 446 Or snpRelatorio!cdTipoMovimento.Value = 473 Or snpRelatorio!cdTipoMovimento.Value = 512 Then
                    supMontaLinha(locLinha, "-", 1, "E", 97)
                    supMontaLinha(locLinha, "Estorno", 7, "E", 98)
                    ' No caso de tipo de movimento 446, ele é um estorno de pagamento, ou seja, consta que foi pago
                    ' uma determinada ordem de pagamento. O estorno diminui dos totalizadores de dia, mês,
                    ' órgão e banco e soma no total de estornos.
                    locvlDia = locvlDia - snpRelatorio!vlMovimento.Value
                    locvlMes = locvlMes - snpRelatorio!vlMovimento.Value
                    locvlEstorno = locvlEstorno + snpRelatorio!vlMovimento.Value
                    locVlTotalOrgao = locVlTotalOrgao - snpRelatorio!vlMovimento.Value
                    locVlTotalBanco = locVlTotalBanco - snpRelatorio!vlMovimento.Value
                Else
                    locvlDia = locvlDia + snpRelatorio!vlMovimento.Value
                    locvlMes = locvlMes + snpRelatorio!vlMovimento.Value
                    locvlPago = locvlPago + snpRelatorio!vlMovimento.Value
                    locVlTotalOrgao = locVlTotalOrgao + snpRelatorio!vlMovimento.Value
                    locVlTotalBanco = locVlTotalBanco + snpRelatorio!vlMovimento.Value
                End If
                If snpRelatorio!SequenciaSubempenho.Value <> 0 Then
                    ' This label is written at column 98, the same column as "Estorno", so a
                    ' subempenho reversal shows "Subemp." there.
                    supMontaLinha(locLinha, "Subemp.", 7, "E", 98)
                End If
                ' 472 - Estorno de uma receita recebida com retenção
                ' 473 - Estorno de pagamento com retenção no mesmo empenho
                If snpRelatorio!cdTipoMovimento.Value = 472 Or snpRelatorio!cdTipoMovimento.Value = 473 Then
                    supMontaLinha(locLinha, snpRelatorio!cdReceita.Value, 5, "D", 107)
                Else
                    supMontaLinha(locLinha, snpRelatorio!cdContaContabil.Value, 5, "D", 107)
                End If

                ' Se tiver complemento de histórico, imprime.
                If snpRelatorio!nrComplHistorico.Value > 0 Then
                    ' The complement text is looked up by its number and the row's UG.
                    strTextoHistorico = funBuscaComplHistorico(snpRelatorio!nrComplHistorico.Value, snpRelatorio!cdUnidadeGestora.Value)

                    ' With movement option 1 or 3 selected, a row that has a retention gets
                    ' "Retenção " in front of its history.
                    If optMovimentacoes.Item(1).Value = True Or optMovimentacoes.Item(3).Value = True Then
                        If snpRelatorio!cdRetencao.Value > 0 Then
                            strTextoHistorico = strTextoHistorico.Insert(0, "Retenção ")
                        End If
                    End If

                    ' An empty history becomes one space, so the split below returns one entry and
                    ' the detail line is still printed once.
                    If String.IsNullOrEmpty(strTextoHistorico) Then
                        strTextoHistorico = Space(1)
                    End If

                    If chkListaItens.Value = 0 Then
                        ' The history is wrapped at 20 characters, split on CR and LF, and each
                        ' piece is placed at column 113 and printed. Backslashes are shown as
                        ' slashes.
                        TextoHistorico = fugWrapStringNewLine(strTextoHistorico, 20).Split(vbCrLf.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

                        For iAux = 0 To TextoHistorico.Count - 1
                            supMontaLinha(locLinha, TextoHistorico(iAux).Replace("\", "/"), 20, "E", 113)
                            supImprimeLinha(locLinha)
                        Next

                    ElseIf chkListaItens.Value = 1 Then
                        ' When items are listed, the detail line goes out first, followed by a
                        ' "Histórico :" label and the word-wrapped history.
                        supImprimeLinha(locLinha)
                        supMontaLinha(locLinha, "Histórico :", 11, "E", 28)
                        supImprimeLinha(locLinha, "<CR>")
                        ' Começando nova linha no relatório.
                        If supWordWrapString(strTextoHistorico, 91, 39, True) > 0 Then
                        End If
                    End If
                Else
                    ' Without a complement, rows with a retention under option 1 or 3 get a short
                    ' "Retenção" label in the history column.
                    If optMovimentacoes.Item(1).Value = True Or optMovimentacoes.Item(3).Value = True Then
                        If snpRelatorio!cdRetencao.Value > 0 Then
                            supMontaLinha(locLinha, "Retenção", 11, "E", 113)
                        End If

                    End If
                    supImprimeLinha(locLinha)
                End If

                If chkListaItens.Value = 1 Then
                    ' Reads the items of this empenho for its year and UG, leaving out subempenho
                    ' items, idItem 9 and nrItem 100000, in item sequence order. Single quotes in
                    ' the empenho number are doubled for the SQL literal.
                    glbSQL = "SELECT * FROM ItensEmpenho"
                    glbSQL = glbSQL & " WHERE idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio!dtAnoEmissao.Value
                    glbSQL = glbSQL & " AND nrEmpenho ='" & Replace(snpRelatorio!nrEmpenho.Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0 And idItem <> 9 And nrItem <> " & 100000

                    glbSQL = glbSQL & " AND ItensEmpenho.cdUnidadeGestora = " & snpRelatorio!cdUnidadeGestora.Value

                    glbSQL = glbSQL & " ORDER BY nrSequenciaItens"


                    ' If the item query fails, the routine stops here with the default pointer
                    ' restored.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpEstaticoSomenteLeitura, glbPlataforma, snpItensEmpenho) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' The "Itens de Empenho" heading and the item list print only when at least
                    ' one item was found. The recordset is closed either way.
                    If Not snpItensEmpenho.EOF Then
                        supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
                        supImprimeLinha(locLinha, "<CR>")
                        ListaItensEmpenho()
                    End If
                    snpItensEmpenho.Close()
                End If
            End If

            ' Retentions print for every row, including zero-value rows, unless the bank field
            ' holds 99999 or no movement option from 1 to 3 is chosen.
            If Val(Me.mskcdBanco.Text) <> 99999 And _
               (optMovimentacoes.Item(1).Value = True Or _
                optMovimentacoes.Item(2).Value = True Or _
                optMovimentacoes.Item(3).Value = True) Then

                ImprimeRetencao()
            End If

            snpRelatorio.MoveNext()
        Loop

        ' Prints any accumulated entries not yet placed at a boundary inside the loop.
        If locMovtoAcumulado Then
            ImprimeEmpenhoAcumulado()
        End If

' Target of the jump taken when the movement recordset is empty.
TotalGeral:
        'Imprime totais, e resumo geral no final do relatório
        If locvlMes > 0 Then
            ImprimeTotalDia()
            ImprimeTotalMes()
            If optQuebra(2).Value Then ImprimeTotalOrgao()
            If optQuebra(1).Value Then ImprimeTotalFonte()
            If optQuebra(3).Value Then ImprimeTotalBanco()
            supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
            supMontaLinha(locLinha, "Total Geral .: ", 15, "E", 63)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlTotal, "####,###,###,##0.00", 0, 0), 19, "D", 78)
            supImprimeLinha(locLinha)
        ElseIf locvlMes = 0 And optQuebra(3).Value = True Then
            If Not Val(mskcdBanco.Text) = 9999 Then
                ImprimeTotalDia()
                ImprimeTotalMes()
                If optQuebra(3).Value Then ImprimeTotalBanco()
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
            End If
        End If
        supImprimeLinha(locLinha)

        ' Resumo do relatório
        ' Verifica linhas disponíveis para impressão do resumo
        If glbLinhasRestantes < 5 Then
            If Not (glbSaltouPagina) Then supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)))
            ImprimeCabecalho()
        End If
        strMsg = "                   ----------------- Resumo ------------------"
        supImprimeLinha(strMsg, "<N>")
        supMontaLinha(locLinha, "Total de Pagamentos ..:", 23, "E", 20)
        supMontaLinha(locLinha, VB6Methods.Format6(locvlPago, "####,###,###,##0.00", 0, 0), 19, "D", 44)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, "Total de Estornos ....:", 23, "E", 20)
        supMontaLinha(locLinha, VB6Methods.Format6(locvlEstorno, "####,###,###,##0.00", 0, 0), 19, "D", 44)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, "Total Líquido Pago ...:", 23, "E", 20)
        supMontaLinha(locLinha, VB6Methods.Format6(locvlTotal, "####,###,###,##0.00", 0, 0), 19, "D", 44)
        supImprimeLinha(locLinha)

        ' The closing comment is printed only when the additional report information, checked for
        ' this UG, report and date range, returns False.
        If Not fugImprimeInformacaoAdicionalRelatorio(outNumeroUG, loccdRelatorio, 1, mskdtInicial.Text, mskdtFinal.Text, 0) Then
            ImprimeComentarioFinal()
        End If

        ' The footer is printed before supFinalizaRelatorio closes the report.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

#End Region

#End Region

End Class
