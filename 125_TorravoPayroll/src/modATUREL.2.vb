' Seeds the ParametrosRelatorio table with print-layout settings for 39 reports, codes 1 through
' 39, by running one hard-coded INSERT per report through supExecutaSQL on the glbDataBaseODBC
' connection. Each statement is built in the shared glbSQL string from a fixed 42-column list plus
' a VALUES tuple, then executed before the next block overwrites it. The first failed execution
' sets the module-level flag lofOcorreuErro and leaves the routine, so that flag is the only
' failure signal a caller gets. Rows written before the failure stay in the table as far as this
' code goes. Nothing here reads the table before inserting.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Runs the 39 inserts strictly in ascending cdRelatorio order, each block being build,
    ''' execute, check. Being Private, it is reachable only from code in modATUREL, which as a
    ''' Partial Module may be spread over several files. It takes no arguments, so every value
    ''' written is the literal text below and the same rows are produced on every call.
    ''' </summary>
    Private Sub AtualizaParametrosRel1()

        ' Values are matched to this column list purely by position: 42 names here against 42
        ' values in the tuple appended on the next line. The list is copied verbatim into every
        ' block. Adding, removing or reordering a column therefore means changing all 39 copies
        ' and all 39 tuples together; otherwise values shift into the wrong columns, or the count
        ' mismatch makes the statement fail. Both string pieces start with a space so the words
        ' stay apart when joined.
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 1, read by position: tmLinha 0, nrLinhasPagina 70, nrColunas 2, inImpressaoGrade
        ' and inUsaTrueGrid 'N'. The title and first header are in 'Roman 17cpi' size 10, with 1
        ' line after the header. dsCabecalho2 is null, with font ' ' and size 0. The data font is
        ' 'Courier New' 10, inSaidaPadrao 2, file 'Bairr@@@.rel', four null figure sizes, nrCopias
        ' 1 and inImprimePanoFundo -1. Chr(14) is concatenated between 'Pag. ' and '####' because
        ' a control character cannot be typed inside a VB string literal.
        glbSQL += " values (1.00,'Bairro',0.00,70.00,2.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Bairros - Ordem <@             @>                                   Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Bairr@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' supExecutaSQL is used as a Boolean success test. Every call in the routine passes the
        ' same 0 and glbDataBaseODBC, so pointing the seeding at another connection means changing
        ' all 39 calls.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The flag is only ever set to True here, never back to False, so an earlier True
            ' survives a fully successful run. A caller wanting a clean result must clear the flag
            ' before calling.
            lofOcorreuErro = True
            ' Leaving at once skips every later block. A failure on report 1 writes nothing from
            ' this routine, while a failure on report 20 leaves reports 1 to 19 in the table with
            ' no attempt here to remove them. Running the routine again re-sends the same inserts
            ' from report 1 on; whether duplicate cdRelatorio values are rejected depends on the
            ' table, not on this code.
            Exit Sub
        End If

        ' Each block starts glbSQL with = rather than +=, which discards the previous statement.
        ' If a block began with += instead, the earlier INSERT would be prefixed to the new one
        ' and that execution would fail.
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 2 sets the template most later rows copy: 61 lines per page, and 'Courier New'
        ' size 10 for title, first header and data. dsCabecalho2 is null while its font is still
        ' 'Courier New' size 10, unlike report 1's ' ' and 0. Its first header marks one '<@ @>'
        ' span, after 'Data Ref.', where report 1 marks two. Each span from '<@' to '@>', spaces
        ' included, is stored as literal text, so editing the padding changes the stored span
        ' width.
        glbSQL += " values (2.00,'Estado Civil',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Estado Civil - Ordem Numérica                                       Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Esciv@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 3's first header ends in plain spaces with no '<@ @>' span, so it has no Data
        ' Ref. field, unlike reports 1 and 2. Its other values match report 2 except the code, the
        ' name, the header wording and the file 'GrIns@@@.rel'. Accented names such as 'Grau
        ' Instrução' are spliced into the SQL text exactly as they stand.
        glbSQL += " values (3.00,'Grau Instrução',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Grau Instrução - Ordem Numérica                      ','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'GrIns@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 4 differs from report 2 in five positions: cdRelatorio, nmRelatorio, nrColunas (5
        ' instead of 3), the first header text and the file 'Tplog@@@.rel'. The other 37 values
        ' are identical. Numbers are written as literal text with a period, such as 61.00, so the
        ' statement text does not depend on the machine's regional settings.
        glbSQL += " values (4.00,'Tipo de Logradouro',0.00,61.00,5.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tipo Logradouro - Ordem Numérica                                              Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Tplog@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 5 keeps report 2's 3 columns and differs only in code, name, first-header wording
        ' and the file 'Nacio@@@.rel'. The run of spaces before 'Data Ref.' is part of the
        ' literal, so where that text sits on the line is fixed here, not computed.
        glbSQL += " values (5.00,'Nacionalidade',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Nacionalidade - Ordem Numérica                                      Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Nacio@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 6 has the same shape as report 5, with 3 columns and the file 'Grdep@@@.rel'.
        ' Every file name here ends in '@@@.rel' after a prefix whose length varies between rows:
        ' five letters in most, four in reports 20, 22 and 36, and three in report 19.
        glbSQL += " values (6.00,'Grau Dependência',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Grau Dependência - Ordem Numérica                                   Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Grdep@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 7 uses 9 columns and, like report 3, ends its first header in spaces without a
        ' Data Ref. span. The trailing spaces are stored as part of the value, so trimming them
        ' changes what the table holds.
        glbSQL += " values (7.00,'Logradouro',0.00,61.00,9.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela Logradouro - Ordem Numérica              ','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Logra@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 8 repeats report 2's layout with 3 columns, its own header wording and the file
        ' 'Turno@@@.rel'.
        glbSQL += " values (8.00,'Turno',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Turno - Ordem Numérica                                              Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Turno@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 9 has 5 columns and no Data Ref. span. Every value is pasted into the SQL as a
        ' quoted literal, so a name or header containing an apostrophe would end the literal
        ' early. Such a character would have to be doubled in the text for the statement to run.
        glbSQL += " values (9.00,'Órgão',0.00,61.00,5.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Órgão - Ordem Numérica          ','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Orgao@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 10 returns to report 1's mixed setup: 70 lines, 'Roman 17cpi' headings over
        ' 'Courier New' data, with 5 columns. inAlinhamentoCabecalho2 is 2 here although
        ' dsCabecalho2 is null, and the header wording states alphabetical rather than numeric
        ' order.
        glbSQL += " values (10.00,'Unidade Federação',0.00,70.00,5.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Unidade Federação - Ordem Alfabética                                Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,2.00,0.00,'Courier New',10.00,2.00,'UnFed@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 11 matches report 2 apart from its code, name, header text and the file
        ' 'VRais@@@.rel'.
        glbSQL += " values (11.00,'Vínculo RAIS',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Vínculo RAIS - Ordem Numérica                                       Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'VRais@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 12 departs from its neighbours in several positions. dsCabecalho2 is ' ' rather
        ' than null, and dsCaminhoFigura and dsTextoFinal are null rather than ' '.
        ' inSaidaCriptografada is 1 rather than -1, and it has 11 columns. Anything reading these
        ' columns meets both null and a single space in the same column across rows.
        glbSQL += " values (12.00,'Tipo de Admissão',0.00,61.00,11.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela Tipo de Admissão - Ordem Numérica                                      Data Ref. <@       @>','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'TpAdi@@@.rel',0.00,-1.00,null,null,-1.00,1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 13 uses 70 lines, 11 columns and 'Roman 17cpi' for every font, data included. Its
        ' first header carries four marked spans: after 'Protocolo', after '-', after 'a' and
        ' after 'Data Ref.'. Its title also pads more spaces before 'Pag.' than the table reports
        ' above do. dsCabecalho2 is ' ' here.
        glbSQL += " values (13.00,'Protocolo Vale Transporte (sintético)',0.00,70.00,11.00,'N','N','<@                                         @>                                                                           Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Vale Transporte - Protocolo <@            @>- <@        @>a <@        @>      Data Ref. <@       @>      ','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ProVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 14 stores nrColunas as 0, unlike the positive counts of reports 1 to 13. It uses
        ' 'Roman 17cpi' for title, header and data. Any reader of nrColunas has to accept 0 for
        ' this row.
        glbSQL += " values (14.00,'Tipo Desligamento',0.00,61.00,0.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela Tipo Desligamento - Ordem Numérica                                     Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'TpDes@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 15 differs from report 13 in cdRelatorio, nmRelatorio and nrColunas, 17 against
        ' 11. The title, the header wording and the file text 'ProVa@@@.rel' are the same in both
        ' rows, so a lookup by file text alone would match both.
        glbSQL += " values (15.00,'Protocolo Vale Transporte (Individual)',0.00,70.00,17.00,'N','N','<@                                         @>                                                                           Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Vale Transporte - Protocolo <@            @>- <@        @>a <@        @>      Data Ref. <@       @>      ','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ProVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 16 is the only row in 'Roman 20cpi', used for title, header and data alike. Like
        ' report 14, it stores nrColunas 0. Its title and header carry extra padding, which places
        ' the page and Data Ref. fields further right than in the 'Courier New' tables.
        glbSQL += " values (16.00,'Afastamento',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 20cpi',10.00,0.00,0.00,'Tabela Afastamento - Ordem Numérica                                                                               Data Ref. <@       @>','Roman 20cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 20cpi',10.00,2.00,'MAfas@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 17 has 3 columns and a header stating date order. Its second-header font is ' '
        ' with size 0 while dsCabecalho2 is null, the same pairing report 1 uses.
        glbSQL += " values (17.00,'Indicador Econômico',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Indicador Econômico - Ordem de Data                                 Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'IEcon@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 18 has 5 columns and no Data Ref. span in its first header. It keeps 'Courier
        ' New' size 10 as the second-header font even though dsCabecalho2 is null.
        glbSQL += " values (18.00,'Constante de Cálculo',0.00,61.00,5.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Constante de Cálculo - Ordem Numérica             ','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Const@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 19 puts three spaces after 'Pag.' instead of one, which shifts Chr(14) and '####'
        ' two positions right. Its first header ends with a marked span that already holds
        ' reference text instead of blanks. Its file prefix is three letters, 'CBO', followed by
        ' the usual '@@@' run.
        glbSQL += " values (19.00,'CBO Cargo',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag.   " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de CBO - Ordem Numérica                                                  <@Data Ref. 01/1999@>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'CBO@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 20 matches report 2 apart from its code, name, header wording and the four-letter
        ' prefix in 'MEvo@@@.rel'.
        glbSQL += " values (20.00,'Motivo Evolução Salarial',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Motivo Evolução Salarial - Ordem Numérica                           Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'MEvo@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 21 has 11 columns and otherwise follows report 2's pattern, with the file
        ' 'Banco@@@.rel'.
        glbSQL += " values (21.00,'Banco',0.00,61.00,11.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Banco - Ordem Numérica                                              Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Banco@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 22 copies report 19's shape: three spaces after 'Pag.', a final span holding
        ' fixed text, dsCabecalho2 null with font ' ', and 3 columns. Its file is 'Psal@@@.rel'.
        glbSQL += " values (22.00,'Plano Salarial',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag.   " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Plano Salarial - Ordem Numérica                                       <@Data Ref. 01/1999@>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Psal@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 23 is the first row whose dsCabecalho2 carries real text, a line of column
        ' labels, with nrColunas 10 and nrLinhasAposCabecalho2 0. The label positions come only
        ' from the spaces inside this literal. Accented characters such as 'Código' sit inside
        ' that label text too.
        glbSQL += " values (23.00,'Faixa de Cálculo',0.00,61.00,10.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela Faixa de Cálculo - Ordem Numérica                                      Data Ref. <@       @>','Courier New',10.00,0.00,1.00,'Código Faixa                                Piso              Teto                     Tipo','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'FxCal@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 24 also fills dsCabecalho2 with column labels and sets nrColunas to 8. Its first
        ' header has no Data Ref. span and ends in spaces.
        glbSQL += " values (24.00,'Faixa de Tempo',0.00,61.00,8.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela Faixa de Tempo - Ordem Numérica              ','Courier New',10.00,0.00,1.00,'Cód.Faixa                  Tipo  Mês   Dt.Início     Dt.Fim              Piso              Teto','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'FxTmp@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 25 has 9 columns and follows report 2's pattern, with the file 'Sindi@@@.rel'.
        glbSQL += " values (25.00,'Sindicato',0.00,61.00,9.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Sindicato - Ordem Numérica                                          Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Sindi@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 26 is the only row at size 8 for title, header and data. Its first header carries
        ' three spans: two after 'Organograma' and one after 'Data Ref.'. Its title pads more
        ' spaces before 'Pag.' than the size-10 tables do. dsCabecalho2 is ' ' and nrColunas is
        ' 11.
        glbSQL += " values (26.00,'Lotação',0.00,61.00,11.00,'N','N','<@                                         @>                                                                 Pag. " & Chr(14) & "####','Courier New',8.00,0.00,0.00,'Tabela de Lotação - Ordem Numérica   -   Organograma <@  @> <@                                      @> Data Ref. <@       @>','Courier New',8.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',8.00,2.00,'Lotac@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 27 has 3 columns and no Data Ref. span. It has a 'Courier New' second-header font
        ' under a null dsCabecalho2.
        glbSQL += " values (27.00,'Histórico Contábil',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Histórico Contábil - Ordem Numérica                      ','Courier New',10.00,0.00,1.00,null,'Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'HiCon@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 28 sets nrLinhasPagina to 60, one fewer than the 61-line tables. It has 7 columns
        ' and uses 'Roman 17cpi' throughout.
        glbSQL += " values (28.00,'Incidência de Cálculo',0.00,60.00,7.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Incidência de Cálculo - Ordem Numérica                                        Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Incid@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 29 has 5 columns, no Data Ref. span, and ' ' as the second-header font with size
        ' 0.
        glbSQL += " values (29.00,'Conta Contábil',0.00,61.00,5.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Conta Contábil - Ordem Numérica                      ','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Conta@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 30 opens its first header with a marked span right after 'Tabela de Cargo - '. It
        ' has 15 columns, the largest count after report 15's 17. Like report 19, it ends with a
        ' span holding fixed text and puts three spaces after 'Pag.'. dsCabecalho2 is ' '.
        glbSQL += " values (30.00,'Cargo',0.00,61.00,15.00,'N','N','<@                                         @>                                        Pag.   " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Cargo - <@                        @>                                  <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Cargo@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 31 uses 'Roman 10cpi', the only row with that font, with 60 lines and 13 columns.
        ' nrLinhasAposCabecalho1 is 0 here, unlike the 1 used in the rows above. dsCabecalho2
        ' holds a line of dashes, with 0 lines after it as well.
        glbSQL += " values (31.00,'Verba',0.00,60.00,13.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 10cpi',10.00,0.00,0.00,'Tabela de Verba - <@                        @>                                Data Ref. <@       @>','Roman 10cpi',10.00,0.00,0.00,'------------------------------------------------------------------------------------------------','Roman 10cpi',10.00,0.00,0.00,'Roman 10cpi',10.00,2.00,'Verba@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 32 repeats report 31's arrangement in 'Courier New': a marked span after the
        ' title words, nrLinhasAposCabecalho1 0, and a dashed dsCabecalho2. It has 5 columns at 61
        ' lines per page.
        glbSQL += " values (32.00,'Base das Incidências de Cálculo',0.00,61.00,5.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Base das Incidências de Cálculo - <@                        @>                Data Ref. <@       @>','Courier New',10.00,0.00,0.00,'-----------------------------------------------------------------------------------------------','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'BaseI@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 33 has 11 columns and ' ' as the second-header font, with the file
        ' 'Horar@@@.rel'.
        glbSQL += " values (33.00,'Horário',0.00,61.00,11.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Horários - Ordem Numérica                                           Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Horar@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 34 has 3 columns, a header stating date order without a Data Ref. span, and the
        ' file 'Calen@@@.rel'.
        glbSQL += " values (34.00,'Indicador Econômico',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Calendário - Ordem de Data          ','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Calen@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 35 has 5 columns, no Data Ref. span, and the file 'Jorna@@@.rel'.
        glbSQL += " values (35.00,'Jornada',0.00,61.00,5.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Jornada - Ordem Numérica                      ','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Jorna@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 36 has 3 columns and a Data Ref. span, with a four-letter prefix in
        ' 'FaRe@@@.rel'.
        glbSQL += " values (36.00,'Faixa Salarial para Reajuste',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Reajuste Por Faixa Salarial                                                   Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'FaRe@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 37 goes back to 70 lines in 'Roman 17cpi' with 3 columns. Its title has fewer
        ' spaces before 'Pag.' than report 1, followed by three spaces, and its header ends with a
        ' span holding fixed text.
        glbSQL += " values (37.00,'Empresa Transporte',0.00,70.00,3.00,'N','N','<@                                         @>                                     Pag.   " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Empresa Transporte - Ordem Numérica                                <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'EmpVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 38 uses 'Courier New' size 10 with long padding runs in both title and header.
        ' Its final span holds fixed text written with a colon after 'Data Ref'.
        glbSQL += " values (38.00,'Meio de Transporte',0.00,61.00,3.00,'N','N','<@                                         @>                                                                Pag.   " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Meio Transporte - Ordem Numérica                                                              <@Data Ref: 01/1999@>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'MeiVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 39 is the last block: 70 lines, 7 columns, 'Roman 17cpi' throughout, and the same
        ' colon-style fixed-text final span as report 38.
        glbSQL += " values (39.00,'Linha Transporte',0.00,70.00,7.00,'N','N','<@                                         @>                                                               Pag.   " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Linha Transporte - Ordem Numérica                                                            <@Data Ref: 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'LinVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' Reaching past this check means all 39 rows were accepted. The routine then ends without
        ' touching lofOcorreuErro, so success shows only as the flag staying as it was before the
        ' call.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub

End Module
