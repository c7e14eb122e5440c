' Registers report layout settings in the ParametrosRelatorio table by inserting rows with
' cdRelatorio 186 through 193, covering log, field, validation, table and layout reports. One
' routine builds each INSERT in the shared glbSQL string and runs it through supCreateRecordset
' from SULibrary, using the global database, ODBC connection and platform settings. The inserts
' are nested so that each row is attempted only after the previous call reports success. A failure
' stops the chain and leaves any earlier rows in place, since no rollback is shown.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Takes no arguments and returns nothing, and it records no outcome, so callers cannot tell
    ''' from here how far the chain got. Rows are attempted in ascending code order, starting with
    ''' 186.
    ''' </summary>
    Public Sub Inclui_ParametrosRelatorios()

        ' The same 31-column list is rebuilt for every row, so adding or reordering a column means
        ' editing all eight statements and their value lists in step.
        glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
        ' Every value, numbers included, is sent as a quoted literal, which leaves conversion to
        ' the database. Row 186 is the only one with a real second header (Número do Cadastro, in
        ' Courier New) and the only one with nrLinhasAposCabecalho1 at 0. The title ends with a
        ' character joined in through ChrW rather than written inside the quotes, followed by
        ' PPPP.
        glbSQL = glbSQL & " values ('','-1','-1','186','Relatorio de Log por Cadastro','0','0','0','N','N','<@nmEmpresa                  @>      Rol de Log             Página :  " & ChrW(14) & "PPPP','Courier New','10','0','1','Tipo de Cadastro  : <@                      @> ','Courier New','10','0','0','Número do Cadastro: <@                                                        @>','Courier New','10','0','1','Courier New','10','2','GPLOGCAD.REL','0','-1')"

        ' The test passes only when supCreateRecordset returned True. Not True is False, and False
        ' = 0 holds, so success continues. For a False return, Not False is True, which is -1 in
        ' VB and not equal to 0, so every later insert is skipped.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma)) = 0 Then

            ' glbSQL is overwritten, not appended to, so the previous statement is lost once this
            ' line runs.
            glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
            ' Row 187 blanks the second header by sending a single space for its text and font
            ' name and zeros for size, alignment and spacing. Rows 188 to 193 repeat this pattern.
            ' Its first header holds four unnamed <@ @> markers.
            glbSQL = glbSQL & " values ('','-1','-1','187','Relatório de Log por Campo','0','0','0','N','N','<@nmEmpresa                 @>      Rol de Log              Página: " & ChrW(14) & "PPPP','Courier New','10','0','1','Tipo de Cadastro - <@ @> <@          @> Campo - <@  @> <@                  @>    ','Courier New','10','0','1',' ',' ','0','0','0','Courier New','10','2','GPLOGCAM.REL','0','-1')"

            ' Example: if 187 fails here, only 186 stays in the table, and 188 to 193 are never
            ' attempted.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma)) = 0 Then

                glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
                ' Row 188's first header carries the named markers dtInicial and dtFinal between
                ' its labels.
                glbSQL = glbSQL & " values ('','-1','-1','188','Relatorio de Log por Data','0','0','0','N','N','<@nmEmpresa                    @>    Rel de Log               Página:  " & ChrW(14) & "PPPP','Courier New','10','0','1','Data Inicial - <@dtInicial      @>      Data Final - <@dtFinal       @>','Courier New','10','0','1',' ',' ','0','0','0','Courier New','10','2','GPLOGDAT.REL','0','-1')"

                ' Reaching the body means 186, 187 and 188 were each accepted in turn.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma)) = 0 Then

                    glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
                    ' Row 189 names nmUsuario in its header marker. Rows 186 to 189 all keep
                    ' nrColunas at 0 and use file names beginning with GPLOG.
                    glbSQL = glbSQL & " values ('','-1','-1','189','Relatório de Log por Usuário','0','0','0','N','N','<@nmEmpresa                    @>    Rol de Log               Página: " & ChrW(14) & "PPPP','Courier New','10','0','1','Usuário : <@nmUsuario             @>','Courier New','10','0','1',' ',' ','0','0','0','Courier New','10','2','GPLOGUSU.REL','0','-1')"

                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma)) = 0 Then

                        glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
                        ' From 190 on, nrColunas is set (21 here, then 11, 4 and 9), the first
                        ' header is fixed text with no markers, and file names use the GPREL
                        ' prefix.
                        glbSQL = glbSQL & " values ('','-1','-1','190','Relatório de Campos','0','0','21','N','N','<@nmEmpresa                             @>                          Página : " & ChrW(14) & "PPPP','Courier New','10','0','1','Tabela de Códigos','Courier New','10','0','1',' ',' ','0','0','0','Courier New','10','2','GPRELCPO.REL','0','-1')"

                        ' A failure of 190 leaves 186 to 189 stored and skips the last three rows.
                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma)) = 0 Then

                            glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
                            ' Row 191 differs from 190 only in code, name, column count, title
                            ' padding, header text and file name. Fonts, sizes and flags are
                            ' identical.
                            glbSQL = glbSQL & " values ('','-1','-1','191','Relatório de Validação','0','0','11','N','N','<@nmEmpresa                             @>                    Página :  " & ChrW(14) & "PPPP','Courier New','10','0','1','Rol de Tabelas de Campo','Courier New','10','0','1',' ',' ','0','0','0','Courier New','10','2','GPRELTAC.REL','0','-1')"

                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma)) = 0 Then

                                glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
                                ' Row 192 uses the smallest set column count, 4, with the same
                                ' Courier New 10 fonts throughout.
                                glbSQL = glbSQL & " values ('','-1','-1','192','Relatório de Tabelas','0','0','4','N','N','<@nmEmpresa                              @>                    Página :  " & ChrW(14) & "PPPP','Courier New','10','0','1','Rol de Tabelas','Courier New','10','0','1',' ',' ','0','0','0','Courier New','10','2','GPRELTPC.REL','0','-1')"

                                ' Only a True return from 192 lets the final row be attempted.
                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma)) = 0 Then

                                    glbSQL = " INSERT INTO ParametrosRelatorio (dsTextoFinal,inImprimeRodape,inSaidaCriptografada,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)"
                                    ' Row 193 sets nrColunas to 9 and writes to GPRELLAY.REL,
                                    ' keeping inSaidaPadrao at 2 like every other row.
                                    glbSQL = glbSQL & " values ('','-1','-1','193','Relatório do LayOut Tabelas','0','0','9','N','N','<@nmEmpresa                             @>                  Página :  " & ChrW(14) & "PPPP','Courier New','10','0','1','LayOuts das Tabelas','Courier New','10','0','1',' ',' ','0','0','0','Courier New','10','2','GPRELLAY.REL','0','-1')"

                                    ' Row 193 ends the chain. This test applies Not directly
                                    ' without comparing to 0, and no statement follows it
                                    ' whichever way the call returns.
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorStatico, glbPlataforma) Then

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

End Module
