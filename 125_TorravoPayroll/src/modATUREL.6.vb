' Fills the ParametrosRelatorio table with page-layout settings for 39 reports, codes 157 through
' 195, by sending one literal SQL INSERT per report. AtualizaParametrosRel5 builds each statement
' in the shared string glbSQL, column list first and values appended, then passes it to
' supExecutaSQL together with glbDataBaseODBC. The statements go out in ascending code order. The
' first call whose result tests false sets the shared flag lofOcorreuErro and ends the routine, so
' later rows are never sent and earlier ones stay as the database left them. Every statement names
' the same 42 columns in the same order, and every values list must follow that order.
Imports SULibrary

Partial Module modATUREL
  ''' <summary>
  ''' Takes no arguments and returns nothing, so a caller learns of a failure only through
  ''' lofOcorreuErro. This routine sets that flag to True and never clears it, so a caller that
  ''' wants the flag to reflect this run alone must clear it beforehand. Because the Sub is Private
  ''' inside a Partial Module, any part of modATUREL can call it, but code outside the module
  ''' cannot. No existence check runs before any INSERT, so calling it twice sends every statement
  ''' again; what the database does with a repeated cdRelatorio depends on its keys.
  ''' </summary>
  Private Sub AtualizaParametrosRel5()

    ' Assigning, rather than appending, throws away the previous statement, so each block starts
    ' from an empty glbSQL. The 42 names listed here are repeated word for word in every block. If
    ' a values list has more or fewer items than these names, the database rejects it. If two
    ' compatible values are swapped, each lands in the other's column with no error, so any edit
    ' must be matched by position against this list.
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Worked trace for code 157, taking values in column order. tmLinha is 0, nrLinhasPagina is 70
    ' and nrColunas is 15, and both grid flags are 'N'. The title uses Roman 17cpi at size 10,
    ' with alignment 0 and 0 lines after it. Header 1 has 1 line after it, and header 2 is a row
    ' of dashes. The data font is Roman 17cpi at size 10 and inSaidaPadrao is 2. The file name
    ' 'Bene@@@.rel ' is stored with its trailing space, and inAcentuacao and inVisualizacao are
    ' null.
    glbSQL = glbSQL & " values (157.00,'Beneficiário',0.00,70.00,15.00,'N','N','<@                                         @>                                                                            Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Beneficiários                                     Ordem Alfabética                                                Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'-----------------------------------------------------------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Bene@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' Only the true-or-false sense of supExecutaSQL's result is used. The statement text goes in
    ' exactly as built, so an apostrophe added to any literal in these blocks would end the SQL
    ' string early and make the statement fail here. The same failure path follows every statement
    ' below.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      ' Setting the flag is the only error signal this routine gives; it shows no message and
      ' undoes nothing. At this first block, a failure means no row from this routine was
      ' accepted.
      lofOcorreuErro = True
      ' Leaving here skips all 38 remaining statements, codes 158 to 195.
      Exit Sub
    End If
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 158 has nrColunas 0, whereas 157 has 15. Header 1 holds two <@ @> spans. The spaces
    ' inside each span are part of the stored text, so trimming or re-padding them changes what is
    ' saved. The file name 'mafe@@@.rel ' also keeps a trailing space. The accented characters in
    ' the name and in header 1 pass into the SQL text unchanged by this code.
    glbSQL = glbSQL & " values (158.00,'Mapa de férias',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Mapa de Férias  <@                                                  @>                                            Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'----------------------------------------------------------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'mafe@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 159 stores header 1 as plain text with no span and uses nrColunas 5. Its title has a
    ' shorter run of spaces before 'Pag.' than 157 and 158 have, so the page marker sits at a
    ' different position in the stored string. The file name 'Habi@@@.rel ' keeps its trailing
    ' space.
    glbSQL = glbSQL & " values (159.00,'Servidores/Habitantes',0.00,70.00,5.00,'N','N','<@                                         @>                                                   Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Servidores/Habitantes','Roman 17cpi',10.00,0.00,1.00,'---------------------------------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Habi@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Controle de Backup e Restore
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 160 uses 61 lines per page and 9 columns. dsCabecalho2 is SQL null rather than a blank,
    ' yet its font, Roman 17cpi at size 10, is still filled in. Null and a single space are
    ' different stored values, and rows below use both. The file name 'Contr@@@.rel' has no
    ' trailing space.
    glbSQL = glbSQL & " values (160.00,'Controle de Backup e Restore',0.00,61.00,9.00,'N','N','<@                                         @>                                        Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Controle de Backup e Restore                   ','Roman 17cpi',10.00,0.00,1.00,null,'Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Contr@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' Worked count: if the statement for code 160 fails, codes 157 to 159 have already been sent
    ' successfully and the 35 statements for 161 to 195 are never built.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relatório Gerencial de Movimentação de Pessoal
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 161 switches the title, both headers and the data font to Roman 12cpi. Its dash line
    ' for header 2 is shorter than those for 157 to 159. Its header 1 ends in a single span.
    glbSQL = glbSQL & " values (161.00,'Relatório Gerencial Movto. de Pessoal',0.00,61.00,0.00,'N','N','<@                                         @>                         Pag. " & Chr$(14) & "####','Roman 12cpi',10.00,0.00,0.00,'Relatório Gerencial de Movimentação de Pessoal <@                              @>','Roman 12cpi',10.00,0.00,1.00,'-------------------------------------------------------------------------------','Roman 12cpi',10.00,0.00,0.00,'Roman 12cpi',10.00,2.00,'Rger@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relatório de Funcionários
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 162 uses 60 lines per page, the only row here with that value. The title and data fonts
    ' are at size 8. Header 2 is null, with nmFonteCabecalho2 set to a single space and size 0, so
    ' this row stores neither text nor font for header 2, unlike 160.
    glbSQL = glbSQL & " values (162.00,'Funcionários',0.00,60.00,0.00,'N','N','<@                                         @>                                                                             Pag. " & Chr$(14) & "####','Roman 17cpi',8.00,0.00,0.00,'Relação de funcionários <@                                                          @>                             Data Ref. <@       @>','Roman 17cpi',8.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'Func@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relatório de Expectativa de Aposentadoria
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 163 uses Roman 12cpi and 9 columns. Three spaces follow 'Pag.' before the page marker.
    ' Header 1 closes with a span whose interior holds fixed text instead of only spaces. Codes
    ' 164, 166, 167, 170 and 185 use the same kind of span.
    glbSQL = glbSQL & " values (163.00,'Relatório Expectativa de Aposentadoria',0.00,61.00,9.00,'N','N','<@                                            @>                                       Pag.   " & Chr$(14) & "####','Roman 12cpi',10.00,0.00,0.00,'Relatório Expectativa de Aposentadoria <@                                    @>   <@Data Ref. 01/1999@>','Roman 12cpi',10.00,0.00,1.00,'---------------------------------------------------------------------------------------------------','Roman 12cpi',10.00,0.00,0.00,'Roman 12cpi',10.00,2.00,'RApo@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Comparativo Média Salarial
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 164 sets nrLinhasAposCabecalho1 to 0, where codes 157 to 163 use 1. Its header 2 is
    ' null, with a blank font and size 0.
    glbSQL = glbSQL & " values (164.00,'Média salarial por cargo',0.00,61.00,0.00,'N','N','<@                                         @>                                                                           Pag.   " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Comparativo Média Salarial    <@                                          @>                                       <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Mesa@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relação Salário Contribuição
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 165 has a title made of fixed uppercase text and one span, with no 'Pag.' label and no
    ' Chr$(14). It is one of four titles without that character; the others are 174 and 180, which
    ' have null titles, and 195, whose title is a single space. Both headers are null, with blank
    ' fonts and size 0.
    glbSQL = glbSQL & " values (165.00,'Relação Salário Contribuição',0.00,70.00,0.00,'N','N','RELAÇÃO SALÁRIO CONTRIBUIÇÃO <@                                @>','Roman 17cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'INSS@@@.Rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Evolução por Verba
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 166 stores header 2 as a single space with a single-space font. Code 164 stores null
    ' there, so anything that tests this column sees different values for two otherwise similar
    ' rows. Header 1 has 0 lines after it.
    glbSQL = glbSQL & " values (166.00,'Evolução por Verba',0.00,61.00,0.00,'N','N','<@                                         @>                                                           Pag.   " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Evolução por verba                                                                                 <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,0.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Ever@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relatório Faixa de Tempo
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 167 is the only row here whose inAlinhamentoCabecalho2 is nonzero (2), even though its
    ' header-2 text is null. It is also the first row whose data font, Courier New, differs from
    ' its title and header font, Roman 17cpi. Its file prefix 'Faite' has five letters before the
    ' @@@ marker.
    glbSQL = glbSQL & " values (167.00,'Faixa Tempo',0.00,70.00,0.00,'N','N','<@                                         @>                                        Pag.   " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Faixa de Tempo                                                                  <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,2.00,0.00,'Courier New',10.00,2.00,'Faite@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Espelho Geração do Líquido
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 168 uses Courier New for the title, header 1 and data. Header 1 contains two spans and
    ' a 'Data Ref.' label. Lines per page go back to 61.
    glbSQL = glbSQL & " values (168.00,'Espelho Geração do Líquido',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr$(14) & "####','Courier New',10.00,0.00,0.00,'Espelho Geração do Líquido          <@                                                      @>                    Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GerLi@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Movimento Faixa de Tempo
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 169 follows the plain pattern of 157 to 168: a span and the page marker in the title, a
    ' fixed header 1 ending in a span, and a null header 2 with a blank font. Only the text, the
    ' 61-line page and the file name 'MovFa@@@.rel' set it apart.
    glbSQL = glbSQL & " values (169.00,'Movimento Faixa de Tempo',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Movimento Faixa de Tempo                                                                                          Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'MovFa@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Progressão Funcional
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 170 places the label 'Data Base:' before a short span in header 1, then a second span
    ' holding fixed text. Its title has three spaces after 'Pag.', as in 163, 164 and 166.
    glbSQL = glbSQL & " values (170.00,'Progressão Funcional',0.00,61.00,0.00,'N','N','<@                                         @>                                      Pag.   " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Progressão Funcional  Data Base: <@            @>                             <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'PrFun@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Agente Nocivo
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 171 reuses the title spacing of 170 exactly. Only header 1, the name and the file name
    ' 'AgNo@@@.rel' differ, so aligning one of these titles without the other changes their
    ' layouts independently.
    glbSQL = glbSQL & " values (171.00,'Agente Nocivo',0.00,61.00,0.00,'N','N','<@                                         @>                                      Pag.   " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Agente Nocivo                                                                 Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'AgNo@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Verba Incidência
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 172 is the only row whose header 2 is fixed text, 'Matricula/Nome', in Roman 17cpi at
    ' size 10. Other rows use dashes, a span, a single space or null there.
    glbSQL = glbSQL & " values (172.00,'Verba Incidência',0.00,61.00,0.00,'N','N','<@                                         @>                                      Pag.   " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Verba Incidência                                                              Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'Matricula/Nome','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'VeIn@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    ' Recibo de Férias
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 173 centres fixed title text with leading spaces and uses no span. Header 1 is null,
    ' while header 2 is a single space. It uses 70 lines per page, and the file name 'recib@@@.rel
    ' ' keeps a trailing space, as 157 and 158 do.
    glbSQL = glbSQL & " values (173.00,'Recibo de férias',0.00,70.00,0.00,'N','N','                               RECIBO DE FÉRIAS                       Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'recib@@@.rel ',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    ' GPS
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 174 stores null for all three texts and gives each of them a single-space font at size
    ' 0. The data font, Roman 17cpi at size 10, is the only font it sets. Its file name
    ' 'GPS@@@.rel' has a three-letter prefix.
    glbSQL = glbSQL & " values (174.00,'GPS',0.00,70.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'GPS@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Demonstrativo da Folha
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 175 puts two spans and a 'Data Ref.' span in header 1, with 1 line after it. Header 2
    ' is a single space rather than null.
    glbSQL = glbSQL & " values (175.00,'Demonstrativo da Folha',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Demonstrativo da Folha <@                                                                                      @> Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'DeFol@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Parcelas do Líquido
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 176 goes back to Roman 12cpi for all four fonts, as 161 and 163 use. Its file name is
    ' 'LIFA@@@.rel' in capitals.
    glbSQL = glbSQL & " values (176.00,'Parcelas do Líquido',0.00,61.00,0.00,'N','N','<@                                         @>                                        Pag.   " & Chr$(14) & "####','Roman 12cpi',10.00,0.00,0.00,'Parcelas do Líquido                                                             Data Ref. <@       @>','Roman 12cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 12cpi',10.00,2.00,'LIFA@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Liquidos Parcelados
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 177 uses 19 columns and 70 lines per page. Header 1 holds three spans, the middle one
    ' the widest of the three.
    glbSQL = glbSQL & " values (177.00,'Líquido Parcelado',0.00,70.00,19.00,'N','N','<@                                         @>                                                                              Pag.   " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Líquido Parcelado  <@                @>  <@                                                           @>      Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Liqui@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    ' Worked count: if the statement for code 177 fails, 20 statements (157 to 176) have already
    ' succeeded and 18 (178 to 195) are skipped, which accounts for all 39.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Liquidos Parcelados
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 178 stores the same file name, 'Liqui@@@.rel', as 177, under its own code and name and
    ' with 17 columns instead of 19. Header 1 has only the 'Data Ref.' span. The two rows differ
    ' in cdRelatorio and nmRelatorio, not in dsNomeArquivo.
    glbSQL = glbSQL & " values (178.00,'Líquido Parcelado Backup',0.00,70.00,17.00,'N','N','<@                                         @>                                                                                Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Líquido Parcelado                                                                                         Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Liqui@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relatório Padrão
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 179 sets the title and data fonts to size 8 but keeps both headers at size 10. Header 1
    ' is almost entirely a wide span plus the 'Data Ref.' span, and header 2 is a single span
    ' spanning its width. Its file name 'GpRel@@@.rel' also appears in 180.
    glbSQL = glbSQL & " values (179.00,'Relatório Padrão',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr$(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'GpRel@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    '(tabela de controle de relatórios )
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 180, named 'Relatório Gerador', has a null title but still sets the title font to Roman
    ' 17cpi at size 8. Code 174 leaves the title font blank instead. Both headers are null, and
    ' the file name repeats that of 179.
    glbSQL = glbSQL & " values (180.00,'Relatório Gerador',0.00,70.00,0.00,'N','N',null,'Roman 17cpi',8.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'GpRel@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Contribuição Previdenciária
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 181 uses 22 columns, the largest nrColunas in this routine. Header 1 has one wide span
    ' between its fixed text and the 'Data Ref.' span.
    glbSQL = glbSQL & " values (181.00,'Contribuição Previdenciária',0.00,70.00,22.00,'N','N','<@                                         @>                                                                                Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Contribuição Previdenciária- <@                                                                            @>     Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'CPrev@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Controle Emissão de Cheque
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 182 follows the plain pattern with 70 lines per page and the file name 'ConCh@@@.rel'.
    ' Header 1 is fixed text padded with spaces up to the 'Data Ref.' span.
    glbSQL = glbSQL & " values (182.00,'Controle Emissão de Cheque',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Controle Emissão de Cheque                                                                                        Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ConCh@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relação Salarial
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' The row sent here is code 183, named 'Estrutura Salarial'. It uses Courier New for every
    ' font, 7 columns and 61 lines per page, and stores header 2 as a single space.
    glbSQL = glbSQL & " values (183.00,'Estrutura Salarial',0.00,61.00,7.00,'N','N','<@                                         @>                                        Pag. " & Chr$(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Estrutura Salarial  - Ordem Numérica                                      Data Ref. <@       @>','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Estru@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relação Salarial
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 184 puts three spans in header 1, the first with only two spaces inside, then a 'Data
    ' Ref.' span. It uses 0 lines after header 1, as 164 and 166 do.
    glbSQL = glbSQL & " values (184.00,'Faixa Salarial',0.00,61.00,0.00,'N','N','<@                                         @>                                                                             Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Tabela de Faixa Salarial - Ordem Numérica   -   Estrutura <@  @> <@                                             @> Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Faixa@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Relação de Cargo
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' The row sent here is code 185, named 'Grupo de Cargo'. It uses Courier New, 3 columns, and a
    ' header 1 that ends in a span holding fixed text.
    glbSQL = glbSQL & " values (185.00,'Grupo de Cargo',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag.   " & Chr$(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Grupo de Cargo - Ordem Numérica                                       <@Data Ref. 01/1999@>','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'Grupo@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Log por Cadastro
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 186 opens a run of rows, 186 to 193, that share a different shape. Each has 0 lines per
    ' page, a title span with the text nmEmpresa inside, a 'Página' label, and 'PPPP' after
    ' Chr$(14) instead of '####'. Each also has 1 line after the title and 0 and -1 for
    ' inAcentuacao and inVisualizacao where earlier rows store null. The file name is fixed in
    ' capitals with no @@@. Here header 1 has 0 lines after it and header 2 has 1.
    glbSQL = glbSQL & " values (186.00,'Relatorio de Log por Cadastro',0.00,0.00,0.00,'N','N','<@nmEmpresa                  @>      Rol de Log             Página :  " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'Tipo de Cadastro  : <@                      @> ','Courier New',10.00,0.00,0.00,'Número do Cadastro: <@                                                        @>','Courier New',10.00,0.00,1.00,'Courier New',10.00,2.00,'GPLOGCAD.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Log por Campo
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 187 packs four spans into header 1, two labelled and two short, with 1 line after it.
    ' Header 2 is a single space.
    glbSQL = glbSQL & " values (187.00,'Relatório de Log por Campo',0.00,0.00,0.00,'N','N','<@nmEmpresa                 @>      Rol de Log              Página: " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'Tipo de Cadastro - <@ @> <@          @> Campo - <@  @> <@                  @>    ','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GPLOGCAM.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Log por Data
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 188 writes the names dtInicial and dtFinal inside its two header-1 spans, as 186 writes
    ' nmEmpresa inside its title span. The title label reads 'Rel de Log' where its neighbours
    ' read 'Rol de Log', and each literal is stored exactly as written.
    glbSQL = glbSQL & " values (188.00,'Relatorio de Log por Data',0.00,0.00,0.00,'N','N','<@nmEmpresa                    @>    Rel de Log               Página:  " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'Data Inicial - <@dtInicial      @>      Data Final - <@dtFinal       @>','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GPLOGDAT.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Log por Usuário
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 189 has a single header-1 span holding nmUsuario, and its title spacing matches 188's.
    glbSQL = glbSQL & " values (189.00,'Relatório de Log por Usuário',0.00,0.00,0.00,'N','N','<@nmEmpresa                    @>    Rol de Log               Página: " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'Usuário : <@nmUsuario             @>','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GPLOGUSU.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Impressão do relatório de Campos
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 190 uses 21 columns. Header 1 is plain text with no span. The title span is wider than
    ' in 186 to 189, and fewer spaces come before 'Página', so the page marker lands at a
    ' different offset.
    glbSQL = glbSQL & " values (190.00,'Relatório de Campos',0.00,0.00,21.00,'N','N','<@nmEmpresa                             @>                          Página : " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'Tabela de Códigos','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GPRELCPO.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Impressão do relatório de Validação
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 191 uses 11 columns and the file name 'GPRELTAC.REL'. Otherwise it matches the layout
    ' of 190.
    glbSQL = glbSQL & " values (191.00,'Relatório de Validação',0.00,0.00,11.00,'N','N','<@nmEmpresa                             @>                    Página :  " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'Rol de Tabelas de Campo','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GPRELTAC.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    ' This block has no descriptive line above it. It is identified only by code 192 and its name
    ' in the values.
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 192 uses 4 columns and the file name 'GPRELTPC.REL'. Its title span is one space wider
    ' than 191's.
    glbSQL = glbSQL & " values (192.00,'Relatório de Tabelas',0.00,0.00,4.00,'N','N','<@nmEmpresa                              @>                    Página :  " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'Rol de Tabelas','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GPRELTPC.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    ' This block also has no descriptive line above it. It inserts code 193, the last row of the
    ' 0-lines-per-page group that began at 186.
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 193 uses 9 columns and the file name 'GPRELLAY.REL'. Two fewer spaces come before
    ' 'Página' than in 191 and 192.
    glbSQL = glbSQL & " values (193.00,'Relatório do LayOut Tabelas',0.00,0.00,9.00,'N','N','<@nmEmpresa                             @>                  Página :  " & Chr$(14) & "PPPP','Courier New',10.00,0.00,1.00,'LayOuts das Tabelas','Courier New',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'GPRELLAY.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If
    'Movimento de Cargo
    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 194 goes back to the Roman 17cpi, '####', 70-line style, with 17 columns. It keeps 0
    ' and -1 for inAcentuacao and inVisualizacao like 186 to 193, where 157 to 185 send null,
    ' null.
    glbSQL = glbSQL & " values (194.00,'Movimento Cargo',0.00,70.00,17.00,'N','N','<@                                         @>                                                                                Pag. " & Chr$(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Movimento Cargo                                                                                           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'movFi@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
    ' Code 195, the last row, stores a single space for all three texts and for their fonts, with
    ' size 0, where 174 uses null. Its data font is Roman 10cpi at size 8, the only use of that
    ' font here. It has 64 lines per page and a file name ending in '.REL' in capitals after the
    ' @@@ marker.
    glbSQL = glbSQL & " values (195.00,'Impressão do Relatório',0.00,64.00,0.00,'N','N',' ',' ',0.00,0.00,0.00,' ',' ',0.00,0.00,0.00,' ',' ',0.00,0.00,0.00,'Roman 10cpi',8.00,2.00,'MapFe@@@.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      ' If this final statement fails, all 38 earlier statements have already succeeded, yet the
      ' flag is set just the same.
      lofOcorreuErro = True
      ' No code follows this block, so leaving here and reaching End Sub have the same effect. On
      ' full success the routine ends with lofOcorreuErro untouched.
      Exit Sub
    End If
  End Sub

End Module
