' Checks the commitments issued in the selected months of the current exercise and reports each
' problem through ImprimeCriticaEmpenhosEmitidos. It first reads a movement parameter that decides
' which table supplies the funding-source code. It then builds one query that joins commitments to
' expense, supplier and management-unit data, and walks the rows in order. For each row it runs
' document, procurement, funding-source, agreement, element and history checks, some of which run
' extra lookups in other databases. The SQL text, the shared snapshot recordset and the header
' flag are module-level state, reset here and read after the loop to decide whether closing log
' lines are written.
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Module modValidacaoFENRETEC

    ''' <summary>
    ''' The critiques go to the report one by one, and the method returns nothing.
    ''' </summary>
    Private Sub ValidaEmpenhosEmitidos()

        ' Any runtime error jumps to I_Erro, which logs it and then resumes at the statement that
        ' failed.
        On Error GoTo I_Erro
        ' Holds the FonteRecurso lookup for the current row, and is reused by the SC_FonteRecurso
        ' check that follows it.
        Dim snpCPFCGC As DAORecordset
        ' Stays 0 when ParametrosMovimento has no row, so the funding source then comes from
        ' QueryDespesaDespesaSecundaria.
        Dim locIdFonteRecurso As Short

        glbSQL = "Select idUtilizaFonteRecurso from ParametrosMovimento"
        ' With no target recordset argument, the result is read from glbSnapShot. A failed query
        ' leaves the method through F_Erro without logging.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Forward_Only_Recordset, glbPlataforma) Then
            GoTo F_Erro
        End If

        If Not glbSnapShot.EOF Then
            locIdFonteRecurso = glbSnapShot("idUtilizaFonteRecurso").Value
        End If
        glbSnapShot.Close()


        ' The IIF prefers the secondary expense code when it is nonzero. For example, cdDespesa 35
        ' with cdDespesaSecundaria 0 gives 35, and cdDespesaSecundaria 12 gives 12.
        glbSQL = "SELECT DISTINCT Empenho.dtAnoEmissao, Empenho.nrEmpenho, dtEmissaoEmpenho, "
        glbSQL = glbSQL & "IIF(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria) as cdDespesa, "
        glbSQL = glbSQL & " cdOrgao, cdUnidade, cdConvenio, nrMeta, nrContrato, cdTipoLicitacao, "
        glbSQL = glbSQL & " dtConvenio, Empenho.cdFornecedor, cdCatEmpenho, cdTipoEmpenho, cdTipoMeta, dtAnoContrato,"
        ' A parameter value of 2 takes the source stored on the commitment itself. Any other value
        ' takes it from the expense query.
        If locIdFonteRecurso = 2 Then
            glbSQL = glbSQL & "Empenho.cdFonteRecurso, "
        Else
            glbSQL = glbSQL & "QueryDespesaDespesaSecundaria.cdFonteRecurso, "
        End If
        glbSQL = glbSQL & " nrLicitacao,  nrProcessoCompra AS nrLicitacaoProcessoCompra, "
        glbSQL = glbSQL & " cdDestino, cdProjetoAtividade, nrContratoSuperior, "
        glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, "
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, Empenho.cdUnidadeGestora, "
        ' The constant 0 makes every critique from this method report subcommitment 0.
        glbSQL = glbSQL & " idTipoFornecedor, nmFornecedor, nrCGCCPF, nrInscricaoEstadual, 0 AS nrSubempenho  "
        glbSQL = glbSQL & ", nrConvenioSuperior"
        ' These responsible-party columns are selected only from 2018, the same condition that
        ' guards their use in the loop.
        If glbExercicio >= 2018 Then
            glbSQL = glbSQL & ", CD_ORGAO_RESPONSAVEL, CD_UNIDADE_RESPONSAVEL, NR_CNPJ_RESPONSAVEL "
        End If
        glbSQL = glbSQL & " FROM Empenho, QueryDespesaDespesaSecundaria, QueryFornecedor, UnidadeGestora  "
        ' Both month bounds are inclusive. With glbMesInicial 1 and glbMesFinal 3, only January
        ' through March are included.
        glbSQL = glbSQL & " WHERE Month(dtEmissaoEmpenho) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        ' FILTRAR SOMENTO PELO EXERCICIO DO EMPENHO
        glbSQL = glbSQL & " AND dtAnoEmissao = " & glbExercicio

        ' The four tables are joined through these WHERE conditions, not through JOIN clauses.
        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = QueryDespesaDespesaSecundaria.cdUnidadeGestora "
        glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDespesa = "
        glbSQL = glbSQL & " iif(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria) "
        ' Supplier data is always taken from the creating management unit, whatever unit issued
        ' the commitment.
        glbSQL = glbSQL & " AND queryfornecedor.cdunidadegestora = " & glbCdUgCriacao
        glbSQL = glbSQL & " AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor "
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        ' AS UNIDADES GESTORAS DO ORÇAMENTO PODERAO GERAR ARQUIVO COM OU SEM CONTABILIDADE
        If funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) = 1 Then
            glbSQL = glbSQL & " AND UnidadeGestora.idFormaContabilizacao = 1"
            ' QUANDO FOR UNIDADE GESTORA ORÇAMENTO NAO UTILIZAR A CONTABILIDADE
            glbSQL = glbSQL & " AND UnidadeGestora.cdunidadegestora < 8000"
        End If
        ' Sorting by supplier keeps the critiques for one supplier together in the report.
        glbSQL = glbSQL & " ORDER BY Empenho.cdFornecedor, dtAnoEmissao, nrEmpenho"
        ' The main result goes into snpTabela, so glbSnapShot stays free for the lookups inside
        ' the loop.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Forward_Only_Recordset, glbPlataforma, snpTabela) Then
            GoTo F_Erro
        End If
        ' Resets the report state before the first row, so a header is printed only if some
        ' critique occurs.
        locPrimeiraCritica = -1
        locImprimiuCabecalho = False

        While snpTabela.EOF = False

            ' Type 1 suppliers get a CPF check, but the value 99999999999 is exempt from it. Str6
            ' turns the stored number into text for the validator.
            If snpTabela("idTipoFornecedor").Value = 1 And snpTabela("nrCGCCPF").Value <> 99999999999.0 Then
                If Not fugValidaCpf(Str6(snpTabela("nrCGCCPF").Value)) Then
                    ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "CPF Inválido", " ", " ", False)
                End If
            ElseIf snpTabela("idTipoFornecedor").Value = 2 Then
                ' Type 2 suppliers get a CGC check on the same nrCGCCPF field.
                If Not fugValidaCgc(Str6(snpTabela("nrCGCCPF").Value)) Then
                    ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "CGC Inválido", " ", " ", False)
                End If
            ElseIf snpTabela("idTipoFornecedor").Value = 6 Or snpTabela("idTipoFornecedor").Value = 7 Then
                ' VALIDA máscara
                If Trim(snpTabela("nrInscricaoEstadual").Value) = "" Or Not IsNumeric6(snpTabela("nrInscricaoEstadual").Value) Then
                    ' Types 6 and 7 need a nonblank numeric nrInscricaoEstadual. Types 3 to 5 are
                    ' rejected outright, and any other type gets no document check.
                    ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "Número documento de estrangeiro Inválido", " ", " ", False)
                End If
            ElseIf snpTabela("idTipoFornecedor").Value = 3 Or snpTabela("idTipoFornecedor").Value = 4 Or snpTabela("idTipoFornecedor").Value = 5 Then
                ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "Tipo de Pessoa " & snpTabela("idTipoFornecedor").Value & " Inválido", " ", " ", False)
            End If

            ' Procurement types above 4 that have a process number get a reminder critique. The
            ' critique shows the number plus "/" and the exercise, cut to 16 characters. For
            ' example, "123456789012/2020" has 17 characters and becomes "123456789012/202".
            If Trim(snpTabela("nrLicitacaoProcessoCompra").Value) <> "" And snpTabela("cdTipoLicitacao").Value > 4 Then
                locnrLicitacaoProcesso = Trim(snpTabela("nrLicitacaoProcessoCompra").Value) & "/" & glbExercicio
                If Len6(locnrLicitacaoProcesso) > 16 Then
                    locnrLicitacaoProcesso = Mid(locnrLicitacaoProcesso, 1, 16)
                End If
                ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "VERIFIQUE SE O EDITAL ESTÁ CADASTRADO NO E-SFINGE", locnrLicitacaoProcesso, " ", True)
            End If

            ' Any nonblank contract number produces a reminder critique with that number. Like the
            ' one above, it passes True as the last argument.
            If Trim(snpTabela("nrContrato").Value) <> "" Then
                ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "VERIFIQUE SE O CONTRATO ESTÁ CADASTRADO NO E-SFINGE", snpTabela("nrContrato").Value, " ", True)
            End If

            ' VALIDAÇÃO DA FONTE DE RECURSO
            glbSQL = "SELECT cdFonteRecurso, cdFonteRecursoTC FROM FonteRecurso"
            ' The row's funding source must exist in FonteRecurso in the CP database. If it does,
            ' its mapped TC code must be at least 100: 99 is flagged, 100 passes.
            glbSQL = glbSQL & " WHERE cdFonteRecurso = " & snpTabela("cdFonteRecurso").Value
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseCPODBC, TipoRecordset.Forward_Only_Recordset, glbPlataforma, snpCPFCGC) Then GoTo F_Erro
            If snpCPFCGC.EOF Then
                ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "Fonte de Recurso " & snpTabela("cdFonteRecurso").Value & " Inválida", " ", " ", False)
            Else
                ' VALIDA GRUPO DA FONTE DE RECURSO
                If snpCPFCGC("cdFonteRecursoTC").Value < 100 Then
                    ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "Grupo de Fonte de Recurso Inválido", " ", " ", False)
                End If

            End If
            ' VALIDA FONTE DE RECURSO - SC_FONTERECURSO
            If glbExercicio >= 2006 And snpCPFCGC.EOF = False Then
                ' From 2006, and only when the CP lookup found a row, the mapped TC code must also
                ' exist in SC_FonteRecurso in the TC database.
                glbSQL = "SELECT cdFonteRecurso FROM SC_FonteRecurso"
                glbSQL = glbSQL & " WHERE cdFonteRecurso = " & snpCPFCGC("cdFonteRecursoTC").Value
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseTCODBC, TipoRecordset.Forward_Only_Recordset, glbPlataforma) Then GoTo F_Erro
                If glbSnapShot.EOF Then
                    ' The message shows the local funding-source code, not the TC code that failed
                    ' the lookup.
                    ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "Fonte de Recurso " & snpTabela("cdFonteRecurso").Value & " Inválida", " ", " ", False)
                Else
                    glbSnapShot.Close()
                End If
            End If

            ' A convenio date with a blank convenio number is flagged so the user can check
            ' whether the number is needed.
            If IsNull(snpTabela("dtConvenio").Value) = False And Trim(snpTabela("cdConvenio").Value) = "" Then
                ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "VERIFIQUE SE PRECISA INFORMAR O Nº DO CONVÊNIO", " ", " ", False)
            End If


            ' 2014: REAJUSTE NÃO PODE SER COMUM PARA OS ELEMENTOS 41 /42/ 43/ 48
            ' (ORIENTAÇÃO DO TCE)
            If glbExercicio >= 2014 And
                snpTabela("cdCatEmpenho").Value = 1 And
               (snpTabela("cdCategoriaNivel4").Value = 41 Or snpTabela("cdCategoriaNivel4").Value = 42 Or
            snpTabela("cdCategoriaNivel4").Value = 48 Or
            snpTabela("cdCategoriaNivel4").Value = 43) Then
                ' From 2014, a commitment in category 1 is flagged when its fourth-level category
                ' is 41, 42, 43 or 48.
                ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "EMPENHO COMUM PARA ELEMENTOS DA DESPESA 41,42,43 e 48", " ", " ", False)
            End If


            ' The history counts as present only when item 1 of the commitment itself exists, with
            ' subcommitment sequence 0, idEmpenho 1 and an nrItem other than 100000.
            glbSQL = "Select * From ItensEmpenho Where dtAnoEmissao = " & snpTabela("dtAnoEmissao").Value
            ' Apostrophes in the commitment number are doubled, so a number containing a quote
            ' still forms a valid string literal.
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(snpTabela("nrEmpenho").Value & "", "'", "''") & "'" & " "
            glbSQL = glbSQL & " And nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " And idEmpenho = 1 "
            glbSQL = glbSQL & " And idItem = 1 "
            glbSQL = glbSQL & " And nrItem <>  " & 100000
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpTabela("cdUnidadeGestora").Value
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Forward_Only_Recordset, glbPlataforma, snpItemEmpenho) Then GoTo F_Erro
            If snpItemEmpenho.EOF Then
                ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "HISTÓRICO DO EMPENHO É OBRIGATÓRIO", " ", " ", False)
            End If
            ' Closed on every row before the next ItensEmpenho query reuses the same variable.
            snpItemEmpenho.Close()

            ' 2018
            If glbExercicio >= 2018 And snpTabela("cdTipoLicitacao").Value > enuTipoLicitacao.enuPrecoLance And Trim(snpTabela("nrLicitacaoProcessoCompra").Value) <> "" Then
                ' From 2018, for procurement beyond enuPrecoLance that has a process number, the
                ' in-person national pregão needs the CNPJ of the responsible party. Every other
                ' type needs the responsible body. A value of 0 counts as missing.
                If snpTabela("cdTipoLicitacao").Value = enuTipoLicitacao.enuPregaoPresencialNacional Then
                    If snpTabela("NR_CNPJ_RESPONSAVEL").Value = 0 Then
                        ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "CNPJ RESPONSÁVEL PELO EDITAL É OBRIGATÓRIO.", " ", " ", False)
                    End If
                Else
                    If snpTabela("CD_ORGAO_RESPONSAVEL").Value = 0 Then
                        ImprimeCriticaEmpenhosEmitidos(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, snpTabela("nrSubempenho").Value, snpTabela("cdFornecedor").Value, snpTabela("nmFornecedor").Value, "ÓRGÃO/UNIDADE RESPONSÁVEL PELO EDITAL É OBRIGATÓRIO.", " ", " ", False)
                    End If
                End If
            End If

            ' The loop ends only when the forward-only recordset reaches EOF, and no row is
            ' skipped.
            snpTabela.MoveNext()
        End While

        ' The closing lines are written only when locImprimiuCabecalho was set during the loop,
        ' which keeps them paired with a header.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", True)
            sugGravaLogStatusRel("Fim: Criticando Empenhos Emitidos ...", True)
            sugGravaLogStatusRel("====================================================================================================================================", True)
        End If

        Exit Sub
I_Erro:
        If Err.Number <> 0 Then
            ' The error is logged with this routine's name. The log object reference and the error
            ' are then cleared before the failing statement is retried.
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaEmpenhosEmitidos")
            glbObjLogErros = Nothing
            Err.Clear()
        End If
        Resume
' A query failure jumps here and ends the method without the closing log lines.
F_Erro:
    End Sub

End Module
