' Builds the module-level containers that hold the Anexo 13 rows, writes the column header of the
' Quadro dos Anexos sheet, and maps a date onto the exercise before glbExercicio.
' subInicializaContainer_Anexo13 replaces every glf container with a fresh instance and declares
' its fields, so it has to run before rows are added, and a second run discards whatever an
' earlier one collected. The header routine writes at the row counter the caller passes by
' reference, so the caller keeps writing below the header on that same counter. The date function
' takes its year from the shared glbExercicio, not from its argument.
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports VBLibrary

Partial Public Module modAnexo13

    ' ANEXO 13
    'Valores

    Public Sub subInicializaContainer_Anexo13()

        ' Assigning New drops any rows an earlier call loaded into this global; the DeleteAll and
        ' DeleteFields calls that follow act on the brand-new instance.
        glfReceitaOrcamentaria = New clsContainer
        glfReceitaOrcamentaria.DeleteAll()
        glfReceitaOrcamentaria.DeleteFields()
        ' The eight containers from glfReceitaOrcamentaria to glfSaldosEspecieAtu all get these
        ' same fourteen fields in the same order: grouping and ordering keys, the row text,
        ' current and previous values, category and destination ids, deduction values and two
        ' display flags. A field added to one block has to be added to all eight if they are to
        ' keep one layout.
        glfReceitaOrcamentaria.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfReceitaOrcamentaria.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfReceitaOrcamentaria.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfReceitaOrcamentaria.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfReceitaOrcamentaria.AddField("Texto", enuContainerDataType.CDC_STR)
        glfReceitaOrcamentaria.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfReceitaOrcamentaria.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfReceitaOrcamentaria.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfReceitaOrcamentaria.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfReceitaOrcamentaria.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfReceitaOrcamentaria.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfReceitaOrcamentaria.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfReceitaOrcamentaria.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfReceitaOrcamentaria.AddField("Negrito", enuContainerDataType.CDC_BOL)

        glfDespesaOrcamentaria = New clsContainer
        glfDespesaOrcamentaria.DeleteAll()
        glfDespesaOrcamentaria.DeleteFields()
        glfDespesaOrcamentaria.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfDespesaOrcamentaria.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfDespesaOrcamentaria.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfDespesaOrcamentaria.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfDespesaOrcamentaria.AddField("Texto", enuContainerDataType.CDC_STR)
        glfDespesaOrcamentaria.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfDespesaOrcamentaria.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfDespesaOrcamentaria.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfDespesaOrcamentaria.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfDespesaOrcamentaria.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfDespesaOrcamentaria.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfDespesaOrcamentaria.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfDespesaOrcamentaria.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfDespesaOrcamentaria.AddField("Negrito", enuContainerDataType.CDC_BOL)

        glfTransfFinanRecebida = New clsContainer
        glfTransfFinanRecebida.DeleteAll()
        glfTransfFinanRecebida.DeleteFields()
        glfTransfFinanRecebida.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfTransfFinanRecebida.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfTransfFinanRecebida.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfTransfFinanRecebida.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfTransfFinanRecebida.AddField("Texto", enuContainerDataType.CDC_STR)
        glfTransfFinanRecebida.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfTransfFinanRecebida.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfTransfFinanRecebida.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfTransfFinanRecebida.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfTransfFinanRecebida.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfTransfFinanRecebida.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfTransfFinanRecebida.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfTransfFinanRecebida.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfTransfFinanRecebida.AddField("Negrito", enuContainerDataType.CDC_BOL)

        glfTransfFinanConcedida = New clsContainer
        glfTransfFinanConcedida.DeleteAll()
        glfTransfFinanConcedida.DeleteFields()
        glfTransfFinanConcedida.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfTransfFinanConcedida.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfTransfFinanConcedida.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfTransfFinanConcedida.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfTransfFinanConcedida.AddField("Texto", enuContainerDataType.CDC_STR)
        glfTransfFinanConcedida.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfTransfFinanConcedida.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfTransfFinanConcedida.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfTransfFinanConcedida.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfTransfFinanConcedida.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfTransfFinanConcedida.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfTransfFinanConcedida.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfTransfFinanConcedida.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfTransfFinanConcedida.AddField("Negrito", enuContainerDataType.CDC_BOL)


        glfRecebimentoExtra = New clsContainer
        glfRecebimentoExtra.DeleteAll()
        glfRecebimentoExtra.DeleteFields()
        glfRecebimentoExtra.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfRecebimentoExtra.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfRecebimentoExtra.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfRecebimentoExtra.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfRecebimentoExtra.AddField("Texto", enuContainerDataType.CDC_STR)
        glfRecebimentoExtra.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfRecebimentoExtra.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfRecebimentoExtra.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfRecebimentoExtra.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfRecebimentoExtra.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfRecebimentoExtra.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfRecebimentoExtra.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfRecebimentoExtra.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfRecebimentoExtra.AddField("Negrito", enuContainerDataType.CDC_BOL)

        glfPagamentosExtra = New clsContainer
        glfPagamentosExtra.DeleteAll()
        glfPagamentosExtra.DeleteFields()
        glfPagamentosExtra.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfPagamentosExtra.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfPagamentosExtra.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfPagamentosExtra.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfPagamentosExtra.AddField("Texto", enuContainerDataType.CDC_STR)
        glfPagamentosExtra.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfPagamentosExtra.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfPagamentosExtra.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfPagamentosExtra.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfPagamentosExtra.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfPagamentosExtra.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfPagamentosExtra.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfPagamentosExtra.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfPagamentosExtra.AddField("Negrito", enuContainerDataType.CDC_BOL)

        glfSaldosEspecie = New clsContainer
        glfSaldosEspecie.DeleteAll()
        glfSaldosEspecie.DeleteFields()
        glfSaldosEspecie.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfSaldosEspecie.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfSaldosEspecie.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfSaldosEspecie.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfSaldosEspecie.AddField("Texto", enuContainerDataType.CDC_STR)
        glfSaldosEspecie.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfSaldosEspecie.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfSaldosEspecie.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfSaldosEspecie.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfSaldosEspecie.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfSaldosEspecie.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfSaldosEspecie.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfSaldosEspecie.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfSaldosEspecie.AddField("Negrito", enuContainerDataType.CDC_BOL)

        ' glfSaldosEspecieAtu is a separate instance from glfSaldosEspecie with an identical field
        ' list, so the two can be filled independently.
        glfSaldosEspecieAtu = New clsContainer
        glfSaldosEspecieAtu.DeleteAll()
        glfSaldosEspecieAtu.DeleteFields()
        glfSaldosEspecieAtu.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfSaldosEspecieAtu.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfSaldosEspecieAtu.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfSaldosEspecieAtu.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfSaldosEspecieAtu.AddField("Texto", enuContainerDataType.CDC_STR)
        glfSaldosEspecieAtu.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfSaldosEspecieAtu.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfSaldosEspecieAtu.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfSaldosEspecieAtu.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfSaldosEspecieAtu.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfSaldosEspecieAtu.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfSaldosEspecieAtu.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        glfSaldosEspecieAtu.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfSaldosEspecieAtu.AddField("Negrito", enuContainerDataType.CDC_BOL)


        'Campos para o Quadro dos Anexos
        glfQuadroAnexos = New clsContainer
        ' glfQuadroAnexos repeats the first twelve fields of the eight containers above, then adds
        ' vlSaldoAtual, vlSaldoAnterior and BordaSuperior, for seventeen in all. A row shaped like
        ' those other containers lacks these three.
        glfQuadroAnexos.DeleteAll()
        glfQuadroAnexos.DeleteFields()
        glfQuadroAnexos.AddField("CdGrupo", enuContainerDataType.CDC_LNG)
        glfQuadroAnexos.AddField("CdSubGrupo", enuContainerDataType.CDC_LNG)
        glfQuadroAnexos.AddField("TipoLinha", enuContainerDataType.CDC_LNG)
        glfQuadroAnexos.AddField("idOrdenacao", enuContainerDataType.CDC_LNG)
        glfQuadroAnexos.AddField("Texto", enuContainerDataType.CDC_STR)
        glfQuadroAnexos.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfQuadroAnexos.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfQuadroAnexos.AddField("cdCategoriaFuncao", enuContainerDataType.CDC_STR)
        glfQuadroAnexos.AddField("idGrupoDestinacao", enuContainerDataType.CDC_LNG)
        glfQuadroAnexos.AddField("idOutrasDestinacao", enuContainerDataType.CDC_LNG)
        glfQuadroAnexos.AddField("VlQDDeducaoAtual", enuContainerDataType.CDC_FLT)
        glfQuadroAnexos.AddField("VlQDDeducaoAnt", enuContainerDataType.CDC_FLT)
        'Incidente HUMMV-90287 - Chamado 38004 - Saldo
        glfQuadroAnexos.AddField("vlSaldoAtual", enuContainerDataType.CDC_FLT)
        ' The saldo pair sits between the deduction fields and the display flags. The header
        ' written by subCabecalhoQuadroAnexo labels its Saldo columns (c) = (a-b) and (f) = (d-e),
        ' that is, receita minus its deductions for each exercise.
        glfQuadroAnexos.AddField("vlSaldoAnterior", enuContainerDataType.CDC_FLT)
        glfQuadroAnexos.AddField("ehTitulo", enuContainerDataType.CDC_BOL)
        glfQuadroAnexos.AddField("Negrito", enuContainerDataType.CDC_BOL)
        glfQuadroAnexos.AddField("BordaSuperior", enuContainerDataType.CDC_BOL)
        'Chamado 46407 - Balanço: Correção valores no Quadro dos Anexos - Adaptação da Planilha
        glfIngressosTotal = New clsContainer
        ' glfIngressosTotal and glfDispendiosTotal hold only a current value, a previous value and
        ' the Negrito flag. Rows in them carry no group keys, ordering or text.
        glfIngressosTotal.DeleteAll()
        glfIngressosTotal.DeleteFields()
        glfIngressosTotal.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfIngressosTotal.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfIngressosTotal.AddField("Negrito", enuContainerDataType.CDC_BOL)

        glfDispendiosTotal = New clsContainer
        glfDispendiosTotal.DeleteAll()
        glfDispendiosTotal.DeleteFields()
        glfDispendiosTotal.AddField("ValorAtual", enuContainerDataType.CDC_FLT)
        glfDispendiosTotal.AddField("ValorAnterior", enuContainerDataType.CDC_FLT)
        glfDispendiosTotal.AddField("Negrito", enuContainerDataType.CDC_BOL)
    End Sub


    ''' <summary>
    ''' Writes three header rows starting at parLinhaXLSQD02: the titles, the column names, and the
    ''' formula labels. parUsaColunaExercAnt adds columns 5 to 7 for the previous exercise; without
    ''' it, only columns 1 to 4 get text. parColFimQD serves only as the right edge of the two
    ''' border calls. Borders line up with the text only when it is 7 with the previous-year block
    ''' and 4 without it.
    ''' </summary>
    Private Sub subCabecalhoQuadroAnexo(ByVal parPlanilhaSeparada As Boolean, ByRef parLinhaXLSQD02 As Integer, ByVal parUsaColunaExercAnt As Boolean, ByVal parColFimQD As Short)
        ' When parPlanilhaSeparada is True, supXLSNovaPagina is skipped and the header continues
        ' where the counter stands. When it is False, a new page is requested before anything is
        ' written.
        If parPlanilhaSeparada = False Then
            supXLSNovaPagina(parLinhaXLSQD02)
        End If

        ' Each supXLSPulaLinha receives the same by-reference counter, so every later write in
        ' this routine lands on the row it leaves behind.
        supXLSPulaLinha(1, parLinhaXLSQD02)
        'Célula mesclada, mas que simulará o título em branco nas linhas abaixo
        supXLSAgrupaCelulas(parLinhaXLSQD02, 2, parLinhaXLSQD02, 4, 0, False)
        ' Columns 2 to 4 are merged under Exercício Atual. When the previous exercise is shown,
        ' columns 5 to 7 are merged under Exercício Anterior.
        If parUsaColunaExercAnt Then
            supXLSAgrupaCelulas(parLinhaXLSQD02, 5, parLinhaXLSQD02, 7, 0, False)
        Else
            supXLSAgrupaCelulas(parLinhaXLSQD02, 5, parLinhaXLSQD02, 6, 0, False)
        End If

        ' Especificação is written in column 1 only on this first row. The two rows below leave
        ' column 1 empty.
        subXLSImprimeCelula("Especificação", parLinhaXLSQD02, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)
        subXLSImprimeCelula("Exercício Atual", parLinhaXLSQD02, 2, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)
        ' Without the previous-year block, column 5 gets no title text and only the merge above
        ' touches it.
        If parUsaColunaExercAnt Then subXLSImprimeCelula("Exercício Anterior", parLinhaXLSQD02, 5, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)

        'HUMMV-46202 - Correção da formatação do relatório Quadro dos Anexos - Balanço Patrimonial
        supXLSPoeBordas(parLinhaXLSQD02, 1, parLinhaXLSQD02, parColFimQD, 12, 2, 0, 0, 0, 0, 0, 0)

        ' The row height is set to 24 before the column names are written. These calls differ from
        ' the title row only by passing "S" and True where the title row passes "" and False.
        supXLSPulaLinha(1, parLinhaXLSQD02)
        supXLSAjustaLinha(parLinhaXLSQD02, 24)
        subXLSImprimeCelula("Receita Orçamentária", parLinhaXLSQD02, 2, "C", 0, 0, "", 0, 0, "S", 0, "", True, 0, True)
        subXLSImprimeCelula("Deduções da Receita Orçamentária", parLinhaXLSQD02, 3, "C", 0, 0, "", 0, 0, "S", 0, "", True, 0, True)
        ' Saldo is the third column of each block, after the receita and its deductions; the next
        ' row labels it as their difference.
        subXLSImprimeCelula("Saldo", parLinhaXLSQD02, 4, "C", 0, 0, "", 0, 0, "S", 0, "", True, 0, True)
        If parUsaColunaExercAnt Then
            subXLSImprimeCelula("Receita Orçamentária", parLinhaXLSQD02, 5, "C", 0, 0, "", 0, 0, "S", 0, "", True, 0, True)
            subXLSImprimeCelula("Deduções da Receita Orçamentária", parLinhaXLSQD02, 6, "C", 0, 0, "", 0, 0, "S", 0, "", True, 0, True)
            subXLSImprimeCelula("Saldo", parLinhaXLSQD02, 7, "C", 0, 0, "", 0, 0, "S", 0, "", True, 0, True)
        End If

        ' Formula labels for the columns above. For example, a receita of 1000 with deductions of
        ' 150 reads as 850 under (c) = (a-b), and (f) applies the same rule to (d) and (e) for the
        ' previous exercise.
        supXLSPulaLinha(1, parLinhaXLSQD02)
        subXLSImprimeCelula("(a)", parLinhaXLSQD02, 2, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)
        subXLSImprimeCelula("(b)", parLinhaXLSQD02, 3, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)
        subXLSImprimeCelula("(c) = (a-b)", parLinhaXLSQD02, 4, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)

        ' The previous-year labels use the same three columns as the previous-year column names,
        ' so the two blocks stay aligned column for column.
        If parUsaColunaExercAnt Then
            subXLSImprimeCelula("(d)", parLinhaXLSQD02, 5, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)
            subXLSImprimeCelula("(e)", parLinhaXLSQD02, 6, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)
            subXLSImprimeCelula("(f) = (d-e)", parLinhaXLSQD02, 7, "C", 0, 0, "", 0, 0, "", 0, "", False, 0, True)
        End If

        ' After one more row skip, this border call starts at column 2 rather than column 1, so
        ' the Especificação column is left out of it.
        supXLSPulaLinha(1, parLinhaXLSQD02)
        supXLSPoeBordas(parLinhaXLSQD02, 2, parLinhaXLSQD02, parColFimQD, 4, 2, 0, 0, 0, 0, 0, 0)

    End Sub


    Private Function funImprimeTipoAnx13(ByVal parContainerDadosBalanco As clsContainer) As String
        Return Nothing
    End Function

    'HUMMV-45344 - Correção no filtro das DCB para o exercício anterior
    Private Function funRetornaDataValidaAnoAnterior(ByVal parData As Date) As Date
        'Verifica o tipo da data fim que foi passada
        Dim dataAnterior As Date

        'Caso seja o dia 29/02 não existe para o ano anterior, deve-se comparar com 28/02 (Ano anterior)
        If Microsoft.VisualBasic.DateAndTime.Day(parData) = 29 And Month(parData) = 2 Then
            ' Day and month come from parData, but the year is always glbExercicio - 1, whatever
            ' year parData carries. A 29 February always maps to 28 February of that year, without
            ' a check on whether that year is a leap year.
            dataAnterior = CDate("28/02/" & glbExercicio - 1)

            'Caso a data do ano atual seja '28/02/AnoAtual' verifica se a de ano anterior é bissexta, se for a data de comparação será 29/02/AnoAnterior
        ElseIf Microsoft.VisualBasic.DateAndTime.Day(parData) = 28 And Microsoft.VisualBasic.DateAndTime.Month(parData) = 2 And VB6Methods.IsDate6("29/02/" & glbExercicio - 1) Then
            ' A 28 February maps to 29 February when IsDate6 accepts that day in glbExercicio - 1.
            ' The end of February then lines up with the end of February in a leap predecessor;
            ' otherwise the 28th falls through to the general branch and stays the 28th. The And
            ' operands are all evaluated, so IsDate6 runs even when the day or month test fails.
            dataAnterior = CDate("29/02/" & glbExercicio - 1)
            'Caso for outra data apenas seta pro ano passado
        Else
            ' Every other date keeps its day and month, each formatted to two digits, and is
            ' rebuilt as day/month/(glbExercicio - 1). For example, day 5 and month 3 with
            ' glbExercicio = Y give 05/03/(Y-1). Outside 29 February, every day and month exists
            ' in every year, so this rebuilt string always names a real day.
            dataAnterior = VB6Methods.CDate6(VB6Methods.Format6(Microsoft.VisualBasic.DateAndTime.Day(parData), "00", 0, 0) & "/" & VB6Methods.Format6(Microsoft.VisualBasic.DateAndTime.Month(parData), "00", 0, 0) & "/" & CStr(glbExercicio - 1))
        End If
        'Obtem a data de comparação
        Return dataAnterior
    End Function
End Module
