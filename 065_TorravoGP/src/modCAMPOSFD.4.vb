' Populates the FD_FormataCampoQuery table with the field list for query number 2. It inserts 67
' rows, each with a position (nrCampo 1 through 67), a column name, a Portuguese display label and
' a type code. The single Sub builds each INSERT in the shared glbSQL string in two steps and
' sends it to supExecutaSQL on the glbDataBaseODBC connection. It checks the Boolean result after
' every statement and calls VB6Methods.ApplicationExit6 on False. The statements run strictly in
' source order, and each one overwrites glbSQL before it is executed.
Imports SULibrary
Imports VBLibrary

Partial Module modCAMPOSFD

    ''' <summary>
    ''' Runs a fixed sequence of inserts with no parameters, loop or lookup, so every value written
    ''' is a literal in the source. When it returns, glbSQL still holds the last statement it built.
    ''' Calling it a second time sends the same 67 inserts again, and keys on the table decide
    ''' whether the duplicates fail and so trigger the failure branch.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery1()

        ' The plain = here, not &, starts each statement fresh; appending would glue this INSERT
        ' onto the previous one still held in glbSQL. The leading space in both fragments keeps
        ' the closing parenthesis of the column list apart from the values keyword, giving
        ' "...tpCampo) values ('2',...)" after the join on the next line.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' All five values are quoted text literals, including the numeric-looking nrQuery, nrCampo
        ' and tpCampo, so any conversion to the column types happens in the database, not here.
        ' Labels sit directly between single quotes, so a new label containing an apostrophe would
        ' end the literal early unless the apostrophe were doubled.
        glbSQL = glbSQL & " values ('2','1','cdMatricula','Código Matrícula','4')"
        ' Each call passes the statement, the constant 0 and the shared glbDataBaseODBC
        ' connection. Only the Boolean result is inspected, and no row count or error text is
        ' read.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' A failed insert leads straight to ApplicationExit6. If that call returns, control
            ' falls through to the next block, so the later rows are still attempted and the
            ' earlier ones are not undone by this code.
            VB6Methods.ApplicationExit6()
        End If

        ' nrCampo rises by one per block, in source order, from 1 to 67 with no gaps or repeats. A
        ' block's place in the Sub therefore matches its position value, and a field added after
        ' the last block would take '68'.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Every block in this Sub writes nrQuery '2', so the whole Sub describes that one query.
        ' Rows for another query would need a different first value in their values list.
        glbSQL = glbSQL & " values ('2','2','SqContrato','Código Seqüência Contrato','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' CdPessoa gets '7', not the '3' used by most other Cd-prefixed codes such as CdSindicato
        ' or CdFilial. The type code is set per row by literal and does not follow the name
        ' prefix.
        glbSQL = glbSQL & " values ('2','3','CdPessoa','Código Pessoa','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Every column whose name starts with Dt uses tpCampo '8' in this Sub, and no other column
        ' uses it. The Dt rows are nrCampo 4, 14, 27, 34, 35, 44, 45, 47, 50, 57 and 60.
        glbSQL = glbSQL & " values ('2','4','DtAdmissao','Data Admissão','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' In-prefixed indicators up to nrCampo 56 all carry '10'. From nrCampo 58 onward, the
        ' in-prefixed names carry '3', so the code for a new indicator cannot be taken from its
        ' prefix alone.
        glbSQL = glbSQL & " values ('2','5','InPagamentoLiquido','Indicador Pagamento Líquido','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','6','NrBancoCheque','Número Banco Cheque','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','7','NrAgenciaCheque','Número Agência Cheque','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','8','NrBancoContaCorrente','Número Banco Conta Corrente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The bank and agency numbers (nrCampo 6, 7, 8, 10, 15 and 16) all use '3'. The check
        ' digit here and NrContaCorrente at nrCampo 12 use '10' instead, so similarly named
        ' account fields do not share a code.
        glbSQL = glbSQL & " values ('2','9','dgContaCorrente','Dígito Conta Corrente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','10','NrAgenciaContaCorrente','Número Agência Conta Corrente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','11','cdTipoContaCorrente','Tipo Conta Corrente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This row keeps '10' even though it starts with Nr, like the bank numbers around it that
        ' use '3'. Check the intended code before copying a neighbouring block as a template.
        glbSQL = glbSQL & " values ('2','12','NrContaCorrente','Número Conta Corrente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','13','InOpcaoFgts','Indicador Opcao Fgts','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','14','DtOpcaoFgts','Data Opcao Fgts','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','15','NrBancoContaFgts','Número Banco Conta Fgts','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','16','NrAgenciaContaFgts','Número Agência Conta Fgts','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The FGTS account number uses '7', while the checking-account number at nrCampo 12 uses
        ' '10'. The two account groups therefore differ even though their names run in parallel.
        glbSQL = glbSQL & " values ('2','17','NrContaFgts','Número Conta Fgts','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','18','CdSindicato','Código Sindicato','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','19','CdVinculoEmpregaticio','Código Vinculo Empregatício','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','20','CdFilial','Código Filial','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','21','CdLocal','Código Local','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','22','CdCargo','Código Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' '7' appears on the four Pc-prefixed percentages here and at nrCampo 41 to 43. It also
        ' appears on CdPessoa, NrContaFgts and cdCI, so it spans several naming prefixes.
        glbSQL = glbSQL & " values ('2','23','PcAdiantSalario','Percentual Adiantamento Salário','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','24','InCartaoPonto','Indicador Cartao Ponto','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','25','TpFolha','Tipo Folha Pagamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' InConcurso and DtConcurso (nrCampo 26 and 27) form a pair written in adjacent blocks.
        ' Their type codes, '10' and '8', follow the In and Dt patterns of the rest of the Sub.
        glbSQL = glbSQL & " values ('2','26','InConcurso','Indicador do Concurso','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','27','DtConcurso','Data do Concurso','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','28','cdHorario','Código Horário','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','29','cdTurno','Código Turno','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','30','CdEscalaTrabalho','Código Escala de Trabalho','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','31','CdEscalaRepouso','Código Escala de Repouso','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','32','TpPagamento','Tipo Pagamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','33','InContribuicaoSindical','Indicador Contribuição Sindical','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','34','dtRescisao','Data Rescisão','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','35','dtAvisoPrevio','Data Aviso Prévio','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' DsDescansoRemunerado and DsCargoCipa (nrCampo 40) are the only Ds-prefixed columns. Both
        ' use '10', the same code as most early In-prefixed indicators.
        glbSQL = glbSQL & " values ('2','36','DsDescansoRemunerado','Descrição Descanso Remunerado','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','37','CdAdmissao','Código Admissão','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','38','InFormaPagamento','Indicador Forma Pagamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','39','InParticipaCipa','Indicador Participa Cipa','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','40','DsCargoCipa','Descrição Cargo Cipa','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' This block follows the previous End If with no blank line between them. Spacing has no
        ' effect on execution, and the nrCampo sequence continues normally at 41.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','41','PcInsalubridade','Percentual Insalubridade','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' nmCampo is stored exactly as written, mixed case included ('PcSAt', 'inIR', 'InRais').
        ' Anything that matches these names elsewhere sees this spelling, so correcting the case
        ' here changes the stored value.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','42','PcSAt','Percentual SAT','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','43','PcPericulosidade','Percentual Periculosidade','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','44','DtUltimoExame','Data Ultimo Exame','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','45','DtProximoExame','Data Próximo Exame','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','46','CdDesligamento','Código Desligamento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','47','DtReintegracao','Data Reintegração','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','48','inIR','Indicador IR','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdMatricula (nrCampo 1) and NrFichaRegistro are the only two rows that use '4'. No other
        ' block in the Sub writes that code.
        glbSQL = glbSQL & " values ('2','49','NrFichaRegistro','Número Ficha Registro','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','50','DtBaseAqFerias','Data Base Aquisição Férias','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dsCampoUsuario is free text and need not mirror the column name. Here 'NrPeriodo' is
        ' labelled with the holiday period wording, and at nrCampo 60 'DtUltPerFerGoz' gets a
        ' shorter label than its name spells out.
        glbSQL = glbSQL & " values ('2','51','NrPeriodo','Número Período Férias','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','52','In13Sal','Indicador 13º Salário','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','53','InRais','Indicador Rais','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','54','InFerias','Indicador Férias','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','55','CdTipoFerias','Código Tipo Férias','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','56','InAposentado','Indicador Aposentado','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','57','DtAposentadoria','Data Aposentadoria','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' From this row on, the in-prefixed names (nrCampo 58, 59, 61, 64, 65 and 66) are written
        ' with '3'. That differs from the earlier In-prefixed indicators, which use '10'.
        glbSQL = glbSQL & " values ('2','58','inSuspendeFaixa','Indicador Suspende Faixa','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','59','inSuspendeCargo','Indicador Suspende Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','60','DtUltPerFerGoz','Data Último Período Férias','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','61','inConcedeAdtoSalario','Indicador Concede Adiantamento Salário','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','62','cdAgenteNocivo','Código Agente Nocivo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdCI is the only lower-case cd-prefixed column that uses '7'. cdHorario, cdTurno,
        ' cdAgenteNocivo and cdTipoAposentadoria all use '3'.
        glbSQL = glbSQL & " values ('2','63','cdCI','Código Contribuição Individual','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','64','inContribuiINSS','Indicador Contribuição INSS','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','65','inContribuiFundoPrev','Indicador Contribuição Fundo Previdência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','66','inSituacaoFuncional','Indicador Situação Funcional','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This is the last insert, at nrCampo 67. The Sub ends right after its check, so glbSQL
        ' still holds this statement when control returns to the caller.
        glbSQL = glbSQL & " values ('2','67','cdTipoAposentadoria','Código Tipo Aposentadoria','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


    End Sub

End Module
