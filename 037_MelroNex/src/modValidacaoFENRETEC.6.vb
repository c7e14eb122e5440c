' Runs a series of independent checks on accounting data for the selected year and month range,
' and writes every offending row to the status report through sugGravaLogStatusRel. Each check
' builds an SQL string in glbSQL and opens it into the recordset snpTabela with
' supCreateRecordset. It then walks the recordset to EOF, printing a banner and column header
' before the first hit and a closing banner only when something was printed. The flags
' locPrimeiraCritica and locImprimiuCabecalho, the column buffer locCampo and the line locLinha
' are not local to the procedure; most checks reset the flags first, but the last two checks share
' one header and footer. A query that cannot be opened ends the whole procedure early, and a
' runtime error jumps to a handler that logs it through glbObjLogErros.
Imports SULibrary
Imports Torravo.CP
Imports VBLibrary.VB6Methods

Partial Module modValidacaoFENRETEC
    ''' <summary>
    ''' Takes no arguments and returns nothing; its inputs are the globals glbExercicio,
    ''' glbMesInicial, glbMesFinal, glbNmMesInicial, glbNmMesFinal and glbPrefixoSql plus the ODBC
    ''' connections, and its only output is report lines.
    ''' </summary>
    Private Sub ValidaLancamentoContabil()
        'Descrição: Verifica os Lançamentos Contábeis 
        On Error GoTo tratar_erro
        ' Holds the account description cut to 60 characters; it is reused by every check that
        ' prints a description.
        Dim locNomeItem As String = ""
        ' -1 is VB True. While locPrimeiraCritica is nonzero, the next reported row first prints
        ' the section header, and each printed row sets it back to 0. locImprimiuCabecalho becomes
        ' -1 with the header, so the closing banner appears only when at least one row was
        ' reported; an empty result writes nothing at all.
        locPrimeiraCritica = -1
        locImprimiuCabecalho = 0

        'Lançamentos com Níves do TCE inválido
        glbSQL = "SELECT cdUnidadeGestora," &
                 " CAST(replicate(0,1 - len(cdCategoriaNivel1)) + CONVERT(VARCHAR,cdCategoriaNivel1) +" &
                 " replicate(0,1 - len(cdCategoriaNivel2)) + CONVERT(VARCHAR,cdCategoriaNivel2) +" &
                 " replicate(0,1 - len(cdCategoriaNivel3)) + CONVERT(VARCHAR,cdCategoriaNivel3) +" &
                 " replicate(0,1 - len(cdCategoriaNivel4)) + CONVERT(VARCHAR,cdCategoriaNivel4) +" &
                 " replicate(0,2 - len(cdCategoriaNivel5)) + CONVERT(VARCHAR,cdCategoriaNivel5) +" &
                 " replicate(0,2 - len(cdCategoriaNivel6)) + CONVERT(VARCHAR,cdCategoriaNivel6) +" &
                 " replicate(0,2 - len(cdCategoriaNivel7)) + CONVERT(VARCHAR,cdCategoriaNivel7) +" &
                 " replicate(0,2 - len(cdCategoriaNivel8)) + CONVERT(VARCHAR,cdCategoriaNivel8) AS NVARCHAR(14)) As ItemOrcamentario,"
        ' ItemOrcamentario joins the eight category levels, each left-padded with zeros to a fixed
        ' width (1,1,1,1,2,2,2,2 here). For example, categories 3,1,9,0,1,0,0,5 give
        ' "3"+"1"+"9"+"0"+"01"+"00"+"00"+"05" = "319001000005", 12 characters, which matches the
        ' 12 characters of cdNivelContabil taken after its first digit.
        glbSQL = glbSQL & " SUBSTRING(CONVERT(VARCHAR, cdNivelContabil),2,12) As NivelContabil, cdContaContabil, dsContaContabil"
        glbSQL = glbSQL & " FROM ContaContabil"
        glbSQL = glbSQL & " WHERE"
        ' Only accounts whose level digits differ from the padded categories are returned. With
        ' the categories above, cdNivelContabil 4319001000005 yields "319001000005", compares
        ' equal and is not reported; 4319001000006 would be reported.
        glbSQL = glbSQL & " SUBSTRING(CONVERT(VARCHAR, cdNivelContabil),2,12) <> (replicate(0,1 - len(cdCategoriaNivel1)) + CONVERT(VARCHAR,cdCategoriaNivel1) +" &
                          " replicate(0,1 - len(cdCategoriaNivel2)) + CONVERT(VARCHAR,cdCategoriaNivel2) +" &
                          " replicate(0,1 - len(cdCategoriaNivel3)) + CONVERT(VARCHAR,cdCategoriaNivel3) +" &
                          " replicate(0,1 - len(cdCategoriaNivel4)) + CONVERT(VARCHAR,cdCategoriaNivel4) +" &
                          " replicate(0,2 - len(cdCategoriaNivel5)) + CONVERT(VARCHAR,cdCategoriaNivel5) +" &
                          " replicate(0,2 - len(cdCategoriaNivel6)) + CONVERT(VARCHAR,cdCategoriaNivel6) +" &
                          " replicate(0,2 - len(cdCategoriaNivel7)) + CONVERT(VARCHAR,cdCategoriaNivel7) +" &
                          " replicate(0,2 - len(cdCategoriaNivel8)) + CONVERT(VARCHAR,cdCategoriaNivel8))"
        ' An account whose first category is 0 has no TCE level assigned, so it is left out
        ' instead of being reported as a mismatch.
        glbSQL = glbSQL & " AND cdcategorianivel1 <> 0"
        ' Accounts whose level starts with 4 or 9 use the 12-digit layout; those starting with 3
        ' use the 14-digit layout in the second half of the union.
        glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR, cdNivelContabil),1,1) IN (4,9)"
        ' UNION ALL keeps both halves without removing duplicates; an account can fall into only
        ' one half because the first digit differs between them.
        glbSQL = glbSQL & " UNION ALL "
        glbSQL = glbSQL & " SELECT cdUnidadeGestora," &
                     " CAST(replicate(0,1 - len(cdCategoriaNivel1)) + CONVERT(VARCHAR,cdCategoriaNivel1) +" &
                     " replicate(0,1 - len(cdCategoriaNivel2)) + CONVERT(VARCHAR,cdCategoriaNivel2) +" &
                     " replicate(0,2 - len(cdCategoriaNivel3)) + CONVERT(VARCHAR,cdCategoriaNivel3) +" &
                     " replicate(0,2 - len(cdCategoriaNivel4)) + CONVERT(VARCHAR,cdCategoriaNivel4) +" &
                     " replicate(0,2 - len(cdCategoriaNivel5)) + CONVERT(VARCHAR,cdCategoriaNivel5) +" &
                     " replicate(0,2 - len(cdCategoriaNivel6)) + CONVERT(VARCHAR,cdCategoriaNivel6) +" &
                     " replicate(0,2 - len(cdCategoriaNivel7)) + CONVERT(VARCHAR,cdCategoriaNivel7) +" &
                     " replicate(0,2 - len(cdCategoriaNivel8)) + CONVERT(VARCHAR,cdCategoriaNivel8) AS NVARCHAR (14)) As ItemOrcamentario,"
        ' In this half, levels 3 and 4 take two digits each, giving widths 1,1,2,2,2,2,2,2 = 14
        ' characters, so 14 characters after the first digit are compared.
        glbSQL = glbSQL & " SUBSTRING(CONVERT(VARCHAR, cdNivelContabil),2,14) As NivelContabil, cdContaContabil, dsContaContabil"
        glbSQL = glbSQL & " FROM ContaContabil"
        glbSQL = glbSQL & " WHERE"
        glbSQL = glbSQL & " SUBSTRING(CONVERT(VARCHAR, cdNivelContabil),2,14) <> (replicate(0,1 - len(cdCategoriaNivel1)) + CONVERT(VARCHAR,cdCategoriaNivel1) +" &
                          " replicate(0,1 - len(cdCategoriaNivel2)) + CONVERT(VARCHAR,cdCategoriaNivel2) +" &
                          " replicate(0,2 - len(cdCategoriaNivel3)) + CONVERT(VARCHAR,cdCategoriaNivel3) +" &
                          " replicate(0,2 - len(cdCategoriaNivel4)) + CONVERT(VARCHAR,cdCategoriaNivel4) +" &
                          " replicate(0,2 - len(cdCategoriaNivel5)) + CONVERT(VARCHAR,cdCategoriaNivel5) +" &
                          " replicate(0,2 - len(cdCategoriaNivel6)) + CONVERT(VARCHAR,cdCategoriaNivel6) +" &
                          " replicate(0,2 - len(cdCategoriaNivel7)) + CONVERT(VARCHAR,cdCategoriaNivel7) +" &
                          " replicate(0,2 - len(cdCategoriaNivel8)) + CONVERT(VARCHAR,cdCategoriaNivel8))"
        glbSQL = glbSQL & " AND cdcategorianivel1 <> 0"
        glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR, cdNivelContabil),1,1) IN (3)"
        ' The ORDER BY applies to the whole union and relies on the NivelContabil alias defined in
        ' the first SELECT.
        glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, NivelContabil"

        ' This check reads the glbDataBaseCPODBC connection, while all later checks read
        ' glbDatabaseMvtoODBC. When the recordset cannot be created, Exit Sub skips every
        ' remaining check and no closing banner is written.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseCPODBC, TipoRecordset.tpRecordset, glbPlataforma, snpTabela) Then Exit Sub
        Do Until snpTabela.EOF
            ' ReDim without Preserve clears the values from the previous row; index 0 is unused,
            ' and 1 to 5 hold the five report columns.
            ReDim locCampo(5)
            ' Runs only before the first reported row, so the header is written once per section
            ' and only when there is something to show.
            If locPrimeiraCritica Then
                locImprimiuCabecalho = -1
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("====================================================================================================================================", False)
                sugGravaLogStatusRel("Início: Criticando Lançamentos Contábeis - Níveis do TCE ...", False)
                sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                sugGravaLogStatusRel("", False)
                locLinha = String6(10, "-") & "  Crítica dos Níveis Contábeis com inconformidade em relação aos Níveis do TCE  " & String6(10, "-")
                sugGravaLogStatusRel(locLinha, False)
                sugGravaLogStatusRel("", False)
                ' The column titles line up with the padding below: UG 8 characters, both levels
                ' 16, code 8, then the description.
                locLinha = "  UG    Nível Contábil  Nível TCE       Código  Descrição "
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel(locLinha, False)
            End If
            ' Pads the value on the right with spaces up to 8 characters. For example, UG "101"
            ' (length 3) becomes "101" plus 5 spaces; a value of 8 or more characters is kept
            ' whole, which moves the later columns to the right.
            locCampo(1) = If(Len6(snpTabela("cdUnidadeGestora").Value) < 8, (snpTabela("cdUnidadeGestora").Value) & String6(8 - Len6(snpTabela("cdUnidadeGestora").Value), " "), snpTabela("cdUnidadeGestora").Value)
            locCampo(2) = If(Len6(snpTabela("NivelContabil").Value) < 16, (snpTabela("NivelContabil").Value) & String6(16 - Len6(snpTabela("NivelContabil").Value), " "), snpTabela("NivelContabil").Value)
            locCampo(3) = If(Len6(snpTabela("ItemOrcamentario").Value) < 16, (snpTabela("ItemOrcamentario").Value) & String6(16 - Len6(snpTabela("ItemOrcamentario").Value), " "), snpTabela("ItemOrcamentario").Value)
            locCampo(4) = If(Len6(snpTabela("cdContaContabil").Value) < 8, (snpTabela("cdContaContabil").Value) & String6(8 - Len6(snpTabela("cdContaContabil").Value), " "), snpTabela("cdContaContabil").Value)
            ' Cuts the description to 60 characters and then pads it to 60, so the description
            ' column is always exactly 60 wide.
            locNomeItem = Microsoft.VisualBasic.Left(snpTabela("dsContaContabil").Value, 60)
            locCampo(5) = If(Len6(locNomeItem) < 60, (locNomeItem) & String6(60 - Len6(locNomeItem), " "), locNomeItem)
            locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5)
            sugGravaLogStatusRel(locLinha, False)
            ' Clearing the flag after the first printed row stops the header from repeating.
            locPrimeiraCritica = 0
            ' Advances before the EOF test; without this call the loop would never end.
            snpTabela.MoveNext()
        Loop
        ' Closes the recordset before the next check reuses snpTabela.
        snpTabela.Close()
        ' The footer pairs with a header that was actually printed, so checks with no hits leave
        ' no trace in the report.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Lançamentos Contábeis - Níveis do TCE ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

        'CRITICA OS NÍVEIS CONTÁBEIS COM FONTE DE RECURSO NÃO INFORMADA
        If glbExercicio < 2014 Then
            ' This check runs only for years before 2014. It lists movements on accounts with
            ' idContaCorrente 2 whose cdFonteRecurso is 0.
            locPrimeiraCritica = -1
            locImprimiuCabecalho = 0
            glbSQL = "SELECT M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia, CC.idContaCorrente,"
            glbSQL = glbSQL & " M.cdFonteRecurso, M.cdTipoMovimento, M.dtMovimento, dsContaContabil"
            glbSQL = glbSQL & " FROM QueryMovimento M, QueryContaContabil CC"
            glbSQL = glbSQL & " WHERE M.cdContaContabil = CC.cdContaContabil"
            ' MONTH compares only the month number, and the bounds are concatenated directly into
            ' the SQL. BETWEEN is inclusive, so months 1 to 3 cover January through March.
            glbSQL = glbSQL & " AND MONTH(M.dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
            glbSQL = glbSQL & " AND CC.idContaCorrente = 2"
            glbSQL = glbSQL & " and M.cdFonteRecurso = 0"
            ' Account 11008 and movements whose idbctefinanceiro is 'E' are excluded from this
            ' check.
            glbSQL = glbSQL & " AND cc.cdContaContabil <> 11008"
            glbSQL = glbSQL & " and M.idbctefinanceiro <> 'E'"
            ' Movements matching any of the listed group/class/event combinations are excluded.
            ' Group 60 is excluded whatever its class and event.
            glbSQL = glbSQL & "  AND NOT((M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 1) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 91) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 92) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 93) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 95) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 96) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 98) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 10 AND M.idClasseEvento = 1 AND M.cdEvento = 99) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 60) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 70 AND M.idClasseEvento = 1 AND M.cdEvento = 2) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 70 AND M.idClasseEvento = 1 AND M.cdEvento = 5) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 73 AND M.idClasseEvento = 1 AND M.cdEvento = 24) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 73 AND M.idClasseEvento = 6 AND M.cdEvento = 24) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 1) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 5) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 91) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 92) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 93) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 95) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 96) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 98) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 1 AND M.cdEvento = 99) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 6 AND M.cdEvento = 91) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 6 AND M.cdEvento = 92) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 6 AND M.cdEvento = 93) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 6 AND M.cdEvento = 95) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 6 AND M.cdEvento = 96) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 6 AND M.cdEvento = 98) OR"
            glbSQL = glbSQL & "          (M.cdGrupoEvento = 80 AND M.idClasseEvento = 6 AND M.cdEvento = 99))"
            ' Sorts by UG, account and sequence, so the report groups each UG's findings together.
            glbSQL = glbSQL & " ORDER BY M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia"
            ' Like the other checks below, this reads the movement connection, and a failure here
            ' also ends the procedure.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.tpRecordset, glbPlataforma, snpTabela) Then Exit Sub
            Do Until snpTabela.EOF
                ' Four columns: UG, sequence, account and description.
                ReDim locCampo(4)
                If locPrimeiraCritica Then
                    locImprimiuCabecalho = -1
                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel("====================================================================================================================================", False)
                    sugGravaLogStatusRel("Início: Criticando Lançamentos Contábeis - Fonte de Recurso ...", False)
                    sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                    sugGravaLogStatusRel("", False)
                    locLinha = String6(10, "-") & "  Crítica dos Lançamentos Contábeis com inconformidade em relação a Fonte de Recurso não informada  " & String6(10, "-")
                    sugGravaLogStatusRel(locLinha, False)
                    sugGravaLogStatusRel("", False)
                    locLinha = "  UG    Sequência       Conta   Descrição "
                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel(locLinha, False)
                End If
                locCampo(1) = If(Len6(snpTabela("cdUnidadeGestora").Value) < 8, (snpTabela("cdUnidadeGestora").Value) & String6(8 - Len6(snpTabela("cdUnidadeGestora").Value), " "), snpTabela("cdUnidadeGestora").Value)
                ' The sequence is padded to 16 characters, matching the width of the "Sequência"
                ' title in the header.
                locCampo(2) = If(Len6(snpTabela("nrSequencia").Value) < 16, (snpTabela("nrSequencia").Value) & String6(16 - Len6(snpTabela("nrSequencia").Value), " "), snpTabela("nrSequencia").Value)
                locCampo(3) = If(Len6(snpTabela("cdContaContabil").Value) < 8, (snpTabela("cdContaContabil").Value) & String6(8 - Len6(snpTabela("cdContaContabil").Value), " "), snpTabela("cdContaContabil").Value)
                locNomeItem = Microsoft.VisualBasic.Left(snpTabela("dsContaContabil").Value, 60)
                locCampo(4) = If(Len6(locNomeItem) < 60, (locNomeItem) & String6(60 - Len6(locNomeItem), " "), locNomeItem)
                locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
                sugGravaLogStatusRel(locLinha, False)
                locPrimeiraCritica = 0
                snpTabela.MoveNext()
            Loop
            snpTabela.Close()
            If locImprimiuCabecalho Then
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("Fim: Criticando Lançamentos Contábeis - Fonte de Recurso ...", False)
                sugGravaLogStatusRel("====================================================================================================================================", False)
            End If
        End If

        'CRITICA OS NÍVEIS CONTÁBEIS COM CONTA CORRENTE BANCO, AGÊNCIA, CONTA CORRENTE NÃO INFORMADA
        locPrimeiraCritica = -1
        locImprimiuCabecalho = 0
        ' Lists movements on accounts with idContaCorrente 5 whose bank account data is
        ' incomplete.
        glbSQL = "SELECT M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia, CC.idContaCorrente,"
        glbSQL = glbSQL & " M.cdTipoMovimento, CCORR.cdBanco, CCORR.cdAgencia,"
        glbSQL = glbSQL & " CCORR.cdContaCorrente, M.dtMovimento, dsContaContabil"
        glbSQL = glbSQL & " FROM QueryMovimento M, QueryContaContabil CC"
        ' In this mixed syntax the LEFT JOIN binds only to CC, matching on both account and UG. An
        ' account with several rows in QueryContaCorrente can therefore produce one output row per
        ' matching row.
        glbSQL = glbSQL & " LEFT JOIN QueryContaCorrente CCORR ON CC.cdContaContabil = CCORR.cdContaContabil AND CC.cdUnidadeGestora = CCORR.cdUnidadeGestora"
        glbSQL = glbSQL & " WHERE M.cdContaContabil = CC.cdContaContabil"
        glbSQL = glbSQL & " AND MONTH(M.dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & " AND CC.idContaCorrente = 5"
        ' COALESCE turns a missing match (all NULLs) into 0, so an account with no bank record is
        ' reported. For example, bank 1, agency 0 and account 123 is also reported because the
        ' agency is 0.
        glbSQL = glbSQL & " AND (COALESCE(CCORR.cdBanco,0) = 0 OR COALESCE(CCORR.cdAgencia,0) = 0 OR COALESCE(CCORR.cdContaCorrente,0) = 0)"
        glbSQL = glbSQL & " ORDER BY M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.tpRecordset, glbPlataforma, snpTabela) Then Exit Sub
        Do Until snpTabela.EOF
            ReDim locCampo(4)
            If locPrimeiraCritica Then
                locImprimiuCabecalho = -1
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("====================================================================================================================================", False)
                sugGravaLogStatusRel("Início: Criticando Lançamentos Contábeis - Conta Corrente (Banco, Agência, Conta Corrente) ...", False)
                sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                sugGravaLogStatusRel("", False)
                locLinha = String6(10, "-") & "  Crítica dos Lançamentos Contábeis com inconformidade em relação a informações de Conta Corrente não informada  " & String6(10, "-")
                sugGravaLogStatusRel(locLinha, False)
                sugGravaLogStatusRel("", False)
                locLinha = "  UG    Sequência       Conta   Descrição "
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel(locLinha, False)
            End If
            locCampo(1) = If(Len6(snpTabela("cdUnidadeGestora").Value) < 8, (snpTabela("cdUnidadeGestora").Value) & String6(8 - Len6(snpTabela("cdUnidadeGestora").Value), " "), snpTabela("cdUnidadeGestora").Value)
            locCampo(2) = If(Len6(snpTabela("nrSequencia").Value) < 16, (snpTabela("nrSequencia").Value) & String6(16 - Len6(snpTabela("nrSequencia").Value), " "), snpTabela("nrSequencia").Value)
            locCampo(3) = If(Len6(snpTabela("cdContaContabil").Value) < 8, (snpTabela("cdContaContabil").Value) & String6(8 - Len6(snpTabela("cdContaContabil").Value), " "), snpTabela("cdContaContabil").Value)
            locNomeItem = Microsoft.VisualBasic.Left(snpTabela("dsContaContabil").Value, 60)
            locCampo(4) = If(Len6(locNomeItem) < 60, (locNomeItem) & String6(60 - Len6(locNomeItem), " "), locNomeItem)
            locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
            sugGravaLogStatusRel(locLinha, False)
            locPrimeiraCritica = 0
            snpTabela.MoveNext()
        Loop
        snpTabela.Close()
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Lançamentos Contábeis - Conta Corrente (Banco, Agência, Conta Corrente) ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

        'CRITICA OS FORNECEDORES VAZIOS
        locPrimeiraCritica = -1
        ' Next check: movements on accounts with idContaCorrente 6 that carry supplier 0.
        locImprimiuCabecalho = 0
        glbSQL = "SELECT M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia, CC.idContaCorrente,"
        glbSQL = glbSQL & " M.cdTipoMovimento, M.cdFornecedor,  M.dtMovimento, dsContaContabil"
        glbSQL = glbSQL & " FROM QueryMovimento M, QueryContaContabil CC"
        glbSQL = glbSQL & " WHERE M.cdContaContabil = CC.cdContaContabil"
        glbSQL = glbSQL & " AND MONTH(M.dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & " AND CC.idContaCorrente = 6"
        ' A supplier code of 0 counts as not informed; nonzero codes are handled by the CPF/CNPJ
        ' check that follows.
        glbSQL = glbSQL & " AND M.cdFornecedor = 0"
        glbSQL = glbSQL & " ORDER BY M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.tpRecordset, glbPlataforma, snpTabela) Then Exit Sub
        Do Until snpTabela.EOF
            ReDim locCampo(4)
            If locPrimeiraCritica Then
                locImprimiuCabecalho = -1
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("====================================================================================================================================", False)
                sugGravaLogStatusRel("Início: Criticando Lançamentos Contábeis - Fornecedor ...", False)
                sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                sugGravaLogStatusRel("", False)
                locLinha = String6(10, "-") & "  Crítica dos Lançamentos Contábeis com inconformidade em relação a informações de Fornecedor não informado  " & String6(10, "-")
                sugGravaLogStatusRel(locLinha, False)
                sugGravaLogStatusRel("", False)
                locLinha = "  UG    Sequência       Conta   Descrição "
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel(locLinha, False)
            End If
            locCampo(1) = If(Len6(snpTabela("cdUnidadeGestora").Value) < 8, (snpTabela("cdUnidadeGestora").Value) & String6(8 - Len6(snpTabela("cdUnidadeGestora").Value), " "), snpTabela("cdUnidadeGestora").Value)
            locCampo(2) = If(Len6(snpTabela("nrSequencia").Value) < 16, (snpTabela("nrSequencia").Value) & String6(16 - Len6(snpTabela("nrSequencia").Value), " "), snpTabela("nrSequencia").Value)
            locCampo(3) = If(Len6(snpTabela("cdContaContabil").Value) < 8, (snpTabela("cdContaContabil").Value) & String6(8 - Len6(snpTabela("cdContaContabil").Value), " "), snpTabela("cdContaContabil").Value)
            locNomeItem = Microsoft.VisualBasic.Left(snpTabela("dsContaContabil").Value, 60)
            locCampo(4) = If(Len6(locNomeItem) < 60, (locNomeItem) & String6(60 - Len6(locNomeItem), " "), locNomeItem)
            locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
            sugGravaLogStatusRel(locLinha, False)
            locPrimeiraCritica = 0
            snpTabela.MoveNext()
        Loop
        snpTabela.Close()
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Lançamentos Contábeis - Fornecedor ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

        'ANALISA O CPF E CNPJ DOS FORNECEDORES
        locPrimeiraCritica = -1
        ' Validates the document number of each nonzero supplier on idContaCorrente 6 accounts,
        ' based on its person type.
        locImprimiuCabecalho = 0
        glbSQL = "SELECT M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia, CC.idContaCorrente,"
        glbSQL = glbSQL & " M.cdTipoMovimento, M.cdFornecedor, QF.idTipoFornecedor, QF.nrCGCCPF,"
        glbSQL = glbSQL & " M.dtMovimento, dsContaContabil"
        ' The inner join requires a QueryFornecedor row with the same supplier and UG, so
        ' movements whose supplier is absent from that table do not appear in this check.
        glbSQL = glbSQL & " FROM QueryMovimento M, QueryContaContabil CC, QueryFornecedor QF"
        glbSQL = glbSQL & " WHERE M.cdContaContabil = CC.cdContaContabil"
        glbSQL = glbSQL & " AND (M.cdFornecedor = QF.cdFornecedor"
        glbSQL = glbSQL & " AND M.cdUnidadeGestora = QF.cdUnidadeGestora)"
        glbSQL = glbSQL & " AND MONTH(M.dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & " AND CC.idContaCorrente = 6"
        glbSQL = glbSQL & " AND M.cdFornecedor <> 0"
        glbSQL = glbSQL & " ORDER BY M.cdUnidadeGestora, CC.cdContaContabil, nrSequencia"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.tpRecordset, glbPlataforma, snpTabela) Then Exit Sub
        Do Until snpTabela.EOF
            ReDim locCampo(4)
            ' The first branch takes type 1 with a number other than 99999999999. VB's And
            ' evaluates both sides even when the first is False.
            If snpTabela("idTipoFornecedor").Value = 1 And snpTabela("nrCGCCPF").Value <> 99999999999.0 Then
                ' The numeric document is turned into a string with Str6 before fugValidaCpf
                ' checks it; only failing rows are printed.
                If Not fugValidaCpf(Str6(snpTabela("nrCGCCPF").Value)) Then
                    If locPrimeiraCritica Then
                        ' This check writes its header through
                        ' ImprimeCabecalhoValidacoesLancamentoContabilParteB instead of inline
                        ' code.
                        ImprimeCabecalhoValidacoesLancamentoContabilParteB()
                    End If

                    locCampo(1) = If(Len6(snpTabela("cdUnidadeGestora").Value) < 8, (snpTabela("cdUnidadeGestora").Value) & String6(8 - Len6(snpTabela("cdUnidadeGestora").Value), " "), snpTabela("cdUnidadeGestora").Value)
                    locCampo(2) = If(Len6(snpTabela("nrSequencia").Value) < 16, (snpTabela("nrSequencia").Value) & String6(16 - Len6(snpTabela("nrSequencia").Value), " "), snpTabela("nrSequencia").Value)
                    ' The third column here is the supplier code rather than the account, padded
                    ' to 8 like the other code columns.
                    locCampo(3) = If(Len6(snpTabela("cdFornecedor").Value) < 8, (snpTabela("cdFornecedor").Value) & String6(8 - Len6(snpTabela("cdFornecedor").Value), " "), snpTabela("cdFornecedor").Value)
                    locCampo(4) = "CPF Inválido"
                    locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
                    sugGravaLogStatusRel(locLinha, False)
                    locPrimeiraCritica = 0
                End If
            ElseIf snpTabela("idTipoFornecedor").Value = 2 Then
                If Not fugValidaCgc(Str6(snpTabela("nrCGCCPF").Value)) Then
                    If locPrimeiraCritica Then
                        ImprimeCabecalhoValidacoesLancamentoContabilParteB()
                    End If

                    locCampo(1) = If(Len6(snpTabela("cdUnidadeGestora").Value) < 8, (snpTabela("cdUnidadeGestora").Value) & String6(8 - Len6(snpTabela("cdUnidadeGestora").Value), " "), snpTabela("cdUnidadeGestora").Value)
                    locCampo(2) = If(Len6(snpTabela("nrSequencia").Value) < 16, (snpTabela("nrSequencia").Value) & String6(16 - Len6(snpTabela("nrSequencia").Value), " "), snpTabela("nrSequencia").Value)
                    locCampo(3) = If(Len6(snpTabela("cdFornecedor").Value) < 8, (snpTabela("cdFornecedor").Value) & String6(8 - Len6(snpTabela("cdFornecedor").Value), " "), snpTabela("cdFornecedor").Value)
                    locCampo(4) = "CNPJ Inválido"
                    locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
                    sugGravaLogStatusRel(locLinha, False)
                    locPrimeiraCritica = 0
                End If
            Else
                If locPrimeiraCritica Then
                    ImprimeCabecalhoValidacoesLancamentoContabilParteB()
                End If

                locCampo(1) = If(Len6(snpTabela("cdUnidadeGestora").Value) < 8, (snpTabela("cdUnidadeGestora").Value) & String6(8 - Len6(snpTabela("cdUnidadeGestora").Value), " "), snpTabela("cdUnidadeGestora").Value)
                locCampo(2) = If(Len6(snpTabela("nrSequencia").Value) < 16, (snpTabela("nrSequencia").Value) & String6(16 - Len6(snpTabela("nrSequencia").Value), " "), snpTabela("nrSequencia").Value)
                locCampo(3) = If(Len6(snpTabela("cdFornecedor").Value) < 8, (snpTabela("cdFornecedor").Value) & String6(8 - Len6(snpTabela("cdFornecedor").Value), " "), snpTabela("cdFornecedor").Value)
                ' Includes the raw type value in the message; for example, type 3 prints "Tipo de
                ' Pessoa 3 Inválido".
                locCampo(4) = "Tipo de Pessoa " & snpTabela("idTipoFornecedor").Value & " Inválido"
                locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
                sugGravaLogStatusRel(locLinha, False)
                locPrimeiraCritica = 0
            End If
            ' MoveNext sits outside all branches, so rows that pass validation are skipped
            ' correctly.
            snpTabela.MoveNext()
        Loop
        snpTabela.Close()
        ' This block itself only sets locImprimiuCabecalho to 0, so whether the footer prints
        ' depends on what the header routine leaves in the flag.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Lançamentos Contábeis - Tipo Fornecedor ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

        'CRITICA FONTE DE RECURSOS
        locPrimeiraCritica = -1
        ' These flags are reset here and not again before the next query, so the two
        ' funding-source checks share one header and one footer.
        locImprimiuCabecalho = 0

        ' DISTINCT reduces the result to one row per source and TC code pair used in the period,
        ' and TC code 0 is filtered out.
        glbSQL = "SELECT distinct M.cdFonteRecurso,  QF.cdFonteRecursoTC"
        glbSQL = glbSQL & " FROM QueryMovimento M,  QueryFonteRecurso QF"
        glbSQL = glbSQL & " WHERE M.cdFonteRecurso = QF.cdFonteRecurso"
        glbSQL = glbSQL & "   AND MONTH(M.dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & "   AND QF.cdFonteRecursoTC <> 0"
        glbSQL = glbSQL & " ORDER BY M.cdFonteRecurso"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.tpRecordset, glbPlataforma, snpTabela) Then Exit Sub
        Do Until snpTabela.EOF
            ReDim locCampo(4)
            ' Source 0 is reported as invalid. Otherwise, a TC code below 100 is reported as an
            ' invalid group; for example, TC code 45 is reported and 120 passes.
            If snpTabela("cdFonteRecurso").Value = 0 Then
                If locPrimeiraCritica Then
                    ' The header comes from ImprimeCabecalhoValidacoesLancamentoContabilFonteRec,
                    ' which is shared with the next check.
                    ImprimeCabecalhoValidacoesLancamentoContabilFonteRec()
                End If
                locCampo(1) = If(Len6(snpTabela("cdFonteRecurso").Value) < 8, (snpTabela("cdFonteRecurso").Value) & String6(8 - Len6(snpTabela("cdFonteRecurso").Value), " "), snpTabela("cdFonteRecurso").Value)
                ' Literal blanks of 16 and 8 characters stand in for the sequence and code
                ' columns, so the message lines up with the other sections.
                locCampo(2) = "                "
                locCampo(3) = "        "
                locCampo(4) = "Fonte de Recurso Inválida"
                locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
                sugGravaLogStatusRel(locLinha, False)
                locPrimeiraCritica = 0

            ElseIf snpTabela("cdFonteRecursoTC").Value < 100 Then
                If locPrimeiraCritica Then
                    ImprimeCabecalhoValidacoesLancamentoContabilFonteRec()
                End If
                locCampo(1) = If(Len6(snpTabela("cdFonteRecurso").Value) < 8, (snpTabela("cdFonteRecurso").Value) & String6(8 - Len6(snpTabela("cdFonteRecurso").Value), " "), snpTabela("cdFonteRecurso").Value)
                locCampo(2) = "                "
                locCampo(3) = "        "
                locCampo(4) = "Grupo de Fonte de Recurso Inválido"
                locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
                sugGravaLogStatusRel(locLinha, False)
                locPrimeiraCritica = 0
            End If
            snpTabela.MoveNext()
        Loop
        ' The flags are not reset after this close, so the next check prints a header only if this
        ' one printed nothing.
        snpTabela.Close()
        'LANCAMENTOS COM FONTES DE RECURSO NA SC_ANALITICA E SC_AGRUPADORa E SEM RELACIONAMENTO NA SC_FONTE_RECURSO
        glbSQL = "SELECT distinct M.cdFonteRecurso, F.dsFonteRecurso"
        ' Lists nonzero sources used in the period whose TC code is missing from SC_FonteRecurso
        ' in another database.
        glbSQL = glbSQL & "  FROM QueryMovimento M, QueryFonteRecurso F"
        glbSQL = glbSQL & " WHERE M.cdFonteRecurso = F.cdFonteRecurso"
        glbSQL = glbSQL & "   AND MONTH(M.dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        ' Source 0 is excluded because the previous check already reports it.
        glbSQL = glbSQL & "   AND M.cdFonteRecurso <> 0"
        ' The database name is built as glbPrefixoSql + "CPI" + year; for example, year 2015 gives
        ' <prefix>CPI2015.dbo.SC_FonteRecurso.
        glbSQL = glbSQL & "   AND F.cdFonteRecursoTC NOT IN (SELECT cdFonteRecurso FROM " & glbPrefixoSql & "CPI" & glbExercicio & ".dbo.SC_FonteRecurso)"
        glbSQL = glbSQL & " ORDER BY M.cdFonteRecurso"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.tpRecordset, glbPlataforma, snpTabela) Then Exit Sub
        Do Until snpTabela.EOF
            ReDim locCampo(4)
            If locPrimeiraCritica Then
                ' Because the flag was not reset, this header prints only if the previous check
                ' found nothing.
                ImprimeCabecalhoValidacoesLancamentoContabilFonteRec()
            End If
            locCampo(1) = If(Len6(snpTabela("cdFonteRecurso").Value) < 8, (snpTabela("cdFonteRecurso").Value) & String6(8 - Len6(snpTabela("cdFonteRecurso").Value), " "), snpTabela("cdFonteRecurso").Value)
            locCampo(2) = "                "
            locCampo(3) = "        "
            locCampo(4) = "Fonte de Recurso sem relacionamento com a fonte de recurso do TCE"
            locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4)
            sugGravaLogStatusRel(locLinha, False)
            ' Each row is reported without further checks, since the query already selected only
            ' unmatched sources.
            locPrimeiraCritica = 0
            snpTabela.MoveNext()
        Loop
        snpTabela.Close()
        ' One footer closes both funding-source checks; it reuses locImprimiuCabecalho, whose
        ' value depends on the shared header routine.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Lançamentos Contábeis - Fonte de Recurso ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If
' Normal completion also falls through to this label; Err.Number is then 0 and nothing is logged.
tratar_erro:
        If Err.Number <> 0 Then
            ' Records the error number, its description and the procedure name. The checks after
            ' the failing one do not run.
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaLancamentoContabil")
            ' The log object is released after use, and Err.Clear resets the error state before
            ' returning to the caller.
            glbObjLogErros = Nothing
            Err.Clear()
        End If
    End Sub


End Module
