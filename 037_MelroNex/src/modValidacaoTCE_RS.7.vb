' Checks prior-year commitments (Empenho rows whose dtAnoEmissao is below glbExercicio) for
' classification and history problems, and writes one log line per problem through
' sugGravaLogStatusRel. ImprimeCriticaRestos runs a fixed sequence of read-only queries that reuse
' the shared recordset snpArquivo: each is opened, read to EOF and closed before the next starts.
' Before every detail line, subCabecalhoRestos blanks the shared buffer locLinha and prints the
' report header the first time it is called. If any query cannot be opened, the routine exits and
' the remaining checks do not run.
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP

Partial Module modValidacaoTCE_RS

    ''' <summary>
    ''' Runs the checks in order: zeroed codes, then organ, unit, function and funding source
    ''' missing from their tables, then commitments, movements and sub-commitments without items;
    ''' the header appears only if at least one check returns rows.
    ''' </summary>
    Private Sub ImprimeCriticaRestos()

        ' Arming this flag makes the first call to subCabecalhoRestos print the header, so a run
        ' that finds no problems writes nothing at all.
        locPrimeiraCritica = True
        ' Crítica para Restos a Pagar
        'Crítica para verificar se os Órgãos, Unidades e Funções são todos válidos

        glbSQL = "SELECT cdOrgaoRestos, cdUnidadeRestos, cdFuncaoRestos,"
        glbSQL += " idNaturezaDespesaRestos,"
        glbSQL += " cdFonteRecurso, dtAnoEmissao AS AnoEmissao, nrEmpenho,"
        glbSQL += " dtEmissaoEmpenho AS DataEmpenho, cdFornecedor AS Credor"
        glbSQL += " FROM Empenho"
        ' glbExercicio is concatenated as a bare number, so only commitments from earlier years
        ' are checked, e.g. with 2024 only 2023 and earlier rows are returned.
        glbSQL += " WHERE Empenho.dtAnoEmissao < " & glbExercicio
        ' Any single zero among the five codes selects the row; the loop below then reports each
        ' zero field separately.
        glbSQL += " AND (cdOrgaoRestos = 0"
        glbSQL += " OR cdUnidadeRestos = 0"
        glbSQL += " OR cdFuncaoRestos = 0"
        glbSQL += " OR idNaturezaDespesaRestos = 0"
        glbSQL += " OR cdFonteRecurso = 0)"
        glbSQL += " ORDER BY dtAnoEmissao, NrEmpenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            ' subCabecalhoRestos has already blanked the buffer; it is not blanked again between
            ' the If blocks below, so each block overwrites the same year, number and message
            ' positions before logging.
            locLinha = VB6Methods.String6(132, " ")
            ' One record can produce up to five log lines, one for each zero code, all with the
            ' same year and commitment number.
            If Val(snpArquivo("cdorgaorestos").Value) = 0 Then
                ' Year, commitment number and message go at positions 4, 10 and 20, the same
                ' layout used by most of the checks below.
                Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
                Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
                Call supMontaLinha(locLinha, "Código do Órgão Zerado", 50, "E", 20)
                Call sugGravaLogStatusRel(locLinha, False)
            End If
            If Val(snpArquivo("cdunidaderestos").Value) = 0 Then
                Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
                Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
                Call supMontaLinha(locLinha, "Código da Unidade Zerada", 50, "E", 20)
                Call sugGravaLogStatusRel(locLinha, False)
            End If
            If Val(snpArquivo("cdFuncaoRestos").Value) = 0 Then
                Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
                Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
                Call supMontaLinha(locLinha, "Código da Função Zerada", 50, "E", 20)
                Call sugGravaLogStatusRel(locLinha, False)
            End If
            If Val(snpArquivo("idNaturezaDespesaRestos").Value) = 0 Then
                Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
                Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
                Call supMontaLinha(locLinha, "Código da Categoria Zerada", 50, "E", 20)
                Call sugGravaLogStatusRel(locLinha, False)
            End If
            If Val(snpArquivo("cdFonteRecurso").Value) = 0 Then
                Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
                Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
                Call supMontaLinha(locLinha, "Código da Fonte de Recursos Zerado", 50, "E", 20)
                Call sugGravaLogStatusRel(locLinha, False)
            End If
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        '-- Verifica se Unidade Gestora Consta com OrgãoUnidade de Restos Cadastrada
        glbSQL = "SELECT cdOrgaoRestos, cdUnidadeRestos, cdFuncaoRestos,"
        glbSQL += " idNaturezaDespesaRestos,"
        glbSQL += " cdFonteRecurso, dtAnoEmissao, nrEmpenho,"
        glbSQL += " dtEmissaoEmpenho AS DataEmpenho, cdFornecedor AS Credor"
        glbSQL += " FROM Empenho"
        glbSQL += " WHERE Empenho.dtAnoEmissao < " & glbExercicio
        ' Zero organs are skipped here because the first query already reported them.
        glbSQL += " AND cdOrgaoRestos > 0"
        glbSQL += " AND NOT EXISTS (SELECT dtExercicio FROM OrgaoUnidadeRestos"
        glbSQL += " WHERE dtAnoEmissao = OrgaoUnidadeRestos.dtExercicio"
        glbSQL += " AND cdOrgaoRestos = OrgaoUnidadeRestos.cdOrgao"
        ' The organ is valid only if the table has a row for the commitment's own year with this
        ' organ and unit 0; a row for the same organ in another year does not count.
        glbSQL += " AND OrgaoUnidadeRestos.cdUnidade = 0)"
        glbSQL += " ORDER BY dtAnoEmissao, NrEmpenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            ' This query selects dtAnoEmissao without the AnoEmissao alias, so the field is read
            ' by its column name here.
            Call supMontaLinha(locLinha, snpArquivo("dtAnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
            ' Format6 with "00" pads the organ to two digits, e.g. organ 3 is shown as "03".
            Call supMontaLinha(locLinha, "Órgão não Cadastrado: " & VB6Methods.Format6(snpArquivo("cdorgaorestos").Value, "00", 0, 0), 50, "E", 20)
            Call sugGravaLogStatusRel(locLinha, False)
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        '-- Verifica se Unidade Gestora Consta com OrgãoUnidade de Restos Cadastrada
        glbSQL = "SELECT dtAnoEmissao, cdOrgaoRestos, cdUnidadeRestos, cdFuncaoRestos,"
        glbSQL += " idNaturezaDespesaRestos,"
        glbSQL += " cdFonteRecurso, dtAnoEmissao AS AnoEmissao, nrEmpenho,"
        glbSQL += " dtEmissaoEmpenho AS DataEmpenho, cdFornecedor AS Credor"
        glbSQL += " FROM Empenho"
        glbSQL += " WHERE Empenho.dtAnoEmissao < " & glbExercicio
        ' Only positive units are checked here, since zero units were already reported by the
        ' first query.
        glbSQL += " AND cdUnidadeRestos > 0"
        glbSQL += " AND NOT EXISTS (SELECT dtExercicio FROM OrgaoUnidadeRestos"
        glbSQL += " WHERE dtAnoEmissao = OrgaoUnidadeRestos.dtExercicio"
        glbSQL += " AND cdOrgaoRestos = OrgaoUnidadeRestos.cdOrgao"
        ' The unit must exist under the same organ in the commitment's year; the same unit under
        ' another organ does not satisfy the test.
        glbSQL += " AND cdUnidadeRestos = OrgaoUnidadeRestos.cdUnidade)"
        glbSQL += " ORDER BY dtAnoEmissao, NrEmpenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
            ' Shows organ and unit as two two-digit parts joined by a dot, e.g. organ 3 and unit
            ' 12 give "03.12".
            Call supMontaLinha(locLinha, "Unidade não Cadastrada: " & VB6Methods.Format6(snpArquivo("cdorgaorestos").Value, "00", 0, 0) & "." & VB6Methods.Format6(snpArquivo("cdunidaderestos").Value, "00", 0, 0), 50, "E", 20)
            Call sugGravaLogStatusRel(locLinha, False)
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        '-- Verifica se a Funcao Consta com OrgãoUnidade de Restos Cadastrada
        glbSQL = "SELECT dtAnoEmissao, cdOrgaoRestos, cdUnidadeRestos, cdFuncaoRestos,"
        glbSQL += " idNaturezaDespesaRestos,"
        glbSQL += " cdFonteRecurso, dtAnoEmissao AS AnoEmissao, nrEmpenho,"
        glbSQL += " dtEmissaoEmpenho AS DataEmpenho, cdFornecedor AS Credor"
        glbSQL += " FROM Empenho"
        glbSQL += " WHERE Empenho.dtAnoEmissao < " & glbExercicio
        glbSQL += " AND cdFuncaoRestos > 0"
        glbSQL += " AND NOT EXISTS (SELECT cdFuncao FROM QueryFuncao"
        ' Unlike the organ and unit checks, the function is matched on its code alone, without the
        ' emission year.
        glbSQL += " WHERE Empenho.cdFuncaoRestos = QueryFuncao.cdFuncao)"
        glbSQL += " ORDER BY dtAnoEmissao, NrEmpenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
            Call supMontaLinha(locLinha, "Função Não Cadastrada: " & VB6Methods.Format6(snpArquivo("cdFuncaoRestos").Value, "00", 0, 0), 50, "E", 20)
            Call sugGravaLogStatusRel(locLinha, False)
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        '-- Verifica se a Fonte de Recursos esta cadastrada
        glbSQL = "SELECT dtAnoEmissao, cdOrgaoRestos, cdUnidadeRestos, cdFuncaoRestos,"
        glbSQL += " idNaturezaDespesaRestos,"
        glbSQL += " cdFonteRecurso, dtAnoEmissao AS AnoEmissao, nrEmpenho,"
        glbSQL += " dtEmissaoEmpenho AS DataEmpenho, cdFornecedor AS Credor"
        glbSQL += " FROM Empenho"
        glbSQL += " WHERE Empenho.dtAnoEmissao < " & glbExercicio
        glbSQL += " AND cdFonteRecurso > 0"
        glbSQL += " AND NOT EXISTS (SELECT cdFonteRecurso FROM QueryFonteRecurso"
        ' The funding source is matched on its code alone, also without the year.
        glbSQL += " WHERE Empenho.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso)"
        glbSQL += " ORDER BY dtAnoEmissao, NrEmpenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 10)
            ' The source code is padded to four digits, e.g. 45 becomes "0045", and the message
            ' width is 70 because this text is longer than the others.
            Call supMontaLinha(locLinha, "Fonte de Recursos não Cadastrada: " & VB6Methods.Format6(snpArquivo("cdFonteRecurso").Value, "0000", 0, 0), 70, "E", 20)
            Call sugGravaLogStatusRel(locLinha, False)
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        ' Verificação de existência de itens para empenhos LIS e movimentações LIS e suas anulações
        ' Passa se ao menos um item existir para aquela moviemntação
        glbSQL = "SELECT DISTINCT cdUnidadeGestora, dtAnoEmissao AS AnoEmissao, nrEmpenho AS Empenho"
        glbSQL += " FROM Empenho "
        glbSQL += " WHERE dtAnoEmissao < " & glbExercicio
        glbSQL += " AND Not Exists (SELECT nrEmpenho FROM QueryItensEmpenho"
        glbSQL += " WHERE Empenho.cdUnidadeGestora = QueryItensEmpenho.cdUnidadeGestora"
        glbSQL += " AND EMPENHO.dtAnoEmissao = QueryItensEmpenho.dtAnoEmissao"
        glbSQL += " AND EMPENHO.nrEmpenho = QueryItensEmpenho.nrEmpenho"
        ' Only items with sub-commitment sequence 0 count, so items that belong only to
        ' sub-commitments do not satisfy this check.
        glbSQL += " AND QueryItensEmpenho.nrSequenciaSubempenho = 0)"
        glbSQL += " ORDER BY AnoEmissao, Empenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            ' This check uses a different layout from the header: the four-digit management unit
            ' at position 1, then year at 7, number at 13 and message at 22.
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 7)
            Call supMontaLinha(locLinha, snpArquivo("Empenho").Value, 6, "D", 13)
            Call supMontaLinha(locLinha, "Empenho de restos sem Itens", 50, "E", 22)
            Call sugGravaLogStatusRel(locLinha, False)
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        ' The constants 430, 433 and 434 tag which branch of the UNION produced each row, and the
        ' loop uses them to choose the message.
        glbSQL = "SELECT DISTINCT 430 AS TipoMovimento, Empenho.dtAnoEmissao AS AnoEmissao, Empenho.nrEmpenho as Empenho"
        ' The LEFT JOIN with nrSequenciaItens IS Null keeps only rows that have no matching item;
        ' this join matches on year and number only, not on management unit.
        glbSQL += " FROM Empenho LEFT JOIN QueryItensEmpenho"
        glbSQL += " ON Empenho.dtAnoEmissao = QueryItensEmpenho.dtAnoEmissao"
        glbSQL += " AND Empenho.nrEmpenho = QueryItensEmpenho.nrEmpenho"
        glbSQL += " WHERE Empenho.dtAnoEmissao < " & glbExercicio
        glbSQL += " AND nrSequenciaItens IS Null"
        glbSQL += " UNION"
        ' Only movements of type 433 are checked against the annulment items query.
        glbSQL += " SELECT DISTINCT 433 AS TipoMovimento, Movimento.dtAnoEmissao AS AnoEmissao, Movimento.nrEmpenho as Empenho"
        glbSQL += " FROM Movimento LEFT JOIN QueryItensAnulacao"
        glbSQL += " ON Movimento.dtAnoEmissao = QueryItensAnulacao.dtAnoEmissao"
        glbSQL += " AND Movimento.nrEmpenho = QueryItensAnulacao.nrEmpenho"
        glbSQL += " WHERE Movimento.dtAnoEmissao < " & glbExercicio
        glbSQL += " AND nrSequenciaItens IS Null"
        glbSQL += " AND cdTipoMovimento = 433"
        glbSQL += " UNION"
        ' Movements of type 434 are checked against the separate item query for annulment
        ' reversals.
        glbSQL += " SELECT DISTINCT 434 AS TipoMovimento, Movimento.dtAnoEmissao AS AnoEmissao, Movimento.nrEmpenho as Empenho"
        glbSQL += " FROM Movimento LEFT JOIN QueryItensEstAnul"
        glbSQL += " ON Movimento.dtAnoEmissao = QueryItensEstAnul.dtAnoEmissao"
        glbSQL += " AND Movimento.nrEmpenho = QueryItensEstAnul.nrEmpenho"
        glbSQL += " WHERE Movimento.dtAnoEmissao < " & glbExercicio
        glbSQL += " AND nrSequenciaItens IS Null"
        glbSQL += " AND cdTipoMovimento = 434"
        ' ORDER BY applies to the combined UNION result, so the three kinds of finding are
        ' interleaved by year and commitment number.
        glbSQL += " ORDER BY AnoEmissao, Empenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("Empenho").Value, 6, "D", 10)
            ' Any value other than 430 or 433 falls through to the reversal message; only these
            ' three tags are produced by the query.
            If snpArquivo("TipoMovimento").Value = 430 Then
                Call supMontaLinha(locLinha, "Histórico do Empenho de Restos Inválido", 50, "E", 20)
            ElseIf snpArquivo("TipoMovimento").Value = 433 Then
                Call supMontaLinha(locLinha, "Histórico da Anulação de Restos Inválido", 50, "E", 20)
            Else
                Call supMontaLinha(locLinha, "Histórico do Estorno Anulação de Restos Inválido", 50, "E", 20)
            End If
            Call sugGravaLogStatusRel(locLinha, False)
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        ' Each sub-commitment row with no item matching its year, commitment number and
        ' sub-commitment sequence is returned; there is no DISTINCT here.
        glbSQL = "SELECT Subempenho.dtAnoEmissao AS AnoEmissao, Subempenho.nrEmpenho as Empenho,"
        glbSQL += " Subempenho.nrSequenciaSubempenho as nrSubempenho, nrSequenciaItens"
        glbSQL += " FROM Subempenho LEFT JOIN QueryItensEmpenho"
        glbSQL += " ON Subempenho.dtAnoEmissao = QueryItensEmpenho.dtAnoEmissao"
        glbSQL += " AND Subempenho.nrEmpenho = QueryItensEmpenho.nrEmpenho"
        ' Matching on the sub-commitment sequence means items recorded under sequence 0 for the
        ' parent commitment do not cover its sub-commitments.
        glbSQL += " AND Subempenho.nrSequenciaSubempenho = QueryItensEmpenho.nrSequenciaSubempenho"
        glbSQL += " WHERE Subempenho.dtAnoEmissao < " & glbExercicio
        glbSQL += " AND nrSequenciaItens IS Null"
        glbSQL += " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpArquivo) Then Exit Sub
        Do Until snpArquivo.EOF
            Call subCabecalhoRestos()
            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("Empenho").Value, 6, "D", 10)
            ' The four-digit sub-commitment number is placed before the message at position 18,
            ' e.g. sequence 2 gives "0002  Histórico do Subempenho de Restos Inválido".
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("nrSubempenho").Value, "0000", 0, 0) & "  Histórico do Subempenho de Restos Inválido", 50, "E", 18)
            Call sugGravaLogStatusRel(locLinha, False)
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()
    End Sub

    ''' <summary>
    ''' Called before every detail line: it resets locLinha to 132 blanks so earlier fields do not
    ''' carry over, and prints the header block once per run while locPrimeiraCritica is set.
    ''' </summary>
    Private Sub subCabecalhoRestos()

            locLinha = VB6Methods.String6(132, " ")

            If locPrimeiraCritica = True Then
                ' locImprimiuCabecalho is set whenever this header is printed and is not cleared
                ' in this routine.
                locImprimiuCabecalho = True
                Call sugGravaLogStatusRel("====================================================================================================================================", False)
                Call sugGravaLogStatusRel("                               Crítica dos Empenhos de Restos: ", False)
                Call sugGravaLogStatusRel("", False)
                ' The column captions line up roughly with the year and number positions 4 and 10
                ' used by most detail lines.
                Call sugGravaLogStatusRel("   Ano  Empenho    Descrição      ", False)
                ' Clearing the flag keeps later calls from printing the header again until
                ' ImprimeCriticaRestos sets it once more.
                locPrimeiraCritica = False
            End If

        End Sub

    End Module
