' Checks the accounting setup before the accounting movement is generated and lists problems in a
' printed critique report. A first pass reads the launch-structure levels marked 'SIM' for
' integration type 1 in the current exercise month. For levels 12, 16, 20 and 21 it finds events
' in the work table whose level column is empty and collects each distinct combination as a
' fixed-layout string. A second pass runs the SQL from FunBuscaSQLDiferencasLiquido and lists
' contracts whose debits and credits differ. If either pass finds anything, the report is opened,
' printed and closed, and the user is asked whether to go on.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSULIB

Partial Public Class clsMovimentoContabil


  ''' <summary>
  ''' Returns 0 when a query cannot be opened and True otherwise. Refusing to continue at the final
  ''' prompt still returns True but sets locInterrompe, so callers must also check that flag.
  ''' </summary>
  Private Function CriticasContasContabeis( _
        PTabelaWorkFicha As String, _
        PDataDe As String, _
        PDataAte As String, _
        PTipoIntegracao As Short, _
        POrganograma As Short, _
        dadosSelecaoFuncionario As Seleciona) As Short


    Dim I As Short
    Dim seqLinha As String
    Dim typQualquer(0) As typQualquer
    Dim arrCategoriasEconomicas() As String
    Dim varIntegrado As Short
    Dim glbNumeroRelatorio As Short
    Dim DaoTot As DAORecordset
    ' The 132-column print buffer; the column positions passed to supMontaLinha below are offsets
    ' into it.
    Dim linhaImpressao As String = Space(132)
    Dim varloc As String = ""


    Screen6.MousePointer = MousePointerConstants.vbHourglass

    ' Slot 0 stays empty and findings start at index 1, so an upper bound above 0 means at least
    ' one finding.
    ReDim arrCategoriasEconomicas(0)

    ' Lists the structure levels and screen legends that the detail queries below check.
    glbSQL = "SELECT DISTINCT cdTpRegistro,ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento,ICESTRUTURALANCAMENTO.dsLegendalTela " & _
                 "  FROM ICESTRUTURALANCAMENTO,ICEstruturaLancamentoRegistro"
    glbSQL = glbSQL & " Where ICESTRUTURALANCAMENTO.cdTipoIntegracao = ICEstruturaLancamentoRegistro.cdTipoIntegracao"
    glbSQL = glbSQL & " And ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento = ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento"
    glbSQL = glbSQL & " And ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1"
    glbSQL = glbSQL & " And ICEstruturaLancamentoRegistro.dsConteudo = 'SIM'"


    glbSQL = glbSQL & " And ICESTRUTURALANCAMENTO.nrAnoExercicio = ICEstruturaLancamentoRegistro.nrAnoExercicio"
    glbSQL = glbSQL & " And ICESTRUTURALANCAMENTO.nrMesExercicio = ICEstruturaLancamentoRegistro.nrMesExercicio"

    ' Both the outer and the detail queries use the class-level exercise year and month, so these
    ' must be set before this runs.
    glbSQL = glbSQL & " and ICESTRUTURALANCAMENTO.nrAnoExercicio = " & locAnoExercicio
    glbSQL = glbSQL & " and ICESTRUTURALANCAMENTO.nrMesExercicio = " & locMesExercicio
    glbSQL = glbSQL & " ORDER BY cdTpRegistro, ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento,ICESTRUTURALANCAMENTO.dsLegendalTela"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
      Exit Function
    End If

    Do While Not snpWork.EOF

      ' Type 3 at level 16 falls into this empty branch and is not checked.
      If snpWork("cdTpRegistro").Value = 3 And snpWork("cdNivelEstruturaLancamento").Value = 16 Then

      ElseIf snpWork("cdNivelEstruturaLancamento").Value = 12 Or _
         snpWork("cdNivelEstruturaLancamento").Value = 16 Or _
         snpWork("cdNivelEstruturaLancamento").Value = 20 Or _
         snpWork("cdNivelEstruturaLancamento").Value = 21 Then

        '
        ' Critica as diferenças de conta contábil entre a cadastrada pelo usuário
        ' e a parametrizada via integração contábil
        '
        glbSQL = "Select distinct ICEvento.cdEvento, ICEvento.cdReferencia, cdLocalContabil," & _
            " ICEvento.cdCategoriaEconomica from ICEvento," & PTabelaWorkFicha
        ' The column name is built from the level, so level 20 tests campoNivel20; a null there
        ' means the event has no information for that level.
        glbSQL = glbSQL & " where campoNivel" & snpWork("cdNivelEstruturaLancamento").Value & " is null"
        glbSQL = glbSQL & "  and  ICEvento.cdEvento = " & PTabelaWorkFicha & ".cdVerba"
        glbSQL = glbSQL & "  and  ICEvento.cdTipoDespesa = " & snpWork("cdTpRegistro").Value
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio

        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
          glbSQL = glbSQL & "  and  ICEvento.cdReferencia = " & PTabelaWorkFicha & ".cdVinculoEmpregaticio"
        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
          glbSQL = glbSQL & "  and  ICEvento.cdReferencia = " & PTabelaWorkFicha & ".nrSequenciaIndicador"
        End If


        If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then
          If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
            varloc = ""
            ' The selection list is read from index 1 and quotes are doubled, so lotações A and
            ' O'B become 'A','O''B'.
            For I = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
              If I > 1 Then
                varloc = varloc & ","
              End If
              varloc = varloc & "'" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(I)), "'", "''") & "'"
            Next

            ' A row stays when either its accounting local or its expense local belongs to one of
            ' the selected lotações in the chosen organograma.
            glbSQL = glbSQL & " and ( cdLocalcontabil in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
            glbSQL = glbSQL & "                            Where nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & "                            AND nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & "                            AND cdLotacao in (" & varloc & ") )"


            glbSQL = glbSQL & " OR cdLocalcontabilDespesa   in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
            glbSQL = glbSQL & "                            Where nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & "                            AND nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & "                            AND cdLotacao in (" & varloc & ") )"

            glbSQL = glbSQL & "  )"
          End If
        End If

        ' No recordset argument is passed here, so the rows are read from glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
          Exit Function
        End If

        Do While Not glbSnapShot.EOF

          ' The duplicate flag is reset for each detail row.
          varIntegrado = False
          ' The scan checks every stored key, including the empty slot 0.
          For I = 0 To UBound6(arrCategoriasEconomicas, 1) Step 1
            ' The key is the type in 4 digits, the legend cut or padded to 35 characters, then
            ' event, reference and local in 4 digits each, and the category last. Type 1, legend
            ' "FOLHA", event 12, reference 3, local 7 and category A give "0001FOLHA" plus 30
            ' spaces, then "001200030007A".
            If arrCategoriasEconomicas(I) = _
                  Format6(snpWork("cdTpRegistro").Value, "0000", 0, 0) & _
                  Mid(snpWork("dsLegendalTela").Value, 1, 35) & Space(35 - Len6(Mid(snpWork("dsLegendalTela").Value, 1, 35))) & _
                  Format6(glbSnapShot("cdEvento").Value, "0000", 0, 0) & _
                  Format6(glbSnapShot("cdReferencia").Value, "0000", 0, 0) & _
                  Format6(glbSnapShot("cdLocalContabil").Value, "0000", 0, 0) & _
                  CStr(glbSnapShot("cdCategoriaEconomica").Value) Then
              varIntegrado = True
            End If
          Next
          If Not varIntegrado Then
            ' Preserve keeps the earlier findings while the new key goes into the new last slot.
            ReDim Preserve arrCategoriasEconomicas(0 To UBound6(arrCategoriasEconomicas, 1) + 1)
            arrCategoriasEconomicas(UBound6(arrCategoriasEconomicas, 1)) = _
                Format6(snpWork("cdTpRegistro").Value, "0000", 0, 0) & _
                Mid(snpWork("dsLegendalTela").Value, 1, 35) & Space(35 - Len6(Mid(snpWork("dsLegendalTela").Value, 1, 35))) & _
                Format6(glbSnapShot("cdEvento").Value, "0000", 0, 0) & _
                Format6(glbSnapShot("cdReferencia").Value, "0000", 0, 0) & _
                Format6(glbSnapShot("cdLocalContabil").Value, "0000", 0, 0) & _
                CStr(glbSnapShot("cdCategoriaEconomica").Value)
          End If
          glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
      End If
      ' The outer cursor moves only after the inner recordset for this level is closed.
      snpWork.MoveNext()
    Loop
    snpWork.Close()

    '
    ' Critica as diferenças de créditos e débitos do calculo do liquido
    ' por local, total movimento e valor do evento
    '
    glbSQL = FunBuscaSQLDiferencasLiquido(PTabelaWorkFicha, dadosSelecaoFuncionario, True)

    Try
      ' Any rows returned are contracts whose debit and credit totals do not match.
      If Not funConsultaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC, DaoTot) Then
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Function
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try


    ' varIntegrado is reused here to flag that difference rows exist.
    If Not DaoTot.EOF Then
      varIntegrado = True
    End If

    If UBound6(arrCategoriasEconomicas, 1) > 0 Or varIntegrado = True Then
      ' glbNumeroRelatorio is local and starts at 0, so the report is opened the first time a
      ' problem is found.
      If Not glbNumeroRelatorio Then
        If Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@>" & _
                                           "<@ Movimento: " & PDataDe & " - " & PDataAte & "@>" & _
                                           "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<1/6><SR>", Nothing) Then
          Exit Function
        End If
        ' Marks the report as open so it is closed and the prompt is shown at the end.
        glbNumeroRelatorio = True
      End If


      ' Chr 12 is the form-feed character, so the critique starts on a new page.
      seqLinha = Chr6(12S)
      supImprimeLinha(seqLinha, "")

      If UBound6(arrCategoriasEconomicas, 1) > 0 Then

        supMontaLinha(linhaImpressao, "Informação de Lançamento sem Código Contábil", 80, "D", 1)
        supImprimeLinha(linhaImpressao, "")

        seqLinha = "Causa Provável: Faltam informações de lançamento nas Despesas por Local Contábil"
        supImprimeLinha(seqLinha, "")

        supMontaLinha(linhaImpressao, "Tipo de Reg.", 12, "E", 1)
        supMontaLinha(linhaImpressao, "Inf. de Lançamento", 35, "E", 14)
        supMontaLinha(linhaImpressao, "Verba", 5, "E", 50)
        supMontaLinha(linhaImpressao, "Referência", 10, "E", 56)
        supMontaLinha(linhaImpressao, "Local Cont.", 11, "E", 67)
        supMontaLinha(linhaImpressao, "Categoria Econômica", 19, "E", 79)
        supImprimeLinha(linhaImpressao, "")

        ' Starts at 1 to skip the empty slot 0.
        For I = 1 To UBound6(arrCategoriasEconomicas, 1) Step 1

          linhaImpressao = Space(132)
          ' These slices read the key back at positions 1, 5, 40, 44, 48 and 52, in the same
          ' layout used when it was built.
          supMontaLinha(linhaImpressao, Mid(arrCategoriasEconomicas(I), 1, 4), 4, "D", 1)
          supMontaLinha(linhaImpressao, Mid(arrCategoriasEconomicas(I), 5, 35), 35, "E", 14)
          supMontaLinha(linhaImpressao, Mid(arrCategoriasEconomicas(I), 40, 4), 4, "D", 50)
          supMontaLinha(linhaImpressao, Mid(arrCategoriasEconomicas(I), 44, 4), 4, "D", 56)
          supMontaLinha(linhaImpressao, Mid(arrCategoriasEconomicas(I), 48, 4), 4, "D", 67)
          supMontaLinha(linhaImpressao, Mid(arrCategoriasEconomicas(I), 52, 50), 50, "E", 79)
          supImprimeLinha(linhaImpressao, "")

          ' When printing moved to a new page, the column headings are printed again.
          If glbSaltouPagina Then
            supMontaLinha(linhaImpressao, "Tipo de Reg.", 12, "E", 1)
            supMontaLinha(linhaImpressao, "Inf. de Lançamento", 35, "E", 14)
            supMontaLinha(linhaImpressao, "Verba", 5, "E", 50)
            supMontaLinha(linhaImpressao, "Referência", 10, "E", 56)
            supMontaLinha(linhaImpressao, "Local Cont.", 11, "E", 67)
            supMontaLinha(linhaImpressao, "Categoria Econômica", 19, "E", 79)
            supImprimeLinha(linhaImpressao, "")
          End If

        Next
      End If



      If Not DaoTot.EOF Then

        supImprimeLinha(linhaImpressao, "")

        ' This section shows contracts whose debits and credits differ.
        supMontaLinha(linhaImpressao, "Foram identificadas diferenças entre débito e crédito.", 80, "D", 1)
        supImprimeLinha(linhaImpressao, "")

        seqLinha = "Causa Provável 1: Verbas de Despesas e/ou Receitas não estão parametrizadas para a Integração Contábil (tipo de processo 5)."
        supImprimeLinha(seqLinha, "")
        seqLinha = "Causa Provável 2: Incidência de Cálculo de integração contábil não está parametrizada adequadamente com os opções de retificação."
        supImprimeLinha(seqLinha, "")

        supImprimeLinha(linhaImpressao, "")
        seqLinha = "ATENÇÃO: Esta informação será criticada ao importar o arquivo da integração contábil no sistema CP."
        supImprimeLinha(seqLinha, "")

        supImprimeLinha(linhaImpressao, "")
        seqLinha = Space(18) & "Matrícula/Seq.    Desp. Orçam.   Despesa Extra-Orçam.   Receitas Orç.   Líquido    Diferença "
        supImprimeLinha(seqLinha, "")
        supImprimeLinha(linhaImpressao, "")

        Do Until DaoTot.EOF

          linhaImpressao = Space(132)

          ' Matrícula and contract sequence are joined with a slash at columns 19 to 30.
          supMontaLinha(linhaImpressao, DaoTot("cdMatricula").Value, 9, "D", 19)
          supMontaLinha(linhaImpressao, "/", 1, "E", 28)
          supMontaLinha(linhaImpressao, DaoTot("Sqcontrato").Value, 2, "E", 29)

          ' The budget expense and budget revenue columns show total1 minus total1R and total4
          ' minus total4R; the other columns print the totals as returned.
          supMontaLinha(linhaImpressao, supConverteNumeroFormatoAmericano(DaoTot("total1").Value - DaoTot("total1R").Value), 11, "D", 37)
          supMontaLinha(linhaImpressao, supConverteNumeroFormatoAmericano(DaoTot("total3").Value), 19, "D", 52)
          supMontaLinha(linhaImpressao, supConverteNumeroFormatoAmericano(DaoTot("total4").Value - DaoTot("total4R").Value), 12, "D", 75)
          supMontaLinha(linhaImpressao, supConverteNumeroFormatoAmericano(DaoTot("total6").Value), 9, "D", 91)
          supMontaLinha(linhaImpressao, supConverteNumeroFormatoAmericano(DaoTot("diferenca").Value), 9, "D", 102)

          supImprimeLinha(linhaImpressao, "")

          ' The difference headings are reprinted on each new page.
          If glbSaltouPagina Then
            seqLinha = Space(18) & "Matrícula/Seq.    Desp. Orçam.   Despesa Extra-Orçam.   Receitas Orç.   Líquido    Diferença "
            supImprimeLinha(seqLinha, "")
            supImprimeLinha(linhaImpressao, "")
          End If

          DaoTot.MoveNext()

        Loop

      End If
    End If


    ' DaoTot is closed whether or not a report was printed.
    DaoTot.Close()


    If glbNumeroRelatorio Then
      ' 48 is the message-box exclamation style; the report is closed after the warning.
      supSMsgBox("Verifique Relatório de Críticas.", 48)
      supFinalizaRelatorio(Nothing)
    End If
    CriticasContasContabeis = True

    If glbNumeroRelatorio Then
      ' 36 combines the Yes/No buttons with the question icon; any answer other than Yes sets
      ' locInterrompe.
      If supFMsgBox("Continua o processo de Geração do Movimento Contábil?", 36, 0) <> vbYes Then
        CriticasContasContabeis = True
        locInterrompe = True
      End If
    End If
  End Function

End Class
