' Builds the synthetic spreadsheet version of the RGF Annex 1 personnel-expense statement from the
' open recordset snpRelatorio and the class's shared fields. Cells are written through the
' SULibrary XLS helpers, and glfLinhaXLS tracks the current row. The method reads the same
' recordset many times: each pass filters rows by idTipo and cdConta, sums the Valor, ValorAno,
' ValorAnt and vlNaoProcessado columns, prints one row, and then rewinds. The gross total, the
' deductions and the net expense feed the limit block, which relies on
' CalculReceitaCorrenteLiquida for the revenue fields and on RelLRFGestaoFiscalIndice for the
' percentage rules. When glfGeracaoRelatorio is True it also opens and closes the workbook and
' prints the title block, notes and footer; otherwise only the body rows are written, starting at
' whatever row glfLinhaXLS already holds.
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Imports SULibrary.modSUEXCEL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RGF_ANEXO01 'SICONFI - RGF Anexo 01

    ''' <summary>
    ''' Expects snpRelatorio to be open and sitting on its first record, because the first pass
    ''' reads from the current position and only rewinds once it has finished. Throughout the
    ''' method, glfDtMesFinal chooses how column (a) is built. For months 1 to 11 it combines
    ''' current-year and previous-year amounts. For month 12 it uses the current year alone.
    ''' </summary>
    Private Sub ImprimeXLS_2015_Sintetico()

        '----------------------------------------------------------------------------------------------------------------
        'Imprime relatório Anexo 1 do RGF, conforme o modelo Sintético -> Utiliza un conjunto reduzido de informações
        '----------------------------------------------------------------------------------------------------------------
        Dim xlsDataInicial As Date
        ' The two dates bound the period passed to fugPublicaTB: the first day of glfDtMesInicial
        ' and the last day of glfDtMesFinal, both in glbExercicio.
        Dim xlsDataFinal As Date
        ' Per-row accumulators shared by every detail section and zeroed after each row is
        ' printed, so each filter starts from nothing. The Valor column goes into
        ' fltTotalValorExecutadoExec, ValorAno into fltTotalValorExecutadoOutrosExerc, ValorAnt
        ' into fltTotalValorAnterior and vlNaoProcessado into fltTotalValorNaoProcessado.
        Dim fltTotalValorExecutadoExec As Decimal           'Caixas Valor com exercício de despesa
        Dim fltTotalValorExecutadoOutrosExerc As Decimal    'Caixas Valor com Outros Exercícios
        Dim fltTotalValorAnterior As Decimal                'Caixas Valor Anterior
        Dim fltTotalValorNaoProcessado As Decimal           'Caixas Valor Não Processado
        ' Gross totals over every idTipo 1 row except the revision account. They are filled once,
        ' in the first pass, and kept to the end, because the net expense, the DTP value and the
        ' DTP percentage are all derived from them.
        Dim fltTotalBrutoValor As Decimal                   'Despesa Bruta - Valor
        Dim fltTotalBrutoValorAno As Decimal                'Despesa Bruta - Valor do Ano
        Dim fltTotalBrutoValorAnt As Decimal                'Despesa Bruta - Valor Anterior
        Dim fltTotalBrutoNaoProcessado As Decimal           'Despesa Bruta - Valor Não Processado
        ' Receives the ValorAno sum of the rows whose cdConta equals glfCdContaRevisao, kept apart
        ' from the gross totals.
        Dim fltReceitaCorrenteLiquidaOutrosExerc As Decimal 'Total Receita Corrente Líquida Outros Exercícios
        ' Two-character value printed in the title after the client name. It is taken from
        ' glbUFPrefeitura, and one specific glfNrSerie value overrides it.
        Dim strPoder As New VB6FixedString(2)
        ' Copies of the section II deduction totals. They are taken just before the accumulators
        ' are zeroed, so the net expense and DTP rows can subtract the same figures that were
        ' printed on the deductions row.
        Dim fltVlAcumProcessadoExecutadoDespesaExec As Decimal  'Despesas não computadas - Valor do Ano
        Dim fltVlAcumProcessadoRestoPagar As Decimal            'Despesas não computadas - Valor Anterior
        Dim fltVlAcumTotalValor As Decimal                      'Despesas não computadas - Valor Não Processado
        ' Holds the maximum-limit value already divided by glfValor. The prudential and alert
        ' values are derived from it as 95% and 90%.
        Dim fltDespesaComPessoal As Decimal
        ' Keeps the maximum-limit percentage, so the alert row can print 90% of it after fltRegra
        ' has been overwritten with the prudential rule.
        Dim fltPercentualLimiteMaximo As Decimal
        ' Scratch value reused in turn for the DTP percentage, the unscaled maximum-limit amount,
        ' and the prudential and alert amounts.
        Dim fltPercentualLimite As Decimal
        ' First carries the layout and header tags for the workbook, then is reused to hold row
        ' labels.
        Dim strDescricaoXLS As String = ""
        Dim strTituloXLS As String = ""
        'Obtém o tipo da planilha
        Dim tpPlanilha As TipoPlanilhaEnu = funTipoPlanilha()

        'Zera as variáveis
        Me.glvVlReceitaAtu = 0
        ' Revenue amounts are zeroed here. The RCL and limit rows read glfVlReceitaAno plus
        ' glfVlReceitaAnt after CalculReceitaCorrenteLiquida has been called.
        Me.glfVlReceitaAnt = 0
        Me.glfVlReceitaAno = 0
        ' Account 12 is the revision account. Every gross-total filter leaves it out, and the
        ' first pass sums it separately.
        Me.glfCdContaRevisao = 12
        ' Also serves as the column counter in the width loops near the end.
        Me.glfAjusteXLS = 0
        ' Reset before the RCL is calculated. From 2017 on it is printed and then subtracted from
        ' glfVlReceitaAno to give the adjusted RCL.
        Me.glfVlTransfObrigEmendasIndividuais = 0
        ' Default font size for most cells. The limit-percentage cells omit the font argument and
        ' use the helper's default.
        Me.glfFonteXLS = 7

        ' The title shows this value. When glfNrSerie equals one particular serial string, "ES" is
        ' used instead of the prefecture's own value.
        strPoder.Value = glbUFPrefeitura
        If Me.glfNrSerie.Value = "09852009990" Then
            strPoder.Value = "ES"
        End If


        'Para mudar o cursor do mouse para uma AMPULHETA
        If Me.glfGeracaoRelatorio = True Then
            ' The pointer change and its reset at the end happen only in generation mode.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        End If

        ' With initial month 1 and final month 4, the range runs from the first of January to the
        ' last day of April of glbExercicio. The string is built in day/month/year order before
        ' conversion.
        xlsDataInicial = VB6Methods.CDate6("01" & "/" & CStr(Me.glfDtMesInicial) & "/" & CStr(glbExercicio))
        ' fugRetornaUltimoDiaMes turns the first day of the final month into its last day, so the
        ' range covers the whole final month.
        xlsDataFinal = fugRetornaUltimoDiaMes(CDate("01" & "/" & CStr(Me.glfDtMesFinal) & "/" & CStr(glbExercicio)))

        'Obtém o cabeçalho padrão para os relatórios
        strDescricaoXLS = "<Me:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:11>"
        ' The right-hand header holds page-number, date and time placeholders in <@...@> form. The
        ' finished tag string is then passed to fugPublicaTB together with the period and glfCdUG.
        strDescricaoXLS = strDescricaoXLS & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        strDescricaoXLS = fugPublicaTB(strDescricaoXLS, CInt(glbExercicio), 4, 4, 1, xlsDataInicial, xlsDataFinal, Me.glfCdUG)

        If Me.glfGeracaoRelatorio = True Then
            ' In generation mode the signatories are published into the descriptor first. If that
            ' step returns False, or the workbook cannot be initialised, the method returns before
            ' writing any cell.
            If FugPublicarAssinantesRelatorio(Me.glfCdRelatorio, Me.glfCdUG, enuTipoSaidaRelatorio.Excel, strDescricaoXLS) = False Then
                Exit Sub
            End If

            If Not supXLSInicializaRelatorio(Me.glfCdRelatorio, strDescricaoXLS, True) Then Exit Sub
            'Tratador de Eventos
            Call supXLSTratadorEventos(New clsXLSTrataEventos)


            ' The title block starts at row 2. Each subXLSPulaLinha call advances glfLinhaXLS, so
            ' the next cell call targets the row it has just moved to.
            Me.glfLinhaXLS = 2
            ' A consolidated report shows only the client name and the UF value. Otherwise the
            ' branch name comes from glfIsExecutivo: executive when it is True, legislative when
            ' it is False.
            strTituloXLS = glbGenericas.NomeCliente & " - " & strPoder.Value & If(Me.glfIsConsolidado, "", If(Me.glfIsExecutivo, " - Poder Executivo", " - Poder Legislativo"))

            subXLSImprimeCelula(UCase$(strTituloXLS), Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS)
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)

            subXLSPulaLinha(1, Me.glfLinhaXLS)
            subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", Me.glfLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)

            subXLSPulaLinha(1, Me.glfLinhaXLS)
            subXLSImprimeCelula("DEMONSTRATIVO DA DESPESA COM PESSOAL", Me.glfLinhaXLS, 1, "E", , ESTILO_Negrito)
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)

            subXLSPulaLinha(1, Me.glfLinhaXLS)
            subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", Me.glfLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)

            'Imprime o Extenso do Bimestre
            subXLSPulaLinha(1, Me.glfLinhaXLS)

            ' A December report covers January to December of the year of glbDtMovimento.
            If (Me.glfDtMesFinal = 12) Then
                strTituloXLS = Trim(funMesExtenso(1)) & "/" & CStr(Year(glbDtMovimento)) & " a " & _
                    Trim(funMesExtenso(Me.glfDtMesFinal)) & "/" & CStr(Year(glbDtMovimento))
            Else
                ' Otherwise the window is the twelve months ending in the final month. With
                ' glfDtMesFinal 4, the title reads from May of the year before glbDtMovimento's
                ' year to April of that year. The year comes from glbDtMovimento, not from
                ' glbExercicio.
                strTituloXLS = Trim(funMesExtenso(CInt(Me.glfDtMesFinal + 1))) & "/" & CStr(Year(glbDtMovimento) - 1) & " a " & _
                Trim(funMesExtenso(Me.glfDtMesFinal)) & "/" & CStr(Year(glbDtMovimento))
            End If

            subXLSImprimeCelula(UCase$(strTituloXLS), Me.glfLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)

            subXLSPulaLinha(2, Me.glfLinhaXLS)
            subXLSImprimeCelula("RGF - ANEXO I (LRF, art. 55, inciso I, alínea ""a"")", Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS)
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
            ' The units heading follows glfChkMilharesValue. The amounts themselves are scaled
            ' separately by dividing by glfValor.
            If (glfChkMilharesValue = 1) Then
                subXLSImprimeCelula("R$ Milhares", Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS)
            Else
                subXLSImprimeCelula("R$ 1,00", Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS)
            End If

            subXLSPulaLinha(1, Me.glfLinhaXLS)

            'Não imprime Unidade Gestora para a UG 9999 Consolidador
            If (Me.glfCdUG <> 9999) Then
                ' UG 9999 is the consolidator, so its report gets no Unidade Gestora line.
                subXLSImprimeCelula("Unidade Gestora: " & Me.glfDsUG, Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
                subXLSPulaLinha(1, Me.glfLinhaXLS)
            End If
        End If

        'Cabeçalho
        subXLSImprimeCelula("DESPESAS EXECUTADAS", Me.glfLinhaXLS, 4, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco, "C")
        ' The column header is written in both modes, starting at the current glfLinhaXLS. Outside
        ' generation mode, that row is wherever the caller left it.
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 4, Me.glfLinhaXLS, 5)
        subXLSPoeBordas(Me.glfLinhaXLS, 4, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)

        subXLSPulaLinha(1, Me.glfLinhaXLS)
        subXLSImprimeCelula("DESPESA COM PESSOAL", Me.glfLinhaXLS, 1, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco, "C")
        ' Merges the row above, the current row and the row below across columns 1 to 3, so the
        ' DESPESA COM PESSOAL label spans all three header rows.
        subXLSAgrupaCelulas(Me.glfLinhaXLS - 1, 1, Me.glfLinhaXLS + 1, 3)
        subXLSImprimeCelula("(Últimos 12 Meses)", Me.glfLinhaXLS, 4, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 4, Me.glfLinhaXLS, 5)

        subXLSPulaLinha(1, Me.glfLinhaXLS)
        ' Borders the two header rows above the current one in columns 4 and 5.
        subXLSPoeBordas(Me.glfLinhaXLS - 2, 4, Me.glfLinhaXLS - 1, 5, 12, 2, 0, BORDA_Fina, 2, 0, 0, 0)

        subXLSImprimeCelula("LIQUIDADAS", Me.glfLinhaXLS, 4, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco, "S")
        ' funNumeroSobrescrito(1) marks footnote 1, whose text is printed at the end for 2017 and
        ' later.
        subXLSImprimeCelula("INSCRITAS EM" & vbCrLf & "RESTOS A" & vbCrLf & "PAGAR" & vbCrLf & "NÃO" & vbCrLf & "PROCESSADOS" & funNumeroSobrescrito(1), Me.glfLinhaXLS, 5, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco, "S")

        subXLSPoeBordas(Me.glfLinhaXLS, 4, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)
        subXLSImprimeCelula("", Me.glfLinhaXLS, 1, "C", Me.glfFonteXLS, , , , corBranco, "I")
        subXLSImprimeCelula("(a)", Me.glfLinhaXLS, 4, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco, "I")
        subXLSImprimeCelula("(b)", Me.glfLinhaXLS, 5, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
        subXLSPulaLinha(1, Me.glfLinhaXLS)
        ' Draws the border around the whole four-row header block across columns 1 to 5.
        subXLSPoeBordas(Me.glfLinhaXLS - 4, 1, Me.glfLinhaXLS - 1, 5, 12, 2, 0, BORDA_Fina, 2, 0, 0, 0)

        ' First pass. It builds the gross totals over idTipo 1 rows outside the revision account
        ' and collects the account-12 ValorAno sum. The rewind happens only when the recordset was
        ' not empty to begin with.
        If snpRelatorio.EOF = False Then

            Do While snpRelatorio.EOF = False

                'Impressão do Caixas Atuais
                If snpRelatorio("idTipo").Value = 1 And snpRelatorio("cdConta").Value <> Me.glfCdContaRevisao Then

                    'Totaliza as colunas da Despesa
                    fltTotalBrutoValor = fltTotalBrutoValor + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                    ' A NULL in any amount column counts as zero in every accumulation in this
                    ' method.
                    fltTotalBrutoValorAno = fltTotalBrutoValorAno + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                    fltTotalBrutoValorAnt = fltTotalBrutoValorAnt + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                    fltTotalBrutoNaoProcessado = fltTotalBrutoNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                End If

                'Caso a Conta seja a 12, totalizar de forma diferente
                If snpRelatorio("cdConta").Value = Me.glfCdContaRevisao Then

                    'Totaliza as colunas da Despesa
                    fltReceitaCorrenteLiquidaOutrosExerc = fltReceitaCorrenteLiquidaOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                End If

                'Proxima Conta
                snpRelatorio.MoveNext()

            Loop

            ' Rewinds so the first section pass starts from the first record.
            snpRelatorio.MoveFirst()
        End If
        'Acumulado
        glfQuadroXLS = 1

        ' The employer-contribution field is added to the current-year gross only. It therefore
        ' reaches column (a) in both month branches and the net expense, but not column (b).
        fltTotalBrutoValorAno = fltTotalBrutoValorAno + glfVlContribPatronal


        subXLSImprimeCelula("DESPESA BRUTA COM PESSOAL (I)", Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)


        ' For months 1 to 11, column (a) is the trailing twelve months: current-year ValorAno plus
        ' prior-year ValorAnt. In December it is the current year only. Example: ValorAno 800 and
        ' ValorAnt 200 print 1,000 for April and 800 for December, each before division by
        ' glfValor.
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula((fltTotalBrutoValorAno + fltTotalBrutoValorAnt) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
            subXLSImprimeCelula((fltTotalBrutoNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalBrutoValorAno) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
            subXLSImprimeCelula((fltTotalBrutoNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If

        ' Value borders start at column 3, the last column of the merged label.
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Totais do Pessoal Ativo
        Do While snpRelatorio.EOF = False

            'Impressão do Caixas Atuais
            If snpRelatorio("idTipo").Value = 1 And (snpRelatorio("cdConta").Value = 1 Or snpRelatorio("cdConta").Value = 3 Or snpRelatorio("cdConta").Value = 6 Or snpRelatorio("cdConta").Value = 7 Or snpRelatorio("cdConta").Value = 8 Or snpRelatorio("cdConta").Value = 9 Or snpRelatorio("cdConta").Value = 10 Or snpRelatorio("cdConta").Value = 11 Or snpRelatorio("cdConta").Value = 13) Then
                ' Active personnel takes idTipo 1 rows with cdConta 1, 3, 6 to 11 or 13. Accounts
                ' 4 and 5 go to the inactive row, 2 to the outsourcing row, and 12 to none of the
                ' detail rows.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If

            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop

        ' The employer contribution is added here as well, matching its inclusion in the
        ' current-year gross total.
        fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + glfVlContribPatronal

        'Totais do Pessoal Ativo
        subXLSImprimeCelula("Pessoal Ativo", Me.glfLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", Me.glfFonteXLS, , , , , , , , , , "10")
        ' The label goes in column 2 when generating and in column 1 otherwise, while the merge
        ' spans columns 2 to 3 either way. Each detail row passes its own code string as the last
        ' argument.
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 2, Me.glfLinhaXLS, 3)
        If (Me.glfDtMesFinal <> 12) Then
            ' Same month rule as the gross row: months 1 to 11 add ValorAnt to ValorAno, and
            ' December prints ValorAno alone.
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula((fltTotalValorNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        ' The accumulators are zeroed so the next section's filter starts from zero.
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0
        fltTotalValorNaoProcessado = 0

        ' Rewinds before the next pass when the recordset has more than one record. Each section
        ' re-reads the whole recordset instead of splitting the rows in a single pass.
        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If

        'Totais do Pessoal Inativo
        Do While snpRelatorio.EOF = False

            'Impressão do Caixas Atuais
            If snpRelatorio("idTipo").Value = 1 And (snpRelatorio("cdConta").Value = 4 Or snpRelatorio("cdConta").Value = 5) Then
                ' The inactive and pensioner row takes idTipo 1 accounts 4 and 5.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If

            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop

        'Totais do Pessoal Inativo
        subXLSImprimeCelula("Pessoal Inativo e Pensionistas", Me.glfLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", Me.glfFonteXLS, , , , , , , , , , "20")
        ' Same layout as the active row: the label is placed by generation mode, the merge covers
        ' columns 2 to 3, and the row code is "20".
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 2, Me.glfLinhaXLS, 3)
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula((fltTotalValorNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0
        fltTotalValorNaoProcessado = 0

        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If

        'Totais do Outros Pessoal
        Do While snpRelatorio.EOF = False

            'Impressão do Caixas Atuais
            If snpRelatorio("idTipo").Value = 1 And snpRelatorio("cdConta").Value = 2 Then
                ' The outsourcing row takes idTipo 1 account 2 only.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If

            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop

        'Totais do Outros Pessoal
        subXLSImprimeCelula("Outras Despesas de Pessoal decorrentes de Contratos de Terceirização (" & Chr(167) & " 1º do art. 18 da LRF)", Me.glfLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", Me.glfFonteXLS, , , , , , , , , , "30")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 2, Me.glfLinhaXLS, 3)
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula(((fltTotalValorNaoProcessado) / Me.glfValor), Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)


        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0

        fltTotalValorNaoProcessado = 0
        ' Rewinds for the deductions pass, which reads idTipo 2 rows instead of idTipo 1.
        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If

        'Outras Despesas não computadas (II)
        Do While snpRelatorio.EOF = False

            'Impressão do Caixas Atuais
            If snpRelatorio("idTipo").Value = 2 Then
                ' The section II total takes every idTipo 2 row, whatever its account.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If

            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop


        subXLSImprimeCelula("DESPESAS NÃO COMPUTADAS(II)(" & Chr(167) & " 1º do art. 19 da LRF)", Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)

        ' In December, column (b) of section II is replaced. Instead of the recordset's
        ' vlNaoProcessado, it becomes the sum of funRetornaValorNaoProcessado for accounts 1, 3, 5
        ' and 4, the same calls the deduction detail rows make in December.
        If (Me.glfDtMesFinal = 12) Then
            fltTotalValorNaoProcessado = funRetornaValorNaoProcessado(1)
            fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + funRetornaValorNaoProcessado(3)
            fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + funRetornaValorNaoProcessado(5)
            fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + funRetornaValorNaoProcessado(4)
        End If

        ' The deduction totals are saved after the December override. The net expense therefore
        ' subtracts exactly what this row prints, and the accumulators can be zeroed afterwards.
        fltVlAcumProcessadoExecutadoDespesaExec = fltTotalValorExecutadoOutrosExerc
        fltVlAcumProcessadoRestoPagar = fltTotalValorAnterior
        fltVlAcumTotalValor = fltTotalValorNaoProcessado
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula((fltTotalValorNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0
        fltTotalValorNaoProcessado = 0

        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If
        Do While snpRelatorio.EOF = False

            'Indenizações e despesas de Decisão Judicial RAP Exercícios Anteriores 
            If snpRelatorio("idTipo").Value = 2 And (snpRelatorio("cdConta").Value = 1 Or snpRelatorio("cdConta").Value = 2) Then
                ' The indemnity row takes idTipo 2 accounts 1 and 2.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If

            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop

        ' In December, this row's column (b) comes from funRetornaValorNaoProcessado(1) rather
        ' than from the summed vlNaoProcessado.
        If (Me.glfDtMesFinal = 12) Then
            fltTotalValorNaoProcessado = funRetornaValorNaoProcessado(1)
        End If

        'Indenizações por Demissão e Incentivos à Demissão Voluntária
        subXLSImprimeCelula("Indenizações por Demissão e Incentivos à Demissão Voluntária", Me.glfLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", Me.glfFonteXLS, , , , , , , , , , "40")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 2, Me.glfLinhaXLS, 3)
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula((fltTotalValorNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0
        fltTotalValorNaoProcessado = 0

        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If
        Do While snpRelatorio.EOF = False

            'Despesas Decorrentes de Decisão Judicial de períodos anteriores à apuração
            If snpRelatorio("idTipo").Value = 2 And snpRelatorio("cdConta").Value = 3 Then
                ' The judicial-decision row takes idTipo 2 account 3.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If

            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop


        ' In December, column (b) comes from funRetornaValorNaoProcessado(3).
        If (Me.glfDtMesFinal = 12) Then
            fltTotalValorNaoProcessado = funRetornaValorNaoProcessado(3)
        End If

        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If

        'Despesas Decorrentes de Decisão Judicial de períodos anteriores à apuração
        subXLSImprimeCelula("Decorrentes de Decisão Judicial de período anterior ao da apuração", Me.glfLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", Me.glfFonteXLS, , , , , , , , , , "50")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 2, Me.glfLinhaXLS, 3)
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula((fltTotalValorNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0
        fltTotalValorNaoProcessado = 0

        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If
        Do While snpRelatorio.EOF = False

            'Despesas de Exercícios Anteriores 
            If snpRelatorio("idTipo").Value = 2 And snpRelatorio("cdConta").Value = 5 Then
                ' The prior-year-expenses row takes idTipo 2 account 5.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If
            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop

        ' In December, column (b) comes from funRetornaValorNaoProcessado(5).
        If (Me.glfDtMesFinal = 12) Then
            fltTotalValorNaoProcessado = funRetornaValorNaoProcessado(5)
        End If

        'Despesas de Exercícios Anteriores de um período anterior à apuração.
        subXLSImprimeCelula("Despesas de Exercícios Anteriores de período anterior ao da apuração", Me.glfLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", Me.glfFonteXLS, , , , , , , , , , "60")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 2, Me.glfLinhaXLS, 3)

        ' Tests < 12 where the other rows test <> 12. For final months 1 to 12, both tests choose
        ' the same branch.
        If (Me.glfDtMesFinal < 12) Then
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If

        subXLSImprimeCelula((fltTotalValorNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0
        fltTotalValorNaoProcessado = 0

        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If
        Do While snpRelatorio.EOF = False

            'Inativos e Pensionistas com recursos vinculados
            If snpRelatorio("idTipo").Value = 2 And snpRelatorio("cdConta").Value = 4 Then
                ' The row for inactive staff and pensioners with linked resources takes idTipo 2
                ' account 4.
                fltTotalValorExecutadoExec = fltTotalValorExecutadoExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                fltTotalValorExecutadoOutrosExerc = fltTotalValorExecutadoOutrosExerc + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                fltTotalValorAnterior = fltTotalValorAnterior + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                fltTotalValorNaoProcessado = fltTotalValorNaoProcessado + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
            End If

            'Proxima Conta
            snpRelatorio.MoveNext()
        Loop

        ' In December, column (b) comes from funRetornaValorNaoProcessado(4).
        If (Me.glfDtMesFinal = 12) Then
            fltTotalValorNaoProcessado = funRetornaValorNaoProcessado(4)
        End If

        'Inativos e Pensionistas com recursos vinculados
        subXLSImprimeCelula("Inativos e Pensionistas com Recursos Vinculados", Me.glfLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", Me.glfFonteXLS, , , , , , , , , , "70")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 2, Me.glfLinhaXLS, 3)
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc + fltTotalValorAnterior) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalValorExecutadoOutrosExerc) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula((fltTotalValorNaoProcessado) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)

        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Zerar as Variáveis
        fltTotalValorExecutadoExec = 0
        fltTotalValorAnterior = 0
        fltTotalValorExecutadoOutrosExerc = 0
        fltTotalValorNaoProcessado = 0

        If snpRelatorio.RecordCount > 1 Then
            snpRelatorio.MoveFirst()
        End If

        'Despesa Líquida Com Pessoal (III = I - II)
        subXLSImprimeCelula("DESPESA LÍQUIDA COM PESSOAL (III) = (I - II)", Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS)
        ' Net expense III. For months 1 to 11, column (a) is gross (year + previous) minus
        ' deductions (year + previous), for example 800 + 200 − (50 + 10) = 940. For December it
        ' is 800 − 50 = 750. Column (b) is always the gross not-processed total minus the saved
        ' deduction not-processed total.
        If (Me.glfDtMesFinal <> 12) Then
            subXLSImprimeCelula(((fltTotalBrutoValorAno + fltTotalBrutoValorAnt) - (fltVlAcumProcessadoExecutadoDespesaExec + fltVlAcumProcessadoRestoPagar)) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        Else
            subXLSImprimeCelula((fltTotalBrutoValorAno - fltVlAcumProcessadoExecutadoDespesaExec) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        End If
        subXLSImprimeCelula((fltTotalBrutoNaoProcessado - fltVlAcumTotalValor) / Me.glfValor, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 12, 2, 0, BORDA_Fina, 2, 0, 0, 0)


        ' These two hold the parts of net personnel expense. Their sum is the numerator of the DTP
        ' percentage below.
        Dim fltReceigaCorrenteLiquidaAno As Decimal
        Dim fltReceigaCorrenteLiquidaAnoAnt As Decimal

        fltReceigaCorrenteLiquidaAno = 0
        fltReceigaCorrenteLiquidaAnoAnt = 0

        ' For months 1 to 11, the second part adds the prior-year and not-processed net amounts;
        ' in December it is the not-processed net alone. Either way the sum equals the DTP before
        ' division by glfValor. Example: (800 − 50) + (200 − 10) + (30 − 5) = 965.
        fltReceigaCorrenteLiquidaAno = fltTotalBrutoValorAno - fltVlAcumProcessadoExecutadoDespesaExec
        If (Me.glfDtMesFinal < 12) Then
            fltReceigaCorrenteLiquidaAnoAnt = (fltTotalBrutoValorAnt - fltVlAcumProcessadoRestoPagar) + (fltTotalBrutoNaoProcessado - fltVlAcumTotalValor)
        Else
            fltReceigaCorrenteLiquidaAnoAnt = fltTotalBrutoNaoProcessado - fltVlAcumTotalValor
        End If

        ' Borders the current row, then writes a blank spacer row with merged cells, separating
        ' the expense block from the limit block.
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, BORDA_Fina, 2, 0, 0, 0)

        'Pula Linha e Cria um novo Cabeçalho
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 4, Me.glfLinhaXLS, 5)
        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, 0, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Calcula a Receita Corrente Líquida para o exercício
        glfQuadroXLS = 2

        ' Header of the limit block. Column 4 holds the values and column 5 holds the percentages
        ' of RCL.
        subXLSImprimeCelula("APURAÇÃO DO CUMPRIMENTO DO LIMITE LEGAL", Me.glfLinhaXLS, 1, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
        subXLSImprimeCelula("VALOR", Me.glfLinhaXLS, 4, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco)
        subXLSImprimeCelula("% SOBRE A RCL", Me.glfLinhaXLS, 5, "C", Me.glfFonteXLS, ESTILO_Negrito, , , corBranco)

        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, 0, 2, 0, 0, 0)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)

        subXLSPulaLinha(1, Me.glfLinhaXLS)

        strDescricaoXLS = "RECEITA CORRENTE LÍQUIDA - RCL (IV)"
        subXLSImprimeCelula(strDescricaoXLS, Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS, , , , , , , , , , "80")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)

        ' Must run before the RCL cell and before every percentage and limit value below, since
        ' all of them read glfVlReceitaAno and glfVlReceitaAnt.
        Call CalculReceitaCorrenteLiquida()

        ' The RCL row prints the sum of the two revenue fields. Its percentage column is written
        ' as 0.
        subXLSImprimeCelula((Me.glfVlReceitaAno + Me.glfVlReceitaAnt) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
        subXLSImprimeCelula(0, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)


        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, 0, 2, 0, 0, 0)
        subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        ' From 2017 the statement adds the emendas deduction row and the adjusted RCL row, which
        ' shifts the roman numerals in the later labels.
        If glbExercicio >= 2017 Then
            subXLSImprimeCelula("(-)Transferências obrigatórias da União relativas às emendas individuais(V) (" & Chr(167) & "13, art. 166 da CF)", Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS, , , , , , , , , , 81)
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)

            subXLSImprimeCelula(Me.glfVlTransfObrigEmendasIndividuais, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
            subXLSImprimeCelula(0, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)

            subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, 0, 2, 0, 0, 0)
            subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
            ' The next step subtracts the emendas amount from glfVlReceitaAno itself. The adjusted
            ' RCL row, the DTP percentage and all limit values then use the reduced revenue, and
            ' the field keeps the reduced value after the method returns.
            subXLSPulaLinha(1, Me.glfLinhaXLS)

            'Receita Corrente Liquida Ajustada
            Me.glfVlReceitaAno = Me.glfVlReceitaAno - Me.glfVlTransfObrigEmendasIndividuais
            subXLSImprimeCelula(" = RECEITA CORRENTE LÍQUIDA AJUSTADA (VI)", Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS, , , , , , , , , , "85")
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)

            subXLSImprimeCelula((Me.glfVlReceitaAno + Me.glfVlReceitaAnt) / Me.glfValor, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)
            subXLSImprimeCelula(0, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)

            subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, 0, 2, 0, 0, 0)
            subXLSPoeBordas(Me.glfLinhaXLS, 3, Me.glfLinhaXLS, 5, 0, 0, 0, BORDA_Fina, 2, 0, 0, 0)
            subXLSPulaLinha(1, Me.glfLinhaXLS)

        End If

        'Despesa Total Com Pessoal
        If glbExercicio >= 2017 Then
            ' The DTP label numbering depends on the exercise year, because of the rows added from
            ' 2017.
            strDescricaoXLS = "DESPESA TOTAL COM PESSOAL - DTP (VII) = (III a + III b)"
        Else
            strDescricaoXLS = "DESPESA TOTAL COM PESSOAL - DTP (V) = (III a + III b)"
        End If

        subXLSImprimeCelula(strDescricaoXLS, Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS, , , , corBranco, , , , , , "90")
        If Me.glfDtMesFinal <> 12 Then
            ' DTP is the net expense across all three parts, scaled by glfValor. Months 1 to 11
            ' include the prior-year part, and December leaves it out. Example: (800 − 50) + (200
            ' − 10) + (30 − 5) = 965 before scaling.
            Me.glfDespesaComPessoalValorDTP = ((fltTotalBrutoValorAno - fltVlAcumProcessadoExecutadoDespesaExec) + (fltTotalBrutoValorAnt - fltVlAcumProcessadoRestoPagar) + (fltTotalBrutoNaoProcessado - fltVlAcumTotalValor)) / Me.glfValor
        Else
            Me.glfDespesaComPessoalValorDTP = ((fltTotalBrutoValorAno - fltVlAcumProcessadoExecutadoDespesaExec) + (fltTotalBrutoNaoProcessado - fltVlAcumTotalValor)) / Me.glfValor
        End If


        subXLSImprimeCelula(Me.glfDespesaComPessoalValorDTP, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , corBranco, , Me.glfMascaraXLS)
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)

        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 4, 2, 0, BORDA_Fina, 2, 0, 0, 0)


        fltPercentualLimite = 0
        Me.glfDespesaComPessoalPercentualDTP = 0
        ' If the revenue sum is zero, both fltPercentualLimite and the class field stay 0.
        ' Otherwise net expense divided by RCL, times 100: 965 over 2,000 gives 48.25. Both
        ' operands are unscaled, so glfValor does not change the percentage.
        If (Me.glfVlReceitaAno + Me.glfVlReceitaAnt) <> 0 Then
            fltPercentualLimite = ((fltReceigaCorrenteLiquidaAno + fltReceigaCorrenteLiquidaAnoAnt) / (Me.glfVlReceitaAno + Me.glfVlReceitaAnt)) * 100
            Me.glfDespesaComPessoalPercentualDTP = fltPercentualLimite
        End If
        subXLSImprimeCelula(Me.glfDespesaComPessoalPercentualDTP, Me.glfLinhaXLS, 5, "D", Me.glfFonteXLS, , , , corBranco, , 3)

        subXLSAgrupaCelulas(Me.glfLinhaXLS, 4, Me.glfLinhaXLS, 4)
        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        ' Index rules are read from RelLRFGestaoFiscalIndice, with idPoder 1 for the executive and
        ' 3 for the legislative; the consolidated report loads both. Only cdConta 1 is read.
        If Me.glfIsExecutivo Then
            glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 And cdConta = 1 ORDER BY idPoder"
        ElseIf Me.glfIsLegislativo Then
            glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 3 And cdConta = 1 ORDER BY idPoder"
        Else
            glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE (idPoder = 1 OR idPoder = 3) And cdConta = 1 ORDER BY idPoder"
        End If

        ' The rows arrive in glbSnapShot. If the recordset cannot be created, the method returns
        ' without writing the limit rows.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, Dynaset, glbPlataforma) Then Exit Sub

        Dim fltRegra1 As Decimal
        Dim fltRegra2 As Decimal
        ' If several rows share an idPoder, the last one read wins.
        Do While glbSnapShot.EOF = False
            If glbSnapShot("idPoder").Value = 1 Then
                fltRegra1 = glbSnapShot("pcIndice").Value
            End If
            If glbSnapShot("idPoder").Value = 3 Then
                fltRegra2 = glbSnapShot("pcIndice").Value
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        Dim fltRegra As Decimal

        ' A consolidated report adds the two rules, so 54 and 6 give 60. If none of the three
        ' flags is set, fltRegra stays 0 and every limit value prints as 0.
        If Me.glfIsExecutivo Then
            fltRegra = fltRegra1
        ElseIf Me.glfIsLegislativo Then
            fltRegra = fltRegra2
        ElseIf Me.glfIsConsolidado Then
            fltRegra = fltRegra1 + fltRegra2
        End If

        ' The limit percentages and values are stored in class fields as well as printed, so they
        ' remain available once the method returns.
        glfDespesaComPessoalPercentualLimiteMaximo = fltRegra
        If glbExercicio >= 2017 Then
            strDescricaoXLS = "LIMITE MÁXIMO (VIII) (incisos I, II e III, art. 20 da LRF)"
        Else
            strDescricaoXLS = "LIMITE MÁXIMO (VI) (incisos I, II e III, art. 20 da LRF)"
        End If

        subXLSImprimeCelula(strDescricaoXLS, Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS, , , , , , , , , , "100")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
        subXLSImprimeCelula(Me.glfDespesaComPessoalPercentualLimiteMaximo, Me.glfLinhaXLS, 5, "D", , , , , , , 3)


        fltPercentualLimite = 0
        ' The maximum-limit amount is RCL × rule ÷ 100, rounded to two places by funArredondarPerc
        ' and then divided by glfValor. Example: RCL 2,000,000 with rule 54 gives 1,080,000. A
        ' zero revenue or a zero rule leaves it at 0.
        If ((Me.glfVlReceitaAno + Me.glfVlReceitaAnt) <> 0) And (fltRegra <> 0) Then
            fltPercentualLimite = funArredondarPerc(((Me.glfVlReceitaAno + Me.glfVlReceitaAnt) * fltRegra) / 100, 2)
        End If


        fltDespesaComPessoal = fltPercentualLimite / Me.glfValor
        Me.glfDespesaComPessoalValorLimiteMaximo = fltDespesaComPessoal
        fltPercentualLimiteMaximo = fltRegra
        subXLSImprimeCelula(Me.glfDespesaComPessoalValorLimiteMaximo, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)

        subXLSAgrupaCelulas(Me.glfLinhaXLS, 4, Me.glfLinhaXLS, 4)

        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        ' The prudential rule is 95% of the same rule, so 54 gives 51.3. fltRegra is overwritten
        ' here, which is why the maximum percentage was saved first.
        If Me.glfIsExecutivo Then
            fltRegra = (fltRegra1 * 95) / 100
        ElseIf Me.glfIsLegislativo Then
            fltRegra = (fltRegra2 * 95) / 100
        ElseIf Me.glfIsConsolidado Then
            fltRegra = ((fltRegra1 + fltRegra2) * 95) / 100
        End If

        glfDespesaComPessoalPercentualLimitePrudencial = fltRegra


        ' The prudential label numbering moves again from 2020.
        If glbExercicio >= 2020 Then
            strDescricaoXLS = "LIMITE PRUDENCIAL (X) = (0,95 x IX) (parágrafo único do art. 22 da LRF)"
        ElseIf glbExercicio >= 2017 Then
            strDescricaoXLS = "LIMITE PRUDENCIAL (IX) = (0,95 x VIII) (parágrafo único do art. 22 da LRF)"
        Else
            strDescricaoXLS = "LIMITE PRUDENCIAL (VII) = (0,95 x VI) (parágrafo único do art. 22 da LRF)"
        End If

        subXLSImprimeCelula(strDescricaoXLS, Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS, , , , , , , , , , "110")
        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)
        subXLSImprimeCelula(Me.glfDespesaComPessoalPercentualLimitePrudencial, Me.glfLinhaXLS, 5, "D", , , , , , , 3)

        ' Taken from the already scaled maximum value, so the rounding applies after division by
        ' glfValor. Example: 1,080,000 gives 1,026,000.
        fltPercentualLimite = funArredondarPerc(0.95 * fltDespesaComPessoal, 2)
        Me.glfDespesaComPessoalValorLimitePrudencial = fltPercentualLimite
        subXLSImprimeCelula(Me.glfDespesaComPessoalValorLimitePrudencial, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)

        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        'Ajusta a Largura das Colunas
        For glfAjusteXLS = 1 To 5
            ' Columns 1 and 2 get width 1, column 3 carries the labels at width 50, and the two
            ' value columns get 14. The class field glfAjusteXLS is the loop counter and holds 6
            ' afterwards.
            If (glfAjusteXLS = 1 Or glfAjusteXLS = 2) Then
                'Coluna A - Quadro - Item
                Call supXLSAjustaColuna(glfAjusteXLS, 1)
            ElseIf (glfAjusteXLS = 3) Then
                Call supXLSAjustaColuna(glfAjusteXLS, 50)
            ElseIf (glfAjusteXLS = 4) Then
                Call supXLSAjustaColuna(glfAjusteXLS, 14)
            Else
                Call supXLSAjustaColuna(glfAjusteXLS, 14)   'Caixas
            End If
        Next


        ' The alert label numbering follows the same year breaks as the prudential label.
        If glbExercicio >= 2020 Then
            strDescricaoXLS = "LIMITE DE ALERTA (XI) = (0,90 x IX) (inciso II do §1º do art. 59 da LRF)"
        ElseIf glbExercicio >= 2017 Then
            strDescricaoXLS = "LIMITE DE ALERTA (X) = (0,90 x VIII) (inciso II do §1º do art. 59 da LRF) "
        Else
            strDescricaoXLS = "LIMITE DE ALERTA (VIII) = (0,90 x VI) (inciso II do §1º do art. 59 da LRF) "
        End If
        subXLSImprimeCelula(strDescricaoXLS, Me.glfLinhaXLS, 1, "E", Me.glfFonteXLS, , , , , , , , , , "120")

        ' The alert percentage is 90% of the saved maximum rule, not of fltRegra, which now holds
        ' the prudential rule. Rule 54 prints 48.6.
        subXLSImprimeCelula(CDbl(fltPercentualLimiteMaximo) * 0.9, Me.glfLinhaXLS, 5, "D", , , , , , , 3)

        ' The alert value is 90% of the scaled maximum: 1,080,000 gives 972,000, rounded to two
        ' places.
        fltPercentualLimite = funArredondarPerc(CDbl(fltDespesaComPessoal) * 0.9, 2)

        subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 3)

        subXLSImprimeCelula(fltPercentualLimite, Me.glfLinhaXLS, 4, "D", Me.glfFonteXLS, , , , , , Me.glfMascaraXLS)

        subXLSPoeBordas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, 8, 2, 0, BORDA_Fina, 2, 0, 0, 0)
        subXLSPulaLinha(1, Me.glfLinhaXLS)

        ' The closing steps below run only in generation mode: column widths, footer,
        ' justification, footnotes, extra information, page setup and finalisation.
        If Me.glfGeracaoRelatorio Then
            'Ajusta a Largura das Colunas
            For glfAjusteXLS = 1 To 5
                ' Widths are applied again here, with the same values as the earlier loop.
                If (glfAjusteXLS = 1 Or glfAjusteXLS = 2) Then
                    'Coluna A - Quadro - Item
                    Call supXLSAjustaColuna(glfAjusteXLS, 1)
                ElseIf (glfAjusteXLS = 3) Then
                    Call supXLSAjustaColuna(glfAjusteXLS, 50)
                ElseIf (glfAjusteXLS = 4) Then
                    Call supXLSAjustaColuna(glfAjusteXLS, 14)
                Else
                    Call supXLSAjustaColuna(glfAjusteXLS, 14)   'Caixas
                End If
            Next


            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
            'xlsPublica Rodapé
            subXLSImprimeCelula(ObterInformacoesRodape(), Me.glfLinhaXLS, 1, "F", Me.glfFonteXLS, , , , , , , , True)
            ' The footer text from ObterInformacoesRodape is placed in column 1, and the row is
            ' merged across columns 1 to 5.
            subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5, , True)

            subXLSPulaLinha(1, Me.glfLinhaXLS)

            'Quadro  Justificativa
            Call ImprimeJustificativa()

            ' Footnote font size is 6 for the 2017 second-half sheet type returned by
            ' funTipoPlanilha, and 7 otherwise.
            Dim tamLetra As Int16
            If tpPlanilha = TipoPlanilhaEnu.Anexo1_2017_Sintetica_2Sem Then
                tamLetra = 6 'em 2017 o anexo 1 é diferente em 2 parte do ano
            Else
                tamLetra = 7
            End If

            ' From 2017 the footnote explains column (b) and is merged across six columns. Earlier
            ' years print a longer note across five columns.
            If glbExercicio >= 2017 Then
                subXLSImprimeCelula("1.Nos demonstrativos elaborados no primeiro e no segundo quadrimestre de cada exercício, os valores de restos a pagar não processados incritos em 31 de dezembro", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 6)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("do exercício anterior continuarão a ser informados nesse campo. Esses valores não sofrem alteração pelo seu processamento, e somente no caso de cancelamento", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 6)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("podem ser excluídos.", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 6)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("Nota:", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 6)
                subXLSPulaLinha(1, Me.glfLinhaXLS)
            Else
                subXLSImprimeCelula("Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("inscritas em restos a pagar não processados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("estão segregadas em:", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("    a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço nos termos do art. 63 da Lei 4.320/64;", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("    b) Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
                subXLSPulaLinha(1, Me.glfLinhaXLS)

                subXLSImprimeCelula("       exercício, por força inciso II do art. 35 da Lei 4.320/64.", Me.glfLinhaXLS, 1, "E", tamLetra)
                subXLSAgrupaCelulas(Me.glfLinhaXLS, 1, Me.glfLinhaXLS, 5)
                subXLSPulaLinha(1, Me.glfLinhaXLS)
            End If
            ' The period is rebuilt the same way as xlsDataInicial and xlsDataFinal. When the call
            ' returns False, the standard closing comment is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(Me.glfCdUG, Me.glfCdRelatorio, enuTipoSaidaRelatorio.Excel, VB6Methods.CDate6("01" & "/" & CStr(Me.glfDtMesInicial) & "/" & CStr(glbExercicio)), fugRetornaUltimoDiaMes(CDate("01" & "/" & CStr(Me.glfDtMesFinal) & "/" & CStr(glbExercicio))), Me.glfLinhaXLS) Then
                Call ImprimeComentarioFinal()
            End If
            ' Page setup uses the global margins, with the left margin increased by one, and the
            ' global orientation.
            Call supXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

            ' Finishes the workbook using the global page-break setting. Later changes to the
            ' sheet should therefore be made before this call.
            Call supXLSFinalizaRelatorio(glbQuebraPagina)
        End If
        'Para mudar o cursor do mouse para uma VOLTAR ao normal
        If Me.glfGeracaoRelatorio = True Then
            ' Restores the default pointer in generation mode, matching the hourglass set at the
            ' start.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If


    End Sub
End Class
