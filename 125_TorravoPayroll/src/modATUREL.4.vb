' Fills the ParametrosRelatorio table with layout rows for the reports coded 79 through 117, one
' INSERT per report. Each statement is built as text in the shared glbSQL variable and sent
' through supExecutaSQL on the glbDataBaseODBC connection. Every row supplies the same 42 columns
' in the same order: report name, page and column counts, a title and two header lines (each with
' its own font name, size, alignment and following-line count), a data font, an output file name
' pattern and a tail of flag, figure, copy and margin settings. Statements run one at a time in
' code order. The first call that returns False sets lofOcorreuErro and ends the routine, so the
' reports before it stay inserted and the ones after it are never sent.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Private, so only code inside modATUREL, in any of its partial parts, can call it. It takes
    ''' no input and returns nothing, so lofOcorreuErro is the only failure signal. The routine sets
    ''' that flag to True on failure but never sets it to False, so a caller that wants to know
    ''' whether this call failed has to clear the flag first. No check is made for rows that already
    ''' exist. Running it again sends the same 39 INSERTs with the same cdRelatorio values, and the
    ''' outcome then rests on the table's own constraints.
    ''' </summary>
    Private Sub AtualizaParametrosRel3()

        'Demonstrativos de ferias
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Builds the VALUES part for report 79. The assignment just above uses = so glbSQL starts
        ' fresh; using += there would chain this statement onto the previous SQL text. Values pair
        ' with the column list by position: 79.00 is cdRelatorio, 61.00 nrLinhasPagina, 0.00
        ' nrColunas, 'Roman 17cpi' with 10.00 the title font and size, 1.00
        ' nrLinhasAposCabecalho1, null dsCabecalho2, 2.00 inSaidaPadrao and 'DemFer@@@.rel'
        ' dsNomeArquivo. Adding or moving a column means editing both lists the same way. Text
        ' values are inline quoted literals, so any apostrophe inside a title would have to be
        ' doubled.
        glbSQL += " values (79.00,'Demonstrativo de Férias',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Demonstrativo de Férias                                                                                           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'DemFer@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' supExecutaSQL reports success as a Boolean, and every statement in this routine passes
        ' it the same three arguments. If this first INSERT fails, nothing from this routine has
        ' been stored yet.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Setting the flag is how the caller learns of the failure, since the routine has no
            ' return value.
            lofOcorreuErro = True
            ' Leaving at once keeps the later INSERTs, reports 80 to 117, from running after a
            ' failure.
            Exit Sub
        End If

        'Extrato Rescisao
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 80 differs from 79 in two numbers: 73.00 instead of 61.00 in nrLinhasPagina, and
        ' 0.00 instead of 1.00 in nrLinhasAposCabecalho1. Its header uses 'Data Ref.:' with a
        ' colon and a wider <@ @> pair. The spaces inside and around those markers are stored
        ' exactly as typed, so widening or trimming them changes the saved template. The file
        ' pattern is 'ExRes@@@.rel'.
        glbSQL += " values (80.00,'Extrato Rescisao',0.00,73.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Extrato Rescisão                                                                                                 Data Ref.: <@        @>','Roman 17cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ExRes@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here leaves report 79 in place, because this routine does not delete it, and
        ' skips 81 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The flag is the routine's only failure output. glbSQL still holds the failing
            ' statement at this point, because nothing overwrites it before the exit.
            lofOcorreuErro = True
            ' Stopping rather than continuing keeps the inserted codes a contiguous run that
            ' starts at 79.
            Exit Sub
        End If

        'Relatorio de dependentes
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 81 uses 'Roman 12cpi' for the title, both headers and the data. The alignment
        ' position after each of the three text fields holds 1.00 instead of 0.00. Both header
        ' slots are filled, with dsCabecalho2 carrying the parenthesised portaria line. The title
        ' has no <@ @> marker and no 'Pag.' text. nrColunas is 9.00 and the file pattern is
        ' 'salf@@@.rel'.
        glbSQL += " values (81.00,'Termo Responsabilidade Salário Família',0.00,61.00,9.00,'N','N','                  D E C L A R A Ç Ã O    D E   S A L Á R I O   F A M Í L I A','Roman 12cpi',10.00,1.00,0.00,'                                 TERMO DE RESPONSABILIDADE','Roman 12cpi',10.00,1.00,0.00,'                  (CONCESSÃO DE SALÁRIO FAMÍLIA-PORTARIA No MPAS-3.040/82)','Roman 12cpi',10.00,1.00,0.00,'Roman 12cpi',10.00,2.00,'salf@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 and 80 and skips 82 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Relatorio de dependentes
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 82 follows 81's pattern, with 'Roman 12cpi' and alignment 1.00 for the title and
        ' first header. The title text ends mid-phrase and continues in dsCabecalho1. Unlike 81,
        ' it leaves dsCabecalho2 null with ' ' as its font name, and puts 1.00 in
        ' nrLinhasAposCabecalho1. nrColunas is 9.00 and the file pattern is 'tres@@@.rel'.
        glbSQL += " values (82.00,'Termo de Responsabilidade de Família IR',0.00,61.00,9.00,'N','N','                          DECLARAÇÃO DE ENCARGOS DE FAMÍLIA PARA FINS DE','Roman 12cpi',10.00,1.00,0.00,'                                         IMPOSTO DE RENDA','Roman 12cpi',10.00,1.00,1.00,null,' ',0.00,0.00,0.00,'Roman 12cpi',10.00,2.00,'tres@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 81 and skips 83 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Relatorio de Dependentes
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 83 switches every font to 'Roman 20cpi' and sets nrColunas to 11.00. Its
        ' dsCabecalho1 holds two <@ @> pairs, one after the report name and one after 'Data Ref.',
        ' and the spaces between each pair's markers fix that span's width. The title keeps the
        ' common form: a marked span, padding, 'Pag. ', the character produced by Chr(14), then
        ' '####'.
        glbSQL += " values (83.00,'Dependentes',0.00,61.00,11.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 20cpi',10.00,0.00,0.00,'Dependentes                          <@                                                                        @> Data Ref. <@       @>','Roman 20cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 20cpi',10.00,2.00,'Depen@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 82 and skips 84 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Relatorio de aniversariantes
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 84 stores ' ' in dsCabecalho2 rather than null, with ' ' also as that header's
        ' font name, so the second header slot holds a one-space string. Its title literal ends
        ' with '#### ' plus a trailing space, stored as typed. nrColunas is 11.00, the fonts are
        ' 'Roman 17cpi' and the file pattern is 'Aniv@@@.rel'.
        glbSQL += " values (84.00,'Aniversariantes',0.00,61.00,11.00,'N','N','<@                                         @>                                                                           Pag. " & Chr(14) & "#### ','Roman 17cpi',10.00,0.00,0.00,'Aniversariantes   <@              @>                                                                          Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Aniv@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 83 and skips 85 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Relatorio de horario de trabalho
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 85 has a plain title, 'HORÁRIO DE TRABALHO', with no marker pair or 'Pag.' text.
        ' Its first header is a long run of spaces followed by 'Data Ref. <@ @>'. All three fonts
        ' are 'Roman 20cpi', and both nrColunas and nrLinhasAposCabecalho1 are 0.00. The file
        ' pattern is 'Hora@@@.rel'.
        glbSQL += " values (85.00,'Horário de Trabalho',0.00,61.00,0.00,'N','N','HORÁRIO DE TRABALHO','Roman 20cpi',10.00,0.00,0.00,'                                                                                                                  Data Ref. <@       @>','Roman 20cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 20cpi',10.00,2.00,'Hora@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 84 and skips 86 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Relatorio de Ferias Gozadas
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 86 has the largest nrColunas in this routine, 19.00, with 'Roman 17cpi'
        ' throughout and 1.00 in nrLinhasAposCabecalho1. Like 84, it writes ' ' rather than null
        ' into dsCabecalho2. The file pattern is 'FerGoz@@@.rel'.
        glbSQL += " values (86.00,'Relação de Férias Gozadas',0.00,61.00,19.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação de Férias Gozadas                                                                                         Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'FerGoz@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 85 and skips 87 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Planilha programacao de Ferias
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 87 reuses report 79's title template, 'Roman 17cpi' fonts, 61.00 page lines and
        ' 0.00 columns, but puts 0.00 in nrLinhasAposCabecalho1. nmRelatorio and the header text
        ' are separate literals, so changing the wording in one leaves the other as it was. The
        ' file pattern is 'PlanFer@@@.rel'.
        glbSQL += " values (87.00,'Planilha prog. de Férias',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Planilha prog. de férias                                                                                          Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'PlanFer@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 86 and skips 88 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Escala de Horarios
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 88 mixes fonts: the title and data use 'Roman 10cpi', while dsCabecalho1 uses
        ' 'Roman 20cpi'. Its first header begins with a marked span instead of the report name and
        ' ends with 'Data Ref. <@ @>'. The title is plain text with no page counter. The file
        ' pattern is 'Escal@@@.rel'.
        glbSQL += " values (88.00,'Escala de Horários',0.00,61.00,0.00,'N','N','ESCALA DE HORÁRIOS DE TRABALHO','Roman 10cpi',10.00,0.00,0.00,'<@                                                  @>                        Data Ref. <@       @>','Roman 20cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 10cpi',10.00,2.00,'Escal@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 87 and skips 89 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Verbas x Calculo Proporcional por Tipo de calculo 
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 89 is the first here to use 'Courier New' for every font. Its title puts the
        ' report name between the marked span and 'Pag.'. dsCabecalho2 is a row of dashes with
        ' font 'Courier New', size 10.00, alignment 0.00 and 0.00 following lines. It is the first
        ' row in this routine to fill the second header that way. nrColunas is 13.00,
        ' nrLinhasAposCabecalho1 is 0.00 and the file pattern is 'TpCal@@@.rel'.
        glbSQL += " values (89.00,'Verbas X Cálculo Proporcional',0.00,61.00,13.00,'N','N','<@                                         @>   Verbas X Cálculo Proporcional                     Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tipo de Cálculo <@                                              @>                         Data Ref. <@       @>','Courier New',10.00,0.00,0.00,'--------------------------------------------------------------------------------','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'TpCal@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 88 and skips 90 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Instalacao Media
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 90 keeps 'Courier New' and a dashed dsCabecalho2, longer than report 89's, and
        ' puts 1.00 in nrLinhasAposCabecalho1 where 89 has 0.00. The padding between the title's
        ' marked span and 'Pag.' is shorter than in the 'Roman 17cpi' rows such as 79. nrColunas
        ' is 0.00 and the file pattern is 'Inmed@@@.rel'.
        glbSQL += " values (90.00,'Instalação Média',0.00,61.00,0.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Instalação Média - Ordem Numérica                                             Data Ref. <@       @>','Courier New',10.00,0.00,1.00,'------------------------------------------------------------------------------------------------','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'Inmed@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 89 and skips 91 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Relatorio de Verbas DxT
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 91 uses 'Courier New' throughout, with nrColunas 3.00 and a dashed second header.
        ' Its first header has 'Tipo de Processo' followed by a marked span and 'Data Ref. <@ @>'.
        ' The title's padding before 'Pag.' is shorter again than in report 90, so each row's
        ' spacing has to be checked on its own rather than copied from a neighbour. The file
        ' pattern is 'TpPro@@@.rel'.
        glbSQL += " values (91.00,'Verbas por Tipo de Processo',0.00,61.00,3.00,'N','N','<@                                         @>                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tipo de Processo <@                                        @> Data Ref. <@       @>','Courier New',10.00,0.00,0.00,'--------------------------------------------------------------------------------','Courier New',10.00,0.00,0.00,'Courier New',10.00,2.00,'TpPro@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 90 and skips 92 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Vagas por cargo
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 92 puts 'Data Ref.' and a fixed reference inside the second marker pair of
        ' dsCabecalho1. Most rows instead leave an empty pair after 'Data Ref.'; here that text is
        ' part of the stored template. The title has three spaces between 'Pag.' and the Chr(14)
        ' character, and dsCabecalho2 is ' ' rather than null. nrColunas and
        ' nrLinhasAposCabecalho1 are both 0.00, and the file pattern is 'vagas@@@.rel'.
        glbSQL += " values (92.00,'Vagas por Cargo',0.00,61.00,0.00,'N','N','<@                                         @>                                                                           Pag.   " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Vagas por Cargo <@                                                                    @>                           <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,0.00,' ',' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'vagas@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 91 and skips 93 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Cargos e Salários
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 93 uses the same in-marker 'Data Ref.' form as 92 and the same three-space gap
        ' before Chr(14), but leaves dsCabecalho2 null. nrLinhasAposCabecalho1 is 0.00, the fonts
        ' are 'Roman 17cpi' and the file pattern is 'carsa@@@.rel'.
        glbSQL += " values (93.00,'Relação de Cargos e Salários',0.00,61.00,0.00,'N','N','<@                                         @>                                                                           Pag.   " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Cargos e Salários                                                                                                  <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'carsa@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 92 and skips 94 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Etiquetas de Identificacao
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 94 has no title or headers: nrLinhasPagina is 0.00, and dsTituloPrincipal and
        ' both header texts are null, with ' ' font names and 0.00 sizes. Only the data font is
        ' set, 'Roman 10cpi' at 8.00 in tmFonteDados, where the paged reports use 10.00. The file
        ' pattern 'ETQ@@@.REL' is upper case, unlike the '.rel' patterns around it, and is stored
        ' exactly as written. Reports 103 and 108 further down take nearly the same shape.
        glbSQL += " values (94.00,'Emissão de Etiquetas',0.00,0.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 10cpi',8.00,2.00,'ETQ@@@.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 93 and skips 95 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Tipos  de Medias
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 95 uses 'Courier New' fonts, nrColunas 7.00, 1.00 in nrLinhasAposCabecalho1 and
        ' no second header. Its nmRelatorio, 'Incidência de Cálculo', and its header text, 'Tipo
        ' de Média - Ordem Numérica', are independent literals linked only by sitting in this row.
        ' The title has the shorter padding before 'Pag.' seen in report 90.
        glbSQL += " values (95.00,'Incidência de Cálculo',0.00,61.00,7.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tipo de Média - Ordem Numérica                                                Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'tpMed@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 94 and skips 96 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'instalacao do calendario
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 96 uses 'Roman 10cpi' for the title, first header and data. It has the same
        ' 'Ordem Numérica' header form and the same 1.00 following-line count as report 95, and
        ' the same shorter title padding as reports 90 and 95.
        glbSQL += " values (96.00,'Instalação de Calendário',0.00,61.00,0.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 10cpi',10.00,0.00,0.00,'Instalação de Calendário - Ordem Numérica                                     Data Ref. <@       @>','Roman 10cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 10cpi',10.00,2.00,'tpMed@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 95 and skips 97 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Criticas na programacao de ferias
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 97 uses 'Roman 17cpi', nrColunas 15.00, 61.00 page lines, 1.00 after the first
        ' header and a null second header. The title and header follow report 79's spacing, with
        ' the report name at the start of dsCabecalho1 and 'Data Ref. <@ @>' at its end. The file
        ' pattern is 'ProgLot@@@.rel'.
        glbSQL += " values (97.00,'Críticas na Progr. Férias por Lotação',0.00,61.00,15.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Críticas na Progr. Férias por Lotação                                                                             Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ProgLot@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 96 and skips 98 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'mapa de notas e moedas
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 98 uses 70.00 for nrLinhasPagina, as do reports 101, 102, 109 and 110, instead of
        ' the 61.00 most rows carry. Its first header has a marked span right after the report
        ' name as well as the 'Data Ref.' span. nrColunas is 0.00 and the file pattern is
        ' 'Nomo@@@.rel'.
        glbSQL += " values (98.00,'Mapa de Notas e Moedas',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Mapa de Notas e Moedas   <@                                                               @>                      Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Nomo@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 97 and skips 99 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Solicitacao de Abono Pecuniario
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 99 uses 'Courier New' fonts, with alignment 1.00 for the title, the first header
        ' and the empty second header. It has 1.00 in nrLinhasAposTitulo, the only row in this
        ' routine with a non-zero value there, and 1.00 in nrLinhasAposCabecalho1. The title is
        ' just a marked span surrounded by spaces, with no page counter. The file pattern is
        ' 'SolAbo@@@.rel'.
        glbSQL += " values (99.00,'Solicitação de Abono Pecuniário',0.00,61.00,0.00,'N','N','                      <@                                         @>            ','Courier New',10.00,1.00,1.00,'                        Solicitação de Abono Pecuniário                        ','Courier New',10.00,1.00,1.00,null,' ',0.00,1.00,0.00,'Courier New',10.00,2.00,'SolAbo@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 98 and skips 100 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Calculo Imposto de Renda
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 100 uses 'Roman 12cpi' for all fonts, with 61.00 page lines, nrColunas 0.00 and
        ' 1.00 after the first header. The title has the shorter padding before 'Pag.' also seen
        ' in reports 90, 95 and 96. The file pattern is 'IRRF@@@.rel'.
        glbSQL += " values (100.00,'Imposto de Renda',0.00,61.00,0.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 12cpi',10.00,0.00,0.00,'Imposto de Renda                                                              Data Ref. <@       @>','Roman 12cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 12cpi',10.00,2.00,'IRRF@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 99 and skips 101 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Liquido a Pagar
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 101 has 70.00 page lines and 'Roman 17cpi' fonts. The report name starts
        ' dsCabecalho1 and 'Data Ref. <@ @>' ends it, with 1.00 lines after it and a null second
        ' header. The file pattern is 'Lipag@@@.rel'.
        glbSQL += " values (101.00,'Líquido a Pagar',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Líquido a Pagar                                                                                                   Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Lipag@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 100 and skips 102 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Folha Completa
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 102 shares 101's 70.00 page length and fonts, and adds a wide marked span after
        ' the report name in dsCabecalho1. The file pattern is 'FoCom@@@.rel'.
        glbSQL += " values (102.00,'Folha Completa',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Folha Completa     <@                                                                         @>                  Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'FoCom@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 101 and skips 103 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Cheques
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 103 has the same shape as report 94: 0.00 page lines and columns, null title and
        ' headers with ' ' font names, and a 'Roman 10cpi' data font at 8.00. Its file pattern is
        ' the upper-case 'CHE@@@.REL'.
        glbSQL += " values (103.00,'Emissão de Cheque de Pagamento',0.00,0.00,0.00,'N','N',null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,null,' ',0.00,0.00,0.00,'Roman 10cpi',8.00,2.00,'CHE@@@.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 102 and skips 104 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Contribuicao Sindical
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 104 has 61.00 page lines, 0.00 columns, 'Roman 17cpi' fonts and 1.00 after the
        ' first header, whose text starts with the report name and ends with 'Data Ref. <@ @>'.
        ' The file pattern is 'CSind@@@.rel'.
        glbSQL += " values (104.00,'Contribuição Sindical',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Contribuição Sindical                                                                                             Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'CSind@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 103 and skips 105 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Movimento Escala
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 105 uses 60.00 page lines, a value shared with reports 114 and 115, along with
        ' nrColunas 9.00 and 'Roman 12cpi' fonts. Its title padding before 'Pag.' is shorter than
        ' in the 'Roman 17cpi' rows such as 79. The header begins 'Relação Movimento Escala' while
        ' nmRelatorio is 'Movimento Escala'. The file pattern is 'MovEs@@@.rel'.
        glbSQL += " values (105.00,'Movimento Escala',0.00,60.00,9.00,'N','N','<@                                         @>                                            Pag. " & Chr(14) & "####','Roman 12cpi',10.00,0.00,0.00,'Relação Movimento Escala                                                          Data Ref. <@       @>','Roman 12cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 12cpi',10.00,2.00,'MovEs@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 104 and skips 106 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Criticas na Progr. 13a. Salario
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 106 uses 'Roman 17cpi', nrColunas 13.00, 61.00 page lines and 1.00 after the
        ' first header, with a null second header. The file pattern is 'Prog13@@@.rel'.
        glbSQL += " values (106.00,'Críticas na Progr. 13º Salário',0.00,61.00,13.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Críticas na Progr. 13ºSalário                                                                                     Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Prog13@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 105 and skips 107 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Ficha de Registro com Foto
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 107's title is a marked span followed by spaces, with no page counter.
        ' dsCabecalho1 is only 'Ficha de Registro', with 1.00 after it, and the second header is
        ' null. The fonts are 'Roman 17cpi'. The file pattern 'FiReg@@@.Rel' is in mixed case and
        ' is stored as written.
        glbSQL += " values (107.00,'Ficha de Registro com Foto',0.00,61.00,0.00,'N','N','<@                                         @>                                  ','Roman 17cpi',10.00,0.00,0.00,'Ficha de Registro','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'FiReg@@@.Rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 106 and skips 108 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Cheques
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 108 follows 94 and 103: 0.00 page lines, a 'Roman 10cpi' data font at 8.00 and an
        ' upper-case '.REL' pattern. The difference is that its title, headers and their font
        ' names are ' ' strings instead of null. A query on dsTituloPrincipal therefore finds a
        ' one-space string in this row and null in rows 94 and 103.
        glbSQL += " values (108.00,'Emissão de Contracheque Folha',0.00,0.00,0.00,'N','N',' ',' ',0.00,0.00,0.00,' ',' ',0.00,0.00,0.00,' ',' ',0.00,0.00,0.00,'Roman 10cpi',8.00,2.00,'Ccheq@@@.REL',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 107 and skips 109 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Movimento Fixo
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 109 has 70.00 page lines, nrColunas 17.00, 'Roman 17cpi' fonts and 1.00 after the
        ' first header, 'Relação Movimento Fixo'. The gap before 'Pag.' in its title is wider than
        ' in report 79. The file pattern is 'movFi@@@.rel'.
        glbSQL += " values (109.00,'Movimento Fixo',0.00,70.00,17.00,'N','N','<@                                         @>                                                                                Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Movimento Fixo                                                                                            Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'movFi@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 108 and skips 110 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Movimento Variavel
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 110 fills dsCabecalho2 with a long marked span in 'Roman 17cpi', with alignment
        ' 0.00 and 1.00 following lines. dsCabecalho1 has 0.00 after it. nrLinhasPagina is 70.00,
        ' nrColunas is 15.00 and the file pattern is 'movva@@@.rel'.
        glbSQL += " values (110.00,'Movimento Variável',0.00,70.00,15.00,'N','N','<@                                         @>                                                                                Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Relação Movimento Variável                                                                                         Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,'<@                                                                                                                                    @>','Roman 17cpi',10.00,0.00,1.00,'Roman 17cpi',10.00,2.00,'movva@@@.rel',null,null,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 109 and skips 111 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Vinculo Empregaticio
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 111 returns to 'Courier New' with nrColunas 3.00. Its header is 'Tabela de
        ' Vínculo Empregatício - Ordem Numérica' with 1.00 after it, and the second header is
        ' null. The file pattern is 'VEmp@@@.rel'.
        glbSQL += " values (111.00,'Vínculo Empregatício',0.00,61.00,3.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00,'Tabela de Vínculo Empregatício - Ordem Numérica                               Data Ref. <@       @>','Courier New',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Courier New',10.00,2.00,'VEmp@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 110 and skips 112 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Reajuste de Cargos e Salarios
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 112 uses 'Roman 17cpi' fonts but the shorter title padding of the 'Courier New'
        ' rows, with 1.00 after the first header. The file pattern is 'recar@@@.rel'.
        glbSQL += " values (112.00,'Reajuste de Cargos e Salários',0.00,61.00,0.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Reajuste de Cargos e Salários                                                 Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'recar@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 111 and skips 113 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Padrao e Faixas Salariais
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 113 uses the in-marker 'Data Ref.' form and the three-space gap before Chr(14)
        ' from reports 92 and 93. Unlike them, it puts 1.00 in nrLinhasAposCabecalho1. The file
        ' pattern is 'padra@@@.rel'.
        glbSQL += " values (113.00,'Padrao e Faixas Salariais',0.00,61.00,0.00,'N','N','<@                                         @>                                                                     Pag.   " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Padrao e Faixas Salariais                                                                                    <@Data Ref. 01/1999@>','Roman 17cpi',10.00,0.00,1.00,null,' ',0.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'padra@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 112 and skips 114 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Formulas de Calculo
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 114 has 60.00 page lines and nrColunas 1.00. Its first header is 'Fórmulas de
        ' Cálculo - ' followed by a marked span and 'Data Ref. <@ @>', with 0.00 after it. The
        ' dashed second header uses 'Roman 17cpi' rather than the 'Courier New' of reports 89 to
        ' 91. The file pattern is 'Form@@@.rel'.
        glbSQL += " values (114.00,'Fórmulas de Cálculo',0.00,60.00,1.00,'N','N','<@                                         @>                                        Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Fórmulas de Cálculo - <@                        @>                            Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,'------------------------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Form@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 113 and skips 115 through 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Formatacao de Arquivo
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 115 has 60.00 page lines, nrColunas 7.00, 0.00 after the first header, and the
        ' longest dashed second header in this routine. The file pattern is 'Foar@@@.rel'.
        glbSQL += " values (115.00,'Formatação Arquivo',0.00,60.00,7.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Formatação de Arquivo                                                                                             Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,'------------------------------------------------------------------------------------------------------------------------------------','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'Foar@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 114 and skips 116 and 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Resumo Integracao Contábil
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 116 has 59.00 in nrLinhasPagina, a value no other row here uses. Its first header
        ' adds a marked span after 'Resumo da Integração Contábil - ', with 0.00 after it, and
        ' dsCabecalho2 is null. The file pattern is 'ReIn@@@.rel'.
        glbSQL += " values (116.00,'Resumo Integração Contábil',0.00,59.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Resumo da Integração Contábil - <@                                           @>                                   Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,null,' ',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'ReIn@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' A failure here keeps 79 to 115 and skips only 117.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Demonstrativo Integracao Contábil
        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,nrCopias,vlMargemEsquerda,vlMargemSuperior,inImprimePanoFundo,inOrientacao,inUtilizaAssinatura)"
        ' Report 117 is the last row: 61.00 page lines, 'Roman 17cpi', and a first header with a
        ' marked span after the report name and 0.00 after it. The file pattern is 'DeIn@@@.rel'.
        ' A new row appended after this block needs the same build, execute, flag and exit steps
        ' so the stop-at-first-failure rule still covers it.
        glbSQL += " values (117.00,'Demonstrativo Integração ',0.00,61.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & Chr(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Demonstrativo da Integração Contábil    <@                                 @>                                     Data Ref. <@       @>','Roman 17cpi',10.00,0.00,0.00,null,' ',10.00,0.00,0.00,'Roman 17cpi',10.00,2.00,'DeIn@@@.rel',0.00,-1.00,' ',' ',-1.00,-1.00,null,null,null,null,1.00,0.00,0.00,-1.00,0.00,0.00)"
        ' As the last statement, a failure here leaves 79 to 116 stored and only 117 missing. On
        ' success the routine falls through to End Sub with lofOcorreuErro untouched.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The flag is set after every INSERT has been attempted up to this one, so a True here
            ' points at report 117 alone.
            lofOcorreuErro = True
            ' Exiting here ends the routine just as reaching End Sub would; the flag is the only
            ' difference a caller sees.
            Exit Sub
        End If


    End Sub

End Module
