' Seeds the ParametrosRelatorio table with fixed print-layout rows for report codes 40 through 78,
' one INSERT per code. Each row is written by rebuilding the shared glbSQL string as a column list
' plus a values list and passing it to supExecutaSQL with the glbDataBaseODBC connection. The
' inserts run strictly in code order. The first failed execute sets lofOcorreuErro and leaves the
' Sub, so callers learn of a failure only through that flag. Rows written before the failure stay
' in the table, because this routine does nothing to remove them.
Imports SULibrary

Partial Module modATUREL

#Region "Atualizar Dados"

#Region "Atualiza Parametros Relatorio 2"

  ''' <summary>
  ''' Takes no arguments and returns nothing, so its only effects are the table rows and, on
  ''' failure, lofOcorreuErro. It never sets the flag to False: after a full run the flag keeps
  ''' whatever value it had on entry. Because it stops at the first failed insert, a second run
  ''' after a failure starts again from code 40. The rows that already went in are attempted again.
  ''' </summary>
  Private Sub AtualizaParametrosRel2()

    ' The same 42 column names head every block below, and each values list must match them
    ' position by position. A value shifted by one slot can land in the wrong column if its type
    ' still fits. This line assigns with = rather than &, which throws away the statement the
    ' previous block left in glbSQL. Appending instead would send the old statement glued to the
    ' new one.
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Traced by position for code 40: nrLinhasPagina 70, nrColunas 15, title font 'Roman 17cpi' at
    ' size 10, and the first header followed by 1 line. dsCabecalho2 is null, with font ' ' and
    ' size 0. The data font is 'Roman 17cpi' 10, inSaidaPadrao 2, file pattern 'TarVa@@@.rel',
    ' nrCopias 1, and the four figure size and position values are null. ChrW(14) is built in VB
    ' and joined into the quoted title text between 'Pag.' and '####', so that character is stored
    ' inside the value.
    glbSQL = glbSQL & " values (40.00,'Tarifa Transporte',0.00,70.00,15.00,'N','N','<@                                         @>                                                                Pag.   " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Tarifa Transporte - Ordem Numérica                                                            <@Data Ref: 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'TarVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' supExecutaSQL gets the finished statement text, 0 as its second argument and
    ' glbDataBaseODBC. Only its Boolean result is looked at, and every block below uses this same
    ' three-argument call.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      ' The colon puts both statements on one line inside the If. Setting the flag before Exit Sub
      ' is the only signal the caller gets that codes from this one onward are missing.
      lofOcorreuErro = True : Exit Sub
    End If

    ' Each block restates the full column list instead of sharing it. A column added to or removed
    ' from this list has to be changed in all 39 blocks, together with the matching slot in each
    ' values list.
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 41 copies the code 40 layout but prints 7 columns instead of 15. The title and header
    ' are padded with runs of spaces, so their right-hand parts sit at fixed character positions.
    ' Shortening or lengthening the inner text moves 'Pag.' and the text inside the markers
    ' sideways.
    glbSQL = glbSQL & " values (41.00,'Período Transporte',0.00,70.00,7.00,'N','N','<@                                         @>                                                                Pag.   " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Período Transporte - Ordem Numérica                                                           <@Data Ref: 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'PerVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' A failure at this point leaves only code 40 in the table. Codes 41 through 78 are not
    ' attempted.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 42 uses 13 columns and a wider title padding than 40 and 41. nmRelatorio carries
    ' accented characters inside the SQL literal, so the statement text depends on the connection
    ' accepting them. inAcentuacao is still 0 here, as it is in the tail of every row in this
    ' routine.
    glbSQL = glbSQL & " values (42.00,'Usuário Vale Transporte',0.00,70.00,13.00,'N','N','<@                                         @>                                                                                Pag.   " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Usuário Linha Transporte - Ordem Numérica                                                                     <@Data Ref: 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'UsuVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' If this third insert fails, codes 40 and 41 are already stored and 42 through 78 are never
    ' tried.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 43 switches title, header and data fonts to 'Courier New' and uses 60 lines per page.
    ' Its header holds three spans, each opened by <@ and closed by @>, in place of the fixed text
    ' used inside the markers of codes 40 to 42. The widths between the markers are part of the
    ' stored text. The file pattern is 'Reave@@@.rel'.
    glbSQL = glbSQL & " values (43.00,'Reajuste de Verbas',0.00,60.00,15.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Reajuste Automático de Verbas - <@                        @>                  Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Reave@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 44 stores nrColunas 0, uses 'Roman 10cpi' for all three font slots and sets 60 lines
    ' per page. Apart from those values and the texts, the tail of the row is the same as code 40.
    glbSQL = glbSQL & " values (44.00,'Declaração Aquisição Vale Transporte',0.00,60.00,0.00,'N','N','<@                                         @>                                                                Pag.   " & ChrW(14) & "####','Roman 10cpi',10.00,0.00,0.00,'Declaração Para Aquisição Vale Transporte                                                               <@Data Ref. 01/1999@>','Roman 10cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 10cpi',10.00,2.00,'DecVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 45 is the first row here whose dsCabecalho2 is a single space ' ' rather than null.
    ' Code that reads that column and tests it for null will see a value for this report, though
    ' both leave the second header blank.
    glbSQL = glbSQL & " values (45.00,'Posição Financeira Vale Transporte',0.00,70.00,13.00,'N','N','<@                                         @>                                       Pag.   " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Financeira do Vale Transporte                                          <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'PosVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 46 prints 17 columns. Its header has four marker spans, and the trailing spaces after
    ' the last span are part of the stored value. dsCabecalho2 is again ' ' rather than null, as
    ' in code 45.
    glbSQL = glbSQL & " values (46.00,'Protocolo Vale Transporte',0.00,70.00,17.00,'N','N','<@                                         @>                                                                         Pag.   " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Vale Transporte - Protocolo <@            @>- <@        @>a <@        @>                                         Data Ref. <@       @>      ','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ProVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 47 uses 5 columns. Its file pattern 'PerVa@@@.rel' is the same string as code 41, so
    ' two reports share one name pattern. Only cdRelatorio keeps the rows apart.
    glbSQL = glbSQL & " values (47.00,'Percentual Limite Vale Transporte',0.00,70.00,5.00,'N','N','<@                                         @>                                           Pag.   " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Percentual Limite Desconto Vale Transporte                                         <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'PerVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 48 uses 5 columns and the file pattern 'OcoVa@@@.rel'. Code 57 further down reuses that
    ' pattern.
    glbSQL = glbSQL & " values (48.00,'Ocorrências Cálculo do Vale Transporte',0.00,70.00,5.00,'N','N','<@                                         @>                                                                Pag.   " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Ocorrências no Cálculo do Vale Transporte                                                               <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'OcoVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 49 uses 61 lines per page and 13 columns. Its title has one space between 'Pag.' and
    ' ChrW(14), where codes 40 to 42 have three. The title strings differ in spacing from row to
    ' row, so copying one row's title into another changes where the page label falls.
    glbSQL = glbSQL & " values (49.00,'Ficha Financeira por Verba',0.00,61.00,13.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Emissão Ficha Financeira Verba: <@                    @>                      Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Fiver@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 50 stores nrColunas 0 and 61 lines per page. Its header ends with a 'Data Ref.' label
    ' and one marker span. The file pattern is 'Ausen@@@.rel'.
    glbSQL = glbSQL & " values (50.00,'Ausência',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Ausência - Ordem Numérica                                                                               Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Ausen@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' When this block fails, codes 40 through 49 are already stored. Code 50 and everything after
    ' it is left out.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 51 uses 11 columns and the same 'ProVa@@@.rel' file pattern as code 46. Its header
    ' carries three marker spans and ends with trailing spaces that are stored as part of the
    ' text.
    glbSQL = glbSQL & " values (51.00,'Resumo Protocolo Vale Transporte',0.00,70.00,11.00,'N','N','<@                                         @>                                                  Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Resumo para Aquisição do Vale Transporte <@        @>a <@        @>                   Data Ref. <@       @>      ','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ProVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 52 prints 24 columns, the most of any row in this routine. Its header reserves a very
    ' wide marker span between 'Ficha Financeira - ' and the 'Data Ref.' span.
    glbSQL = glbSQL & " values (52.00,'Ficha Financeira',0.00,70.00,24.00,'N','N','<@                                         @>                                                                                Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Ficha Financeira - <@                                                                                          @>     Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Ficha@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 53 has a header of plain text with no padding or marker span. All fonts are 'Courier
    ' New'. Its file pattern 'Pess@@@.rel' has four letters before @@@, where most rows have five,
    ' so the prefix length is not fixed.
    glbSQL = glbSQL & " values (53.00,'Dados da Pessoa',0.00,61.00,7.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Dados da Pessoa','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Pess@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 54 is the first row here with a real second header, 'Ordem Numerica', in 'Courier New'
    ' 10. The first header is followed by 1 line (nrLinhasAposCabecalho1) and the second by 0
    ' (nrLinhasAposCabecalho2).
    glbSQL = glbSQL & " values (54.00,'Conselho Regional',0.00,61.00,7.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Conselho Regional                       ','Courier New',10.00,0.00,1.00,'Ordem Numerica                  ','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Conse@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' A failure here leaves codes 40 to 53 stored. Code 54 and the rest are not attempted.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 55 sets each section's font on its own. The title and first header use 'Roman 17cpi',
    ' while the second header 'Ordem Alfabética' and the data use 'Courier New'. It prints 4
    ' columns on 70-line pages.
    glbSQL = glbSQL & " values (55.00,'Municípios',0.00,70.00,4.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Municípios                                                          Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'Ordem Alfabética                 ','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Munic@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 56 uses 11 columns, 'Courier New' throughout and the file pattern 'TraLo@@@.rel'. Its
    ' header ends with one 'Data Ref.' marker span after fixed padding.
    glbSQL = glbSQL & " values (56.00,'Transferência Realizadas',0.00,70.00,11.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Transferência Realizadas                                                      Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'TraLo@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 57 reuses the 'OcoVa@@@.rel' pattern of code 48. It prints 15 columns, and its header
    ' is plain text with no marker span.
    glbSQL = glbSQL & " values (57.00,'Emissão Histórico Transferência',0.00,70.00,15.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Emissão Histórico Transferência','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'OcoVa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 58 uses 5 columns and the file pattern 'TraOc@@@.rel'. The header text repeats
    ' nmRelatorio, then padding, then a 'Data Ref.' span.
    glbSQL = glbSQL & " values (58.00,'Ocorrências na Transferência Lotação',0.00,70.00,5.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Ocorrências na Transferência Lotação                                          Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'TraOc@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 59 uses 7 columns on 61-line pages. Its header contains two consecutive spaces after
    ' 'Organogramas', which are stored as written.
    glbSQL = glbSQL & " values (59.00,'Organograma',0.00,61.00,7.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Organogramas  - Ordem Numérica                                      Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Organ@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 60 prints 3 columns on 61-line pages and uses the file pattern 'Local@@@.rel'.
    ' Otherwise it has the same layout values as code 59.
    glbSQL = glbSQL & " values (60.00,'Local',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Local - Ordem Numérica                                              Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Local@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 61 is the first row in this routine whose inUsaTrueGrid is 'S'. inImpressaoGrade stays
    ' 'N'. The file pattern is 'LayoutF@@@.rel', with seven letters before @@@.
    glbSQL = glbSQL & " values (61.00,'Ficha Registro',0.00,61.00,7.00,'N','S','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Layout exportacao Ficha de Registro - Historico do Empregado','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'LayoutF@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 62 matches code 61 in every value except cdRelatorio and the header text, which ends in
    ' a trailing space. It shares the 'LayoutF@@@.rel' pattern and nmRelatorio 'Ficha Registro'.
    glbSQL = glbSQL & " values (62.00,'Ficha Registro',0.00,61.00,7.00,'N','S','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Layout exportacao Ficha de Registro ','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'LayoutF@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' If this insert fails, the two 'Ficha Registro' rows already stored are codes 61 only; 62
    ' through 64 are missing.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 63 carries the same nmRelatorio 'Ficha Registro' as codes 61, 62 and 64. It goes back
    ' to inUsaTrueGrid 'N', stores nrColunas 0, uses 'Roman 17cpi' and the file pattern
    ' 'FichR@@@.rel'. nmRelatorio is not unique across these rows, so only cdRelatorio identifies
    ' a report.
    glbSQL = glbSQL & " values (63.00,'Ficha Registro',0.00,61.00,0.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Ficha de Registro - Historico do Empregado                                    Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'FichR@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 64 sets inUsaTrueGrid to 'S' again. Its header is nothing but a marker span, the same
    ' width as the one at the start of the title, and its file pattern is 'Org@@@.rel'.
    glbSQL = glbSQL & " values (64.00,'Ficha Registro',0.00,61.00,7.00,'N','S','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'<@                                         @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Org@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 65 uses 3 columns and the file pattern 'Moeda@@@.rel'. Its layout values match codes 59
    ' and 60.
    glbSQL = glbSQL & " values (65.00,'Moeda',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Moeda - Ordem Numérica                                              Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Moeda@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 66 is the only row here with nrLinhasAposTitulo 1 and nrLinhasAposCabecalho1 3. Traced:
    ' title, one line, 'Comprovante de Entrega', three lines, then data. It stores nrColunas 0 on
    ' 60-line pages, with dsCabecalho2 ' '.
    glbSQL = glbSQL & " values (66.00,'Afastamento',0.00,60.00,0.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,1.00,'Comprovante de Entrega','Courier New',10.00,0.00,3.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'movaf@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' A failure at this point leaves codes 40 to 65 stored and stops before 66.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 67 prints 9 columns on 70-line pages in 'Courier New'. Its header is plain text, and
    ' its file pattern is 'movFi@@@.rel'.
    glbSQL = glbSQL & " values (67.00,'Movimento Fixo',0.00,70.00,9.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Relação Movimento Fixo','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'movFi@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 68 matches code 67 except for the code, the name, the header text and the file pattern
    ' 'movVA@@@.rel'. The case of the letters in the pattern differs from row to row and is stored
    ' as written.
    glbSQL = glbSQL & " values (68.00,'Movimento Variável',0.00,70.00,9.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Relação Movimento Variável','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'movVA@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 69 widens the code 67 layout to 15 columns and uses the file pattern 'movEM@@@.rel'.
    glbSQL = glbSQL & " values (69.00,'Movimento Empréstimo',0.00,70.00,15.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Relação Movimento Empréstimo','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'movEM@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 70 prints 19 columns in 'Roman 17cpi'. Its title has a longer run of padding before
    ' 'Pag.' than the 'Courier New' rows around it.
    glbSQL = glbSQL & " values (70.00,'Movimento Ausência',0.00,70.00,19.00,'N','N','<@                                         @>                                                                                Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Movimento Ausência                                                                                        Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'movAU@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 71 sets dsCabecalho2 to ' Matr/Contr Nome', with a leading space, in 'Roman 17cpi' 10.
    ' Its first header is followed by 1 line and the second header by 0. The file pattern is
    ' 'movFU@@@.rel'.
    glbSQL = glbSQL & " values (71.00,'Movimento Contrato',0.00,70.00,9.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Movimento Contrato                                                                                        Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,' Matr/Contr Nome','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'movFU@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 72 returns to the 9-column 'Courier New' layout of code 67, with the file pattern
    ' 'movFE@@@.rel'.
    glbSQL = glbSQL & " values (72.00,'Movimento Férias',0.00,70.00,9.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Relação Movimento Férias','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'movFE@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 73 has nmRelatorio 'Comunicação/Cancelamento de Férias', but its printed header is only
    ' 'Comunicação de Férias'. It prints 5 columns on 61-line pages. Its file pattern
    ' 'ComFer@@@.rel' has six letters before @@@.
    glbSQL = glbSQL & " values (73.00,'Comunicação/Cancelamento de Férias',0.00,61.00,5.00,'N','N','<@                                         @>                                        Pag. " & ChrW(14) & "####','Courier New',10.00,0.00,0.00,'Comunicação de Férias','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'ComFer@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 74 stores null for dsTituloPrincipal, dsCabecalho1 and dsCabecalho2, with font name ' '
    ' and size 0 for each. Only the data font 'Roman 17cpi' 10 is set. Because the title is null,
    ' ChrW(14) is not part of this statement. The row has 60 lines per page and 0 columns.
    glbSQL = glbSQL & " values (74.00,'Aviso Dispensa',0.00,60.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'AviDi@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' If this fails, codes 40 to 73 are stored and codes 74 through 78 are never written.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 75 uses the empty heading layout of code 74, with 75 lines per page and the file
    ' pattern 'Resc@@@.rel'.
    glbSQL = glbSQL & " values (75.00,'Rescisao',0.00,75.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Resc@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 76 stores nrLinhasPagina 0 and nrColunas 0, and uses the file pattern 'Resci@@@.rel'.
    ' Both differ from code 75 by one value.
    glbSQL = glbSQL & " values (76.00,'Rescisao Especial',0.00,0.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Resci@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 77 matches code 76 in every value but cdRelatorio and nmRelatorio, including the shared
    ' 'Resci@@@.rel' pattern.
    glbSQL = glbSQL & " values (77.00,'Rescisao Agaprint',0.00,0.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Resci@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 78 is the last row written. It has the same nmRelatorio 'Rescisao' as code 75 but 73
    ' lines per page and the 'Resci@@@.rel' pattern of codes 76 and 77. The 'Resc@@@.rel' pattern
    ' is not used here.
    glbSQL = glbSQL & " values (78.00,'Rescisao',0.00,73.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Resci@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' When this last insert succeeds, the Sub falls through to End Sub without touching
    ' lofOcorreuErro.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True : Exit Sub
    End If

  End Sub

#End Region

#End Region

End Module
