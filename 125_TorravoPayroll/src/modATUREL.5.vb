' Seeds the ParametrosRelatorio table with layout settings for report codes 118 through 156, one
' INSERT per report, all inside the single routine AtualizaParametrosRel4. Each step rebuilds the
' shared glbSQL string from the same 42-column list and a row of literal values. It passes that
' string to supExecutaSQL with the glbDataBaseODBC connection, and stops at the first call that
' returns False, after setting the shared lofOcorreuErro flag. Rows are written in ascending code
' order, so a failure leaves the earlier codes inserted and none of the later ones. Nothing is
' read back, and every value is a fixed literal.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modATUREL

    ''' <summary>
    ''' Runs 39 INSERT statements in a fixed sequence, with no loop and no parameters. Each block
    ''' has the same three parts: reset glbSQL to the column list, append the VALUES tuple, then
    ''' execute and check. lofOcorreuErro is only ever set to True here and never cleared, so a
    ''' caller that reuses the flag across several routines must reset it beforehand and test it
    ''' afterwards. No existence check or delete comes before the inserts, so whether a repeated run
    ''' adds duplicate rows or fails on the first one depends on the table's keys.
    ''' </summary>
    Private Sub AtualizaParametrosRel4()

        ' The column list fixes the position of every value that follows: 42 names, matched
        ' one-to-one and in order with the VALUES tuple. Assigning here, rather than appending, is
        ' what discards the previous statement; without this reset each block would tack a second
        ' INSERT onto the last one. Adding, removing or reordering a column means editing this
        ' list in all 39 blocks and shifting every tuple to match. Nothing in this routine checks
        ' the count; a mismatch shows up only when the statement runs.
        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Positional trace for report 118: 118.00 goes to cdRelatorio, 'Estrutura das Contas' to
        ' nmRelatorio, 0.00 to tmLinha, 61.00 to nrLinhasPagina and 5.00 to nrColunas, and the two
        ' 'N' values fill inImpressaoGrade and inUsaTrueGrid. Next come three groups of text,
        ' font, size, alignment and lines-after, for the title and for each header. Then follow
        ' the data font and size, 2.00 for inSaidaPadrao and the file name. The tail holds the
        ' flags, four null figure values, one copy, the margins, background, orientation and
        ' signature. The dash line is the second header, stored as plain text.
        glbSQL = glbSQL & _
                 " values (118.00,'Estrutura das Contas',0.00,61.00,5.00,'N','N'" & _
                 ",'<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00" & _
                 ",'Estrutura das Contas                                                          Data Ref. <@       @>','Courier New',10.00,0.00,1.00" & _
                 ",'-----------------------------------------------------------------------------------------------','Courier New',10.00,0.00,0.00" & _
                 ",'Courier New',10.00,2.00,'ClasCo@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' supExecutaSQL is tested with Not, so any False return counts as failure. On failure the
        ' flag is raised and the routine exits at once, which skips every later report. Rows
        ' inserted by earlier blocks are not undone by this routine. The same three-line check
        ' follows every INSERT below, so the order of the blocks is also the order in which a
        ' partial run stops.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The flag is the only signal of failure that leaves this routine, since the Sub
            ' returns nothing and raises nothing of its own. A caller can tell that the routine
            ' stopped early, but not which report code failed.
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Each block repeats the full column text instead of sharing one copy, so any change to a
        ' column name has to be made identically in every block.
        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 119 leaves the second header empty. Its group null,' ',0.00,0.00,0.00 puts null
        ' in dsCabecalho2 and a single space, not null, in nmFonteCabecalho2. The title literal is
        ' split across two source lines; & joins them with no added spaces, so the long run of
        ' blanks before Pag. is exactly what the two pieces hold. Chr(14) is concatenated between
        ' the literal parts, so the stored title carries that character right before the ####
        ' mask. The same splice recurs in most of the titles below.
        glbSQL = glbSQL & _
                 " values (119.00,'Resumo Folha',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                 "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Resumo Folha     <@                                                                         @>" & _
                 "                    Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'ResFo@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 120 follows the 119 layout: 70 lines per page, zero columns, Roman 17cpi for the
        ' title, first header and data, and no second header. Its first header has one <@ @> pair
        ' and no Data Ref. part. The pair is split across two literals as '<@...' and '@>', and
        ' concatenation rejoins it into one unbroken string.
        glbSQL = glbSQL & _
                 " values (120.00,'Cópia de Cheque',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                 "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Cópia de Cheque   <@                                                                          " & _
                 "@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'CopCh@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 121 returns to the Courier New layout of 118, with 61 lines per page and 3.00 in
        ' nrColunas. Its second header holds the three-letter text 'rrr', stored verbatim in
        ' Courier New at size 10 with 0.00 lines after. The title and first header keep 0.00 and
        ' 1.00 lines after, so the spacing pattern matches 118 even though the header text
        ' differs.
        glbSQL = glbSQL & _
                 " values (121.00,'Tipo de Conta Corrente',0.00,61.00,3.00,'N','N'" & _
                 ",'<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00" & _
                 ",'Tipo de Conta Corrente - Ordem Numérica                                       Data Ref. <@       @>','Courier New',10.00,0.00,1.00" & _
                 ",'rrr','Courier New',10.00,0.00,0.00" & _
                 ",'Courier New',10.00,2.00,'TipCC@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 122 puts two <@ @> pairs in its first header, one after the report name and one
        ' after Data Ref., both as plain characters in a single literal. Everything else repeats
        ' the Roman 17cpi, 70-line, no-second-header pattern of 119. Each text value is delimited
        ' by single quotes inside the SQL string, so any header text that needs an apostrophe must
        ' write it as two single quotes.
        glbSQL = glbSQL & _
                 " values (122.00,'Relação do Imposto de Renda',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                 "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Relação do Imposto de Renda   <@                                                                          @>      Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'RelIR@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 123 differs from 122 only in its name, header wording and the file name
        ' 'FicFi@@@.rel'. The header literal breaks just before its closing marker, so the next
        ' source line starts with '@>' and the joined value reads '<@', blanks, '@>' as one
        ' string. Editing either half without the other changes the width between the markers.
        glbSQL = glbSQL & _
                 " values (123.00,'Ficha Financeira',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                 "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Ficha Financeira   <@                                                                          " & _
                 "@>                 Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'FicFi@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 124 raises nrLinhasPagina to 73.00 and sets nrLinhasAposCabecalho1 to 0.00,
        ' unlike the 1.00 of reports 119 to 123. Its header writes 'Data Ref.:' with a colon. The
        ' tuple is split differently, with the data font and size on the header line, but the
        ' column order is unchanged.
        glbSQL = glbSQL & _
                 " values (124.00,'Extrato de Médias',0.00,73.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                 "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Extrato de Médias                                                                                                 " & _
                 "Data Ref.: <@        @>','Roman 17cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00" & _
                 ",'ExMed@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 125 combines 61 lines per page with Roman 17cpi fonts, where the Roman rows
        ' before it use 70 or 73 lines. Like 124, it keeps 0.00 lines after the first header. The
        ' name 'Contas de Integracao por Verbas' is written without accents, and the stored value
        ' is the literal exactly as written.
        glbSQL = glbSQL & _
                 " values (125.00,'Contas de Integracao por Verbas',0.00,61.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                 "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Contas de Integracao por Verbas                                                                                   " & _
                 "Data Ref. <@        @>','Roman 17cpi',10.00,0.00,0.00,null,' '" & _
                 ",0.00,0.00,0.00,'Roman 17cpi',10.00,2.00" & _
                 ",'IntVer@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 126 keeps a title with Pag. and the Chr(14) splice. Its first header holds only
        ' the report name, with no marker and no Data Ref. part, followed by 1.00 line. The next
        ' group, null and ' ' followed by three zeros, leaves the second header empty, matching
        ' 119 to 124.
        glbSQL = glbSQL & _
                 " values (126.00,'Histórico de Frequência',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Histórico de Frequência','Roman 17cpi',10.00,0.00" & _
                 ",1.00,null,' '" & _
                 ",0.00,0.00,0.00,'Roman 17cpi',10.00,2.00" & _
                 ",'HisFa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 127 has no headers at all: both header groups are null text, a one-space font
        ' name and three zeros. The title holds only leading blanks and the Pag. mask with
        ' Chr(14), with no <@ @> pair. Like 118 and 121 it uses Courier New, again with 61 lines
        ' per page, here with zero columns.
        glbSQL = glbSQL & _
                 " values (127.00,'Certidão de Tempo de Serviço',0.00,61.00,0.00,'N','N'" & _
                 ",'                                                                                     " & _
                 "Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00" & _
                 ",null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00" & _
                 ",'CertTe@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 128 mixes fonts: the title and first header use Roman 17cpi while nmFonteDados is
        ' Courier New, which shows that each font column is set independently per row. nrColunas
        ' is 7.00 on a 70-line page, and the second header is null with a one-space font name.
        glbSQL = glbSQL & _
                 " values (128.00,'País',0.00,70.00,7.00,'N','N'" & _
                 ",'<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Tabela de Países - Ordem Numérica                                             Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00" & _
                 ",'Courier New',10.00,2.00,'Pais@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 129 sets nrLinhasPagina to 69.00 and nrColunas to 1.00. Its first header ends in
        ' a run of blanks held in a second literal, so those trailing spaces are part of the
        ' stored value. The second header is a dash line whose closing quote sits alone at the
        ' start of the next source line; the dash literal and that quote together form one SQL
        ' string.
        glbSQL = glbSQL & _
                 " values (129.00,'Críticas do Cálculo',0.00,69.00,1.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Críticas do Cálculo <@                                                 @>" & _
                 "                                ','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------" & _
                 "','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'Criti@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 130's name has two spaces between 'de' and 'Terceiros', and its file-name literal
        ' ends with a space before the closing quote. Both are stored exactly as written, so any
        ' code comparing these values must use the same text. Rows 142, 143, 144, 145 and 149 also
        ' end their file names with a space. From 129 on, several titles use a shorter blank gap
        ' before Pag. than rows 118 to 128.
        glbSQL = glbSQL & _
                 " values (130.00,'Tabela de  Terceiros',0.00,70.00,5.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Tabela de Terceiros - Ordem Numérica                          Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'Terc@@@.rel ',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 131 has the same shape as 129, with one column and a dash second header. Its
        ' first header carries an empty marker after the name in place of a Data Ref. part. Its
        ' file name 'Fpas@@@.rel' matches report 142's except for the trailing space 142 carries,
        ' so the two rows differ in cdRelatorio and that space.
        glbSQL = glbSQL & _
                 " values (131.00,'Instalação FPAS',0.00,70.00,1.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Instalação FPAS <@                                                 @>','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'Fpas@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 132 writes 'Ordem Numérica' and the opening <@ with no space between them, so the
        ' marker follows the text directly in the stored header. The counts and fonts repeat 131:
        ' 70 lines, one column and Roman 17cpi everywhere.
        glbSQL = glbSQL & _
                 " values (132.00,'Autônomo',0.00,70.00,1.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Autônomo - Ordem Numérica<@                                                 @>','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'Auto@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 133 uses zero columns and the wider title gap before Pag. of rows 118 to 128. It
        ' has a Data Ref. marker in the first header and a dash second header at 0.00 lines after.
        glbSQL = glbSQL & _
                 " values (133.00,'Tomador',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Tomador - Ordem Numérica                                                       Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'Tomad@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 134's file name 'Fgts@@@' is stored without the .rel ending that report 151 uses
        ' in 'Fgts@@@.rel'. Its first-header literal breaks right before '@>', as in 123, and the
        ' halves rejoin into one marker.
        glbSQL = glbSQL & _
                 " values (134.00,'Controle FGTS Recolhido',0.00,70.00,1.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Controle FGTS Recolhido - Ordem Numérica<@                                                 " & _
                 "@>','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'Fgts@@@',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 135 puts descriptive text inside the <@ @> pair of its title, where most rows put
        ' blanks. Its first header repeats that text after two leading spaces and an opening <@,
        ' then ends with a Data Ref. pair. Its file name 'pasep135.rel' has no @@@ and carries the
        ' report code, as do 'pasep136.rel' and 'MargC138.rel' below.
        glbSQL = glbSQL & _
                 " values (135.00,'Relação do PASEP',0.00,70.00,1.00,'N','N'" & _
                 ",'<@PASEP - RELAÇÃO VALORES DE ABONO/RENDIMENTOS A SEREM CANCELADOS @>                 Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'  <@PASEP - RELAÇÃO VALORES DE ABONO/RENDIMENTOS A SEREM CANCELADOS           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'pasep135.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 136's title marker encloses a single blank, '<@ @>', followed by a long gap
        ' before Pag. Its first header has descriptive text with no opening marker and ends in the
        ' Data Ref. pair. Otherwise the row matches 135, fixed file name included.
        glbSQL = glbSQL & _
                 " values (136.00,'PIS',0.00,70.00,1.00,'N','N'" & _
                 ",'<@ @>                                                                                Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'PIS - RELAÇÃO COM CRITICAS DE INTEGRACAO E VALORES INTEGRADOS                 Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                 ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                 ",'Roman 17cpi',10.00,2.00,'pasep136.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 137 sets nrLinhasPagina to 82.00, the largest in this routine. Its two headers
        ' use ' ',' ' instead of null,' ', so dsCabecalho1 and dsCabecalho2 hold a single space
        ' rather than null. Code reading these columns therefore meets two different empty forms
        ' across the rows written here.
        glbSQL = glbSQL & _
                 " values (137.00,'Rais',0.00,82.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                        " & _
                    "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",' ',' ',0.00,0.00,0.00" & _
                    ",' ',' ',0.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00" & _
                    ",'Rais@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here stops the routine before 138, so codes 138 to 156 would be missing while
        ' 118 to 137 stay in the table.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 138 sets nrColunas to 12.00 and widens the title marker while shortening the gap
        ' before Pag., so the title's total length depends on both literals. Its second header is
        ' a dash line longer than those of 129 to 136.
        glbSQL = glbSQL & _
                 " values (138.00,'Margem Consignável',0.00,70.00,12.00,'N','N'" & _
                 ",'<@                                             @>                                    " & _
                    "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Relação de funcionários com excedente no valor da margem consignável          Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'------------------------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00" & _
                    ",'MargC138.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 139 passes null,null for inAcentuacao and inVisualizacao, where 118 to 138 pass
        ' 0.00,-1.00. From here on only 155 differs, with 0.00,null. The first header is blanks
        ' plus the Data Ref. marker with 0.00 lines after. The second header carries the 'Mes
        ' Movimento:' marker with 1.00 after, so the 1.00 moves from nrLinhasAposCabecalho1 to
        ' nrLinhasAposCabecalho2.
        glbSQL = glbSQL & _
                 " values (139.00,'Geração do Caged',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                        " & _
                    "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'                                                                              Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Mes Movimento: <@                   @>                      ','Roman 17cpi',10.00,0.00,1.00,'Roman 17cpi',10.00,2.00" & _
                    ",'Caged@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 140 repeats the 119 pattern, using the null inAcentuacao and inVisualizacao pair
        ' introduced at 139. The first header's marker is split across two literals: the first
        ' ends with blanks, and the second starts with '@>', then a gap and the Data Ref. marker.
        glbSQL = glbSQL & _
                 " values (140.00,'Folha Simplificada',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                    "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Folha Simplificada     <@                                                                         " & _
                    "@>              Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                    ",null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00" & _
                    ",'FoSim@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 141 stores no title or headers: three groups of null text, a single-space font
        ' and zeros. Only the data font is set, Roman 17cpi at 8.00 instead of the 10.00 used
        ' above. Here the tuple's first line ends with a comma inside the literal, so the next
        ' piece starts directly with null rather than with a comma.
        glbSQL = glbSQL & _
                 " values (141.00,'Relatório Admitidos e Demitidos(Caged)',0.00,70.00,0.00,'N','N'," & _
                 "null,' ',0.00,0.00,0.00" & _
                    ",null,' ',0.00,0.00,0.00" & _
                    ",null,' ',0.00,0.00,0.00" & _
                    ",'Roman 17cpi',8.00,2.00" & _
                    ",'ReCag@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 142 follows the table-listing pattern of 130: three columns, a Data Ref. marker
        ' in the first header, a dash second header and a file name with a trailing space. Its
        ' nmRelatorio is written 'Fpas' while the header says 'FPAS'; both are stored verbatim.
        glbSQL = glbSQL & _
                 " values (142.00,'Tabela de Fpas',0.00,70.00,3.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Tabela de FPAS - Ordem Numérica                               Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00,'Fpas@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 143 uses the wider title gap before Pag. and a longer dash line than 142, with
        ' the same three columns and 70 lines. Its name has lower-case 'categorias' while the
        ' header capitalises the word.
        glbSQL = glbSQL & _
                 " values (143.00,'Tabela de categorias',0.00,70.00,3.00,'N','N'" & _
                 ",'<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Tabela de Categorias - Ordem Numérica                                         Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'-----------------------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00,'Cate@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 144's first header holds only the report title, with no Data Ref. marker. Its
        ' file name 'Reco@@@.rel ', trailing space included, is identical to report 149's, so the
        ' two rows share a dsNomeArquivo value.
        glbSQL = glbSQL & _
                 " values (144.00,'Tabela de códigos de recolhimento',0.00,70.00,3.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Tabela de Códigos de recolhimento - Ordem Numérica','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00,'Reco@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 145 copies the 144 layout exactly. Its name again has a doubled space, here
        ' between 'de' and 'pagamentos', stored as written.
        glbSQL = glbSQL & _
                 " values (145.00,'Tabela de  pagamentos da GPS',0.00,70.00,3.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Tabela de Pagamento da Gps - Ordem Numérica','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00,'Pgto@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 146 is the only row here with nrLinhasPagina 0.00 and with -1.00 in the alignment
        ' columns. In each of its three groups, null,' ',0.00,-1.00,0.00, the -1.00 lands fourth,
        ' in inAlinhamentoTitulo, inAlinhamentoCabecalho1 and inAlinhamentoCabecalho2. Every other
        ' row holds 0.00 there. The data font is Roman 17cpi at 8.00, as in 141.
        glbSQL = glbSQL & _
                 " values (146.00,'Extrato Comprovante de Rendimentos',0.00,0.00,0.00,'N','N'" & _
                 ",null,' ',0.00,-1.00,0.00" & _
                    ",null,' ',0.00,-1.00,0.00" & _
                    ",null,' ',0.00,-1.00,0.00" & _
                    ",'Roman 17cpi',8.00,2.00" & _
                    ",'extr@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 147 sets nrLinhasPagina to 30.00, far below the 61 to 82 of the other rows that
        ' set a page length. Like 141 and 146, it stores no title or headers and uses an 8.00 data
        ' font.
        glbSQL = glbSQL & _
                 " values (147.00,'Protocolo',0.00,30.00,0.00,'N','N'" & _
                 ",null,' ',0.00,0.00,0.00" & _
                    ",null,' ',0.00,0.00,0.00" & _
                    ",null,' ',0.00,0.00,0.00" & _
                    ",'Roman 17cpi',8.00,2.00" & _
                    ",'Proto@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 148 has 15.00 columns. Two literals are split in mid-token: 'Data Ref. <@
        ' @' and '>' join into a complete '@>', and the dash line's closing quote opens the next
        ' source line. These breaks do not show in the stored text, but when editing one half the
        ' other must be kept in step, or the SQL quoting and the markers break.
        glbSQL = glbSQL & _
                 " values (148.00,'Eventos Funcionais',0.00,70.00,15.00,'N','N'" & _
                 ",'<@                                         @>                                                                             " & _
                    "Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Eventos Funcionais                                                                                                 " & _
                    "Data Ref. <@       @" & _
                    ">','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'------------------------------------------------------------------------------------------------------------------------------------" & _
                    "','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00" & _
                    ",'Efun@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 149 repeats the 144 and 145 layout: three columns, a title-only first header, a
        ' dash second header, and a trailing-space file name equal to 144's.
        glbSQL = glbSQL & _
                 " values (149.00,'Tabela de Recolhimento',0.00,70.00,3.00,'N','N'" & _
                 ",'<@                                         @>                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Tabela de Recolhimento - Ordem Numérica','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'--------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00,'Reco@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 150 returns to Courier New for the title, header and data, with 61 lines and
        ' three columns as in 121. It leaves the second header null with a one-space font name.
        glbSQL = glbSQL & _
                 " values (150.00,'Motivo Alteração Cargo',0.00,61.00,3.00,'N','N'" & _
                 ",'<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00" & _
                    ",'Tabela de Motivo Alteração de Cargos - Ordem Numérica                         Data Ref. <@       @>','Courier New',10.00,0.00,1.00" & _
                    ",null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00" & _
                    ",'AlCar@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 151 sets both tmFonteTitulo and tmFonteDados to 8.00, while the first header
        ' stays at 10.00. The header's 'Data' and ' Ref.' sit in separate literals, and the space
        ' at the start of the second piece is what separates them in the stored 'Data Ref.'. This
        ' header starts with a marker instead of fixed text, and the second header is a single
        ' space with a single-space font.
        glbSQL = glbSQL & _
                 " values (151.00,'Relação funcionários com FGTS recolhido',0.00,70.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                            " & _
                    "Pag. " & Chr(14) & "####','Roman 17cpi',8.00,0.00,0.00" & _
                    ",'<@                                                                                                   " & _
                    "@>           Data" & _
                    " Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00" & _
                    ",' ',' ',0.00,0.00,0.00,'Roman 17cpi',8.00,2.00" & _
                    ",'Fgts@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 152 stores no title or headers, like 141 and 147, but keeps the data font at
        ' 10.00 rather than 8.00.
        glbSQL = glbSQL & _
                 " values (152.00,'GRFC',0.00,70.00,0.00,'N','N'" & _
                 ",null,' ',0.00,0.00,0.00" & _
                    ",null,' ',0.00,0.00,0.00" & _
                    ",null,' ',0.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00" & _
                    ",'GRFC@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 153 puts markers at the front of both the title and the first header and uses
        ' 5.00 columns. It reverses the usual spacing: the first header has 0.00 lines after, and
        ' the fixed text 'Valores por Entidade' sits in the second header with 1.00 after.
        glbSQL = glbSQL & _
                 " values (153.00,'Valores Analítico por Entidade',0.00,70.00,5.00,'N','N'" & _
                 ",'<@                                                                 @> Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'<@                                                       @>    Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Valores por Entidade','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'Roman 17cpi',10.00,2.00" & _
                    ",'Vent@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 154's title marker starts with the word nmPrefeitura, and it is the only row
        ' whose page mask is Página: followed by Chr(14) and PPPP instead of Pag. and ####. It is
        ' also the only row with nrLinhasAposTitulo 1.00. It uses Roman 12cpi throughout, 66 lines
        ' per page, and the fixed file name 'RelEven.REL' without @@@. The lone "," literal on its
        ' own source line supplies the separator before the null second header.
        glbSQL = glbSQL & _
                 " values (154.00,'Relatório dos Eventos Funcionais',0.00,66.00,0.00,'N','N'" & _
                 ",'<@nmPrefeitura                               @>                                                                        Página: " & Chr(14) & "PPPP','Roman 12cpi',10.00,0.00,1.00" & _
                    ",'Relatório dos Eventos Funcionais                                                                                   " & _
                    "Data Ref. <@       @>','Roman 12cpi',10.00,0.00,1.00" & _
                    "," & _
                    "null,' ',0.00,0.00,0.00,'Roman 12cpi',10.00,2.00" & _
                    ",'RelEven.REL',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 155 has 17.00 columns, the most in this routine. Its first header ends with a
        ' marker that holds fixed reference text rather than blanks. The second header is a line
        ' of column captions instead of dashes, so its spacing sets where each caption sits. Its
        ' tail pairs 0.00 for inAcentuacao with null for inVisualizacao, a pairing no other row
        ' here uses.
        glbSQL = glbSQL & _
                 " values (155.00,'Relatório de Movimentação de Pessoal',0.00,61.00,17.00,'N','N'" & _
                 ",'<@                                            @>                                                                         " & _
                    "Pag.   " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Relatório de Movimentação de Pessoal <@                                                              " & _
                    "@>             " & _
                    "<@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00" & _
                    ",'Matrícula   Funcionário                                         " & _
                    "Admissão    Demissão  Local  Cargo                     Vínculo','Roman 17cpi',10.00,0.00,0.00" & _
                    ",'Roman 17cpi',10.00,2.00" & _
                    ",'ReMv@@@.rel',0.00,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio " & _
                 "(cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo," & _
                 "tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1," & _
                 "nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados," & _
                 "tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada," & _
                 "vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior," & _
                 "inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 156 reuses the nmRelatorio of 155 with a different code, file name and Roman
        ' 12cpi fonts, so the name alone does not identify a row. Its header's reference marker is
        ' split inside the word Ref., as 'Data R' and 'ef.', which rejoin in the stored value.
        glbSQL = glbSQL & _
                 " values (156.00,'Relatório de Movimentação de Pessoal',0.00,61.00,0.00,'N','N'" & _
                 ",'<@                                         @>                                                                           " & _
                    "Pag.   " & Chr(14) & "####','Roman 12cpi',10.00,0.00,0.00" & _
                    ",'Relatório de Movimentação de Pessoal <@" & _
                    "                                                                  @>        <@Data R" & _
                    "ef. 01/1999@>','Roman 12cpi',10.00,0.00,1.00" & _
                    ",'------------------------------------------------------------------------------------------------------------------------------------" & _
                    "','Roman 12cpi',10.00,0.00,0.00" & _
                    ",'Roman 12cpi',10.00,2.00" & _
                    ",'RMov@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' When this final insert succeeds, the routine ends without touching lofOcorreuErro, so a
        ' True left from an earlier call would remain. A failure here sets the flag, with no later
        ' rows left to skip.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
    End Sub

End Module
