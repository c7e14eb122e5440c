' Adds column layout rows for several reports to the ColunasRelatorio table: columns 11 to 17 of
' report 109, columns 1 to 15 of report 110, and the listed columns of reports 111, 114, 115, 118
' and 121. Each row is built in the shared glbSQL string and run through supExecutaSQL against
' glbDataBaseODBC, one statement at a time in a fixed order. The first statement that reports
' failure sets the shared lofOcorreuErro flag and ends the method, so every later row is skipped.
' Rows inserted before the failure are not removed here.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Inserts one row per block, each giving a column's report code, column number, visibility
    ''' flag, title, title alignment, width, data alignment, format and the inTraduzValores flag. No
    ''' row is checked for existence first, so running this twice depends on how the table treats a
    ''' repeated cdRelatorio and nrColuna pair. lofOcorreuErro is only ever set to True here, never
    ''' reset, so the caller must clear it beforehand if it wants a per-run result.
    ''' </summary>
    Private Sub AtualizaColunasRel18()

        ' Each block first assigns glbSQL with = so the previous statement is discarded, then
        ' appends the values clause with +=. If the first line were also +=, the statements would
        ' run together into one invalid string.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This method adds only columns 11 to 17 of report 109. Numeric values are written with
        ' two decimals, for example 109.00 and 11.00, and go into the SQL text exactly as written.
        glbSQL += " values (109.00,11.00,'S','Data Fim',0.00,10.00,0.00,null,'N')"
        ' A False result is the only failure signal checked. Whatever supExecutaSQL does
        ' internally with the 0 argument is not inspected here.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ' Setting the shared flag is how the caller learns that the sequence stopped partway.
            lofOcorreuErro = True
            ' Exiting at once keeps the order strict. Column 12 is never attempted if column 11
            ' failed.
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 12, 14 and 16 of report 109 have a null title and width 1, and they alternate
        ' with the titled columns. Their last value is '0' rather than the 'N' used by the titled
        ' columns, so a copied block must keep the exact literal.
        glbSQL += " values (109.00,12.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Width matches the title length here: "Nr.Ocor" has 7 characters and tmColuna is 7.00.
        ' The title alignment is 0 and the data alignment is 1.
        glbSQL += " values (109.00,13.00,'S','Nr.Ocor',0.00,7.00,1.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (109.00,14.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' "Ocorreu" has 7 characters with width 7, and later "Suspenso" has 8 characters with
        ' width 8. Both use title alignment 0 and data alignment 1.
        glbSQL += " values (109.00,15.00,'S','Ocorreu',0.00,7.00,1.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (109.00,16.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (109.00,17.00,'S','Suspenso',0.00,8.00,1.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 110 starts at column 1 and runs through column 15 without gaps. Its first column
        ' is the widest at 27.
        glbSQL += " values (110.00,1.00,'S','Nome',0.00,27.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 2, 4 and 8 of report 110 are untitled width-1 columns with 'N', while columns 6,
        ' 10, 12 and 14 are the same shape but use '0'. The final flag is therefore not determined
        ' by the title being null.
        glbSQL += " values (110.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Both alignments are 2 here, unlike most other columns, where the title alignment is 0.
        glbSQL += " values (110.00,3.00,'S','Matrícula',2.00,15.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (110.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (110.00,5.00,'S','Verba',0.00,25.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This untitled width-1 column carries '0', matching the next titled column, Valor, which
        ' also ends in '0'.
        glbSQL += " values (110.00,6.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Valor and Total (column 15) share alignment 2 and width 18, but Valor ends in '0' and
        ' Total in 'N'.
        glbSQL += " values (110.00,7.00,'S','Valor',2.00,18.00,2.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (110.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the only column in the method with both alignments set to 1, at width 11.
        glbSQL += " values (110.00,9.00,'S','Retificação',1.00,11.00,1.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (110.00,10.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The title "Data Comp." has 10 characters and the width is 10. It follows the same width
        ' as "Data Fim" in report 109.
        glbSQL += " values (110.00,11.00,'S','Data Comp.',0.00,10.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (110.00,12.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' "Lote" has 4 characters and a width of 4. Its title alignment is 0 and its data
        ' alignment is 1.
        glbSQL += " values (110.00,13.00,'S','Lote',0.00,4.00,1.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (110.00,14.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last column of report 110. After this point report 110 has 15 rows from this
        ' method.
        glbSQL += " values (110.00,15.00,'S','Total',2.00,18.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The title alignment is 0 and the data alignment is 2. Report 121 at the end of the
        ' method repeats exactly these values for its column 1.
        glbSQL += " values (111.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The title here is the empty literal '' rather than null, unlike the untitled columns of
        ' reports 109 and 110. A database may store these two differently.
        glbSQL += " values (111.00,2.00,'S','',0.00,5.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 111 gets only these three columns, with widths 6, 5 and 30.
        glbSQL += " values (111.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 114 gets a single untitled column of width 80, the widest in the method.
        glbSQL += " values (114.00,1.00,'S',null,0.00,80.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 115 begins with an untitled column of width 40, followed by six titled columns
        ' numbered 2 to 7.
        glbSQL += " values (115.00,1.00,'S',null,0.00,40.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (115.00,2.00,'S','Seq.',0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (115.00,3.00,'S','Classificação',0.00,23.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Width 13 for "Cod. Tabela" (11 characters) and width 14 for "Pos. Inicial" (12
        ' characters) leave two characters beyond each title.
        glbSQL += " values (115.00,4.00,'S','Cod. Tabela',0.00,13.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (115.00,5.00,'S','Tamanho',0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (115.00,6.00,'S','Pos. Inicial',0.00,14.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last column of report 115. Every one of its columns uses alignment 0 for
        ' both title and data.
        glbSQL += " values (115.00,7.00,'S','Tp. Campo',0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 118 passes '' for inFormato where every earlier block passes null. Queries
        ' comparing this column to null would treat these rows differently.
        glbSQL += " values (118.00,1.00,'S','Nível',0.00,6.00,2.00,'','N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 2 and 4 of report 118 are width-1 columns with an empty title. They sit between
        ' Nível, Descrição and Máscara.
        glbSQL += " values (118.00,2.00,'S','',0.00,1.00,0.00,'','N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (118.00,3.00,'S','Descrição',0.00,30.00,0.00,'','N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (118.00,4.00,'S','',0.00,1.00,0.00,'','N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last column of report 118, with width 8 for the 7-character title.
        glbSQL += " values (118.00,5.00,'S','Máscara',0.00,8.00,0.00,'','N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 121 gets only column 1 here, with values identical to report 111's column 1. If
        ' this statement fails, the flag is set just as for every other row, even though nothing
        ' follows.
        glbSQL += " values (121.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub

End Module
