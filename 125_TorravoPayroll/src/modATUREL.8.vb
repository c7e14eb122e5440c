' Seeds the ParametrosRelatorio table with page-layout settings for a fixed list of reports, one
' INSERT per report, sent over the shared ODBC connection glbDataBaseODBC. Each statement is built
' in the shared glbSQL buffer, column list first and VALUES part second, then handed to an
' executor whose False result marks a failure. A failure sets the module flag lofOcorreuErro. In
' AtualizaParametrosRel7 it also skips every later insert, so rows go in strictly in the order
' shown, and nothing here undoes rows already written. AtualizaParametrosRel8 adds one more report
' through funExecutaSQLEx and also fills the extra column tmPapel.
Imports SULibrary

Module modATUREL

    ''' <summary>
    ''' Error flag shared by both subs. It is only ever set to True in this module and never cleared
    ''' here, so once a statement fails it stays True across later calls.
    ''' </summary>
    Dim lofOcorreuErro As Boolean

    ''' <summary>
    ''' Inserts report codes 235 to 243, then 9998 and 9999, one statement at a time. Each block
    ''' overwrites glbSQL entirely, so no text carries over between reports. The first failed
    ''' statement sets lofOcorreuErro and leaves the sub, so later codes are not written. Nothing
    ''' checks whether a row for a code already exists before inserting.
    ''' </summary>
    Private Sub AtualizaParametrosRel7()
        'EVENTO CONTÁBIL - VERBA INTEGRAÇÃO
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Positional example for code 235: the fourth value, 0.00, goes to nrLinhasPagina, the
        ' 26th, 'EvInt@@@.rel', to dsNomeArquivo, and the last six nulls fill nrCopias through
        ' inUtilizaAssinatura. Text values are pasted straight between single quotes, so any new
        ' text with an apostrophe must have it doubled. The title literal is split so the
        ' character with code 14, produced by ChrW(14), sits right before the '####' run, since it
        ' cannot be typed into the literal. The '<@ @>' markers are stored as plain text here.
        glbSQL = glbSQL & " values (235.00,'Evento Contabil-Verba Integração',0.00,0.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'EvInt@@@.rel',null,null,' ',' ',-1.00,-1.00,0.00,0.00,0.00,0.00,null,null,null,null,null,null)"

        ' The executor reports success as True. On False the flag is raised and the sub returns at
        ' once, which keeps every later report code from being inserted.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'EVENTO CONTÁBIL - VERBA INCIDÊNCIA
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Code 236 is identical to 235 except for its code, its name and the file pattern
        ' 'EvInc@@@.rel', so the two share the same header layout.
        glbSQL = glbSQL & " values (236.00,'Evento Contabil-Verba Incidência',0.00,0.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'EvInc@@@.rel',null,null,' ',' ',-1.00,-1.00,0.00,0.00,0.00,0.00,null,null,null,null,null,null)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'RLTRC - RELAÇÃO PADRÃO CARGO
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Codes 237 to 239 differ from 235 and 236 in their layout: nrLinhasPagina is 70, the
        ' title and data fonts are size 8, and the four image values are null. The tail reads 1.00
        ' for nrCopias, 0.00 for both margins, -1.00 for inImprimePanoFundo, and 0.00 for
        ' inOrientacao and inUtilizaAssinatura.
        glbSQL = glbSQL & " values (237.00,'Relação Padrão Cargo',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'TPRPC@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'RLTRV - RELAÇÃO VERBA PADRÃO
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        glbSQL = glbSQL & " values (238.00,'Relação Verba Padrão',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'TPRVP@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'relatorio de socicitação de tempo anterior
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Same layout as 237 and 238, with only the code, the name and the 'EECD@@@.rel' pattern
        ' changed.
        glbSQL = glbSQL & " values (239.00,'Demonstrativo de Tempo Anterior',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'EECD@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'CADAOCORRENCIA - Cadastramento Ocorrência
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Codes 240 and 241 set the four image values to 0.00 and nrCopias to 1.00. They leave
        ' margins, background, orientation and signature null, which differs from the 237 to 239
        ' rows where those hold 0.00 or -1.00.
        glbSQL = glbSQL & " values (240.00,'Cadastramento Ocorrência',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'LqCaO@@@.rel',null,null,' ',' ',-1.00,-1.00,0.00,0.00,0.00,0.00,1.00,null,null,null,null,null)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'RELOCOR - Ocorrência Arquivo Retorno
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        glbSQL = glbSQL & " values (241.00,'Ocorrência Arquivo Retorno',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'LqOco@@@.rel',null,null,' ',' ',-1.00,-1.00,0.00,0.00,0.00,0.00,1.00,null,null,null,null,null)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' UGPMATGP-217 GpRelTMG
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Code 242 uses 90 lines per page and a wider title gap before 'Pag.'. Its first header
        ' has no 'Data Ref.' marker. It sets inAcentuacao and inSaidaCriptografada to 0.00 and
        ' both margins and inOrientacao to 2.00, while nrCopias is 1.00 and inImprimePanoFundo is
        ' -1.00.
        glbSQL = glbSQL & " values (242.00,'Relatório Corte Estadual Exemplo',0.00,90.00,0.00,'N','N','<@                                         @>                                                                                                    Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'GpRelTMG@@@.rel',0.00,null,' ',' ',-1.00,0.00,null,null,null,null,1.00,2.00,2.00,-1.00,2.00,0.00)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '             DeIn   Lotações do Orçamento com Local Contábil Relatório

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Code 243 puts fixed text plus two markers in dsCabecalho1 and leaves dsCabecalho2 null,
        ' with a single space as its font name. It uses 61 lines per page, inAcentuacao 0.00 and
        ' inVisualizacao -1.00. The trailing space in the name is stored as written.
        glbSQL = glbSQL & " values (243.00,'Lotações do Orçamento com Local Contábil ',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Lotações do Orçamento com Local Contábil    <@                                 @>                                     Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,null,' ',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'DeIn@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Codes 9998 and 9999 sit far outside the 235 to 244 run. Both use the same 'sulog@@@.rel'
        ' file pattern, and their titles end with 'Página: ', the code-14 character and 'PPPP'
        ' instead of 'Pag. ' and '####'.
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Uses the 10cpi font throughout and named markers such as NmCliente and NmUsua. The
        ' second header is null, with a single space as its font name and size 0.00.
        glbSQL = glbSQL & " values (9998.00,'Relatório de Permissões de Acesso',0.00,0.00,0.00,'N','N','<@NmCliente                           @>                                                                               Página: " & ChrW(14) & "PPPP','Roman 10cpi',10.00,0.00,0.00,'Permissões de Acesso às Funções do Sistema - Usuário <@NmUsua@>','Roman 10cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 10cpi',10.00,2.00,'sulog@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Uses size 17 for the title, the first header and the data. Unlike the others, the second
        ' header is a fixed line of column captions with no markers, and the first header holds
        ' two named date markers.
        glbSQL = glbSQL & " values (9999.00,'Relatório de Histórico de Acessos',0.00,0.00,0.00,'N','N','<@nmEmpresa                          @>                                                                               Página: " & ChrW(14) & "PPPP','Roman 17cpi',17.00,0.00,0.00,'Histórico de Acessos às Funções do Sistema                                                          Período: <@DtInic@> a <@DtFina@>','Roman 17cpi',17.00,0.00,1.00,'        Opção      Data         Hora    Nome do usuário                                       Matrícula              CPF/CGC','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',17.00,2.00,'sulog@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"

        ' The last insert needs no Exit Sub after the flag is raised, because nothing follows it.
        ' A new report added below must bring its own early exit to keep the stop-on-first-failure
        ' rule.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True

        End If

    End Sub

    ''' <summary>
    ''' Inserts report code 244 alone, and its column list adds tmPapel as the 43rd column. Unlike
    ''' the Rel7 rows, numbers are written without decimals and NULL is uppercase.
    ''' </summary>
    Private Sub AtualizaParametrosRel8()
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura,tmPapel)"
        ' Positionally, 69 goes to nrLinhasPagina, 1 to nrColunas, -1 to inAcentuacao, and NULL to
        ' inVisualizacao, dsCaminhoFigura and dsTextoFinal. The final 0 is the tmPapel value, so
        ' the 43 values line up with the 43 listed columns. The first header literal is closed and
        ' then followed by spaces before the comma, which SQL ignores.
        glbSQL = glbSQL & " values (244,'Críticas do COVID19',0,69,1,'N','N','<@                                         @>                        ','Roman 17cpi',10,0,0,'Críticas do Indicador Funcional Covid-19         '                        ,'Roman 17cpi',10,0,1,'-------------------------------------------------------------------------------------------------------------','Roman 17cpi',10,0,0,'Roman 17cpi',10,2,'Criti@@@.rel',-1,NULL,NULL, NULL,0,0,0,0,0,0,1,0,0,-1,0,0,0)"

        ' Runs through funExecutaSQLEx rather than supExecutaSQL, with the same three arguments.
        ' With a single statement there is nothing to skip, so a failure only raises the flag.
        If Not funExecutaSQLEx(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
        End If


    End Sub

End Module
